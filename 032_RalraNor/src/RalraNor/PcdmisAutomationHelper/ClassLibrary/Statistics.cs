/*
 * Mirrors a PC-DMIS statistics command: the statistics type, the database type, and the settings
 * that depend on the database type. fromPcdmisCommand and toPcdmisCommand handle the same field
 * groups in the same order. The lock, page, naming, calculation and directory fields are handled
 * only for DataPage, the data source only for DataPagePlus or SPCDatabase, and the transfer
 * directory always. Boolean settings are stored as toggle value 2 for on and 1 for off. Both
 * methods return false without touching anything when the command is not a STATISTICS command.
 */
using PCDLRN;
using System;
using System.Collections.Generic;

namespace RalraNor.PcdmisAutomationHelper.ClassLibrary
{
  public class Statistics : Element
  {
    private StatisticsTypeEnum statisticsType = StatisticsTypeEnum.RECORD;
    private StatisticsModeTypes modeTypes;
    private bool isDisplayTraceOn;
    private int readLock = 10;
    private int writeLock = 10;
    private int memPages = 64;
    private bool useFeatureName;
    private bool doControlCal;
    private string transferDir = string.Empty;
    private string statsDataSource = string.Empty;
    /// <summary>
    /// Ordered statistics directories, held in the command as texts at indexes 1 through the count.
    /// </summary>
    private CommandParams statsDir;

    public int ReadLock
    {
      get => this.readLock;
      set => this.readLock = value;
    }

    public int WriteLock
    {
      get => this.writeLock;
      set => this.writeLock = value;
    }

    public int MemPages
    {
      get => this.memPages;
      set => this.memPages = value;
    }

    public bool UseFeatureName
    {
      get => this.useFeatureName;
      set => this.useFeatureName = value;
    }

    public bool DoControlCal
    {
      get => this.doControlCal;
      set => this.doControlCal = value;
    }

    public string TransferDir
    {
      get => this.transferDir;
      set => this.transferDir = value;
    }

    public string StatsDataSource
    {
      get => this.statsDataSource;
      set => this.statsDataSource = value;
    }

    public StatisticsModeTypes ModeTypes
    {
      get => this.modeTypes;
      set => this.modeTypes = value;
    }

    public DataBaseOptionEnum DatabaseType { get; set; }

    public bool IsDisplayTraceOn
    {
      get => this.isDisplayTraceOn;
      set => this.isDisplayTraceOn = value;
    }

    public CommandParams StatsDir
    {
      get => this.statsDir;
      set => this.statsDir = value;
    }

    public StatisticsTypeEnum StatisticsType
    {
      get => this.statisticsType;
      set => this.statisticsType = value;
    }

    /// <summary>
    /// A new list is built on each read, so changes made to the returned list are not kept.
    /// </summary>
    public override List<OBTYPE> SupportedCommandTypes => new List<OBTYPE>()
    {
      OBTYPE.STATISTICS
    };

    public Statistics() => this.initialize();

    /// <summary>
    /// initialize runs first, so any field the command does not supply keeps its default; the read
    /// lock is an example when the database is not DataPage. A command of another type leaves an
    /// object of pure defaults.
    /// </summary>
    public Statistics(Command cmd)
    {
      this.initialize();
      this.fromPcdmisCommand(cmd);
    }

    /// <summary>
    /// The mode list and directory list are deep-copied through their Clone methods, so later edits
    /// to either object's lists stay separate. input.statsDir must not be null.
    /// </summary>
    public Statistics(Statistics input)
    {
      this.StatisticsType = input.StatisticsType;
      this.DatabaseType = input.DatabaseType;
      this.IsDisplayTraceOn = input.IsDisplayTraceOn;
      this.modeTypes = input.ModeTypes.Clone() as StatisticsModeTypes;
      this.ReadLock = input.ReadLock;
      this.WriteLock = input.WriteLock;
      this.MemPages = input.MemPages;
      this.UseFeatureName = input.UseFeatureName;
      this.DoControlCal = input.DoControlCal;
      this.TransferDir = input.TransferDir;
      this.StatsDataSource = input.StatsDataSource;
      this.statsDir = input.statsDir.Clone() as CommandParams;
    }

