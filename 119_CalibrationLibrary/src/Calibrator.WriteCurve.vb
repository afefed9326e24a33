' Builds the XML for one curve measurement element by appending lines to the shared XML_String
' builder. The element is written as a template block, then a geometry block with coordinates,
' direction vectors and optional formulas, then the characteristics and groups that use the
' element, then a strategy block with recalls, stylus data and the curve paths with their hit
' points. The formula list is scanned first into the shared Formula_aktiv object, and later steps
' use its flags and texts to choose between plain values and formulas. ME_Link and Gruppen_Name_
' are read right after Suche_Verwendung, RueckRuf_Adresse and RueckRuf_Art after Lese_Rueckrufe,
' and EinzelPSeqment and EinzelP after LeseEinzelpunkteAusGeoactuals, so each call must stay ahead
' of its reads.
Imports System.Math
Imports System.IO

Imports CalibrationLibrary.Form_Move_Resize
Imports CalibrationLibrary.Funktionen

Partial Public Class Calibrator

    ''' <summary>
    ''' Writes one complete &lt;me&gt; element for ME_Data_ into XML_String. The parent indent level
    ''' is Tab_(2), and the nested blocks go down to Tab_(7) for hit points. Every exception is
    ''' caught at the end, so a bad field never stops the caller's loop over elements.
    ''' </summary>
    Private Sub Write_ME_Curve(ME_Data_ As ME_Data)

        Try

            ' The x_, y_ and z_ strings start as the element's original coordinates. A formula
            ' entry of type x, y or z replaces them with its value.
            Dim X_actual_tag, Y_actual_tag, Z_actual_tag, x_, y_, z_ As String
            Dim a, b As String
            ' The arrays are declared with upper bound 3 and only indices 1 to 3 are used, one for
            ' each vector component split from the space-separated vector strings below.
            Dim VektorenX(3) As String
            Dim VektorenY(3) As String
            Dim VektorenZ(3) As String
            ' EqualMarks holds the 1-based position of the first space in a vector string, and
            ' BlankMark holds the position of the second space.
            Dim EqualMarks As Integer
            Dim BlankMark As Integer
            Dim StylusName As String = ""
            X_actual_tag = ""
            Y_actual_tag = ""
            Z_actual_tag = ""
            x_ = ""
            y_ = ""
            z_ = ""

            Dim tempStr As String


            ' <me uid="{73BCB0E8-ED1B-4356-A112-F504D2763D3A}">
            ' <template>
            '<feature>sphere</feature>
            '<creationmethod>constructed</creationmethod>
            ' </template>
            XML_String.AppendLine(Tab_(2) & "<me" & " uid=" & _quoteMark & Trim(ME_Data_.MMID) & _quoteMark & " >")
            ' The template block describes what the element is: the feature type from OmGeo_ and
            ' how it is created.
            XML_String.AppendLine(Tab_(3) & "<template>")

            ' DataMapping translates the raw value and stores the result in a field of the shared
            ' Mapping object. That field is read on the next line, so the two calls must stay
            ' paired.
            DataMapping("feature", Trim(ME_Data_.OmGeo_))
            XML_String.AppendLine(Tab_(4) & "<feature>" & LCase(Mapping.feature) & "</feature>")


            ' Elements whose Technology is "constructed" (in any case) always map the fixed value
            ' "constructed". All other elements map their Strategie_3 value instead.
            Select Case Trim(LCase(ME_Data_.Technology))
                Case "constructed"
                    DataMapping("creationmethod", "constructed")
                    XML_String.AppendLine(Tab_(4) & "<creationmethod>" & Mapping.creationmethod & "</creationmethod>")
                Case Else
                    DataMapping("creationmethod", Trim(ME_Data_.Strategie_3))
                    XML_String.AppendLine(Tab_(4) & "<creationmethod>" & Mapping.creationmethod & "</creationmethod>")
            End Select

            XML_String.AppendLine(Tab_(3) & "</template>")

            ' These are the default coordinates, used when no formula of type x, y or z is in the
            ' list.
            x_ = Trim(ME_Data_.OrgKoord_X)
            y_ = Trim(ME_Data_.OrgKoord_Y)
            z_ = Trim(ME_Data_.OrgKoord_Z)


            b = Trim(ME_Data_.Diameter2)

            X_actual_tag = ""
            Y_actual_tag = ""
            Z_actual_tag = ""

            ' Each formula entry is matched on its trimmed, lowercased Art. Entries with an Art
            ' not listed below are ignored. If two entries share an Art, the later one overwrites
            ' the earlier one's values.
            If ME_Data_.ME_FormulaList.Count > 0 Then
                For i = 0 To ME_Data_.ME_FormulaList.Count - 1
                    tempStr = Trim(LCase(ME_Data_.ME_FormulaList(i).Art))


                    Select Case tempStr


                        'DNom	O	Performed Functions	Use	Notes
                        '	Actual (Unspecified)	nominal.actual	-	When formula is entered and used in a formula.  Supports ReportText.
                        'X	Actual-X	nominal.actualx	-	
                        'Y	Actual-Y	nominal.actualy	-	
                        'Z	Actual-Z	nominal.actualz	-	
                        'A1	Actual-A1	nominal.actualalpha1	-	
                        'A2	Actual-A2	nominal.actualalpha2	-	


                        Case "actualx"
                            X_actual_tag = "<x_actual>" & Trim(ME_Data_.ME_FormulaList(i).Wert) & "</x_actual>"
                            ' The ActualX, ActualY and ActualZ texts are used later in the actuals
                            ' block. There a non-empty text replaces that axis's coordinate value
                            ' with a formula element.
                            Formula_aktiv.ActualX = ME_Data_.ME_FormulaList(i).Text

                        Case "actualy"
                            Y_actual_tag = "<y_actual>" & Trim(ME_Data_.ME_FormulaList(i).Wert) & "</y_actual>"
                            Formula_aktiv.ActualY = ME_Data_.ME_FormulaList(i).Text

                        Case "actualz"
                            Z_actual_tag = "<z_actual>" & Trim(ME_Data_.ME_FormulaList(i).Wert) & "</z_actual>"
                            Formula_aktiv.ActualZ = ME_Data_.ME_FormulaList(i).Text

                        Case "actuala1"
                            Formula_aktiv.ActualA1 = ME_Data_.ME_FormulaList(i).Text

                        Case "actuala2"
                            Formula_aktiv.ActualA2 = ME_Data_.ME_FormulaList(i).Text


                        ' Setting the x flag makes the geometry block write this entry's Wert
                        ' instead of ME_Data_.X. XCoord holds the formula text, which is written
                        ' next to the value.
                        Case "x"
                            x_ = ME_Data_.ME_FormulaList(i).Wert
                            Formula_aktiv.x = True
                            Formula_aktiv.XCoord = ME_Data_.ME_FormulaList(i).Text

                        Case "y"
                            y_ = ME_Data_.ME_FormulaList(i).Wert
                            Formula_aktiv.y = True
                            Formula_aktiv.YCoord = ME_Data_.ME_FormulaList(i).Text

                        Case "z"
                            z_ = ME_Data_.ME_FormulaList(i).Wert
                            Formula_aktiv.z = True
                            Formula_aktiv.ZCoord = ME_Data_.ME_FormulaList(i).Text

                        Case "d"
                            a = ME_Data_.ME_FormulaList(i).Wert
                            Formula_aktiv.d = True
                            Formula_aktiv.Diameter = ME_Data_.ME_FormulaList(i).Text

                        Case "a1"
                            a = ME_Data_.ME_FormulaList(i).Wert
                            Formula_aktiv.A1 = ME_Data_.ME_FormulaList(i).Text

                        Case "a2"
                            a = ME_Data_.ME_FormulaList(i).Wert
                            Formula_aktiv.A2 = ME_Data_.ME_FormulaList(i).Text

                        Case "len1"
                            Formula_aktiv.Len1 = ME_Data_.ME_FormulaList(i).Text

                        Case "len2"
                            Formula_aktiv.Len2 = ME_Data_.ME_FormulaList(i).Text

                        ' SpaceAxis holds the formula text that is written as <vector_formula>
                        ' after the three vector lines.
                        Case "raumachse"
                            a = ME_Data_.ME_FormulaList(i).Wert
                            Formula_aktiv.SpaceAxis = ME_Data_.ME_FormulaList(i).Text

                        Case "coordpolangle"
                            b = "<coordpolangle>" & Trim(ME_Data_.ME_FormulaList(i).Wert) & "</coordpolangle>"

                        Case "coordpolheight"
                            b = "<coordpolheight>" & Trim(ME_Data_.ME_FormulaList(i).Wert) & "</coordpolheight>"

                        Case "coordpolradius"
                            b = "<coordpolradius>" & Trim(ME_Data_.ME_FormulaList(i).Wert) & "</coordpolradius>"

                    End Select
                Next
            End If


            ' Only the reference system is passed through ReplaceLanreFenSpecialcharacters. All
            ' other texts in this block are written unchanged.
            XML_String.AppendLine(Tab_(3) & "<geometry>")
            ' Only the reference system goes through ReplaceLanreFenSpecialcharacters; the other texts
            ' are written as they come.
            XML_String.AppendLine(Tab_(4) & "<recall_csy>" & ReplaceLanreFenSpecialcharacters(ME_Data_.BezugsSystem) & "</recall_csy>")


            ' The mapped coordinate type is always written. The Select below matches the raw
            ' trimmed value case-sensitively: only exactly "kart" writes coordinate elements,
            ' while "cyl" and any other value write none.
            DataMapping("coordinatetype", Trim(ME_Data_.Koordinatenart))
            XML_String.AppendLine(Tab_(4) & "<coordinatetype>" & Mapping.coordinatetype & "</coordinatetype>")

            Select Case Trim(ME_Data_.Koordinatenart)

                Case "kart"
                    'Kartesischen Koordinaten
                    '<x_coordinate>0</x_coordinate>
                    '<x_coordinate_formula>(pcs.coordinate.recall("Base_1! G790X_Point").csX&If(pcs.coordinate.recall("Base_1! G790X_Point").csY < 0, "", "+")&pcs.coordinate.recall("Base_1! G790X_Point").csY)/2</x_coordinate_formula>
                    '<x_coordinate_formula>0.5*(pcs.length.fromPointToPoint(pcs.coordinate.create(0,0,0),pcs.coordinate.recall("Base_1! G08_Bild_Punkt")))</x_coordinate_formula>
                    If Formula_aktiv.x = False Then
                        ' With no x formula, the nominal X is written through FormatVal. With one,
                        ' the formula's value in x_ is written instead; the y and z blocks follow
                        ' the same rule.
                        XML_String.AppendLine(Tab_(4) & "<x_coordinate>" & FormatVal(ME_Data_.X) & "</x_coordinate>")
                    Else
                        XML_String.AppendLine(Tab_(4) & "<x_coordinate>" & FormatVal(x_) & "</x_coordinate>")
                    End If

                    ' The formula text is written in addition to the numeric value, not instead of
                    ' it, so both appear for an axis driven by a formula.
                    If Trim(Formula_aktiv.XCoord) <> "" Then
                        XML_String.AppendLine(Tab_(4) & "<x_coordinate_formula>" & Formula_aktiv.XCoord & "</x_coordinate_formula>")
                    End If

                    If Formula_aktiv.y = False Then
                        XML_String.AppendLine(Tab_(4) & "<y_coordinate>" & FormatVal(ME_Data_.Y) & "</y_coordinate>")
                    Else
                        XML_String.AppendLine(Tab_(4) & "<y_coordinate>" & FormatVal(y_) & "</y_coordinate>")
                    End If

                    If Trim(Formula_aktiv.YCoord) <> "" Then
                        XML_String.AppendLine(Tab_(4) & "<y_coordinate_formula>" & Formula_aktiv.YCoord & "</y_coordinate_formula>")
                    End If

                    If Formula_aktiv.z = False Then
                        XML_String.AppendLine(Tab_(4) & "<z_coordinate>" & FormatVal(ME_Data_.Z) & "</z_coordinate>")
                    Else
                        XML_String.AppendLine(Tab_(4) & "<z_coordinate>" & FormatVal(z_) & "</z_coordinate>")
                    End If

                    If Trim(Formula_aktiv.ZCoord) <> "" Then
                        XML_String.AppendLine(Tab_(4) & "<z_coordinate_formula>" & Formula_aktiv.ZCoord & "</z_coordinate_formula>")
                    End If


                    ' The nested <actuals> block is written only when Strategie_3 is "theoretical"
                    ' (in any case). It repeats the coordinates, one element per axis.
                    If Trim(LCase(ME_Data_.Strategie_3)) = "theoretical" Then
                        XML_String.AppendLine(Tab_(4) & "<actuals>")

                        'X---------------------------------------------------------------------------- 
                        If Trim(Formula_aktiv.ActualX) = "" Then
                            If Formula_aktiv.x = False Then
                                XML_String.AppendLine(Tab_(5) & "<x_coordinate>" & FormatVal(ME_Data_.X) & "</x_coordinate>")
                            Else
                                XML_String.AppendLine(Tab_(5) & "<x_coordinate>" & FormatVal(x_) & "</x_coordinate>")
                            End If
                        Else
                            ' A non-empty actual formula wins over the coordinate value. For each
                            ' axis exactly one of <x_coordinate> or <x_coordinate_formula> appears
                            ' inside <actuals>.
                            XML_String.AppendLine(Tab_(5) & "<x_coordinate_formula>" & Trim(Formula_aktiv.ActualX) & "</x_coordinate_formula>")
                        End If

                        'Y---------------------------------------------------------------------------- 
                        If Trim(Formula_aktiv.ActualY) = "" Then
                            If Formula_aktiv.y = False Then
                                XML_String.AppendLine(Tab_(5) & "<y_coordinate>" & FormatVal(ME_Data_.Y) & "</y_coordinate>")
                            Else
                                XML_String.AppendLine(Tab_(5) & "<y_coordinate>" & FormatVal(y_) & "</y_coordinate>")
                            End If
                        Else
                            XML_String.AppendLine(Tab_(5) & "<y_coordinate_formula>" & Trim(Formula_aktiv.ActualY) & "</y_coordinate_formula>")
                        End If

                        'Z----------------------------------------------------------------------------
                        If Trim(Formula_aktiv.ActualZ) = "" Then
                            If Formula_aktiv.z = False Then
                                XML_String.AppendLine(Tab_(5) & "<z_coordinate>" & FormatVal(ME_Data_.Z) & "</z_coordinate>")
                            Else
                                XML_String.AppendLine(Tab_(5) & "<z_coordinate>" & FormatVal(z_) & "</z_coordinate>")
                            End If
                        Else
                            XML_String.AppendLine(Tab_(5) & "<z_coordinate_formula>" & Trim(Formula_aktiv.ActualZ) & "</z_coordinate_formula>")
                        End If

                        XML_String.AppendLine(Tab_(4) & "</actuals>")
                    End If



                Case "cyl"


            End Select

            '---------------------------------------------------------------------------------------
            '    <vector_formula>coordcsy.rotation.ry(pcs.angle.createRadians(90))</vector_formula>
            '    <x_vector>0</x_vector>
            '    <y_vector>0</y_vector>
            '    <z_vector>-1</z_vector>

            If Trim(ME_Data_.VectorX2) = "" Then
                ' An empty vector string leaves all three components empty. They still pass
                ' through FormatVal when the vector lines are written.
                VektorenX(1) = ""
                VektorenX(2) = ""
                VektorenX(3) = ""
            Else
                ' The string must hold three parts separated by single spaces. For "0 0 -1" the
                ' first space is at 2 and the second at 4, giving Left(s,1)="0", Mid(s,3,1)="0"
                ' and Mid(s,5)="-1". If there is no space, or only one, the negative length passed
                ' to Left or Mid throws, and the catch block logs the error.
                EqualMarks = InStr(Trim(ME_Data_.VectorX2), " ", CompareMethod.Binary)
                BlankMark = InStr(EqualMarks + 1, Trim(ME_Data_.VectorX2), " ", CompareMethod.Binary)
                VektorenX(1) = Trim(Left(Trim(ME_Data_.VectorX2), EqualMarks - 1))
                VektorenX(2) = Trim(Mid(Trim(ME_Data_.VectorX2), EqualMarks + 1, BlankMark - EqualMarks - 1))
                VektorenX(3) = Trim(Mid(Trim(ME_Data_.VectorX2), BlankMark + 1))
            End If


            If Trim(ME_Data_.VectorY2) = "" Then
                VektorenY(1) = ""
                VektorenY(2) = ""
                VektorenY(3) = ""
            Else
                EqualMarks = InStr(Trim(ME_Data_.VectorY2), " ", CompareMethod.Binary)
                BlankMark = InStr(EqualMarks + 1, Trim(ME_Data_.VectorY2), " ", CompareMethod.Binary)
                VektorenY(1) = Trim(Left(Trim(ME_Data_.VectorY2), EqualMarks - 1))
                VektorenY(2) = Trim(Mid(Trim(ME_Data_.VectorY2), EqualMarks + 1, BlankMark - EqualMarks - 1))
                VektorenY(3) = Trim(Mid(Trim(ME_Data_.VectorY2), BlankMark + 1))
            End If


            If Trim(ME_Data_.VectorZ2) = "" Then
                VektorenZ(1) = ""
                VektorenZ(2) = ""
                VektorenZ(3) = ""
            Else
                EqualMarks = InStr(Trim(ME_Data_.VectorZ2), " ", CompareMethod.Binary)
                BlankMark = InStr(EqualMarks + 1, Trim(ME_Data_.VectorZ2), " ", CompareMethod.Binary)
                VektorenZ(1) = Trim(Left(Trim(ME_Data_.VectorZ2), EqualMarks - 1))
                VektorenZ(2) = Trim(Mid(Trim(ME_Data_.VectorZ2), EqualMarks + 1, BlankMark - EqualMarks - 1))
                VektorenZ(3) = Trim(Mid(Trim(ME_Data_.VectorZ2), BlankMark + 1))
            End If

            ' Each vector is written as its three components joined by " ; ". The order X, Y, Z of
            ' the vector lines is fixed.
            XML_String.AppendLine(Tab_(4) & "<x_vector>" & FormatVal(VektorenX(1)) & " ; " & FormatVal(VektorenX(2)) & " ; " & FormatVal(VektorenX(3)) & "</x_vector>")
            XML_String.AppendLine(Tab_(4) & "<y_vector>" & FormatVal(VektorenY(1)) & " ; " & FormatVal(VektorenY(2)) & " ; " & FormatVal(VektorenY(3)) & "</y_vector>")
            XML_String.AppendLine(Tab_(4) & "<z_vector>" & FormatVal(VektorenZ(1)) & " ; " & FormatVal(VektorenZ(2)) & " ; " & FormatVal(VektorenZ(3)) & "</z_vector>")

            If Trim(Formula_aktiv.SpaceAxis) <> "" Then
                XML_String.AppendLine(Tab_(4) & "<vector_formula>" & Formula_aktiv.SpaceAxis & "</vector_formula>")
            End If

            XML_String.AppendLine(Tab_(3) & "</geometry>")

            ' The usage search for this element's MMID runs here. The two lists below, ME_Link and
            ' Gruppen_Name_, are read right after it.
            Suche_Verwendung(Trim(ME_Data_.MMID), "", "")


            If ME_Link.Count > 0 Then
                ' Str puts a leading space before a positive number (Str(3) is " 3"), so Trim is
                ' needed to keep the attribute value as "3".
                XML_String.AppendLine(Tab_(3) & "<usedCharacteristics numberOfUsedCharacteristics=" & _quoteMark & Trim(Str(ME_Link.Count)) & _quoteMark & ">")
                For i = 0 To ME_Link.Count - 1
                    XML_String.AppendLine(Tab_(4) & "<ref_characteristic>" & Trim(ME_Link(i)) & "</ref_characteristic>")
                Next
                XML_String.AppendLine(Tab_(3) & "</usedCharacteristics>")
            End If

            If Gruppen_Name_.Count > 0 Then
                XML_String.AppendLine(Tab_(3) & "<usedGroups numberOfUsedGroups=" & _quoteMark & Trim(Str(Gruppen_Name_.Count)) & _quoteMark & ">")
                For i = 0 To Gruppen_Name_.Count - 1
                    XML_String.AppendLine(Tab_(4) & "<ref_group>" & Trim(Gruppen_Name_(i)) & "</ref_group>")
                Next
                XML_String.AppendLine(Tab_(3) & "</usedGroups>")
            End If

            If Trim(LCase(Trim(ME_Data_.Strategie))) = "theoretical" Then
                If Trim(X_actual_tag) = "" Then
                    X_actual_tag = "<x_actual>" & Trim(x_) & "</x_actual>"
                End If
                If Trim(Y_actual_tag) = "" Then
                    Y_actual_tag = "<y_actual>" & Trim(y_) & "</y_actual>"
                End If
                If Trim(Z_actual_tag) = "" Then
                    Z_actual_tag = "<z_actual>" & Trim(z_) & "</z_actual>"
                End If
            End If


            'Strategy
            '    <type>curve_points</type>
            '    <probingstrategy>fixed_hit</probingstrategy>
            '    <prehit>1</prehit>
            '    <clearencegroup>0</clearencegroup>
            '    <clearencedistance>2</clearencedistance>
            '    <retract>1</retract>
            '    <self_center_probing>false</self_center_probing>

            XML_String.AppendLine(Tab_(3) & "<strategy>")
            ' The <type> line is written only when Strategie is not empty, but the mapping is
            ' looked up from Strategie_3. Exactly one recall of kind "recall" gives "cast", one
            ' recall of another kind gives the mapped strategy, and zero or several recalls give
            ' "curve_points".
            If Trim(ME_Data_.Strategie) <> "" Then
                DataMapping("strategy", Trim(ME_Data_.Strategie_3))


                ' RueckRuf_Adresse and RueckRuf_Art are read as parallel lists: index i of one
                ' belongs to index i of the other.
                Lese_Rueckrufe(Trim(ME_Data_.MMID))

                If RueckRuf_Adresse.Count = 1 Then
                    If Trim(LCase(RueckRuf_Art(0))) = "recall" Then
                        XML_String.AppendLine(Tab_(4) & "<type>cast</type>")
                    Else
                        XML_String.AppendLine(Tab_(4) & "<type>" & LCase(Mapping.Strategy) & "</type>")
                    End If
                Else
                    XML_String.AppendLine(Tab_(4) & "<type>" & "curve_points" & "</type>")
                End If

            End If

            ' ClearenceGroup is written untrimmed. The safety distance is trimmed.
            XML_String.AppendLine(Tab_(4) & "<clearencegroup>" & ME_Data_.ClearenceGroup & "</clearencegroup>")

            XML_String.AppendLine(Tab_(4) & "<clearencedistance>" & Trim(ME_Data_.SafetyDistance) & "</clearencedistance>")

            Dim str_scp As String = ""

            ' Only "j" (trimmed, in any case) gives true. An empty value or any other value gives
            ' false.
            If LCase(Trim(ME_Data_.SelbstZentrierung)) = "j" Then
                str_scp = "true"
            Else
                str_scp = "false"
            End If


            XML_String.AppendLine(Tab_(4) & "<self_center_probing>" & Trim(str_scp) & "</self_center_probing>")

            If RueckRuf_Adresse.Count > 0 Then
                XML_String.AppendLine(Tab_(4) & "<recalls numberOfRecalls=" & _quoteMark & Trim(Str(RueckRuf_Adresse.Count)) & _quoteMark & ">")
                For i = 0 To RueckRuf_Adresse.Count - 1
                    ' A recall of kind "recallpoints" keeps its own element name. "recall" and
                    ' every other kind are written as <recall>.
                    Select Case Trim(LCase(RueckRuf_Art(i)))

                        Case "recall"
                            XML_String.AppendLine(Tab_(5) & "<recall>" & Trim(RueckRuf_Adresse(i)) & "</recall>")
                        Case "recallpoints"
                            XML_String.AppendLine(Tab_(5) & "<recallpoints>" & Trim(RueckRuf_Adresse(i)) & "</recallpoints>")
                        Case Else
                            XML_String.AppendLine(Tab_(5) & "<recall>" & Trim(RueckRuf_Adresse(i)) & "</recall>")
                    End Select

                Next
                XML_String.AppendLine(Tab_(4) & "</recalls>")
            End If

            Dim Flag_RecallPunkt As Boolean = Trim(LCase(ME_Data_.Strategie)) = "recall" Or Trim(LCase(ME_Data_.Strategie)) = "recallpoints"


            ' Write_Pattern_Data appends its lines inside the open <strategy> block at this point,
            ' so moving the call moves its output within the element.
            Write_Pattern_Data(ME_Data_)


            If Trim(ME_Data_.EvalType) <> "" Then
                XML_String.AppendLine(Tab_(4) & "<evaluationmethod>" & Trim(ME_Data_.EvalType) & "</evaluationmethod>")
            End If

            ' Non-constructed elements write both prehit and retract from the single
            ' BackawayDistance value, and only when that value is set.
            If LCase(ME_Data_.Technology) <> "constructed" Then
                If Trim(ME_Data_.BackawayDistance) <> "" Then

                    XML_String.AppendLine(Tab_(4) & "<prehit>" & FormatVal(ME_Data_.BackawayDistance) & "</prehit>")
                    XML_String.AppendLine(Tab_(4) & "<retract>" & FormatVal(ME_Data_.BackawayDistance) & "</retract>")

                End If


            End If

            ' The element's own stylus system takes precedence over the plan's. StylusName keeps
            ' whichever one was used, because it forms the first part of every StylusData key
            ' below.
            If Trim(ME_Data_.TastSystemName) <> "" Then
                StylusName = Trim(ME_Data_.TastSystemName)
                XML_String.AppendLine(Tab_(4) & "<stylus_system>" & Trim(ME_Data_.TastSystemName) & "</stylus_system>")
            ElseIf Trim(MeasurementPlan.TastSystemName) <> "" Then
                StylusName = Trim(MeasurementPlan.TastSystemName)
                XML_String.AppendLine(Tab_(4) & "<stylus_system>" & Trim(MeasurementPlan.TastSystemName) & "</stylus_system>")
            End If


            ' Element-level stylus data is written only when PointSet is empty.
            If ME_Data_.PointSet.Count = 0 Then

                '-----------------------------------------------------------------------------------------
                If Trim(ME_Data_.TasterNummer) <> "" And Trim(ME_Data_.TasterNummer) <> "()" Then
                    ' Values that are empty or exactly "()" count as not set and are left out.
                    XML_String.AppendLine(Tab_(4) & "<stylusnumber>" & Trim(ME_Data_.TasterNummer) & "</stylusnumber>")
                End If

                If Trim(ME_Data_.TasterName) <> "" And Trim(ME_Data_.TasterName) <> "()" Then
                    XML_String.AppendLine(Tab_(4) & "<stylusname>" & Trim(ME_Data_.TasterName) & "</stylusname>")
                End If

                ' The lookup key is the stylus system name, an underscore and the untrimmed
                ' TasterNummer. For example, system "S1" with stylus "3" gives "S1_3". Vector and
                ' info are written only when that key exists.
                If StylusData.ContainsKey(StylusName & "_" & ME_Data_.TasterNummer) Then
                    XML_String.AppendLine(Tab_(4) & "<stylusvector>" & FormatVal(StylusData(StylusName & "_" & ME_Data_.TasterNummer).VectorX) & "," & FormatVal(StylusData(StylusName & "_" & ME_Data_.TasterNummer).VectorY) & "," & FormatVal(StylusData(StylusName & "_" & ME_Data_.TasterNummer).VectorZ) & "</stylusvector>")
                End If

                If StylusData.ContainsKey(StylusName & "_" & ME_Data_.TasterNummer) Then
                    XML_String.AppendLine(Tab_(4) & "<stylusinfo>" & FormatVal(StylusData(StylusName & "_" & ME_Data_.TasterNummer).X) & "," & FormatVal(StylusData(StylusName & "_" & ME_Data_.TasterNummer).Y) & "," & FormatVal(StylusData(StylusName & "_" & ME_Data_.TasterNummer).Z) & "," & FormatVal(StylusData(StylusName & "_" & ME_Data_.TasterNummer).R) & "</stylusinfo>")
                End If


                ' The two angles are written together as "A,B", and only when both are present.
                If Trim(ME_Data_.TasterAngleA) <> "" And Trim(ME_Data_.TasterAngleB) <> "" Then
                    XML_String.AppendLine(Tab_(4) & "<stylus_caa_angle>" & Trim(ME_Data_.TasterAngleA) & "," & Trim(ME_Data_.TasterAngleB) & "</stylus_caa_angle>")
                End If

                '------------------------------------------------------------------------------------------

            End If

            Dim temp As String
            temp = ""

            ' Paths are written only when the element has curve segments.
            ' LeseEinzelpunkteAusGeoactuals runs once, before the loop, and the loop then reads
            ' EinzelPSeqment and EinzelP.
            If ME_Data_.CurveSegments.Count > 0 Then

                LeseEinzelpunkteAusGeoactuals(Trim(ME_Data_.MMID))

                ' Here the count is concatenated directly, not through Str, so no leading space
                ' appears in the attribute value.
                XML_String.AppendLine(Tab_(4) & "<defined_paths numberOfPaths=" & _quoteMark & ME_Data_.CurveSegments.Count & _quoteMark & ">")

                For i = 0 To ME_Data_.CurveSegments.Count - 1

                    ' Only the segment type "curvesegment" is mapped, and it becomes
                    ' "curve_segment".
                    Select Case LCase(ME_Data_.CurveSegments(i).Type)
                        Case "curvesegment"
                            temp = "curve_segment"
                    End Select

                    XML_String.AppendLine(Tab_(5) & "<defined_path" & ">")
                    XML_String.AppendLine(Tab_(6) & "<type>" & temp & "</type>")


                    ' Each segment can carry its own stylus number, name and angles. The same
                    ' rules apply as at element level: empty or "()" values are left out.
                    If Trim(ME_Data_.CurveSegments(i).TasterNummer) <> "" And Trim(ME_Data_.CurveSegments(i).TasterNummer) <> "()" Then
                        XML_String.AppendLine(Tab_(6) & "<stylusnumber>" & Trim(ME_Data_.CurveSegments(i).TasterNummer) & "</stylusnumber>")
                    End If

                    If Trim(ME_Data_.CurveSegments(i).TasterName) <> "" And Trim(ME_Data_.CurveSegments(i).TasterName) <> "()" Then
                        XML_String.AppendLine(Tab_(6) & "<stylusname>" & Trim(ME_Data_.CurveSegments(i).TasterName) & "</stylusname>")
                    End If

                    ' The StylusData key for a segment uses the number returned by
                    ' SegmentTasterNummer from the segment's and the element's stylus numbers,
                    ' together with the same StylusName as the element.
                    Dim SegmentTaster As String = SegmentTasterNummer(ME_Data_.CurveSegments(i).TasterNummer, ME_Data_.TasterNummer)

                    If StylusData.ContainsKey(StylusName & "_" & SegmentTaster) Then
                        XML_String.AppendLine(Tab_(6) & "<stylusvector>" & FormatVal(StylusData(StylusName & "_" & SegmentTaster).VectorX) & "," & FormatVal(StylusData(StylusName & "_" & SegmentTaster).VectorY) & "," & FormatVal(StylusData(StylusName & "_" & SegmentTaster).VectorZ) & "</stylusvector>")
                    End If

                    If StylusData.ContainsKey(StylusName & "_" & SegmentTaster) Then
                        XML_String.AppendLine(Tab_(6) & "<stylusinfo>" & FormatVal(StylusData(StylusName & "_" & SegmentTaster).X) & "," & FormatVal(StylusData(StylusName & "_" & SegmentTaster).Y) & "," & FormatVal(StylusData(StylusName & "_" & SegmentTaster).Z) & "," & FormatVal(StylusData(StylusName & "_" & SegmentTaster).R) & "</stylusinfo>")
                    End If


                    If Trim(ME_Data_.CurveSegments(i).TasterAngleA) <> "" And Trim(ME_Data_.CurveSegments(i).TasterAngleB) <> "" Then
                        XML_String.AppendLine(Tab_(6) & "<stylus_caa_angle>" & Trim(ME_Data_.CurveSegments(i).TasterAngleA) & "," & Trim(ME_Data_.CurveSegments(i).TasterAngleB) & "</stylus_caa_angle>")
                    End If

                    ' The segment's probing strategy is mapped through DataMapping and read back
                    ' from Mapping.probingstrategy right away.
                    If Trim(ME_Data_.CurveSegments(i).AntastStrategie) <> "" Then
                        DataMapping("probingstrategy", ME_Data_.CurveSegments(i).AntastStrategie)
                        XML_String.AppendLine(Tab_(6) & "<probingstrategy>" & Mapping.probingstrategy & "</probingstrategy>")
                    End If

                    If Trim(ME_Data_.CurveSegments(i).Speed) <> "" Then
                        XML_String.AppendLine(Tab_(6) & "<speed>" & Trim(ME_Data_.CurveSegments(i).Speed) & "</speed>")
                    End If


                    Dim Scanning, Vorgabe As String
                    Dim DichteWert As String
                    Dim Interpolation_Vorgabe As String

                    ' A density is written only if all of these hold: a point count is set,
                    ' Strategie_3 is not "singlepoints", the segment probes by "scanning", its
                    ' scan mode is "step", and the step is greater than zero.
                    If Trim(ME_Data_.CurveSegments(i).AnzahlPunkte) <> "" Then
                        If LCase(Trim(ME_Data_.Strategie_3)) <> "singlepoints" Then


                            Scanning = LCase(ME_Data_.CurveSegments(i).AntastStrategie)

                            Select Case Scanning

                                Case "scanning"

                                    Vorgabe = LCase(ME_Data_.CurveSegments(i).ScanMode)

                                    If Vorgabe <> "" Then
                                        If Vorgabe <> "numberofpoints" Then ' Schrittweite vorgegeben
                                            If Vorgabe = "step" Then
                                                If Val(ME_Data_.CurveSegments(i).Schrittweite) > 0 Then
                                                    ' The density is points per millimetre, the inverse
                                                    ' of the step. A step of "0.25" gives Str(4) = " 4",
                                                    ' which FormatVal then formats. Val and Str both use
                                                    ' a period as decimal separator in any culture.
                                                    DichteWert = FormatVal(Str(1 / Val(ME_Data_.CurveSegments(i).Schrittweite)))
                                                    Interpolation_Vorgabe = LCase(ME_Data_.CurveSegments(i).Strategie)

                                                    ' All interpolation branches write the same element,
                                                    ' so the interpolation setting does not change the
                                                    ' output here.
                                                    Select Case Interpolation_Vorgabe

                                                        Case "polyline"
                                                            XML_String.AppendLine(Tab_(6) & "<point_density_per_mm>" & FormatVal(DichteWert) & "</point_density_per_mm>")
                                                        Case "line"
                                                            XML_String.AppendLine(Tab_(6) & "<point_density_per_mm>" & FormatVal(DichteWert) & "</point_density_per_mm>")
                                                        Case Else
                                                            XML_String.AppendLine(Tab_(6) & "<point_density_per_mm>" & FormatVal(DichteWert) & "</point_density_per_mm>")

                                                    End Select

                                                End If

                                            End If

                                        End If

                                    End If
                            End Select
                        End If
                    End If


                    ' Start and end points are written as their trimmed text, with no number
                    ' formatting.
                    If Trim(ME_Data_.CurveSegments(i).StartPoint) <> "" Then
                        XML_String.AppendLine(Tab_(6) & "<startpoint>" & Trim(ME_Data_.CurveSegments(i).StartPoint) & "</startpoint>")
                    End If

                    If Trim(ME_Data_.CurveSegments(i).EndPoint) <> "" Then
                        XML_String.AppendLine(Tab_(6) & "<endpoint>" & Trim(ME_Data_.CurveSegments(i).EndPoint) & "</endpoint>")
                    End If

                    Select Case LCase(ME_Data_.CurveSegments(i).Type)
                        Case "curvesegment"
                            ' EinzelPSeqment is indexed by the same i as CurveSegments, so point
                            ' ranges are matched to segments by position. If there are fewer
                            ' ranges than segments, the lookup throws and the catch block logs it.
                            If EinzelPSeqment.Count > 0 Then
                                XML_String.AppendLine(Tab_(6) & "<points numberOfPoints=" & _quoteMark & EinzelPSeqment(i).PointCount & _quoteMark & " referencesystem=" & _quoteMark & SinglePointBasis & _quoteMark & ">")


                                ' StartNumber and EndNumber are 1-based and are turned into
                                ' 0-based list indices. A range from "1" to "5" reads EinzelP(0)
                                ' through EinzelP(4), five hit points.
                                Dim indexAnfang As Integer = CInt(Val(EinzelPSeqment(i).StartNumber) - 1)
                                Dim indexEnde As Integer = CInt(Val(EinzelPSeqment(i).EndNumber) - 1)

                                For j = indexAnfang To indexEnde
                                    ' Indices past the end of EinzelP are skipped, so a range that
                                    ' reaches beyond the list writes only the points that exist.
                                    If EinzelP.Count >= j + 1 Then
                                        ' Each hit point is written on one line as x, y, z, the
                                        ' direction vx, vy, vz and the radius r, all as key=value
                                        ' pairs passed through FormatVal.
                                        XML_String.AppendLine(Tab_(7) & "<hitpoint>x=" & FormatVal(EinzelP(j).x) _
                                                                               & " y=" & FormatVal(EinzelP(j).y) _
                                                                               & " z=" & FormatVal(EinzelP(j).Z) _
                                                                               & " vx=" & FormatVal(EinzelP(j).VX) _
                                                                               & " vy=" & FormatVal(EinzelP(j).VY) _
                                                                               & " vz=" & FormatVal(EinzelP(j).VZ) _
                                                                               & " r=" & FormatVal(EinzelP(j).TRadius) _
                                                                               & "</hitpoint>")
                                    End If
                                Next j

                                XML_String.AppendLine(Tab_(6) & "</points>")

                            End If
                    End Select

                    ' Each <defined_path> is closed inside the loop, after its points, so each
                    ' segment's elements stay grouped.
                    XML_String.AppendLine(Tab_(5) & "</defined_path>")

                Next
                XML_String.AppendLine(Tab_(4) & "</defined_paths>")

            End If

            ' The strategy block closes only after the pattern data and all paths have been
            ' written, and the element closes last.
            XML_String.AppendLine(Tab_(3) & "</strategy>")


            XML_String.AppendLine(Tab_(2) & "</me>")

        Catch ex As Exception
            ' On any exception, the error counter goes up and the message and stack trace are
            ' logged. The lines appended before the failure stay in XML_String, and the closing
            ' tags after the failing step are not written.
            FatalErrors += 1
            Logfile("", vbCrLf & "Write_ME_Curve:" & vbCrLf & ex.Message & vbCrLf & ex.StackTrace & vbCrLf)
        End Try


    End Sub

End Class
