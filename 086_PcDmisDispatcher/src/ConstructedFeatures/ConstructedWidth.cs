/*
 * Mirrors PC-DMIS 2D and 3D constructed width commands. It holds the width type, the nominal and
 * measured length, an in/out choice, two best-fit math options and optional theoretical and
 * measured retract points. FromPcdmisCommand derives Type from the command's type, lets the base
 * class parse, and then reads the width fields. ToPcdmisCommand writes them into either supported
 * type. CreateCommand picks the command type from Type, adds the command to the part program and
 * fills it, and Clone deep-copies the retract points.
 */
using PCDLRN;
using System.Globalization;
using PcDmisDispatcher.Enum;
using PcDmisDispatcher.Features;
using PcDmisDispatcher.Interfaces;

namespace PcDmisDispatcher.ConstructedFeatures
{
    public class ConstructedWidth : ConstructedFeature
    {
        private ConstructedWidthTypeEnum type = ConstructedWidthTypeEnum.CONST_WIDTH3D_FEATURE;
        private double theoLength = 0;
        private double measLength = 0;
        private InOutTypeEnum inOutType = InOutTypeEnum.OUT;

        private ConstructedWidthBestfitType1Enum bestFitMathType1 = ConstructedWidthBestfitType1Enum.BFRE;
        private ConstructedWidthBestfitType2Enum bestFitMathType2 = ConstructedWidthBestfitType2Enum.LEAST_SQR;
        /// <summary>
        /// Null unless read from a polar command or set by a caller. A null point is neither
        /// written by ToPcdmisCommand nor checked by CompareTo.
        /// </summary>
        private IPoint theoRAH = null;
        private IPoint measRAH = null;

        public ConstructedWidthTypeEnum Type { get => type; set => type = value; }
        public double TheoLength { get => theoLength; set => theoLength = value; }
        public double MeasLength { get => measLength; set => measLength = value; }
        public InOutTypeEnum InOutType { get => inOutType; set => inOutType = value; }
        public ConstructedWidthBestfitType1Enum BestFitMathType1 { get => bestFitMathType1; set => bestFitMathType1 = value; }
        public ConstructedWidthBestfitType2Enum BestFitMathType2 { get => bestFitMathType2; set => bestFitMathType2 = value; }
        public IPoint TheoRAH { get => theoRAH; set => theoRAH = value; }
        public IPoint MeasRAH { get => measRAH; set => measRAH = value; }

        public ConstructedWidth() //ID command makes the name
        {
            initialize();
        }

        /// <summary>
        /// The bool result is ignored, so for a command of another type the fields keep the values
        /// set by initialize.
        /// </summary>
        public ConstructedWidth(Command cmd) //ID command makes the name
        {
            initialize();
            FromPcdmisCommand(cmd);
        }

        /// <summary>
        /// Retract points are cloned, not shared, so editing a copy's point leaves the source
        /// unchanged. The casts require the points to be Point instances.
        /// </summary>
        public ConstructedWidth(ConstructedWidth feature) : base(feature)
        {
            Type = feature.Type;
            BestFitMathType1 = feature.BestFitMathType1;
            BestFitMathType2 = feature.BestFitMathType2;
            InOutType = feature.InOutType;
            MeasLength = feature.MeasLength;
            TheoLength = feature.TheoLength;
            if (feature.TheoRAH != null) TheoRAH = (Point)((Point)feature.TheoRAH).Clone();
            if (feature.MeasRAH != null) MeasRAH = (Point)((Point)feature.MeasRAH).Clone();
        }

        /// <summary>
        /// Type is not reset here; it keeps its field initializer, the 3D width.
        /// </summary>
        private void initialize()
        {
            theoLength = 0;
            measLength = 0;
            inOutType = InOutTypeEnum.OUT;
            bestFitMathType1 = ConstructedWidthBestfitType1Enum.BFRE;
            bestFitMathType2 = ConstructedWidthBestfitType2Enum.LEAST_SQR;
            theoRAH = null;
            measRAH = null;
        }
        /// <summary>
        /// ToPcdmisCommand accepts either of these types. A new list is built on each access.
        /// </summary>
        public override List<OBTYPE> SupportedCommandTypes => new() { OBTYPE.CONSTR_WIDTH2D_SURF_FEATURE, OBTYPE.CONSTR_WIDTH3D_SURF_FEATURE };

        public override object Clone()
        {
            ConstructedWidth cw = new(this);
            return cw;
        }

