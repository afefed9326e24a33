/*
 * Defines tracker tool variants. TProbe and TMac share AlrinorTipTool's Tip. The three-reflector
 * tool has no members of its own. TScan and AS1Scan derive from ScanTool, and each overrides
 * Settings.
 */
using System;
using System.Net;
using BlueFire.Core.Data;
using BlueFire.Core.Data.Interfaces;
using BlueFire.Core.Data.Sensors.Settings;
using BlueFire.Core.Data.Tools.Tracker.Alrinor;
using LanreFen.BlueFire.Core.Interfaces.Settings;
using Newtonsoft.Json;

namespace BlueFire.Core.Data.Tools.Tracker.Alrinor
{
  [Serializable]
  public class AlrinorTipTool : TrackerTool
  {
    public Tip Tip { get; set; }
  }

  [Serializable]
  public class AlrinorTProbe : AlrinorTipTool
  {
    public AlrinorTProbe()
    {
    }
  }

  [Serializable]
  public class AlrinorTMac : AlrinorTipTool
  {
    public AlrinorTMac()
    {
    }
  }

  [Serializable]
  public class AlrinorThreeReflector : TrackerTool
  {
    public AlrinorThreeReflector()
    {
    }
  }

  [Serializable]
  public class AlrinorTScan : ScanTool
  {
    public IPAddress IpAddress { get; set; }

    /// <summary>
    /// The default uses AlrinorTScanSettings; the AS1 scanner has no default and its Settings starts
    /// as null.
    /// </summary>
    public override IScanToolSettings Settings { get; set; } = new AlrinorTScanSettings();
  }

  [Serializable]
  public class AlrinorAS1Scan : ScanTool
  {
    public enum AlrinorAs1Configuration
    {
      Standard,
      Extension,
      XL
    }

    public enum AlrinorAS1ExtensionLength
    {
      /// <summary>
      /// Each value equals its length number, so casting to int gives 0, 200, 500 or 800.
      /// </summary>
      NoExtension = 0,
      Length200 = 200,
      Length500 = 500,
      Length800 = 800
    }


    public enum AlrinorAs1ExtensionRotation
    {
      /// <summary>
      /// Each value equals its angle in degrees, so casting to int gives 0, 90, 180 or 270.
      /// </summary>
      Rotation0 = 0,
      Rotation90 = 90,
      Rotation180 = 180,
      Rotation270 = 270,
    }

    public AlrinorAS1Scan()
    { }

    public IPAddress IpAddress { get; set; }

    public override IScanToolSettings Settings { get; set; }

    public bool IsExtension { get; set; }

    /// <summary>
    /// AlrinorAS1ScanSettings' constructor takes this value; Standard and Extension produce the
    /// same geometry and XL a larger one.
    /// </summary>
    public AlrinorAs1Configuration Configuration { get; set; }
  }
}
