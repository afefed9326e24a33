/*
 * Defines a part-program command that, on execution, sends two passthrough strings to the machine
 * controller: first "SCLTMP", then a "WKPPAR" line carrying the coefficient of thermal expansion
 * and the part reference temperature. Its settings live in the base class's keyed data store,
 * seeded in InitializeData and read and written through typed properties; the dialog form edits
 * CTE, material, reference temperature and ID through those properties. After a saved command is
 * loaded, DoAfterDeserialization restores a usable response count and terminator and strips a
 * group of keys. A factory registers the menu entry and builds instances for the matching creation
 * GUID.
 */
using System;
using System.Globalization;
using CytaVik.Toolkit;
using CytaVik.Toolkit.Command;
using CytaVik.Toolkit.Command.CommandData;
using CytaVik.Toolkit.Managers;
using CytaVik.Toolkit.Execution;
using CytaVik.Toolkit.Command.Optional;

namespace AdvancedTemperatureCompensation
{
    public sealed class AdvancedTemperatureCompensation : CytaVik.Toolkit.Command.Command, CytaVik.Toolkit.Command.Optional.IExecute,
                                                          CytaVik.Toolkit.Command.Optional.IDialog, CytaVik.Toolkit.Editors.Templates.ICommandTemplate,
                                                          CytaVik.PCDMIS.IPCDMISSchemaSupported
    {
        /// <summary>
        /// DoCreateCommand compares the creation info against this value, so it is what ties menu
        /// entries to this command type.
        /// </summary>
        public static Guid StaticCreationGUID => new Guid("a7b8294e-546c-496a-b60b-2354e4eeb59a");

        /// <summary>
        /// Created once in the constructor and returned by Dialog, so each showing of the dialog
        /// reuses this one form and its controls.
        /// </summary>
        private readonly AdvancedTemperatureCompensationForm _strategyControl;

        /// <summary>
        /// The properties below cast Get results to fixed types, so any value stored under these
        /// keys must keep the type seeded in InitializeData.
        /// </summary>
        public const string ControllerCommandKey = "CONTROLLER_COMMAND";
        public const string ExpectedResponseTerminatorKey = "EXPECTED_RESPONSE_TERMINATOR";
        public const string ExpectedResponseCountKey = "EXPECTED_RESPONSE_COUNT";
        public const string KeepControllerResponsesKey = "KEEP_CONTROLLER_RESPONSES";
        public const string ControllerResponsesKey = "CONTROLLER_RESPONSES";
        public AdvancedTemperatureCompensation(Guid instanceGuid, ICommandManager commandManager, string id) :
            base(StaticCreationGUID, instanceGuid, commandManager, id)
        {
            this.ID = id;
            _strategyControl = new AdvancedTemperatureCompensationForm(this);
        }

        protected override void InitializeData()
        {
            base.InitializeData();
            this.Add("", ToolkitFactory.GetInstance().CreateIMetaData(ControllerCommandKey));
            this.Add("%", ToolkitFactory.GetInstance().CreateIMetaData(ExpectedResponseTerminatorKey));
            // The seeded literals fix the stored types: the count is an int and 11.3 and 20.0 are
            // doubles, which is what the (int) and (double) unboxing casts in the properties
            // require.
            this.Add(1, ToolkitFactory.GetInstance().CreateIMetaData(ExpectedResponseCountKey));
            this.Add(new SerializableList<string>(), ToolkitFactory.GetInstance().CreateIMetaData(ControllerResponsesKey));
            this.Add("", new ToolkitMetaData("PartMaterial", false, true, false, COORDS.NONE, COORDTYPE.None, false, true, true));
            this.Add(11.3, new ToolkitMetaData("CTEValue", false, true, false, COORDS.NONE, COORDTYPE.None, false, true, true));
            this.Add(20.0, new ToolkitMetaData("PartRefTempValue", false, true, false, COORDS.NONE, COORDTYPE.None, false, true, true));
        }
        public double CTEValue { get => (double)Get("CTEValue"); set => Set("CTEValue", value); }

        public double PartRefTempValue { get => (double)Get("PartRefTempValue"); set => Set("PartRefTempValue", value); }

        /// <summary>
        /// The as-cast yields null instead of throwing when the stored value is not a string.
        /// </summary>
        public string PartMaterial { get => Get("PartMaterial") as string; set => Set("PartMaterial", value); }

        public string ControllerCommand { get => Get(ControllerCommandKey) as string; set => Set(ControllerCommandKey, value); }

        public static string TypeDescriptionStr => StringsTable.ATCDescription;
        public static string MenuName => StringsTable.ATCMenuName;

        public override uint HelpContext => 91030;

        public string ExpectedResponseTerminator { get => Get(ExpectedResponseTerminatorKey) as string; set => Set(ExpectedResponseTerminatorKey, value); }

        public int ExpectedResponseCount { get => (int)Get(ExpectedResponseCountKey); set => Set(ExpectedResponseCountKey, value); }

        public SerializableList<string> ControllerResponses { get => (SerializableList<string>)Get(ControllerResponsesKey); set => Set(ControllerResponsesKey, value); }

      public void DoAfterExecute()
        {
        }

        public void DoBeforeExecute()
        {
        }

        /// <summary>
        /// Returns without sending anything unless the manager supports controller passthrough;
        /// WaitForAllObjectsToExecute is called before the first string is sent.
        /// </summary>
        public void DoExecute(IExecutionManager i_Mgr)
        {
            IExecutePassthruToController iMgr = i_Mgr as IExecutePassthruToController;
            if (iMgr is null)
            {
                return;
            }
            i_Mgr.WaitForAllObjectsToExecute();
            // Both passthrough calls below are handed this same list, and clearing it first leaves
            // only what this execution receives.
            ControllerResponses.Clear();

            bool isInch = CommandManager.PartProgramManager.CurrentSettings.Units == CytaVik.Toolkit.PartProgram.MEASUREMENT_UNITS.UNITS_INCH;
            double ConvertLengthFromInch(double x) => isInch ? x*25.4 : x;
            
            // The stored command string is overwritten on every execution; after DoExecute it
            // holds the WKPPAR line.
            ControllerCommand = "SCLTMP"; 


            iMgr.ExecutePassthruToController(ControllerCommand, ExpectedResponseTerminator, ExpectedResponseCount, true, ControllerResponses);

            // CTEValue is entered in µm·m⁻¹·°C⁻¹, per the dialog label, so scaling by 0.000001
            // gives a ratio per degree: 11.3 becomes 0.0000113, and with a reference of 20.0 the
            // line below reads "WKPPAR ,1.13E-05, 20".
            double CTE = CTEValue * 0.000001;

            // string.Format uses the invariant culture, so the decimal separator of CTE and
            // PartRefTempValue is always a point, whatever the machine's regional settings.
            ControllerCommand = string.Format(CultureInfo.InvariantCulture, "WKPPAR ,{0}, {1}", CTE, PartRefTempValue);
            iMgr.ExecutePassthruToController(ControllerCommand,
            ExpectedResponseTerminator,
                ExpectedResponseCount, true, ControllerResponses);

        }
        /// <summary>
        /// A stored count of 0 becomes 1 and a null or empty terminator becomes "%", matching the
        /// defaults seeded in InitializeData.
        /// </summary>
        public override void DoAfterDeserialization()
        {
            base.DoAfterDeserialization();

            if ((int)Get(ExpectedResponseCountKey) == 0)
            {
                Set(ExpectedResponseCountKey, 1);
            }
            string ResponseTerminatorExisting = Get(ExpectedResponseTerminatorKey) as string;
            if (string.IsNullOrEmpty(ResponseTerminatorExisting))
            {
                Set(ExpectedResponseTerminatorKey, "%");
            }

            // The cleanup runs only when OriginInMachineAln is present; the other five keys are
            // removed along with it, and any exception from Remove is caught so loading carries
            // on.
            if (!Keys.Contains("OriginInMachineAln"))
            {
                return;
            }
            try
            {
                Remove("OriginInMachineAln");
                Remove("XOrigin");
                Remove("YOrigin");
                Remove("ZOrigin");
                Remove("OriginInPartAln");
                Remove("ContinuousTemperatureCompensation");
            }
            catch (Exception)
            {
            }
        }

        public ToolkitForm Dialog => _strategyControl;
        public string Template => "AdvancedTemperatureCompensation.XML";
        public bool IsSchemaSupported(long schema) => schema >= 6300;
    }

