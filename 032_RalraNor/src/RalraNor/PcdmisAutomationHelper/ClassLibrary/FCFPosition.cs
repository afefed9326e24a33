/*
 * Captures the position-specific text fields of a PC-DMIS feature control frame command: fit, an
 * angular deviation, datum reference frame shift and rotation values, and a block of summary
 * values. The constructor runs fromPcdmisCommand, which lets FCFDimension read first and then
 * copies each field as text, and then removeIdInfo, which this class extends to strip the
 * identifier from the datum table header too. CompareTo yields 0 only when the base comparison and
 * all 21 fields declared here match case-insensitively, and -1 otherwise.
 */
using System;

using PCDLRN;

namespace RalraNor.PcdmisAutomationHelper.ClassLibrary
{
    public class FCFPosition : FCFDimension
    {
        // Member variables
        string fit = String.Empty;
        /// <summary>
        /// Like fit above, every backing field starts as String.Empty, so DrfTblHdr is not null
        /// even before any read from a command.
        /// </summary>
        string line2DevAng = String.Empty;
        string drfTblHdr = String.Empty;
        string drfSegName = String.Empty;
        string drfShiftX = String.Empty;
        string drfShiftY = String.Empty;
        string drfShiftZ = String.Empty;
        string drfRotationX = String.Empty;
        string drfRotationY = String.Empty;
        string drfRotationZ = String.Empty;
        string summaryFeat = String.Empty;
        string summaryAxis = String.Empty;
        string summaryNominal = String.Empty;
        string summaryMeas = String.Empty;
        string summaryDev = String.Empty;
        string summaryOutTol = String.Empty;
        string summaryPlusTol = String.Empty;
        string summaryMinusTol = String.Empty;
        string summaryMax = String.Empty;
        string summaryMin = String.Empty;
        string summaryBonus = String.Empty;

        public string Fit
        {
            get { return fit; }
            set { fit = value; }
        }
        public string Line2DevAng
        {
            get { return line2DevAng; }
            set { line2DevAng = value; }
        }
        /// <summary>
        /// DrfTblHdr is the only field this class changes after reading. removeIdInfo deletes the
        /// identifier from it, so two commands whose headers differ only by that identifier can
        /// still compare equal.
        /// </summary>
        public string DrfTblHdr
        {
            get { return drfTblHdr; }
            set { drfTblHdr = value; }
        }
        public string DrfSegName
        {
            get { return drfSegName; }
            set { drfSegName = value; }
        }
        public string DrfShiftX
        {
            get { return drfShiftX; }
            set { drfShiftX = value; }
        }
        public string DrfShiftY
        {
            get { return drfShiftY; }
            set { drfShiftY = value; }
        }
        public string DrfShiftZ
        {
            get { return drfShiftZ; }
            set { drfShiftZ = value; }
        }
        public string DrfRotationX
        {
            get { return drfRotationX; }
            set { drfRotationX = value; }
        }
        public string DrfRotationY
        {
            get { return drfRotationY; }
            set { drfRotationY = value; }
        }
        public string DrfRotationZ
        {
            get { return drfRotationZ; }
            set { drfRotationZ = value; }
        }
        /// <summary>
        /// The summary fields hold plain text from the command; the class does no arithmetic on
        /// nominal, measured, deviation or tolerance values, and compares them only as strings.
        /// </summary>
        public string SummaryFeat
        {
            get { return summaryFeat; }
            set { summaryFeat = value; }
        }
        public string SummaryAxis
        {
            get { return summaryAxis; }
            set { summaryAxis = value; }
        }
        public string SummaryNominal
        {
            get { return summaryNominal; }
            set { summaryNominal = value; }
        }
        public string SummaryMeas
        {
            get { return summaryMeas; }
            set { summaryMeas = value; }
        }
        public string SummaryDev
        {
            get { return summaryDev; }
            set { summaryDev = value; }
        }
        public string SummaryOutTol
        {
            get { return summaryOutTol; }
            set { summaryOutTol = value; }
        }
        public string SummaryPlusTol
        {
            get { return summaryPlusTol; }
            set { summaryPlusTol = value; }
        }
        public string SummaryMinusTol
        {
            get { return summaryMinusTol; }
            set { summaryMinusTol = value; }
        }
        public string SummaryMax
        {
            get { return summaryMax; }
            set { summaryMax = value; }
        }
        public string SummaryMin
        {
            get { return summaryMin; }
            set { summaryMin = value; }
        }
        public string SummaryBonus
        {
            get { return summaryBonus; }
            set { summaryBonus = value; }
        }