        /// <summary>
        /// Returns -1 for another type or when the base comparison differs. Lengths may differ by
        /// up to epsilon. A retract point is compared only when this object's point is non-null, so
        /// a null point here matches any point on the other side. Point.CompareTo receives the
        /// other side's point, which may be null.
        /// </summary>
        public override int CompareTo(object obj)
        {
            if (obj is not ConstructedWidth) return -1;
            if (base.CompareTo(obj) != 0) return -1;
            ConstructedWidth feature = obj as ConstructedWidth;

            if (Type != feature.Type ||
                Math.Abs(TheoLength - feature.TheoLength) > epsilon ||
                Math.Abs(MeasLength - feature.MeasLength) > epsilon ||
                InOutType != feature.InOutType ||
                BestFitMathType1 != feature.BestFitMathType1 ||
                BestFitMathType2 != feature.BestFitMathType2 ||
                (TheoRAH != null && ((Point)TheoRAH).CompareTo(feature.TheoRAH) != 0) ||
                (MeasRAH != null && ((Point)MeasRAH).CompareTo(feature.MeasRAH) != 0))
            {
                return -1;
            }

            return 0;
        }

        public override bool FromPcdmisCommand(Command cmd)
        {
            // Type is set before the base parse, so it stays changed even if
            // base.FromPcdmisCommand then returns false.
            if ((int)cmd.Type == (int)OBTYPE.CONSTR_WIDTH3D_SURF_FEATURE)
            {
                Type = ConstructedWidthTypeEnum.CONST_WIDTH3D_FEATURE;
            }
            else if ((int)cmd.Type == (int)OBTYPE.CONSTR_WIDTH2D_SURF_FEATURE)
            {
                Type = ConstructedWidthTypeEnum.CONST_WIDTH2D_FEATURE;
            }
            else
            {
                return false;
            }
            if (!base.FromPcdmisCommand(cmd)) return false;
            double x = 0, y = 0, z = 0;
            // Retract points are read only for polar coordinates, and all three coordinates must
            // parse. Otherwise the point keeps its previous value, which is null after initialize.
            // x, y and z are reused for the measured point.
            if (CoordinateType == CoordinateTypeEnum.POLAR)
            {
                if (double.TryParse(cmd.GetText(ENUM_FIELD_TYPES.FIELD_RETRACT_X, 0), NumberStyles.Float, CultureInfo.InvariantCulture, out x) &&
                    double.TryParse(cmd.GetText(ENUM_FIELD_TYPES.FIELD_RETRACT_Y, 0), NumberStyles.Float, CultureInfo.InvariantCulture, out y) &&
                    double.TryParse(cmd.GetText(ENUM_FIELD_TYPES.FIELD_RETRACT_Z, 0), NumberStyles.Float, CultureInfo.InvariantCulture, out z))
                    TheoRAH = new Point(x, y, z);

                if (double.TryParse(cmd.GetText(ENUM_FIELD_TYPES.FIELD_MEAS_RETRACT_X, 0), NumberStyles.Float, CultureInfo.InvariantCulture, out x) &&
                    double.TryParse(cmd.GetText(ENUM_FIELD_TYPES.FIELD_MEAS_RETRACT_Y, 0), NumberStyles.Float, CultureInfo.InvariantCulture, out y) &&
                    double.TryParse(cmd.GetText(ENUM_FIELD_TYPES.FIELD_MEAS_RETRACT_Z, 0), NumberStyles.Float, CultureInfo.InvariantCulture, out z))
                    MeasRAH = new Point(x, y, z);
            }
            // Text that does not parse stores 0 in the length.
            double.TryParse(cmd.GetText(ENUM_FIELD_TYPES.FIELD_NOMINAL, 0), NumberStyles.Float, CultureInfo.InvariantCulture, out theoLength);
            double.TryParse(cmd.GetText(ENUM_FIELD_TYPES.FIELD_ACT_VAL, 0), NumberStyles.Float, CultureInfo.InvariantCulture, out measLength);

            // The in/out choice is read from its name text, so "OUT" gives InOutTypeEnum.OUT.
            // Enum.Parse throws when the text names no member, so such a command raises an
            // exception instead of returning false.
            InOutType = (InOutTypeEnum)System.Enum.Parse(typeof(InOutTypeEnum), cmd.GetText(ENUM_FIELD_TYPES.FIELD_BONUS_METHOD, 0));
            // Both best-fit options come from one toggle field, at indexes 1 and 2, and are cast
            // straight to their enums. The enum values must therefore equal the toggle numbers.
            BestFitMathType1 = (ConstructedWidthBestfitType1Enum)cmd.get_GetToggleValue(ENUM_FIELD_TYPES.FIELD_DIA_ORT_PRINT, 1);
            BestFitMathType2 = (ConstructedWidthBestfitType2Enum)cmd.get_GetToggleValue(ENUM_FIELD_TYPES.FIELD_DIA_ORT_PRINT, 2);
            return true;
        }

