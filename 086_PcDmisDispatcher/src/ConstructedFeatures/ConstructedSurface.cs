/*
 * Mirrors a PC-DMIS constructed surface command: curve type, two thinning tolerances, thinning
 * type, U and V hit counts, fit point count and the referenced feature ids in RefIds.
 * FromPcdmisCommand lets the base class parse first and then reads these fields. ToPcdmisCommand
 * writes them back and writes each reference under its mapped command name. CreateCommand adds a
 * new command to the part program and fills it through ToPcdmisCommand. Its map overload stores
 * the id map first, so that the names resolve.
 */
namespace PcDmisDispatcher.ConstructedFeatures
{
    using PCDLRN;
    using PcDmisDispatcher.Enum;
    using System.Collections.Generic;
    using System.Globalization;
    using PcDmisDispatcher.Features;
    using PcDmisDispatcher.Interfaces;

    public class ConstructedSurface : ConstructedFeature
    {
        private CurveTypeEnum curveType = CurveTypeEnum.Dependent;


        private ThinningTypeEnum thinningType = ThinningTypeEnum.Tolerance;

        public CurveTypeEnum CurveType { get => curveType; set => curveType = value; }
        public double ThinningTolerance1 { get => thinningTolerance1; set => thinningTolerance1 = value; }
        public double ThinningTolerance2 { get => thinningTolerance2; set => thinningTolerance2 = value; }
        public ThinningTypeEnum ThinningType { get => thinningType; set => thinningType = value; }
        public int VHits { get => vHits; set => vHits = value; }
        public int UHits { get => uHits; set => uHits = value; }
        public int NumberFitPoints { get => numberFitPoints; set => numberFitPoints = value; }

        private int uHits;
        private int vHits;
        private int numberFitPoints;

        private double thinningTolerance1;
        private double thinningTolerance2;


        public ConstructedSurface() //ID command makes the name
        {
            intialize();
        }

        /// <summary>
        /// The bool result is ignored, so for a command of another type every field keeps the
        /// defaults set by intialize.
        /// </summary>
        public ConstructedSurface(Command cmd) //ID command makes the name
        {
            intialize();
            FromPcdmisCommand(cmd);
        }

        /// <summary>
        /// Shared fields are left to the base copy constructor; only the surface fields are copied
        /// here.
        /// </summary>
        public ConstructedSurface(ConstructedSurface feature) : base(feature)
        {
            CurveType = feature.CurveType;
            NumberFitPoints = feature.NumberFitPoints;
            ThinningTolerance1 = feature.ThinningTolerance1;
            ThinningTolerance2 = feature.ThinningTolerance2;
            ThinningType = feature.ThinningType;
            UHits = feature.UHits;

            VHits = feature.VHits;
        }

        private void intialize()
        {
            curveType = CurveTypeEnum.Dependent;
            uHits = 0;
            vHits = 0;
            numberFitPoints = 0;
            thinningTolerance1 = 0;
            thinningTolerance2 = 0;
            thinningType = ThinningTypeEnum.Tolerance;
        }
        /// <summary>
        /// A new list is built on each access, so changing the returned list does not affect later
        /// calls.
        /// </summary>
        public override List<OBTYPE> SupportedCommandTypes => new() { OBTYPE.CONSTR_SURF_FEATURE };

        public override object Clone()
        {
            ConstructedSurface cs = new(this);
            return cs;
        }

        /// <summary>
        /// Serves as an equality test. It returns 0 when all of these match: the ID
        /// (case-insensitive), the coordinate type, the reference list in order (case-insensitive)
        /// and every surface field. Otherwise, including for another type, it returns -1. The two
        /// thinning tolerances may differ by up to epsilon.
        /// </summary>
        public override int CompareTo(object obj)
        {
            if (obj is not ConstructedSurface feature) return -1;
            if ((string.Compare(ID, feature.ID, true) != 0) || (CoordinateType != feature.CoordinateType))
            {
                return -1;
            }

            if (CoordinateType != feature.CoordinateType || RefIds.Count != feature.RefIds.Count) return -1;
            for (int i = 0; i < RefIds.Count; i++)
            {
                if (string.Compare(RefIds[i], feature.RefIds[i], true) != 0) return -1;
            }

            if ((CurveType != feature.CurveType) ||
                Math.Abs(ThinningTolerance1 - feature.ThinningTolerance1) > epsilon ||
                ThinningType != feature.ThinningType ||
                Math.Abs(ThinningTolerance2 - feature.ThinningTolerance2) > epsilon ||
                VHits != feature.VHits || UHits != feature.UHits ||
                NumberFitPoints != feature.NumberFitPoints)
            {
                return -1;
            }

            return 0;
        }


