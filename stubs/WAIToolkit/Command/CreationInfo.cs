// Stand-in for the toolkit SDK's creation infos: CytaVik.Toolkit.Command.CreationInfo and
// CytaVik.Toolkit.Command.CreationInfo.PCDMIS (NewCommandCreationInfo and its enums, in each of
// the spellings the parts use). Only the members the custom-command parts call.
using System;

namespace CytaVik.Toolkit.Command.CreationInfo
{
    /// <summary>What the host needs to offer a command type and to create it.</summary>
    public partial interface ICommandCreationInfo
    {
        Guid CreationGUID { get; }
        string TypeDescription { get; }
        string IdPrefix { get; }
        string MenuName { get; }
        string IconName { get; }
        string ImageName { get; }
    }

    public partial class CommandCreationInfo : ICommandCreationInfo
    {
        public CommandCreationInfo(Guid i_CreationGUID, string i_TypeDescription, string i_IdPrefix, string i_MenuName,
            string i_IconName, string i_ImageName)
        {
            CreationGUID = i_CreationGUID;
            TypeDescription = i_TypeDescription;
            IdPrefix = i_IdPrefix ?? string.Empty;
            MenuName = i_MenuName;
            IconName = i_IconName;
            ImageName = i_ImageName;
        }

        public Guid CreationGUID { get; }
        public string TypeDescription { get; }
        public string IdPrefix { get; }
        public string MenuName { get; }
        public string IconName { get; }
        public string ImageName { get; }
    }
}

namespace CytaVik.Toolkit.Command.CreationInfo.PCDMIS
{
    /// <summary>Which commands may be placed below this one. Two SDK spellings of "none".</summary>
    [Flags]
    public enum DescendableCommandTypes
    {
        None = 0,
        e_DescendableType_None = None,
        NONE = None,
        Nothing = None,
        LEAF = 0x1,
        SchemaAware = 0x2,
        Inspection = 0x4,
        Report = 0x8,
        ManualParent = 0x10,
        IsSelfDescendable = 0x20,
        NO_VISIBLE_MENU = 0x40,
        UserDefinedDimension = 0x80,
        UserDefinedDimensionMaximum = 0x100,
        UserDefinedDimensionQuality = 0x200,
    }

    /// <summary>Page(s) of the structure editor's colour tree. Two SDK spellings of the general page.</summary>
    [Flags]
    public enum ColorTreeSections
    {
        Misc = 0x1,
        e_ColorTreeSection_General = Misc,
        DimensionPoints = 0x2,
        InMotion = 0x4,
        CMD_28 = 0x8,
        Msc = 0x10,
        Others = 0x20,
        COLOR_TREE_USER_DEFINED_COMMANDS = 0x40,
        PartProgramReportHeadline = 0x80,
        Custom1 = 0x100,
        ManualCommand = 0x200,
        CallDlls = 0x400,
        Features_Pre_Post = 0x800,
        Results = 0x1000,
        ToolkitBase = 0x2000,
    }

    /// <summary>Page(s) of the structure editor's rule tree. Three SDK spellings of the general page.</summary>
    [Flags]
    public enum RuleTreeSections
    {
        Misc = 0x1,
        e_RuleTreeSection_General = Misc,
        GENERIC = Misc,
        DimensionPoints = 0x2,
        InMotion = 0x4,
        Operation = 0x8,
        RULE_TREE_ROOT_COMMANDS = 0x10,
        Report = 0x20,
        Reporting = Report,
        Custom1 = 0x40,
        Custom2 = 0x80,
        Custom3 = 0x100,
        Custom4 = 0x200,
        Program = 0x400,
        Manual = 0x800,
        CallDlls = 0x1000,
        MeasureFeature = 0x2000,
        Revolutionary_Feature = 0x4000,
    }

    /// <summary>Where the host offers the command.</summary>
    public enum NewCommandCreationInfoType
    {
        Command = 0,
        MenuAndToolbar = 1,
        POPUP_MENU = 2,
        GenericNew = 3,
        NEW_COMMAND = 4,
        UI = 5,
        Measurement = 6,
        Menu = 7,
        Normal = 8,
        SpecialCommand = 9,
        ToolkitCommand = 10,
    }

    /// <summary>The creation info of a custom command of the measuring host.</summary>
    public partial class NewCommandCreationInfo : CommandCreationInfo
    {
        public NewCommandCreationInfo(Guid i_CreationGUID, string i_TypeDescription, string i_IdPrefix, string i_MenuName,
            string i_IconName, string i_ImageName, DescendableCommandTypes i_DescendableTypes, string i_MajorWord,
            ColorTreeSections i_ColorTreeSections, RuleTreeSections i_RuleTreeSections, string i_TabDescription,
            string i_TabUniqueID, NewCommandCreationInfoType i_CreationType, uint i_HelpContextID)
            : base(i_CreationGUID, i_TypeDescription, i_IdPrefix, i_MenuName, i_IconName, i_ImageName)
        {
            DescendableTypes = i_DescendableTypes;
            MajorWord = i_MajorWord;
            ColorTreeSections = i_ColorTreeSections;
            RuleTreeSections = i_RuleTreeSections;
            TabDescription = i_TabDescription;
            TabUniqueID = i_TabUniqueID;
            CreationType = i_CreationType;
            HelpContextID = i_HelpContextID;
        }

        /// <summary>
        /// The shorter form of another SDK version: its third argument names the resource of the
        /// type description (empty for plain text) and the command has no ID prefix.
        /// </summary>
        public NewCommandCreationInfo(Guid i_CreationGUID, string i_TypeDescription, string i_TypeDescriptionResourceName,
            string i_MenuName, string i_IconName, string i_ImageName, DescendableCommandTypes i_DescendableTypes,
            string i_MajorWord, ColorTreeSections i_ColorTreeSections, RuleTreeSections i_RuleTreeSections)
            : base(i_CreationGUID, i_TypeDescription, string.Empty, i_MenuName, i_IconName, i_ImageName)
        {
            TypeDescriptionResourceName = i_TypeDescriptionResourceName;
            DescendableTypes = i_DescendableTypes;
            MajorWord = i_MajorWord;
            ColorTreeSections = i_ColorTreeSections;
            RuleTreeSections = i_RuleTreeSections;
            CreationType = NewCommandCreationInfoType.Command;
        }

        public string TypeDescriptionResourceName { get; }
        public DescendableCommandTypes DescendableTypes { get; }
        public string MajorWord { get; }
        public ColorTreeSections ColorTreeSections { get; }
        public RuleTreeSections RuleTreeSections { get; }
        public string TabDescription { get; }
        public string TabUniqueID { get; }
        public NewCommandCreationInfoType CreationType { get; }
        public uint HelpContextID { get; }
    }
}
