/*
 * Holds the settings of an adaptive free-form plane scan and copies them between this object and a
 * PC-DMIS command's toolkit data, each under a "SelectedStrategy." key. Reading lets the base
 * class load its shared settings first, then reads each strategy key. Writing sets the strategy
 * name, then lets the base class write, then stores the same keys. The nominal path and its point
 * types travel as JSON strings, and both directions report any exception only as a false return.
 */
using System;
using System.Collections.Generic;
using PcdmisAutomationHelper.Strategies;
using CytaVik.BaseToolkitStrategies.Strategies;
using CytaVik.Toolkit.Cad;
using WAIToolkit.MathTools;
using Newtonsoft.Json;
using PCDLRN;

namespace PcdmisAutomationHelper.AdaptiveStrategies
{
    public class AdaptiveFreeFormPlaneScanStrategy : AdaptiveScanStrategy
    {
        #region Properties
        public bool UseFormTolerance { get; set; }
        public double FormTolerance { get; set; }
        public SurfaceTypes SurfaceType { get; set; }
        public bool Scanning4D { get; set; }
        public double StdDevOutlierMultiple { get; set; }
        public FilterTypeEnum FilterType { get; set; }
        public double WaveLength { get; set; }
	   public int NumberOfSegments { get; set; }
	   public CADBoundaryCurveOption BoundaryOption { get; set; }
	   public double PrehitRetract { get; set; }
	   public double ProbingPeriod { get; set; }
	   public bool ReadFileDuringExecute { get; set; }
	   public string ReadFileDuringExecuteFileName { get; set; }
	   #endregion

	   #region Methods
	   /// <summary>
	   /// Each property is read back from the key that toPcdmisCommand writes it under. Some keys
	   /// differ from the property names: UseFormTolerance uses "ToleranceForForm" and WaveLength
	   /// uses "CutoffWavelength".
	   /// </summary>
	   public override bool fromPcdmisCommand(Command cmd)
        {
            try
            {
                // The shared adaptive-scan settings are loaded here, before any strategy-specific
                // key is read.
                base.fromPcdmisCommand(cmd);
                //Strategy settings

                UseFormTolerance = Convert.ToBoolean(cmd.GetToolkitData("SelectedStrategy.ToleranceForForm"));

                FormTolerance = Convert.ToDouble(cmd.GetToolkitData("SelectedStrategy.FormTolerance"));

                // This is a direct cast, not a Convert call. The stored object must therefore
                // unbox as this enum, or the resulting exception makes the method return false.
                SurfaceType = (SurfaceTypes)cmd.GetToolkitData("SelectedStrategy.SurfaceType");

                Scanning4D = Convert.ToBoolean(cmd.GetToolkitData("SelectedStrategy.Scanning4D"));

                StdDevOutlierMultiple = Convert.ToDouble(cmd.GetToolkitData("SelectedStrategy.StdDevOutlierMultiple"));

                FilterType = (FilterTypeEnum)cmd.GetToolkitData("SelectedStrategy.FilterType");

                WaveLength = Convert.ToDouble(cmd.GetToolkitData("SelectedStrategy.CutoffWavelength"));

                string jsonPathPoints = (string)cmd.GetToolkitData("SelectedStrategy.NominalPathJson");
                // The path is stored as one JSON string because each toolkit key holds a single
                // value. It deserializes back into the list of points that toPcdmisCommand
                // serialized.
                NominalPath = JsonConvert.DeserializeObject<List<Point3Dto>>(jsonPathPoints);

                string nominalPathPointType = (string)cmd.GetToolkitData("SelectedStrategy.NominalPathPointTypeJson");
                NominalPathPointType = JsonConvert.DeserializeObject<List<int>>(nominalPathPointType);

                NumberOfSegments = Convert.ToInt32(cmd.GetToolkitData("SelectedStrategy.NumberOfSegments"));

                BoundaryOption = (CADBoundaryCurveOption)cmd.GetToolkitData("SelectedStrategy.BoundaryOption");

                PrehitRetract = Convert.ToDouble(cmd.GetToolkitData("SelectedStrategy.PrehitRetract"));

                ProbingPeriod = Convert.ToDouble(cmd.GetToolkitData("SelectedStrategy.ProbingPeriod"));

                ReadFileDuringExecute = Convert.ToBoolean(cmd.GetToolkitData("SelectedStrategy.ReadFileDuringExecute"));

                ReadFileDuringExecuteFileName = cmd.GetToolkitData("SelectedStrategy.ReadFileDuringExecuteFileName");

            }
            catch (Exception)
            {
                // Properties assigned before the failing key keep their new values, and later ones
                // keep their previous values, so a false result can leave the object partly
                // updated.
                return false;
            }
            return true;
        }
        public override bool toPcdmisCommand(ref Command cmd)
        {
            try
            {
                // The strategy name goes into field 0 of the MEASUREMENT_STRATEGY field type,
                // ahead of the base class's data.
                cmd.PutText("ADAPTIVE_FREE_FORM_PLANE_SCAN", ENUM_FIELD_TYPES.MEASUREMENT_STRATEGY, 0);
                base.toPcdmisCommand(ref cmd);
                //Strategy settings

                cmd.PutToolkitData(UseFormTolerance, "SelectedStrategy.ToleranceForForm");
                cmd.PutToolkitData(FormTolerance, "SelectedStrategy.FormTolerance");
                cmd.PutToolkitData(SurfaceType, "SelectedStrategy.SurfaceType");
                cmd.PutToolkitData(Scanning4D, "SelectedStrategy.Scanning4D");
                cmd.PutToolkitData(StdDevOutlierMultiple, "SelectedStrategy.StdDevOutlierMultiple");
                cmd.PutToolkitData(FilterType, "SelectedStrategy.FilterType");
                cmd.PutToolkitData(WaveLength, "SelectedStrategy.CutoffWavelength");
                // A null list serializes to the JSON text "null", which reads back as a null list
                // in fromPcdmisCommand.
                var string_nominalPathPointType = JsonConvert.SerializeObject(NominalPathPointType);
                cmd.PutToolkitData(string_nominalPathPointType, "SelectedStrategy.NominalPathPointTypeJson");
                string jsonPathPoints = JsonConvert.SerializeObject(NominalPath);
                cmd.PutToolkitData(jsonPathPoints, "SelectedStrategy.NominalPathJson");
                cmd.PutToolkitData(NumberOfSegments, "SelectedStrategy.NumberOfSegments");
                cmd.PutToolkitData(BoundaryOption, "SelectedStrategy.BoundaryOption");
                cmd.PutToolkitData(PrehitRetract, "SelectedStrategy.PrehitRetract");
                cmd.PutToolkitData(ProbingPeriod, "SelectedStrategy.ProbingPeriod");
                cmd.PutToolkitData(ReadFileDuringExecute, "SelectedStrategy.ReadFileDuringExecute");
                cmd.PutToolkitData(ReadFileDuringExecuteFileName, "SelectedStrategy.ReadFileDuringExecuteFileName");

            }
            catch (Exception)
            {
                // Keys written before the exception stay on the command, so a false result can
                // leave it holding a partial set of strategy data.
                return false;
            }
            return true;
        }
        #endregion
    }
}