    public class AdvancedTemperatureCompensationFactory : BaseCommandFactory
    {
        public const string IconName = "AdvancedTemperatureCompensationIcon";
        public const string ImageName = "DefaultImage";

        protected override void InitializeCreationInfos()
        {
            base.InitializeCreationInfos();
            // One creation info is registered, keyed by StaticCreationGUID and shown as a popup
            // menu entry.
            CytaVik.Toolkit.Command.CreationInfo.ICommandCreationInfo info = new CytaVik.Toolkit.Command.CreationInfo.PCDMIS.NewCommandCreationInfo(AdvancedTemperatureCompensation.StaticCreationGUID,
                AdvancedTemperatureCompensation.TypeDescriptionStr, "ATC", AdvancedTemperatureCompensation.MenuName, IconName, ImageName, CytaVik.Toolkit.Command.CreationInfo.PCDMIS.DescendableCommandTypes.LEAF, "ATC",
                CytaVik.Toolkit.Command.CreationInfo.PCDMIS.ColorTreeSections.CMD_28, CytaVik.Toolkit.Command.CreationInfo.PCDMIS.RuleTreeSections.GENERIC, null, null,
                CytaVik.Toolkit.Command.CreationInfo.PCDMIS.NewCommandCreationInfoType.POPUP_MENU, 91030);
            RegisterCreationInfo(info);
        }

        public override IToolkitCommand DoCreateCommand(CytaVik.Toolkit.Command.CreationInfo.ICommandCreationInfo info, Guid instanceGUID, ICommandManager commandManager)
        {
            // Returning null for any other GUID means the factory builds only this command type.
            if (info.CreationGUID != AdvancedTemperatureCompensation.StaticCreationGUID)
            {
                return null;
            }
            // The part program manager supplies the ID, which the constructor also assigns to the
            // command.
            string newObjectID = commandManager.PartProgramManager.GenerateCommandID(info);
            return new AdvancedTemperatureCompensation(instanceGUID, commandManager, newObjectID);
            
        }
    }
}
