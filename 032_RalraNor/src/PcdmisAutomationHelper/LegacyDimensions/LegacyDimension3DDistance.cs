/*
 * Builds a 3D distance dimension command. It writes the ID and two reference IDs on top of the
 * base distance fields, and blanks the third reference.
 */
using PCDLRN;
using RalraNor.PcdmisAutomationHelper.ClassLibrary;

namespace PcdmisAutomationHelper.LegacyDimensions
{
    public class LegacyDimension3DDistance : LegacyDistance
    {
        public string RefID1 { get; set; }
        public string RefID2 { get; set; }
        /// <summary> Constructor. Sets up base class properties. </summary>
        public LegacyDimension3DDistance()
        {
            // Both references start as empty strings, so a write before they are set sends empty
            // text rather than null.
            RefID1 = string.Empty;
            RefID2 = string.Empty;
            DimensionalType = LegacySizeDimensionalTypeEnum.ThreeDimensional;
        }

        public override bool toPcdmisCommand(ref Command cmd)
        {
            if (!base.toPcdmisCommand(ref cmd)) return false;
            cmd.PutText(ID, ENUM_FIELD_TYPES.ID, 0);
            cmd.PutText(RefID1, ENUM_FIELD_TYPES.REF_ID, 1);
            cmd.PutText(RefID2, ENUM_FIELD_TYPES.REF_ID, 2);
            // Reference slot 3 is always written as an empty string.
            cmd.PutText("", ENUM_FIELD_TYPES.REF_ID, 3);
            return true;
        }

        public override Command CreateCommand(PartProgram partProgram)
        {
            // If Add returns null, nothing is written and null is returned. The bool from
            // toPcdmisCommand is not checked.
            Command res = partProgram.Commands.Add(OBTYPE.DIMENSION_3D_DISTANCE, true);
            if (res != null) toPcdmisCommand(ref res);
            return res;
        }

    }
}