        public override bool FromPcdmisCommand(Command cmd)
        {
            // The type check runs first, so the base class never parses a command of another type.
            if (cmd.Type != OBTYPE.CONSTR_SURF_FEATURE || !base.FromPcdmisCommand(cmd)) return false;
            // The raw toggle number is cast straight to the enum, so enum values must equal
            // PC-DMIS toggle numbers. An unknown number gives an unnamed enum value, not an error.
            CurveType = (CurveTypeEnum)cmd.get_GetToggleValue(ENUM_FIELD_TYPES.FIELD_GEOM_METHOD, 0);
             // Both thinning tolerances share one field code, at indexes 1 and 2. Text that does
             // not parse stores 0, and the same holds for the hit and fit point counts.
             double.TryParse(cmd.GetText(ENUM_FIELD_TYPES.FIELD_STATISTICS_UNFORMATTED_RESULT, 1), NumberStyles.Float, CultureInfo.InvariantCulture, out thinningTolerance1);
            double.TryParse(cmd.GetText(ENUM_FIELD_TYPES.FIELD_STATISTICS_UNFORMATTED_RESULT, 2), NumberStyles.Float, CultureInfo.InvariantCulture, out thinningTolerance2);
            ThinningType = (ThinningTypeEnum)cmd.get_GetToggleValue(ENUM_FIELD_TYPES.FIELD_THINNING_MODE, 0);
            int.TryParse(cmd.GetText(ENUM_FIELD_TYPES.FIELD_V_HITS, 0), out vHits);
            int.TryParse(cmd.GetText(ENUM_FIELD_TYPES.FIELD_U_PNTS, 0), out uHits);
            int.TryParse(cmd.GetText(ENUM_FIELD_TYPES.FIELD_SPLIT_POINTS, 0), out numberFitPoints);

            return true;
        }

        public override bool ToPcdmisCommand(ref Command cmdPcdmis)
        {
            if (cmdPcdmis.Type != OBTYPE.CONSTR_SURF_FEATURE) return false;
            // The references are moved out of RefIds while the base conversion runs, so the base
            // sees an empty list. They are put back afterwards and written below.
            List<string> localRefIds = new();
            localRefIds.AddRange(RefIds);
            RefIds.Clear();

            if (!base.ToPcdmisCommand(ref cmdPcdmis)) return false;
            cmdPcdmis.SetToggleString((int)CurveType, ENUM_FIELD_TYPES.FIELD_GEOM_METHOD);
            cmdPcdmis.PutText(ThinningTolerance1.ToString(CultureInfo.InvariantCulture), ENUM_FIELD_TYPES.FIELD_STATISTICS_UNFORMATTED_RESULT, 1);
            cmdPcdmis.PutText(ThinningTolerance2.ToString(CultureInfo.InvariantCulture), ENUM_FIELD_TYPES.FIELD_STATISTICS_UNFORMATTED_RESULT, 2);
            cmdPcdmis.SetToggleString((int)ThinningType, ENUM_FIELD_TYPES.FIELD_THINNING_MODE);
            cmdPcdmis.PutText(VHits.ToString(CultureInfo.InvariantCulture), ENUM_FIELD_TYPES.FIELD_V_HITS);
            cmdPcdmis.PutText(UHits.ToString(CultureInfo.InvariantCulture), ENUM_FIELD_TYPES.FIELD_U_PNTS);
            cmdPcdmis.PutText(NumberFitPoints.ToString(CultureInfo.InvariantCulture), ENUM_FIELD_TYPES.FIELD_SPLIT_POINTS);
            RefIds.AddRange(localRefIds);
            // Each reference is written to the segment name field at index i + 1 after passing
            // through the id map. For example, if the map sends "42" to a command whose ID is
            // "PLN1", the text "PLN1" is written. With no map or no entry, the raw id is written.
            for (var i = 0; i < RefIds.Count; i++)
            {
                string cmdName = GetCommandNameByCommandId(RefIds[i]);
                cmdPcdmis.PutText(cmdName, ENUM_FIELD_TYPES.FIELD_AUTOGEN_MEAS_SEGMENT_NAME, i + 1);
            }
            cmdPcdmis.SetToggleString(UserDefinedTheos ? 2 : 1, ENUM_FIELD_TYPES.FIELD_CAD_PARAS_DCC);


            return true;
        }

        public override Command CreateCommand(PartProgram partProgram)
        {
            // A disabled feature is skipped only when AddOnlyIfEnabled is also set; otherwise it
            // is still added.
            if (Disabled && AddOnlyIfEnabled) return null;
            PartProgram = partProgram;
            // The command is inserted before it is filled, and it is returned even if
            // ToPcdmisCommand returns false.
            Command cmd = partProgram.Commands.Add(OBTYPE.CONSTR_SURF_FEATURE);
            ToPcdmisCommand(ref cmd);

            return cmd;
        }

        /// <summary>
        /// The map stays on the object, so later calls to the one-argument overload keep using it.
        /// </summary>
        public override Command CreateCommand(PartProgram _partProgram, Dictionary<string, Command> _pcDmisToCruiserIdsMap)
        {
            PcDmisToCruiserIdsMap = _pcDmisToCruiserIdsMap;
            return CreateCommand(_partProgram);
        }
    }
}
