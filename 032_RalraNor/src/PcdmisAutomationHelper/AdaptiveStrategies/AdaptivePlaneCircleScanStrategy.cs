/*
 * Copies the settings of a plane-circle scan strategy to and from a PC-DMIS command, storing each
 * one as toolkit data under a fixed string key. fromPcdmisCommand lets the base class read its
 * part first and then fills the properties here, while toPcdmisCommand first writes the strategy
 * name, then the base data, then the same keys. The nominal path and its point types go through
 * the command as JSON text. Both methods catch any exception and report it only as a false return.
 */
using Newtonsoft.Json;
using PcdmisAutomationHelper.Strategies;
using System;
using System.Collections.Generic;
using WAIToolkit.MathTools;
using CytaVik.BaseToolkitStrategies.Strategies;

namespace PcdmisAutomationHelper.AdaptiveStrategies
{
    public class AdaptivePlaneCircleScanStrategy : AdaptiveScanStrategy
    {
        /// <summary>
        /// Set only by the constructor and never read back from a command; it decides which
        /// strategy name toPcdmisCommand writes.
        /// </summary>
        public bool IsTTP { get; set; }
        public bool UseFormTolerance { get; set; }
        public double FormTolerance { get; set; }
        public SurfaceTypes SurfaceType { get; set; }
        public bool SelectCenter { get; set; }
        public bool Scanning4D { get; set; }
        public int NumOfCircle { get; set; }   
        public double FirstDiameter { get; set; }
        public double OffsetOfCircles { get; set; }
        /// <summary>
        /// Kept as raw text and passed through without being parsed.
        /// </summary>
        public string SkippedIndices { get; set; }
        public double PathDensity { get; set; }
        public double StartAngle { get; set; }
        public double EndAngle { get; set; }
        public bool Clockwise { get; set; }
        public bool JumpHole { get; set; }
        public double JumpHoleOffset { get; set; }
        public double StdDevOutlierMultiple { get; set; }
        public FilterTypeEnum FilterType { get; set; }
        public double WaveLength { get; set; }

        public AdaptivePlaneCircleScanStrategy(bool isTTP)
        {
            this.IsTTP = isTTP;
        }

