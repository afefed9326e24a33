' Writes one XML pattern element for a measurement record into the shared XML_String builder, with
' one group of child tags for each TeilungsDaten row that Lese_TeilungsDaten loads for the
' record's MMID. The row's Art value (rotation, 1dlinear or 2dlinear) decides which tags go into a
' numbered slot array. Only the non-blank slots are then appended, in index order, so the slot
' numbers fix the tag order. Exceptions are counted in FatalErrors and written to the log instead
' of being passed to the caller.
Option Strict Off
Option Explicit On
Imports System.Text
Imports Microsoft.VisualBasic.FileIO

Partial Public Class Calibrator

#Region "XML Write-Beginning"


    Private Sub Write_Pattern_Data(ByVal ME_Data_ As ME_Data)

        Try
            ' A blank or whitespace-only loop name writes nothing at all, not even the opening
            ' pattern tag.
            If Trim(ME_Data_.SchleifenName) = "" Then Exit Sub

            ' The name is trimmed and passed through XML_Sonderzeichen before it is wrapped in
            ' _quoteMark as the name attribute.
            XML_String.AppendLine(Tab_(4) & "<pattern name=" & _quoteMark & XML_Sonderzeichen(Trim(ME_Data_.SchleifenName)) & _quoteMark & ">")

            Dim MMID As String = Trim(ME_Data_.MMID)
            Dim PatternFeatureNames As String

            Dim sTemp(1) As String


            ' This must run first because it fills TeilungsDaten, which the loop below reads for
            ' this MMID.
            Lese_TeilungsDaten(MMID)

            For j = 0 To TeilungsDaten.Count - 1

                ' This name list is built from Anzahl alone; the 2dlinear branch replaces it later
                ' with a count that has the excluded features taken off.
                PatternFeatureNames = DefinePatternFeatureNames(ME_Data_.MMID, Val(TeilungsDaten(j).Anzahl), TeilungsDaten(j).Klammerart)
                Dim NumberOfExcluded As String = DefineNumberOfExcludedFeatures(TeilungsDaten(j).Ausschluss)

                ' The written count includes the excluded positions, so Anzahl "6" with two
                ' excluded gives "8"; Val turns non-numeric text into 0.
                Dim count As String = Trim((Val(TeilungsDaten(j).Anzahl) + Val(NumberOfExcluded)).ToString)

                Dim PrimRichung As String, SekRichung As String

                PrimRichung = "Z"
                SekRichung = "Y"

                ' ReDim without Preserve empties all 23 slots on each row, so tags from an earlier
                ' row cannot carry over. Slots 0 and 2 are never filled, so they are always
                ' skipped.
                ReDim sTemp(22)

                sTemp(1) = Tab_(5) & "<patterntype>" & LCase(TeilungsDaten(j).Art) & "</patterntype>"
                sTemp(3) = Tab_(5) & "<bracket>" & TeilungsDaten(j).Klammerart & "</bracket>"
                ' A space-separated exclusion list such as "2 5" is written as "2,5".
                sTemp(4) = Tab_(5) & "<exclude_indexes>" & TeilungsDaten(j).Ausschluss.Replace(" ", ",") & "</exclude_indexes>"

                ' An Art value that matches no case writes only the patterntype, bracket and
                ' exclude_indexes tags.
                Select Case LCase(TeilungsDaten(j).Art)

                    Case "rotation"

                        ' A rotation is described by its center point and its axis vector, so the
                        ' direction letters are not used here.
                        PrimRichung = ""
                        SekRichung = ""

                        sTemp(5) = Tab_(5) & "<center>"
                        sTemp(6) = Tab_(6) & "<x>" & FormatVal(TeilungsDaten(j).x) & "</x>"
                        sTemp(7) = Tab_(6) & "<y>" & FormatVal(TeilungsDaten(j).y) & "</y>"
                        sTemp(8) = Tab_(6) & "<z>" & FormatVal(TeilungsDaten(j).Z) & "</z>"
                        sTemp(9) = Tab_(6) & "<vx>" & FormatVal(TeilungsDaten(j).VX) & "</vx>"
                        sTemp(10) = Tab_(6) & "<vy>" & FormatVal(TeilungsDaten(j).VY) & "</vy>"
                        sTemp(11) = Tab_(6) & "<vz>" & FormatVal(TeilungsDaten(j).VZ) & "</vz>"
                        sTemp(12) = Tab_(5) & "</center>"
                        sTemp(13) = Tab_(5) & "<rottype>" & LCase(TeilungsDaten(j).rtRotate) & "</rottype>"
                        sTemp(14) = Tab_(5) & "<rotation_angle>" & TeilungsDaten(j).Drehwinkel & "</rotation_angle>"
                        sTemp(15) = Tab_(5) & "<count>" & count & "</count>"
                        sTemp(16) = Tab_(5) & "<alignment>" & TeilungsDaten(j).Alignment & "</alignment>"
                        sTemp(17) = Tab_(5) & "<id_names>" & PatternFeatureNames & "</id_names>"

                    Case "1dlinear"

                        PrimRichung = "Z"
                        SekRichung = ""

                        ' The pattern direction is taken from SpaceAxis, so "-y" gives X. Any
                        ' other value keeps the default of Z.
                        Select Case LCase(TeilungsDaten(j).SpaceAxis)
                            Case "x"
                                PrimRichung = "Y"
                            Case "-x"
                                PrimRichung = "Z"
                            Case "y"
                                PrimRichung = "Z"
                            Case "-y"
                                PrimRichung = "X"
                            Case "z"
                                PrimRichung = "X"
                            Case "-z"
                                PrimRichung = "Y"
                        End Select


                        sTemp(5) = Tab_(5) & "<loop_outer>"
                        sTemp(6) = Tab_(6) & "<distance>" & TeilungsDaten(j).Distanz1 & "</distance>"
                        sTemp(7) = Tab_(6) & "<pattern_direction>" & LCase(PrimRichung) & "</pattern_direction>"
                        sTemp(8) = Tab_(6) & "<count>" & count & "</count>"
                        sTemp(9) = Tab_(5) & "</loop_outer>"
                        sTemp(10) = Tab_(5) & "<alignment>" & TeilungsDaten(j).Alignment & "</alignment>"

                        ' The transformation block is written only for a non-zero angle; a blank
                        ' or non-numeric angle gives Val 0 and leaves slots 11–15 empty.
                        If Val(TeilungsDaten(j).Drehwinkel) <> 0 Then
                            sTemp(11) = Tab_(5) & "<alignment_transformation step=" & _quoteMark & "1" & _quoteMark & ">"
                            sTemp(12) = Tab_(6) & "<type>" & "rotation_angle" & "</type>"
                            sTemp(13) = Tab_(6) & "<about_axis>" & LCase(TeilungsDaten(j).SpaceAxis) & "</about_axis>"
                            sTemp(14) = Tab_(6) & "<rotation_angle>" & TeilungsDaten(j).Drehwinkel & "</rotation_angle>"
                            sTemp(15) = Tab_(5) & "</alignment_transformation>"
                        End If
                        sTemp(16) = Tab_(5) & "<id_names>" & PatternFeatureNames & "</id_names>"

                    Case "2dlinear"

                        PrimRichung = "Z"
                        SekRichung = "Y"


                        ' Each axis chooses a pair of directions, so "z" gives X as the inner
                        ' direction and Y as the outer one. An unmatched axis keeps Z and Y.
                        Select Case LCase(TeilungsDaten(j).SpaceAxis)
                            Case "x"
                                PrimRichung = "Y"
                                SekRichung = "Z"
                            Case "-x"
                                PrimRichung = "Z"
                                SekRichung = "Y"
                            Case "y"
                                PrimRichung = "Z"
                                SekRichung = "X"
                            Case "-y"
                                PrimRichung = "X"
                                SekRichung = "Z"
                            Case "z"
                                PrimRichung = "X"
                                SekRichung = "Y"
                            Case "-z"
                                PrimRichung = "Y"
                                SekRichung = "X"
                        End Select

                        ' Unlike 1dlinear, the rotation angle is always written here, even when it
                        ' is zero or blank.
                        sTemp(5) = Tab_(5) & "<rotation_angle>" & TeilungsDaten(j).Drehwinkel & "</rotation_angle>"
                        sTemp(6) = Tab_(5) & "<loop_outer>"
                        ' The outer loop uses the secondary direction with Distanz2 and Anzahl2.
                        ' The inner loop uses the primary direction with Distanz1 and Anzahl1.
                        sTemp(7) = Tab_(6) & "<distance>" & TeilungsDaten(j).Distanz2 & "</distance>"
                        sTemp(8) = Tab_(6) & "<pattern_direction>" & LCase(SekRichung) & "</pattern_direction>"
                        sTemp(9) = Tab_(6) & "<count>" & TeilungsDaten(j).Anzahl2 & "</count>"
                        sTemp(10) = Tab_(5) & "</loop_outer>"
                        sTemp(11) = Tab_(5) & "<loop_inner>"
                        sTemp(12) = Tab_(6) & "<distance>" & TeilungsDaten(j).Distanz1 & "</distance>"
                        sTemp(13) = Tab_(6) & "<pattern_direction>" & LCase(PrimRichung) & "</pattern_direction>"
                        sTemp(14) = Tab_(6) & "<count>" & TeilungsDaten(j).Anzahl1 & "</count>"
                        sTemp(15) = Tab_(5) & "</loop_inner>"
                        sTemp(16) = Tab_(5) & "<alignment>" & TeilungsDaten(j).Alignment & "</alignment>"
                        If Val(TeilungsDaten(j).Drehwinkel) <> 0 Then
                            sTemp(17) = Tab_(5) & "<alignment_transformation step=" & _quoteMark & "1" & _quoteMark & ">"
                            sTemp(18) = Tab_(6) & "<type>" & "rotation_angle" & "</type>"
                            sTemp(19) = Tab_(6) & "<about_axis>" & LCase(TeilungsDaten(j).SpaceAxis) & "</about_axis>"
                            sTemp(20) = Tab_(6) & "<rotation_angle>" & TeilungsDaten(j).Drehwinkel & "</rotation_angle>"
                            sTemp(21) = Tab_(5) & "</alignment_transformation>"
                        End If
                        ' Here the excluded features are subtracted rather than added, so Anzahl 6
                        ' with 2 excluded gives 4 names, and these replace the list built at the
                        ' top of the loop.
                        Dim NumberOfFeatures As String = Trim((Val(TeilungsDaten(j).Anzahl) - Val(NumberOfExcluded)).ToString)
                        PatternFeatureNames = DefinePatternFeatureNames(ME_Data_.MMID, Val(NumberOfFeatures), TeilungsDaten(j).Klammerart)
                        sTemp(22) = Tab_(5) & "<id_names>" & PatternFeatureNames & "</id_names>"

                End Select

                ' The loop starts at index 1 and skips blank slots, so tags that were never filled
                ' leave no empty lines in the output.
                For z = 1 To sTemp.Count - 1

                    If Trim(sTemp(z)) <> "" Then XML_String.AppendLine(sTemp(z))

                Next

                Dim Count1 = TeilungsDaten(j).Poslist_X.Count

            Next
            ' The closing tag is written once, after all the rows, so every row's tags sit inside
            ' a single pattern element.
            XML_String.AppendLine(Tab_(4) & "</pattern>")

        Catch ex As Exception
            ' The error is counted and logged with its stack trace, and the method then returns
            ' normally without writing the closing tag.
            FatalErrors += 1
            Logfile("", vbNewLine & "Write_Pattern_Data:" & vbNewLine & ex.Message & vbNewLine & ex.StackTrace & vbNewLine)
        End Try

    End Sub

#End Region


End Class
