' Appends one coordinate system to the shared XML_String builder as a csys element. It writes the
' header and alignment features first, then a best_fit block chosen by the system type. Next come
' the transformation steps ordered by their parsed step number, an optional planar rotation step
' numbered after them, and the nominal origin and axis vectors. Several shared objects are filled
' by one call and read by the next, so the call order matters: Suche_RPS_Daten before
' ReferencePoints, DataMapping before Mapping, each SonderZeileInit before SonderZeile, and
' SucheKSIstdaten before SucheKSIstdaten_.
Option Strict Off
Option Explicit On
Imports System.Math

Partial Public Class Calibrator

  ''' <summary>
  ''' Everything runs inside one Try, and nothing is rolled back, so whatever was appended to
  ''' XML_String before an exception stays there. KS_.Bezug is overwritten with nil for a base
  ''' system before recall_csy is written.
  ''' </summary>
  Private Sub Write_KS(ByVal KS_ As KS_Data)
    '++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
    'Schreibt Koordinatensystem
    '++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++

    Try

      ' Stays empty for types not listed in the first Select below; the second Select has no case
      ' for those types, so an empty tag name is never written.
      Dim kennzeichen As String = ""
      ' items is replaced by a fresh array of four, three or five slots before each use below, so
      ' this 101-slot size only matters until then.
      Dim items(100) As String
      Dim namesel(100) As String
      Dim Versatzaktiv(100) As String
      Dim Versatzx(100) As String
      Dim Versatzy(100) As String
      Dim Versatzz(100) As String

      ' The name attribute is the MMNR passed through ReplaceLanreFenSpecialcharacters and wrapped
      ' in _quoteMark. The element stays open until the closing csys tag near the end of the
      ' method.
      XML_String.AppendLine(Funktionen.Tab_(2) & "<csys" & " name=" & _quoteMark & ReplaceLanreFenSpecialcharacters(KS_.MMNR) & _quoteMark & " >")

      ' Merkmal is trimmed and lowercased, so " BasisSystem " also matches. The shared
      ' FoundBasissystem flag is only ever set to True here, never cleared.
      If Trim(LCase(Trim(KS_.Merkmal))) = "basissystem" Then
        FoundBasissystem = True
        KS_.Bezug = "nil"
      End If

      XML_String.AppendLine(Funktionen.Tab_(3) & "<csystype>" & Trim(KS_.Merkmal) & "</csystype>")
      XML_String.AppendLine(Funktionen.Tab_(3) & "<recall_csy>" & Trim(KS_.Bezug) & "</recall_csy>")
      ' bs_name is only written for systems whose reference is the base system, using the shared
      ' BasisSystemName.
      If LCase(KS_.Bezug) = "basissystem" Then
        XML_String.AppendLine(Funktionen.Tab_(3) & "<bs_name>" & Trim(BasisSystemName) & "</bs_name>")
      End If

      ' reset_basesystem appears only in the base system's own element, taking its value from
      ' MeasurementPlan.
      If Trim(LCase(Trim(KS_.Merkmal))) = "basissystem" Then
        XML_String.AppendLine(Funktionen.Tab_(3) & "<reset_basesystem>" & MeasurementPlan.ResetBaseSystemCNC & "</reset_basesystem>")
      End If

      XML_String.AppendLine(Funktionen.Tab_(3) & "<runmode_man>" & Trim(KS_.RunModeMAN) & "</runmode_man>")
      XML_String.AppendLine(Funktionen.Tab_(3) & "<runmode_cnc>" & Trim(KS_.RunModeCNC) & "</runmode_cnc>")

      ' Each optional feature is written only when its name is non-blank, and the matching axis
      ' element is written with it even if the axis text is blank.
      If Trim(KS_.Prim) <> "" Then
        XML_String.AppendLine(Funktionen.Tab_(3) & "<spatial_rotation_feature>" & Trim(KS_.Prim) & "</spatial_rotation_feature>")
        XML_String.AppendLine(Funktionen.Tab_(3) & "<spatial_axis>" & Trim(KS_.Achse1) & "</spatial_axis>")
      End If
      If Trim(KS_.Sek) <> "" Then
        XML_String.AppendLine(Funktionen.Tab_(3) & "<planar_rotation_feature>" & Trim(KS_.Sek) & "</planar_rotation_feature>")
        XML_String.AppendLine(Funktionen.Tab_(3) & "<planar_axis>" & Trim(KS_.Achse2) & "</planar_axis>")
      End If
      If Trim(KS_.Terz_X) <> "" Then
        XML_String.AppendLine(Funktionen.Tab_(3) & "<x_origin_feature>" & Trim(KS_.Terz_X) & "</x_origin_feature>")
      End If
      If Trim(KS_.Terz_Y) <> "" Then
        XML_String.AppendLine(Funktionen.Tab_(3) & "<y_origin_feature>" & Trim(KS_.Terz_Y) & "</y_origin_feature>")
      End If
      If Trim(KS_.Terz_Z) <> "" Then
        XML_String.AppendLine(Funktionen.Tab_(3) & "<z_origin_feature>" & Trim(KS_.Terz_Z) & "</z_origin_feature>")
      End If

      ' Called with this system's MMNR right before the best-fit blocks read the shared
      ' ReferencePoints and ReferencePointSet.
      Suche_RPS_Daten(Trim(KS_.MMNR), "", "")

      ' DataMapping must run first, because the next line reads its result from the shared Mapping
      ' object.
      DataMapping("cstype", Trim(KS_.Typ))
      XML_String.AppendLine(Funktionen.Tab_(3) & "<cstype>" & Mapping.cstype & "</cstype>")
      ' The type is trimmed and lowercased, and seven types map to best_fit. For example, " PCS "
      ' becomes "pcs" and gets best_fit here, but the next Select has no pcs case, so no best_fit
      ' block is written for it.
      Select Case Trim(LCase(KS_.Typ))
        Case "pcs" : kennzeichen = "best_fit"
        Case "fit3d" : kennzeichen = "best_fit"
        Case "fitcurve" : kennzeichen = "best_fit"
        Case "p6" : kennzeichen = "best_fit"
        Case "rps" : kennzeichen = "best_fit"
        Case "3dtonominalgeometry" : kennzeichen = "best_fit"
        Case "fitmulticurve" : kennzeichen = "best_fit"
      End Select

      ' Three layouts follow. p6, rps, fit3d and fitcurve get full nominal points plus loop
      ' settings. 3dtonominalgeometry gets names plus a translation and rotation. fitmulticurve
      ' gets names with references plus the same transforms and fit parameters.
      Select Case Trim(LCase(KS_.Typ))
        Case "p6", "rps", "fit3d", "fitcurve"
          XML_String.AppendLine(Funktionen.Tab_(3) & "<" & kennzeichen & ">")

          ' Str puts a leading space before non-negative numbers, so Trim is needed. For example,
          ' a count of 5 gives " 5" and then "5".
          XML_String.AppendLine(Funktionen.Tab_(4) & "<BestFitElements numberOfBestFitElements=" & _quoteMark & Trim(Str(ReferencePoints.Count)) & _quoteMark & ">")
          ' With no reference points, an empty BestFitElements element with
          ' numberOfBestFitElements "0" is still written.
          If ReferencePoints.Count > 0 Then
            For i = 0 To ReferencePoints.Count - 1
              XML_String.AppendLine(Funktionen.Tab_(5) & "<BestFitElement>")
              XML_String.AppendLine(Funktionen.Tab_(6) & "<name>" & Trim(ReferencePoints(i).BestfitElement) & "</name>")
              XML_String.AppendLine(Funktionen.Tab_(6) & "<reference>" & Trim(ReferencePoints(i).Bezug) & "</reference>")
              ' Nominal coordinates go through FormatVal, while the xPar, yPar and zPar values are
              ' copied as trimmed text.
              XML_String.AppendLine(Funktionen.Tab_(6) & "<nominal_x>" & FormatVal(ReferencePoints(i).SollX) & "</nominal_x>")
              XML_String.AppendLine(Funktionen.Tab_(6) & "<nominal_y>" & FormatVal(ReferencePoints(i).SollY) & "</nominal_y>")
              XML_String.AppendLine(Funktionen.Tab_(6) & "<nominal_z>" & FormatVal(ReferencePoints(i).SollZ) & "</nominal_z>")
              XML_String.AppendLine(Funktionen.Tab_(6) & "<xPar>" & Trim(ReferencePoints(i).X_) & "</xPar>")
              XML_String.AppendLine(Funktionen.Tab_(6) & "<yPar>" & Trim(ReferencePoints(i).Y_) & "</yPar>")
              XML_String.AppendLine(Funktionen.Tab_(6) & "<zPar>" & Trim(ReferencePoints(i).Z_) & "</zPar>")
              XML_String.AppendLine(Funktionen.Tab_(5) & "</BestFitElement>")
            Next
          End If
          XML_String.AppendLine(Funktionen.Tab_(4) & "</BestFitElements>")

          ' The evaluation type comes from the shared ReferencePointSet rather than from KS_.
          XML_String.AppendLine(Funktionen.Tab_(4) & "<evaluationtype>" & Trim(ReferencePointSet.AuswerteArt) & "</evaluationtype>")
          XML_String.AppendLine(Funktionen.Tab_(4) & "<loop_start>" & Trim(KS_.Schleife_Start) & "</loop_start>")
          XML_String.AppendLine(Funktionen.Tab_(4) & "<loop_end>" & Trim(KS_.Schleife_End) & "</loop_end>")
          XML_String.AppendLine(Funktionen.Tab_(4) & "<loop_step>" & Trim(KS_.Schleife_Step) & "</loop_step>")
          ' The break condition is escaped with XML_Sonderzeichen and also wrapped in _quoteMark
          ' inside the element text.
          XML_String.AppendLine(Funktionen.Tab_(4) & "<loop_breakcondition>" & _quoteMark & Trim(Funktionen.XML_Sonderzeichen(KS_.SchleifenAbbruchBedingung)) & _quoteMark & "</loop_breakcondition>")
          XML_String.AppendLine(Funktionen.Tab_(3) & "</" & kennzeichen & ">")
        ' Only the element names are listed here, with no reference or nominal values.
        Case "3dtonominalgeometry"

          XML_String.AppendLine(Funktionen.Tab_(3) & "<" & kennzeichen & ">")

          XML_String.AppendLine(Funktionen.Tab_(4) & "<BestFitElements numberOfBestFitElements=" & _quoteMark & Trim(Str(ReferencePoints.Count)) & _quoteMark & ">")
          If ReferencePoints.Count > 0 Then
            For i = 0 To ReferencePoints.Count - 1
              XML_String.AppendLine(Funktionen.Tab_(5) & "<BestFitElement>")
              XML_String.AppendLine(Funktionen.Tab_(6) & "<name>" & Trim(ReferencePoints(i).BestfitElement) & "</name>")
              XML_String.AppendLine(Funktionen.Tab_(5) & "</BestFitElement>")
            Next
          End If
          XML_String.AppendLine(Funktionen.Tab_(4) & "</BestFitElements>")

          XML_String.AppendLine(Funktionen.Tab_(4) & "<translation_along_x>" & Trim(KS_.Trans_X) & "</translation_along_x>")
          XML_String.AppendLine(Funktionen.Tab_(4) & "<translation_along_y>" & Trim(KS_.Trans_Y) & "</translation_along_y>")
          XML_String.AppendLine(Funktionen.Tab_(4) & "<translation_along_z>" & Trim(KS_.Trans_Z) & "</translation_along_z>")
          XML_String.AppendLine(Funktionen.Tab_(4) & "<rotation_around_x>" & Trim(KS_.Rot_X) & "</rotation_around_x>")
          XML_String.AppendLine(Funktionen.Tab_(4) & "<rotation_around_y>" & Trim(KS_.Rot_Y) & "</rotation_around_y>")
          XML_String.AppendLine(Funktionen.Tab_(4) & "<rotation_around_z>" & Trim(KS_.Rot_Z) & "</rotation_around_z>")
          XML_String.AppendLine(Funktionen.Tab_(3) & "</" & kennzeichen & ">")

        ' Same as the previous case, but each element also carries its reference, and the fit
        ' search distance and point count follow the transforms.
        Case "fitmulticurve"

          XML_String.AppendLine(Funktionen.Tab_(3) & "<" & kennzeichen & ">")

          XML_String.AppendLine(Funktionen.Tab_(4) & "<BestFitElements numberOfBestFitElements=" & _quoteMark & Trim(Str(ReferencePoints.Count)) & _quoteMark & ">")
          If ReferencePoints.Count > 0 Then
            For i = 0 To ReferencePoints.Count - 1
              XML_String.AppendLine(Funktionen.Tab_(5) & "<BestFitElement>")
              XML_String.AppendLine(Funktionen.Tab_(6) & "<name>" & Trim(ReferencePoints(i).BestfitElement) & "</name>")
              XML_String.AppendLine(Funktionen.Tab_(6) & "<reference>" & Trim(ReferencePoints(i).Bezug) & "</reference>")
              XML_String.AppendLine(Funktionen.Tab_(5) & "</BestFitElement>")
            Next
          End If
          XML_String.AppendLine(Funktionen.Tab_(4) & "</BestFitElements>")

          XML_String.AppendLine(Funktionen.Tab_(4) & "<translation_along_x>" & Trim(KS_.Trans_X) & "</translation_along_x>")
          XML_String.AppendLine(Funktionen.Tab_(4) & "<translation_along_y>" & Trim(KS_.Trans_Y) & "</translation_along_y>")
          XML_String.AppendLine(Funktionen.Tab_(4) & "<translation_along_z>" & Trim(KS_.Trans_Z) & "</translation_along_z>")
          XML_String.AppendLine(Funktionen.Tab_(4) & "<rotation_around_x>" & Trim(KS_.Rot_X) & "</rotation_around_x>")
          XML_String.AppendLine(Funktionen.Tab_(4) & "<rotation_around_y>" & Trim(KS_.Rot_Y) & "</rotation_around_y>")
          XML_String.AppendLine(Funktionen.Tab_(4) & "<rotation_around_z>" & Trim(KS_.Rot_Z) & "</rotation_around_z>")
          XML_String.AppendLine(Funktionen.Tab_(4) & "<searchdistance_for_fit>" & FormatVal(KS_.SearchDistanceForFit) & "</searchdistance_for_fit>")
          XML_String.AppendLine(Funktionen.Tab_(4) & "<no_of_points_for_fit>" & FormatVal(KS_.NoOfPointsForFit) & "</no_of_points_for_fit>")

          XML_String.AppendLine(Funktionen.Tab_(3) & "</" & kennzeichen & ">")

      End Select

      ''++++ Koordinatensystemvariant #1 ++++
      ReDim items(100), namesel(100), Versatzaktiv(100), Versatzx(100), Versatzy(100), Versatzz(100)
      ' Val returns 0 for text that does not start with a number, so the step loop then does not
      ' run. CType rounds to the nearest even integer on a tie, for example "2.5" becomes 2.
      KS_Reihenfolge.Max = CType(Val(KS_.Reihenfolge_max), Int32)
      ' Each pass i writes only the entries whose parsed ReihenFolge equals i, so the
      ' transformation elements come out in step order whatever their position in the lists.
      For i = 1 To KS_Reihenfolge.Max
        ' The Y and Z lists are indexed with the same j, so they need at least as many entries as
        ' the X list.
        For j = 0 To KS_.Versatz_X_List.Count - 1

          ' Entries whose X, Y and Z texts are all blank are skipped without parsing.
          If Trim(KS_.Versatz_X_List(j)) <> "" Or Trim(KS_.Versatz_Y_List(j)) <> "" Or Trim(KS_.Versatz_Z_List(j)) <> "" Then
            items = New String(3) {}
            items(0) = "false"

            If Trim(KS_.Versatz_X_List(j)) <> "" Then
              ' SonderZeileInit fills the shared SonderZeile, and the direction and type are then
              ' forced to X and offset whatever the parse produced.
              Funktionen.SonderZeileInit(Trim(KS_.Versatz_X_List(j)))
              SonderZeile.Richtung = "X"
              SonderZeile.Type = "offset"
              ' Only offsets whose step equals i are collected. For example, an X entry with step
              ' 1 and a Y entry with step 2 at the same j produce two separate transformation
              ' elements, one per step.
              If SonderZeile.ReihenFolge = i Then
                items(0) = "true"
                items(1) = "<x_offset>" & SonderZeile.Wert & "</x_offset>"
              End If
            End If

            If Trim(KS_.Versatz_Y_List(j)) <> "" Then
              Funktionen.SonderZeileInit(Trim(KS_.Versatz_Y_List(j)))
              SonderZeile.Richtung = "Y"
              SonderZeile.Type = "offset"
              If SonderZeile.ReihenFolge = i Then
                items(0) = "true"
                items(2) = "<y_offset>" & SonderZeile.Wert & "</y_offset>"
              End If
            End If

            If Trim(KS_.Versatz_Z_List(j)) <> "" Then
              Funktionen.SonderZeileInit(Trim(KS_.Versatz_Z_List(j)))
              SonderZeile.Richtung = "Z"
              SonderZeile.Type = "offset"
              If SonderZeile.ReihenFolge = i Then
                items(0) = "true"
                items(3) = "<z_offset>" & SonderZeile.Wert & "</z_offset>"
              End If
            End If
            ' At least one of the three offsets at this index matched step i.
            If items(0) = "true" Then

              XML_String.AppendLine(Funktionen.Tab_(3) & "<transformation step=" & _quoteMark & Trim(i.ToString) & _quoteMark & ">")
              XML_String.AppendLine(Funktionen.Tab_(4) & "<type>" & SonderZeile.Type & "</type>")
              ' Trim turns an unset slot (Nothing) into "", so missing axes are skipped.
              If Trim(items(1)) <> "" Then XML_String.AppendLine(Funktionen.Tab_(4) & items(1))
              If Trim(items(2)) <> "" Then XML_String.AppendLine(Funktionen.Tab_(4) & items(2))
              If Trim(items(3)) <> "" Then XML_String.AppendLine(Funktionen.Tab_(4) & items(3))
              XML_String.AppendLine(Funktionen.Tab_(3) & "</transformation>")

            End If
          End If
        Next

        'rotate_angle

        items = New String(2) {}
        ' If more than one of Rot_um_X, Rot_um_Y and Rot_um_Z has step i, a later field overwrites
        ' items(1) and items(2), so only the last matching one (Z over Y over X) is written.
        items(0) = "false"

        If Trim(KS_.Rot_um_X) <> "" Then
          Funktionen.SonderZeileInit(Trim(KS_.Rot_um_X))
          SonderZeile.Type = "rotate_angle"
          If SonderZeile.ReihenFolge = i Then
            items(0) = "true"
            ' The axis here is the direction produced by the parse, which is not overridden as it
            ' is for offsets.
            items(1) = "<about_axis>" & SonderZeile.Richtung & "</about_axis>"
            items(2) = "<rotation_angle>" & SonderZeile.Wert & "</rotation_angle>"
          End If
        End If

        If Trim(KS_.Rot_um_Y) <> "" Then
          Funktionen.SonderZeileInit(Trim(KS_.Rot_um_Y))
          SonderZeile.Type = "rotate_angle"
          If SonderZeile.ReihenFolge = i Then
            items(0) = "true"
            items(1) = "<about_axis>" & SonderZeile.Richtung & "</about_axis>"
            items(2) = "<rotation_angle>" & SonderZeile.Wert & "</rotation_angle>"
          End If
        End If

        If Trim(KS_.Rot_um_Z) <> "" Then
          Funktionen.SonderZeileInit(Trim(KS_.Rot_um_Z))
          SonderZeile.Type = "rotate_angle"
          If SonderZeile.ReihenFolge = i Then
            items(0) = "true"
            items(1) = "<about_axis>" & SonderZeile.Richtung & "</about_axis>"
            items(2) = "<rotation_angle>" & SonderZeile.Wert & "</rotation_angle>"
          End If
        End If

        ' At most one rotate_angle transformation is written per step.
        If items(0) = "true" Then

          XML_String.AppendLine(Funktionen.Tab_(3) & "<transformation step=" & _quoteMark & Trim(i.ToString) & _quoteMark & ">")
          XML_String.AppendLine(Funktionen.Tab_(4) & "<type>" & SonderZeile.Type & "</type>")
          XML_String.AppendLine(Funktionen.Tab_(4) & items(1))
          XML_String.AppendLine(Funktionen.Tab_(4) & items(2))
          XML_String.AppendLine(Funktionen.Tab_(3) & "</transformation>")

        End If

        'rotate_with_coordinate

        items = New String(4) {}

        ' Here items(0) starts as Nothing rather than "false". Nothing compared with "true" is
        ' False, so a step with no match still writes nothing.
        If Trim(KS_.Rot_WithCoord_um_X) <> "" Then

          Funktionen.SonderZeileInit(Trim(KS_.Rot_WithCoord_um_X))
          SonderZeile.Type = "rotate_with_coordinate"
          If SonderZeile.ReihenFolge = i Then
            items(0) = "true"
            items(1) = "<about_axis>" & SonderZeile.Richtung & "</about_axis>"
            ' The two coordinates are assigned to the axes perpendicular to the rotation axis, in
            ' an order set by its sign. For example, "-x" sends Values(0) to z and Values(1) to y.
            ' Any other direction leaves items(2) and items(3) unset.
            Select Case LCase(SonderZeile.Richtung)
              Case "x", "+x", "x+"
                items(2) = "<y>" & SonderZeile.Values(0) & "</y>"
                items(3) = "<z>" & SonderZeile.Values(1) & "</z>"
              Case "-x", "x-"
                items(2) = "<z>" & SonderZeile.Values(0) & "</z>"
                items(3) = "<y>" & SonderZeile.Values(1) & "</y>"
            End Select
            ' The third parsed value is always taken as the angle, whatever the direction.
            items(4) = "<rotation_angle>" & SonderZeile.Values(2) & "</rotation_angle>"
          End If
        End If

        If Trim(KS_.Rot_WithCoord_um_Y) <> "" Then
          Funktionen.SonderZeileInit(Trim(KS_.Rot_WithCoord_um_Y))
          SonderZeile.Type = "rotate_with_coordinate"
          If SonderZeile.ReihenFolge = i Then
            items(0) = "true"
            items(1) = "<about_axis>" & SonderZeile.Richtung & "</about_axis>"
            Select Case LCase(SonderZeile.Richtung)
              Case "y", "+y", "y+"
                ' For a positive Y axis the first value is z and the second is x. For a negative Y
                ' axis the order is x then z.
                items(2) = "<z>" & SonderZeile.Values(0) & "</z>"
                items(3) = "<x>" & SonderZeile.Values(1) & "</x>"
              Case "-y", "y-"
                items(2) = "<x>" & SonderZeile.Values(0) & "</x>"
                items(3) = "<z>" & SonderZeile.Values(1) & "</z>"
            End Select
            items(4) = "<rotation_angle>" & SonderZeile.Values(2) & "</rotation_angle>"
          End If
        End If

        If Trim(KS_.Rot_WithCoord_um_Z) <> "" Then
          Funktionen.SonderZeileInit(Trim(KS_.Rot_WithCoord_um_Z))
          SonderZeile.Type = "rotate_with_coord"
          If SonderZeile.ReihenFolge = i Then
            items(0) = "true"
            items(1) = "<about_axis>" & SonderZeile.Richtung & "</about_axis>"
            Select Case LCase(SonderZeile.Richtung)
              Case "z", "+z", "z+"
                ' For a positive Z axis the first value is x and the second is y. For a negative Z
                ' axis the order is y then x.
                items(2) = "<x>" & SonderZeile.Values(0) & "</x>"
                items(3) = "<y>" & SonderZeile.Values(1) & "</y>"
              Case "-z", "z-"
                items(2) = "<y>" & SonderZeile.Values(0) & "</y>"
                items(3) = "<x>" & SonderZeile.Values(1) & "</x>"
            End Select
            items(4) = "<rotation_angle>" & SonderZeile.Values(2) & "</rotation_angle>"
          End If
        End If

        ' As with rotate_angle, a later matching field overwrites the earlier slots, so only one
        ' rotate-with-coordinate step is written per i.
        If items(0) = "true" Then

          XML_String.AppendLine(Funktionen.Tab_(3) & "<transformation step=" & _quoteMark & Trim(i.ToString) & _quoteMark & ">")
          XML_String.AppendLine(Funktionen.Tab_(4) & "<type>" & SonderZeile.Type & "</type>")
          XML_String.AppendLine(Funktionen.Tab_(4) & items(1))
          XML_String.AppendLine(Funktionen.Tab_(4) & items(2))
          XML_String.AppendLine(Funktionen.Tab_(4) & items(3))
          XML_String.AppendLine(Funktionen.Tab_(4) & items(4))
          XML_String.AppendLine(Funktionen.Tab_(3) & "</transformation>")

        End If
      Next
      ''++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++

      '++++ Koordinatensystemvariant #2 ++++
      Dim help(2) As String
      ' help(1) and help(2) hold the two axes perpendicular to Achse1, ordered by its sign. For
      ' example, "-y" gives x then z. An unrecognised Achse1, including one with spaces, leaves
      ' both empty.
      help(1) = ""
      help(2) = ""
      Select Case LCase(KS_.Achse1)
        Case "x"
          help(1) = "y"
          help(2) = "z"
        Case "-x"
          help(1) = "z"
          help(2) = "y"
        Case "y"
          help(1) = "z"
          help(2) = "x"
        Case "-y"
          help(1) = "x"
          help(2) = "z"
        Case "z"
          help(1) = "x"
          help(2) = "y"
        Case "-z"
          help(1) = "y"
          help(2) = "x"
      End Select


      ' The slots stay Nothing unless a case below fills them, which keeps the step from being
      ' written.
      Dim items2(4) As String
      ' The planar special step exists only for these three secondary evaluations and only when a
      ' planar function is named.
      Select Case LCase(KS_.Sek_Evaluation)
        Case "omgeocircle", "omgeopoint", "omgeosphere"
          If Trim(KS_.Special.PlanarFunction) <> "" Then
            Funktionen.SonderZeileInit("")
            Select Case LCase(KS_.Special.PlanarFunction)

              Case "distance"
                ' Val of non-numeric or zero text is 0, which skips the distance step entirely
                ' because items2(1) stays unset.
                If Val(KS_.Special.PlanarFunction_RotDistance) <> 0 Then
                  SonderZeile.Type = "rotate_to_distance"
                  Dim help_Zeile As String = ""
                  ' Achse2 is mapped to a signed axis and then lowercased, so "x" becomes "+X" and
                  ' then "+x". An unrecognised value gives an empty axis element.
                  Select Case LCase(Trim(KS_.Achse2))
                    Case "x"
                      help_Zeile = "+X"
                    Case "y"
                      help_Zeile = "+Y"
                    Case "z"
                      help_Zeile = "+Z"
                    Case "-x"
                      help_Zeile = "-X"
                    Case "-y"
                      help_Zeile = "-Y"
                    Case "-z"
                      help_Zeile = "-Z"
                  End Select
                  items2(1) = "<feature>" & KS_.Sek & "</feature>"
                  items2(2) = "<about_axis>" & LCase(Trim(KS_.Achse1)) & "</about_axis>"
                  items2(3) = "<axis>" & LCase(help_Zeile) & "</axis>"
                  items2(4) = "<distance>" & FormatVal(KS_.Special.PlanarFunction_RotDistance) & "</distance>"
                End If
              Case "originline"
                SonderZeile.Type = "rotate_to_origin_line"
                items2(1) = "<about_axis>" & LCase(Trim(KS_.Achse1)) & "</about_axis>"
                ' The tag names come from help. If Achse1 was unrecognised, these become empty
                ' tags such as <>.
                items2(2) = "<" & help(1) & ">" & FormatVal(KS_.Special.PlanarFunction_RotOriginLinePoint1) & "</" & help(1) & ">"
                items2(3) = "<" & help(2) & ">" & FormatVal(KS_.Special.PlanarFunction_RotOriginLinePoint2) & "</" & help(2) & ">"
                items2(4) = ""

              Case "identicaldev"
                SonderZeile.Type = "rotate_to_identical_dev"
                items2(1) = "<about_axis>" & LCase(Trim(KS_.Achse1)) & "</about_axis>"
                items2(2) = "<" & help(1) & ">" & FormatVal(KS_.Special.PlanarFunction_RotIdenticalDevPoint1) & "</" & help(1) & ">"
                items2(3) = "<" & help(2) & ">" & FormatVal(KS_.Special.PlanarFunction_RotIdenticalDevPoint2) & "</" & help(2) & ">"
                items2(4) = ""
            End Select
            ' The inner comparison gives a Boolean, which the outer Trim turns into "True" or
            ' "False". With Option Strict Off, If converts that back, so this acts as a non-blank
            ' test on items2(1).
            If Trim(Trim(items2(1)) <> "") Then
              ' The planar step is numbered one past the last ordered step. For example, with
              ' Reihenfolge_max 3 it becomes step 4.
              XML_String.AppendLine(Funktionen.Tab_(3) & "<transformation step=" & _quoteMark & Trim((KS_Reihenfolge.Max + 1).ToString) & _quoteMark & ">")
              XML_String.AppendLine(Funktionen.Tab_(4) & "<type>" & SonderZeile.Type & "</type>")
              If Trim(items2(1)) <> "" Then XML_String.AppendLine(Funktionen.Tab_(4) & items2(1))
              If Trim(items2(2)) <> "" Then XML_String.AppendLine(Funktionen.Tab_(4) & items2(2))
              If Trim(items2(3)) <> "" Then XML_String.AppendLine(Funktionen.Tab_(4) & items2(3))
              If Trim(items2(4)) <> "" Then XML_String.AppendLine(Funktionen.Tab_(4) & items2(4))
              XML_String.AppendLine(Funktionen.Tab_(3) & "</transformation>")
            End If
          End If

      End Select


      'matrirzen ausgleichen
      Select Case LCase(Trim(KS_.Merkmal))
        ' For a starting system, nominal data is written only when StartSystemAktiv is set and
        ' Matrix_VX exists. Otherwise the element gets no nominal vectors at all.
        Case "startingsystem"

          If StartSystemAktiv And Not StartSystemData.Matrix_VX Is Nothing Then

            ' The split is on single spaces, so runs of spaces create empty tokens. Matrix_VY and
            ' Matrix_VZ are split without a Nothing check.
            Dim split_VX() As String = StartSystemData.Matrix_VX.Split(" ")
            Dim split_VY() As String = StartSystemData.Matrix_VY.Split(" ")
            Dim split_VZ() As String = StartSystemData.Matrix_VZ.Split(" ")

            XML_String.AppendLine(Funktionen.Tab_(3) & "<x_nominal>" & FormatVal(StartSystemData.Matrix_X) & "</x_nominal>")
            XML_String.AppendLine(Funktionen.Tab_(3) & "<y_nominal>" & FormatVal(StartSystemData.Matrix_Y) & "</y_nominal>")
            XML_String.AppendLine(Funktionen.Tab_(3) & "<z_nominal>" & FormatVal(StartSystemData.Matrix_Z) & "</z_nominal>")

            ' At least three tokens are needed. "1 0 0" gives three components, but "1  0 0" gives
            ' the tokens "1", "", "0", "0", so the second component becomes the empty token.
            If split_VX.Count >= 3 Then
              XML_String.AppendLine(Funktionen.Tab_(3) & "<vx_nominal>" & FormatVal(split_VX(0)) & " ; " & FormatVal(split_VX(1)) & " ; " & FormatVal(split_VX(2)) & "</vx_nominal>")
            Else
              XML_String.AppendLine(Funktionen.Tab_(3) & "<vx_nominal>" & "not_found" & "</vx_nominal>")
            End If

            If split_VY.Count >= 3 Then
              XML_String.AppendLine(Funktionen.Tab_(3) & "<vy_nominal>" & FormatVal(split_VY(0)) & " ; " & FormatVal(split_VY(1)) & " ; " & FormatVal(split_VY(2)) & "</vy_nominal>")
            Else
              XML_String.AppendLine(Funktionen.Tab_(3) & "<vy_nominal>" & "not_found" & "</vy_nominal>")
            End If

            If split_VZ.Count >= 3 Then
              XML_String.AppendLine(Funktionen.Tab_(3) & "<vz_nominal>" & FormatVal(split_VZ(0)) & " ; " & FormatVal(split_VZ(1)) & " ; " & FormatVal(split_VZ(2)) & "</vz_nominal>")
            Else
              XML_String.AppendLine(Funktionen.Tab_(3) & "<vz_nominal>" & "not_found" & "</vz_nominal>")
            End If

            ' This runs after the vectors are written, so it cannot change the values already
            ' appended above.
            Funktionen.WinkelAusVector(KS_) 'Rotationsmatrix muss umgerechnet werden !!

          End If

        ' Every other kind of system takes its nominal origin and axes from the shared
        ' SucheKSIstdaten_, which is read right after SucheKSIstdaten is called with the MMNR.
        Case Else
          '++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++

          SucheKSIstdaten(Trim(KS_.MMNR))

          XML_String.AppendLine(Funktionen.Tab_(3) & "<x_nominal>" & FormatVal(SucheKSIstdaten_.NominalX) & "</x_nominal>")
          XML_String.AppendLine(Funktionen.Tab_(3) & "<y_nominal>" & FormatVal(SucheKSIstdaten_.NominalY) & "</y_nominal>")
          XML_String.AppendLine(Funktionen.Tab_(3) & "<z_nominal>" & FormatVal(SucheKSIstdaten_.NominalZ) & "</z_nominal>")

          ' The first component uses FormatVal, while the other two use Val and 14 decimal places
          ' with any comma turned into a point. Val stops at a comma, so "0,5" becomes 0 and is
          ' written as "0.00000000000000".
          XML_String.AppendLine(Funktionen.Tab_(3) & "<vx_nominal>" _
                                & FormatVal(SucheKSIstdaten_.Vektor_Xx) & " ; " _
                                & Format(Val(SucheKSIstdaten_.Vektor_Xy), "0.00000000000000").Replace(",", ".") & " ; " _
                                & Format(Val(SucheKSIstdaten_.Vektor_Xz), "0.00000000000000").Replace(",", ".") & "</vx_nominal>")

          XML_String.AppendLine(Funktionen.Tab_(3) & "<vy_nominal>" _
                                & FormatVal(SucheKSIstdaten_.Vektor_Yx) & " ; " _
                                & Format(Val(SucheKSIstdaten_.Vektor_Yy), "0.00000000000000").Replace(",", ".") & " ; " _
                                & Format(Val(SucheKSIstdaten_.Vektor_Yz), "0.00000000000000").Replace(",", ".") & "</vy_nominal>")

          XML_String.AppendLine(Funktionen.Tab_(3) & "<vz_nominal>" _
                                & FormatVal(SucheKSIstdaten_.Vektor_Zx) & " ; " _
                                & Format(Val(SucheKSIstdaten_.Vektor_Zy), "0.00000000000000").Replace(",", ".") & " ; " _
                                & Format(Val(SucheKSIstdaten_.Vektor_Zz), "0.00000000000000").Replace(",", ".") & "</vz_nominal>")

          '++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++

      End Select

      ' This closes the csys element opened at the start of the method.
      XML_String.AppendLine(Funktionen.Tab_(2) & "</csys>")

      ' The progress counter is advanced once per system and never passes MaxSteps.
      If Status.AktStep < Status.MaxSteps Then Status.AktStep += 1

    Catch ex As Exception
      ' The exception is counted and logged with its stack trace but not rethrown, so the caller
      ' goes on with the next system.
      FatalErrors += 1
      Logfile("", vbNewLine & "Write_KS:" & vbNewLine & ex.Message & vbNewLine & ex.StackTrace & vbNewLine)
    End Try

  End Sub

End Class
