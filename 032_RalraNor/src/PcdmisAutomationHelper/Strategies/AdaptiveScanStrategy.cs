/*
 * Moves a scan strategy's seven settings (three flags and four numeric scan parameters) between
 * these properties and a command's toolkit data, stored under fixed "SelectedStrategy." keys.
 * fromPcdmisCommand reads the values in and toPcdmisCommand writes them back. The two methods
 * round-trip only while both use identical key strings. Key, NominalPath and NominalPathPointType
 * are not part of that exchange.
 */
using System;
using System.Collections.Generic;
using CytaVik.BaseToolkitStrategies.Strategies;

namespace PcdmisAutomationHelper.Strategies
    {
    public class AdaptiveScanStrategy : PcdmisAutomationHelper.AdaptiveStrategies.ScanStrategy
        {
        public string Key;

        public bool OverrideParameters { get; set; }
        public bool UseGlobalParameters { get; set; }
        public double PointDensity { get; set; }
        public double ScanSpeed { get; set; }
        public double ScanAcceleration { get; set; }
        public double ScanOffsetForce { get; set; }
        public bool DefinedPath { get; set; }

        public List<Point3Dto> NominalPath { get; set; }
        public List<int> NominalPathPointType { get; set; }

        public override bool fromPcdmisCommand(PCDLRN.Command cmd)
            {
	        OverrideParameters = Convert.ToBoolean(cmd.GetToolkitData("SelectedStrategy.OverrideISSettings"));
	        UseGlobalParameters = Convert.ToBoolean(cmd.GetToolkitData("SelectedStrategy.GlobalParameterISSettings"));
	        PointDensity = Convert.ToDouble(cmd.GetToolkitData("SelectedStrategy.PointDensity"));
	        ScanSpeed = Convert.ToDouble(cmd.GetToolkitData("SelectedStrategy.ScanSpeed"));
	        ScanAcceleration = Convert.ToDouble(cmd.GetToolkitData("SelectedStrategy.ScanAcceleration"));
	        ScanOffsetForce = Convert.ToDouble(cmd.GetToolkitData("SelectedStrategy.ScanOffsetForce"));
            DefinedPath = Convert.ToBoolean(cmd.GetToolkitData("SelectedStrategy.DefinedPath"));

            return true;
            }

        /// <summary>
        /// Writes the same seven keys that fromPcdmisCommand reads, so a value stored here reads
        /// back into the same property; it always returns true.
        /// </summary>
        public override bool toPcdmisCommand(ref PCDLRN.Command cmd)
            {
            cmd.PutToolkitData(OverrideParameters, "SelectedStrategy.OverrideISSettings");
            cmd.PutToolkitData(UseGlobalParameters, "SelectedStrategy.GlobalParameterISSettings");
            cmd.PutToolkitData(PointDensity, "SelectedStrategy.PointDensity");
            cmd.PutToolkitData(ScanSpeed, "SelectedStrategy.ScanSpeed");
            cmd.PutToolkitData(ScanAcceleration, "SelectedStrategy.ScanAcceleration");
            cmd.PutToolkitData(ScanOffsetForce, "SelectedStrategy.ScanOffsetForce");
            cmd.PutToolkitData(DefinedPath, "SelectedStrategy.DefinedPath");

            return true;
            }
        }
    }
