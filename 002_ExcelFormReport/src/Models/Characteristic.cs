/*
 * Characteristic holds one measured dimension (nominal, measured, tolerances, limits and free-form
 * custom fields) and builds its Requirement text for display. Requirement picks one of three
 * formats: the control frame string for feature-control-frame, size and geometric-tolerance types,
 * a degree-minute-second form for angle types, or nominal with signed upper and lower tolerances.
 * The two Use flags and DisplayPrecision steer that choice and the digits shown, so set them
 * before reading Requirement.
 */
using SystemUtilities;
using System;
using System.Collections.Generic;
using ExcelFormReport.Models.PcdmisDataStructure;
using DimensionTypeEnum = BriveLix.PcdmisDataStructure.DimensionTypeEnum;

namespace ExcelFormReport.Models
{
  public class Characteristic
  {
    public string PcdId { get; set; }
    public string DimensionId { get; set; }
    public string DimensionUnit { get; set; }
    public DimensionTypeEnum DimensionType { get; set; }
    public string Feat1 { get; set; }
    public string Feat2 { get; set; }
    public string Feat3 { get; set; }
    public string Axis { get; set; }
    public double NominalValue { get; set; }
    public double MeasuredValue { get; set; }
    public double UpperTolerance { get; set; }
    public double LowerTolerance { get; set; }
    public double UpperSpecificationLimit { get; set; }
    public double LowerSpecificationLimit { get; set; }
    public double Deviation { get; set; }
    public double OutOfTolerance { get; set; }
    public double Min { get; set; }
    public double Max { get; set; }
    /// <summary>
    /// Stays null unless a value is assigned, so a missing bonus can be told apart from a bonus of
    /// zero.
    /// </summary>
    public double? Bonus { get; set; } = null;
    public string ControlFrameString { get; set; }
    /// <summary>
    /// The reference itself is readonly, but entries can still be added and removed.
    /// </summary>
    public readonly Dictionary<string, string> CustomFields = new Dictionary<string, string>();

    /// <summary>
    /// 如果是FCF且ControlFrame有內容 --> ControlFrame                
    /// 如果是Angle --> 角度敘述格式10°24'30"      
    /// 如果是一般尺寸  --> 名目值  +上公差[前面套上符號]  /下公差                
    /// </summary>
    public string Requirement
    {
      get
      {
        string result = "";
        // This branch is checked first, so with the flag on, these types never reach the angle
        // branch even if UseDegreeMinSecondInAngle is set.
        if (UseControlFrameForRequirementOfFcfAndSizeType && (DimensionType == DimensionTypeEnum.FEATURE_CONTROL_FRAME || DimensionType == DimensionTypeEnum.ASME_SIZE_COMMAND || DimensionType == DimensionTypeEnum.ISO_SIZE_COMMAND
          || DimensionType == DimensionTypeEnum.ASME_GEOTOL || DimensionType == DimensionTypeEnum.ISO_GEOTOL))
        {
          // An empty or null control frame falls back to the nominal and tolerance text rather
          // than returning an empty requirement.
          result = !string.IsNullOrEmpty(ControlFrameString) ? ControlFrameString : getNormalRequirement();
        }
        else if (UseDegreeMinSecondInAngle && isAngleValue())
        {
          result = getAngleRequirement();
        }
        else
        {
          result = getNormalRequirement();
        }
        return result;
      }
    }
    public bool IsSelected { get; set; }
    public string Type { get; set; }
    public bool UseDegreeMinSecondInAngle { get; set; } = false;
    public bool UseControlFrameForRequirementOfFcfAndSizeType { get; set; } = true; 
    public int DisplayPrecision { get; set; } = 3;

    /// <summary>
    /// Lists the dimension types that count as angles for Requirement.
    /// </summary>
    public bool isAngleValue()
    {
      return DimensionType == DimensionTypeEnum.DIMENSION_2D_ANGLE || DimensionType == DimensionTypeEnum.DIMENSION_3D_ANGLE
        || DimensionType == DimensionTypeEnum.DIMENSION_A_LOCATION || DimensionType == DimensionTypeEnum.DIMENSION_PA_LOCATION
        || DimensionType == DimensionTypeEnum.DIMENSION_TRUE_PA_LOCATION;
    }
    
    /// <summary>
    /// Builds "nominal upper/lower", where each tolerance gets an explicit sign. For example,
    /// NominalValue 10, UpperTolerance 0.05 and LowerTolerance -0.05 give the formatted 10, a
    /// space, "+" and the formatted 0.05, "/", then "-" and the formatted 0.05.
    /// </summary>
    private string getNormalRequirement()
    {
      var nomianlValue = NominalValue.ToFormattedString(DisplayPrecision);

      var upperTolerance = UpperTolerance.ToFormattedString(DisplayPrecision);
      // Tolerances within ±1e-06 count as zero and keep their plain unsigned text, so no "+" or
      // "-" appears for them.
      if (UpperTolerance > 1e-06)
      {
        upperTolerance = "+" + Math.Abs(UpperTolerance).ToFormattedString(DisplayPrecision);
      }
      else if (UpperTolerance < -1e-06)
      {
        upperTolerance = "-" + Math.Abs(UpperTolerance).ToFormattedString(DisplayPrecision);
      }

      var lowerTolerance = LowerTolerance.ToFormattedString(DisplayPrecision);
      if (LowerTolerance > 1e-06)
      {
        lowerTolerance = "+" + Math.Abs(LowerTolerance).ToFormattedString(DisplayPrecision);
      }
      else if (LowerTolerance < -1e-06)
      {
        lowerTolerance = "-" + Math.Abs(LowerTolerance).ToFormattedString(DisplayPrecision);
      }

      return nomianlValue + " " + upperTolerance + "/" + lowerTolerance;
    }
    /// <summary>
    /// Same layout and same ±1e-06 zero band as getNormalRequirement, but each value goes through
    /// ToDegMinSecond instead of DisplayPrecision.
    /// </summary>
    private string getAngleRequirement()
    {
      var nomianlValue = NominalValue.ToDegMinSecond();

      var upperTolerance = UpperTolerance.ToDegMinSecond();
      if (UpperTolerance > 1e-06)
      {
        upperTolerance = "+" + upperTolerance;
      }
      else if (UpperTolerance < -1e-06)
      {
        // Negative tolerances are converted from their absolute value and get an explicit "-".
        upperTolerance = "-" + Math.Abs(UpperTolerance).ToDegMinSecond();
      }

      var lowerTolerance = LowerTolerance.ToDegMinSecond();
      if (LowerTolerance > 1e-06)
      {
        lowerTolerance = "+" + lowerTolerance;
      }
      else if (LowerTolerance < -1e-06)
      {
        lowerTolerance = "-" + Math.Abs(LowerTolerance).ToDegMinSecond();
      }

      return nomianlValue + " " + upperTolerance + "/" + lowerTolerance;
    }
  }
}
