' Builds the form's column-layout tables: for each report layout it sets the column index fields,
' then fills a label ID array and one or more PCDLRN field-type arrays at those indices. Layouts
' 1, 2, 3 and 5 through 10 each have their own index fields. The FULL_* indices give all the later
' arrays the same nineteen-column grid, so LS_Fields, L2P_Fields, DS_Fields and the others line up
' cell for cell with FULL_LabelID. Inside each block the index fields are assigned before they are
' used as subscripts, so that order within a block must be kept. Each array written here must
' already exist with room for its highest index before Init_Layout runs, or the first out-of-range
' write throws. The closing ArrFCFDataType and ArrFCFCountDataType tables list data-type codes and
' feature-name field types.
Partial Friend Class ProgressForm
    Inherits Form

    ''' <summary>
    ''' Only assigns constants. It reads no input and calls nothing, so calling it a second time
    ''' writes the same values again and changes nothing. Moving a column means changing its index
    ''' field and then checking every array that is written through that index.
    ''' </summary>
    Public Sub Init_Layout()

        ' Layout position 1
        DIM_AxisIndx = 0
        ' Columns run from 0 to 6 with no gaps, so a loop from DIM_AxisIndx to DIM_OOTIndx visits
        ' each column of this layout exactly once.
        DIM_NomIndx = 1
        DIM_MeasIndx = 2
        DIM_TolPlusIndx = 3
        DIM_TolMinIndx = 4
        DIM_DevIndx = 5
        DIM_OOTIndx = 6

        ' Every layout in this method gives the same label ID to the same column role. 310 is at
        ' each Axis index, 300 at Nom, 301 at Meas, 302 and 303 at the two tolerances, 305 at Dev
        ' and 306 at OOT. This layout has no bonus column, so 304 does not appear here.
        DIM_LabelID(DIM_AxisIndx) = 310
        DIM_LabelID(DIM_NomIndx) = 300
        DIM_LabelID(DIM_MeasIndx) = 301
        DIM_LabelID(DIM_TolPlusIndx) = 302
        DIM_LabelID(DIM_TolMinIndx) = 303
        DIM_LabelID(DIM_DevIndx) = 305
        DIM_LabelID(DIM_OOTIndx) = 306

        ' Each slot names the PCDLRN field that feeds the column at the same index as the label.
        ' For example, index 5 pairs label 305 with DIM_DEVIATION, and index 6 pairs label 306
        ' with DIM_OUTTOL.
        DIM_Fields(DIM_AxisIndx) = PCDLRN.ENUM_FIELD_TYPES.AXIS
        DIM_Fields(DIM_NomIndx) = PCDLRN.ENUM_FIELD_TYPES.NOMINAL
        DIM_Fields(DIM_MeasIndx) = PCDLRN.ENUM_FIELD_TYPES.DIM_MEASURED
        DIM_Fields(DIM_TolPlusIndx) = PCDLRN.ENUM_FIELD_TYPES.F_PLUS_TOL
        DIM_Fields(DIM_TolMinIndx) = PCDLRN.ENUM_FIELD_TYPES.F_MINUS_TOL
        DIM_Fields(DIM_DevIndx) = PCDLRN.ENUM_FIELD_TYPES.DIM_DEVIATION
        DIM_Fields(DIM_OOTIndx) = PCDLRN.ENUM_FIELD_TYPES.DIM_OUTTOL


        ' Layout position 2
        xMC_AxisIndx = 0
        ' Same columns as layout 1, with a bonus column inserted at 5. That pushes deviation from
        ' 5 to 6 and out-of-tolerance from 6 to 7, giving eight columns numbered 0 to 7.
        xMC_NomIndx = 1
        xMC_MeasIndx = 2
        xMC_TolPlusIndx = 3
        xMC_TolMinIndx = 4
        xMC_BonusIndx = 5
        xMC_DevIndx = 6
        xMC_OOTIndx = 7
        Dim xMC_TotalDimensions As Object = 8

        ' The label IDs match layout 1 role for role. The only addition is 304 at the new bonus
        ' index.
        xMC_LabelID(xMC_AxisIndx) = 310
        xMC_LabelID(xMC_NomIndx) = 300
        xMC_LabelID(xMC_MeasIndx) = 301
        xMC_LabelID(xMC_TolPlusIndx) = 302
        xMC_LabelID(xMC_TolMinIndx) = 303
        xMC_LabelID(xMC_BonusIndx) = 304
        xMC_LabelID(xMC_DevIndx) = 305
        xMC_LabelID(xMC_OOTIndx) = 306

        ' The bonus column reads DIM_BONUS. Every other slot holds the same field as the matching
        ' role in DIM_Fields.
        xMC_Fields(xMC_AxisIndx) = PCDLRN.ENUM_FIELD_TYPES.AXIS
        xMC_Fields(xMC_NomIndx) = PCDLRN.ENUM_FIELD_TYPES.NOMINAL
        xMC_Fields(xMC_MeasIndx) = PCDLRN.ENUM_FIELD_TYPES.DIM_MEASURED
        xMC_Fields(xMC_TolPlusIndx) = PCDLRN.ENUM_FIELD_TYPES.F_PLUS_TOL
        xMC_Fields(xMC_TolMinIndx) = PCDLRN.ENUM_FIELD_TYPES.F_MINUS_TOL
        xMC_Fields(xMC_BonusIndx) = PCDLRN.ENUM_FIELD_TYPES.DIM_BONUS
        xMC_Fields(xMC_DevIndx) = PCDLRN.ENUM_FIELD_TYPES.DIM_DEVIATION
        xMC_Fields(xMC_OOTIndx) = PCDLRN.ENUM_FIELD_TYPES.DIM_OUTTOL

        ' Layout position 3
        TP_AxisIndx = 0
        ' Layout 2's columns plus a deviation-angle column at 8, giving nine columns numbered 0 to
        ' 8.
        TP_NomIndx = 1
        TP_MeasIndx = 2
        TP_TolPlusIndx = 3
        TP_TolMinIndx = 4
        TP_BonusIndx = 5
        TP_DevIndx = 6
        TP_OOTIndx = 7
        TP_DevAngIndx = 8

        TP_LabelID(TP_AxisIndx) = 310
        TP_LabelID(TP_NomIndx) = 300
        TP_LabelID(TP_MeasIndx) = 301
        TP_LabelID(TP_TolPlusIndx) = 302
        TP_LabelID(TP_TolMinIndx) = 303
        TP_LabelID(TP_BonusIndx) = 304
        TP_LabelID(TP_DevIndx) = 305
        TP_LabelID(TP_OOTIndx) = 306
        ' Label 307 marks a deviation-angle column here and again in FCF_LP, FULL and the
        ' tolerance-segment labels.
        TP_LabelID(TP_DevAngIndx) = 307

        TP_Fields(TP_AxisIndx) = PCDLRN.ENUM_FIELD_TYPES.AXIS
        TP_Fields(TP_NomIndx) = PCDLRN.ENUM_FIELD_TYPES.NOMINAL
        TP_Fields(TP_MeasIndx) = PCDLRN.ENUM_FIELD_TYPES.DIM_MEASURED
        TP_Fields(TP_TolPlusIndx) = PCDLRN.ENUM_FIELD_TYPES.F_PLUS_TOL
        TP_Fields(TP_TolMinIndx) = PCDLRN.ENUM_FIELD_TYPES.F_MINUS_TOL
        TP_Fields(TP_BonusIndx) = PCDLRN.ENUM_FIELD_TYPES.DIM_BONUS
        TP_Fields(TP_DevIndx) = PCDLRN.ENUM_FIELD_TYPES.DIM_DEVIATION
        TP_Fields(TP_OOTIndx) = PCDLRN.ENUM_FIELD_TYPES.DIM_OUTTOL
        ' The extra column reads DEVIATION_ANGLE. Slots 0 to 7 repeat xMC_Fields exactly.
        TP_Fields(TP_DevAngIndx) = PCDLRN.ENUM_FIELD_TYPES.DEVIATION_ANGLE


        ' Layout position 5
        FCF_LS_AxisIndx = 0
        ' A feature-name column goes in at 1, right after the axis, and shifts the rest to the
        ' right. Unlike layouts 1 to 3, out-of-tolerance comes before deviation here (7, then 8),
        ' and the label and field arrays follow these indices, so 306 and 305 also swap places.
        FCF_LS_FeaIndx = 1
        FCF_LS_NomIndx = 2
        FCF_LS_MeasIndx = 3
        FCF_LS_TolPlusIndx = 4
        FCF_LS_TolMinIndx = 5
        FCF_LS_BonusIndx = 6
        FCF_LS_OOTIndx = 7
        FCF_LS_DevIndx = 8

        FCF_LS_LabelID(FCF_LS_AxisIndx) = 310
        ' 315 is the label at every feature index in this method, here and in FCF_LP, FCF_S,
        ' FCF_LO, FCF_LB, FULL and the tolerance segment.
        FCF_LS_LabelID(FCF_LS_FeaIndx) = 315
        FCF_LS_LabelID(FCF_LS_NomIndx) = 300
        FCF_LS_LabelID(FCF_LS_MeasIndx) = 301
        FCF_LS_LabelID(FCF_LS_TolPlusIndx) = 302
        FCF_LS_LabelID(FCF_LS_TolMinIndx) = 303
        FCF_LS_LabelID(FCF_LS_BonusIndx) = 304
        FCF_LS_LabelID(FCF_LS_OOTIndx) = 306
        FCF_LS_LabelID(FCF_LS_DevIndx) = 305

        ' The axis column reads U_HITS rather than AXIS. The remaining eight columns read the
        ' LINE1_* field matching their role.
        FCF_LS_Fields(FCF_LS_AxisIndx) = PCDLRN.ENUM_FIELD_TYPES.U_HITS
        FCF_LS_Fields(FCF_LS_FeaIndx) = PCDLRN.ENUM_FIELD_TYPES.LINE1_FEATNAME
        FCF_LS_Fields(FCF_LS_NomIndx) = PCDLRN.ENUM_FIELD_TYPES.LINE1_NOMINAL
        FCF_LS_Fields(FCF_LS_MeasIndx) = PCDLRN.ENUM_FIELD_TYPES.LINE1_MEAS
        FCF_LS_Fields(FCF_LS_TolPlusIndx) = PCDLRN.ENUM_FIELD_TYPES.LINE1_PLUSTOL
        FCF_LS_Fields(FCF_LS_TolMinIndx) = PCDLRN.ENUM_FIELD_TYPES.LINE1_MINUSTOL
        FCF_LS_Fields(FCF_LS_BonusIndx) = PCDLRN.ENUM_FIELD_TYPES.LINE1_BONUS
        FCF_LS_Fields(FCF_LS_OOTIndx) = PCDLRN.ENUM_FIELD_TYPES.LINE1_OUTTOL
        FCF_LS_Fields(FCF_LS_DevIndx) = PCDLRN.ENUM_FIELD_TYPES.LINE1_DEV


        ' Layout position 6
        FCF_LP_AxisIndx = 0
        ' One index set serves two field arrays, FCF_L2P_Fields and FCF_L3P_Fields, and a single
        ' label array. Changing one of these indices moves the column in all three. The layout has
        ' no nominal or measured column; the tolerance, datum-shift and unused columns take its
        ' place at 3 to 5.
        FCF_LP_FeaIndx = 1
        FCF_LP_BonusIndx = 2
        FCF_LP_TolIndx = 3
        FCF_LP_DatShiftIndx = 4
        FCF_LP_UnusedIndx = 5
        FCF_LP_DevIndx = 6
        FCF_LP_DevAngIndx = 7

        ' 324, 316 and 325 are the labels for the tolerance, datum-shift and unused columns. The
        ' same numbers are reused at those roles in FCF_LO, FCF_LB and FULL.
        FCF_LP_LabelID(FCF_LP_AxisIndx) = 310
        FCF_LP_LabelID(FCF_LP_FeaIndx) = 315
        FCF_LP_LabelID(FCF_LP_BonusIndx) = 304
        FCF_LP_LabelID(FCF_LP_TolIndx) = 324
        FCF_LP_LabelID(FCF_LP_DatShiftIndx) = 316
        FCF_LP_LabelID(FCF_LP_UnusedIndx) = 325
        FCF_LP_LabelID(FCF_LP_DevIndx) = 305
        FCF_LP_LabelID(FCF_LP_DevAngIndx) = 307

        ' The second-line row reads V_HITS in the axis slot, where FCF_LS_Fields reads U_HITS. All
        ' other slots read LINE2_* fields.
        FCF_L2P_Fields(FCF_LP_AxisIndx) = PCDLRN.ENUM_FIELD_TYPES.V_HITS
        FCF_L2P_Fields(FCF_LP_FeaIndx) = PCDLRN.ENUM_FIELD_TYPES.LINE2_FEATNAME
        FCF_L2P_Fields(FCF_LP_BonusIndx) = PCDLRN.ENUM_FIELD_TYPES.LINE2_BONUS
        FCF_L2P_Fields(FCF_LP_TolIndx) = PCDLRN.ENUM_FIELD_TYPES.LINE2_TOL
        FCF_L2P_Fields(FCF_LP_DatShiftIndx) = PCDLRN.ENUM_FIELD_TYPES.LINE2_DATUMSHFT
        FCF_L2P_Fields(FCF_LP_UnusedIndx) = PCDLRN.ENUM_FIELD_TYPES.LINE2_UNUSEDZONE
        FCF_L2P_Fields(FCF_LP_DevIndx) = PCDLRN.ENUM_FIELD_TYPES.LINE2_DEV
        FCF_L2P_Fields(FCF_LP_DevAngIndx) = PCDLRN.ENUM_FIELD_TYPES.LINE2_DEVANG

        ' The third-line row puts 0 in the axis slot instead of a field type. Every other slot
        ' reads the LINE3_* counterpart of the field at the same index in FCF_L2P_Fields.
        FCF_L3P_Fields(FCF_LP_AxisIndx) = 0
        FCF_L3P_Fields(FCF_LP_FeaIndx) = PCDLRN.ENUM_FIELD_TYPES.LINE3_FEATNAME
        FCF_L3P_Fields(FCF_LP_BonusIndx) = PCDLRN.ENUM_FIELD_TYPES.LINE3_BONUS
        FCF_L3P_Fields(FCF_LP_TolIndx) = PCDLRN.ENUM_FIELD_TYPES.LINE3_TOL
        FCF_L3P_Fields(FCF_LP_DatShiftIndx) = PCDLRN.ENUM_FIELD_TYPES.LINE3_DATUMSHFT
        FCF_L3P_Fields(FCF_LP_UnusedIndx) = PCDLRN.ENUM_FIELD_TYPES.LINE3_UNUSEDZONE
        FCF_L3P_Fields(FCF_LP_DevIndx) = PCDLRN.ENUM_FIELD_TYPES.LINE3_DEV
        FCF_L3P_Fields(FCF_LP_DevAngIndx) = PCDLRN.ENUM_FIELD_TYPES.LINE3_DEVANG

        ' Layout position 7
        FCF_DS_AxisIndx = 0
        ' A segment column at 1, then three shift columns (2 to 4) and three rotation columns (5
        ' to 7), in X, Y, Z order.
        FCF_DS_SegIndx = 1
        FCF_DS_ShiftXIndx = 2
        FCF_DS_ShiftYIndx = 3
        FCF_DS_ShiftZIndx = 4
        FCF_DS_RotXIndx = 5
        FCF_DS_RotYIndx = 6
        FCF_DS_RotZIndx = 7

        ' Labels 317 through 323 run in the same order as the indices: 317 for the segment, 318 to
        ' 320 for the shifts, 321 to 323 for the rotations.
        FCF_DS_LabelID(FCF_DS_AxisIndx) = 310
        FCF_DS_LabelID(FCF_DS_SegIndx) = 317
        FCF_DS_LabelID(FCF_DS_ShiftXIndx) = 318
        FCF_DS_LabelID(FCF_DS_ShiftYIndx) = 319
        FCF_DS_LabelID(FCF_DS_ShiftZIndx) = 320
        FCF_DS_LabelID(FCF_DS_RotXIndx) = 321
        FCF_DS_LabelID(FCF_DS_RotYIndx) = 322
        FCF_DS_LabelID(FCF_DS_RotZIndx) = 323

        ' The axis slot is 0. The other seven slots read the DRF_* fields in the same X, Y, Z
        ' order as the labels.
        FCF_DS_Fields(FCF_DS_AxisIndx) = 0
        FCF_DS_Fields(FCF_DS_SegIndx) = PCDLRN.ENUM_FIELD_TYPES.DRF_SEGNAME
        FCF_DS_Fields(FCF_DS_ShiftXIndx) = PCDLRN.ENUM_FIELD_TYPES.DRF_SHIFTX
        FCF_DS_Fields(FCF_DS_ShiftYIndx) = PCDLRN.ENUM_FIELD_TYPES.DRF_SHIFTY
        FCF_DS_Fields(FCF_DS_ShiftZIndx) = PCDLRN.ENUM_FIELD_TYPES.DRF_SHIFTZ
        FCF_DS_Fields(FCF_DS_RotXIndx) = PCDLRN.ENUM_FIELD_TYPES.DRF_ROTATIONX
        FCF_DS_Fields(FCF_DS_RotYIndx) = PCDLRN.ENUM_FIELD_TYPES.DRF_ROTATIONY
        FCF_DS_Fields(FCF_DS_RotZIndx) = PCDLRN.ENUM_FIELD_TYPES.DRF_ROTATIONZ

        ' Layout position 8
        FCF_S_FeaIndx = 0
        ' This layout reverses the usual order: feature is column 0 and axis is column 1. Code
        ' that assumes the axis is first would misplace these two columns.
        FCF_S_AxisIndx = 1
        FCF_S_NomIndx = 2
        FCF_S_MeasIndx = 3
        FCF_S_DevIndx = 4


        ' Only five labels are set, 0 to 4, because this layout has no tolerance, bonus or
        ' out-of-tolerance columns.
        FCF_S_LabelID(FCF_S_FeaIndx) = 315
        FCF_S_LabelID(FCF_S_AxisIndx) = 310
        FCF_S_LabelID(FCF_S_NomIndx) = 300
        FCF_S_LabelID(FCF_S_MeasIndx) = 301
        FCF_S_LabelID(FCF_S_DevIndx) = 305

        ' All five columns read SUMMARY_* fields, including the axis column, which reads
        ' SUMMARY_AXIS rather than AXIS.
        FCF_S_Fields(FCF_S_FeaIndx) = PCDLRN.ENUM_FIELD_TYPES.SUMMARY_FEAT
        FCF_S_Fields(FCF_S_AxisIndx) = PCDLRN.ENUM_FIELD_TYPES.SUMMARY_AXIS
        FCF_S_Fields(FCF_S_NomIndx) = PCDLRN.ENUM_FIELD_TYPES.SUMMARY_NOMINAL
        FCF_S_Fields(FCF_S_MeasIndx) = PCDLRN.ENUM_FIELD_TYPES.SUMMARY_MEAS
        FCF_S_Fields(FCF_S_DevIndx) = PCDLRN.ENUM_FIELD_TYPES.SUMMARY_DEV

        ' Layout position 9
        FCF_LO_AxisIndx = 0
        ' Same index order as layout 6, but it stops at deviation. Columns run 0 to 6, with no
        ' deviation-angle column.
        FCF_LO_FeaIndx = 1
        FCF_LO_BonusIndx = 2
        FCF_LO_TolIndx = 3
        FCF_LO_DatShiftIndx = 4
        FCF_LO_UnusedIndx = 5
        FCF_LO_DevIndx = 6

        ' For indices 0 to 6 the labels are the same numbers FCF_LP_LabelID holds at those
        ' indices.
        FCF_LO_LabelID(FCF_LO_AxisIndx) = 310
        FCF_LO_LabelID(FCF_LO_FeaIndx) = 315
        FCF_LO_LabelID(FCF_LO_BonusIndx) = 304
        FCF_LO_LabelID(FCF_LO_TolIndx) = 324
        FCF_LO_LabelID(FCF_LO_DatShiftIndx) = 316
        FCF_LO_LabelID(FCF_LO_UnusedIndx) = 325
        FCF_LO_LabelID(FCF_LO_DevIndx) = 305

        ' Unlike FCF_L2P_Fields, the second-line row puts 0 in the axis slot, so neither row of
        ' this layout has an axis field.
        FCF_L2O_Fields(FCF_LO_AxisIndx) = 0
        FCF_L2O_Fields(FCF_LO_FeaIndx) = PCDLRN.ENUM_FIELD_TYPES.LINE2_FEATNAME
        FCF_L2O_Fields(FCF_LO_BonusIndx) = PCDLRN.ENUM_FIELD_TYPES.LINE2_BONUS
        FCF_L2O_Fields(FCF_LO_TolIndx) = PCDLRN.ENUM_FIELD_TYPES.LINE2_TOL
        FCF_L2O_Fields(FCF_LO_DatShiftIndx) = PCDLRN.ENUM_FIELD_TYPES.LINE2_DATUMSHFT
        FCF_L2O_Fields(FCF_LO_UnusedIndx) = PCDLRN.ENUM_FIELD_TYPES.LINE2_UNUSEDZONE
        FCF_L2O_Fields(FCF_LO_DevIndx) = PCDLRN.ENUM_FIELD_TYPES.LINE2_DEV

        ' The third-line row mirrors FCF_L2O_Fields, with LINE3_* fields in place of LINE2_*.
        FCF_L3O_Fields(FCF_LO_AxisIndx) = 0
        FCF_L3O_Fields(FCF_LO_FeaIndx) = PCDLRN.ENUM_FIELD_TYPES.LINE3_FEATNAME
        FCF_L3O_Fields(FCF_LO_BonusIndx) = PCDLRN.ENUM_FIELD_TYPES.LINE3_BONUS
        FCF_L3O_Fields(FCF_LO_TolIndx) = PCDLRN.ENUM_FIELD_TYPES.LINE3_TOL
        FCF_L3O_Fields(FCF_LO_DatShiftIndx) = PCDLRN.ENUM_FIELD_TYPES.LINE3_DATUMSHFT
        FCF_L3O_Fields(FCF_LO_UnusedIndx) = PCDLRN.ENUM_FIELD_TYPES.LINE3_UNUSEDZONE
        FCF_L3O_Fields(FCF_LO_DevIndx) = PCDLRN.ENUM_FIELD_TYPES.LINE3_DEV

        ' Layout position 10
        FCF_LB_AxisIndx = 0
        ' Columns 0 to 4 are shared by every array of this layout. The plus-tolerance (5) and
        ' minus-tolerance (6) columns are filled only by the _Bilateral field arrays.
        FCF_LB_FeaIndx = 1
        FCF_LB_TolIndx = 2
        FCF_LB_UnusedIndx = 3
        FCF_LB_DevIndx = 4
        FCF_LB_PlusTolIndx = 5
        FCF_LB_MinusTolIndx = 6

        ' Labels are set for indices 0 to 4 only. FCF_LB_LabelID receives nothing at
        ' FCF_LB_PlusTolIndx or FCF_LB_MinusTolIndx.
        FCF_LB_LabelID(FCF_LB_AxisIndx) = 310
        FCF_LB_LabelID(FCF_LB_FeaIndx) = 315
        FCF_LB_LabelID(FCF_LB_TolIndx) = 324
        FCF_LB_LabelID(FCF_LB_UnusedIndx) = 325
        FCF_LB_LabelID(FCF_LB_DevIndx) = 305

        ' The single-tolerance rows fill columns 0 to 4 only, with 0 at the axis and LINE2_TOL in
        ' the tolerance column.
        FCF_L2B_Fields(FCF_LB_AxisIndx) = 0
        FCF_L2B_Fields(FCF_LB_FeaIndx) = PCDLRN.ENUM_FIELD_TYPES.LINE2_FEATNAME
        FCF_L2B_Fields(FCF_LB_TolIndx) = PCDLRN.ENUM_FIELD_TYPES.LINE2_TOL
        FCF_L2B_Fields(FCF_LB_UnusedIndx) = PCDLRN.ENUM_FIELD_TYPES.LINE2_UNUSEDZONE
        FCF_L2B_Fields(FCF_LB_DevIndx) = PCDLRN.ENUM_FIELD_TYPES.LINE2_DEV


        FCF_L3B_Fields(FCF_LB_AxisIndx) = 0
        ' Same as FCF_L2B_Fields, with LINE3_* fields.
        FCF_L3B_Fields(FCF_LB_FeaIndx) = PCDLRN.ENUM_FIELD_TYPES.LINE3_FEATNAME
        FCF_L3B_Fields(FCF_LB_TolIndx) = PCDLRN.ENUM_FIELD_TYPES.LINE3_TOL
        FCF_L3B_Fields(FCF_LB_UnusedIndx) = PCDLRN.ENUM_FIELD_TYPES.LINE3_UNUSEDZONE
        FCF_L3B_Fields(FCF_LB_DevIndx) = PCDLRN.ENUM_FIELD_TYPES.LINE3_DEV

        ' The bilateral second-line row repeats FCF_L2B_Fields for columns 0 to 4, then adds the
        ' two one-sided tolerance columns below.
        FCF_L2B_Fields_Bilateral(FCF_LB_AxisIndx) = 0
        FCF_L2B_Fields_Bilateral(FCF_LB_FeaIndx) = PCDLRN.ENUM_FIELD_TYPES.LINE2_FEATNAME
        FCF_L2B_Fields_Bilateral(FCF_LB_TolIndx) = PCDLRN.ENUM_FIELD_TYPES.LINE2_TOL
        FCF_L2B_Fields_Bilateral(FCF_LB_UnusedIndx) = PCDLRN.ENUM_FIELD_TYPES.LINE2_UNUSEDZONE
        FCF_L2B_Fields_Bilateral(FCF_LB_DevIndx) = PCDLRN.ENUM_FIELD_TYPES.LINE2_DEV

        ' These two slots hold LINE2_PLUSTOL and LINE2_MINUSTOL. They sit beside the LINE2_TOL
        ' still present at FCF_LB_TolIndx.
        FCF_L2B_Fields_Bilateral(FCF_LB_PlusTolIndx) = PCDLRN.ENUM_FIELD_TYPES.LINE2_PLUSTOL
        FCF_L2B_Fields_Bilateral(FCF_LB_MinusTolIndx) = PCDLRN.ENUM_FIELD_TYPES.LINE2_MINUSTOL

        ' The bilateral third-line row follows the same pattern as the second, using LINE3_*
        ' fields.
        FCF_L3B_Fields_Bilateral(FCF_LB_AxisIndx) = 0
        FCF_L3B_Fields_Bilateral(FCF_LB_FeaIndx) = PCDLRN.ENUM_FIELD_TYPES.LINE3_FEATNAME
        FCF_L3B_Fields_Bilateral(FCF_LB_TolIndx) = PCDLRN.ENUM_FIELD_TYPES.LINE3_TOL
        FCF_L3B_Fields_Bilateral(FCF_LB_UnusedIndx) = PCDLRN.ENUM_FIELD_TYPES.LINE3_UNUSEDZONE
        FCF_L3B_Fields_Bilateral(FCF_LB_DevIndx) = PCDLRN.ENUM_FIELD_TYPES.LINE3_DEV

        ' These are the third-line counterparts of the two one-sided tolerance slots set for line
        ' two.
        FCF_L3B_Fields_Bilateral(FCF_LB_PlusTolIndx) = PCDLRN.ENUM_FIELD_TYPES.LINE3_PLUSTOL
        FCF_L3B_Fields_Bilateral(FCF_LB_MinusTolIndx) = PCDLRN.ENUM_FIELD_TYPES.LINE3_MINUSTOL


        ' FULL VECTOR and LINE columns
        FULL_FeaIndx = 0
        ' Nineteen columns, numbered 0 to 18, shared by FULL_LabelID and every *_Fields array
        ' filled below. Any row kind can therefore be written into the same grid, with unused
        ' cells left at 0. Feature is first at 0, axis at 1 and segment at 2, ahead of the value
        ' columns.
        FULL_AxisIndx = 1
        FULL_SegIndx = 2
        FULL_NomIndx = 3
        FULL_MeasIndx = 4
        FULL_TolPlusIndx = 5
        FULL_TolMinIndx = 6
        FULL_BonusIndx = 7
        FULL_DevIndx = 8
        FULL_OOTIndx = 9
        FULL_DevAngIndx = 10
        FULL_DatShiftIndx = 11
        FULL_UnusedIndx = 12
        FULL_ShiftXIndx = 13
        FULL_ShiftYIndx = 14
        FULL_ShiftZIndx = 15
        FULL_RotXIndx = 16
        FULL_RotYIndx = 17
        FULL_RotZIndx = 18

        ' Each of the nineteen indices gets a label, reusing the numbers from the compact layouts.
        ' For example, FULL_DatShiftIndx gets 316 as FCF_LP_DatShiftIndx does, and FULL_DevIndx
        ' gets 305.
        FULL_LabelID(FULL_AxisIndx) = 310
        FULL_LabelID(FULL_FeaIndx) = 315
        FULL_LabelID(FULL_NomIndx) = 300
        FULL_LabelID(FULL_MeasIndx) = 301
        FULL_LabelID(FULL_TolPlusIndx) = 302
        FULL_LabelID(FULL_TolMinIndx) = 303
        FULL_LabelID(FULL_BonusIndx) = 304
        FULL_LabelID(FULL_DevIndx) = 305
        FULL_LabelID(FULL_OOTIndx) = 306
        FULL_LabelID(FULL_DevAngIndx) = 307
        FULL_LabelID(FULL_DatShiftIndx) = 316
        FULL_LabelID(FULL_UnusedIndx) = 325

        ' The segment, shift and rotation labels 317 to 323 match FCF_DS_LabelID role for role,
        ' even though their indices differ from layout 7.
        FULL_LabelID(FULL_SegIndx) = 317
        FULL_LabelID(FULL_ShiftXIndx) = 318
        FULL_LabelID(FULL_ShiftYIndx) = 319
        FULL_LabelID(FULL_ShiftZIndx) = 320
        FULL_LabelID(FULL_RotXIndx) = 321
        FULL_LabelID(FULL_RotYIndx) = 322
        FULL_LabelID(FULL_RotZIndx) = 323

        ' Tolerance Segment Lines
        Dim FeaIndx_Tol_Seg As Short = 0
        ' These indices are locals rather than fields, so they exist only inside this method. Only
        ' the positions they fill survive in the arrays. Together with FeaIndx_Tol_Seg they cover
        ' 0 to 10, so each of the six Tolerance_* arrays below is filled at eleven indices.
        Dim AxisIndx_Tol_Seg As Short = 1
        Dim SegIndx_Tol_Seg As Short = 2
        Dim NomIndx_Tol_Seg As Short = 3
        Dim MeasIndx_Tol_Seg As Short = 4
        Dim TolPlusIndx_Tol_Seg As Short = 5
        Dim TolMinIndx_Tol_Seg As Short = 6
        ' The values are not in declaration order. Key-in is 7, before deviation at 8 and
        ' out-of-tolerance at 9, so reordering these lines does not change any column.
        Dim DevIndx_Tol_Seg As Short = 8
        Dim OOTIndx_Tol_Seg As Short = 9
        Dim KeyInIndx_Tol_Seg As Short = 7
        Dim DevAngIndx_Tol_Seg As Short = 10

        ' The key-in column gets 304, the same label the bonus column has in other layouts.
        Tolerance_Segment_LabelID(AxisIndx_Tol_Seg) = 310
        Tolerance_Segment_LabelID(NomIndx_Tol_Seg) = 300
        Tolerance_Segment_LabelID(MeasIndx_Tol_Seg) = 301
        Tolerance_Segment_LabelID(TolPlusIndx_Tol_Seg) = 302
        Tolerance_Segment_LabelID(TolMinIndx_Tol_Seg) = 303
        Tolerance_Segment_LabelID(DevIndx_Tol_Seg) = 305
        Tolerance_Segment_LabelID(OOTIndx_Tol_Seg) = 306
        Tolerance_Segment_LabelID(KeyInIndx_Tol_Seg) = 304
        Tolerance_Segment_LabelID(DevAngIndx_Tol_Seg) = 307

        ' Feature and segment are set last but occupy columns 0 and 2.
        Tolerance_Segment_LabelID(FeaIndx_Tol_Seg) = 315
        Tolerance_Segment_LabelID(SegIndx_Tol_Seg) = 317

        ' The feature column reads REF_ID, the segment column reads SEGMENT_TOGGLE, and key-in
        ' reads DIM_BONUS. The rest match the dimension fields used by TP_Fields.
        Tolerance_Segment_Fields(AxisIndx_Tol_Seg) = PCDLRN.ENUM_FIELD_TYPES.AXIS
        Tolerance_Segment_Fields(NomIndx_Tol_Seg) = PCDLRN.ENUM_FIELD_TYPES.NOMINAL
        Tolerance_Segment_Fields(MeasIndx_Tol_Seg) = PCDLRN.ENUM_FIELD_TYPES.DIM_MEASURED
        Tolerance_Segment_Fields(TolPlusIndx_Tol_Seg) = PCDLRN.ENUM_FIELD_TYPES.F_PLUS_TOL
        Tolerance_Segment_Fields(TolMinIndx_Tol_Seg) = PCDLRN.ENUM_FIELD_TYPES.F_MINUS_TOL
        Tolerance_Segment_Fields(DevIndx_Tol_Seg) = PCDLRN.ENUM_FIELD_TYPES.DIM_DEVIATION
        Tolerance_Segment_Fields(OOTIndx_Tol_Seg) = PCDLRN.ENUM_FIELD_TYPES.DIM_OUTTOL
        Tolerance_Segment_Fields(KeyInIndx_Tol_Seg) = PCDLRN.ENUM_FIELD_TYPES.DIM_BONUS
        Tolerance_Segment_Fields(DevAngIndx_Tol_Seg) = PCDLRN.ENUM_FIELD_TYPES.DEVIATION_ANGLE
        Tolerance_Segment_Fields(FeaIndx_Tol_Seg) = PCDLRN.ENUM_FIELD_TYPES.REF_ID
        Tolerance_Segment_Fields(SegIndx_Tol_Seg) = PCDLRN.ENUM_FIELD_TYPES.SEGMENT_TOGGLE

        ' This row differs from Tolerance_Segment_Fields in three slots only. Nominal reads
        ' SIZE_NOMINAL, measured reads UPPER_SIZE, and the deviation-angle column reads
        ' DIM_RPT_DEVPERCENT.
        Tolerance_ConsideredFeature_UpperSize_Fields(AxisIndx_Tol_Seg) = PCDLRN.ENUM_FIELD_TYPES.AXIS
        Tolerance_ConsideredFeature_UpperSize_Fields(NomIndx_Tol_Seg) = PCDLRN.ENUM_FIELD_TYPES.SIZE_NOMINAL
        Tolerance_ConsideredFeature_UpperSize_Fields(MeasIndx_Tol_Seg) = PCDLRN.ENUM_FIELD_TYPES.UPPER_SIZE
        Tolerance_ConsideredFeature_UpperSize_Fields(TolPlusIndx_Tol_Seg) = PCDLRN.ENUM_FIELD_TYPES.F_PLUS_TOL
        Tolerance_ConsideredFeature_UpperSize_Fields(TolMinIndx_Tol_Seg) = PCDLRN.ENUM_FIELD_TYPES.F_MINUS_TOL
        Tolerance_ConsideredFeature_UpperSize_Fields(DevIndx_Tol_Seg) = PCDLRN.ENUM_FIELD_TYPES.DIM_DEVIATION
        Tolerance_ConsideredFeature_UpperSize_Fields(OOTIndx_Tol_Seg) = PCDLRN.ENUM_FIELD_TYPES.DIM_OUTTOL
        Tolerance_ConsideredFeature_UpperSize_Fields(KeyInIndx_Tol_Seg) = PCDLRN.ENUM_FIELD_TYPES.DIM_BONUS
        Tolerance_ConsideredFeature_UpperSize_Fields(DevAngIndx_Tol_Seg) = PCDLRN.ENUM_FIELD_TYPES.DIM_RPT_DEVPERCENT
        Tolerance_ConsideredFeature_UpperSize_Fields(FeaIndx_Tol_Seg) = PCDLRN.ENUM_FIELD_TYPES.REF_ID
        Tolerance_ConsideredFeature_UpperSize_Fields(SegIndx_Tol_Seg) = PCDLRN.ENUM_FIELD_TYPES.SEGMENT_TOGGLE

        ' This row is identical to the upper-size row except for the measured slot, which reads
        ' LOWER_SIZE.
        Tolerance_ConsideredFeature_LowerSize_Fields(AxisIndx_Tol_Seg) = PCDLRN.ENUM_FIELD_TYPES.AXIS
        Tolerance_ConsideredFeature_LowerSize_Fields(NomIndx_Tol_Seg) = PCDLRN.ENUM_FIELD_TYPES.SIZE_NOMINAL
        Tolerance_ConsideredFeature_LowerSize_Fields(MeasIndx_Tol_Seg) = PCDLRN.ENUM_FIELD_TYPES.LOWER_SIZE
        Tolerance_ConsideredFeature_LowerSize_Fields(TolPlusIndx_Tol_Seg) = PCDLRN.ENUM_FIELD_TYPES.F_PLUS_TOL
        Tolerance_ConsideredFeature_LowerSize_Fields(TolMinIndx_Tol_Seg) = PCDLRN.ENUM_FIELD_TYPES.F_MINUS_TOL
        Tolerance_ConsideredFeature_LowerSize_Fields(DevIndx_Tol_Seg) = PCDLRN.ENUM_FIELD_TYPES.DIM_DEVIATION
        Tolerance_ConsideredFeature_LowerSize_Fields(OOTIndx_Tol_Seg) = PCDLRN.ENUM_FIELD_TYPES.DIM_OUTTOL
        Tolerance_ConsideredFeature_LowerSize_Fields(KeyInIndx_Tol_Seg) = PCDLRN.ENUM_FIELD_TYPES.DIM_BONUS
        Tolerance_ConsideredFeature_LowerSize_Fields(DevAngIndx_Tol_Seg) = PCDLRN.ENUM_FIELD_TYPES.DIM_RPT_DEVPERCENT
        Tolerance_ConsideredFeature_LowerSize_Fields(FeaIndx_Tol_Seg) = PCDLRN.ENUM_FIELD_TYPES.REF_ID
        Tolerance_ConsideredFeature_LowerSize_Fields(SegIndx_Tol_Seg) = PCDLRN.ENUM_FIELD_TYPES.SEGMENT_TOGGLE

        ' The value columns read DATUM_FOS_* fields and the feature column reads
        ' DATUM_FOS_FEATNAME. Both the key-in and the deviation-angle slots read SUMMARY_PLUSTOL.
        Tolerance_DatumSize_Fields(AxisIndx_Tol_Seg) = PCDLRN.ENUM_FIELD_TYPES.AXIS
        Tolerance_DatumSize_Fields(NomIndx_Tol_Seg) = PCDLRN.ENUM_FIELD_TYPES.DATUM_FOS_NOMINAL
        Tolerance_DatumSize_Fields(MeasIndx_Tol_Seg) = PCDLRN.ENUM_FIELD_TYPES.DATUM_FOS_MEAS
        Tolerance_DatumSize_Fields(TolPlusIndx_Tol_Seg) = PCDLRN.ENUM_FIELD_TYPES.DATUM_FOS_PLUSTOL
        Tolerance_DatumSize_Fields(TolMinIndx_Tol_Seg) = PCDLRN.ENUM_FIELD_TYPES.DATUM_FOS_MINUSTOL
        Tolerance_DatumSize_Fields(DevIndx_Tol_Seg) = PCDLRN.ENUM_FIELD_TYPES.DATUM_FOS_DEV
        Tolerance_DatumSize_Fields(OOTIndx_Tol_Seg) = PCDLRN.ENUM_FIELD_TYPES.DATUM_FOS_OUTTOL
        Tolerance_DatumSize_Fields(KeyInIndx_Tol_Seg) = PCDLRN.ENUM_FIELD_TYPES.SUMMARY_PLUSTOL
        Tolerance_DatumSize_Fields(DevAngIndx_Tol_Seg) = PCDLRN.ENUM_FIELD_TYPES.SUMMARY_PLUSTOL
        Tolerance_DatumSize_Fields(FeaIndx_Tol_Seg) = PCDLRN.ENUM_FIELD_TYPES.DATUM_FOS_FEATNAME
        Tolerance_DatumSize_Fields(SegIndx_Tol_Seg) = PCDLRN.ENUM_FIELD_TYPES.SEGMENT_TOGGLE

        ' The axis through deviation slots read SUMMARY_* fields.
        Tolerance_Summary_Fields(AxisIndx_Tol_Seg) = PCDLRN.ENUM_FIELD_TYPES.SUMMARY_AXIS
        Tolerance_Summary_Fields(NomIndx_Tol_Seg) = PCDLRN.ENUM_FIELD_TYPES.SUMMARY_NOMINAL
        Tolerance_Summary_Fields(MeasIndx_Tol_Seg) = PCDLRN.ENUM_FIELD_TYPES.SUMMARY_MEAS
        Tolerance_Summary_Fields(TolPlusIndx_Tol_Seg) = PCDLRN.ENUM_FIELD_TYPES.SUMMARY_PLUSTOL
        Tolerance_Summary_Fields(TolMinIndx_Tol_Seg) = PCDLRN.ENUM_FIELD_TYPES.SUMMARY_MINUSTOL
        Tolerance_Summary_Fields(DevIndx_Tol_Seg) = PCDLRN.ENUM_FIELD_TYPES.SUMMARY_DEV

        ' Key-in reads SUMMARY_BONUS and the deviation-angle slot reads SUMMARY_PLUSTOL, as in the
        ' datum-size row. Feature and segment read the same REF_ID and SEGMENT_TOGGLE as the
        ' segment row.
        Tolerance_Summary_Fields(OOTIndx_Tol_Seg) = PCDLRN.ENUM_FIELD_TYPES.SUMMARY_OUTTOL
        Tolerance_Summary_Fields(KeyInIndx_Tol_Seg) = PCDLRN.ENUM_FIELD_TYPES.SUMMARY_BONUS
        Tolerance_Summary_Fields(DevAngIndx_Tol_Seg) = PCDLRN.ENUM_FIELD_TYPES.SUMMARY_PLUSTOL
        Tolerance_Summary_Fields(FeaIndx_Tol_Seg) = PCDLRN.ENUM_FIELD_TYPES.REF_ID
        Tolerance_Summary_Fields(SegIndx_Tol_Seg) = PCDLRN.ENUM_FIELD_TYPES.SEGMENT_TOGGLE

        ' Same LINE1 fields as FCF_LS_Fields, placed at FULL positions. Here LINE1_DEV sits at 8
        ' and LINE1_OUTTOL at 9, while FCF_LS_Fields has out-of-tolerance at 7 and deviation at 8.
        LS_Fields(FULL_AxisIndx) = PCDLRN.ENUM_FIELD_TYPES.U_HITS
        LS_Fields(FULL_FeaIndx) = PCDLRN.ENUM_FIELD_TYPES.LINE1_FEATNAME
        LS_Fields(FULL_NomIndx) = PCDLRN.ENUM_FIELD_TYPES.LINE1_NOMINAL
        LS_Fields(FULL_MeasIndx) = PCDLRN.ENUM_FIELD_TYPES.LINE1_MEAS
        LS_Fields(FULL_TolPlusIndx) = PCDLRN.ENUM_FIELD_TYPES.LINE1_PLUSTOL
        LS_Fields(FULL_TolMinIndx) = PCDLRN.ENUM_FIELD_TYPES.LINE1_MINUSTOL
        LS_Fields(FULL_BonusIndx) = PCDLRN.ENUM_FIELD_TYPES.LINE1_BONUS
        LS_Fields(FULL_DevIndx) = PCDLRN.ENUM_FIELD_TYPES.LINE1_DEV
        LS_Fields(FULL_OOTIndx) = PCDLRN.ENUM_FIELD_TYPES.LINE1_OUTTOL

        ' The ten columns this row has no field for are set to 0, so all nineteen slots hold a
        ' value.
        LS_Fields(FULL_DevAngIndx) = 0
        LS_Fields(FULL_DatShiftIndx) = 0
        LS_Fields(FULL_UnusedIndx) = 0
        LS_Fields(FULL_SegIndx) = 0
        LS_Fields(FULL_ShiftXIndx) = 0
        LS_Fields(FULL_ShiftYIndx) = 0
        LS_Fields(FULL_ShiftZIndx) = 0
        LS_Fields(FULL_RotXIndx) = 0
        LS_Fields(FULL_RotYIndx) = 0
        LS_Fields(FULL_RotZIndx) = 0


        ' L2P (LinePlus)

        L2P_Fields(FULL_AxisIndx) = PCDLRN.ENUM_FIELD_TYPES.V_HITS
        ' The single LINE2_TOL goes in the plus-tolerance column and the minus-tolerance slot is
        ' 0. Compare L2B_Fields_Bilateral, which fills both slots with one-sided fields.
        L2P_Fields(FULL_FeaIndx) = PCDLRN.ENUM_FIELD_TYPES.LINE2_FEATNAME
        L2P_Fields(FULL_NomIndx) = PCDLRN.ENUM_FIELD_TYPES.LINE2_NOMINAL
        L2P_Fields(FULL_MeasIndx) = PCDLRN.ENUM_FIELD_TYPES.LINE2_MEAS
        L2P_Fields(FULL_TolPlusIndx) = PCDLRN.ENUM_FIELD_TYPES.LINE2_TOL
        L2P_Fields(FULL_TolMinIndx) = 0
        L2P_Fields(FULL_BonusIndx) = PCDLRN.ENUM_FIELD_TYPES.LINE2_BONUS
        L2P_Fields(FULL_DevIndx) = PCDLRN.ENUM_FIELD_TYPES.LINE2_DEV
        L2P_Fields(FULL_OOTIndx) = PCDLRN.ENUM_FIELD_TYPES.LINE2_OUTTOL
        L2P_Fields(FULL_DevAngIndx) = PCDLRN.ENUM_FIELD_TYPES.LINE2_DEVANG
        L2P_Fields(FULL_DatShiftIndx) = PCDLRN.ENUM_FIELD_TYPES.LINE2_DATUMSHFT
        L2P_Fields(FULL_UnusedIndx) = PCDLRN.ENUM_FIELD_TYPES.LINE2_UNUSEDZONE
        L2P_Fields(FULL_SegIndx) = 0
        L2P_Fields(FULL_ShiftXIndx) = 0
        L2P_Fields(FULL_ShiftYIndx) = 0
        L2P_Fields(FULL_ShiftZIndx) = 0
        L2P_Fields(FULL_RotXIndx) = 0
        L2P_Fields(FULL_RotYIndx) = 0
        L2P_Fields(FULL_RotZIndx) = 0


        ' L3P (Line Plus)
        L3P_Fields(FULL_AxisIndx) = 0
        ' The third line has no axis, nominal, measured, minus-tolerance or out-of-tolerance
        ' field. It fills seven columns: feature, tolerance, bonus, deviation, deviation angle,
        ' datum shift and unused.
        L3P_Fields(FULL_FeaIndx) = PCDLRN.ENUM_FIELD_TYPES.LINE3_FEATNAME
        L3P_Fields(FULL_NomIndx) = 0
        L3P_Fields(FULL_MeasIndx) = 0
        L3P_Fields(FULL_TolPlusIndx) = PCDLRN.ENUM_FIELD_TYPES.LINE3_TOL
        L3P_Fields(FULL_TolMinIndx) = 0
        L3P_Fields(FULL_BonusIndx) = PCDLRN.ENUM_FIELD_TYPES.LINE3_BONUS
        L3P_Fields(FULL_DevIndx) = PCDLRN.ENUM_FIELD_TYPES.LINE3_DEV
        L3P_Fields(FULL_OOTIndx) = 0
        L3P_Fields(FULL_DevAngIndx) = PCDLRN.ENUM_FIELD_TYPES.LINE3_DEVANG
        L3P_Fields(FULL_DatShiftIndx) = PCDLRN.ENUM_FIELD_TYPES.LINE3_DATUMSHFT
        L3P_Fields(FULL_UnusedIndx) = PCDLRN.ENUM_FIELD_TYPES.LINE3_UNUSEDZONE
        L3P_Fields(FULL_SegIndx) = 0
        L3P_Fields(FULL_ShiftXIndx) = 0
        L3P_Fields(FULL_ShiftYIndx) = 0
        L3P_Fields(FULL_ShiftZIndx) = 0
        L3P_Fields(FULL_RotXIndx) = 0
        L3P_Fields(FULL_RotYIndx) = 0
        L3P_Fields(FULL_RotZIndx) = 0


        ' DS - Datum Shift
        DS_Fields(FULL_AxisIndx) = 0
        ' This row is nonzero only at FULL_SegIndx and the six shift and rotation columns. Every
        ' other FULL-grid array in this method leaves exactly those seven columns at 0, so
        ' datum-shift rows and the other rows never fill the same cell.
        DS_Fields(FULL_FeaIndx) = 0
        DS_Fields(FULL_NomIndx) = 0
        DS_Fields(FULL_MeasIndx) = 0
        DS_Fields(FULL_TolPlusIndx) = 0
        DS_Fields(FULL_TolMinIndx) = 0
        DS_Fields(FULL_BonusIndx) = 0
        DS_Fields(FULL_DevIndx) = 0
        DS_Fields(FULL_OOTIndx) = 0
        DS_Fields(FULL_DevAngIndx) = 0
        DS_Fields(FULL_DatShiftIndx) = 0
        DS_Fields(FULL_UnusedIndx) = 0
        DS_Fields(FULL_SegIndx) = PCDLRN.ENUM_FIELD_TYPES.DRF_SEGNAME
        DS_Fields(FULL_ShiftXIndx) = PCDLRN.ENUM_FIELD_TYPES.DRF_SHIFTX
        DS_Fields(FULL_ShiftYIndx) = PCDLRN.ENUM_FIELD_TYPES.DRF_SHIFTY
        DS_Fields(FULL_ShiftZIndx) = PCDLRN.ENUM_FIELD_TYPES.DRF_SHIFTZ
        DS_Fields(FULL_RotXIndx) = PCDLRN.ENUM_FIELD_TYPES.DRF_ROTATIONX
        DS_Fields(FULL_RotYIndx) = PCDLRN.ENUM_FIELD_TYPES.DRF_ROTATIONY
        DS_Fields(FULL_RotZIndx) = PCDLRN.ENUM_FIELD_TYPES.DRF_ROTATIONZ


        ' The summary row fills five columns only: axis, feature, nominal, measured and deviation.
        ' It leaves tolerance, bonus and out-of-tolerance at 0 even though
        ' Tolerance_Summary_Fields has fields for them.
        S_Fields(FULL_AxisIndx) = PCDLRN.ENUM_FIELD_TYPES.SUMMARY_AXIS
        S_Fields(FULL_FeaIndx) = PCDLRN.ENUM_FIELD_TYPES.SUMMARY_FEAT
        S_Fields(FULL_NomIndx) = PCDLRN.ENUM_FIELD_TYPES.SUMMARY_NOMINAL
        S_Fields(FULL_MeasIndx) = PCDLRN.ENUM_FIELD_TYPES.SUMMARY_MEAS
        S_Fields(FULL_TolPlusIndx) = 0
        S_Fields(FULL_TolMinIndx) = 0
        S_Fields(FULL_BonusIndx) = 0
        S_Fields(FULL_DevIndx) = PCDLRN.ENUM_FIELD_TYPES.SUMMARY_DEV
        S_Fields(FULL_OOTIndx) = 0
        S_Fields(FULL_DevAngIndx) = 0
        S_Fields(FULL_DatShiftIndx) = 0
        S_Fields(FULL_UnusedIndx) = 0
        S_Fields(FULL_SegIndx) = 0
        S_Fields(FULL_ShiftXIndx) = 0
        S_Fields(FULL_ShiftYIndx) = 0
        S_Fields(FULL_ShiftZIndx) = 0
        S_Fields(FULL_RotXIndx) = 0
        S_Fields(FULL_RotYIndx) = 0
        S_Fields(FULL_RotZIndx) = 0

        ' L2O (Line Only)

        L2O_Fields(FULL_AxisIndx) = 0
        ' Differs from L2P_Fields in two slots. The axis slot is 0 instead of V_HITS, and the
        ' deviation-angle slot is 0 instead of LINE2_DEVANG.
        L2O_Fields(FULL_FeaIndx) = PCDLRN.ENUM_FIELD_TYPES.LINE2_FEATNAME
        L2O_Fields(FULL_NomIndx) = PCDLRN.ENUM_FIELD_TYPES.LINE2_NOMINAL
        L2O_Fields(FULL_MeasIndx) = PCDLRN.ENUM_FIELD_TYPES.LINE2_MEAS
        L2O_Fields(FULL_TolPlusIndx) = PCDLRN.ENUM_FIELD_TYPES.LINE2_TOL
        L2O_Fields(FULL_TolMinIndx) = 0
        L2O_Fields(FULL_BonusIndx) = PCDLRN.ENUM_FIELD_TYPES.LINE2_BONUS
        L2O_Fields(FULL_DevIndx) = PCDLRN.ENUM_FIELD_TYPES.LINE2_DEV
        L2O_Fields(FULL_OOTIndx) = PCDLRN.ENUM_FIELD_TYPES.LINE2_OUTTOL
        L2O_Fields(FULL_DevAngIndx) = 0
        L2O_Fields(FULL_DatShiftIndx) = PCDLRN.ENUM_FIELD_TYPES.LINE2_DATUMSHFT
        L2O_Fields(FULL_UnusedIndx) = PCDLRN.ENUM_FIELD_TYPES.LINE2_UNUSEDZONE
        L2O_Fields(FULL_SegIndx) = 0
        L2O_Fields(FULL_ShiftXIndx) = 0
        L2O_Fields(FULL_ShiftYIndx) = 0
        L2O_Fields(FULL_ShiftZIndx) = 0
        L2O_Fields(FULL_RotXIndx) = 0
        L2O_Fields(FULL_RotYIndx) = 0
        L2O_Fields(FULL_RotZIndx) = 0


        ' L3O (Line Only)
        L3O_Fields(FULL_AxisIndx) = 0
        ' Differs from L3P_Fields only in the deviation-angle slot, which is 0 here.
        L3O_Fields(FULL_FeaIndx) = PCDLRN.ENUM_FIELD_TYPES.LINE3_FEATNAME
        L3O_Fields(FULL_NomIndx) = 0
        L3O_Fields(FULL_MeasIndx) = 0
        L3O_Fields(FULL_TolPlusIndx) = PCDLRN.ENUM_FIELD_TYPES.LINE3_TOL
        L3O_Fields(FULL_TolMinIndx) = 0
        L3O_Fields(FULL_BonusIndx) = PCDLRN.ENUM_FIELD_TYPES.LINE3_BONUS
        L3O_Fields(FULL_DevIndx) = PCDLRN.ENUM_FIELD_TYPES.LINE3_DEV
        L3O_Fields(FULL_OOTIndx) = 0
        L3O_Fields(FULL_DevAngIndx) = 0
        L3O_Fields(FULL_DatShiftIndx) = PCDLRN.ENUM_FIELD_TYPES.LINE3_DATUMSHFT
        L3O_Fields(FULL_UnusedIndx) = PCDLRN.ENUM_FIELD_TYPES.LINE3_UNUSEDZONE
        L3O_Fields(FULL_SegIndx) = 0
        L3O_Fields(FULL_ShiftXIndx) = 0
        L3O_Fields(FULL_ShiftYIndx) = 0
        L3O_Fields(FULL_ShiftZIndx) = 0
        L3O_Fields(FULL_RotXIndx) = 0
        L3O_Fields(FULL_RotYIndx) = 0
        L3O_Fields(FULL_RotZIndx) = 0

        ' L2B & Y&1 Tol

        L2B_Fields(FULL_AxisIndx) = 0
        ' Only four columns carry fields: feature, the single tolerance in the plus column,
        ' deviation, and unused. Nominal, measured, bonus and datum shift stay 0.
        L2B_Fields(FULL_FeaIndx) = PCDLRN.ENUM_FIELD_TYPES.LINE2_FEATNAME
        L2B_Fields(FULL_NomIndx) = 0
        L2B_Fields(FULL_MeasIndx) = 0
        L2B_Fields(FULL_TolPlusIndx) = PCDLRN.ENUM_FIELD_TYPES.LINE2_TOL
        L2B_Fields(FULL_TolMinIndx) = 0
        L2B_Fields(FULL_BonusIndx) = 0
        L2B_Fields(FULL_DevIndx) = PCDLRN.ENUM_FIELD_TYPES.LINE2_DEV
        L2B_Fields(FULL_OOTIndx) = 0
        L2B_Fields(FULL_DevAngIndx) = 0
        L2B_Fields(FULL_DatShiftIndx) = 0
        L2B_Fields(FULL_UnusedIndx) = PCDLRN.ENUM_FIELD_TYPES.LINE2_UNUSEDZONE
        L2B_Fields(FULL_SegIndx) = 0
        L2B_Fields(FULL_ShiftXIndx) = 0
        L2B_Fields(FULL_ShiftYIndx) = 0
        L2B_Fields(FULL_ShiftZIndx) = 0
        L2B_Fields(FULL_RotXIndx) = 0
        L2B_Fields(FULL_RotYIndx) = 0
        L2B_Fields(FULL_RotZIndx) = 0


        L2B_Fields_Bilateral(FULL_AxisIndx) = 0
        ' Same four columns as L2B_Fields, with LINE2_PLUSTOL and LINE2_MINUSTOL in the two
        ' tolerance columns instead of LINE2_TOL.
        L2B_Fields_Bilateral(FULL_FeaIndx) = PCDLRN.ENUM_FIELD_TYPES.LINE2_FEATNAME
        L2B_Fields_Bilateral(FULL_NomIndx) = 0
        L2B_Fields_Bilateral(FULL_MeasIndx) = 0
        L2B_Fields_Bilateral(FULL_TolPlusIndx) = PCDLRN.ENUM_FIELD_TYPES.LINE2_PLUSTOL
        L2B_Fields_Bilateral(FULL_TolMinIndx) = PCDLRN.ENUM_FIELD_TYPES.LINE2_MINUSTOL
        L2B_Fields_Bilateral(FULL_BonusIndx) = 0
        L2B_Fields_Bilateral(FULL_DevIndx) = PCDLRN.ENUM_FIELD_TYPES.LINE2_DEV
        L2B_Fields_Bilateral(FULL_OOTIndx) = 0
        L2B_Fields_Bilateral(FULL_DevAngIndx) = 0
        L2B_Fields_Bilateral(FULL_DatShiftIndx) = 0
        L2B_Fields_Bilateral(FULL_UnusedIndx) = PCDLRN.ENUM_FIELD_TYPES.LINE2_UNUSEDZONE
        L2B_Fields_Bilateral(FULL_SegIndx) = 0
        L2B_Fields_Bilateral(FULL_ShiftXIndx) = 0
        L2B_Fields_Bilateral(FULL_ShiftYIndx) = 0
        L2B_Fields_Bilateral(FULL_ShiftZIndx) = 0
        L2B_Fields_Bilateral(FULL_RotXIndx) = 0
        L2B_Fields_Bilateral(FULL_RotYIndx) = 0
        L2B_Fields_Bilateral(FULL_RotZIndx) = 0

        ' L3B


        L3B_Fields(FULL_AxisIndx) = 0
        ' Third-line version of L2B_Fields: feature, tolerance, deviation and unused only.
        L3B_Fields(FULL_FeaIndx) = PCDLRN.ENUM_FIELD_TYPES.LINE3_FEATNAME
        L3B_Fields(FULL_NomIndx) = 0
        L3B_Fields(FULL_MeasIndx) = 0
        L3B_Fields(FULL_TolPlusIndx) = PCDLRN.ENUM_FIELD_TYPES.LINE3_TOL
        L3B_Fields(FULL_TolMinIndx) = 0
        L3B_Fields(FULL_BonusIndx) = 0
        L3B_Fields(FULL_DevIndx) = PCDLRN.ENUM_FIELD_TYPES.LINE3_DEV
        L3B_Fields(FULL_OOTIndx) = 0
        L3B_Fields(FULL_DevAngIndx) = 0
        L3B_Fields(FULL_DatShiftIndx) = 0
        L3B_Fields(FULL_UnusedIndx) = PCDLRN.ENUM_FIELD_TYPES.LINE3_UNUSEDZONE
        L3B_Fields(FULL_SegIndx) = 0
        L3B_Fields(FULL_ShiftXIndx) = 0
        L3B_Fields(FULL_ShiftYIndx) = 0
        L3B_Fields(FULL_ShiftZIndx) = 0
        L3B_Fields(FULL_RotXIndx) = 0
        L3B_Fields(FULL_RotYIndx) = 0
        L3B_Fields(FULL_RotZIndx) = 0


        L3B_Fields_Bilateral(FULL_AxisIndx) = 0
        ' Third-line version of L2B_Fields_Bilateral, with LINE3_PLUSTOL and LINE3_MINUSTOL in the
        ' tolerance columns.
        L3B_Fields_Bilateral(FULL_FeaIndx) = PCDLRN.ENUM_FIELD_TYPES.LINE3_FEATNAME
        L3B_Fields_Bilateral(FULL_NomIndx) = 0
        L3B_Fields_Bilateral(FULL_MeasIndx) = 0
        L3B_Fields_Bilateral(FULL_TolPlusIndx) = PCDLRN.ENUM_FIELD_TYPES.LINE3_PLUSTOL
        L3B_Fields_Bilateral(FULL_TolMinIndx) = PCDLRN.ENUM_FIELD_TYPES.LINE3_MINUSTOL
        L3B_Fields_Bilateral(FULL_BonusIndx) = 0
        L3B_Fields_Bilateral(FULL_DevIndx) = PCDLRN.ENUM_FIELD_TYPES.LINE3_DEV
        L3B_Fields_Bilateral(FULL_OOTIndx) = 0
        L3B_Fields_Bilateral(FULL_DevAngIndx) = 0
        L3B_Fields_Bilateral(FULL_DatShiftIndx) = 0
        L3B_Fields_Bilateral(FULL_UnusedIndx) = PCDLRN.ENUM_FIELD_TYPES.LINE3_UNUSEDZONE
        L3B_Fields_Bilateral(FULL_SegIndx) = 0
        L3B_Fields_Bilateral(FULL_ShiftXIndx) = 0
        L3B_Fields_Bilateral(FULL_ShiftYIndx) = 0
        L3B_Fields_Bilateral(FULL_ShiftZIndx) = 0
        L3B_Fields_Bilateral(FULL_RotXIndx) = 0
        L3B_Fields_Bilateral(FULL_RotYIndx) = 0
        L3B_Fields_Bilateral(FULL_RotZIndx) = 0

        ' The dimension row fills axis through deviation angle (columns 1 and 3 to 10) with the
        ' same fields as TP_Fields. The feature column and everything after the deviation angle
        ' are 0.
        FullDim_Fields(FULL_AxisIndx) = PCDLRN.ENUM_FIELD_TYPES.AXIS
        FullDim_Fields(FULL_FeaIndx) = 0
        FullDim_Fields(FULL_NomIndx) = PCDLRN.ENUM_FIELD_TYPES.NOMINAL
        FullDim_Fields(FULL_MeasIndx) = PCDLRN.ENUM_FIELD_TYPES.DIM_MEASURED
        FullDim_Fields(FULL_TolPlusIndx) = PCDLRN.ENUM_FIELD_TYPES.F_PLUS_TOL
        FullDim_Fields(FULL_TolMinIndx) = PCDLRN.ENUM_FIELD_TYPES.F_MINUS_TOL
        FullDim_Fields(FULL_BonusIndx) = PCDLRN.ENUM_FIELD_TYPES.DIM_BONUS
        FullDim_Fields(FULL_DevIndx) = PCDLRN.ENUM_FIELD_TYPES.DIM_DEVIATION
        FullDim_Fields(FULL_OOTIndx) = PCDLRN.ENUM_FIELD_TYPES.DIM_OUTTOL
        FullDim_Fields(FULL_DevAngIndx) = PCDLRN.ENUM_FIELD_TYPES.DEVIATION_ANGLE
        FullDim_Fields(FULL_DatShiftIndx) = 0
        FullDim_Fields(FULL_UnusedIndx) = 0
        FullDim_Fields(FULL_SegIndx) = 0
        FullDim_Fields(FULL_ShiftXIndx) = 0
        FullDim_Fields(FULL_ShiftYIndx) = 0
        FullDim_Fields(FULL_ShiftZIndx) = 0
        FullDim_Fields(FULL_RotXIndx) = 0
        FullDim_Fields(FULL_RotYIndx) = 0
        FullDim_Fields(FULL_RotZIndx) = 0


        ' Data type
        '' 1.kLCMODIMENSIONAL_ENTRY   = 1
        '' 2.kLCMOTOLERANCE_SEGMENT   = 2
        '' 3.kLCMODRFINFO             = 3
        '' 4.kLCMOLINEAR              = 4
        '' 5.kLCMOWAVINESS            = 5
        '' 6.kLCMOSUMMARY_FEAT_LINEAR          = 6
        '' 7.kLCMOCONSIDERED_FEATURE_UPPER_SIZE     = 7
        '' 8.kLCMOCONSIDERED_FEATURE_LOWER_SIZE     = 8
        '' 9.kLCMODATUM_FOS_FEAT      = 9
        '' 10.kLCMOMAX_FEAT           = 10
        ArrFCFDataType(0) = 1
        ' Nine codes from the list above, in ascending order and skipping 6, so a position is not
        ' the code itself. For example, position 4 holds 5, position 5 holds 7, and position 8
        ' holds 10.
        ArrFCFDataType(1) = 2
        ArrFCFDataType(2) = 3
        ArrFCFDataType(3) = 4
        ArrFCFDataType(4) = 5
        ArrFCFDataType(5) = 7
        ArrFCFDataType(6) = 8
        ArrFCFDataType(7) = 9
        ArrFCFDataType(8) = 10

        ' count Data field
        ArrFCFCountDataType(0) = PCDLRN.ENUM_FIELD_TYPES.LINE1_FEATNAME
        ' Nine field types at positions 0 to 8. LINE2_FEATNAME appears at 1, 5 and 7,
        ' LINE3_FEATNAME at 2, 6 and 8, and the other three positions hold LINE1_FEATNAME,
        ' DRF_SEGNAME and SUMMARY_FEAT.
        ArrFCFCountDataType(1) = PCDLRN.ENUM_FIELD_TYPES.LINE2_FEATNAME
        ArrFCFCountDataType(2) = PCDLRN.ENUM_FIELD_TYPES.LINE3_FEATNAME
        ArrFCFCountDataType(3) = PCDLRN.ENUM_FIELD_TYPES.DRF_SEGNAME
        ArrFCFCountDataType(4) = PCDLRN.ENUM_FIELD_TYPES.SUMMARY_FEAT
        ArrFCFCountDataType(5) = PCDLRN.ENUM_FIELD_TYPES.LINE2_FEATNAME
        ArrFCFCountDataType(6) = PCDLRN.ENUM_FIELD_TYPES.LINE3_FEATNAME
        ArrFCFCountDataType(7) = PCDLRN.ENUM_FIELD_TYPES.LINE2_FEATNAME
        ArrFCFCountDataType(8) = PCDLRN.ENUM_FIELD_TYPES.LINE3_FEATNAME

    End Sub

End Class
