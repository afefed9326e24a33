/*
 * Registers a single creation description for the move-feature command type and builds instances
 * of that command on request. InitializeCreationInfos gathers the command's GUID, type text, ID
 * prefix, menu, icon and image names, tree masks and help context into one NewCommandCreationInfo
 * and passes it to the base class. DoCreateCommand later receives a creation info and compares its
 * GUID with the same static GUID. On a match it asks the part program manager for a command ID and
 * constructs a MoveFeatureCommand with it. Any other GUID returns null.
 */
using System;

using CytaVik.Toolkit.Command;
using CytaVik.Toolkit.Command.CreationInfo;
using CytaVik.Toolkit.Command.CreationInfo.PCDMIS;
using CytaVik.Toolkit.Managers;

namespace CytaVik.CustomCommands
{
    public class MoveFeatureCommandFactory : BaseCommandFactory
    {
        #region Constructors

        public MoveFeatureCommandFactory()
        {
        }

        #endregion


        #region Constants

        /// <summary>
        /// Resource names for the command's icon and image, passed into the creation info during
        /// initialization.
        /// </summary>
        public const string       IconName = "MoveFeatureIcon";
        public const string      ImageName = "MoveFeatureImage";

        #endregion  // Constants


        #region Initialization

        protected override void InitializeCreationInfos()
        {
            Guid i_CreationGUID = MoveFeatureCommand.StaticCreationGUID;
            string i_TypeDescription = MoveFeatureCommand.TypeDescriptionStr;
            string i_IdPrefix = StringsTable.MoveFeatureIDPrefix;
            string i_MenuName = MoveFeatureCommand.MenuName;
            string i_IconName = MoveFeatureCommandFactory.IconName;
            string i_ImageName = MoveFeatureCommandFactory.ImageName;
            DescendableCommandTypes i_DescMask = DescendableCommandTypes.None;
            string i_MajorWord = StringsTable.MoveFeatureMajorWord;
            // The colour and rule tree masks both cover only the dimension-point and in-motion
            // sections.
            ColorTreeSections i_ColorTreeMask = ColorTreeSections.DimensionPoints | ColorTreeSections.InMotion;
            RuleTreeSections i_RuleTreeMask = RuleTreeSections.DimensionPoints | RuleTreeSections.InMotion;
            // Tab description and tab ID are both passed as null.
            string i_TabDescription = null;
            string i_TabUniqueID = null;
            // The command is offered from both the menu and the toolbar.
            NewCommandCreationInfoType i_NewCmdCreationType = NewCommandCreationInfoType.MenuAndToolbar;
            uint i_HelpContextID = 91002u;

            ICommandCreationInfo cmdCreationInfo = new NewCommandCreationInfo(
                i_CreationGUID,
                i_TypeDescription,
                i_IdPrefix,
                i_MenuName,
                i_IconName,
                i_ImageName,
                i_DescMask,
                i_MajorWord,
                i_ColorTreeMask,
                i_RuleTreeMask,
                i_TabDescription,
                i_TabUniqueID,
                i_NewCmdCreationType,
                i_HelpContextID);

            // DoCreateCommand recognises the command by the same static GUID used in this
            // description.
            base.RegisterCreationInfo(cmdCreationInfo);
        }

        #endregion


        #region IToolkitCommandFactory Members

        public override IToolkitCommand DoCreateCommand(
            ICommandCreationInfo i_Info,
            Guid i_InstanceGUID,
            ICommandManager i_CommandManager)
        {
            IToolkitCommand cmd = null;
            string id = String.Empty;

            // Only the move-feature GUID produces a command; for any other GUID cmd stays null and
            // null is returned.
            if (i_Info.CreationGUID == MoveFeatureCommand.StaticCreationGUID)
            {
                if (i_Info != null)
                {
                    // The ID is generated from the registered creation info; if this branch is
                    // skipped, the command is built with the empty id set above.
                    id = i_CommandManager.PartProgramManager.GenerateCommandID(i_Info);
                }
                cmd = new MoveFeatureCommand(i_InstanceGUID, i_CommandManager, id);
            }

            return cmd;
        }

        #endregion  // IToolkitCommandFactory Members
    }
}
