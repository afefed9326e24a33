/*
 * Evaluates surface roughness for a measurement-program command, using a roughness scan that
 * appears earlier in the program. It reports the results as dimension values, a dialog plot, an
 * optional PDF report and an optional profile file. Every setting is a keyed command-data entry
 * created in InitializeData and read or written through a typed property. On execution, and when
 * the part program is opened, calculateProfile finds the referenced scan by ID, pre-filters its
 * measured values and builds filter parameters. It then runs the ISO 4287 and ISO 13565
 * evaluations and copies the results into the parallel dimension lists and the dialog. After
 * execution the internal dimension command is rebuilt and the selected files are exported.
 * Serialization removes the internal commands first and rebuilds them afterward.
 */
using System;
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.IO;
using System.Linq;
using System.Windows;
using System.Windows.Media;

using CLRRoughnessClassLibrary;

using InteractiveDataDisplay.WPF;

using RoughnessClassLibrary;
using RoughnessClassLibrary.Evaluation;

using RoughnessEvaluation.Models;
using RoughnessEvaluation.Views.MainView;

using RougnnessEvaluation.Models;
using RougnnessEvaluation.Properties;
using RougnnessEvaluation.Report;

using CytaVik.CustomCommands;
using CytaVik.Customcommands;
using CytaVik.PCDMIS;
using CytaVik.Toolkit;
using CytaVik.Toolkit.Command;
using CytaVik.Toolkit.Command.CommandData;
using CytaVik.Toolkit.Command.Optional;
using CytaVik.Toolkit.Editors;
using CytaVik.Toolkit.Editors.Templates;
using CytaVik.Toolkit.Execution;
using CytaVik.Toolkit.Managers;
using CytaVik.Toolkit.PartProgram;

using Enums = RougnnessEvaluation.Models.Enums;
using Path = System.IO.Path;

