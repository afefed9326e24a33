/*
 * Holds the settings shared by best-fit, reprobe and iterative PC-DMIS alignment commands and
 * copies them between this object and a PC-DMIS Command. FromPcdmisCommand reads toggles and text
 * fields into the private fields, and ToPcdmisCommand writes the same fields back under the same
 * field codes. Both return false for a command of any other type. Clone goes through the copy
 * constructor, and CompareTo works as an equality test over the settings.
 */
using PCDLRN;
using System.Globalization;

namespace PcDmisDispatcher.Alignments
{
    /// This class represents the DATA/ALIGNMENT/BESTFIT, DATA/ALIGNMENT/REPROBE, 
    /// and DATA/ALIGNMENT/INTERATIVE PC-DMIS alignment commands.

    public class AlignByBestfit : AlignAction
    {
        private bool showDetails = false;
        private bool createWeights = false;
        private double deviationThreshold = 0;
        private bool iterateAndRePierceCAD = false;
        private double cadTolerance = 0;
        private bool showIDs = true;
        public bool ShowIDs { get => showIDs; set => showIDs = value; }
        public bool ShowDetails { get => showDetails; set => showDetails = value; }
        public bool CreateWeights { get => createWeights; set => createWeights = value; }
        public double DeviationThreshold { get => deviationThreshold; set => deviationThreshold = value; }
        public bool IterateAndRePierceCAD { get => iterateAndRePierceCAD; set => iterateAndRePierceCAD = value; }
        public double CadTolerance { get => cadTolerance; set => cadTolerance = value; }
        public int NumberOfIterations { get => numberOfIterations; set => numberOfIterations = value; }

        private int numberOfIterations = 100;
        /// <summary>
        /// These are the values an object carries before FromPcdmisCommand runs: IDs shown, other
        /// options off or zero, and 100 iterations.
        /// </summary>
        public AlignByBestfit()
        {
            showIDs = true;
            showDetails = false;
            createWeights = false;
            deviationThreshold = 0;
            iterateAndRePierceCAD = false;
            cadTolerance = 0;
            numberOfIterations = 100;
        }

        /// <summary>
        /// Copies only the seven settings. PcDmisToCruiserIdsMap and PartProgram on the copy stay
        /// null until they are set again.
        /// </summary>
        public AlignByBestfit(AlignByBestfit bestfitAlign)
        {
            showIDs = bestfitAlign.ShowIDs;
            showDetails = bestfitAlign.ShowDetails;
            deviationThreshold = bestfitAlign.DeviationThreshold;
            iterateAndRePierceCAD = bestfitAlign.IterateAndRePierceCAD;
            cadTolerance = bestfitAlign.CadTolerance;
            numberOfIterations = bestfitAlign.NumberOfIterations;
            createWeights = bestfitAlign.CreateWeights;
        }

        public override bool FromPcdmisCommand(Command cmd)
        {
            //These are all tied.
            if (cmd.Type != OBTYPE.BEST_FIT_ALIGN &&
                 cmd.Type != OBTYPE.REPROBE_ALIGN &&
                 cmd.Type != OBTYPE.INTERATIVE_ALIGN)
            {
                return false;
            }

            // A toggle value of 2 reads as on, and any other value, including 1, reads as off.
            // ToPcdmisCommand writes 2 or 1 to match.
            showIDs = cmd.get_GetToggleValue(ENUM_FIELD_TYPES.FIELD_SHOW_ID, 0) == 2;
            showDetails = cmd.get_GetToggleValue(ENUM_FIELD_TYPES.FIELD_REPORT, 0) == 2;
            createWeights = cmd.get_GetToggleValue(ENUM_FIELD_TYPES.FIELD_CREATE_WGT, 0) == 2;
            // When the text is not a number, TryParse stores 0. The earlier value is then
            // overwritten and the method still returns true. The same applies to the tolerance and
            // to the iteration count, which is parsed with the current culture.
            double.TryParse(cmd.GetText(ENUM_FIELD_TYPES.FIELD_TIP, 0), NumberStyles.Float, CultureInfo.InvariantCulture, out deviationThreshold);
            iterateAndRePierceCAD = cmd.get_GetToggleValue(ENUM_FIELD_TYPES.FIELD_ITERATIVE_MODE, 0) == 2;
            double.TryParse(cmd.GetText(ENUM_FIELD_TYPES.FIELD_FREED, 0), NumberStyles.Float, CultureInfo.InvariantCulture, out cadTolerance);
            int.TryParse(cmd.GetText(ENUM_FIELD_TYPES.FIELD_ITERATIONS, 0), out numberOfIterations);

            return true;
        }

