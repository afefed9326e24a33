/*
 * Registers one creation info for the roughness evaluation command and builds instances of it on
 * request. InitializeCreationInfos describes the command with its GUID, type text, ID prefix, menu
 * name, and icon and image names. DoCreateCommand later receives such an info, gets a command ID
 * from the part program manager and constructs the RoughnessEvaluation with it.
 */
using System;
using System.Windows.Forms;
using CytaVik.Toolkit.Command;
using CytaVik.Toolkit.Command.CreationInfo;
using CytaVik.Toolkit.Command.CreationInfo.PCDMIS;
using CytaVik.Toolkit.Command.StateInfo;
using CytaVik.Toolkit.Common;
using CytaVik.Toolkit.Common.ExceptionReporting;
using CytaVik.Toolkit.Editors.CommandEditors;
using CytaVik.Toolkit.Managers;
using CytaVik.Toolkit.Util;


namespace CytaVik.CustomCommands
{
    public class RoughnessEvaluationFactory : BaseCommandFactory
    {
        /// <summary>
        /// These names are passed into the creation info as the icon and image identifiers.
        /// </summary>
        public const string IconName = ("RoughnessEvaluationIcon");
        public const string ImageName = ("RoughnessEvaluationImage");

        public RoughnessEvaluationFactory()
        {
        }

        protected override void InitializeCreationInfos()
        {
            ICommandCreationInfo info = new NewCommandCreationInfo(
                RoughnessEvaluation.StaticCreationGUID,
                RoughnessEvaluation.TypeDescriptionStr,
                RougnnessEvaluation.Properties.Resources.RoughnessEvaluationCommandIDPrefix,
                RoughnessEvaluation.MenuName,
                IconName,
                ImageName,
                DescendableCommandTypes.NO_VISIBLE_MENU,
                "RoughnessEvaluation",
                ColorTreeSections.Features_Pre_Post,
                RuleTreeSections.Revolutionary_Feature,
                null,
                null,
                NewCommandCreationInfoType.Menu,
                (uint)(3 | 3 << 8 | 10 << 4 | 6 << 12 | 1 << 16),
                (uint)(3 | 11 << 8 | 14 << 4 | 15 << 12));


            RegisterCreationInfo(info);
        }

        #region ICommandFactory Members
        /// <summary>
        /// Returns null for any creation GUID other than the roughness evaluation's, so other infos
        /// produce no command here.
        /// </summary>
        public override IToolkitCommand DoCreateCommand(ICommandCreationInfo i_Info,
                                                Guid i_InstanceGUID,
                                                ICommandManager i_CommandManager)
        {
            IToolkitCommand tkCommand = null;
            String id = String.Empty;
            if (i_Info.CreationGUID == RoughnessEvaluation.StaticCreationGUID)
            {

                if (i_Info != null)
                {
                    // The command manager must also be an IToolkitManager, or this cast throws
                    // InvalidCastException.
                    IToolkitManager theProgram = (IToolkitManager)i_CommandManager;
                    // A command ID is generated from the info on each call and passed to the
                    // constructor as the new command's ID.
                    id = theProgram.PartProgramManager.GenerateCommandID(i_Info);
                }

                tkCommand = new RoughnessEvaluation(i_InstanceGUID, i_CommandManager, id);
            }
            return tkCommand;
        }
        #endregion ICommandFactory Members
    }
}
