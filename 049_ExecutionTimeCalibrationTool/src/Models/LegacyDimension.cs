/*
 * Models a legacy dimension command: its ID, units, output mode, analysis settings, tolerances,
 * measured results and up to three feature references. fromPcdmisCommand fills the model from a
 * command's DimensionCommand data. toPcdmisCommand writes settings, tolerances, limits and feature
 * names back through text and toggle fields. CompareTo checks the model against an expected one
 * field by field, allowing 0.00001 on numbers. Each instance owns its analysis and tolerance
 * objects: the constructors create or deep-clone them, and fromPcdmisCommand updates them in
 * place.
 */
using ExecutionTimeCalibrationTool.Models.Interfaces;

using PCDLRN;
using System;
using System.Linq;

namespace ExecutionTimeCalibrationTool.Models
{
    public class LegacyDimension:Element,ILegacyDimension
    {
        private string id = string.Empty;
        private string uid = string.Empty;

        private UnitTypeEnum units = UnitTypeEnum.MM;
        private LegacyDimensionOutputTypeEnum outputType = LegacyDimensionOutputTypeEnum.BOTH;
        /// <summary>
        /// These must be the concrete LegacyDimensionAnalysis and LegacyDimensionTolerances types,
        /// because the copy constructor and CompareTo cast them with as and call their methods
        /// directly.
        /// </summary>
        private ILegacyDimensionAnalysis analysis;
        private ILegacyDimensionTolerances tolerances;

        private bool display;
        private double measured;
        private double max;
        private double min;
        private double deviation;
        private double outTol;
        private double standardDeviation;
        private string feat1 = string.Empty, feat2 = string.Empty, feat3 = string.Empty;

        /// <summary>
        /// Set only by CompareTo when the deviation check fails. The copy constructor does not copy
        /// it, so clones start with an empty message.
        /// </summary>
        private string errorMessage = string.Empty;

        #region _______________________________________________________Properties______________________________________________________

        public override string ID { get => id; set => id = value; }
        public override string UID { get => uid; set => uid = value; }
        public UnitTypeEnum Units { get => units; set => units = value; }
        public LegacyDimensionOutputTypeEnum OutputType { get => outputType; set => outputType = value; }
        public ILegacyDimensionAnalysis Analysis { get => analysis; set => analysis = value; }
        public ILegacyDimensionTolerances Tolerances { get => tolerances; set => tolerances = value; }
        public bool Display { get => display; set => display = value; }
        public double Measured { get => measured; set => measured = value; }
        public double Max { get => max; set => max = value; }
        public double Min { get => min; set => min = value; }
        public double Deviation { get => deviation; set => deviation = value; }
        public double OutTol { get => outTol; set => outTol = value; }
        public double StandardDeviation { get => standardDeviation; set => standardDeviation = value; }
        public string Feat1 { get => feat1; set => feat1 = value; }
        public string Feat2 { get => feat2; set => feat2 = value; }
        public string Feat3 { get => feat3; set => feat3 = value; }
        public string ErrorMessage { get => errorMessage; set => errorMessage = value; }
        #endregion
        #region _________________________________________________Class Functions________________________________________________
        public LegacyDimension()
        {
            id = string.Empty;
            uid = string.Empty;
            units = UnitTypeEnum.MM;
            outputType = LegacyDimensionOutputTypeEnum.BOTH;
            analysis = new LegacyDimensionAnalysis();
            tolerances = new LegacyDimensionTolerances();
            display = false;
            measured = 0.0;
            max = 0.0;
            min = 0.0;
            deviation = 0.0;
            outTol = 0.0;
            standardDeviation = 0.0;
        }

