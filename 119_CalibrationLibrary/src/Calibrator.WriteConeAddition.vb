' Writes one cone-addition measurement element as XML text appended to the shared XML_String
' builder, in four sections: template, geometry, used characteristics and strategy. Entries in the
' element's formula list override the stored coordinates and diameter, and their formula texts are
' recorded in Formula_aktiv. The later geometry branches read Formula_aktiv to choose between a
' plain value tag and a formula tag. The nominal length's sign is made to match the sign of the
' measuring height, and the result is written back into ME_Data_. Any exception is counted in
' FatalErrors and logged, and lines already appended stay in XML_String.
Imports CalibrationLibrary.PMI_Utilities
Imports System.Windows.Media.Media3D
Imports System.Windows.Media

Partial Public Class Calibrator
    ''' <summary>
    ''' Emits the &lt;me&gt; block for a single element whose data is passed in ME_Data_. The
    ''' caller's ME_Data_.LEN may be changed by the sign adjustment further down.
    ''' </summary>
    Private Sub Write_ME_ConeAddition(ME_Data_ As ME_Data)
        Try
            Dim MeVal_ As String = ""
            Dim MeWink_ As String = ""
            Dim Messhoehe As String = ""
            Dim X As String = ""
            Dim Y As String = ""
            Dim Z As String = ""
            Dim D As String = ""
            ' The arrays hold indices 0 to 3, but only 1 to 3 are used, one per vector component,
            ' following the 1-based positions returned by InStr and used by Mid.
            Dim A1() As String = New String(3) {}
            Dim A2() As String = New String(3) {}
            Dim A3() As String = New String(3) {}
            Dim LP1 As Integer = 0
            Dim LP2 As Integer = 0
            ' Opens the element with its trimmed id. The matching </me> is appended only if no
            ' exception occurs before the end of the Try block.
            XML_String.AppendLine(Tab_(2) & "<me" & " uid=" & _quoteMark & Trim(ME_Data_.MMID) & _quoteMark & " >")
            XML_String.AppendLine(Tab_(3) & "<template>")
            ' Each value read from Mapping here and below comes right after a DataMapping call
            ' with the matching key, so a call and the read that follows it must stay together and
            ' in this order.
            DataMapping("feature", "coneaddition")
            XML_String.AppendLine(Tab_(4) & "<feature>" & LCase(Mapping.feature) & "</feature>")
            DataMapping("creationmethod", "constructed")
            XML_String.AppendLine(Tab_(4) & "<creationmethod>" & Mapping.creationmethod & "</creationmethod>")
            XML_String.AppendLine(Tab_(3) & "</template>")

            ' These trimmed origin coordinates and the second diameter are the defaults, and any
            ' "x", "y", "z" or "d" formula entry in the loop replaces them.
            X = Trim(ME_Data_.OrgKoord_X)
            Y = Trim(ME_Data_.OrgKoord_Y)
            Z = Trim(ME_Data_.OrgKoord_Z)
            D = Trim(ME_Data_.Diameter2)
            MeVal_ = ""
            MeWink_ = ""
            Messhoehe = ""
            ' Each entry's Art is trimmed and lower-cased before matching, so " ActualX" still
            ' hits "actualx". If several entries share an Art, the last one in the list wins,
            ' because each case simply overwrites.
            If ME_Data_.ME_FormulaList.Count > 0 Then
                For i As Integer = 0 To ME_Data_.ME_FormulaList.Count - 1
                    Select Case Trim(LCase(ME_Data_.ME_FormulaList(i).Art))
                        ' The actual-value cases build tag fragments from the entry's value and
                        ' keep the formula text, which the actuals block below writes in place of
                        ' a numeric value.
                        Case "actualx"
                            MeVal_ = "<x_actual>" & Trim(ME_Data_.ME_FormulaList(i).Wert) & "</x_actual>"
                            Formula_aktiv.ActualX = ME_Data_.ME_FormulaList(i).Text

                        Case "actualy"
                            MeWink_ = "<y_actual>" & Trim(ME_Data_.ME_FormulaList(i).Wert) & "</y_actual>"
                            Formula_aktiv.ActualY = ME_Data_.ME_FormulaList(i).Text

                        Case "actualz"
                            Messhoehe = "<z_actual>" & Trim(ME_Data_.ME_FormulaList(i).Wert) & "</z_actual>"
                            Formula_aktiv.ActualZ = ME_Data_.ME_FormulaList(i).Text
                        Case "actuala1"
                            Formula_aktiv.ActualA1 = ME_Data_.ME_FormulaList(i).Text

                        Case "actuala2"
                            Formula_aktiv.ActualA2 = ME_Data_.ME_FormulaList(i).Text

                        ' Setting the flag makes the Cartesian branch write this formula value
                        ' instead of ME_Data_.X. The text is kept separately for the
                        ' <x_coordinate_formula> tag.
                        Case "x"
                            X = ME_Data_.ME_FormulaList(i).Wert
                            Formula_aktiv.x = True
                            Formula_aktiv.XCoord = ME_Data_.ME_FormulaList(i).Text
                        Case "y"
                            Y = ME_Data_.ME_FormulaList(i).Wert
                            Formula_aktiv.y = True
                            Formula_aktiv.YCoord = ME_Data_.ME_FormulaList(i).Text
                        Case "z"
                            Z = ME_Data_.ME_FormulaList(i).Wert
                            Formula_aktiv.z = True
                            Formula_aktiv.ZCoord = ME_Data_.ME_FormulaList(i).Text
                        ' Sets the value and flag used for the <diameter> tag, unless the element
                        ' type is ellipse.
                        Case "d"
                            D = ME_Data_.ME_FormulaList(i).Wert
                            Formula_aktiv.d = True
                            Formula_aktiv.Diameter = ME_Data_.ME_FormulaList(i).Text
                        Case "a1"
                            With ME_Data_.ME_FormulaList(i)
                                Formula_aktiv.A1 = .Text
                            End With
                        Case "a2"
                            With ME_Data_.ME_FormulaList(i)
                                Formula_aktiv.A2 = .Text
                            End With
                        Case "len1"
                            Formula_aktiv.Len1 = ME_Data_.ME_FormulaList(i).Text
                        Case "len2"
                            Formula_aktiv.Len2 = ME_Data_.ME_FormulaList(i).Text
                        ' The spatial-axis formula text is later written as <vector_formula> after
                        ' the three axis vectors.
                        Case "raumachse"
                            With ME_Data_.ME_FormulaList(i)
                                Formula_aktiv.SpaceAxis = .Text
                            End With
                        Case "coordpolangle"
                            Dim h = "<coordpolangle>" & Trim(ME_Data_.ME_FormulaList(i).Wert) & "</coordpolangle>"

                        Case "coordpolheight"
                            Dim h = "<coordpolheight>" & Trim(ME_Data_.ME_FormulaList(i).Wert) & "</coordpolheight>"

                        Case "coordpolradius"
                            Dim h = "<coordpolradius>" & Trim(ME_Data_.ME_FormulaList(i).Wert) & "</coordpolradius>"


                    End Select
                Next
            End If
            XML_String.AppendLine(Tab_(3) & "<geometry>")
            ' The reference system name passes through ReplaceLanreFenSpecialcharacters before it
            ' is placed in the tag.
            XML_String.AppendLine(Tab_(4) & "<recall_csy>" & ReplaceLanreFenSpecialcharacters(ME_Data_.BezugsSystem) & "</recall_csy>")
            DataMapping("coordinatetype", Trim(ME_Data_.Koordinatenart))
            XML_String.AppendLine(Tab_(4) & "<coordinatetype>" & Mapping.coordinatetype & "</coordinatetype>")
            ' The comparison is exact after trimming, so only "kart" writes coordinate tags. "cyl"
            ' and any other value write none.
            Select Case Trim(ME_Data_.Koordinatenart)
                Case "kart"
                    If Formula_aktiv.x = False Then
                        XML_String.AppendLine(Tab_(4) & "<x_coordinate>" & FormatVal(ME_Data_.X) & "</x_coordinate>")
                    Else
                        XML_String.AppendLine(Tab_(4) & "<x_coordinate>" & FormatVal(X) & "</x_coordinate>")
                    End If
                    ' The formula tag depends only on the formula text being non-blank, not on the
                    ' x flag, so a value tag and a formula tag can both appear.
                    If Trim(Formula_aktiv.XCoord) <> "" Then
                        XML_String.AppendLine(Tab_(4) & "<x_coordinate_formula>" & Formula_aktiv.XCoord & "</x_coordinate_formula>")
                    End If
                    If Formula_aktiv.y = False Then
                        XML_String.AppendLine(Tab_(4) & "<y_coordinate>" & FormatVal(ME_Data_.Y) & "</y_coordinate>")
                    Else
                        XML_String.AppendLine(Tab_(4) & "<y_coordinate>" & FormatVal(Y) & "</y_coordinate>")
                    End If
                    If Trim(Formula_aktiv.YCoord) <> "" Then
                        XML_String.AppendLine(Tab_(4) & "<y_coordinate_formula>" & Formula_aktiv.YCoord & "</y_coordinate_formula>")
                    End If
                    If Formula_aktiv.z = False Then
                        XML_String.AppendLine(Tab_(4) & "<z_coordinate>" & FormatVal(ME_Data_.Z) & "</z_coordinate>")
                    Else
                        XML_String.AppendLine(Tab_(4) & "<z_coordinate>" & FormatVal(Z) & "</z_coordinate>")
                    End If
                    If Trim(Formula_aktiv.ZCoord) <> "" Then
                        XML_String.AppendLine(Tab_(4) & "<z_coordinate_formula>" & Formula_aktiv.ZCoord & "</z_coordinate_formula>")
                    End If

                    ' When Strategie_3 is "theoretical", an <actuals> block repeats the
                    ' coordinates. For each axis, a non-blank actual formula replaces the numeric
                    ' value entirely, and otherwise the same value chosen above is written again.
                    If Trim(LCase(ME_Data_.Strategie_3)) = "theoretical" Then
                        XML_String.AppendLine(Tab_(4) & "<actuals>")
                        If Trim(Formula_aktiv.ActualX) = "" Then
                            If Formula_aktiv.x = False Then
                                XML_String.AppendLine(Tab_(5) & "<x_coordinate>" & FormatVal(ME_Data_.X) & "</x_coordinate>")
                            Else
                                XML_String.AppendLine(Tab_(5) & "<x_coordinate>" & FormatVal(X) & "</x_coordinate>")
                            End If
                        Else
                            XML_String.AppendLine(Tab_(5) & "<x_coordinate_formula>" & Trim(Formula_aktiv.ActualX) & "</x_coordinate_formula>")
                        End If
                        If Trim(Formula_aktiv.ActualY) = "" Then
                            If Formula_aktiv.y = False Then
                                XML_String.AppendLine(Tab_(5) & "<y_coordinate>" & FormatVal(ME_Data_.Y) & "</y_coordinate>")
                            Else
                                XML_String.AppendLine(Tab_(5) & "<y_coordinate>" & FormatVal(Y) & "</y_coordinate>")

                            End If
                        Else
                            XML_String.AppendLine(Tab_(5) & "<y_coordinate_formula>" & Trim(Formula_aktiv.ActualY) & "</y_coordinate_formula>")
                        End If
                        If Trim(Formula_aktiv.ActualZ) = "" Then
                            If Formula_aktiv.z = False Then
                                XML_String.AppendLine(Tab_(5) & "<z_coordinate>" & FormatVal(ME_Data_.Z) & "</z_coordinate>")
                            Else
                                XML_String.AppendLine(Tab_(5) & "<z_coordinate>" & FormatVal(Z) & "</z_coordinate>")

                            End If
                        Else
                            XML_String.AppendLine(Tab_(5) & "<z_coordinate_formula>" & Trim(Formula_aktiv.ActualZ) & "</z_coordinate_formula>")
                        End If
                        XML_String.AppendLine(Tab_(4) & "</actuals>")
                    End If
                Case "cyl"
            End Select
            ' Each axis vector is a space-separated triple. For "0 0 1", LP1 = 2 and LP2 = 4, so
            ' the parts are Left(s,1) = "0", Mid(s,3,1) = "0" and Mid(s,5) = "1". With two
            ' adjacent spaces, as in "0  1", the middle length is 0 and the middle component comes
            ' out empty.
            If Trim(ME_Data_.VectorX2) = "" Then
                ' A blank vector gives three empty components, which are still passed to FormatVal
                ' and written.
                A1(1) = ""
                A1(2) = ""
                A1(3) = ""
            Else
                LP1 = InStr(Trim(ME_Data_.VectorX2), " ")
                LP2 = InStr(LP1 + 1, Trim(ME_Data_.VectorX2), " ")
                A1(1) = Trim(Left(Trim(ME_Data_.VectorX2), LP1 - 1))
                A1(2) = Trim(Mid(Trim(ME_Data_.VectorX2), LP1 + 1, LP2 - LP1 - 1))
                A1(3) = Trim(Mid(Trim(ME_Data_.VectorX2), LP2 + 1))
            End If
            If Trim(ME_Data_.VectorY2) = "" Then
                A2(1) = ""
                A2(2) = ""
                A2(3) = ""
            Else
                LP1 = InStr(Trim(ME_Data_.VectorY2), " ")
                LP2 = InStr(LP1 + 1, Trim(ME_Data_.VectorY2), " ")
                A2(1) = Trim(Left(Trim(ME_Data_.VectorY2), LP1 - 1))
                A2(2) = Trim(Mid(Trim(ME_Data_.VectorY2), LP1 + 1, LP2 - LP1 - 1))
                A2(3) = Trim(Mid(Trim(ME_Data_.VectorY2), LP2 + 1))
            End If
            If Trim(ME_Data_.VectorZ2) = "" Then
                A3(1) = ""
                A3(2) = ""
                A3(3) = ""
            Else
                LP1 = InStr(Trim(ME_Data_.VectorZ2), " ")
                LP2 = InStr(LP1 + 1, Trim(ME_Data_.VectorZ2), " ")
                A3(1) = Trim(Left(Trim(ME_Data_.VectorZ2), LP1 - 1))
                A3(2) = Trim(Mid(Trim(ME_Data_.VectorZ2), LP1 + 1, LP2 - LP1 - 1))
                A3(3) = Trim(Mid(Trim(ME_Data_.VectorZ2), LP2 + 1))
            End If
            ' Components are joined with " ; " inside each vector tag, in x, y, z order.
            XML_String.AppendLine(Tab_(4) & "<x_vector>" & FormatVal(A1(1)) & " ; " & FormatVal(A1(2)) & " ; " & FormatVal(A1(3)) & "</x_vector>")
            XML_String.AppendLine(Tab_(4) & "<y_vector>" & FormatVal(A2(1)) & " ; " & FormatVal(A2(2)) & " ; " & FormatVal(A2(3)) & "</y_vector>")
            XML_String.AppendLine(Tab_(4) & "<z_vector>" & FormatVal(A3(1)) & " ; " & FormatVal(A3(2)) & " ; " & FormatVal(A3(3)) & "</z_vector>")
            If Trim(Formula_aktiv.SpaceAxis) <> "" Then
                XML_String.AppendLine(Tab_(4) & "<vector_formula>" & Formula_aktiv.SpaceAxis & "</vector_formula>")
            End If
            ' Diameter tags are written only when Diameter2 is non-blank. For an ellipse the
            ' stored value goes into <majordiameter>, and a "d" formula entry is ignored.
            If Trim(ME_Data_.Diameter2) <> "" Then
                Select Case LCase(Trim(ME_Data_.Typ))
                    Case "ellipse"
                        XML_String.AppendLine(Tab_(4) & "<majordiameter>" & FormatVal(ME_Data_.Diameter2) & "</majordiameter>")
                    Case Else
                        If Formula_aktiv.d = False Then
                            XML_String.AppendLine(Tab_(4) & "<diameter>" & FormatVal(ME_Data_.Diameter2) & "</diameter>")
                        Else
                            XML_String.AppendLine(Tab_(4) & "<diameter>" & FormatVal(D) & "</diameter>")

                        End If
                        If Trim(Formula_aktiv.Diameter) <> "" Then
                            XML_String.AppendLine(Tab_(4) & "<diameter_formula>" & Formula_aktiv.Diameter & "</diameter_formula>")
                        End If
                End Select
            End If

            ' Forces LEN to carry the same sign as the measuring height. For example, Messhoehe1
            ' "-5" with LEN "12.5" gives LEN "-12.50000000000000". The value is formatted with 14
            ' decimals, and any comma decimal separator from the current culture is replaced by a
            ' point. A height of zero leaves LEN unchanged.
            If Trim(ME_Data_.Messhoehe1) <> "" Then
                Dim mPos As Double = Val(ME_Data_.Messhoehe1)
                If mPos < 0 Then
                    If Val(ME_Data_.LEN) > 0.0 Then
                        ME_Data_.LEN = Trim(Format(Val(ME_Data_.LEN) * -1.0, "0.00000000000000").Replace(",", "."))
                    End If
                Else
                    If mPos > 0 Then
                        If Val(ME_Data_.LEN) < 0.0 Then
                            ME_Data_.LEN = Trim(Format(Val(ME_Data_.LEN) * -1.0, "0.00000000000000").Replace(",", "."))
                        End If
                    End If
                End If
            End If
            ' Written unconditionally, so a blank LEN still produces a <length> tag after passing
            ' through FormatVal.
            XML_String.AppendLine(Tab_(4) & "<length>" & FormatVal(ME_Data_.LEN) & "</length>")

            XML_String.AppendLine(Tab_(3) & "</geometry>")
            ' Elemente suchen, die das aktuelle Feature verwenden
            Suche_Verwendung(Trim(ME_Data_.MMID), "", "")
            If ME_Link.Count > 0 Then
                ' Str puts a leading space before non-negative numbers, which is why the count is
                ' trimmed before it goes into the attribute.
                XML_String.AppendLine(Tab_(3) & "<usedCharacteristics numberOfUsedCharacteristics=" & _quoteMark & Trim(Str(ME_Link.Count)) & _quoteMark & ">")
                For i As Integer = 0 To ME_Link.Count - 1
                    XML_String.AppendLine(Tab_(4) & "<ref_characteristic>" & Trim(ME_Link(i)) & "</ref_characteristic>")
                Next
                XML_String.AppendLine(Tab_(3) & "</usedCharacteristics>")
            End If
            ' This check uses Strategie, not Strategie_3. It fills any actual fragment the formula
            ' loop left blank with the X, Y and Z strings gathered above.
            If Trim(LCase(Trim(ME_Data_.Strategie))) = "theoretical" Then
                If Trim(MeVal_) = "" Then
                    MeVal_ = "<x_actual>" & Trim(X) & "</x_actual>"
                End If
                If Trim(MeWink_) = "" Then
                    MeWink_ = "<y_actual>" & Trim(Y) & "</y_actual>"
                End If
                If Trim(Messhoehe) = "" Then
                    Messhoehe = "<z_actual>" & Trim(Z) & "</z_actual>"
                End If
            End If
            XML_String.AppendLine(Tab_(3) & "<strategy>")
            ' The <type> tag appears only when Strategie is non-blank, but its value is mapped
            ' from Strategie_3.
            If Trim(ME_Data_.Strategie) <> "" Then
                DataMapping("feature", Trim(ME_Data_.Strategie_3))
                XML_String.AppendLine(Tab_(4) & "<type>" & LCase(Mapping.feature) & "</type>")
            End If
            ' At most one reference feature is supported, so the recall count is always written as
            ' "1".
            If Trim(ME_Data_.ConeAddition.RefFeature) <> "" Then
                XML_String.AppendLine(Tab_(4) & "<recalls numberOfRecalls=" & _quoteMark & "1" & _quoteMark & ">")
                XML_String.AppendLine(Tab_(5) & "<recall>" & Trim(ME_Data_.ConeAddition.RefFeature) & "</recall>")
                XML_String.AppendLine(Tab_(4) & "</recalls>")
            End If
            If Trim(ME_Data_.EvalType) <> "" Then
                XML_String.AppendLine(Tab_(4) & "<evaluationmethod>" & Trim(ME_Data_.EvalType) & "</evaluationmethod>")
            End If
            ' The mapping key uses Type in its original case, while the Select matches Type
            ' lower-cased. Mapping.Global_ therefore holds the result-type text for whichever
            ' branch follows.
            If Trim(ME_Data_.ConeAddition.Type) <> "" Then
                DataMapping("global", "coneadd_" & ME_Data_.ConeAddition.Type)
                ' DiameterDefinition is a text flag compared case-insensitively with "true". It
                ' selects the diameter results, and any other value selects the
                ' position-at-diameter result. A Type that does not match its branch writes no
                ' result tags.
                Select Case LCase(ME_Data_.ConeAddition.DiameterDefinition)
                    Case "true"
                        Select Case LCase(ME_Data_.ConeAddition.Type)
                            Case "diameteratelement"
                                XML_String.AppendLine(Tab_(4) & "<result_type>" & LCase(Mapping.Global_) & "</result_type>")
                                ' The at-element value is written as stored, without FormatVal.
                                XML_String.AppendLine(Tab_(4) & "<at_element>" & ME_Data_.ConeAddition.DiameterAtElement & "</at_element>")
                            Case "diameteratl"
                                XML_String.AppendLine(Tab_(4) & "<result_type>" & LCase(Mapping.Global_) & "</result_type>")
                                XML_String.AppendLine(Tab_(4) & "<at_l>" & FormatVal(ME_Data_.ConeAddition.Length) & "</at_l>")
                                ' Each referenced_to flag remaps Mapping.Global_, so the
                                ' <result_type> line must be written before these calls. If both
                                ' flags are "true", two <referenced_to> tags are written.
                                If LCase(ME_Data_.ConeAddition.DiameterAt_L_ReferenzedTo_ConeOrigin) = "true" Then
                                    DataMapping("global", "coneadd_coneorigin")
                                    XML_String.AppendLine(Tab_(4) & "<referenced_to>" & LCase(Mapping.Global_) & "</referenced_to>")
                                End If
                                If LCase(ME_Data_.ConeAddition.DiameterAt_L_ReferenzedTo_PartAlignment) = "true" Then
                                    DataMapping("global", "coneadd_partalignment")
                                    XML_String.AppendLine(Tab_(4) & "<referenced_to>" & LCase(Mapping.Global_) & "</referenced_to>")
                                End If
                        End Select
                    Case Else
                        Select Case LCase(ME_Data_.ConeAddition.Type)
                            Case "positionatd"
                                XML_String.AppendLine(Tab_(4) & "<result_type>" & LCase(Mapping.Global_) & "</result_type>")
                                ' For positionatd, the diameter at which the position is evaluated
                                ' is formatted like the other numeric values.
                                XML_String.AppendLine(Tab_(4) & "<at_d>" & FormatVal(ME_Data_.ConeAddition.Diameter) & "</at_d>")
                        End Select
                End Select
            End If
            XML_String.AppendLine(Tab_(3) & "</strategy>")

            XML_String.AppendLine(Tab_(2) & "</me>")
        Catch ex As Exception
            ' Counts the failure and logs the method name, the message and the stack trace. The
            ' exception is not rethrown, so the caller carries on with a partly written element.
            FatalErrors += 1
            Logfile("", vbCrLf & "Write_ME_ConeAddition:" & vbCrLf & ex.Message & vbCrLf & ex.StackTrace & vbCrLf)
        End Try
    End Sub
End Class
