/*
 * Mirrors a vision surface point command as plain fields: graph-analysis size and tolerances,
 * diagnostics, colour and target toggles, magnification, target surface size and light sensing,
 * and three illumination items, each with a calibration switch, a bulb intensity and a bulb on/off
 * switch. fromPcdmisCommand reads these from a PCDLRN.Command, and toPcdmisCommand writes them
 * back. Both call the base class first and touch these fields only if it succeeds. CreateCommand
 * adds a new command of the supported type to a part program and fills it through toPcdmisCommand.
 * The copy constructor backs Clone and CompareWithPatternTo, and CompareTo checks the base state
 * plus every field declared here.
 */
namespace PcdmisAutomationHelper.AutoFeatures.AutoPoints
{
    using System;
    using System.Collections.Generic;
    using static PCDLRN.ENUM_FIELD_TYPES;
    using RalraNor.PcdmisAutomationHelper.ClassLibrary;

    public class AutoSurfacePointVision : AutoFeature
    {
        /// <summary>
        /// Read with int.TryParse, so text that is empty or not an integer leaves 0 here rather
        /// than the previous value.
        /// </summary>
        private int graphAnalysisPointSize;

        public int GraphAnalysisPointSize
        {
            get { return this.graphAnalysisPointSize; }
            set { this.graphAnalysisPointSize = value; }
        }

        private double graphAnalysisPlusTol;

        public double GraphAnalysisPlusTol
        {
            get { return this.graphAnalysisPlusTol; }
            set { this.graphAnalysisPlusTol = value; }
        }

        private double graphAnalysisMinusTol;

        public double GraphAnalysisMinusTol
        {
            get { return this.graphAnalysisMinusTol; }
            set { this.graphAnalysisMinusTol = value; }
        }

        /// <summary>
        /// Read by casting the command's toggle value straight to YESNO, but written as toggle
        /// index 1 when NO and 2 for anything else.
        /// </summary>
        private YESNO diagnosticType = YESNO.NO;

        public YESNO DiagnosticType
        {
            get { return this.diagnosticType; }
            set { this.diagnosticType = value; }
        }

        /// <summary>
        /// Like nominalColor and targetType, this holds the raw toggle index, copied unchanged in
        /// both directions.
        /// </summary>
        private int targetColor;

        public int TargetColor
        {
            get { return this.targetColor; }
            set { this.targetColor = value; }
        }

        private int nominalColor;

        public int NominalColor
        {
            get { return this.nominalColor; }
            set { this.nominalColor = value; }
        }

        private int targetType;

        public int TargetType
        {
            get { return this.targetType; }
            set { this.targetType = value; }
        }

        private double magnification;

        public double Magnification
        {
            get { return this.magnification; }
            set { this.magnification = value; }
        }

        /// <summary>
        /// Height and width are read from and written to item 1 of their command fields.
        /// </summary>
        private double targetSurfaceHeight;

        public double TargetSurfaceHeight
        {
            get { return this.targetSurfaceHeight; }
            set { this.targetSurfaceHeight = value; }
        }

        private double targetSurfaceWidth;

        public double TargetSurfaceWidth
        {
            get { return this.targetSurfaceWidth; }
            set { this.targetSurfaceWidth = value; }
        }

        /// <summary>
        /// Becomes YES only when item 1 of the command text is exactly "YES"; any other text,
        /// including lower case, gives NO.
        /// </summary>
        private YESNO sensLight = YESNO.NO;

        public YESNO SensLight
        {
            get { return this.sensLight; }
            set { this.sensLight = value; }
        }

        /// <summary>
        /// Items 1 to 3 map to items 1 to 3 of ILLUM_CALOVERRIDE_TOGGLE_SURFACE. Only the exact
        /// text "ON" reads as ON.
        /// </summary>
        private ONOFF calibrationOnOffItem1 = ONOFF.OFF;

        public ONOFF CalibrationOnOffItem1
        {
            get { return this.calibrationOnOffItem1; }
            set { this.calibrationOnOffItem1 = value; }
        }

        private ONOFF calibrationOnOffItem2 = ONOFF.OFF;

