' Builds one <pmi> element for a single measurement characteristic and appends it to the shared
' XML_String builder, using Tab_ for indentation and DataMapping with Mapping to turn raw values
' into output vocabulary. Write_PMI_Position reads a PM_Data record and writes its parts in a
' fixed order: uid, feature kind, zone shape and orientation, an optional bore-pattern block,
' partial-zone and evaluation settings, measurement element and coordinate system, feature-info
' lines for MMC/LMC and projected tolerances, and, for position tolerances only, datums,
' transformations and tolerance values. A "formel" placeholder is resolved by calling
' Lese_Formeln, which fills the Formel_Art and Formel_Wert lists that are read right after each
' call. The element is closed only after Write_LoopData has added its lines. Any exception is
' counted in FatalErrors and logged, not rethrown.
Imports Microsoft.Win32
Imports System.Runtime.InteropServices.Marshal

Partial Public Class Calibrator

    ''' <summary>
    ''' A non-blank AchsZusatz turns one characteristic into a per-axis entry: it is appended to the
    ''' uid and replaces the mapped zone orientation. PM_Data_ is also written to, because the
    ''' primary-datum code stores resolved reference systems back into PrimaryFeatureInfo.
    ''' </summary>
    Private Sub Write_PMI_Position(PM_Data_ As PM_Data, AchsZusatz As String)
        ' All output goes straight into XML_String. When an exception is thrown, the lines already
        ' appended stay there, the catch block removes none of them, and no closing </pmi> is
        ' written.
        Try
            ' AnfTrenn is the double-quote character. It wraps attribute values such as uid and
            ' name, and also the MMC type inside the comma-separated feature_info lines.
            Dim AnfTrenn As String = Chr(34)
            ' z1 to z4 are loop counters. z1 serves both the special-function loop and the formula
            ' loop of the position block, which run one after the other, so reusing it is
            ' harmless.
            Dim z1 As Integer
            Dim z2 As Integer
            Dim z3 As Integer
            Dim z4 As Integer
            ' BasisSystem stays empty unless both BezugsSystem and RefB are filled. It is written,
            ' as <csys>, only inside the position-tolerance branch further down.
            Dim BasisSystem As String = ""
            Dim FeatureType As String = ""
            Dim dummy As Integer

            ' dummy is the 1-based index of the first "(" in the trimmed TolArt, or 0 when TolArt
            ' has no bracket.
            dummy = InStr(Trim(PM_Data_.TolArt), "(")
            If Trim(PM_Data_.BezugsSystem) <> "" And Trim(PM_Data_.RefB) <> "" Then
                BasisSystem = Trim(PM_Data_.BezugsSystem)
            End If

            ' FeatureType drops any bracketed suffix. A TolArt of "Position (3D)" gives dummy 10,
            ' Left takes the first 9 characters, and trimming yields "Position".
            If dummy > 0 Then
                FeatureType = Trim(Left(Trim(PM_Data_.TolArt), dummy - 1))
            Else
                FeatureType = Trim(PM_Data_.TolArt)
            End If

            ' A blank AchsZusatz gives uid="MMID". Otherwise the uid is uid="MMID_AchsZusatz", so
            ' MMID "M12" with AchsZusatz "X" gives uid="M12_X". Only the test trims the suffix;
            ' the appended suffix itself is untrimmed.
            Select Case Trim(AchsZusatz)
                Case ""
                    XML_String.AppendLine(Tab_(2) & "<pmi" & " uid=" & AnfTrenn & Trim(PM_Data_.MMID) & AnfTrenn & ">")

                Case Else
                    XML_String.AppendLine(Tab_(2) & "<pmi" & " uid=" & AnfTrenn & Trim(PM_Data_.MMID) & "_" & AchsZusatz & AnfTrenn & ">")

            End Select

            ' The two caliper kinds go to DataMapping under their own TolArt_OM name. Every other
            ' characteristic is mapped from FeatureType, so the bracket-free TolArt decides
            ' fdtkind.
            Select Case Trim(LCase(PM_Data_.TolArt_OM))
                Case "distancecaliper", "distpol2dcaliper"
                    DataMapping("fdtkind", PM_Data_.TolArt_OM)

                Case Else
                    DataMapping("fdtkind", FeatureType)
            End Select


            ' Mapping.fdtkind, ToleranceZoneShape, ToleranceZonePlane and dimensiontype are read
            ' from Mapping as it stands after the DataMapping call above. Nothing in this method
            ' assigns them directly.
            XML_String.AppendLine(Tab_(3) & "<fdtkind>" & Mapping.fdtkind & "</fdtkind>")


            XML_String.AppendLine(Tab_(3) & "<tolerance_zone_shape>" & Mapping.ToleranceZoneShape & "</tolerance_zone_shape>")

            ' ToleranceZone is lowercased but not trimmed, so surrounding spaces mean no case
            ' matches and no orientation or plane line is written. Single-axis and rectangular
            ' zones write <zone_orientation>, polar zones write <tolerance_zone_plane>, and
            ' pol3dxyz or unknown values write nothing.
            Select Case LCase(PM_Data_.ToleranceZone)

                ' For axis and rectangular zones, a per-axis entry uses the lowercased suffix as
                ' the orientation instead of the mapped plane. For example, AchsZusatz "Y" gives
                ' <zone_orientation>y</zone_orientation>.
                Case "x", "only_x"

                    Select Case Trim(AchsZusatz)
                        Case ""
                            XML_String.AppendLine(Tab_(3) & "<zone_orientation>" & Mapping.ToleranceZonePlane & "</zone_orientation>")
                        Case Else
                            XML_String.AppendLine(Tab_(3) & "<zone_orientation>" & LCase(AchsZusatz) & "</zone_orientation>")
                    End Select


                Case "y", "only_y"

                    Select Case Trim(AchsZusatz)
                        Case ""
                            XML_String.AppendLine(Tab_(3) & "<zone_orientation>" & Mapping.ToleranceZonePlane & "</zone_orientation>")
                        Case Else
                            XML_String.AppendLine(Tab_(3) & "<zone_orientation>" & LCase(AchsZusatz) & "</zone_orientation>")
                    End Select

                Case "z", "only_z"

                    Select Case Trim(AchsZusatz)
                        Case ""
                            XML_String.AppendLine(Tab_(3) & "<zone_orientation>" & Mapping.ToleranceZonePlane & "</zone_orientation>")
                        Case Else
                            XML_String.AppendLine(Tab_(3) & "<zone_orientation>" & LCase(AchsZusatz) & "</zone_orientation>")
                    End Select


                ' Each rectangular zone is accepted with or without underscores, and both
                ' spellings produce exactly the same output as the axis zones above.
                Case "rectangular2dxy", "rectangular_2d_xy"
                    Select Case Trim(AchsZusatz)
                        Case ""
                            XML_String.AppendLine(Tab_(3) & "<zone_orientation>" & Mapping.ToleranceZonePlane & "</zone_orientation>")
                        Case Else
                            XML_String.AppendLine(Tab_(3) & "<zone_orientation>" & LCase(AchsZusatz) & "</zone_orientation>")
                    End Select

                Case "rectangular2dyz", "rectangular_2d_yz"
                    Select Case Trim(AchsZusatz)
                        Case ""
                            XML_String.AppendLine(Tab_(3) & "<zone_orientation>" & Mapping.ToleranceZonePlane & "</zone_orientation>")
                        Case Else
                            XML_String.AppendLine(Tab_(3) & "<zone_orientation>" & LCase(AchsZusatz) & "</zone_orientation>")
                    End Select

                Case "rectangular2dzx", "rectangular_2d_zx"
                    Select Case Trim(AchsZusatz)
                        Case ""
                            XML_String.AppendLine(Tab_(3) & "<zone_orientation>" & Mapping.ToleranceZonePlane & "</zone_orientation>")
                        Case Else
                            XML_String.AppendLine(Tab_(3) & "<zone_orientation>" & LCase(AchsZusatz) & "</zone_orientation>")
                    End Select

                ' Every polar zone writes the same mapped plane from Mapping. The zone name itself
                ' is never copied into the output, so all four polar cases differ only in what
                ' they match.
                Case "pol2dxy", "pol_2d_xy"
                    XML_String.AppendLine(Tab_(3) & "<tolerance_zone_plane>" & Mapping.ToleranceZonePlane & "</tolerance_zone_plane>")

                Case "pol2dyz", "pol_2d_yz"
                    XML_String.AppendLine(Tab_(3) & "<tolerance_zone_plane>" & Mapping.ToleranceZonePlane & "</tolerance_zone_plane>")

                Case "pol2dzx", "pol_2d_zx"
                    XML_String.AppendLine(Tab_(3) & "<tolerance_zone_plane>" & Mapping.ToleranceZonePlane & "</tolerance_zone_plane>")

                Case "polxyz", "pol_xyz"
                    XML_String.AppendLine(Tab_(3) & "<tolerance_zone_plane>" & Mapping.ToleranceZonePlane & "</tolerance_zone_plane>")

                ' pol3dxyz is matched but writes neither an orientation nor a plane line.
                Case "pol3dxyz", "pol_3d_xyz"

            End Select

            ' dimensiontype and bore_pattern are written for every characteristic. bore_pattern
            ' carries PM_Data_.BorePattern exactly as stored.
            XML_String.AppendLine(Tab_(3) & "<dimensiontype>" & Mapping.dimensiontype & "</dimensiontype>")

            XML_String.AppendLine(Tab_(3) & "<bore_pattern>" & PM_Data_.BorePattern & "</bore_pattern>")
            ' The bore-pattern block runs only for the exact string "true"; "True" or " true" skip
            ' it. Inside, lines sit at Tab_(4) within <bore_pattern_data>, which is closed at
            ' Tab_(3) after the feature info.
            If PM_Data_.BorePattern = "true" Then
                XML_String.AppendLine(Tab_(3) & "<bore_pattern_data name=" & AnfTrenn & PM_Data_.BorePatternData.Name & AnfTrenn & ">")
                XML_String.AppendLine(Tab_(4) & "<evaluationmethod>" & PM_Data_.BorePatternData.EvalType & "</evaluationmethod>")
                ' With rotation enabled, the stored flag text is copied as it is; otherwise the
                ' literal "false" is written. The max rotation value depends only on
                ' BestFitMaxRotation, so it can appear even when rotation is off.
                If LCase(Trim(PM_Data_.BorePatternData.BestFitRotation)) = "true" Then
                    XML_String.AppendLine(Tab_(4) & "<rotation>" & PM_Data_.BorePatternData.BestFitRotation & "</rotation>")
                    If LCase(Trim(PM_Data_.BorePatternData.BestFitMaxRotation)) = "true" Then
                        XML_String.AppendLine(Tab_(4) & "<max_rotation_value>" & WinkelAusBogenMass(PM_Data_.BorePatternData.BestFitMaxRotationValue, 10) & "</max_rotation_value>")
                    End If
                Else
                    XML_String.AppendLine(Tab_(4) & "<rotation>" & "false" & "</rotation>")
                    If LCase(Trim(PM_Data_.BorePatternData.BestFitMaxRotation)) = "true" Then
                        XML_String.AppendLine(Tab_(4) & "<max_rotation_value>" & WinkelAusBogenMass(PM_Data_.BorePatternData.BestFitMaxRotationValue, 10) & "</max_rotation_value>")
                    End If
                End If

                ' spliter1 is used from index 1; index 0 is never filled. Entries 1 and 2 name the
                ' axes of the two translations and stay empty when the zone does not end in a
                ' known axis pair.
                Dim spliter1() As String = New String(2) {}
                spliter1(1) = ""
                spliter1(2) = ""
                ' The last two characters of the pattern zone choose the axes. "rectangular2dzx"
                ' ends in "zx" and gives translation_z and translation_x. Any other ending keeps
                ' the generic translation1 and translation2 tags.
                Select Case LCase(Right(PM_Data_.BorePatternData.ToleranceZone, 2))
                    Case "xy"
                        spliter1(1) = "x"
                        spliter1(2) = "y"

                    Case "yz"
                        spliter1(1) = "y"
                        spliter1(2) = "z"

                    Case "zx"
                        spliter1(1) = "z"
                        spliter1(2) = "x"

                End Select

                ' Translation 1 follows the same rule as rotation. Its flag text is copied when
                ' enabled and "false" is written otherwise, under a tag named after the first axis
                ' when one is known.
                If LCase(Trim(PM_Data_.BorePatternData.BestFitTranslation1)) = "true" Then
                    If Trim(spliter1(1)) = "" Then
                        XML_String.AppendLine(Tab_(4) & "<translation1>" & PM_Data_.BorePatternData.BestFitTranslation1 & "</translation1>")
                    Else
                        XML_String.AppendLine(Tab_(4) & "<translation_" & spliter1(1) & ">" & PM_Data_.BorePatternData.BestFitTranslation1 & "</translation_" & spliter1(1) & ">")
                    End If
                    ' Both max translation values depend on the single BestFitMaxTranslation flag.
                    ' Each one is written whether or not its own translation is enabled.
                    If LCase(Trim(PM_Data_.BorePatternData.BestFitMaxTranslation)) = "true" Then
                        XML_String.AppendLine(Tab_(4) & "<max_translation_value1>" & FormatVal(PM_Data_.BorePatternData.BestFitMaxTranslationValue1) & "</max_translation_value1>")
                    End If
                Else
                    If Trim(spliter1(1)) = "" Then
                        XML_String.AppendLine(Tab_(4) & "<translation1>" & "false" & "</translation1>")
                    Else
                        XML_String.AppendLine(Tab_(4) & "<translation_" & spliter1(1) & ">" & "false" & "</translation_" & spliter1(1) & ">")

                    End If
                    If LCase(Trim(PM_Data_.BorePatternData.BestFitMaxTranslation)) = "true" Then
                        XML_String.AppendLine(Tab_(4) & "<max_translation_value1>" & FormatVal(PM_Data_.BorePatternData.BestFitMaxTranslationValue1) & "</max_translation_value1>")
                    End If
                End If

                ' Translation 2 mirrors translation 1, using the second axis from spliter1 and
                ' BestFitMaxTranslationValue2.
                If LCase(Trim(PM_Data_.BorePatternData.BestFitTranslation2)) = "true" Then
                    If Trim(spliter1(2)) = "" Then
                        XML_String.AppendLine(Tab_(4) & "<translation2>" & PM_Data_.BorePatternData.BestFitTranslation2 & "</translation2>")
                    Else
                        XML_String.AppendLine(Tab_(4) & "<translation_" & spliter1(2) & ">" & PM_Data_.BorePatternData.BestFitTranslation2 & "</translation_" & spliter1(2) & ">")

                    End If

                    If LCase(Trim(PM_Data_.BorePatternData.BestFitMaxTranslation)) = "true" Then
                        XML_String.AppendLine(Tab_(4) & "<max_translation_value2>" & FormatVal(PM_Data_.BorePatternData.BestFitMaxTranslationValue2) & "</max_translation_value2>")
                    End If
                Else
                    If Trim(spliter1(2)) = "" Then
                        XML_String.AppendLine(Tab_(4) & "<translation2>" & "false" & "</translation2>")
                    Else
                        XML_String.AppendLine(Tab_(4) & "<translation_" & spliter1(2) & ">" & "false" & "</translation_" & spliter1(2) & ">")
                    End If

                    If LCase(Trim(PM_Data_.BorePatternData.BestFitMaxTranslation)) = "true" Then
                        XML_String.AppendLine(Tab_(4) & "<max_translation_value2>" & FormatVal(PM_Data_.BorePatternData.BestFitMaxTranslationValue2) & "</max_translation_value2>")
                    End If
                End If

                ' spliter3 is also used from index 1. Entry 1 holds the quoted MMC type, 2 the
                ' nominal, 3 the upper tolerance, 4 the lower tolerance, 5 the letter "p" and 6
                ' the projected length when a projected tolerance applies.
                Dim spliter3() As String = New String(6) {}

                ' m_Zone ends up holding the MMC type of the last element seen in the loop below,
                ' and that value later decides whether feature_info is written at all.
                Dim P_Zone As String = ""
                Dim s_Zone As String = ""
                Dim o_Zone As String = ""
                Dim m_Zone As String = ""

                ' feat_all collects the name of every feature element. feat_indiv collects only
                ' the control features of elements whose MMCType is not "nil", one entry per such
                ' element, so duplicates are possible.
                Dim feat_indiv As New List(Of String)
                Dim feat_all As New List(Of String)

                ' Each pass overwrites m_Zone, so after the loop it reflects only the last
                ' element. With types mmc, mmc, nil it ends empty, even though two control
                ' features were collected.
                For z3 = 0 To PM_Data_.BorePatternData.FeatureElements.Count - 1

                    If LCase(Trim(PM_Data_.BorePatternData.FeatureElements(z3).MMCType)) = "nil" Then
                        m_Zone = ""
                        feat_all.Add(PM_Data_.BorePatternData.FeatureElements(z3).Name)
                    Else

                        m_Zone = PM_Data_.BorePatternData.FeatureElements(z3).MMCType
                        feat_all.Add(PM_Data_.BorePatternData.FeatureElements(z3).Name)
                        feat_indiv.Add(PM_Data_.BorePatternData.FeatureElements(z3).MMC_ControlFeature)
                    End If
                Next

                ' Zone values are looked up only when at least one element has an MMC type.
                ' CheckFeatures is indexed here without the ContainsKey test used further down.
                If feat_indiv.Count > 0 Then

                    ' The zone values always come from the first control feature in feat_indiv.
                    ' P_Zone holds the lower tolerance, s_Zone the upper and o_Zone the nominal.
                    P_Zone = Trim(CheckFeatures(feat_indiv.First).TolU)
                    s_Zone = Trim(CheckFeatures(feat_indiv.First).TolO)
                    o_Zone = Trim(CheckFeatures(feat_indiv.First).SollWert)

                    ' If any of the three values is the placeholder "formel" (in any case),
                    ' Lese_Formeln runs for the first control feature. Matching Formel_Wert
                    ' entries then replace lower tolerance, upper tolerance and nominal, paired by
                    ' index with Formel_Art.
                    If LCase(P_Zone) = "formel" Or LCase(s_Zone) = "formel" Or LCase(o_Zone) = "formel" Then
                        Lese_Formeln(Trim(feat_indiv.First))
                        For z4 = 0 To Formel_Art.Count - 1

                            Select Case Trim(LCase(Formel_Art(z4)))
                                Case "lowertol"
                                    P_Zone = Formel_Wert(z4)
                                Case "uppertol"
                                    s_Zone = Formel_Wert(z4)
                                Case "nominal"
                                    o_Zone = Formel_Wert(z4)
                            End Select

                        Next

                        ' A nominal still marked "formel" after the formula lookup falls back to
                        ' "0.000".
                        If Trim(LCase(o_Zone)) = "formel" Then
                            o_Zone = "0.000"
                        End If

                    End If

                    ' The MMC type comes from the first feature element and is wrapped in
                    ' AnfTrenn, so mmc is written as "mmc" with its quotes.
                    spliter3(1) = AnfTrenn & PM_Data_.BorePatternData.FeatureElements.First.MMCType & AnfTrenn
                    spliter3(2) = o_Zone
                    spliter3(3) = s_Zone
                    spliter3(4) = P_Zone


                    ' Only the first projected tolerance is used. A blank Length1 leaves entries 5
                    ' and 6 empty, and feature_info is then written in its four-value form.
                    If PM_Data_.BorePatternData.ProjectedTolerance.Count > 0 Then
                        If Trim(PM_Data_.BorePatternData.ProjectedTolerance.First.Length1) = "" Then
                            spliter3(5) = ""
                            spliter3(6) = ""
                        Else
                            spliter3(5) = "p"
                            spliter3(6) = FormatVal(PM_Data_.BorePatternData.ProjectedTolerance.First.Length1)

                        End If

                    End If
                ElseIf PM_Data_.BorePatternData.ProjectedTolerance.Count > 0 Then


                    ' Even without an MMC control feature, the projected length is prepared here
                    ' in entries 5 and 6.
                    If Trim(PM_Data_.BorePatternData.ProjectedTolerance.First.Length1) = "" Then
                        spliter3(5) = ""
                        spliter3(6) = ""
                    Else
                        spliter3(5) = "p"
                        spliter3(6) = FormatVal(PM_Data_.BorePatternData.ProjectedTolerance.First.Length1)
                    End If

                End If

                ' Names are written one per line, with a trailing comma on all but the last: A, B,
                ' C gives "A,", "B," and "C". With a single name the loop runs zero times and only
                ' Last is written.
                If feat_all.Count > 0 Then
                    XML_String.AppendLine(Tab_(4) & "<features>")
                    For z2 = 0 To feat_all.Count - 2

                        XML_String.AppendLine(Tab_(5) & feat_all.Item(z2) & ",")

                    Next
                    XML_String.AppendLine(Tab_(5) & feat_all.Last)

                    XML_String.AppendLine(Tab_(4) & "</features>")
                End If


                ' Control features use the same comma layout and keep any duplicates collected
                ' from the feature elements.
                If feat_indiv.Count > 0 Then
                    XML_String.AppendLine(Tab_(4) & "<control_features>")

                    For z2 = 0 To feat_indiv.Count - 2
                        XML_String.AppendLine(Tab_(5) & feat_indiv.Item(z2) & ",")
                    Next
                    XML_String.AppendLine(Tab_(5) & feat_indiv.Last)
                    XML_String.AppendLine(Tab_(4) & "</control_features>")

                End If

                ' feature_info joins spliter3 with commas. MMC type mmc, nominal 10, upper 0.1,
                ' lower -0.1 and projected length 15 give "mmc",10,0.1,-0.1,p,L, where L is
                ' FormatVal of 15. Unless both p and the length are present, the last two fields
                ' are left out.
                If m_Zone <> "" Then

                    If Trim(spliter3(5)) <> "" And Trim(spliter3(6)) <> "" Then
                        XML_String.AppendLine(Tab_(4) & "<feature_info>" & spliter3(1) & "," & spliter3(2) & "," & spliter3(3) & "," & spliter3(4) & "," & spliter3(5) & "," & spliter3(6) & "</feature_info>")
                    Else
                        XML_String.AppendLine(Tab_(4) & "<feature_info>" & spliter3(1) & "," & spliter3(2) & "," & spliter3(3) & "," & spliter3(4) & "</feature_info>")
                    End If
                ElseIf PM_Data_.BorePatternData.ProjectedTolerance.Count > 0 Then

                    ' When the last element has no MMC type but a projected length exists, an rfs
                    ' line with three empty fields is written, for example "rfs",,,p,L.
                    If Trim(PM_Data_.BorePatternData.ProjectedTolerance.First.Length1) <> "" Then
                        spliter3(1) = AnfTrenn & "rfs" & AnfTrenn
                        spliter3(5) = "p"
                        spliter3(6) = FormatVal(PM_Data_.BorePatternData.ProjectedTolerance.First.Length1)
                        XML_String.AppendLine(Tab_(4) & "<feature_info>" & spliter3(1) & ",,," & spliter3(5) & "," & spliter3(6) & "</feature_info>")
                    End If

                End If

                XML_String.AppendLine(Tab_(3) & "</bore_pattern_data>")
            End If


            ' Partial limits depend on the full lowercased TolArt, not on FeatureType. Roundness
            ' writes an angle, straightness one length and flatness up to two lengths; every other
            ' kind writes none.
            Select Case LCase(PM_Data_.TolArt)
                Case "zoneroundness"
                    If Trim(PM_Data_.GDT_Zone.PartialLimit1) <> "" Then
                        XML_String.AppendLine(Tab_(3) & "<partial_angle>" & FormatVal(PM_Data_.GDT_Zone.PartialLimit1) & "</partial_angle>")
                    End If
                Case "zonestraightnessrec"
                    If Trim(PM_Data_.GDT_Zone.PartialLimit1) <> "" Then
                        XML_String.AppendLine(Tab_(3) & "<partial_length>" & FormatVal(PM_Data_.GDT_Zone.PartialLimit1) & "</partial_length>")
                    End If
                Case "zoneflatness"
                    If Trim(PM_Data_.GDT_Zone.PartialLimit1) <> "" Then
                        XML_String.AppendLine(Tab_(3) & "<partial_length1>" & FormatVal(PM_Data_.GDT_Zone.PartialLimit1) & "</partial_length1>")
                    End If
                    If Trim(PM_Data_.GDT_Zone.PartialLimit2) <> "" Then
                        XML_String.AppendLine(Tab_(3) & "<partial_length2>" & FormatVal(PM_Data_.GDT_Zone.PartialLimit2) & "</partial_length2>")
                    End If

            End Select

            ' Each of the following zone settings is optional and written only when non-blank.
            ' Evaluation and output types are lowercased, angles and radii go through FormatVal,
            ' and the overlap percent is copied trimmed.
            If Trim(PM_Data_.GDT_Zone.Overlapping) <> "" Then
                XML_String.AppendLine(Tab_(3) & "<overlapping_percent>" & Trim(PM_Data_.GDT_Zone.Overlapping) & "</overlapping_percent>")
            End If

            If Trim(PM_Data_.GDT_Zone.EvaluationType) <> "" Then
                XML_String.AppendLine(Tab_(3) & "<evaluation_type>" & Trim(LCase(PM_Data_.GDT_Zone.EvaluationType)) & "</evaluation_type>")
            End If


            If Trim(PM_Data_.GDT_Zone.TypeOfOutput) <> "" Then
                XML_String.AppendLine(Tab_(3) & "<type_of_output>" & Trim(LCase(PM_Data_.GDT_Zone.TypeOfOutput)) & "</type_of_output>")
            End If

            If Trim(PM_Data_.GDT_Zone.criticalAngle) <> "" Then
                XML_String.AppendLine(Tab_(3) & "<critical_angle>" & FormatVal(PM_Data_.GDT_Zone.criticalAngle) & "</critical_angle>")
            End If

            If Trim(PM_Data_.GDT_Zone.criticalRadius) <> "" Then
                XML_String.AppendLine(Tab_(3) & "<critical_radius>" & FormatVal(PM_Data_.GDT_Zone.criticalRadius) & "</critical_radius>")
            End If


            ' The measurement element comes from RefA, or, when RefA is blank, from RefMMNR of the
            ' record SatzNr_PM returns for this MMID. Its coordinate system, found by Suche_Bezug,
            ' is added only when non-blank.
            If Trim(PM_Data_.RefA) <> "" Then
                XML_String.AppendLine(Tab_(3) & "<me>" & Trim(PM_Data_.RefA) & "</me>")
                Dim csysMe As String = Trim(Suche_Bezug(PM_Data_.RefA))
                If csysMe <> "" Then
                    XML_String.AppendLine(Tab_(3) & "<csys_me>" & Trim(csysMe) & "</csys_me>")
                End If
            ElseIf Trim(SatzNr_PM(PM_Data_.MMID).RefMMNR) <> "" Then
                XML_String.AppendLine(Tab_(3) & "<me>" & Trim(SatzNr_PM(PM_Data_.MMID).RefMMNR) & "</me>")
                Dim csysMe As String = Trim(Suche_Bezug(SatzNr_PM(PM_Data_.MMID).RefMMNR))
                If csysMe <> "" Then
                    XML_String.AppendLine(Tab_(3) & "<csys_me>" & Trim(csysMe) & "</csys_me>")
                End If
            End If

            ' A control feature on the characteristic itself always writes control_feature. Only
            ' MMC and LMC types add a feature-info line after it.
            If Trim(PM_Data_.FeatureInfo.MMC_ControlFeature) <> "" Then
                XML_String.AppendLine(Tab_(3) & "<control_feature>" & PM_Data_.FeatureInfo.MMC_ControlFeature & "</control_feature>")

                Select Case LCase(PM_Data_.FeatureInfo.MMCType)
                    Case "mmc", "lmc"
                        ' The tag becomes feature_info_specification when the control feature's
                        ' Quality is minmaxdimension, and stays feature_info otherwise.
                        Dim dummzString As String = "feature_info"
                        If CheckFeatures.ContainsKey(PM_Data_.FeatureInfo.MMC_ControlFeature) = True Then
                            Select Case LCase(CheckFeatures(PM_Data_.FeatureInfo.MMC_ControlFeature).Quality)
                                Case "minmaxdimension"
                                    dummzString = "feature_info_specification"

                            End Select

                        End If

                        ' Control features missing from CheckFeatures get no feature-info line.
                        ' The field order matches the bore-pattern line: quoted type, SollWert,
                        ' TolO, TolU, then p and the projected length when Length1 is set.
                        If CheckFeatures.ContainsKey(PM_Data_.FeatureInfo.MMC_ControlFeature) = True Then
                            Dim spliter As String() = New String(6) {}
                            spliter(1) = AnfTrenn & PM_Data_.FeatureInfo.MMCType & AnfTrenn
                            spliter(2) = Trim(CheckFeatures(PM_Data_.FeatureInfo.MMC_ControlFeature).SollWert)
                            spliter(3) = Trim(CheckFeatures(PM_Data_.FeatureInfo.MMC_ControlFeature).TolO)
                            spliter(4) = Trim(CheckFeatures(PM_Data_.FeatureInfo.MMC_ControlFeature).TolU)
                            If Trim(PM_Data_.ProjectedTolerance.Length1) <> "" Then
                                spliter(5) = "p"
                                spliter(6) = FormatVal(PM_Data_.ProjectedTolerance.Length1)
                            End If

                            If Trim(spliter(5)) <> "" And Trim(spliter(6)) <> "" Then
                                XML_String.AppendLine(Tab_(3) & "<" & dummzString & ">" & spliter(1) & "," & spliter(2) & "," & spliter(3) & "," & spliter(4) & "," & spliter(5) & "," & spliter(6) & "</" & dummzString & ">")
                            Else

                                XML_String.AppendLine(Tab_(3) & "<" & dummzString & ">" & spliter(1) & "," & spliter(2) & "," & spliter(3) & "," & spliter(4) & "</" & dummzString & ">")
                            End If


                        End If

                End Select


            ElseIf PM_Data_.BorePattern = "false" And Trim(PM_Data_.ProjectedTolerance.Length1) <> "" Then
                ' Without a control feature, a characteristic whose BorePattern is exactly "false"
                ' and that has a projected length gets a short line such as "rfs",p,L, with no
                ' tolerance fields.
                Dim dummzString As String = "feature_info"
                Dim spliter As String() = New String(3) {}

                spliter(1) = AnfTrenn & "rfs" & AnfTrenn
                spliter(2) = "p"
                spliter(3) = FormatVal(PM_Data_.ProjectedTolerance.Length1)
                XML_String.AppendLine(Tab_(3) & "<" & dummzString & ">" & spliter(1) & "," & spliter(2) & "," & spliter(3) & "</" & dummzString & ">")

            End If

            ' The datum, transformation and tolerance output below applies only to the five
            ' position kinds of TolArt_OM. Every other kind goes straight on to Write_LoopData.
            Select Case LCase(PM_Data_.TolArt_OM)

                Case "position", "position2dpol", "position3dpol", "position2d", "position3d"

                    ' A named primary feature is written by the shared helper, like secondary and
                    ' tertiary. Otherwise primary_datum is built here from reference systems and
                    ' special functions.
                    If Trim(PM_Data_.PrimaryFeatureInfo.Name) <> "" Then
                        XML_Write_PrimarySecondaryTertiaryData("Primary", PM_Data_.PrimaryFeatureInfo)
                    Else

                        XML_String.AppendLine(Tab_(3) & "<primary_datum>")

                        If Trim(PM_Data_.PrimaryFeatureInfo.ReferenceSystem) <> "" Then
                            ' Only reference systems that start with "datum reference frame" (21
                            ' characters) or "datum ref. frame" (16 characters), in any case, are
                            ' replaced by the BezugsSystem of the measurement element.
                            If Left(LCase(Trim(PM_Data_.PrimaryFeatureInfo.ReferenceSystem)), 21) = "datum reference frame" Or Left(LCase(Trim(PM_Data_.PrimaryFeatureInfo.ReferenceSystem)), 16) = "datum ref. frame" Then
                                If Trim(PM_Data_.RefA) <> "" Then
                                    ' The element key is RefA cut before a bracket. Each later
                                    ' check overrides the earlier one, so "[" wins over "{", and
                                    ' "{" over "(". "ME5(1)" gives position 4 and key "ME5".
                                    Dim Pos_Char As Integer = InStr(Trim(PM_Data_.RefA), "(")
                                    Dim Pos_Char2 As Integer = InStr(Trim(PM_Data_.RefA), "{")
                                    Dim Pos_Char3 As Integer = InStr(Trim(PM_Data_.RefA), "[")
                                    Dim dummystring As String = PM_Data_.RefA
                                    If Pos_Char > 0 Then
                                        dummystring = Left(PM_Data_.RefA, Pos_Char - 1)
                                    End If

                                    If Pos_Char2 > 0 Then
                                        dummystring = Left(PM_Data_.RefA, Pos_Char2 - 1)
                                    End If

                                    If Pos_Char3 > 0 Then
                                        dummystring = Left(PM_Data_.RefA, Pos_Char3 - 1)
                                    End If

                                    ' If no measurement element has that key, ReferenceSystem
                                    ' keeps its datum-frame text and is mapped as it is below.
                                    If MeasureElements.ContainsKey(dummystring) = True Then
                                        PM_Data_.PrimaryFeatureInfo.ReferenceSystem = Trim(MeasureElements(dummystring).BezugsSystem)
                                    End If

                                ElseIf Trim(SatzNr_PM(PM_Data_.MMID).RefMMNR) <> "" Then
                                    ' Here RefMMNR is stripped the same way as RefA above, used
                                    ' only when RefA is blank.
                                    Dim Pos_Char As Integer = InStr(Trim(SatzNr_PM(PM_Data_.MMID).RefMMNR), "(")
                                    Dim Pos_Char2 As Integer = InStr(Trim(SatzNr_PM(PM_Data_.MMID).RefMMNR), "{")
                                    Dim Pos_Char3 As Integer = InStr(Trim(SatzNr_PM(PM_Data_.MMID).RefMMNR), "[")
                                    Dim dummystring As String = SatzNr_PM(PM_Data_.MMID).RefMMNR
                                    If Pos_Char > 0 Then
                                        dummystring = Left(SatzNr_PM(PM_Data_.MMID).RefMMNR, Pos_Char - 1)
                                    End If

                                    If Pos_Char2 > 0 Then
                                        dummystring = Left(SatzNr_PM(PM_Data_.MMID).RefMMNR, Pos_Char2 - 1)
                                    End If

                                    If Pos_Char3 > 0 Then
                                        dummystring = Left(SatzNr_PM(PM_Data_.MMID).RefMMNR, Pos_Char3 - 1)
                                    End If


                                    If MeasureElements.ContainsKey(dummystring) = True Then
                                        PM_Data_.PrimaryFeatureInfo.ReferenceSystem = Trim(MeasureElements(dummystring).BezugsSystem)
                                    End If

                                End If

                            End If
                        End If


                        ' The nominal reference system is resolved the same way, except that RefA
                        ' and RefMMNR are used as keys without removing any bracketed suffix.
                        If Trim(PM_Data_.PrimaryFeatureInfo.NominalReferenceSystem) <> "" Then
                            If Left(LCase(Trim(PM_Data_.PrimaryFeatureInfo.NominalReferenceSystem)), 21) = "datum reference frame" Or Left(LCase(Trim(PM_Data_.PrimaryFeatureInfo.NominalReferenceSystem)), 16) = "datum ref. frame" Then

                                If Trim(PM_Data_.RefA) <> "" Then
                                    If MeasureElements.ContainsKey(PM_Data_.RefA) = True Then
                                        PM_Data_.PrimaryFeatureInfo.NominalReferenceSystem = Trim(MeasureElements(PM_Data_.RefA).BezugsSystem)
                                    End If
                                ElseIf Trim(SatzNr_PM(PM_Data_.MMID).RefMMNR) <> "" Then
                                    If MeasureElements.ContainsKey(SatzNr_PM(PM_Data_.MMID).RefMMNR) = True Then
                                        PM_Data_.PrimaryFeatureInfo.NominalReferenceSystem = Trim(MeasureElements(SatzNr_PM(PM_Data_.MMID).RefMMNR).BezugsSystem)
                                    End If
                                End If

                            End If
                        End If

                        ' The alignment prefers ReferenceSystem. When it is blank,
                        ' NominalReferenceSystem is used, replaced by its element's BezugsSystem
                        ' if it is a MeasureElements key. Either way, the chosen text goes through
                        ' DataMapping and Mapping.Alignment is written.
                        If Trim(PM_Data_.PrimaryFeatureInfo.ReferenceSystem) = "" Then
                            If MeasureElements.ContainsKey(PM_Data_.PrimaryFeatureInfo.NominalReferenceSystem) = True Then
                                DataMapping("alignment", MeasureElements(PM_Data_.PrimaryFeatureInfo.NominalReferenceSystem).BezugsSystem)
                                XML_String.AppendLine(Tab_(4) & "<alignment>" & Mapping.Alignment & "</alignment>")
                            Else
                                DataMapping("alignment", PM_Data_.PrimaryFeatureInfo.NominalReferenceSystem)
                                XML_String.AppendLine(Tab_(4) & "<alignment>" & Mapping.Alignment & "</alignment>")
                            End If
                        Else

                            ' When ReferenceSystem names a measurement element, that element's
                            ' BezugsSystem is mapped. If that BezugsSystem is blank, the reference
                            ' name itself is mapped instead.
                            If MeasureElements.ContainsKey(PM_Data_.PrimaryFeatureInfo.ReferenceSystem) = True Then
                                If Trim(MeasureElements(PM_Data_.PrimaryFeatureInfo.ReferenceSystem).BezugsSystem) = "" Then
                                    If Trim(PM_Data_.PrimaryFeatureInfo.ReferenceSystem) = "" Then
                                        DataMapping("alignment", "Basissystem")
                                    Else
                                        DataMapping("alignment", PM_Data_.PrimaryFeatureInfo.ReferenceSystem)
                                    End If
                                Else
                                    DataMapping("alignment", MeasureElements(PM_Data_.PrimaryFeatureInfo.ReferenceSystem).BezugsSystem)
                                End If

                                XML_String.AppendLine(Tab_(4) & "<alignment>" & Mapping.Alignment & "</alignment>")
                            Else
                                DataMapping("alignment", PM_Data_.PrimaryFeatureInfo.ReferenceSystem)
                                XML_String.AppendLine(Tab_(4) & "<alignment>" & Mapping.Alignment & "</alignment>")


                            End If
                        End If


                        ' Each special function can yield up to three transformation elements, one
                        ' per enabled flag (offset, rotate by angle, rotate by distance). All of
                        ' them carry step equal to the function's 1-based index. A flag counts
                        ' only when it is exactly "true" after trimming.
                        If PM_Data_.SpecialFunctions.Count > 0 Then
                            Dim spliter1() As String = New String(1) {}
                            Dim spliter2() As String = New String(1) {}
                            Dim spliter3() As String = New String(1) {}
                            Dim dummystring As String = ""

                            For z1 = 0 To PM_Data_.SpecialFunctions.Count - 1

                                If Trim(PM_Data_.SpecialFunctions(z1).Offset) = "true" Then

                                    ' spliter1 is recreated for each offset, so values from an
                                    ' earlier function cannot carry over. Each axis offset is
                                    ' optional and skipped when blank.
                                    spliter1 = New String(3) {}
                                    dummystring = "offset"
                                    If Trim(PM_Data_.SpecialFunctions(z1).TranslationX) <> "" Then
                                        spliter1(1) = "<x_offset>" & FormatVal(PM_Data_.SpecialFunctions(z1).TranslationX) & "</x_offset>"
                                    End If

                                    If Trim(PM_Data_.SpecialFunctions(z1).TranslationY) <> "" Then
                                        spliter1(2) = "<y_offset>" & FormatVal(PM_Data_.SpecialFunctions(z1).TranslationY) & "</y_offset>"
                                    End If

                                    If Trim(PM_Data_.SpecialFunctions(z1).TranslationZ) <> "" Then
                                        spliter1(3) = "<z_offset>" & FormatVal(PM_Data_.SpecialFunctions(z1).TranslationZ) & "</z_offset>"
                                    End If

                                    XML_String.AppendLine(Tab_(4) & "<transformation step=" & AnfTrenn & Trim((z1 + 1).ToString) & AnfTrenn & ">")
                                    XML_String.AppendLine(Tab_(5) & "<type>" & dummystring & "</type>")
                                    If Trim(spliter1(1)) <> "" Then
                                        XML_String.AppendLine(Tab_(5) & spliter1(1))
                                    End If
                                    If Trim(spliter1(2)) <> "" Then
                                        XML_String.AppendLine(Tab_(5) & spliter1(2))
                                    End If
                                    If Trim(spliter1(3)) <> "" Then
                                        XML_String.AppendLine(Tab_(5) & spliter1(3))
                                    End If
                                    XML_String.AppendLine(Tab_(4) & "</transformation>")
                                End If

                                If Trim(PM_Data_.SpecialFunctions(z1).RotateByAngle) = "true" Then

                                    spliter2 = New String(2) {}
                                    dummystring = "rotate_angle"

                                    ' Three separate Select blocks test the same trimmed,
                                    ' lowercased Axis, and at most one of them matches. Positive
                                    ' codes give about_axis x, y or z; negative codes such as "-2"
                                    ' or "y-" add a minus sign.
                                    Select Case LCase(Trim(PM_Data_.SpecialFunctions(z1).Axis))
                                        Case "1", "x", "+x", "x+"
                                            spliter2(1) = "<about_axis>" & "x" & "</about_axis>"
                                        Case "-1", "-x", "x-"
                                            spliter2(1) = "<about_axis>" & "-x" & "</about_axis>"
                                    End Select

                                    Select Case LCase(Trim(PM_Data_.SpecialFunctions(z1).Axis))
                                        Case "2", "y", "+y", "y+"
                                            spliter2(1) = "<about_axis>" & "y" & "</about_axis>"
                                        Case "-2", "-y", "y-"
                                            spliter2(1) = "<about_axis>" & "-y" & "</about_axis>"
                                    End Select

                                    Select Case LCase(Trim(PM_Data_.SpecialFunctions(z1).Axis))
                                        Case "3", "z", "+z", "z+"
                                            spliter2(1) = "<about_axis>" & "z" & "</about_axis>"
                                        Case "-3", "-z", "z-"
                                            spliter2(1) = "<about_axis>" & "-z" & "</about_axis>"
                                    End Select

                                    ' The rotation goes through WinkelAusBogenMass with 10 as the
                                    ' second argument, the same as the other angle outputs in this
                                    ' method.
                                    spliter2(2) = "<rotation_angle>" & WinkelAusBogenMass(PM_Data_.SpecialFunctions(z1).Rotation, 10) & "</rotation_angle>"

                                    XML_String.AppendLine(Tab_(4) & "<transformation step=" & AnfTrenn & Trim((z1 + 1).ToString) & AnfTrenn & ">")
                                    XML_String.AppendLine(Tab_(5) & "<type>" & dummystring & "</type>")
                                    XML_String.AppendLine(Tab_(5) & spliter2(1))
                                    XML_String.AppendLine(Tab_(5) & spliter2(2))
                                    XML_String.AppendLine(Tab_(4) & "</transformation>")

                                End If

                                If Trim(PM_Data_.SpecialFunctions(z1).RotateByDistance) = "true" Then

                                    ' spliter3 holds the axis, two coordinates and the angle. The
                                    ' coordinates go to the two other axes, in an order set by the
                                    ' axis sign.
                                    spliter3 = New String(4) {}


                                    dummystring = "rotate_with_coordinate"

                                    ' Positive axes take the next two axes in cyclic order (x:
                                    ' y,z; y: z,x; z: x,y), and negative axes reverse that pair.
                                    ' Axis "-2" with CoordFirst 5 and CoordSecond 7 writes <x>
                                    ' with FormatVal of 5, then <z> with FormatVal of 7.
                                    Select Case LCase(Trim(PM_Data_.SpecialFunctions(z1).Axis))
                                        Case "1", "x", "+x", "x+"
                                            spliter3(1) = "<about_axis>" & "x" & "</about_axis>"
                                            spliter3(2) = "<y>" & FormatVal(PM_Data_.SpecialFunctions(z1).CoordFirst) & "</y>"
                                            spliter3(3) = "<z>" & FormatVal(PM_Data_.SpecialFunctions(z1).CoordSecond) & "</z>"
                                        Case "-1", "-x", "x-"
                                            spliter3(1) = "<about_axis>" & "-x" & "</about_axis>"
                                            spliter3(2) = "<z>" & FormatVal(PM_Data_.SpecialFunctions(z1).CoordFirst) & "</z>"
                                            spliter3(3) = "<y>" & FormatVal(PM_Data_.SpecialFunctions(z1).CoordSecond) & "</y>"

                                    End Select

                                    Select Case LCase(Trim(PM_Data_.SpecialFunctions(z1).Axis))
                                        Case "2", "y", "+y", "y+"
                                            spliter3(1) = "<about_axis>" & "y" & "</about_axis>"
                                            spliter3(2) = "<z>" & FormatVal(PM_Data_.SpecialFunctions(z1).CoordFirst) & "</z>"
                                            spliter3(3) = "<x>" & FormatVal(PM_Data_.SpecialFunctions(z1).CoordSecond) & "</x>"
                                        Case "-2", "-y", "y-"
                                            spliter3(1) = "<about_axis>" & "-y" & "</about_axis>"
                                            spliter3(2) = "<x>" & FormatVal(PM_Data_.SpecialFunctions(z1).CoordFirst) & "</x>"
                                            spliter3(3) = "<z>" & FormatVal(PM_Data_.SpecialFunctions(z1).CoordSecond) & "</z>"

                                    End Select

                                    Select Case LCase(Trim(PM_Data_.SpecialFunctions(z1).Axis))
                                        Case "3", "z", "+z", "z+"
                                            spliter3(1) = "<about_axis>" & "z" & "</about_axis>"
                                            spliter3(2) = "<x>" & FormatVal(PM_Data_.SpecialFunctions(z1).CoordFirst) & "</x>"
                                            spliter3(3) = "<y>" & FormatVal(PM_Data_.SpecialFunctions(z1).CoordSecond) & "</y>"
                                        Case "-3", "-z", "z-"
                                            spliter3(1) = "<about_axis>" & "-z" & "</about_axis>"
                                            spliter3(2) = "<y>" & FormatVal(PM_Data_.SpecialFunctions(z1).CoordFirst) & "</y>"
                                            spliter3(3) = "<x>" & FormatVal(PM_Data_.SpecialFunctions(z1).CoordSecond) & "</x>"

                                    End Select

                                    spliter3(4) = "<rotation_angle>" & WinkelAusBogenMass(PM_Data_.SpecialFunctions(z1).Rotation, 10) & "</rotation_angle>"

                                    XML_String.AppendLine(Tab_(4) & "<transformation step=" & AnfTrenn & Trim((z1 + 1).ToString) & AnfTrenn & ">")
                                    XML_String.AppendLine(Tab_(5) & "<type>" & dummystring & "</type>")
                                    XML_String.AppendLine(Tab_(5) & spliter3(1))
                                    XML_String.AppendLine(Tab_(5) & spliter3(2))
                                    XML_String.AppendLine(Tab_(5) & spliter3(3))
                                    XML_String.AppendLine(Tab_(5) & spliter3(4))
                                    XML_String.AppendLine(Tab_(4) & "</transformation>")


                                End If

                            Next

                        End If

                        XML_String.AppendLine(Tab_(3) & "</primary_datum>")
                    End If


                    ' Secondary and tertiary datums always go through the helper, whatever they
                    ' contain, followed by the optional csys.
                    XML_Write_PrimarySecondaryTertiaryData("Secondary", PM_Data_.SecondaryFeatureInfo)
                    XML_Write_PrimarySecondaryTertiaryData("Tertiary", PM_Data_.TertiaryFeatureInfo)
                    If Trim(BasisSystem) <> "" Then
                        XML_String.AppendLine(Tab_(3) & "<csys>" & BasisSystem & "</csys>")
                    End If

                    ' Ub and Ob are the lower and upper tolerance, Ub_2 and Ob_2 their second-axis
                    ' counterparts for rectangular zones, and NW the nominal. IW, the actual
                    ' value, is set only by a formula below.
                    Dim Ub As String = Trim(PM_Data_.TolU)
                    Dim Ob As String = Trim(PM_Data_.TolO)
                    Dim Ub_2 As String = Trim(PM_Data_.TolU_2)
                    Dim Ob_2 As String = Trim(PM_Data_.TolO_2)
                    Dim NW As String = Trim(PM_Data_.SollWert)

                    Dim IW As String = ""

                    ' A "formel" placeholder in either limit or the nominal triggers Lese_Formeln
                    ' for this MMID. Each recognised Formel_Art entry takes its value from
                    ' Formel_Wert and keeps its formula text in Formula for the _formula tags
                    ' written later.
                    If LCase(Ub) = "formel" Or LCase(Ob) = "formel" Or LCase(NW) = "formel" Then
                        Lese_Formeln(Trim(PM_Data_.MMID))
                        For z1 = 0 To Formel_Art.Count - 1

                            Select Case Trim(LCase(Formel_Art(z1)))
                                Case "lowertol"
                                    Ub = Formel_Wert(z1)
                                    Formula.LowerTol = Formel_Text(z1)
                                Case "uppertol"
                                    Ob = Formel_Wert(z1)
                                    Formula.UpperTol = Formel_Text(z1)
                                Case "nominal"
                                    NW = Formel_Wert(z1)
                                    Formula.Nominal = Formel_Text(z1)
                                Case "actual"
                                    IW = Formel_Wert(z1)
                                    Formula.Actual = Formel_Text(z1)
                            End Select

                        Next


                        ' A nominal or actual still marked "formel" after the lookup falls back to
                        ' "0.000".
                        If Trim(LCase(NW)) = "formel" Then
                            NW = "0.000"
                        End If

                        If Trim(LCase(IW)) = "formel" Then
                            IW = "0.000"
                        End If

                    End If

                    ' DeltaType "a" sends nominal, limits and actual through WinkelAusBogenMass.
                    ' Commas are then replaced by points, so "0,5" becomes "0.5", which keeps the
                    ' decimal separator fixed regardless of culture.
                    Select Case LCase(Trim(PM_Data_.DeltaType))
                        Case "a"
                            ' With minmaxdimension quality, specification limits are written; any
                            ' other quality writes tolerances. The actual is added only when a
                            ' formula produced one.
                            XML_String.AppendLine(Tab_(3) & "<value>" & WinkelAusBogenMass(NW, 10).Replace(",", ".") & "</value>")

                            Select Case LCase(PM_Data_.Quality)
                                Case "minmaxdimension"
                                    XML_String.AppendLine(Tab_(3) & "<upper_specification_limit>" & WinkelAusBogenMass(Ob, 10).Replace(",", ".") & "</upper_specification_limit>")
                                    XML_String.AppendLine(Tab_(3) & "<lower_specification_limit>" & WinkelAusBogenMass(Ub, 10).Replace(",", ".") & "</lower_specification_limit>")
                                Case Else
                                    XML_String.AppendLine(Tab_(3) & "<uppertol>" & WinkelAusBogenMass(Ob, 10).Replace(",", ".") & "</uppertol>")
                                    XML_String.AppendLine(Tab_(3) & "<lowertol>" & WinkelAusBogenMass(Ub, 10).Replace(",", ".") & "</lowertol>")
                            End Select

                            If Trim(IW) <> "" Then
                                XML_String.AppendLine(Tab_(3) & "<actual>" & WinkelAusBogenMass(IW, 10).Replace(",", ".") & "</actual>")
                            End If

                        Case Else
                            ' Other delta types format values with FormatVal. They also add
                            ' formula-text tags next to the numbers whenever the matching Formula
                            ' field holds text.
                            XML_String.AppendLine(Tab_(3) & "<value>" & FormatVal(NW) & "</value>")

                            If Trim(Formula.Nominal) <> "" Then
                                XML_String.AppendLine(Tab_(3) & "<value_formula>" & Formula.Nominal & "</value_formula>")
                            End If

                            Select Case LCase(PM_Data_.TolArt_OM)
                                Case "position", "position2dpol", "position3dpol", "position2d", "position3d"
                                    Dim uppertolx As String = ""
                                    Dim lowertolx As String = ""
                                    Dim uppertoly As String = ""
                                    Dim lowertoly As String = ""

                                    ' The zone name is compared case-sensitively here, unlike the
                                    ' lowercased test above. rectangular2dyz maps Ob and Ub to the
                                    ' _y tags and Ob_2 and Ub_2 to the _z tags. Other zones write
                                    ' only plain uppertol and lowertol.
                                    Select Case PM_Data_.ToleranceZone
                                        Case "rectangular2dxy"
                                            uppertolx = "uppertol_x"
                                            lowertolx = "lowertol_x"
                                            uppertoly = "uppertol_y"
                                            lowertoly = "lowertol_y"
                                        Case "rectangular2dyz"
                                            uppertolx = "uppertol_y"
                                            lowertolx = "lowertol_y"
                                            uppertoly = "uppertol_z"
                                            lowertoly = "lowertol_z"
                                        Case "rectangular2dzx"
                                            uppertolx = "uppertol_z"
                                            lowertolx = "lowertol_z"
                                            uppertoly = "uppertol_x"
                                            lowertoly = "lowertol_x"
                                        Case Else
                                            uppertolx = "uppertol"
                                            lowertolx = "lowertol"
                                            uppertoly = ""
                                            lowertoly = ""
                                    End Select

                                    If Trim(uppertolx) <> "" Then
                                        XML_String.AppendLine(Tab_(3) & "<" & uppertolx & ">" & FormatVal(Ob) & "</" & uppertolx & ">")
                                    End If

                                    ' A second-axis limit is written only when a second-axis tag
                                    ' exists and its value is non-blank.
                                    If Trim(uppertoly) <> "" And Trim(Ob_2) <> "" Then
                                        XML_String.AppendLine(Tab_(3) & "<" & uppertoly & ">" & FormatVal(Ob_2) & "</" & uppertoly & ">")
                                    End If

                                    If Trim(lowertolx) <> "" Then
                                        XML_String.AppendLine(Tab_(3) & "<" & lowertolx & ">" & FormatVal(Ub) & "</" & lowertolx & ">")
                                    End If

                                    If Trim(lowertoly) <> "" And Trim(Ub_2) <> "" Then
                                        XML_String.AppendLine(Tab_(3) & "<" & lowertoly & ">" & FormatVal(Ub_2) & "</" & lowertoly & ">")
                                    End If

                                Case Else

                                    ' When an upper-tolerance formula exists, only the formula
                                    ' text is written, not the number. The lower tolerance follows
                                    ' the same rule, and minmaxdimension again switches both to
                                    ' specification-limit tags.
                                    If Trim(Formula.UpperTol) = "" Then
                                        Select Case LCase(PM_Data_.Quality)
                                            Case "minmaxdimension"
                                                XML_String.AppendLine(Tab_(3) & "<upper_specification_limit>" & FormatVal(Ob) & "</upper_specification_limit>")
                                            Case Else
                                                XML_String.AppendLine(Tab_(3) & "<uppertol>" & FormatVal(Ob) & "</uppertol>")
                                        End Select
                                    Else
                                        Select Case LCase(PM_Data_.Quality)
                                            Case "minmaxdimension"
                                                XML_String.AppendLine(Tab_(3) & "<upper_specification_limit_formula>" & Trim(Formula.UpperTol) & "</upper_specification_limit_formula>")
                                            Case Else
                                                XML_String.AppendLine(Tab_(3) & "<uppertol_formula>" & Trim(Formula.UpperTol) & "</uppertol_formula>")
                                        End Select
                                    End If

                                    If Trim(Formula.LowerTol) = "" Then
                                        Select Case LCase(PM_Data_.Quality)
                                            Case "minmaxdimension"
                                                XML_String.AppendLine(Tab_(3) & "<lower_specification_limit>" & FormatVal(Ub) & "</lower_specification_limit>")
                                            Case Else
                                                XML_String.AppendLine(Tab_(3) & "<lowertol>" & FormatVal(Ub) & "</lowertol>")
                                        End Select
                                    Else
                                        Select Case LCase(PM_Data_.Quality)
                                            Case "minmaxdimension"
                                                XML_String.AppendLine(Tab_(3) & "<lower_specification_limit_formula>" & Trim(Formula.LowerTol) & "</lower_specification_limit_formula>")
                                            Case Else
                                                XML_String.AppendLine(Tab_(3) & "<lowertol_formula>" & Trim(Formula.LowerTol) & "</lowertol_formula>")
                                        End Select
                                    End If

                            End Select
                            ' The actual value and its formula text are written independently,
                            ' each only when non-blank.
                            If Trim(IW) <> "" Then
                                XML_String.AppendLine(Tab_(3) & "<actual>" & FormatVal(IW) & "</actual>")
                            End If

                            If Trim(Formula.Actual) <> "" Then
                                XML_String.AppendLine(Tab_(3) & "<actual_formula>" & Formula.Actual & "</actual_formula>")
                            End If
                    End Select

                    ' A nominal angle from the location-angularity data is converted with
                    ' WinkelAusBogenMass and written as the last line of the position block.
                    If Trim(PM_Data_.LocationAngularity.NominalAngle) <> "" Then
                        XML_String.AppendLine(Tab_(3) & "<nominal_angle>" & WinkelAusBogenMass(PM_Data_.LocationAngularity.NominalAngle, 10) & "</nominal_angle>")
                    End If

            End Select

            ' Write_LoopData appends its lines before the closing tag, so they end up inside this
            ' pmi element.
            Write_LoopData(PM_Data_)

            XML_String.AppendLine(Tab_(2) & "</pmi>")


        Catch ex As Exception
            ' The error is counted in FatalErrors and logged with its message and stack trace
            ' under the method name. Nothing is rethrown to the caller.
            FatalErrors += 1
            Logfile("", vbNewLine & "Write_PMI_Position:" & vbNewLine & ex.Message & vbNewLine & ex.StackTrace & vbNewLine)

        End Try

    End Sub


End Class
