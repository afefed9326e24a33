' Writes one symmetry-point measurement element into the shared XML_String buffer as three me
' elements in a row: two measured space points with uids MMID_point1 and MMID_point2, then a
' constructed space point with uid MMID that recalls both. The measured points take their
' coordinates from the shared EinzelP list, which LeseEinzelpunkte or
' LeseEinzelpunkteAusGeoactuals fills according to SinglePointBasis. Entries of
' ME_Data_.ME_FormulaList can replace those coordinates and are also stored in the shared
' Formula_aktiv. Labels are looked up through DataMapping, and each result is read from Mapping
' right after the call. Each element is written as template, geometry and strategy blocks in that
' order, and any exception is counted in FatalErrors and logged rather than passed to the caller.
Partial Public Class Calibrator
    ''' <summary>
    ''' Emits the elements in a fixed order: point 1 from EinzelP index 0, point 2 from index 1,
    ''' then the constructed point. The third element's recall addresses refer to the first two
    ''' uids, so the order and the suffixes must stay matched. EinzelP, Formula_aktiv, Mapping,
    ''' RueckRuf_Art and RueckRuf_Adresse are shared fields that this method reads and overwrites.
    ''' </summary>
    Private Sub Write_ME_SymmetryPoint(ByVal ME_Data_ As ME_Data)

        Try
            ' c holds one double-quote character and is used to wrap the XML attribute values, for
            ' example uid="P10_point1".
            Dim c As String = """"
            Dim X_Messpunkt As String
            Dim Y_Messpunkt As String
            Dim Z_Messpunkt As String
            ' Only indexes 1 to 3 of these arrays are used, as the three components of a parsed
            ' vector string; index 0 stays unused.
            Dim ASPECT(3) As String
            Dim BSPECT(3) As String
            Dim CSPECT(3) As String
            Dim IP2 As Integer
            Dim IP3 As Integer
            Dim AUnitValue As String
            Dim Einzelpunkt_ As Integer
            Dim Me_Selbstz As String
            Dim TastSystem As String = ""

            ' Picks the source of the single points before anything is written. The comparison is
            ' case-insensitive, so "Element" also matches. Any other value calls neither reader,
            ' and EinzelP keeps whatever an earlier call left in it.
            Select Case LCase(SinglePointBasis)

                Case "element"
                    ' Lies Messelement:
                    LeseEinzelpunkte(Trim(ME_Data_.MMID))

                Case "basissystem"
                    ' With "basissystem" the points are read from the geoactuals source instead of
                    ' from the measurement element; both readers are keyed by the trimmed MMID.
                    LeseEinzelpunkteAusGeoactuals(Trim(ME_Data_.MMID))
            End Select

            '*****************************************************
            '* Hauptelement: Messe als erstes die Einzelpunkte:
            '*****************************************************
            AUnitValue = "1"

            '*****************************************************
            ' Hauptelement:
            '*****************************************************
            XML_String.AppendLine(Tab_(2) & "<me" & " uid=" & c & Trim(ME_Data_.MMID) & "_point" & AUnitValue & c & " >")

            ' The me element opened just above has the uid trimmed MMID plus "_point1"; for MMID
            ' "P10" that is "P10_point1", the address the third element later recalls. The
            ' template marks this element as a measured space point.
            XML_String.AppendLine(Tab_(3) & "<template>")
            XML_String.AppendLine(Tab_(4) & "<feature>" & "spacepoint" & "</feature>")
            XML_String.AppendLine(Tab_(4) & "<creationmethod>" & "measured" & "</creationmethod>")
            XML_String.AppendLine(Tab_(3) & "</template>")

            ' Einzelpunkt_ selects the EinzelP entry for the current point: 0 here and 1 for the
            ' second point. If EinzelP has fewer entries than the index needs, the indexing raises
            ' an exception that the Catch block records.
            Einzelpunkt_ = 0

            ' These are the default coordinates for point 1. A formula entry of kind x, y or z
            ' replaces the matching value with its Wert in the loop below.
            X_Messpunkt = Trim(EinzelP(Einzelpunkt_).x)
            Y_Messpunkt = Trim(EinzelP(Einzelpunkt_).y)
            Z_Messpunkt = Trim(EinzelP(Einzelpunkt_).Z)

            'Ermittle Formeln:
            If ME_Data_.ME_FormulaList.Count > 0 Then
                'Lies die Felder mit den Koordinaten aus.
                For ii = 0 To ME_Data_.ME_FormulaList.Count - 1
                    ' The kind is trimmed and lowercased, so " X " counts as "x". Later entries of
                    ' the same kind overwrite earlier ones, so the last one wins. Kinds with an
                    ' empty case, or with no case at all, are ignored.
                    Select Case Trim(LCase(ME_Data_.ME_FormulaList.Item(ii).Art))
                        Case "actualx"
                            Formula_aktiv.ActualX = ME_Data_.ME_FormulaList.Item(ii).Text
                        Case "actualy"
                            Formula_aktiv.ActualY = ME_Data_.ME_FormulaList.Item(ii).Text
                        Case "actualz"
                            Formula_aktiv.ActualZ = ME_Data_.ME_FormulaList.Item(ii).Text

                        Case "actuala1"
                            Formula_aktiv.ActualA1 = ME_Data_.ME_FormulaList.Item(ii).Text
                        Case "actuala2"
                            Formula_aktiv.ActualA2 = ME_Data_.ME_FormulaList.Item(ii).Text

                        ' A coordinate formula does two things. It replaces the emitted value with
                        ' the entry's Wert, and it sets the flag that makes the geometry block use
                        ' that value. Its Text is kept so it can be written as a
                        ' *_coordinate_formula element.
                        Case "x"
                            X_Messpunkt = ME_Data_.ME_FormulaList.Item(ii).Wert
                            Formula_aktiv.x = True
                            Formula_aktiv.XCoord = ME_Data_.ME_FormulaList.Item(ii).Text
                        Case "y"
                            Y_Messpunkt = ME_Data_.ME_FormulaList.Item(ii).Wert
                            Formula_aktiv.y = True
                            Formula_aktiv.YCoord = ME_Data_.ME_FormulaList.Item(ii).Text
                        Case "z"
                            Z_Messpunkt = ME_Data_.ME_FormulaList.Item(ii).Wert
                            Formula_aktiv.z = True
                            Formula_aktiv.ZCoord = ME_Data_.ME_FormulaList.Item(ii).Text
                        Case "d"
                            'Durchmesser:
                            Formula_aktiv.d = True
                            Formula_aktiv.Diameter = ME_Data_.ME_FormulaList.Item(ii).Text
                        Case "a1"
                            Formula_aktiv.A1 = ME_Data_.ME_FormulaList.Item(ii).Text
                        Case "a2"
                            Formula_aktiv.A2 = ME_Data_.ME_FormulaList.Item(ii).Text

                        Case "len1"
                            Formula_aktiv.Len1 = ME_Data_.ME_FormulaList.Item(ii).Text
                        Case "len2"
                            Formula_aktiv.Len2 = ME_Data_.ME_FormulaList.Item(ii).Text

                        Case "raumachse"
                            Formula_aktiv.SpaceAxis = ME_Data_.ME_FormulaList.Item(ii).Text
                        ' The three polar kinds are matched but store nothing, so polar formula
                        ' entries have no effect on the output.
                        Case "coordpolangle"
                        Case "coordpolheight"
                        Case "coordpolradius"

                    End Select
                Next ii
            End If

            ' The geometry block holds the recalled coordinate system, the coordinate type, the
            ' coordinates with any formulas, an optional actuals block and the z vector, in that
            ' order.
            XML_String.AppendLine(Tab_(3) & "<geometry>")

            ' The reference system name goes through ReplaceLanreFenSpecialcharacters before it is
            ' placed in the element text.
            XML_String.AppendLine(Tab_(4) & "<recall_csy>" & ReplaceLanreFenSpecialcharacters(ME_Data_.BezugsSystem) & "</recall_csy>")

            ' DataMapping must run before Mapping.coordinatetype is read, because the line below
            ' writes whatever that call left there.
            DataMapping("coordinatetype", Trim(ME_Data_.Koordinatenart))
            XML_String.AppendLine(Tab_(4) & "<coordinatetype>" & Mapping.coordinatetype & "</coordinatetype>")


            ' Only the trimmed value is compared, with case kept, so "kart" matches but "KART"
            ' does not. With "cyl", or any other value, no coordinate elements and no actuals
            ' block are written for this point.
            Select Case Trim(ME_Data_.Koordinatenart)
                Case "kart"

                    ' When an x formula exists, x_coordinate gets its Wert; otherwise it gets the
                    ' raw x of the current EinzelP entry. FormatVal formats the value in both
                    ' cases. The same pattern repeats for y and z.
                    If Formula_aktiv.x = True Then
                        XML_String.AppendLine(Tab_(4) & "<x_coordinate>" & FormatVal(X_Messpunkt) & "</x_coordinate>")
                    Else
                        XML_String.AppendLine(Tab_(4) & "<x_coordinate>" & FormatVal(EinzelP(Einzelpunkt_).x) & "</x_coordinate>")
                    End If

                    ' The formula text is written alongside the numeric value only when it is
                    ' non-blank after trimming. A coordinate can therefore carry both a value and
                    ' its formula.
                    If Trim(Formula_aktiv.XCoord) <> "" Then
                        XML_String.AppendLine(Tab_(4) & "<x_coordinate_formula>" & Formula_aktiv.XCoord & "</x_coordinate_formula>")
                    End If


                    If Formula_aktiv.y = True Then
                        XML_String.AppendLine(Tab_(4) & "<y_coordinate>" & FormatVal(Y_Messpunkt) & "</y_coordinate>")
                    Else
                        XML_String.AppendLine(Tab_(4) & "<y_coordinate>" & FormatVal(EinzelP(Einzelpunkt_).y) & "</y_coordinate>")
                    End If

                    If Trim(Formula_aktiv.YCoord) <> "" Then
                        XML_String.AppendLine(Tab_(4) & "<y_coordinate_formula>" & Formula_aktiv.YCoord & "</y_coordinate_formula>")
                    End If


                    If Formula_aktiv.z = True Then
                        XML_String.AppendLine(Tab_(4) & "<z_coordinate>" & FormatVal(Z_Messpunkt) & "</z_coordinate>")
                    Else
                        XML_String.AppendLine(Tab_(4) & "<z_coordinate>" & FormatVal(EinzelP(Einzelpunkt_).Z) & "</z_coordinate>")
                    End If

                    If Trim(Formula_aktiv.ZCoord) <> "" Then
                        XML_String.AppendLine(Tab_(4) & "<z_coordinate_formula>" & Formula_aktiv.ZCoord & "</z_coordinate_formula>")
                    End If

                    ' The actuals block is written only when Strategie_3 is "theoretical", after
                    ' trimming and ignoring case. For each axis, an actual-value formula takes
                    ' priority and is written in place of the number. Without one, the number is
                    ' chosen the same way as the nominal coordinate above.
                    If Trim(LCase(ME_Data_.Strategie_3)) = "theoretical" Then
                        XML_String.AppendLine(Tab_(4) & "<actuals>")
                        If Trim(Formula_aktiv.ActualX) = "" Then
                            If Formula_aktiv.x = True Then
                                XML_String.AppendLine(Tab_(5) & "<x_coordinate>" & FormatVal(X_Messpunkt) & "</x_coordinate>")
                            Else
                                XML_String.AppendLine(Tab_(5) & "<x_coordinate>" & FormatVal(EinzelP(Einzelpunkt_).x) & "</x_coordinate>")
                            End If
                        Else
                            XML_String.AppendLine(Tab_(5) & "<x_coordinate_formula>" & Trim(Formula_aktiv.ActualX) & "</x_coordinate_formula>")
                        End If

                        If Trim(Formula_aktiv.ActualY) = "" Then
                            If Formula_aktiv.y = True Then
                                XML_String.AppendLine(Tab_(5) & "<y_coordinate>" & FormatVal(Y_Messpunkt) & "</y_coordinate>")
                            Else
                                XML_String.AppendLine(Tab_(5) & "<y_coordinate>" & FormatVal(EinzelP(Einzelpunkt_).y) & "</y_coordinate>")
                            End If
                        Else
                            XML_String.AppendLine(Tab_(5) & "<y_coordinate_formula>" & Trim(Formula_aktiv.ActualY) & "</y_coordinate_formula>")
                        End If

                        If Trim(Formula_aktiv.ActualZ) = "" Then
                            If Formula_aktiv.z = True Then
                                XML_String.AppendLine(Tab_(5) & "<z_coordinate>" & FormatVal(Z_Messpunkt) & "</z_coordinate>")
                            Else
                                XML_String.AppendLine(Tab_(5) & "<z_coordinate>" & FormatVal(EinzelP(Einzelpunkt_).Z) & "</z_coordinate>")
                            End If
                        Else
                            XML_String.AppendLine(Tab_(5) & "<z_coordinate_formula>" & Trim(Formula_aktiv.ActualZ) & "</z_coordinate_formula>")
                        End If

                        XML_String.AppendLine(Tab_(4) & "</actuals>")
                    End If


                Case "cyl"

            End Select

            ' The probing direction is taken from the current point's VX, VY and VZ only when
            ' EinzelP has at least two entries. Otherwise the default vector 0, 0, 1 is written.
            ' With a single point, for example, the output is FormatVal("0.0") ; FormatVal("0.0")
            ' ; FormatVal("1.0").
            If EinzelP.Count >= 2 Then
                XML_String.AppendLine(Tab_(4) & "<z_vector>" & FormatVal(EinzelP(Einzelpunkt_).VX) & " ; " & FormatVal(EinzelP(Einzelpunkt_).VY) & " ; " & FormatVal(EinzelP(Einzelpunkt_).VZ) & "</z_vector>")
            Else
                XML_String.AppendLine(Tab_(4) & "<z_vector>" & FormatVal("0.0") & " ; " & FormatVal("0.0") & " ; " & FormatVal("1.0") & "</z_vector>")
            End If

            XML_String.AppendLine(Tab_(3) & "</geometry>")

            '*****************************************************
            ' Strategie:
            '*****************************************************
            XML_String.AppendLine(Tab_(3) & "<strategy>")
            ' Each measured point requests the mapped feature name for "Points_of_SymmetryPoint",
            ' and the result is lowercased before it is written as the strategy type.
            DataMapping("feature", "Points_of_SymmetryPoint")
            XML_String.AppendLine(Tab_(4) & "<type>" & LCase(Mapping.feature) & "</type>")
            XML_String.AppendLine(Tab_(4) & "<clearencegroup>" & ME_Data_.ClearenceGroup & "</clearencegroup>")
            XML_String.AppendLine(Tab_(4) & "<clearencedistance>" & Trim(ME_Data_.SafetyDistance) & "</clearencedistance>")
            ' Self-centering is true only for "j", after trimming and ignoring case. Every other
            ' value, including an empty one, writes false.
            If LCase(Trim(ME_Data_.SelbstZentrierung)) = "j" Then
                Me_Selbstz = "true"
            Else
                Me_Selbstz = "false"
            End If
            XML_String.AppendLine(Tab_(4) & "<self_center_probing>" & Trim(Me_Selbstz) & "</self_center_probing>")
            'Optimisierungsart:
            If Trim(ME_Data_.EvalType) <> "" Then
                XML_String.AppendLine(Tab_(4) & "<evaluationmethod>" & Trim(ME_Data_.EvalType) & "</evaluationmethod>")
            End If

            'Geschwindigkeit:
            If Trim(ME_Data_.Geschwindigkeit) <> "" Then
                XML_String.AppendLine(Tab_(4) & "<speed>" & Trim(ME_Data_.Geschwindigkeit) & "</speed>")
            End If


            ' Prehit and retract share the single BackawayDistance value. Both are left out when
            ' the distance is blank or when Technology equals "constructed", ignoring case but not
            ' trimmed.
            If LCase(ME_Data_.Technology) <> "constructed" Then
                'Pre-Hit und Retract:
                If Trim(ME_Data_.BackawayDistance) <> "" Then
                    XML_String.AppendLine(Tab_(4) & "<prehit>" & FormatVal(ME_Data_.BackawayDistance) & "</prehit>")
                    XML_String.AppendLine(Tab_(4) & "<retract>" & FormatVal(ME_Data_.BackawayDistance) & "</retract>")
                End If

            End If

            ' The element's own stylus system wins over the measurement plan's. TastSystem keeps
            ' the chosen name for the stylus lookup below and stays empty when neither is set.
            If Trim(ME_Data_.TastSystemName) <> "" Then
                TastSystem = Trim(ME_Data_.TastSystemName)
                XML_String.AppendLine(Tab_(4) & "<stylus_system>" & Trim(ME_Data_.TastSystemName) & "</stylus_system>")
            ElseIf Trim(MeasurementPlan.TastSystemName) <> "" Then
                TastSystem = Trim(MeasurementPlan.TastSystemName)
                XML_String.AppendLine(Tab_(4) & "<stylus_system>" & Trim(MeasurementPlan.TastSystemName) & "</stylus_system>")
            End If

            ' A stylus number or name that is blank or exactly "()" after trimming is not written.
            If Trim(ME_Data_.TasterNummer) <> "" And Trim(ME_Data_.TasterNummer) <> "()" Then
                XML_String.AppendLine(Tab_(4) & "<stylusnumber>" & Trim(ME_Data_.TasterNummer) & "</stylusnumber>")
            End If

            If Trim(ME_Data_.TasterName) <> "" And Trim(ME_Data_.TasterName) <> "()" Then
                XML_String.AppendLine(Tab_(4) & "<stylusname>" & Trim(ME_Data_.TasterName) & "</stylusname>")
            End If

            ' StylusData is keyed by system name, underscore and the untrimmed stylus number; for
            ' system "TS1" and number "3" the key is "TS1_3". The vector and the info line are
            ' written only when that key exists. The info line joins X, Y, Z and R with commas.
            If StylusData.ContainsKey(TastSystem & "_" & ME_Data_.TasterNummer) Then
                XML_String.AppendLine(Tab_(4) & "<stylusvector>" & FormatVal(StylusData(TastSystem & "_" & ME_Data_.TasterNummer).VectorX) & "," & FormatVal(StylusData(TastSystem & "_" & ME_Data_.TasterNummer).VectorY) & "," & FormatVal(StylusData(TastSystem & "_" & ME_Data_.TasterNummer).VectorZ) & "</stylusvector>")
            End If
            If StylusData.ContainsKey(TastSystem & "_" & ME_Data_.TasterNummer) Then
                XML_String.AppendLine(Tab_(4) & "<stylusinfo>" & FormatVal(StylusData(TastSystem & "_" & ME_Data_.TasterNummer).X) & "," & FormatVal(StylusData(TastSystem & "_" & ME_Data_.TasterNummer).Y) & "," & FormatVal(StylusData(TastSystem & "_" & ME_Data_.TasterNummer).Z) & "," & FormatVal(StylusData(TastSystem & "_" & ME_Data_.TasterNummer).R) & "</stylusinfo>")
            End If

            ' The angle pair is written as "A,B" only when both angles are non-blank.
            If Trim(ME_Data_.TasterAngleA) <> "" And Trim(ME_Data_.TasterAngleB) <> "" Then
                XML_String.AppendLine(Tab_(4) & "<stylus_caa_angle>" & Trim(ME_Data_.TasterAngleA) & "," & Trim(ME_Data_.TasterAngleB) & "</stylus_caa_angle>")
            End If

            LeseMehrfachStrategie(Trim(ME_Data_.MMID))

            '*****************************************************
            ' Punkte
            '*****************************************************
            Select Case LCase(SinglePointBasis)
                ' With "element", no points block is written. With "basissystem", the geoactual
                ' points are read again before the hitpoint is emitted.
                Case "element"
                Case "basissystem"
                    LeseEinzelpunkteAusGeoactuals(Trim(ME_Data_.MMID))

                    ' numberOfPoints is always written as "1". The single hitpoint is emitted only
                    ' when EinzelP has at least two entries, so with fewer entries the points
                    ' element is written empty.
                    XML_String.AppendLine(Tab_(4) & "<points" & " numberOfPoints=" & c & "1" & c & " referencesystem=" & c & SinglePointBasis & c & ">")
                    If EinzelP.Count >= 2 Then
                        ' The hitpoint holds position, direction and stylus radius of the current
                        ' EinzelP entry as space-separated key=value pairs.
                        XML_String.AppendLine(Tab_(5) & "<hitpoint>" & "x=" & FormatVal(EinzelP(Einzelpunkt_).x) & " y=" & FormatVal(EinzelP(Einzelpunkt_).y) & " z=" & FormatVal(EinzelP(Einzelpunkt_).Z) & " vx=" & FormatVal(EinzelP(Einzelpunkt_).VX) & " vy=" & FormatVal(EinzelP(Einzelpunkt_).VY) & " vz=" & FormatVal(EinzelP(Einzelpunkt_).VZ) & " r=" & FormatVal(EinzelP(Einzelpunkt_).TRadius) & "</hitpoint>")
                    End If

                    XML_String.AppendLine(Tab_(4) & "</points>")
            End Select
            XML_String.AppendLine(Tab_(3) & "</strategy>")


            XML_String.AppendLine(Tab_(2) & "</me>")

            ' Switching the index to 1 makes every EinzelP read below refer to the second point.
            Einzelpunkt_ = 1

            'Zweiter Punkt:
            '*****************************************************
            ' Hauptelement:
            '*****************************************************
            AUnitValue = "2"

            ' The second me element repeats point 1's layout with uid MMID_point2, for example
            ' "P10_point2", which is the second recall address of the constructed point.
            XML_String.AppendLine(Tab_(2) & "<me" & " uid=" & c & Trim(ME_Data_.MMID) & "_point" & AUnitValue & c & " >")
            XML_String.AppendLine(Tab_(3) & "<template>")
            XML_String.AppendLine(Tab_(4) & "<feature>" & "spacepoint" & "</feature>")
            XML_String.AppendLine(Tab_(4) & "<creationmethod>" & "measured" & "</creationmethod>")
            XML_String.AppendLine(Tab_(3) & "</template>")



            ' These are the default coordinates for point 2, now from EinzelP index 1.
            X_Messpunkt = Trim(EinzelP(Einzelpunkt_).x)
            Y_Messpunkt = Trim(EinzelP(Einzelpunkt_).y)
            Z_Messpunkt = Trim(EinzelP(Einzelpunkt_).Z)

            'Ermittle Formeln:
            If ME_Data_.ME_FormulaList.Count > 0 Then
                'Lies die Felder mit den Koordinaten aus.
                For ii = 0 To ME_Data_.ME_FormulaList.Count - 1
                    ' The same formula list is scanned again. A formula therefore overrides both
                    ' points alike: an "x" entry with Wert 12.5 gives 12.5 as x_coordinate for
                    ' point 1 and for point 2.
                    Select Case Trim(LCase(ME_Data_.ME_FormulaList.Item(ii).Art))
                        Case "actualx"
                            Formula_aktiv.ActualX = ME_Data_.ME_FormulaList.Item(ii).Text
                        Case "actualy"
                            Formula_aktiv.ActualY = ME_Data_.ME_FormulaList.Item(ii).Text
                        Case "actualz"
                            Formula_aktiv.ActualZ = ME_Data_.ME_FormulaList.Item(ii).Text

                        Case "actuala1"
                            Formula_aktiv.ActualA1 = ME_Data_.ME_FormulaList.Item(ii).Text
                        Case "actuala2"
                            Formula_aktiv.ActualA2 = ME_Data_.ME_FormulaList.Item(ii).Text

                        Case "x"
                            X_Messpunkt = ME_Data_.ME_FormulaList.Item(ii).Wert
                            Formula_aktiv.x = True
                            Formula_aktiv.XCoord = ME_Data_.ME_FormulaList.Item(ii).Text
                        Case "y"
                            Y_Messpunkt = ME_Data_.ME_FormulaList.Item(ii).Wert
                            Formula_aktiv.y = True
                            Formula_aktiv.YCoord = ME_Data_.ME_FormulaList.Item(ii).Text
                        Case "z"
                            Z_Messpunkt = ME_Data_.ME_FormulaList.Item(ii).Wert
                            Formula_aktiv.z = True
                            Formula_aktiv.ZCoord = ME_Data_.ME_FormulaList.Item(ii).Text
                        Case "d"
                            'Durchmesser:
                            Formula_aktiv.d = True
                            Formula_aktiv.Diameter = ME_Data_.ME_FormulaList.Item(ii).Text
                        Case "a1"
                            Formula_aktiv.A1 = ME_Data_.ME_FormulaList.Item(ii).Text
                        Case "a2"
                            Formula_aktiv.A2 = ME_Data_.ME_FormulaList.Item(ii).Text

                        Case "len1"
                            Formula_aktiv.Len1 = ME_Data_.ME_FormulaList.Item(ii).Text
                        Case "len2"
                            Formula_aktiv.Len2 = ME_Data_.ME_FormulaList.Item(ii).Text

                        Case "raumachse"
                            Formula_aktiv.SpaceAxis = ME_Data_.ME_FormulaList.Item(ii).Text
                        Case "coordpolangle"
                        Case "coordpolheight"
                        Case "coordpolradius"

                    End Select
                Next ii
            End If

            ' This geometry block is built exactly as point 1's, but the fallback values come from
            ' EinzelP index 1.
            XML_String.AppendLine(Tab_(3) & "<geometry>")

            XML_String.AppendLine(Tab_(4) & "<recall_csy>" & ReplaceLanreFenSpecialcharacters(ME_Data_.BezugsSystem) & "</recall_csy>")


            DataMapping("coordinatetype", Trim(ME_Data_.Koordinatenart))
            XML_String.AppendLine(Tab_(4) & "<coordinatetype>" & Mapping.coordinatetype & "</coordinatetype>")

            ' As for point 1, only the exact trimmed "kart" writes coordinates, and "cyl" writes
            ' none.
            Select Case Trim(ME_Data_.Koordinatenart)
                Case "kart"

                    If Formula_aktiv.x = True Then
                        XML_String.AppendLine(Tab_(4) & "<x_coordinate>" & FormatVal(X_Messpunkt) & "</x_coordinate>")
                    Else
                        XML_String.AppendLine(Tab_(4) & "<x_coordinate>" & FormatVal(EinzelP(Einzelpunkt_).x) & "</x_coordinate>")
                    End If

                    If Trim(Formula_aktiv.XCoord) <> "" Then
                        XML_String.AppendLine(Tab_(4) & "<x_coordinate_formula>" & Formula_aktiv.XCoord & "</x_coordinate_formula>")
                    End If


                    If Formula_aktiv.y = True Then
                        XML_String.AppendLine(Tab_(4) & "<y_coordinate>" & FormatVal(Y_Messpunkt) & "</y_coordinate>")
                    Else
                        XML_String.AppendLine(Tab_(4) & "<y_coordinate>" & FormatVal(EinzelP(Einzelpunkt_).y) & "</y_coordinate>")
                    End If

                    If Trim(Formula_aktiv.YCoord) <> "" Then
                        XML_String.AppendLine(Tab_(4) & "<y_coordinate_formula>" & Formula_aktiv.YCoord & "</y_coordinate_formula>")
                    End If


                    If Formula_aktiv.z = True Then
                        XML_String.AppendLine(Tab_(4) & "<z_coordinate>" & FormatVal(Z_Messpunkt) & "</z_coordinate>")
                    Else
                        XML_String.AppendLine(Tab_(4) & "<z_coordinate>" & FormatVal(EinzelP(Einzelpunkt_).Z) & "</z_coordinate>")
                    End If

                    If Trim(Formula_aktiv.ZCoord) <> "" Then
                        XML_String.AppendLine(Tab_(4) & "<z_coordinate_formula>" & Formula_aktiv.ZCoord & "</z_coordinate_formula>")
                    End If

                    ' Actuals follow the same priority as for point 1, an actual formula first and
                    ' then the coordinate value. Because Formula_aktiv is not cleared in this
                    ' method, the formula texts seen by point 1 are still set here.
                    If Trim(LCase(ME_Data_.Strategie_3)) = "theoretical" Then
                        XML_String.AppendLine(Tab_(4) & "<actuals>")
                        If Trim(Formula_aktiv.ActualX) = "" Then
                            If Formula_aktiv.x = True Then
                                XML_String.AppendLine(Tab_(5) & "<x_coordinate>" & FormatVal(X_Messpunkt) & "</x_coordinate>")
                            Else
                                XML_String.AppendLine(Tab_(5) & "<x_coordinate>" & FormatVal(EinzelP(Einzelpunkt_).x) & "</x_coordinate>")
                            End If
                        Else
                            XML_String.AppendLine(Tab_(5) & "<x_coordinate_formula>" & Trim(Formula_aktiv.ActualX) & "</x_coordinate_formula>")
                        End If

                        If Trim(Formula_aktiv.ActualY) = "" Then
                            If Formula_aktiv.y = True Then
                                XML_String.AppendLine(Tab_(5) & "<y_coordinate>" & FormatVal(Y_Messpunkt) & "</y_coordinate>")
                            Else
                                XML_String.AppendLine(Tab_(5) & "<y_coordinate>" & FormatVal(EinzelP(Einzelpunkt_).y) & "</y_coordinate>")
                            End If
                        Else
                            XML_String.AppendLine(Tab_(5) & "<y_coordinate_formula>" & Trim(Formula_aktiv.ActualY) & "</y_coordinate_formula>")
                        End If

                        If Trim(Formula_aktiv.ActualZ) = "" Then
                            If Formula_aktiv.z = True Then
                                XML_String.AppendLine(Tab_(5) & "<z_coordinate>" & FormatVal(Z_Messpunkt) & "</z_coordinate>")
                            Else
                                XML_String.AppendLine(Tab_(5) & "<z_coordinate>" & FormatVal(EinzelP(Einzelpunkt_).Z) & "</z_coordinate>")
                            End If
                        Else
                            XML_String.AppendLine(Tab_(5) & "<z_coordinate_formula>" & Trim(Formula_aktiv.ActualZ) & "</z_coordinate_formula>")
                        End If

                        XML_String.AppendLine(Tab_(4) & "</actuals>")
                    End If


                Case "cyl"

            End Select

            ' The direction of point 2 comes from EinzelP index 1 under the same two-entry
            ' condition; otherwise the default 0, 0, 1 is written.
            If EinzelP.Count >= 2 Then
                XML_String.AppendLine(Tab_(4) & "<z_vector>" & FormatVal(EinzelP(Einzelpunkt_).VX) & " ; " & FormatVal(EinzelP(Einzelpunkt_).VY) & " ; " & FormatVal(EinzelP(Einzelpunkt_).VZ) & "</z_vector>")
            Else
                XML_String.AppendLine(Tab_(4) & "<z_vector>" & FormatVal("0.0") & " ; " & FormatVal("0.0") & " ; " & FormatVal("1.0") & "</z_vector>")
            End If

            XML_String.AppendLine(Tab_(3) & "</geometry>")

            '*****************************************************
            ' Strategie:
            '*****************************************************
            XML_String.AppendLine(Tab_(3) & "<strategy>")
            ' The strategy block of point 2 mirrors point 1, down to the mapped type, clearance,
            ' self-centering, speed, prehit, stylus data and points block.
            DataMapping("feature", "Points_of_SymmetryPoint")
            XML_String.AppendLine(Tab_(4) & "<type>" & LCase(Mapping.feature) & "</type>")
            XML_String.AppendLine(Tab_(4) & "<clearencegroup>" & ME_Data_.ClearenceGroup & "</clearencegroup>")
            XML_String.AppendLine(Tab_(4) & "<clearencedistance>" & Trim(ME_Data_.SafetyDistance) & "</clearencedistance>")
            ' Self-centering again maps only a trimmed, case-insensitive "j" to true.
            If LCase(Trim(ME_Data_.SelbstZentrierung)) = "j" Then
                Me_Selbstz = "true"
            Else
                Me_Selbstz = "false"
            End If
            XML_String.AppendLine(Tab_(4) & "<self_center_probing>" & Trim(Me_Selbstz) & "</self_center_probing>")

            'Optimisierungsart:
            If Trim(ME_Data_.EvalType) <> "" Then
                XML_String.AppendLine(Tab_(4) & "<evaluationmethod>" & Trim(ME_Data_.EvalType) & "</evaluationmethod>")
            End If

            'Geschwindigkeit:
            If Trim(ME_Data_.Geschwindigkeit) <> "" Then
                XML_String.AppendLine(Tab_(4) & "<speed>" & Trim(ME_Data_.Geschwindigkeit) & "</speed>")
            End If

            ' Prehit and retract are again omitted for constructed technology or a blank distance.
            If LCase(ME_Data_.Technology) <> "constructed" Then
                'Pre-Hit und Retract:
                If Trim(ME_Data_.BackawayDistance) <> "" Then
                    XML_String.AppendLine(Tab_(4) & "<prehit>" & FormatVal(ME_Data_.BackawayDistance) & "</prehit>")
                    XML_String.AppendLine(Tab_(4) & "<retract>" & FormatVal(ME_Data_.BackawayDistance) & "</retract>")
                End If

            End If

            ' TastSystem is assigned again here, so the stylus lookup key uses the same precedence
            ' as for point 1.
            If Trim(ME_Data_.TastSystemName) <> "" Then
                TastSystem = Trim(ME_Data_.TastSystemName)
                XML_String.AppendLine(Tab_(4) & "<stylus_system>" & Trim(ME_Data_.TastSystemName) & "</stylus_system>")
            ElseIf Trim(MeasurementPlan.TastSystemName) <> "" Then
                TastSystem = Trim(MeasurementPlan.TastSystemName)
                XML_String.AppendLine(Tab_(4) & "<stylus_system>" & Trim(MeasurementPlan.TastSystemName) & "</stylus_system>")
            End If

            If Trim(ME_Data_.TasterNummer) <> "" And Trim(ME_Data_.TasterNummer) <> "()" Then
                XML_String.AppendLine(Tab_(4) & "<stylusnumber>" & Trim(ME_Data_.TasterNummer) & "</stylusnumber>")
            End If

            If Trim(ME_Data_.TasterName) <> "" And Trim(ME_Data_.TasterName) <> "()" Then
                XML_String.AppendLine(Tab_(4) & "<stylusname>" & Trim(ME_Data_.TasterName) & "</stylusname>")
            End If

            ' The stylus lookup uses the same system-and-number key as for point 1, so both points
            ' get identical stylus vector and info lines.
            If StylusData.ContainsKey(TastSystem & "_" & ME_Data_.TasterNummer) Then
                XML_String.AppendLine(Tab_(4) & "<stylusvector>" & FormatVal(StylusData(TastSystem & "_" & ME_Data_.TasterNummer).VectorX) & "," & FormatVal(StylusData(TastSystem & "_" & ME_Data_.TasterNummer).VectorY) & "," & FormatVal(StylusData(TastSystem & "_" & ME_Data_.TasterNummer).VectorZ) & "</stylusvector>")
            End If
            If StylusData.ContainsKey(TastSystem & "_" & ME_Data_.TasterNummer) Then
                XML_String.AppendLine(Tab_(4) & "<stylusinfo>" & FormatVal(StylusData(TastSystem & "_" & ME_Data_.TasterNummer).X) & "," & FormatVal(StylusData(TastSystem & "_" & ME_Data_.TasterNummer).Y) & "," & FormatVal(StylusData(TastSystem & "_" & ME_Data_.TasterNummer).Z) & "," & FormatVal(StylusData(TastSystem & "_" & ME_Data_.TasterNummer).R) & "</stylusinfo>")
            End If

            If Trim(ME_Data_.TasterAngleA) <> "" And Trim(ME_Data_.TasterAngleB) <> "" Then
                XML_String.AppendLine(Tab_(4) & "<stylus_caa_angle>" & Trim(ME_Data_.TasterAngleA) & "," & Trim(ME_Data_.TasterAngleB) & "</stylus_caa_angle>")
            End If

            LeseMehrfachStrategie(Trim(ME_Data_.MMID))

            '*****************************************************
            ' Punkte
            '*****************************************************
            Select Case LCase(SinglePointBasis)
                ' Only "basissystem" writes a points block, holding the hitpoint of EinzelP index
                ' 1.
                Case "element"
                Case "basissystem"
                    LeseEinzelpunkteAusGeoactuals(Trim(ME_Data_.MMID))

                    ' As for point 1, the count attribute is fixed at "1", and the hitpoint
                    ' appears only when at least two points were read.
                    XML_String.AppendLine(Tab_(4) & "<points" & " numberOfPoints=" & c & "1" & c & " referencesystem=" & c & SinglePointBasis & c & ">")
                    If EinzelP.Count >= 2 Then
                        XML_String.AppendLine(Tab_(5) & "<hitpoint>" & "x=" & FormatVal(EinzelP(Einzelpunkt_).x) & " y=" & FormatVal(EinzelP(Einzelpunkt_).y) & " z=" & FormatVal(EinzelP(Einzelpunkt_).Z) & " vx=" & FormatVal(EinzelP(Einzelpunkt_).VX) & " vy=" & FormatVal(EinzelP(Einzelpunkt_).VY) & " vz=" & FormatVal(EinzelP(Einzelpunkt_).VZ) & " r=" & FormatVal(EinzelP(Einzelpunkt_).TRadius) & "</hitpoint>")
                    End If

                    XML_String.AppendLine(Tab_(4) & "</points>")
            End Select
            XML_String.AppendLine(Tab_(3) & "</strategy>")


            ' This closes point 2. The constructed element that follows takes no hitpoints and is
            ' defined by recalling the two measured points.
            XML_String.AppendLine(Tab_(2) & "</me>")

            'Drittes Element - Mittelpunkt des Symmetriepunktes

            '*****************************************************
            ' Hauptelement:
            '*****************************************************

            XML_String.AppendLine(Tab_(2) & "<me" & " uid=" & c & Trim(ME_Data_.MMID) & c & " >")
            ' The third element has the bare trimmed MMID as uid and is marked constructed, unlike
            ' the two measured points before it.
            XML_String.AppendLine(Tab_(3) & "<template>")
            XML_String.AppendLine(Tab_(4) & "<feature>" & "spacepoint" & "</feature>")
            XML_String.AppendLine(Tab_(4) & "<creationmethod>" & "constructed" & "</creationmethod>")
            XML_String.AppendLine(Tab_(3) & "</template>")

            ' The defaults here come from the element's OrgKoord fields. In the geometry block
            ' below, a coordinate without a formula is written from ME_Data_.X, Y or Z instead of
            ' from these values.
            X_Messpunkt = Trim(ME_Data_.OrgKoord_X)
            Y_Messpunkt = Trim(ME_Data_.OrgKoord_Y)
            Z_Messpunkt = Trim(ME_Data_.OrgKoord_Z)

            '***********************************************************************************
            '* Suche Formeln für X, Y und Z
            '***********************************************************************************
            'Ermittle Formeln:
            If ME_Data_.ME_FormulaList.Count > 0 Then
                'Lies die Felder mit den Koordinaten aus.
                For ii = 0 To ME_Data_.ME_FormulaList.Count - 1
                    ' A third pass over the formula list. Formula values and texts apply to the
                    ' constructed point just as they did to the measured ones.
                    Select Case Trim(LCase(ME_Data_.ME_FormulaList.Item(ii).Art))
                        Case "actualx"
                            Formula_aktiv.ActualX = ME_Data_.ME_FormulaList.Item(ii).Text
                        Case "actualy"
                            Formula_aktiv.ActualY = ME_Data_.ME_FormulaList.Item(ii).Text
                        Case "actualz"
                            Formula_aktiv.ActualZ = ME_Data_.ME_FormulaList.Item(ii).Text

                        Case "actuala1"
                            Formula_aktiv.ActualA1 = ME_Data_.ME_FormulaList.Item(ii).Text
                        Case "actuala2"
                            Formula_aktiv.ActualA2 = ME_Data_.ME_FormulaList.Item(ii).Text

                        Case "x"
                            X_Messpunkt = ME_Data_.ME_FormulaList.Item(ii).Wert
                            Formula_aktiv.x = True
                            Formula_aktiv.XCoord = ME_Data_.ME_FormulaList.Item(ii).Text
                        Case "y"
                            Y_Messpunkt = ME_Data_.ME_FormulaList.Item(ii).Wert
                            Formula_aktiv.y = True
                            Formula_aktiv.YCoord = ME_Data_.ME_FormulaList.Item(ii).Text
                        Case "z"
                            Z_Messpunkt = ME_Data_.ME_FormulaList.Item(ii).Wert
                            Formula_aktiv.z = True
                            Formula_aktiv.ZCoord = ME_Data_.ME_FormulaList.Item(ii).Text
                        Case "d"
                            'Durchmesser:
                            Formula_aktiv.d = True
                            Formula_aktiv.Diameter = ME_Data_.ME_FormulaList.Item(ii).Text
                        Case "a1"
                            Formula_aktiv.A1 = ME_Data_.ME_FormulaList.Item(ii).Text
                        Case "a2"
                            Formula_aktiv.A2 = ME_Data_.ME_FormulaList.Item(ii).Text

                        Case "len1"
                            Formula_aktiv.Len1 = ME_Data_.ME_FormulaList.Item(ii).Text
                        Case "len2"
                            Formula_aktiv.Len2 = ME_Data_.ME_FormulaList.Item(ii).Text

                        Case "raumachse"
                            Formula_aktiv.SpaceAxis = ME_Data_.ME_FormulaList.Item(ii).Text
                        Case "coordpolangle"
                        Case "coordpolheight"
                        Case "coordpolradius"

                    End Select
                Next ii
            End If

            '*****************************************************
            ' Geometriedaten:
            '*****************************************************
            XML_String.AppendLine(Tab_(3) & "<geometry>")

            ' The constructed point uses the same reference system and coordinate-type mapping as
            ' the measured points.
            XML_String.AppendLine(Tab_(4) & "<recall_csy>" & ReplaceLanreFenSpecialcharacters(ME_Data_.BezugsSystem) & "</recall_csy>")

            DataMapping("coordinatetype", Trim(ME_Data_.Koordinatenart))
            XML_String.AppendLine(Tab_(4) & "<coordinatetype>" & Mapping.coordinatetype & "</coordinatetype>")


            ' As before, the trimmed Koordinatenart must be exactly "kart" for coordinates to be
            ' written, and "cyl" writes none.
            Select Case Trim(ME_Data_.Koordinatenart)
                Case "kart"

                    ' The fallback for the constructed point is ME_Data_.X, Y or Z, not EinzelP,
                    ' because this element has no single points of its own.
                    If Formula_aktiv.x = True Then
                        XML_String.AppendLine(Tab_(4) & "<x_coordinate>" & FormatVal(X_Messpunkt) & "</x_coordinate>")
                    Else
                        XML_String.AppendLine(Tab_(4) & "<x_coordinate>" & FormatVal(ME_Data_.X) & "</x_coordinate>")
                    End If

                    If Trim(Formula_aktiv.XCoord) <> "" Then
                        XML_String.AppendLine(Tab_(4) & "<x_coordinate_formula>" & Formula_aktiv.XCoord & "</x_coordinate_formula>")
                    End If

                    If Formula_aktiv.y = True Then
                        XML_String.AppendLine(Tab_(4) & "<y_coordinate>" & FormatVal(Y_Messpunkt) & "</y_coordinate>")
                    Else
                        XML_String.AppendLine(Tab_(4) & "<y_coordinate>" & FormatVal(ME_Data_.Y) & "</y_coordinate>")
                    End If

                    If Trim(Formula_aktiv.YCoord) <> "" Then
                        XML_String.AppendLine(Tab_(4) & "<y_coordinate_formula>" & Formula_aktiv.YCoord & "</y_coordinate_formula>")
                    End If

                    If Formula_aktiv.z = True Then
                        XML_String.AppendLine(Tab_(4) & "<z_coordinate>" & FormatVal(Z_Messpunkt) & "</z_coordinate>")
                    Else
                        XML_String.AppendLine(Tab_(4) & "<z_coordinate>" & FormatVal(ME_Data_.Z) & "</z_coordinate>")
                    End If

                    If Trim(Formula_aktiv.ZCoord) <> "" Then
                        XML_String.AppendLine(Tab_(4) & "<z_coordinate_formula>" & Formula_aktiv.ZCoord & "</z_coordinate_formula>")
                    End If

                    ' The actuals follow the same rule as for the measured points: an actual
                    ' formula replaces the number, and otherwise the formula value or ME_Data_
                    ' coordinate is written.
                    If Trim(LCase(ME_Data_.Strategie_3)) = "theoretical" Then
                        XML_String.AppendLine(Tab_(4) & "<actuals>")
                        If Trim(Formula_aktiv.ActualX) = "" Then
                            If Formula_aktiv.x = True Then
                                XML_String.AppendLine(Tab_(5) & "<x_coordinate>" & FormatVal(X_Messpunkt) & "</x_coordinate>")
                            Else
                                XML_String.AppendLine(Tab_(5) & "<x_coordinate>" & FormatVal(ME_Data_.X) & "</x_coordinate>")
                            End If
                        Else
                            XML_String.AppendLine(Tab_(5) & "<x_coordinate_formula>" & Trim(Formula_aktiv.ActualX) & "</x_coordinate_formula>")
                        End If


                        If Trim(Formula_aktiv.ActualY) = "" Then
                            If Formula_aktiv.y = True Then
                                XML_String.AppendLine(Tab_(5) & "<y_coordinate>" & FormatVal(Y_Messpunkt) & "</y_coordinate>")
                            Else
                                XML_String.AppendLine(Tab_(5) & "<y_coordinate>" & FormatVal(ME_Data_.Y) & "</y_coordinate>")
                            End If
                        Else
                            XML_String.AppendLine(Tab_(5) & "<y_coordinate_formula>" & Trim(Formula_aktiv.ActualY) & "</y_coordinate_formula>")
                        End If

                        If Trim(Formula_aktiv.ActualZ) = "" Then
                            If Formula_aktiv.z = True Then
                                XML_String.AppendLine(Tab_(5) & "<z_coordinate>" & FormatVal(Z_Messpunkt) & "</z_coordinate>")
                            Else
                                XML_String.AppendLine(Tab_(5) & "<z_coordinate>" & FormatVal(ME_Data_.Z) & "</z_coordinate>")
                            End If
                        Else
                            XML_String.AppendLine(Tab_(5) & "<z_coordinate_formula>" & Trim(Formula_aktiv.ActualZ) & "</z_coordinate_formula>")
                        End If

                        XML_String.AppendLine(Tab_(4) & "</actuals>")

                    End If

                    '*****************************************************
                    ' Richtungsvektor
                    '*****************************************************
                Case "cyl"
            End Select

            ' Each vector string is split at its first two spaces into three components. For "0 0
            ' 1", IP2 is 2 and IP3 is 4, which gives "0", Mid(s,3,1) = "0" and Mid(s,5) = "1". A
            ' blank string yields three empty components. With fewer than two spaces, Left or Mid
            ' gets a negative length and raises an exception that the Catch block records.
            If Trim(ME_Data_.VectorX2) = "" Then
                ASPECT(1) = ""
                ASPECT(2) = ""
                ASPECT(3) = ""
            Else
                ' InStr is 1-based and returns 0 when nothing is found. IP3 searches from just
                ' past the first space, so it finds the second space.
                IP2 = InStr(Trim(ME_Data_.VectorX2), " ")
                IP3 = InStr(IP2 + 1, Trim(ME_Data_.VectorX2), " ")
                ASPECT(1) = Trim(Left(Trim(ME_Data_.VectorX2), IP2 - 1))
                ASPECT(2) = Trim(Mid(Trim(ME_Data_.VectorX2), IP2 + 1, IP3 - IP2 - 1))
                ASPECT(3) = Trim(Mid(Trim(ME_Data_.VectorX2), IP3 + 1))
            End If

            ' The second vector string is parsed with the same three-part split.
            If Trim(ME_Data_.VectorY2) = "" Then
                BSPECT(1) = ""
                BSPECT(2) = ""
                BSPECT(3) = ""
            Else
                IP2 = InStr(Trim(ME_Data_.VectorY2), " ")
                IP3 = InStr(IP2 + 1, Trim(ME_Data_.VectorY2), " ")
                BSPECT(1) = Trim(Left(Trim(ME_Data_.VectorY2), IP2 - 1))
                BSPECT(2) = Trim(Mid(Trim(ME_Data_.VectorY2), IP2 + 1, IP3 - IP2 - 1))
                BSPECT(3) = Trim(Mid(Trim(ME_Data_.VectorY2), IP3 + 1))
            End If

            ' The third vector string is parsed the same way, and its components are the ones
            ' written as the z vector.
            If Trim(ME_Data_.VectorZ2) = "" Then
                CSPECT(1) = ""
                CSPECT(2) = ""
                CSPECT(3) = ""
            Else
                IP2 = InStr(Trim(ME_Data_.VectorZ2), " ")
                IP3 = InStr(IP2 + 1, Trim(ME_Data_.VectorZ2), " ")
                CSPECT(1) = Trim(Left(Trim(ME_Data_.VectorZ2), IP2 - 1))
                CSPECT(2) = Trim(Mid(Trim(ME_Data_.VectorZ2), IP2 + 1, IP3 - IP2 - 1))
                CSPECT(3) = Trim(Mid(Trim(ME_Data_.VectorZ2), IP3 + 1))
            End If


            ' The z_vector of the constructed point comes from the three components of VectorZ2.
            ' When VectorZ2 is blank, FormatVal receives three empty strings.
            XML_String.AppendLine(Tab_(4) & "<z_vector>" & FormatVal(CSPECT(1)) & " ; " & FormatVal(CSPECT(2)) & " ; " & FormatVal(CSPECT(3)) & "</z_vector>")

            'Raumachse
            If Trim(Formula_aktiv.SpaceAxis) <> "" Then
                ' A non-blank space-axis formula from the formula list is written after the vector
                ' as its formula.
                XML_String.AppendLine(Tab_(4) & "<vector_formula>" & Formula_aktiv.SpaceAxis & "</vector_formula>")
            End If

            XML_String.AppendLine(Tab_(3) & "</geometry>")
            ' The strategy of the constructed point has no prehit, retract, stylus number or
            ' points block. It carries the recalls that define it from the two measured points.
            XML_String.AppendLine(Tab_(3) & "<strategy>")
            ' The type is the mapped, lowercased name for "symmetry", unlike the
            ' "Points_of_SymmetryPoint" mapping used for the measured points.
            DataMapping("feature", "symmetry")
            XML_String.AppendLine(Tab_(4) & "<type>" & LCase(Mapping.feature) & "</type>")
            XML_String.AppendLine(Tab_(4) & "<clearencegroup>" & ME_Data_.ClearenceGroup & "</clearencegroup>")
            XML_String.AppendLine(Tab_(4) & "<clearencedistance>" & Trim(ME_Data_.SafetyDistance) & "</clearencedistance>")
            If LCase(Trim(ME_Data_.SelbstZentrierung)) = "j" Then
                Me_Selbstz = "true"
            Else
                Me_Selbstz = "false"
            End If

            XML_String.AppendLine(Tab_(4) & "<self_center_probing>" & Trim(Me_Selbstz) & "</self_center_probing>")

            'Rückrufe übertragen:
            RueckRuf_Art = New List(Of String)
            ' Both recall lists are shared fields replaced by new lists here, so recalls left from
            ' earlier elements are discarded. Index i of RueckRuf_Art gives the kind for address i
            ' of RueckRuf_Adresse.
            RueckRuf_Adresse = New List(Of String)

            ' The two recall addresses are MMID plus "_point1" and "_point2", in the order the
            ' points were written. They refer to the two measured elements above.
            RueckRuf_Art.Add(Trim("recall"))
            RueckRuf_Adresse.Add(ME_Data_.MMID & "_point1")

            RueckRuf_Art.Add(Trim("recall"))
            RueckRuf_Adresse.Add(ME_Data_.MMID & "_point2")


            ' This condition holds here because two entries were just added.
            If RueckRuf_Adresse.Count > 0 Then
                ' Str puts a leading space before positive numbers, so the Trim gives
                ' numberOfRecalls="2" rather than " 2".
                XML_String.AppendLine(Tab_(4) & "<recalls numberOfRecalls=" & c & Trim(Str(RueckRuf_Adresse.Count)) & c & ">")

                ' The kind chooses the element name. Only "recallpoints" writes a recallpoints
                ' element, and every other kind, including all entries added above, writes a plain
                ' recall element.
                For alfa_ = 0 To RueckRuf_Adresse.Count - 1
                    Select Case Trim(LCase(RueckRuf_Art.Item(alfa_)))
                        Case "recall"
                            XML_String.AppendLine(Tab_(5) & "<recall>" & Trim(RueckRuf_Adresse.Item(alfa_)) & "</recall>")
                        Case "recallpoints"
                            XML_String.AppendLine(Tab_(5) & "<recallpoints>" & Trim(RueckRuf_Adresse.Item(alfa_)) & "</recallpoints>")
                        Case "intersect"
                            XML_String.AppendLine(Tab_(5) & "<recall>" & Trim(RueckRuf_Adresse.Item(alfa_)) & "</recall>")
                        Case "symmetrie"
                            XML_String.AppendLine(Tab_(5) & "<recall>" & Trim(RueckRuf_Adresse.Item(alfa_)) & "</recall>")
                        Case Else
                            XML_String.AppendLine(Tab_(5) & "<recall>" & Trim(RueckRuf_Adresse.Item(alfa_)) & "</recall>")
                    End Select
                Next alfa_
                XML_String.AppendLine(Tab_(4) & "</recalls>")

            End If

            'Optimisierungsart:
            If Trim(ME_Data_.EvalType) <> "" Then
                ' Evaluation method and speed are copied as trimmed text and left out when blank.
                XML_String.AppendLine(Tab_(4) & "<evaluationmethod>" & Trim(ME_Data_.EvalType) & "</evaluationmethod>")
            End If

            'Geschwindigkeit:
            If Trim(ME_Data_.Geschwindigkeit) <> "" Then
                XML_String.AppendLine(Tab_(4) & "<speed>" & Trim(ME_Data_.Geschwindigkeit) & "</speed>")
            End If

            ' The constructed point writes only the stylus system name, with the same precedence
            ' as the measured points, and has no stylus lookup.
            If Trim(ME_Data_.TastSystemName) <> "" Then
                XML_String.AppendLine(Tab_(4) & "<stylus_system>" & Trim(ME_Data_.TastSystemName) & "</stylus_system>")
            ElseIf Trim(MeasurementPlan.TastSystemName) <> "" Then
                XML_String.AppendLine(Tab_(4) & "<stylus_system>" & Trim(MeasurementPlan.TastSystemName) & "</stylus_system>")
            End If


            ' This closes the strategy and the third me element, completing the three-element
            ' group for this MMID.
            XML_String.AppendLine(Tab_(3) & "</strategy>")
            XML_String.AppendLine(Tab_(2) & "</me>")

        Catch ex As Exception
            ' Any failure, such as an index past the end of EinzelP or a malformed vector string,
            ' is counted and logged with its stack trace, and the method returns normally. Lines
            ' appended to XML_String before the failure remain in the buffer.
            FatalErrors += 1
            Logfile("", vbNewLine & "Write_ME_SymmetryPoint:" & vbNewLine & ex.Message & vbNewLine & ex.StackTrace & vbNewLine)

        End Try
    End Sub

End Class