        public ONOFF CalibrationOnOffItem2
        {
            get { return this.calibrationOnOffItem2; }
            set { this.calibrationOnOffItem2 = value; }
        }

        private ONOFF calibrationOnOffItem3 = ONOFF.OFF;

        public ONOFF CalibrationOnOffItem3
        {
            get { return this.calibrationOnOffItem3; }
            set { this.calibrationOnOffItem3 = value; }
        }

        /// <summary>
        /// Items 1 to 3 map to items 1 to 3 of ILLUM_BULB_INTENSITY_SURFACE. A failed int.TryParse
        /// stores 0.
        /// </summary>
        private int bulbIntensityItem1;

        public int BulbIntensityItem1
        {
            get { return this.bulbIntensityItem1; }
            set { this.bulbIntensityItem1 = value; }
        }

        private int bulbIntensityItem2;

        public int BulbIntensityItem2
        {
            get { return this.bulbIntensityItem2; }
            set { this.bulbIntensityItem2 = value; }
        }

        private int bulbIntensityItem3;

        public int BulbIntensityItem3
        {
            get { return this.bulbIntensityItem3; }
            set { this.bulbIntensityItem3 = value; }
        }

        /// <summary>
        /// Items 1 to 3 map to items 1 to 3 of ILLUM_OFFON_TOGGLE_SURFACE, read and written as the
        /// text "ON" or "OFF".
        /// </summary>
        private ONOFF bulbOnOffItem1 = ONOFF.OFF;

        public ONOFF BulbOnOffItem1
        {
            get { return this.bulbOnOffItem1; }
            set { this.bulbOnOffItem1 = value; }
        }

        private ONOFF bulbOnOffItem2 = ONOFF.OFF;

        public ONOFF BulbOnOffItem2
        {
            get { return this.bulbOnOffItem2; }
            set { this.bulbOnOffItem2 = value; }
        }

        private ONOFF bulbOnOffItem3 = ONOFF.OFF;

        public ONOFF BulbOnOffItem3
        {
            get { return this.bulbOnOffItem3; }
            set { this.bulbOnOffItem3 = value; }
        }


        /// <summary>
        /// Builds a new one-element list on each call, so changing the returned list has no effect
        /// on later calls.
        /// </summary>
        public override List<PCDLRN.OBTYPE> SupportedCommandTypes
        {
            get
            {
                return new List<PCDLRN.OBTYPE>() { PCDLRN.OBTYPE.VISION_SURFACE_POINT_FEATURE };
            }
        }

        /// <summary>
        /// Leaves numbers at 0, the YESNO fields at NO and the ONOFF fields at OFF.
        /// </summary>
        public AutoSurfacePointVision() : base()
        {
            this.initialize();
        }

        /// <summary>
        /// The result of fromPcdmisCommand is ignored. For a command of another type, or one that
        /// fails to read, the object keeps defaults or the values read before the failure.
        /// </summary>
        public AutoSurfacePointVision(PCDLRN.Command cmd) : base()
        {
            this.initialize();
            this.fromPcdmisCommand(cmd);
        }

        /// <summary>
        /// The base constructor copies the inherited state first, then each of the twenty fields
        /// declared here is assigned directly. A new field must be added here or Clone and
        /// CompareWithPatternTo will drop it.
        /// </summary>
        public AutoSurfacePointVision(AutoSurfacePointVision inputSurfacePoint) : base(inputSurfacePoint)
        {
            this.graphAnalysisPointSize = inputSurfacePoint.graphAnalysisPointSize;
            this.graphAnalysisPlusTol = inputSurfacePoint.graphAnalysisPlusTol;
            this.graphAnalysisMinusTol = inputSurfacePoint.graphAnalysisMinusTol;
            this.diagnosticType = inputSurfacePoint.diagnosticType;
            this.targetColor = inputSurfacePoint.targetColor;
            this.nominalColor = inputSurfacePoint.nominalColor;
            this.targetType = inputSurfacePoint.targetType;
            this.magnification = inputSurfacePoint.magnification;
            this.targetSurfaceHeight = inputSurfacePoint.targetSurfaceHeight;
            this.targetSurfaceWidth = inputSurfacePoint.targetSurfaceWidth;
            this.sensLight = inputSurfacePoint.sensLight;
            this.calibrationOnOffItem1 = inputSurfacePoint.calibrationOnOffItem1;
            this.calibrationOnOffItem2 = inputSurfacePoint.calibrationOnOffItem2;
            this.calibrationOnOffItem3 = inputSurfacePoint.calibrationOnOffItem3;
            this.bulbIntensityItem1 = inputSurfacePoint.bulbIntensityItem1;
            this.bulbIntensityItem2 = inputSurfacePoint.bulbIntensityItem2;
            this.bulbIntensityItem3 = inputSurfacePoint.bulbIntensityItem3;
            this.bulbOnOffItem1 = inputSurfacePoint.bulbOnOffItem1;
            this.bulbOnOffItem2 = inputSurfacePoint.bulbOnOffItem2;
            this.bulbOnOffItem3 = inputSurfacePoint.bulbOnOffItem3;
        }