    /// <summary>
    /// Sets the same defaults as the field initializers, plus DataPage as the database type and
    /// fresh empty lists.
    /// </summary>
    private void initialize()
    {
      this.statisticsType = StatisticsTypeEnum.RECORD;
      this.DatabaseType = DataBaseOptionEnum.DataPage;
      this.modeTypes = new StatisticsModeTypes();
      this.isDisplayTraceOn = false;
      this.readLock = 10;
      this.writeLock = 10;
      this.memPages = 64;
      this.useFeatureName = false;
      this.doControlCal = false;
      this.transferDir = string.Empty;
      this.statsDataSource = string.Empty;
      this.statsDir = new CommandParams();
    }

    public override object Clone() => (object) new Statistics(this);

    public override Command CreateCommand(PartProgram partProgram)
    {
      // The command is added first and then filled. The result of toPcdmisCommand is discarded, so
      // the caller receives the command even when nothing was written.
      Command cmd = partProgram.Commands.Add(OBTYPE.STATISTICS, true);
      this.toPcdmisCommand(ref cmd);
      return cmd;
    }

    public override bool fromPcdmisCommand(Command cmd)
    {
      if (cmd.Type != OBTYPE.STATISTICS)
        return false;
      this.statisticsType = (StatisticsTypeEnum) cmd.get_GetToggleValue(ENUM_FIELD_TYPES.STATS_TYPE, 0);
      this.DatabaseType = (DataBaseOptionEnum) cmd.get_GetToggleValue(ENUM_FIELD_TYPES.STATS_DB_TYPE, 0);
      // Only toggle value 2 reads as on; 1 and any other value read as off.
      this.isDisplayTraceOn = cmd.get_GetToggleValue(ENUM_FIELD_TYPES.DISPLAY_TRACE, 0) == 2;
      // Mode toggles sit at indexes 1 through the count, hence index + 1. For example, a count of
      // 2 reads indexes 1 and 2.
      int toggleValue = cmd.get_GetDataTypeCount(ENUM_FIELD_TYPES.MODE_TYPE);
      this.modeTypes.Clear();
      for (int index = 0; index < toggleValue; ++index)
        this.modeTypes.Add((OfflineOptionEnum) cmd.get_GetToggleValue(ENUM_FIELD_TYPES.MODE_TYPE, index + 1));
      if (this.DatabaseType == DataBaseOptionEnum.DataPage)
      {
        // TryParse writes 0 when the text does not parse, so an unreadable value sets the field to
        // 0 rather than keeping the previous one.
        int.TryParse(cmd.GetText(ENUM_FIELD_TYPES.DATA_READ_LOCK, 0), out this.readLock);
        int.TryParse(cmd.GetText(ENUM_FIELD_TYPES.DATA_WRITE_LOCK, 0), out this.writeLock);
        int.TryParse(cmd.GetText(ENUM_FIELD_TYPES.DATA_MEM_PAGES, 0), out this.memPages);
        this.useFeatureName = cmd.get_GetToggleValue(ENUM_FIELD_TYPES.STAT_NAME_TYPE, 0) == 2;
        this.doControlCal = cmd.get_GetToggleValue(ENUM_FIELD_TYPES.STAT_CALC_TYPE, 0) == 2;
        int dataTypeCount = cmd.get_GetDataTypeCount(ENUM_FIELD_TYPES.STATS_DIR);
        this.statsDir.Clear();
        // Directory entries are read from index 1 up to and including the count.
        for (int index = 1; index <= dataTypeCount; ++index)
          this.statsDir.Add(cmd.GetText(ENUM_FIELD_TYPES.STATS_DIR, index));
      }
      this.transferDir = cmd.GetText(ENUM_FIELD_TYPES.TRANSFER_DIR, 0);
      // For any other database type, statsDataSource keeps its previous value.
      if (this.DatabaseType == DataBaseOptionEnum.DataPagePlus || this.DatabaseType == DataBaseOptionEnum.SPCDatabase)
        this.statsDataSource = cmd.GetText(ENUM_FIELD_TYPES.STATS_DATASOURCE, 0);
      return true;
    }

