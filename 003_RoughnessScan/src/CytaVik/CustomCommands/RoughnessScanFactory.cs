using System;

using CytaVik.Toolkit;
using CytaVik.Toolkit.Command;
using CytaVik.Toolkit.Command.CreationInfo;
using CytaVik.Toolkit.Command.CreationInfo.PCDMIS;

namespace CytaVik.CustomCommands
{


	// RoughnessScanFactory class to register the creation info and create the
	// RoughnessScan command objects.
	public class RoughnessScanFactory : BaseCommandFactory
	{
		/// <summary>
		/// Resource names for the menu icon and toolbar image, passed to the creation info below.
		/// </summary>
		public const string IconName  = "RoughnessScanIcon";
		public const string ImageName = "RoughnessScanImage";


		#region Constructors

		// Constructors
		public RoughnessScanFactory() 
		{
		}

		#endregion Constructors


		#region Methods

		// Method for creating creation infos for each command type that
		// initializes and registers each one.
		protected override void InitializeCreationInfos() 
		{
			// The creation GUID here must match the one tested in DoCreateCommand, or a registered
			// entry would never produce a command.
			ICommandCreationInfo info = new NewCommandCreationInfo
			(
				creationGUID:        RoughnessScan.StaticCreationGUID,
				typeDescription:     RoughnessScan.TypeDescriptionStr,
				commandIDPrefix:     global::RoughnessScan.Properties.Resources.RoughnessScanCommandIDPrefix,
				menuName:            RoughnessScan.MenuName,
				iconName:            IconName,
				imageName:           ImageName,
				descendableTypes:    DescendableCommandTypes.ManualParent,
				modeString:          "RoughnessScan",
				colorSectionMask:    ColorTreeSections.ManualCommand,
				ruleSectionMask:     RuleTreeSections.Program | RuleTreeSections.Manual,
				MOGridText:           null,
				binaryFormatterText: null,
				creationType:        NewCommandCreationInfoType.Measurement,
				commandMENUMask:     91040u,
				commandTOOLBARMask:  26193u);

			base.RegisterCreationInfo(info);
		}


		// Method to create command types and select the one
		// corresponding to each creation info.
		public override IToolkitCommand DoCreateCommand(ICommandCreationInfo i_Info, Guid i_InstanceGUID, ICommandManager i_CommandManager ) 
		{
			// Stays null unless the creation info matches, so callers get null for any type this
			// factory does not handle.
			IToolkitCommand commandInstance = null;
			string commandID = string.Empty;

			// Only the RoughnessScan creation GUID is handled.
			if ( i_Info.CreationGUID == RoughnessScan.StaticCreationGUID )
			{ 
				if ( i_Info != null )
					commandID = i_CommandManager.PartProgramManager.GenerateCommandID ( i_Info ); 
				// The part program manager generates the command ID, using the prefix registered
				// above. The caller supplies the instance GUID.
				commandInstance = new RoughnessScan ( i_InstanceGUID, i_CommandManager, commandID );
			}

			return commandInstance;
		}

		#endregion Methods
	}

}
