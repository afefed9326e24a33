/*
 * Holds the perpendicularity-specific text fields of a PC-DMIS feature control frame command on
 * top of what FCFDimension stores, and compares two such snapshots. The constructor fills the
 * fields through fromPcdmisCommand, which lets the base class read its share first and then pulls
 * each extra field from the Command as text, and then calls removeIdInfo. CompareTo reports 0 only
 * when the base comparison and every field here match ignoring case, so it works as a match test
 * rather than an ordering.
 */
using System;

using PCDLRN;

namespace RalraNor.PcdmisAutomationHelper.ClassLibrary
{
    public class FCFPerpendicularity : FCFDimension
    {
        /// <summary>
        /// Stores the raw text of the command's RADIUS_TYPE field; the setter neither parses nor
        /// checks the value, so any string, null included, is kept as given.
        /// </summary>
        public string RadiusType
        {
            get { return radiusType; }
            set { radiusType = value; }
        }
        public string Line1FeatName
        {
            get { return line1FeatName; }
            set { line1FeatName = value; }
        }
        public string Line1Bonus
        {
            get { return line1Bonus; }
            set { line1Bonus = value; }
        }
        public string Line1PlusTol
        {
            get { return line1PlusTol; }
            set { line1PlusTol = value; }
        }
        public string Line1MinusTol
        {
            get { return line1MinusTol; }
            set { line1MinusTol = value; }
        }
        public string Line1Dev
        {
            get { return line1Dev; }
            set { line1Dev = value; }
        }
        public string Line1OutTol
        {
            get { return line1OutTol; }
            set { line1OutTol = value; }
        }
        public string Line1Devpercent
        {
            get { return line1Devpercent; }
            set { line1Devpercent = value; }
        }
        public string Line1DevpercentNom
        {
            get { return line1DevpercentNom; }
            set { line1DevpercentNom = value; }
        }
        public string Line1Use2Deviations
        {
            get { return line1Use2Deviations; }
            set { line1Use2Deviations = value; }
        }
        public string Line1Nominal
        {
            get { return line1Nominal; }
            set { line1Nominal = value; }
        }
        public string Line1Meas
        {
            get { return line1Meas; }
            set { line1Meas = value; }
        }
        public string Line1Max
        {
            get { return line1Max; }
            set { line1Max = value; }
        }
        public string Line1Min
        {
            get { return line1Min; }
            set { line1Min = value; }
        }
        public string Line1Isbilateral
        {
            get { return line1Isbilateral; }
            set { line1Isbilateral = value; }
        }
        public string Line1NumZones
        {
            get { return line1NumZones; }
            set { line1NumZones = value; }
        }

        // Member variables
        string radiusType = String.Empty;
        /// <summary>
        /// Every backing field, radiusType above included, starts as String.Empty, so a field that
        /// was never read from a command holds empty text, not null.
        /// </summary>
        string line1FeatName = String.Empty;
        string line1Bonus = String.Empty;
        string line1PlusTol = String.Empty;
        string line1MinusTol = String.Empty;
        string line1Dev = String.Empty;
        string line1OutTol = String.Empty;
        string line1Devpercent = String.Empty;
        string line1DevpercentNom = String.Empty;
        string line1Use2Deviations = String.Empty;
        string line1Nominal = String.Empty;
        string line1Meas = String.Empty;
        string line1Max = String.Empty;
        string line1Min = String.Empty;
        string line1Isbilateral = String.Empty;
        string line1NumZones = String.Empty;

        /// <summary>
        /// The order matters: fromPcdmisCommand must fill the fields before removeIdInfo strips
        /// identifier text from them. The bool result is not checked, so if the base read fails the
        /// fields declared here keep their empty defaults and removeIdInfo still runs.
        /// </summary>
        public FCFPerpendicularity(Command cmd)
        {
            fromPcdmisCommand(cmd);
            removeIdInfo();
        }

