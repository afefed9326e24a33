using System;
using CytaVik.Toolkit.Command;
using CytaVik.Toolkit.Command.CreationInfo;
using CytaVik.Toolkit.Command.CreationInfo.PCDMIS;
using CytaVik.Toolkit.Managers;


namespace CytaVik.CustomCommands
{
    /// <summary>
    /// Factory for BladeScanRT commands; registers a single creation info, and DoCreateCommand only
    /// recognises that info's GUID.
    /// </summary>
    public class BladeScanRTFactory : BaseCommandFactory
    {
        /// <summary>
        /// Icon image to display in tree depicting this command.
        /// </summary>
        public const string IconName = "BladeScanRTIcon";

        /// <summary>
        /// Image for toolbar depicting this command.
        /// </summary>
        public const string ImageName = "BladeScanRTImage";

        /// <summary>
        /// Creates factory object to create instances of this command.
        /// </summary>
		public BladeScanRTFactory() : base()
		{
        }

        #region Overriden Methods

        /// <summary>
        /// Registers the creation info objects for this factory to handle.
        /// </summary>
		protected override void InitializeCreationInfos()
		{
            // register PCDMIS creation info
		    ICommandCreationInfo commandInfo = new NewCommandCreationInfo(
                BladeScanRT.StaticCreationGuid,
                BladeScanRT.TypeDescriptionStr,
                BladeScanRT.IdPrefix,
                BladeScanRT.MenuName,
                IconName,
                ImageName,
                DescendableCommandTypes.None,
                BladeScanRT.MajorWord,
                ColorTreeSections.ToolkitBase,
                RuleTreeSections.MeasureFeature,
                null,
                null,
                NewCommandCreationInfoType.ToolkitCommand,
                91049u
				);
            // Without this registration the host has no creation info to route to DoCreateCommand
            // for this command type.
            RegisterCreationInfo(commandInfo);
		}


        /// <summary>
        /// Creates command object using given info and GUID.
        /// </summary>
        /// <param name="i_Info">Creation info to specify command type to create.</param>
        /// <param name="i_InstanceGUID">GUID to use for the command object just created.</param>
        /// <param name="i_CommandManager">Manager object that can be used if command being created needs it.</param>
        /// <returns>The created command object.</returns>
		public override IToolkitCommand DoCreateCommand(ICommandCreationInfo i_Info, Guid i_InstanceGUID, ICommandManager i_CommandManager)
		{
			IToolkitCommand commandObj = null;

            var creationGuid = i_Info.CreationGUID;

            // Only the GUID registered in InitializeCreationInfos is handled; any other creation
            // info leaves the result null.
            if (creationGuid == BladeScanRT.StaticCreationGuid)
			{
                // A new command ID is generated from the part program for each created command, so
                // the ID is separate from the instance GUID supplied by the caller.
                string id = i_CommandManager.PartProgramManager.GenerateCommandID(i_Info);
				commandObj = new BladeScanRT(i_InstanceGUID, i_CommandManager, id);
			}

			// Null is returned when the creation GUID does not match, so callers must handle a
			// null command.
			return commandObj;
		}

        #endregion
    }
}
