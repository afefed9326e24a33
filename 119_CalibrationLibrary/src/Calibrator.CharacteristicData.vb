' Gathers the settings for one measurement element, identified by its number, from lists of parsed
' inspection-program lines. Each list entry has a Text and a nesting level Ebene. Lines are
' compared with "#" removed and are usually lower-cased and trimmed. A block ends where the level
' drops below the level of the line that matched the element. Results are left in shared fields of
' the partial class (AuswerteDaten_, Schleife, Userattribute, PmInfo, Blade) or written to
' ExportWriter and BladeWriter. Every function returns an empty string; on an exception it
' increments FatalErrors and writes the message and stack trace to Logfile.
Option Explicit On

Imports System.Collections.Concurrent
Imports System.Security.Cryptography
Imports System.Xml
Imports System.IO

Partial Public Class Calibrator

    ''' <summary>
    ''' Copies the evaluation, filter, wave and outlier settings of the element keyed by ME_MMNR
    ''' from the MeasureElements dictionary into the shared AuswerteDaten_ field, which callers read
    ''' afterwards.
    ''' </summary>
    Private Function Suche_AuswerteDaten(ME_MMNR)

        Suche_AuswerteDaten = ""

        Try

            ' An unknown key copies nothing, so AuswerteDaten_ keeps whatever values the previous
            ' element left in it.
            If MeasureElements.ContainsKey(ME_MMNR) Then

                AuswerteDaten_.EvalType = MeasureElements(ME_MMNR).EvalType

                AuswerteDaten_.Evaluation = MeasureElements(ME_MMNR).Evaluation
                AuswerteDaten_.DefaultEvalType = MeasureElements(ME_MMNR).DefaultEvalType
                AuswerteDaten_.AuswerteArt = MeasureElements(ME_MMNR).AuswerteArt
                AuswerteDaten_.Filter = MeasureElements(ME_MMNR).Filter
                AuswerteDaten_.FilterArt = MeasureElements(ME_MMNR).FilterArt
                AuswerteDaten_.FilterTyp = MeasureElements(ME_MMNR).FilterTyp
                AuswerteDaten_.Wellenlaenge = MeasureElements(ME_MMNR).Wellenlaenge
                AuswerteDaten_.WellenlaengeBis = MeasureElements(ME_MMNR).WellenlaengeBis
                AuswerteDaten_.WellenTyp = MeasureElements(ME_MMNR).WellenTyp
                AuswerteDaten_.AnzahlWellen = MeasureElements(ME_MMNR).AnzahlWellen
                AuswerteDaten_.AnzahlWellenBis = MeasureElements(ME_MMNR).AnzahlWellenBis
                AuswerteDaten_.AusreisserFaktorInnerhalb = MeasureElements(ME_MMNR).AusreisserFaktorInnerhalb
                AuswerteDaten_.AusreisserFaktorAusserhalb = MeasureElements(ME_MMNR).AusreisserFaktorAusserhalb
                AuswerteDaten_.AusreisserTyp = MeasureElements(ME_MMNR).AusreisserTyp
                AuswerteDaten_.Ausreisser = MeasureElements(ME_MMNR).Ausreisser
                AuswerteDaten_.AusreisserBereich = MeasureElements(ME_MMNR).AusreisserBereich
                AuswerteDaten_.AusreisserWellenlaenge = MeasureElements(ME_MMNR).AusreisserWellenlaenge
                AuswerteDaten_.AusreisserWellenlaengeBis = MeasureElements(ME_MMNR).AusreisserWellenlaengeBis
                AuswerteDaten_.AusreisserAnzahlWellen = MeasureElements(ME_MMNR).AusreisserAnzahlWellen
                AuswerteDaten_.AusreisserAnzahlWellenBis = MeasureElements(ME_MMNR).AusreisserAnzahlWellenBis
                AuswerteDaten_.ConnectSegments = MeasureElements(ME_MMNR).ConnectSegments
                AuswerteDaten_.Iteration = MeasureElements(ME_MMNR).Iteration

            End If

            Suche_AuswerteDaten = ""

        Catch ex As Exception

            ' Errors are counted and logged instead of rethrown, so the caller continues and sees
            ' only the FatalErrors count.
            FatalErrors += 1
            Logfile("", vbCrLf & "Suche_AuswerteDaten:" & vbCrLf & ex.Message & vbCrLf & ex.StackTrace & vbCrLf)

        End Try

    End Function

    ''' <summary>
    ''' Locates the control-feature block whose identifier equals MMNR___ in Insp_Measurement, then
    ''' reads from it the loop data (Schleife), the statistic flag (PmInfo.ToStatistic) and the user
    ''' attributes under "settings:", stopping when the block's level is left.
    ''' </summary>
    Private Function Suche_Schleifendaten2(ByVal MMNR___)

        Suche_Schleifendaten2 = ""

        ' Defaults for when the block has no loop entries: empty start, end, step and break
        ' condition, zero loops, and "(" as the bracket character.
        Schleife.Start = ""
        Schleife.End_ = ""
        Schleife.Step_ = ""
        Schleife.Bracket = "("
        Schleife.BreakCondition = ""
        Schleife.Anzahl = 0

        Dim MMNR___Position As Integer = 0
        Dim MMNR___Ebene As Integer = 0

        Dim Kontrollfeld As String = ""

        ' The element counts toward statistics unless its block contains an "elementtostatistic"
        ' entry whose next line contains "off".
        PmInfo.ToStatistic = "J"  ' Settingdaten für Bauteil

        Dim Settings As Integer = 0


        Dim FirstPart As Integer = 0
        Dim SecondPart As Integer = 0
        Dim Userattribut_ As String = ""

        Dim FirstPartUserAttribut As Integer = 0
        Dim SecondPartUserAttribut As Integer = 0

        ' A fresh list on each call, so attributes from the previously searched element are
        ' discarded.
        Userattribute = New List(Of Userattribute_DEF)
        Dim Userattribute_Neu = New Userattribute_DEF

        Dim Ebene_Settings As Integer = 0
        Dim Bracket_Pos As Integer = 0

        Try

            For x = 0 To Insp_Measurement.Count - 1

                Kontrollfeld = Trim(LCase(Insp_Measurement(x).Text.Replace("#", "")))

                ' A block starts at an "ommcontrolfeature" or "ommsetofcontrolfeatures" line, and
                ' its identifier is on the line that follows.
                If Kontrollfeld = "ommcontrolfeature" OrElse Kontrollfeld = "ommsetofcontrolfeatures" Then

                    If Left(Trim(LCase(Insp_Measurement(CInt(x + 1)).Text.Replace("#", ""))), 11) = "identifier:" Then

                        ' The identifier is the text between the first two quotes of the
                        ' lower-cased line. For example, "identifier: 'p12'" yields "p12", which
                        ' is then compared with the trimmed, lower-cased MMNR___.
                        FirstPart = InStr(Trim(LCase(Insp_Measurement(CInt(x + 1)).Text.Replace("#", ""))), "'")
                        SecondPart = InStr(FirstPart + 1, Trim(LCase(Insp_Measurement(x + 1).Text.Replace("#", ""))), "'")
                        If SecondPart > FirstPart Then

                            Userattribut_ = Mid(Trim(LCase(Insp_Measurement(x + 1).Text.Replace("#", ""))), FirstPart + 1, SecondPart - FirstPart - 1)

                            If Trim(LCase(MMNR___)) = Trim(LCase(Userattribut_)) Then

                                MMNR___Position = x
                                MMNR___Ebene = Insp_Measurement(x).Ebene

                            End If
                        End If

                    End If

                End If

                'Diese Daten werden nur gefüllt, wenn das CF gefunden wurde. Die Folgenden Suchen können den Code bremsen, daher diese
                'Selektion
                If MMNR___Position > 0 Then

                    ' For attributes already collected, a later line that starts with an
                    ' attribute's name replaces that attribute's value with the text following the
                    ' "' ->' '" marker.
                    For y = 0 To Userattribute.Count - 1

                        ' InStr gives 0 when the marker is absent. Adding 7, the marker's length,
                        ' otherwise points at the first character of the quoted value.
                        FirstPartUserAttribut = InStr(LCase(Insp_Measurement(x).Text.Replace("#", "")), "' ->' '") + 7
                        SecondPartUserAttribut = InStr(FirstPartUserAttribut, LCase(Insp_Measurement(x).Text.Replace("#", "")), "'")

                        If Left(LCase(Insp_Measurement(x).Text.Replace("#", "")), Len(Userattribute(y).Name)) = Userattribute(y).Name Then

                            Userattribute_Neu.Name = Userattribute(y).Name
                            Userattribute_Neu.Wert = Mid(Insp_Measurement(x).Text.Replace("#", ""), FirstPartUserAttribut, SecondPartUserAttribut - FirstPartUserAttribut)
                            Userattribute(y) = Userattribute_Neu

                        End If

                    Next

                    'Statistic Settings...
                    If Trim(LCase(Insp_Measurement(x).Text.Replace("#", ""))) = "settings:" Then
                        ' Marks the start of the statistic settings and remembers their level, so
                        ' collection can stop on leaving it.
                        Settings += 1
                        Ebene_Settings = Insp_Measurement(x).Ebene
                    End If

                    If Settings > 0 Then

                        ' Collecting stops on leaving the settings level.
                        If Insp_Measurement(x).Ebene < Ebene_Settings Then
                            ' The line that leaves the level is still parsed below; only the
                            ' following lines stop being collected.
                            Settings = 0
                        End If

                        FirstPartUserAttribut = InStr(LCase(Insp_Measurement(x).Text.Replace("#", "")), "' ->' '") + 7
                        SecondPartUserAttribut = InStr(FirstPartUserAttribut, LCase(Insp_Measurement(x).Text.Replace("#", "")), "'")
                        ' A result greater than 7 means the marker was found. For "Part ' ->'
                        ' 'ABC'", the marker starts at 6, so FirstPartUserAttribut is 13 and the
                        ' closing quote is at 16. The value is "ABC", and the name is the text up
                        ' to and including the marker's opening quote.
                        If FirstPartUserAttribut > 7 And SecondPartUserAttribut > FirstPartUserAttribut Then
                            Userattribute_Neu.Name = Left(Insp_Measurement(x).Text.Replace("#", ""), FirstPartUserAttribut - 7)
                            Userattribute_Neu.Wert = Mid(Insp_Measurement(x).Text.Replace("#", ""), FirstPartUserAttribut, SecondPartUserAttribut - FirstPartUserAttribut)
                            Userattribute.Add(Userattribute_Neu)

                        End If

                    End If

                    ' Only the whole line "elementtostatistic ' ->'" matches; the on/off value is
                    ' read from the next line.
                    If Trim(LCase(Insp_Measurement(x).Text.Replace("#", ""))) = "elementtostatistic ' ->'" Then

                        If InStr(Trim(LCase(Insp_Measurement(x + 1).Text.Replace("#", ""))), "off") > 0 Then
                            PmInfo.ToStatistic = "N"
                        End If

                    End If

                    If Trim(LCase(Insp_Measurement(x).Text.Replace("#", ""))) = "loop ' ->'" Then
                        ' Counts the loop entries inside the element's block.
                        Schleife.Anzahl += 1

                    End If

                    ' Loop bounds are the text after the prefix, trimmed. For example, "Start: 1"
                    ' gives "1" from position 7 on.
                    If LCase(Left(Insp_Measurement(x).Text.Replace("#", ""), 6)) = "start:" Then

                        Schleife.Start = Trim(Mid(Insp_Measurement(x).Text.Replace("#", ""), 7))

                    End If

                    If LCase(Left(Insp_Measurement(x).Text.Replace("#", ""), 4)) = "end:" Then

                        Schleife.End_ = Trim(Mid(Insp_Measurement(x).Text.Replace("#", ""), 5))

                    End If

                    If LCase(Left(Insp_Measurement(x).Text.Replace("#", ""), 5)) = "step:" Then

                        ' The step value goes through WertFilter before being stored, unlike start
                        ' and end.
                        Schleife.Step_ = WertFilter(Trim(Mid(Insp_Measurement(x).Text.Replace("#", ""), 6)))

                    End If

                    If LCase(Left(Insp_Measurement(x).Text.Replace("#", ""), 8)) = "bracket:" Then
                        ' The bracket character is the single character right after the first "$";
                        ' with no "$", the default "(" stays.
                        Bracket_Pos = InStr(Insp_Measurement(x).Text.Replace("#", ""), "$")
                        If Bracket_Pos > 0 Then
                            Schleife.Bracket = Mid(Insp_Measurement(x).Text.Replace("#", ""), Bracket_Pos + 1, 1)
                        End If
                    End If

                    If LCase(Left(Insp_Measurement(x).Text.Replace("#", ""), 20)) = "breakcondition ' ->'" Then

                        ' The search starts at 21, just past the 20-character prefix, and the
                        ' condition is the text between the next two quotes.
                        FirstPart = InStr(21, Insp_Measurement(x).Text.Replace("#", ""), "'")
                        SecondPart = InStr(FirstPart + 1, Insp_Measurement(x).Text.Replace("#", ""), "'")
                        If SecondPart > FirstPart Then

                            Schleife.BreakCondition = Mid(Insp_Measurement(x).Text.Replace("#", ""), FirstPart + 1, SecondPart - FirstPart - 1)

                        End If
                    End If

                    ' A line whose level is below the element's own level ends the block. Lines at
                    ' the element's level, including the matching one, are still processed.
                    If Insp_Measurement(x).Ebene < MMNR___Ebene Then

                        Exit For

                    End If

                End If
            Next

            Suche_Schleifendaten2 = ""

        Catch ex As Exception

            FatalErrors += 1
            Logfile("", vbCrLf & "Suche_Schleifendaten2:" & vbCrLf & ex.Message & vbCrLf & ex.StackTrace & vbCrLf)

        End Try

    End Function

    ''' <summary>
    ''' Scans Insp_ControllFeatures for the line naming MMNR_ and, for tolerance type "blade",
    ''' collects reference curves and export options. It then writes one reference line per curve to
    ''' ExportWriter and one blade settings line to BladeWriter.
    ''' </summary>
    Private Function SuchePMDaten(ByVal MMNR_, ByVal TolArt_)

        'Als Rückgabewerte werden Filedateien gefüllt:

        'IO-Datei 56 = enthält Feldnummer, Toleranztyp & Bezugselement
        'IO-Datei 63 = enthält Blade oder Blisk - Einstellungen

        SuchePMDaten = ""

        'Falls das PMerst im Offenem Block angespgt wurde, muss mit einem übergeordneten steuerkreis die Blade -Operation
        'festgelegt werde können, also Blade,1....
        Dim VorgabeTolArt = ""

        ' Only the reference list and its counter are reset here. The option fields of Blade (XML,
        ' HTML, Excel1 and so on) keep earlier values unless this block sets them again.
        Blade.Bezugselement = New List(Of String)
        Blade.BezugZaehler = 0
        Dim PMMMNR_Ebene___ = 0
        Dim PMZeile___ = ""
        Dim Kontrollfeld = 0

        Dim SecondPart = 0


        Try

            'Feststellen, welche PM-Anwendung vorliegt: statistic, blade, orientPL...
            For x = 0 To Insp_ControllFeatures.Count - 1

                PMZeile___ = Trim(Insp_ControllFeatures(x).Text.Replace("#", ""))
                Kontrollfeld = Insp_ControllFeatures(x).Ebene

                'Suche MMNR in Zeile
                If InStr(Trim(LCase(PMZeile___)), "'" & LCase(MMNR_) & "' ' ->'") > 0 Then

                    ' A line containing "'<mmnr>' ' ->'" starts the block. VorgabeTolArt then
                    ' stays "J" for the rest of the scan, so every later line is parsed until the
                    ' level drops.
                    PMMMNR_Ebene___ = Kontrollfeld
                    VorgabeTolArt = "J"


                End If

                If VorgabeTolArt = "J" Then


                    If LCase(TolArt_) = "blade" Then

                        Select Case LCase(PMZeile___)

                            Case "omcurvefeature"
                                Blade.BezugZaehler += 1
                                ' The list is padded so that index BezugZaehler exists; references
                                ' use indices 1 and up, and index 0 stays empty.
                                Do While Blade.Bezugselement.Count <= Blade.BezugZaehler
                                    Blade.Bezugselement.Add("")
                                Loop
                                ' Looks ahead at most 10 lines for the curve's identifier.
                                ' Advancing the loop variable x makes the outer loop skip the
                                ' lines consumed here.
                                For z = 1 To 10
                                    x += 1
                                    PMZeile___ = Trim(Insp_ControllFeatures(x).Text.Replace("#", ""))
                                    Kontrollfeld = Insp_ControllFeatures(x).Ebene
                                    If Left(LCase(PMZeile___), 13) = "identifier: '" Then

                                        ' "identifier: '" is 13 characters, so the name starts at
                                        ' 14. For "identifier: 'C1'", the closing quote is at 16
                                        ' and Mid(…, 14, 2) gives "C1".
                                        SecondPart = InStr(14, PMZeile___, "'")

                                        Blade.Bezugselement(Blade.BezugZaehler) = Mid(PMZeile___, 14, SecondPart - 14)

                                        Exit For

                                    End If

                                Next

                        End Select

                        'Blisk: Parameter XML,HTML,BLISK,PRINT,EXCEL1,...


                        Select Case LCase(Left(PMZeile___, 9))

                            ' Each option is recognised by its key plus " ' ->'". The value is the
                            ' remainder after that prefix, trimmed and passed through TextFilter.
                            Case "xml ' ->'"
                                Blade.XML = TextFilter(Trim(Mid(PMZeile___, 10)))

                        End Select

                        Select Case LCase(Left(PMZeile___, 10))

                            Case "html ' ->'"
                                Blade.HTML = TextFilter(Trim(Mid(PMZeile___, 11)))

                        End Select

                        Select Case LCase(Left(PMZeile___, 11))

                            Case "blisk ' ->'"
                                Blade.Blisk = TextFilter(Trim(Mid(PMZeile___, 12)))

                            Case "print ' ->'"
                                Blade.DRUCKEN = TextFilter(Trim(Mid(PMZeile___, 12)))

                        End Select

                        Select Case LCase(Left(PMZeile___, 12))

                            Case "excel1 ' ->'"
                                Blade.Excel1 = TextFilter(Trim(Mid(PMZeile___, 13)))

                            Case "excel2 ' ->'"
                                Blade.Excel2 = TextFilter(Trim(Mid(PMZeile___, 13)))

                            Case "qsstat ' ->'"
                                Blade.QsStat = TextFilter(Trim(Mid(PMZeile___, 13)))

                        End Select

                        Select Case LCase(Left(PMZeile___, 17))

                            Case "resultascii ' ->'"
                                Blade.ResultAscii = TextFilter(Trim(Mid(PMZeile___, 18)))

                        End Select

                        Select Case LCase(Left(PMZeile___, 20))

                            Case "specfilename ' ->' '"

                                ' For specfilename the prefix also contains the opening quote, so
                                ' the value runs from position 21 up to the next quote.
                                SecondPart = InStr(21, PMZeile___, "'")
                                Blade.SpecFilename = TextFilter(Trim(Mid(PMZeile___, 21, SecondPart - 21)))

                        End Select

                        Select Case LCase(Left(PMZeile___, 33))

                            Case "onlyexportifalreadymeasured ' ->'"
                                Blade.NurGemesseneExportieren = TextFilter(Trim(Mid(PMZeile___, 34)))

                        End Select

                        Select Case LCase(Left(PMZeile___, 18))

                            Case "kindofpoints ' ->'"

                                ' A value ending in ")" is on the same line; otherwise the whole
                                ' next line is the value, and x advances past it.
                                If Right(PMZeile___, 1) = ")" Then
                                    Blade.KindOfPoints = TextFilter(Trim(Mid(PMZeile___, 19)))
                                Else
                                    x += 1
                                    PMZeile___ = Trim(Insp_ControllFeatures(x).Text.Replace("#", ""))
                                    Kontrollfeld = Insp_ControllFeatures(x).Ebene
                                    Blade.KindOfPoints = TextFilter(PMZeile___)

                                End If

                        End Select

                    End If

                    ' Kontrollfeld holds the level of the last line read, which may be a
                    ' look-ahead line, so the block can also end inside a curve or kindofpoints
                    ' entry.
                    If Kontrollfeld < PMMMNR_Ebene___ Then
                        Exit For
                    End If


                End If

            Next

            If Blade.BezugZaehler > 0 Then

                ' One line per reference curve: element number, lower-cased tolerance type and
                ' curve name.
                For x = 1 To Blade.BezugZaehler

                    IoOut_56_(0) = Trim(MMNR_)
                    IoOut_56_(1) = LCase(TolArt_)
                    IoOut_56_(2) = Blade.Bezugselement(x)

                    ' Fields are separated by the control character Chr(20).
                    ExportLine = IoOut_56_(0) & Chr(20) & IoOut_56_(1) & Chr(20) & IoOut_56_(2)
                    ExportWriter.WriteLine(ExportLine)

                Next
            End If

            If LCase(TolArt_) = "blade" Then

                ' Thirteen fields in a fixed order: element number, the literal "blade", then the
                ' blade options. These are written even when the block was never found, in which
                ' case the options hold earlier or empty values.
                IoOut_63_(0) = Trim(MMNR_)
                IoOut_63_(1) = "blade"
                IoOut_63_(2) = Blade.XML
                IoOut_63_(3) = Blade.HTML
                IoOut_63_(4) = Blade.Blisk
                IoOut_63_(5) = Blade.KindOfPoints
                IoOut_63_(6) = Blade.DRUCKEN
                IoOut_63_(7) = Blade.Excel1
                IoOut_63_(8) = Blade.Excel2
                IoOut_63_(9) = Blade.QsStat
                IoOut_63_(10) = Blade.ResultAscii
                IoOut_63_(11) = Blade.SpecFilename
                IoOut_63_(12) = Blade.NurGemesseneExportieren

                BladeLine = IoOut_63_(0) & Chr(20) & IoOut_63_(1) & Chr(20) & IoOut_63_(2) & Chr(20) & IoOut_63_(3) & Chr(20) & IoOut_63_(4) & Chr(20) & IoOut_63_(5) & Chr(20) & IoOut_63_(6) & Chr(20) & IoOut_63_(7) & Chr(20) & IoOut_63_(8) & Chr(20) & IoOut_63_(9) & Chr(20) & IoOut_63_(10) & Chr(20) & IoOut_63_(11) & Chr(20) & IoOut_63_(12)
                BladeWriter.WriteLine(BladeLine)

            End If

            SuchePMDaten = ""

        Catch ex As Exception
            FatalErrors += 1
            Logfile("", vbCrLf & "SuchePMDaten:" & vbCrLf & ex.Message & vbCrLf & ex.StackTrace & vbCrLf)
        End Try

    End Function

    ''' <summary>
    ''' Returns the Maskiert value of the group in PM_Gruppen that contains MMNR_ (case-insensitive,
    ''' trimmed), or "off" when no group contains it.
    ''' </summary>
    Private Function PruefeObMaskiert(ByVal MMNR_)

        PruefeObMaskiert = "off"

        Try

            For x = 0 To PM_Gruppen.Count - 1

                For y = 0 To PM_Gruppen(x).enthaltenes_PM.Count - 1

                    If Trim(Trim(LCase(MMNR_))) = Trim(LCase(PM_Gruppen(x).enthaltenes_PM(y))) Then
                        PruefeObMaskiert = PM_Gruppen(x).Maskiert
                        ' Exit For leaves only the inner loop, so the outer loop keeps going and a
                        ' later group containing the same number overrides an earlier one.
                        Exit For

                    End If

                Next

            Next

        Catch ex As Exception
            FatalErrors += 1
            Logfile("", vbCrLf & "PruefeObMaskiert:" & vbCrLf & ex.Message & vbCrLf & ex.StackTrace & vbCrLf)
        End Try


    End Function

End Class
