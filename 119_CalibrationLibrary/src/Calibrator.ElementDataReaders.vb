' Reads per-element data from text files under UserDataPath\TEMP into shared Calibrator fields.
' Each reader takes an element key, replaces its target collection, and scans its file line by
' line. It keeps only the rows whose first field equals the key, ignoring case. Errors are caught,
' counted and written via Logfile, so the caller continues with whatever was collected before the
' failure. LeseEinzelpunkteAusGeoactuals instead parses a fixed-width probe point file and, when
' that yields no points, looks for sub-tool files before logging a warning. Both LeseEinzelpunkte
' and LeseEinzelpunkteAusGeoactuals rebuild EinzelP, so whichever runs last decides its content.
Imports System.IO

Partial Public Class Calibrator

    ''' <summary>
    ''' Rebuilds three parallel lists from Formel.dat, where index n in Formel_Art, Formel_Text and
    ''' Formel_Wert comes from the same row. The lists are created before the file check, so a
    ''' missing file or no matching row leaves them empty, not Nothing.
    ''' </summary>
    Private Sub Lese_Formeln(SuchMMNR3 As String)
		Try
			Formel_Art = New List(Of String)
			Formel_Text = New List(Of String)
			Formel_Wert = New List(Of String)
			If My.Computer.FileSystem.FileExists(UserDataPath & "\TEMP\Formel.dat") Then
				Using sr = New StreamReader(UserDataPath & "\TEMP\Formel.dat", System.Text.Encoding.UTF8)
				Do While Not sr.EndOfStream
                    ' Fields are separated by Chr(20). A matching row needs at least four fields;
                    ' otherwise ss3(3) throws and the catch ends the read, keeping the rows
                    ' gathered so far.
                    Dim ss3 = sr.ReadLine.Split(Chr(20))
                    ' Only the search key is trimmed. The stored first field is compared with its
                    ' spaces, so "A1 " in the file does not match the key "A1".
                    If Trim(UCase(SuchMMNR3)) = UCase(ss3(0)) Then
                        Formel_Art.Add(Trim(ss3(1)))
                        Formel_Text.Add(Trim(ss3(2)))
                        Formel_Wert.Add(Trim(ss3(3)))
                    End If
				Loop
				End Using
			End If
		Catch ex As Exception
			' A read error does not propagate; it is counted in FatalErrors and logged with this
			' method's name and the stack trace.
			FatalErrors += 1
            Logfile("", vbNewLine & "Lese_Formeln:" & vbNewLine & ex.Message & vbNewLine & ex.StackTrace & vbNewLine)
		End Try
	End Sub

	''' <summary>
	''' Same scan as Lese_Formeln, but over Rueckruf.dat, filling two parallel lists (kind and
	''' address) per matching row. A matching row needs at least three fields.
	''' </summary>
	Private Sub Lese_Rueckrufe(SuchMMNR4 As String)
		Try
			RueckRuf_Art = New List(Of String)
			RueckRuf_Adresse = New List(Of String)
			If My.Computer.FileSystem.FileExists(UserDataPath & "\TEMP\Rueckruf.dat") Then
				Using sr = New StreamReader(UserDataPath & "\TEMP\Rueckruf.dat", System.Text.Encoding.UTF8)
				Do While Not sr.EndOfStream
                    Dim ss4 = sr.ReadLine.Split(Chr(20))
                    If Trim(UCase(SuchMMNR4)) = UCase(ss4(0)) Then
                        RueckRuf_Art.Add(Trim(ss4(1)))
                        RueckRuf_Adresse.Add(Trim(ss4(2)))
                    End If
				Loop
				End Using
			End If
		Catch ex As Exception
			FatalErrors += 1
            Logfile("", vbNewLine & "Lese_Rueckrufe:" & vbNewLine & ex.Message & vbNewLine & ex.StackTrace & vbNewLine)
		End Try
	End Sub

	''' <summary>
	''' Builds one Teilung_DEF per matching header row in Teilung.dat. A header carries 20 fields
	''' (indices 0 to 19); a shorter one throws before its entry is added, and earlier entries stay
	''' in TeilungsDaten.
	''' </summary>
	Private Sub Lese_TeilungsDaten(SuchMMNR As String)
		Try
			TeilungsDaten = New List(Of Teilung_DEF)
			Dim Teilung_Temp As New Teilung_DEF
			Dim i1 As Integer = 0
			If My.Computer.FileSystem.FileExists(UserDataPath & "\TEMP\Teilung.dat") Then
				Using sr = New StreamReader(UserDataPath & "\TEMP\Teilung.dat", System.Text.Encoding.UTF8)
				Do While Not sr.EndOfStream
					Dim ss1 = sr.ReadLine.Split(Chr(20))
					If Trim(UCase(SuchMMNR)) = UCase(ss1(0)) Then
						' A new object with new position lists is made for each header, so the
						' entries in TeilungsDaten never share lists.
						Teilung_Temp = New Teilung_DEF
						Teilung_Temp.Poslist_X = New List(Of String)
						Teilung_Temp.Poslist_Y = New List(Of String)
						Teilung_Temp.Poslist_Z = New List(Of String)
						Teilung_Temp.ID = Trim(ss1(0))
						Teilung_Temp.Anzahl = Trim(ss1(1))
						Teilung_Temp.x = Trim(ss1(2))
						Teilung_Temp.y = Trim(ss1(3))
						Teilung_Temp.Z = Trim(ss1(4))
						Teilung_Temp.VX = Trim(ss1(5))
						Teilung_Temp.VY = Trim(ss1(6))
						Teilung_Temp.VZ = Trim(ss1(7))
						Teilung_Temp.rtRotate = Trim(ss1(8))
						Teilung_Temp.Ausschluss = Trim(ss1(9))
						Teilung_Temp.Drehwinkel = Trim(ss1(10))
						Teilung_Temp.Klammerart = Trim(ss1(11))
						Teilung_Temp.Name = Trim(ss1(12))
						Teilung_Temp.Distanz1 = Trim(ss1(13))
						Teilung_Temp.Distanz2 = Trim(ss1(14))
						Teilung_Temp.Anzahl1 = Trim(ss1(15))
						Teilung_Temp.Anzahl2 = Trim(ss1(16))
						Teilung_Temp.Art = Trim(ss1(17))
						Teilung_Temp.Alignment = Trim(ss1(18))
                        Teilung_Temp.SpaceAxis = Trim(ss1(19))

                        ' The comparison is exact and case-sensitive after trimming. For a
                        ' position list, Anzahl gives how many following lines belong to it: with
                        ' Anzahl "3" the next three lines are consumed here, and their fields 2 to
                        ' 4 become X, Y and Z. Their first field is not checked against the key.
                        If Teilung_Temp.Art = "positionsliste" Then
							Dim E1 As Integer = Teilung_Temp.Anzahl
							i1 = 1
							Do While i1 <= E1
								' If the file ends before Anzahl lines have been read, ReadLine
								' returns Nothing and the Split throws. The partly filled entry is
								' then dropped and a fatal error is counted.
								ss1 = sr.ReadLine.Split(Chr(20))
								Teilung_Temp.Poslist_X.Add(Trim(ss1(2)))
								Teilung_Temp.Poslist_Y.Add(Trim(ss1(3)))
								Teilung_Temp.Poslist_Z.Add(Trim(ss1(4)))
								i1 += 1
							Loop
						End If
						TeilungsDaten.Add(Teilung_Temp)
					End If
				Loop
				End Using
			End If
		Catch ex As Exception
			FatalErrors += 1
            Logfile("", vbNewLine & "Lese_TeilungsDaten:" & vbNewLine & ex.Message & vbNewLine & ex.StackTrace & vbNewLine)
		End Try
	End Sub

    ''' <summary>
    ''' Loop_ is replaced by a new Loop_DEF, and then every matching row in Schleife.dat writes over
    ''' the same fields. With several rows for one key the last one wins; with none, Loop_ keeps its
    ''' new defaults.
    ''' </summary>
    Private Sub Read_LoopData(SuchMMNR As String)
        Try
            Loop_ = New Loop_DEF
            If My.Computer.FileSystem.FileExists(UserDataPath & "\TEMP\Schleife.dat") Then
                Using sr = New StreamReader(UserDataPath & "\TEMP\Schleife.dat", System.Text.Encoding.UTF8)
                Do While Not sr.EndOfStream
                    Dim ss1 = sr.ReadLine.Split(Chr(20))
                    If Trim(UCase(SuchMMNR)) = UCase(ss1(0)) Then
                        Loop_.MMNR = Trim(ss1(0))
                        Loop_.ID = Trim(ss1(1))
                        Loop_.Start = Trim(ss1(2))
                        Loop_.End_ = Trim(ss1(3))
                        Loop_.Step_ = Trim(ss1(4))
                        Loop_.Bracket = Trim(ss1(5))
                        Loop_.BreakCondition = Trim(ss1(6))
                    End If
                Loop
                End Using
            End If
        Catch ex As Exception
            FatalErrors += 1
            Logfile("", vbNewLine & "Read_LoopData:" & vbNewLine & ex.Message & vbNewLine & ex.StackTrace & vbNewLine)
        End Try
    End Sub

    Private Sub LeseEinzelpunkte(SuchMMNR As String)

        'Variable für "normale" Einzelpunkt- Daten
        Try
            ' The list is replaced first, so without the file EinzelP is empty.
            EinzelP = New List(Of Einzelp_DEF)
            If My.Computer.FileSystem.FileExists(UserDataPath & "\TEMP\Einzelp.EPD") Then
                Dim EinzelP_Temp As New Einzelp_DEF

                Using sr = New StreamReader(UserDataPath & "\TEMP\Einzelp.EPD", System.Text.Encoding.UTF8)

                Do While Not sr.EndOfStream
                    Dim ss1 = sr.ReadLine.Split(Chr(20))
                    ' A matching row needs eight fields; the key in field 0 is not stored in the
                    ' point.
                    If Trim(UCase(SuchMMNR)) = UCase(ss1(0)) Then
                        'Nr;X;Y;Z;VX;VY;VZ;
                        EinzelP_Temp.Nr = Trim(ss1(1))
                        EinzelP_Temp.x = Trim(ss1(2))
                        EinzelP_Temp.y = Trim(ss1(3))
                        EinzelP_Temp.Z = Trim(ss1(4))
                        EinzelP_Temp.VX = Trim(ss1(5))
                        EinzelP_Temp.VY = Trim(ss1(6))
                        EinzelP_Temp.VZ = Trim(ss1(7))

                        EinzelP.Add(EinzelP_Temp)
                    End If
                Loop
                End Using

            End If

        Catch ex As Exception
            FatalErrors += 1
            Logfile("", vbNewLine & "LeseEinzelpunkte:" & vbNewLine & ex.Message & vbNewLine & ex.StackTrace & vbNewLine)
        End Try
    End Sub

    ''' <summary>
    ''' Parses the probe point file for one element, found at
    ''' TEMP\Antastpunkte\&lt;PPName&gt;\&lt;key&gt;. Lines are recognized by prefix, ignoring case:
    ''' "scbada" lines describe segments, "x" lines give positions, "kraft" lines give vectors, and
    ''' "status/taster" lines give the radius. Positions, vectors and radii go into separate lists
    ''' and are joined by index after the read.
    ''' </summary>
    Private Sub LeseEinzelpunkteAusGeoactuals(SuchMMNR As String)
        'Variable für "Sequenz" von Einzelpunkt- Daten

        Dim s As String
        ' Only indices 1 to 3 are used.
        Dim a(3) As String
        Dim aX As New List(Of String)
        Dim aY As New List(Of String)
        Dim aZ As New List(Of String)
        Dim aVX As New List(Of String)
        Dim aVY As New List(Of String)
        Dim aVZ As New List(Of String)
        Dim aTaste As New List(Of String)

        ' These shared results are reset before the Try, so they are empty even when the file is
        ' missing or the read fails.
        EinzelP = New List(Of Einzelp_DEF)
        Dim EinzelP_Temp As New Einzelp_DEF
        EinzelPSeqment = New List(Of EinzelPSeqment_DEF)
        Dim EinzelPSeqment_Temp As New EinzelPSeqment_DEF
        Actuals_SinglePoint = New List(Of Actuals_SinglePoint_DEF)
        Actuals_PointSequence = 0
        Try

            If My.Computer.FileSystem.FileExists(UserDataPath & "\TEMP\Antastpunkte\" & MeasurementPlan.PPName & "\" & SuchMMNR) Then
                Dim sr = New StreamReader(UserDataPath & "\TEMP\Antastpunkte\" & MeasurementPlan.PPName & "\" & SuchMMNR, System.Text.Encoding.UTF8)

                Do While Not sr.EndOfStream
                    Dim ss1 = sr.ReadLine
                    If LCase(Left(ss1, 6)) = "scbada" Then
                        ' Mid is 1-based: the start number is in columns 8 to 17, the end number
                        ' in 18 to 27, and the measure type in 28 to 37.
                        a(1) = Trim(Mid(ss1, 8, 10))   'Start-Punkt-Nr
                        a(2) = Trim(Mid(ss1, 18, 10)) 'End-Punkt-Nr
                        a(3) = Trim(Mid(ss1, 28, 10)) 'MeasureType
                        ' Only types 0, 2, 8 and 9 create a segment. Any other type is skipped and
                        ' does not advance Actuals_PointSequence, so the Sequence values run from
                        ' 1 without gaps.
                        Select Case a(3)
                            Case "0" '"Einzelpunkt"
                                Actuals_PointSequence += 1
                                EinzelPSeqment_Temp.StartNumber = a(1)
                                EinzelPSeqment_Temp.EndNumber = a(2)
                                ' The count is inclusive: start "5" and end "12" give 12 - 5 + 1 =
                                ' 8. Val returns 0 for text without a leading number, so a blank
                                ' start with end "12" gives 13.
                                EinzelPSeqment_Temp.PointCount = Trim((Val(EinzelPSeqment_Temp.EndNumber) - Val(EinzelPSeqment_Temp.StartNumber) + 1).ToString)
                                EinzelPSeqment_Temp.Sequence = Actuals_PointSequence
                                EinzelPSeqment_Temp.Type = "singlepoint"
                                EinzelPSeqment.Add(EinzelPSeqment_Temp)
                            Case "2" 'Kreisbogen
                                Actuals_PointSequence += 1
                                EinzelPSeqment_Temp.StartNumber = a(1)
                                EinzelPSeqment_Temp.EndNumber = a(2)
                                EinzelPSeqment_Temp.PointCount = Trim((Val(EinzelPSeqment_Temp.EndNumber) - Val(EinzelPSeqment_Temp.StartNumber) + 1).ToString)
                                EinzelPSeqment_Temp.Sequence = Actuals_PointSequence
                                EinzelPSeqment_Temp.Type = "circlesection"
                                EinzelPSeqment.Add(EinzelPSeqment_Temp)
                            Case "8"
                                Actuals_PointSequence += 1
                                EinzelPSeqment_Temp.StartNumber = a(1)
                                EinzelPSeqment_Temp.EndNumber = a(2)
                                EinzelPSeqment_Temp.PointCount = Trim((Val(EinzelPSeqment_Temp.EndNumber) - Val(EinzelPSeqment_Temp.StartNumber) + 1).ToString)
                                EinzelPSeqment_Temp.Sequence = Actuals_PointSequence
                                EinzelPSeqment_Temp.Type = "pointset"
                                EinzelPSeqment.Add(EinzelPSeqment_Temp)
                            Case "9" 'Spirale
                                Actuals_PointSequence += 1
                                EinzelPSeqment_Temp.StartNumber = a(1)
                                EinzelPSeqment_Temp.EndNumber = a(2)
                                EinzelPSeqment_Temp.PointCount = Trim((Val(EinzelPSeqment_Temp.EndNumber) - Val(EinzelPSeqment_Temp.StartNumber) + 1).ToString)
                                EinzelPSeqment_Temp.Sequence = Actuals_PointSequence
                                EinzelPSeqment_Temp.Type = "helix"
                                EinzelPSeqment.Add(EinzelPSeqment_Temp)

                        End Select
                    End If


                    ' Positions: X starts at column 3, Y at 23 and Z at 43, each 20 characters
                    ' wide and trimmed.
                    If LCase(Left(ss1, 1)) = "x" Then
                        aX.Add(Trim(Mid(ss1, 3, 20)))
                        aY.Add(Trim(Mid(ss1, 23, 20)))
                        aZ.Add(Trim(Mid(ss1, 43, 20)))
                    End If


                    ' The vector components start at columns 7, 27 and 47, each 20 characters
                    ' wide.
                    If LCase(Left(ss1, 5)) = "kraft" Then
                        aVX.Add(Trim(Mid(ss1, 7, 20)))
                        aVY.Add(Trim(Mid(ss1, 27, 20)))
                        aVZ.Add(Trim(Mid(ss1, 47, 20)))
                    End If

                    If LCase(Left(ss1, 13)) = "status/taster" Then
                        ' The radius is taken from column 20, 20 characters wide.
                        aTaste.Add(Trim(Mid(ss1, 20, 20)))
                    End If



                Loop

                sr.Close()
                ' Points are numbered from 1 in the order of the "x" lines. The q-th vector and
                ' radius are paired with the q-th position, so each of those lists needs at least
                ' as many entries as aX; otherwise the index throws and the catch counts a
                ' warning.
                For q = 0 To aX.Count - 1
                    Dim i As Integer = q + 1

                    EinzelP_Temp.Nr = Trim(i.ToString)
                    EinzelP_Temp.X = aX(q)
                    EinzelP_Temp.Y = aY(q)
                    EinzelP_Temp.Z = aZ(q)
                    EinzelP_Temp.VX = aVX(q)
                    EinzelP_Temp.VY = aVY(q)
                    EinzelP_Temp.VZ = aVZ(q)
                    EinzelP_Temp.TRadius = aTaste(q)

                    EinzelP.Add(EinzelP_Temp)

                Next

            End If

            ' Wenn kein passender Eintrag in ...\ANTASTPUNKTE\... existiert dann ...
            If EinzelP.Count <= 0 Then
                ' Reached when the file is missing or has no "x" lines. Minimum, average and
                ' maximum element types count as constructed; any other type takes its Technology,
                ' which may itself be "constructed".
                s = ""
                Select Case Trim(LCase(MeasureElements(SuchMMNR).Typ))
                    Case "minimum-element", "average", "geoaverage", "mittel-element", "maximum-element"
                        s = "constructed"
                    Case Else
                        s = MeasureElements(SuchMMNR).Technology
                End Select

                ' Wenn weder "constructed" noch "theoretische Anordnung" dann ...
                If Not (LCase(s) = "constructed" Or LCase(MeasureElements(SuchMMNR).Strategie_3) = "theoretical") Then
                    'prüfe ob im Template/zgt/TEMP/Antastpunkte/Projektplanwort ein Untertool-Ordner besteht; wenn ja dann
                    If My.Computer.FileSystem.DirectoryExists(UserDataPath & "\TEMP\Antastpunkte\" & MeasurementPlan.PPName) Then

                        ' Looks for sub-tool files named as the key followed by "(", "((", "{" or
                        ' "[". The warning with LangString(110) is logged only if the plan folder
                        ' exists and none of the four patterns matches.
                        Dim entries_A = System.IO.Directory.GetFiles(UserDataPath & "\TEMP\Antastpunkte\" & MeasurementPlan.PPName & "\", SuchMMNR & "(*")
                        Dim entries_B = System.IO.Directory.GetFiles(UserDataPath & "\TEMP\Antastpunkte\" & MeasurementPlan.PPName & "\", SuchMMNR & "((*")
                        Dim entries_C = System.IO.Directory.GetFiles(UserDataPath & "\TEMP\Antastpunkte\" & MeasurementPlan.PPName & "\", SuchMMNR & "{*")
                        Dim entries_D = System.IO.Directory.GetFiles(UserDataPath & "\TEMP\Antastpunkte\" & MeasurementPlan.PPName & "\", SuchMMNR & "[*")
                        ' wenn keine Untertools existieren ... anzeige Meldung
                        If entries_A.Count = 0 And entries_B.Count = 0 And entries_C.Count = 0 And entries_D.Count = 0 Then
                            Warnings += 1
                            Logfile("", "ME  (" & SuchMMNR & ") - " & LangString(110))
                        End If
                    End If

                End If
            End If

        Catch ex As Exception
            ' Unlike the other readers, a failure here counts as a warning and is logged with
            ' LangString(130) instead of the method name.
            Warnings += 1
            Logfile("", LangString(130) & vbCrLf & ex.Message & vbCrLf & ex.StackTrace)

        End Try

    End Sub
End Class