        /// <summary>
        /// Reads keys in a fixed order after the base class, so a failing conversion or cast
        /// returns false with the properties read before it already assigned.
        /// </summary>
        public override bool fromPcdmisCommand(PCDLRN.Command cmd)
        {
            try
            {
                base.fromPcdmisCommand(cmd);

                this.UseFormTolerance = Convert.ToBoolean(cmd.GetToolkitData("SelectedStrategy.ToleranceForForm"));
                this.FormTolerance = Convert.ToDouble(cmd.GetToolkitData("SelectedStrategy.FormTolerance"));
                // Unlike the Convert calls, this is an unboxing cast, so a stored value of a type
                // other than the enum or its underlying type throws and the method returns false;
                // FilterType below works the same way.
                this.SurfaceType = (SurfaceTypes)cmd.GetToolkitData("SelectedStrategy.SurfaceType");
                // This key has no "SelectedStrategy." prefix, matching the key written in
                // toPcdmisCommand.
                this.SelectCenter = Convert.ToBoolean(cmd.GetToolkitData("IsCenterSelectionEnabled"));
                this.Scanning4D = Convert.ToBoolean(cmd.GetToolkitData("SelectedStrategy.Scanning4D"));
                this.NumOfCircle = Convert.ToInt32(cmd.GetToolkitData("SelectedStrategy.NumberOfCircularPaths"));
                this.FirstDiameter = Convert.ToDouble(cmd.GetToolkitData("SelectedStrategy.TheoDiameter"));
                this.OffsetOfCircles = Convert.ToDouble(cmd.GetToolkitData("SelectedStrategy.OffsetBetweenSubsequentRings"));
                // A direct string cast, so a missing or null value stays null instead of becoming
                // an empty string.
                this.SkippedIndices = (string)cmd.GetToolkitData("SelectedStrategy.SkippedIndices");
                this.PathDensity = Convert.ToDouble(cmd.GetToolkitData("SelectedStrategy.PathDensity"));
                this.StartAngle = Convert.ToDouble(cmd.GetToolkitData("SelectedStrategy.StartAngle"));
                this.EndAngle = Convert.ToDouble(cmd.GetToolkitData("SelectedStrategy.EndAngle"));
                this.Clockwise = Convert.ToBoolean(cmd.GetToolkitData("SelectedStrategy.Clockwise"));
                this.JumpHole = Convert.ToBoolean(cmd.GetToolkitData("SelectedStrategy.JumpHole"));
                this.JumpHoleOffset = Convert.ToDouble(cmd.GetToolkitData("SelectedStrategy.JumpHoleOffset"));

                string json = (string)cmd.GetToolkitData("SelectedStrategy.NominalPathJson");
                // Null or empty JSON gives a null path rather than an empty list; this matches the
                // write side, which skips the key when the list is null.
                this.NominalPath = string.IsNullOrEmpty(json) ? null : JsonConvert.DeserializeObject<List<Point3Dto>>(json);

                json = (string)cmd.GetToolkitData("SelectedStrategy.NominalPathPointTypeJson");
                this.NominalPathPointType = string.IsNullOrEmpty(json) ? null : JsonConvert.DeserializeObject<List<int>>(json);

                this.StdDevOutlierMultiple = Convert.ToDouble(cmd.GetToolkitData("SelectedStrategy.StdDevOutlierMultiple"));
                this.FilterType = (FilterTypeEnum)cmd.GetToolkitData("SelectedStrategy.FilterType");
                this.WaveLength = Convert.ToDouble(cmd.GetToolkitData("SelectedStrategy.CutoffWavelength"));
            }
            catch (Exception ex)
            {
                return false;
            }

            return true;
        }
        /// <summary>
        /// Writes the strategy name first, then lets the base class write its data, then writes the
        /// keys read by fromPcdmisCommand; any exception returns false after part of the data has
        /// been written.
        /// </summary>
        public override bool toPcdmisCommand(ref PCDLRN.Command cmd)
        {
            try
            {
                // TTP_PLANE_CIRCLE for a touch-trigger instance, ADAPTIVE_PLANE_CIRCLE_SCAN
                // otherwise, both in the MEASUREMENT_STRATEGY field.
                if (this.IsTTP)
                {
                    cmd.PutText("TTP_PLANE_CIRCLE", PCDLRN.ENUM_FIELD_TYPES.MEASUREMENT_STRATEGY, 0);
                }
                else
                {
                    cmd.PutText("ADAPTIVE_PLANE_CIRCLE_SCAN", PCDLRN.ENUM_FIELD_TYPES.MEASUREMENT_STRATEGY, 0);
                }

                base.toPcdmisCommand(ref cmd);

                cmd.PutToolkitData(this.UseFormTolerance, "SelectedStrategy.ToleranceForForm");
                cmd.PutToolkitData(this.FormTolerance, "SelectedStrategy.FormTolerance");
                cmd.PutToolkitData(this.SurfaceType, "SelectedStrategy.SurfaceType");
                cmd.PutToolkitData(this.SelectCenter, "IsCenterSelectionEnabled");
                cmd.PutToolkitData(this.Scanning4D, "SelectedStrategy.Scanning4D");
                cmd.PutToolkitData(this.NumOfCircle, "SelectedStrategy.NumberOfCircularPaths");
                cmd.PutToolkitData(this.FirstDiameter, "SelectedStrategy.TheoDiameter");
                cmd.PutToolkitData(this.OffsetOfCircles, "SelectedStrategy.OffsetBetweenSubsequentRings");
                cmd.PutToolkitData(this.SkippedIndices, "SelectedStrategy.SkippedIndices");
                cmd.PutToolkitData(this.PathDensity, "SelectedStrategy.PathDensity");
                cmd.PutToolkitData(this.StartAngle, "SelectedStrategy.StartAngle");
                cmd.PutToolkitData(this.EndAngle, "SelectedStrategy.EndAngle");
                cmd.PutToolkitData(this.Clockwise, "SelectedStrategy.Clockwise");
                cmd.PutToolkitData(this.JumpHole, "SelectedStrategy.JumpHole");
                cmd.PutToolkitData(this.JumpHoleOffset, "SelectedStrategy.JumpHoleOffset");

                // A null list writes nothing under its key; fromPcdmisCommand turns missing or
                // empty JSON back into null.
                if (NominalPathPointType != null)
                {
                    string json = JsonConvert.SerializeObject(NominalPathPointType);
                    cmd.PutToolkitData(json, "SelectedStrategy.NominalPathPointTypeJson");
                }

                if (NominalPath != null)
                {
                    string json = JsonConvert.SerializeObject(NominalPath);
                    cmd.PutToolkitData(json, "SelectedStrategy.NominalPathJson");
                }

                // Written last under the same keys fromPcdmisCommand reads; WaveLength is stored
                // under the CutoffWavelength key.
                cmd.PutToolkitData(this.StdDevOutlierMultiple, "SelectedStrategy.StdDevOutlierMultiple");
                cmd.PutToolkitData(this.FilterType, "SelectedStrategy.FilterType");
                cmd.PutToolkitData(this.WaveLength, "SelectedStrategy.CutoffWavelength");
            }
            catch (Exception ex)
            {
                return false;
            }

            return true;
        }
    }
}
