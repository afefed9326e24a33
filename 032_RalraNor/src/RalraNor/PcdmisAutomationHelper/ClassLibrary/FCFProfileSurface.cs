/*
 * Adds four text fields from a PC-DMIS surface profile command to what FCFDimension holds: unequal
 * tolerance zone, best-fit type, work plane and CAD repierce setting. The constructor runs
 * fromPcdmisCommand and then the inherited removeIdInfo. fromPcdmisCommand fills these fields and
 * three inherited ones only after a successful base read. CompareTo gives 0 only for a
 * case-insensitive match on the base and on all four fields.
 */
using System;

using PCDLRN;

namespace RalraNor.PcdmisAutomationHelper.ClassLibrary
{
    public class FCFProfileSurface : FCFDimension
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
        /// The read has to come before removeIdInfo. Its result is not checked, so after a failed
        /// base read the four fields stay empty.
        /// </summary>
        public FCFProfileSurface(Command cmd)
        {
            fromPcdmisCommand(cmd);
            removeIdInfo();
        }

        /// <summary>
        /// Any mismatch, a null argument or an object of another type gives -1; a positive result
        /// never occurs.
        /// </summary>
        public override int CompareTo(object obj)
        {
            if (obj is FCFProfileSurface)
            {
                if (base.CompareTo(obj) != 0)
                    return -1;

                FCFProfileSurface fcfObj = obj as FCFProfileSurface;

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
            // These reads use the same field types and entries as the line profile class:
            // UNEQUAL_TOL_ZONE_LINE2 and THEOBF_TYPE at entry 0, GRAPH_ANALYSIS at entry 1.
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