        public override bool ToPcdmisCommand(ref Command cmdPcdmis)
        {
            // Either width command type passes this check, whatever Type holds.
            if (!SupportedCommandTypes.Contains(cmdPcdmis.Type)) return false;
            if (!base.ToPcdmisCommand(ref cmdPcdmis)) return false;
            // Retract points are written whenever they are set, whatever the coordinate type.
            // FromPcdmisCommand reads them only for polar coordinates.
            if (TheoRAH != null)
            {
                cmdPcdmis.PutText(TheoRAH.X.ToString(CultureInfo.InvariantCulture), ENUM_FIELD_TYPES.FIELD_RETRACT_X, 0);
                cmdPcdmis.PutText(TheoRAH.Y.ToString(CultureInfo.InvariantCulture), ENUM_FIELD_TYPES.FIELD_RETRACT_Y, 0);
                cmdPcdmis.PutText(TheoRAH.Z.ToString(CultureInfo.InvariantCulture), ENUM_FIELD_TYPES.FIELD_RETRACT_Z, 0);
            }
            if (MeasRAH != null)
            {
                cmdPcdmis.PutText(MeasRAH.X.ToString(CultureInfo.InvariantCulture), ENUM_FIELD_TYPES.FIELD_MEAS_RETRACT_X, 0);
                cmdPcdmis.PutText(MeasRAH.Y.ToString(CultureInfo.InvariantCulture), ENUM_FIELD_TYPES.FIELD_MEAS_RETRACT_Y, 0);
                cmdPcdmis.PutText(MeasRAH.Z.ToString(CultureInfo.InvariantCulture), ENUM_FIELD_TYPES.FIELD_MEAS_RETRACT_Z, 0);
            }


            cmdPcdmis.PutText(TheoLength.ToString(CultureInfo.InvariantCulture), ENUM_FIELD_TYPES.FIELD_NOMINAL, 0);
            cmdPcdmis.PutText(MeasLength.ToString(CultureInfo.InvariantCulture), ENUM_FIELD_TYPES.FIELD_ACT_VAL, 0);
            // InOutType is written twice under the same field: as its name text and as its numeric
            // toggle value. FromPcdmisCommand reads only the text.
            cmdPcdmis.PutText(InOutType.ToString(), ENUM_FIELD_TYPES.FIELD_BONUS_METHOD, 0);

            cmdPcdmis.SetToggleString((int)InOutType, ENUM_FIELD_TYPES.FIELD_BONUS_METHOD, 0);
            cmdPcdmis.SetToggleString((int)BestFitMathType1, ENUM_FIELD_TYPES.FIELD_DIA_ORT_PRINT, 1);
            cmdPcdmis.SetToggleString((int)BestFitMathType2, ENUM_FIELD_TYPES.FIELD_DIA_ORT_PRINT, 2);
            // User-defined theoreticals are written as toggle 2; otherwise the toggle is 1.
            cmdPcdmis.SetToggleString(UserDefinedTheos ? 2 : 1, ENUM_FIELD_TYPES.FIELD_CAD_PARAS_DCC);

            return true;
        }

        public override Command CreateCommand(PartProgram partProgram)
        {
            // A disabled feature is skipped only when AddOnlyIfEnabled is also set.
            if (Disabled && AddOnlyIfEnabled) return null;
            PartProgram = partProgram;
            Command cmd = null;
            // If Type holds neither width value, no command is added and null is returned.
            if (Type == ConstructedWidthTypeEnum.CONST_WIDTH3D_FEATURE)
            {
                cmd = partProgram.Commands.Add(OBTYPE.CONSTR_WIDTH3D_SURF_FEATURE);
            }
            else if (Type == ConstructedWidthTypeEnum.CONST_WIDTH2D_FEATURE)
            {
                cmd = partProgram.Commands.Add(OBTYPE.CONSTR_WIDTH2D_SURF_FEATURE);
            }

            // The result of ToPcdmisCommand is not checked; the added command is returned either
            // way.
            if (cmd != null) ToPcdmisCommand(ref cmd);
            return cmd;
        }

        public override Command CreateCommand(PartProgram _partProgram, Dictionary<string, Command> _pcDmisToCruiserIdsMap)
        {

            // The map stays on the object, so later one-argument calls keep resolving reference
            // names through it.
            PcDmisToCruiserIdsMap = _pcDmisToCruiserIdsMap;
            return CreateCommand(_partProgram);
        }
    }
}
