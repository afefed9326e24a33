/*
 * Maps a constructed line between a PC-DMIS command (PCDLRN.Command) and a local model holding
 * theoretical and measured start and end points, direction vectors, lengths, a surface vector and
 * a bound type. FromPcdmisCommand sets Type from the command's OBTYPE, and for some types a
 * ConstructedMethod. It then lets the base class read the shared fields before reading the
 * line-specific ones. CreateCommand does the reverse: it adds a command of the OBTYPE matching
 * Type to a part program and fills it through ToPcdmisCommand. The copy constructor deep-copies
 * every geometry object, CompareTo tests field-by-field equality within epsilon, and
 * updateWithOffset translates all four points.
 */
using PcDmisDispatcher.Enum;
using PcDmisDispatcher.Features;
using PcDmisDispatcher.Interfaces;
using PcDmisDispatcher.Templates;
using System;
using System.Collections.Generic;
using System.Globalization;
using System.Linq;

namespace PcDmisDispatcher.ConstructedFeatures
{
    public class ConstructedLine : ConstructedFeature
    {
        /// <summary>
        /// Stays CONST_BFRE_LINE until FromPcdmisCommand or the setter changes it, so CreateCommand
        /// on a fresh instance adds a BFRE line.
        /// </summary>
        private ConstructedLineTypeEnum type = ConstructedLineTypeEnum.CONST_BFRE_LINE;

        /// <summary>
        /// Theoretical geometry is null at declaration. Only initialize replaces it with default
        /// Point and Vector objects; the copy constructor fills a field only when the source's
        /// field is non-null.
        /// </summary>
        private IPoint theoStartPoint = null;
        private IPoint theoEndPoint = null;
        private IVector theoVector = null;
        private IVector surfaceVector = null;
        private double theoLength = 0;

        /// <summary>
        /// Measured counterparts of the theoretical fields. FromPcdmisCommand fills them from the
        /// MEAS_F, MEAS_L and MEAS_I/J/K fields of the command.
        /// </summary>
        private IPoint measStartPoint = null;
        private IPoint measEndPoint = null;
        private IVector measVector = null;
        private double measLength = 0;
        /// <summary>
        /// Stored as the enum but exchanged with PC-DMIS as the integer toggle index of
        /// FT_LINE_BOUND, in both FromPcdmisCommand and ToPcdmisCommand.
        /// </summary>
        private BoundTypeEnum boundType = BoundTypeEnum.UNBOUNDED;

        public ConstructedLineTypeEnum Type { get { return type; } set { type = value; } }
        public IPoint TheoStartPoint { get { return theoStartPoint; } set { theoStartPoint = value; } }
        public IPoint TheoEndPoint { get { return theoEndPoint; } set { theoEndPoint = value; } }
        public IVector TheoVector { get { return theoVector; } set { theoVector = value; } }
        public IVector SurfaceVector { get { return surfaceVector; } set { surfaceVector = value; } }
        public double TheoLength { get { return theoLength; } set { theoLength = value; } }
        public IPoint MeasStartPoint { get { return measStartPoint; } set { measStartPoint = value; } }
        public IPoint MeasEndPoint { get { return measEndPoint; } set { measEndPoint = value; } }
        public IVector MeasVector { get { return measVector; } set { measVector = value; } }
        public double MeasLength { get { return measLength; } set { measLength = value; } }
        public BoundTypeEnum BoundType { get { return boundType; } set { boundType = value; } }

