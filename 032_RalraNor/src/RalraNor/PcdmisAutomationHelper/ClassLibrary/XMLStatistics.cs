/*
 * Mirrors a PC-DMIS XML statistics command with three settings: whether the XML statistics type is
 * on, a statistics directory, and whether CAD deviations are exported. The two booleans are stored
 * as toggle values, 2 for on and 1 for off, and the directory as text at index 0.
 * fromPcdmisCommand rejects other command types, and both transfer methods return false on any
 * exception. CompareTo is an equality test that returns 0 or -1.
 */
using PCDLRN;
using System;
using System.Collections.Generic;

namespace RalraNor.PcdmisAutomationHelper.ClassLibrary
{
  public class XMLStatistics : Element
  {
    /// <summary>
    /// The default is true, so a new object writes toggle value 2 for the stats type.
    /// </summary>
    private bool isXMLStatsType = true;
    private string statsticDirectory = string.Empty;
    private bool isExportCADDeviationsOn;

    public bool IsXMLStatsType
    {
      get => this.isXMLStatsType;
      set => this.isXMLStatsType = value;
    }

    public string StatsticDirectory
    {
      get => this.statsticDirectory;
      set => this.statsticDirectory = value;
    }

    public bool IsExportCADDeviationsOn
    {
      get => this.isExportCADDeviationsOn;
      set => this.isExportCADDeviationsOn = value;
    }

    public override List<OBTYPE> SupportedCommandTypes => new List<OBTYPE>()
    {
      OBTYPE.XML_STATISTICS
    };

    public XMLStatistics()
    {
    }

    /// <summary>
    /// If the command is of another type, the defaults stay in place.
    /// </summary>
    public XMLStatistics(Command cmd) => this.fromPcdmisCommand(cmd);

    public XMLStatistics(XMLStatistics inputCmd)
    {
      this.isXMLStatsType = inputCmd.IsXMLStatsType;
      this.statsticDirectory = inputCmd.StatsticDirectory;
      this.isExportCADDeviationsOn = inputCmd.IsExportCADDeviationsOn;
    }

    public override object Clone() => (object) new XMLStatistics(this);

    public override Command CreateCommand(PartProgram partProgram)
    {
      Command cmd = partProgram.Commands.Add(OBTYPE.XML_STATISTICS, true);
      if (cmd != null)
        this.toPcdmisCommand(ref cmd);
      return cmd;
    }

    public override bool fromPcdmisCommand(Command cmd)
    {
      if (cmd.Type != OBTYPE.XML_STATISTICS)
        return false;
      try
      {
        // Only toggle value 2 reads as true; any other value reads as false.
        this.isXMLStatsType = cmd.get_GetToggleValue(ENUM_FIELD_TYPES.STATS_TYPE, 0) == 2;
        this.statsticDirectory = cmd.GetText(ENUM_FIELD_TYPES.STATS_DIR, 0);
        this.isExportCADDeviationsOn = cmd.get_GetToggleValue(ENUM_FIELD_TYPES.EXPORT_CAD_DEV, 0) == 2;
      }
      catch (Exception)
      {
        return false;
      }
      return true;
    }

    /// <summary>
    /// No command type check is made here; CreateCommand passes in a command created as
    /// XML_STATISTICS.
    /// </summary>
    public override bool toPcdmisCommand(ref Command cmd)
    {
      try
      {
        int toggleValue = this.isXMLStatsType ? 2 : 1;
        cmd.SetToggleString(toggleValue, ENUM_FIELD_TYPES.STATS_TYPE, 0);
        cmd.PutText(this.statsticDirectory, ENUM_FIELD_TYPES.STATS_DIR, 0);
        int num = this.isExportCADDeviationsOn ? 2 : 1;
        cmd.SetToggleString(num, ENUM_FIELD_TYPES.EXPORT_CAD_DEV, 0);
      }
      catch (Exception)
      {
        return false;
      }
      return true;
    }

    public override int CompareTo(object obj)
    {
      if (!(obj is XMLStatistics))
        return -1;
      XMLStatistics xmlStatistics = obj as XMLStatistics;
      // The directory is compared case-sensitively, while Statistics compares its TRANSFER
      // directory ignoring case.
      return this.isXMLStatsType != xmlStatistics.isXMLStatsType || this.statsticDirectory.CompareTo(xmlStatistics.statsticDirectory) != 0 || this.isExportCADDeviationsOn != xmlStatistics.isExportCADDeviationsOn ? -1 : 0;
    }
  }
}