        /// <summary>
        /// Returns 0 when obj is an FCFPerpendicularity that matches this one, and -1 in every
        /// other case: null, another FCF type, or any differing field. It never returns a positive
        /// value, so callers can only use it to test for a match.
        /// </summary>
        public override int CompareTo(object obj)
        {
            if (obj is FCFPerpendicularity)
            {
                // The shared FCF fields are checked first, and any nonzero base result, positive
                // or negative, becomes -1 before any field of this class is looked at.
                if (base.CompareTo(obj) != 0)
                    return -1;

                FCFPerpendicularity fcfObj = obj as FCFPerpendicularity;

                // With ignoreCase set to true, "PLN1" and "pln1" count as equal. The || chain
                // stops at the first mismatch. String.Compare accepts null on either side and
                // treats two nulls as equal.
                if (String.Compare(RadiusType, fcfObj.RadiusType, true) != 0 ||
                    String.Compare(Line1FeatName, fcfObj.Line1FeatName, true) != 0 ||
                    String.Compare(Line1Bonus, fcfObj.Line1Bonus, true) != 0 ||
                    String.Compare(Line1PlusTol, fcfObj.Line1PlusTol, true) != 0 ||
                    String.Compare(Line1MinusTol, fcfObj.Line1MinusTol, true) != 0 ||
                    String.Compare(Line1Dev, fcfObj.Line1Dev, true) != 0 ||
                    String.Compare(Line1OutTol, fcfObj.Line1OutTol, true) != 0 ||
                    String.Compare(Line1Devpercent, fcfObj.Line1Devpercent, true) != 0 ||
                    String.Compare(Line1DevpercentNom, fcfObj.Line1DevpercentNom, true) != 0 ||
                    String.Compare(Line1Use2Deviations, fcfObj.Line1Use2Deviations, true) != 0 ||
                    String.Compare(Line1Nominal, fcfObj.Line1Nominal, true) != 0 ||
                    String.Compare(Line1Meas, fcfObj.Line1Meas, true) != 0 ||
                    String.Compare(Line1Max, fcfObj.Line1Max, true) != 0 ||
                    String.Compare(Line1Min, fcfObj.Line1Min, true) != 0 ||
                    String.Compare(Line1Isbilateral, fcfObj.Line1Isbilateral, true) != 0 ||
                    String.Compare(Line1NumZones, fcfObj.Line1NumZones, true) != 0)
                    return -1;
                else
                    return 0;

            }
            else
                return -1;
        }

        /// <summary>
        /// Reads nothing here unless the base read succeeds; on false the fields of this class keep
        /// whatever they held before. Each GetText call fetches one field of the command as text,
        /// and its second argument picks the entry of that field type.
        /// </summary>
        public override bool fromPcdmisCommand(Command cmd)
        {
            if (!base.fromPcdmisCommand(cmd))
                return false;

            RadiusType = cmd.GetText(ENUM_FIELD_TYPES.RADIUS_TYPE, 0);
            Line1FeatName = cmd.GetText(ENUM_FIELD_TYPES.LINE1_FEATNAME, 0);
            Line1Bonus = cmd.GetText(ENUM_FIELD_TYPES.LINE1_BONUS, 0);
            Line1PlusTol = cmd.GetText(ENUM_FIELD_TYPES.LINE1_PLUSTOL, 0);
            Line1MinusTol = cmd.GetText(ENUM_FIELD_TYPES.LINE1_MINUSTOL, 0);
            Line1Dev = cmd.GetText(ENUM_FIELD_TYPES.LINE1_DEV, 0);
            Line1OutTol = cmd.GetText(ENUM_FIELD_TYPES.LINE1_OUTTOL, 0);
            Line1Devpercent = cmd.GetText(ENUM_FIELD_TYPES.LINE1_DEVPERCENT, 0);
            Line1DevpercentNom = cmd.GetText(ENUM_FIELD_TYPES.LINE1_DEVPERCENT_NOM, 0);
            Line1Use2Deviations = cmd.GetText(ENUM_FIELD_TYPES.LINE1_USE2DEVIATIONS, 0);
            Line1Nominal = cmd.GetText(ENUM_FIELD_TYPES.LINE1_NOMINAL, 0);
            Line1Meas = cmd.GetText(ENUM_FIELD_TYPES.LINE1_MEAS, 0);
            Line1Max = cmd.GetText(ENUM_FIELD_TYPES.LINE1_MAX, 0);
            Line1Min = cmd.GetText(ENUM_FIELD_TYPES.LINE1_MIN, 0);
            Line1Isbilateral = cmd.GetText(ENUM_FIELD_TYPES.LINE1_ISBILATERAL, 0);
            // Writes the backing field directly rather than through the Line1NumZones property;
            // with the plain setter above, the result is the same.
            line1NumZones = cmd.GetText(ENUM_FIELD_TYPES.LINE1_NUMZONES, 0);
            // These five assignments set members that this class does not declare.
            // FCF_TOL_ZONE_TYPE is read twice, entry 0 into ToleranceZoneType and entry 1 into
            // ToleranceZoneType1. GRAPH_ANALYSIS is read at entry 1 rather than 0.
            ToleranceZoneType = cmd.GetText(ENUM_FIELD_TYPES.FCF_TOL_ZONE_TYPE, 0);
            ToleranceZoneType1 = cmd.GetText(ENUM_FIELD_TYPES.FCF_TOL_ZONE_TYPE, 1);
            CadGraphicAnalysis1 = cmd.GetText(ENUM_FIELD_TYPES.GRAPH_ANALYSIS, 1);
            OutputType = cmd.GetText(ENUM_FIELD_TYPES.OUTPUT_TYPE, 0);
            StandardType = cmd.GetText(ENUM_FIELD_TYPES.FCF_STANDARD_TYPE, 0);

            return true;
        }
    }
}
