/*
 * Extends FCFDimension with four text fields from a PC-DMIS line profile command: unequal
 * tolerance zone, best-fit type, work plane and CAD repierce setting. fromPcdmisCommand reads them
 * after the base read succeeds. The constructor reads first and then calls the inherited
 * removeIdInfo. CompareTo returns 0 only when the base comparison and these four fields match
 * ignoring case.
 */
using System;

using PCDLRN;

namespace RalraNor.PcdmisAutomationHelper.ClassLibrary
{
    public class FCFProfileLine : FCFDimension
    {
        public string UnequalToleranceZone
        {
            get { return unequalToleranceZone; }
            set { unequalToleranceZone = value; }
        }

        public string UseBestfit
        {
            get { return useBestfit; }
            set { useBestfit = value; }
        }

        public string WorkPlane
        {
            get { return workPlane; }
            set { workPlane = value; }
        }

        public string RepierceCad
        {
            get { return repierceCad; }
            set { repierceCad = value; }
        }

        // Member variables
        string unequalToleranceZone = String.Empty;
        string useBestfit = String.Empty;
        string workPlane = String.Empty;
        string repierceCad = String.Empty;

        /// <summary>
        /// The bool from fromPcdmisCommand is ignored, so a failed base read leaves the four fields
        /// of this class as String.Empty.
        /// </summary>
        public FCFProfileLine(Command cmd)
        {
            fromPcdmisCommand(cmd);
            removeIdInfo();
        }

        /// <summary>
        /// Returns -1 for null, for any other type, for a base mismatch or for a difference in any
        /// of the four fields; it never returns a positive value.
        /// </summary>
        public override int CompareTo(object obj)
        {
            if (obj is FCFProfileLine)
            {
                if (base.CompareTo(obj) != 0)
                    return -1;

                FCFProfileLine fcfObj = obj as FCFProfileLine;

                if (String.Compare(UnequalToleranceZone, fcfObj.UnequalToleranceZone, true) != 0 ||
                    String.Compare(WorkPlane, fcfObj.WorkPlane, true) != 0 ||
                    String.Compare(RepierceCad, fcfObj.RepierceCad, true) != 0 ||
                    String.Compare(UseBestfit, fcfObj.UseBestfit, true) != 0)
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
            // The unequal zone comes from UNEQUAL_TOL_ZONE_LINE2, UseBestfit takes the THEOBF_TYPE
            // text, and GRAPH_ANALYSIS is read at entry 1 rather than 0.
            UnequalToleranceZone = cmd.GetText(ENUM_FIELD_TYPES.UNEQUAL_TOL_ZONE_LINE2, 0);
            UseBestfit = cmd.GetText(ENUM_FIELD_TYPES.THEOBF_TYPE, 0);
            WorkPlane = cmd.GetText(ENUM_FIELD_TYPES.WORK_PLANE, 0);
            RepierceCad = cmd.GetText(ENUM_FIELD_TYPES.REPIERCE_CAD, 0);
            CadGraphicAnalysis1 = cmd.GetText(ENUM_FIELD_TYPES.GRAPH_ANALYSIS, 1);
            OutputType = cmd.GetText(ENUM_FIELD_TYPES.OUTPUT_TYPE, 0);
            StandardType = cmd.GetText(ENUM_FIELD_TYPES.FCF_STANDARD_TYPE, 0);
            return true;
        }
    }
}
