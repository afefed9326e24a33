using System;
using System.Collections.Generic;
using System.ComponentModel;
using BlueFire.Core.Data.Primitives;
using LanreFen.BlueFire.Core.Data.Measurements;
using LanreFen.BlueFire.Core.Extensions;
using LanreFen.BlueFire.Core.Interfaces.Settings;
using LanreFen.BlueFire.Core.Math;
using Newtonsoft.Json;
using BlueFire.Core.Data;
using LanreFen.BlueFire.Core.Data;

namespace BlueFire.Core.Data.Tools.Tracker
{
  /// <summary>
  /// Face of a tracker tool. Reflector and Leds are set separately; IsDirty is only a flag.
  /// </summary>
  [Serializable]
  public class Face : VisualItem
  {
    public bool IsEditable { get; set; }

    public List<FaceReflector> Leds { get; set; } = new List<FaceReflector>();

    public int FaceIndex { get; set; }

    public bool IsDirty { get; set; }

    public FaceReflector Reflector { get; set; }
  }

  /// <summary>
  /// Tracker reflector with its physical type and tooling offsets.
  /// </summary>
  [Serializable]
  public class Reflector : TrackerTool
  {
    public bool HasTooling { get; set; }

    public double RadialOffset { get; set; }

    public double Offset { get; set; }

    public double AdmOffset { get; set; }

    public ReflectorType Type { get; set; }
    public ToolingType ToolingType { get; set; }

    public ReflectorCategory Category { get; set; }

#if REFLECTOR_NAMES_V1 // unused helpers written for reflector names (OneInchSteel, Cushion...) and a GetDescription that LanreFen.BlueFire.Core's ReflectorType does not have
    /// <summary>
    /// Returns the ball radius, half the diameter in millimetres. Example: OneInch gives 38.1 * 0.5
    /// = 19.05. Types not listed return 0.
    /// </summary>
    public static double CalculateOffset(ReflectorType reflectorType)
    {
      double diameter = 0;
      switch (reflectorType)
      {
        case ReflectorType.OneInchSteel:
          diameter = 38.1;
          break;
        case ReflectorType.HalfInchSteel:
          diameter = 12.7;
          break;
        case ReflectorType.SevenEigthsInchSteel:
          diameter = 22.225;
          break;
        case ReflectorType.OneInch:
          diameter = 38.1;
          break;
        case ReflectorType.HalfInch:
          diameter = 12.7;
          break;
        // TwoInch uses a 50.8 diameter.
        case ReflectorType.TwoInch:
          diameter = 50.8;
          break;
        case ReflectorType.Probe:
          diameter = 12.7;
          break;
        case ReflectorType.Cushion:
        case ReflectorType.CushionBlue:
          diameter = 38.1;
          break;
      }

      return diameter * 0.5;
    }

    /// <summary>
    /// Calculates the radius offset, based on physical type and tooling.
    /// </summary>
    /// <param name="reflectorType"> reflector Type </param>
    /// <param name="toolingType"> tooling type </param>
    /// <returns>radius offset</returns>
    public static double CalculateOffset(ReflectorType reflectorType, ToolingType toolingType)
    {
      double toolingValue = 0;
      switch (toolingType)
      {
        case ToolingType.Flat:
          toolingValue = 0;
          break;
        case ToolingType.Edge:
          toolingValue = 0;
          break;
        case ToolingType.Pin:
          toolingValue = 0;
          break;
      }

      return toolingValue + CalculateOffset(reflectorType);
    }

    public static string GetTokenTargetName(ReflectorType reflectorType)
    {
      // Cushion uses its enum name; other types use their description with double quotes removed.
      if (reflectorType == ReflectorType.Cushion)
      {
        return ReflectorType.Cushion.ToString();
      }
      return reflectorType.GetDescription().Replace("\"", String.Empty);
    }

#endif
    #region Equality methods
    /// <summary>
    /// Compares the offsets with BfMath.Equals rather than ==. Category, Name and Id are not
    /// compared.
    /// </summary>
    public bool Equals(Reflector obj)
    {
      if (obj == null)
      {
        return false;
      }

      if (ReferenceEquals(this, obj))
      {
        return true;
      }

      return this.HasTooling == obj.HasTooling &&
             BfMath.Equals(this.RadialOffset, obj.RadialOffset) &&
             BfMath.Equals(this.Offset, obj.Offset) &&
             BfMath.Equals(this.AdmOffset, obj.AdmOffset) &&
             this.Type == obj.Type &&
             this.ToolingType == obj.ToolingType;
    }

    // if other is of type reflector, cast and check equality
    public override bool Equals(object other)
    {
      Reflector p = other as Reflector;
      if (p == null)
      {
        return false;
      }

      return this.Equals(p);
    }
    #endregion
  }

  [Serializable]
  public class TrackerTool : TargetTool
  {
    public List<Face> Faces { get; set; } = new List<Face>();

    /// <summary>
    /// The lock state is not saved to JSON.
    /// </summary>
    [JsonIgnore]
    public bool IsLocked { get; set; }

    public DeviceType DeviceType { get; set; }

    public string SerialNumber { get; set; }
  }
}
