' Reads inspection plan data that is already split into text lines, each with a nesting level
' (Ebene), and fills the class's shared structures from it. Those structures are the clearance
' groups with position and direction, the feature elements and best-fit settings of one bore
' pattern, reference element names from a temporary evaluation file, and single values from the
' raw record list. The line parsers share one scheme: a marker line opens a block by remembering
' its level, and later lines are matched by their lowercase keyword. The block closes as soon as a
' line's level falls below the remembered one. All methods are Subs that write their results to
' class fields such as ClearensGroups, BorePatternFeatures, AuswerteData.RefElement and WertRet.
' Each parsing method catches its own exceptions, increments FatalErrors and logs message and
' stack trace, so a failure ends only that method.
Imports System.Math
Imports System.Threading
Imports CalibrationLibrary.Calibrator
Imports Microsoft.VisualBasic.ApplicationServices
Imports System.Data.SqlClient
Imports System.Text
Imports System.Windows.Documents

Partial Public Class Calibrator
    ''' <summary>
    ''' Builds ClearensGroups, keyed by upper-case pattern name, from Insp_MeasElements. A line
    ''' containing the "' ' -&gt;'" marker starts a pattern and its level becomes ebene_alt. Inside
    ''' the pattern, "omfocusgroup" marks it as a clearance group, and the x:, y:, z: lines after
    ''' "omgeolocation" or "directionvector" fill the position or the direction. When cancellation
    ''' is requested the loop is left and the groups found so far remain.
    ''' </summary>
    Private Sub SucheAlleSicherheitsEbenen(ByVal ct As CancellationToken)
        Dim Replace() As String
        Dim Text As String
        Dim Element As String
        Dim Bohrbildname As String
        Dim ebene As Integer
        Dim ebene_alt As Integer
        Dim objectstart As Boolean
        Dim Vectorfound As Boolean
        Dim ClearensGroupData As New ClearenceGroup_DEF
        Try

            Text = ""
            Element = ""
            Bohrbildname = ""
            ' Emptied first so a repeated search does not mix in groups from earlier data.
            ClearensGroups.Clear()

            'Markierte Bohrbild Startposition ermitteln
            For i As Integer = 0 To Insp_MeasElements.Count - 1
                If ct.IsCancellationRequested Then Exit For
                ' Removing "#" and trimming before every comparison lets "#omfocusgroup" match the
                ' same as "omfocusgroup".
                Text = Trim(Insp_MeasElements.Item(i).Text.Replace("#", ""))
                ebene = Insp_MeasElements.Item(i).Ebene
                If InStr(Text, "' ' ->'", CompareMethod.Binary) > 0 Then
                    ebene_alt = ebene
                    ' Raising ebene one above ebene_alt on the start line itself keeps the
                    ' end-of-pattern test below from firing on that line. From the next line on,
                    ' ebene is the line's real level again.
                    ebene = ebene_alt + 1
                    Element = ""
                    'Bohrbildname ermitteln
                    Replace = Text.Split(CChar("'"))
                    ' Example: "('P1' ' ->'" splits on apostrophes into "(", "P1", " ", " ->" and
                    ' "", so the pattern name is "P1".
                    If Replace.Count >= 2 Then Bohrbildname = Replace(1)
                End If
                Select Case LCase(Trim(Text))
                    Case "omfocusgroup"
                        Element = "ClearensGroup"
                        ClearensGroupData.ID = Bohrbildname
                    Case "omgeolocation"
                        objectstart = True
                    Case "directionvector"
                        Vectorfound = True
                End Select

                'object lesen
                If objectstart Then
                    ' After "omgeolocation", each line starting with x:, y: or z: (any case) is
                    ' read as a coordinate. Example: "x: 12.5" gives Val(" 12.5") = 12.5, stored
                    ' as "12.50000000000000". A comma produced by a comma-decimal culture is
                    ' swapped for a point, so the stored text always uses a point.
                    Select Case LCase(Left(Text, 2))
                        Case "x:"
                            ClearensGroupData.X = Format(Val(Mid(Text, 3)), "0.00000000000000").Replace(",", ".")
                        Case "y:"
                            ClearensGroupData.Y = Format(Val(Mid(Text, 3)), "0.00000000000000").Replace(",", ".")
                        Case "z:"
                            ClearensGroupData.Z = Format(Val(Mid(Text, 3)), "0.00000000000000").Replace(",", ".")
                            ' z: is treated as the last component, so the position block ends
                            ' here.
                            objectstart = False
                    End Select
                End If

                'Richtungsvektor lesen
                If Vectorfound Then
                    ' Works like the position block above, but stores into the DirectionVector
                    ' fields and ends on z:.
                    Select Case LCase(Left(Text, 2))
                        Case "x:"
                            ClearensGroupData.DirectionVector_X = Format(Val(Mid(Text, 3)), "0.00000000000000").Replace(",", ".")
                        Case "y:"
                            ClearensGroupData.DirectionVector_Y = Format(Val(Mid(Text, 3)), "0.00000000000000").Replace(",", ".")
                        Case "z:"
                            ClearensGroupData.DirectionVector_Z = Format(Val(Mid(Text, 3)), "0.00000000000000").Replace(",", ".")
                            Vectorfound = False
                    End Select
                End If


                'Ende des Bohrbildes erreicht?
                If ebene < ebene_alt Then
                    Select Case LCase(Element)
                        Case "clearensgroup"
                            If Not ClearensGroups.ContainsKey(UCase(Bohrbildname)) Then ClearensGroups.Add(UCase(Bohrbildname), ClearensGroupData)

                    End Select

                End If
            Next
        Catch ex As Exception
            ' Errors are counted and logged instead of rethrown, so the caller goes on with
            ' whatever groups were added before the failure.
            FatalErrors += 1
            Logfile("", LangString(126) & vbNewLine & ex.Message & vbNewLine & ex.StackTrace)
        End Try
    End Sub
    ''' <summary>
    ''' Collects the reference element names for measurement MM_ID from
    ''' UserDataPath\TEMP\Auswertung.dat. Each line is a record with fields separated by Chr(20):
    ''' field 0 is the id, field 1 the keyword and field 2 the value. Ids are compared without
    ''' regard to case, and only MM_ID is trimmed. Only REF_ELEMENT records are used; the other
    ''' listed keywords match but do nothing. If the file is missing, RefElement is left as it was.
    ''' </summary>
    Private Sub SucheAuswerteDaten(ByVal MM_ID As Object)

        Try

            If My.Computer.FileSystem.FileExists(UserDataPath & "\TEMP\" & "Auswertung.dat") Then

                ' Cleared only after the file is known to exist, so every read of an existing file
                ' starts from an empty set.
                AuswerteData.RefElement.Clear()
                Dim MM_ValueString() As String
                Using fileReader As New System.IO.StreamReader(UserDataPath & "\TEMP\" & "Auswertung.dat", System.Text.Encoding.UTF8)
                While Not fileReader.EndOfStream
                    MM_ValueString = fileReader.ReadLine.Split(Chr(20))
                    ' A matching line with a single field makes MM_ValueString(1) throw. The
                    ' handler then counts the error, and the rest of the file is not read.
                    If Trim(UCase(MM_ID)) = UCase(MM_ValueString(0)) Then
                        Select Case Trim(UCase(MM_ValueString(1)))
                            Case "PRUEF_ELEMENT"
                            Case "REF_ELEMENT"
                                ' The name serves as both key and value, and ContainsKey keeps a
                                ' repeated record from throwing on Add.
                                If Not AuswerteData.RefElement.ContainsKey(MM_ValueString(2)) Then AuswerteData.RefElement.Add(MM_ValueString(2), MM_ValueString(2))
                            Case "EVALTYPE"
                            Case "DEFAULTEVALTYPE"
                            Case "FILTER"
                            Case "WELLENLAENGE"
                            Case "WELLENLAENGE_BIS"
                            Case "ANZAHL_WELLEN"
                            Case "ANZAHL_WELLEN_BIS"
                            Case "WELLEN_TYP"
                            Case "FILTER_TYP"
                            Case "FILTER_ART"
                            Case "SEGMENTE_VERBINDEN"
                            Case "AUSREISSERFAKTOR_I"
                            Case "AUSREISSERFAKTOR_A"
                            Case "AUSREISSER_TYP"
                            Case "AUSREISSERWELLENLAEN"
                            Case "AUSREISSERWE_LENBIS"
                            Case "AUSREISSERANZAHLWELL"
                            Case "AUSREISSERANZWELLBIS"
                            Case "AUSREISSERANZAHLNB"
                            Case "ITERATION"
                            Case "AUSREISSERBEREICH"
                            Case "AUSREISSER"
                            Case "EINSCHRAENKUNG"
                            Case "IST->SOLL"
                            Case "NOMSTART"
                            Case "NOMEND"
                            Case "ACTSTART"
                            Case "ACTEND"
                            Case "SOLLVEKTORRICHTUNG"
                            Case "IDS"
                        End Select
                    End If
                End While
                End Using
            End If
        Catch ex As Exception
            FatalErrors += 1
            Logfile("", vbNewLine & "SucheAuswerteDaten:" & vbNewLine & ex.Message & vbNewLine & ex.StackTrace & vbNewLine)
        End Try
    End Sub
    ''' <summary>
    ''' Fills BorePatternFeatures for the pattern BorePatternName from Insp_ConstructedGeo. Reading
    ''' starts at the line "('name' ' -&gt;'" (compared in lower case) and stops at the first later
    ''' line whose level is below that start level. Several keywords take their value from the next
    ''' line or the one after it, so Counter is advanced inside the For loop. If such a keyword is
    ''' on the last line, the read past the end throws, and the handler counts and logs it. A start
    ''' marker at level 0 is never used, because the checks require a positive level.
    ''' </summary>
    Private Sub SearchBorePatternData(ByVal BorePatternName As String)
        Dim linenr As Integer
        Dim Text As String
        Dim Counter As Integer
        Dim GroupStart As Integer
        Dim markfoundstart As Integer
        Dim elementfound As Integer
        Dim cFposfound As Integer
        Dim MatchPos As Integer
        Dim MarkePos As Integer
        Dim TempElement As New FeatureElement_DEF
        Dim tempProjectedTolerance As New ProjectedTolerance_DEF
        Dim tolerancezonefound As Integer
        Try

            markfoundstart = -1
            Text = ""
            GroupStart = -1
            elementfound = -1
            cFposfound = -1
            tolerancezonefound = -1
            ' Reset and given new lists, so the result holds only this pattern's data. If the
            ' pattern is not found, only Name is set.
            BorePatternFeatures = Nothing
            BorePatternFeatures.Name = BorePatternName
            BorePatternFeatures.FeatureElements = New List(Of FeatureElement_DEF)
            BorePatternFeatures.ProjectedTolerance = New List(Of ProjectedTolerance_DEF)

            'Bohrbild suchen
            For Counter = 0 To Insp_ConstructedGeo.Count - 1
                linenr = Trim(Insp_ConstructedGeo(Counter).Ebene)
                Text = Trim(Insp_ConstructedGeo.Item(Counter).Text.Replace("#", ""))

                ' Example: for BorePatternName "B1", the line must read exactly "('b1' ' ->'" once
                ' "#" is removed and the text is lowercased.
                If LCase(Text) = "('" & LCase(BorePatternName) & "' ' ->'" Then
                    'Start des Bohrbildes gefunden. Alle zugehörigen Daten lesen
                    markfoundstart = linenr
                End If

                If markfoundstart > 0 Then
                    ' "omorderedlist" opens the feature list. Its level is kept in GroupStart
                    ' until a line drops below it.
                    If LCase(Text) = "omorderedlist" Then GroupStart = linenr

                    If GroupStart > 0 Then
                        Select Case LCase(Text)
                            Case "featureelement:"
                                ' elementfound is one above the "featureelement:" level, which is
                                ' the level of its child lines. The element counts as finished
                                ' once a line's level is back at the keyword's level or lower. The
                                ' jump to the next line lets that line's fields be checked in this
                                ' same pass.
                                elementfound = linenr + 1
                                Counter += 1
                                linenr = Trim(Insp_ConstructedGeo(Counter).Ebene)
                                Text = Trim(Insp_ConstructedGeo.Item(Counter).Text.Replace("#", ""))
                        End Select
                        'Hole Infos von Elementen
                        If elementfound > 0 Then

                            Select Case LCase(Left(Text, 11))
                                Case "identifier:"
                                    '********************************************************************************
                                    '  ELEMENTNAME suchen
                                    '********************************************************************************
                                    MatchPos = InStr(Text, "'", CompareMethod.Binary)
                                    MarkePos = InStr(MatchPos + 1, Text, "'", CompareMethod.Binary)
                                    If MarkePos > MatchPos Then
                                        ' Example: "identifier: ('H1')" has apostrophes at
                                        ' positions 14 and 17, so Mid(Text, 15, 2) = "H1". Without
                                        ' an apostrophe both positions are 0 and Name keeps its
                                        ' old value.
                                        TempElement.Name = Mid(Text, MatchPos + 1, MarkePos - MatchPos - 1)
                                    End If
                                Case "evaluation:"
                                    Counter += 1
                                    linenr = Trim(Insp_ConstructedGeo(Counter).Ebene)
                                    Text = Trim(Insp_ConstructedGeo.Item(Counter).Text.Replace("#", ""))
                                    ' The value sits on the line after the keyword. Because Text
                                    ' is replaced, that next line is also checked against the
                                    ' keyword tests below in this pass.
                                    TempElement.Evaluation = Text
                            End Select

                            Select Case LCase(Left(Text, 8))
                                Case "mmctype:"
                                    Counter += 1
                                    linenr = Trim(Insp_ConstructedGeo(Counter).Ebene)
                                    Text = Trim(Insp_ConstructedGeo.Item(Counter).Text.Replace("#", ""))
                                    ' The MMC type also comes from the following line, with every
                                    ' ")" removed.
                                    TempElement.MMCType = Text.Replace(")", "")
                            End Select

                            Select Case LCase(Left(Text, 15))
                                Case "controlfeature:"
                                    MatchPos = InStr(Text, "'", CompareMethod.Binary)
                                    MarkePos = InStr(MatchPos + 1, Text, "'", CompareMethod.Binary)
                                    If MarkePos > MatchPos Then
                                        TempElement.MMC_ControlFeature = Mid(Text, MatchPos + 1, MarkePos - MatchPos - 1)
                                    End If

                            End Select

                            If linenr < elementfound Then
                                elementfound = -1
                                ' The finished element is stored, and a fresh FeatureElement_DEF
                                ' collects the next one.
                                BorePatternFeatures.FeatureElements.Add(TempElement)
                                TempElement = New FeatureElement_DEF
                            End If

                        End If

                        If linenr < GroupStart Then
                            GroupStart = -1
                        End If

                    End If

                    Select Case Trim(LCase(Text))
                        Case "projectedtolerance:"
                            tolerancezonefound = linenr
                            ' Counter skips the following line, but Text and linenr are not
                            ' reloaded, so this pass goes on with the keyword line. The skipped
                            ' line is never examined.
                            Counter += 1
                    End Select

                    If tolerancezonefound > 0 Then
                        Select Case Trim(LCase(Left(Text, 8)))
                            Case "length1:"
                                ' Each "length1:" line in the block adds one entry. Example:
                                ' "length1: 10)" gives Mid from character 9 " 10)", which trimmed
                                ' and stripped of ")" becomes "10".
                                tempProjectedTolerance.Length1 = Trim(Mid(Text, 9)).Replace(")", "")
                                BorePatternFeatures.ProjectedTolerance.Add(tempProjectedTolerance)
                        End Select
                        If linenr < tolerancezonefound Then
                            tolerancezonefound = -1
                        End If
                    End If

                    Select Case LCase(Text)
                        Case "cfposition:"
                            Counter += 1
                            linenr = Trim(Insp_ConstructedGeo(Counter).Ebene)
                            Text = Trim(Insp_ConstructedGeo.Item(Counter).Text.Replace("#", ""))
                            ' cFposfound holds the level of the line after "cfposition:", not the
                            ' keyword's own level. The block ends when a line falls below it.
                            cFposfound = linenr
                    End Select

                    If cFposfound > 0 Then
                        Select Case LCase(Text)
                            Case "tolerancezone:"
                                Counter += 1
                                ' Only Text is reloaded here, so linenr keeps the level of the
                                ' "tolerancezone:" line for the later checks.
                                Text = Trim(Insp_ConstructedGeo.Item(Counter).Text.Replace("#", ""))
                                BorePatternFeatures.ToleranceZone = Trim(Text.Replace(")", ""))
                        End Select
                        If linenr < cFposfound Then
                            cFposfound = -1
                        End If
                    End If

                    ' Best-fit settings are read only when neither the feature list nor the
                    ' position block is open, so the same keywords inside those blocks are
                    ' ignored.
                    If GroupStart <= 0 And cFposfound <= 0 Then
                        Select Case LCase(Text)
                            Case "evaltype:"
                                Counter += 1
                                linenr = Trim(Insp_ConstructedGeo(Counter).Ebene)
                                Text = Trim(Insp_ConstructedGeo.Item(Counter).Text.Replace("#", ""))
                                BorePatternFeatures.EvalType = Text
                            Case "translation:"
                                Counter += 2
                                linenr = Trim(Insp_ConstructedGeo(Counter).Ebene)
                                Text = Trim(Insp_ConstructedGeo.Item(Counter).Text.Replace("#", ""))
                                ' The value is two lines below the keyword, and tokens 1 and 2 are
                                ' used. Example: "0 1.5 2.5)" becomes "0 1.5 2.5", giving "1.5"
                                ' and "2.5". With fewer than three tokens, both fields are
                                ' emptied.
                                Dim TranslationParts() As String = Text.Replace(")", "").Split(CChar(" "))
                                If TranslationParts.Count >= 3 Then
                                    BorePatternFeatures.BestFitTranslation1 = Trim(TranslationParts(1))
                                    BorePatternFeatures.BestFitTranslation2 = Trim(TranslationParts(2))
                                Else
                                    BorePatternFeatures.BestFitTranslation1 = ""
                                    BorePatternFeatures.BestFitTranslation2 = ""
                                End If
                            Case "maxtranslationvalue:"
                                Counter += 2
                                linenr = Trim(Insp_ConstructedGeo(Counter).Ebene)
                                Text = Trim(Insp_ConstructedGeo.Item(Counter).Text.Replace("#", ""))
                                Dim MaxTranslationParts() As String = Text.Replace(")", "").Split(CChar(" "))
                                If MaxTranslationParts.Count >= 3 Then
                                    BorePatternFeatures.BestFitMaxTranslationValue1 = Trim(MaxTranslationParts(1))
                                    BorePatternFeatures.BestFitMaxTranslationValue2 = Trim(MaxTranslationParts(2))
                                Else
                                    BorePatternFeatures.BestFitMaxTranslationValue1 = ""
                                    BorePatternFeatures.BestFitMaxTranslationValue2 = ""
                                End If
                        End Select

                        ' The prefix tests never overlap. Left 15 of "maxtranslationvalue:" is
                        ' "maxtranslationv", not "maxtranslation:". Likewise "maxrotationvalue:"
                        ' matches neither "maxrotation:" nor "rotation:". Each Mid starts right
                        ' after the keyword's colon.
                        Select Case LCase(Left(Text, 15))
                            Case "maxtranslation:"
                                BorePatternFeatures.BestFitMaxTranslation = Trim(Mid(Text, 16).Replace(")", ""))
                        End Select

                        Select Case LCase(Left(Text, 9))
                            Case "rotation:"
                                BorePatternFeatures.BestFitRotation = Trim(Mid(Text, 10))
                        End Select

                        Select Case LCase(Left(Text, 12))
                            Case "maxrotation:"
                                BorePatternFeatures.BestFitMaxRotation = Trim(Mid(Text, 13))
                        End Select

                        Select Case LCase(Left(Text, 17))
                            Case "maxrotationvalue:"
                                BorePatternFeatures.BestFitMaxRotationValue = Trim(Mid(Text, 18).Replace(")", ""))
                        End Select
                    End If

                    ' A level below the start level means the pattern's block is over. Leaving the
                    ' loop keeps lines of later patterns from being read into it.
                    If linenr < markfoundstart Then
                        'Ebenenwechsel. Funktion beendet
                        markfoundstart = -1
                        Exit For
                    End If

                End If

            Next


        Catch ex As Exception
            FatalErrors += 1
            Logfile("", vbNewLine & "SearchBorePatternData:" & vbNewLine & ex.Message & vbNewLine & ex.StackTrace & vbNewLine)
        End Try

    End Sub
    ''' <summary>
    ''' Reads one value from the record Inspset(Inspset_SatzNr) into WertRet, skipping its first
    ''' WertLen characters. If the record has no ")", the value comes from the next record and
    ''' Inspset_SatzNr stays advanced for the caller.
    ''' </summary>
    Private Sub Lese_Wert_1()
        'liest Werte aus der Insp-Datei des Datentyps "Wert_1"
        Dim endp As Integer

        Try

            WertRet = ""
            endp = InStr(Inspset.Item(Inspset_SatzNr), ")", CompareMethod.Binary)
            If endp > 0 Then 'jetzt erst Wert durch Leerzeichen, Komma oder ")" abschneiden
                ' Example: WertLen 5 and ")" at 10 give Mid(record, 6, 6). That covers characters
                ' 6 to 11, including the ")", and Mid stops early at the end of the string.
                WertRet = Funktionen.TextFilter(Mid(Inspset.Item(Inspset_SatzNr), WertLen + 1, endp - WertLen + 1))
            Else
                Inspset_SatzNr += 1
                endp = InStr(Inspset.Item(Inspset_SatzNr), ")", CompareMethod.Binary)
                If endp > 0 Then 'jetzt erst Wert durch Leerzeichen, Komma oder ")" abschneiden
                    ' In the continuation record the value starts at character 2 and ends just
                    ' before ")". Example: " 12.5)" has ")" at 6, giving Mid(record, 2, 4) =
                    ' "12.5". If this record has no ")" either, WertRet stays "" while the index
                    ' has already moved on.
                    WertRet = Funktionen.TextFilter(Mid(Inspset.Item(Inspset_SatzNr), 2, endp - 2))
                End If
            End If
        Catch ex As Exception
            FatalErrors += 1
            Logfile("", vbNewLine & "Lese_Wert:" & vbNewLine & ex.Message & vbNewLine & ex.StackTrace & vbNewLine)
        End Try
    End Sub
    ''' <summary>
    ''' Puts AddME and ParameterTyp back to empty text, Starteinstellung to 0 and MeasurementPlan to
    ''' Nothing, so later code must expect no plan until one is assigned again.
    ''' </summary>
    Private Sub VarInit()
        AddME = ""
        MeasurementPlan = Nothing
        ParameterTyp = ""
        Starteinstellung = 0
    End Sub
End Class
