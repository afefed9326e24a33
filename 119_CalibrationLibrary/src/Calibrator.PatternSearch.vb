' Finds one named pattern definition (polar offset, rotation, 1D linear, 2D linear or position
' list) among the text lines of Insp_ConstructedGeo and copies its data into the shared Teilung
' record. Suche_TEILUNG first resets Teilung, then walks the lines once. A keyword line selects
' the pattern kind, and the lines after it are matched by prefix to fill the name, reference
' system, counts, vector, normal axis, bracket, gaps, angles, distances or position list. Several
' readers move the shared line index forward to consume the lines that follow a header. Results
' reach the caller only through Teilung; failures are counted in FatalErrors and written to the
' log.
Option Explicit On
Imports System.Math
Imports System.Runtime.InteropServices
Imports System.Windows

Imports System.Environment


Partial Public Class Calibrator

#Region "Declarations"

    ''' <summary>
    ''' Searches for the pattern whose identifier equals TeilungSuchName, ignoring case, and leaves
    ''' its data in Teilung. No return type is declared, so the function returns Object, and the
    ''' value is "" on success, on a miss and after an error alike. Callers must therefore read
    ''' Teilung, where Name is still "" when no identifier matched.
    ''' </summary>
    Private Function Suche_TEILUNG(TeilungSuchName As String)
        ' R is only ever set to "" (here, and again after the scan), so the return value carries
        ' no result.
        Dim R As Object = ""
        ' AD_NAME is the parser mode. It holds the pattern kind of the block being read and is set
        ' back to "" when that block ends or names a different pattern, which stops field parsing
        ' until the next keyword line.
        Dim AD_NAME As String = ""
        ' Every field is cleared first so that values from an earlier search cannot leak into this
        ' one. The bracket type defaults to "(" and the alignment to "Basissystem" when the block
        ' supplies neither.
        Teilung.Name = ""
        Teilung.Art = ""
        Teilung.A1 = ""
        Teilung.A2 = ""
        Teilung.Anzahl = ""
        Teilung.Anzahl1 = ""
        Teilung.Anzahl2 = ""
        Teilung.Klammerart = LCase("(")
        Teilung.x = ""
        Teilung.y = ""
        Teilung.Z = ""
        Teilung.VX = ""
        Teilung.VY = ""
        Teilung.VZ = ""
        Teilung.rtRotate = ""
        Teilung.Ausschluss = ""
        Teilung.Drehwinkel = ""
        Teilung.Distanz1 = ""
        Teilung.Distanz2 = ""
        ' New lists on each call. The position list reader pads them so that they can be indexed
        ' directly by the position key.
        Teilung.Poslist_X = New List(Of String)
        Teilung.Poslist_Y = New List(Of String)
        Teilung.Poslist_Z = New List(Of String)
        Teilung.Alignment = "Basissystem"

        ' TEXT is the current line after "#" removal and trimming. The readers that consume
        ' follow-on lines overwrite it, so later checks in the same pass see the last line
        ' consumed.
        Dim TEXT As String = ""
        Dim TILD_NAME As String = ""
        Dim ANZAHL_GESAMT As String = ""
        ' Despite its name, this holds the character position of "$" in a bracket line.
        Dim LOOP_COUNT_INT As Integer = 0
        ' Current position key while a position list is read; it is also compared with the total
        ' count to detect the last entry.
        Dim AD_PL As Integer = 0
        ' VAL_VECTORMAX and DIRECTION are restarted for each normvector block, at 0 and "Z",
        ' before the dominant axis is chosen.
        Dim VAL_VECTORMAX As Double = 0
        Dim DIRECTION As String = "Z"


        ' Any exception lands in the Catch, including an index past the last line when a header
        ' has fewer follow-on lines than its reader consumes. Teilung then keeps whatever was
        ' filled before the failure.
        Try
            ' The upper bound is evaluated once, and iDFF is also advanced inside the body by the
            ' readers of follow-on lines. The outer loop therefore resumes after the consumed
            ' lines instead of visiting them again.
            For iDFF As Integer = 0 To Insp_ConstructedGeo.Count - 1
                ' "#" characters are stripped and the line trimmed before any prefix test. All
                ' later comparisons are made in lower case, so keywords and prefixes match
                ' regardless of case.
                TEXT = Trim(Insp_ConstructedGeo.Item(iDFF).Text.Replace("#", ""))
                ' Keyword lines are recognised in every mode. A new keyword therefore switches the
                ' parser to that pattern kind even in the middle of another block, and any other
                ' line leaves AD_NAME unchanged.
                Select Case LCase(Trim(TEXT))
                    Case "ompatternrotation"
                        AD_NAME = "Rotation"
                    Case "ompatterndisplacelinear"
                        AD_NAME = "1DLinear"
                    Case "ompatterndisplacerectangle"
                        AD_NAME = "2DLinear"
                    Case "ompatterndisplacepolar"
                        AD_NAME = "VersatzPolar"
                    Case "ompatternwithpositionlist"
                        AD_NAME = "PositionsListe"
                End Select
                ' Dispatches on the current mode. The keyword line itself also enters its branch,
                ' but it matches none of the field prefixes, so nothing is written for it.
                Select Case LCase(Trim(AD_NAME))
                    Case LCase("VersatzPolar") '0
                        '****** Suche den TILA Name  ******
                        If LCase(Left(TEXT, 13)) = LCase("identifier: '") Then
                            ' Mid from position 14 with length Len-14 drops the 13-character
                            ' prefix and the closing quote. For example, "identifier: 'T1'" has 16
                            ' characters and yields "T1".
                            TILD_NAME = Trim(Mid(TEXT, 14, Len(TEXT) - 14))
                            ' Name and kind are written only for a match. A block with another
                            ' identifier clears the mode, so its remaining fields are ignored
                            ' until the next keyword line.
                            If LCase(TeilungSuchName) = LCase(Trim(TILD_NAME)) Then
                                Teilung.Name = TILD_NAME
                                Teilung.Art = "VersatzPolar"
                            Else
                                AD_NAME = ""
                            End If
                        End If
                        If LCase(Trim(Left(TEXT, 18))) = LCase("referencesystem: '") Then
                            Dim k As Integer = 0
                            Dim l As Integer = 0
                            ' k is the first quote and l the next quote after it; the text between
                            ' them becomes the alignment, so "referenceSystem: 'A1'" gives "A1".
                            ' Without a second quote l is 0, the test fails and "Basissystem"
                            ' stays.
                            k = InStr(TEXT, "'")
                            l = InStr(k + 1, TEXT, "'")
                            If l > k Then
                                Teilung.Alignment = Mid(TEXT, k + 1, l - k - 1)
                            End If
                        End If


                        If LCase(Trim(Left(TEXT, 12))) = LCase("totalnumber:") Then
                            ' Right with Len-12 cuts off "totalNumber:", and the loop strips
                            ' trailing ")" characters one at a time. For example, "totalNumber:
                            ' 12))" becomes "12". The count is stored as text.
                            ANZAHL_GESAMT = Trim(Right(TEXT, Len(TEXT) - 12))
                            Do While LCase(Right(ANZAHL_GESAMT, 1)) = LCase(")")
                                ANZAHL_GESAMT = Left(ANZAHL_GESAMT, Len(ANZAHL_GESAMT) - 1)
                            Loop
                            Teilung.Anzahl = ANZAHL_GESAMT
                            ' For the polar, rotation and 1D linear kinds the count line ends the
                            ' block. Any field placed after it in the source is therefore not
                            ' read.
                            AD_NAME = ""
                        End If
                        '****** Suche die Koordinaten ******
                        Select Case LCase(Trim(TEXT))
                            ' Consumes the five lines after "vector:" and takes the value of any
                            ' line starting with X:, Y: or Z: from its fourth character on. For
                            ' example, "X: 1.5" has length 6, and Mid(4, 3) gives "1.5".
                            Case LCase("vector:")
                                For iKoord As Integer = 1 To 5
                                    iDFF += 1
                                    TEXT = Trim(Insp_ConstructedGeo.Item(iDFF).Text.Replace("#", ""))
                                    If LCase(Left(TEXT, 2)) = LCase("X:") Then
                                        ' In the polar branch coordinates go through WertFilter
                                        ' and then Wandlewert2 with MeasurementPlan.Kommastellen;
                                        ' the other branches use Wandlewert instead.
                                        Teilung.x = Wandlewert2(WertFilter(Trim(Mid(TEXT, 4, (Len(TEXT) - 3)))), MeasurementPlan.Kommastellen)
                                    End If
                                    If LCase(Left(TEXT, 2)) = LCase("Y:") Then
                                        Teilung.y = Wandlewert2(WertFilter(Trim(Mid(TEXT, 4, (Len(TEXT) - 3)))), MeasurementPlan.Kommastellen)
                                    End If
                                    If LCase(Left(TEXT, 2)) = LCase("Z:") Then
                                        Teilung.Z = Wandlewert2(WertFilter(Trim(Mid(TEXT, 4, (Len(TEXT) - 3)))), MeasurementPlan.Kommastellen)
                                    End If
                                Next
                            ' Consumes the five lines after "normvector:". The components are kept
                            ' as filtered text without Wandlewert, then reduced to the signed name
                            ' of the axis with the largest magnitude.
                            Case LCase("normvector:")
                                For iKoord As Integer = 1 To 5
                                    iDFF += 1
                                    TEXT = Trim(Insp_ConstructedGeo.Item(iDFF).Text.Replace("#", ""))
                                    If LCase(Left(TEXT, 2)) = LCase("X:") Then
                                        Teilung.VX = WertFilter(Trim(Mid(TEXT, 4, (Len(TEXT) - 3))))
                                    End If
                                    If LCase(Left(TEXT, 2)) = LCase("Y:") Then
                                        Teilung.VY = WertFilter(Trim(Mid(TEXT, 4, (Len(TEXT) - 3))))
                                    End If
                                    If LCase(Left(TEXT, 2)) = LCase("Z:") Then
                                        Teilung.VZ = WertFilter(Trim(Mid(TEXT, 4, (Len(TEXT) - 3))))
                                    End If
                                Next
                                ' Each component replaces the current choice only when it is
                                ' strictly larger in magnitude, so ties go to the earlier axis and
                                ' an all-zero vector keeps "Z". For VX 0, VY -0.7 and VZ 0.7 the
                                ' result is "-Y". Val reads only a leading number with a period as
                                ' the decimal separator.
                                VAL_VECTORMAX = 0
                                DIRECTION = "Z"
                                If Abs(Val(Teilung.VX)) > VAL_VECTORMAX Then
                                    VAL_VECTORMAX = Abs(Val(Teilung.VX))
                                    Select Case Val(Teilung.VX)
                                        Case Is > 0
                                            DIRECTION = "X"
                                        Case Is < 0
                                            DIRECTION = "-X"
                                    End Select
                                End If
                                If Abs(Val(Teilung.VY)) > VAL_VECTORMAX Then
                                    VAL_VECTORMAX = Abs(Val(Teilung.VY))
                                    Select Case Val(Teilung.VY)
                                        Case Is > 0
                                            DIRECTION = "Y"
                                        Case Is < 0
                                            DIRECTION = "-Y"
                                    End Select
                                End If
                                If Abs(Val(Teilung.VZ)) > VAL_VECTORMAX Then
                                    VAL_VECTORMAX = Abs(Val(Teilung.VZ))
                                    Select Case Val(Teilung.VZ)
                                        Case Is > 0
                                            DIRECTION = "Z"
                                        Case Is < 0
                                            DIRECTION = "-Z"
                                    End Select
                                End If
                                ' SpaceAxis is not among the fields reset at the top, so it
                                ' changes only when a normvector block is read.
                                Teilung.SpaceAxis = DIRECTION
                        End Select
                        ' The single character right after the first "$" becomes the bracket type;
                        ' "bracket: $[" gives "[". A bracket line without "$" keeps the default
                        ' "(".
                        If LCase(Trim(Left(TEXT, 8))) = LCase("bracket:") Then
                            LOOP_COUNT_INT = InStr(TEXT, "$")
                            If LOOP_COUNT_INT > 0 Then
                                Teilung.Klammerart = Mid(TEXT, LOOP_COUNT_INT + 1, 1)
                            End If
                        End If
                        '****** Suche den Winkel    ******
                        If LCase(Trim(Left(TEXT, 9))) = LCase("rtrotate:") Then
                            iDFF += 1
                            TEXT = Trim(Insp_ConstructedGeo.Item(iDFF).Text.Replace("#", ""))
                            Teilung.rtRotate = TEXT
                        End If


                        Select Case LCase(Trim(TEXT))
                            ' Consumes the two lines after "gaps:"; a line starting with
                            ' orderedcollection or sortedcollection supplies the excluded entries.
                            ' Only ")" characters are removed, so an opening parenthesis stays in
                            ' Ausschluss, and only the sortedcollection text is trimmed.
                            Case LCase("gaps:")
                                Dim iSubTeilungLoop As Integer = 0
                                For iSubTeilungLoop = 1 To 2
                                    iDFF += 1
                                    TEXT = Trim(Insp_ConstructedGeo.Item(iDFF).Text.Replace("#", ""))
                                    If LCase(Left(TEXT, 17)) = LCase("orderedcollection") Then
                                        Teilung.Ausschluss = Right(TEXT, Len(TEXT) - 17).Replace(")", "")
                                    End If
                                    If LCase(Left(TEXT, 16)) = LCase("sortedcollection") Then
                                        Teilung.Ausschluss = Trim(Right(TEXT, Len(TEXT) - 16).Replace(")", ""))
                                    End If
                                Next
                        End Select
                        '****** Drehwinkel suchen
                        Select Case LCase(Trim(Left(TEXT, 13)))
                            ' The text after the 13-character "anglesegment:" prefix goes through
                            ' WertFilter, then WinkelAusBogenMass with 10 as its second argument.
                            Case LCase("anglesegment:")   'Drehwinkel suchen
                                Teilung.Drehwinkel = WinkelAusBogenMass(WertFilter(Trim(Right(TEXT, Len(TEXT) - 13))), 10)
                        End Select

                    ' The rotation block uses the same readers as the polar block. Its coordinates
                    ' go through Wandlewert rather than Wandlewert2, and "totalnumber:" again ends
                    ' the block.
                    Case LCase("Rotation") '1
                        '****** Suche den TILA Name  ******
                        If LCase(Left(TEXT, 13)) = LCase("identifier: '") Then
                            TILD_NAME = Trim(Mid(TEXT, 14, Len(TEXT) - 14))
                            If LCase(TeilungSuchName) = LCase(Trim(TILD_NAME)) Then
                                Teilung.Name = TILD_NAME
                                Teilung.Art = "Rotation"
                            Else
                                AD_NAME = ""
                            End If
                        End If
                        If LCase(Trim(Left(TEXT, 18))) = LCase("referencesystem: '") Then
                            Dim k As Integer = 0
                            Dim l As Integer = 0
                            k = InStr(TEXT, "'")
                            l = InStr(k + 1, TEXT, "'")
                            If l > k Then
                                Teilung.Alignment = Mid(TEXT, k + 1, l - k - 1)
                            End If
                        End If
                        ' Same count handling as the polar block: the block ends here, and later
                        ' fields are not parsed.
                        If LCase(Trim(Left(TEXT, 12))) = LCase("totalnumber:") Then
                            ANZAHL_GESAMT = Trim(Right(TEXT, Len(TEXT) - 12))
                            Do While LCase(Right(ANZAHL_GESAMT, 1)) = LCase(")")
                                ANZAHL_GESAMT = Left(ANZAHL_GESAMT, Len(ANZAHL_GESAMT) - 1)
                            Loop
                            Teilung.Anzahl = ANZAHL_GESAMT
                            AD_NAME = ""
                        End If

                        '****** Suche die Koordinaten ******
                        Select Case LCase(Trim(TEXT))
                            ' Consumes five lines as in the polar branch. The coordinates are
                            ' formatted with Wandlewert and MeasurementPlan.Kommastellen.
                            Case LCase("vector:")
                                For iKoord As Integer = 1 To 5
                                    iDFF += 1
                                    TEXT = Trim(Insp_ConstructedGeo.Item(iDFF).Text.Replace("#", ""))
                                    If LCase(Left(TEXT, 2)) = LCase("X:") Then
                                        Teilung.x = Wandlewert(WertFilter(Trim(Mid(TEXT, 4, (Len(TEXT) - 3)))), MeasurementPlan.Kommastellen)
                                    End If
                                    If LCase(Left(TEXT, 2)) = LCase("Y:") Then
                                        Teilung.y = Wandlewert(WertFilter(Trim(Mid(TEXT, 4, (Len(TEXT) - 3)))), MeasurementPlan.Kommastellen)
                                    End If
                                    If LCase(Left(TEXT, 2)) = LCase("Z:") Then
                                        Teilung.Z = Wandlewert(WertFilter(Trim(Mid(TEXT, 4, (Len(TEXT) - 3)))), MeasurementPlan.Kommastellen)
                                    End If
                                Next
                            Case LCase("normvector:")
                                For iKoord As Integer = 1 To 5
                                    iDFF += 1
                                    TEXT = Trim(Insp_ConstructedGeo.Item(iDFF).Text.Replace("#", ""))
                                    If LCase(Left(TEXT, 2)) = LCase("X:") Then
                                        Teilung.VX = WertFilter(Trim(Mid(TEXT, 4, (Len(TEXT) - 3))))
                                    End If
                                    If LCase(Left(TEXT, 2)) = LCase("Y:") Then
                                        Teilung.VY = WertFilter(Trim(Mid(TEXT, 4, (Len(TEXT) - 3))))
                                    End If
                                    If LCase(Left(TEXT, 2)) = LCase("Z:") Then
                                        Teilung.VZ = WertFilter(Trim(Mid(TEXT, 4, (Len(TEXT) - 3))))
                                    End If
                                Next
                                ' Same strict-greater dominant-axis rule. Ties keep the earlier
                                ' axis, and zero components leave "Z".
                                VAL_VECTORMAX = 0
                                DIRECTION = "Z"
                                If Abs(Val(Teilung.VX)) > VAL_VECTORMAX Then
                                    VAL_VECTORMAX = Abs(Val(Teilung.VX))
                                    Select Case Val(Teilung.VX)
                                        Case Is > 0
                                            DIRECTION = "X"
                                        Case Is < 0
                                            DIRECTION = "-X"
                                    End Select
                                End If
                                If Abs(Val(Teilung.VY)) > VAL_VECTORMAX Then
                                    VAL_VECTORMAX = Abs(Val(Teilung.VY))
                                    Select Case Val(Teilung.VY)
                                        Case Is > 0
                                            DIRECTION = "Y"
                                        Case Is < 0
                                            DIRECTION = "-Y"
                                    End Select
                                End If
                                If Abs(Val(Teilung.VZ)) > VAL_VECTORMAX Then
                                    VAL_VECTORMAX = Abs(Val(Teilung.VZ))
                                    Select Case Val(Teilung.VZ)
                                        Case Is > 0
                                            DIRECTION = "Z"
                                        Case Is < 0
                                            DIRECTION = "-Z"
                                    End Select
                                End If
                                Teilung.SpaceAxis = DIRECTION
                        End Select

                        If LCase(Trim(Left(TEXT, 8))) = LCase("bracket:") Then
                            LOOP_COUNT_INT = InStr(TEXT, "$")
                            If LOOP_COUNT_INT > 0 Then
                                Teilung.Klammerart = Mid(TEXT, LOOP_COUNT_INT + 1, 1)
                            End If
                        End If

                        '****** Suche den Winkel    ******
                        If LCase(Trim(Left(TEXT, 9))) = LCase("rtrotate:") Then
                            iDFF += 1
                            TEXT = Trim(Insp_ConstructedGeo.Item(iDFF).Text.Replace("#", ""))
                            Teilung.rtRotate = TEXT
                        End If

                        ' Gap lines are read exactly as in the polar branch: two lines consumed,
                        ' with ")" stripped.
                        Select Case LCase(Trim(TEXT))
                            Case LCase("gaps:")
                                Dim iSubTeilungLoop As Integer = 0
                                For iSubTeilungLoop = 1 To 2
                                    iDFF += 1
                                    TEXT = Trim(Insp_ConstructedGeo.Item(iDFF).Text.Replace("#", ""))
                                    If LCase(Left(TEXT, 17)) = LCase("orderedcollection") Then
                                        Teilung.Ausschluss = Right(TEXT, Len(TEXT) - 17).Replace(")", "")
                                    End If
                                    If LCase(Left(TEXT, 16)) = LCase("sortedcollection") Then
                                        Teilung.Ausschluss = Trim(Right(TEXT, Len(TEXT) - 16).Replace(")", ""))
                                    End If
                                Next
                        End Select
                        '****** Drehwinkel suchen
                        Select Case LCase(Trim(Left(TEXT, 13)))
                            Case LCase("anglesegment:")   'Drehwinkel suchen
                                Teilung.Drehwinkel = WinkelAusBogenMass(WertFilter(Trim(Right(TEXT, Len(TEXT) - 13))), 10)
                        End Select
                    ' The 1D linear block takes its count from "totalnumber1:" and also reads
                    ' "angle:" and "distance1:". It has no rtrotate or anglesegment reader.
                    Case LCase("1DLinear") '2
                        '****** Suche den TILA Name  ******
                        If LCase(Left(TEXT, 13)) = LCase("identifier: '") Then
                            TILD_NAME = Trim(Mid(TEXT, 14, Len(TEXT) - 14))
                            If LCase(TeilungSuchName) = LCase(Trim(TILD_NAME)) Then
                                Teilung.Name = TILD_NAME
                                Teilung.Art = "1DLinear"
                            Else
                                AD_NAME = ""
                            End If
                        End If
                        If LCase(Trim(Left(TEXT, 18))) = LCase("referencesystem: '") Then
                            Dim k As Integer = 0
                            Dim l As Integer = 0
                            k = InStr(TEXT, "'")
                            l = InStr(k + 1, TEXT, "'")
                            If l > k Then
                                Teilung.Alignment = Mid(TEXT, k + 1, l - k - 1)
                            End If
                        End If

                        ' The prefix is 13 characters here, so Right with Len-13 removes
                        ' "totalNumber1:" before the trailing ")" characters are stripped. This
                        ' line ends the block.
                        If LCase(Trim(Left(TEXT, 13))) = LCase("totalnumber1:") Then
                            ANZAHL_GESAMT = Trim(Right(TEXT, Len(TEXT) - 13))
                            Do While LCase(Right(ANZAHL_GESAMT, 1)) = LCase(")")
                                ANZAHL_GESAMT = Left(ANZAHL_GESAMT, Len(ANZAHL_GESAMT) - 1)
                            Loop
                            Teilung.Anzahl = ANZAHL_GESAMT
                            AD_NAME = ""
                        End If
                        '****** Suche die Koordinaten ******
                        Select Case LCase(Trim(TEXT))
                            ' Coordinate reading as in the other branches. Five follow-on lines
                            ' are consumed, and TEXT ends on the fifth.
                            Case LCase("vector:")
                                For iKoord As Integer = 1 To 5
                                    iDFF += 1
                                    TEXT = Trim(Insp_ConstructedGeo.Item(iDFF).Text.Replace("#", ""))
                                    If LCase(Left(TEXT, 2)) = LCase("X:") Then
                                        Teilung.x = Wandlewert(WertFilter(Trim(Mid(TEXT, 4, (Len(TEXT) - 3)))), MeasurementPlan.Kommastellen)
                                    End If
                                    If LCase(Left(TEXT, 2)) = LCase("Y:") Then
                                        Teilung.y = Wandlewert(WertFilter(Trim(Mid(TEXT, 4, (Len(TEXT) - 3)))), MeasurementPlan.Kommastellen)
                                    End If
                                    If LCase(Left(TEXT, 2)) = LCase("Z:") Then
                                        Teilung.Z = Wandlewert(WertFilter(Trim(Mid(TEXT, 4, (Len(TEXT) - 3)))), MeasurementPlan.Kommastellen)
                                    End If
                                Next
                            Case LCase("normvector:")
                                For iKoord As Integer = 1 To 5
                                    iDFF += 1
                                    TEXT = Trim(Insp_ConstructedGeo.Item(iDFF).Text.Replace("#", ""))
                                    If LCase(Left(TEXT, 2)) = LCase("X:") Then
                                        Teilung.VX = WertFilter(Trim(Mid(TEXT, 4, (Len(TEXT) - 3))))
                                    End If
                                    If LCase(Left(TEXT, 2)) = LCase("Y:") Then
                                        Teilung.VY = WertFilter(Trim(Mid(TEXT, 4, (Len(TEXT) - 3))))
                                    End If
                                    If LCase(Left(TEXT, 2)) = LCase("Z:") Then
                                        Teilung.VZ = WertFilter(Trim(Mid(TEXT, 4, (Len(TEXT) - 3))))
                                    End If
                                Next
                                ' Dominant axis of the normal, chosen with the same order of
                                ' comparisons, X then Y then Z.
                                VAL_VECTORMAX = 0
                                DIRECTION = "Z"
                                If Abs(Val(Teilung.VX)) > VAL_VECTORMAX Then
                                    VAL_VECTORMAX = Abs(Val(Teilung.VX))
                                    Select Case Val(Teilung.VX)
                                        Case Is > 0
                                            DIRECTION = "X"
                                        Case Is < 0
                                            DIRECTION = "-X"
                                    End Select
                                End If
                                If Abs(Val(Teilung.VY)) > VAL_VECTORMAX Then
                                    VAL_VECTORMAX = Abs(Val(Teilung.VY))
                                    Select Case Val(Teilung.VY)
                                        Case Is > 0
                                            DIRECTION = "Y"
                                        Case Is < 0
                                            DIRECTION = "-Y"
                                    End Select
                                End If
                                If Abs(Val(Teilung.VZ)) > VAL_VECTORMAX Then
                                    VAL_VECTORMAX = Abs(Val(Teilung.VZ))
                                    Select Case Val(Teilung.VZ)
                                        Case Is > 0
                                            DIRECTION = "Z"
                                        Case Is < 0
                                            DIRECTION = "-Z"
                                    End Select
                                End If
                                Teilung.SpaceAxis = DIRECTION
                        End Select

                        ' Bracket type: the first character after "$", as in the other branches.
                        If LCase(Trim(Left(TEXT, 8))) = LCase("bracket:") Then
                            LOOP_COUNT_INT = InStr(TEXT, "$")
                            If LOOP_COUNT_INT > 0 Then
                                Teilung.Klammerart = Mid(TEXT, LOOP_COUNT_INT + 1, 1)
                            End If
                        End If

                        ' Gap list from the two following lines, handled as in the other branches.
                        Select Case LCase(Trim(TEXT))
                            Case LCase("gaps:")
                                Dim iSubTeilungLoop As Integer = 0
                                For iSubTeilungLoop = 1 To 2
                                    iDFF += 1
                                    TEXT = Trim(Insp_ConstructedGeo.Item(iDFF).Text.Replace("#", ""))
                                    If LCase(Left(TEXT, 17)) = LCase("orderedcollection") Then
                                        Teilung.Ausschluss = Right(TEXT, Len(TEXT) - 17).Replace(")", "")
                                    End If
                                    If LCase(Left(TEXT, 16)) = LCase("sortedcollection") Then
                                        Teilung.Ausschluss = Trim(Right(TEXT, Len(TEXT) - 16).Replace(")", ""))
                                    End If
                                Next
                        End Select

                        '****** Drehwinkel suchen
                        If LCase(Trim(Left(TEXT, 6))) = LCase("angle:") Then
                            ' Right with Len-6 removes "angle:"; the angle then goes through
                            ' WertFilter and WinkelAusBogenMass with 10, like anglesegment.
                            Teilung.Drehwinkel = WinkelAusBogenMass(WertFilter(Trim(Right(TEXT, Len(TEXT) - 6))), 10)
                        End If
                        Select Case LCase(Trim(Left(TEXT, 10)))
                            Case LCase("distance1:")
                                ' Right with Len-10 removes the 10-character "distance1:" prefix,
                                ' and the value is formatted with Wandlewert and
                                ' MeasurementPlan.Kommastellen.
                                Teilung.Distanz1 = Wandlewert(WertFilter(Trim(Right(TEXT, Len(TEXT) - 10))), MeasurementPlan.Kommastellen)
                        End Select
                    ' The 2D linear block carries two counts, one per direction, and two
                    ' distances.
                    Case LCase("2DLinear") '3
                        '****** Suche den TILA Name  ******
                        If LCase(Left(TEXT, 13)) = LCase("identifier: '") Then
                            TILD_NAME = Trim(Mid(TEXT, 14, Len(TEXT) - 14))
                            If LCase(TeilungSuchName) = LCase(Trim(TILD_NAME)) Then
                                Teilung.Name = TILD_NAME
                                Teilung.Art = "2DLinear"
                            Else
                                AD_NAME = ""
                            End If
                        End If
                        If LCase(Trim(Left(TEXT, 18))) = LCase("referencesystem: '") Then
                            Dim k As Integer = 0
                            Dim l As Integer = 0
                            k = InStr(TEXT, "'")
                            l = InStr(k + 1, TEXT, "'")
                            If l > k Then
                                Teilung.Alignment = Mid(TEXT, k + 1, l - k - 1)
                            End If
                        End If

                        ' Both count prefixes are 13 characters long, so one Select on Left 13
                        ' covers them. Only "totalnumber2:" ends the block, so "totalnumber1:"
                        ' must come before it to be read.
                        Select Case LCase(Trim(Left(TEXT, 13)))
                            Case LCase("totalnumber1:")
                                ANZAHL_GESAMT = Trim(Right(TEXT, Len(TEXT) - 13))
                                Do While LCase(Right(ANZAHL_GESAMT, 1)) = LCase(")")
                                    ANZAHL_GESAMT = Left(ANZAHL_GESAMT, Len(ANZAHL_GESAMT) - 1)
                                Loop
                                ' The first count is kept separately in Anzahl1; Anzahl is not set
                                ' until the second count arrives.
                                Teilung.Anzahl1 = ANZAHL_GESAMT
                            Case LCase("totalnumber2:")
                                ANZAHL_GESAMT = Trim(Right(TEXT, Len(TEXT) - 13))
                                Do While LCase(Right(ANZAHL_GESAMT, 1)) = LCase(")")
                                    ANZAHL_GESAMT = Left(ANZAHL_GESAMT, Len(ANZAHL_GESAMT) - 1)
                                Loop
                                Teilung.Anzahl2 = ANZAHL_GESAMT
                                ' The total is the product of the two counts, passed through
                                ' Wandlewert with 0 and stored as text; "3" and "4" give "12". If
                                ' Anzahl1 was never read, Val("") is 0 and so is the total.
                                Teilung.Anzahl = CStr(Wandlewert((Val(Teilung.Anzahl1) * Val(Teilung.Anzahl2)), 0))
                                AD_NAME = ""
                        End Select
                        '****** Suche die Koordinaten ******
                        Select Case LCase(Trim(TEXT))
                            ' Vector reading as in the other branches: five follow-on lines
                            ' consumed.
                            Case LCase("vector:")
                                For iKoord As Integer = 1 To 5
                                    iDFF += 1
                                    TEXT = Trim(Insp_ConstructedGeo.Item(iDFF).Text.Replace("#", ""))
                                    If LCase(Left(TEXT, 2)) = LCase("X:") Then
                                        Teilung.x = Wandlewert(WertFilter(Trim(Mid(TEXT, 4, (Len(TEXT) - 3)))), MeasurementPlan.Kommastellen)
                                    End If
                                    If LCase(Left(TEXT, 2)) = LCase("Y:") Then
                                        Teilung.y = Wandlewert(WertFilter(Trim(Mid(TEXT, 4, (Len(TEXT) - 3)))), MeasurementPlan.Kommastellen)
                                    End If
                                    If LCase(Left(TEXT, 2)) = LCase("Z:") Then
                                        Teilung.Z = Wandlewert(WertFilter(Trim(Mid(TEXT, 4, (Len(TEXT) - 3)))), MeasurementPlan.Kommastellen)
                                    End If
                                Next
                            Case LCase("normvector:")
                                For iKoord As Integer = 1 To 5
                                    iDFF += 1
                                    TEXT = Trim(Insp_ConstructedGeo.Item(iDFF).Text.Replace("#", ""))
                                    If LCase(Left(TEXT, 2)) = LCase("X:") Then
                                        Teilung.VX = WertFilter(Trim(Mid(TEXT, 4, (Len(TEXT) - 3))))
                                    End If
                                    If LCase(Left(TEXT, 2)) = LCase("Y:") Then
                                        Teilung.VY = WertFilter(Trim(Mid(TEXT, 4, (Len(TEXT) - 3))))
                                    End If
                                    If LCase(Left(TEXT, 2)) = LCase("Z:") Then
                                        Teilung.VZ = WertFilter(Trim(Mid(TEXT, 4, (Len(TEXT) - 3))))
                                    End If
                                Next
                                ' Dominant-axis selection for the 2D linear normal, with the same
                                ' tie and zero rules.
                                VAL_VECTORMAX = 0
                                DIRECTION = "Z"
                                If Abs(Val(Teilung.VX)) > VAL_VECTORMAX Then
                                    VAL_VECTORMAX = Abs(Val(Teilung.VX))
                                    Select Case Val(Teilung.VX)
                                        Case Is > 0
                                            DIRECTION = "X"
                                        Case Is < 0
                                            DIRECTION = "-X"
                                    End Select
                                End If
                                If Abs(Val(Teilung.VY)) > VAL_VECTORMAX Then
                                    VAL_VECTORMAX = Abs(Val(Teilung.VY))
                                    Select Case Val(Teilung.VY)
                                        Case Is > 0
                                            DIRECTION = "Y"
                                        Case Is < 0
                                            DIRECTION = "-Y"
                                    End Select
                                End If
                                If Abs(Val(Teilung.VZ)) > VAL_VECTORMAX Then
                                    VAL_VECTORMAX = Abs(Val(Teilung.VZ))
                                    Select Case Val(Teilung.VZ)
                                        Case Is > 0
                                            DIRECTION = "Z"
                                        Case Is < 0
                                            DIRECTION = "-Z"
                                    End Select
                                End If
                                Teilung.SpaceAxis = DIRECTION
                        End Select

                        ' Bracket type taken from the character after "$".
                        If LCase(Trim(Left(TEXT, 8))) = LCase("bracket:") Then
                            LOOP_COUNT_INT = InStr(TEXT, "$")
                            If LOOP_COUNT_INT > 0 Then
                                Teilung.Klammerart = Mid(TEXT, LOOP_COUNT_INT + 1, 1)
                            End If
                        End If

                        ' Gap lines, consumed and cleaned as in the other branches.
                        Select Case LCase(Trim(TEXT))
                            Case LCase("gaps:")
                                Dim iSubTeilungLoop As Integer = 0
                                For iSubTeilungLoop = 1 To 2
                                    iDFF += 1
                                    TEXT = Trim(Insp_ConstructedGeo.Item(iDFF).Text.Replace("#", ""))
                                    If LCase(Left(TEXT, 17)) = LCase("orderedcollection") Then
                                        Teilung.Ausschluss = Right(TEXT, Len(TEXT) - 17).Replace(")", "")
                                    End If
                                    If LCase(Left(TEXT, 16)) = LCase("sortedcollection") Then
                                        Teilung.Ausschluss = Trim(Right(TEXT, Len(TEXT) - 16).Replace(")", ""))
                                    End If
                                Next
                        End Select

                        '****** Drehwinkel suchen
                        If LCase(Trim(Left(TEXT, 6))) = LCase("angle:") Then
                            Teilung.Drehwinkel = WinkelAusBogenMass(WertFilter(Trim(Right(TEXT, Len(TEXT) - 6))), 10)
                        End If
                        ' Both distance prefixes are 10 characters long, so one Select on Left 10
                        ' separates "distance1:" from "distance2:". Both values are formatted with
                        ' Wandlewert.
                        Select Case LCase(Trim(Left(TEXT, 10)))
                            Case LCase("distance1:")
                                Teilung.Distanz1 = Wandlewert(WertFilter(Trim(Right(TEXT, Len(TEXT) - 10))), MeasurementPlan.Kommastellen)
                            Case LCase("distance2:")
                                Teilung.Distanz2 = Wandlewert(WertFilter(Trim(Right(TEXT, Len(TEXT) - 10))), MeasurementPlan.Kommastellen)
                        End Select
                    ' In the position list block "totalnumber:" does not end the block. The count
                    ' is still needed, because the position reader stops at the entry whose key
                    ' equals it.
                    Case LCase("PositionsListe") '4

                        '****** Suche den TILA Name  ******
                        If LCase(Left(TEXT, 13)) = LCase("identifier: '") Then
                            TILD_NAME = Trim(Mid(TEXT, 14, Len(TEXT) - 14))
                            If LCase(TeilungSuchName) = LCase(Trim(TILD_NAME)) Then
                                Teilung.Name = TILD_NAME
                                Teilung.Art = "PositionsListe"
                            Else
                                AD_NAME = ""
                            End If
                        End If
                        If LCase(Trim(Left(TEXT, 18))) = LCase("referencesystem: '") Then
                            Dim k As Integer = 0
                            Dim l As Integer = 0
                            k = InStr(TEXT, "'")
                            l = InStr(k + 1, TEXT, "'")
                            If l > k Then
                                Teilung.Alignment = Mid(TEXT, k + 1, l - k - 1)
                            End If
                        End If

                        ' Count parsing as elsewhere, without clearing AD_NAME, so the block
                        ' continues to "positionlist:".
                        If LCase(Trim(Left(TEXT, 12))) = LCase("totalnumber:") Then
                            ANZAHL_GESAMT = Trim(Right(TEXT, Len(TEXT) - 12))
                            Do While LCase(Right(ANZAHL_GESAMT, 1)) = LCase(")")
                                ANZAHL_GESAMT = Left(ANZAHL_GESAMT, Len(ANZAHL_GESAMT) - 1)
                            Loop
                            Teilung.Anzahl = ANZAHL_GESAMT
                        End If
                        '****** Suche die Koordinaten ******
                        Select Case LCase(Trim(TEXT))
                            ' Reference coordinates of the position list pattern, read from the
                            ' five lines after "vector:".
                            Case LCase("vector:")
                                For iKoord As Integer = 1 To 5
                                    iDFF += 1
                                    TEXT = Trim(Insp_ConstructedGeo.Item(iDFF).Text.Replace("#", ""))
                                    If LCase(Left(TEXT, 2)) = LCase("X:") Then
                                        Teilung.x = Wandlewert(WertFilter(Trim(Mid(TEXT, 4, (Len(TEXT) - 3)))), MeasurementPlan.Kommastellen)
                                    End If
                                    If LCase(Left(TEXT, 2)) = LCase("Y:") Then
                                        Teilung.y = Wandlewert(WertFilter(Trim(Mid(TEXT, 4, (Len(TEXT) - 3)))), MeasurementPlan.Kommastellen)
                                    End If
                                    If LCase(Left(TEXT, 2)) = LCase("Z:") Then
                                        Teilung.Z = Wandlewert(WertFilter(Trim(Mid(TEXT, 4, (Len(TEXT) - 3)))), MeasurementPlan.Kommastellen)
                                    End If
                                Next
                            Case LCase("normvector:")
                                For iKoord As Integer = 1 To 5
                                    iDFF += 1
                                    TEXT = Trim(Insp_ConstructedGeo.Item(iDFF).Text.Replace("#", ""))
                                    If LCase(Left(TEXT, 2)) = LCase("X:") Then
                                        Teilung.VX = WertFilter(Trim(Mid(TEXT, 4, (Len(TEXT) - 3))))
                                    End If
                                    If LCase(Left(TEXT, 2)) = LCase("Y:") Then
                                        Teilung.VY = WertFilter(Trim(Mid(TEXT, 4, (Len(TEXT) - 3))))
                                    End If
                                    If LCase(Left(TEXT, 2)) = LCase("Z:") Then
                                        Teilung.VZ = WertFilter(Trim(Mid(TEXT, 4, (Len(TEXT) - 3))))
                                    End If
                                Next
                                ' Dominant axis of the position list normal, with the same rules
                                ' as the other branches.
                                VAL_VECTORMAX = 0
                                DIRECTION = "Z"
                                If Abs(Val(Teilung.VX)) > VAL_VECTORMAX Then
                                    VAL_VECTORMAX = Abs(Val(Teilung.VX))
                                    Select Case Val(Teilung.VX)
                                        Case Is > 0
                                            DIRECTION = "X"
                                        Case Is < 0
                                            DIRECTION = "-X"
                                    End Select
                                End If
                                If Abs(Val(Teilung.VY)) > VAL_VECTORMAX Then
                                    VAL_VECTORMAX = Abs(Val(Teilung.VY))
                                    Select Case Val(Teilung.VY)
                                        Case Is > 0
                                            DIRECTION = "Y"
                                        Case Is < 0
                                            DIRECTION = "-Y"
                                    End Select
                                End If
                                If Abs(Val(Teilung.VZ)) > VAL_VECTORMAX Then
                                    VAL_VECTORMAX = Abs(Val(Teilung.VZ))
                                    Select Case Val(Teilung.VZ)
                                        Case Is > 0
                                            DIRECTION = "Z"
                                        Case Is < 0
                                            DIRECTION = "-Z"
                                    End Select
                                End If
                                Teilung.SpaceAxis = DIRECTION
                        End Select
                        ' Bracket type, read as in the other branches.
                        If LCase(Trim(Left(TEXT, 8))) = LCase("bracket:") Then
                            LOOP_COUNT_INT = InStr(TEXT, "$")
                            If LOOP_COUNT_INT > 0 Then
                                Teilung.Klammerart = Mid(TEXT, LOOP_COUNT_INT + 1, 1)
                            End If
                        End If

                        '****** Do the Subprogram to get in the positions in positionlist
                        If LCase(Trim(Left(TEXT, 13))) = LCase("positionlist:") Then
                            AD_PL = 0
                            For iPosLine As Long = 1 To LOF(26)
                                iDFF += 1
                                TEXT = Trim(Insp_ConstructedGeo.Item(iDFF).Text.Replace("#", ""))
                                Select Case LCase(Left(TEXT, 4))
                                    Case LCase("key:")
                                        'Zeile "1"   ==> die erste Zeile des sonst namenlosen Teilungsprogrammes
                                        AD_PL = CInt(Val(Right(TEXT, Len(TEXT) - 4)))
                                        ' Pads all three lists until index AD_PL exists. With
                                        ' empty lists and key 3, four entries (0 to 3) are added.
                                        ' Index 0 stays "" when keys start at 1, and a repeated
                                        ' key overwrites its entry.
                                        Do While Teilung.Poslist_X.Count <= AD_PL
                                            Teilung.Poslist_X.Add("")
                                            Teilung.Poslist_Y.Add("")
                                            Teilung.Poslist_Z.Add("")
                                        Loop
                                        ' Consumes lines after the key until a "Z:" line. X: and
                                        ' Y: values found before it are stored at the same index,
                                        ' unrounded.
                                        For iPosKoord As Long = 1 To LOF(26)
                                            iDFF += 1
                                            TEXT = Trim(Insp_ConstructedGeo.Item(iDFF).Text.Replace("#", ""))
                                            If LCase(Left(TEXT, 2)) = LCase("X:") Then
                                                Teilung.Poslist_X.Item(AD_PL) = WertFilter(Trim(Mid(TEXT, 4, (Len(TEXT) - 3))))
                                            End If
                                            If LCase(Left(TEXT, 2)) = LCase("Y:") Then
                                                Teilung.Poslist_Y.Item(AD_PL) = WertFilter(Trim(Mid(TEXT, 4, (Len(TEXT) - 3))))
                                            End If
                                            If LCase(Left(TEXT, 2)) = LCase("Z:") Then
                                                Teilung.Poslist_Z.Item(AD_PL) = WertFilter(Trim(Mid(TEXT, 4, (Len(TEXT) - 3))))
                                                ' This Exit For leaves only the coordinate loop.
                                                ' Reading continues with the next key line.
                                                Exit For
                                            End If
                                        Next
                                        'Zeile "456"  ==> die letzte Zeile des Teilungsprogrammes
                                        If (AD_PL = Val(Teilung.Anzahl)) Then
                                            ' This leaves the position line loop, the innermost
                                            ' For around this Select.
                                            Exit For
                                        End If
                                End Select
                            Next
                            ' The position list ends the block; later lines are ignored until the
                            ' next keyword.
                            AD_NAME = ""
                        End If
                End Select
            Next

            ' Reached only when the whole scan finishes without an exception.
            R = ""

        Catch ex As Exception
            ' Each failure adds one to FatalErrors and writes the message and stack trace under
            ' the function name. R keeps its initial "", so the return value is unchanged.
            FatalErrors += 1
            Logfile("", vbNewLine & "Suche_TEILUNG:" & vbNewLine & ex.Message & vbNewLine & ex.StackTrace & vbNewLine)
        End Try
        ' Returns "" in every case; the parsed data lives only in Teilung.
        Return R

    End Function
#End Region

End Class
