using System;
using System.Linq;
using CytaVik.Toolkit.Command;
using CytaVik.Toolkit.Command.ExtensionMethods;
using CytaVik.Toolkit.Managers.ExtensionMethods;
using CytaVik.Toolkit.Execution;
using CytaVik.Toolkit.Command.Optional;
using CytaVik.Toolkit.Command.CreationInfo;
using CytaVik.Toolkit.Command.CreationInfo.PCDMIS;
using CytaVik.Toolkit.Execution.ExtensionMethods;
using CytaVik.Toolkit.Managers;
using CytaVik.Toolkit.Editors;
using CytaVik.Toolkit.Editors.Templates;
using CytaVik.PCDMIS;
using ExecutionAwait.Properties;

namespace CytaVik.CustomCommands
{
    /// <summary>
    /// This command represents PC-DMIS's EXECUTIONAWAIT command.
    /// </summary>
    public class ExecutionAwait : CytaVik.Toolkit.Command.Command, IExecute, ICommandTemplate, IPCDMISSchemaSupported, IDimInfoNotSupported, IViewerCommand, IProbeTypeSupport
    {
        #region Members
        /// <summary>
        /// Create this command's static GUID.  This __must__ be unique from all other factory GUIDs.
        /// CAUTION: DO NOT change this GUID once your command is distributed to users.
        /// </summary>
        private static readonly System.Guid m_StaticCreationGUID = new System.Guid("6dafad84-6a3a-4d73-8956-bb8c966f373d");
        #endregion //Members
        #region Constructors
        /// <summary>
        /// Create a new command.  The command must be registered by calling the RegisterCommandFactory method in the initialization class.
        /// </summary>
        /// <param name="instanceGuid">The unique instance GUID of this object.</param>
        /// <param name="manager">The command manager that manages this object.</param>
        /// <param name="id">The unique command ID of this object.</param>
        public ExecutionAwait(System.Guid instanceGuid, ICommandManager manager, string id)
            : base(m_StaticCreationGUID, instanceGuid, manager, id)
        {
        }
        #endregion // Constructors
        #region Public Methods
        /// <summary>
        /// Perform actions just prior to serialization.
        /// </summary>
        public override void DoBeforeSerialization()
        {
            // Nothing is added here beyond the base behaviour; extra state to persist would be
            // prepared after this call.
            base.DoBeforeSerialization();
        }
        /// <summary>
        /// Perform any actions just after deserialization.
        /// </summary>
        public override void DoAfterDeserialization()
        {
            // The base call must run first so the stored values are loaded before TypeDescription
            // is read below.
            base.DoAfterDeserialization();

            //This only needs to be done if the dictionary entry version has changed, otherwise it is already set during command creation
            string _typeDescriptionValue = Get("TypeDescription") as string;
            // Only an empty string is replaced; a null (missing entry) or any non-empty text is
            // left as loaded, so a description saved by the user survives reloading.
            if (_typeDescriptionValue != null && _typeDescriptionValue.Length == 0)
                Set("TypeDescription", "ExecutionAwait");
        }
        #endregion // Public Methods
        #region Protected Methods
        /// <summary>
        /// Called during construction to initialize the command to its default values. Any parameters
        /// are already added.
        /// </summary>
        protected override void InitializeData()
        {
            // The base call runs first because it sets its own TypeDescription, which the next
            // line overwrites.
            base.InitializeData();
            //Overwrite the type description set by the base call
            Set("TypeDescription", "ExecutionAwait");
        }
        #endregion // Protected Methods
        #region Public Static Properties
        /// <summary>
        /// This GUID is used as the unique index for locating the associated
        /// creation infos for commands of this class type.
        /// </summary>
        public static System.Guid StaticCreationGUID
        {
            get
            {
                // Returns the fixed creation GUID, which the factory compares against to decide
                // whether it should build this command.
                return m_StaticCreationGUID;
            }
        }
        /// <summary>
        /// This retrieves the resource string that contains the description of this command.
        /// It is the string you see in the command status bar in PC-DMIS.
        /// </summary>
        public static string TypeDescriptionStr
        {
            get
            {
                // Read from the resource file so the text can be localised without a code change.
                return global::ExecutionAwait.Properties.Resources.CommandDescription;
            }
        }
        /// <summary>
        /// This retrieves the resource string that contains the menu name of this command.
        /// </summary>
        public static string MenuName
        {
            get
            {
                // Read from the resource file, as with the description, so the menu text follows
                // the resource language.
                return global::ExecutionAwait.Properties.Resources.CommandMenuName;
            }
        }
        /// <summary>
        /// This retrieves the PC-DMIS command "MajorWord" for this command.
        /// </summary>
        public static string MajorWord
        {
            get
            {
                // This keyword identifies the command in the routine text; changing it would leave
                // routines saved with the old keyword unmatched.
                return "EXECUTIONAWAIT";
            }
        }
        #endregion // Public Static Properties
        #region ICommandTemplate Interface Implementation
        /// <summary>
        /// Gets the name of the command template that is associated with this command.
        /// This is how the toolkit knows which template to use when editing this command.
        /// </summary>
        public string Template
        {
            // The file name must match the template shipped with the command, or the editor cannot
            // find a layout for it.
            get { return "ExecutionAwait.xml"; }
        }
        #endregion // ICommandTemplate Interface Implementation


        #region IExecute Interface Implementation
        /// <summary>
        /// Called to perform actions just prior to execution of this command.
        /// </summary>
        public void DoBeforeExecute()
        {
        }
        /// <summary>
        /// Perform this command during a call to execute.
        /// </summary>
        /// <param name="i_Mgr">The manager that is executing this command.</param>
        public void DoExecute(IExecutionManager i_Mgr)
        {
            // Blocks until every object queued before this command has executed; this wait is the
            // whole purpose of the command, so before- and after-execute hooks stay empty.
            i_Mgr.WaitForAllObjectsToExecute();
        }
        /// <summary>
        /// Called to perform actions just after execution of this command.
        /// </summary>
        public void DoAfterExecute()
        {
        }
        #endregion // IExecute Interface Implementation

        #region IPCDMISSchemaSupported Interface Implementation
        /// <summary>
        /// Called to see if this command supports a given schema. 
        /// If the command does not support a particular schema then
        /// it will not be placed in the editor for evaluation or saved
        /// to PC-DMIS for that schema.
        /// </summary>
        /// <param name="schema">Current schema</param>
        /// <returns>Returns true if this command can be saved while using
        ///           this schema.</returns>
        bool IPCDMISSchemaSupported.IsSchemaSupported(long schema)
        {
            // Schemas below 7500 return false, so the command is neither shown in the editor nor
            // saved for them.
            return schema >= 7500;
        }
        #endregion // IPCDMISSchemaSupported Interface Implementation
        #region IProbeTypeSupport Interface Implementation
        /// <summary>
        /// Retrieves the definition of the supported probe types for this command.  For example:
        /// the command can support all probe types, or only laser.
        /// </summary>
        public int SupportedProbeTypes { get { return PCDMISProbeTypes.PT_ALL; } }
        #endregion // IProbeTypeSupport Interface Implementation
    }
}