        /// <summary>
        /// The getter builds a new list of twelve OBTYPEs on each call. ToPcdmisCommand rejects any
        /// command whose Type is not in it, and the same twelve types are the only ones
        /// FromPcdmisCommand and CreateCommand handle.
        /// </summary>
        public override List<PCDLRN.OBTYPE> SupportedCommandTypes
        {
            get 
            {
                List<PCDLRN.OBTYPE> retVal = new()
                {
                    PCDLRN.OBTYPE.OBTYPE_CONST_SCAN_SEG_LINE,
                    PCDLRN.OBTYPE.OBTYPE_CONST_BFRE_LINE,
                    PCDLRN.OBTYPE.OBTYPE_CONST_BF_LINE,
                    PCDLRN.OBTYPE.OBTYPE_CONST_PROJ_LINE,
                    PCDLRN.OBTYPE.OBTYPE_CONST_REV_LINE,
                    PCDLRN.OBTYPE.OBTYPE_CONST_MID_LINE,
                    PCDLRN.OBTYPE.OBTYPE_CONST_CAST_LINE,
                    PCDLRN.OBTYPE.OBTYPE_CONST_INT_LINE,
                    PCDLRN.OBTYPE.OBTYPE_CONST_OFF_LINE,
                    PCDLRN.OBTYPE.OBTYPE_CONST_ALN_LINE,
                    PCDLRN.OBTYPE.OBTYPE_CONST_PRTO_LINE,
                    PCDLRN.OBTYPE.OBTYPE_CONST_PLTO_LINE,
                };
                return retVal;
            }
        }
        public ConstructedLine() { 
            this.initialize();
        }
        /// <summary>
        /// The bool result of FromPcdmisCommand is ignored here. For an unsupported command the
        /// object keeps the defaults from initialize and the BFRE type.
        /// </summary>
        public ConstructedLine(PCDLRN.Command cmd) {
            this.initialize();
            this.FromPcdmisCommand(cmd);
        }
        /// <summary>
        /// Does not call initialize, so a geometry field that is null in the source stays null in
        /// the copy; non-null points and vectors are cloned so later offsets on the copy do not
        /// move the source.
        /// </summary>
        public ConstructedLine(ConstructedLine feature) : base(feature) {
            Type = feature.Type;

            BoundType = feature.BoundType;
            MeasLength = feature.MeasLength;
            TheoLength = feature.TheoLength;
            if (feature.TheoStartPoint != null) {
                TheoStartPoint = (feature.TheoStartPoint as Point).Clone() as Point;
            }
            if (feature.TheoEndPoint != null) {
                TheoEndPoint = (feature.TheoEndPoint as Point).Clone() as Point;
            }
            if (feature.MeasStartPoint != null) {
                MeasStartPoint = (feature.MeasStartPoint as Point).Clone() as Point;
            }
            if (feature.MeasEndPoint != null) {
                MeasEndPoint = (feature.MeasEndPoint as Point).Clone() as Point;
            }
            if (feature.TheoVector != null) {
                TheoVector = (feature.TheoVector as Vector).Clone() as Vector;
            }
            if (feature.MeasVector != null) {
                MeasVector = (feature.MeasVector as Vector).Clone() as Vector;
            }
            if (feature.SurfaceVector != null) {
                SurfaceVector = (feature.SurfaceVector as Vector).Clone() as Vector;
            }
        }
        /// <summary>
        /// Gives each geometry field a default instance, so the null checks in updateWithOffset,
        /// ToPcdmisCommand and CompareTo find objects to work on even before any command has been
        /// read.
        /// </summary>
        private void initialize() { 
            theoStartPoint = new Point();
            theoEndPoint = new Point();
            theoVector = new Vector();
            surfaceVector = new Vector();
            theoLength = 0;
            measStartPoint = new Point();
            measEndPoint = new Point();
            measVector = new Vector();
            measLength = 0;
            boundType = BoundTypeEnum.UNBOUNDED;
        }

