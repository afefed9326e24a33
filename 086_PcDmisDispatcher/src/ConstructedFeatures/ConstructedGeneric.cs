/*
 * Converts a PC-DMIS generic feature command to and from an object that adds a feature type, an
 * alignment role and optional target and actual points to the base constructed feature.
 * FromPcdmisCommand lets the base class read its fields, then reads the two toggles and parses the
 * coordinate text with the invariant culture. ToPcdmisCommand writes the same fields back after
 * the base class has written its own. CreateCommand adds a new generic command to a part program
 * and fills it through ToPcdmisCommand. Clone deep-copies both points, and updateWithOffset shifts
 * them together with the base geometry.
 */
using PcDmisDispatcher;
using PcDmisDispatcher.Enum;
using PcDmisDispatcher.Features;
using PcDmisDispatcher.Interfaces;
using PcDmisDispatcher.Utils;
using PCDLRN;
using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.Globalization;
using System.Linq;

namespace PcDmisDispatcher.ConstructedFeatures
{
    public class ConstructedGeneric : ConstructedFeature
    {
        /// <summary>
        /// Stays null unless it is set or all three target coordinates parse; while it is null,
        /// ToPcdmisCommand leaves the target fields of the command untouched.
        /// </summary>
        IPoint theoPoint2;
        public IPoint TheoPoint2
        {
            get { return theoPoint2; }
            set { theoPoint2 = value; }
        }

        IPoint measPoint2;
        public IPoint MeasPoint2
        {
            get { return measPoint2; }
            set { measPoint2 = value; }
        }

        /// <summary>
        /// Starts as Point with a Dependent role; both constructors that take no feature set these
        /// same defaults again.
        /// </summary>
        GenericFeatureTypeEnum genericFeatureType = GenericFeatureTypeEnum.Point;
        public GenericFeatureTypeEnum GenericFeatureType
        {
            get { return genericFeatureType; }
            set { genericFeatureType = value; }
        }

        GenericAlignmentTypeEnum genericAlignmentType = GenericAlignmentTypeEnum.Dependent;
        public GenericAlignmentTypeEnum GenericAlignmentType
        {
            get { return genericAlignmentType; }
            set { genericAlignmentType = value; }
        }

        /// <summary>
        /// Builds a new single-entry list on every get, so callers may change it without touching
        /// any shared state.
        /// </summary>
        public override List<OBTYPE> SupportedCommandTypes
        {
            get { return new List<OBTYPE> { OBTYPE.ODT_FNC_GENERIC }; }
        }

        public ConstructedGeneric()
        {
            theoPoint2 = null;
            measPoint2 = null;
            genericFeatureType = GenericFeatureTypeEnum.Point;
            genericAlignmentType = GenericAlignmentTypeEnum.Dependent;
        }

        /// <summary>
        /// The defaults are set before parsing, so a point whose text fails to parse stays null;
        /// the bool returned by FromPcdmisCommand is discarded here.
        /// </summary>
        public ConstructedGeneric(Command cmd)
        {
            theoPoint2 = null;
            measPoint2 = null;
            genericFeatureType = GenericFeatureTypeEnum.Point;
            genericAlignmentType = GenericAlignmentTypeEnum.Dependent;
            FromPcdmisCommand(cmd);
        }

        /// <summary>
        /// The points are cloned rather than shared, so an offset applied to the copy does not move
        /// the source feature.
        /// </summary>
        public ConstructedGeneric(ConstructedGeneric feature)
            : base(feature)
        {
            GenericAlignmentType = feature.GenericAlignmentType;
            GenericFeatureType = feature.GenericFeatureType;

            if (feature.TheoPoint2 != null)
            {
                TheoPoint2 = (Point)(feature.TheoPoint2 as Point).Clone();
            }

            if (feature.MeasPoint2 != null)
            {
                MeasPoint2 = (Point)(feature.MeasPoint2 as Point).Clone();
            }
        }

