/*
 * Registers the menu and creation details of the roughness command with the toolkit and builds new
 * instances on request. InitializeCreationInfos describes the command with its static creation
 * GUID, resource texts, icon names and help context. DoCreateCommand builds a command only when
 * the requested creation GUID matches, giving it an ID generated by the part program manager, and
 * returns null for any other GUID.
 */
using System;
using CytaVik.Toolkit.Command.CreationInfo.PCDMIS;
using CytaVik.Toolkit.Command;
using CytaVik.Toolkit.Command.CreationInfo;
using CytaVik.Toolkit;
using CytaVik.Toolkit.Managers;
namespace CytaVik.CustomCommands {
    public class ConstructedRoughnessScanFactory : BaseCommandFactory {
        public const string IconName = "ConstructedRoughnessScanIcon";
        public const string ImageName = "ConstructedRoughnessScanImage";

        public ConstructedRoughnessScanFactory() {
        }

        protected override void InitializeCreationInfos() {
            // The help context 91040u matches the command's HelpContext property.
            var cmdcreateinfo = new NewCommandCreationInfo(
                ConstructedRoughnessScan.StaticCreationGUID,
                ConstructedRoughnessScan.TypeDescriptionStr,
                global::ConstructedRoughnessScan.Properties.Resources.ConstructedRoughnessScanCommandIDPrefix,
                ConstructedRoughnessScan.MenuName,
                ConstructedRoughnessScanFactory.IconName,
                ConstructedRoughnessScanFactory.ImageName,
                DescendableCommandTypes.Nothing,
                "ConstructedRoughnessScan",
                ColorTreeSections.Results,
                RuleTreeSections.Reporting,
                null,
                null,
                NewCommandCreationInfoType.Normal,
                91040u,
                26112u);
            base.RegisterCreationInfo(cmdcreateinfo);
        }

        public override IToolkitCommand DoCreateCommand(ICommandCreationInfo i_Info, Guid i_InstanceGUID, ICommandManager i_CommandManager) {
            IToolkitCommand oRetCmd = null;
            String strId = String.Empty;
            if (i_Info.CreationGUID == ConstructedRoughnessScan.StaticCreationGUID) {
                if (i_Info != null) {
                    // The part program manager generates the new command's ID from the creation
                    // info.
                    strId = ((IToolkitManager)i_CommandManager).PartProgramManager.GenerateCommandID(i_Info);
                }
                oRetCmd = new ConstructedRoughnessScan(i_InstanceGUID, i_CommandManager, strId);
            }
            return oRetCmd;
        }
    }
}
