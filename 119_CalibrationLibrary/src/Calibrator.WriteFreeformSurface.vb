' Appends one measurement element for a freeform surface to the shared XML_String builder. The
' element is a <me> block holding a template, geometry, used characteristics and groups, and a
' strategy with its defined paths. Values come from the passed ME_Data plus class-level state read
' after the helper calls that come before it: Formula_aktiv, the Mapping fields, ME_Link,
' Gruppen_Name_, the recall lists, TeilungsDaten, EinzelP, EinzelPSeqment, SinglePointBasis and
' StylusData. Each helper call sits just before the fields it precedes are read, so that order
' must be kept. Any exception is counted in FatalErrors and logged rather than rethrown, and the
' lines already appended stay in XML_String.
Partial Public Class Calibrator


    Private Sub Write_ME_FreeformSurface(ByVal ME_Data_ As ME_Data)
        Try

            ' d, h and i collect the <x_actual>, <y_actual> and <z_actual> fragments. j, k and l
            ' hold the x, y and z coordinate text used when a coordinate formula is active.
            Dim d, h, i, j, k, l As String
            Dim SatzPos, SatzPos1 As Integer
            Dim EndeRueckruf As Integer
            Dim Anfang As Integer
            Dim PunktNr As Integer
            Dim StylLange As String
            Dim VectorX(), VectorY(), VectorZ() As String

            d = ""
            h = ""
            i = ""
            j = ""
            k = ""
            l = ""

            ' ReDim with upper bound 3 gives indices 0 to 3. Only indices 1 to 3 are filled and
            ' written below.
            ReDim VectorX(3), VectorY(3), VectorZ(3)

            SatzPos = 0
            SatzPos1 = 0

            StylLange = ""

            ' Opens the element. The uid attribute is the trimmed MMID wrapped in _quoteMark, and
            ' the matching </me> is appended only at the end of the Try block.
            XML_String.AppendLine(Funktionen.Tab_(2) & "<me" & " uid=" & _quoteMark & Trim(ME_Data_.MMID) & _quoteMark & " >")

            XML_String.AppendLine(Funktionen.Tab_(3) & "<template>")

            ' DataMapping gets the raw geometry type, and the next line reads the result from
            ' Mapping.feature, so the call must come first. The mapped name is lowercased on
            ' output.
            DataMapping("feature", Trim(ME_Data_.OmGeo_))
            XML_String.AppendLine(Funktionen.Tab_(4) & "<feature>" & LCase(Mapping.feature) & "</feature>")

            ' A constructed element always maps the literal "constructed" as its creation method,
            ' and any other technology maps Strategie_3 instead. Both branches write the tag from
            ' Mapping.creationmethod.
            Select Case Trim(LCase(ME_Data_.Technology))
                Case "constructed"
                    DataMapping("creationmethod", "constructed")
                    XML_String.AppendLine(Funktionen.Tab_(4) & "<creationmethod>" & Mapping.creationmethod & "</creationmethod>")
                Case Else
                    DataMapping("creationmethod", Trim(ME_Data_.Strategie_3))
                    XML_String.AppendLine(Funktionen.Tab_(4) & "<creationmethod>" & Mapping.creationmethod & "</creationmethod>")
            End Select

            XML_String.AppendLine(Funktionen.Tab_(3) & "</template>")

            ' The default coordinates come from the origin coordinates. A formula row of kind x, y
            ' or z below replaces the matching one with its Wert.
            j = Trim(ME_Data_.OrgKoord_X)
            k = Trim(ME_Data_.OrgKoord_Y)
            l = Trim(ME_Data_.OrgKoord_Z)

            i = Trim(ME_Data_.Diameter2)

            ' d, h and i are cleared here, which also discards the diameter just read into i. From
            ' here on, only actual formula rows found by the loop or the theoretical fallback
            ' further down fill them.
            d = ""
            h = ""
            i = ""

            ' Each formula row is matched on its trimmed, lowercased Art. For a repeated kind the
            ' last row wins, because each match overwrites the same Formula_aktiv field. Kinds x,
            ' y, z and d also set a flag in Formula_aktiv, and that flag later decides whether the
            ' formula value replaces the element's own coordinate. Rows of any other kind are
            ' ignored.
            If ME_Data_.ME_FormulaList.Count > 0 Then
                For z = 0 To ME_Data_.ME_FormulaList.Count - 1
                    Select Case Trim(LCase(ME_Data_.ME_FormulaList.Item(z).Art))
                        Case "actualx"
                            ' Actual formulas store both a Wert fragment and the formula text. The
                            ' a1, a2, len, d and raumachse kinds store text only.
                            d = "<x_actual>" & Trim(ME_Data_.ME_FormulaList.Item(z).Wert) & "</x_actual>"
                            Formula_aktiv.ActualX = ME_Data_.ME_FormulaList.Item(z).Text

                        Case "actualy"
                            h = "<y_actual>" & Trim(ME_Data_.ME_FormulaList.Item(z).Wert) & "</y_actual>"
                            Formula_aktiv.ActualY = ME_Data_.ME_FormulaList.Item(z).Text

                        Case "actualz"
                            i = "<z_actual>" & Trim(ME_Data_.ME_FormulaList.Item(z).Wert) & "</z_actual>"
                            Formula_aktiv.ActualZ = ME_Data_.ME_FormulaList.Item(z).Text

                        Case "actuala1"
                            Formula_aktiv.ActualA1 = ME_Data_.ME_FormulaList.Item(z).Text

                        Case "actuala2"
                            Formula_aktiv.ActualA2 = ME_Data_.ME_FormulaList.Item(z).Text

                        Case "x"
                            ' Overwrites the origin x with the formula's Wert and sets the flag
                            ' that makes the geometry output use it.
                            j = ME_Data_.ME_FormulaList.Item(z).Wert
                            Formula_aktiv.x = True
                            Formula_aktiv.XCoord = ME_Data_.ME_FormulaList.Item(z).Text

                        Case "y"
                            k = ME_Data_.ME_FormulaList.Item(z).Wert
                            Formula_aktiv.y = True
                            Formula_aktiv.YCoord = ME_Data_.ME_FormulaList.Item(z).Text

                        Case "z"
                            l = ME_Data_.ME_FormulaList.Item(z).Wert
                            Formula_aktiv.z = True
                            Formula_aktiv.ZCoord = ME_Data_.ME_FormulaList.Item(z).Text

                        Case "d"
                            Formula_aktiv.d = True
                            Formula_aktiv.Diameter = ME_Data_.ME_FormulaList.Item(z).Text

                        Case "a1"
                            Formula_aktiv.A1 = ME_Data_.ME_FormulaList.Item(z).Text

                        Case "a2"
                            Formula_aktiv.A2 = ME_Data_.ME_FormulaList.Item(z).Text

                        Case "len1"
                            Formula_aktiv.Len1 = ME_Data_.ME_FormulaList.Item(z).Text

                        Case "len2"
                            Formula_aktiv.Len2 = ME_Data_.ME_FormulaList.Item(z).Text

                        Case "raumachse"
                            Formula_aktiv.SpaceAxis = ME_Data_.ME_FormulaList.Item(z).Text

                        ' Polar coordinate kinds are accepted here but take no action.
                        Case "coordpolangle"

                        Case "coordpolheight"

                        Case "coordpolradius"

                    End Select

                Next
            End If

            ' The geometry block writes the reference system, the coordinates and the three axis
            ' vectors.
            XML_String.AppendLine(Funktionen.Tab_(3) & "<geometry>")
            ' Only the reference system name goes through ReplaceLanreFenSpecialcharacters. The other
            ' text values in this method are appended as they are.
            XML_String.AppendLine(Funktionen.Tab_(4) & "<recall_csy>" & ReplaceLanreFenSpecialcharacters(ME_Data_.BezugsSystem) & "</recall_csy>")

            ' Mapping.coordinatetype is read right after DataMapping is called with the raw
            ' coordinate kind.
            DataMapping("coordinatetype", Trim(ME_Data_.Koordinatenart))
            XML_String.AppendLine(Funktionen.Tab_(4) & "<coordinatetype>" & Mapping.coordinatetype & "</coordinatetype>")
            ' Only the kind "kart" writes coordinates. "cyl" and every other kind write none, so
            ' the geometry then holds just the reference system, coordinate type and vectors.
            Select Case Trim(ME_Data_.Koordinatenart)
                Case "kart"
                    ' Without an x formula the element's own X is written; with one, j, which
                    ' holds the formula row's Wert. The formula text follows as a separate tag
                    ' whenever XCoord is non-blank, regardless of the flag.
                    If Formula_aktiv.x = False Then
                        XML_String.AppendLine(Funktionen.Tab_(4) & "<x_coordinate>" & FormatVal(ME_Data_.X) & "</x_coordinate>")
                    Else
                        XML_String.AppendLine(Funktionen.Tab_(4) & "<x_coordinate>" & FormatVal(j) & "</x_coordinate>")
                    End If
                    If Trim(Formula_aktiv.XCoord) <> "" Then
                        XML_String.AppendLine(Funktionen.Tab_(4) & "<x_coordinate_formula>" & Formula_aktiv.XCoord & "</x_coordinate_formula>")
                    End If

                    ' Same choice for y: the formula value k when the y flag is set, otherwise the
                    ' element's Y.
                    If Formula_aktiv.y = False Then
                        XML_String.AppendLine(Funktionen.Tab_(4) & "<y_coordinate>" & FormatVal(ME_Data_.Y) & "</y_coordinate>")
                    Else
                        XML_String.AppendLine(Funktionen.Tab_(4) & "<y_coordinate>" & FormatVal(k) & "</y_coordinate>")
                    End If
                    If Trim(Formula_aktiv.YCoord) <> "" Then
                        XML_String.AppendLine(Funktionen.Tab_(4) & "<y_coordinate_formula>" & Formula_aktiv.YCoord & "</y_coordinate_formula>")
                    End If

                    ' Same choice for z: the formula value l when the z flag is set, otherwise the
                    ' element's Z.
                    If Formula_aktiv.z = False Then
                        XML_String.AppendLine(Funktionen.Tab_(4) & "<z_coordinate>" & FormatVal(ME_Data_.Z) & "</z_coordinate>")
                    Else
                        XML_String.AppendLine(Funktionen.Tab_(4) & "<z_coordinate>" & FormatVal(l) & "</z_coordinate>")
                    End If
                    If Trim(Formula_aktiv.ZCoord) <> "" Then
                        XML_String.AppendLine(Funktionen.Tab_(4) & "<z_coordinate_formula>" & Formula_aktiv.ZCoord & "</z_coordinate_formula>")
                    End If
                    ' For a theoretical Strategie_3, an <actuals> block repeats each coordinate
                    ' one level deeper. An actual formula, when present, replaces the value with a
                    ' formula tag. Otherwise the same nominal-or-formula value as above is
                    ' written.
                    If LCase(Trim(ME_Data_.Strategie_3)) = "theoretical" Then
                        XML_String.AppendLine(Funktionen.Tab_(4) & "<actuals>")
                        If Trim(Formula_aktiv.ActualX) = "" Then
                            If Formula_aktiv.x = False Then
                                XML_String.AppendLine(Funktionen.Tab_(5) & "<x_coordinate>" & FormatVal(ME_Data_.X) & "</x_coordinate>")
                            Else
                                XML_String.AppendLine(Funktionen.Tab_(5) & "<x_coordinate>" & FormatVal(j) & "</x_coordinate>")
                            End If
                        Else
                            XML_String.AppendLine(Funktionen.Tab_(5) & "<x_coordinate_formula>" & Trim(Formula_aktiv.ActualX) & "</x_coordinate_formula>")
                        End If
                        If Trim(Formula_aktiv.ActualY) = "" Then
                            If Formula_aktiv.y = False Then
                                XML_String.AppendLine(Funktionen.Tab_(5) & "<y_coordinate>" & FormatVal(ME_Data_.Y) & "</y_coordinate>")
                            Else
                                XML_String.AppendLine(Funktionen.Tab_(5) & "<y_coordinate>" & FormatVal(k) & "</y_coordinate>")
                            End If
                        Else
                            XML_String.AppendLine(Funktionen.Tab_(5) & "<y_coordinate_formula>" & Trim(Formula_aktiv.ActualY) & "</y_coordinate_formula>")
                        End If
                        If Trim(Formula_aktiv.ActualZ) = "" Then
                            If Formula_aktiv.z = False Then
                                XML_String.AppendLine(Funktionen.Tab_(5) & "<z_coordinate>" & FormatVal(ME_Data_.Z) & "</z_coordinate>")
                            Else
                                XML_String.AppendLine(Funktionen.Tab_(5) & "<z_coordinate>" & FormatVal(l) & "</z_coordinate>")
                            End If
                        Else
                            XML_String.AppendLine(Funktionen.Tab_(5) & "<z_coordinate_formula>" & Trim(Formula_aktiv.ActualZ) & "</z_coordinate_formula>")
                        End If

                        XML_String.AppendLine(Funktionen.Tab_(4) & "</actuals>")
                    End If
                Case "cyl"
            End Select

            ' Each vector string must hold three parts separated by single spaces, and SatzPos and
            ' SatzPos1 are the 1-based positions of the first and second space. Example: "0 0 1"
            ' gives SatzPos 2 and SatzPos1 4, so Left takes "0", Mid from 3 for 1 character takes
            ' "0", and Mid from 5 takes "1". A blank string leaves all three parts empty. With no
            ' space Left gets length -1, and with one space Mid gets a negative length; either
            ' throws and ends in the Catch below.
            If Trim(ME_Data_.VectorX2) = "" Then
                VectorX(1) = ""
                VectorX(2) = ""
                VectorX(3) = ""
            Else

                SatzPos = InStr(Trim(ME_Data_.VectorX2), " ")
                SatzPos1 = InStr(SatzPos + 1, Trim(ME_Data_.VectorX2), " ")

                VectorX(1) = Trim(Left(Trim(ME_Data_.VectorX2), SatzPos - 1))
                VectorX(2) = Trim(Mid(Trim(ME_Data_.VectorX2), SatzPos + 1, SatzPos1 - SatzPos - 1))
                VectorX(3) = Trim(Mid(Trim(ME_Data_.VectorX2), SatzPos1 + 1))
            End If
            ' VectorY2 is split the same way, reusing SatzPos and SatzPos1.
            If Trim(ME_Data_.VectorY2) = "" Then
                VectorY(1) = ""
                VectorY(2) = ""
                VectorY(3) = ""
            Else
                SatzPos = InStr(Trim(ME_Data_.VectorY2), " ")
                SatzPos1 = InStr(SatzPos + 1, Trim(ME_Data_.VectorY2), " ")

                VectorY(1) = Trim(Left(Trim(ME_Data_.VectorY2), SatzPos - 1))
                VectorY(2) = Trim(Mid(Trim(ME_Data_.VectorY2), SatzPos + 1, SatzPos1 - SatzPos - 1))
                VectorY(3) = Trim(Mid(Trim(ME_Data_.VectorY2), SatzPos1 + 1))
            End If
            ' VectorZ2 is split the same way as the other two vectors.
            If Trim(ME_Data_.VectorZ2) = "" Then
                VectorZ(1) = ""
                VectorZ(2) = ""
                VectorZ(3) = ""
            Else
                SatzPos = InStr(Trim(ME_Data_.VectorZ2), " ")
                SatzPos1 = InStr(SatzPos + 1, Trim(ME_Data_.VectorZ2), " ")

                VectorZ(1) = Trim(Left(Trim(ME_Data_.VectorZ2), SatzPos - 1))
                VectorZ(2) = Trim(Mid(Trim(ME_Data_.VectorZ2), SatzPos + 1, SatzPos1 - SatzPos - 1))
                VectorZ(3) = Trim(Mid(Trim(ME_Data_.VectorZ2), SatzPos1 + 1))
            End If
            ' Each axis vector is written as its three parts through FormatVal, separated by " ;
            ' ". A blank source string still writes the tag, with FormatVal applied to empty text
            ' three times.
            XML_String.AppendLine(Funktionen.Tab_(4) & "<x_vector>" & FormatVal(VectorX(1)) & " ; " & FormatVal(VectorX(2)) & " ; " & FormatVal(VectorX(3)) & "</x_vector>")
            XML_String.AppendLine(Funktionen.Tab_(4) & "<y_vector>" & FormatVal(VectorY(1)) & " ; " & FormatVal(VectorY(2)) & " ; " & FormatVal(VectorY(3)) & "</y_vector>")
            XML_String.AppendLine(Funktionen.Tab_(4) & "<z_vector>" & FormatVal(VectorZ(1)) & " ; " & FormatVal(VectorZ(2)) & " ; " & FormatVal(VectorZ(3)) & "</z_vector>")

            ' The vector formula text comes only from a formula row of kind raumachse.
            If Trim(Formula_aktiv.SpaceAxis) <> "" Then
                XML_String.AppendLine(Funktionen.Tab_(4) & "<vector_formula>" & Formula_aktiv.SpaceAxis & "</vector_formula>")
            End If
            XML_String.AppendLine(Funktionen.Tab_(3) & "</geometry>")


            ' ME_Link and Gruppen_Name_ are read right after this call for the element's MMID, so
            ' it must run before the used characteristics and groups are written.
            Suche_Verwendung(Trim(ME_Data_.MMID), "", "")

            If ME_Link.Count > 0 Then
                ' Str puts a leading space before a non-negative number, so Str(3) gives " 3", and
                ' Trim turns that into "3" for the count attribute.
                XML_String.AppendLine(Funktionen.Tab_(3) & "<usedCharacteristics numberOfUsedCharacteristics=" & _quoteMark & Trim(Str(ME_Link.Count)) & _quoteMark & ">")
                For z = 0 To ME_Link.Count - 1
                    XML_String.AppendLine(Funktionen.Tab_(4) & "<ref_characteristic>" & Trim(ME_Link.Item(z)) & "</ref_characteristic>")
                Next
                XML_String.AppendLine(Funktionen.Tab_(3) & "</usedCharacteristics>")

            End If
            ' Groups follow the same pattern as characteristics: the block appears only when the
            ' list is not empty, and the count attribute equals the list size.
            If Gruppen_Name_.Count > 0 Then
                XML_String.AppendLine(Funktionen.Tab_(3) & "<usedGroups numberOfUsedGroups=" & _quoteMark & Trim(Str(Gruppen_Name_.Count)) & _quoteMark & ">")
                For z = 0 To Gruppen_Name_.Count - 1
                    XML_String.AppendLine(Funktionen.Tab_(4) & "<ref_group>" & Trim(Gruppen_Name_.Item(z)) & "</ref_group>")
                Next
                XML_String.AppendLine(Funktionen.Tab_(3) & "</usedGroups>")

            End If
            ' For a theoretical Strategie, each actual fragment still blank after the formula loop
            ' falls back to the coordinate text in j, k or l. This test reads Strategie, while the
            ' actuals block in the geometry tests Strategie_3.
            If Trim(LCase(Trim(ME_Data_.Strategie))) = "theoretical" Then
                If Trim(d) = "" Then
                    d = "<x_actual>" & Trim(j) & "</x_actual>"
                End If
                If Trim(h) = "" Then
                    h = "<y_actual>" & Trim(k) & "</y_actual>"
                End If
                If Trim(i) = "" Then
                    i = "<z_actual>" & Trim(l) & "</z_actual>"
                End If

            End If

            ' Fills the recall address and kind lists that the single defined path reads near the
            ' end of the strategy block.
            Call Lese_Rueckrufe(Trim(ME_Data_.MMID))

            XML_String.AppendLine(Funktionen.Tab_(3) & "<strategy>")

            ' Mapping.Strategy, which is used later as the path type, is set here only when
            ' Strategie is non-blank, and the value mapped is Strategie_3. The type tag written
            ' here is always the literal freeform_surface_points.
            If Trim(ME_Data_.Strategie) <> "" Then
                DataMapping("strategy", Trim(ME_Data_.Strategie_3))
                XML_String.AppendLine(Funktionen.Tab_(4) & "<type>" & "freeform_surface_points" & "</type>")

            End If

            ' Recall strategies, meaning recallpoints or recall after trimming and lowercasing,
            ' get no clearance group or distance, no self-centring flag and no stylus data.
            If LCase(Trim(ME_Data_.Strategie_3)) <> "recallpoints" AndAlso LCase(Trim(ME_Data_.Strategie_3)) <> "recall" Then
                XML_String.AppendLine(Funktionen.Tab_(4) & "<clearencegroup>" & ME_Data_.ClearenceGroup & "</clearencegroup>")
                XML_String.AppendLine(Funktionen.Tab_(4) & "<clearencedistance>" & Trim(ME_Data_.SafetyDistance) & "</clearencedistance>")
            End If

            If LCase(Trim(ME_Data_.Strategie_3)) <> "recallpoints" AndAlso LCase(Trim(ME_Data_.Strategie_3)) <> "recall" Then
                Dim SAF As String
                SAF = ""

                ' Only "j", after trimming and lowercasing, gives true. Any other value, including
                ' blank, gives false.
                If LCase(Trim(ME_Data_.SelbstZentrierung)) = "j" Then
                    SAF = "true"
                Else
                    SAF = "false"
                End If
                XML_String.AppendLine(Funktionen.Tab_(4) & "<self_center_probing>" & Trim(SAF) & "</self_center_probing>")

            End If
            ' A pattern block is written only for a named loop, and the name goes through
            ' XML_Sonderzeichen because it sits in an attribute. Lese_TeilungsDaten is called
            ' before the loop reads TeilungsDaten.
            If Trim(ME_Data_.SchleifenName) <> "" Then
                XML_String.AppendLine(Funktionen.Tab_(4) & "<pattern name=" & _quoteMark & Funktionen.XML_Sonderzeichen(Trim(ME_Data_.SchleifenName)) & _quoteMark & ">")
                Call Lese_TeilungsDaten(Trim(ME_Data_.MMID))

                ' Each pattern entry writes only its non-empty fields, in a fixed order and all at
                ' the same depth under <pattern>. Entries are not wrapped one by one, and
                ' space_axis is lowercased.
                For z = 0 To TeilungsDaten.Count - 1

                    If TeilungsDaten.Item(z).Art <> "" Then XML_String.AppendLine(Funktionen.Tab_(5) & "<patterntype>" & TeilungsDaten.Item(z).Art & "</patterntype>")
                    If TeilungsDaten.Item(z).Anzahl <> "" Then XML_String.AppendLine(Funktionen.Tab_(5) & "<realnumber>" & TeilungsDaten.Item(z).Anzahl & "</realnumber>")
                    If TeilungsDaten.Item(z).x <> "" Then XML_String.AppendLine(Funktionen.Tab_(5) & "<x>" & TeilungsDaten.Item(z).x & "</x>")

                    If TeilungsDaten.Item(z).y <> "" Then XML_String.AppendLine(Funktionen.Tab_(5) & "<y>" & TeilungsDaten.Item(z).y & "</y>")
                    If TeilungsDaten.Item(z).Z <> "" Then XML_String.AppendLine(Funktionen.Tab_(5) & "<z>" & TeilungsDaten.Item(z).Z & "</z>")
                    If TeilungsDaten.Item(z).VX <> "" Then XML_String.AppendLine(Funktionen.Tab_(5) & "<vx>" & TeilungsDaten.Item(z).VX & "</vx>")
                    If TeilungsDaten.Item(z).VY <> "" Then XML_String.AppendLine(Funktionen.Tab_(5) & "<vy>" & TeilungsDaten.Item(z).VY & "</vy>")
                    If TeilungsDaten.Item(z).VZ <> "" Then XML_String.AppendLine(Funktionen.Tab_(5) & "<vz>" & TeilungsDaten.Item(z).VZ & "</vz>")
                    If TeilungsDaten.Item(z).rtRotate <> "" Then XML_String.AppendLine(Funktionen.Tab_(5) & "<rottype>" & TeilungsDaten.Item(z).rtRotate & "</rottype>")
                    If TeilungsDaten.Item(z).Ausschluss <> "" Then XML_String.AppendLine(Funktionen.Tab_(5) & "<disabled>" & TeilungsDaten.Item(z).Ausschluss & "</disabled>")
                    If TeilungsDaten.Item(z).Drehwinkel <> "" Then XML_String.AppendLine(Funktionen.Tab_(5) & "<angulapitch>" & TeilungsDaten.Item(z).Drehwinkel & "</angulapitch>")
                    If TeilungsDaten.Item(z).Distanz1 <> "" Then XML_String.AppendLine(Funktionen.Tab_(5) & "<distance1>" & TeilungsDaten.Item(z).Distanz1 & "</distance1>")

                    If TeilungsDaten.Item(z).Distanz2 <> "" Then XML_String.AppendLine(Funktionen.Tab_(5) & "<distance2>" & TeilungsDaten.Item(z).Distanz2 & "</distance2>")
                    If TeilungsDaten.Item(z).Anzahl1 <> "" Then XML_String.AppendLine(Funktionen.Tab_(5) & "<count1>" & TeilungsDaten.Item(z).Anzahl1 & "</count1>")
                    If TeilungsDaten.Item(z).Anzahl2 <> "" Then XML_String.AppendLine(Funktionen.Tab_(5) & "<count2>" & TeilungsDaten.Item(z).Anzahl2 & "</count2>")
                    If TeilungsDaten.Item(z).Alignment <> "" Then XML_String.AppendLine(Funktionen.Tab_(5) & "<alignment>" & TeilungsDaten.Item(z).Alignment & "</alignment>")
                    If TeilungsDaten.Item(z).SpaceAxis <> "" Then XML_String.AppendLine(Funktionen.Tab_(5) & "<space_axis>" & LCase(TeilungsDaten.Item(z).SpaceAxis) & "</space_axis>")

                    Dim AnzPoints As Integer
                    AnzPoints = TeilungsDaten.Item(z).Poslist_X.Count
                Next

                XML_String.AppendLine(Funktionen.Tab_(4) & "</pattern>")

            End If

            ' The evaluation method is written as given, without going through DataMapping.
            If Trim(ME_Data_.EvalType) <> "" Then
                XML_String.AppendLine(Funktionen.Tab_(4) & "<evaluationmethod>" & Trim(ME_Data_.EvalType) & "</evaluationmethod>")
            End If
            ' The strategy-level point count applies only to elements without a point set;
            ' elements with one carry their settings per segment in the defined paths. It also
            ' needs a point count, a Strategie other than point or spacepoint, and no measuring
            ' levels. The conditions use And, so every part is evaluated.
            If ME_Data_.PointSet.Count = 0 Then
                If Trim(ME_Data_.AnzahlPunkte) <> "" And Trim(LCase(ME_Data_.Strategie)) <> "point" And Trim(LCase(ME_Data_.Strategie)) <> "spacepoint" And Trim(ME_Data_.MeasuringLevels) = "" Then

                    ' A second count splits the points between semicircles and longitudinal sides.
                    ' Only without it does the probing strategy choose between a count and a
                    ' density, and a singlepoints Strategie_3 writes neither.
                    If Trim(ME_Data_.AnzahlPunkte2) <> "" Then
                        XML_String.AppendLine(Funktionen.Tab_(4) & "<number_of_points_semicircles>" & Trim(ME_Data_.AnzahlPunkte) & "</number_of_points_semicircles>")
                        XML_String.AppendLine(Funktionen.Tab_(4) & "<number_of_points_longintudinalsides>" & Trim(ME_Data_.AnzahlPunkte2) & "</number_of_points_longintudinalsides>")
                    ElseIf LCase(Trim(ME_Data_.Strategie_3)) <> "singlepoints" Then
                        Select Case LCase(ME_Data_.AntastStrategie)

                            ' For scanning, a blank or numbersofpoints scan mode writes the count.
                            ' Step mode writes a density instead, and any other mode writes
                            ' nothing.
                            Case "scanning"
                                Select Case LCase(ME_Data_.ScanMode)

                                    Case "" 'Zur Sicherheit
                                        XML_String.AppendLine(Funktionen.Tab_(4) & "<number_of_points>" & Trim(ME_Data_.AnzahlPunkte) & "</number_of_points>")

                                    Case "numbersofpoints"
                                        XML_String.AppendLine(Funktionen.Tab_(4) & "<number_of_points>" & Trim(ME_Data_.AnzahlPunkte) & "</number_of_points>")

                                    Case "step"
                                        'Wenn Anzahl nicht durch Schrittweite vergeben wurde, ist Wert aus Schrittweite gefüllt
                                        If Val(ME_Data_.Schrittweite) > 0 Then
                                            Dim value As String
                                            Dim Strat As String
                                            ' The density is points per mm, the reciprocal of the
                                            ' step width. Example: Schrittweite "0.5" gives Val
                                            ' 0.5, then 1 / 0.5 = 2, and Str gives " 2" for
                                            ' FormatVal. Val reads only a dot as the decimal
                                            ' separator, so "0,5" yields 0 and the guard above
                                            ' skips the tag, as it does for a blank or zero step,
                                            ' which also avoids a division by zero.
                                            value = FormatVal(Str(1 / Val(ME_Data_.Schrittweite)))
                                            Strat = LCase(ME_Data_.Strategie_3)
                                            ' All three branches append the same tag, so the
                                            ' Strategie_3 value does not change the output here.
                                            Select Case Strat
                                                Case "polyline"
                                                    XML_String.AppendLine(Funktionen.Tab_(4) & "<point_density_per_mm>" & FormatVal(value) & "</point_density_per_mm>")

                                                Case "line"
                                                    XML_String.AppendLine(Funktionen.Tab_(4) & "<point_density_per_mm>" & FormatVal(value) & "</point_density_per_mm>")

                                                Case Else
                                                    XML_String.AppendLine(Funktionen.Tab_(4) & "<point_density_per_mm>" & FormatVal(value) & "</point_density_per_mm>")

                                            End Select


                                        End If
                                End Select
                            ' Probing strategies other than scanning always write the plain point
                            ' count.
                            Case Else
                                XML_String.AppendLine(Funktionen.Tab_(4) & "<number_of_points>" & Trim(ME_Data_.AnzahlPunkte) & "</number_of_points>")
                        End Select
                    End If
                End If
            End If

            ' Non-constructed elements write the backaway distance twice, as both prehit and
            ' retract.
            If LCase(ME_Data_.Technology) <> "constructed" Then
                If Trim(ME_Data_.BackawayDistance) <> "" Then
                    XML_String.AppendLine(Funktionen.Tab_(4) & "<prehit>" & FormatVal(ME_Data_.BackawayDistance) & "</prehit>")
                    XML_String.AppendLine(Funktionen.Tab_(4) & "<retract>" & FormatVal(ME_Data_.BackawayDistance) & "</retract>")

                End If
            End If

            ' The element's own stylus system wins over the plan-wide one. StylLange keeps the
            ' chosen name as the prefix of every StylusData key below, so it must be set before
            ' any stylus lookup. For recall strategies it stays blank.
            If LCase(Trim(ME_Data_.Strategie_3)) <> "recallpoints" AndAlso LCase(Trim(ME_Data_.Strategie_3)) <> "recall" Then
                If Trim(ME_Data_.TastSystemName) <> "" Then
                    StylLange = Trim(ME_Data_.TastSystemName)
                    XML_String.AppendLine(Funktionen.Tab_(4) & "<stylus_system>" & Trim(ME_Data_.TastSystemName) & "</stylus_system>")
                ElseIf Trim(MeasurementPlan.TastSystemName) <> "" Then
                    StylLange = Trim(MeasurementPlan.TastSystemName)
                    XML_String.AppendLine(Funktionen.Tab_(4) & "<stylus_system>" & Trim(MeasurementPlan.TastSystemName) & "</stylus_system>")
                End If


                ' Stylus details sit at strategy level only when there is no point set. A value of
                ' "()" counts as empty, just like a blank one.
                If ME_Data_.PointSet.Count = 0 Then
                    If Trim(ME_Data_.TasterNummer) <> "" And Trim(ME_Data_.TasterNummer) <> "()" Then
                        XML_String.AppendLine(Funktionen.Tab_(4) & "<stylusnumber>" & Trim(ME_Data_.TasterNummer) & "</stylusnumber>")
                    End If
                    If Trim(ME_Data_.TasterName) <> "" And Trim(ME_Data_.TasterName) <> "()" Then
                        XML_String.AppendLine(Funktionen.Tab_(4) & "<stylusname>" & Trim(ME_Data_.TasterName) & "</stylusname>")
                    End If

                    ' StylusData is keyed by system name, an underscore, then the stylus number,
                    ' which is used untrimmed. Example: system "S1" and TasterNummer "3" give the
                    ' key "S1_3".
                    If StylusData.ContainsKey(StylLange & "_" & ME_Data_.TasterNummer) Then
                        XML_String.AppendLine(Funktionen.Tab_(4) & "<stylusvector>" & FormatVal(StylusData.Item(StylLange & "_" & ME_Data_.TasterNummer).VectorX) & "," & FormatVal(StylusData.Item(StylLange & "_" & ME_Data_.TasterNummer).VectorY) & "," & FormatVal(StylusData.Item(StylLange & "_" & ME_Data_.TasterNummer).VectorZ) & "</stylusvector>")
                    End If
                    If StylusData.ContainsKey(StylLange & "_" & ME_Data_.TasterNummer) Then
                        XML_String.AppendLine(Funktionen.Tab_(4) & "<stylusinfo>" & FormatVal(StylusData.Item(StylLange & "_" & ME_Data_.TasterNummer).X) & "," & FormatVal(StylusData.Item(StylLange & "_" & ME_Data_.TasterNummer).Y) & "," & FormatVal(StylusData.Item(StylLange & "_" & ME_Data_.TasterNummer).Z) & "," & FormatVal(StylusData.Item(StylLange & "_" & ME_Data_.TasterNummer).R) & "</stylusinfo>")
                    End If
                    ' The angle pair is written only when both angles are present.
                    If Trim(ME_Data_.TasterAngleA) <> "" And Trim(ME_Data_.TasterAngleB) <> "" Then
                        XML_String.AppendLine(Funktionen.Tab_(4) & "<stylus_caa_angle>" & Trim(ME_Data_.TasterAngleA) & "," & Trim(ME_Data_.TasterAngleB) & "</stylus_caa_angle>")
                    End If
                End If
            End If

            Dim Strat_ As String
            Strat_ = ""
            ' With a point set, each segment becomes one defined path.
            ' LeseEinzelpunkteAusGeoactuals is called first because the segment loop reads
            ' EinzelP.
            If ME_Data_.PointSet.Count > 0 Then
                LeseEinzelpunkteAusGeoactuals(Trim(ME_Data_.MMID))
                XML_String.AppendLine(Funktionen.Tab_(4) & "<defined_paths numberOfPaths=" & _quoteMark & ME_Data_.Segments.Count & _quoteMark & ">")

                ' Strat_ is declared outside the loop. A segment whose type is neither pointset
                ' nor singlepoint therefore keeps the type of the previous segment, or blank for
                ' the first one.
                For Z = 0 To ME_Data_.Segments.Count - 1
                    Select Case LCase(ME_Data_.Segments.Item(Z).Type)
                        Case "pointset"
                            Strat_ = "point_set"
                        Case "singlepoint"

                            Strat_ = "singlepoints"

                    End Select

                    XML_String.AppendLine(Funktionen.Tab_(5) & "<defined_path" & ">")

                    XML_String.AppendLine(Funktionen.Tab_(6) & "<type>" & Strat_ & "</type>")

                    ' Recall strategies skip all stylus tags for each segment.
                    Select Case LCase(Trim(ME_Data_.Strategie_3))
                        Case "recallpoints", "recall"
                        Case Else

                            If Trim(ME_Data_.Segments.Item(Z).TasterNummer) <> "" And Trim(ME_Data_.Segments.Item(Z).TasterNummer) <> "()" Then
                                XML_String.AppendLine(Funktionen.Tab_(6) & "<stylusnumber>" & Trim(ME_Data_.Segments.Item(Z).TasterNummer) & "</stylusnumber>")
                            End If
                            If Trim(ME_Data_.Segments.Item(Z).TasterName) <> "" And Trim(ME_Data_.Segments.Item(Z).TasterName) <> "()" Then
                                XML_String.AppendLine(Funktionen.Tab_(6) & "<stylusname>" & Trim(ME_Data_.Segments.Item(Z).TasterName) & "</stylusname>")
                            End If

                            ' The number used in the StylusData key comes from
                            ' Funktionen.SegmentTasterNummer, which gets the segment's and the
                            ' element's stylus numbers.
                            Dim SegmentTaster As String = Funktionen.SegmentTasterNummer(ME_Data_.Segments.Item(Z).TasterNummer, ME_Data_.TasterNummer)

                            If StylusData.ContainsKey(StylLange & "_" & SegmentTaster) Then
                                XML_String.AppendLine(Funktionen.Tab_(6) & "<stylusvector>" & FormatVal(StylusData.Item(StylLange & "_" & SegmentTaster).VectorX) & "," & FormatVal(StylusData.Item(StylLange & "_" & SegmentTaster).VectorY) & "," & FormatVal(StylusData.Item(StylLange & "_" & SegmentTaster).VectorZ) & "</stylusvector>")
                            End If
                            If StylusData.ContainsKey(StylLange & "_" & SegmentTaster) Then
                                XML_String.AppendLine(Funktionen.Tab_(6) & "<stylusinfo>" & FormatVal(StylusData.Item(StylLange & "_" & SegmentTaster).X) & "," & FormatVal(StylusData.Item(StylLange & "_" & SegmentTaster).Y) & "," & FormatVal(StylusData.Item(StylLange & "_" & SegmentTaster).Z) & "," & FormatVal(StylusData.Item(StylLange & "_" & SegmentTaster).R) & "</stylusinfo>")
                            End If
                            ' The element's angle pair is written only when the segment lacks a
                            ' complete pair of its own. It uses depth 4, while the segment's own
                            ' pair below uses depth 6.
                            If Trim(ME_Data_.TasterAngleA) <> "" And Trim(ME_Data_.TasterAngleB) <> "" And (Trim(ME_Data_.Segments.Item(Z).TasterAngleA) = "" Or Trim(ME_Data_.Segments.Item(Z).TasterAngleB) = "") Then
                                XML_String.AppendLine(Funktionen.Tab_(4) & "<stylus_caa_angle>" & Trim(ME_Data_.TasterAngleA) & "," & Trim(ME_Data_.TasterAngleB) & "</stylus_caa_angle>")
                            End If

                            If Trim(ME_Data_.Segments.Item(Z).TasterAngleA) <> "" And Trim(ME_Data_.Segments.Item(Z).TasterAngleB) <> "" Then
                                XML_String.AppendLine(Funktionen.Tab_(6) & "<stylus_caa_angle>" & Trim(ME_Data_.Segments.Item(Z).TasterAngleA) & "," & Trim(ME_Data_.Segments.Item(Z).TasterAngleB) & "</stylus_caa_angle>")
                            End If

                    End Select

                    ' Segment clearance, backaway, probing strategy and speed each appear only
                    ' when the segment gives a non-blank value, with no fallback to the element's
                    ' values.
                    If Trim(ME_Data_.Segments.Item(Z).SafetyGroup) <> "" Then
                        XML_String.AppendLine(Funktionen.Tab_(6) & "<clearencegroup>" & Trim(ME_Data_.Segments.Item(Z).SafetyGroup) & "</clearencegroup>")
                    End If

                    If Trim(ME_Data_.Segments.Item(Z).SafetyDistance) <> "" Then
                        XML_String.AppendLine(Funktionen.Tab_(6) & "<clearencedistance>" & FormatVal(Trim(ME_Data_.Segments.Item(Z).SafetyDistance)) & "</clearencedistance>")
                    End If

                    If Trim(ME_Data_.Segments.Item(Z).BackAwayDistance) <> "" Then
                        XML_String.AppendLine(Funktionen.Tab_(6) & "<prehit>" & FormatVal(ME_Data_.Segments.Item(Z).BackAwayDistance) & "</prehit>")
                        XML_String.AppendLine(Funktionen.Tab_(6) & "<retract>" & FormatVal(ME_Data_.Segments.Item(Z).BackAwayDistance) & "</retract>")

                    End If
                    If Trim(ME_Data_.Segments.Item(Z).AntastStrategie) <> "" Then
                        ' Mapping.probingstrategy is read right after DataMapping maps the
                        ' segment's raw probing strategy.
                        DataMapping("probingstrategy", ME_Data_.Segments.Item(Z).AntastStrategie)

                        XML_String.AppendLine(Funktionen.Tab_(6) & "<probingstrategy>" & Mapping.probingstrategy & "</probingstrategy>")
                    End If
                    If Trim(ME_Data_.Segments.Item(Z).Speed) <> "" Then
                        XML_String.AppendLine(Funktionen.Tab_(6) & "<speed>" & Trim(ME_Data_.Segments.Item(Z).Speed) & "</speed>")
                    End If
                    ' Within a segment only step scanning writes anything: a density from the
                    ' segment's own step width, computed as at strategy level. Blank and
                    ' numbersofpoints scan modes write no count here.
                    If Trim(ME_Data_.Segments.Item(Z).AnzahlPunkte) <> "" Then
                        If LCase(Trim(ME_Data_.Strategie_3)) <> "singlepoints" Then
                            Select Case LCase(ME_Data_.Segments.Item(Z).AntastStrategie)

                                Case "scanning"

                                    Select Case LCase(ME_Data_.Segments.Item(Z).ScanMode)

                                        Case "" 'Zur Sicherheit

                                        Case "numbersofpoints"

                                        Case "step"
                                            'Wenn Anzahl nicht durch Schrittweite vergeben wurde, ist Wert aus Schrittweite gefüllt
                                            If Val(ME_Data_.Segments.Item(Z).Schrittweite) > 0 Then
                                                Dim value As String
                                                Dim Strat As String
                                                value = FormatVal(Str(1 / Val(ME_Data_.Segments.Item(Z).Schrittweite)))
                                                ' Here the segment's Strategie picks the branch,
                                                ' although every branch writes the same tag.
                                                Strat = LCase(ME_Data_.Segments.Item(Z).Strategie)
                                                Select Case Strat
                                                    Case "polyline"
                                                        XML_String.AppendLine(Funktionen.Tab_(6) & "<point_density_per_mm>" & FormatVal(value) & "</point_density_per_mm>")

                                                    Case "line"
                                                        XML_String.AppendLine(Funktionen.Tab_(6) & "<point_density_per_mm>" & FormatVal(value) & "</point_density_per_mm>")

                                                    Case Else
                                                        XML_String.AppendLine(Funktionen.Tab_(6) & "<point_density_per_mm>" & FormatVal(value) & "</point_density_per_mm>")

                                                End Select
                                            End If

                                    End Select
                            End Select

                        End If
                    End If

                    ' Both segment types write identical point lists. StartNumber and EndNumber
                    ' are 1-based point numbers turned into 0-based indices into EinzelP. Example:
                    ' start "5" and end "8" give indices 4 to 7, which is four hit points. Indices
                    ' past the end of EinzelP are skipped by the count check, so numberOfPoints
                    ' can exceed the number of hitpoints written.
                    Select Case LCase(ME_Data_.Segments.Item(Z).Type)
                        Case "pointset"
                            ' EinzelPSeqment is read at the same index Z as the segment, so it
                            ' needs an entry for every segment position.
                            XML_String.AppendLine(Funktionen.Tab_(6) & "<points numberOfPoints=" & _quoteMark & EinzelPSeqment(Z).PointCount & _quoteMark & " referencesystem=" & _quoteMark & SinglePointBasis & _quoteMark & ">")

                            Anfang = CInt(Val(EinzelPSeqment(Z).StartNumber) - 1)
                            EndeRueckruf = CInt(Val(EinzelPSeqment(Z).EndNumber) - 1)
                            For PunktNr = Anfang To EndeRueckruf
                                If EinzelP.Count >= PunktNr + 1 Then
                                    XML_String.AppendLine(Funktionen.Tab_(7) & "<hitpoint>x=" & FormatVal(EinzelP.Item(PunktNr).x) & " y=" & FormatVal(EinzelP.Item(PunktNr).y) & " z=" & FormatVal(EinzelP.Item(PunktNr).Z) & " vx=" & FormatVal(EinzelP.Item(PunktNr).VX) & " vy=" & FormatVal(EinzelP.Item(PunktNr).VY) & " vz=" & FormatVal(EinzelP.Item(PunktNr).VZ) & " r=" & FormatVal(EinzelP.Item(PunktNr).TRadius) & "</hitpoint>")
                                End If
                            Next
                            XML_String.AppendLine(Funktionen.Tab_(6) & "</points>")
                        Case "singlepoint"
                            XML_String.AppendLine(Funktionen.Tab_(6) & "<points numberOfPoints=" & _quoteMark & EinzelPSeqment(Z).PointCount & _quoteMark & " referencesystem=" & _quoteMark & SinglePointBasis & _quoteMark & ">")

                            Anfang = CInt(Val(EinzelPSeqment(Z).StartNumber) - 1)
                            EndeRueckruf = CInt(Val(EinzelPSeqment(Z).EndNumber) - 1)
                            For PunktNr = Anfang To EndeRueckruf
                                If EinzelP.Count >= PunktNr + 1 Then
                                    XML_String.AppendLine(Funktionen.Tab_(7) & "<hitpoint>x=" & FormatVal(EinzelP.Item(PunktNr).x) & " y=" & FormatVal(EinzelP.Item(PunktNr).y) & " z=" & FormatVal(EinzelP.Item(PunktNr).Z) & " vx=" & FormatVal(EinzelP.Item(PunktNr).VX) & " vy=" & FormatVal(EinzelP.Item(PunktNr).VY) & " vz=" & FormatVal(EinzelP.Item(PunktNr).VZ) & " r=" & FormatVal(EinzelP.Item(PunktNr).TRadius) & "</hitpoint>")
                                End If
                            Next
                            XML_String.AppendLine(Funktionen.Tab_(6) & "</points>")
                    End Select

                    XML_String.AppendLine(Funktionen.Tab_(5) & "</defined_path>")
                Next

                XML_String.AppendLine(Funktionen.Tab_(4) & "</defined_paths>")
            End If

            ' Without a point set exactly one defined path is written, with numberOfPaths fixed at
            ' 1.
            If ME_Data_.PointSet.Count <= 0 Then
                XML_String.AppendLine(Funktionen.Tab_(4) & "<defined_paths numberOfPaths=" & _quoteMark & "1" & _quoteMark & ">")
                XML_String.AppendLine(Funktionen.Tab_(5) & "<defined_path" & ">")

                ' The path type depends only on the first recall kind. "recall" gives cast, any
                ' other kind gives the mapped strategy, and no recalls at all gives singlepoints.
                If RueckRuf_Adresse.Count >= 1 Then
                    If Trim(LCase(RueckRuf_Art.Item(0))) = "recall" Then
                        XML_String.AppendLine(Funktionen.Tab_(6) & "<type>cast</type>")
                    Else
                        XML_String.AppendLine(Funktionen.Tab_(6) & "<type>" & LCase(Mapping.Strategy) & "</type>")
                    End If
                Else
                    XML_String.AppendLine(Funktionen.Tab_(6) & "<type>" & "singlepoints" & "</type>")
                End If


                If RueckRuf_Adresse.Count > 0 Then
                    XML_String.AppendLine(Funktionen.Tab_(6) & "<recalls numberOfRecalls=" & _quoteMark & Trim(Str(RueckRuf_Adresse.Count)) & _quoteMark & ">")
                    ' RueckRuf_Art runs parallel to RueckRuf_Adresse by index. recallpoints gets
                    ' its own tag, while recall and any unknown kind share the recall tag.
                    For z = 0 To RueckRuf_Adresse.Count - 1
                        Select Case Trim(LCase(RueckRuf_Art.Item(z)))
                            Case "recall"
                                XML_String.AppendLine(Funktionen.Tab_(7) & "<recall>" & Trim(RueckRuf_Adresse.Item(z)) & "</recall>")
                            Case "recallpoints"
                                XML_String.AppendLine(Funktionen.Tab_(7) & "<recallpoints>" & Trim(RueckRuf_Adresse.Item(z)) & "</recallpoints>")
                            Case Else
                                XML_String.AppendLine(Funktionen.Tab_(7) & "<recall>" & Trim(RueckRuf_Adresse.Item(z)) & "</recall>")
                        End Select
                    Next
                    XML_String.AppendLine(Funktionen.Tab_(6) & "</recalls>")
                End If

                ' Stylus data is repeated here inside the path, with the same key rule and "()"
                ' handling as at strategy level.
                If LCase(Trim(ME_Data_.Strategie_3)) <> "recallpoints" AndAlso LCase(Trim(ME_Data_.Strategie_3)) <> "recall" Then
                    If Trim(ME_Data_.TasterNummer) <> "" And Trim(ME_Data_.TasterNummer) <> "()" Then
                        XML_String.AppendLine(Funktionen.Tab_(6) & "<stylusnumber>" & Trim(ME_Data_.TasterNummer) & "</stylusnumber>")
                    End If
                    If Trim(ME_Data_.TasterName) <> "" And Trim(ME_Data_.TasterName) <> "()" Then
                        XML_String.AppendLine(Funktionen.Tab_(6) & "<stylusname>" & Trim(ME_Data_.TasterName) & "</stylusname>")
                    End If
                    If StylusData.ContainsKey(StylLange & "_" & ME_Data_.TasterNummer) Then
                        XML_String.AppendLine(Funktionen.Tab_(6) & "<stylusvector>" & FormatVal(StylusData.Item(StylLange & "_" & ME_Data_.TasterNummer).VectorX) & "," & FormatVal(StylusData.Item(StylLange & "_" & ME_Data_.TasterNummer).VectorY) & "," & FormatVal(StylusData.Item(StylLange & "_" & ME_Data_.TasterNummer).VectorZ) & "</stylusvector>")
                    End If
                    If StylusData.ContainsKey(StylLange & "_" & ME_Data_.TasterNummer) Then
                        XML_String.AppendLine(Funktionen.Tab_(6) & "<stylusinfo>" & FormatVal(StylusData.Item(StylLange & "_" & ME_Data_.TasterNummer).X) & "," & FormatVal(StylusData.Item(StylLange & "_" & ME_Data_.TasterNummer).Y) & "," & FormatVal(StylusData.Item(StylLange & "_" & ME_Data_.TasterNummer).Z) & "," & FormatVal(StylusData.Item(StylLange & "_" & ME_Data_.TasterNummer).R) & "</stylusinfo>")
                    End If
                    If Trim(ME_Data_.TasterAngleA) <> "" And Trim(ME_Data_.TasterAngleB) <> "" Then
                        XML_String.AppendLine(Funktionen.Tab_(6) & "<stylus_caa_angle>" & Trim(ME_Data_.TasterAngleA) & "," & Trim(ME_Data_.TasterAngleB) & "</stylus_caa_angle>")
                    End If
                End If

                ' DataMapping must run before Mapping.probingstrategy is read for the path.
                If Trim(ME_Data_.AntastStrategie) <> "" Then
                    DataMapping("probingstrategy", ME_Data_.AntastStrategie)
                    XML_String.AppendLine(Funktionen.Tab_(6) & "<probingstrategy>" & Mapping.probingstrategy & "</probingstrategy>")

                End If
                If Trim(ME_Data_.Geschwindigkeit) <> "" Then
                    XML_String.AppendLine(Funktionen.Tab_(6) & "<speed>" & Trim(ME_Data_.Geschwindigkeit) & "</speed>")
                End If
                ' As in segments, only step scanning writes here. The count for the other modes
                ' was already written at strategy level, and here Strategie chooses the branch.
                If Trim(ME_Data_.AnzahlPunkte) <> "" Then
                    If LCase(Trim(ME_Data_.Strategie_3)) <> "singlepoints" Then
                        Select Case LCase(ME_Data_.AntastStrategie)

                            Case "scanning"

                                Select Case LCase(ME_Data_.ScanMode)

                                    Case "" 'Zur Sicherheit

                                    Case "numbersofpoints"

                                    Case "step"
                                        'Wenn Anzahl nicht durch Schrittweite vergeben wurde, ist Wert aus Schrittweite gefüllt
                                        If Val(ME_Data_.Schrittweite) > 0 Then
                                            Dim value As String
                                            Dim Strat As String
                                            value = FormatVal(Str(1 / Val(ME_Data_.Schrittweite)))
                                            Strat = LCase(ME_Data_.Strategie)
                                            Select Case Strat
                                                Case "polyline"
                                                    XML_String.AppendLine(Funktionen.Tab_(6) & "<point_density_per_mm>" & FormatVal(value) & "</point_density_per_mm>")

                                                Case "line"
                                                    XML_String.AppendLine(Funktionen.Tab_(6) & "<point_density_per_mm>" & FormatVal(value) & "</point_density_per_mm>")

                                                Case Else
                                                    XML_String.AppendLine(Funktionen.Tab_(6) & "<point_density_per_mm>" & FormatVal(value) & "</point_density_per_mm>")

                                            End Select

                                        End If
                                End Select
                        End Select

                    End If
                End If

                ' SinglePointBasis is read right after this call, so the call has to come first.
                Call LeseMehrfachStrategie(Trim(ME_Data_.MMID))


                ' "element" reads points with LeseEinzelpunkte and writes them only when there are
                ' any, at depths 4 and 5 and without a radius. "basissystem" reads them from
                ' geoactuals and always writes the points block, even with numberOfPoints "0", and
                ' includes r. Any other basis writes no points.
                Select Case LCase(SinglePointBasis)
                    Case "element"
                        Call LeseEinzelpunkte(Trim(ME_Data_.MMID))


                        If EinzelP.Count > 0 Then
                            XML_String.AppendLine(Funktionen.Tab_(4) & "<points numberOfPoints=" & _quoteMark & Trim(Str(EinzelP.Count)) & _quoteMark & " referencesystem=" & _quoteMark & SinglePointBasis & _quoteMark & ">")
                            For z = 0 To EinzelP.Count - 1

                                XML_String.AppendLine(Funktionen.Tab_(5) & "<hitpoint>x=" & FormatVal(EinzelP.Item(z).x) & " y=" & FormatVal(EinzelP.Item(z).y) & " z=" & FormatVal(EinzelP.Item(z).Z) & " vx=" & FormatVal(EinzelP.Item(z).VX) & " vy=" & FormatVal(EinzelP.Item(z).VY) & " vz=" & FormatVal(EinzelP.Item(z).VZ) & "</hitpoint>")

                            Next
                            XML_String.AppendLine(Funktionen.Tab_(4) & "</points>")
                        End If

                    Case "basissystem"
                        Call LeseEinzelpunkteAusGeoactuals(Trim(ME_Data_.MMID))
                        XML_String.AppendLine(Funktionen.Tab_(6) & "<points numberOfPoints=" & _quoteMark & Trim(Str(EinzelP.Count)) & _quoteMark & " referencesystem=" & _quoteMark & SinglePointBasis & _quoteMark & ">")

                        For z = 0 To EinzelP.Count - 1

                            XML_String.AppendLine(Funktionen.Tab_(7) & "<hitpoint>x=" & FormatVal(EinzelP.Item(z).x) & " y=" & FormatVal(EinzelP.Item(z).y) & " z=" & FormatVal(EinzelP.Item(z).Z) & " vx=" & FormatVal(EinzelP.Item(z).VX) & " vy=" & FormatVal(EinzelP.Item(z).VY) & " vz=" & FormatVal(EinzelP.Item(z).VZ) & " r=" & FormatVal(EinzelP.Item(z).TRadius) & "</hitpoint>")

                        Next
                        XML_String.AppendLine(Funktionen.Tab_(6) & "</points>")

                End Select

                XML_String.AppendLine(Funktionen.Tab_(5) & "</defined_path" & ">")

                XML_String.AppendLine(Funktionen.Tab_(4) & "</defined_paths>")
            End If

            XML_String.AppendLine(Funktionen.Tab_(3) & "</strategy>")

            XML_String.AppendLine(Funktionen.Tab_(2) & "</me>")

        Catch ex As Exception

            ' Exceptions are not rethrown. The error count rises and the message and stack trace
            ' are logged under the method name, so the caller goes on to the next element. Lines
            ' already appended for this element stay in XML_String without their closing tags.
            FatalErrors = FatalErrors + 1

            Logfile("", vbNewLine & "Write_ME_FreeformSurface:" & vbNewLine & ex.Message & vbNewLine & ex.StackTrace & vbNewLine)

        End Try

    End Sub


End Class
