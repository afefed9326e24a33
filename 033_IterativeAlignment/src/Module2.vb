''' <summary>
''' Classifies a PCDLRN command by comparing its Type against fixed sets of OBTYPE enum values, with
''' one Boolean predicate per category. Each function starts from False and switches to True only
''' when the type matches one of its listed values. The functions share no state, and the order in
''' which they are called does not change their results. The sets overlap, though: several
''' constructed line types make both IsPoint and IsLine return True, while the plane types are
''' matched only by IsPlane.
''' </summary>
Module Module2

    Function IsPoint(ByVal NewCmd As PCDLRN.Command) As Boolean
        Dim templong As Object
        templong = Nothing
        ' The result stays False when neither branch matches, so any type not listed here,
        ' including every plane type, is not reported as a point.
        IsPoint = False
        ' Or does not short-circuit, so every comparison is evaluated and NewCmd.Type is read once
        ' per term even after an earlier term has matched.
        If NewCmd.Type = templong Or NewCmd.Type = PCDLRN.OBTYPE.AUTO_VECTOR_FEATURE Or NewCmd.Type = PCDLRN.OBTYPE.AUTO_SURFACE_FEATURE Or NewCmd.Type = PCDLRN.OBTYPE.AUTO_EDGE_FEATURE Or NewCmd.Type = PCDLRN.OBTYPE.AUTO_CIRCLE Or NewCmd.Type = PCDLRN.OBTYPE.MEASURED_CIRCLE Or NewCmd.Type = PCDLRN.OBTYPE.VISION_CIRCLE_FEATURE Or NewCmd.Type = PCDLRN.OBTYPE.VISION_LINE_FEATURE Or NewCmd.Type = PCDLRN.OBTYPE.VISION_EDGE_POINT_FEATURE Or NewCmd.Type = PCDLRN.OBTYPE.VISION_SURFACE_POINT_FEATURE Or NewCmd.Type = PCDLRN.OBTYPE.VISION_PROFILE_2D_FEATURE Or NewCmd.Type = PCDLRN.OBTYPE.VISION_SLOT_ROUND_FEATURE Or NewCmd.Type = PCDLRN.OBTYPE.VISION_SLOT_SQUARE_FEATURE Or NewCmd.Type = PCDLRN.OBTYPE.VISION_SLOT_NOTCH_FEATURE Or NewCmd.Type = PCDLRN.OBTYPE.LASER_CIRCLE_FEATURE Or NewCmd.Type = PCDLRN.OBTYPE.CONST_ORIG_POINT Or NewCmd.Type = PCDLRN.OBTYPE.CONST_OFF_POINT Or NewCmd.Type = PCDLRN.OBTYPE.CONST_PROJ_POINT Or NewCmd.Type = PCDLRN.OBTYPE.CONST_MID_POINT Or NewCmd.Type = PCDLRN.OBTYPE.CONST_DROP_POINT Or NewCmd.Type = PCDLRN.OBTYPE.AUTO_ROUND_SLOT Or NewCmd.Type = PCDLRN.OBTYPE.CONST_ORIG_POINT Or NewCmd.Type = PCDLRN.OBTYPE.CONST_OFF_POINT Or NewCmd.Type = PCDLRN.OBTYPE.CONST_PROJ_POINT Or NewCmd.Type = PCDLRN.OBTYPE.CONST_MID_POINT Or NewCmd.Type = PCDLRN.OBTYPE.CONST_DROP_POINT Or NewCmd.Type = PCDLRN.OBTYPE.CONST_PIERCE_POINT Or NewCmd.Type = PCDLRN.OBTYPE.CONST_INT_POINT Or NewCmd.Type = PCDLRN.OBTYPE.CONST_CAST_POINT Or NewCmd.Type = PCDLRN.OBTYPE.CONST_CORNER_POINT Or NewCmd.Type = PCDLRN.OBTYPE.CONST_BFRE_CIRCLE Or NewCmd.Type = PCDLRN.OBTYPE.CONST_BFRE_CIRCLE Or NewCmd.Type = PCDLRN.OBTYPE.CONST_BF_CIRCLE Or NewCmd.Type = PCDLRN.OBTYPE.CONST_PROJ_CIRCLE Or NewCmd.Type = PCDLRN.OBTYPE.CONST_REV_CIRCLE Or NewCmd.Type = PCDLRN.OBTYPE.CONST_CONE_CIRCLE Or NewCmd.Type = PCDLRN.OBTYPE.CONST_CAST_CIRCLE Or NewCmd.Type = PCDLRN.OBTYPE.CONST_INT_CIRCLE Or NewCmd.Type = PCDLRN.OBTYPE.MEASURED_POINT Then
            IsPoint = True
            Exit Function
        ElseIf NewCmd.Type = PCDLRN.OBTYPE.CONST_BFRE_SPHERE Or NewCmd.Type = PCDLRN.OBTYPE.CONST_BFRE_SPHERE Or NewCmd.Type = PCDLRN.OBTYPE.CONST_BF_SPHERE Or NewCmd.Type = PCDLRN.OBTYPE.CONST_PROJ_SPHERE Or NewCmd.Type = PCDLRN.OBTYPE.CONST_REV_SPHERE Or NewCmd.Type = PCDLRN.OBTYPE.CONST_CAST_SPHERE Or NewCmd.Type = PCDLRN.OBTYPE.CONST_BFRE_LINE Or NewCmd.Type = PCDLRN.OBTYPE.CONST_REV_LINE Or NewCmd.Type = PCDLRN.OBTYPE.CONST_MID_LINE Or NewCmd.Type = PCDLRN.OBTYPE.CONST_CAST_LINE Or NewCmd.Type = PCDLRN.OBTYPE.CONST_INT_LINE Or NewCmd.Type = PCDLRN.OBTYPE.CONST_OFF_LINE Or NewCmd.Type = PCDLRN.OBTYPE.CONST_ALN_LINE Or NewCmd.Type = PCDLRN.OBTYPE.CONST_PRTO_LINE Or NewCmd.Type = PCDLRN.OBTYPE.CONST_PLTO_LINE Or NewCmd.Type = PCDLRN.OBTYPE.CONST_BFRE_CONE Or NewCmd.Type = PCDLRN.OBTYPE.CONST_BF_CONE Or NewCmd.Type = PCDLRN.OBTYPE.CONST_PROJ_CONE Or NewCmd.Type = PCDLRN.OBTYPE.CONST_REV_CONE Or NewCmd.Type = PCDLRN.OBTYPE.CONST_CAST_CONE Or NewCmd.Type = PCDLRN.OBTYPE.CONST_BFRE_CYLINDER Or NewCmd.Type = PCDLRN.OBTYPE.CONST_BF_CYLINDER Or NewCmd.Type = PCDLRN.OBTYPE.CONST_PROJ_CYLINDER Or NewCmd.Type = PCDLRN.OBTYPE.CONST_REV_CYLINDER Or NewCmd.Type = PCDLRN.OBTYPE.CONST_CAST_CYLINDER Or NewCmd.Type = PCDLRN.OBTYPE.CONST_SCAN_SEG_ARC Then
            ' This second group also returns True, so spheres, cones, cylinders, the scan arc
            ' segment and most constructed lines count as points too; for example, CONST_MID_LINE
            ' is True here and also in IsLine.
            IsPoint = True
            Exit Function
        End If
    End Function

    ''' <summary>
    ''' Returns True for constructed, measured, auto and vision line types. CONST_BF_LINE,
    ''' MEASURED_LINE and AUTO_LINE match only here, while VISION_LINE_FEATURE and the other
    ''' constructed lines also match IsPoint.
    ''' </summary>
    Function IsLine(ByVal NewCmd As PCDLRN.Command) As Boolean
        IsLine = False
        If NewCmd.Type = PCDLRN.OBTYPE.CONST_ALN_LINE Or NewCmd.Type = PCDLRN.OBTYPE.CONST_BF_LINE Or NewCmd.Type = PCDLRN.OBTYPE.CONST_BFRE_LINE Or NewCmd.Type = PCDLRN.OBTYPE.CONST_CAST_LINE Or NewCmd.Type = PCDLRN.OBTYPE.CONST_INT_LINE Or NewCmd.Type = PCDLRN.OBTYPE.CONST_MID_LINE Or NewCmd.Type = PCDLRN.OBTYPE.CONST_OFF_LINE Or NewCmd.Type = PCDLRN.OBTYPE.CONST_PLTO_LINE Or NewCmd.Type = PCDLRN.OBTYPE.CONST_PRTO_LINE Or NewCmd.Type = PCDLRN.OBTYPE.CONST_REV_LINE Or NewCmd.Type = PCDLRN.OBTYPE.MEASURED_LINE Or NewCmd.Type = PCDLRN.OBTYPE.AUTO_LINE Or NewCmd.Type = PCDLRN.OBTYPE.VISION_LINE_FEATURE Then
            IsLine = True
        End If
    End Function

    ''' <summary>
    ''' Returns True only for constructed, measured and auto plane types, none of which appear in
    ''' IsPoint or IsLine, so a plane command is never matched by either of those.
    ''' </summary>
    Function IsPlane(ByVal NewCmd As PCDLRN.Command) As Boolean
        IsPlane = False
        If NewCmd.Type = PCDLRN.OBTYPE.CONST_ALN_PLANE Or NewCmd.Type = PCDLRN.OBTYPE.CONST_BF_PLANE Or NewCmd.Type = PCDLRN.OBTYPE.CONST_BFRE_PLANE Or NewCmd.Type = PCDLRN.OBTYPE.CONST_CAST_PLANE Or NewCmd.Type = PCDLRN.OBTYPE.CONST_MID_PLANE Or NewCmd.Type = PCDLRN.OBTYPE.CONST_OFF_PLANE Or NewCmd.Type = PCDLRN.OBTYPE.CONST_PLTO_PLANE Or NewCmd.Type = PCDLRN.OBTYPE.CONST_PRTO_PLANE Or NewCmd.Type = PCDLRN.OBTYPE.CONST_REV_PLANE Or NewCmd.Type = PCDLRN.OBTYPE.MEASURED_PLANE Or NewCmd.Type = PCDLRN.OBTYPE.AUTO_PLANE Then
            IsPlane = True
            Exit Function
        End If
    End Function

End Module
