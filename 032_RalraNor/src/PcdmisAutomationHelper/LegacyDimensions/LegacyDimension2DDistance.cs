/*
 * Builds a 2D distance dimension command. It writes the ID, three reference IDs and a
 * perpendicular or parallel orientation on top of the base distance fields.
 */
using PCDLRN;
using RalraNor.PcdmisAutomationHelper.ClassLibrary;

namespace PcdmisAutomationHelper.LegacyDimensions
{
    public class LegacyDimension2DDistance : LegacyDistance
    {
        public string RefID1 { get; set; }
        public string RefID2 { get; set; }
        public string RefID3 { get; set; }

        public Orientation Orient { get; set; }
        /// <summary> Constructor. Sets up base class properties. </summary>
        public LegacyDimension2DDistance()
        {
            // Marks the base class as two-dimensional before any write.
            DimensionalType = LegacySizeDimensionalTypeEnum.TwoDimensional;
        }

        public override bool toPcdmisCommand(ref Command cmd)
        {
            if (!base.toPcdmisCommand(ref cmd)) return false;
            cmd.PutText(ID, ENUM_FIELD_TYPES.ID, 0);
            cmd.PutText(RefID1, ENUM_FIELD_TYPES.REF_ID, 1);
            cmd.PutText(RefID2, ENUM_FIELD_TYPES.REF_ID, 2);
            cmd.PutText(RefID3, ENUM_FIELD_TYPES.REF_ID, 3);
            // Orient goes into the toggle as its plain int value, with no plus-one shift.
            cmd.SetToggleString((int)this.Orient, ENUM_FIELD_TYPES.PERP_PARALLEL_TYPE, 0);
            return true;
        }

        public override Command CreateCommand(PartProgram partProgram)
        {
            // A null command from Add is returned as it is, with nothing written. The bool from
            // toPcdmisCommand is not checked.
            Command res = partProgram.Commands.Add(OBTYPE.DIMENSION_2D_DISTANCE, true);
            if (res != null) toPcdmisCommand(ref res);
            return res;
        }

    }
}
