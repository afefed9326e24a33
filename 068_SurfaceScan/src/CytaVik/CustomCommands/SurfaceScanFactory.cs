/*
 * Registers one creation description for the SurfaceScan command and builds SurfaceScan instances
 * on request. InitializeCreationInfos ties the command's static creation GUID to its type text, ID
 * prefix, menu name, icon and image names, category and tree sections. DoCreateCommand matches the
 * requested creation GUID against that same GUID, asks the part program manager for a new command
 * ID and constructs the command with it.
 */
using System;
using CytaVik.Toolkit.Command;
using CytaVik.Toolkit.Command.CreationInfo.PCDMIS;
using SurfaceScan.Properties;

namespace CytaVik.CustomCommands
{
    public class SurfaceScanFactory : BaseCommandFactory
    {
        #region Constructors and Destructor

        public SurfaceScanFactory()
        {
        }

        #endregion

        /// <summary>
        /// These are passed as the icon and image names in the creation info registered below.
        /// </summary>
        public const string IconName = "SurfaceScanIcon";
        public const string ImageName = "SurfaceScanImage";

        protected override void InitializeCreationInfos()
        {
            NewCommandCreationInfo info = new NewCommandCreationInfo(
                             SurfaceScan.StaticCreationGUID,
                             SurfaceScan.TypeDescriptionStr,
                             Resources.SurfaceScanCommandIDPrefix,
                             SurfaceScan.MenuName,
                             IconName,
                             ImageName,
                             DescendableCommandTypes.NONE,
                             "SurfaceScan" /* Command_Category */,
                             ColorTreeSections.COLOR_TREE_USER_DEFINED_COMMANDS,
                             RuleTreeSections.RULE_TREE_ROOT_COMMANDS,
                             null,
                             null,
                             NewCommandCreationInfoType.NEW_COMMAND,
                             91038
                         );
            RegisterCreationInfo(info);
        }

        public override IToolkitCommand DoCreateCommand(CytaVik.Toolkit.Command.CreationInfo.ICommandCreationInfo i_Info,
                                                        Guid i_InstanceGUID,
                                                        CytaVik.Toolkit.Command.ICommandManager i_CommandManager)
        {
            IToolkitCommand retCommand = null;
            string command_id = string.Empty;

            // Any other creation GUID falls through, and the method returns null, so this factory
            // builds only SurfaceScan commands.
            if (i_Info.CreationGUID == SurfaceScan.StaticCreationGUID)
            {
                if (null != i_Info)
                    command_id = i_CommandManager.PartProgramManager.GenerateCommandID(i_Info);

                // The command receives the caller's instance GUID and the generated ID; the ID
                // stays empty only when none was generated.
                retCommand = new SurfaceScan(i_InstanceGUID, i_CommandManager, command_id);
            }
            return retCommand;
        }

    }
}