namespace CytaVik.CustomCommands
{
   /// <summary>
   /// The command's state lives in the base class's keyed data store rather than in fields. The
   /// value getters below unbox with direct casts such as (double) or (int), so each entry must
   /// hold exactly the type added in InitializeData. An int stored under a double key would make
   /// the getter throw InvalidCastException.
   /// </summary>
   public class RoughnessEvaluation : CytaVik.Toolkit.Command.Command, IExecute, IWPFDialog, ICommandTemplate, IViewerCommand,
      ICommandDialogUsesCannoli, IPCDMISSchemaSupported, IProbeTypeSupport, ISaveStats, IReferenceIdSupport, INoMotion,
      IPCDMISPartProgramCompatibility, IEditTemplate, IEmptyRuleInReporting
   {
      /// <summary>
      /// The same window instance as viewModel.MainWindow, assigned in the constructor and exposed
      /// through Dialog. OnCommandDataChanged checks its IsActive flag to ignore edits made while
      /// the dialog is open.
      /// </summary>
      private WPFToolkitForm m_Dialog;
      /// <summary>
      /// Backing list for CommandsContainer, created on first access. The entry at index 0 is the
      /// internal dimension command that OnCommandDataChanged and updateInternalDimensionId write
      /// to.
      /// </summary>
      private List<IToolkitCommand> m_CmdsContainer;
      /// <summary>
      /// Created in the constructor with this command. calculateProfile hands it both result sets
      /// and asks it to render the plot bitmap.
      /// </summary>
      private MainViewModel viewModel;
      /// <summary>
      /// Holds the ISO 4287 and ISO 13565 results of the most recent calculateProfile run.
      /// exportPdfFile and exportProfileFile read these stored results and do not recalculate them,
      /// so an export reflects the last successful calculation.
      /// </summary>
      private ProfileResults profileResults;
      /// <summary>
      /// Filled by the evaluation manager during calculateProfile from the ISO 4287 results.
      /// </summary>
      private DimsHaveAdditionalParams dimsHaveAdditionalParams;

      /// <summary>
      /// Each constant is the key of one command-data entry added in InitializeData and read
      /// through the property of matching purpose. OnCommandDataChanged compares incoming keys with
      /// the upper-cased form of several of these, so the comparison depends on the key text and
      /// not on the constant name.
      /// </summary>
      public const string ReferenceNameKey = "ReferenceName";
      public const string LambdaCKey = "LambdaC";
      public const string LambdaSKey = "LambdaS";
      public const string LambdaFKey = "LambdaF";
      public const string LnKey = "Ln";
      public const string LtKey = "Lt";
      public const string PreTravelKey = "PreTravel";
      public const string NumberOfSectionsKey = "NumberOfSections";
      public const string SetNumberOfRSectionsToWKey = "SetNumberOfRSectionsToW";
      public const string LambdaFGaussFilterKey = "LambdaFGaussFilter";
      /// <summary>
      /// The stored key text is "ISO4287LambdaGaussFilter", which differs in form from the constant
      /// name. All access goes through the constant, so the text itself is what identifies the
      /// entry.
      /// </summary>
      public const string Iso4287LambdaCGaussFilterKey = "ISO4287LambdaGaussFilter";
      public const string Iso13565LambdaCGaussFilterKey = "ISO13565LambdaCGaussFilter";
      public const string DimensionNamesKey = "DimensionNames";
      public const string DimensionActualValuesKey = "DimensionActualValues";
      public const string DimensionNominalValuesKey = "DimensionNominalValues";
      public const string DimensionUTolValuesKey = "DimensionUTolValues";
      public const string DimensionLTolValuesKey = "DimensionLTolValues";
      public const string DimensionsNeedReportKey = "DimensionsNeedReport";
      public const string DimensionNamesDisplayedKey = "DimensionNamesDisplayed";
      public const string PolynomialDegreeKey = "PolynomialDegree";
      public const string LambdaFSwitchKey = "LambdaFSwitch";
      public const string LambdaSSwitchKey = "LambdaSSwitch";
      public const string LambdaSGaussFilterKey = "LambdaSGaussFilter";
      public const string IsResultRequiredKey = "IsResultRequired";
      public const string IsDProfileRequiredKey = "IsDProfileRequired";
      public const string IsPProfileRequiredKey = "IsPProfileRequired";
      public const string IsRProfile4287RequiredKey = "IsRProfile4287Required";
      public const string IsRProfile13565RequiredKey = "IsRProfile13565Required";
      public const string IsWProfile4287RequiredKey = "IsWProfile4287Required";
      public const string IsWProfile13565RequiredKey = "IsWProfile13565Required";
      /// <summary>
      /// Stored under "DimensionsOutput". The toggle's index is mirrored to the internal command's
      /// REPORT_DIMENSION field and also decides the report output type in
      /// CreateInternalDimensions.
      /// </summary>
      public const string DimensionsOutputTypeKey = "DimensionsOutput";
      public const string IsParameterCustomizedKey = "IsParameterCustomized";
      public const string PostTravelDistanceKey = "PostTravelDistance";
      public const string ProfilesNeedBeDisplayedKey = "ProfilesNeedBeDisplayed";
      public const string PlotOutputKey = "PlotOutput";
      public const string DimensionUnitsKey = "DimensionUnits";
      public const string PointDistanceKey = "PointDistance";
      /// <summary>
      /// Stored under "LabelHeaderOutput" and read through ReportHeader, whose index is mirrored to
      /// the internal command's SHOW_HEADINGS field.
      /// </summary>
      public const string LabelHeaderKey = "LabelHeaderOutput";
      public const string PdfReportToggleKey = "PdfReport";
      public const string ProfileFileTypeToggleKey = "ProfileFileType";
      public const string ExportFolderKey = "ExportFolder";
      public const string RmrCuttingDepthKey = "RmrCuttingDepth";
      public const string RmrCuttingDepthUnitKey = "RmrCuttingDepthUnit";
      public const string RmrRefMaterialRatioKey = "RmrRefMaterialRatio";
      public const string RdcMaterialRatio1Key = "RdcMaterialRatio1";
      public const string RdcMaterialRatio2Key = "RdcMaterialRatio2";
      public const string WmrCuttingDepthKey = "WmrCuttingDepth";
      public const string WmrCuttingDepthUnitKey = "WmrCuttingDepthUnit";
      public const string WmrRefMaterialRatioKey = "WmrRefMaterialRatio";
      public const string WdcMaterialRatio1Key = "WdcMaterialRatio1";
      public const string WdcMaterialRatio2Key = "WdcMaterialRatio2";
      public const string PmrCuttingDepthKey = "PmrCuttingDepth";
      public const string PmrCuttingDepthUnitKey = "PmrCuttingDepthUnit";
      public const string PmrRefMaterialRatioKey = "PmrRefMaterialRatio";
      public const string PdcMaterialRatio1Key = "PdcMaterialRatio1";
      public const string PdcMaterialRatio2Key = "PdcMaterialRatio2";

      /// <summary>
      /// A reusable buffer filled by findRoughnessScansBack. It is cleared on every call and that
      /// same instance is returned, so a later call replaces the contents of a list a caller may
      /// still be holding.
      /// </summary>
      private readonly List<IToolkitCommand> roughnessScans = new List<IToolkitCommand>();

      /// <summary>
      /// Initializes a new instance of the <see cref="RoughnessEvaluation"/> class.
      /// </summary>
      /// <param name="instanceGuid">The instance GUID.</param>
      /// <param name="manager">The manager.</param>
      /// <param name="id">The identifier.</param>
      public RoughnessEvaluation(Guid instanceGuid, ICommandManager manager, string id)
         : base(m_StaticCreationGUID, instanceGuid, manager, id)
      {
         // The data paths stay null when there are no current settings, and the export folder
         // default is then left empty.
         if (((IToolkitManager)manager).PartProgramManager.CurrentSettings != null)
         {
            // With current settings present, product data lives in a "Roughness" subfolder of both
            // the visible and the hidden system data paths. Without settings, all three paths stay
            // null.
            ProductVisibleDataPath = Path.Combine(
                          ((IToolkitManager)manager).PartProgramManager.CurrentSettings.SystemVisibleDataPath
                          , "Roughness");
            ProducHiddenDataPath = Path.Combine(
                          ((IToolkitManager)manager).PartProgramManager.CurrentSettings.SystemHiddenDataPath
                          , "Roughness");
            // The hidden system path is also kept without the "Roughness" suffix.
            SystemHiddenDataPath = ((IToolkitManager)manager).PartProgramManager.CurrentSettings.SystemHiddenDataPath;
         }
         // The export default becomes "<visible data path>\Roughness\Exported Files". When no
         // visible path is known, ExportFolder keeps whatever value the data store already holds.
         if (ProductVisibleDataPath != null)
         {
            ExportFolder = Path.Combine(ProductVisibleDataPath, "Exported Files");
         }
         // The view model and the window reference each other. The view model receives this
         // command, and the window is built from the view model and then stored back on it.
         viewModel = new MainViewModel(this);
         viewModel.MainWindow = new MainView(viewModel);
         m_Dialog = viewModel.MainWindow;
         // Subscribes to data changes so that edits to the reference, ID, header, output or plot
         // settings are copied into the internal dimension command.
         Listener.Add(OnCommandDataChanged);
         // Both result holders start empty. Exports that run before any calculation use these
         // empty containers.
         profileResults = new ProfileResults();
         dimsHaveAdditionalParams = new DimsHaveAdditionalParams();
      }

      /// <summary>
      /// Internal dimension commands are cleared before the base class serializes.
      /// DoAfterSerialization rebuilds them, so the two calls are expected to come as a pair.
      /// </summary>
      public override void DoBeforeSerialization()
      {
         ClearAllInternalCommands();
         base.DoBeforeSerialization();
      }

      public override void DoAfterSerialization()
      {
         // The internal commands are recreated before the base post-serialization step runs.
         CreateInternalCommands();

         base.DoAfterSerialization();
      }

      #region Internal Command Creation

      /// <summary>
      /// Rebuilds the internal dimension commands from scratch. It empties the local container and
      /// removes existing internal commands, then creates a new list with no linkage command. It is
      /// called after serialization, after deserialization and after execution, so the internal
      /// command always reflects the current output settings.
      /// </summary>
      internal void CreateInternalCommands()
      {
         CommandsContainer.Clear();
         ClearAllInternalCommands();
         var commandsList = CreateInternalDimensions(null);
         if (commandsList.Count > 0)
         {
            CommandsContainer.AddRange(commandsList);
         }
      }

      /// <summary>
      /// Renames the first internal command to the new command ID. It relies on the container being
      /// non-empty, which OnCommandDataChanged checks before calling it. The old ID is read before
      /// Set overwrites it, so the rename helper receives both the old and the new value.
      /// </summary>
      private void updateInternalDimensionId(string id)
      {
         var oldId = CommandsContainer[0].Get("ID") as string;
         CommandsContainer[0].Set("ID", id);
         var RoughDimension = new RoughnessDimension(this);
         RoughDimension.renameInternalDimension(oldId, id);
      }

      /// <summary>
      /// Builds the internal dimension command list for this command's ID and hands it to the
      /// command manager for linking. The report output type comes from the dimension output
      /// toggle, but may be overridden by the plot toggle as described below.
      /// </summary>
      private List<IToolkitCommand> CreateInternalDimensions(IToolkitCommand pcdmisLinkage)
      {
         IPCDMISDimensionHelper RoughDimension = new RoughnessDimension(this);
         RoughDimension.DimensionID = ID;
         var reportOutputToggle = DimensionsOutputType.SelectedIndex;
         // Toggle indexes are 0 Stats, 1 Report, 2 Both and 3 None. When the output is Stats or
         // None and the plot goes to the report (plot index 1), the output type is forced to
         // Report. For example, output None with plot Report gives 1, while output Both stays 2.
         if (reportOutputToggle == 3 || reportOutputToggle == 0)
         {
            if (PlotOutput.SelectedIndex == 1)
            {
               reportOutputToggle = 1;
            }
         }

         RoughDimension.ReportOutputType = reportOutputToggle;
         var commandsList = RoughDimension.CreateNewPCDMISDimensionList();
         // The linkage passed in may be null, which is the case for every call from
         // CreateInternalCommands.
         CommandManager.LinkCommandList(pcdmisLinkage, commandsList);

         // The new commands are initialized only after they have been linked.
         RoughDimension.InitializeDimension(commandsList);

         return commandsList;
      }

      #endregion

      #region Serialization Methods

      /// <summary>
      /// Perform any additional post deserialization processing...
      /// iow it wasn't worth storing
      /// </summary>
      public override void DoAfterDeserialization()
      {
         // An empty type description is reset to the command name. A null description is left as
         // it is, because the check needs a non-null string of length 0.
         base.DoAfterDeserialization();
         var commandDescription = Get("TypeDescription") as string;
         if (commandDescription != null && 0 == commandDescription.Length)
         {
            Set("TypeDescription", "RoughnessEvaluation");
         }
         // Deserialization does not restore the internal commands; they are rebuilt here from the
         // loaded settings.
         CreateInternalCommands();
      }

      #endregion
      #region Private void InitializeData-helper functions

      /// <summary>
      /// Index meanings: 0 none, 1 ISO 4287, 2 ISO 13565, 3 ISO 4287 with Rmr. getExportFileName,
      /// exportPdfFile and createSectionLinesForPdfReporter all branch on these numbers. The
      /// default of 0 means no PDF is written.
      /// </summary>
      private void initializePdfReportToggle()
      {
         var pdfReportList = new List<string> { RougnnessEvaluation.Properties.Resources.pdfReportNone, "ISO 4287", "ISO 13565", "ISO 4287 with Rmr" };
         Add(new Toggle(pdfReportList, 0), ToolkitFactory.GetInstance().CreateIMetaData(PdfReportToggleKey));
      }

      /// <summary>
      /// Index 0 disables profile export. exportFiles maps index 1 to a text file and any other
      /// non-zero index to a raw file. The index is also cast directly to
      /// Enums.ExportProfileFormatEnum, so the list order has to line up with that enum's values.
      /// </summary>
      private void initializeProfileFileTypeToggle()
      {
         var exportedProfileFileType = new List<string> { "NONE", "TEXT", "PR" };
         Add(new Toggle(exportedProfileFileType, 0),
             ToolkitFactory.GetInstance().CreateIMetaData(ProfileFileTypeToggleKey));
      }

      /// <summary>
      /// Default index 1 selects the report-header entry. The selected index is mirrored to
      /// SHOW_HEADINGS on the internal command.
      /// </summary>
      private void initializeLabelHeaderToggle()
      {
         var headerList = new List<string>() { RougnnessEvaluation.Properties.Resources.LabelHeaderNone, RougnnessEvaluation.Properties.Resources.LabelHeaderReport };
         Add(new Toggle(headerList, 1), ToolkitFactory.GetInstance().CreateIMetaData(LabelHeaderKey));
      }

      /// <summary>
      /// Default index 2 selects Both.
      /// </summary>
      private void initializeReportDimensionsOutputToggle()
      {
         var outputList = new List<string> { RougnnessEvaluation.Properties.Resources.DimensionsOutputStats,
             RougnnessEvaluation.Properties.Resources.DimensionsOutputReport,
             RougnnessEvaluation.Properties.Resources.DimensionsOutputBoth,
             RougnnessEvaluation.Properties.Resources.DimensionsOutputNone};
         Add(new Toggle(outputList, 2),
             ToolkitFactory.GetInstance().CreateIMetaData(DimensionsOutputTypeKey));
      }

      /// <summary>
      /// Default index 0 means no plot. Index 1 also affects the output type chosen in
      /// CreateInternalDimensions.
      /// </summary>
      private void initializeReportPlotOutputToggle()
      {
         var outputList = new List<string> { RougnnessEvaluation.Properties.Resources.PlotOutputNone, RougnnessEvaluation.Properties.Resources.PlotOutputReport };
         Add(new Toggle(outputList, 0),
             ToolkitFactory.GetInstance().CreateIMetaData(PlotOutputKey));
      }

      /// <summary>
      /// Adds a command data entry with its default value.
      /// </summary>
      private void addCommandData(object defaultValue, string key, bool isReference = false)
      {
         // Only the key and the reference flag vary between calls. All other metadata arguments
         // are fixed, with coordinate values left at their defaults.
         Add(defaultValue, ToolkitFactory.GetInstance().CreateIMetaData(key, isReference, true, false, default(COORDS), default(COORDTYPE), false, false));
      }

      /// <summary>
      /// Creates every command-data entry with its default. The literal types matter, because the
      /// getters unbox with exact casts. The 2d and 0d suffixes store doubles, while plain 5, 0 and
      /// 1 store ints, and each must match the cast in its property.
      /// </summary>
      protected override void InitializeData()
      {
         base.InitializeData();
         Set("TypeDescription", "RoughnessEvaluation");
         // The reference name is the only entry flagged as a reference. It holds the ID of the
         // roughness scan that calculateProfile searches for.
         addCommandData("", ReferenceNameKey, true);
         addCommandData(0.8, LambdaCKey);
         addCommandData(2d, LambdaSKey);
         // LambdaF starts at 0 and LambdaF is switched off. buildRoughnessParameters replaces it
         // with Lt / 3 unless the parameters are customized.
         addCommandData(0d, LambdaFKey);
         addCommandData(4d, LnKey);
         addCommandData(4.8, LtKey);
         addCommandData(5, NumberOfSectionsKey);
         addCommandData(0d, PreTravelKey);
         addCommandData(0d, PostTravelDistanceKey);
         // These three filter selectors are ints. buildRoughnessParameters treats the value 1 as
         // true and any other value as false.
         addCommandData(0, LambdaFGaussFilterKey);
         addCommandData(0, Iso4287LambdaCGaussFilterKey);
         addCommandData(0, Iso13565LambdaCGaussFilterKey);
         // These are parallel lists: entry i of each belongs to the same dimension.
         // saveDimensionInfoToCommand appends to all of them together, and exportPdfFile stops
         // without writing when their lengths differ.
         addCommandData(new SerializableList<string>(), DimensionNamesKey);
         addCommandData(new SerializableList<double>(), DimensionActualValuesKey);
         addCommandData(new SerializableList<double>(), DimensionNominalValuesKey);
         addCommandData(new SerializableList<double>(), DimensionUTolValuesKey);
         addCommandData(new SerializableList<double>(), DimensionLTolValuesKey);
         addCommandData(new SerializableList<bool>(), DimensionsNeedReportKey);
         addCommandData(new SerializableList<string>(), DimensionNamesDisplayedKey);
         addCommandData(1, PolynomialDegreeKey);
         // LambdaF filtering starts off and LambdaS filtering starts on. A switched-off cutoff is
         // passed to the evaluation as 0.
         addCommandData(false, LambdaFSwitchKey);
         addCommandData(true, LambdaSSwitchKey);
         addCommandData(0, LambdaSGaussFilterKey);
         addCommandData(true, IsResultRequiredKey);
         addCommandData(true, IsDProfileRequiredKey);
         addCommandData(true, IsPProfileRequiredKey);
         addCommandData(true, IsRProfile4287RequiredKey);
         addCommandData(true, IsRProfile13565RequiredKey);
         addCommandData(true, IsWProfile4287RequiredKey);
         addCommandData(true, IsWProfile13565RequiredKey);
         // While this is false, buildRoughnessParameters copies Ln, Lt, the cutoffs, the section
         // count and the travel distances from the referenced scan on every calculation,
         // overwriting any stored values.
         addCommandData(false, IsParameterCustomizedKey);
         addCommandData(new SerializableList<string>(), ProfilesNeedBeDisplayedKey);
         addCommandData(0d, PointDistanceKey);
         addCommandData(new SerializableList<int>(), DimensionUnitsKey);
         // The export folder is added with default metadata rather than through addCommandData, so
         // it does not get the fixed flags used there. The constructor may replace this empty
         // default afterward.
         Add("", ToolkitFactory.GetInstance().CreateIMetaData(ExportFolderKey));
         // The same defaults are used for the R, W and P groups: cutting depth 2 with unit index
         // 0, reference material ratio 5, and material ratios 20 and 80.
         addCommandData(2d, RmrCuttingDepthKey);
         addCommandData(0, RmrCuttingDepthUnitKey);
         addCommandData(5d, RmrRefMaterialRatioKey);
         addCommandData(20d, RdcMaterialRatio1Key);
         addCommandData(80d, RdcMaterialRatio2Key);
         addCommandData(2d, WmrCuttingDepthKey);
         addCommandData(0, WmrCuttingDepthUnitKey);
         addCommandData(5d, WmrRefMaterialRatioKey);
         addCommandData(20d, WdcMaterialRatio1Key);
         addCommandData(80d, WdcMaterialRatio2Key);
         addCommandData(2d, PmrCuttingDepthKey);
         addCommandData(0, PmrCuttingDepthUnitKey);
         addCommandData(5d, PmrRefMaterialRatioKey);
         addCommandData(20d, PdcMaterialRatio1Key);
         addCommandData(80d, PdcMaterialRatio2Key);
         addCommandData(false, SetNumberOfRSectionsToWKey);
         // The toggles are added last, each with its own option list and default index.
         initializeLabelHeaderToggle();
         initializeReportDimensionsOutputToggle();
         initializeReportPlotOutputToggle();
         initializePdfReportToggle();
         initializeProfileFileTypeToggle();
      }

      #endregion

      #region IToolkitCommand implementation

      /// <summary>
      /// Identifies this command type. The constructor passes it to the base class together with
      /// the per-instance GUID.
      /// </summary>
      static Guid m_StaticCreationGUID = new Guid("B2DA7FEA-F1E1-49ED-B5CE-684999B5E8A0");
      /// <summary>
      /// Returns the static creation GUID.
      /// </summary>
      public static Guid StaticCreationGUID
      {
         get { return m_StaticCreationGUID; }
      }

      /// <summary>
      /// Returns the help context.
      /// </summary>
      public override uint HelpContext
      {
         get { return 91043u; }
      }

      /// <summary>
      /// Returns resource string for additional details.
      /// </summary>
      public static string TypeDescriptionStr
      {
         get { return RougnnessEvaluation.Properties.Resources.RoughnessEvaluationCommandDescription; }
      }

      /// <summary>
      /// Returns resource string for additional details.
      /// </summary>
      public static string MenuName
      {
         get { return RougnnessEvaluation.Properties.Resources.RoughnessEvaluationCommandMenuName; }
      }

      /// <summary>
      /// These paths are set only in the constructor, and only when current settings exist;
      /// otherwise they stay null.
      /// </summary>
      public string ProductVisibleDataPath { get; set; }
      public string ProducHiddenDataPath { get; set; }
      public string SystemHiddenDataPath { get; set; }

      #region Data Definition

      public string ReferenceName
      {
         get { return this[ReferenceNameKey] as string; }
         set { this[ReferenceNameKey] = value; }
      }

      public double LambdaC
      {
         get { return (double)this[LambdaCKey]; }
         set { this[LambdaCKey] = value; }
      }

      public double LambdaS
      {
         get { return (double)this[LambdaSKey]; }
         set { this[LambdaSKey] = value; }
      }

      public double LambdaF
      {
         get { return (double)this[LambdaFKey]; }
         set { this[LambdaFKey] = value; }
      }

      public double Ln
      {
         get { return (double)this[LnKey]; }
         set { this[LnKey] = value; }
      }

      public double Lt
      {
         get { return (double)this[LtKey]; }
         set { this[LtKey] = value; }
      }

      /// <summary>
      /// Stored under NumberOfSectionsKey. The value may be replaced from the scan and drives the
      /// individual dimension expansion in refreshDimsWithNewSectionNum.
      /// </summary>
      public int NumberOfRSections
      {
         get { return (int)this[NumberOfSectionsKey]; }
         set { this[NumberOfSectionsKey] = value; }
      }
      /// <summary>
      /// When true, the primary-profile chart in the PDF gets one section line per roughness
      /// section instead of a single line, and the flag is passed on to the evaluation parameters.
      /// </summary>
      public bool SetNumberOfRSectionsToW
      {
         get { return (bool)this[SetNumberOfRSectionsToWKey]; }
         set { this[SetNumberOfRSectionsToWKey] = value; }
      }

      /// <summary>
      /// Stored as an absolute distance. Unless the parameters are customized, it is recalculated
      /// as LambdaC × 0.5 × the scan's PreTravel.
      /// </summary>
      public double PreTravel
      {
         get { return (double)this[PreTravelKey]; }
         set { this[PreTravelKey] = value; }
      }
      public double PostTravelDistance
      {
         get { return (double)this[PostTravelDistanceKey]; }
         set { this[PostTravelDistanceKey] = value; }
      }

      /// <summary>
      /// Selector ints, not bools. Only the value 1 turns the corresponding Gauss option on.
      /// </summary>
      public int LambdaFGaussFilter
      {
         get { return (int)this[LambdaFGaussFilterKey]; }
         set { this[LambdaFGaussFilterKey] = value; }
      }

      public int LambdaSGaussFilter
      {
         get { return (int)this[LambdaSGaussFilterKey]; }
         set { this[LambdaSGaussFilterKey] = value; }
      }

      public int Iso4287LambdaCGaussFilter
      {
         get { return (int)this[Iso4287LambdaCGaussFilterKey]; }
         set { this[Iso4287LambdaCGaussFilterKey] = value; }
      }

      public int Iso13565LambdaCGaussFilter
      {
         get { return (int)this[Iso13565LambdaCGaussFilterKey]; }
         set { this[Iso13565LambdaCGaussFilterKey] = value; }
      }

      /// <summary>
      /// Entry i of this list lines up with entry i of the actual, nominal, tolerance, report flag
      /// and unit lists. Any code that adds or removes a name must do the same in all of them.
      /// </summary>
      public SerializableList<string> DimensionNames
      {
         get { return this[DimensionNamesKey] as SerializableList<string>; }
         set { this[DimensionNamesKey] = value; }
      }

      /// <summary>
      /// Entries are reset to 0 at the start of each calculation and filled by name from the
      /// results dictionary.
      /// </summary>
      public SerializableList<double> DimensionActualValues
      {
         get { return this[DimensionActualValuesKey] as SerializableList<double>; }
         set { this[DimensionActualValuesKey] = value; }
      }

      public SerializableList<double> DimensionNominalValues
      {
         get { return this[DimensionNominalValuesKey] as SerializableList<double>; }
         set { this[DimensionNominalValuesKey] = value; }
      }

      public SerializableList<double> DimensionUTolValues
      {
         get { return this[DimensionUTolValuesKey] as SerializableList<double>; }
         set { this[DimensionUTolValuesKey] = value; }
      }

      /// <summary>
      /// The stored sign depends on the MinusTolsShowNegative setting that applies when
      /// saveDimensionInfoToCommand runs.
      /// </summary>
      public SerializableList<double> DimensionLTolValues
      {
         get { return this[DimensionLTolValuesKey] as SerializableList<double>; }
         set { this[DimensionLTolValuesKey] = value; }
      }

      public SerializableList<bool> DimensionsNeedReport
      {
         get { return this[DimensionsNeedReportKey] as SerializableList<bool>; }
         set { this[DimensionsNeedReportKey] = value; }
      }

      /// <summary>
      /// Controls which dimensions reach the PDF report and in what order. exportPdfFile builds its
      /// list from these names, not from DimensionNames.
      /// </summary>
      public SerializableList<string> DimensionNamesDisplayed
      {
         get { return this[DimensionNamesDisplayedKey] as SerializableList<string>; }
         set { this[DimensionNamesDisplayedKey] = value; }
      }

      /// <summary>
      /// Never null. The list is created on first access and then reused.
      /// </summary>
      public List<IToolkitCommand> CommandsContainer
      {
         get { return m_CmdsContainer ?? (m_CmdsContainer = new List<IToolkitCommand>()); }
      }
      #endregion Data Definition
      #region Helper Settings for IToolkitCommand

      /// <summary>
      /// Passed unchanged to both the evaluation parameters and the report parameters.
      /// </summary>
      public int PolynomialDegree
      {
         get { return (int)this[PolynomialDegreeKey]; }
         set { this[PolynomialDegreeKey] = value; }
      }

      /// <summary>
      /// When false, 0 is passed instead of LambdaF to the evaluation. The report parameters still
      /// receive the stored LambdaF together with this flag.
      /// </summary>
      public bool LambdaFIsOn
      {
         get { return (bool)this[LambdaFSwitchKey]; }
         set { this[LambdaFSwitchKey] = value; }
      }

      public bool LambdaSIsOn
      {
         get { return (bool)this[LambdaSSwitchKey]; }
         set { this[LambdaSSwitchKey] = value; }
      }
      #endregion Data Definition of extented Settings
      #region Report Settings

      public bool IsResultRequired
      {
         get { return (bool)this[IsResultRequiredKey]; }
         set { this[IsResultRequiredKey] = value; }
      }

      public bool IsDProfileRequired
      {
         get { return (bool)this[IsDProfileRequiredKey]; }
         set { this[IsDProfileRequiredKey] = value; }
      }

      public bool IsPProfileRequired
      {
         get { return (bool)this[IsPProfileRequiredKey]; }
         set { this[IsPProfileRequiredKey] = value; }
      }

      public bool IsRProfile4287Required
      {
         get { return (bool)this[IsRProfile4287RequiredKey]; }
         set { this[IsRProfile4287RequiredKey] = value; }
      }

      public bool IsRProfile13565Required
      {
         get { return (bool)this[IsRProfile13565RequiredKey]; }
         set { this[IsRProfile13565RequiredKey] = value; }
      }

      public bool IsWProfile4287Required
      {
         get { return (bool)this[IsWProfile4287RequiredKey]; }
         set { this[IsWProfile4287RequiredKey] = value; }
      }

      public bool IsWProfile13565Required
      {
         get { return (bool)this[IsWProfile13565RequiredKey]; }
         set { this[IsWProfile13565RequiredKey] = value; }
      }

      public Toggle DimensionsOutputType
      {
         get { return this[DimensionsOutputTypeKey] as Toggle; }
         set { this[DimensionsOutputTypeKey] = value; }
      }

      public bool IsParameterCustomized
      {
         get { return (bool)this[IsParameterCustomizedKey]; }
         set { this[IsParameterCustomizedKey] = value; }
      }

      /// <summary>
      /// When the entry is missing or of another type, a fresh empty list is returned. That list is
      /// not stored, so anything added to it is lost.
      /// </summary>
      public SerializableList<string> ProfilesNeedBeDisplayed
      {
         get { return this[ProfilesNeedBeDisplayedKey] as SerializableList<string> ?? new SerializableList<string>(); }
         set { this[ProfilesNeedBeDisplayedKey] = value; }
      }
      /// <summary>
      /// Index 0 means no plot and 1 means the plot goes to the report. The index is mirrored to
      /// the internal command's ReportPlot field.
      /// </summary>
      public Toggle PlotOutput
      {
         get { return this[PlotOutputKey] as Toggle; }
         set { this[PlotOutputKey] = value; }
      }

      /// <summary>
      /// point distance doesn't have unit
      /// </summary>
      public double PointDistance
      {
         get { return (double)this[PointDistanceKey]; }
         set { this[PointDistanceKey] = value; }
      }

      /// <summary>
      /// Holds AxisUnitEnum indexes instead of unit labels. Because metric and inch labels map to
      /// the same index, the stored values do not depend on the program's unit system.
      /// </summary>
      public SerializableList<int> DimensionUnits
      {
         get { return this[DimensionUnitsKey] as SerializableList<int>; }
         set { this[DimensionUnitsKey] = value; }
      }

      public Toggle ReportHeader
      {
         get { return this[LabelHeaderKey] as Toggle; }
         set { this[LabelHeaderKey] = value; }
      }

      public Toggle PdfReport
      {
         get { return this[PdfReportToggleKey] as Toggle; }
         set { this[PdfReportToggleKey] = value; }
      }

      public Toggle ProfileFileType
      {
         get { return this[ProfileFileTypeToggleKey] as Toggle; }
         set { this[ProfileFileTypeToggleKey] = value; }
      }

      /// <summary>
      /// getExportFileName creates this folder if it does not exist before building a path inside
      /// it.
      /// </summary>
      public string ExportFolder
      {
         get { return this[ExportFolderKey] as string; }
         set { this[ExportFolderKey] = value; }
      }
      #endregion Data Definition
      #region Dialog Settings Data

      /// <summary>
      /// The R, W and P groups each hold a cutting depth, a unit index, a reference material ratio
      /// and two material ratios.
      /// </summary>
      public double RmrCuttingDepth
      {
         get { return (double)this[RmrCuttingDepthKey]; }
         set { this[RmrCuttingDepthKey] = value; }
      }

      public int RmrCuttingDepthUnit
      {
         get { return (int)this[RmrCuttingDepthUnitKey]; }
         set { this[RmrCuttingDepthUnitKey] = value; }
      }

      public double RmrRefMaterialRatio
      {
         get { return (double)this[RmrRefMaterialRatioKey]; }
         set { this[RmrRefMaterialRatioKey] = value; }
      }

      public double RdcMaterialRatio1
      {
         get { return (double)this[RdcMaterialRatio1Key]; }
         set { this[RdcMaterialRatio1Key] = value; }
      }

      public double RdcMaterialRatio2
      {
         get { return (double)this[RdcMaterialRatio2Key]; }
         set { this[RdcMaterialRatio2Key] = value; }
      }

      public double WmrCuttingDepth
      {
         get { return (double)this[WmrCuttingDepthKey]; }
         set { this[WmrCuttingDepthKey] = value; }
      }

      public int WmrCuttingDepthUnit
      {
         get { return (int)this[WmrCuttingDepthUnitKey]; }
         set { this[WmrCuttingDepthUnitKey] = value; }
      }

      public double WmrRefMaterialRatio
      {
         get { return (double)this[WmrRefMaterialRatioKey]; }
         set { this[WmrRefMaterialRatioKey] = value; }
      }

      public double WdcMaterialRatio1
      {
         get { return (double)this[WdcMaterialRatio1Key]; }
         set { this[WdcMaterialRatio1Key] = value; }
      }

      public double WdcMaterialRatio2
      {
         get { return (double)this[WdcMaterialRatio2Key]; }
         set { this[WdcMaterialRatio2Key] = value; }
      }

      public double PmrCuttingDepth
      {
         get { return (double)this[PmrCuttingDepthKey]; }
         set { this[PmrCuttingDepthKey] = value; }
      }

      public int PmrCuttingDepthUnit
      {
         get { return (int)this[PmrCuttingDepthUnitKey]; }
         set { this[PmrCuttingDepthUnitKey] = value; }
      }

      public double PmrRefMaterialRatio
      {
         get { return (double)this[PmrRefMaterialRatioKey]; }
         set { this[PmrRefMaterialRatioKey] = value; }
      }

      public double PdcMaterialRatio1
      {
         get { return (double)this[PdcMaterialRatio1Key]; }
         set { this[PdcMaterialRatio1Key] = value; }
      }

      public double PdcMaterialRatio2
      {
         get { return (double)this[PdcMaterialRatio2Key]; }
         set { this[PdcMaterialRatio2Key] = value; }
      }
      #endregion
      /// <summary>
      /// This is called prior to loading the command into the Execution Planner.
      /// The user template data is not yet assigned. Only command data assigned.
      /// </summary>
      public void DoBeforeExecute()
      {
         // no need for implementation
      }

      /// <summary>
      /// Returns the roughness scan whose ID exactly matches id, using a case-sensitive comparison.
      /// The search covers only commands found by searching back from curCmd, and the first match
      /// in that list wins. It returns null when nothing matches.
      /// </summary>
      public IRoughness searchRoughnessScan(string id, IToolkitCommand curCmd)
      {
         return findRoughnessScansBack(curCmd).Find(delegate (IToolkitCommand cmd)
         {
            return cmd.ID == id;
         }) as IRoughness;
      }

      /// <summary>
      /// The measured values are copied into a new list before filtering, so the filter works on
      /// this copy and not on the scan's own collection.
      /// </summary>
      public List<double> getRawProfiles(IRoughness scan)
      {
         var output = new List<double>();
         output.AddRange(scan.MeasuredValues);

         // output is passed both as input and by reference, so whatever list the filter leaves in
         // outProfile becomes the returned profile.
         preFilter(scan.PointDistance, output, ref output);

         return output;
      }

      /// <summary>
      /// Applies a Gauss pre-filter whose cutoff comes from a user setting. The scan's point
      /// spacing is passed as the sampling distance.
      /// </summary>
      private void preFilter(double distance, List<double> rawProfile, ref List<double> outProfile)
      {
         outProfile = rawProfile;

         // The setting is stored in micrometres and defaults to 0.0. Multiplying by 0.001 converts
         // it to millimetres, for example 2.5 µm becomes 0.0025.
         double cutoff = RoughnessRegistryService.GetUserSetting("Roughness", "PreFilterCutOffWaveLengthInMicron", 0.0);
         cutoff *= 0.001;

         var filter = new Filters();
         filter.gauss_31_1_linear_open(rawProfile, ref outProfile, distance, cutoff);
      }

      /// <summary>
      /// Execution consists only of recalculating the profiles. Exporting happens later, in
      /// DoAfterExecute.
      /// </summary>
      public void DoExecute(IExecutionManager executionManager)
      {
         calculateProfile();
      }

      /// <summary>
      /// calculate all profiles
      /// Display Profiles
      /// data are buffered in memory:
      ///     raw profile
      ///     filtered P
      ///     filtered R
      ///     filtered W
      /// </summary>
      private void calculateProfile()
      {
         // A missing reference shows a message and returns. The dimension values and stored
         // results from any earlier calculation are left untouched.
         if (string.IsNullOrEmpty(ReferenceName))
         {
            MessageBox.Show(
                RougnnessEvaluation.Properties.Resources.ScanCommandIDEmpty,
                RougnnessEvaluation.Properties.Resources.RoughnessEvaluationCommandDescription);
            return;
         }

         // The search starts from this command, so only scans placed before it in the program can
         // be found.
         var referedScan = searchRoughnessScan(ReferenceName, this);
         if (referedScan == null)
         {
            MessageBox.Show(
                RougnnessEvaluation.Properties.Resources.ScanCommandNotExist,
                RougnnessEvaluation.Properties.Resources.RoughnessEvaluationCommandDescription);
            return;
         }

         //clear up the dimension actual values
         for (int i = 0; i < DimensionNames.Count; i++)
         {
            // Any dimension whose name is absent from the new results keeps 0 instead of a value
            // from an earlier run.
            DimensionActualValues[i] = 0;
         }

         // The section count is captured before buildRoughnessParameters runs, because that call
         // may overwrite NumberOfRSections from the scan.
         var reportingSectionNum = NumberOfRSections;

         var measuredValues = getRawProfiles(referedScan);
         var parameters = buildRoughnessParameters(referedScan);

         // When the section count changes, the per-section dimensions are rebuilt for the new
         // count. For example, a stored count of 5 with a scan count of 3 turns RA_R(1)…RA_R(5)
         // into RA_R(1)…RA_R(3).
         if (reportingSectionNum != parameters.numberOfRSections)
         {
            refreshDimsWithNewSectionNum(NumberOfRSections);
         }

         // The evaluation expects a metric flag, so the inch check is inverted here.
         var evaluationManager = new EvaluationManager(measuredValues, parameters, !isPartProgramInUnitInch());

         // When the data is invalid the method returns silently. The dimension actual values stay
         // at the zeros written above and the stored profile results are not updated.
         if (!evaluationManager.isDataValid())
         {
            return;
         }

         var iso4287Res = evaluationManager.calculateISO4287Results();
         var iso13565Res = evaluationManager.calculateISO13565Results();

         // The additional-parameter data is filled from the ISO 4287 results before the results
         // are stored.
         evaluationManager.calcDimsHaveAdditionalParams(dimsHaveAdditionalParams, iso4287Res);

         profileResults.setResults(iso13565Res, iso4287Res);

         // Actual values are matched to DimensionNames through the name-to-value dictionary built
         // from both result sets.
         updateDimensionsActuralValues(profileResults.buildNameValueDictionary());

         //display calculated values in the dialog
         viewModel.setProfileResults(iso13565Res, iso4287Res);
         // The dialog receives the same result sets, and the plot is then rendered to a bitmap.
         viewModel.outputPlotToBmp(true);
      }

      /// <summary>
      /// This is called after to loading the command into the Execution Planner.
      /// The user template data is loaded into the command.
      /// </summary>
      public void DoAfterExecute()
      {
         // The internal commands are rebuilt before exporting, so they match the settings that
         // were just used.
         CreateInternalCommands();
         // Exports use the results stored by the calculation that ran in DoExecute.
         exportFiles();
      }

      public WPFToolkitForm Dialog
      {
         get { return m_Dialog; }
      }

      public string Template
      {
         // File name of the editor template used for this command.
         get { return "RoughnessEvaluation.xml"; }
      }
      #endregion

      #region IPCDMISSchemaSupported implementation

      public int SupportedProbeTypes
      {
         // Accepts every probe type.
         get { return PCDMISProbeTypes.PT_ALL; }
      }

      public bool IsSchemaSupported(Int64 schema)
      {
         // Any schema value from 6600 upward is accepted.
         return (schema >= 6600);
      }
      #endregion IPCDMISSchemaSupported implementation

      #region IReferenceIdSupport Members

      /// <summary>
      /// Updates the reference only when it exactly matches the old ID; any other ID change is
      /// ignored.
      /// </summary>
      public void replaceReferenceId(String oldId, String newId)
      {
         if (ReferenceName == oldId)
         {
            ReferenceName = newId;
         }
      }

      /// <summary>
      /// Replacing the referenced command object changes nothing here, because the reference is
      /// held only as an ID string.
      /// </summary>
      public void replaceReferenceCommand(IToolkitCommand oldCommand, IToolkitCommand newCommand)
      {
      }

      /// <summary>
      /// Valid only for the ID currently stored as the reference.
      /// </summary>
      public bool isValidReferenceId(String id)
      {
         return ReferenceName == id;
      }

      public string getReferenceId()
      {
         return ReferenceName;
      }

      public bool needsToRefreshReferencedCommandWhenIDChanges()
      {
         return false;
      }

      public void updateReferredCommandAfterBaseCommandSet()
      {
      }

      public int getReferredCommandSearchDirection()
      {
         return 0;
      }
      #endregion

      /// <summary>
      /// Recalculates as soon as a program is opened, so a missing or empty reference shows its
      /// message box at that point.
      /// </summary>
      public void DoAfterPartProgramOpened()
      {
         calculateProfile();
      }

      public void edit(Template template)
      {
         // Editing the template only changes text formatting, which depends on whether a reference
         // is set.
         setTextColor(template);
      }
      #region private helper functions

      /// <summary>
      /// find all command back implement IRoughness
      /// </summary>
      /// <param name="cmd"></param>
      /// <returns></returns>
      public List<IToolkitCommand> findRoughnessScansBack(IToolkitCommand cmd)
      {
         roughnessScans.Clear();
         ((IToolkitManager)CommandManager).PartProgramManager.FindCommandBack(findRoughnessScanType, cmd, true);
         roughnessScans.Reverse(0, roughnessScans.Count);
         return roughnessScans;
      }

      /// <summary>
      /// Records the command only when it implements IRoughness. It returns true for every command.
      /// </summary>
      private bool findRoughnessScanType(IToolkitCommand cmd)
      {
         if (cmd is IRoughness)
         {
            roughnessScans.Add(cmd);
         }

         return true;
      }

      /// <summary>
      /// Reports inch units only when the manager, its part program manager and its current
      /// settings are all available. Otherwise it answers false, so callers treat the program as
      /// metric.
      /// </summary>
      public bool isPartProgramInUnitInch()
      {
         bool unitIsInch = false;
         if (((IToolkitManager)CommandManager)?.PartProgramManager?.CurrentSettings != null)
         {
            unitIsInch = ((IToolkitManager)CommandManager).PartProgramManager.CurrentSettings.Units == MEASUREMENT_UNITS.MEASUREMENT_UNITS_INCH;
         }

         return unitIsInch;
      }

      /// <summary>
      /// Returns true when FindCommandBefore invokes the callback at least once for this command.
      /// The callback returns false the first time it runs.
      /// </summary>
      public bool isInEditMode()
      {
         bool isEdit = false;
         ((IToolkitManager)CommandManager).PartProgramManager.FindCommandBefore(
             delegate (IToolkitCommand cmd)
             {
                isEdit = true;
                return false;
             },
             this);
         return isEdit;
      }

      /// <summary>
      /// Copies selected setting changes into the first internal dimension command.
      /// </summary>
      private void OnCommandDataChanged(string iKey, object iObject, Guid iGuid)
      {
         // Changes with no key, and changes made while the dialog is open and active, are ignored.
         if (null == iKey ||
             null != Dialog && Dialog.IsActive)
         {
            return;
         }

         // Nothing is copied until the internal commands exist, which also makes index 0 safe to
         // use below.
         if (null == CommandsContainer || CommandsContainer.Count < 1)
         {
            return;
         }

         // The ID key is compared as "ID", while the other keys are compared in upper case. For
         // example, a reference change arrives as "REFERENCENAME".
         if (iKey == "ID")
         {
            updateInternalDimensionId((string)iObject);
         }

         if (iKey == ReferenceNameKey.ToUpper())
         {
            // The reference name becomes the internal command's first feature.
            CommandsContainer[0].Set("Feature0", (string)iObject);
         }

         if (iKey == LabelHeaderKey.ToUpper())
         {
            // The header, output and plot toggles are copied as their selected indexes. They are
            // read from the properties rather than taken from iObject.
            CommandsContainer[0].Set("SHOW_HEADINGS", ReportHeader.SelectedIndex);
         }

         if (iKey == DimensionsOutputTypeKey.ToUpper())
         {
            CommandsContainer[0].Set("REPORT_DIMENSION", DimensionsOutputType.SelectedIndex);
         }

         if (iKey == PlotOutputKey.ToUpper())
         {
            CommandsContainer[0].Set("ReportPlot", PlotOutput.SelectedIndex);
         }
      }

      /// <summary>
      /// Builds a time-stamped export path inside ExportFolder, creating the folder if needed. The
      /// file type is the lower-cased enum name, so Pdf gives "pdf", Text gives "text" and Raw
      /// gives "raw". For example, part program "Housing.prg" with command ID R1 and a raw export
      /// gives "Housing_R1_Profiles_&lt;yyyy-MM-dd-HH-mm-ss&gt;.raw".
      /// </summary>
      public string getExportFileName(ExportedFileTypeEnum exportedFileType)
      {
         if (!Directory.Exists(ExportFolder))
         {
            Directory.CreateDirectory(ExportFolder);
         }
         string partName = Path.GetFileNameWithoutExtension(((IToolkitManager)CommandManager).PartProgramManager.CurrentSettings.PartProgramName);
         string fileType = exportedFileType.ToString().ToLower();

         string fileName;

         switch (exportedFileType)
         {
            case ExportedFileTypeEnum.Pdf:
            {
               // PDF index 2 names an ISO 13565 report and index 1 an ISO 4287 report. Any other
               // index, including 3, names an ISO 4287 report with Rmr.
               fileName = PdfReport.SelectedIndex == 2
                         ? $"{partName}_{ID}_ISO13565_Report_{DateTime.Now:yyyy-MM-dd-HH-mm-ss}.{fileType}"
                         : PdfReport.SelectedIndex == 1
                            ? $"{partName}_{ID}_ISO4287_Report_{DateTime.Now:yyyy-MM-dd-HH-mm-ss}.{fileType}"
                            : $"{partName}_{ID}_ISO4287WithRmr_Report_{DateTime.Now:yyyy-MM-dd-HH-mm-ss}.{fileType}";
               break;
            }

            // Text and raw profile exports share the same name pattern and differ only in
            // extension.
            case ExportedFileTypeEnum.Raw:
            case ExportedFileTypeEnum.Text:
            {
               fileName = $"{partName}_{ID}_Profiles_{DateTime.Now:yyyy-MM-dd-HH-mm-ss}.{fileType}";
               break;
            }
            default:
               // Any other file type value throws.
               throw new ArgumentOutOfRangeException(nameof(exportedFileType), exportedFileType, null);
         }

         return Path.Combine(ExportFolder, fileName);
      }

      /// <summary>
      /// Maps a unit label to an AxisUnitEnum index. The metric and inch forms of each unit map to
      /// the same index, "%" is matched literally, and any unrecognized label maps to None.
      /// </summary>
      public int convertDimensionUnitToEnumIndex(string unit)
      {
         int result;
         if (unit == RougnnessEvaluation.Properties.Resources.UnitMicroInch ||
             unit == RougnnessEvaluation.Properties.Resources.UnitMicron)
         {
            result = (int)AxisUnitEnum.MicronUnit;
         }
         else if (unit == RougnnessEvaluation.Properties.Resources.UnitMm ||
                  unit == RougnnessEvaluation.Properties.Resources.UnitInch)
         {
            result = (int)AxisUnitEnum.Unit;
         }
         else if (unit == RougnnessEvaluation.Properties.Resources.UnitMicronDividedByMM ||
                  unit == RougnnessEvaluation.Properties.Resources.UnitMicornInchDividedByInch)
         {
            result = (int)AxisUnitEnum.MicronInLength;
         }
         else if (unit == RougnnessEvaluation.Properties.Resources.UnitAreaMM ||
                  unit == RougnnessEvaluation.Properties.Resources.UnitAreaInch)
         {
            result = (int)AxisUnitEnum.AreaUnit;
         }
         else if (unit == "%")
         {
            result = (int)AxisUnitEnum.Percentage;
         }
         else if (unit == RougnnessEvaluation.Properties.Resources.UnitTenpercentMM ||
                  unit == RougnnessEvaluation.Properties.Resources.UnitTenpercentInch)
         {
            result = (int)AxisUnitEnum.OneTenthUnit;
         }
         else
         {
            result = (int)AxisUnitEnum.None;
         }
         return result;
      }

      /// <summary>
      /// Does the reverse of convertDimensionUnitToEnumIndex, picking the metric or inch label from
      /// the program's current units. For example, the Unit index gives the mm label in a metric
      /// program and the inch label in an inch program. None and any unknown index give the micron
      /// label, which is the initial value.
      /// </summary>
      public string getDimensionUnitFromEnumIndex(int unit)
      {
         string result = RougnnessEvaluation.Properties.Resources.UnitMicron;
         var isMetricUnit = !isPartProgramInUnitInch();

         if (unit == (int)AxisUnitEnum.MicronUnit)
         {
            result = isMetricUnit ? RougnnessEvaluation.Properties.Resources.UnitMicron : RougnnessEvaluation.Properties.Resources.UnitMicroInch;
         }
         else if (unit == (int)AxisUnitEnum.Unit)
         {
            result = isMetricUnit ? RougnnessEvaluation.Properties.Resources.UnitMm : RougnnessEvaluation.Properties.Resources.UnitInch;
         }
         else if (unit == (int)AxisUnitEnum.MicronInLength)
         {
            result = isMetricUnit ? RougnnessEvaluation.Properties.Resources.UnitMicronDividedByMM : RougnnessEvaluation.Properties.Resources.UnitMicornInchDividedByInch;
         }
         else if (unit == (int)AxisUnitEnum.AreaUnit)
         {
            result = isMetricUnit ? RougnnessEvaluation.Properties.Resources.UnitAreaMM : RougnnessEvaluation.Properties.Resources.UnitAreaInch;
         }
         else if (unit == (int)AxisUnitEnum.Percentage)
         {
            result = "%";
         }
         else if (unit == (int)AxisUnitEnum.OneTenthUnit)
         {
            result = isMetricUnit ? RougnnessEvaluation.Properties.Resources.UnitTenpercentMM : RougnnessEvaluation.Properties.Resources.UnitTenpercentInch;
         }
         return result;
      }
      #region Handling Dimension parameters

      /// <summary>
      /// save dimension definition information to command instance
      /// </summary>
      /// <param name="dimension"></param>
      public void saveDimensionInfoToCommand(DimensionDefinition dimension)
      {
         bool minusTolsShowNegative = ((IToolkitManager)CommandManager).PartProgramManager.CurrentSettings.MinusTolsShowNegative;
         DimensionNames.Add(dimension.Name);
         DimensionActualValues.Add(dimension.ActualValue);
         DimensionNominalValues.Add(dimension.NominalValue);
         DimensionLTolValues.Add(dimension.LowerSpecification * (minusTolsShowNegative ? -1 : 1));
         DimensionUTolValues.Add(dimension.UpperSpecification);
         DimensionsNeedReport.Add(dimension.NeedsReport);

         //for dialog display, the unit is in enum format
         DimensionUnits.Add(convertDimensionUnitToEnumIndex(dimension.Unit));
      }

      /// <summary>
      /// Rebuilds the dimension lists so each per-section dimension family has exactly
      /// sectionNumber members. Names of the form root(k) are grouped by root, and the first member
      /// of each group serves as the template for root(1)…root(n). Plain names and root(i) names
      /// pass through unchanged, and later members of an already-expanded group are dropped.
      /// </summary>
      private void refreshDimsWithNewSectionNum(int sectionNumber)
      {
         //using a new way to build up dimensions
         List<DimensionDefinition> refreshedDims = new List<DimensionDefinition>();
         List<string> individualRoughRootNames = new List<string>();
         List<string> dimensionsDisplayed = new List<string>();

         for (int i = 0; i < DimensionNames.Count; i++)
         {
            DimensionDefinition dimensionDefinition = new DimensionDefinition(DimensionNames[i], DimensionsNeedReport[i],
                DimensionUTolValues[i], DimensionLTolValues[i], DimensionActualValues[i], DimensionNominalValues[i])
            { Unit = getDimensionUnitFromEnumIndex(DimensionUnits[i]) };

            // Names with no parenthesis are overall dimensions and are kept as they are.
            if (!dimensionDefinition.Name.Contains("("))
            {
               refreshedDims.Add(dimensionDefinition);
               continue;
            }

            //deal with individual Ra individual dimensions
            //Dimension Name : RA_R(i), RA_Deterministic_Peak_Count_R(i)
            var nameLength = dimensionDefinition.Name.Length;
            // This checks the character before the closing parenthesis, so "RA_R(i)" is kept as it
            // is while "RA_R(3)" goes on to the expansion below.
            if (dimensionDefinition.Name.Substring(nameLength - 2, 1) == "i")
            {
               refreshedDims.Add(dimensionDefinition);
               continue;
            }

            // Removing exactly three characters strips a "(k)" suffix with a single-digit k, so
            // "RA_R(3)" gives the root "RA_R".
            var rootName = dimensionDefinition.Name.Substring(0, dimensionDefinition.Name.Length - 3);
            if (!individualRoughRootNames.Contains(rootName))
            {
               // Customized values are cleared on the template before it is copied, so every new
               // section dimension starts from the same cleared values, each with its own name.
               dimensionDefinition.clearCustomizedValues();
               //set individual roughness individual dimensions
               for (int section = 0; section < sectionNumber; section++)
               {
                  string dimName = rootName + "(" + (section + 1) + ")";
                  DimensionDefinition individualRoughDims = new DimensionDefinition(dimensionDefinition)
                  {
                     Name = dimName
                  };

                  refreshedDims.Add(individualRoughDims);
               }
               // The root is recorded so later members of the same group are skipped, and so the
               // display list below can be expanded to match.
               individualRoughRootNames.Add(rootName);
            }
         }

         //let's replace old DimensionNames and DimensionsNeedReport with new ones
         DimensionNames.Clear();
         // All lists are cleared and then refilled through saveDimensionInfoToCommand, so they
         // stay aligned and the units are derived again from their labels.
         DimensionsNeedReport.Clear();
         DimensionActualValues.Clear();
         DimensionNominalValues.Clear();
         DimensionLTolValues.Clear();
         DimensionUTolValues.Clear();
         DimensionUnits.Clear();
         foreach (var refreshedDim in refreshedDims)
         {
            saveDimensionInfoToCommand(refreshedDim);
         }

         //update DimensionNamesDisplayed, replace with dimensionNames that are extended by rootname
         foreach (var names in DimensionNamesDisplayed)
         {
            // Displayed names without a parenthesis are kept. A name with one survives only if its
            // root was expanded above. It is replaced by root(1)…root(n) at the position of its
            // first occurrence, and the root is then removed so later entries with that root add
            // nothing.
            if (!names.Contains("("))
            {
               dimensionsDisplayed.Add(names);
               continue;
            }
            var rootName = names.Substring(0, names.Length - 3);
            if (individualRoughRootNames.Contains(rootName))
            {
               for (int i = 0; i < sectionNumber; i++)
               {
                  dimensionsDisplayed.Add(rootName + "(" + (i + 1) + ")");
               }
               individualRoughRootNames.Remove(rootName);
            }
         }

         //replace DimensionNamesDisplayed with new DimensionNamesDisplayed
         DimensionNamesDisplayed.Clear();
         // The displayed list is refilled in place rather than replaced.
         foreach (var names in dimensionsDisplayed)
         {
            DimensionNamesDisplayed.Add(names);
         }
      }
      #endregion
      #region Initialize roughnessParameters

      /// <summary>
      /// Builds the evaluation parameters. When the parameters are not customized, the stored
      /// settings are first overwritten from the scan, so the dialog and the report show the values
      /// actually used.
      /// </summary>
      private RoughnessParameters buildRoughnessParameters(IRoughness referedScan)
      {
         if (!IsParameterCustomized)
         {
            Ln = referedScan.Ln;
            Lt = referedScan.Lt;
            LambdaC = referedScan.LambdaC;
            LambdaS = referedScan.LambdaS;
            // Derived values: with Lt 4.8, LambdaF becomes 1.6. With LambdaC 0.8 and a scan
            // PreTravel of 1, PreTravel becomes 0.8 × 0.5 × 1 = 0.4, and PostTravelDistance is
            // worked out the same way.
            LambdaF = referedScan.Lt / 3;
            NumberOfRSections = referedScan.NumberOfSections;
            PreTravel = referedScan.LambdaC * 0.5 * referedScan.PreTravel;
            PostTravelDistance = referedScan.LambdaC * 0.5 * referedScan.PostTravel;
         }
         // A switched-off cutoff is passed as 0, and each Gauss selector becomes true only for the
         // value 1. The point distance always comes from the scan.
         return new RoughnessParameters(referedScan.PointDistance,
             LambdaSIsOn ? LambdaS : 0,
             LambdaC,
             LambdaFIsOn ? LambdaF : 0,
             Iso4287LambdaCGaussFilter == 1,
             Iso13565LambdaCGaussFilter == 1,
             LambdaFGaussFilter == 1,
             NumberOfRSections,
             PreTravel,
             SetNumberOfRSectionsToW,
             PolynomialDegree,
             LambdaSGaussFilter == 1);
      }
      #endregion
      /// <summary>
      /// update overall dimension array in dialog
      /// </summary>
      /// <param name="resultDict"></param>
      private void updateDimensionsActuralValues(Dictionary<string, double> resultDict)
      {
         // Only names that appear as exact keys in the result dictionary are updated; all others
         // keep their current value.
         for (int i = 0; i < DimensionNames.Count; i++)
         {
            if (resultDict.ContainsKey(DimensionNames[i]))
            {
               DimensionActualValues[i] = resultDict[DimensionNames[i]];
            }
         }
      }

      /// <summary>
      /// Returns the plot bitmap path in a "RoughnessEvaluation" folder under the system temp path,
      /// creating the folder if needed.
      /// </summary>
      public string getBmpLocation()
      {
         string location = Path.Combine(Path.GetTempPath(), "RoughnessEvaluation");
         if (!Directory.Exists(location))
         {
            Directory.CreateDirectory(location);
         }
         string partName = ((IToolkitManager)CommandManager).PartProgramManager.CurrentSettings.PartProgramName;
         // The last four characters are removed, which drops a dot plus a three-letter extension,
         // so "Housing.prg" with ID R1 gives "Housing_R1.BMP". A name shorter than four characters
         // makes Substring throw ArgumentOutOfRangeException.
         partName = partName.Substring(0, partName.Length - 4);
         return Path.Combine(location, $"{partName}_{ID}.BMP");
      }
      #region Exporting

      /// <summary>
      /// export PDF file
      /// </summary>
      /// <param name="fileName">PDF file name</param>
      private void exportPdfFile(string fileName)
      {
         var referedScan = searchRoughnessScan(ReferenceName, this);
         if (referedScan == null)
         {
            MessageBox.Show(
                RougnnessEvaluation.Properties.Resources.ScanCommandNotExist,
                RougnnessEvaluation.Properties.Resources.RoughnessEvaluationCommandDescription);
            return;
         }

         // The same pre-filter as in calculateProfile is applied, so the report's measured profile
         // matches the evaluated input.
         var measuredValues = getRawProfiles(referedScan);

         //parameters for reporter
         var reporterParameters = new EvaluationParameters(isPartProgramInUnitInch())
         {
            LambdaC = LambdaC,
            LambdaF = LambdaF,
            LambdaS = LambdaS,
            NumberOfRSections = NumberOfRSections,
            PreTravel = PreTravel,
            PostTravel = PostTravelDistance,
            Ln = Ln,
            Lt = Lt,
            LambdaFGaussFilter = LambdaFGaussFilter,
            ISO4287LambdaCGaussFilter = Iso4287LambdaCGaussFilter,
            ISO13565LambdaCGaussFilter = Iso13565LambdaCGaussFilter,
            PolynomialDegree = PolynomialDegree,
            LambdaFIsOn = LambdaFIsOn,
            LambdaSIsOn = LambdaSIsOn,
            LambdaSGaussFilter = LambdaSGaussFilter,
            PointDistance = referedScan.PointDistance,
            SetNumberOfRSectionsToW = SetNumberOfRSectionsToW
         };

         //prepare dimensions for report generation
         //this step will filter all Dimensions that don't need to be displayed in the dialog or in the report
         var dimDefListWithDimsForIndividualsDictionaries = new DimNameDefinitionDictionaryList();
         // These dictionaries hold the dimension definitions, with units, for the current unit
         // system. They are the first place a stored dimension name is looked up.
         var primaryProfileDims = new PrimaryProfileDimensions(isPartProgramInUnitInch());
         var roughnessDims = new RoughnessDimensions(isPartProgramInUnitInch());
         var wavinessDims = new WavinessDimensions(isPartProgramInUnitInch());

         dimDefListWithDimsForIndividualsDictionaries.setPProfilesDictionary(primaryProfileDims.getAllPrimaryProfiles());
         dimDefListWithDimsForIndividualsDictionaries.setWProfilesDictionary(wavinessDims.getAllWavinessDimensions());
         dimDefListWithDimsForIndividualsDictionaries.setRProfilesDictionary(roughnessDims.getAllRoughnessDimensions());

         //Create dictionaries for all available individual dimensions
         var dimDefListWithIndividualDictionaries = DimsHaveIndividualsManager.createDimNameDefinitionDicListForIndividuals(
            reporterParameters.NumberOfRSections,
            reporterParameters.SetNumberOfRSectionsToW,
            dimDefListWithDimsForIndividualsDictionaries,
            null);

         var shownNeedsReportedDims = new ObservableCollection<DimensionDefinition>();
         if (DimensionNames != null)
         {
            if (DimensionNames.Count != DimensionActualValues.Count ||
                DimensionNames.Count != DimensionLTolValues.Count ||
                DimensionNames.Count != DimensionUTolValues.Count ||
                DimensionNames.Count != DimensionsNeedReport.Count ||
                DimensionNames.Count != DimensionNominalValues.Count) //parameter not well set here can cause crash of PCDMIS
            {
               // The report is skipped entirely in this case, with no message.
               return;
            }

            // create list of DisplayName Elements from the model
            var namesToShow = new ObservableCollection<DimensionDefinition>();

            // The report lists only displayed names, in their displayed order. Stored dimensions
            // that are not displayed are never added to it.
            foreach (var name in DimensionNamesDisplayed)
            {
               namesToShow.Add(new DimensionDefinition() { Name = name });
            }

            for (int i = 0; i < DimensionNames.Count; i++)
            {
               string unitForDim = "";
               // Multiplying by the same factor that saveDimensionInfoToCommand applied restores
               // the original sign. For example, a stored -0.1 becomes 0.1 again.
               DimensionDefinition dimension =
                new DimensionDefinition(DimensionNames[i], DimensionsNeedReport[i], DimensionUTolValues[i], DimensionLTolValues[i] *
                                        (((IToolkitManager)CommandManager).PartProgramManager.CurrentSettings.MinusTolsShowNegative ? -1 : 1),
                                        DimensionActualValues[i], DimensionNominalValues[i]);

               //lookfor definition from DimensionDefinition, and copy the values to the dimension
               var refDimDefinition = dimDefListWithDimsForIndividualsDictionaries.lookForDimDefinitionByName(dimension.Name)
               ?? dimDefListWithIndividualDictionaries.lookForDimDefinitionByName(dimension.Name);
               if (refDimDefinition != null)
               {
                  refDimDefinition.updateValuesFrom(dimension);
                  unitForDim = refDimDefinition.Unit;
               }

               // Names are matched with an ordinal, case-sensitive comparison, and only the first
               // displayed entry with that name is filled.
               var displayDimension = namesToShow.FirstOrDefault(x => string.Compare(x.Name, dimension.Name, StringComparison.Ordinal) == 0);
               if (displayDimension != null)
               {
                  displayDimension.Unit = unitForDim; //this value is only for displaying
                  displayDimension.updateValuesFrom(dimension);
               }
            }

            // When DimensionNames is null, the report gets an empty dimension list.
            shownNeedsReportedDims = namesToShow;
         }

         //report file string
         var profileResDictionary = profileResults.ISO13565ProfileResult;
         var iso4287ResDictionary = profileResults.ISO4287ProfileResult;

         var chartDataHelper = new ChartDataHelper(reporterParameters);

         // Header fields come from the current part program settings. The unit header is the mm
         // label only for MM units and the inch label for anything else.
         var reporter = new RoughnessPdfReporter
         {
            PartName = ((IToolkitManager)CommandManager).PartProgramManager.CurrentSettings.PartName,
            SerialNumber = ((IToolkitManager)CommandManager).PartProgramManager.CurrentSettings.SerialNumber,
            RevisionNumber = ((IToolkitManager)CommandManager).PartProgramManager.CurrentSettings.RevisionNumber,
            StatsCount = ((IToolkitManager)CommandManager).PartProgramManager.CurrentSettings.StatsCount,
            Unit = (((IToolkitManager)CommandManager).PartProgramManager.CurrentSettings.Units == MEASUREMENT_UNITS.MEASUREMENT_UNITS_MM)
                     ? RougnnessEvaluation.Properties.Resources.UnitHeaderUnitMm
                     : RougnnessEvaluation.Properties.Resources.UnitHeaderUnitInch,
            CommandId = ID,
            FeatureId = ReferenceName,
            DisplayPrecision = ((IToolkitManager)CommandManager).PartProgramManager.CurrentSettings.DisplayPrecision,
            Parameters = reporterParameters,
            NeedsReportedDimensions = shownNeedsReportedDims.ToList(),
            MeasuredValues = measuredValues,
            StandardName = PdfReport.SelectedIndex == 2 ? "ISO 13565" : "ISO 4287",
            PdfReportChartPrimaryProfile = PdfReport.SelectedIndex == 2 ? RougnnessEvaluation.Properties.Resources.PdfReportChartPrimaryProfile13565
                                                                        : RougnnessEvaluation.Properties.Resources.PdfReportChartPrimaryProfile4287,
            PdfReportChartRoughnessProfile = PdfReport.SelectedIndex == 2 ? RougnnessEvaluation.Properties.Resources.PdfReportChartRoughnessProfile13565
                                                                        : PdfReport.SelectedIndex == 1
                                                                            ? RougnnessEvaluation.Properties.Resources.PdfReportChartRoughnessProfile4287
                                                                            : RougnnessEvaluation.Properties.Resources.PdfReportChartRoughnessProfile4287WithRmr,
            PProfileChartData = chartDataHelper.buildProfilePoints(iso4287ResDictionary.PrimaryProfiles),
            RmrGridLinesChartData = chartDataHelper.buildRmrGridLines(iso4287ResDictionary.RoughnessProfiles),
            IsInch = isPartProgramInUnitInch(),
            RmrNeedDisplay = PdfReport.SelectedIndex == 3
         };

         // The secondary axis range starts at 0 to 1 and is replaced by reference inside
         // buildRmrPoints.
         var slaveAxisRange = new Range(0, 1);
         reporter.RmrChartData = chartDataHelper.buildRmrPoints(iso4287ResDictionary.getRMaterioRatios(), iso4287ResDictionary.getRIntersectitons(), ref slaveAxisRange);
         reporter.RmrSlaveAxisRange = slaveAxisRange;

         //set three profiles
         if (PdfReport.SelectedIndex == 1 || PdfReport.SelectedIndex == 3)
         {
            reporter.WProfileChartData = chartDataHelper.buildProfilePoints(iso4287ResDictionary.WavinessProfiles);
            reporter.RProfileChartData = chartDataHelper.buildProfilePoints(iso4287ResDictionary.RoughnessProfiles);
         }
         else
         {
            reporter.WkProfileChartData = chartDataHelper.buildProfilePoints(profileResDictionary.WavinessProfiles);
            reporter.RkProfileChartData = chartDataHelper.buildProfilePoints(profileResDictionary.RoughnessProfiles);
         }

         //build section lines
         createSectionLinesForPdfReporter(ref reporter, chartDataHelper, PdfReport.SelectedIndex == 1 || PdfReport.SelectedIndex == 3);

         reporter.createReport(fileName);
      }

      /// <summary>
      /// Builds the section lines for the two PDF charts. The primary chart overlays P with W for
      /// ISO 4287 or Wk for ISO 13565, and the roughness chart uses R or Rk. With 5 sections and
      /// SetNumberOfRSectionsToW off, the primary chart gets 1 line and the roughness chart gets 5.
      /// </summary>
      public void createSectionLinesForPdfReporter(ref RoughnessPdfReporter reporter, ChartDataHelper chartDataHelper, bool report4287)
      {
         var profilePointsDict = new Dictionary<Enums.ProfileLineKeys, PointCollection>();

         profilePointsDict.Add(Enums.ProfileLineKeys.P, reporter.PProfileChartData);
         if (report4287)
         {
            profilePointsDict.Add(Enums.ProfileLineKeys.W, reporter.WProfileChartData);
         }
         else
         {
            profilePointsDict.Add(Enums.ProfileLineKeys.Wk, reporter.WkProfileChartData);
         }

         var numberOfSectionLines = reporter.Parameters.SetNumberOfRSectionsToW ? reporter.Parameters.NumberOfRSections : 1;

         reporter.PrimarySectionLinesChartData = chartDataHelper.buildProfileSectionLines(profilePointsDict, numberOfSectionLines, false);

         // The dictionary is reused for the roughness chart, so it is cleared to remove the
         // primary and waviness entries.
         profilePointsDict.Clear();
         if (report4287)
         {
            profilePointsDict.Add(Enums.ProfileLineKeys.R, reporter.RProfileChartData);
         }
         else
         {
            profilePointsDict.Add(Enums.ProfileLineKeys.Rk, reporter.RkProfileChartData);
         }
         // The roughness chart always uses NumberOfRSections, whatever SetNumberOfRSectionsToW is
         // set to.
         reporter.RoughnessSectionLinesChartData = chartDataHelper.buildProfileSectionLines(profilePointsDict, NumberOfRSections, false);
      }

      private void exportProfileFile(string fileName, Enums.ExportProfileFormatEnum fileType)
      {
         // NONE exits before the scan is searched, so no message appears.
         if (fileType == Enums.ExportProfileFormatEnum.NONE)
         {
            return;
         }
         var referedScan = searchRoughnessScan(ReferenceName, this);
         if (referedScan == null)
         {
            MessageBox.Show(
                RougnnessEvaluation.Properties.Resources.ScanCommandNotExist,
                RougnnessEvaluation.Properties.Resources.RoughnessEvaluationCommandDescription);
            return;
         }

         // The format is read again from the toggle index rather than from fileType. exportFiles
         // derives both from the same index, so they agree there.
         var roughnessProfileReporter = new RoughnessProfileReporter
         {
            ExportFormat = (Enums.ExportProfileFormatEnum)ProfileFileType.SelectedIndex,
            ResultProfiles = profileResults,
            MeasuredValues = getRawProfiles(referedScan),
            PointDistance = referedScan.PointDistance,
            IsInMetric = !isPartProgramInUnitInch(),
            IsDProfileRequired = IsDProfileRequired,
            IsPProfileRequired = IsPProfileRequired,
            IsWProfile13565Required = IsWProfile13565Required,
            IsRProfile13565Required = IsRProfile13565Required,
            IsWProfile4287Required = IsWProfile4287Required,
            IsRProfile4287Required = IsRProfile4287Required,
            IsResultRequired = IsResultRequired,
            Lt = Lt,
            CommandId = ID,
            ReferenceId = ReferenceName
         };

         roughnessProfileReporter.writeToFile(fileName);
      }

      private void exportFiles()
      {
         // The profile file and the PDF are exported independently, each only when its toggle
         // index is non-zero. Index 1 gives a text file and index 2 gives a raw file.
         if (ProfileFileType.SelectedIndex != 0)
         {
            var exportedFileType = (ProfileFileType.SelectedIndex == 1)
                                       ? ExportedFileTypeEnum.Text
                                       : ExportedFileTypeEnum.Raw;

            var exportTextFile = getExportFileName(exportedFileType);
            exportProfileFile(exportTextFile, (Enums.ExportProfileFormatEnum)ProfileFileType.SelectedIndex);
         }

         if (PdfReport.SelectedIndex != 0)
         {
            var fileName = getExportFileName(ExportedFileTypeEnum.Pdf);
            exportPdfFile(fileName);
         }
      }
      #endregion

      /// <summary>
      /// Sets every template item to format 16 when no reference is set and to 0 otherwise. An item
      /// already at the target format is skipped together with its children.
      /// </summary>
      private void setTextColor(Template template)
      {
         int textFormat = 0;
         if (string.IsNullOrEmpty(ReferenceName))
         {
            textFormat = 16;
         }

         foreach (TemplateItem item in template.Items)
         {
            if (textFormat != item.Format)
            {
               item.Format = textFormat; // setting this value should update the UI text Color
               foreach (TemplateItem innerItem in item.Items)
               {
                  setInnerItemTextColor(textFormat, innerItem);
               }
            }
         }
      }

      /// <summary>
      /// Recurses through nested items. Like the top level, it stops at any item that already has
      /// the target format.
      /// </summary>
      private void setInnerItemTextColor(int textFormat, TemplateItem innerItem)
      {
         if (textFormat == innerItem.Format)
         {
            return;
         }
         innerItem.Format = textFormat; // setting this value should update the UI text Color

         foreach (TemplateItem innerItemLevelTwo in innerItem.Items)
         {
            setInnerItemTextColor(textFormat, innerItemLevelTwo);
         }
      }
      #endregion

      /// <summary>
      /// Index values are stored in DimensionUnits, starting at 0 for MicronUnit in declaration
      /// order. Reordering the members would change the meaning of indexes that are already saved.
      /// </summary>
      private enum AxisUnitEnum
      {
         MicronUnit,
         Unit,
         MicronInLength,
         OneTenthUnit,
         AreaUnit,
         Percentage,
         None
      }
   }
}