        /// <summary>
        /// Empty; only the first two constructors call it, not the copy constructor.
        /// </summary>
        private void initialize()
        {

        }

        public override bool fromPcdmisCommand(PCDLRN.Command cmdPcdmis)
        {
            // Checked before the try block, so a command of the wrong type returns false with no
            // field changed.
            if (cmdPcdmis.Type != PCDLRN.OBTYPE.VISION_SURFACE_POINT_FEATURE) return false;

            try
            {
                // The base state is read first; if that fails, none of the fields below are
                // touched.
                if (!base.fromPcdmisCommand(cmdPcdmis)) return false;

                // A failed TryParse still writes its out value, 0. For example, text "abc" turns
                // an existing 5 into 0 while the method keeps going.
                int.TryParse(cmdPcdmis.GetText(GRAPH_ANALYSIS_POINT_SIZE), out this.graphAnalysisPointSize);
                double.TryParse(cmdPcdmis.GetText(GRAPH_ANALYSIS_PLUS_TOL), out this.graphAnalysisPlusTol);
                double.TryParse(cmdPcdmis.GetText(GRAPH_ANALYSIS_MINUS_TOL), out this.graphAnalysisMinusTol);
                this.diagnosticType = (YESNO)cmdPcdmis.GetToggleValue(DIAGNOSTICS_TYPE);
                this.targetColor = cmdPcdmis.GetToggleValue(TARGET_COLOR);
                this.nominalColor = cmdPcdmis.GetToggleValue(NOMINAL_COLOR);
                this.targetType = cmdPcdmis.GetToggleValue(TARGET_TYPE);
                // A FormatException here is caught below. The fields assigned on the lines above
                // keep their new values, while the ones after keep their old values.
                this.magnification = Convert.ToDouble(cmdPcdmis.GetText(MAGNIFICATION));
                double.TryParse(cmdPcdmis.GetText(TARGET_SURFACE_HEIGHT, 1), out this.targetSurfaceHeight);
                double.TryParse(cmdPcdmis.GetText(TARGET_SURFACE_WIDTH, 1), out this.targetSurfaceWidth);
                // The second argument to GetText selects the item number of a multi-item field.
                this.sensLight = cmdPcdmis.GetText(TARGET_SURFACE_SENSILIGHT,1) == "YES" ? YESNO.YES : YESNO.NO;
                this.calibrationOnOffItem1 = cmdPcdmis.GetText(ILLUM_CALOVERRIDE_TOGGLE_SURFACE,1) == "ON" ? ONOFF.ON : ONOFF.OFF;
                this.calibrationOnOffItem2 = cmdPcdmis.GetText(ILLUM_CALOVERRIDE_TOGGLE_SURFACE, 2) == "ON" ? ONOFF.ON : ONOFF.OFF;
                this.calibrationOnOffItem3 = cmdPcdmis.GetText(ILLUM_CALOVERRIDE_TOGGLE_SURFACE, 3) == "ON" ? ONOFF.ON : ONOFF.OFF;
                int.TryParse(cmdPcdmis.GetText(ILLUM_BULB_INTENSITY_SURFACE,1), out this.bulbIntensityItem1);
                int.TryParse(cmdPcdmis.GetText(ILLUM_BULB_INTENSITY_SURFACE, 2), out this.bulbIntensityItem2);
                int.TryParse(cmdPcdmis.GetText(ILLUM_BULB_INTENSITY_SURFACE, 3), out this.bulbIntensityItem3);
                this.bulbOnOffItem1 = cmdPcdmis.GetText(ILLUM_OFFON_TOGGLE_SURFACE,1) == "ON" ? ONOFF.ON : ONOFF.OFF;
                this.bulbOnOffItem2 = cmdPcdmis.GetText(ILLUM_OFFON_TOGGLE_SURFACE, 2) == "ON" ? ONOFF.ON : ONOFF.OFF;
                this.bulbOnOffItem3 = cmdPcdmis.GetText(ILLUM_OFFON_TOGGLE_SURFACE, 3) == "ON" ? ONOFF.ON : ONOFF.OFF;
            }
            catch (Exception)
            {
                // Any exception makes the read report failure, but this object may already be
                // partly updated.
                return false;
            }

            return true;
        }