        /// <summary>
        /// Deep-clones analysis and tolerances so a copy can change without affecting the source;
        /// the other fields are values or strings and are assigned directly.
        /// </summary>
        public LegacyDimension(LegacyDimension dimension)
        {
            id = dimension.ID;
            uid = dimension.UID;
            units = dimension.Units;
            outputType = dimension.OutputType;
            analysis = (LegacyDimensionAnalysis)(dimension.Analysis as LegacyDimensionAnalysis).Clone();
            tolerances = (LegacyDimensionTolerances)(dimension.Tolerances as LegacyDimensionTolerances).Clone();
            display = dimension.Display;
            measured = dimension.Measured;
            max = dimension.Max;
            min = dimension.Min;
            deviation = dimension.Deviation;
            outTol = dimension.OutTol;
            standardDeviation = dimension.StandardDeviation;
            feat1 = dimension.Feat1;
            feat2 = dimension.Feat2;
            feat3 = dimension.Feat3;
        }

        #endregion
        #region _______________________________________________PCDMIS Functions_______________________________________________

        public override bool fromPcdmisCommand(Command cmd)
        {
            try
            {
                // A non-dimension command returns false before any field is changed.
                if (!cmd.IsDimension)
                    return false;

                DimensionCmd dataPcdmis = cmd.DimensionCommand;

                id = dataPcdmis.ID;
                // Any unit other than MM is stored as INCH.
                units = dataPcdmis.Units == UNITTYPE.MM ? UnitTypeEnum.MM : UnitTypeEnum.INCH;
                analysis.Textual = dataPcdmis.TextualAnalysis;
                analysis.Graphical = dataPcdmis.GraphicalAnalysis;
                analysis.Multiplier = dataPcdmis.ArrowMultiplier;

                // Each known output mode maps to its matching enum value; an unrecognized mode
                // falls back to BOTH, the same as the constructor default.
                switch (dataPcdmis.OutputMode)
                {
                    case ENUM_DIM_OUTPUTTYPE.DIMOUTPUT_BOTH:
                        outputType = LegacyDimensionOutputTypeEnum.BOTH;
                        break;
                    case ENUM_DIM_OUTPUTTYPE.DIMOUTPUT_STATS:
                        outputType = LegacyDimensionOutputTypeEnum.STATISTICS;
                        break;
                    case ENUM_DIM_OUTPUTTYPE.DIMOUTPUT_REPORT:
                        outputType = LegacyDimensionOutputTypeEnum.REPORT;
                        break;
                    case ENUM_DIM_OUTPUTTYPE.DIMOUTPUT_NONE:
                        outputType = LegacyDimensionOutputTypeEnum.NONE;
                        break;
                    default:
                        outputType = LegacyDimensionOutputTypeEnum.BOTH;
                        break;
                }

                // The axis text comes from the generic command field, while the numeric tolerances
                // come from the DimensionCmd object.
                tolerances.Axes = cmd.GetText(ENUM_FIELD_TYPES.AXIS, 0);
                tolerances.Plus = dataPcdmis.Plus;
                tolerances.Minus = dataPcdmis.Minus;
                tolerances.Nominal = dataPcdmis.NOMINAL;

                measured = dataPcdmis.Measured;
                max = dataPcdmis.Max;
                min = dataPcdmis.Min;
                deviation = dataPcdmis.Deviation;
                outTol = dataPcdmis.OutTol;
                feat1 = dataPcdmis.Feat1;
                feat2 = dataPcdmis.Feat2;
                feat3 = dataPcdmis.Feat3;
            }
            catch (Exception)
            {
                // A failure partway through leaves the fields read so far in place and reports
                // false.
                return false;
            }
            return true;
        }

