using System;
using System.Reflection;
using System.Runtime.InteropServices;
using CytaVik.Toolkit.Command;
using CreationInfo = CytaVik.Toolkit.Command.CreationInfo;

[assembly: AssemblyTitle("ExcelFormReport")]
[assembly: AssemblyDescription("")]
[assembly: AssemblyCompany("")]
[assembly: AssemblyConfiguration("")]
[assembly: AssemblyVersion("1.0.0.0")]
[assembly: ComVisible(false)]

namespace CytaVik.CustomCommands
{
    /// <summary>
    /// Represents the Excel Form Report command factory
    /// </summary>
    public class ExcelFormReportFactory : BaseCommandFactory
    {
        /// <summary>
        /// Represents the Details Icon Name
        /// </summary>
        public const string IconName = "ExcelFormReportIcon";

        /// <summary>
        /// Represents the Details Image Name
        /// </summary>
        public const string ImageName = "ExcelFormReportImage";

        /// <summary>
        /// Creates a new object of type <see cref="ExcelFormReportFactory"/>
        /// </summary>
        public ExcelFormReportFactory()
            : base()
        {
        }

        /// <summary>
        /// Initialize the Creation info for the Command Factory
        /// </summary>
        protected override void InitializeCreationInfos()
        {
            // The creation GUID registered here must equal the one DoCreateCommand tests for, or
            // this factory never builds a command.
            CreationInfo.ICommandCreationInfo createInfo = new CreationInfo.PCDMIS.NewCommandCreationInfo(
                ExcelFormReport.StaticCreationGUID,
                ExcelFormReport.TypeDescriptionStr,
                global::ExcelFormReport.Properties.Resources.ExcelFormReportIDPrefix,
                ExcelFormReport.MenuName,
                IconName,
                ImageName,
                CreationInfo.PCDMIS.DescendableCommandTypes.IsSelfDescendable,
                "ExcelFormReport",                                               // PCDML Tag
                CreationInfo.PCDMIS.ColorTreeSections.CallDlls,
                CreationInfo.PCDMIS.RuleTreeSections.CallDlls,
                null,
                null,
                CreationInfo.PCDMIS.NewCommandCreationInfoType.SpecialCommand,
                91038u,
                8401u);

            // Registration makes this creation info known to the base factory, which later hands
            // it back to DoCreateCommand.
            base.RegisterCreationInfo(createInfo);
        }


        /// <summary>
        /// Does the creation of the command
        /// </summary>
        /// <param name="i_Info">The creation information</param>
        /// <param name="i_InstanceGUID">The command instance GUID, NULL if one should be created</param>
        /// <param name="i_CommandManager">The command manager</param>
        /// <returns>A newly created command</returns>
        public override IToolkitCommand DoCreateCommand(CreationInfo.ICommandCreationInfo i_Info, System.Guid i_InstanceGUID, ICommandManager i_CommandManager)
        {
            IToolkitCommand result = null;
            string tag = string.Empty;

            // The identifier test runs before the null check on the next line, so a null info
            // object fails here first.
            if (i_Info.CreationGUID == ExcelFormReport.StaticCreationGUID)
            {
                //Gets the tag based on the creation info
                if (i_Info != null)
                {
                    // The tag is the command ID the part program manager generates for this
                    // creation info, and it is passed to the new command.
                    tag = i_CommandManager.PartProgramManager.GenerateCommandID(i_Info);
                }
                // The instance GUID goes through unchanged; a factory asked for any other creation
                // GUID returns null.
                result = new ExcelFormReport(i_InstanceGUID, i_CommandManager, tag);
            }
            return result;
        }
    }
}