        public override object Clone()
        {
            return new ConstructedGeneric(this);
        }

        /// <summary>
        /// Each point is shifted only when present; for example, an offset of (1, 0, -2) moves a
        /// target point at (10, 5, 3) to (11, 5, 1).
        /// </summary>
        public override void updateWithOffset(double x, double y, double z)
        {
            base.updateWithOffset(x, y, z);

            if(TheoPoint2 != null)
            {
                TheoPoint2.X += x;
                TheoPoint2.Y += y;
                TheoPoint2.Z += z;
            }

            if (MeasPoint2 != null)
            {
                MeasPoint2.X += x;
                MeasPoint2.Y += y;
                MeasPoint2.Z += z;
            }
        }

        public override int CompareTo(object obj)
        {
            if (obj is ConstructedGeneric)
            {
                // A base mismatch gives -1 whatever sign the base returned, so this method reports
                // only equal (0) or not equal (-1) and defines no ordering.
                if(base.CompareTo(obj) != 0)
                {
                    return -1;
                }
               
                var feature = obj as ConstructedGeneric;
                // A point is compared only when it is set on this side, so a null point here
                // matches whatever the other feature holds.
                if (GenericFeatureType != feature.GenericFeatureType ||
                    GenericAlignmentType != feature.GenericAlignmentType ||
                    (TheoPoint2 != null && (TheoPoint2 as Point).CompareTo(feature.TheoPoint2) != 0) ||
                    (MeasPoint2 != null && (MeasPoint2 as Point).CompareTo(feature.MeasPoint2) != 0))
                {
                    return -1;
                }

                return 0;
            }
            return -1;
        }

        public override bool FromPcdmisCommand(Command cmd)
        {
            // Debug.Assert is compiled only into debug builds, so a release build reads from a
            // command of any type.
            Debug.Assert(cmd.Type == OBTYPE.ODT_FNC_GENERIC);

            if (!base.FromPcdmisCommand(cmd))
            {
                return false;
            }

            // The toggle index is cast straight to the enum, so the enum values must follow the
            // order of the PC-DMIS toggle entries.
            GenericFeatureType = (GenericFeatureTypeEnum)cmd.GetToggleValue(ENUM_FIELD_TYPES.CMDCTF_GENERIC_TOGGLE_FEATURETYPE, 0);

            GenericAlignmentType = (GenericAlignmentTypeEnum)cmd.GetToggleValue(ENUM_FIELD_TYPES.CMDCTF_GENERIC_TOGGLE_ROLE, 0);

            // x, y and z are reused for both points, which is safe because each point is built
            // only after its own three values parse.
            double x, y, z;

            //theo point
            if(double.TryParse(cmd.GetText(ENUM_FIELD_TYPES.
                              CMDCTF_GENERIC_TARGET_POINT_x, 0), NumberStyles.Any, CultureInfo.InvariantCulture, out x) &&
               double.TryParse(cmd.GetText(ENUM_FIELD_TYPES.
                              CMDCTF_GENERIC_TARGET_POINT_y, 0), NumberStyles.Any, CultureInfo.InvariantCulture, out y) &&
               double.TryParse(cmd.GetText(ENUM_FIELD_TYPES.
                              CMDCTF_GENERIC_TARGET_POINT_z, 0), NumberStyles.Any, CultureInfo.InvariantCulture, out z))
            {
                // Assigned only when all three values parse, with the period as the decimal
                // separator; if any parse fails, the earlier value is kept.
                TheoPoint2 = new Point(x, y, z);
            }

            //meas point
            if (double.TryParse(cmd.GetText(ENUM_FIELD_TYPES.
                              CMDCTF_GENERIC_ACTUAL_POINT_x, 0), NumberStyles.Any, CultureInfo.InvariantCulture, out x) &&
               double.TryParse(cmd.GetText(ENUM_FIELD_TYPES.
                              CMDCTF_GENERIC_ACTUAL_POINT_y, 0), NumberStyles.Any, CultureInfo.InvariantCulture, out y) &&
               double.TryParse(cmd.GetText(ENUM_FIELD_TYPES.
                              CMDCTF_GENERIC_ACTUAL_POINT_z, 0), NumberStyles.Any, CultureInfo.InvariantCulture, out z))
            {
                MeasPoint2 = new Point(x, y, z);
            }

            return true;
        }

