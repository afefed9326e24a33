/*
 * Holds a calibration file path and a list of selected files that starts empty, not null.
 */
namespace PcDmisViews.Views
{
    using System.Collections.Generic;

    public class EstimationWindowSettings
    {
        public string CalibrationFilePath { get; set; }
        public List<string> SelectedCalibrationFiles { get; set; } = new List<string>();
    }
}