        public override bool toPcdmisCommand(ref Command cmd)
        {
            try
            {
                // An empty ID is not written, so the command's ID field is left as it was.
                if (!string.IsNullOrEmpty(this.ID))
                    cmd.PutText(this.ID, ENUM_FIELD_TYPES.ID, 0);
                // Toggles use 2 for MM or a true flag and 1 for inch or false; for example,
                // Graphical = true writes 2.
                cmd.SetToggleString(this.units == UnitTypeEnum.MM ? 2 : 1, ENUM_FIELD_TYPES.UNIT_TYPE, 0);

                cmd.SetToggleString(this.analysis.Graphical ? 2 : 1, ENUM_FIELD_TYPES.GRAPH_ANALYSIS, 0);
                cmd.SetToggleString(this.analysis.Textual ? 2 : 1, ENUM_FIELD_TYPES.TEXT_ANALYSIS, 0);
                cmd.PutText(this.analysis.Multiplier.ToString(), ENUM_FIELD_TYPES.ARROW_MULTIPLIER, 0);

                cmd.PutText(this.tolerances.Nominal.ToString(), ENUM_FIELD_TYPES.NOMINAL, 0);
                cmd.PutText(this.tolerances.Plus.ToString(), ENUM_FIELD_TYPES.F_PLUS_TOL, 0);
                cmd.PutText(this.tolerances.Minus.ToString(), ENUM_FIELD_TYPES.F_MINUS_TOL, 0);

                // The enum is cast to int as the toggle value, so LegacyDimensionOutputTypeEnum
                // numbering must match the OUTPUT_TYPE toggle, whereas fromPcdmisCommand maps
                // through ENUM_DIM_OUTPUTTYPE instead.
                cmd.SetToggleString((int)this.outputType, ENUM_FIELD_TYPES.OUTPUT_TYPE, 0);
                cmd.PutText(this.tolerances.Axes, ENUM_FIELD_TYPES.AXIS, 0);
                cmd.PutText(this.min.ToString(), ENUM_FIELD_TYPES.DIM_MIN, 0);
                cmd.PutText(this.max.ToString(), ENUM_FIELD_TYPES.DIM_MAX, 0);

                // For inner dimension data, use the command to set data directly
                DimensionCmd dimCmd = cmd.DimensionCommand;

                // Feature names are written even when empty.
                dimCmd.Feat1 = this.feat1;
                dimCmd.Feat2 = this.feat2;
                dimCmd.Feat3 = this.feat3;
            }
            catch (Exception)
            {
                return false;
            }

            return true;
        }
        #endregion
        #region __________________________________________________Equals and Comparer____________________________________________
        public override int CompareTo(object obj)
        {
            if (obj is LegacyDimension)
            {
                var target = obj as LegacyDimension;

                // Deviation is checked first and is the only mismatch that records ErrorMessage.
                // For example, 0.012 against 0.010 differ by 0.002, so both values go into the
                // message before -1 is returned. The message is not cleared by a later successful
                // compare.
                if (Math.Abs(deviation - target.deviation) > 0.00001)
                {
                    errorMessage = string.Format("Dimension deviation{0} did not match target value{1}", deviation, target.Deviation);
                    return -1;
                }

                // ID and feature names compare case-sensitively here, unlike the ID checks in
                // Feature and Group. UID and ErrorMessage are left out of the comparison.
                if (id != target.ID ||
                    units != target.Units ||
                    outputType != target.OutputType ||
                    (analysis as LegacyDimensionAnalysis).CompareTo(target.Analysis) != 0 ||
                    (tolerances as LegacyDimensionTolerances).CompareTo(target.Tolerances) != 0 ||
                    Math.Abs(measured - target.Measured) > 0.00001 ||
                    Math.Abs(max - target.Max) > 0.00001 ||
                    Math.Abs(min - target.Min) > 0.00001 ||
                    Math.Abs(outTol - target.OutTol) > 0.00001 ||
                    Math.Abs(standardDeviation - target.StandardDeviation) > 0.00001 ||
                    feat1 != target.Feat1 ||
                    feat2 != target.Feat2 ||
                    feat3 != target.Feat3 ||
                    display != target.Display
                    )
                {
                    return -1;
                }
                return 0;
            }
            else
                return -1;
        }
        #endregion
        #region __________________________________________________Clone Function of the Object___________________________
        /// <summary>
        /// Goes through the copy constructor, so the clone gets its own analysis and tolerance
        /// objects.
        /// </summary>
        public override object Clone()
        {
            return new LegacyDimension(this);
        }
        #endregion
    }
}
