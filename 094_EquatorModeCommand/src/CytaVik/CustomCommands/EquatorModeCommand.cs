using System;
using System.Collections.Generic;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Documents;
using CytaVik.CustomCommands;
using CytaVik.Toolkit;
using CytaVik.Toolkit.Command;
using CytaVik.Toolkit.Command.CommandData;
using CytaVik.Toolkit.Command.CreationInfo;
using CytaVik.Toolkit.Command.CreationInfo.PCDMIS;
using CytaVik.Toolkit.Command.Optional;
using CytaVik.Toolkit.Command.Serializer.Implementation;
using CytaVik.Toolkit.Command.Serializer.Implementation.Dependency;
using CytaVik.Toolkit.Editors;
using CytaVik.Toolkit.Editors.Templates;
using CytaVik.Toolkit.Execution;
using CytaVik.Toolkit.Extensions;
using CytaVik.Toolkit.Managers;
using CytaVik.Toolkit.PartProgram;
using CytaVik.PCDMIS;
using EquatorModeCommand.Views.MainView;

namespace CytaVik.CustomCommands
{
   /// <summary>
   /// Custom command that switches the Equator between master, measure and end mode.
   /// 
   /// On execution it sends the matching Equator custom commands to PCDMIS
   /// and waits for all commands to finish.
   /// </summary>
   public class EquatorModeCommand : Command,IExecute , IWPFDialog , ICommandTemplate, IViewerCommand, ICommandDialogUsesCannoli, IPCDMISSchemaSupported, IDimInfoNotSupported
   {
      private WPFToolkitForm dialog;

      // Custom commands 
      private const int REN_EQU_CUSTOM_CMD_BASE = 300;
      /// <summary>
      /// The command codes are consecutive offsets from the base, so REN_EQU_START_MASTER is 300
      /// and REN_EQU_RESET_ALL is 307; changing the base shifts every code sent.
      /// </summary>
      private const int REN_EQU_START_MASTER = REN_EQU_CUSTOM_CMD_BASE; /// Set EQUATOR to Master Mode
      private const int REN_EQU_START_MASTER_WITH_CSY = REN_EQU_CUSTOM_CMD_BASE + 1; /// Set EQUATOR to Master Mode with Coordinate System
      private const int REN_EQU_LOAD_MASTER = REN_EQU_CUSTOM_CMD_BASE + 2; /// Set EQUATOR to Master Mode and load master
      private const int REN_EQU_LOAD_MASTER_WITH_CAL = REN_EQU_CUSTOM_CMD_BASE + 3; /// Set EQUATOR to Master Mode, load master, and read calibration data
      private const int REN_EQU_START_MEASURE = REN_EQU_CUSTOM_CMD_BASE + 4; /// Set EQUATOR to Measure Mode
      private const int REN_EQU_ACTION_END = REN_EQU_CUSTOM_CMD_BASE + 5; /// Set EQUATOR to END mode
      private const int REN_EQU_LOAD_CAL = REN_EQU_CUSTOM_CMD_BASE + 6; /// Seta Equator's  calibration
      private const int REN_EQU_RESET_ALL = REN_EQU_CUSTOM_CMD_BASE + 7; /// Rest Equator all setting

      public EquatorModeCommand(Guid instanceGuid, ICommandManager manager, string id)
          :
          base(m_StaticCreationGUID, instanceGuid, manager, id)
      {
         // The dialog is built once per command instance and reused; closing only hides it, so
         // this view model lives as long as the command.
         dialog = new MainView(new MainViewModel(this));
      }

      public override void DoBeforeSerialization()
      {
         base.DoBeforeSerialization();
      }

      public override void DoAfterDeserialization()
      {
         base.DoAfterDeserialization();
         
         // Only an empty description is replaced; a null or non-string value is left as it is.
         string s = this.Get("TypeDescription") as string;
         if ((s != null) && (s.Length == 0))
         {
            this.Set("TypeDescription", "EquatorModeCommand");
         }
      }

      protected override void InitializeData()
      {
         base.InitializeData();
         // Initialize all data and properties if needed
         this.Set("TypeDescription", "EquatorModeCommand");

         initializeEquatorModeToggle();
      }

      private void initializeEquatorModeToggle()
      {
         // List of Equator mode to toogle between 
         List<string> Options = new List<string>() { global::EquatorModeCommand.Properties.Resources.ModeMaster, global::EquatorModeCommand.Properties.Resources.ModeMeasure, global::EquatorModeCommand.Properties.Resources.ModeEnd };
         // The option order must match EquatorModeEnum (Master, Measure, End), because the
         // selected index is cast to and from that enum; index 0 makes Master the default.
         Toggle newEquatorModeToggle = new Toggle(Options,0);
         // The toggle is stored under EquatorModeToggleKey, which the EquatorModeToggle property
         // reads back; renaming the key breaks reading saved part programs.
         base.Add(newEquatorModeToggle, ToolkitFactory.GetInstance().CreateIMetaData(EquatorModeToggleKey,false,true,false,COORDS.NA, COORDTYPE.NA, false, false));
      }


