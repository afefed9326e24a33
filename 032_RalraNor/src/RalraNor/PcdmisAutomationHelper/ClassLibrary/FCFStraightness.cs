/*
 * Adds one text field, the radius type, to FCFDimension for a PC-DMIS straightness command.
 * fromPcdmisCommand fills it and several inherited members once the base read succeeds. CompareTo
 * returns 0 only if the base comparison and RadiusType both match ignoring case.
 */
using System;

using PCDLRN;

namespace RalraNor.PcdmisAutomationHelper.ClassLibrary
{
    public class FCFStraightness : FCFDimension
    {
        public string RadiusType
        {
            get { return radiusType; }
            set { radiusType = value; }
        }

        // Member variables
        string radiusType = String.Empty;

        /// <summary>
        /// The read has to come before removeIdInfo, and its result is ignored, so a failed base
        /// read leaves RadiusType empty.
        /// </summary>
        public FCFStraightness(Command cmd)
        {
            fromPcdmisCommand(cmd);
            removeIdInfo();
        }

        public override int CompareTo(object obj)
        {
            if (obj is FCFStraightness)
            {
                if (base.CompareTo(obj) != 0)
                    return -1;

                FCFStraightness fcfObj = obj as FCFStraightness;

                // Case-insensitive, so "RADIUS" and "radius" match; any difference, or any
                // non-FCFStraightness argument, gives -1.
                if (String.Compare(RadiusType, fcfObj.RadiusType, true) != 0)
                    return -1;
                return 0;
            }
            else
                return -1;
        }

        public override bool fromPcdmisCommand(Command cmd)
        {
            if (!base.fromPcdmisCommand(cmd))
                return false;

            RadiusType = cmd.GetText(ENUM_FIELD_TYPES.RADIUS_TYPE, 0);
            // The FCF_TOL_ZONE_TYPE entries 0 and 1 go to two separate inherited members.
            ToleranceZoneType = cmd.GetText(ENUM_FIELD_TYPES.FCF_TOL_ZONE_TYPE, 0);
            ToleranceZoneType1 = cmd.GetText(ENUM_FIELD_TYPES.FCF_TOL_ZONE_TYPE, 1);
            CadGraphicAnalysis1 = cmd.GetText(ENUM_FIELD_TYPES.GRAPH_ANALYSIS, 1);
            OutputType = cmd.GetText(ENUM_FIELD_TYPES.OUTPUT_TYPE, 0);
            StandardType = cmd.GetText(ENUM_FIELD_TYPES.FCF_STANDARD_TYPE, 0);

            return true;
        }
    }
}
