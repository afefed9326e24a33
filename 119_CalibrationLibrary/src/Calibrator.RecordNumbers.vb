' Scans the line lists Insp_Geometry, Insp_ControllFeatures, Insp_ConstructedGeo,
' Insp_MeasElements and Insp_Measurement, whose items carry Text and Ebene, and records for each
' named block the index of its first and last line. Blocks are found by header lines ending in "'
' ' ->'" or "' '' ->''", by marker words such as ommgeometry or ommsetoftasks, and by where Ebene
' drops back. The results fill SatzNr_ME, SatzNr_ME_Geometry, SatzNr_PM, SatzNr_KS and PM_Gruppen,
' and lines with fields separated by Chr(20) go to files under UserDataPath\TEMP. The passes run
' one after another inside SucheSatznummern and share locals such as key, pos1, pos2, refGeo_ and
' satznummer1, so each pass sets what it relies on before its loop. An exception anywhere ends all
' remaining passes, adds one to FatalErrors and is logged, and Finally closes the writers that
' were opened.
Option Explicit On
Imports System.Threading
Imports System.IO
Imports System.Text


Partial Public Class Calibrator


    ''' <summary>
    ''' Runs the passes in a fixed order. SatzNr_ME is first filled from Insp_Geometry and later
    ''' overwritten per key by the measurement pass, so the geometry pass must come first.
    ''' Cancellation ends a pass at its next check, but the method still goes on through the later
    ''' passes and their closing steps.
    ''' </summary>
    Private Sub SucheSatznummern(ByVal ct As CancellationToken)
        ' pos1 holds the start index of the record being read and pos2 its end. A pos1 of 0 means
        ' no header has been seen yet, so a header found at index 0 is handled like a first header
        ' again when the next header arrives.
        Dim pos1 As Integer = 0
        Dim pos2 As Integer = 0
        Dim pos3 As Integer = 0
        Dim key As String = ""
        ' These three flags are used only by the measurement-element pass and are reset there for
        ' each ommgeometry element.
        Dim inMasked As Boolean = False
        Dim inLink As Boolean = False
        Dim link_gefunden As Boolean = False
        Dim val As String = ""
        Dim i As Integer

        ' One scratch record whose fields are set before each Add or assignment to a dictionary.
        Dim satznummer1 As SatzNr_DEF = Nothing
        ' The writers are declared outside the Try so that the Finally block can close whichever
        ' ones were opened before an exception.
        Dim ks_log As System.IO.StreamWriter = Nothing
        Dim controlfeatures_PM As System.IO.StreamWriter = Nothing
        Dim measElements_Dat As System.IO.StreamWriter = Nothing
        Dim GraphikElement_Dat As System.IO.StreamWriter = Nothing
        Dim GraphikElement_Dat_PARA As System.IO.StreamWriter = Nothing
        Try
            ' Both dictionaries are created anew on each call. SatzNr_ME_Geometry is only filled
            ' by this loop, while SatzNr_ME is changed again by the measurement pass further down.
            SatzNr_ME = New Dictionary(Of String, SatzNr_DEF)
            SatzNr_ME_Geometry = New Dictionary(Of String, SatzNr_DEF)
            For i = 0 To Insp_Geometry.Count - 1
                If ct.IsCancellationRequested Then Exit For
                ' "#" is removed from every line before matching; keys built from two lines below
                ' are joined again with "# ".
                val = Insp_Geometry.Item(i).Text.Replace("#", "")
                ' A header line is recognised by its last seven characters, "' ' ->'". For "('P1'
                ' ' ->'" (11 characters) the match succeeds and the key becomes "P1".
                Select Case Microsoft.VisualBasic.Right(Trim(val), 7)
                    Case "' ' ->'"
                        If pos1 > 0 Then
                            ' The open record ends on the line just before the new header, so
                            ' consecutive records do not overlap.
                            pos2 = i - 1

                            satznummer1.Start = pos1
                            satznummer1.Ende = pos2
                            satznummer1.RefMMNR = ""
                            satznummer1.Type = ""
                            ' Dictionary.Add throws an ArgumentException on a key that is already
                            ' present; that jumps to the Catch block and skips every later pass.
                            SatzNr_ME.Add(key, satznummer1)
                            SatzNr_ME_Geometry.Add(key, satznummer1)
                            pos1 = i
                            ' Mid starts at character 3 to drop the leading "('" and takes Len - 9
                            ' characters to drop those two plus the 7-character suffix: Len("('P1'
                            ' ' ->'") = 11, so Mid(…, 3, 2) = "P1".
                            key = Mid(Trim(val), 3, Len(Trim(val)) - 9)


                        Else
                            pos1 = i
                            key = Mid(Trim(val), 3, Len(Trim(val)) - 9)

                        End If


                End Select
            Next

            ' Closes the last record. After a completed For loop i equals Count, so Ende becomes
            ' the last index: with 10 lines and a last header at 7 the record is 7 to 9. With no
            ' header at all pos1 and pos2 are both 0 and nothing is added.
            If pos2 < pos1 Then

                pos2 = i - 1
                satznummer1.Start = pos1
                satznummer1.Ende = pos2
                satznummer1.RefMMNR = ""
                satznummer1.Type = ""
                SatzNr_ME.Add(key, satznummer1)
                SatzNr_ME_Geometry.Add(key, satznummer1)

            End If
            Dim control_ok As String = ""
            Dim measurement_ok As String = ""
            ' Default reference for a characteristic whose identifier is never read.
            Dim refGeo_ = "Ohne Bezug"
            Dim val_save As String = ""
            val = ""
            Dim val_save2 As String = ""
            '*************suche Überwachungsmerkmale

            SatzNr_PM = New Dictionary(Of String, SatzNr_DEF)
            pos1 = 0
            pos2 = 0
            Dim kstream As FileStream = Nothing
            ' FileMode.Create creates or truncates each file; if the TEMP folder under
            ' UserDataPath is missing, FileStream throws and the Catch block ends the method.
            kstream = New FileStream(UserDataPath & "\TEMP\KS.log", FileMode.Create)
            ks_log = New System.IO.StreamWriter(kstream, System.Text.Encoding.UTF8)
            Dim logZeile As String = ""
            Dim controlFeaturesPMstream As FileStream = Nothing
            controlFeaturesPMstream = New FileStream(UserDataPath & "\TEMP\controlFeatures_PM", FileMode.Create)
            controlfeatures_PM = New System.IO.StreamWriter(controlFeaturesPMstream, System.Text.Encoding.UTF8)
            Dim zeile As String = ""


            ' Kept in the class fields _outputStream64 and OutputFile instead of locals, so the
            ' Finally block below does not close it.
            _outputStream64 = New FileStream(UserDataPath & "\TEMP\Einpassung.dat", FileMode.Create)
            OutputFile = New System.IO.StreamWriter(_outputStream64, System.Text.Encoding.UTF8)


            For i = 0 To Insp_ControllFeatures.Count - 1
                If ct.IsCancellationRequested Then Exit For
                ' val_save keeps the previous line, which supplies the first half of a name that a
                ' header spreads over two lines.
                val_save = Trim(val)
                val = Trim(Insp_ControllFeatures.Item(i).Text.Replace("#", ""))

                ' control_ok is set once a line starts with "featureelement:" and stays set until
                ' an identifier is taken below.
                Select Case Trim(LCase(Left(val, 15)))
                    Case "featureelement:"
                        control_ok = "OK"

                End Select

                ' Each of these checks compares the whole trimmed line, so a line must consist of
                ' just that word. Any listed element type sets measurement_ok; omcfresultelement
                ' or "zone:" clears it again.
                Select Case Trim(LCase((val)))
                    Case "omcfelementfe"
                        measurement_ok = "OK"

                End Select

                Select Case Trim(LCase((val)))
                    Case "omcfangularity"
                        measurement_ok = "OK"

                End Select




                Select Case Trim(LCase((val)))
                    Case "omcfelementperp"
                        measurement_ok = "OK"

                End Select

                Select Case Trim(LCase((val)))
                    Case "omcfelementprofile"
                        measurement_ok = "OK"

                End Select

                Select Case Trim(LCase((val)))
                    Case "omcurvefeature"
                        measurement_ok = "OK"

                End Select

                Select Case Trim(LCase((val)))
                    Case "omcfelementfixnvb"
                        measurement_ok = "OK"

                End Select

                Select Case Trim(LCase((val)))
                    Case "omcfelementperp"
                        measurement_ok = "OK"

                End Select

                Select Case Trim(LCase((val)))
                    Case "omcfresultelement"
                        measurement_ok = ""

                    Case "zone:"
                        measurement_ok = ""

                End Select

                ' With both flags set, the first identifier line that follows supplies refGeo_,
                ' the reference geometry of the current characteristic.
                If control_ok = "OK" And measurement_ok = "OK" Then
                    Select Case Left(LCase(Trim(val)), 13)
                        Case "identifier: '"
                            ' Name on one line: "identifier: 'Plane1'" has 20 characters, and Mid
                            ' from 14 with 20 - 14 = 6 characters gives "Plane1" without the
                            ' closing quote.
                            If Len(Trim(val)) > 13 And Microsoft.VisualBasic.Right(Trim(val), 1) = "'" Then
                                refGeo_ = Mid(Trim(val), 14, Len(Trim(val)) - 14)
                            Else
                                ' Name split over two lines: "identifier: 'Long" gives "Long"
                                ' here, the next line "Name'" loses its last character, and
                                ' refGeo_ becomes "Long# Name".
                                If Len(Trim(val)) > 13 Then
                                    val_save2 = Mid(Trim(val), 14, Len(Trim(val)) - 13)
                                Else
                                    val_save2 = ""
                                End If

                                ' Advancing i inside the For loop consumes the continuation line
                                ' so that Next does not read it again. If the identifier is the
                                ' last line, Item(i) throws and the Catch block ends the method.
                                i = i + 1

                                val = Insp_ControllFeatures.Item(i).Text.Replace("#", "")
                                ' A single blank continuation line is skipped.
                                If Trim(val) = "" Then
                                    i = i + 1
                                    val = Insp_ControllFeatures.Item(i).Text.Replace("#", "")
                                End If
                                refGeo_ = val_save2 & "# " & Left(Trim(val), Len(Trim(val)) - 1)
                            End If

                            ' A trailing "(*)" is cut off, so "Plane1(*)" is stored as "Plane1".
                            Select Case Microsoft.VisualBasic.Right(refGeo_, 3)
                                Case "(*)"
                                    refGeo_ = Microsoft.VisualBasic.Left(refGeo_, Len(refGeo_) - 3)

                            End Select

                            ' Clearing both flags makes only the first identifier after a feature
                            ' element count.
                            control_ok = ""
                            measurement_ok = ""
                    End Select
                End If

                Select Case Trim(LCase((val)))
                    ' The line after "evaluation:" is read at once. For omgeofit2d,
                    ' Suche_Einpassdaten is called with the current key and refGeo_, and refGeo_
                    ' is then taken from Einpassung.Elemente(1).
                    Case "evaluation:"
                        measurement_ok = "OK"
                        val_save = Trim(val)
                        i = i + 1
                        val = Trim(Insp_ControllFeatures.Item(i).Text.Replace("#", ""))
                        Select Case LCase(val)

                            Case "omgeofit2d"
                                Suche_Einpassdaten(key, refGeo_)
                                refGeo_ = Einpassung.Elemente(1)

                        End Select
                End Select

                ' A header closes the characteristic that is open and starts a new one. Its output
                ' line has the form key, start, end, reference, separated by Chr(20); Trim is
                ' needed because Str puts a leading space before positive numbers, so Str(7) is "
                ' 7".
                Select Case Microsoft.VisualBasic.Right(Trim(val), 7)
                    Case "' ' ->'"
                        If pos1 > 0 Then
                            pos2 = i - 1
                            zeile = key & Chr(20) & Trim(Str(pos1)) & Chr(20) & Trim(Str(pos2)) & Chr(20) & Trim(refGeo_)

                            controlfeatures_PM.WriteLine(zeile)
                            satznummer1.Start = pos1
                            satznummer1.Ende = pos2
                            satznummer1.RefMMNR = Trim(refGeo_)
                            satznummer1.Type = ""


                            ' Only the first range of a repeated name is kept in the dictionary,
                            ' but the file line above is written for each occurrence.
                            If SatzNr_PM.ContainsKey(key) = False Then
                                SatzNr_PM.Add(key, satznummer1)


                            End If
                            ' The next characteristic starts with the default reference again.
                            refGeo_ = "ohne Bezug"

                            pos1 = i
                            ' A header starting with "('" holds the whole name. Otherwise the name
                            ' began on the previous line: previous "('Diameter" and current "Pos1'
                            ' ' ->'" give "Diameter# Pos1".
                            Select Case Left(val, 2)
                                Case "('"
                                    key = Mid(Trim(val), 3, Len(Trim(val)) - 9)
                                Case Else
                                    ' The guard keeps Mid from getting a negative length when the
                                    ' previous line has two characters or fewer; then the whole
                                    ' previous line is used.
                                    If Len(Trim(val_save)) > 2 Then
                                        val_save2 = Mid(Trim(val_save), 3, Len(Trim(val_save)) - 2)
                                        key = val_save2 & "# " & Mid(Trim(val), 1, Len(Trim(val)) - 7)
                                    Else
                                        val_save2 = Trim(val_save)
                                        key = val_save2 & "# " & Mid(Trim(val), 1, Len(Trim(val)) - 7)
                                    End If

                            End Select

                        Else

                            ' First header of the pass: it opens a record without closing one.
                            pos1 = i
                            Select Case Left(val, 2)
                                Case "('"
                                    key = Mid(Trim(val), 3, Len(Trim(val)) - 9)


                                Case Else
                                    If Len(Trim(val_save)) > 2 Then
                                        val_save2 = Mid(Trim(val_save), 3, Len(Trim(val_save)) - 2)
                                        key = val_save2 & "# " & Mid(Trim(val), 1, Len(Trim(val)) - 7)
                                    Else
                                        val_save2 = Trim(val_save)
                                        key = val_save2 & "# " & Mid(Trim(val), 1, Len(Trim(val)) - 7)
                                    End If
                            End Select
                        End If

                End Select

                ' This is a second header form with a 9-character suffix. Like the 7-character
                ' form, it keeps only the first range of a repeated name in SatzNr_PM.
                Select Case Microsoft.VisualBasic.Right(Trim(val), 9)
                    Case "' '' ->''"
                        If pos1 > 0 Then
                            pos2 = i - 1
                            zeile = key & Chr(20) & Trim(Str(pos1)) & Chr(20) & Trim(Str(pos2)) & Chr(20) & Trim(refGeo_)
                            controlfeatures_PM.WriteLine(zeile)
                            satznummer1.Start = pos1
                            satznummer1.Ende = pos2
                            satznummer1.RefMMNR = Trim(refGeo_)
                            If SatzNr_PM.ContainsKey(key) = False Then
                                SatzNr_PM.Add(key, satznummer1)
                            End If

                            pos1 = i
                            Select Case Left(val, 2)
                                Case "('"
                                    key = Mid(Trim(val), 3, Len(Trim(val)) - 9)

                                Case Else

                                    val_save2 = Mid(Trim(val_save), 3, Len(Trim(val_save)) - 2)
                                    key = val_save2 & "# " & Mid(Trim(val), 1, Len(Trim(val)) - 7)

                            End Select
                        Else
                            pos1 = i
                            Select Case Left(val, 2)
                                Case "('"
                                    key = Mid(Trim(val), 3, Len(Trim(val)) - 9)

                                Case Else
                                    val_save2 = Mid(Trim(val_save), 3, Len(Trim(val_save)) - 2)
                                    key = val_save2 & "# " & Mid(Trim(val), 1, Len(Trim(val)) - 7)


                            End Select
                        End If

                End Select
            Next
            ' This closes the last characteristic. A name already in SatzNr_PM keeps its first range.
            If pos2 < pos1 Then
                pos2 = i - 1
                satznummer1.Start = pos1
                satznummer1.Ende = pos2
                satznummer1.RefMMNR = Trim(refGeo_)
                satznummer1.Type = ""

                If SatzNr_PM.ContainsKey(key) = False Then
                    SatzNr_PM.Add(key, satznummer1)
                End If
                ' The file line is written whether or not the name was already stored, so
                ' controlFeatures_PM can list a name more than once while SatzNr_PM holds a single
                ' entry for it.
                zeile = key & Chr(20) & Trim(Str(pos1)) & Chr(20) & Trim(Str(pos2)) & Chr(20) & Trim(refGeo_)
                controlfeatures_PM.WriteLine(zeile)
            End If

            ' hilfsebene is -1 while no header block is open; otherwise it is the header line's
            ' Ebene. Because of the > 0 test below, a header whose Ebene is 0 or less is not
            ' tracked.
            Dim hilfsebene As Integer = -1
            ' This pass adds text-element blocks of Insp_ConstructedGeo to SatzNr_PM. Unlike the
            ' other loops, it has no cancellation check.
            For i = 0 To Insp_ConstructedGeo.Count - 1
                val_save = Trim(val)
                val = Trim(Insp_ConstructedGeo.Item(i).Text.Replace("#", ""))

                Select Case Microsoft.VisualBasic.Right(Trim(val), 7)
                    Case "' ' ->'"
                        hilfsebene = Insp_ConstructedGeo.Item(i).Ebene
                        pos1 = i
                        ' refGeo_ is cleared so that only an omtextelement line inside this
                        ' header's block marks it as a text element.
                        refGeo_ = ""
                        Select Case Left(val, 2)
                            Case "('"
                                key = Mid(Trim(val), 3, Len(Trim(val)) - 9)
                            Case Else
                                If Len(Trim(val_save)) > 2 Then
                                    val_save2 = Mid(Trim(val_save), 3, Len(Trim(val_save)) - 2)
                                    key = val_save2 & "# " & Mid(Trim(val), 1, Len(Trim(val)) - 7)
                                Else
                                    val_save2 = Trim(val_save)
                                    key = val_save2 & "# " & Mid(Trim(val), 1, Len(Trim(val)) - 7)
                                End If
                        End Select
                End Select

                If hilfsebene > 0 Then
                    ' The comparison uses the untrimmed line, so the line must be exactly
                    ' "omtextelement" apart from case.
                    If LCase(val) = "omtextelement" Then
                        refGeo_ = "TextElement"
                    End If

                    ' The block ends at the first line whose Ebene is below the header's, and pos2
                    ' = i includes that line. A header at index 12 with Ebene 3 and the first
                    ' Ebene-2 line at 20 is stored as 12 to 20, but only if the block contained
                    ' omtextelement.
                    If Insp_ConstructedGeo.Item(i).Ebene < hilfsebene Then
                        hilfsebene = -1
                        pos2 = i
                        Select Case LCase(refGeo_)
                            Case "textelement"
                                zeile = key & Chr(20) & Trim(Str(pos1)) & Chr(20) & Trim(Str(pos2)) & Chr(20) & Trim(refGeo_)
                                controlfeatures_PM.WriteLine(zeile)
                                satznummer1.Start = pos1
                                satznummer1.Ende = pos2
                                satznummer1.RefMMNR = Trim(refGeo_)
                                ' Type is set to "textelement" only for these records; the
                                ' control-feature records above store an empty Type.
                                satznummer1.Type = "textelement"
                                If SatzNr_PM.ContainsKey(key) = False Then
                                    SatzNr_PM.Add(key, satznummer1)
                                End If

                        End Select
                    End If

                End If
            Next


            ' The control-feature file is complete here and is closed before the measurement pass.
            controlfeatures_PM.Close()

            '**********Ende Controlfeature***************************

            Dim measurement_ok_ As String = ""
            Dim control_ok_ As String = ""
            ' These arrays form a stack indexed by anzahl_command, the count of ommsetoftasks
            ' groups still open. Slot 0 is used while no group is open, and a 51st nested group
            ' throws IndexOutOfRangeException, which ends the method in the Catch block.
            Dim count_measurement(50) As Object
            Dim pos4_measurement(50) As Object
            Dim pos5_measurement(50) As Object
            Dim pos1_measurement(50) As Object
            Dim pos2_measurement(50) As Object
            Dim index_(50) As Object
            ' ebene is 1 outside quotes and -1 inside them; each apostrophe flips it. The value
            ' carries over from one line to the next, so an unmatched apostrophe changes how the
            ' following lines are read.
            Dim ebene = 0
            Dim hilfsebene2 As Integer = 0
            Dim hilfsebene_ME As Integer = 0
            Dim x1 As String = ""
            Dim buchstabe1 = ""
            Dim anzahl_command As Integer = 0

            pos1 = 0
            pos2 = 0
            link_gefunden = False
            inMasked = False
            inLink = False


            Dim measstream As FileStream = Nothing
            measstream = New FileStream(UserDataPath & "\TEMP\measElements_Dat", FileMode.Create)
            measElements_Dat = New System.IO.StreamWriter(measstream, System.Text.Encoding.UTF8)
            Dim zeile2 As String = ""
            Dim val2 As String = ""
            Geometry.RefGeo = ""


            ebene = 1
            For i = 0 To Insp_MeasElements.Count - 1
                If ct.IsCancellationRequested Then Exit For

                val2 = Trim(Insp_MeasElements.Item(i).Text.Replace("#", ""))
                ' A line starting with ommgeometry begins a measurement element: both flags are
                ' set and the recall, line and link markers of the previous element are cleared.
                Select Case LCase(Left(val2, 11))
                    Case "ommgeometry"
                        control_ok_ = "OK"
                        measurement_ok_ = "OK"
                        inMasked = False
                        inLink = False
                        link_gefunden = False
                End Select

                Select Case LCase(Left(val2, 13))
                    ' Opens a group: its state is "Start", its name is empty, its parenthesis
                    ' counter is 1 and its record starts one line before the ommsetoftasks line.
                    Case "ommsetoftasks"
                        anzahl_command = anzahl_command + 1

                        count_measurement(anzahl_command) = "Start"
                        pos5_measurement(anzahl_command) = ""
                        index_(anzahl_command) = 1
                        pos1_measurement(anzahl_command) = i - 1

                        hilfsebene2 = 1
                End Select


                ' Only the group on top of the stack, and only while it is still "Start", can take
                ' a name.
                Select Case LCase(count_measurement(anzahl_command))
                    Case "start"

                        Select Case LCase(Left(val2, 13))
                            Case "identifier: '"
                                ' The first identifier after ommsetoftasks names the group; later
                                ' identifiers leave the name alone because it is no longer empty.
                                If pos5_measurement(anzahl_command) = "" Then
                                    pos5_measurement(anzahl_command) = Mid(val2, 14, Len(val2) - 14)
                                    pos2_measurement(anzahl_command) = 0

                                    hilfsebene2 = 1

                                    ' Adds each line's Ebene to a running total that starts at 1
                                    ' and stops at the first line where the total falls below 1.
                                    ' Ebene values 0, 1, -1, -1 give totals 1, 2, 1, 0, so the
                                    ' fourth line is the end. Without such a line pos2_measurement
                                    ' stays 0.
                                    For zeilenNr = i To Insp_MeasElements.Count - 1
                                        x1 = Insp_MeasElements.Item(zeilenNr).Text.Replace("#", "")
                                        hilfsebene2 = hilfsebene2 + Insp_MeasElements.Item(zeilenNr).Ebene
                                        If hilfsebene2 < 1 Then
                                            pos2_measurement(anzahl_command) = zeilenNr
                                            Exit For
                                        End If
                                    Next


                                    ' The group's start record is labelled with the stack depth n,
                                    ' as "GruppenStart/Start group(n)".
                                    zeile2 = pos5_measurement(anzahl_command) & Chr(20) & Trim(Str(pos1_measurement(anzahl_command))) & Chr(20) & Trim(Str(pos2_measurement(anzahl_command))) & Chr(20) & Trim("GruppenStart/Start group(" & Trim(Str(anzahl_command)) & ")")
                                    measElements_Dat.WriteLine(zeile2)
                                    ' A key that already exists, for example from the geometry
                                    ' pass, has its record replaced; otherwise it is added.
                                    If SatzNr_ME.ContainsKey(pos5_measurement(anzahl_command)) Then
                                        satznummer1.Start = pos1_measurement(anzahl_command)
                                        satznummer1.Ende = pos2_measurement(anzahl_command)
                                        satznummer1.RefMMNR = "GruppenStart/Start group(" & Trim(Str(anzahl_command)) & ")"

                                        SatzNr_ME(pos5_measurement(anzahl_command)) = satznummer1

                                    Else


                                        satznummer1.Start = pos1_measurement(anzahl_command)
                                        satznummer1.Ende = pos2_measurement(anzahl_command)
                                        satznummer1.RefMMNR = "GruppenStart/Start group(" & Trim(Str(anzahl_command)) & ")"
                                        SatzNr_ME.Add(pos5_measurement(anzahl_command), satznummer1)
                                    End If


                                End If
                        End Select
                End Select

                If measurement_ok_ = "OK" Then
                    Select Case Left(LCase(val2), 13)
                        Case "identifier: '"
                            ' The identifier line's Ebene and index mark the start of the element;
                            ' it closes later at the first line with a smaller Ebene.
                            hilfsebene_ME = Insp_MeasElements.Item(i).Ebene
                            pos1 = i

                            If Len(val2) > 13 And Microsoft.VisualBasic.Right(val2, 1) = "'" Then
                                key = Mid(val2, 14, Len(val2) - 14)

                            Else
                                ' When the name continues on the next line, that line is consumed
                                ' and the two halves are joined with "# ", as in the
                                ' control-feature pass.
                                If Len(val2) > 13 Then
                                    val_save2 = Mid(val2, 14, Len(val2) - 13)
                                End If

                                i = i + 1

                                val2 = Trim(Insp_MeasElements.Item(i).Text.Replace("#", ""))
                                key = val_save2 & "# " & Left(Trim(val2), Len(Trim(val2)) - 1)
                            End If
                            ' Clearing measurement_ok_ makes later identifiers inside the same
                            ' element leave the key unchanged.
                            measurement_ok_ = ""
                    End Select

                End If

                Select Case LCase(Trim(val2))
                    Case "omgeorecall"
                        inMasked = True
                End Select

                Select Case LCase(Trim(val2))
                    Case "omgeoline"
                        inLink = True
                End Select

                ' Stores the quoted reference: "referencedgeometry: 'Pt1'" has 25 characters, and
                ' Mid from 22 with 3 characters gives "Pt1".
                Select Case LCase(Left(val2, 21))
                    Case "referencedgeometry: '"
                        Geometry.RefGeo = (Mid(val2, 22, Len(val2) - 22))
                End Select
                'Hier wird gesucht, ob bei Funktion => 'line' => ein Link auf einen Bezugspunkt angegeben ist.
                'Gibt es einen Link, wird die Variable 'link_gefunden' auf 'True' umgestellt.
                If LCase(Trim(val2)) = "omgeolinkelement" And link_gefunden = False Then
                    ' The line after the link element must hold an identifier. A closing quote
                    ' there, or otherwise a quote on the line after it, sets link_gefunden, which
                    ' then stays True until the next ommgeometry line.
                    If LCase(Left(Trim(Insp_MeasElements.Item(i + 1).Text.Replace("#", "")), 13)) = "identifier: '" Then
                        pos3 = InStr(14, Trim(Insp_MeasElements.Item(i + 1).Text.Replace("#", "")), "'")
                        If pos3 > 0 Then
                            Dim xx As String = Mid(Trim(Insp_MeasElements.Item(i + 1).Text.Replace("#", "")), 14, pos3 - 14)

                            link_gefunden = True
                        Else
                            pos3 = InStr(Trim(Insp_MeasElements.Item(i + 2).Text.Replace("#", "")), "'")
                            Dim xx As String = Mid(Trim(Insp_MeasElements.Item(i + 2).Text.Replace("#", "")), 1, pos3 - 1)
                            link_gefunden = True
                        End If

                    End If
                End If
                '******************
                If control_ok_ = "OK" Then
                    ' The element ends at the first line whose Ebene is below that of its
                    ' identifier line, and pos2 = i includes that line.
                    If Insp_MeasElements.Item(i).Ebene < hilfsebene_ME Then
                        hilfsebene_ME = -1
                        pos2 = i

                        ' When both omgeorecall and omgeoline occurred in the element, the
                        ' reference is replaced by the result of Funktionen.Suche_Refgeometry for
                        ' the element's key.
                        If inLink = True And inMasked = True Then
                            Geometry.RefGeo = Funktionen.Suche_Refgeometry(key)
                        End If

                        zeile2 = key & Chr(20) & Trim(Str(pos1)) & Chr(20) & Trim(Str(pos2)) & Chr(20) & Trim(Geometry.RefGeo)
                        measElements_Dat.WriteLine(zeile2)
                        If SatzNr_ME.ContainsKey(key) Then
                            satznummer1.Start = pos1
                            satznummer1.Ende = pos2
                            satznummer1.RefMMNR = Geometry.RefGeo

                            ' An existing entry, such as a range from the geometry pass, is
                            ' replaced by the measurement element's range and reference.
                            SatzNr_ME.Item(key) = satznummer1
                        Else
                            satznummer1.Start = pos1
                            satznummer1.Ende = pos2
                            satznummer1.RefMMNR = Geometry.RefGeo
                            SatzNr_ME.Add(key, satznummer1)
                        End If

                        measurement_ok_ = ""
                        control_ok_ = ""
                        ' RefGeo is cleared so that the next element starts without a reference
                        ' until it reads its own.
                        Geometry.RefGeo = ""
                        pos2 = i
                    End If
                End If

                Dim hilfsstring2 = ""
                ' Scans the line character by character to track parentheses for the open groups.
                For j As Integer = 1 To Trim(Len(val2))
                    ' hilfsstring2 is the previous character, so "$(" and "$)" are not counted as
                    ' brackets.
                    If j > 1 Then
                        hilfsstring2 = Mid(val2, j - 1, 1)
                    End If

                    buchstabe1 = Mid(val2, j, 1)
                    Select Case buchstabe1
                        Case "'"
                            ebene = ebene * -1
                        Case "("

                            If ebene = 1 And hilfsstring2 <> "$" Then
                                ' Every one of slots 1 to 20 changes together, so each open group
                                ' counts the parentheses that follow its opening. A group opened
                                ' with counter 1 stays at 1 through "(a(b))" and drops to 0 at a
                                ' lone ")".
                                For last_ebene = 1 To 20
                                    index_(last_ebene) += 1
                                Next


                            End If

                        Case ")"

                            If ebene = 1 And hilfsstring2 <> "$" Then
                                For last_ebene = 1 To 20
                                    index_(last_ebene) -= 1
                                Next
                                ' A group ends when it is named and its own counter falls below 1
                                ' on a bracket outside quotes. Its end is the current line, and
                                ' its record from pos1_measurement to that line replaces the start
                                ' record stored under the same name.
                                If pos5_measurement(anzahl_command) <> "" Then
                                    If index_(anzahl_command) < 1 Then

                                        pos4_measurement(anzahl_command) = i

                                        count_measurement(anzahl_command) = "Ende"

                                        zeile2 = pos5_measurement(anzahl_command) & Chr(20) & Trim(Str(pos4_measurement(anzahl_command))) & Chr(20) & Trim(Str(pos4_measurement(anzahl_command))) & Chr(20) & Trim("GruppenEnde/End group(" & Trim(Str(anzahl_command)) & ")")

                                        measElements_Dat.WriteLine(zeile2)
                                        If SatzNr_ME.ContainsKey(pos5_measurement(anzahl_command)) Then
                                            satznummer1.Start = pos1_measurement(anzahl_command)
                                            satznummer1.Ende = pos4_measurement(anzahl_command)
                                            satznummer1.RefMMNR = "GruppenEnde/End group(" & Trim(Str(anzahl_command)) & ")"
                                            SatzNr_ME.Item(pos5_measurement(anzahl_command)) = satznummer1
                                        Else
                                            satznummer1.Start = pos1_measurement(anzahl_command)
                                            satznummer1.Ende = pos4_measurement(anzahl_command)
                                            satznummer1.RefMMNR = "GruppenEnde/End group(" & Trim(Str(anzahl_command)) & ")"
                                            SatzNr_ME.Add(pos5_measurement(anzahl_command), satznummer1)
                                        End If

                                        ' Clearing the name and lowering anzahl_command pops the
                                        ' group, and the enclosing group becomes current with a
                                        ' counter that the same brackets have already updated.
                                        pos5_measurement(anzahl_command) = ""
                                        anzahl_command = anzahl_command - 1

                                    End If
                                End If
                            End If

                    End Select

                Next
            Next

            ' pos2 is set to i at each element close, so this runs only when an identifier opened
            ' an element that no closing line ended. The file line then has three fields, and the
            ' record runs to the last index scanned.
            If pos2 < pos1 Then

                pos2 = i - 1
                zeile2 = key & Chr(20) & Trim(Str(pos1)) & Chr(20) & Trim(Str(pos2))
                measElements_Dat.WriteLine(zeile2)
                If SatzNr_ME.ContainsKey(key) Then
                    satznummer1.Start = pos1
                    satznummer1.Ende = pos2
                    satznummer1.RefMMNR = ""
                    SatzNr_ME.Item(key) = satznummer1
                Else
                    satznummer1.Start = pos1
                    satznummer1.Ende = pos2
                    satznummer1.RefMMNR = ""
                    SatzNr_ME.Add(key, satznummer1)
                End If
            End If
            ' The measurement-element file is complete and closed before the group pass.
            measElements_Dat.Close()
            measElements_Dat.Dispose()

            '************Messanweisungen gefunden

            '************suche Gruppen

            pos1 = 0
            pos2 = 0
            Dim PM_Gruppen_OK As String = ""

            Dim PM_Gruppen_Mess As String = ""

            Dim bracket As Integer = 0
            Dim pos6 As Integer = 0
            Dim pos7 As Integer = 0
            Dim pos8 As Integer = 0

            Dim Teilstring2 As String = ""

            Dim Teilstring As String = ""

            Dim Teilstring1 As String = ""

            Dim PM_G_Def As New PM_Gruppen_DEF
            PM_Gruppen = New List(Of PM_Gruppen_DEF)



            ' Builds PM_Gruppen from Insp_Measurement: one entry per ommsetoftasks group with its
            ' name, masked value and contained characteristic names.
            For i = 0 To Insp_Measurement.Count - 1
                If ct.IsCancellationRequested Then Exit For
                Teilstring = Trim(Insp_Measurement.Item(i).Text.Replace("#", ""))
                ' Left(…, 17) can match the 13-character word only when the whole trimmed line is
                ' "ommsetoftasks".
                Select Case LCase(Left(Teilstring, 17))
                    Case "ommsetoftasks"
                        pos6 = pos6 + 1
                        ' Each group gets its own list of contained characteristics.
                        PM_G_Def.enthaltenes_PM = New List(Of String)
                        PM_G_Def.Maskiert = "off"
                        ' The group name is the text between the first two quotes on the next
                        ' line; if there is no second quote, Name keeps the value from the
                        ' previous group.
                        Teilstring2 = Trim(Insp_Measurement.Item(i + 1).Text.Replace("#", ""))
                        pos7 = InStr(Teilstring2, "'")
                        pos8 = InStr(pos7 + 1, Teilstring2, "'")
                        If pos8 > pos7 Then
                            PM_G_Def.Name = (Mid(Teilstring2, pos7 + 1, pos8 - pos7 - 1))
                        End If
                        bracket = 1
                        PmCounter = 0

                        PM_Gruppen_OK = "OK"
                End Select

                If PM_Gruppen_OK = "OK" Then


                    ' bracket starts at 1 and accumulates Funktionen.KlammerSuche's result for
                    ' every line of the group, including the ommsetoftasks line itself; the group
                    ' is complete once it falls below 1.
                    bracket = bracket + Funktionen.KlammerSuche(Teilstring)


                    ' The masked value is read only until the first control feature of the group
                    ' has been seen, and it is the text before the first ")" on this line or,
                    ' failing that, on the next line.
                    If LCase(Teilstring) = "masked ' ->'" And PM_Gruppen_Mess <> "OK" Then
                        Teilstring2 = Trim(Insp_Measurement.Item(i).Text.Replace("#", ""))

                        pos3 = InStr(Teilstring2, ")")
                        If pos3 > 0 Then
                            PM_G_Def.Maskiert = Left(Teilstring2, pos3 - 1)
                        Else
                            Teilstring2 = Trim(Insp_Measurement.Item(i + 1).Text.Replace("#", ""))
                            pos3 = InStr(Teilstring2, ")")
                            PM_G_Def.Maskiert = Left(Teilstring2, pos3 - 1)
                        End If
                    End If

                    Select Case LCase(Teilstring)
                        ' The whole lowercased line must be one of these two words; the
                        ' characteristic name is on the following line.
                        Case "ommcontrolfeature", "ommgeolinks"
                            PM_Gruppen_Mess = "OK"
                            PmCounter = PmCounter + 1
                            ' enthaltenes_PM collects every characteristic name of the group, and
                            ' PmCounter counts them.
                            Teilstring2 = Trim(Insp_Measurement.Item(i + 1).Text.Replace("#", ""))
                            pos7 = InStr(Teilstring2, "'")
                            pos8 = InStr(pos7 + 1, Teilstring2, "'")
                            If pos8 > pos7 Then
                                PM_G_Def.enthaltenes_PM.Add(Mid(Teilstring2, pos7 + 1, pos8 - pos7 - 1))
                            Else
                                ' Name split over lines: the part after the first quote is joined
                                ' with "# " to the start of the line after next, up to its quote,
                                ' so "…'Length" followed by "Sect2'" gives "Length# Sect2".
                                Teilstring1 = Mid(Teilstring2, pos7 + 1)
                                Teilstring2 = Trim(Insp_Measurement.Item(i + 2).Text.Replace("#", ""))
                                pos8 = InStr(Teilstring2, "'")
                                If pos8 > 2 Then
                                    PM_G_Def.enthaltenes_PM.Add(Teilstring1 & "# " & Left(Trim(Teilstring2), pos8 - 1))
                                Else
                                    PM_G_Def.enthaltenes_PM.Add(Teilstring1 & "# " & Trim(Teilstring2))
                                End If
                            End If


                    End Select


                    ' The finished group is added once its bracket count drops below 1, and the
                    ' flags are cleared so a new ommsetoftasks line is needed to start the next
                    ' group.
                    If bracket < 1 Then
                        PM_Gruppen.Add(PM_G_Def)
                        PM_Gruppen_OK = ""
                        PM_Gruppen_Mess = ""

                    End If

                End If
            Next

            ' Fills SatzNr_KS with the ranges of blocks in Insp_ConstructedGeo whose type line
            ' names one of the define types listed below, and logs each to KS.log.
            SatzNr_KS = New Dictionary(Of String, SatzNr_DEF)
            val = ""
            pos1 = 0
            pos2 = 0
            ' hilfsebene3 is the header level of the armed block (-1 when none), hilfsebeneOLD the
            ' level of the last header seen, and hilfsebene4 that header's line index.
            Dim hilfsebene3 As Integer = -1
            Dim hilfsebeneOLD As Integer = -1
            Dim hilfsebene4 As Integer = -1

            For i = 0 To Insp_ConstructedGeo.Count - 1
                If ct.IsCancellationRequested Then Exit For
                val = Insp_ConstructedGeo.Item(i).Text.Replace("#", "")
                Select Case Right(Trim(val), 7)
                    Case "' ' ->'"
                        hilfsebeneOLD = Insp_ConstructedGeo.Item(i).Ebene
                        hilfsebene4 = i
                        ' Strips a leading "(" and then a leading quote, so "('CS1' ' ->'" becomes
                        ' "CS1' ' ->'" and the key below is "CS1".
                        If Left(val, 1) = "(" Then
                            val = Microsoft.VisualBasic.Right(val, Len(val) - 1)
                        End If
                        If Left(val, 1) = "'" Then
                            val = Microsoft.VisualBasic.Right(val, Len(val) - 1)
                        End If

                        key = ""
                        ' A header of seven characters or fewer after trimming leaves key empty
                        ' and is not checked for a type.
                        If Len(Trim(val)) > 7 Then
                            key = Left(Trim(val), Len(Trim(val)) - 7)
                            ' The type word is expected two lines below the header; jumping i
                            ' forward means the line in between is never examined, and the next
                            ' iteration starts after the type line.
                            i = i + 2
                            val = Insp_ConstructedGeo.Item(i).Text.Replace("#", "")
                            ' Any of these seven types arms the block: its closing level becomes
                            ' the header's Ebene and its start the header's index.
                            Select Case LCase(Trim(val))
                                Case "omdefinepcs"
                                    hilfsebene3 = hilfsebeneOLD
                                    pos1 = hilfsebene4

                                Case "omdefinerps"
                                    hilfsebene3 = hilfsebeneOLD
                                    pos1 = hilfsebene4

                                Case "omdefinefit3d"
                                    hilfsebene3 = hilfsebeneOLD
                                    pos1 = hilfsebene4

                                Case "omdefinefitfromcurve"
                                    hilfsebene3 = hilfsebeneOLD
                                    pos1 = hilfsebene4

                                Case "omdefinefitmulticurve"
                                    hilfsebene3 = hilfsebeneOLD
                                    pos1 = hilfsebene4

                                Case "omdefinefit3dtonominalgeometry"
                                    hilfsebene3 = hilfsebeneOLD
                                    pos1 = hilfsebene4

                                Case "omdefinep6"
                                    hilfsebene3 = hilfsebeneOLD
                                    pos1 = hilfsebene4


                            End Select
                        End If

                End Select

                'Erstellungsebene mit Rps as freeform finden (gibt es seit 8 SL8 noch)


                Select Case LCase(Left(Trim(val), 14))
                    ' An rpsasfreeform line arms the most recent header's block the same way. If
                    ' that header's block has already ended, hilfsebeneOLD is -1 and the > 0 test
                    ' below leaves nothing armed.
                    Case "rpsasfreeform:"
                        hilfsebene3 = hilfsebeneOLD
                        pos1 = hilfsebene4

                End Select
                If hilfsebene3 > 0 Then
                    ' The block closes at the first line below the header level, which is
                    ' included: a header at 40 with Ebene 3, a type line at 42 and the first
                    ' Ebene-2 line at 56 gives 40 to 56.
                    If Insp_ConstructedGeo.Item(i).Ebene < hilfsebene3 Then

                        pos2 = i
                        satznummer1.Start = pos1
                        satznummer1.Ende = pos2
                        satznummer1.RefMMNR = ""

                        ' A repeated key keeps its first range, and the repeat is written to
                        ' KS.log as an error line instead.
                        If SatzNr_KS.ContainsKey(key) = False Then

                            SatzNr_KS.Add(key, satznummer1)
                            logZeile = key & Chr(20) & Trim(Str(pos1)) & Chr(20) & Trim(Str(pos2)) & Chr(20)
                            ks_log.WriteLine(logZeile)
                        Else
                            logZeile = "Error: already exists (" & key & ")"
                            ks_log.WriteLine(logZeile)
                        End If

                        hilfsebene3 = -1
                        hilfsebeneOLD = -1
                    End If
                End If

                ' hilfsebeneOLD is dropped once the scan leaves the header's block, so
                ' rpsasfreeform lines further on cannot arm it.
                If hilfsebeneOLD > 0 Then
                    If Insp_ConstructedGeo.Item(i).Ebene < hilfsebeneOLD Then
                        hilfsebeneOLD = -1
                    End If
                End If
            Next

            controlfeatures_PM.Close()
            ' Closing ks_log here completes KS.log before the graphic-element pass; the writer
            ' closed a second time here and in Finally has no further effect.
            ks_log.Close()

            Dim val_old As String = ""
            Dim pos9 As Integer = 0
            Dim pos10 As Integer = 0
            val = ""
            pos1 = 0
            pos2 = 0

            Dim GEstream As FileStream = Nothing
            ' GraphicElement_DAT gets one line per referenced characteristic of a graphic element,
            ' and GraphicElement_PARA one line of display settings per graphic element.
            GEstream = New FileStream(UserDataPath & "\TEMP\GraphicElement_DAT", FileMode.Create)
            GraphikElement_Dat = New System.IO.StreamWriter(GEstream, System.Text.Encoding.UTF8)
            Dim zeileGE As String = ""

            Dim GEstreamPARA As FileStream = Nothing
            GEstreamPARA = New FileStream(UserDataPath & "\TEMP\GraphicElement_PARA", FileMode.Create)
            GraphikElement_Dat_PARA = New System.IO.StreamWriter(GEstreamPARA, System.Text.Encoding.UTF8)

            For i = 0 To Insp_ConstructedGeo.Count - 1
                If ct.IsCancellationRequested Then Exit For
                val = Insp_ConstructedGeo.Item(i).Text.Replace("#", "")

                Select Case Right(Trim(val), 7)
                    Case "' ' ->'"
                        ' Same key extraction as in the SatzNr_KS pass: a leading "(" and quote
                        ' are stripped and the 7-character suffix is cut off.
                        If Left(val, 1) = "(" Then
                            val = Microsoft.VisualBasic.Right(val, Len(val) - 1)
                        End If
                        If Left(val, 1) = "'" Then
                            val = Microsoft.VisualBasic.Right(val, Len(val) - 1)
                        End If

                        If Len(Trim(val)) > 7 Then
                            ' pos9 is the header's Ebene; the block runs until the first later
                            ' line whose Ebene is the same or lower.
                            pos9 = Insp_ConstructedGeo.Item(i).Ebene
                            key = Left(Trim(val), Len(Trim(val)) - 7)
                            pos1 = i
                            val_old = ""
                            ' ReferenzGeo slot 0 stays unused; each referenced name is appended at
                            ' UBound + 1.
                            Dim ReferenzGeo(0) As String

                            For x4 = i + 1 To Insp_ConstructedGeo.Count - 1
                                ' The closing line ends the block and is its last index. If no
                                ' such line follows, nothing is written for this header and the
                                ' outer loop goes on with the next line inside the block.
                                If Insp_ConstructedGeo.Item(x4).Ebene <= pos9 Then
                                    pos2 = x4

                                    If val_old = "OK" Then
                                        ' One output line per referenced name; a graphic element
                                        ' that names none writes no line here but still writes its
                                        ' parameter line.
                                        For count_ReferenzGeo = 1 To UBound(ReferenzGeo)
                                            zeileGE = key & Chr(20) & Trim(Str(pos1)) & Chr(20) & Trim(Str(pos2)) & Chr(20) & Trim(ReferenzGeo(count_ReferenzGeo))
                                            GraphikElement_Dat.WriteLine(zeileGE)
                                        Next

                                        ' Slots 1 to 8 hold the fields and slot 9 their
                                        ' Chr(20)-joined line; slot 0 stays unused.
                                        Dim GE_Parameter(9) As String
                                        GE_Parameter(1) = key
                                        ' GrafikElement_ is not reset per block, so a setting
                                        ' missing from this graphic element keeps the value read
                                        ' for an earlier one.
                                        GE_Parameter(2) = Trim(GrafikElement_.Vorlage_Key)
                                        GE_Parameter(3) = Trim(GrafikElement_.Vorlage_Value)
                                        GE_Parameter(4) = Trim(GrafikElement_.GrafikVordruck_Key)
                                        GE_Parameter(5) = Trim(GrafikElement_.GrafikVordruck_Value)
                                        GE_Parameter(6) = Trim(GrafikElement_.PlotViewAktiv)
                                        GE_Parameter(7) = Trim(GrafikElement_.PlotPrintAktiv)
                                        GE_Parameter(8) = Trim(GrafikElement_.PaperOrinentation)
                                        GE_Parameter(9) = (GE_Parameter(1) & Chr(20) & GE_Parameter(2) & Chr(20) & GE_Parameter(3) & Chr(20) & GE_Parameter(4) & Chr(20) & GE_Parameter(5) & Chr(20) & GE_Parameter(6) & Chr(20) & GE_Parameter(7) & Chr(20) & GE_Parameter(8))
                                        GraphikElement_Dat_PARA.WriteLine(GE_Parameter(9))
                                    End If
                                    ' Scanning continues at x4, because Next moves one line
                                    ' further. The closing line can then be read as a header.
                                    i = x4 - 1
                                    Exit For
                                End If

                                val = Insp_ConstructedGeo.Item(x4).Text.Replace("#", "")

                                ' Only blocks containing an omgraphicelement line write output and
                                ' read the settings below.
                                If Trim(LCase(val)) = "omgraphicelement" Then
                                    val_old = "OK"


                                End If

                                ' Collects the text between the first two quotes of each
                                ' "controlfeature: '" line as a referenced characteristic.
                                If LCase(Left(val, 17)) = "controlfeature: '" Then
                                    pos7 = InStr(val, "'")
                                    pos8 = InStr(pos7 + 1, val, "'")
                                    If pos8 > pos7 Then
                                        ReDim Preserve ReferenzGeo(UBound(ReferenzGeo) + 1)
                                        ReferenzGeo(UBound(ReferenzGeo)) = Trim(Mid(val, pos7 + 1, pos8 - pos7 - 1))
                                    End If
                                End If

                                If val_old = "OK" Then
                                    Select Case Trim(LCase(val))
                                        ' Reads the template sub-block until a line at or above
                                        ' its own Ebene; the key is on the line after "key:" and
                                        ' the value is quoted on the "value:" line.
                                        Case "template:"

                                            pos10 = Insp_ConstructedGeo.Item(x4).Ebene
                                            For x5 = x4 + 1 To Insp_ConstructedGeo.Count - 1
                                                val = Trim(Insp_ConstructedGeo.Item(x5).Text.Replace("#", ""))
                                                Select Case Trim(LCase(val))

                                                    Case "key:"
                                                        GrafikElement_.Vorlage_Key = Trim(Insp_ConstructedGeo.Item(x5 + 1).Text.Replace("#", ""))
                                                        ' Advancing x5 consumes the key line so it is not
                                                        ' tested as a marker.
                                                        x5 = x5 + 1


                                                End Select

                                                Select Case Trim(LCase(Left(val, 6)))
                                                    Case "value:"
                                                        pos7 = InStr(val, "'")
                                                        pos8 = InStr(pos7 + 1, val, "'")
                                                        If pos8 > pos7 Then
                                                            GrafikElement_.Vorlage_Value = Trim(Mid(Insp_ConstructedGeo.Item(x5).Text.Replace("#", ""), pos7 + 1, pos8 - pos7 - 1))

                                                        End If


                                                End Select
                                                If Insp_ConstructedGeo.Item(x5).Ebene <= pos10 Then
                                                    ' Setting x4 to x5 - 1 makes the outer loop resume
                                                    ' at the line that ended the sub-block, so that line
                                                    ' still counts for the block's own end test.
                                                    x4 = x5 - 1
                                                    Exit For
                                                End If
                                            Next

                                        ' Same sub-block scan as for template, but both key and
                                        ' value are quoted on their own marker lines.
                                        Case "graphicsform:"
                                            pos10 = Insp_ConstructedGeo.Item(x4).Ebene
                                            For x5 = x4 + 1 To Insp_ConstructedGeo.Count - 1
                                                val = Insp_ConstructedGeo.Item(x5).Text.Replace("#", "")
                                                Select Case Trim(LCase(Left(val, 4)))

                                                    Case "key:"
                                                        pos7 = InStr(val, "'")
                                                        pos8 = InStr(pos7 + 1, val, "'")
                                                        If pos8 > pos7 Then
                                                            GrafikElement_.GrafikVordruck_Key = Trim(Mid(Insp_ConstructedGeo.Item(x5).Text.Replace("#", ""), pos7 + 1, pos8 - pos7 - 1))

                                                        End If
                                                End Select

                                                Select Case Trim(LCase(Left(val, 6)))
                                                    Case "value:"
                                                        pos7 = InStr(val, "'")
                                                        pos8 = InStr(pos7 + 1, val, "'")
                                                        If pos8 > pos7 Then
                                                            GrafikElement_.GrafikVordruck_Value = Trim(Mid(Insp_ConstructedGeo.Item(x5).Text.Replace("#", ""), pos7 + 1, pos8 - pos7 - 1))

                                                        End If

                                                End Select

                                                If Insp_ConstructedGeo.Item(x5).Ebene <= pos10 Then
                                                    x4 = x5 - 1
                                                    Exit For
                                                End If
                                            Next

                                        Case "paperorientation:"
                                            ' The orientation is the next line's text before its
                                            ' first ")", or the whole line when there is none.
                                            val = Insp_ConstructedGeo.Item(x4 + 1).Text.Replace("#", "")
                                            pos3 = InStr(val, ")")
                                            If pos3 > 0 Then
                                                GrafikElement_.PaperOrinentation = Trim(Left(val, pos3 - 1))
                                            Else
                                                GrafikElement_.PaperOrinentation = Trim(val)
                                            End If

                                    End Select

                                    Select Case LCase(Left(Trim(val), 16))
                                        ' Takes the text from character 17, right after the
                                        ' 16-character marker, up to the first ")": "plotactive '
                                        ' ->'abc)" gives "abc".
                                        Case "plotactive ' ->'"
                                            pos8 = InStr(val, ")")
                                            If pos8 > 0 Then
                                                GrafikElement_.PlotViewAktiv = Trim(Mid(val, 17, pos8 - 17))
                                            Else
                                                GrafikElement_.PlotViewAktiv = Trim(Mid(val, 17))
                                            End If

                                    End Select

                                    Select Case LCase(Left(Trim(val), 21))
                                        ' Same as above with a 21-character marker, so the value
                                        ' starts at character 22.
                                        Case "printplotobject ' ->'"
                                            pos8 = InStr(val, ")")
                                            If pos8 > 0 Then
                                                GrafikElement_.PlotPrintAktiv = Trim(Mid(val, 22, pos8 - 22))
                                            Else
                                                GrafikElement_.PlotPrintAktiv = Trim(Mid(val, 22))
                                            End If

                                    End Select

                                End If


                            Next
                        End If
                End Select
            Next


            GraphikElement_Dat.Close()
            GraphikElement_Dat.Dispose()

            GraphikElement_Dat_PARA.Close()
            GraphikElement_Dat_PARA.Dispose()

        Catch ex As Exception
            ' Any exception ends the method with whatever dictionaries and files were built up to
            ' that point; the count in FatalErrors and the logged message and stack trace are the
            ' only trace of it.
            FatalErrors += 1
            Logfile("", vbCrLf & "SucheSatznummern:" & vbCrLf & ex.Message & vbCrLf & ex.StackTrace & vbCrLf)
        Finally
            ' Each writer that was opened is closed even after an exception; closing one that was
            ' already closed above has no further effect.
            If ks_log IsNot Nothing Then ks_log.Close()
            If controlfeatures_PM IsNot Nothing Then controlfeatures_PM.Close()
            If measElements_Dat IsNot Nothing Then measElements_Dat.Close()
            If GraphikElement_Dat IsNot Nothing Then GraphikElement_Dat.Close()
            If GraphikElement_Dat_PARA IsNot Nothing Then GraphikElement_Dat_PARA.Close()
        End Try


    End Sub

End Class
