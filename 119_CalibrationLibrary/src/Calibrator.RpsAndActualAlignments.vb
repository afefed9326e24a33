' Reads coordinate-system data for the calibrator into shared class state. Suche_RPS_Daten scans a
' delimited temporary file for records that belong to one name. It fills the reference point list,
' the evaluation type, the loop settings and the coordinate system type. SucheKSIstdaten scans the
' actuals file of the current measurement plan for one element's block and fills SucheKSIstdaten_
' with an origin and three axis rows. Suche_ME_Verwendung_PM rebuilds ME_Link2 with every measure
' element that something else refers to. Each method resets its outputs before reading, and each
' counts any exception in FatalErrors and writes it to the log instead of rethrowing.
Imports System.Math
Imports System.IO
Imports System.Runtime.CompilerServices

Partial Public Class Calibrator


    '-----------------------------------------------------------------------------------------------------------
    '-----------------------------------------------------------------------------------------------------------
    Private Function Suche_RPS_Daten(OPT1, OPT2, OPT3) As String

        Dim RPS_Daten() As String
        Dim temp_RPS_Daten(2) As String
        Dim ret As String = ""

        ReferencePoints = New List(Of BestfitElementDefinition)
        Dim InRPS_ As BestfitElementDefinition = Nothing

        ' These are cleared first, so settings that are missing from the file end up empty instead
        ' of keeping values from an earlier call for another name.
        ReferencePointSet.AuswerteArt = ""
        CurrentCoordinateSystem.SchleifenAbbruchBedingung = ""
        CurrentCoordinateSystem.Schleife_Start = ""
        CurrentCoordinateSystem.Schleife_End = ""
        CurrentCoordinateSystem.Schleife_Step = ""
        CurrentCoordinateSystem.Typ = ""


        Try
            ' Without the file nothing is read, and the outputs stay at the cleared values set
            ' above.
            If My.Computer.FileSystem.FileExists(UserDataPath & "\TEMP\RPS_Daten.dat") Then
                Using RPS_Datein As New StreamReader(UserDataPath & "\TEMP\RPS_Daten.dat", System.Text.Encoding.UTF8)

                Do While Not RPS_Datein.EndOfStream
                    ' Fields are separated by the character with code 20. Field 0 is the owner
                    ' name, and field 1 is the record kind.
                    RPS_Daten = Split(RPS_Datein.ReadLine(), Chr(20))
                    temp_RPS_Daten(0) = RPS_Daten(0)

                    ' Only records whose first field equals OPT1, ignoring case, are used. Field 1
                    ' then selects what the rest of the line means.
                    If LCase(temp_RPS_Daten(0)) = LCase(OPT1) Then
                        temp_RPS_Daten(1) = RPS_Daten(1)

                        Select Case LCase(temp_RPS_Daten(1))

                            Case "ks-typ"
                                CurrentCoordinateSystem.Typ = Trim(RPS_Daten(2))

                            ' A bestfitelement record needs at least ten fields: element name,
                            ' reference, nominal X/Y/Z and three more values at indices 7 to 9. A
                            ' shorter line raises an index exception, which ends the whole scan in
                            ' the Catch block and keeps the points read so far.
                            Case "bestfitelement"
                                With InRPS_
                                    .BestfitElement = Trim(RPS_Daten(2))
                                    .Bezug = Trim(RPS_Daten(3))
                                    .SollX = Trim(RPS_Daten(4))
                                    .SollY = Trim(RPS_Daten(5))
                                    .SollZ = Trim(RPS_Daten(6))
                                    .X_ = Trim(RPS_Daten(7))
                                    .Y_ = Trim(RPS_Daten(8))
                                    .Z_ = Trim(RPS_Daten(9))
                                End With
                                ' Each matching record appends one entry, so duplicate records
                                ' give duplicate reference points, in file order.
                                ReferencePoints.Add(InRPS_)

                            Case "auswerteart"
                                ReferencePointSet.AuswerteArt = Trim(RPS_Daten(2))

                            ' Field 3 is skipped. The abort condition comes from field 2, and
                            ' start, end and step come from fields 4 to 6, all kept as trimmed
                            ' text.
                            Case "loop"
                                CurrentCoordinateSystem.SchleifenAbbruchBedingung = Trim(RPS_Daten(2))
                                CurrentCoordinateSystem.Schleife_Start = Trim(RPS_Daten(4))
                                CurrentCoordinateSystem.Schleife_End = Trim(RPS_Daten(5))
                                CurrentCoordinateSystem.Schleife_Step = Trim(RPS_Daten(6))

                        End Select

                    End If

                Loop
                End Using

            End If

        Catch ex As Exception
            ' Any failure, including a short line or an unreadable file, is counted and logged
            ' rather than thrown, so callers learn from FatalErrors that the outputs may be
            ' incomplete.
            FatalErrors += 1
            Logfile("", vbCrLf & "Suche_RPS_Daten:" & vbCrLf & ex.Message & vbCrLf & ex.StackTrace & vbCrLf)

        End Try

        ' The caller gets an empty string; the results are in the shared fields filled above.
        Return ret
    End Function

    '-----------------------------------------------------------------------------------------------------------
    '-----------------------------------------------------------------------------------------------------------
    Private Function SucheKSIstdaten(MMNR_) As Object

        Dim akt_Satz As String
        Dim OPen As Integer = 0
        Dim CloSE As Integer = 0

        Dim IstMatrix As Boolean = False
        Dim IstVektor As Boolean = False
        Dim ArrayNumber As Integer = 0
        Dim Array_Text As String = ""
        Dim Array_TEILTXT(3) As String
        Dim TEIL_ As Integer = 0
        Dim A1 As String
        Dim A2 As String
        Dim ReturnValue As String = ""

        ' The defaults are the origin and an identity orientation (X row 1 0 0, Y row 0 1 0, Z row
        ' 0 0 1). They remain if the file, the element or any of its rows is missing.
        SucheKSIstdaten_.NominalX = "0"
        SucheKSIstdaten_.NominalY = "0"
        SucheKSIstdaten_.NominalZ = "0"


        SucheKSIstdaten_.Vektor_Xx = "1"
        SucheKSIstdaten_.Vektor_Xy = "0"
        SucheKSIstdaten_.Vektor_Xz = "0"
        SucheKSIstdaten_.Vektor_Yx = "0"
        SucheKSIstdaten_.Vektor_Yy = "1"
        SucheKSIstdaten_.Vektor_Yz = "0"
        SucheKSIstdaten_.Vektor_Zx = "0"
        SucheKSIstdaten_.Vektor_Zy = "0"
        SucheKSIstdaten_.Vektor_Zz = "1"

        Try
            ' Actuals are stored per measurement plan, at
            ' UserDataPath\TEMP\actuals\<PPName>\actuals.
            If My.Computer.FileSystem.DirectoryExists(UserDataPath & "\TEMP\actuals\" & MeasurementPlan.PPName) = True Then

                If My.Computer.FileSystem.FileExists(UserDataPath & "\TEMP\actuals\" & MeasurementPlan.PPName & "\actuals") = True Then

                    'Messplan einlesen, Istdaten suchen
                    Using akt_Datein As New StreamReader(UserDataPath & "\TEMP\actuals\" & MeasurementPlan.PPName & "\actuals", System.Text.Encoding.UTF8)

                    ' OPen stays -1 until the element's header line is met, which keeps the block
                    ' processing below switched off.
                    OPen = -1
                    IstMatrix = False
                    IstVektor = False
                    ArrayNumber = 0

                    Do While Not akt_Datein.EndOfStream
                        akt_Satz = Trim(akt_Datein.ReadLine)

                        ' The block starts at a header of the form #('<MMNR_>' ' ->', compared
                        ' without case. The header's own "(" makes CloSE 1 after the count below.
                        If LCase(akt_Satz) = "#('" & LCase(MMNR_) & "' ' ->'" Then
                            OPen = 1
                            CloSE = 0
                        End If
                        If OPen = 1 Then


                            ' CloSE tracks bracket depth across lines of the block. For example,
                            ' the header gives 1, a later line with "(" gives 2, and a line "))"
                            ' gives 0, which is below OPen and ends the search.
                            For i1 = 1 To Len(akt_Satz)
                                A1 = Mid(akt_Satz, i1, 1)
                                Select Case A1
                                    Case "("
                                        CloSE += 1
                                    Case ")"
                                        CloSE -= 1
                                End Select
                            Next

                            ' "#matrix:" starts the orientation part. ArrayNumber is reset so that
                            ' the next three "#array" lines fill the X, Y and Z rows in that
                            ' order.
                            If LCase(akt_Satz) = "#matrix:" Then
                                IstMatrix = True
                                IstVektor = False
                                ArrayNumber = 0
                            End If
                            If LCase(akt_Satz) = "#vector:" Then
                                IstMatrix = False
                                IstVektor = True
                            End If
                            ' The text after "#array" is split on single spaces into slots 1 to 3;
                            ' slot 0 is not used. For example, "#array 0.5 0 1" gives "0.5", "0"
                            ' and "1". Two spaces in a row leave an empty slot, and a fourth value
                            ' overruns the array and ends the scan via Catch.
                            If IstMatrix = True AndAlso LCase(Left(akt_Satz, 6)) = "#array" And Len(akt_Satz) > 6 Then
                                ArrayNumber += 1
                                Array_Text = Trim(Mid(akt_Satz, 7))
                                TEIL_ = 1
                                ReDim Array_TEILTXT(3)
                                For i1 = 1 To Len(Array_Text)
                                    A2 = Mid(Array_Text, i1, 1)
                                    If A2 = " " Then
                                        TEIL_ += 1
                                    Else
                                        Array_TEILTXT(TEIL_) &= A2
                                    End If
                                Next

                                ' Rows after the third are read but ignored.
                                Select Case ArrayNumber
                                    Case 1
                                        SucheKSIstdaten_.Vektor_Xx = WertFilter(Array_TEILTXT(1))
                                        SucheKSIstdaten_.Vektor_Xy = WertFilter(Array_TEILTXT(2))
                                        SucheKSIstdaten_.Vektor_Xz = WertFilter(Array_TEILTXT(3))
                                    Case 2
                                        SucheKSIstdaten_.Vektor_Yx = WertFilter(Array_TEILTXT(1))
                                        SucheKSIstdaten_.Vektor_Yy = WertFilter(Array_TEILTXT(2))
                                        SucheKSIstdaten_.Vektor_Yz = WertFilter(Array_TEILTXT(3))
                                    Case 3
                                        SucheKSIstdaten_.Vektor_Zx = WertFilter(Array_TEILTXT(1))
                                        SucheKSIstdaten_.Vektor_Zy = WertFilter(Array_TEILTXT(2))
                                        SucheKSIstdaten_.Vektor_Zz = WertFilter(Array_TEILTXT(3))
                                End Select
                            End If


                            ' In the vector part, the "#x:", "#y:" and "#z:" lines give the
                            ' origin. The value after the colon goes through WertFilter, like the
                            ' matrix values.
                            If IstVektor = True Then
                                Select Case LCase(Left(akt_Satz, 3))
                                    Case "#x:"
                                        SucheKSIstdaten_.NominalX = WertFilter(Trim(Mid(akt_Satz, 4)))
                                    Case "#y:"
                                        SucheKSIstdaten_.NominalY = WertFilter(Trim(Mid(akt_Satz, 4)))
                                    Case "#z:"
                                        SucheKSIstdaten_.NominalZ = WertFilter(Trim(Mid(akt_Satz, 4)))
                                End Select
                            End If

                            ' This check comes after the line is processed, so values on a line
                            ' that also closes the block still count before the scan stops.
                            If CloSE < OPen Then Exit Do

                        End If

                    Loop
                    End Using
                End If

            End If

        Catch ex As Exception
            FatalErrors += 1
            Logfile("", vbCrLf & "SucheKSIstdaten:" & vbCrLf & ex.Message & vbCrLf & ex.StackTrace & vbCrLf)
        End Try

        ' The caller gets an empty string; the results are in SucheKSIstdaten_.
        Return ReturnValue
    End Function

    ''' <summary>
    ''' Builds ME_Link2 as the set of measure elements in use, keyed by lower-cased MMID, with the
    ''' MMID as written as the value.
    ''' </summary>
    Private Function Suche_ME_Verwendung_PM() As String

        Dim ret As String = "true"

        Dim STR_ As String = ""

        Try

            Dim InPM_ As PM_Data = Nothing

            ' The dictionary is recreated on each call, so elements that are no longer referenced
            ' drop out.
            ME_Link2 = New Dictionary(Of String, String)

            For i = 0 To MeasureElements.Count - 1
                ' The trimmed MMID is the name searched for below and is also used as a key into
                ' MeasureElements.
                STR_ = Trim(MeasureElements.Values(i).MMID)
                ' Driving paths are kept even when nothing refers to them, provided their trimmed
                ' MMID is a key.
                If MeasureElements.ContainsKey(STR_) AndAlso LCase(MeasureElements.Item(STR_).Typ) = "drivingpath" AndAlso ME_Link2.ContainsKey(LCase(STR_)) = False Then
                    ' Every Add is guarded by ContainsKey, because Dictionary.Add throws on an
                    ' existing key and would abort the whole scan.
                    ME_Link2.Add(LCase(STR_), STR_)
                End If

                For ii2 = 0 To CheckFeatures.Count - 1
                    InPM_ = CheckFeatures.Values(ii2)
                    ' Only check features with an entry in SatzNr_PM are compared. RefMMNR comes
                    ' from that entry, and RefA and RefB come from the feature itself.
                    If SatzNr_PM.ContainsKey(InPM_.MMID) Then
                        Dim RefMMNR = Trim(SatzNr_PM(InPM_.MMID).RefMMNR)
                        Dim RefA = Trim(InPM_.RefA)
                        Dim RefB = Trim(InPM_.RefB)

                        ' A reference matches when it equals the name, or starts with the name
                        ' followed directly by "(", "((", "{" or "[", ignoring case. For example,
                        ' the name "P1" matches "p1(2)" because Left(…,3) gives "p1(", but it does
                        ' not match "P10", since the next character must be a bracket. This case
                        ' also requires Maskiert to be "off"; the three feature-name checks below
                        ' do not.
                        If ((LCase(RefMMNR) = Trim(LCase(STR_)) Or
                             LCase(RefA) = Trim(LCase(STR_)) Or
                             LCase(RefB) = Trim(LCase(STR_)) Or
                             LCase(Left(RefMMNR, Len(STR_) + 1)) = Trim(LCase(STR_ & "(")) Or
                             LCase(Left(RefA, Len(STR_) + 1)) = Trim(LCase(STR_ & "(")) Or
                             LCase(Left(RefB, Len(STR_) + 1)) = Trim(LCase(STR_ & "(")) Or
                             LCase(Left(RefMMNR, Len(STR_) + 2)) = Trim(LCase(STR_ & "((")) Or
                             LCase(Left(RefA, Len(STR_) + 2)) = Trim(LCase(STR_ & "((")) Or
                             LCase(Left(RefB, Len(STR_) + 2)) = Trim(LCase(STR_ & "((")) Or
                             LCase(Left(RefMMNR, Len(STR_) + 1)) = Trim(LCase(STR_ & "{")) Or
                             LCase(Left(RefA, Len(STR_) + 1)) = Trim(LCase(STR_ & "{")) Or
                             LCase(Left(RefB, Len(STR_) + 1)) = Trim(LCase(STR_ & "{")) Or
                             LCase(Left(RefMMNR, Len(STR_) + 1)) = Trim(LCase(STR_ & "[")) Or
                             LCase(Left(RefA, Len(STR_) + 1)) = Trim(LCase(STR_ & "[")) Or
                             LCase(Left(RefB, Len(STR_) + 1)) = Trim(LCase(STR_ & "["))) AndAlso ME_Link2.ContainsKey(LCase(STR_)) = False And LCase(InPM_.Maskiert) = "off") Then

                            ME_Link2.Add(LCase(STR_), STR_)

                        End If

                        ' The same bracket-suffix matching is applied to the primary, secondary
                        ' and tertiary feature names.
                        Dim PrimaryFeatureInfo As String = Trim(InPM_.PrimaryFeatureInfo.Name)
                        If ((LCase(PrimaryFeatureInfo) = LCase(STR_) Or
                             LCase(Left(PrimaryFeatureInfo, Len(STR_) + 1)) = Trim(LCase(STR_ & "(")) Or
                             LCase(Left(PrimaryFeatureInfo, Len(STR_) + 2)) = Trim(LCase(STR_ & "((")) Or
                             LCase(Left(PrimaryFeatureInfo, Len(STR_) + 1)) = Trim(LCase(STR_ & "{")) Or
                             LCase(Left(PrimaryFeatureInfo, Len(STR_) + 1)) = Trim(LCase(STR_ & "["))) AndAlso ME_Link2.ContainsKey(LCase(STR_)) = False) Then

                            ME_Link2.Add(LCase(STR_), STR_)
                        End If

                        Dim SecondaryFeatureInfo As String = Trim(InPM_.SecondaryFeatureInfo.Name)
                        If ((LCase(SecondaryFeatureInfo) = LCase(STR_) Or
                             LCase(Left(SecondaryFeatureInfo, Len(STR_) + 1)) = Trim(LCase(STR_ & "(")) Or
                             LCase(Left(SecondaryFeatureInfo, Len(STR_) + 2)) = Trim(LCase(STR_ & "((")) Or
                             LCase(Left(SecondaryFeatureInfo, Len(STR_) + 1)) = Trim(LCase(STR_ & "{")) Or
                             LCase(Left(SecondaryFeatureInfo, Len(STR_) + 1)) = Trim(LCase(STR_ & "["))) AndAlso ME_Link2.ContainsKey(LCase(STR_)) = False) Then
                            ME_Link2.Add(LCase(STR_), STR_)
                        End If

                        Dim TertiaryFeatureInfo As String = Trim(InPM_.TertiaryFeatureInfo.Name)
                        If ((LCase(TertiaryFeatureInfo) = LCase(STR_) Or
                             LCase(Left(TertiaryFeatureInfo, Len(STR_) + 1)) = Trim(LCase(STR_ & "(")) Or
                             LCase(Left(TertiaryFeatureInfo, Len(STR_) + 2)) = Trim(LCase(STR_ & "((")) Or
                             LCase(Left(TertiaryFeatureInfo, Len(STR_) + 1)) = Trim(LCase(STR_ & "{")) Or
                             LCase(Left(TertiaryFeatureInfo, Len(STR_) + 1)) = Trim(LCase(STR_ & "["))) AndAlso ME_Link2.ContainsKey(LCase(STR_)) = False) Then

                            ME_Link2.Add(LCase(STR_), STR_)
                        End If
                    End If

                Next

                For i2 = 0 To CoordinateSystems.Count - 1
                    ' Coordinate systems match only on exact name equality in Prim, Sek or
                    ' Terz_X/Y/Z; bracket suffixes are not accepted here.
                    If (Trim(LCase(CoordinateSystems.Values(i2).Prim)) = Trim(LCase(STR_)) Or
                        Trim(LCase(CoordinateSystems.Values(i2).Sek)) = Trim(LCase(STR_)) Or
                        Trim(LCase(CoordinateSystems.Values(i2).Terz_X)) = Trim(LCase(STR_)) Or
                        Trim(LCase(CoordinateSystems.Values(i2).Terz_Y)) = Trim(LCase(STR_)) Or
                        Trim(LCase(CoordinateSystems.Values(i2).Terz_Z)) = Trim(LCase(STR_))) AndAlso ME_Link2.ContainsKey(LCase(STR_)) = False Then

                        ME_Link2.Add(LCase(STR_), STR_)
                    End If
                Next

                ' Each entry of RueckRuf_Adresse after Lese_Rueckrufe that is a MeasureElements
                ' key marks both that element and the current one as used. Addresses not found as
                ' keys add nothing.
                Lese_Rueckrufe(Trim(STR_))
                If RueckRuf_Adresse.Count > 0 Then
                    For i3 = 0 To RueckRuf_Adresse.Count - 1
                        If MeasureElements.ContainsKey(RueckRuf_Adresse(i3)) Then
                            If ME_Link2.ContainsKey(LCase(MeasureElements(RueckRuf_Adresse(i3)).MMID)) = False Then
                                ME_Link2.Add(LCase(MeasureElements(RueckRuf_Adresse(i3)).MMID), MeasureElements(RueckRuf_Adresse(i3)).MMID)
                            End If

                            If ME_Link2.ContainsKey(LCase(STR_)) = False Then ME_Link2.Add(LCase(STR_), STR_)
                        End If
                    Next
                End If

                ' A cone reference feature is added under its own name even when the current
                ' element is unused. The blank check trims the name, but the key is lower-cased
                ' only.
                If Trim(MeasureElements.Item(STR_).ConeAddition.RefFeature) <> "" AndAlso ME_Link2.ContainsKey(LCase(MeasureElements.Item(STR_).ConeAddition.RefFeature)) = False Then
                    ME_Link2.Add(LCase(MeasureElements.Item(STR_).ConeAddition.RefFeature), MeasureElements.Item(STR_).ConeAddition.RefFeature)
                End If

            Next

        Catch ex As Exception
            ' An exception, for example when a trimmed MMID is not a MeasureElements key at the
            ' cone check, stops the scan for all remaining elements. ME_Link2 keeps what was
            ' collected, and the result is still "true".
            FatalErrors += 1
            Logfile("", "Suche_ME_Verwendung_PM" & vbCrLf & ex.Message & vbCrLf & ex.StackTrace)
        End Try

        Return ret
    End Function

End Class
