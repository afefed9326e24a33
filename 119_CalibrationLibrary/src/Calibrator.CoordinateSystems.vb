' Builds one KS_Data record per coordinate system by scanning three lists of parsed program lines
' (Insp_Measurement, Insp_MeasElements, Insp_ConstructedGeo) and stores each record in
' CoordinateSystems under its SatzNr_KS name. Each trimmed, lower-cased line is matched against
' keyword prefixes. String flags ("OK" or "J") together with the nesting level in Ebene mark which
' section is open, and a line at a lower level closes that section. The first two lists supply
' loop start, end, step and break condition. The construction lines, limited to the Start..Ende
' range, supply type, displacements, rotations, axes, comment, special functions and the bestfit
' elements collected in ReferencePoints. For each system that has reference points, four kinds of
' records are written to RPS_Daten.dat in the user TEMP folder, and the writer is closed at the
' end or in the error handler.
Imports System.IO
Imports System.Threading
Imports CalibrationLibrary.Funktionen

Partial Public Class Calibrator

    ''' <summary>
    ''' The result is assigned the empty string up front, so both the normal and the error path
    ''' return it; the real output is CoordinateSystems, BasisSystemName, the shared
    ''' ReferencePointSet/ReferencePoints state and the temp file. Cancellation is checked once per
    ''' coordinate system, so a cancelled run keeps the records already added and still closes the
    ''' writer.
    ''' </summary>
    Private Function Suche_KS(ByVal ct As CancellationToken)
        Suche_KS = ""

        Try

            ' MMStart and MMEnd hold the inclusive index range of the current system's lines in
            ' Insp_ConstructedGeo, taken from SatzNr_KS.
            Dim MMStart As Integer = 0
            Dim MMEnd As Integer = 0
            ' Reference point under construction; each opening keyword replaces it with a new
            ' instance, and it is set to Nothing once it has been added to ReferencePoints.
            Dim RPS_TEMP As New BestfitElementDefinition
            Dim KS_Name As String = ""
            Dim KS_Sub_Name As String = ""
            ' -1 means no rotation-with-coordinate block is open; otherwise it holds the nesting
            ' level of the line that opened one, and a line below that level closes it again.
            Dim Level_BS_StartKS As Integer = -1
            ' Created once before the system loop and replaced only when a "specialfunctions:"
            ' line is met, so a system without that keyword stores the same object as the system
            ' before it.
            Dim KS_LastSpecial As New KS_Special_DEF
            ' -1 means outside a special-functions section; otherwise it is one level deeper than
            ' the "specialfunctions:" line, and any line shallower than this value ends the
            ' section.
            Dim PCS_rotation_with_coord_at_level As Integer = -1

            ' BasisSystemName is set again only when a record ends up classified as "basissystem",
            ' so a run with no such system leaves it empty.
            BasisSystemName = "" 'Sicherstellen das beim CNC_SubPrg kein falsches BasisSystem kreiert wird

            ' The dictionary is rebuilt from scratch on each call; records are keyed by the
            ' SatzNr_KS name, so leftovers from an earlier run would collide with the new keys.
            CoordinateSystems.Clear()

            ' FileMode.Create truncates an existing file, so the temp file only ever holds the
            ' records of the current run.
            _outputStream69 = New FileStream(UserDataPath & "\TEMP\RPS_Daten.dat", FileMode.Create)
            ' The writer wraps the stream and is closed after the loop or in the handler; closing
            ' the StreamWriter also closes the underlying FileStream.
            ReserveWriterB = New StreamWriter(_outputStream69, System.Text.Encoding.UTF8)

            ' SatzNr_KS is read by position through Keys(i) and Values(i), so the name and the
            ' Start/Ende range at the same index belong together.
            For i As Integer = 0 To SatzNr_KS.Count - 1
                If ct.IsCancellationRequested Then
                    Exit For
                End If

                ' Start and Ende are row indexes into Insp_ConstructedGeo; the block below only
                ' runs when Start is above zero and Ende lies after it.
                MMStart = SatzNr_KS.Values(i).Start                             'Kopfdaten und Suche Koordinatenysteme
                MMEnd = SatzNr_KS.Values(i).Ende

                ' A fresh record is made per system, and its lists are created here so that the
                ' Add calls during the scan never meet an unset list.
                Dim KS_Einzeln As New KS_Data
                KS_Einzeln.Comment = New List(Of String)                            'zurücksetzen
                KS_Einzeln.Special = Nothing
                KS_Einzeln.Versatz_X_List = New List(Of String)
                KS_Einzeln.Versatz_Y_List = New List(Of String)
                KS_Einzeln.Versatz_Z_List = New List(Of String)

                ' Remembers which rotation-with-coordinate sequence numbers have already been
                ' formatted, so each index is written to Rot_WithCoord only once even though later
                ' lines keep matching the same section.
                Dim Puffer_for_Coordinates_derived_from_Probe_Compensation_Values As New Dictionary(Of String, String)

                ' An empty or inverted range skips the whole system: no record is added to
                ' CoordinateSystems and no records are written to the file.
                If Val(MMStart) > 0 And Val(MMEnd) > Val(MMStart) Then 'offensichtlich Datei ok
                    ' KS_Name stays the dictionary key; KS_Sub_Name starts equal to it but can be
                    ' replaced by a "nameofbasesystem" value and then becomes the visible MMNR.
                    KS_Name = SatzNr_KS.Keys(i)
                    KS_Sub_Name = SatzNr_KS.Keys(i)

                    '##################################
                    'First we need to check, if there are any nonlinear PCS with coordinate replacements. So we need to save all possible indexes by namr
                    KS_Einzeln.OMDefPCSRotationWithCoord_Index_List = New List(Of String)
                    ' The RotAxis, Coord1, Coord2 and RotAngle lists run parallel to the Index
                    ' list and receive one entry per matching sub-parameter line inside a
                    ' rotation-with-coordinate block; they are only read once all five counts
                    ' agree.
                    KS_Einzeln.OMDefPCSRotationWithCoord_RotAxis_List = New List(Of String)
                    KS_Einzeln.OMDefPCSRotationWithCoord_Coord1_List = New List(Of String)
                    KS_Einzeln.OMDefPCSRotationWithCoord_Coord2_List = New List(Of String)
                    KS_Einzeln.OMDefPCSRotationWithCoord_RotAngle_List = New List(Of String)
                    ' Each flag is "OK" (or "J") while its section waits for its value and ""
                    ' otherwise; several of them are used in the scans for sections that differ
                    ' from their names, as marked below.
                    Dim PCS_rotation_with_coord_RotAxis_is_ok As String = ""
                    Dim PCS_rotation_with_coord_Schleife_OK As String = ""
                    Dim PCS_rotation_alone_is_ok As String = ""
                    Dim PCS_rotation_with_coord_Coord1_is_ok As String = ""
                    Dim PCS_Translation_X_is_ok As String = ""
                    Dim PCS_Translation_Y_is_ok As String = ""
                    Dim PCS_Translation_Z_is_ok As String = ""
                    Dim PCS_rotation_with_coord_Coord2_is_ok As String = ""

                    '##################################
                    'Loop-Detection
                    Dim Loop_is_ok As String = ""
                    ' The default classification stored in Merkmal; the name-suffix checks below
                    ' can change it to "Startingsystem" or "Basissystem".
                    Dim Loop_Koordinatensystem As String = "Coordinatesystem"

                    '##################################
                    'For the evaluation of RPSs
                    Dim RPS_Element_Auswertung_is_ok As String = ""
                    ' Each *_If_loop value stores the nesting level of the line that opened the
                    ' matching reference-point section; a later line at a lower level adds the
                    ' element and closes that section.
                    Dim RPS_Element_Auswertung_If_loop As Integer = 0
                    Dim RPS_Auswertung_is_ok As String = ""
                    Dim RPS_Auswertung_If_loop As Integer = 0
                    Dim RPS_Length_is_ok As String = ""
                    Dim RPS_Length_Auswertung_If_loop As Integer = 0

                    ' ReferencePointSet is shared across systems, so it is reset here; only an
                    ' "rpsasfreeform:" line in this system's range sets it again.
                    ReferencePointSet.AuswerteArt = ""     'Einzelpunktelement oder RPS 321
                    ' KS_Reihenfolge is shared state: each component receives the sequence number
                    ' of the PCS command that set it, where 0 means not set, and Max receives the
                    ' number of PCS commands seen.
                    KS_Reihenfolge.Versatz_X = 0
                    KS_Reihenfolge.Versatz_Y = 0
                    KS_Reihenfolge.Versatz_Z = 0
                    KS_Reihenfolge.Rot_um_X = 0
                    KS_Reihenfolge.Rot_um_Y = 0
                    KS_Reihenfolge.Rot_um_Z = 0
                    KS_Reihenfolge.Rot_with_Coord = 0         'For the possible PCS rotated with coord at the same time
                    KS_Reihenfolge.Max = 0                        'Anzahl der bisher gefundenen Befehle
                    ' Default reference, replaced when a "referencesystem ' ->' '" line appears in
                    ' the range.
                    KS_Einzeln.Bezug = "Basissystem"

                    ' Incremented on each omdefpcs* command; its current value is the "[n]" stamp
                    ' added to displacements and rotations, e.g. the second command stamps "[2]".
                    Dim KS_Reihenfolge_Counter As Integer = 0
                    ' Set to "OK" once a line falls below the level of the range's first line; the
                    ' scan then ends after that line has been fully handled.
                    Dim RPS_End_Ok As String = ""
                    Dim LastEbene As Integer = 0
                    ' ReferencePoints is shared and recreated per system, so the records written
                    ' after the scan only contain this system's elements.
                    ReferencePoints = New List(Of BestfitElementDefinition)

                    Dim Merkstring As String = ""
                    Dim Loop_BS_Start As String = ""
                    Dim Loop_BS_End As String = ""
                    Dim Loop_BS_Step As String = ""
                    Dim Loop_BS_BreakCondition As String = ""
                    ' These positions come from InStr and are 1-based; 0 means the character was
                    ' not found.
                    Dim Position_loop_binary_open As Integer = 0
                    Dim Position_loop_binary_close As Integer = 0
                    Dim Position_loop_end_bracket_close As Integer = 0
                    Dim tmp_RotVector_Dimension As String = ""
                    Dim tmp_RotVectorString As String = ""
                    Dim tmpString_PCS_Rot_With_Coord As String = ""
                    Dim Merkstring_segment As String

                    'Now search any calculated entries at the level of the CS/KS name
                    For z As Integer = 0 To Insp_Measurement.Count - 1
                        ' "#" characters are removed and the text is trimmed before any keyword
                        ' comparison, so matches ignore those markers and surrounding spaces.
                        Merkstring = Trim(Insp_Measurement.Item(z).Text.Replace("#", ""))
                        ' Matches the exact line "identifier: '<name>'" case-insensitively, e.g.
                        ' KS_Name "KS1" matches "Identifier: 'ks1'"; this opens the loop search
                        ' and records the identifier's level as the lower bound.
                        If LCase(Merkstring) = ("identifier: '" & LCase(KS_Name)) & "'" Then
                            PCS_rotation_with_coord_Schleife_OK = "J"
                            LastEbene = Val(Insp_Measurement.Item(z).Ebene)
                        End If
                        ' Here PCS_rotation_with_coord_Schleife_OK only means that the identifier
                        ' line of this system has been found in Insp_Measurement.
                        If PCS_rotation_with_coord_Schleife_OK = "J" Then
                            Select Case LCase(Merkstring)
                                ' The loop marker switches on collection of start, end, step and
                                ' break condition until "finishloop:" is reached or the level
                                ' falls.
                                Case "loop ' ->'"
                                    Loop_is_ok = "OK"
                            End Select
                            ' A line shallower than the identifier leaves the element, which
                            ' closes both the element search and any open loop collection.
                            If Val(Insp_Measurement.Item(z).Ebene) < LastEbene Then
                                PCS_rotation_with_coord_Schleife_OK = ""
                                Loop_is_ok = ""
                            End If
                            If "OK" = Loop_is_ok Then
                                ' On "finishloop:" the collected values are copied into the
                                ' record, and Schleife is built as "start , end , step", e.g. "1 ,
                                ' 5 , 1".
                                Select Case LCase(Microsoft.VisualBasic.Left(Merkstring, 11))
                                    Case "finishloop:"
                                        KS_Einzeln.Schleife_Start = Loop_BS_Start
                                        KS_Einzeln.Schleife_End = Loop_BS_End
                                        KS_Einzeln.Schleife_Step = Loop_BS_Step
                                        KS_Einzeln.SchleifenAbbruchBedingung = Loop_BS_BreakCondition
                                        KS_Einzeln.Schleife = Loop_BS_Start & " , " & Loop_BS_End & " , " & Loop_BS_Step
                                        Loop_is_ok = ""
                                End Select
                                Select Case LCase(Microsoft.VisualBasic.Left(Merkstring, 20))
                                    Case "breakcondition ' ->'"
                                        ' The search starts at position 21, just past the
                                        ' 20-character prefix, so the prefix's own quotes are
                                        ' skipped; for "breakcondition ' ->' 'i > 3')" the quotes
                                        ' are found at 22 and 28, giving "i > 3".
                                        Position_loop_binary_open = InStr(21, Merkstring, "'")
                                        Position_loop_binary_close = InStr(Position_loop_binary_open + 1, Merkstring, "'")
                                        If Position_loop_binary_close > Position_loop_binary_open Then
                                            ' When the condition closes on the same line it is
                                            ' written to the record at once, in addition to being
                                            ' kept for "finishloop:".
                                            KS_Einzeln.SchleifenAbbruchBedingung = Mid(Merkstring, Position_loop_binary_open + 1, Position_loop_binary_close - Position_loop_binary_open - 1)
                                        End If
                                        If Position_loop_binary_open > 0 Then
                                            If Position_loop_binary_close > Position_loop_binary_open Then
                                                Loop_BS_BreakCondition = Mid(Merkstring, Position_loop_binary_open + 1, Position_loop_binary_close - Position_loop_binary_open - 1)
                                            Else
                                                ' With no closing quote the condition continues on
                                                ' up to ten following lines, joined without
                                                ' separators, until a line containing a quote; ")"
                                                ' is removed from that last piece, and z is advanced
                                                ' so the outer loop resumes after the consumed
                                                ' lines.
                                                Loop_BS_BreakCondition = Mid(Merkstring, Position_loop_binary_open + 1)
                                                For y As Integer = 1 To 10
                                                    z = z + 1
                                                    Merkstring = Trim(Insp_Measurement.Item(z).Text.Replace("#", ""))
                                                    Position_loop_binary_close = InStr(Merkstring, "'")
                                                    If Position_loop_binary_close > 0 Then
                                                        Loop_BS_BreakCondition = Loop_BS_BreakCondition & Left(Merkstring, Position_loop_binary_close - 1).Replace(")", "")
                                                        Exit For
                                                    Else
                                                        Loop_BS_BreakCondition = Loop_BS_BreakCondition & Merkstring
                                                    End If
                                                Next
                                            End If
                                        End If
                                End Select

                                ' "start:" is 6 characters, so the value begins at position 7 and
                                ' ends before ")": "start: 1)" has ")" at 9, and Mid(7, 2) gives "
                                ' 1", trimmed to "1".
                                Select Case LCase(Microsoft.VisualBasic.Left(Merkstring, 6))
                                    Case "start:"
                                        Position_loop_end_bracket_close = InStr(Merkstring, ")")
                                        If Position_loop_end_bracket_close > 0 Then
                                            Loop_BS_Start = Trim(Mid(Merkstring, 7, Position_loop_end_bracket_close - 7))
                                        Else
                                            Loop_BS_Start = Trim(Mid(Merkstring, 7))
                                        End If
                                End Select

                                ' Same extraction for "end:", with the value starting at position
                                ' 5.
                                Select Case LCase(Microsoft.VisualBasic.Left(Merkstring, 4))
                                    Case "end:"
                                        Position_loop_end_bracket_close = InStr(Merkstring, ")")
                                        If Position_loop_end_bracket_close > 0 Then
                                            Loop_BS_End = Trim(Mid(Merkstring, 5, Position_loop_end_bracket_close - 5))
                                        Else
                                            Loop_BS_End = Trim(Mid(Merkstring, 5))
                                        End If
                                End Select
                                ' Same extraction for "step:", with the value starting at position
                                ' 6.
                                Select Case LCase(Microsoft.VisualBasic.Left(Merkstring, 5))
                                    Case "step:"
                                        Position_loop_end_bracket_close = InStr(Merkstring, ")")
                                        If Position_loop_end_bracket_close > 0 Then
                                            Loop_BS_Step = Trim(Mid(Merkstring, 6, Position_loop_end_bracket_close - 6))
                                        Else
                                            Loop_BS_Step = Trim(Mid(Merkstring, 6))
                                        End If
                                End Select

                            End If
                        End If
                    Next

                    ' The second pass repeats the loop search on Insp_MeasElements; the Loop_BS_*
                    ' values and Loop_is_ok carry over from the first pass, so a "finishloop:"
                    ' found here overwrites what the first pass stored.
                    Merkstring_segment = ""
                    'Now search any calculated entries below the element of the CS/KS name
                    For z As Integer = 0 To Insp_MeasElements.Count - 1
                        Merkstring_segment = Trim(Insp_MeasElements.Item(z).Text.Replace("#", ""))
                        If LCase(Merkstring_segment) = ("identifier: '" & LCase(KS_Name)) & "'" Then
                            ' In this pass PCS_rotation_with_coord_RotAxis_is_ok serves as the
                            ' "identifier found" flag; it is not read again after this loop.
                            PCS_rotation_with_coord_RotAxis_is_ok = "J"
                            LastEbene = Val(Insp_MeasElements.Item(z).Ebene)
                        End If
                        If PCS_rotation_with_coord_RotAxis_is_ok = "J" Then
                            Select Case LCase(Merkstring_segment)
                                Case "loop ' ->'"
                                    Loop_is_ok = "OK"
                            End Select
                            If Val(Insp_MeasElements.Item(z).Ebene) < LastEbene Then
                                PCS_rotation_with_coord_RotAxis_is_ok = ""
                                Loop_is_ok = ""
                            End If
                            If "OK" = Loop_is_ok Then
                                Select Case LCase(Microsoft.VisualBasic.Left(Merkstring_segment, 11))
                                    Case "finishloop:"
                                        KS_Einzeln.Schleife_Start = Loop_BS_Start
                                        KS_Einzeln.Schleife_End = Loop_BS_End
                                        KS_Einzeln.Schleife_Step = Loop_BS_Step
                                        KS_Einzeln.SchleifenAbbruchBedingung = Loop_BS_BreakCondition
                                        KS_Einzeln.Schleife = Loop_BS_Start & " , " & Loop_BS_End & " , " & Loop_BS_Step
                                        Loop_is_ok = ""
                                End Select
                                Select Case LCase(Microsoft.VisualBasic.Left(Merkstring_segment, 20))
                                    Case "breakcondition ' ->'"
                                        ' Unlike the first pass, the condition is cleared before
                                        ' parsing, and it reaches the record only through
                                        ' "finishloop:".
                                        Loop_BS_BreakCondition = ""
                                        Position_loop_binary_open = InStr(21, Merkstring_segment, "'")
                                        Position_loop_binary_close = InStr(Position_loop_binary_open + 1, Merkstring_segment, "'")
                                        If Position_loop_binary_open > 0 Then
                                            If Position_loop_binary_close > Position_loop_binary_open Then
                                                Loop_BS_BreakCondition = Mid(Merkstring_segment, Position_loop_binary_open + 1, Position_loop_binary_close - Position_loop_binary_open - 1)
                                            Else
                                                Loop_BS_BreakCondition = Mid(Merkstring_segment, Position_loop_binary_open + 1)
                                                For y As Integer = 1 To 10
                                                    z = z + 1
                                                    Merkstring_segment = Trim(Insp_MeasElements.Item(z).Text.Replace("#", ""))
                                                    Position_loop_binary_close = InStr(Merkstring_segment, "'")
                                                    If Position_loop_binary_close > 0 Then
                                                        Loop_BS_BreakCondition = Loop_BS_BreakCondition & Left(Merkstring_segment, Position_loop_binary_close - 1).Replace(")", "")
                                                        Exit For
                                                    Else
                                                        Loop_BS_BreakCondition = Loop_BS_BreakCondition & Merkstring_segment
                                                    End If
                                                Next
                                            End If
                                        End If
                                End Select

                                Select Case LCase(Microsoft.VisualBasic.Left(Merkstring_segment, 6))
                                    Case "start:"
                                        Position_loop_end_bracket_close = InStr(Merkstring_segment, ")")
                                        If Position_loop_end_bracket_close > 0 Then
                                            Loop_BS_Start = Trim(Mid(Merkstring_segment, 7, Position_loop_end_bracket_close - 7))
                                        Else
                                            Loop_BS_Start = Trim(Mid(Merkstring_segment, 7))
                                        End If
                                End Select

                                Select Case LCase(Microsoft.VisualBasic.Left(Merkstring_segment, 4))
                                    Case "end:"
                                        Position_loop_end_bracket_close = InStr(Merkstring_segment, ")")
                                        If Position_loop_end_bracket_close > 0 Then
                                            Loop_BS_End = Trim(Mid(Merkstring_segment, 5, Position_loop_end_bracket_close - 5))
                                        Else
                                            Loop_BS_End = Trim(Mid(Merkstring_segment, 5))
                                        End If
                                End Select
                                Select Case LCase(Microsoft.VisualBasic.Left(Merkstring_segment, 5))
                                    Case "step:"
                                        Position_loop_end_bracket_close = InStr(Merkstring_segment, ")")
                                        If Position_loop_end_bracket_close > 0 Then
                                            Loop_BS_Step = Trim(Mid(Merkstring_segment, 6, Position_loop_end_bracket_close - 6))
                                        Else
                                            Loop_BS_Step = Trim(Mid(Merkstring_segment, 6))
                                        End If
                                End Select

                            End If
                        End If
                    Next


                    'Now search if PCS are defined
                    Dim tmp_Level_of_PCS_to_evaluate_its_identifier As Integer = 0
                    ' At most one of these three flags is "OK" at a time: each omdefpcs* line
                    ' turns on its own flag and clears the other two, so the last PCS command
                    ' decides how the following lines are read.
                    Dim PCS_Displacement_is_ok As String = ""
                    Dim PCS_Rotation_is_ok As String = ""
                    Dim PCS_Rotation_with_Coord_is_ok As String = ""
                    ' tmp_OMDefinePCS_Flag_is_Ok keeps only the first comment of the range;
                    ' tmp_OMDefinePCS_Flag_is_Ok_2 keeps only the first identifier after each
                    ' "rotationplane:".
                    Dim tmp_OMDefinePCS_Flag_is_Ok As Boolean = False
                    Dim tmp_OMDefinePCS_Flag_is_Ok_2 As Boolean = False
                    tmpString_PCS_Rot_With_Coord = ""


                    ' The level of the range's first line is the floor; the scan ends at the first
                    ' line that lies below it.
                    tmp_Level_of_PCS_to_evaluate_its_identifier = Val(Insp_ConstructedGeo.Item(Val(MMStart)).Ebene)  'Start
                    ' The range is inclusive, and several branches advance z themselves to consume
                    ' value lines, so those lines are not seen again by the other checks.
                    For z As Double = Val(MMStart) To Val(MMEnd)
                        Merkstring = Trim(Insp_ConstructedGeo.Item(z).Text.Replace("#", ""))
                        Select Case LCase(Trim(Merkstring))
                            ' These keywords only open capture sections: "rotationspace:" for the
                            ' Prim identifier, "rotationplane:" for Sek (via the Coord1 flag), and
                            ' the translation keywords for Terz_X/Y/Z.
                            Case "rotationspace:"
                                PCS_rotation_alone_is_ok = "OK"
                            Case "rotationplane:"
                                PCS_rotation_with_coord_Coord1_is_ok = "OK"
                                tmp_OMDefinePCS_Flag_is_Ok_2 = False
                            Case "translationx:"
                                PCS_Translation_X_is_ok = "OK"
                            Case "translationy:"
                                PCS_Translation_Y_is_ok = "OK"
                            Case "translationz:"
                                PCS_Translation_Z_is_ok = "OK"
                            ' Each of the three PCS command kinds takes the next sequence number,
                            ' and Max follows the counter so that it always equals the number of
                            ' commands seen.
                            Case "omdefpcsrotationwithcoord"
                                KS_Reihenfolge_Counter = KS_Reihenfolge_Counter + 1
                                KS_Reihenfolge.Max = KS_Reihenfolge_Counter
                                PCS_Rotation_is_ok = ""
                                PCS_Displacement_is_ok = ""
                                PCS_Rotation_with_Coord_is_ok = "OK"

                            Case "omdefpcsdisplacement"
                                KS_Reihenfolge_Counter = KS_Reihenfolge_Counter + 1
                                KS_Reihenfolge.Max = KS_Reihenfolge_Counter
                                PCS_Rotation_is_ok = ""
                                PCS_Displacement_is_ok = "OK"
                                PCS_Rotation_with_Coord_is_ok = ""

                            Case "omdefpcsrotation"
                                KS_Reihenfolge_Counter = KS_Reihenfolge_Counter + 1
                                KS_Reihenfolge.Max = KS_Reihenfolge_Counter
                                PCS_Rotation_is_ok = "OK"
                                PCS_Displacement_is_ok = ""
                                PCS_Rotation_with_Coord_is_ok = ""

                            ' The base-system name is only captured for systems whose key ends in
                            ' "-start" or "-bs", compared in lower case, e.g. "Part-BS"; the
                            ' Coord2 flag carries that state.
                            Case "omdefinebasesystem"
                                PCS_Rotation_is_ok = ""
                                PCS_Displacement_is_ok = ""
                                If LCase(Right(KS_Name, 6)) = "-start" Or LCase(Right(KS_Name, 3)) = "-bs" Then
                                    PCS_rotation_with_coord_Coord2_is_ok = "OK"
                                End If
                        End Select

                        ' This only marks the end; the current line still passes through every
                        ' check below before the loop exits.
                        If Val(Insp_ConstructedGeo.Item(z).Ebene) < tmp_Level_of_PCS_to_evaluate_its_identifier Then
                            RPS_End_Ok = "OK"
                        End If
                        ' Each matching line sets the type, so the last type keyword in the range
                        ' wins.
                        Select Case LCase(Trim(Merkstring))
                            Case "omdefinepcs"
                                KS_Einzeln.Typ = "PCS"
                            Case "omdefinerps"
                                KS_Einzeln.Typ = "RPS"
                            Case "omdefinefit3d"
                                KS_Einzeln.Typ = "FIT3D"
                            Case "omdefinefitfromcurve"
                                KS_Einzeln.Typ = "FITCURVE"
                            Case "omdefinefitmulticurve"
                                KS_Einzeln.Typ = "FITMULTICURVE"
                            Case "omdefinep6"
                                KS_Einzeln.Typ = "P6"
                            Case "omdefinefit3dtonominalgeometry"
                                KS_Einzeln.Typ = "3DTONOMINALGEOMETRY"
                        End Select

                        Select Case LCase(Microsoft.VisualBasic.Left(Merkstring, 19))
                            ' The 19-character prefix is cut off and ")" removed, so
                            ' "cncbasesystem ' ->' abc)" keeps " abc" with its leading space.
                            Case "cncbasesystem ' ->'"
                                KS_Einzeln.RunModeCNC = Mid(Merkstring, 20).Replace(")", "")
                        End Select

                        Select Case LCase(Microsoft.VisualBasic.Left(Merkstring, 22))
                            ' Same extraction with a 22-character prefix for the manual run mode.
                            Case "manualbasesystem ' ->'"
                                KS_Einzeln.RunModeMAN = Mid(Merkstring, 23).Replace(")", "")
                        End Select

                        Select Case LCase(Trim(Merkstring))                                                'überprüfen auf OMCurveFeature
                            ' A curve feature opens a reference point that only captures its
                            ' identifier; its level is kept so a shallower line can close it.
                            Case "omcurvefeature"
                                RPS_TEMP = New BestfitElementDefinition
                                RPS_Auswertung_is_ok = "OK"                                                 'Fit aktiv
                                RPS_Auswertung_If_loop = Insp_ConstructedGeo.Item(z).Ebene
                        End Select

                        If RPS_Auswertung_is_ok = "OK" Then
                            ' Clearing the flag here does not leave the enclosing If, so the add
                            ' just below still runs for the same closing line.
                            If Val(Insp_ConstructedGeo.Item(z).Ebene) < Val(RPS_Auswertung_If_loop) Then RPS_Auswertung_is_ok = ""
                            Select Case LCase(Microsoft.VisualBasic.Left(Merkstring, 13))
                                Case "identifier: '"
                                    ' Mid(s, 14, Len - 14) drops the 13-character prefix and the
                                    ' closing quote: "identifier: 'P1'" has length 16 and gives
                                    ' Mid(14, 2) = "P1".
                                    RPS_TEMP.BestfitElement = Mid(Merkstring, 14, Len(Merkstring) - 14)
                            End Select
                            ' The element is added only when a shallower line arrives; an element
                            ' still open when the scan ends is not added.
                            If Insp_ConstructedGeo.Item(z).Ebene < RPS_Auswertung_If_loop Then
                                ReferencePoints.Add(RPS_TEMP)
                                RPS_TEMP = Nothing
                                RPS_Auswertung_is_ok = ""
                            End If
                        End If

                        ' Translation and rotation values sit two lines below their keyword; after
                        ' ")" is removed the line is split on spaces, and tokens 1 to 3 become X,
                        ' Y and Z, so at least four tokens are needed.
                        Select Case LCase(Merkstring)
                            Case "trans:"
                                z = z + 2
                                Merkstring = Trim(Insp_ConstructedGeo.Item(z).Text.Replace("#", "").Replace(")", ""))
                                Dim splitArray() As String = Merkstring.Split(Chr(32))
                                If splitArray.Count >= 4 Then
                                    KS_Einzeln.Trans_X = Trim(splitArray(1))
                                    KS_Einzeln.Trans_Y = Trim(splitArray(2))
                                    KS_Einzeln.Trans_Z = Trim(splitArray(3))
                                End If
                            Case "rot:"
                                z = z + 2
                                Merkstring = Trim(Insp_ConstructedGeo.Item(z).Text.Replace("#", "").Replace(")", ""))
                                Dim splitArray() As String = Merkstring.Split(Chr(32))
                                If splitArray.Count >= 4 Then
                                    KS_Einzeln.Rot_X = Trim(splitArray(1))
                                    KS_Einzeln.Rot_Y = Trim(splitArray(2))
                                    KS_Einzeln.Rot_Z = Trim(splitArray(3))
                                End If
                        End Select


                        ' The text after the 13-character prefix, without ")", becomes the fit
                        ' search distance.
                        Select Case LCase(Microsoft.VisualBasic.Left(Merkstring, 13))
                            Case "maxdist ' ->'"
                                KS_Einzeln.SearchDistanceForFit = Trim(Mid(Merkstring, 14).Replace(")", ""))
                        End Select

                        ' The text after the 15-character prefix, without ")", becomes the number
                        ' of fit points.
                        Select Case LCase(Microsoft.VisualBasic.Left(Merkstring, 15))
                            Case "modpoints ' ->'"
                                KS_Einzeln.NoOfPointsForFit = Trim(Mid(Merkstring, 16).Replace(")", ""))
                        End Select


                        Select Case LCase(Trim(Merkstring))
                            ' A bestfit element opens a reference point that gathers identifier,
                            ' reference element, nominal values and the three par values until a
                            ' shallower line adds it.
                            Case "omgeobestfitelement"
                                RPS_TEMP = New BestfitElementDefinition
                                RPS_Element_Auswertung_is_ok = "OK"                                        'Fit aktiv
                                RPS_Element_Auswertung_If_loop = Insp_ConstructedGeo.Item(z).Ebene
                        End Select

                        If RPS_Element_Auswertung_is_ok = "OK" Then
                            If Val(Insp_ConstructedGeo.Item(z).Ebene) < Val(RPS_Element_Auswertung_If_loop) Then RPS_Element_Auswertung_is_ok = ""
                            Select Case LCase(Microsoft.VisualBasic.Left(Merkstring, 13))
                                Case "identifier: '"
                                    RPS_TEMP.BestfitElement = Mid(Merkstring, 14, Len(Merkstring) - 14)
                            End Select

                            Select Case LCase(Microsoft.VisualBasic.Left(Merkstring, 11))
                                Case "element1: '"
                                    ' "element1: '" is 11 characters, so Mid(12, Len - 12) keeps
                                    ' the quoted name without its closing quote.
                                    RPS_TEMP.Bezug = Mid(Merkstring, 12, Len(Merkstring) - 12)
                            End Select

                            Select Case LCase(Microsoft.VisualBasic.Left(Merkstring, 9))
                                Case "nominalx:"
                                    ' Nominal values pass through WertFilter_d and are stored as
                                    ' text; xpar/ypar/zpar below are kept as raw trimmed text.
                                    RPS_TEMP.SollX = CStr(WertFilter_d(Mid(Merkstring, 10)))
                                Case "nominaly:"
                                    RPS_TEMP.SollY = CStr(WertFilter_d(Mid(Merkstring, 10)))
                                Case "nominalz:"
                                    RPS_TEMP.SollZ = CStr(WertFilter_d(Mid(Merkstring, 10)))
                            End Select

                            Select Case LCase(Microsoft.VisualBasic.Left(Merkstring, 5))
                                Case "xpar:"
                                    RPS_TEMP.X_ = Trim(Mid(Merkstring, 6))
                                Case "ypar:"
                                    RPS_TEMP.Y_ = Trim(Mid(Merkstring, 6))
                                Case "zpar:"
                                    RPS_TEMP.Z_ = Trim(Mid(Merkstring, 6))
                            End Select
                            If Insp_ConstructedGeo.Item(z).Ebene < RPS_Element_Auswertung_If_loop Then
                                ReferencePoints.Add(RPS_TEMP)
                                RPS_TEMP = Nothing
                                RPS_Element_Auswertung_is_ok = ""
                            End If
                        End If

                        ' Only 19 characters are compared, so "rpsasfreeform: false" matches
                        ' through its prefix "fals"; the shared evaluation kind is overwritten by
                        ' each match.
                        Select Case LCase(Microsoft.VisualBasic.Left(Merkstring, 19))
                            Case "rpsasfreeform: fals"
                                ReferencePointSet.AuswerteArt = "RPS 321"
                            Case "rpsasfreeform: true"
                                ReferencePointSet.AuswerteArt = "RPS Freeform"
                        End Select


                        Select Case LCase(Trim(Merkstring))
                            ' A link element opens a reference point that only captures its
                            ' identifier, closed in the same way as the other two kinds.
                            Case "omgeolinkelement"
                                RPS_TEMP = New BestfitElementDefinition
                                RPS_Length_is_ok = "OK"                                                    'Fit aktiv
                                RPS_Length_Auswertung_If_loop = Insp_ConstructedGeo.Item(z).Ebene
                        End Select

                        If RPS_Length_is_ok = "OK" Then
                            If Val(Insp_ConstructedGeo.Item(z).Ebene) < Val(RPS_Length_Auswertung_If_loop) Then RPS_Length_is_ok = ""
                            Select Case LCase(Microsoft.VisualBasic.Left(Merkstring, 13))
                                Case "identifier: '"
                                    RPS_TEMP.BestfitElement = Mid(Merkstring, 14, Len(Merkstring) - 14)
                            End Select

                            If Insp_ConstructedGeo.Item(z).Ebene < RPS_Length_Auswertung_If_loop Then
                                ReferencePoints.Add(RPS_TEMP)
                                RPS_TEMP = Nothing
                                RPS_Length_is_ok = ""
                            End If
                        End If


                        ' This repeats the earlier trans:/rot: handling on the current text; since
                        ' the earlier branch already replaced the text with the value line, it
                        ' fires again only if that line is itself "trans:" or "rot:".
                        Select Case LCase(Merkstring)
                            Case "trans:"
                                z = z + 2
                                Merkstring = Trim(Insp_ConstructedGeo.Item(z).Text.Replace("#", "").Replace(")", ""))
                                Dim splitArray() As String = Merkstring.Split(Chr(32))
                                If splitArray.Count >= 4 Then
                                    KS_Einzeln.Trans_X = Trim(splitArray(1))
                                    KS_Einzeln.Trans_Y = Trim(splitArray(2))
                                    KS_Einzeln.Trans_Z = Trim(splitArray(3))
                                End If
                            Case "rot:"
                                z = z + 2
                                Merkstring = Trim(Insp_ConstructedGeo.Item(z).Text.Replace("#", "").Replace(")", ""))
                                Dim splitArray() As String = Merkstring.Split(Chr(32))
                                If splitArray.Count >= 4 Then
                                    KS_Einzeln.Rot_X = Trim(splitArray(1))
                                    KS_Einzeln.Rot_Y = Trim(splitArray(2))
                                    KS_Einzeln.Rot_Z = Trim(splitArray(3))
                                End If
                        End Select


                        ' A new KS_LastSpecial starts for each special-functions section; the
                        ' following line is skipped, and every line deeper than the keyword counts
                        ' as inside the section.
                        Select Case LCase(Trim(Merkstring))
                            Case "specialfunctions:"
                                KS_LastSpecial = New KS_Special_DEF
                                PCS_rotation_with_coord_at_level = Insp_ConstructedGeo.Item(z).Ebene + 1
                                z = z + 1
                            ' Marks the level of the rotation-with-coordinate command so that its
                            ' axis, coord and rotation lines can be recognised inside a
                            ' special-functions section.
                            Case "omdefpcsrotationwithcoord"
                                Level_BS_StartKS = Insp_ConstructedGeo.Item(z).Ebene
                        End Select

                        ' Offsets inside special functions come from the text after the
                        ' 13-character "translationX:" prefix, unfiltered.
                        If PCS_rotation_with_coord_at_level > 0 Then
                            Select Case LCase(Microsoft.VisualBasic.Left(Merkstring, 13))
                                Case "translationx:"
                                    KS_LastSpecial.Offset_X = Trim(Mid(Merkstring, 14))
                                Case "translationy:"
                                    KS_LastSpecial.Offset_Y = Trim(Mid(Merkstring, 14))
                                Case "translationz:"
                                    KS_LastSpecial.Offset_Z = Trim(Mid(Merkstring, 14))
                            End Select

                            ' Sub-parameters are parsed as "keyword value" after ")" is removed;
                            ' an "axis:" line also stores the current PCS sequence number in the
                            ' Index list, which ties the four parallel values to their command.
                            If Level_BS_StartKS > 0 Then
                                Merkstring = Trim(Merkstring.Replace(")", ""))
                                Dim tmpArray As String() = Split(Merkstring, " ")
                                If tmpArray.Count >= 2 Then
                                    Select Case LCase(tmpArray(0))                 'first command
                                        Case "axis:"
                                            KS_LastSpecial.OMDefPCSRotationWithCoord_RotAxis = Trim(tmpArray(1))
                                            KS_Einzeln.OMDefPCSRotationWithCoord_RotAxis_List.Add(KS_LastSpecial.OMDefPCSRotationWithCoord_RotAxis)
                                            KS_Einzeln.OMDefPCSRotationWithCoord_Index_List.Add(KS_Reihenfolge_Counter)
                                        Case "coordfirst:"
                                            KS_LastSpecial.OMDefPCSRotationWithCoord_Coord1 = Trim(tmpArray(1))
                                            KS_Einzeln.OMDefPCSRotationWithCoord_Coord1_List.Add(KS_LastSpecial.OMDefPCSRotationWithCoord_Coord1)
                                        Case "coordsecond:"
                                            KS_LastSpecial.OMDefPCSRotationWithCoord_Coord2 = Trim(tmpArray(1))
                                            KS_Einzeln.OMDefPCSRotationWithCoord_Coord2_List.Add(KS_LastSpecial.OMDefPCSRotationWithCoord_Coord2)
                                        Case "rotation:"
                                            KS_LastSpecial.OMDefPCSRotationWithCoord_RotAngle = Trim(tmpArray(1))
                                            KS_Einzeln.OMDefPCSRotationWithCoord_RotAngle_List.Add(KS_LastSpecial.OMDefPCSRotationWithCoord_RotAngle)
                                    End Select
                                End If

                                ' A line above the command's level ends the sub-parameter parsing
                                ' and resets the marker to -1.
                                If Insp_ConstructedGeo.Item(z).Ebene < Level_BS_StartKS Then
                                    Level_BS_StartKS = -1
                                End If
                            End If
                            ' Leaving the special-functions depth turns off offset and
                            ' sub-parameter parsing until the next "specialfunctions:".
                            If Insp_ConstructedGeo.Item(z).Ebene < PCS_rotation_with_coord_at_level Then
                                PCS_rotation_with_coord_at_level = -1
                            End If
                        End If


                        Select Case LCase(Trim(Merkstring))
                            Case "planarfunction:"
                                ' The planar function value is the whole next line.
                                z = z + 1
                                Merkstring = Trim(Insp_ConstructedGeo.Item(z).Text.Replace("#", ""))
                                KS_LastSpecial.PlanarFunction = Merkstring
                            ' Up to ten following lines are searched for one that starts with
                            ' "point" and has at least three tokens; tokens 1 and 2 become the two
                            ' points, and z stays on the last line read.
                            Case "rotationoriginline:"
                                For y As Integer = 1 To 10
                                    z = z + 1
                                    Merkstring = Trim(Insp_ConstructedGeo.Item(z).Text.Replace("#", "").Replace(")", ""))
                                    Dim splitArray() As String = Split(Merkstring, " ")
                                    If splitArray.Count >= 3 Then
                                        Select Case LCase(splitArray(0))
                                            Case "point"
                                                KS_LastSpecial.PlanarFunction_RotOriginLinePoint1 = Trim(splitArray(1))
                                                KS_LastSpecial.PlanarFunction_RotOriginLinePoint2 = Trim(splitArray(2))
                                                Exit For
                                        End Select
                                    End If
                                Next
                            ' Same search as above, storing the two points of the
                            ' identical-deviation rotation.
                            Case "rotationidenticaldev:"
                                For y As Integer = 1 To 10
                                    z = z + 1
                                    Merkstring = Trim(Insp_ConstructedGeo.Item(z).Text.Replace("#", "").Replace(")", ""))
                                    Dim splitArray() As String = Split(Merkstring, " ")
                                    If splitArray.Count >= 3 Then
                                        Select Case LCase(splitArray(0))
                                            Case "point"
                                                KS_LastSpecial.PlanarFunction_RotIdenticalDevPoint1 = Trim(splitArray(1))
                                                KS_LastSpecial.PlanarFunction_RotIdenticalDevPoint2 = Trim(splitArray(2))
                                                Exit For
                                        End Select
                                    End If
                                Next
                        End Select
                        ' The text after the 17-character prefix becomes the rotation distance.
                        Select Case LCase(Microsoft.VisualBasic.Left(Merkstring, 17))
                            Case "rotationdistance:"
                                KS_LastSpecial.PlanarFunction_RotDistance = Trim(Mid(Merkstring, 18))
                        End Select
                        ' The text after the 19-character prefix, without ")", becomes the
                        ' keep-CAD-alignment value.
                        Select Case LCase(Microsoft.VisualBasic.Left(Merkstring, 19))
                            Case "keepcadorigin ' ->'"
                                KS_LastSpecial.KeepOriginalAlignmentFromCAD = Trim(Mid(Merkstring, 20)).Replace(")", "")
                        End Select

                        ' Select Case "OK" compares the constant with each flag in the order
                        ' listed, so only the first open flag consumes the line; for example,
                        ' while the Prim section is open, displacement and rotation lines are not
                        ' read.
                        Select Case "OK"
                            Case PCS_rotation_alone_is_ok
                                Select Case LCase(Microsoft.VisualBasic.Left(Merkstring, 13))
                                    Case "identifier: '"
                                        ' The first identifier closes the Prim section, and so
                                        ' does an "evaluation:" line, whose next line becomes
                                        ' Prim_Evaluation.
                                        KS_Einzeln.Prim = Mid(Merkstring, 14, Len(Merkstring) - 14)
                                        PCS_rotation_alone_is_ok = ""
                                End Select
                                Select Case LCase(Merkstring)
                                    Case "evaluation:"
                                        z = z + 1
                                        Merkstring = Trim(Insp_ConstructedGeo.Item(z).Text.Replace("#", ""))
                                        KS_Einzeln.Prim_Evaluation = Merkstring
                                        PCS_rotation_alone_is_ok = ""
                                End Select

                            Case PCS_rotation_with_coord_Coord1_is_ok
                                Select Case LCase(Microsoft.VisualBasic.Left(Merkstring, 13))
                                    Case "identifier: '"
                                        ' Only the first identifier after each "rotationplane:" is
                                        ' kept, but the section stays open until "evaluation:"
                                        ' takes the next line as Sek_Evaluation.
                                        If tmp_OMDefinePCS_Flag_is_Ok_2 = False Then
                                            KS_Einzeln.Sek = Mid(Merkstring, 14, Len(Merkstring) - 14)
                                            tmp_OMDefinePCS_Flag_is_Ok_2 = True
                                        End If
                                End Select
                                Select Case LCase(Merkstring)
                                    Case "evaluation:"
                                        z = z + 1
                                        Merkstring = Trim(Insp_ConstructedGeo.Item(z).Text.Replace("#", ""))
                                        KS_Einzeln.Sek_Evaluation = Merkstring
                                        PCS_rotation_with_coord_Coord1_is_ok = ""
                                End Select

                            Case PCS_Translation_X_is_ok
                                Select Case LCase(Microsoft.VisualBasic.Left(Merkstring, 13))
                                    Case "identifier: '"
                                        KS_Einzeln.Terz_X = Mid(Merkstring, 14, Len(Merkstring) - 14)
                                        PCS_Translation_X_is_ok = ""
                                End Select
                            Case PCS_Translation_Y_is_ok
                                Select Case LCase(Microsoft.VisualBasic.Left(Merkstring, 13))
                                    Case "identifier: '"
                                        KS_Einzeln.Terz_Y = Mid(Merkstring, 14, Len(Merkstring) - 14)
                                        PCS_Translation_Y_is_ok = ""
                                End Select
                            Case PCS_Translation_Z_is_ok
                                Select Case LCase(Microsoft.VisualBasic.Left(Merkstring, 13))
                                    Case "identifier: '"
                                        KS_Einzeln.Terz_Z = Mid(Merkstring, 14, Len(Merkstring) - 14)
                                        PCS_Translation_Z_is_ok = ""
                                End Select

                            ' Displacements take the text after the 13-character prefix and stamp
                            ' the current sequence number, e.g. counter 2 and value "5" give "5
                            ' [2]"; every value is also appended to the matching list, while the
                            ' scalar keeps the last one.
                            Case PCS_Displacement_is_ok
                                Select Case LCase(Microsoft.VisualBasic.Left(Merkstring, 13))
                                    Case "translationx:"
                                        KS_Reihenfolge.Versatz_X = KS_Reihenfolge_Counter
                                        KS_Einzeln.Versatz_X = WertFilter(Mid(Merkstring, 14, Len(Merkstring) - 13)) & " [" & Trim(CStr(Val(KS_Reihenfolge.Versatz_X))) & "]"
                                        KS_Einzeln.Versatz_X_List.Add(KS_Einzeln.Versatz_X)
                                    Case "translationy:"
                                        KS_Reihenfolge.Versatz_Y = KS_Reihenfolge_Counter
                                        KS_Einzeln.Versatz_Y = WertFilter(Mid(Merkstring, 14, Len(Merkstring) - 13)) & " [" & Trim(CStr(Val(KS_Reihenfolge.Versatz_Y))) & "]"
                                        KS_Einzeln.Versatz_Y_List.Add(KS_Einzeln.Versatz_Y)
                                    Case "translationz:"
                                        KS_Reihenfolge.Versatz_Z = KS_Reihenfolge_Counter
                                        KS_Einzeln.Versatz_Z = WertFilter(Mid(Merkstring, 14, Len(Merkstring) - 13)) & " [" & Trim(CStr(Val(KS_Reihenfolge.Versatz_Z))) & "]"
                                        KS_Einzeln.Versatz_Z_List.Add(KS_Einzeln.Versatz_Z)
                                End Select
                            Case PCS_Rotation_is_ok
                                Select Case LCase(Microsoft.VisualBasic.Left(Merkstring, 9))
                                    Case "rotation:"
                                        ' The angle is converted by WinkelAusBogenMass using the
                                        ' plan's decimal places and kept until an axis line
                                        ' consumes it.
                                        tmp_RotVector_Dimension = WinkelAusBogenMass(WertFilter(Mid(Merkstring, 10, Len(Merkstring) - 9)), Val(MeasurementPlan.Kommastellen))
                                End Select
                                Select Case LCase(Microsoft.VisualBasic.Left(Merkstring, 16))
                                    ' "rotation ' ->' '" is 16 characters long and ends on the
                                    ' opening quote, so the formula runs from position 17 up to
                                    ' the next quote.
                                    Case "rotation ' ->' '"
                                        Position_loop_binary_open = 16
                                        Position_loop_binary_close = InStr(Position_loop_binary_open + 1, Merkstring, "'")
                                        If Position_loop_binary_close > Position_loop_binary_open Then
                                            tmpString_PCS_Rot_With_Coord = Mid(Merkstring, Position_loop_binary_open + 1, Position_loop_binary_close - Position_loop_binary_open - 1)
                                        End If
                                End Select
                                Select Case LCase(Microsoft.VisualBasic.Left(Merkstring, 5))
                                    Case "axis:"
                                        ' The axis code is the filtered text after "axis:";
                                        ' setting it triggers the Select below on this same line.
                                        tmp_RotVectorString = WertFilter(Trim(Microsoft.VisualBasic.Right(Merkstring, Len(Merkstring) - 5)))
                                End Select

                                ' The axis line must come after the rotation line, because the
                                ' angle or formula held at that moment is used; codes 1, 2 and 3
                                ' map to X, Y and Z and negative codes to the minus direction. If
                                ' WinkelAusBogenMass gave "30", axis 3 with counter 1 yields "(+Z)
                                ' 30° [1]", and a formula yields "(+Z) formula:… [1]" without
                                ' updating KS_LastSpecial.
                                Select Case tmp_RotVectorString
                                    Case "1"
                                        KS_Reihenfolge.Rot_um_X = KS_Reihenfolge_Counter
                                        If Trim(tmpString_PCS_Rot_With_Coord) = "" Then
                                            KS_Einzeln.Rot_um_X = "(+X) " & tmp_RotVector_Dimension & "° [" & Trim(CStr(Val(KS_Reihenfolge.Rot_um_X))) & "]"
                                            KS_LastSpecial.Rot_um_X = tmp_RotVector_Dimension
                                        Else
                                            KS_Einzeln.Rot_um_X = "(+X) formula:" & tmpString_PCS_Rot_With_Coord & " [" & Trim(CStr(Val(KS_Reihenfolge.Rot_um_X))) & "]"
                                        End If

                                        ' Both temporaries are cleared so that the next rotation
                                        ' needs its own axis and does not inherit the formula.
                                        tmp_RotVectorString = ""
                                        tmpString_PCS_Rot_With_Coord = ""
                                    Case "2"
                                        KS_Reihenfolge.Rot_um_Y = KS_Reihenfolge_Counter
                                        If Trim(tmpString_PCS_Rot_With_Coord) = "" Then
                                            KS_Einzeln.Rot_um_Y = "(+Y) " & tmp_RotVector_Dimension & "° [" & Trim(CStr(Val(KS_Reihenfolge.Rot_um_Y))) & "]"
                                            KS_LastSpecial.Rot_um_Y = tmp_RotVector_Dimension
                                        Else
                                            KS_Einzeln.Rot_um_Y = "(+Y) formula:" & tmpString_PCS_Rot_With_Coord & " [" & Trim(CStr(Val(KS_Reihenfolge.Rot_um_Y))) & "]"
                                        End If

                                        tmp_RotVectorString = ""
                                        tmpString_PCS_Rot_With_Coord = ""
                                    Case "3"
                                        KS_Reihenfolge.Rot_um_Z = KS_Reihenfolge_Counter
                                        If Trim(tmpString_PCS_Rot_With_Coord) = "" Then
                                            KS_Einzeln.Rot_um_Z = "(+Z) " & tmp_RotVector_Dimension & "° [" & Trim(CStr(Val(KS_Reihenfolge.Rot_um_Z))) & "]"
                                            KS_LastSpecial.Rot_um_Z = tmp_RotVector_Dimension
                                        Else
                                            KS_Einzeln.Rot_um_Z = "(+Z) formula:" & tmpString_PCS_Rot_With_Coord & " [" & Trim(CStr(Val(KS_Reihenfolge.Rot_um_Z))) & "]"
                                        End If

                                        tmp_RotVectorString = ""
                                        tmpString_PCS_Rot_With_Coord = ""
                                    Case "-1"
                                        KS_Reihenfolge.Rot_um_X = KS_Reihenfolge_Counter
                                        If Trim(tmpString_PCS_Rot_With_Coord) = "" Then
                                            KS_Einzeln.Rot_um_X = "(-X) " & tmp_RotVector_Dimension & "° [" & Trim(CStr(Val(KS_Reihenfolge.Rot_um_X))) & "]"
                                            KS_LastSpecial.Rot_um_X = tmp_RotVector_Dimension
                                        Else
                                            KS_Einzeln.Rot_um_X = "(-X) formula:" & tmpString_PCS_Rot_With_Coord & " [" & Trim(CStr(Val(KS_Reihenfolge.Rot_um_X))) & "]"
                                        End If

                                        tmp_RotVectorString = ""
                                        tmpString_PCS_Rot_With_Coord = ""
                                    Case "-2"
                                        KS_Reihenfolge.Rot_um_Y = KS_Reihenfolge_Counter
                                        If Trim(tmpString_PCS_Rot_With_Coord) = "" Then
                                            KS_Einzeln.Rot_um_Y = "(-Y) " & tmp_RotVector_Dimension & "° [" & Trim(CStr(Val(KS_Reihenfolge.Rot_um_Y))) & "]"
                                            KS_LastSpecial.Rot_um_Y = tmp_RotVector_Dimension
                                        Else
                                            KS_Einzeln.Rot_um_Y = "(-Y) formula:" & tmpString_PCS_Rot_With_Coord & " [" & Trim(CStr(Val(KS_Reihenfolge.Rot_um_Y))) & "]"
                                        End If

                                        tmp_RotVectorString = ""
                                        tmpString_PCS_Rot_With_Coord = ""
                                    Case "-3"
                                        KS_Reihenfolge.Rot_um_Z = KS_Reihenfolge_Counter
                                        If Trim(tmpString_PCS_Rot_With_Coord) = "" Then
                                            KS_Einzeln.Rot_um_Z = "(-Z) " & tmp_RotVector_Dimension & "° [" & Trim(CStr(Val(KS_Reihenfolge.Rot_um_Z))) & "]"
                                            KS_LastSpecial.Rot_um_Z = tmp_RotVector_Dimension
                                        Else
                                            KS_Einzeln.Rot_um_Z = "(-Z) formula:" & tmpString_PCS_Rot_With_Coord & " [" & Trim(CStr(Val(KS_Reihenfolge.Rot_um_Z))) & "]"
                                        End If

                                        tmp_RotVectorString = ""
                                        tmpString_PCS_Rot_With_Coord = ""
                                End Select


                            Case PCS_Rotation_with_Coord_is_ok
                                ' The rotation-with-coordinate text is only built once all five
                                ' parallel lists have the same, non-zero length, i.e. axis, both
                                ' coordinates and the angle of the latest command have all been
                                ' collected.
                                Dim tmp_IndexCount As Integer = KS_Einzeln.OMDefPCSRotationWithCoord_Index_List.Count
                                Dim tmp_RoTAxisCount As Integer = KS_Einzeln.OMDefPCSRotationWithCoord_RotAxis_List.Count
                                Dim tmp_Coord1_Count As Integer = KS_Einzeln.OMDefPCSRotationWithCoord_Coord1_List.Count
                                Dim tmp_Coord2_Count As Integer = KS_Einzeln.OMDefPCSRotationWithCoord_Coord2_List.Count
                                Dim tmp_Angle_Count As Integer = KS_Einzeln.OMDefPCSRotationWithCoord_RotAngle_List.Count

                                If tmp_IndexCount > 0 And tmp_RoTAxisCount = tmp_IndexCount And tmp_Coord1_Count = tmp_IndexCount And tmp_Coord2_Count = tmp_IndexCount And tmp_Angle_Count = tmp_IndexCount Then
                                    ' The buffer keyed by the last index ensures that each command
                                    ' is formatted once; later lines in the same section do not
                                    ' overwrite it.
                                    If Puffer_for_Coordinates_derived_from_Probe_Compensation_Values.ContainsKey(KS_Einzeln.OMDefPCSRotationWithCoord_Index_List.Last) = False Then
                                        Puffer_for_Coordinates_derived_from_Probe_Compensation_Values.Add(KS_Einzeln.OMDefPCSRotationWithCoord_Index_List.Last, KS_Einzeln.OMDefPCSRotationWithCoord_Index_List.Last) 'To ensure that now new RotAxisValues will interfere the mks
                                        tmp_RotVectorString = KS_Einzeln.OMDefPCSRotationWithCoord_RotAxis_List.Last
                                        tmp_RotVector_Dimension = WinkelAusBogenMass(KS_Einzeln.OMDefPCSRotationWithCoord_RotAngle_List.Last, Val(MeasurementPlan.Kommastellen))
                                        Dim tmpString_Coord1 As String = FormatVal(KS_Einzeln.OMDefPCSRotationWithCoord_Coord1_List.Last)
                                        Dim tmpString_Coord2 As String = FormatVal(KS_Einzeln.OMDefPCSRotationWithCoord_Coord2_List.Last)
                                        KS_Reihenfolge.Rot_with_Coord = KS_Einzeln.OMDefPCSRotationWithCoord_Index_List.Last 'Last indx number is the actual number of items
                                        ' The result reads "coord1,coord2,angle° [n]", where n is
                                        ' the sequence number stored with the axis line.
                                        KS_Einzeln.Rot_WithCoord = tmpString_Coord1 & "," & tmpString_Coord2 & "," & tmp_RotVector_Dimension & "° [" & Trim(CStr(Val(KS_Reihenfolge.Rot_with_Coord))) & "]"
                                        'Now add it to (almost) each axis as well
                                        Select Case KS_LastSpecial.OMDefPCSRotationWithCoord_RotAxis
                                            Case "1"
                                                KS_Einzeln.Rot_WithCoord_um_X = " (X) " & KS_Einzeln.Rot_WithCoord
                                            Case "2"
                                                KS_Einzeln.Rot_WithCoord_um_Y = " (Y) " & KS_Einzeln.Rot_WithCoord
                                            Case "3"
                                                KS_Einzeln.Rot_WithCoord_um_Z = " (Z) " & KS_Einzeln.Rot_WithCoord
                                            Case "-1"
                                                KS_Einzeln.Rot_WithCoord_um_X = " (-X) " & KS_Einzeln.Rot_WithCoord
                                            Case "-2"
                                                KS_Einzeln.Rot_WithCoord_um_Y = " (-Y) " & KS_Einzeln.Rot_WithCoord
                                            Case "-3"
                                                KS_Einzeln.Rot_WithCoord_um_Z = " (-Z) " & KS_Einzeln.Rot_WithCoord
                                        End Select


                                    End If
                                End If

                            ' The base-system name passes through TextFilter and replaces
                            ' KS_Sub_Name; the classification follows the key's suffix, with "-bs"
                            ' checked last so it wins when both apply.
                            Case PCS_rotation_with_coord_Coord2_is_ok
                                Select Case LCase(Microsoft.VisualBasic.Left(Merkstring, 19))
                                    Case "nameofbasesystem: '"
                                        Loop_Koordinatensystem = "Coordinatesystem"
                                        KS_Sub_Name = TextFilter(Merkstring)
                                        If LCase(Microsoft.VisualBasic.Right(KS_Name, 6)) = "-start" Then Loop_Koordinatensystem = "Startingsystem"
                                        If LCase(Microsoft.VisualBasic.Right(KS_Name, 3)) = "-bs" Then Loop_Koordinatensystem = "Basissystem"
                                        PCS_rotation_with_coord_Coord2_is_ok = ""
                                End Select

                        End Select


                        Select Case LCase(Microsoft.VisualBasic.Left(Merkstring, 23))
                            Case "referencesystem ' ->' '"
                                ' Right(Len - 22) keeps the text from the last quote of the prefix
                                ' on, and TextFilter extracts the reference system name from it.
                                KS_Einzeln.Bezug = TextFilter(Microsoft.VisualBasic.Right(Merkstring, Len(Merkstring) - 22))
                        End Select

                        Select Case LCase(Microsoft.VisualBasic.Left(Merkstring, 9))
                            Case "primaxis:"
                                ' The text after "primaxis:" is kept untrimmed; the mapping below
                                ' trims it before comparing.
                                KS_Einzeln.Achse1 = Microsoft.VisualBasic.Right(Trim(Merkstring), Len(Trim(Merkstring)) - 9)
                        End Select

                        Select Case LCase(Microsoft.VisualBasic.Left(Merkstring, 11))
                            Case "secondaxis:"
                                KS_Einzeln.Achse2 = Microsoft.VisualBasic.Right(Trim(Merkstring), Len(Trim(Merkstring)) - 11)
                        End Select


                        ' Numeric axis codes become letters, e.g. " -2" becomes "-Y"; a value that
                        ' is already a letter matches no case, so repeating this on every line
                        ' leaves it unchanged.
                        Select Case Trim(KS_Einzeln.Achse1)
                            Case "1"
                                KS_Einzeln.Achse1 = "X"
                            Case "2"
                                KS_Einzeln.Achse1 = "Y"
                            Case "3"
                                KS_Einzeln.Achse1 = "Z"
                            Case "-1"
                                KS_Einzeln.Achse1 = "-X"
                            Case "-2"
                                KS_Einzeln.Achse1 = "-Y"
                            Case "-3"
                                KS_Einzeln.Achse1 = "-Z"
                        End Select

                        Select Case Trim(KS_Einzeln.Achse2)
                            Case "1"
                                KS_Einzeln.Achse2 = "X"
                            Case "2"
                                KS_Einzeln.Achse2 = "Y"
                            Case "3"
                                KS_Einzeln.Achse2 = "Z"
                            Case "-1"
                                KS_Einzeln.Achse2 = "-X"
                            Case "-2"
                                KS_Einzeln.Achse2 = "-Y"
                            Case "-3"
                                KS_Einzeln.Achse2 = "-Z"
                        End Select

                        ' Only the first "comment:" line of the range is stored; text between its
                        ' quotes becomes one entry, and an unclosed comment adds each following
                        ' line as a separate entry until a line with a quote, bounded by MMEnd +
                        ' 10.
                        If tmp_OMDefinePCS_Flag_is_Ok = False Then
                            Select Case LCase(Microsoft.VisualBasic.Left(Merkstring, 8))
                                Case "comment:"
                                    Position_loop_binary_open = InStr(Merkstring, "'")
                                    Position_loop_binary_close = InStr(Position_loop_binary_open + 1, Merkstring, "'")
                                    If Position_loop_binary_close > Position_loop_binary_open Then
                                        KS_Einzeln.Comment.Add(Mid(Merkstring, Position_loop_binary_open + 1, Position_loop_binary_close - Position_loop_binary_open - 1))
                                    Else
                                        KS_Einzeln.Comment.Add(Mid(Merkstring, Position_loop_binary_open + 1))
                                        For y As Double = z To Val(MMEnd) + 10
                                            z = z + 1
                                            Merkstring = Trim(Insp_ConstructedGeo.Item(z).Text.Replace("#", ""))
                                            Position_loop_binary_close = InStr(Merkstring, "'")
                                            If Position_loop_binary_close > 0 Then
                                                KS_Einzeln.Comment.Add(Left(Merkstring, Position_loop_binary_close - 1))
                                                Exit For
                                            Else
                                                KS_Einzeln.Comment.Add(Merkstring)
                                            End If
                                        Next
                                    End If
                                    tmp_OMDefinePCS_Flag_is_Ok = True
                            End Select
                        End If

                        ' The exit comes after all handling, so the line that falls below the
                        ' starting level is still fully processed.
                        If "OK" = RPS_End_Ok Then Exit For
                    Next


                    'Deal with BasisSystem And it's Name
                    Merkstring = LCase(Microsoft.VisualBasic.Right(Trim(Insp_ConstructedGeo.Item(Val(MMStart) - 2).Text.Replace("#", "")), 10))
                    If Merkstring = "-bs' ' ->'" Then Loop_Koordinatensystem = "Basissystem" 'überpfrüfung für StarteBS

                    ' Suffixes of the possibly renamed KS_Sub_Name override the classification,
                    ' and "-start" is checked last, so it wins.
                    Merkstring = LCase(Microsoft.VisualBasic.Right(Trim(KS_Sub_Name), 3))
                    If Merkstring = "-bs" Then Loop_Koordinatensystem = "Basissystem"

                    If LCase(Microsoft.VisualBasic.Right(KS_Sub_Name, 6)) = "-start" Then Loop_Koordinatensystem = "Startingsystem"

                    ' The stamped displacement texts pass through BerechneCalypsoWert and are then
                    ' converted from "mm" to the plan's unit with its decimal places.
                    KS_Einzeln.Versatz_X = WandleMassEinheitEinzelwert(BerechneCalypsoWert(KS_Einzeln.Versatz_X, MeasurementPlan.Kommastellen), "mm", MeasurementPlan.MassEinheit, MeasurementPlan.Kommastellen)
                    KS_Einzeln.Versatz_Y = WandleMassEinheitEinzelwert(BerechneCalypsoWert(KS_Einzeln.Versatz_Y, MeasurementPlan.Kommastellen), "mm", MeasurementPlan.MassEinheit, MeasurementPlan.Kommastellen)
                    KS_Einzeln.Versatz_Z = WandleMassEinheitEinzelwert(BerechneCalypsoWert(KS_Einzeln.Versatz_Z, MeasurementPlan.Kommastellen), "mm", MeasurementPlan.MassEinheit, MeasurementPlan.Kommastellen)

                    ' Non-zero results are stamped with their sequence number again, e.g. "5 [2]",
                    ' after conversion.
                    If Val(KS_Einzeln.Versatz_X) <> 0 Then KS_Einzeln.Versatz_X = KS_Einzeln.Versatz_X & " [" & Trim(CStr(Val(KS_Reihenfolge.Versatz_X))) & "]"
                    If Val(KS_Einzeln.Versatz_Y) <> 0 Then KS_Einzeln.Versatz_Y = KS_Einzeln.Versatz_Y & " [" & Trim(CStr(Val(KS_Reihenfolge.Versatz_Y))) & "]"
                    If Val(KS_Einzeln.Versatz_Z) <> 0 Then KS_Einzeln.Versatz_Z = KS_Einzeln.Versatz_Z & " [" & Trim(CStr(Val(KS_Reihenfolge.Versatz_Z))) & "]"

                    ' MMNR is the possibly renamed name, while the dictionary key stays KS_Name;
                    ' when several systems are classified as base systems, the last one sets
                    ' BasisSystemName.
                    KS_Einzeln.MMNR = KS_Sub_Name
                    KS_Einzeln.Merkmal = Loop_Koordinatensystem
                    If LCase(KS_Einzeln.Merkmal) = "basissystem" Then BasisSystemName = KS_Einzeln.MMNR
                    KS_Einzeln.Special = KS_LastSpecial
                    KS_Einzeln.Reihenfolge_max = Trim(KS_Reihenfolge.Max.ToString)
                    CoordinateSystems.Add(KS_Name, KS_Einzeln)                     'Dictionary füllen

                End If

                ' Records are written only for valid ranges that collected at least one reference
                ' point; each record has 11 fields joined by character code 20, and "*" fills
                ' unused fields.
                If Val(MMStart) > 0 And Val(MMEnd) > Val(MMStart) AndAlso ReferencePoints.Count > 0 Then
                    ' The first record names the system type.
                    IoOut_69_(0) = Trim(KS_Einzeln.MMNR)
                    IoOut_69_(1) = "KS-Typ"
                    IoOut_69_(2) = KS_Einzeln.Typ
                    IoOut_69_(3) = "*"
                    IoOut_69_(4) = "*"
                    IoOut_69_(5) = "*"
                    IoOut_69_(6) = "*"
                    IoOut_69_(7) = "*"
                    IoOut_69_(8) = "*"
                    IoOut_69_(9) = "*"
                    IoOut_69_(10) = "*"
                    _outputLine69 = IoOut_69_(0) & Chr(20) & IoOut_69_(1) & Chr(20) & IoOut_69_(2) & Chr(20) & IoOut_69_(3) & Chr(20) & IoOut_69_(4) & Chr(20) & IoOut_69_(5) & Chr(20) & IoOut_69_(6) & Chr(20) & IoOut_69_(7) & Chr(20) & IoOut_69_(8) & Chr(20) & IoOut_69_(9) & Chr(20) & IoOut_69_(10)
                    ReserveWriterB.WriteLine(_outputLine69)

                    ' One record per reference point carries identifier, reference element, the
                    ' three nominal values and the three par values.
                    For y As Integer = 0 To ReferencePoints.Count - 1
                        IoOut_69_(0) = Trim(KS_Einzeln.MMNR)
                        IoOut_69_(1) = "BestfitElement"
                        IoOut_69_(2) = ReferencePoints.Item(y).BestfitElement
                        IoOut_69_(3) = ReferencePoints.Item(y).Bezug
                        IoOut_69_(4) = ReferencePoints.Item(y).SollX
                        IoOut_69_(5) = ReferencePoints.Item(y).SollY
                        IoOut_69_(6) = ReferencePoints.Item(y).SollZ
                        IoOut_69_(7) = ReferencePoints.Item(y).X_
                        IoOut_69_(8) = ReferencePoints.Item(y).Y_
                        IoOut_69_(9) = ReferencePoints.Item(y).Z_
                        IoOut_69_(10) = "*"
                        _outputLine69 = IoOut_69_(0) & Chr(20) & IoOut_69_(1) & Chr(20) & IoOut_69_(2) & Chr(20) & IoOut_69_(3) & Chr(20) & IoOut_69_(4) & Chr(20) & IoOut_69_(5) & Chr(20) & IoOut_69_(6) & Chr(20) & IoOut_69_(7) & Chr(20) & IoOut_69_(8) & Chr(20) & IoOut_69_(9) & Chr(20) & IoOut_69_(10)
                        ReserveWriterB.WriteLine(_outputLine69)
                    Next

                    ' The evaluation kind record uses the shared ReferencePointSet value, which
                    ' was reset at the start of this system.
                    IoOut_69_(0) = Trim(KS_Einzeln.MMNR)
                    IoOut_69_(1) = "AuswerteArt"
                    IoOut_69_(2) = ReferencePointSet.AuswerteArt
                    IoOut_69_(3) = "*"
                    IoOut_69_(4) = "*"
                    IoOut_69_(5) = "*"
                    IoOut_69_(6) = "*"
                    IoOut_69_(7) = "*"
                    IoOut_69_(8) = "*"
                    IoOut_69_(9) = "*"
                    IoOut_69_(10) = "*"
                    _outputLine69 = IoOut_69_(0) & Chr(20) & IoOut_69_(1) & Chr(20) & IoOut_69_(2) & Chr(20) & IoOut_69_(3) & Chr(20) & IoOut_69_(4) & Chr(20) & IoOut_69_(5) & Chr(20) & IoOut_69_(6) & Chr(20) & IoOut_69_(7) & Chr(20) & IoOut_69_(8) & Chr(20) & IoOut_69_(9) & Chr(20) & IoOut_69_(10)
                    ReserveWriterB.WriteLine(_outputLine69)

                    ' The loop record carries the break condition, then start, end and step in
                    ' fields 4 to 6.
                    IoOut_69_(0) = Trim(KS_Einzeln.MMNR)
                    IoOut_69_(1) = "Loop"
                    IoOut_69_(2) = KS_Einzeln.SchleifenAbbruchBedingung
                    IoOut_69_(3) = "*"
                    IoOut_69_(4) = KS_Einzeln.Schleife_Start
                    IoOut_69_(5) = KS_Einzeln.Schleife_End
                    IoOut_69_(6) = KS_Einzeln.Schleife_Step
                    IoOut_69_(7) = "*"
                    IoOut_69_(8) = "*"
                    IoOut_69_(9) = "*"
                    IoOut_69_(10) = "*"
                    _outputLine69 = IoOut_69_(0) & Chr(20) & IoOut_69_(1) & Chr(20) & IoOut_69_(2) & Chr(20) & IoOut_69_(3) & Chr(20) & IoOut_69_(4) & Chr(20) & IoOut_69_(5) & Chr(20) & IoOut_69_(6) & Chr(20) & IoOut_69_(7) & Chr(20) & IoOut_69_(8) & Chr(20) & IoOut_69_(9) & Chr(20) & IoOut_69_(10)
                    ReserveWriterB.WriteLine(_outputLine69)
                End If
            Next
            ' Closing the writer flushes the records and closes the file stream.
            ReserveWriterB.Close()
            Return ""
        Catch ex As Exception
            ' A failure counts as a fatal error and is logged with LangString(124), the message
            ' and the stack trace; records already added to CoordinateSystems remain, and the
            ' returned value is the empty string set at the start.
            FatalErrors += 1 : Logfile("", LangString(124) & vbCrLf & ex.Message & vbCrLf & ex.StackTrace)
            ' Both the writer and the stream are closed here when they exist, so the file is
            ' released even when the failure happens during the scan.
            If ReserveWriterB IsNot Nothing Then ReserveWriterB.Close()
            If _outputStream69 IsNot Nothing Then _outputStream69.Close()
        End Try
    End Function
End Class
