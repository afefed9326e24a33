// Stand-in for the toolkit SDK: what the spreadsheet report command (002) calls beyond the rest: the trace fields, and the namespaces it imports.
using System.Collections.Generic;

namespace CytaVik.Toolkit.PartProgram
{
    /// <summary>A trace field of the part program (one named before the current command).</summary>
    public class TraceFieldInfo
    {
        public string Name { get; set; }

        public string Value { get; set; }
    }

    public partial class CurrentSettings
    {
        /// <summary>The trace fields named above the current command.</summary>
        public List<TraceFieldInfo> AllAboveTraceFieldKeys => Get("AllAboveTraceFieldKeys") as List<TraceFieldInfo>;
    }
}

namespace CytaVik.Toolkit.Measure
{
    /// <summary>The namespace is imported, nothing in it is called.</summary>
    public static partial class NamespaceMarker
    {
    }
}

namespace CytaVik.Toolkit.MeasurementResults.Utilities
{
    /// <summary>The namespace is imported, nothing in it is called.</summary>
    public static partial class NamespaceMarker
    {
    }
}

namespace CytaVik.PCDLRN
{
    /// <summary>The namespace is imported, nothing in it is called.</summary>
    public static partial class NamespaceMarker
    {
    }
}

namespace SystemUtilities
{
    /// <summary>The namespace is imported, nothing in it is called.</summary>
    public static partial class NamespaceMarker
    {
    }
}

namespace PcdmisToolKit.CustomCommandFramework
{
    /// <summary>The namespace is imported, nothing in it is called.</summary>
    public static partial class NamespaceMarker
    {
    }
}

namespace CytaVik.PCDMIS
{
    using CytaVik.Toolkit.Command;
    using CytaVik.Toolkit.PartProgram;

    /// <summary>The host's part program with its statistics export and automation state.</summary>
    public partial interface IPCDMISPartProgramManager : IPartProgramManager
    {
        /// <summary>Writes the statistics of the last execution up to the command into the file.</summary>
        bool SaveStatisticsExecutionDataToFile(string i_FileName, IToolkitCommand i_Command, bool i_UpToCommand);

        /// <summary>Writes the statistics of the part program up to the command into the file.</summary>
        bool SaveStatisticsDataToFile(string i_FileName, IToolkitCommand i_Command, bool i_UpToCommand);

        /// <summary>True when the host runs without a user (no dialogs).</summary>
        bool IsAutomated();
    }
}

namespace CytaVik.Toolkit
{
    using CytaVik.Toolkit.PartProgram;

    public partial interface IToolkitFactory
    {
        /// <summary>A part-program manager of the host's active part program.</summary>
        IPartProgramManager CreateIPartProgramManager();
    }

    public partial class ToolkitFactory
    {
        public IPartProgramManager CreateIPartProgramManager() => new WAIToolkit.StandIn.HostCommandManager().PartProgramManager;
    }
}

namespace WAIToolkit.StandIn
{
    using System.IO;
    using CytaVik.PCDMIS;
    using CytaVik.Toolkit.Command;

    /// <summary>
    /// The statistics the host would write are the file that the setting StatisticsFile names (a statistics XML
    /// of the stand-in's run); the setting Automated says the host runs without a user.
    /// </summary>
    public partial class HostPartProgramManager : IPCDMISPartProgramManager
    {
        public bool SaveStatisticsExecutionDataToFile(string i_FileName, IToolkitCommand i_Command, bool i_UpToCommand) => SaveStatistics(i_FileName);

        public bool SaveStatisticsDataToFile(string i_FileName, IToolkitCommand i_Command, bool i_UpToCommand) => SaveStatistics(i_FileName);

        public bool IsAutomated() => Settings.Get("Automated") is bool automated && automated;

        private bool SaveStatistics(string i_FileName)
        {
            string source = Settings.Get("StatisticsFile") as string;
            if (string.IsNullOrEmpty(source) || !File.Exists(source)) return false;
            File.Copy(source, i_FileName, true);
            return true;
        }
    }
}