        public override bool toPcdmisCommand(ref PCDLRN.Command cmdPcdmis)
        {
            try
            {

                // Fields are written only when the base write succeeds, and in the same order they
                // are read in fromPcdmisCommand.
                if (base.toPcdmisCommand(ref cmdPcdmis))
                {
                    // ToString and the TryParse calls on read both use the current culture, so
                    // values round-trip as long as the culture stays the same.
                    cmdPcdmis.PutText(this.graphAnalysisPointSize.ToString(), GRAPH_ANALYSIS_POINT_SIZE);
                    cmdPcdmis.PutText(this.graphAnalysisPlusTol.ToString(), GRAPH_ANALYSIS_PLUS_TOL);
                    cmdPcdmis.PutText(this.graphAnalysisMinusTol.ToString(), GRAPH_ANALYSIS_MINUS_TOL);
                    // NO becomes toggle index 1; any other YESNO value becomes 2.
                    cmdPcdmis.SetToggleString(this.diagnosticType == YESNO.NO ? 1 : 2, DIAGNOSTICS_TYPE);
                    cmdPcdmis.SetToggleString(this.targetColor, TARGET_COLOR);
                    cmdPcdmis.SetToggleString(this.nominalColor, NOMINAL_COLOR);
                    cmdPcdmis.SetToggleString(this.targetType, TARGET_TYPE);
                    cmdPcdmis.PutText(this.magnification.ToString(), MAGNIFICATION);
                    cmdPcdmis.PutText(this.targetSurfaceHeight.ToString(), TARGET_SURFACE_HEIGHT, 1);
                    cmdPcdmis.PutText(this.targetSurfaceWidth.ToString(), TARGET_SURFACE_WIDTH, 1);
                    // Writes the same "YES" and "NO" text that fromPcdmisCommand compares against,
                    // so the value survives a write and read.
                    cmdPcdmis.PutText(this.sensLight == YESNO.NO ? "NO" : "YES", TARGET_SURFACE_SENSILIGHT, 1);
                    // "ON" and "OFF" match the exact text that fromPcdmisCommand tests for, for
                    // each of the three items.
                    cmdPcdmis.PutText(this.calibrationOnOffItem1 == ONOFF.OFF ? "OFF" : "ON", ILLUM_CALOVERRIDE_TOGGLE_SURFACE, 1);
                    cmdPcdmis.PutText(this.calibrationOnOffItem2 == ONOFF.OFF ? "OFF" : "ON", ILLUM_CALOVERRIDE_TOGGLE_SURFACE, 2);
                    cmdPcdmis.PutText(this.calibrationOnOffItem3 == ONOFF.OFF ? "OFF" : "ON", ILLUM_CALOVERRIDE_TOGGLE_SURFACE, 3);
                    cmdPcdmis.PutText(this.bulbIntensityItem1.ToString(), ILLUM_BULB_INTENSITY_SURFACE, 1);
                    cmdPcdmis.PutText(this.bulbIntensityItem2.ToString(), ILLUM_BULB_INTENSITY_SURFACE, 2);
                    cmdPcdmis.PutText(this.bulbIntensityItem3.ToString(), ILLUM_BULB_INTENSITY_SURFACE, 3);
                    cmdPcdmis.PutText(this.bulbOnOffItem1 == ONOFF.OFF ? "OFF" : "ON", ILLUM_OFFON_TOGGLE_SURFACE, 1);
                    cmdPcdmis.PutText(this.bulbOnOffItem2 == ONOFF.OFF ? "OFF" : "ON", ILLUM_OFFON_TOGGLE_SURFACE, 2);
                    cmdPcdmis.PutText(this.bulbOnOffItem3 == ONOFF.OFF ? "OFF" : "ON", ILLUM_OFFON_TOGGLE_SURFACE, 3);

                }
            }
            catch (Exception)
            {

                // The command may already hold some of the values written before the exception.
                return false;
            }

            return true;
        }

