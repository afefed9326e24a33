/*
 * Holds the settings of a cylinder centering thread scan and moves five values to and from a
 * PC-DMIS command through toolkit data. Writing puts the strategy name into the command's
 * measurement strategy field, then stores the values under the same keys that reading uses. No
 * base class method is called, so only these five values move. Any exception yields false.
 */
using PcdmisAutomationHelper.Strategies;
using PCDLRN;
using System;
using System.Xml.Serialization;
using WAIToolkit.MathTools;

namespace PcdmisAutomationHelper.AdaptiveStrategies
{
    public class CylinderCenteringThreadScanStrategy : ScanStrategy
    {
        #region Properties
        public double PointDensity { get; set; }
        public double ScanSpeed { get; set; }
        public bool FindNadir { get; set; }

        public FilterTypeEnum FilterType { get; set; }

        public double UPR { get; set; }


        #endregion

        #region Methods

        public override bool fromPcdmisCommand(Command cmd)
        {
            // An exception partway leaves earlier properties already assigned while the method
            // returns false.
            try
            {


                this.PointDensity = Convert.ToDouble(cmd.GetToolkitData("SelectedStrategy.PointDensity"));
                this.ScanSpeed = Convert.ToDouble(cmd.GetToolkitData("SelectedStrategy.ScanSpeed"));
                this.FindNadir = Convert.ToBoolean(cmd.GetToolkitData("SelectedStrategy.FindNadir"));
                // Unboxing cast: a missing value or one of another stored type throws and gives
                // false, where the Convert calls yield 0 or false for null.
                this.FilterType = (FilterTypeEnum)cmd.GetToolkitData("SelectedStrategy.FilterType");
                this.UPR = Convert.ToDouble(cmd.GetToolkitData("SelectedStrategy.UPR"));
            }

            catch (Exception e)
            {
                return false;
            }

            return true;

        }

        public override bool toPcdmisCommand(ref Command cmd)
        {
            try
            {
                // Add the defining part of the scan strategy to the command
                cmd.PutText(

                   "CYLINDER_CENTERING_THREAD_SCAN_STRATEGY",
                   ENUM_FIELD_TYPES.MEASUREMENT_STRATEGY, 0);

                // Save the variables to toolkit data
                cmd.PutToolkitData(this.PointDensity, "SelectedStrategy.PointDensity");
                cmd.PutToolkitData(this.ScanSpeed, "SelectedStrategy.ScanSpeed");
                cmd.PutToolkitData(this.FindNadir, "SelectedStrategy.FindNadir");
                cmd.PutToolkitData(this.FilterType, "SelectedStrategy.FilterType");
                cmd.PutToolkitData(this.UPR, "SelectedStrategy.UPR");
            }

            catch (Exception e)
            {
                return false;
            }

            return true;

        }
        #endregion
    }
}
