using System;
using System.Collections.Generic;
using System.Linq;
using System.Threading.Tasks;
using PCDLRN;

namespace ExecutionTimeCalibrationTool.Models
{
    using ExecutionTimeCalibrationTool.Views;
    using System.Threading;

    public static class PartProgramBuilder
    {
        /// <summary>
        /// Returns one entry per tip or shank found in the probe file: its IJK vector plus a flag
        /// that is true only when the fourth value equals 1.
        /// </summary>
        public static async Task<List<(Vector, bool)>> GetTipShankIJK(PartProgram prg, string probeFile) {
            return await Task.Run(() => {
                var retVal = new List<(Vector, bool)>();

                dynamic prgWrapper = prg.GetAllTipShankVectors(probeFile);
                // The wrapper is read as a flat array in groups of four (I, J, K, flag), so 8
                // values give 2 entries; any trailing values short of a full group would index
                // past the end.
                for(int i = 0; i < prgWrapper.Length; i += 4) {
                    retVal.Add((new Vector(prgWrapper[i], prgWrapper[i + 1], prgWrapper[i + 2]), (bool)(prgWrapper[i + 3] == 1)));
                }

                return retVal;
            });
        }

        /// <summary>
        /// Returns false as soon as any required vector is missing or present but flagged false; an
        /// empty required list passes the first check.
        /// </summary>
        private static async Task<bool> verifyProbeFile(PartProgram prg, string probeFile, List<Vector> validTipShankijk, bool useToolChanger, string probeFileForToolchanger) {
            return await Task.Run(async () => {
                // Check IJK's for validity against probe file
                // First, get the list of tips/shanks within the probe file provided by the user

                var tipShanksf = await GetTipShankIJK(prg, probeFile);

                // Vectors within 0.5 of each other count as the same direction, so a slightly
                // different calibrated angle still matches.
                double tolerence = 0.5;
                foreach(Vector vec in validTipShankijk) {
                    bool foundIjk = tipShanksf.Any(item => vec.CompareTo(item.Item1, tolerence) == 0);
                    bool foundState = false;
                    if(foundIjk) {
                        // With duplicate matches only the first one found decides the state, even
                        // if a later duplicate is flagged true.
                        foundState = tipShanksf.Find(item => vec.CompareTo(item.Item1, tolerence) == 0).Item2;
                    }

                    if(!foundIjk || !foundState) return false;
                }

                // If using a tool changer, also check for 0,0,1 vector (indicates that rotary table should be used meaning we need an H table)
                // If H Table is desired, but no ROTARY.PRB file is found, we cannot safely probe. (H value is different on different machine models -> can't trust PCDMIS to set it)
                if(useToolChanger) {
                    // The tool-changer probe file is checked only for the 0,0,1 vector, not for
                    // the user's required list.
                    tipShanksf = await GetTipShankIJK(prg, probeFileForToolchanger);

                    // Check IJK's for validity against probe file
                    // First, get the list of tips/shanks within the probe file provided by the user
                    var rOnlyVector = new Vector(0, 0, 1);
                    bool foundRVector = tipShanksf.Any(item => rOnlyVector.CompareTo(item.Item1, tolerence) == 0);
                    bool rVectorState = false;
                    if(foundRVector) {
                        rVectorState = tipShanksf.Find(item => rOnlyVector.CompareTo(item.Item1, tolerence) == 0).Item2;
                    }

                    if(!foundRVector || !rVectorState) return false;
                }

                return true;
            });
        }

        /// <summary>
        /// Returns false when cancelled before every element is added; commands already added stay
        /// in the program.
        /// </summary>
        public static async Task<bool> BuildAsync(PartProgram prg, bool hideEditWindow, PartProgramTemplate template, Views.MainView.MainViewModel mainViewModel, CancellationToken ct) {
            return await Task.Run(() => {

                // Arbitrarily set PH9 settings for using shank-ijk autopos (in the hopes that users remember to re-set them back)
                if(mainViewModel.Settings.CalibrationWindowSettings.PreferUseShankIJK) {
                    // This only ever sets the PH9 flag on and never restores it afterwards.
                    prg.PartProgramSettings.AutoAdjustPh9 = 1;
                }

                mainViewModel.ProgressValue = 0;
                // The maximum is one more than the element count, so progress stops one step short
                // of full even when the build completes.
                mainViewModel.MaxProgressValue = template.PartProgramElements.Count + 1;

                if(hideEditWindow)  prg.EditWindow.Visible = false;

                int idx = 0;
                foreach(var element in template.PartProgramElements) {
                    // Cancellation is checked between elements only, so a command being created
                    // always finishes first.
                    if(ct.IsCancellationRequested) {
                        // The edit window must be shown again on every exit path, or it stays
                        // hidden after a cancel.
                        if(hideEditWindow)  prg.EditWindow.Visible = true;
                        return false;
                    }
                    mainViewModel.ProgressValue = ++idx;

                    element.CreateCommand(prg);
                }

                
                if(hideEditWindow)  prg.EditWindow.Visible = true;
                return true;
            });
        }
    }
}
