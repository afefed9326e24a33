Imports System.Text
Imports System.Threading

Partial Public Class Calibrator

    ''' <summary>
    ''' Schreibt den Prüfplan kompakt als XML in XML_String. Shape (read by the plan converter):
    ''' <code>
    ''' &lt;convertZCal&gt;
    '''   &lt;part name="plan" index="version" date="dd.MM.yyyy" AfM_schema="1.02" /&gt;
    '''   &lt;globalparameters&gt;&lt;unit/&gt;&lt;stylus_systems&gt;&lt;stylus_system name=""&gt;…&lt;/stylus_systems&gt;&lt;/globalparameters&gt;
    '''   &lt;csys_data&gt;  one &lt;csys name=""&gt; per coordinate system (Write_KS)  &lt;/csys_data&gt;
    '''   &lt;me_data&gt;    one &lt;me uid=""&gt; per measuring element, in plan order  &lt;/me_data&gt;
    '''   &lt;pmi_data&gt;   one &lt;pmi uid=""&gt; per characteristic that is not masked, in plan order  &lt;/pmi_data&gt;
    ''' &lt;/convertZCal&gt;
    ''' </code>
    ''' The writers read back the temporary data files of LeseMEs and LesePMs (formulas, recalls,
    ''' divisions, points), which LesePMs has closed. The mapping tables of UserDataPath\MappingData
    ''' and the stylus data of the plan's calibData folder are loaded here. AfM_schema names the
    ''' schema version the PMI writers follow ("FDT 4.0 Schema V.1.02", see Write_PMI_Profile_ProfileOfALine).
    ''' OPT1 to OPT3 are not used; Data_Export passes "". A cancel request ends the element lists
    ''' early; the document is still closed, so XML_Doc can load what was written.
    ''' </summary>
    Private Sub Export_Data_Kompakt_XML(ByVal OPT1 As String, ByVal OPT2 As String, ByVal OPT3 As String, ByVal PPName As String, ct As CancellationToken)
        ' Any exception in the steps below ends the whole export. It adds one to FatalErrors and
        ' logs LangString(121) with the message and stack trace. XML_String keeps what was
        ' appended so far, and the closing tags after the failing step are not written.
        Try
            ' Every attribute value in these writers is wrapped in q, which is taken from
            ' _quoteMark.
            Dim q As String = _quoteMark
            ' The mapping tables and stylus data are loaded before any output, so the
            ' stylus_systems loop and the writers called below see this plan's data.
            ReadMappingData()
            LeseCalibData()
            ' FoundBasissystem is cleared on every export, so a value left by an earlier run does
            ' not carry over.
            FoundBasissystem = False

            ' A new StringBuilder on each call means a second export starts from an empty document
            ' instead of appending to the first.
            XML_String = New StringBuilder
            XML_String.AppendLine("<?xml version=" & q & "1.0" & q & " encoding=" & q & "utf-8" & q & "?>")
            XML_String.AppendLine("<convertZCal>")
            ' The plan name and PP_Info.Version are trimmed and passed through XML_Sonderzeichen
            ' because they end up inside attribute quotes. The date comes from
            ' Aktuelles_Export_Datum.
            XML_String.AppendLine(Tab_(1) & "<part name=" & q & XML_Sonderzeichen(Trim(PPName)) & q & " index=" & q & XML_Sonderzeichen(Trim(PP_Info.Version)) & q &
                                  " date=" & q & Aktuelles_Export_Datum & q & " AfM_schema=" & q & "1.02" & q & " />")

            XML_String.AppendLine(Tab_(1) & "<globalparameters>")
            XML_String.AppendLine(Tab_(2) & "<unit>" & Trim(MeasurementPlan.MassEinheit) & "</unit>")
            XML_String.AppendLine(Tab_(2) & "<stylus_systems>")
            ' One stylus_system is written per CalibData entry, in the dictionary's enumeration
            ' order. StylusSys, Type and RotationHead go through XML_Sonderzeichen; CAA is only
            ' trimmed.
            For Each Taster As CalibData_DEF In CalibData.Values
                XML_String.AppendLine(Tab_(3) & "<stylus_system name=" & q & XML_Sonderzeichen(Trim(Taster.StylusSys)) & q & ">")
                XML_String.AppendLine(Tab_(4) & "<type>" & XML_Sonderzeichen(Trim(Taster.Type)) & "</type>")
                XML_String.AppendLine(Tab_(4) & "<rotation_head>" & XML_Sonderzeichen(Trim(Taster.RotationHead)) & "</rotation_head>")
                XML_String.AppendLine(Tab_(4) & "<caa>" & Trim(Taster.CAA) & "</caa>")
                XML_String.AppendLine(Tab_(3) & "</stylus_system>")
            Next
            XML_String.AppendLine(Tab_(2) & "</stylus_systems>")
            XML_String.AppendLine(Tab_(1) & "</globalparameters>")

            XML_String.AppendLine(Tab_(1) & "<csys_data>")
            ' Cancellation is checked before each coordinate system. Breaking out still reaches
            ' the closing csys_data tag, so the section stays well formed.
            For Each KS_ As KS_Data In CoordinateSystems.Values
                If ct.IsCancellationRequested Then Exit For
                Write_KS(KS_)
            Next
            XML_String.AppendLine(Tab_(1) & "</csys_data>")

            XML_String.AppendLine(Tab_(1) & "<me_data>")
            ' ME_Reihenfolge sets the output order. An entry whose trimmed ID has no
            ' MeasureElements entry is skipped without output, without a log entry and without
            ' advancing the progress counter.
            For Each Eintrag As ME_Reihenfolge_DEF In ME_Reihenfolge
                If ct.IsCancellationRequested Then Exit For
                If Not MeasureElements.ContainsKey(Trim(Eintrag.ID)) Then Continue For
                Dim ME_ As ME_Data = MeasureElements(Trim(Eintrag.ID))
                ' Group markers have no geometry of their own.
                Select Case LCase(Left(Trim(ME_.RefGeo), 11))
                    ' Only the first 11 characters are compared after trimming and lowercasing.
                    ' For example, "GruppenStart_2" becomes "gruppenstar" and is skipped, and
                    ' "GruppenEnde" becomes "gruppenende" and is skipped.
                    Case "gruppenstar", "gruppenende" : Continue For
                End Select

                ' The writers only set the formula flags, so they start cleared for every element.
                Formula_aktiv = New Formula_DEF
                Formula = New Formula_DEF
                ' Select Case True runs only the first case that holds, so the order decides the
                ' writer. Strategie "curve" wins over any Typ. A cone addition is detected by Typ
                ' or by a non-empty ConeAddition.RefFeature. Strategie "symmetrie" with Typ
                ' "plane" is caught before the general symmetry case, and everything else goes to
                ' Write_ME_Standard.
                Select Case True
                    Case LCase(Trim(ME_.Strategie)) = "curve"
                        Write_ME_Curve(ME_)
                    Case LCase(Trim(ME_.Typ)) = "freeformsurface"
                        Write_ME_FreeformSurface(ME_)
                    Case LCase(Trim(ME_.Typ)) = "coneaddition" OrElse Trim(ME_.ConeAddition.RefFeature) <> ""
                        Write_ME_ConeAddition(ME_)
                    Case LCase(Trim(ME_.Strategie)) = "symmetrie" AndAlso LCase(Trim(ME_.Typ)) = "plane"
                        Write_ME_SymmetryPlane(ME_)
                    Case LCase(Trim(ME_.Strategie)) = "symmetrie"
                        Write_ME_SymmetryPoint(ME_)
                    Case Else
                        Write_ME_Standard(ME_)
                End Select
                ' Progress advances once per element actually written and never passes MaxSteps.
                ' Skipped group markers and unknown IDs do not count.
                If Status.AktStep < Status.MaxSteps Then Status.AktStep += 1
            Next
            XML_String.AppendLine(Tab_(1) & "</me_data>")

            XML_String.AppendLine(Tab_(1) & "<pmi_data>")
            For Each Eintrag As PM_Reihenfolge_DEF In PM_Reihenfolge
                If ct.IsCancellationRequested Then Exit For
                ' A characteristic needs an entry in both CheckFeatures and SatzNr_PM.
                ' Write_PMI_Standard reads SatzNr_PM for its fallback reference element, and the
                ' text-element test below reads its Type.
                If Not CheckFeatures.ContainsKey(Eintrag.ID) OrElse Not SatzNr_PM.ContainsKey(Eintrag.ID) Then Continue For
                Dim PM_ As PM_Data = CheckFeatures(Eintrag.ID)
                ' A masked characteristic is switched off in the plan and is not exported.
                If LCase(Trim(PM_.Maskiert)) = "on" Then Continue For

                Formula_aktiv = New Formula_DEF
                Formula = New Formula_DEF
                ' The order matters here too. A SatzNr_PM type of "textelement" wins over any
                ' TolArt, and the projected-angle and DIN-profile tests come before the TolArt_OM
                ' lookup.
                Select Case True
                    Case LCase(SatzNr_PM(Eintrag.ID).Type) = "textelement"
                        Write_PMI_TextElement(PM_, "TextElement")
                    ' The first 13 characters are compared. For example, "Proj. Angle 2 XY"
                    ' lowercases to "proj. angle 2" and goes to Write_PMI_ProjectedAngle. For the
                    ' DIN profile, the first 10 characters of "DIN-Profil Linie" give
                    ' "din-profil".
                    Case LCase(Left(Trim(PM_.TolArt), 13)) = "proj. angle 1", LCase(Left(Trim(PM_.TolArt), 13)) = "proj. angle 2"
                        Write_PMI_ProjectedAngle(PM_, PM_.TolArt_OM)
                    Case LCase(Left(Trim(PM_.TolArt), 10)) = "din-profil"
                        Write_PMI_Profile_ProfileOfALine(PM_, PM_.TolArt_OM)
                    Case Else
                        Select Case LCase(Trim(PM_.TolArt_OM))
                            ' Every position kind, including the two caliper distances, goes to
                            ' Write_PMI_Position with an empty second argument. Any other
                            ' TolArt_OM falls through to Write_PMI_Standard.
                            Case "position", "position2dpol", "position3dpol", "position2d", "position3d", "distancecaliper", "distpol2dcaliper"
                                Write_PMI_Position(PM_, "")
                            Case Else
                                Write_PMI_Standard(PM_)
                        End Select
                End Select
                ' As in the element loop, progress counts only characteristics that reached a
                ' writer.
                If Status.AktStep < Status.MaxSteps Then Status.AktStep += 1
            Next
            XML_String.AppendLine(Tab_(1) & "</pmi_data>")

            ' The root is closed even after a cancel, because the loops only exit early.
            XML_String.AppendLine("</convertZCal>")

        Catch ex As Exception
            FatalErrors += 1
            Logfile("", LangString(121) & vbCrLf & ex.Message & vbCrLf & ex.StackTrace & vbCrLf)
        End Try
    End Sub

    ''' <summary>
    ''' Writes one measured or constructed element (point, line, plane, circle, cylinder, ...) as
    ''' &lt;me&gt; with template, geometry, used characteristics and strategy, in the same form as
    ''' the special writers (Write_ME_ConeAddition, Write_ME_SymmetryPoint).
    ''' </summary>
    Private Sub Write_ME_Standard(ByVal ME_Data_ As ME_Data)
        ' A failure here is counted and logged under this method's name. The catch writes no
        ' closing tag, so the &lt;me&gt; element may stay open in XML_String while later elements
        ' continue.
        Try
            Dim q As String = _quoteMark
            Dim X As String = Trim(ME_Data_.OrgKoord_X)
            Dim Y As String = Trim(ME_Data_.OrgKoord_Y)
            Dim Z As String = Trim(ME_Data_.OrgKoord_Z)
            ' D starts as Diameter2 and is replaced only by a "d" formula. If D ends up empty, no
            ' diameter element is written.
            Dim D As String = Trim(ME_Data_.Diameter2)

            XML_String.AppendLine(Tab_(2) & "<me uid=" & q & Trim(ME_Data_.MMID) & q & " >")
            XML_String.AppendLine(Tab_(3) & "<template>")
            ' DataMapping fills the Mapping fields that are read right after it. The feature is
            ' looked up from OmGeo_ and written in lowercase.
            DataMapping("feature", Trim(ME_Data_.OmGeo_))
            XML_String.AppendLine(Tab_(4) & "<feature>" & LCase(Mapping.feature) & "</feature>")
            ' Constructed elements map the fixed key "constructed", whatever their strategy. All
            ' other elements map their Strategie_3.
            If LCase(Trim(ME_Data_.Technology)) = "constructed" Then
                DataMapping("creationmethod", "constructed")
            Else
                DataMapping("creationmethod", Trim(ME_Data_.Strategie_3))
            End If
            XML_String.AppendLine(Tab_(4) & "<creationmethod>" & Mapping.creationmethod & "</creationmethod>")
            XML_String.AppendLine(Tab_(3) & "</template>")

            ' A coordinate formula replaces the nominal value by the formula's value and adds the
            ' formula text.
            For Each Formel As ME_Formula_DEF In ME_Data_.ME_FormulaList
                ' Art is compared trimmed and lowercased. When two formulas have the same Art, the
                ' later one overwrites the value and text of the earlier. "raumachse" only stores
                ' text, which later becomes vector_formula.
                Select Case Trim(LCase(Formel.Art))
                    Case "x" : X = Formel.Wert : Formula_aktiv.x = True : Formula_aktiv.XCoord = Formel.Text
                    Case "y" : Y = Formel.Wert : Formula_aktiv.y = True : Formula_aktiv.YCoord = Formel.Text
                    Case "z" : Z = Formel.Wert : Formula_aktiv.z = True : Formula_aktiv.ZCoord = Formel.Text
                    Case "d" : D = Formel.Wert : Formula_aktiv.d = True : Formula_aktiv.Diameter = Formel.Text
                    Case "actualx" : Formula_aktiv.ActualX = Formel.Text
                    Case "actualy" : Formula_aktiv.ActualY = Formel.Text
                    Case "actualz" : Formula_aktiv.ActualZ = Formel.Text
                    Case "raumachse" : Formula_aktiv.SpaceAxis = Formel.Text
                End Select
            Next
            ' An axis without a formula takes ME_Data_.X, Y or Z. For example, with only a "y"
            ' formula, Y is the formula's value and X and Z come from ME_Data_.
            If Not Formula_aktiv.x Then X = ME_Data_.X
            If Not Formula_aktiv.y Then Y = ME_Data_.Y
            If Not Formula_aktiv.z Then Z = ME_Data_.Z

            XML_String.AppendLine(Tab_(3) & "<geometry>")
            XML_String.AppendLine(Tab_(4) & "<recall_csy>" & ReplaceLanreFenSpecialcharacters(ME_Data_.BezugsSystem) & "</recall_csy>")
            DataMapping("coordinatetype", Trim(ME_Data_.Koordinatenart))
            XML_String.AppendLine(Tab_(4) & "<coordinatetype>" & Mapping.coordinatetype & "</coordinatetype>")
            ' Coordinates are written only when Koordinatenart is exactly "kart" after trimming,
            ' and the comparison is case-sensitive. Other coordinate types get only the
            ' coordinatetype element.
            If Trim(ME_Data_.Koordinatenart) = "kart" Then
                Dim Achsen() As String = {"x", "y", "z"}
                Dim Werte() As String = {X, Y, Z}
                Dim Formeln() As String = {Formula_aktiv.XCoord, Formula_aktiv.YCoord, Formula_aktiv.ZCoord}
                Dim Istwerte() As String = {Formula_aktiv.ActualX, Formula_aktiv.ActualY, Formula_aktiv.ActualZ}
                ' Each axis writes its value, and then its formula only when one exists. A formula
                ' on x alone gives x_coordinate, x_coordinate_formula, y_coordinate, z_coordinate.
                For a As Integer = 0 To 2
                    XML_String.AppendLine(Tab_(4) & "<" & Achsen(a) & "_coordinate>" & FormatVal(Werte(a)) & "</" & Achsen(a) & "_coordinate>")
                    If Trim(Formeln(a)) <> "" Then XML_String.AppendLine(Tab_(4) & "<" & Achsen(a) & "_coordinate_formula>" & Formeln(a) & "</" & Achsen(a) & "_coordinate_formula>")
                Next
                ' A theoretical element repeats its nominal position as actual, or the actual formula.
                If LCase(Trim(ME_Data_.Strategie_3)) = "theoretical" Then
                    XML_String.AppendLine(Tab_(4) & "<actuals>")
                    For a As Integer = 0 To 2
                        ' Each axis falls back on its own. With only an ActualZ formula, actuals
                        ' holds x_coordinate, y_coordinate and z_coordinate_formula.
                        If Trim(Istwerte(a)) = "" Then
                            XML_String.AppendLine(Tab_(5) & "<" & Achsen(a) & "_coordinate>" & FormatVal(Werte(a)) & "</" & Achsen(a) & "_coordinate>")
                        Else
                            XML_String.AppendLine(Tab_(5) & "<" & Achsen(a) & "_coordinate_formula>" & Trim(Istwerte(a)) & "</" & Achsen(a) & "_coordinate_formula>")
                        End If
                    Next
                    XML_String.AppendLine(Tab_(4) & "</actuals>")
                End If
            End If

            ' The axes come as "x y z" text; each component is written as a number.
            Dim Vektoren() As String = {ME_Data_.VectorX2, ME_Data_.VectorY2, ME_Data_.VectorZ2}
            Dim Namen() As String = {"x_vector", "y_vector", "z_vector"}
            For v As Integer = 0 To 2
                ' Splitting on spaces drops repeated blanks. ReDim Preserve Teile(2) then forces
                ' exactly three parts, so "0  1" gives {"0", "1", Nothing}, and "1 0 0 9" keeps
                ' only 1, 0 and 0. The parts are joined as "a ; b ; c".
                Dim Teile() As String = Trim(Vektoren(v)).Split(New Char() {" "c}, StringSplitOptions.RemoveEmptyEntries)
                ReDim Preserve Teile(2)
                XML_String.AppendLine(Tab_(4) & "<" & Namen(v) & ">" & FormatVal(Teile(0)) & " ; " & FormatVal(Teile(1)) & " ; " & FormatVal(Teile(2)) & "</" & Namen(v) & ">")
            Next
            ' There is one vector_formula per element, written after all three axes.
            If Trim(Formula_aktiv.SpaceAxis) <> "" Then XML_String.AppendLine(Tab_(4) & "<vector_formula>" & Formula_aktiv.SpaceAxis & "</vector_formula>")
            ' A diameter formula is written only alongside a non-empty diameter value.
            If Trim(D) <> "" Then
                XML_String.AppendLine(Tab_(4) & "<diameter>" & FormatVal(D) & "</diameter>")
                If Trim(Formula_aktiv.Diameter) <> "" Then XML_String.AppendLine(Tab_(4) & "<diameter_formula>" & Formula_aktiv.Diameter & "</diameter_formula>")
            End If
            ' LEN2 is written as width, not as a third length.
            If Trim(ME_Data_.LEN) <> "" Then XML_String.AppendLine(Tab_(4) & "<length>" & FormatVal(ME_Data_.LEN) & "</length>")
            If Trim(ME_Data_.LEN1) <> "" Then XML_String.AppendLine(Tab_(4) & "<length1>" & FormatVal(ME_Data_.LEN1) & "</length1>")
            If Trim(ME_Data_.LEN2) <> "" Then XML_String.AppendLine(Tab_(4) & "<width>" & FormatVal(ME_Data_.LEN2) & "</width>")
            If Trim(ME_Data_.ApexAngle) <> "" Then XML_String.AppendLine(Tab_(4) & "<coneangle>" & FormatVal(ME_Data_.ApexAngle) & "</coneangle>")
            XML_String.AppendLine(Tab_(3) & "</geometry>")

            ' ME_Link and Gruppen_Name_ are read right after this call, so they are expected to
            ' hold this element's results.
            Suche_Verwendung(Trim(ME_Data_.MMID), "", "")
            If ME_Link.Count > 0 Then
                ' Str puts a leading space before positive numbers, so Str(3) gives " 3". Trim
                ' removes it before the value goes into the attribute.
                XML_String.AppendLine(Tab_(3) & "<usedCharacteristics numberOfUsedCharacteristics=" & q & Trim(Str(ME_Link.Count)) & q & ">")
                For Each Merkmal As String In ME_Link
                    XML_String.AppendLine(Tab_(4) & "<ref_characteristic>" & Merkmal & "</ref_characteristic>")
                Next
                XML_String.AppendLine(Tab_(3) & "</usedCharacteristics>")
            End If
            If Gruppen_Name_.Count > 0 Then
                XML_String.AppendLine(Tab_(3) & "<usedGroups numberOfUsedGroups=" & q & Trim(Str(Gruppen_Name_.Count)) & q & ">")
                For Each Gruppe As String In Gruppen_Name_
                    XML_String.AppendLine(Tab_(4) & "<ref_group>" & Gruppe & "</ref_group>")
                Next
                XML_String.AppendLine(Tab_(3) & "</usedGroups>")
            End If

            ' The strategy block is always opened. Its type is written only when Strategie_3 is
            ' set.
            XML_String.AppendLine(Tab_(3) & "<strategy>")
            If Trim(ME_Data_.Strategie_3) <> "" Then
                DataMapping("strategy", Trim(ME_Data_.Strategie_3))
                XML_String.AppendLine(Tab_(4) & "<type>" & LCase(Mapping.Strategy) & "</type>")
            End If
            ' Constructed elements are not probed, so clearance, probing strategy, speed and
            ' approach distances are skipped for them.
            If LCase(Trim(ME_Data_.Technology)) <> "constructed" Then
                XML_String.AppendLine(Tab_(4) & "<clearencegroup>" & ME_Data_.ClearenceGroup & "</clearencegroup>")
                XML_String.AppendLine(Tab_(4) & "<clearencedistance>" & Trim(ME_Data_.SafetyDistance) & "</clearencedistance>")
                If Trim(ME_Data_.AntastStrategie) <> "" Then
                    DataMapping("probingstrategy", Trim(ME_Data_.AntastStrategie))
                    XML_String.AppendLine(Tab_(4) & "<probingstrategy>" & Mapping.probingstrategy & "</probingstrategy>")
                End If
                If Trim(ME_Data_.Geschwindigkeit) <> "" Then XML_String.AppendLine(Tab_(4) & "<speed>" & Trim(ME_Data_.Geschwindigkeit) & "</speed>")
                ' The single BackawayDistance value is written twice, once as prehit and once as
                ' retract.
                If Trim(ME_Data_.BackawayDistance) <> "" Then
                    XML_String.AppendLine(Tab_(4) & "<prehit>" & FormatVal(ME_Data_.BackawayDistance) & "</prehit>")
                    XML_String.AppendLine(Tab_(4) & "<retract>" & FormatVal(ME_Data_.BackawayDistance) & "</retract>")
                End If
            End If
            If Trim(ME_Data_.EvalType) <> "" Then XML_String.AppendLine(Tab_(4) & "<evaluationmethod>" & Trim(ME_Data_.EvalType) & "</evaluationmethod>")
            ' Val returns 0 for "" or text without a leading number. For example, "12" writes 12,
            ' while "" or "abc" writes nothing.
            If Val(ME_Data_.AnzahlPunkte) > 0 Then XML_String.AppendLine(Tab_(4) & "<number_of_points>" & Trim(ME_Data_.AnzahlPunkte) & "</number_of_points>")
            ' An angle range is written only if both values exist and the range is not zero. A
            ' Winkelbereich of "0" suppresses both startangle and anglerange.
            If Trim(ME_Data_.Startwinkel) <> "" AndAlso Trim(ME_Data_.Winkelbereich) <> "" AndAlso Val(ME_Data_.Winkelbereich) <> 0 Then
                XML_String.AppendLine(Tab_(4) & "<startangle>" & FormatVal(ME_Data_.Startwinkel) & "</startangle>")
                XML_String.AppendLine(Tab_(4) & "<anglerange>" & FormatVal(ME_Data_.Winkelbereich) & "</anglerange>")
            End If

            ' The element's stylus system, else the plan's; the calibration data gives its tip.
            Dim TastSystem As String = Trim(ME_Data_.TastSystemName)
            If TastSystem = "" Then TastSystem = Trim(MeasurementPlan.TastSystemName)
            ' Constructed elements get no stylus output, even when a stylus system name is set for
            ' them.
            If TastSystem <> "" AndAlso LCase(Trim(ME_Data_.Technology)) <> "constructed" Then
                XML_String.AppendLine(Tab_(4) & "<stylus_system>" & TastSystem & "</stylus_system>")
                If Trim(ME_Data_.TasterName) <> "" Then XML_String.AppendLine(Tab_(4) & "<stylusname>" & Trim(ME_Data_.TasterName) & "</stylusname>")
                ' The StylusData key joins the system and TasterNummer with an underscore, so
                ' system "S1" and number "3" look up "S1_3". Without a match, only the names are
                ' written.
                If StylusData.ContainsKey(TastSystem & "_" & ME_Data_.TasterNummer) Then
                    With StylusData(TastSystem & "_" & ME_Data_.TasterNummer)
                        XML_String.AppendLine(Tab_(4) & "<stylusvector>" & FormatVal(.VectorX) & "," & FormatVal(.VectorY) & "," & FormatVal(.VectorZ) & "</stylusvector>")
                        XML_String.AppendLine(Tab_(4) & "<stylusinfo>" & FormatVal(.X) & "," & FormatVal(.Y) & "," & FormatVal(.Z) & "," & FormatVal(.R) & "</stylusinfo>")
                    End With
                End If
            End If

            ' The probing points come from the element's own list or from the plan's actuals.
            EinzelP = New List(Of Einzelp_DEF)
            ' Only "element" and "basissystem" load points. Any other SinglePointBasis leaves
            ' EinzelP empty, so no points block is written. The referencesystem attribute repeats
            ' SinglePointBasis as it is spelled.
            Select Case LCase(SinglePointBasis)
                Case "element" : LeseEinzelpunkte(Trim(ME_Data_.MMID))
                Case "basissystem" : LeseEinzelpunkteAusGeoactuals(Trim(ME_Data_.MMID))
            End Select
            If EinzelP.Count > 0 Then
                XML_String.AppendLine(Tab_(4) & "<points numberOfPoints=" & q & Trim(Str(EinzelP.Count)) & q & " referencesystem=" & q & SinglePointBasis & q & ">")
                For Each P As Einzelp_DEF In EinzelP
                    XML_String.AppendLine(Tab_(5) & "<hitpoint>" & "x=" & FormatVal(P.x) & " y=" & FormatVal(P.y) & " z=" & FormatVal(P.Z) & " vx=" & FormatVal(P.VX) & " vy=" & FormatVal(P.VY) & " vz=" & FormatVal(P.VZ) & " r=" & FormatVal(P.TRadius) & "</hitpoint>")
                Next
                XML_String.AppendLine(Tab_(4) & "</points>")
            End If
            ' Strategy and &lt;me&gt; are closed last, after the points, in every successful path.
            XML_String.AppendLine(Tab_(3) & "</strategy>")
            XML_String.AppendLine(Tab_(2) & "</me>")

        Catch ex As Exception
            FatalErrors += 1
            Logfile("", vbCrLf & "Write_ME_Standard:" & vbCrLf & ex.Message & vbCrLf & ex.StackTrace & vbCrLf)
        End Try
    End Sub

    ''' <summary>
    ''' Writes one characteristic (size, distance, form, orientation, ...) as &lt;pmi&gt;: kind and
    ''' axis from the FdtKind mapping of its type, the measured elements (me, me2, csys_me), the
    ''' nominal value and tolerances (or their formulas), and its loop. Tolerances of a
    ''' "minmaxdimension" characteristic are limits, as in the other PMI writers.
    ''' </summary>
    Private Sub Write_PMI_Standard(ByVal PM_Data_ As PM_Data)
        ' As in the element writer, a failure is counted and logged under this method's name, and
        ' the catch writes no closing tag.
        Try
            Dim q As String = _quoteMark
            ' Nominal and tolerances start from the plan. The text "formel" in any of them makes
            ' the writer read the formula file below.
            Dim Soll As String = Trim(PM_Data_.SollWert)
            Dim TolO As String = Trim(PM_Data_.TolO)
            Dim TolU As String = Trim(PM_Data_.TolU)
            Dim Ist As String = ""

            XML_String.AppendLine(Tab_(2) & "<pmi uid=" & q & Trim(PM_Data_.MMID) & q & ">")
            ' One DataMapping call on TolArt_OM supplies both fdtkind and dimensiontype.
            DataMapping("fdtkind", Trim(PM_Data_.TolArt_OM))
            XML_String.AppendLine(Tab_(3) & "<fdtkind>" & Mapping.fdtkind & "</fdtkind>")
            XML_String.AppendLine(Tab_(3) & "<dimensiontype>" & Mapping.dimensiontype & "</dimensiontype>")
            If Trim(PM_Data_.ToleranceZone) <> "" Then
                DataMapping("tolerancezone", PM_Data_.ToleranceZone)
                XML_String.AppendLine(Tab_(3) & "<tolerancezone>" & Mapping.ToleranceZone & "</tolerancezone>")
            End If
            If Trim(PM_Data_.EvalType) <> "" Then XML_String.AppendLine(Tab_(3) & "<evaluationmethod>" & Trim(PM_Data_.EvalType) & "</evaluationmethod>")

            ' The reference element is RefA, or else RefMMNR from SatzNr_PM. The caller has
            ' already checked that the SatzNr_PM entry exists.
            Dim RefME As String = Trim(PM_Data_.RefA)
            If RefME = "" Then RefME = Trim(SatzNr_PM(PM_Data_.MMID).RefMMNR)
            If RefME <> "" Then
                XML_String.AppendLine(Tab_(3) & "<me>" & RefME & "</me>")
                ' csys_me is written only when Suche_Bezug returns text for the reference element.
                Dim csys_me As String = Trim(Suche_Bezug(RefME))
                If csys_me <> "" Then XML_String.AppendLine(Tab_(3) & "<csys_me>" & csys_me & "</csys_me>")
            End If
            If Trim(PM_Data_.RefB) <> "" Then XML_String.AppendLine(Tab_(3) & "<me2>" & Trim(PM_Data_.RefB) & "</me2>")

            If LCase(Soll) = "formel" Or LCase(TolO) = "formel" Or LCase(TolU) = "formel" Then
                ' Lese_Formeln fills Formel_Art, Formel_Wert and Formel_Text, which are read here
                ' as parallel lists by the same index.
                Lese_Formeln(Trim(PM_Data_.MMID))
                For i As Integer = 0 To Formel_Art.Count - 1
                    Select Case Trim(LCase(Formel_Art(i)))
                        Case "lowertol" : TolU = Formel_Wert(i) : Formula.LowerTol = Formel_Text(i)
                        Case "uppertol" : TolO = Formel_Wert(i) : Formula.UpperTol = Formel_Text(i)
                        Case "nominal" : Soll = Formel_Wert(i) : Formula.Nominal = Formel_Text(i)
                        Case "actual" : Ist = Formel_Wert(i) : Formula.Actual = Formel_Text(i)
                    End Select
                Next
                ' If no nominal formula replaced "formel", the nominal becomes "0.000". Ist starts
                ' empty, so it changes only when an actual formula's value is itself "formel".
                If Trim(LCase(Soll)) = "formel" Then Soll = "0.000"
                If Trim(LCase(Ist)) = "formel" Then Ist = "0.000"
            End If

            XML_String.AppendLine(Tab_(3) & "<value>" & FormatVal(Soll) & "</value>")
            If Trim(Formula.Nominal) <> "" Then XML_String.AppendLine(Tab_(3) & "<value_formula>" & Formula.Nominal & "</value_formula>")
            Dim Oben As String = "uppertol"
            Dim Unten As String = "lowertol"
            ' Quality is lowercased but not trimmed before the comparison. A match renames the
            ' tolerance tags to specification limits.
            If LCase(PM_Data_.Quality) = "minmaxdimension" Then
                Oben = "upper_specification_limit"
                Unten = "lower_specification_limit"
            End If
            ' "-" marks a side without tolerance, which is left out.
            If TolO <> "-" Then XML_String.AppendLine(Tab_(3) & "<" & Oben & ">" & FormatVal(TolO) & "</" & Oben & ">")
            ' A tolerance formula is written even when its tolerance value is "-". For example,
            ' TolO "-" with an UpperTol formula gives only uppertol_formula.
            If Trim(Formula.UpperTol) <> "" Then XML_String.AppendLine(Tab_(3) & "<" & Oben & "_formula>" & Formula.UpperTol & "</" & Oben & "_formula>")
            If TolU <> "-" Then XML_String.AppendLine(Tab_(3) & "<" & Unten & ">" & FormatVal(TolU) & "</" & Unten & ">")
            If Trim(Formula.LowerTol) <> "" Then XML_String.AppendLine(Tab_(3) & "<" & Unten & "_formula>" & Formula.LowerTol & "</" & Unten & "_formula>")
            ' Ist is set only from an "actual" formula, so characteristics without formulas write
            ' no actual.
            If Trim(Ist) <> "" Then XML_String.AppendLine(Tab_(3) & "<actual>" & FormatVal(Ist) & "</actual>")
            If Trim(Formula.Actual) <> "" Then XML_String.AppendLine(Tab_(3) & "<actual_formula>" & Formula.Actual & "</actual_formula>")

            ' Loop data is written after all values and before the &lt;pmi&gt; element is closed.
            Write_LoopData(PM_Data_)
            XML_String.AppendLine(Tab_(2) & "</pmi>")

        Catch ex As Exception
            FatalErrors += 1
            Logfile("", vbCrLf & "Write_PMI_Standard:" & vbCrLf & ex.Message & vbCrLf & ex.StackTrace & vbCrLf)
        End Try
    End Sub

End Class