        /// <summary>
        /// Delegates to the copy constructor, so the clone is deep for points and vectors.
        /// </summary>
        public override object Clone()
        {
            return new ConstructedLine(this);
        }
        /// <summary>
        /// Shifts only the four points, after the base class applies its own shift. Vectors are not
        /// touched, as a translation leaves directions unchanged. Example: TheoStartPoint (1, 2, 3)
        /// with offset (10, 0, -1) becomes (11, 2, 2).
        /// </summary>
        public override void updateWithOffset(double x, double y, double z) {
            base.updateWithOffset(x, y, z);
            if (TheoStartPoint != null) {
                TheoStartPoint.X += x;
                TheoStartPoint.Y += y;
                TheoStartPoint.Z += z;
            }
            if (TheoEndPoint != null) {
                TheoEndPoint.X += x;
                TheoEndPoint.Y += y;
                TheoEndPoint.Z += z;
            }
            if (MeasStartPoint != null) {
                MeasStartPoint.X += x;
                MeasStartPoint.Y += y;
                MeasStartPoint.Z += z;
            }
            if (MeasEndPoint != null) {
                MeasEndPoint.X += x;
                MeasEndPoint.Y += y;
                MeasEndPoint.Z += z;
            }
        }
        /// <summary>
        /// Returns 0 only when obj is a ConstructedLine whose base part and every line field match,
        /// and -1 in every other case, including a non-line obj. It gives no ordering, only
        /// equality.
        /// </summary>
        public override int CompareTo(object obj)
        {
            if (obj is ConstructedLine)
            {
                // Base fields are checked first, so a line-field match cannot override a
                // difference in the shared feature data.
                if (base.CompareTo(obj) != 0) {
                    return -1;
                }

                ConstructedLine result = obj as ConstructedLine;

                // Lengths match when they differ by at most epsilon; with an epsilon of 0.001,
                // lengths 10.0 and 10.0005 are treated as equal. A point or vector comparison is
                // skipped when this instance's value is null, but the other instance's null is not
                // checked here.
                if (Type != result.Type
                    || Math.Abs(TheoLength - result.TheoLength) > epsilon 
                    || Math.Abs(MeasLength - result.MeasLength) > epsilon
                    || BoundType != result.BoundType
                    || TheoStartPoint != null && (TheoStartPoint as Point).CompareTo(result.TheoStartPoint) != 0
                    || TheoEndPoint != null && (TheoEndPoint as Point).CompareTo(result.TheoEndPoint) != 0
                    || MeasStartPoint != null && (MeasStartPoint as Point).CompareTo(result.MeasStartPoint) != 0
                    || MeasEndPoint != null && (MeasEndPoint as Point).CompareTo(result.MeasEndPoint) != 0
                    || TheoVector != null && (TheoVector as Vector).CompareTo(result.TheoVector) != 0
                    || SurfaceVector != null && (SurfaceVector as Vector).CompareTo(result.SurfaceVector) != 0
                    || MeasVector != null && (MeasVector as Vector).CompareTo(result.MeasVector) != 0)
                {
                    return -1;
                }

                return 0;

            }
            return -1;
        }
        /// <summary>
        /// The type branch runs first, so an unrecognised OBTYPE returns false before any field,
        /// the base class or ConstructedMethod is touched.
        /// </summary>
        public override bool FromPcdmisCommand(PCDLRN.Command cmd)
        {
            // Scan-segment, best-fit (both kinds), cast, offset and alignment lines get a new
            // ConstructedMethod. The other recognised types set only Type and leave
            // ConstructedMethod at its previous value.
            if (cmd.Type == PCDLRN.OBTYPE.OBTYPE_CONST_SCAN_SEG_LINE)
            {
                Type = ConstructedLineTypeEnum.CONST_SCAN_SEG_LINE;
                this.ConstructedMethod = new ConstructedMethods.ScanSegmentMethod();
            }
            else if (cmd.Type == PCDLRN.OBTYPE.OBTYPE_CONST_BFRE_LINE)
            {
                Type = ConstructedLineTypeEnum.CONST_BFRE_LINE;
                this.ConstructedMethod = new ConstructedMethods.BestFitMethod();
            }
            else if (cmd.Type == PCDLRN.OBTYPE.OBTYPE_CONST_BF_LINE)
            {
                Type = ConstructedLineTypeEnum.CONST_BF_LINE;
                this.ConstructedMethod = new ConstructedMethods.BestFitMethod();
            }
            else if (cmd.Type == PCDLRN.OBTYPE.OBTYPE_CONST_PROJ_LINE)
            {
                Type = ConstructedLineTypeEnum.CONST_PROJ_LINE;
            }
            else if (cmd.Type == PCDLRN.OBTYPE.OBTYPE_CONST_REV_LINE)
            {
                Type = ConstructedLineTypeEnum.CONST_REV_LINE;
            }
            else if (cmd.Type == PCDLRN.OBTYPE.OBTYPE_CONST_MID_LINE)
            {
                Type = ConstructedLineTypeEnum.CONST_MID_LINE;
            }
            else if (cmd.Type == PCDLRN.OBTYPE.OBTYPE_CONST_CAST_LINE)
            {
                Type = ConstructedLineTypeEnum.CONST_CAST_LINE;
                this.ConstructedMethod = new ConstructedMethods.CastMethod();
            }
            else if (cmd.Type == PCDLRN.OBTYPE.OBTYPE_CONST_INT_LINE)
            {
                Type = ConstructedLineTypeEnum.CONST_INT_LINE;
            }
            else if (cmd.Type == PCDLRN.OBTYPE.OBTYPE_CONST_OFF_LINE)
            {
                Type = ConstructedLineTypeEnum.CONST_OFF_LINE;
                this.ConstructedMethod = new ConstructedMethods.LineOffsetMethod();
            }
            else if (cmd.Type == PCDLRN.OBTYPE.OBTYPE_CONST_ALN_LINE)
            {
                Type = ConstructedLineTypeEnum.CONST_ALN_LINE;
                this.ConstructedMethod = new ConstructedMethods.AlignmentMethod();
            }
            else if (cmd.Type == PCDLRN.OBTYPE.OBTYPE_CONST_PRTO_LINE)
            {
                Type = ConstructedLineTypeEnum.CONST_PRTO_LINE;
            }
            else if (cmd.Type == PCDLRN.OBTYPE.OBTYPE_CONST_PLTO_LINE)
            {
                Type = ConstructedLineTypeEnum.CONST_PLTO_LINE;
            }
            else
            {
                return false;
            }
            // Runs after Type is set, so a base failure leaves Type and possibly ConstructedMethod
            // changed while the line-specific fields stay untouched.
            if (!base.FromPcdmisCommand(cmd))
            {
                return false;
            }

            // double.TryParse writes 0 to the out field when the text does not parse, so an
            // unreadable length becomes 0 rather than keeping its old value.
            double.TryParse(cmd.GetText(PCDLRN.ENUM_FIELD_TYPES.FT_THEO_LENGTH, 0), CultureInfo.InvariantCulture, out theoLength);
            double.TryParse(cmd.GetText(PCDLRN.ENUM_FIELD_TYPES.FT_MEAS_LENGTH, 0), CultureInfo.InvariantCulture, out measLength);
            // The toggle index is cast straight to BoundTypeEnum without a range check.
            BoundType = (BoundTypeEnum)cmd.get_GetToggleValue(PCDLRN.ENUM_FIELD_TYPES.FT_LINE_BOUND, 0);

			// Each point or vector is replaced only when all three components parse. If any
			// component fails, the property keeps its earlier object, which after initialize is a
			// default Point or Vector. The temporaries are reused for the end point and may hold
			// partial values from a failed start parse, which then go unused.
			double theoX = 0, theoY = 0, theoZ = 0;
			if (double.TryParse(cmd.GetText(PCDLRN.ENUM_FIELD_TYPES.FT_XSTART, 0), CultureInfo.InvariantCulture, out theoX) &&
				double.TryParse(cmd.GetText(PCDLRN.ENUM_FIELD_TYPES.FT_YSTART, 0), CultureInfo.InvariantCulture, out theoY) &&
				double.TryParse(cmd.GetText(PCDLRN.ENUM_FIELD_TYPES.FT_ZSTART, 0), CultureInfo.InvariantCulture, out theoZ))
			{
				TheoStartPoint = new Point(theoX, theoY, theoZ);
			}
			if (double.TryParse(cmd.GetText(PCDLRN.ENUM_FIELD_TYPES.FT_XEND, 0), CultureInfo.InvariantCulture, out theoX) &&
				double.TryParse(cmd.GetText(PCDLRN.ENUM_FIELD_TYPES.FT_YEND, 0), CultureInfo.InvariantCulture, out theoY) &&
				double.TryParse(cmd.GetText(PCDLRN.ENUM_FIELD_TYPES.FT_ZEND, 0), CultureInfo.InvariantCulture, out theoZ))
			{
				TheoEndPoint = new Point(theoX, theoY, theoZ);
			}

			// Measured first and last points are read the same way from the MEAS_F and MEAS_L
			// coordinate fields.
			double measX = 0, measY = 0, measZ = 0;
			if (double.TryParse(cmd.GetText(PCDLRN.ENUM_FIELD_TYPES.FT_MEAS_F_XTRT, 0), CultureInfo.InvariantCulture, out measX) &&
				double.TryParse(cmd.GetText(PCDLRN.ENUM_FIELD_TYPES.FT_MEAS_F_YTRT, 0), CultureInfo.InvariantCulture, out measY) &&
				double.TryParse(cmd.GetText(PCDLRN.ENUM_FIELD_TYPES.FT_MEAS_F_ZTRT, 0), CultureInfo.InvariantCulture, out measZ))
			{
				MeasStartPoint = new Point(measX, measY, measZ);
			}
			if (double.TryParse(cmd.GetText(PCDLRN.ENUM_FIELD_TYPES.FT_MEAS_L_XTRT, 0), CultureInfo.InvariantCulture, out measX) &&
				double.TryParse(cmd.GetText(PCDLRN.ENUM_FIELD_TYPES.FT_MEAS_L_YTRT, 0), CultureInfo.InvariantCulture, out measY) &&
				double.TryParse(cmd.GetText(PCDLRN.ENUM_FIELD_TYPES.FT_MEAS_L_ZTRT, 0), CultureInfo.InvariantCulture, out measZ))
			{
				MeasEndPoint = new Point(measX, measY, measZ);
			}

			// The same triple-parse rule applies to the theoretical, surface and measured vectors,
			// read from their I, J and K fields.
			double vectX = 0, vectY = 0, vectZ = 0;
			if (double.TryParse(cmd.GetText(PCDLRN.ENUM_FIELD_TYPES.FT_THEO_I, 0), CultureInfo.InvariantCulture, out vectX) &&
				double.TryParse(cmd.GetText(PCDLRN.ENUM_FIELD_TYPES.FT_THEO_J, 0), CultureInfo.InvariantCulture, out vectY) &&
				double.TryParse(cmd.GetText(PCDLRN.ENUM_FIELD_TYPES.FT_THEO_K, 0), CultureInfo.InvariantCulture, out vectZ))
			{
				TheoVector = new Vector(vectX, vectY, vectZ);
			}
			if (double.TryParse(cmd.GetText(PCDLRN.ENUM_FIELD_TYPES.FT_SURF_I, 0), CultureInfo.InvariantCulture, out vectX) &&
				double.TryParse(cmd.GetText(PCDLRN.ENUM_FIELD_TYPES.FT_SURF_J, 0), CultureInfo.InvariantCulture, out vectY) &&
				double.TryParse(cmd.GetText(PCDLRN.ENUM_FIELD_TYPES.FT_SURF_K, 0), CultureInfo.InvariantCulture, out vectZ))
			{
				SurfaceVector = new Vector(vectX, vectY, vectZ);
			}
			if (double.TryParse(cmd.GetText(PCDLRN.ENUM_FIELD_TYPES.FT_MEAS_I, 0), CultureInfo.InvariantCulture, out vectX) &&
				double.TryParse(cmd.GetText(PCDLRN.ENUM_FIELD_TYPES.FT_MEAS_J, 0), CultureInfo.InvariantCulture, out vectY) &&
				double.TryParse(cmd.GetText(PCDLRN.ENUM_FIELD_TYPES.FT_MEAS_K, 0), CultureInfo.InvariantCulture, out vectZ))
			{
				MeasVector = new Vector(vectX, vectY, vectZ);
			}
            return true;
        }
        /// <summary>
        /// The command's existing Type must already be one of the supported OBTYPEs. This method
        /// writes values into that command but does not change its type.
        /// </summary>
        public override bool ToPcdmisCommand(ref PCDLRN.Command cmdPcdmis)
        {
            if (!SupportedCommandTypes.Contains(cmdPcdmis.Type))
            {
                return false;
            }
            // Base fields are written before the line fields. A base failure returns false and
            // leaves the command with no line values written.
            if (!base.ToPcdmisCommand(ref cmdPcdmis))
            {
                return false;
            }
            // Numbers are formatted with the invariant culture to match the invariant parsing in
            // FromPcdmisCommand, so values round-trip with a dot decimal separator whatever the
            // machine's locale.
            cmdPcdmis.PutText(TheoLength.ToString(CultureInfo.InvariantCulture), PCDLRN.ENUM_FIELD_TYPES.FT_THEO_LENGTH, 0);
			cmdPcdmis.PutText(MeasLength.ToString(CultureInfo.InvariantCulture), PCDLRN.ENUM_FIELD_TYPES.FT_MEAS_LENGTH, 0);
			cmdPcdmis.SetToggleString((int)BoundType, PCDLRN.ENUM_FIELD_TYPES.FT_LINE_BOUND, 0);

			// Null geometry is skipped rather than written as zeros, so the command keeps whatever
			// values it already held in those fields.
			if (TheoStartPoint != null)
			{
				cmdPcdmis.PutText(TheoStartPoint.X.ToString(CultureInfo.InvariantCulture), PCDLRN.ENUM_FIELD_TYPES.FT_XSTART, 0);
				cmdPcdmis.PutText(TheoStartPoint.Y.ToString(CultureInfo.InvariantCulture), PCDLRN.ENUM_FIELD_TYPES.FT_YSTART, 0);
				cmdPcdmis.PutText(TheoStartPoint.Z.ToString(CultureInfo.InvariantCulture), PCDLRN.ENUM_FIELD_TYPES.FT_ZSTART, 0);
			}
			if (TheoEndPoint != null)
			{
				cmdPcdmis.PutText(TheoEndPoint.X.ToString(CultureInfo.InvariantCulture), PCDLRN.ENUM_FIELD_TYPES.FT_XEND, 0);
				cmdPcdmis.PutText(TheoEndPoint.Y.ToString(CultureInfo.InvariantCulture), PCDLRN.ENUM_FIELD_TYPES.FT_YEND, 0);
				cmdPcdmis.PutText(TheoEndPoint.Z.ToString(CultureInfo.InvariantCulture), PCDLRN.ENUM_FIELD_TYPES.FT_ZEND, 0);
			}

			if (MeasStartPoint != null)
			{
				cmdPcdmis.PutText(MeasStartPoint.X.ToString(CultureInfo.InvariantCulture), PCDLRN.ENUM_FIELD_TYPES.FT_MEAS_F_XTRT, 0);
				cmdPcdmis.PutText(MeasStartPoint.Y.ToString(CultureInfo.InvariantCulture), PCDLRN.ENUM_FIELD_TYPES.FT_MEAS_F_YTRT, 0);
				cmdPcdmis.PutText(MeasStartPoint.Z.ToString(CultureInfo.InvariantCulture), PCDLRN.ENUM_FIELD_TYPES.FT_MEAS_F_ZTRT, 0);
			}
			if (MeasEndPoint != null)
			{
				cmdPcdmis.PutText(MeasEndPoint.X.ToString(CultureInfo.InvariantCulture), PCDLRN.ENUM_FIELD_TYPES.FT_MEAS_L_XTRT, 0);
				cmdPcdmis.PutText(MeasEndPoint.Y.ToString(CultureInfo.InvariantCulture), PCDLRN.ENUM_FIELD_TYPES.FT_MEAS_L_YTRT, 0);
				cmdPcdmis.PutText(MeasEndPoint.Z.ToString(CultureInfo.InvariantCulture), PCDLRN.ENUM_FIELD_TYPES.FT_MEAS_L_ZTRT, 0);
			}

			if (TheoVector != null)
			{
				cmdPcdmis.PutText(TheoVector.I.ToString(CultureInfo.InvariantCulture), PCDLRN.ENUM_FIELD_TYPES.FT_THEO_I, 0);
				cmdPcdmis.PutText(TheoVector.J.ToString(CultureInfo.InvariantCulture), PCDLRN.ENUM_FIELD_TYPES.FT_THEO_J, 0);
				cmdPcdmis.PutText(TheoVector.K.ToString(CultureInfo.InvariantCulture), PCDLRN.ENUM_FIELD_TYPES.FT_THEO_K, 0);
			}
			if (SurfaceVector != null)
			{
				cmdPcdmis.PutText(SurfaceVector.I.ToString(CultureInfo.InvariantCulture), PCDLRN.ENUM_FIELD_TYPES.FT_SURF_I, 0);
				cmdPcdmis.PutText(SurfaceVector.J.ToString(CultureInfo.InvariantCulture), PCDLRN.ENUM_FIELD_TYPES.FT_SURF_J, 0);
				cmdPcdmis.PutText(SurfaceVector.K.ToString(CultureInfo.InvariantCulture), PCDLRN.ENUM_FIELD_TYPES.FT_SURF_K, 0);
			}
			if (MeasVector != null)
			{
				cmdPcdmis.PutText(MeasVector.I.ToString(CultureInfo.InvariantCulture), PCDLRN.ENUM_FIELD_TYPES.FT_MEAS_I, 0);
				cmdPcdmis.PutText(MeasVector.J.ToString(CultureInfo.InvariantCulture), PCDLRN.ENUM_FIELD_TYPES.FT_MEAS_J, 0);
				cmdPcdmis.PutText(MeasVector.K.ToString(CultureInfo.InvariantCulture), PCDLRN.ENUM_FIELD_TYPES.FT_MEAS_K, 0);
            }

			// The construction-mode toggle is written last, as index 2 when UserDefinedTheos is
			// set and 1 otherwise.
			cmdPcdmis.SetToggleString((UserDefinedTheos ? 2 : 1), PCDLRN.ENUM_FIELD_TYPES.FT_ConstructionMode, 0);

			return true;
        }
        /// <summary>
        /// Returns null when the feature is disabled and AddOnlyIfEnabled is set, in which case
        /// nothing is added to the part program.
        /// </summary>
        public override PCDLRN.Command CreateCommand(PCDLRN.PartProgram partProgram)
        {
			if (Disabled && AddOnlyIfEnabled)
			{
				return null;
			}
			// PartProgram is stored before the command is added, so the base part of
			// ToPcdmisCommand can use it while writing fields.
			this.PartProgram = partProgram;
            PCDLRN.Command retCmd = null;

            // Type selects the OBTYPE to add. A Type matching none of these branches leaves retCmd
            // null, and null is returned without writing anything.
            if (Type == ConstructedLineTypeEnum.CONST_SCAN_SEG_LINE)
            {
                retCmd = partProgram.Commands.Add(PCDLRN.OBTYPE.OBTYPE_CONST_SCAN_SEG_LINE, true);
            }
            else if (Type == ConstructedLineTypeEnum.CONST_BFRE_LINE)
            {
                retCmd = partProgram.Commands.Add(PCDLRN.OBTYPE.OBTYPE_CONST_BFRE_LINE, true);
            }
            else if (Type == ConstructedLineTypeEnum.CONST_BF_LINE)
            {
                retCmd = partProgram.Commands.Add(PCDLRN.OBTYPE.OBTYPE_CONST_BF_LINE, true);
            }
            else if (Type == ConstructedLineTypeEnum.CONST_PROJ_LINE)
            {
                retCmd = partProgram.Commands.Add(PCDLRN.OBTYPE.OBTYPE_CONST_PROJ_LINE, true);
            }
            else if (Type == ConstructedLineTypeEnum.CONST_REV_LINE)
            {
                retCmd = partProgram.Commands.Add(PCDLRN.OBTYPE.OBTYPE_CONST_REV_LINE, true);
            }
            else if (Type == ConstructedLineTypeEnum.CONST_MID_LINE)
            {
                retCmd = partProgram.Commands.Add(PCDLRN.OBTYPE.OBTYPE_CONST_MID_LINE, true);
            }
            else if (Type == ConstructedLineTypeEnum.CONST_CAST_LINE)
            {
                retCmd = partProgram.Commands.Add(PCDLRN.OBTYPE.OBTYPE_CONST_CAST_LINE, true);
            }
            else if (Type == ConstructedLineTypeEnum.CONST_INT_LINE)
            {
                retCmd = partProgram.Commands.Add(PCDLRN.OBTYPE.OBTYPE_CONST_INT_LINE, true);
            }
            else if (Type == ConstructedLineTypeEnum.CONST_OFF_LINE)
            {
                retCmd = partProgram.Commands.Add(PCDLRN.OBTYPE.OBTYPE_CONST_OFF_LINE, true);
            }
            else if (Type == ConstructedLineTypeEnum.CONST_ALN_LINE)
            {
                retCmd = partProgram.Commands.Add(PCDLRN.OBTYPE.OBTYPE_CONST_ALN_LINE, true);
            }
            else if (Type == ConstructedLineTypeEnum.CONST_PRTO_LINE)
            {
                retCmd = partProgram.Commands.Add(PCDLRN.OBTYPE.OBTYPE_CONST_PRTO_LINE, true);
            }
            else if (Type == ConstructedLineTypeEnum.CONST_PLTO_LINE)
            {
                retCmd = partProgram.Commands.Add(PCDLRN.OBTYPE.OBTYPE_CONST_PLTO_LINE, true);
            }

            // The result of ToPcdmisCommand is not checked, so the added command is returned even
            // if writing its fields returned false.
            if (retCmd != null)
            {
                ToPcdmisCommand(ref retCmd);
            }

            return retCmd;
        }

        /// <summary>
        /// Stores the id map for use during command creation, then follows the same path as the
        /// single-argument overload.
        /// </summary>
        public override PCDLRN.Command CreateCommand(PCDLRN.PartProgram _partProgram, Dictionary<string, PCDLRN.Command> _pcDmisToCruiserIdsMap)
        {
            this.PcDmisToCruiserIdsMap = _pcDmisToCruiserIdsMap;
            return CreateCommand(_partProgram);
        }
    }
}
