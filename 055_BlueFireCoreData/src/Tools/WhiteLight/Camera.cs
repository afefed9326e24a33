/*
 * Camera and Projector are visual items with no extra members. WhiteLightSettings holds the
 * stand-off range, field of view, resolution and simulation mode; its stand-off values can be
 * changed only by subclasses such as AiconSettings. WhiteLightTool groups cameras, a projector, a
 * sensor and settings.
 */
using System;
using System.Collections.Generic;
using System.Net;
using BlueFire.Core.Data.Interfaces;
using BlueFire.Core.Data.Sensors.WhiteLight;
using LanreFen.BlueFire.Core.Data;

namespace BlueFire.Core.Data.Tools.WhiteLight
{
  [Serializable]
  public class Camera : VisualItem
  {
    public Camera()
    {
    }
  }

  [Serializable]
  public class Projector : VisualItem
  {
    public Projector()
    {
    }
  }

  [Serializable]
  public abstract class WhiteLightSettings
  {
    public const double PointTolerance = 1e-3;
    /// <summary>
    /// π/4, which is 45 degrees in radians.
    /// </summary>
    public const double MaxAngleOfIncidence = System.Math.PI / 4;

    /// <summary>
    /// The setter is protected, so only subclasses change these values; the defaults 200 and 400
    /// apply when a subclass does not.
    /// </summary>
    public double MinStandOff { get; protected set; } = 200;

    public double MaxStandOff { get; protected set; } = 400;

    public double TcpStandOff { get; protected set; }

    public double FieldOfView { get; protected set; } = System.Math.PI / 4;

    public int Resolution { get; set; } = 100000;

    public WhiteLightSimulationMode Mode { get; set; } = WhiteLightSimulationMode.Random;

    public double Uncertainty { get; set; }

    public ProjectorType ProjectorType { get; set; }
  }

  [Serializable]
  public class WhiteLightTool : TargetTool
  {
    public List<Camera> Cameras { get; set; } = new List<Camera>();

    public WhiteLightSensor Sensor { get; set; }

    public Projector Projector { get; set; }

    /// <summary>
    /// This is abstract-typed, so it holds a subclass such as AiconSettings, or null until
    /// assigned.
    /// </summary>
    public WhiteLightSettings Settings { get; set; }

    public IPAddress IpAddress { get; set; }
  }
}
