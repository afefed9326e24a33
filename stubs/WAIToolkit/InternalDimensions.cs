// Stand-in for the toolkit SDK (see README): what 084_RoughnessEvaluation calls of it, with the host side of the
// internal dimensions a command makes (CreatePCDMISCommand: the host's user-defined dimension commands).
using System;
using System.Collections.Generic;
using CytaVik.Toolkit.Command;
using CytaVik.Toolkit.Command.CommandData;
using CytaVik.Toolkit.Command.CreationInfo.PCDMIS;

namespace CytaVik.Toolkit.Report { public static partial class NamespaceMarker { } }
namespace CytaVik.Toolkit.Report.Ticket { public static partial class NamespaceMarker { } }
namespace CytaVik.Toolkit.Report.Targets { public static partial class NamespaceMarker { } }
namespace CytaVik.Toolkit.Report.Targets.SubReportTarget { public static partial class NamespaceMarker { } }
namespace CytaVik.Toolkit.Common.ExceptionReporting { public static partial class NamespaceMarker { } }
namespace CytaVik.Toolkit.Util { public static partial class NamespaceMarker { } }
namespace CytaVik.Toolkit.Command.StateInfo { public static partial class NamespaceMarker { } }
namespace CytaVik.Toolkit.Editors.CommandEditors { public static partial class NamespaceMarker { } }

namespace CytaVik.Toolkit.Command
{
    public abstract partial class Command
    {
        /// <summary>Called by the host after the command was saved.</summary>
        public virtual void DoAfterSerialization()
        {
        }
    }
}

namespace CytaVik.Toolkit.Command.Optional
{
    /// <summary>A command whose dimensions go to the statistics.</summary>
    public partial interface ISaveStats
    {
    }

    /// <summary>A command that moves no machine axis.</summary>
    public partial interface INoMotion
    {
    }
}

namespace CytaVik.Toolkit.Editors.Templates
{
    /// <summary>A line of a command's edit-window template; Format is its text format (16: marked).</summary>
    public partial class TemplateItem
    {
        public int Format { get; set; }
        public List<TemplateItem> Items { get; } = new List<TemplateItem>();
    }

    /// <summary>A command's edit-window template as the edit window shows it.</summary>
    public partial class Template
    {
        public List<TemplateItem> Items { get; } = new List<TemplateItem>();
    }

    /// <summary>A command that adjusts its edit-window template before it is shown.</summary>
    public partial interface IEditTemplate
    {
        void edit(Template template);
    }
}

namespace CytaVik.PCDMIS
{
    /// <summary>A command that the host's part program of an older schema can hold.</summary>
    public partial interface IPCDMISPartProgramCompatibility
    {
    }

    public partial interface IPCDMISCommandManager
    {
        /// <summary>A new command of the host's own type (its DescendableCommandTypes number), not yet in the program.</summary>
        IToolkitCommand CreatePCDMISCommand(int i_Type, bool i_Internal);
    }

    /// <summary>
    /// A custom command's internal dimensions in the host's report: a header dimension (DimensionID), its lines and
    /// the way they are reported (ReportOutputType: 0 statistics, 1 report, 2 both, 3 none).
    /// </summary>
    public partial interface IPCDMISDimensionHelper
    {
        string DimensionID { get; set; }
        int ReportOutputType { get; set; }
        List<IToolkitCommand> CreateNewPCDMISDimensionList();
    }

    public static partial class PCDMISDimensionHelperExtensions
    {
        /// <summary>The header dimension (first of the list) takes the helper's ID and report output.</summary>
        public static void InitializeDimension(this IPCDMISDimensionHelper i_Helper, List<IToolkitCommand> i_Dimensions)
        {
            if (i_Dimensions == null || i_Dimensions.Count == 0) return;
            i_Dimensions[0].Set("ID", i_Helper.DimensionID);
            i_Dimensions[0].Set("REPORT_DIMENSION", i_Helper.ReportOutputType);
        }
    }
}

namespace CytaVik.Toolkit.PartProgram
{
    public partial class CurrentSettings
    {
        public string PartProgramName => Get("PartProgramName") as string ?? string.Empty;
        public int StatsCount => Get("StatsCount") is int ? (int)Get("StatsCount") : 0;
    }
}

namespace WAIToolkit.StandIn
{
    using CytaVik.PCDMIS;

    /// <summary>The host's user-defined dimension commands (header, line, maximum): values by key, as set.</summary>
    public class HostUserDefinedDimension : Command
    {
        public HostUserDefinedDimension(ICommandManager i_Manager, DescendableCommandTypes i_Type)
            : base(Guid.Empty, Guid.NewGuid(), i_Manager, string.Empty)
        {
            DimensionType = i_Type;
        }

        public DescendableCommandTypes DimensionType { get; }
    }

    public partial class HostCommandManager
    {
        public IToolkitCommand CreatePCDMISCommand(int i_Type, bool i_Internal)
        {
            switch ((DescendableCommandTypes)i_Type)
            {
                case DescendableCommandTypes.UserDefinedDimension:
                case DescendableCommandTypes.UserDefinedDimensionQuality:
                case DescendableCommandTypes.UserDefinedDimensionMaximum:
                    return new HostUserDefinedDimension(this, (DescendableCommandTypes)i_Type);
                default:
                    return CreatePCDMISCommandEx(i_Type, i_Internal);
            }
        }
    }
}

namespace CytaVik.Toolkit.Command
{
    using CytaVik.Toolkit.Command.CommandData;

    /// <summary>A command's values are its data dictionary.</summary>
    public partial interface IToolkitCommand : IDataDictionary
    {
    }

    public abstract partial class Command
    {
        /// <summary>A value of the command by its key (as Get and Set).</summary>
        public object this[string i_Key]
        {
            get { return Get(i_Key); }
            set { Set(i_Key, value); }
        }

        /// <summary>
        /// Drops the command's internal commands: the host commands it keeps among its values (e.g. its internal
        /// dimensions), with their keys.
        /// </summary>
        protected void ClearAllInternalCommands()
        {
            foreach (string key in new List<string>(Keys))
            {
                if (Get(key) is IToolkitCommand) Remove(key);
            }
        }
    }
}

namespace CytaVik.Toolkit.Command.CommandData
{
    public partial interface IDataDictionary
    {
        bool Remove(string i_Key);
    }
}