        /// <summary>
        /// The type is checked before the base writes anything, so a command of the wrong type is
        /// left unchanged.
        /// </summary>
        public override bool ToPcdmisCommand(ref Command cmdPcdmis)
        {
            if (cmdPcdmis.Type != OBTYPE.ODT_FNC_GENERIC)
            {
                return false;
            }

            if(!base.ToPcdmisCommand(ref cmdPcdmis))
            {
                return false;
            }

            cmdPcdmis.SetToggleString((int)GenericFeatureType, ENUM_FIELD_TYPES.CMDCTF_GENERIC_TOGGLE_FEATURETYPE, 0);
            cmdPcdmis.SetToggleString((int)GenericAlignmentType, ENUM_FIELD_TYPES.CMDCTF_GENERIC_TOGGLE_ROLE, 0);

            if (TheoPoint2 != null)
            {
                cmdPcdmis.PutText(TheoPoint2.X.ToString(CultureInfo.InvariantCulture), ENUM_FIELD_TYPES.CMDCTF_GENERIC_TARGET_POINT_x, 0);
                cmdPcdmis.PutText(TheoPoint2.Y.ToString(CultureInfo.InvariantCulture), ENUM_FIELD_TYPES.CMDCTF_GENERIC_TARGET_POINT_y, 0);
                cmdPcdmis.PutText(TheoPoint2.Z.ToString(CultureInfo.InvariantCulture), ENUM_FIELD_TYPES.CMDCTF_GENERIC_TARGET_POINT_z, 0);
            }

            if (MeasPoint2 != null)
            {
                cmdPcdmis.PutText(MeasPoint2.X.ToString(CultureInfo.InvariantCulture), ENUM_FIELD_TYPES.CMDCTF_GENERIC_ACTUAL_POINT_x, 0);
                cmdPcdmis.PutText(MeasPoint2.Y.ToString(CultureInfo.InvariantCulture), ENUM_FIELD_TYPES.CMDCTF_GENERIC_ACTUAL_POINT_y, 0);
                cmdPcdmis.PutText(MeasPoint2.Z.ToString(CultureInfo.InvariantCulture), ENUM_FIELD_TYPES.CMDCTF_GENERIC_ACTUAL_POINT_z, 0);
            }
            // Writes toggle index 2 when the theoretical values are user-defined and 1 otherwise,
            // after the point fields are in place.
            cmdPcdmis.SetToggleString(UserDefinedTheos ? 2 : 1, ENUM_FIELD_TYPES.CMDCTF_GENERIC_TOGGLE_USERTHEO, 0);
            return true;
        }

        public override Command CreateCommand(PartProgram partProgram)
        {
            // Returns null without adding anything when the feature is disabled and should only be
            // added if enabled, so callers must handle null.
            if(Disabled && AddOnlyIfEnabled)
            {
                return null;
            }
            // Stores the program on the feature before filling the command; the result of
            // ToPcdmisCommand is ignored, so the command stays in the program even if filling it
            // fails.
            PartProgram = partProgram;
            var command = (Command)partProgram.Commands.Add(OBTYPE.ODT_FNC_GENERIC, true);
            ToPcdmisCommand(ref command);
            return command;
        }

        public override Command CreateCommand(PartProgram _partProgram, Dictionary<string, Command> _pcDmisToCruiserIdsMap)
        {
            // The map is stored before delegating, so it is kept even when the other overload
            // returns null.
            PcDmisToCruiserIdsMap = _pcDmisToCruiserIdsMap;
            return CreateCommand(_partProgram);
        }
    }
}
