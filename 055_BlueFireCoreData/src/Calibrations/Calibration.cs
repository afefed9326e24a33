/*
 * Calibration record tying a workspace and a machine to its measured inputs, solver settings,
 * per-component parameter sets and result; IsActive, IsComputed and the nullable IsValid are
 * separate flags that nothing here keeps in step.
 */
using System;
using System.Collections.Generic;
using BlueFire.Core.Data.Calibrations.Parameters;
using BlueFire.Core.Data.Interfaces;
using LanreFen.BlueFire.Core.Data;

namespace BlueFire.Core.Data.Calibrations
{
    [Serializable]
    public class Calibration : Item, IMeasurable
    {
        public bool IsActive { get; set; }
        public bool? IsValid { get; set; }
        public List<BfKey> Inputs { get; set; } = new List<BfKey>();
        
        public CalibrationSettings Settings { get; set; }
        /// <summary>
        /// Starts empty; each entry names its own component through
        /// CalibrationParameters.Component.
        /// </summary>
        public List<CalibrationParameters> Parameters { get; set; } = new List<CalibrationParameters>();
        public CalibrationResult Result { get; set; }
        public BfKey Workspace { get; set; }
        public BfKey Machine { get; set; }
        public bool IsComputed { get; set; }
    }
}