        /// <summary>
        /// fromPcdmisCommand must run before removeIdInfo, because the override below edits
        /// DrfTblHdr, which is only filled by the read. The read's bool result is ignored, so after
        /// a failed base read every field here stays empty.
        /// </summary>
        public FCFPosition(Command cmd)
        {
            fromPcdmisCommand(cmd);
            removeIdInfo();
        }
        /// <summary>
        /// Runs the base cleanup first, then removes every occurrence of the inherited Id text from
        /// DrfTblHdr. For example, a header "TP1 DRF" with Id "TP1" becomes " DRF", leading space
        /// kept.
        /// </summary>
        public override void removeIdInfo()
        {
            base.removeIdInfo();
            DrfTblHdr = DrfTblHdr.Replace(Id, "");
        }
        /// <summary>
        /// Returns -1 for null, for a non-FCFPosition object and for any mismatch, and never
        /// returns a positive value.
        /// </summary>
        public override int CompareTo(object obj)
        {
            if (obj is FCFPosition)
            {
                // Any nonzero base result, in either direction, becomes -1, so the shared fields
                // must match before the 21 fields of this class are compared.
                if (base.CompareTo(obj) != 0)
                    return -1;
                FCFPosition fcfObj = obj as FCFPosition;

                // Each comparison ignores case and stops at the first difference. The order
                // differs from the declaration order, which changes nothing, since only a full
                // match yields 0.
                if (String.Compare(Fit, fcfObj.Fit, true) != 0 ||
                    String.Compare(Line2DevAng, fcfObj.Line2DevAng, true) != 0 ||
                    String.Compare(DrfRotationX, fcfObj.DrfRotationX, true) != 0 ||
                    String.Compare(DrfRotationY, fcfObj.DrfRotationY, true) != 0 ||
                    String.Compare(DrfRotationZ, fcfObj.DrfRotationZ, true) != 0 ||
                    String.Compare(DrfSegName, fcfObj.DrfSegName, true) != 0 ||
                    String.Compare(DrfShiftX, fcfObj.DrfShiftX, true) != 0 ||
                    String.Compare(DrfShiftY, fcfObj.DrfShiftY, true) != 0 ||
                    String.Compare(DrfShiftZ, fcfObj.DrfShiftZ, true) != 0 ||
                    String.Compare(DrfTblHdr, fcfObj.DrfTblHdr, true) != 0 ||
                    String.Compare(SummaryAxis, fcfObj.SummaryAxis, true) != 0 ||
                    String.Compare(SummaryBonus, fcfObj.SummaryBonus, true) != 0 ||
                    String.Compare(SummaryDev, fcfObj.SummaryDev, true) != 0 ||
                    String.Compare(SummaryFeat, fcfObj.SummaryFeat, true) != 0 ||
                    String.Compare(SummaryMax, fcfObj.SummaryMax, true) != 0 ||
                    String.Compare(SummaryMin, fcfObj.SummaryMin, true) != 0 ||
                    String.Compare(SummaryMeas, fcfObj.SummaryMeas, true) != 0 ||
                    String.Compare(SummaryMinusTol, fcfObj.SummaryMinusTol, true) != 0 ||
                    String.Compare(SummaryPlusTol, fcfObj.SummaryPlusTol, true) != 0 ||
                    String.Compare(SummaryOutTol, fcfObj.SummaryOutTol, true) != 0 ||
                    String.Compare(SummaryNominal, fcfObj.SummaryNominal, true) != 0)
                    return -1;
                else
                    return 0;

            }
            else
                return -1;
        }

        /// <summary>
        /// Returns false without touching the fields of this class when the base read fails;
        /// otherwise it overwrites all 21 of them plus StandardType and returns true.
        /// </summary>
        public override bool fromPcdmisCommand(Command cmd)
        {
            if (!base.fromPcdmisCommand(cmd))
                return false;

            Fit = cmd.GetText(ENUM_FIELD_TYPES.FIT, 0);
            Line2DevAng = cmd.GetText(ENUM_FIELD_TYPES.LINE2_DEVANG, 0);
            DrfTblHdr = cmd.GetText(ENUM_FIELD_TYPES.DRF_TBLHDR, 0);
            DrfSegName = cmd.GetText(ENUM_FIELD_TYPES.DRF_SEGNAME, 0);
            DrfShiftX = cmd.GetText(ENUM_FIELD_TYPES.DRF_SHIFTX, 0);
            DrfShiftY = cmd.GetText(ENUM_FIELD_TYPES.DRF_SHIFTY, 0);
            DrfShiftZ = cmd.GetText(ENUM_FIELD_TYPES.DRF_SHIFTZ, 0);
            DrfRotationX = cmd.GetText(ENUM_FIELD_TYPES.DRF_ROTATIONX, 0);
            DrfRotationY = cmd.GetText(ENUM_FIELD_TYPES.DRF_ROTATIONY, 0);
            DrfRotationZ = cmd.GetText(ENUM_FIELD_TYPES.DRF_ROTATIONZ, 0);
            SummaryFeat = cmd.GetText(ENUM_FIELD_TYPES.SUMMARY_FEAT, 0);
            SummaryAxis = cmd.GetText(ENUM_FIELD_TYPES.SUMMARY_AXIS, 0);
            SummaryNominal = cmd.GetText(ENUM_FIELD_TYPES.SUMMARY_NOMINAL, 0);
            SummaryMeas = cmd.GetText(ENUM_FIELD_TYPES.SUMMARY_MEAS, 0);
            // SummaryDev reads entry 1 and SummaryOutTol entry 2 of their field types, while every
            // other field here reads entry 0.
            SummaryDev = cmd.GetText(ENUM_FIELD_TYPES.SUMMARY_DEV, 1);
            SummaryOutTol = cmd.GetText(ENUM_FIELD_TYPES.SUMMARY_OUTTOL, 2);
            SummaryPlusTol = cmd.GetText(ENUM_FIELD_TYPES.SUMMARY_PLUSTOL, 0);
            SummaryMinusTol = cmd.GetText(ENUM_FIELD_TYPES.SUMMARY_MINUSTOL, 0);
            SummaryMax = cmd.GetText(ENUM_FIELD_TYPES.SUMMARY_MAX, 0);
            SummaryMin = cmd.GetText(ENUM_FIELD_TYPES.SUMMARY_MIN, 0);
            SummaryBonus = cmd.GetText(ENUM_FIELD_TYPES.SUMMARY_BONUS, 0);
            // StandardType is a member this class does not declare. Unlike several sibling
            // classes, this override sets no OutputType, CadGraphicAnalysis1 or tolerance zone
            // members.
            StandardType = cmd.GetText(ENUM_FIELD_TYPES.FCF_STANDARD_TYPE, 0);
            return true;
        }
    }
}