    public override bool toPcdmisCommand(ref Command cmd)
    {
      if (cmd.Type != OBTYPE.STATISTICS)
        return false;
      // Enum values are written as their integer toggle numbers, the inverse of the casts in
      // fromPcdmisCommand.
      cmd.SetToggleString((int) this.statisticsType, ENUM_FIELD_TYPES.STATS_TYPE, 0);
      cmd.SetToggleString((int) this.DatabaseType, ENUM_FIELD_TYPES.STATS_DB_TYPE, 0);
      // Display trace is written at index 0, matching fromPcdmisCommand.
      cmd.SetToggleString(this.isDisplayTraceOn ? 2 : 1, ENUM_FIELD_TYPES.DISPLAY_TRACE, 0);
      for (int index = 0; index < this.modeTypes.Count; ++index)
        cmd.SetToggleString((int) this.modeTypes[index], ENUM_FIELD_TYPES.MODE_TYPE, index + 1);
      if (this.DatabaseType == DataBaseOptionEnum.DataPage)
      {
        cmd.PutText(this.readLock.ToString(), ENUM_FIELD_TYPES.DATA_READ_LOCK, 0);
        cmd.PutText(this.writeLock.ToString(), ENUM_FIELD_TYPES.DATA_WRITE_LOCK, 0);
        cmd.PutText(this.memPages.ToString(), ENUM_FIELD_TYPES.DATA_MEM_PAGES, 0);
        cmd.SetToggleString(this.useFeatureName ? 2 : 1, ENUM_FIELD_TYPES.STAT_NAME_TYPE, 0);
        cmd.SetToggleString(this.doControlCal ? 2 : 1, ENUM_FIELD_TYPES.STAT_CALC_TYPE, 0);
        // Writes entries at indexes 1 through Count, the same positions fromPcdmisCommand reads.
        for (int index = 0; index < this.statsDir.Count; ++index)
          cmd.PutText(this.statsDir[index], ENUM_FIELD_TYPES.STATS_DIR, index + 1);
      }
      cmd.PutText(this.TransferDir, ENUM_FIELD_TYPES.TRANSFER_DIR, 0);
      if (this.DatabaseType == DataBaseOptionEnum.DataPagePlus || this.DatabaseType == DataBaseOptionEnum.SPCDatabase)
        cmd.PutText(this.statsDataSource, ENUM_FIELD_TYPES.STATS_DATASOURCE, 0);
      return true;
    }

    /// <summary>
    /// This is an equality test that returns 0 or -1, never 1. Statistics type and database type
    /// must match, and with statistics OFF nothing else is checked. The remaining checks depend on
    /// the type pair. For example, two DataPage RECORD objects with different readLock return -1,
    /// while a different statsDataSource between them is ignored.
    /// </summary>
    public override int CompareTo(object obj)
    {
      if (!(obj is Statistics))
        return -1;
      Statistics statistics = obj as Statistics;
      if (this.statisticsType != statistics.statisticsType || this.DatabaseType.CompareTo((object) statistics.DatabaseType) != 0)
        return -1;
      if (this.statisticsType == StatisticsTypeEnum.OFF)
        return 0;
      // The transfer directory is compared ignoring case, and only for TRANSFER statistics outside
      // SPCDatabase.
      if (this.DatabaseType != DataBaseOptionEnum.SPCDatabase && this.statisticsType == StatisticsTypeEnum.TRANSFER && string.Compare(this.transferDir, statistics.transferDir, true) != 0)
        return -1;
      if (this.DatabaseType == DataBaseOptionEnum.DataPage && (this.readLock != statistics.readLock || this.writeLock != statistics.writeLock || this.memPages != statistics.memPages || this.useFeatureName != statistics.useFeatureName || this.doControlCal != statistics.doControlCal || this.statsDir.CompareTo((object) statistics.statsDir) == -1))
        return -1;
      // For DES, the transfer directory is compared case-sensitively for every statistics type
      // except OFF.
      if (this.DatabaseType == DataBaseOptionEnum.DES && this.transferDir.CompareTo(statistics.transferDir) != 0)
        return -1;
      // Display trace and mode types are compared only for DataPagePlus.
      if (this.DatabaseType == DataBaseOptionEnum.DataPagePlus && (this.isDisplayTraceOn != statistics.isDisplayTraceOn || this.modeTypes.CompareTo((object) statistics.modeTypes) == -1))
        return -1;
      // The data source comparison ignores case.
      return (this.DatabaseType == DataBaseOptionEnum.DataPagePlus || this.DatabaseType == DataBaseOptionEnum.SPCDatabase) && string.Compare(this.statsDataSource, statistics.statsDataSource, true) != 0 ? -1 : 0;
    }
  }
}
