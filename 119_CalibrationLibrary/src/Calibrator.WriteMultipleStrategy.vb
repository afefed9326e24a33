' Turns a measurement element's path segments into a defined_paths block and appends it to the
' class's shared XML_String buffer. For each segment it writes a type tag, then either clearance
' settings or geometry, stylus, probing and density tags, and then the stored hit points of that
' segment. The points come from the class-level EinzelP list, sliced by the start and end numbers
' that EinzelPSeqment holds under the segment's ActualsID. Annulus and surface-line segments also
' read MultiStrategy at the same index as the segment. Any exception is counted in FatalErrors and
' logged rather than passed to the caller.
Imports System.Math
Imports System.IO

Partial Public Class Calibrator


    ''' <summary>
    ''' Appends one defined_path element per entry of ME_Data_.Segments, in list order, wrapped in a
    ''' defined_paths element whose numberOfPaths attribute is the segment count. Nothing is
    ''' appended for an element with no segments. Output goes straight into XML_String, so the
    ''' caller decides where in the document this block lands by when it calls this method.
    ''' </summary>
    Private Sub WriteMultipleStrategy(ByVal ME_Data_ As ME_Data)
        Dim Strats_Def As New Segments_DEF
        ' Declared outside the segment loop on purpose: grouped circle sections carry pstart from
        ' one segment to the next to continue reading where the previous segment stopped.
        Dim pstart, pende As Integer
        Dim ZDummy As String
        pstart = 0
        pende = 0
        ' Remembers the PathGroup value of the last grouped circle section. Starting at -1 makes
        ' the first grouped segment reset pstart, unless its own group value is also -1.
        Dim AlterKnotenZaehler As Integer = -1

        Try
            ' ZDummy is cleared only here, not per segment, so a segment whose type matches none
            ' of the cases below reuses the previous segment's type name, or an empty type for the
            ' first segment.
            ZDummy = ""
            If (ME_Data_.Segments.Count > 0) Then
                ' Called once per element with the trimmed MMID, before any segment is written.
                ' The point blocks further down read the class-level EinzelP and EinzelPSeqment
                ' collections, so this call has to come first.
                Call LeseEinzelpunkteAusGeoactuals(Trim(ME_Data_.MMID))
                XML_String.AppendLine(Tab_(4) & "<defined_paths numberOfPaths=" & _quoteMark & ME_Data_.Segments.Count & _quoteMark & ">")
                For i As Integer = 0 To ME_Data_.Segments.Count - 1
                    Strats_Def = ME_Data_.Segments.Item(i)

                    ' Maps the input type to the tag name used in the XML. Matching is
                    ' case-insensitive through LCase, so "Helix" and "HELIX" both give "helix";
                    ' "annulusarea" is written as circle_on_plane.
                    Select Case LCase(Strats_Def.Type)
                        Case "clearancedata"
                            ZDummy = "clearance_data"
                        Case "pointset"
                            ZDummy = "point_set"
                        Case "singlepoint"
                            ZDummy = "singlepoints"
                        Case "circlesection"
                            ZDummy = "circlesection"
                        Case "helix"
                            ZDummy = "helix"
                        Case "annulusarea"
                            ZDummy = "circle_on_plane"
                        Case "surfaceline"
                            ZDummy = "surface_line"
                    End Select
                    XML_String.AppendLine(Tab_(5) & "<defined_path" & ">")

                    XML_String.AppendLine(Tab_(6) & "<type>" & ZDummy & "</type>")
                    ' Clearance data segments get only clearance, approach and stylus system tags
                    ' and no point block. Every other type takes the Case Else branch, which adds
                    ' geometry, stylus, probing, density and point data.
                    Select Case LCase(Strats_Def.Type)
                        Case "clearancedata"
                            ' Empty or blank values are skipped rather than written as empty tags;
                            ' the same test guards most optional tags below.
                            If Microsoft.VisualBasic.Trim(Strats_Def.SafetyGroup) <> "" Then XML_String.AppendLine(Tab_(6) & "<clearencegroup>" & Microsoft.VisualBasic.Trim(Strats_Def.SafetyGroup) & "</clearencegroup>")
                            ' With no segment distance, the plan-wide StandardSicherheitsAbstand
                            ' is written instead, so a clearance segment always gets a
                            ' clearencedistance tag.
                            If Microsoft.VisualBasic.Trim(Strats_Def.SafetyDistance) <> "" Then
                                XML_String.AppendLine(Tab_(6) & "<clearencedistance>" & FormatVal(Microsoft.VisualBasic.Trim(Strats_Def.SafetyDistance)) & "</clearencedistance>")
                            Else
                                XML_String.AppendLine(Tab_(6) & "<clearencedistance>" & FormatVal(Microsoft.VisualBasic.Trim(MeasurementPlan.StandardSicherheitsAbstand)) & "</clearencedistance>")
                            End If

                            ' One BackAwayDistance value feeds both prehit and retract, so the two
                            ' tags always carry the same number.
                            If Microsoft.VisualBasic.Trim(Strats_Def.BackAwayDistance) <> "" Then
                                XML_String.AppendLine(Tab_(6) & "<prehit>" & FormatVal(Strats_Def.BackAwayDistance) & "</prehit>")
                                XML_String.AppendLine(Tab_(6) & "<retract>" & FormatVal(Strats_Def.BackAwayDistance) & "</retract>")
                            End If
                            ' A stylus system name of "()" is treated like an empty one and
                            ' produces no tag.
                            If Microsoft.VisualBasic.Trim(Strats_Def.TastsystemName) <> "" And Microsoft.VisualBasic.Trim(Strats_Def.TastsystemName) <> "()" Then XML_String.AppendLine(Tab_(6) & "<stylus_system>" & Microsoft.VisualBasic.Trim(Strats_Def.TastsystemName) & "</stylus_system>")
                        Case Else
                            ' Helix segments get rotation, level and pitch tags; all other
                            ' non-clearance types get a level height instead.
                            Select Case LCase(Strats_Def.Type)
                                Case "helix"
                                    ' Format with "0.0" rounds to one decimal, so 2.46 rotations
                                    ' are written as 2.5.
                                    If Trim(Strats_Def.NumberOfRotations) <> "" Then XML_String.AppendLine(Tab_(6) & "<numberofrotations>" & Format(Val(Strats_Def.NumberOfRotations), "0.0").Replace(",", ".") & "</numberofrotations>")
                                    ' Derived, not read: the point count divided by the rotation
                                    ' count, with one decimal. The comma is replaced so the XML
                                    ' always uses a period. Example: 36 points over 2.5 rotations
                                    ' gives "14.4". No value is derived for an empty or zero
                                    ' rotation count.
                                    If Val(Strats_Def.NumberOfRotations) <> 0 Then Strats_Def.HitsPerRotation = Format(Val(Strats_Def.AnzahlPunkte) / Val(Strats_Def.NumberOfRotations), "0.0").Replace(",", ".") 'Punkte pro Umdrehung berechnen
                                    ' When the rotation count is empty or zero, HitsPerRotation
                                    ' keeps whatever value the segment already had, and the tag is
                                    ' written only if that value is not blank.
                                    If Trim(Strats_Def.HitsPerRotation) <> "" Then XML_String.AppendLine(Tab_(6) & "<hitsperrotation>" & Strats_Def.HitsPerRotation & "</hitsperrotation>")
                                    If Trim(Strats_Def.DirectionOfRotation) <> "" Then XML_String.AppendLine(Tab_(6) & "<direction_of_rotation>" & Strats_Def.DirectionOfRotation & "</direction_of_rotation>")
                                    If Trim(Strats_Def.StartLevel) <> "" Then XML_String.AppendLine(Tab_(6) & "<startlevel>" & FormatVal(Strats_Def.StartLevel) & "</startlevel>")
                                    Dim Pitch$ = ""
                                    If Trim(Strats_Def.StartLevel) <> "" And Trim(Strats_Def.EndLevel) <> "" And Val(Strats_Def.NumberOfRotations) <> 0 Then
                                        ' Rise per rotation. Example: levels 0 and 10 over 2
                                        ' rotations give 5. Pitch stays empty, and no tag is
                                        ' written, unless both levels and a nonzero rotation
                                        ' count are given.
                                        Pitch = (Val(Strats_Def.EndLevel) - Val(Strats_Def.StartLevel)) / Val(Strats_Def.NumberOfRotations)
                                    End If
                                    If Microsoft.VisualBasic.Trim(Pitch) <> "" Then XML_String.AppendLine(Tab_(6) & "<pitch>" & FormatVal(Pitch) & "</pitch>")
                                    ' Angles are trimmed here for helix segments, while the
                                    ' non-helix branch writes them as stored.
                                    If Microsoft.VisualBasic.Trim(Strats_Def.StartAngle) <> "" Then XML_String.AppendLine(Tab_(6) & "<startangle>" & Microsoft.VisualBasic.Trim(Strats_Def.StartAngle) & "</startangle>")
                                    If Microsoft.VisualBasic.Trim(Strats_Def.AngleRange) <> "" Then XML_String.AppendLine(Tab_(6) & "<anglerange>" & Microsoft.VisualBasic.Trim(Strats_Def.AngleRange) & "</anglerange>")
                                Case Else 'Nicht Helix
                                    ' The measuring height is passed through FormatVal before
                                    ' writing, unlike the angle values below it.
                                    If Microsoft.VisualBasic.Trim(Strats_Def.MeasuringHeight) <> "" Then XML_String.AppendLine(Tab_(6) & "<levelheight>" & FormatVal(Strats_Def.MeasuringHeight) & "</levelheight>")
                                    If Microsoft.VisualBasic.Trim(Strats_Def.StartAngle) <> "" Then XML_String.AppendLine(Tab_(6) & "<startangle>" & Strats_Def.StartAngle & "</startangle>")
                                    If Microsoft.VisualBasic.Trim(Strats_Def.AngleRange) <> "" Then XML_String.AppendLine(Tab_(6) & "<anglerange>" & Strats_Def.AngleRange & "</anglerange>")
                            End Select

                            ' For recall strategies no stylus tags are written at all; every other
                            ' Strategie_3 value, including empty, writes them.
                            Select Case LCase(Microsoft.VisualBasic.Trim(ME_Data_.Strategie_3))
                                Case "recallpoints", "recall"
                                Case Else
                                    If Microsoft.VisualBasic.Trim(Strats_Def.TastsystemName) <> "" And Microsoft.VisualBasic.Trim(Strats_Def.TastsystemName) <> "()" Then XML_String.AppendLine(Tab_(6) & "<stylus_system>" & Microsoft.VisualBasic.Trim(Strats_Def.TastsystemName) & "</stylus_system>")
                                    If Microsoft.VisualBasic.Trim(Strats_Def.TasterNummer) <> "" And Microsoft.VisualBasic.Trim(Strats_Def.TasterNummer) <> "()" Then XML_String.AppendLine(Tab_(6) & "<stylusnumber>" & Microsoft.VisualBasic.Trim(Strats_Def.TasterNummer) & "</stylusnumber>")

                                    If Microsoft.VisualBasic.Trim(Strats_Def.TasterName) <> "" And Microsoft.VisualBasic.Trim(Strats_Def.TasterName) <> "()" Then XML_String.AppendLine(Tab_(6) & "<stylusname>" & Microsoft.VisualBasic.Trim(Strats_Def.TasterName) & "</stylusname>")
                                    ' Stylus data is looked up by system name and stylus number
                                    ' joined with an underscore, for example system "S1" with
                                    ' stylus "3" gives the key "S1_3". Without a matching entry
                                    ' the vector and info tags are left out.
                                    If StylusData.ContainsKey(Strats_Def.TastsystemName & "_" & Strats_Def.TasterNummer) Then
                                        ' The vector is written as three comma-separated values X,
                                        ' Y, Z. Segments.Item(i) is the same object as Strats_Def,
                                        ' so all three parts come from one stylus entry.
                                        XML_String.AppendLine(Tab_(6) & "<stylusvector>" & FormatVal(StylusData(Strats_Def.TastsystemName & "_" & Strats_Def.TasterNummer).VectorX) & "," & FormatVal(StylusData(ME_Data_.Segments.Item(i).TastsystemName & "_" & ME_Data_.Segments.Item(i).TasterNummer).VectorY) & "," & FormatVal(StylusData(ME_Data_.Segments.Item(i).TastsystemName & "_" & ME_Data_.Segments.Item(i).TasterNummer).VectorZ) & "</stylusvector>")
                                    End If
                                    If StylusData.ContainsKey(Strats_Def.TastsystemName & "_" & Strats_Def.TasterNummer) Then
                                        ' Writes the stylus position and radius as four
                                        ' comma-separated values in the order X, Y, Z, R.
                                        XML_String.AppendLine(Tab_(6) & "<stylusinfo>" & FormatVal(StylusData(Strats_Def.TastsystemName & "_" & Strats_Def.TasterNummer).X) & "," & FormatVal(StylusData(Strats_Def.TastsystemName & "_" & Strats_Def.TasterNummer).Y) & "," & FormatVal(StylusData(Strats_Def.TastsystemName & "_" & Strats_Def.TasterNummer).Z) & "," & FormatVal(StylusData(Strats_Def.TastsystemName & "_" & Strats_Def.TasterNummer).R) & "</stylusinfo>")
                                    End If


                                    ' The angle pair is written only when both A and B are
                                    ' present, joined by a comma.
                                    If Microsoft.VisualBasic.Trim(Strats_Def.TasterAngleA) <> "" And Microsoft.VisualBasic.Trim(Strats_Def.TasterAngleB) <> "" Then XML_String.AppendLine(Tab_(6) & "<stylus_caa_angle>" & Microsoft.VisualBasic.Trim(Strats_Def.TasterAngleA) & "," & Microsoft.VisualBasic.Trim(Strats_Def.TasterAngleB) & "</stylus_caa_angle>")
                            End Select
                            ' DataMapping is called with the raw strategy, and the tag then reads
                            ' Mapping.probingstrategy, so the call has to come before the append.
                            If Trim(Strats_Def.AntastStrategie) <> "" Then
                                Call DataMapping("probingstrategy", Strats_Def.AntastStrategie)
                                XML_String.AppendLine(Tab_(6) & "<probingstrategy>" & Mapping.probingstrategy & "</probingstrategy>")
                            End If
                            If Microsoft.VisualBasic.Trim(Strats_Def.Speed) <> "" Then XML_String.AppendLine(Tab_(6) & "<speed>" & Microsoft.VisualBasic.Trim(Strats_Def.Speed) & "</speed>")
                            If Microsoft.VisualBasic.Trim(Strats_Def.PathGroup) <> "" Then XML_String.AppendLine(Tab_(6) & "<path_group>" & Strats_Def.PathGroup & "</path_group>")

                            If Microsoft.VisualBasic.Trim(Strats_Def.AnzahlPunkte) <> "" Then
                                ' The density tag is left out when the element's Strategie_3 is
                                ' singlepoints, and also when the segment has no point count.
                                If LCase(Microsoft.VisualBasic.Trim(ME_Data_.Strategie_3)) <> "singlepoints" Then 'Bei Singlepoint keine Dichte schreiben
                                    Select Case LCase(Strats_Def.AntastStrategie)
                                        Case "scanning"
                                            ' Only the step mode produces a density. An empty mode
                                            ' and numbersofpoints write nothing.
                                            Select Case LCase(Strats_Def.ScanMode)
                                                Case ""
                                                Case "numbersofpoints"
                                                Case "step"
                                                    ' The check rules out division by zero and negative
                                                    ' steps. A step of 0.5 mm gives 1 / 0.5 = 2 points
                                                    ' per mm.
                                                    If Val(Strats_Def.Schrittweite) > 0 Then
                                                        Dim Dummy As String = FormatVal(Str(1 / Val(Strats_Def.Schrittweite)))
                                                        ' All three branches write the same tag from the
                                                        ' same value, so the density is written for any
                                                        ' Strategie value.
                                                        Select Case LCase(Strats_Def.Strategie)
                                                            Case "polyline"
                                                                XML_String.AppendLine(Tab_(6) & "<point_density_per_mm>" & FormatVal(Dummy) & "</point_density_per_mm>")
                                                            Case "line"
                                                                XML_String.AppendLine(Tab_(6) & "<point_density_per_mm>" & FormatVal(Dummy) & "</point_density_per_mm>")
                                                            Case Else
                                                                XML_String.AppendLine(Tab_(6) & "<point_density_per_mm>" & FormatVal(Dummy) & "</point_density_per_mm>")
                                                        End Select
                                                    End If
                                            End Select
                                        Case Else
                                    End Select
                                End If
                            End If


                            ' Writes the stored hit points of the segment. StartNumber and
                            ' EndNumber from EinzelPSeqment are one-based and inclusive, and 1 is
                            ' subtracted to index EinzelP from zero.
                            Select Case LCase(Strats_Def.Type)
                                Case "pointset"
                                    If EinzelPSeqment.Count > 0 Then

                                        XML_String.AppendLine(Tab_(6) & "<points numberOfPoints=" & _quoteMark & EinzelPSeqment.Item(Strats_Def.ActualsID).PointCount & _quoteMark & " referencesystem=" & _quoteMark & SinglePointBasis & _quoteMark & ">")
                                        ' Example: StartNumber 5 and EndNumber 8 give j = 4 to 7,
                                        ' which is four hit points.
                                        pstart = Val(EinzelPSeqment.Item(Strats_Def.ActualsID).StartNumber) - 1
                                        pende = Val(EinzelPSeqment.Item(Strats_Def.ActualsID).EndNumber) - 1
                                        For j As Integer = pstart To pende
                                            ' Indices past the end of EinzelP are skipped without
                                            ' error, so fewer hitpoint lines than the
                                            ' numberOfPoints attribute claims can be written.
                                            If EinzelP.Count >= j + 1 Then
                                                ' Each hit point is one line holding position,
                                                ' normal vector and radius as x=, y=, z=, vx=, vy=,
                                                ' vz= and r= pairs inside the element text.
                                                XML_String.AppendLine(Tab_(7) & "<hitpoint>" & "x=" & FormatVal(EinzelP.Item(j).x) & " y=" & FormatVal(EinzelP.Item(j).y) & " z=" & FormatVal(EinzelP.Item(j).Z) & " vx=" & FormatVal(EinzelP.Item(j).VX) & " vy=" & FormatVal(EinzelP.Item(j).VY) & " vz=" & FormatVal(EinzelP.Item(j).VZ) & " r=" & FormatVal(EinzelP.Item(j).TRadius) & "</hitpoint>")
                                            End If
                                        Next

                                        XML_String.AppendLine(Tab_(6) & "</points>")
                                    End If
                                Case "singlepoint"
                                    ' Single points use the same slicing and hitpoint format as
                                    ' point sets.
                                    If EinzelPSeqment.Count > 0 Then

                                        XML_String.AppendLine(Tab_(6) & "<points numberOfPoints=" & _quoteMark & EinzelPSeqment.Item(Strats_Def.ActualsID).PointCount & _quoteMark & " referencesystem=" & _quoteMark & SinglePointBasis & _quoteMark & ">")
                                        pstart = Val(EinzelPSeqment.Item(Strats_Def.ActualsID).StartNumber) - 1
                                        pende = Val(EinzelPSeqment.Item(Strats_Def.ActualsID).EndNumber) - 1
                                        For j As Integer = pstart To pende
                                            If EinzelP.Count >= j + 1 Then
                                                XML_String.AppendLine(Tab_(7) & "<hitpoint>" & "x=" & FormatVal(EinzelP.Item(j).x) & " y=" & FormatVal(EinzelP.Item(j).y) & " z=" & FormatVal(EinzelP.Item(j).Z) & " vx=" & FormatVal(EinzelP.Item(j).VX) & " vy=" & FormatVal(EinzelP.Item(j).VY) & " vz=" & FormatVal(EinzelP.Item(j).VZ) & " r=" & FormatVal(EinzelP.Item(j).TRadius) & "</hitpoint>")
                                            End If
                                        Next
                                        XML_String.AppendLine(Tab_(6) & "</points>")
                                    End If
                                Case "annulusarea"
                                    If EinzelPSeqment.Count > 0 Then

                                        ' Centre, diameter and angles are taken from MultiStrategy
                                        ' at the segment's index i, so MultiStrategy has to hold
                                        ' its entries in the same order as ME_Data_.Segments.
                                        XML_String.AppendLine(Tab_(5) & "<points numberOfPoints=" & _quoteMark & EinzelPSeqment.Item(Strats_Def.ActualsID).PointCount & _quoteMark & " type=" & _quoteMark & "circle_on_plane" & _quoteMark & " referencesystem=" & _quoteMark & SinglePointBasis & _quoteMark & " center=" & _quoteMark & MultiStrategy(i).KreisringX & "," & MultiStrategy(i).KreisringY & "," & MultiStrategy(i).KreisringZ & _quoteMark & " diameter=" & _quoteMark & MultiStrategy(i).KreisringD & _quoteMark & " start_angle=" & _quoteMark & MultiStrategy(i).Startwinkel & _quoteMark & " angle_range=" & _quoteMark & MultiStrategy(i).Winkelbereich & _quoteMark & ">")
                                        pstart = Val(EinzelPSeqment.Item(Strats_Def.ActualsID).StartNumber) - 1
                                        pende = Val(EinzelPSeqment.Item(Strats_Def.ActualsID).EndNumber) - 1
                                        For j As Integer = pstart To pende
                                            If EinzelP.Count >= j + 1 Then
                                                XML_String.AppendLine(Tab_(7) & "<hitpoint>" & "x=" & FormatVal(EinzelP.Item(j).x) & " y=" & FormatVal(EinzelP.Item(j).y) & " z=" & FormatVal(EinzelP.Item(j).Z) & " vx=" & FormatVal(EinzelP.Item(j).VX) & " vy=" & FormatVal(EinzelP.Item(j).VY) & " vz=" & FormatVal(EinzelP.Item(j).VZ) & " r=" & FormatVal(EinzelP.Item(j).TRadius) & "</hitpoint>")
                                            End If
                                        Next
                                        XML_String.AppendLine(Tab_(6) & "</points>")
                                    End If
                                Case "surfaceline"
                                    If EinzelPSeqment.Count > 0 Then
                                        ' Surface lines open a path element instead of points,
                                        ' with start and target heights from MultiStrategy(i), and
                                        ' are closed with a matching path end tag.
                                        XML_String.AppendLine(Tab_(5) & "<path numberOfPoints=" & _quoteMark & EinzelPSeqment.Item(Strats_Def.ActualsID).PointCount & _quoteMark & " type=" & _quoteMark & "surface_line" & _quoteMark & " referencesystem=" & _quoteMark & SinglePointBasis & _quoteMark & " start_height=" & _quoteMark & MultiStrategy(i).StartHoehe & _quoteMark & " target_height=" & _quoteMark & MultiStrategy(i).ZielHoehe & _quoteMark & ">")
                                        pstart = Val(EinzelPSeqment.Item(Strats_Def.ActualsID).StartNumber) - 1
                                        pende = Val(EinzelPSeqment.Item(Strats_Def.ActualsID).EndNumber) - 1
                                        For j As Integer = pstart To pende
                                            If EinzelP.Count >= j + 1 Then
                                                XML_String.AppendLine(Tab_(7) & "<hitpoint>" & "x=" & FormatVal(EinzelP.Item(j).x) & " y=" & FormatVal(EinzelP.Item(j).y) & " z=" & FormatVal(EinzelP.Item(j).Z) & " vx=" & FormatVal(EinzelP.Item(j).VX) & " vy=" & FormatVal(EinzelP.Item(j).VY) & " vz=" & FormatVal(EinzelP.Item(j).VZ) & " r=" & FormatVal(EinzelP.Item(j).TRadius) & "</hitpoint>")
                                            End If
                                        Next
                                        XML_String.AppendLine(Tab_(6) & "</path>")
                                    End If
                                Case "circlesection"
                                    If EinzelPSeqment.Count > 0 Then
                                        ' Without a path group, the segment gets its own start and
                                        ' end numbers. With a path group, numberOfPoints comes
                                        ' from AnzahlPunkte, and the points are cut from a range
                                        ' shared by the group's segments.
                                        If Strats_Def.PathGroup = "" Then
                                            XML_String.AppendLine(Tab_(6) & "<points numberOfPoints=" & _quoteMark & EinzelPSeqment.Item(Strats_Def.ActualsID).PointCount & _quoteMark & " referencesystem=" & _quoteMark & SinglePointBasis & _quoteMark & ">")
                                        Else
                                            XML_String.AppendLine(Tab_(6) & "<points numberOfPoints=" & _quoteMark & Strats_Def.AnzahlPunkte & _quoteMark & " referencesystem=" & _quoteMark & SinglePointBasis & _quoteMark & ">")
                                        End If
                                        If Strats_Def.PathGroup = "" Then
                                            pstart = Val(EinzelPSeqment.Item(Strats_Def.ActualsID).StartNumber) - 1
                                            pende = Val(EinzelPSeqment.Item(Strats_Def.ActualsID).EndNumber) - 1
                                        Else
                                            ' A new group value restarts at that segment's
                                            ' StartNumber. Segments that follow with the same
                                            ' value continue from pstart. Example: group "2",
                                            ' start 1, 10 points gives j = 0 to 9, and the next
                                            ' group-2 segment with 10 points reads j = 10 to 19.
                                            If Val(Strats_Def.PathGroup) <> AlterKnotenZaehler Then
                                                pstart = Val(EinzelPSeqment.Item(Strats_Def.ActualsID).StartNumber) - 1
                                                AlterKnotenZaehler = Val(Strats_Def.PathGroup)
                                            End If
                                            ' The end index is start plus point count minus one,
                                            ' so 10 points from index 10 end at index 19.
                                            pende = pstart + Val(Strats_Def.AnzahlPunkte) - 1
                                        End If

                                        For j As Integer = pstart To pende
                                            If EinzelP.Count >= j + 1 Then
                                                XML_String.AppendLine(Tab_(7) & "<hitpoint>" & "x=" & FormatVal(EinzelP.Item(j).x) & " y=" & FormatVal(EinzelP.Item(j).y) & " z=" & FormatVal(EinzelP.Item(j).Z) & " vx=" & FormatVal(EinzelP.Item(j).VX) & " vy=" & FormatVal(EinzelP.Item(j).VY) & " vz=" & FormatVal(EinzelP.Item(j).VZ) & " r=" & FormatVal(EinzelP.Item(j).TRadius) & "</hitpoint>")
                                            End If
                                        Next
                                        ' Moves pstart past the points just written, so the next
                                        ' segment of the same group starts right after them. This
                                        ' relies on pstart surviving the loop iteration.
                                        If Strats_Def.PathGroup <> "" Then
                                            pstart = pstart + Val(Strats_Def.AnzahlPunkte)
                                        End If

                                        XML_String.AppendLine(Tab_(6) & "</points>")
                                    End If
                                Case "helix"
                                    ' Helix segments use the plain start/end slicing, whatever
                                    ' path group they belong to.
                                    If EinzelPSeqment.Count > 0 Then

                                        XML_String.AppendLine(Tab_(6) & "<points numberOfPoints=" & _quoteMark & EinzelPSeqment.Item(Strats_Def.ActualsID).PointCount & _quoteMark & " referencesystem=" & _quoteMark & SinglePointBasis & _quoteMark & ">")
                                        pstart = Val(EinzelPSeqment.Item(Strats_Def.ActualsID).StartNumber) - 1
                                        pende = Val(EinzelPSeqment.Item(Strats_Def.ActualsID).EndNumber) - 1
                                        For j As Integer = pstart To pende
                                            If EinzelP.Count >= j + 1 Then
                                                XML_String.AppendLine(Tab_(7) & "<hitpoint>" & "x=" & FormatVal(EinzelP.Item(j).x) & " y=" & FormatVal(EinzelP.Item(j).y) & " z=" & FormatVal(EinzelP.Item(j).Z) & " vx=" & FormatVal(EinzelP.Item(j).VX) & " vy=" & FormatVal(EinzelP.Item(j).VY) & " vz=" & FormatVal(EinzelP.Item(j).VZ) & " r=" & FormatVal(EinzelP.Item(j).TRadius) & "</hitpoint>")
                                            End If
                                        Next
                                        XML_String.AppendLine(Tab_(6) & "</points>")
                                    End If
                            End Select
                    End Select

                    ' Every segment is closed here, including clearance segments and types that
                    ' matched no case.
                    XML_String.AppendLine(Tab_(5) & "</defined_path>")

                Next
                XML_String.AppendLine(Tab_(4) & "</defined_paths>")
            End If

        Catch ex As Exception
            ' The error is counted and logged with the element's MMID, the exception message and
            ' the stack trace. Lines appended before the failure stay in XML_String, so the
            ' defined_paths block can be left without its closing tags.
            FatalErrors += 1
            Call Logfile("", vbCrLf & LangString(119) & ": " & Microsoft.VisualBasic.Trim(ME_Data_.MMID) & vbCrLf & LangString(120) & vbCrLf & ex.Message & vbCrLf & ex.StackTrace & vbCrLf)
        End Try
    End Sub

End Class