        public override PCDLRN.Command CreateCommand(PCDLRN.PartProgram partProgram)
        {
            // A null result from Add makes this method return null without filling anything.
            PCDLRN.Command cmdPcdmis = partProgram.Commands.Add(PCDLRN.OBTYPE.VISION_SURFACE_POINT_FEATURE, true);

            if (cmdPcdmis != null)
            {
                // The result of toPcdmisCommand is not checked, so the command is returned even if
                // filling it failed part way.
                this.toPcdmisCommand(ref cmdPcdmis);
                return cmdPcdmis;
            }

            return null;
        }

        public override int CompareTo(object obj)
        {
            // Null and objects of any other type give -1.
            if (!(obj is AutoSurfacePointVision)) return -1;
            AutoSurfacePointVision surfacePoint = obj as AutoSurfacePointVision;

            // Returns only 0 or -1, so this is an equality test rather than an ordering. Doubles
            // are compared exactly: 0.1 + 0.2 is not equal to 0.3, and a NaN field makes even a
            // copy compare as -1.
            if (base.CompareTo(obj as AutoFeature) != 0 ||
                this.graphAnalysisPointSize != surfacePoint.graphAnalysisPointSize ||
                this.graphAnalysisPlusTol != surfacePoint.graphAnalysisPlusTol ||
                this.graphAnalysisMinusTol != surfacePoint.graphAnalysisMinusTol ||
                this.diagnosticType != surfacePoint.diagnosticType ||
                this.targetColor != surfacePoint.targetColor ||
                this.nominalColor != surfacePoint.nominalColor ||
                this.targetType != surfacePoint.targetType ||
                this.magnification != surfacePoint.magnification ||
                this.targetSurfaceHeight != surfacePoint.targetSurfaceHeight ||
                this.targetSurfaceWidth != surfacePoint.targetSurfaceWidth ||
                this.sensLight != surfacePoint.sensLight ||
                this.calibrationOnOffItem1 != surfacePoint.calibrationOnOffItem1 ||
                this.calibrationOnOffItem2 != surfacePoint.calibrationOnOffItem2 ||
                this.calibrationOnOffItem3 != surfacePoint.calibrationOnOffItem3 ||
                this.bulbIntensityItem1 != surfacePoint.bulbIntensityItem1 ||
                this.bulbIntensityItem2 != surfacePoint.bulbIntensityItem2 ||
                this.bulbIntensityItem3 != surfacePoint.bulbIntensityItem3 ||
                this.bulbOnOffItem1 != surfacePoint.bulbOnOffItem1 ||
                this.bulbOnOffItem2 != surfacePoint.bulbOnOffItem2 ||
                this.bulbOnOffItem3 != surfacePoint.bulbOnOffItem3) return -1;

            return 0;
        }

        /// <summary>
        /// This applies the offset to a copy of this object before comparing, so this object itself
        /// is not shifted.
        /// </summary>
        public override int CompareWithPatternTo(object obj, double x, double y, double z)
        {
            // The copy constructor supplies the shifted object, and obj itself is compared
            // unshifted.
            AutoSurfacePointVision shifted = new AutoSurfacePointVision(this);
            shifted.updateWithOffset(x, y, z);
            return shifted.CompareTo(obj);
        }

        public override object Clone()
        {
            // Uses the copy constructor, so the clone has the same base state and field values and
            // passes CompareTo against this object, except when a field is NaN.
            return new AutoSurfacePointVision(this);
        }
    }
}
