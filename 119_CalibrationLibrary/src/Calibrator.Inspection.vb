' Reads an inspection plan text file and derives the plan's metadata and the order of its
' measurement elements and characteristics. Lese_INSPECTION clears the section lists and sorts
' every line into one of them by the nearest preceding section heading. It then calls
' SchreibeKontrollDatei, SuchePPDaten, Lese_Reihenfolge and SucheSatznummern in that order.
' SuchePPDaten reads only Insp_Start and Insp_userDic, and Lese_Reihenfolge reads only
' Insp_MeasElements and Insp_Measurement, so both depend on the split done first. Each step
' catches its own exceptions, adds one to FatalErrors and logs the error, so one failing step does
' not stop its caller.
Imports System.Threading
Imports System.IO
Imports System.IO.Directory
Imports System.Text
Partial Public Class Calibrator
    ''' <summary>
    '''  Lese Inspection Planfile in die entsprechenden Listen
    ''' </summary>
    Private Sub Lese_INSPECTION(ct As CancellationToken)

        Try
            ' If the plan file is missing, nothing happens: the lists keep their old content, no
            ' follow-up step runs and nothing is logged.
            If My.Computer.FileSystem.FileExists(Inspection_FilePath & "\inspection") Then
                Dim ReadLine As String = ""
                Dim ReadLine_1 As String = ""
                ' Holds the bracket depth after each line; Funktionen.KlammerEbene receives the
                ' previous depth and the line and returns the new depth.
                Dim KlammerEbene As Integer = 0
                ' Istart names the section that new lines belong to. Lines before the first
                ' recognised heading go to Insp_Start, and no later line switches back to "start".
                Dim Istart As String = "start"
                Dim newInsp As Insp_DEF = Nothing
                Dim datei As New System.IO.StreamReader(Inspection_FilePath & "\inspection", FileEncoding)
                newInsp.Ebene = 0
                ZeilenZähler = 0
                'Alle Inspection-Listen löschen
                Insp_Start.Clear()
                Insp_Geometry.Clear()
                Insp_ControllFeatures.Clear()
                Insp_ConstructedGeo.Clear()
                Insp_Measurement.Clear()
                Insp_MeasElements.Clear()
                Insp_baseSystem.Clear()
                Insp_userDic.Clear()
                Insp_cache.Clear()
                Insp_rotaryTableDefinition.Clear()
                Insp_Strategies.Clear()

                ' Each stored line gets the comment state that is current when it is read.
                CommentActive = 1
                Dim Prüfmaskekommentar As Integer = 1

                While Not datei.EndOfStream


                    ' Cancelling only ends the reading loop. The file is still closed and the
                    ' follow-up steps still run on the lines read so far; the steps in this file
                    ' check the token again themselves.
                    If ct.IsCancellationRequested Then
                        Exit While
                    End If
                    ' The previous line is kept because a heading counts only when the line before
                    ' it is not blank.
                    ReadLine_1 = ReadLine
                    'gelesene Zeile
                    ReadLine = datei.ReadLine()
                    Prüfmaskekommentar = CommentActive
                    'Klammer ebene merken

                    KlammerEbene = Funktionen.KlammerEbene(KlammerEbene, ReadLine)

                    ' Each entry records the depth after its own line. Lese_Reihenfolge compares
                    ' these depths to find where a block ends.
                    newInsp.Ebene = KlammerEbene

                    newInsp.Text = ReadLine
                    If Prüfmaskekommentar = -1 Then
                        'Zeilenweise Kommentarzeichen gesetzt. Prüfzeile einfügen und als inaktiv markieren
                        newInsp.KommentarAktiv = Prüfmaskekommentar
                    Else
                        newInsp.KommentarAktiv = CommentActive
                    End If

                    ' Headings are matched without '#', surrounding spaces or case, so
                    ' "#Geometry:" matches "geometry:". "geometry:" counts only at depth 2 and
                    ' "cache:" only at depth 1; the other headings count at any depth. The section
                    ' switches before the line is stored, so each heading line lands in its own
                    ' new list.
                    Select Case LCase(Trim(ReadLine.Replace("#", "")))
                        Case "geometry:"
                            If Trim(ReadLine_1) <> "" And KlammerEbene = 2 Then
                                Istart = "geometry"
                            End If
                        Case "controlfeatures:"
                            If Trim(ReadLine_1) <> "" Then
                                Istart = "controlfeatures"
                            End If
                        Case "constructedgeo:"
                            If Trim(ReadLine_1) <> "" Then
                                Istart = "constructedgeo"
                            End If
                        Case "measurement:"
                            If Trim(ReadLine_1) <> "" Then
                                Istart = "measurement"
                            End If
                        Case "measelements:"
                            If Trim(ReadLine_1) <> "" Then
                                Istart = "measelements"
                            End If
                        Case "basesystem:"
                            If Trim(ReadLine_1) <> "" Then
                                Istart = "basesystem"
                            End If
                        Case "userdic:"
                            If Trim(ReadLine_1) <> "" Then
                                Istart = "userdic"
                            End If
                        Case "cache:"
                            If Trim(ReadLine_1) <> "" And KlammerEbene = 1 Then
                                Istart = "cache"
                            End If
                        Case "rotarytabledefinition:"
                            If Trim(ReadLine_1) <> "" Then
                                Istart = "rotarytabledefinition"
                            End If
                        Case "strategies:"
                            If Trim(ReadLine_1) <> "" Then
                                Istart = "strategies"
                            End If
                        Case Else
                    End Select


                    'abhängig vom aktuellen Abschnitt die Zeile in die korrekte    Liste eintragen
                    Select Case Istart
                        Case "start"
                            Insp_Start.Add(newInsp)
                        Case "geometry"
                            Insp_Geometry.Add(newInsp)
                        Case "controlfeatures"
                            Insp_ControllFeatures.Add(newInsp)
                        Case "constructedgeo"
                            Insp_ConstructedGeo.Add(newInsp)
                        Case "measurement"
                            Insp_Measurement.Add(newInsp)
                        Case "measelements"
                            Insp_MeasElements.Add(newInsp)
                        Case "basesystem"
                            Insp_baseSystem.Add(newInsp)
                        Case "userdic"
                            Insp_userDic.Add(newInsp)
                        Case "cache"
                            Insp_cache.Add(newInsp)
                        Case "rotarytabledefinition"
                            Insp_rotaryTableDefinition.Add(newInsp)
                        Case "strategies"
                            Insp_Strategies.Add(newInsp)
                    End Select

                End While 'next line
                ' The reader is closed before the follow-up steps run; they work only on the
                ' in-memory lists.
                datei.Close()
                datei.Dispose()


                ' The order matters: the plan data and the step counts in Status exist only after
                ' SuchePPDaten and Lese_Reihenfolge have run.
                SchreibeKontrollDatei(ct)

                SuchePPDaten(ct)


                Lese_Reihenfolge(ct)

                SucheSatznummern(ct)
            End If
        Catch ex As Exception
            ' The error is counted and logged but not rethrown, so a failure here leaves the lists
            ' partly filled.
            FatalErrors += 1 : Logfile("", LangString(114) & vbNewLine & ex.Message & vbNewLine & ex.StackTrace)
        End Try
    End Sub

    ''' <summary>
    ''' Lese Reihenfolge der Messabläufe aus dem Inspectionsplan
    ''' </summary>
    Private Sub Lese_Reihenfolge(ct As CancellationToken)
        Try
            Dim ReadLine As String = ""
            Dim ReadLine_1 As String = ""
            Dim posi1 As Integer
            Dim posi2 As Integer
            Dim wert As String
            Dim ID As String = ""
            Dim Ebene As Integer = 0
            Dim KontrurEbene As Integer = 0
            Dim i As Integer = 0

            ' The counter, the ordered list and the duplicate-check dictionary are rebuilt on
            ' every call.
            MeCounter = 0
            ME_Reihenfolge.Clear()
            ME_ReihenfolgeDict = New Dictionary(Of String, String)
            '==============================================
            'Reihenfolge der Messelemente festhalten
            '==============================================
            For i = 0 To Insp_MeasElements.Count - 1
                If ct.IsCancellationRequested Then
                    Exit For
                End If
                ' A line reading "ommGeometry" starts a measurement element; its ID comes from the
                ' next line that begins with "identifier:".
                Select Case LCase(Trim(Insp_MeasElements(i).Text.Replace("#", "")))
                    Case "ommgeometry"
                        'Ergänzung 22.6.20: der nexte kann im Inspectionsplan auch ein Kommentar sein...
                        For j As Integer = i + 1 To i + 10 'Wenn Kommentarzeichen dazwischen steht
                            ReadLine = Trim(Insp_MeasElements(j).Text.Replace("#", ""))

                            Select Case LCase(Left(ReadLine, 11))
                                Case "identifier:"
                                    ' 'ommGeometry_2' ->
                                    posi1 = InStr(ReadLine, "'")
                                    posi2 = InStr(posi1 + 1, ReadLine, "'")
                                    ' If the line has no two quotes, no entry is added, but the
                                    ' scan still ends at that identifier line.
                                    If posi2 > posi1 Then
                                        MeCounter += 1
                                        wert = Mid$(ReadLine, posi1 + 1, posi2 - posi1 - 1) ' set range

                                        Dim newValue As ME_Reihenfolge_DEF = Nothing
                                        newValue.ID = wert
                                        newValue.Ebene = Insp_MeasElements(j).Ebene
                                        ME_Reihenfolge.Add(newValue)
                                        ' A duplicate ID is still appended to ME_Reihenfolge and
                                        ' is only logged. The dictionary keeps the first
                                        ' occurrence so that repeats can be found.
                                        If Not ME_ReihenfolgeDict.ContainsKey(wert) Then
                                            ME_ReihenfolgeDict.Add(wert, wert)
                                        Else
                                            Logfile("", "ME: " & wert & " " & LangString(113))
                                        End If

                                    End If
                                    ' Moving i to the identifier line means the outer loop
                                    ' continues after it. Exit For leaves only the inner j loop.
                                    i = j
                                    Exit For
                            End Select
                        Next

                End Select
                Next
            '==============================================
            '  Reihenfolge der PRüfmerkmale
            '=============================================
            PmCounter = 0
            PM_Reihenfolge.Clear()
            For i = 0 To Insp_Measurement.Count - 1
                If ct.IsCancellationRequested Then
                    Exit For
                End If
                Select Case LCase(Trim(Insp_Measurement(i).Text.Replace("#", "")))
                    Case "ommcontrolfeature"

                        'Die elemente Control Features und in eGeoLinks sind auf jeden Fall mit einzubeziehen.
                        'von der nexten Zeile bis zum Ende

                        'Sicherstellen, dass die KontrurEbene > 0 ist, dsohalb Control feature WO überspringen.
                        KontrurEbene = Insp_Measurement(i).Ebene
                        Dim newValue As PM_Reihenfolge_DEF = Nothing
                        For j = i + 1 To Insp_Measurement.Count - 1
                            ReadLine = Trim(Insp_Measurement(j).Text.Replace("#", ""))
                            Ebene = Insp_Measurement(j).Ebene
                            Select Case LCase(Trim(ReadLine))
                                ' The line after "masked ' ->'" holds the mask value; closing
                                ' parentheses are removed from it before it is stored.
                                Case "masked ' ->'"
                                    ReadLine_1 = Trim(Insp_Measurement(j + 1).Text.Replace("#", ""))
                                    newValue.Masked = Trim(ReadLine_1.Replace(")", ""))
                            End Select

                            Select Case LCase(Left(ReadLine, 11))
                                Case "identifier:"
                                    ' 'ommGeometry_2' ->
                                    posi1 = InStr(ReadLine, "'")
                                    posi2 = InStr(posi1 + 1, ReadLine, "'")
                                    ' Every identifier line in the block overwrites ID and counts
                                    ' in PmCounter. Only the value present when the block ends is
                                    ' stored, so PmCounter can be larger than
                                    ' PM_Reihenfolge.Count.
                                    If posi2 > posi1 Then
                                        PmCounter += 1
                                        ID = Mid$(ReadLine, posi1 + 1, posi2 - posi1 - 1)
                                    End If
                            End Select

                            ' When the block closes, one entry is added with the depth of the
                            ' closing line. i jumps there, so the lines inside the block are not
                            ' read again by the outer loop.
                            If Ebene < KontrurEbene Then
                                newValue.ID = ID
                                newValue.Ebene = Insp_Measurement(j).Ebene
                                PM_Reihenfolge.Add(newValue)
                                i = j ' Auf die Ebene ' des Control feature zurückspringen
                                Exit For
                            End If
                        Next

                    ' ommGeoLinks blocks use the KontrurEbene of the most recent control feature,
                    ' which is 0 before any has been seen.
                    Case "ommgeolinks"
                        'von der nexten Zeile bis zum Ende
                        For j = i + 1 To Insp_Measurement.Count - 1
                            ReadLine = Trim(Insp_Measurement(j).Text.Replace("#", ""))
                            Ebene = Insp_Measurement(j).Ebene
                            Select Case LCase(Left(ReadLine, 11))
                                Case "identifier:"
                                    ' 'ommGeometry_2' ->
                                    posi1 = InStr(ReadLine, "'")
                                    posi2 = InStr(posi1 + 1, ReadLine, "'")
                                    If posi2 > posi1 Then
                                        PmCounter += 1
                                        ID = Mid$(ReadLine, posi1 + 1, posi2 - posi1 - 1)
                                        Dim newValue As PM_Reihenfolge_DEF = Nothing
                                        newValue.ID = ID
                                        newValue.Ebene = Insp_Measurement(j).Ebene
                                        PM_Reihenfolge.Add(newValue)
                                    End If
                                    Exit For
                                Case Else

                            End Select
                            If Ebene < KontrurEbene Then
                                i = j ' Auf die Ebene ' des Control feature zurückspringen

                                Exit For
                            End If
                        Next
                End Select
            Next
            ' For example, 12 elements and 8 characteristics give MaxElements = 20 and MaxSteps =
            ' 40, since each element takes two steps.
            Status.MaxFeatures = ME_Reihenfolge.Count
            Status.MaxCharateristics = PM_Reihenfolge.Count
            'The number of elements of measurement
            Status.MaxElements = Status.MaxFeatures + Status.MaxCharateristics
            'Calculate the maximum number of steps:
            '2 steps for each element
            Status.MaxSteps = Status.MaxElements * 2
            Status.AktStep = 5 'Inspectionplan ausgelesen
        Catch ex As Exception
            ' Entries added before the error stay in the lists, but the Status totals are then not
            ' updated.
            FatalErrors += 1 : Logfile("", LangString(129) & vbNewLine & ex.Message & vbNewLine & ex.StackTrace)
        End Try


    End Sub
    ''' <summary>
    ''' entsprechende Zeile suchen und extrahieren 
    ''' </summary>
    Private Sub SuchePPDaten(ct As CancellationToken)
        Dim Reihe1 As String = ""
        Dim Zeile As String = ""
        Dim posi1 As Integer = 0
        Dim posi2 As Integer = 0
        Dim posi3 As Integer = 0
        Dim posi4 As Integer = 0


        Try
            ' A new parameter list is created on each call, so parameters from an earlier plan are
            ' not kept.
            MeasurementPlan.PP_Parameter = New List(Of String)
            For i = 0 To Insp_Start.Count - 1
                'Abbruch durch User?
                If ct.IsCancellationRequested Then
                    'Alle Threads zum Anhalten bewegen
                    Exit For
                End If
                Zeile = Trim(Insp_Start(i).Text.Replace("#", ""))
                ' Reihe1 keeps the most recent line starting with "om", in lowercase. The plan
                ' name is taken only from identifiers inside the "ominspection" block.
                Select Case LCase(Left(Zeile, 2))
                    Case "om"
                        Reihe1 = LCase(Zeile)
                End Select
                Select Case Reihe1
                    Case "ominspection"
                        Select Case LCase(Left(Zeile, 13))
                            Case "identifier: '"
                                ' This assumes the line ends with the closing quote: Mid$ drops
                                ' exactly one trailing character. For "identifier: 'Plan(3)'" (21
                                ' characters), PPName becomes "Plan(3)"; then posi1 = 5 and posi2
                                ' = 7, so Version = "3" and PPName = "Plan".
                                MeasurementPlan.PPName = Mid$(Zeile, 14, Len(Zeile) - 14)
                                posi1 = InStr(Trim(MeasurementPlan.PPName), "(")
                                If posi1 > 0 Then
                                    posi2 = InStr(posi1, Trim(MeasurementPlan.PPName), ")")
                                    MeasurementPlan.Version = Mid$(MeasurementPlan.PPName, posi1 + 1, posi2 - posi1 - 1)
                                    MeasurementPlan.PPName = Left$(MeasurementPlan.PPName, posi1 - 1)
                                End If
                        End Select

                End Select

                ' A value that opens and closes on one line is added whole. Otherwise the text
                ' after the opening quote is added, and each following line is added until one
                ' contains the closing quote.
                Select Case LCase(Left(Zeile, 13))
                    Case "parameters: '"
                        posi3 = InStr(Zeile, "'") ' 1. Hochkommata
                        posi4 = InStr(posi3 + 1, Zeile, "'") ' 2. Hochkommata
                        If posi4 > 0 Then ' Anfang und Ende in der ersten Zeile
                            MeasurementPlan.PP_Parameter.Add(Mid$(Zeile, posi3 + 1, posi4 - posi3 - 1))
                        Else
                            MeasurementPlan.PP_Parameter.Add(Mid$(Zeile, posi3 + 1))
                            For j = i + 1 To Insp_Start.Count - 1
                                ' i moves forward with j, so the outer loop resumes after the last
                                ' parameter line. These continuation lines have '#' removed but
                                ' are not trimmed.
                                i += 1
                                Zeile = Insp_Start(i).Text.Replace("#", "")
                                posi4 = InStr(Zeile, "'") ' 2. Hochkommata
                                ' On the closing line, only the text before the quote is added,
                                ' and nothing is added if the quote is the first character. For
                                ' example, "parameters: 'a", "b", "c'" gives "a", "b", "c".
                                If posi4 > 0 Then
                                    If posi4 > 1 Then
                                        MeasurementPlan.PP_Parameter.Add(Left$(Zeile, posi4 - 1))
                                    End If
                                    Exit For
                                Else
                                    MeasurementPlan.PP_Parameter.Add(Zeile)
                                End If
                            Next
                        End If
                End Select
            Next
            Dim Ein_String As String = ""
            Dim comma As Integer = 0
            Dim SuchZeichen As Integer = 0

            For i = 0 To Insp_userDic.Count - 1
                'Abbruch durch User?
                If ct.IsCancellationRequested Then
                    'Alle Threads zum Anhalten bewegen
                    Exit For
                End If
                Ein_String = Trim(Insp_userDic(i).Text.Replace("#", ""))
                ' Each userDic key is matched by a fixed-length prefix that ends with the opening
                ' quote of its value. The value runs from the next character up to the following
                ' quote.
                SuchZeichen = 17
                Select Case LCase(Left(Ein_String, SuchZeichen))
                    Case "changeswi ' ->' '"
                        comma = InStr(SuchZeichen + 1, Ein_String, "'")
                        MeasurementPlan.CalypsoVersion = Mid$(Ein_String, SuchZeichen + 1, comma - (SuchZeichen + 1))
                End Select
                SuchZeichen = 18
                Select Case LCase(Left(Ein_String, SuchZeichen))
                    ' For "changeoper ' ->' 'abc'", the 18-character prefix puts the value at
                    ' position 19 and the next quote at 22, so 22 - 19 = 3 characters give "abc".
                    Case "changedate ' ->' '"
                        comma = InStr(SuchZeichen + 1, Ein_String, "'")
                        MeasurementPlan.AenderungdDatum = Mid$(Ein_String, SuchZeichen + 1, comma - (SuchZeichen + 1))
                End Select
                SuchZeichen = 18
                Select Case LCase(Left(Ein_String, SuchZeichen))
                    Case "changeoper ' ->' '"
                        comma = InStr(SuchZeichen + 1, Ein_String, "'")
                        MeasurementPlan.AenderungName = Mid$(Ein_String, SuchZeichen + 1, comma - (SuchZeichen + 1))
                End Select
                SuchZeichen = 20
                Select Case LCase(Left(Ein_String, SuchZeichen))
                    Case "creationdate ' ->' '"
                        comma = InStr(SuchZeichen + 1, Ein_String, "'")
                        MeasurementPlan.AnlageDatum = Mid$(Ein_String, SuchZeichen + 1, comma - (SuchZeichen + 1))
                End Select
                SuchZeichen = 19
                ' Every prefix is tested against every line, so if a key appears more than once,
                ' its last occurrence wins.
                Select Case LCase(Left(Ein_String, SuchZeichen))
                    Case "produceoper ' ->' '"
                        comma = InStr(SuchZeichen + 1, Ein_String, "'")
                        MeasurementPlan.AnlageName = Mid$(Ein_String, SuchZeichen + 1, comma - (SuchZeichen + 1))
                End Select
            Next
        Catch ex As Exception
            ' Metadata found before the error is kept in MeasurementPlan.
            FatalErrors += 1 : Logfile("", vbNewLine & "SuchePPDaten:" & vbNewLine & ex.Message & vbNewLine & ex.StackTrace & vbNewLine)
        End Try
    End Sub
#Region "Globals"
    'Listen für den Programmablauf
    '====

    'Listen aus dem Inspektionsplan


#End Region

End Class