      #region Properties

      /// <summary>
      /// Every command must have unique creation GUID its GUID must be the same as the one in the Configuation/Commands.xml.
      /// 
      /// </summary>
      public static Guid StaticCreationGUID
      {
         get { return m_StaticCreationGUID; }
      }

      /// <summary>
      /// a nice description or name for the this type of command
      /// </summary>
      public static string TypeDescriptionStr { get { return global::EquatorModeCommand.Properties.Resources.EquatorModeCommandDescription; } }

      /// <summary>
      /// The prefix string for identifying an instance of this command when it is placed in the CNC code schedule.
      /// </summary>
      public static string IDPrefixStr { get { return ""; } }

      /// <summary>
      /// The menu entry to add this into the custom command menu
      /// </summary>
      public static string MenuName { get { return global::EquatorModeCommand.Properties.Resources.EquatorModeCommandManuName; } }

      public Toggle EquatorModeToggle
      {
         // Returns null if no toggle was stored under the key, and DoExecute and the view model
         // then fail on SelectedIndex.
         get { return this.Get(EquatorModeToggleKey) as Toggle; }
         set{ this.Set(EquatorModeToggleKey, value); }
      }

      #endregion Properties

      #region interface properties

      /// <summary>
      /// Null when the execution manager does not support custom commands with parameters;
      /// DoExecute checks this before sending anything.
      /// </summary>
      private IExecuteCustomCommandWithParameters ExecuteCustomCommandMgr { get { return this.CommandManager.PartProgramManager.ExecutionManager as IExecuteCustomCommandWithParameters; } }
      public WPFToolkitForm Dialog {get {return this.dialog;}}
      public string Template { get { return "EquatorModeCommand.xml"; } }
      #endregion interface properties

      #region interface methods

      void IExecute. DoAfterExecute()
        {
            // called after normal execution
        }

      void IExecute.DoBeforeExecute()
        {
            // called before normal execution
        }

      // Start Equator as Master static references
      private void startMasterMode()
        {
            // Every Equator code here is sent with empty integer and double lists.
            List<int> listOfIntegers = new List<int>();
            List<double> listOfDoubles = new List<double>();

            // Reset Equator all first so Equator will not keeping things before.
            ExecuteCustomCommandMgr.ExecuteCustomCommandWithParameters(REN_EQU_RESET_ALL, listOfIntegers, listOfDoubles, null);
            sendDebugMessage($"{nameof(EquatorModeCommand)}: Send master commad 'REN_EQU_RESET_ALL'");

            // Now, put Equator in master mode
            ExecuteCustomCommandMgr.ExecuteCustomCommandWithParameters(REN_EQU_START_MASTER_WITH_CSY, listOfIntegers, listOfDoubles, null);
            sendDebugMessage($"{nameof(EquatorModeCommand)}: Send commad 'REN_EQU_START_MASTER_WITH_CSY'");
        }

        // Start Equator as measure with master static references
        private void startMeasureMode()
        {
            List<int> listOfIntegers = new List<int>();
            List<double> listOfDoubles = new List<double>();
            
            // Reset Equator all first to prevent things sent before be kept.
            ExecuteCustomCommandMgr.ExecuteCustomCommandWithParameters(REN_EQU_RESET_ALL, listOfIntegers, listOfDoubles, null);
            sendDebugMessage($"{nameof(EquatorModeCommand)}: Send measure commad 'REN_EQU_RESET_ALL'");

            // Now, put the Equator in measure mode and load the master
            ExecuteCustomCommandMgr.ExecuteCustomCommandWithParameters(REN_EQU_LOAD_MASTER_WITH_CAL, listOfIntegers, listOfDoubles, null);
            sendDebugMessage($"{nameof(EquatorModeCommand)}: Send commad 'REN_EQU_LOAD_MASTER_WITH_CAL'");
            ExecuteCustomCommandMgr.ExecuteCustomCommandWithParameters(REN_EQU_START_MEASURE, listOfIntegers, listOfDoubles, null);
            sendDebugMessage($"{nameof(EquatorModeCommand)}: Send commad 'REN_EQU_START_MEASURE'");
        }

      // End Equator right now
      private void endMode()
        {
            List<int> listOfIntegers = new List<int>();
            List<double> listOfDoubles = new List<double>();

            ExecuteCustomCommandMgr.ExecuteCustomCommandWithParameters(REN_EQU_ACTION_END, listOfIntegers, listOfDoubles, null);
            sendDebugMessage($"{nameof(EquatorModeCommand)}: Send commad 'REN_EQU_ACTION_END'");
        }

