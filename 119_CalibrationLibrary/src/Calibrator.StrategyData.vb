' Turns the text lines of measurement elements and geometries into calibration data. Two helpers
' normalise numeric strings to a period decimal separator. One converts Cartesian X/Y/Z into
' radius, angle and height in the shared ZylKoord fields. The two scanners walk Insp_MeasElements
' and Insp_Geometry with '#' removed and match lowercase keyword prefixes: one fills the shared
' Strat fields for a named element, the other writes curve points to EinzelpWriter and fills
' Geometry. Both scanners and CalypsoExpozahl2 catch exceptions, count them in FatalErrors and log
' them with Logfile instead of rethrowing.
Imports System.IO

Partial Public Class Calibrator


    
    ''' <summary>
    ''' Formats Wert with Kommastellen decimals and a period separator. A 'd' inside Wert marks a
    ''' power of ten: '1.5d2' with Kommastellen 3 gives 1.5 * 10^2 = 150, formatted as '150.000'.
    ''' Blank input returns an empty string, and 'formel' in any case returns Wert untouched.
    ''' </summary>
    Private Function CalypsoExpozahl(ByVal Wert, ByVal Kommastellen)
        Dim wandelWert As String = ""
        Dim kommaPos As Integer = 0
        Dim exponent As String = ""
        Dim basis As String = ""
        Dim ePos As Integer = 0

        Select Case Trim(LCase(Wert))
            Case ""
                CalypsoExpozahl = ""
            Case "formel"
                CalypsoExpozahl = Wert
            Case Else

                ' PadRight keeps the single '0' when Kommastellen is 0 or 1, so the mask always
                ' has at least one decimal; Kommastellen 3 gives the mask '0.000'.
                wandelWert = "0".PadRight(Kommastellen, "0")

                ' Only the first 'd' counts. A 'd' as the last character would leave an empty
                ' exponent, so that case falls back to the plain Val branch.
                kommaPos = InStr(Wert, "d")
                If kommaPos = Len(Wert) Then kommaPos = 0
                Select Case kommaPos
                    Case Is > 0
                        ' An error in the exponent path, such as exponent text that cannot convert
                        ' to a number, skips ahead. The check below then formats the whole string
                        ' through Val instead.
                        On Error Resume Next
                        exponent = Microsoft.VisualBasic.Right(Wert, Len(Wert) - kommaPos)
                        basis = Trim(Format((Val(Microsoft.VisualBasic.Left(Wert, kommaPos - 1)) * 10 ^ exponent), "0." & wandelWert))
                        If Err.Number > 0 Then basis = Trim(Format(Val(Wert), "0." & wandelWert))

                    Case Else
                        basis = Trim(Format(Val(Wert), "0." & wandelWert))
                End Select

                ' Format uses the current culture's decimal separator. Replacing the first comma
                ' means a comma-decimal culture still yields a period, so '150,000' becomes
                ' '150.000'.
                ePos = InStr(basis, ",")
                If ePos > 0 Then CalypsoExpozahl = Left(basis, ePos - 1) & "." & Right(basis, Len(basis) - ePos) Else CalypsoExpozahl = basis


        End Select


    End Function

    ''' <summary>
    ''' Normalises a number without fixed decimals. Val reads the leading number in invariant
    ''' notation, and the comma in the result is swapped for a period, so '  12.50 ' gives '12.5'.
    ''' Blank input gives '' and 'formel' is returned trimmed. On an exception the caller gets the
    ''' original Wert, because it was assigned first.
    ''' </summary>
    Private Function CalypsoExpozahl2(ByVal Wert)
        CalypsoExpozahl2 = Wert
        Dim Wandelwert As String = Trim(Wert)
        Try




            Select Case Trim(LCase(Wandelwert))
                Case ""
                    Wandelwert = ""
                Case "formel"
                    Wandelwert = Wert
                Case Else
                    ' Val stops at the first character it cannot read, so '3.2mm' becomes '3.2'
                    ' and text without a leading number becomes '0'.
                    If Trim(Wandelwert) <> "" Then Wandelwert = Val(Wandelwert).ToString.Replace(",", ".")
            End Select


            CalypsoExpozahl2 = (Trim(Wandelwert))

        Catch ex As Exception
            FatalErrors += 1


            Logfile("", vbCrLf & "CalypsoExpozahl2:" & vbCrLf &
                        ex.Message & vbCrLf &
                        ex.StackTrace & vbCrLf)

        End Try

    End Function


    ''' <summary>
    ''' Converts X and Y (read with Val) and Z into cylindrical coordinates stored in ZylKoord: R =
    ''' sqrt(X² + Y²), W is the angle in degrees and H is Z. Each value goes through Wandlewert with
    ''' 5. The function itself returns an empty string, so the results exist only in ZylKoord.
    ''' </summary>
    Private Function BerechneZylinderKoordinaten(ByVal X_Koordinate, ByVal Y_Koordinate, ByVal Z_Koordinate)
        Dim x_2 As Double = 0
        Dim y_2 As Double = 0
        Dim x_Plus_y_2 As Double = 0
        Dim r As Double = 0
        Dim X_ As Double = 0
        Dim Y_ As Double = 0
        Dim cos_W As Double = 0
        Dim sin_W As Double = 0

        ' These are cleared first because errors are skipped below. A field that fails to compute
        ' then stays empty instead of keeping the previous call's value.
        ZylKoord.R = ""
        ZylKoord.W = ""
        ZylKoord.H = ""

        ' From here on, any error skips the failing line and execution continues. On Error GoTo 0
        ' turns this off again before the function returns.
        On Error Resume Next
        x_2 = (Val(X_Koordinate)) ^ 2
        y_2 = (Val(Y_Koordinate)) ^ 2
        x_Plus_y_2 = x_2 + y_2
        r = Math.Sqrt(x_Plus_y_2)
        ZylKoord.R = (Wandlewert((r), 5))

        X_ = Val(X_Koordinate)
        Y_ = Val(Y_Koordinate)

        ' Double division does not throw: X = Y = 0 gives NaN.
        cos_W = X_ / r
        sin_W = Y_ / r

        ' Atan2 keeps the quadrant: angles from -180° to +180°. For example, X 3 and Y 4 give R 5
        ' and W about 53.13°, X -3 and Y -4 give W about -126.87°.
        Dim w As Double = Math.Atan2(Y_, X_)

        ' Multiplying by 180/π turns the radians from Atan2 into degrees before formatting.
        ZylKoord.W = (Wandlewert((w * (180 / Math.PI)), 5))
        ' Z is passed to Wandlewert as received, without going through Val like X and Y.
        ZylKoord.H = (Wandlewert((Z_Koordinate), 5))


        On Error GoTo 0
        BerechneZylinderKoordinaten = ""

    End Function


    ''' <summary>
    ''' Collects the strategy settings of the element whose identifier equals MMNR__ (ignoring case)
    ''' into Strat. It looks for an 'ommgeometry' line and checks it plus up to ten following lines
    ''' for "identifier: '&lt;name&gt;'". After a match, every later line is read as a 'key: value'
    ''' setting until the next 'ommgeometry' line clears the match. The return value is always
    ''' empty.
    ''' </summary>
    Private Function Suche_StrategieDaten(ByVal MMNR__ As String,
                                          ByVal Typ__ As String,
                                          ByVal Strategie__ As String)

        Suche_StrategieDaten = ""
        Dim mm_gefunden As String = ""
        Dim Text_ As String = ""
        Dim MMT_ As String = ""
        Dim pos As Integer = 0

        Try

            ' Only the start and end points, the masking fields, FehlendeBohrung and
            ' EintauchtiefeFlyscan are reset here. The step sizes, flags, sheet thickness, single
            ' points and extrapolation distance keep an earlier call's values unless the matched
            ' element sets them.
            Strat.Startpunkt = ""
            Strat.Endpunkt = ""

            ' The masking fields default to the text LangString(93). They keep that value when the
            ' element has no masking lines.
            Strat.PointMaskingByTimeAktiv = LangString(93)
            Strat.PointMaskingBeginning = LangString(93)
            Strat.PointMaskingEnding = LangString(93)

            Strat.PointMaskingByNumberAktiv = LangString(93)
            Strat.PointMaskingByNumberBeginning = LangString(93)
            Strat.PointMaskingByNumberEnding = LangString(93)

            Strat.FehlendeBohrung = ""
            Strat.EintauchtiefeFlyscan = ""

            For i As Integer = 0 To Insp_MeasElements.Count - 1

                ' The '#' marks are stripped and the text trimmed, so keys are compared against
                ' the bare text.
                Text_ = Trim(Insp_MeasElements.Item(i).Text.Replace("#", ""))
                Dim ebene As Integer = CInt(Val(Insp_MeasElements.Item(i).Ebene))
                With Insp_MeasElements.Item(i)

                    Select Case Trim(LCase(Text_))

                        Case "ommgeometry"
                            mm_gefunden = ""
                            Dim ebene_zeile As Integer = Val(.Ebene)

                            ' Each step of this loop also advances the outer counter i. On a
                            ' match, i jumps to the identifier line, so the outer loop resumes
                            ' right after it. Without a match, i ends eleven ahead of the header
                            ' and the outer Next adds one more.
                            For i_ As Integer = i To i + 10
                                i = i + 1
                                MMT_ = Trim(Insp_MeasElements.Item(i_).Text.Replace("#", ""))
                                Dim ebene_name As Integer = Val(Insp_MeasElements.Item(i_).Ebene)
                                Select Case Trim(LCase(Microsoft.VisualBasic.Left(MMT_, 13)))
                                    Case "identifier: '"
                                        ' The name sits between the quote at position 13 and the
                                        ' next quote, and pos > 14 rejects an empty name. Example:
                                        ' "identifier: 'MM12'" gives pos 18 and Mid(14, 4) =
                                        ' 'MM12'.
                                        pos = InStr(14, MMT_, "'")
                                        If pos > 14 Then
                                            If LCase(Mid(MMT_, 14, pos - 14)) = LCase(MMNR__) Then
                                                i = i_
                                                mm_gefunden = "J"
                                                Exit For
                                            End If
                                        End If
                                End Select
                            Next

                        Case Else

                    End Select
                    ' Each key is recognised by a lowercase prefix of fixed length, and its value
                    ' is the trimmed rest of the line with case kept. For example, 'Step: 0.5'
                    ' matches the five-character 'step:' and WertFilter receives '0.5'.
                    ' 'scanstep:' and 'start:' cannot be taken for 'step:' because their first
                    ' five characters differ.
                    If mm_gefunden = "J" Then

                        Select Case LCase(Microsoft.VisualBasic.Left(Text_, 4))
                            Case "end:"
                                Strat.Endpunkt = Trim(Microsoft.VisualBasic.Mid(Text_, 5))
                        End Select

                        Select Case LCase(Microsoft.VisualBasic.Left(Text_, 5))

                            Case "step:"

                                Strat.Schrittweite = WertFilter(Trim(Mid(Text_, 6)))

                        End Select

                        Select Case LCase(Microsoft.VisualBasic.Left(Text_, 6))
                            Case "start:"

                                Strat.Startpunkt = Trim(Microsoft.VisualBasic.Mid(Text_, 7))

                        End Select

                        Select Case LCase(Microsoft.VisualBasic.Left(Text_, 9))

                            Case "scanstep:"

                                Strat.ScanSchrittweite = WertFilter(Trim(Mid(Text_, 10)))

                        End Select

                        Select Case LCase(Microsoft.VisualBasic.Left(Text_, 11))
                            Case "isinverted:"

                                Strat.Invertiert = TextFilter(Trim(Mid(Text_, 12)))

                        End Select

                        Select Case LCase(Microsoft.VisualBasic.Left(Text_, 14))
                            Case "takeallpoints:"

                                Strat.SeqmentAusAllenSollpunkten = TextFilter(Trim(Mid(Text_, 15)))

                        End Select
                        Select Case LCase(Microsoft.VisualBasic.Left(Text_, 15))
                            Case "sheetthickness:"

                                Strat.Materialstaerke = WertFilter(Trim(Mid(Text_, 16)))

                            Case "unknowncontour:"

                                Strat.UnbekannteKontur = TextFilter(Trim(Mid(Text_, 16)))

                        End Select

                        Select Case LCase(Microsoft.VisualBasic.Left(Text_, 16))
                            Case "applyrtscanning:"

                                Strat.SeqmentMitDrehtischScannen = TextFilter((Trim(Mid(Text_, 17))))

                            Case "actualreception:"

                                Strat.Einzelpunkte = WertFilter((Trim(Mid(Text_, 17))))

                        End Select

                        Select Case LCase(Microsoft.VisualBasic.Left(Text_, 17))
                            Case "distextrapolscan:"

                                Strat.VorNachlauf = WertFilter(Trim(Mid(Text_, 18)))

                        End Select

                        Select Case LCase(Microsoft.VisualBasic.Left(Text_, 26))
                            Case "activatepointmasking ' ->'"

                                ' Switching time masking on clears its beginning and end. Those
                                ' lines therefore count only when they come after this line in the
                                ' element's text.
                                Strat.PointMaskingByTimeAktiv = WertFilter(Trim(Mid(Text_, 27)))
                                Strat.PointMaskingBeginning = ""
                                Strat.PointMaskingEnding = ""

                        End Select
                        Select Case LCase(Microsoft.VisualBasic.Left(Text_, 34))
                            Case "activatepointmaskingbynumber ' ->'"

                                ' The same rule applies to masking by number: its beginning and
                                ' end lines must follow this line.
                                Strat.PointMaskingByNumberAktiv = WertFilter(Trim(Mid(Text_, 35)))
                                Strat.PointMaskingByNumberBeginning = ""
                                Strat.PointMaskingByNumberEnding = ""

                        End Select

                        Select Case LCase(Microsoft.VisualBasic.Left(Text_, 27))

                            Case "pointmaskingbeginning ' ->'"

                                Strat.PointMaskingBeginning = WertFilter(Trim(Mid(Text_, 28)))

                        End Select

                        Select Case LCase(Microsoft.VisualBasic.Left(Text_, 24))

                            Case "pointmaskingending ' ->'"

                                Strat.PointMaskingEnding = WertFilter(Trim(Mid(Text_, 25)))

                        End Select

                        Select Case LCase(Microsoft.VisualBasic.Left(Text_, 35))
                            Case "pointmaskingbynumberbeginning ' ->'"

                                Strat.PointMaskingByNumberBeginning = WertFilter(Trim(Mid(Text_, 36)))

                        End Select
                        Select Case LCase(Microsoft.VisualBasic.Left(Text_, 32))
                            Case "pointmaskingbynumberending ' ->'"

                                Strat.PointMaskingByNumberEnding = WertFilter(Trim(Mid(Text_, 33)))

                        End Select

                        Select Case LCase(Microsoft.VisualBasic.Left(Text_, 17))
                            Case "missingbore ' ->'"

                                Strat.FehlendeBohrung = WertFilter(Trim(Mid(Text_, 18)))

                        End Select

                        Select Case LCase(Microsoft.VisualBasic.Left(Text_, 34))
                            Case "virtualsurfaceimmersiondepth ' ->'"

                                Strat.EintauchtiefeFlyscan = WertFilter(Trim(Mid(Text_, 35)))

                        End Select

                    End If

                End With

            Next

            Suche_StrategieDaten = ""
        Catch ex As Exception
            ' The failure is counted and logged. Strat keeps whatever was assigned before the
            ' exception.
            FatalErrors += 1


            Logfile("", vbCrLf & "Suche_StrategieDaten:" & vbCrLf &
                       ex.Message & vbCrLf &
                       ex.StackTrace & vbCrLf)

        End Try

    End Function


    ''' <summary>
    ''' Reads the curve points of a geometry and writes one output line per point. The line range
    ''' comes from SatzNr_ME_Geometry under RefGeometry, or under MMNR_ when RefGeometry is blank;
    ''' an unknown key writes nothing. After a 'curvepoints:' line, the first collection header
    ''' whose next line is longer than ten characters starts the parse. Numbers are split at spaces,
    ''' and each group of six numbers forms one point.
    ''' </summary>
    Private Function SucheKurvenpunkte(ByVal RefGeometry As String, ByVal MMNR_ As String)

        SucheKurvenpunkte = ""

        Try

            If Trim(RefGeometry) = "" Then RefGeometry = MMNR_
            If Trim(RefGeometry) <> "" Then

                If SatzNr_ME_Geometry.ContainsKey(RefGeometry) Then

                    With SatzNr_ME_Geometry.Item(RefGeometry)

                        Dim Start_Geom As Integer = .Start
                        Dim Ende_Geom As Integer = .Ende

                        Dim Text_ As String = ""
                        Dim wert() As Object
                        ReDim wert(6)
                        Dim begin As String = ""
                        Dim kommazahl As Integer = 0
                        Dim punktzahl As Integer = 0
                        Dim pos_kom As Integer = 0
                        Dim outputzeile As String = ""
                        Dim zahl As String = ""

                        ' The range stops two lines before Ende. i_ is also advanced inside the
                        ' loop when a collection header is consumed.
                        For i_ As Double = Val(Start_Geom) To Val(Ende_Geom) - 2

                            Text_ = Insp_Geometry.Item(i_).Text.Replace("#", "")

                            Select Case Trim(Microsoft.VisualBasic.LCase(Text_))

                                Case "curvepoints:"
                                    ' begin stays set for the rest of the range, so the collection
                                    ' header may come any number of lines after 'curvepoints:'.
                                    begin = "J"

                            End Select

                            If begin = "J" Then
                                Select Case Trim(Microsoft.VisualBasic.LCase(Text_))

                                    Case "omsorderedcollection", "orderedcollection"
                                        ' The numbers start on the line after the header.
                                        i_ += 1
                                        Text_ = Insp_Geometry.Item(i_).Text.Replace("#", "")


                                        If Len(Trim(Text_)) > 10 Then

                                            kommazahl = 0
                                            punktzahl = 0
                                            pos_kom = InStr(Text_, ")")
                                            ' A space after the closing ')' flushes the last
                                            ' number. Two spaces are added because the loop stops
                                            ' at Len-1. For '(1 2 3 4 5 6)' (length 13, padded to
                                            ' 15), p runs from 2 to 14. That skips the '(' and
                                            ' reads '1' through '6)', each closed by a space and
                                            ' the last one by the first added space.
                                            If pos_kom > 0 Then Text_ = RTrim(Text_) & "  "
                                            For p As Integer = 2 To Len(Text_) - 1
                                                zahl = Mid(Text_, p, 1)
                                                Select Case Trim(zahl)

                                                    ' Every space closes a token, even an empty one, so
                                                    ' two spaces in a row produce an empty value.
                                                    ' kommazahl counts values 1 to 6 of the current
                                                    ' point.
                                                    Case ""
                                                        kommazahl += 1
                                                        wert(kommazahl) = WertFilter_d(outputzeile)
                                                        outputzeile = ""

                                                        ' Six values make one point. The first point also
                                                        ' sets Geometry X/Y/Z, and AnzahlPunkte tracks the
                                                        ' running count (Trim drops the leading blank from
                                                        ' Str). The line written holds MMNR_, the point
                                                        ' number and wert(1) to wert(6), joined by the
                                                        ' character with code 20.
                                                        If kommazahl = 6 Then

                                                            kommazahl = 0
                                                            punktzahl += 1
                                                            Geometry.AnzahlPunkte = (Trim(Str(punktzahl)))

                                                            If punktzahl = 1 Then
                                                                Geometry.X = wert(1)
                                                                Geometry.Y = wert(2)
                                                                Geometry.Z = wert(3)
                                                            End If

                                                            IoOut_50_(0) = Trim(MMNR_)
                                                            IoOut_50_(1) = Trim(Str(punktzahl))
                                                            IoOut_50_(2) = wert(1)
                                                            IoOut_50_(3) = wert(2)
                                                            IoOut_50_(4) = wert(3)
                                                            IoOut_50_(5) = wert(4)
                                                            IoOut_50_(6) = wert(5)
                                                            IoOut_50_(7) = wert(6)

                                                            _ioOutputLine = IoOut_50_(0) & Chr(20) &
                                                                       IoOut_50_(1) & Chr(20) &
                                                                       IoOut_50_(2) & Chr(20) &
                                                                       IoOut_50_(3) & Chr(20) &
                                                                       IoOut_50_(4) & Chr(20) &
                                                                       IoOut_50_(5) & Chr(20) &
                                                                       IoOut_50_(6) & Chr(20) &
                                                                       IoOut_50_(7)

                                                            EinzelpWriter.WriteLine(_ioOutputLine)

                                                        End If
                                                    Case Else
                                                        outputzeile &= zahl
                                                End Select
                                            Next

                                            ' A ')' on this first line ends the list and the whole
                                            ' scan. Without one, the following lines continue the
                                            ' list.
                                            pos_kom = InStr(Text_, ")")
                                            If pos_kom <> 0 Then
                                                Exit For
                                            Else
                                                ' outputzeile and kommazahl carry over between
                                                ' lines, so a point may span lines. A line that does
                                                ' not end in a space continues its last token into
                                                ' the next line, since only lines containing ')' get
                                                ' a space added.
                                                i_ += 1
                                                For i_st As Double = i_ To Val(Ende_Geom) - 2

                                                    Text_ = Insp_Geometry.Item(i_st).Text.Replace("#", "")

                                                    pos_kom = InStr(Text_, ")")
                                                    If pos_kom > 0 Then Text_ = RTrim(Text_) & " "
                                                    For p As Integer = 1 To Len(Text_)
                                                        zahl = Mid(Text_, p, 1)
                                                        Select Case Trim(zahl)


                                                            Case ""
                                                                kommazahl += 1

                                                                wert(kommazahl) = WertFilter_d(outputzeile)

                                                                outputzeile = ""

                                                                ' Produces the same point output as the first line,
                                                                ' here for points on continuation lines.
                                                                If kommazahl = 6 Then
                                                                    kommazahl = 0
                                                                    punktzahl += 1
                                                                    Geometry.AnzahlPunkte = (Trim(Str(punktzahl)))

                                                                    If punktzahl = 1 Then
                                                                        Geometry.X = wert(1)
                                                                        Geometry.Y = wert(2)
                                                                        Geometry.Z = wert(3)
                                                                    End If


                                                                    IoOut_50_(0) = MMNR_
                                                                    IoOut_50_(1) = Trim(Str(punktzahl))
                                                                    IoOut_50_(2) = wert(1)
                                                                    IoOut_50_(3) = wert(2)
                                                                    IoOut_50_(4) = wert(3)
                                                                    IoOut_50_(5) = wert(4)
                                                                    IoOut_50_(6) = wert(5)
                                                                    IoOut_50_(7) = wert(6)

                                                                    _ioOutputLine = IoOut_50_(0) & Chr(20) &
                                                                               IoOut_50_(1) & Chr(20) &
                                                                               IoOut_50_(2) & Chr(20) &
                                                                               IoOut_50_(3) & Chr(20) &
                                                                               IoOut_50_(4) & Chr(20) &
                                                                               IoOut_50_(5) & Chr(20) &
                                                                               IoOut_50_(6) & Chr(20) &
                                                                               IoOut_50_(7)

                                                                    EinzelpWriter.WriteLine(_ioOutputLine)

                                                                End If

                                                            Case Else
                                                                outputzeile &= zahl
                                                        End Select
                                                    Next
                                                    ' The closing ')' jumps to ze_487, leaving both
                                                    ' loops. The Exit For below is reached only when the
                                                    ' range ends without a ')'.
                                                    pos_kom = InStr(Text_, ")")
                                                    If pos_kom > 0 Then
                                                        GoTo ze_487
                                                    End If
                                                Next
                                            End If
                                            Exit For

                                        End If

                                End Select
                            End If

                        Next

                    End With

                End If

            End If
' Both normal completion and the jump on ')' end here. The results exist only in the written lines
' and in Geometry.
ze_487:
            SucheKurvenpunkte = ""

        Catch ex As Exception
            ' Lines already passed to EinzelpWriter are not withdrawn. The failure is counted and
            ' logged.
            FatalErrors += 1


            Logfile("", vbCrLf & "SucheKurvenpunkte:" & vbCrLf &
                       ex.Message & vbCrLf &
                       ex.StackTrace & vbCrLf)

        End Try

    End Function


End Class
