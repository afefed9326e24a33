Imports System.Runtime.CompilerServices

' The test project reaches FormatVal and the Funktionen helpers, which are Friend.
<Assembly: InternalsVisibleTo("CalibrationLibrary.Tests")>

Partial Public Class Calibrator

    ''' <summary>
    ''' Formats a plan value for the XML with 14 decimals and a point, the same form the csys
    ''' vectors use: Val reads the text with a point and stops at the first other character, and a
    ''' decimal comma of the current culture is turned back into a point. Example: "12.5" gives
    ''' "12.50000000000000", "" gives "0.00000000000000". A result fed in again stays the same.
    ''' </summary>
    Friend Shared Function FormatVal(ByVal Wert As Object) As String
        If Wert Is Nothing Then Wert = ""
        Return Format(Val(Wert), "0.00000000000000").Replace(",", ".")
    End Function

    ''' <summary>
    ''' Names from the plan (coordinate systems, reference systems) go into XML text and attribute
    ''' values. The five XML special characters are escaped, so that a name like "A&amp;B" keeps the
    ''' document well-formed and reads back unchanged. Surrounding blanks are dropped.
    ''' </summary>
    Private Function ReplaceLanreFenSpecialcharacters(ByVal Name As String) As String
        Return Funktionen.XML_Sonderzeichen(Trim(Name))
    End Function

    ''' <summary>
    ''' Returns the reference system (Bezugssystem) of measuring element MMNR_, or "" when the
    ''' element is unknown. A pattern reference such as "Bohrung(3)", "Bohrung{3}" or "Bohrung[3]"
    ''' is looked up under its base name "Bohrung".
    ''' </summary>
    Private Function Suche_Bezug(ByVal MMNR_ As String) As String
        Suche_Bezug = ""
        Try
            Dim Name As String = Trim(MMNR_)
            If Not MeasureElements.ContainsKey(Name) Then
                For Each Klammer As String In New String() {"(", "{", "["}
                    Dim Pos As Integer = InStr(Name, Klammer)
                    If Pos > 1 Then Name = Trim(Left(Name, Pos - 1))
                Next
            End If
            If MeasureElements.ContainsKey(Name) Then
                Suche_Bezug = ReplaceLanreFenSpecialcharacters(MeasureElements(Name).BezugsSystem)
            End If
        Catch ex As Exception
            FatalErrors += 1
            Logfile("", vbCrLf & "Suche_Bezug:" & vbCrLf & ex.Message & vbCrLf & ex.StackTrace & vbCrLf)
        End Try
        Return Suche_Bezug
    End Function

    ''' <summary>
    ''' Finds where measuring element OPT1 is used: ME_Link gets every characteristic that is not
    ''' masked and names the element as its reference (the element of its control feature, RefA or
    ''' RefB), and Gruppen_Name_ every group of PM_Gruppen that holds one of those characteristics.
    ''' A reference matches on the exact name, ignoring case, or on the name followed by "(", "{"
    ''' or "[", so Kreis1 matches Kreis1(2) but not Kreis10, the same rule as Suche_ME_Verwendung_PM.
    ''' OPT2 and OPT3 are not used; the writers pass "".
    ''' </summary>
    Private Function Suche_Verwendung(OPT1, OPT2, OPT3) As String
        ME_Link = New List(Of String)
        Gruppen_Name_ = New List(Of String)
        Try
            Dim Name As String = LCase(Trim(OPT1))
            If Name = "" Then Return ""
            Dim Passt = Function(Ref As String) As Boolean
                            Ref = LCase(Trim(Ref))
                            Return Ref = Name OrElse Left(Ref, Len(Name) + 1) = Name & "(" OrElse
                                   Left(Ref, Len(Name) + 1) = Name & "{" OrElse Left(Ref, Len(Name) + 1) = Name & "["
                        End Function

            For Each PM_ As PM_Data In CheckFeatures.Values
                If LCase(Trim(PM_.Maskiert)) = "on" Then Continue For
                Dim RefMMNR As String = ""
                If SatzNr_PM.ContainsKey(PM_.MMID) Then RefMMNR = SatzNr_PM(PM_.MMID).RefMMNR
                If (Passt(RefMMNR) Or Passt(PM_.RefA) Or Passt(PM_.RefB)) AndAlso Not ME_Link.Contains(Trim(PM_.MMID)) Then
                    ME_Link.Add(Trim(PM_.MMID))
                End If
            Next

            For Each Gruppe As PM_Gruppen_DEF In PM_Gruppen
                If Gruppe.enthaltenes_PM Is Nothing Then Continue For
                For Each PM_Name As String In Gruppe.enthaltenes_PM
                    If ME_Link.Contains(Trim(PM_Name)) AndAlso Not Gruppen_Name_.Contains(Trim(Gruppe.Name)) Then
                        Gruppen_Name_.Add(Trim(Gruppe.Name))
                    End If
                Next
            Next
        Catch ex As Exception
            FatalErrors += 1
            Logfile("", vbCrLf & "Suche_Verwendung:" & vbCrLf & ex.Message & vbCrLf & ex.StackTrace & vbCrLf)
        End Try
        Return ""
    End Function

    ''' <summary>
    ''' Liest Typ und Messdaten des Messelements MMNR_ aus seinem Block Start_..Ende_ in
    ''' Insp_MeasElements (Insp_Geometry for an element without a measuring record) in Geometry.
    ''' Suche_SOLLWerte has already filled the nominal values; this adds what the element defines:
    ''' - the geometry class (first "omGeo..." line, e.g. "OMGeoCircle") as OmGeo_ and, without the
    '''   "omGeo" prefix, as Typ ("Circle"); without one in the block, the class line of the
    '''   referenced geometry is used,
    ''' - strategy: (Strategie and Strategie_3), technology ' ->' (Technology, value on the next line),
    '''   countOfMeasPoints: (AnzahlPunkte), step: (Schrittweite), mode: (ScanMode, next line; a
    '''   scan mode makes the probing strategy "scanning"), evalType: (EvalType, next line),
    ''' - probeConfiguration, stylus, inspectionSpeed, safetyDistance, backAwayDistance and
    '''   clearanceGroup in the "key ' ->' value" form of the inspset; the plan values of the
    '''   inspset are the defaults,
    ''' - comment ' ->' 'text' lines as ME_Kommentar.
    ''' The coordinate kind is "cyl" when a polar formula (coordPol...) was read, else "kart". The
    ''' per-element state of LeseMEs (lists, recall count, safety groups) starts empty here. Always
    ''' returns "".
    ''' </summary>
    Private Function Suche_METyp(ByVal MMNR_ As String, ByVal Start_ As Integer, ByVal Ende_ As Integer)
        Suche_METyp = ""

        Geometry.MEPrePara = New List(Of String)
        Geometry.MEPostPara = New List(Of String)
        Geometry.PrePara = New List(Of String)
        Geometry.PostPara = New List(Of String)
        Geometry.ME_Kommentar = New List(Of String)
        Geometry.MittelwertElemente = New List(Of String)
        Geometry.MittelelementElemente = New List(Of String)
        Geometry.LinkElements = New List(Of String)
        Geometry.AssociationKeys = New List(Of String)
        Geometry.PointSet = New List(Of PointSet_DEF)
        Geometry.Segments = New List(Of Segments_DEF)
        Geometry.CurveSegments = New List(Of CurveSegments_DEF)
        Geometry.DruckTastername = New List(Of String)
        Geometry.DruckTastSystemName = New List(Of String)
        Geometry.ME_FormulaList = New List(Of ME_Formula_DEF)
        Geometry.OmGeo_ = ""
        Geometry.Typ = ""
        Geometry.Strategie = ""
        Geometry.Strategie_3 = ""
        Geometry.AntastStrategie = ""
        Geometry.ScanMode = ""
        Geometry.Geschwindigkeit = MeasurementPlan.StandardGeschw
        Geometry.SafetyDistance = MeasurementPlan.StandardSicherheitsAbstand
        Geometry.BackawayDistance = MeasurementPlan.StandardAbtastweg

        Einzelpunkt_X = New List(Of String) : Einzelpunkt_Y = New List(Of String) : Einzelpunkt_Z = New List(Of String)
        EinzelpunktVektor_X = New List(Of String) : EinzelpunktVektor_Y = New List(Of String) : EinzelpunktVektor_Z = New List(Of String)
        ZWPos = New List(Of ZWPos_DEF)
        SicherheitsGruppen_ = New List(Of String)
        RueckRufAdresse(0) = "0"
        MehrfachStrategie(0).Zaehler = 0
        KoordGedreht = 0
        LocationX = "" : LocationY = "" : LocationZ = ""
        SkinElementName = ""

        Try
            Dim Zeile As String
            Dim Pos As Integer
            ' An element without a measuring record keeps the range SucheSatznummern took from the
            ' geometry list, so that range is read there.
            Dim Zeilen As List(Of Insp_DEF) = Insp_MeasElements
            If SatzNr_ME_Geometry.ContainsKey(MMNR_) AndAlso SatzNr_ME_Geometry(MMNR_).Start = Start_ AndAlso SatzNr_ME_Geometry(MMNR_).Ende = Ende_ Then
                Zeilen = Insp_Geometry
            End If
            If Ende_ > Zeilen.Count - 1 Then Ende_ = Zeilen.Count - 1

            For i As Integer = Start_ To Ende_
                Zeile = Trim(Zeilen(i).Text.Replace("#", ""))

                If Geometry.OmGeo_ = "" Then Geometry.OmGeo_ = GeometrieKlasse(Zeile)

                Select Case LCase(Left(Zeile, 9))
                    Case "strategy:" : Geometry.Strategie = Trim(WertFilter(Trim(Mid(Zeile, 10))))
                End Select
                Select Case LCase(Left(Zeile, 18))
                    Case "countofmeaspoints:" : Geometry.AnzahlPunkte = Trim(WertFilter(Trim(Mid(Zeile, 19))))
                End Select
                Select Case LCase(Left(Zeile, 5))
                    Case "step:" : Geometry.Schrittweite = Trim(WertFilter(Trim(Mid(Zeile, 6))))
                End Select

                ' The value of these keys is the whole next line, without ")".
                Select Case LCase(Zeile)
                    Case "technology ' ->'", "mode:", "evaltype:"
                        If i < Ende_ Then
                            Dim Wert As String = Trim(Zeilen(i + 1).Text.Replace("#", "").Replace(")", ""))
                            Select Case LCase(Zeile)
                                Case "technology ' ->'" : Geometry.Technology = Wert
                                Case "mode:" : Geometry.ScanMode = Wert
                                Case "evaltype:" : Geometry.EvalType = Wert
                            End Select
                            i += 1
                        End If
                End Select

                ' "key ' ->' 'text')": TextFilter takes the text between the quotes after the key.
                Select Case LCase(Left(Zeile, 26))
                    Case "probeconfiguration ' ->' '" : Geometry.TastSystemName = TextFilter(Mid(Zeile, 26))
                End Select
                Select Case LCase(Left(Zeile, 14))
                    Case "stylus ' ->' '" : Geometry.TasterName = TextFilter(Mid(Zeile, 14))
                End Select
                Select Case LCase(Left(Zeile, 22))
                    Case "clearancegroup ' ->' '" : SicherheitsGruppen_.Add(TextFilter(Mid(Zeile, 22)))
                End Select
                Select Case LCase(Left(Zeile, 15))
                    Case "comment ' ->' '"
                        Pos = InStr(16, Zeile, "'")
                        If Pos > 16 Then Geometry.ME_Kommentar.Add(Mid(Zeile, 16, Pos - 16))
                End Select

                ' Numbers in "key ' ->' value)": WertFilter drops the brackets and a trailing "d".
                Select Case LCase(Left(Zeile, 21))
                    Case "inspectionspeed ' ->'" : Geometry.Geschwindigkeit = Trim(WertFilter(Mid(Zeile, 22)))
                End Select
                Select Case LCase(Left(Zeile, 20))
                    Case "safetydistance ' ->'" : Geometry.SafetyDistance = Trim(WertFilter(Mid(Zeile, 21)))
                End Select
                Select Case LCase(Left(Zeile, 22))
                    Case "backawaydistance ' ->'" : Geometry.BackawayDistance = Trim(WertFilter(Mid(Zeile, 23)))
                End Select
            Next

            ' Without a class line in the measuring element, the referenced geometry names it.
            If Geometry.OmGeo_ = "" AndAlso SatzNr_ME_Geometry.ContainsKey(Trim(Geometry.RefGeo)) Then
                With SatzNr_ME_Geometry(Trim(Geometry.RefGeo))
                    For i As Integer = .Start To Math.Min(.Ende, Insp_Geometry.Count - 1)
                        Geometry.OmGeo_ = GeometrieKlasse(Trim(Insp_Geometry(i).Text.Replace("#", "")))
                        If Geometry.OmGeo_ <> "" Then Exit For
                    Next
                End With
            End If

            If LCase(Left(Geometry.OmGeo_, 5)) = "omgeo" Then Geometry.Typ = Mid(Geometry.OmGeo_, 6)
            Geometry.Strategie_3 = Geometry.Strategie
            If Trim(Geometry.ScanMode) <> "" Then Geometry.AntastStrategie = "scanning"

            Geometry.Koordinatenart = "kart"
            For a As Integer = 1 To CInt(Val(FormelArtME(0)))
                If LCase(Left(FormelArtME(a), 8)) = "coordpol" Then Geometry.Koordinatenart = "cyl"
            Next

        Catch ex As Exception
            FatalErrors += 1
            Logfile("", vbCrLf & "Suche_METyp:" & vbCrLf & MMNR_ & vbCrLf & ex.Message & vbCrLf & ex.StackTrace & vbCrLf)
        End Try
    End Function

    ''' <summary>
    ''' A geometry class line such as "OMGeoCircle" is returned as it stands. The helper objects
    ''' inside an element (location, recall, link and best-fit elements) are not element classes
    ''' and give "".
    ''' </summary>
    Private Function GeometrieKlasse(ByVal Zeile As String) As String
        Select Case LCase(Zeile)
            Case "omgeolocation", "omgeorecall", "omgeolinkelement", "omgeobestfitelement"
                Return ""
        End Select
        If LCase(Left(Zeile, 5)) = "omgeo" AndAlso InStr(Zeile, " ") = 0 AndAlso InStr(Zeile, ":") = 0 Then Return Zeile
        Return ""
    End Function

End Class
