using System;
using CytaVik.Toolkit.Managers;
using CytaVik.Toolkit.Version.ExtensionMethods;
using CytaVik.Toolkit.Command;
using CytaVik.Toolkit.Command.CreationInfo;
using CytaVik.Toolkit.Command.CreationInfo.PCDMIS;

namespace CytaVik.CustomCommands
{
    /// <summary>
    /// Factory class for the ExecutionAwait Command(s). If there are multiple commands in a single library, then there MUST BE a separate Factory class for each command.
    /// </summary>
    public class ExecutionAwaitFactory : BaseCommandFactory
    {
        #region Constructors
        /// <summary>
        /// Constructor
        /// </summary>
        public ExecutionAwaitFactory()
        {
        }
        #endregion
        /// <summary>
        /// Initializes the CreationInfo object that defines the command and its icons. 
        /// </summary>
        protected override void InitializeCreationInfos()
        {
            // The icon strings are resource names and must match the bitmaps in the resources; the
            // empty string means the description is plain text, not a resource GUID.
            ICommandCreationInfo _creationInfo = new NewCommandCreationInfo(
                ExecutionAwait.StaticCreationGUID, //Creation GUID
                ExecutionAwait.TypeDescriptionStr, //type description 
                "", //type description resource GUID name if "type_description" is a resource GUID
                ExecutionAwait.MenuName, //menu name
                "ExecutionAwaitIcon", //small icon bitmap (shown on PC-DMIS toolbars)
                "ExecutionAwaitImage", //large icon bitmap (shown in command wizard dialogs and on images)
                DescendableCommandTypes.e_DescendableType_None, //command/rule/color tree descendant types
                ExecutionAwait.MajorWord, //major word
                ColorTreeSections.e_ColorTreeSection_General, //structure editor color tree page
                RuleTreeSections.e_RuleTreeSection_General); //structure editor rule tree page

            //You must add this command creation information to the list maintained by the BaseCommandFactory.
            RegisterCreationInfo(_creationInfo);
        }

        /// <summary>
        /// Creates instances of commands defined in the CreationInfos method above.
        /// Note that despite the fact we don't need the manager during the creation of the command
        ///  we need to pass it to the execution wrapper which may require the manager so there is no
        /// real way around including it as a parameter.
        /// <param name="i_Info">The command that describes the unique type of command to create.</param>
        /// <param name="i_instanceGUID">The unique instance GUID of the command to create.</param>
        /// <param name="i_CommandManager">The manager that handles creating Commands.</param>
        /// </summary>
        public override IToolkitCommand DoCreateCommand(ICommandCreationInfo i_Info, System.Guid i_InstanceGUID, ICommandManager i_CommandManager)
        {
            IToolkitCommand _command = null;
            string _commandID = string.Empty;

            // Any other creation GUID yields null, so this factory builds only ExecutionAwait
            // commands.
            if(i_Info.CreationGUID == ExecutionAwait.StaticCreationGUID)
            {
                // i_Info has already been dereferenced on the line above, so this check never
                // guards that access; a null i_Info fails there first.
                if(i_Info != null)
                    _commandID = i_CommandManager.PartProgramManager.GenerateCommandID(i_Info);
                // If no ID was generated, the command is built with an empty ID.
                _command = new ExecutionAwait(i_InstanceGUID, i_CommandManager, _commandID);
            }
            return _command;
        }
    }
}
