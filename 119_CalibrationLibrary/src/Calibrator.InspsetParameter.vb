' Reads the inspection-set lines held in Inspset and turns recognised marker lines into settings
' on MeasurementPlan. The single method first puts most settings it manages back to defaults. It
' then walks the lines once, testing each line against every marker prefix case-insensitively, so
' a later occurrence of a marker overwrites an earlier one. Most values sit on the marker line
' after a fixed-length prefix, but some markers take their value from the following line, and the
' loop index is advanced for those. Post- and pre-parameter texts are collected only after an
' #addME marker has been seen, and the token is checked once per line so cancellation stops the
' walk between lines.
Imports System.Threading

Partial Public Class Calibrator

    ''' <summary>
    ''' Nothing is rethrown: any exception ends the walk, adds one to FatalErrors and is logged with
    ''' its stack trace, and settings already assigned stay on MeasurementPlan.
    ''' </summary>
    Private Sub Lese_INSPSET_Parameter(ByVal ct As CancellationToken)
        Try
            Dim ZeichenAktuell As String = ""

            VarInit()

            ' Defaults for a set without the matching marker. StandardGeschw, StandardAbtastweg,
            ' StandardSicherheitsAbstand and ZwangseingabeStartparameter are not reset here and
            ' keep whatever they held before.
            MeasurementPlan.ErweitertePositionsAusgabe = "off"
            MeasurementPlan.ErweiterteTailungsAusgabe = "off"
            MeasurementPlan.ErweiterteLinienFlaechenAusgabe = "off"
            MeasurementPlan.GruppenImPraesProto = "off"
            MeasurementPlan.AchsEndenBeiDinPos = "off"
            MeasurementPlan.KoordinatenamenErwPosAusgabe = ""
            MeasurementPlan.WarnGrenzeME = "100"
            MeasurementPlan.WarnGrenzePM = "100"
            MeasurementPlan.AblaufMode = ""
            MeasurementPlan.Protokollausgabeformat = ""
            MeasurementPlan.Protokoll_Ruecksetzen = ""
            MeasurementPlan.Gesamtergebnis_Einfuegen = ""
            MeasurementPlan.TastSystemName = ""
            MeasurementPlan.TempCompensation = "False"
            MeasurementPlan.MassEinheit = ""
            MeasurementPlan.PP_Ausdehnungskoeffizient = ""
            MeasurementPlan.Kommastellen = ""
            MeasurementPlan.TolModus = "Default"
            ' Element 0 of each parameter list is a running count kept as a string, and the
            ' parameter texts follow from index 1, so a set without parameters leaves the list as
            ' just {"0"}.
            MeasurementPlan.PostPara = New List(Of String)
            MeasurementPlan.PostPara.Add("0")
            MeasurementPlan.PrePara = New List(Of String)
            MeasurementPlan.PrePara.Add("0")
            MeasurementPlan.ResetBaseSystemCNC = ""
            ' ParameterTyp and AddME carry state from one line to the next, so they are cleared
            ' before the walk.
            ParameterTyp = ""
            AddME = ""

            ' -1 means the #startDefaults block has not been reached yet. Once the marker is found
            ' the value starts at 1 and then tracks parentheses.
            Starteinstellung = -1

            ' Suchen der Protokollausgabeparameter
            For Inspset_SatzNr = 0 To Inspset.Count - 1

                'Gemeinsamer Bereich
                If ct.IsCancellationRequested Then Exit For
                ' Suchen der Lese_Wert_1 Parameter
                If LCase(Microsoft.VisualBasic.Left(Inspset(Inspset_SatzNr), 20)) = "#startdefaults ' ->'" Then Starteinstellung = 1
                ' The test runs before this line's parentheses are counted, so the line that
                ' brings the depth to 0 is still checked for #memode.
                If Starteinstellung > 0 Then
                    ' Each "(" adds one and each ")" subtracts one. For example, a marker line
                    ' with one "(" gives 2, and a later line with "))" drops it to 0, which ends
                    ' #memode reading.
                    For x As Integer = 1 To Len(Inspset(Inspset_SatzNr))
                        ZeichenAktuell = Mid(Inspset(Inspset_SatzNr), x, 1)
                        If ZeichenAktuell = "(" Then
                            Starteinstellung = Starteinstellung + 1
                        ElseIf ZeichenAktuell = ")" Then
                            Starteinstellung = Starteinstellung - 1
                        End If
                    Next

                    ' #memode is only honoured inside the #startDefaults block, unlike the markers
                    ' below.
                    WertID = "#memode ' ->'"
                    WertLen = Len(WertID)
                    If LCase(Microsoft.VisualBasic.Left(Inspset(Inspset_SatzNr), WertLen)) = LCase(WertID) Then
                        Lese_Wert_1()
                        MeasurementPlan.AblaufMode = WertRet
                    End If
                End If

                ' Suchen der Lese_Wert_1 Parameter
                WertID = "#posExtensionInProt ' ->'"
                ' Lese_Wert_1 takes no arguments. WertID and WertLen are set just before each call
                ' and WertRet is read right after, so this order of set, call, read has to be kept
                ' for every marker.
                WertLen = Len(WertID)
                If LCase(Microsoft.VisualBasic.Left(Inspset(Inspset_SatzNr), WertLen)) = LCase(WertID) Then
                    Lese_Wert_1()
                    MeasurementPlan.ErweitertePositionsAusgabe = WertRet
                End If

                WertID = "#pitchExtensionInProt ' ->'"
                WertLen = Len(WertID)
                If LCase(Microsoft.VisualBasic.Left(Inspset(Inspset_SatzNr), WertLen)) = LCase(WertID) Then
                    Lese_Wert_1()
                    MeasurementPlan.ErweiterteTailungsAusgabe = WertRet
                End If

                WertID = "#profileExtensionInProt ' ->'"
                WertLen = Len(WertID)
                If LCase(Microsoft.VisualBasic.Left(Inspset(Inspset_SatzNr), WertLen)) = LCase(WertID) Then
                    Lese_Wert_1()
                    MeasurementPlan.ErweiterteLinienFlaechenAusgabe = WertRet
                End If

                WertID = "#groupInProt ' ->'"
                WertLen = Len(WertID)
                If LCase(Microsoft.VisualBasic.Left(Inspset(Inspset_SatzNr), WertLen)) = LCase(WertID) Then
                    Lese_Wert_1()
                    MeasurementPlan.GruppenImPraesProto = WertRet
                End If

                WertID = "#posExtensionAxisEnds ' ->'"
                WertLen = Len(WertID)
                If LCase(Microsoft.VisualBasic.Left(Inspset(Inspset_SatzNr), WertLen)) = LCase(WertID) Then
                    Lese_Wert_1()
                    MeasurementPlan.AchsEndenBeiDinPos = WertRet
                End If

                ' The 22-character prefix ends with the closing quote of "' ->'" at position 22.
                If LCase(Microsoft.VisualBasic.Left(Inspset(Inspset_SatzNr), 22)) = "#gdtposextchange ' ->'" Then
                    ' Text des Konstanten Teils ermitteln
                    Dim xKlammer As Integer, xCote1 As Integer, xCote2 As Integer
                    xKlammer = InStr(Inspset(Inspset_SatzNr), ")")
                    ' Searching from position 23 skips that quote, so xCote1 and xCote2 enclose
                    ' the value text.
                    xCote1 = InStr(23, Inspset(Inspset_SatzNr), "'")
                    xCote2 = InStr(xCote1 + 1, Inspset(Inspset_SatzNr), "'")
                    If xKlammer > 0 Then
                        MeasurementPlan.KoordinatenamenErwPosAusgabe = TextFilter(Mid(Inspset(Inspset_SatzNr), xCote1 + 1, xCote2 - xCote1 - 1))
                    Else
                        ' Without ")" on the marker line, the value is taken from the next line,
                        ' with quotes searched from its start. Advancing the index also means the
                        ' remaining checks in this pass test that next line, and the For loop then
                        ' moves past it.
                        Inspset_SatzNr += 1
                        xKlammer = InStr(Inspset(Inspset_SatzNr), ")")
                        xCote1 = InStr(Inspset(Inspset_SatzNr), "'")
                        xCote2 = InStr(xCote1 + 1, Inspset(Inspset_SatzNr), "'")
                        If xKlammer > 0 Then
                            MeasurementPlan.KoordinatenamenErwPosAusgabe = TextFilter(Mid(Inspset(Inspset_SatzNr), xCote1 + 1, xCote2 - xCote1 - 1))
                        End If
                    End If
                End If

                WertID = "#warningLimitCF ' ->'"
                WertLen = Len(WertID)
                If LCase(Microsoft.VisualBasic.Left(Inspset(Inspset_SatzNr), WertLen)) = LCase(WertID) Then
                    Lese_Wert_1()
                    MeasurementPlan.WarnGrenzePM = WertRet
                End If

                WertID = "#warningLimitME ' ->'"
                WertLen = Len(WertID)
                If LCase(Microsoft.VisualBasic.Left(Inspset(Inspset_SatzNr), WertLen)) = LCase(WertID) Then
                    Lese_Wert_1()
                    MeasurementPlan.WarnGrenzeME = WertRet
                End If

                ' The 27-character prefix includes the value's opening quote. Mid starts at that
                ' quote, position 27, and takes Len-27 characters, so the last character of the
                ' line is dropped before TextFilter sees it.
                If LCase(Microsoft.VisualBasic.Left(Inspset(Inspset_SatzNr), 27)) = "#probeconfiguration ' ->'" & " " & "'" Then
                    MeasurementPlan.TastSystemName = TextFilter(Mid(Inspset(Inspset_SatzNr), 27, Len(Inspset(Inspset_SatzNr)) - 27))
                End If

                If LCase(Microsoft.VisualBasic.Left(Inspset(Inspset_SatzNr), 15)) = "#tempcorr ' ->'" Then
                    ' Everything after position 15 is kept, with any ")" removed and blanks
                    ' trimmed.
                    MeasurementPlan.TempCompensation = Microsoft.VisualBasic.Trim(Mid(Inspset(Inspset_SatzNr), 16).Replace(")", ""))
                End If

                If LCase(Microsoft.VisualBasic.Left(Inspset(Inspset_SatzNr), 21)) = "#indecimalunits ' ->'" Then
                    ' Takes from position 22 up to the third-last character. For a 25-character
                    ' line, Mid(22, 2) keeps characters 22 and 23 and drops the last two.
                    MeasurementPlan.Kommastellen = Mid(Inspset(Inspset_SatzNr), 22, Len(Inspset(Inspset_SatzNr)) - 23)
                End If

                ' The whole trimmed line must equal the marker, and the unit is read from the
                ' following line.
                If LCase(Microsoft.VisualBasic.Trim(Inspset(Inspset_SatzNr))) = "#inlengthunit ' ->'" Then
                    Inspset_SatzNr += 1
                    ' The first and last characters of the trimmed next line are stripped, so a
                    ' trimmed line "'mm'" gives mm.
                    MeasurementPlan.MassEinheit = Mid(Microsoft.VisualBasic.Trim(Inspset(Inspset_SatzNr)), 2, Len(Microsoft.VisualBasic.Trim(Inspset(Inspset_SatzNr))) - 2)
                End If
                ' This runs on every pass, so the unit is "mm" for any line before #inLengthUnit.
                ' A #tempCoefficientPart that comes earlier is therefore converted to mm rather
                ' than to the later unit.
                If Microsoft.VisualBasic.Trim(MeasurementPlan.MassEinheit) = "" Then
                    MeasurementPlan.MassEinheit = "mm"
                End If

                If LCase(Microsoft.VisualBasic.Left(Inspset(Inspset_SatzNr), 26)) = "#tempcoefficientpart ' ->'" Then
                    'Text des Konstanten Teils ermitteln
                    Dim Ausdehnungskoeffizientmm_K As String
                    ' Val reads the leading number, and converting the Double back to text uses
                    ' the current culture, so "," is replaced to keep "." as the decimal
                    ' separator. The coefficient is then converted from mm to the plan's length
                    ' unit.
                    Ausdehnungskoeffizientmm_K = Microsoft.VisualBasic.Trim(Val(Mid(Inspset(Inspset_SatzNr), 27, Len(Inspset(Inspset_SatzNr)) - 28))).Replace(",", ".")
                    'In Systemeinstellumg speichern
                    MeasurementPlan.PP_Ausdehnungskoeffizient = WandleMassEinheitEinzelwert(Ausdehnungskoeffizientmm_K, "mm", MeasurementPlan.MassEinheit, 2)
                End If

                ' The value is everything after position 25, with ")" removed and blanks trimmed.
                If LCase(Microsoft.VisualBasic.Left(Inspset(Inspset_SatzNr), 25)) = "#resetbasesystemcnc ' ->'" Then
                    MeasurementPlan.ResetBaseSystemCNC = Microsoft.VisualBasic.Trim(Mid(Inspset(Inspset_SatzNr), 26).Replace(")", ""))
                End If

                ' Like the length unit, the mode sits on the line after the marker, with its first
                ' and last characters stripped and the rest lowercased.
                If LCase(Microsoft.VisualBasic.Trim(Inspset(Inspset_SatzNr))) = "#deviationmode ' ->'" Then
                    Inspset_SatzNr += 1
                    Dim xTolModus As String = LCase(Microsoft.VisualBasic.Trim(Mid(Microsoft.VisualBasic.Trim(Inspset(Inspset_SatzNr)), 2, Len(Microsoft.VisualBasic.Trim(Inspset(Inspset_SatzNr))) - 2)))
                    ' An empty mode gives lowercase "default". Standard and carbody map to
                    ' language strings. Any other text leaves TolModus at its previous value.
                    Select Case xTolModus
                        Case ""
                            MeasurementPlan.TolModus = "default"
                        Case "standard"
                            MeasurementPlan.TolModus = LangString(94)
                        Case "carbody"
                            MeasurementPlan.TolModus = LangString(95)
                    End Select
                End If

                If LCase(Microsoft.VisualBasic.Left(Inspset(Inspset_SatzNr), 22)) = "#inspectionspeed ' ->'" Then
                    ' Right keeps everything after the 22-character prefix, which WertFilter then
                    ' reduces to the value.
                    MeasurementPlan.StandardGeschw = WertFilter(Microsoft.VisualBasic.Right(Inspset(Inspset_SatzNr), Len(Inspset(Inspset_SatzNr)) - 22))
                End If

                If LCase(Microsoft.VisualBasic.Left(Inspset(Inspset_SatzNr), 23)) = "#backawaydistance ' ->'" Then
                    ' The back-away distance is kept as trimmed text without ")", and is not
                    ' passed through WertFilter.
                    MeasurementPlan.StandardAbtastweg = Microsoft.VisualBasic.Trim(Mid(Inspset(Inspset_SatzNr), 24).Replace(")", ""))
                End If

                If LCase(Microsoft.VisualBasic.Left(Inspset(Inspset_SatzNr), 21)) = "#safetydistance ' ->'" Then
                    ' Same scheme as the inspection speed, with a 21-character prefix.
                    MeasurementPlan.StandardSicherheitsAbstand = WertFilter(Microsoft.VisualBasic.Right(Inspset(Inspset_SatzNr), Len(Inspset(Inspset_SatzNr)) - 21))
                End If

                If LCase(Microsoft.VisualBasic.Trim(Inspset(Inspset_SatzNr))) = "#addme ' ->'" Then
                    ' AddME is never cleared inside the loop, so every later line is examined for
                    ' pre- and post-parameters.
                    AddME = "ON"
                End If

                If LCase(Microsoft.VisualBasic.Left(Inspset(Inspset_SatzNr), 21)) = "#outputformat ' ->'" & " " & "'" Then
                    ' The 21-character prefix includes the opening quote. Mid starts at that quote
                    ' and drops the last character.
                    MeasurementPlan.Protokollausgabeformat = TextFilter(Mid(Inspset(Inspset_SatzNr), 21, Len(Inspset(Inspset_SatzNr)) - 21))
                End If

                If LCase(Microsoft.VisualBasic.Left(Inspset(Inspset_SatzNr), 17)) = "#addsummary ' ->'" Then
                    MeasurementPlan.Gesamtergebnis_Einfuegen = TextFilter(Mid(Inspset(Inspset_SatzNr), 18, Len(Inspset(Inspset_SatzNr)) - 18))
                    ' The comparison is case-sensitive after trimming: only exactly "true" gives
                    ' "on", and anything else, including an empty value, gives "off".
                    If Microsoft.VisualBasic.Trim(MeasurementPlan.Gesamtergebnis_Einfuegen) = "true" Then MeasurementPlan.Gesamtergebnis_Einfuegen = "on" Else MeasurementPlan.Gesamtergebnis_Einfuegen = "off"
                End If

                If LCase(Microsoft.VisualBasic.Left(Inspset(Inspset_SatzNr), 26)) = "#clearprotocolswitch ' ->'" Then
                    MeasurementPlan.Protokoll_Ruecksetzen = TextFilter(Mid(Inspset(Inspset_SatzNr), 27, Len(Inspset(Inspset_SatzNr)) - 27))
                    ' Same rule as #addSummary. The value starts at position 27 and the last
                    ' character is dropped.
                    If Microsoft.VisualBasic.Trim(MeasurementPlan.Protokoll_Ruecksetzen) = "true" Then MeasurementPlan.Protokoll_Ruecksetzen = "on" Else MeasurementPlan.Protokoll_Ruecksetzen = "off"
                End If

                If LCase(Microsoft.VisualBasic.Left(Inspset(Inspset_SatzNr), 25)) = "#forceinputstartpar ' ->'" Then
                    MeasurementPlan.ZwangseingabeStartparameter = TextFilter(Mid(Inspset(Inspset_SatzNr), 26, Len(Inspset(Inspset_SatzNr)) - 26))
                    ' Here the switch value is "1" rather than "true", and any other value gives
                    ' "off".
                    If Microsoft.VisualBasic.Trim(MeasurementPlan.ZwangseingabeStartparameter) = "1" Then MeasurementPlan.ZwangseingabeStartparameter = "on" Else MeasurementPlan.ZwangseingabeStartparameter = "off"
                End If

                'Post- und Preparameter
                If AddME = "ON" Then
                    ' Suchen Parametertyp
                    If LCase(Microsoft.VisualBasic.Trim(Inspset(Inspset_SatzNr))) = "#postparameter ' ->'" Then ParameterTyp = "POST"
                    ' A #postParameter or #preParameter marker selects which list the following
                    ' #parameters lines fill, and #cache: stops collection until the next such
                    ' marker.
                    If LCase(Microsoft.VisualBasic.Trim(Inspset(Inspset_SatzNr))) = "#preparameter ' ->'" Then ParameterTyp = "PRE"
                    If LCase(Microsoft.VisualBasic.Trim(Inspset(Inspset_SatzNr))) = "#cache:" Then ParameterTyp = ""

                    Select Case ParameterTyp
                        Case "POST"
                            ' The marker is matched on the trimmed line, with 14 characters up to
                            ' and including the opening quote.
                            If LCase(Microsoft.VisualBasic.Left(Microsoft.VisualBasic.Trim(Inspset(Inspset_SatzNr)), 14)) = "#parameters: '" Then
                                ' Inspset (Insp_SatzNr) bis zum zweiten Hochkommata lesen
                                Dim xCote1 As Integer, xCote2 As Integer
                                xCote1 = InStr(Inspset(Inspset_SatzNr), "'")
                                xCote2 = InStr(xCote1 + 1, Inspset(Inspset_SatzNr), "'")
                                ' With a closing quote on the same line, the quoted text is one
                                ' entry. Each entry raises the count in element 0 through Val,
                                ' then Str, then Trim: "0" becomes " 1" from Str and then "1".
                                If xCote2 > 0 Then
                                    'Posparameter [0] hochzählen, Inhalt ergänzen
                                    MeasurementPlan.PostPara(0) = Trim(Str(Val(MeasurementPlan.PostPara(0)) + 1))
                                    MeasurementPlan.PostPara.Add(Mid(Inspset(Inspset_SatzNr), xCote1 + 1, xCote2 - xCote1 - 1))
                                Else
                                    'Multizeiligen Kommentar suchen, Posparameter [0] hochzählen, Kommentar ergänzen
                                    MeasurementPlan.PostPara(0) = Trim(Str(Val(MeasurementPlan.PostPara(0)) + 1))
                                    MeasurementPlan.PostPara.Add(Trim(Microsoft.VisualBasic.Right(Inspset(Inspset_SatzNr), Len(Inspset(Inspset_SatzNr)) - 14)))
                                    ' For a multi-line value, each following line is added whole
                                    ' until one contains a quote, and the text before that quote
                                    ' is added if it is not empty. For example, "#parameters: 'a",
                                    ' then "b", then "c'" gives {"3","a","b","c"}. The loop bound
                                    ' caps the number of continuation lines.
                                    For xZeile As Integer = 1 To Inspset.Count - 1
                                        Inspset_SatzNr += 1
                                        xCote2 = InStr(Inspset(Inspset_SatzNr), "'")
                                        If xCote2 > 0 Then
                                            ' A quote in the first column means the last line adds
                                            ' nothing and only ends the value.
                                            If xCote2 > 1 Then
                                                MeasurementPlan.PostPara(0) = Trim(Str(Val(MeasurementPlan.PostPara(0)) + 1))
                                                MeasurementPlan.PostPara.Add(Microsoft.VisualBasic.Left(Inspset(Inspset_SatzNr), xCote2 - 1))
                                            End If
                                            Exit For
                                        Else
                                            MeasurementPlan.PostPara(0) = Trim(Str(Val(MeasurementPlan.PostPara(0)) + 1))
                                            MeasurementPlan.PostPara.Add(Inspset(Inspset_SatzNr))
                                        End If
                                    Next
                                End If
                            End If
                        Case "PRE"
                            ' Same parsing as the POST case, filling PrePara instead.
                            If LCase(Microsoft.VisualBasic.Left(Microsoft.VisualBasic.Trim(Inspset(Inspset_SatzNr)), 14)) = "#parameters: '" Then
                                ' Inspset (Insp_SatzNr) bis zum zweiten Hochkommata lesen
                                Dim xCote1 As Integer, xCote2 As Integer
                                xCote1 = InStr(Inspset(Inspset_SatzNr), "'")
                                xCote2 = InStr(xCote1 + 1, Inspset(Inspset_SatzNr), "'")
                                If xCote2 > 0 Then
                                    'Preparameter [0] hochzählen, Inhalt ergänzen
                                    MeasurementPlan.PrePara(0) = Trim(Str(Val(MeasurementPlan.PrePara(0)) + 1))
                                    MeasurementPlan.PrePara.Add(Mid(Inspset(Inspset_SatzNr), xCote1 + 1, xCote2 - xCote1 - 1))
                                Else
                                    'Multizeiligen Kommentar suchen, Preparameter [0] hochzählen, Kommentar ergänzen
                                    MeasurementPlan.PrePara(0) = Trim(Str(Val(MeasurementPlan.PrePara(0)) + 1))
                                    MeasurementPlan.PrePara.Add(Trim(Microsoft.VisualBasic.Right(Inspset(Inspset_SatzNr), Len(Inspset(Inspset_SatzNr)) - 14)))
                                    For xZeile As Integer = 1 To Inspset.Count - 1
                                        Inspset_SatzNr += 1
                                        xCote2 = InStr(Inspset(Inspset_SatzNr), "'")
                                        If xCote2 > 0 Then
                                            If xCote2 > 1 Then
                                                MeasurementPlan.PrePara(0) = Trim(Str(Val(MeasurementPlan.PrePara(0)) + 1))
                                                MeasurementPlan.PrePara.Add(Microsoft.VisualBasic.Left(Inspset(Inspset_SatzNr), xCote2 - 1))
                                            End If
                                            Exit For
                                        Else
                                            MeasurementPlan.PrePara(0) = Trim(Str(Val(MeasurementPlan.PrePara(0)) + 1))
                                            MeasurementPlan.PrePara.Add(Inspset(Inspset_SatzNr))
                                        End If
                                    Next
                                End If
                            End If
                    End Select
                End If
            Next

            ' The default number of decimal places is applied after the walk, including when it
            ' was stopped by cancellation.
            If Microsoft.VisualBasic.Trim(MeasurementPlan.Kommastellen) = "" Then
                MeasurementPlan.Kommastellen = "3"
            End If

        Catch ex As Exception
            ' Language string 122 heads the log entry, followed by the exception message and stack
            ' trace.
            FatalErrors += 1
            Logfile("", LangString(122) & vbNewLine & ex.Message & vbNewLine & ex.StackTrace)
        End Try
    End Sub

End Class