        public override bool ToPcdmisCommand(ref Command cmd)
        {
            if (cmd.Type != OBTYPE.BEST_FIT_ALIGN &&
                 cmd.Type != OBTYPE.REPROBE_ALIGN &&
                 cmd.Type != OBTYPE.INTERATIVE_ALIGN)
            {
                return false;
            }

            // Numbers are written with the invariant culture, so the same text parses back in
            // FromPcdmisCommand.
            cmd.SetToggleString(showIDs ? 2 : 1, ENUM_FIELD_TYPES.FIELD_SHOW_ID);
            cmd.SetToggleString(showDetails ? 2 : 1, ENUM_FIELD_TYPES.FIELD_REPORT);
            cmd.SetToggleString(createWeights ? 2 : 1, ENUM_FIELD_TYPES.FIELD_CREATE_WGT);
            cmd.PutText(deviationThreshold.ToString(CultureInfo.InvariantCulture), ENUM_FIELD_TYPES.FIELD_TIP, 0);
            cmd.SetToggleString(iterateAndRePierceCAD ? 2 : 1, ENUM_FIELD_TYPES.FIELD_ITERATIVE_MODE, 0);
            cmd.PutText(cadTolerance.ToString(CultureInfo.InvariantCulture), ENUM_FIELD_TYPES.FIELD_FREED);
            cmd.PutText(numberOfIterations.ToString(CultureInfo.InvariantCulture), ENUM_FIELD_TYPES.FIELD_ITERATIONS, 0);

            return true;
        }

        /// <summary>
        /// Adds nothing to the part program. It only records the part program and returns null.
        /// </summary>
        override public Command CreateCommand(PartProgram partProgram)
        {
            PartProgram = partProgram;
            return null;
        }

        /// <summary>
        /// Only stores the id map used by GetCommandNameByCommandId. The part program argument is
        /// not recorded here.
        /// </summary>
        public override Command CreateCommand(PartProgram partProgram, Dictionary<string, Command> _pcDmisToCruiserIdsMap)
        {
            PcDmisToCruiserIdsMap = _pcDmisToCruiserIdsMap;
            return null;
        }

        public override object Clone()
        {
            AlignByBestfit cs = new(this);
            return cs;
        }
        /// <summary>
        /// Returns 0 or -1, so it gives equality, not an order. Doubles match when they differ by
        /// less than epsilon (0.01): 0.5 against 0.505 matches, while 0.5 against 0.52 does not.
        /// The iteration counts are ints, so any difference of 1 already exceeds epsilon.
        /// </summary>
        public override int CompareTo(object obj)
        {
            if (obj is AlignByBestfit)
            {
                AlignByBestfit feature = obj as AlignByBestfit;
                if (showIDs != feature.ShowIDs ||
                    showDetails != feature.ShowDetails ||
                    iterateAndRePierceCAD != feature.IterateAndRePierceCAD ||
                    Math.Abs(cadTolerance - feature.CadTolerance) >= epsilon ||
                    Math.Abs(numberOfIterations - feature.NumberOfIterations) >= epsilon ||
                    createWeights != feature.CreateWeights ||
                    Math.Abs(deviationThreshold - feature.DeviationThreshold) >= epsilon)
                {
                    return -1;
                }
                return 0;
            }
            return -1;
        }

    }
}