      /// <summary>
      /// Execution steps: check for a usable manager, wait for earlier commands, send the mode's
      /// codes, then wait again.
      /// </summary>
      void IExecute.DoExecute(IExecutionManager i_Mgr)
        {
            // With no usable manager the command does nothing except post a debug message.
            if( ExecuteCustomCommandMgr == null )
            {
                sendDebugMessage($"{nameof(EquatorModeCommand)}: Execution manager is null.");
                
                return;
            }
            // Wait for all commands before to execute
            i_Mgr.WaitForAllObjectsToExecute();

            // An index outside the enum's three values matches no case, and nothing is sent.
            switch(this.EquatorModeToggle.SelectedIndex)
            {
                case (int)EquatorModeEnum.Master:
                    startMasterMode();
                    break;
                case (int)EquatorModeEnum.Measure:
                    startMeasureMode();
                    break;
                case (int)EquatorModeEnum.End:
                    endMode();
                    break;
            }

            // Make sure command are done before let PCDMIS to excute next commad
            i_Mgr.WaitForAllObjectsToExecute();
        }
      #endregion

      /// <summary>
      /// Only schemas from 7500 upward accept this command.
      /// </summary>
      bool IPCDMISSchemaSupported.IsSchemaSupported(long schema) { return schema >= 7500; }
      
      #region Private methods

      /// <summary>
      /// If this custom command is in edit mode 
      /// then return true otherwise false.
      /// </summary>
      /// <returns></returns>
      public bool isInEditMode()
      {
         bool isEdit = false;
         // The callback sets the flag on the first command it is given and returns false; isEdit
         // is true only if at least one command precedes this one.
         CommandManager.PartProgramManager.FindCommandBefore(delegate(IToolkitCommand cmd)
         {
            isEdit = true;
            return false;
         }, this);
         return (isEdit);
      }

      // Helper function to send out debug messages on execution
      private void sendDebugMessage(string message)
      {
         // Without current settings the message is dropped, so debug output never throws.
         if (CommandManager?.PartProgramManager?.CurrentSettings == null)
         {
            return;
         }

         CommandManager.PartProgramManager.CurrentSettings.DebugMessage = message;
      }
      #endregion Private methods


      // Creation GUID for this command factory
      private static Guid m_StaticCreationGUID = new Guid("b3eee4c6-6498-493a-88af-028a207e239e");
      public const string EquatorModeToggleKey = "EquatorModeToggle";
      
   }

   #region Command Factory

   /// <summary>
   /// When loading the extension manifest (See ExtensionLoader.xml) extensions are searched
   /// for creation info factory objects. The creation info factory objects are responsible 
   /// for creating the creation info objects. The creation info object has the command
   /// creation GUID, type name, etc. and it is registered with the pcdlrn.exe toolkit. At runtime
   /// when a command is desired either by a menu, toolbar or keyboard click then the toolkit
   /// will look through the registered creation info and find the one being requested.
   /// Then it will fetch the factory object that was responsible for making the creation info
   /// and call its DoCreateCommand function with the creation info as an input. 
   /// </summary>
   public class EquatorModeCommandFactory : BaseCommandFactory
   {
      public const string IconName = "EquatorModeCommandIcon";
      public const string ImageName = "EquatorModeCommandImage";

      public EquatorModeCommandFactory()
      {
      }

      protected override void InitializeCreationInfos()
      {
         ICommandCreationInfo info = new NewCommandCreationInfo(
             EquatorModeCommand.StaticCreationGUID,
             EquatorModeCommand.TypeDescriptionStr,
             EquatorModeCommand.IDPrefixStr,
             EquatorModeCommand.MenuName,
             IconName,
             ImageName,
             DescendableCommandTypes.Inspection,
             "EquatorModeCommand", // Must match the key for any serialized commands...
             ColorTreeSections.Custom1, 
             (RuleTreeSections.Custom1 | RuleTreeSections.Custom2 | RuleTreeSections.Custom3 | RuleTreeSections.Custom4)
             );
         // Without registration the toolkit never learns about this command and never calls
         // DoCreateCommand for it.
         RegisterCreationInfo(info); // REQUIRED
      }

        public override IToolkitCommand DoCreateCommand(ICommandCreationInfo i_Info, Guid i_InstanceGUID, ICommandManager i_CommandManager)
        {
            IToolkitCommand newCommand = null;

            // Any other creation GUID yields null.
            if (i_Info.CreationGUID == EquatorModeCommand.StaticCreationGUID)
                newCommand = new EquatorModeCommand(i_InstanceGUID, i_CommandManager, "");

            return (newCommand);
        }
    }

#endregion Command Factory

}
