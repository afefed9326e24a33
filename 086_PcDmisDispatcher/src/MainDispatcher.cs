/*
 * Imports a MetIL routine and its analysis document, both given as JSON streams, into a PC-DMIS
 * part program as commands. ImportFromFile deserializes both streams, opens the active part
 * program and hands off to ImportMetilAndAnalysisFromFile. That method checks probes and the GD&T
 * standard, converts units, then lets MetilProcessor and AnalysisProcessor turn the documents into
 * Element lists that are appended through AddToTheEndOfMeasurementRoutine. Elements whose input
 * calculation is not yet current wait in a stand-by set, and pcDmisToCruiserIdsMap records each
 * created command so later elements can link to it. When addAsSoonAsPossible is set, all elements
 * are buffered in fullListofElements, reordered by ReorderElements and dispatched in one pass at
 * the end of the analysis import.
 */
using Oreo.Schema.V1012.Extensions.MetIL;
using JsonConverterFromStream;
using PcDmisDispatcher.SharedUtilities;
using PcDmisDispatcher.AnalysisDimensions;
using BelleZa.SdcSchema.lanrefen.metr.analysis.v1_0_0;
using PcDmisDispatcher.Probes;
using PcDmisDispatcher.Fitting;
using PcDmisDispatcher.Controls;
using PcDmisDispatcher.Coordinates;
using PcDmisDispatcher.Builder;
using PcDmisDispatcher.Features;
using PcDmisDispatcher.Constants;
using PcDmisDispatcher.Alignments;
using PcDmisDispatcher.Processors;
using PcDmisDispatcher.Trace;
using PCDLRN;
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Windows.Forms;
using CommonResources;
using CruiserToPcDMis.Core;
using PcDmisDispatcher.Error;
using PcDmisDispatcher.Comments;
using Comment = PcDmisDispatcher.Comments.Comment;
using PcDmisDispatcher.Dimensions;
using PcDmisDispatcher.ConstructedFeatures;
using PcDmisDispatcher.GDT;

namespace PcDmisDispatcher;

public class MainDispatcher : IMainDispatcher, IDisposable
{
    /// <summary>
    /// Starts the application and prepares an empty ID map; the map must exist before any element
    /// is added, because the add paths index into it. RootDir is where CreateTrace later places
    /// trace logs.
    /// </summary>
    public MainDispatcher(DirectoryInfo root)
    {
        RootDir = root;
        utilities.CreatePCDApp(true);
        InitializePcDmisToCruiserIdsMap();
    }

    /// <summary>
    /// Same as the other constructor, but RootDir comes from the system-visible data path.
    /// </summary>
    public MainDispatcher()
    {
        var rootDirAsString = GarrolorPath.GetSystemVisibleDataPath();
        RootDir = new DirectoryInfo(rootDirAsString);
        utilities.CreatePCDApp(true);
        InitializePcDmisToCruiserIdsMap();
    }

    /// <summary>
    /// Registry options are restored before the application is quit, so settings changed during an
    /// import are put back.
    /// </summary>
    public void Dispose()
    {
        utilities.RestoreRegistryOptions();
        utilities.QuitApplication();
    }

    public string DeploymentFileName { get; set; }

    public DirectoryInfo RootDir { get; set; }
    private CommonSharedUtilities utilities = new CommonSharedUtilities();
    /// <summary>
    /// Because this is true, the disabled-element check in AddToTheEndOfMeasurementRoutine never
    /// returns early, so disabled elements are still created.
    /// </summary>
    private readonly bool addDisabledElementsToPcDmisAsMarked = true;
    public CommonSharedUtilities Utilities
    {
        get
        {
            return utilities;
        }
        set
        {
            utilities = value;
        }
    }
    /// <summary>
    /// Keyed by Cruiser ID, and for alignments also by their OutputCalculation; it is passed to
    /// every CreateCommand call so an element can refer to commands created before it.
    /// </summary>
    private Dictionary<string, Command> pcDmisToCruiserIdsMap;
    private MetilProcessor metilProc;
    private AnalysisProcessor analysisProc;
    private SdcAnalysisDocument analysisDocument;
    private SdcMetILRoutineEx metilDocument;
    private string machine = "Offline";
    /// <summary>
    /// Read from ApplicationSettings at the start of every ImportFromFile; when true, MetIL and
    /// analysis elements are collected and reordered before anything is created.
    /// </summary>
    private bool addAsSoonAsPossible;
    private string probe = "";
    private UNITTYPE unitType = UNITTYPE.INCH;
    /// <summary>
    /// Buffer of all elements for the addAsSoonAsPossible mode; cleared at the start of each import
    /// and reordered in place by ReorderElements.
    /// </summary>
    private List<Element> fullListofElements = new List<Element>();
    private TraceLogger traceLogger;
    public TraceLogger TraceLogger { get { return traceLogger; } }

    /// <summary>
    /// Maps a probe's ToolAssemblyRef string to its probe name; rebuilt for each import and cleared
    /// by Reset.
    /// </summary>
    private Dictionary<string, string> probeList;

    public Dictionary<string, string> ProbeList
    {
        get
        {
            return probeList;
        }
        set
        {
            probeList = value;
        }
    }
    public string Probe
    {
        get
        {
            return probe;
        }
        set
        {
            probe = value;
        }
    }
    /// <summary>
    /// Set to true when the user chooses to continue although a probe file is missing; the list
    /// overload then skips SetActiveTip and Probe elements.
    /// </summary>
    public bool SkipProbeTipCreation { get; set; } = false;
    /// <summary>
    /// The calculation the routine is currently in. Alignments and elements with an
    /// OutputCalculation move it forward, and CanAddElement only admits elements whose
    /// InputCalculation equals it.
    /// </summary>
    public string CurrentInputcalculation { get; set; }
    public bool DispatchingInProgress { get; set; }

    /// <summary>
    /// Only the first non-blank name is taken: it returns true just when probeName is not blank and
    /// no probe is set yet. Reset clears Probe so the next import can set it again.
    /// </summary>
    public bool InitProbe(string probeName)
    {
        if (!string.IsNullOrWhiteSpace(probeName) && string.IsNullOrWhiteSpace(Probe))
        {
            Probe = probeName;
            return true;
        }
        return false;
    }



    /// <summary>
    /// Drops the element from the MetIL processor's dependency tracking, so waiting elements that
    /// depended on it can pass areThereDependencies in CanAddElement.
    /// </summary>
    private void RemoveCommandFromDependencies(Element command)
    {
        if (command == null)
            return;
        if (metilProc == null)
            return;

        metilProc.RemoveCommandFromDependencies(command);
    }

    /// <summary>
    /// Elements rejected by CanAddElement; they are retried by CheckStandByList and discarded by
    /// Reset.
    /// </summary>
    private HashSet<Element> StandByElements = new HashSet<Element>();
    /// <summary>
    /// Each waiting element is retried. Those that now pass CanAddElement are created, recorded in
    /// the ID map and removed from the set; the rest stay for the next call. Creating one element
    /// can advance CurrentInputcalculation, which may unlock others later in the same pass.
    /// </summary>
    private void CheckStandByList()
    {
        for (var index = StandByElements.Count - 1; index >= 0; index--)
        {
            var elem = StandByElements.ElementAt(index);
            if (CanAddElement(elem))
            {
                var cmd = AddToTheEndOfMeasurementRoutine(elem);
                if (cmd != null && !string.IsNullOrEmpty(elem.CruiserId))
                    pcDmisToCruiserIdsMap[elem.CruiserId] = cmd;
                StandByElements.Remove(elem);
            }
        }
    }

    private void AddToStandByList(Element elem)
    {
        StandByElements.Add(elem);
    }

    /// <summary>
    /// Null is rejected, and an element without InputCalculation is always accepted. If its
    /// InputCalculation differs from CurrentInputcalculation it waits. If the two match and the
    /// element also has a different OutputCalculation, it is accepted only when the MetIL processor
    /// reports no open dependencies. Example: current "A", element input "A", output "B": it waits
    /// while dependencies remain, then is added.
    /// </summary>
    private bool CanAddElement(Element elem)
    {
        bool canAddElem = true;
        if (elem == null)
        {
            return false;
        }
        if (string.IsNullOrEmpty(elem.InputCalculation) == false)
        {
            if (string.Compare(elem.InputCalculation, CurrentInputcalculation) == 0)
            {
                if (string.IsNullOrEmpty(elem.OutputCalculation) == false && elem.InputCalculation != elem.OutputCalculation && metilProc != null)
                    canAddElem = metilProc.areThereDependencies(elem) == false;
            }
            else
            {
                canAddElem = false;
            }
        }
        return canAddElem;
    }

    /// <summary>
    /// fromRevId is passed as false by ImportFromFile; the logger writes under RootDir.
    /// </summary>
    private void CreateTrace(string fileName, bool fromRevId)
    {
        traceLogger = new TraceLogger(RootDir, fileName, fromRevId);
    }

    private void DisposeTrace()
    {
        if (traceLogger != null)
            traceLogger.Dispose();
    }

    /// <summary>
    /// Single-element path. An alignment first makes its OutputCalculation current; only a 3D best
    /// fit then goes on to create a command, and other alignments return null without one. A
    /// non-alignment that fails CanAddElement is parked in the stand-by set and also yields null.
    /// </summary>
    public Command AddToTheEndOfMeasurementRoutine(Element? command)
    {
        if (command == null)
            return null;
        if (AlignmentsDispatcher.isAlignment(command))
        {
            CurrentInputcalculation = command.OutputCalculation;
            if (AlignmentsDispatcher.is3DBestfit(command))
            {
                //We need to create the command in order to create the link between IDs next.
            }
            else
            {
                return null;
            }
        }
        else if (!CanAddElement(command))
        {
            AddToStandByList(command);
            return null;
        }

        if (!addDisabledElementsToPcDmisAsMarked && command.Disabled)
            return null;

        // The map lets CreateCommand resolve references to commands created earlier in the import.
        Command cmd = command.CreateCommand(utilities.PcDmisPrg, pcDmisToCruiserIdsMap);

        // Example: an element with output "B" makes "B" current, so waiting elements whose input
        // is "B" pass the next CheckStandByList.
        if (!string.IsNullOrEmpty(command.OutputCalculation))
        {
            CurrentInputcalculation = command.OutputCalculation;
        }
        // Done after creation so elements that depended on this one are no longer blocked.
        RemoveCommandFromDependencies(command);

        return cmd;
    }

    /// <summary>
    /// Appends a list in order and shows progress in the status bar; a null list is ignored.
    /// </summary>
    public void AddToTheEndOfMeasurementRoutine(List<Element> commands, string statusMessageFormat)
    {
        if (commands == null)
            return;

        var numCommands = commands.Count;
        // A double counter starting at 1 avoids integer division. With 4 commands the bar shows
        // 25%, 50%, 75% and 100%; skipped probe elements do not advance it.
        double processedCommands = 1;

        foreach (var elem in commands)
        {
            if (SkipProbeTipCreation && ((elem is SetActiveTip) || (elem is global::PcDmisDispatcher.Probes.Probe)))
                continue;

            // Example: statusMessageFormat "Importing" at the 1st of 3 commands gives "Importing"
            // followed by spaces and "33%", since F0 rounds 33.3.
            string formatMessage = string.Format("{0}             {1:F0}%", statusMessageFormat, (processedCommands++ / numCommands) * 100);
            utilities.GetPCDApp().StatusBar = formatMessage;

            // Deferred elements are retried before each new one, so they are created as soon as
            // the current calculation allows rather than only at the end.
            CheckStandByList();

            //Lasts command should be selected.
            utilities.PcDmisCommands.SetCurrentCommand(utilities.PcDmisCommands.LastCommand);

            var cmd = AddToTheEndOfMeasurementRoutine(elem);
            // Both branches leave the newest command stored under the Cruiser ID. Only 3D best-fit
            // alignments return a command, so only they are also keyed by OutputCalculation, which
            // lets later elements find the command for that calculation.
            if (elem != null && cmd != null && !string.IsNullOrEmpty(elem.CruiserId))
            {
                if (!pcDmisToCruiserIdsMap.ContainsKey(elem.CruiserId))
                    pcDmisToCruiserIdsMap.TryAdd(elem.CruiserId, cmd);
                else
                    pcDmisToCruiserIdsMap[elem.CruiserId] = cmd;

                if (AlignmentsDispatcher.isAlignment(elem))
                {
                    if (!pcDmisToCruiserIdsMap.ContainsKey(elem.OutputCalculation))
                        pcDmisToCruiserIdsMap.TryAdd(elem.OutputCalculation, cmd);
                    else
                        pcDmisToCruiserIdsMap[elem.OutputCalculation] = cmd;
                }
            }
        }
        // A final retry picks up elements unlocked by the last command in the list before the part
        // view is refreshed.
        CheckStandByList();
        utilities.PcDmisPrg.RefreshPart();
    }


    private void CleanPcDmisToCruiserIdsMap()
    {
        pcDmisToCruiserIdsMap.Clear();
    }

    private void CreatePcDmisToCruiserIdsMap()
    {
        pcDmisToCruiserIdsMap = new Dictionary<string, Command>();
    }

    /// <summary>
    /// The map is created on first use and emptied on later calls, so the same instance is reused.
    /// </summary>
    private void InitializePcDmisToCruiserIdsMap()
    {
        if (pcDmisToCruiserIdsMap == null)
        {
            CreatePcDmisToCruiserIdsMap();
        }
        else
        {
            CleanPcDmisToCruiserIdsMap();
        }
    }
    public void QuitApplication()
    {
        utilities.QuitApplication();
    }
    /// <summary>
    /// Saves, then closes the program, then disposes the trace; traceLogger must already exist
    /// because it is dereferenced directly.
    /// </summary>
    public void SaveAndQuitPartProgram()
    {
        utilities.SavePartProgram();
        utilities.QuitPartProgram();
        traceLogger.Dispose();
    }

    public void QuitPartProgram()
    {
        utilities.QuitPartProgram();
        traceLogger.Dispose();
    }

    public bool InitializePcDmisActivePartProgram(string deployName, bool isVisible)
    {
        DeploymentFileName = deployName;
        return InitializePcDmisActivePartProgram(isVisible);
    }

    /// <summary>
    /// A mode command ("DCC" or "MANUAL") is appended only when the program was created. It goes
    /// through the normal single-element path, so it is subject to the stand-by rules.
    /// </summary>
    public bool InitializePcDmisPartProgram(string deployName, bool isVisible, bool dccModeON)
    {
        DeploymentFileName = deployName;
        var isInit = InitializePcDmisPartProgramWithoutFullPath(isVisible);
        if (isInit)
            if (dccModeON)
            {
                AddMode("DCC");
                return isInit;
            }
            else
            {
                AddMode("MANUAL");
            }

        return isInit;
    }

    public bool InitializePcDmisPartProgram(string deployName, bool isVisible)
    {
        DeploymentFileName = deployName;
        return InitializePcDmisPartProgram(isVisible);
    }

    /// <summary>
    /// Creates the program from DeploymentFileName with the current probe, the machine name and the
    /// unit type; it returns true whenever it completes.
    /// </summary>
    public bool InitializePcDmisPartProgram(bool isVisible)
    {
        utilities.CreatePartProgram(isVisible, DeploymentFileName, Probe, machine, unitType);
        utilities.SetSummaryMode();
        return true;
    }


    /// <summary>
    /// Summary mode is set only when creation succeeds, and the creation result is passed back
    /// unchanged.
    /// </summary>
    public bool InitializePcDmisPartProgramWithoutFullPath(bool isVisible)
    {
        var result = utilities.CreatePartProgramWithoutFullPath(isVisible, DeploymentFileName, Probe, machine, unitType);
        if (result)
            utilities.SetSummaryMode();

        return result;
    }

    public bool InitializePcDmisActivePartProgram(bool isVisible)
    {
        var isInit = utilities.InitializeActiveProgram(isVisible);

        return isInit;
    }
    public void RestorePcdmisSettings()
    {
        utilities.RestoreRegistryOptions();
    }
    public bool IsGDTStandardUnifiedInRoutine()
    {
        return utilities.IsGDTStandardUnifiedInRoutine();
    }
    public bool GDTStandardIsASME()
    {
        return utilities.GDTStandardIsASME();
    }

    /// <summary>
    /// The mode element goes through the single-element path, so it is created, parked or skipped
    /// like any other element.
    /// </summary>
    public void AddMode(string mode)
    {
        var modestring = ModeDispatcher.CreateMode(mode);
        AddToTheEndOfMeasurementRoutine(modestring);
        //Add Mode To pcDMIS
    }

    /// <summary>
    /// Run between the MetIL and analysis imports. It clears the probe, the processor state, the
    /// probe list and the stand-by set, so elements still waiting from the MetIL pass are dropped.
    /// </summary>
    private void Reset()
    {
        Probe = "";
        if (metilProc != null)
            metilProc.Reset();

        if (probeList != null)
            probeList.Clear();

        StandByElements.Clear();
    }

    /// <summary>
    /// Returns false with no part program changes when deserialization fails, after showing the
    /// message, or when the active program cannot be opened. Otherwise it returns the result of the
    /// MetIL and analysis import.
    /// </summary>
    public bool ImportFromFile(string fileName, string metilStream, string analysisStream)
    {
        fullListofElements.Clear();
        addAsSoonAsPossible = ApplicationSettings.ClientAsSoonAsPossible;

        DispatchingInProgress = true;
        CreateTrace(fileName, false);
        // A failed deserialization disposes the trace and clears DispatchingInProgress before
        // returning.
        var errorMsg = DeserializeFiles(fileName, metilStream, analysisStream);
        if (!string.IsNullOrEmpty(errorMsg))
        {
            MessageBox.Show(errorMsg, LanguageManager.Instance["MetILConverter"]);
            DisposeTrace();
            DispatchingInProgress = false;
            return false;
        }
        // Example: "part.json" gives the deployment name "part".
        var deploymentName = Path.GetFileNameWithoutExtension(fileName);

        if (!InitializePcDmisActivePartProgram(deploymentName, true))
        {
            DisposeTrace();
            DispatchingInProgress = false;
            return false;
        }

        bool result = ImportMetilAndAnalysisFromFile(fileName, analysisStream);
        // With auto close on, the program is saved and closed, and its trace disposed, after the
        // CAD import is attempted.
        if (result == true)
        {
            ImportCadFileIfPossible(fileName);

            if (ApplicationSettings.ClientAutoClose)
            {
                SaveAndQuitPartProgram();
            }
        }
        // This cleanup runs whether the import succeeded or not: the trace is disposed, the flag
        // is cleared, the ID map is emptied and the application is released.
        DisposeTrace();
        DispatchingInProgress = false;
        CleanPcDmisToCruiserIdsMap();
        utilities.ReleasePcdApp();
        return result;
    }


    /// <summary>
    /// Returns an empty string on success, otherwise a localized warning. An exception whose
    /// message contains "upgrading" in any case selects the newer-file warning, and any other
    /// exception selects the older-file one. The analysis stream is parsed only when the MetIL
    /// stream produced a document; a null document raises no error here, but makes
    /// ImportMetilAndAnalysisFromFile return false.
    /// </summary>
    private string DeserializeFiles(string fileName, string metilStream, string analysisStream)
    {
        try
        {
            metilDocument = ConverterFromJson.ConvertToMetilObject(metilStream, true);
            if (metilDocument != null)
                analysisDocument = ConverterFromJson.ConvertToAnalysisDocumentObject(analysisStream, true);
        }
        catch (Exception ex)
        {
            var message = LanguageManager.Instance["OlderMetILFileWarning"];
            if (ex.Message.Contains("upgrading", StringComparison.OrdinalIgnoreCase))
            {
                message = LanguageManager.Instance["NewerMetILFileWarning"];
            }
            return message;
        }
        return string.Empty;
    }

    /// <summary>
    /// Runs only when the routine has no CAD yet. It imports the first file in ActivePathFolder
    /// that is not .json and temporarily changes application warning 16 around the import, then
    /// writes a value back. It returns true whenever it completes.
    /// </summary>
    private bool ImportCadFileIfPossible(string fullFileName)
    {
        if (utilities.containsCAD() == false)
        {
            //Find cad file on same folderPath
            List<string> cadFiles = Directory.GetFiles(ApplicationSettings.ActivePathFolder).Where(file => !Path.GetExtension(file).Equals(".json", StringComparison.OrdinalIgnoreCase)).ToList();
            if (cadFiles.Any())
            {
                var cadFile = cadFiles[0];
                // 9999 is the fallback passed to GetWarningReturnVal and also what remains if that
                // call throws; the branch below treats it as no previous value read.
                uint originalCadSetting = 9999;

                try
                {
                    originalCadSetting = (uint)utilities.GetPCDApp().ApplicationSettings.GetWarningReturnVal(16, 9999);
                }
                catch (Exception)
                {
                }

                utilities.GetPCDApp().ApplicationSettings.SetWarning(16, 1, 7, 7);
                utilities.PcDmisPrg.Import(cadFile);

                if (originalCadSetting != 9999)
                {
                    utilities.GetPCDApp().ApplicationSettings.SetWarning(16, 1, 7, originalCadSetting);
                }
                else
                {
                    utilities.GetPCDApp().ApplicationSettings.SetWarning(16, 0, 7, originalCadSetting);
                }
            }
        }
        return true;
    }

    /// <summary>
    /// Requires both deserialized documents. It can stop early, returning false, when the user
    /// declines to continue without a probe file or when the GD&amp;T standard is not ASME.
    /// </summary>
    public bool ImportMetilAndAnalysisFromFile(string fileName, string analysisStream)
    {
        if ((metilDocument == null) || (analysisDocument == null))
        {
            return false;
        }

        ProbeList = new Dictionary<string, string>();
        //in this loop it will read the information and it associate the probe name with the cruiser ID (ToolAssemblyRef) it is gettting the information from RuntimeEstimates.Probe from the Metil
        metilDocument.RuntimeEstimates.Probes.ForEach(probe => ProbeList.Add(probe.ToolAssemblyRef.AsString, probe.Name));

        if (ProbeList.Count == 0)
        {
            traceLogger.AddTrace(ErrorCodesEnum.ProbeListAsyncImportError); //Add to trace that we could not find the element.
        }
        var app = utilities.GetPCDApp();
        int major = app.MajorVersion;
        int minor = app.MinorVersion;
        // Versions compare major, then minor: 20.1 and 19.5 are below 20.2, so probe names are
        // read here, while 20.2 and later pass an empty list to doesProbeFileExists.
        Version PCDMISV202 = new Version(20, 2);
        Version PCDMISVersion = new Version(major, minor);

        //read all the probes in teh PCDMIS CAD (pcdmis 20.2.0.0)
        List<string> pcDmisProbeFiles = new List<string>();
        if (PCDMISVersion < PCDMISV202)
        {
            pcDmisProbeFiles = SharedUtilitiesClass.getProbeNames(app);
        }

        // Each missing probe file prompts the user. No aborts the import; Yes sets
        // SkipProbeTipCreation, so probe and tip elements are left out of the routine.
        foreach (var probeName in ProbeList.Values)
        {
            // chek if the probeName as a .prb exists in the pcdmis equipement
            if (!SharedUtilitiesClass.doesProbeFileExists(app, pcDmisProbeFiles, probeName))
            {
                var probeMissing = MessageBox.Show(string.Format(LanguageManager.Instance["ProbeFileNotFound"] + " \r\n\r\n" + LanguageManager.Instance["ClickYesGenerate"] + " \r\n\r\n" + LanguageManager.Instance["ClickNoToStopGenerate"], probeName), LanguageManager.Instance["Warning"], MessageBoxButtons.YesNo, MessageBoxIcon.Warning);
                if (probeMissing == DialogResult.No)
                    return false;
                SkipProbeTipCreation = true;

            }
        }
        // Default Value for GD&T is ASME: Sometimes the GDT Standard can't be changed in a .met file
        if (GDTStandardNeedsToBeChanged())
            return false;


        //We make Pcdmis Invisible so we get better performance when quering the Pcdmis APi.
        bool prevVisible = utilities.PcDmisPrg.EditWindow.Visible;
        utilities.PcDmisPrg.EditWindow.Visible = false;
        try
        {
            var partId = utilities.PcDmisPrg.PartGuid;
            var metilId = metilDocument.Ref.GuidString;
            // The part GUID becomes the MetIL reference GUID wrapped in braces, for example "x"
            // becomes "{x}".
            utilities.PcDmisPrg.PartGuid = "{" + metilDocument.Ref.GuidString + "}";
            DateTime now = DateTime.Now;
            // The start comment carries the local time as dd/MM/yyyy HH:mm:ss. Like every comment,
            // it is buffered when addAsSoonAsPossible is set.
            Comment commentBeginning = new Comment(LanguageManager.Instance["Import"], CommentTypesEnum.PCD_COMMENT_DOCUMENTATION, LanguageManager.Instance["ImportingStartedComment"] + " " + now.ToString("dd/MM/yyyy HH:mm:ss") + "--------------------");
            AddComment(commentBeginning);

            // Units are converted before MetIL processing so the processors see values in the
            // routine's unit. Reset must run between the MetIL and analysis passes, and the
            // analysis result becomes the return value.
            ConvertMetilDocumentValuesBasedOnRoutineSetting(metilDocument);
            ImportMetilFromFile(metilDocument, analysisDocument);
            Reset();
            var analysisResult = ImportAnalysisFromFile(analysisDocument, analysisStream);
            Comment commentEnding = new Comment(LanguageManager.Instance["Import"], CommentTypesEnum.PCD_COMMENT_DOCUMENTATION, LanguageManager.Instance["ImportingDoneComment"] + "--------------------");
            AddComment(commentEnding);
            return analysisResult;
        }
        finally
        {
            //We make it visible again.
            utilities.PcDmisPrg.EditWindow.Visible = prevVisible;
            // The finally block restores visibility and settings and refreshes the part even when
            // the import throws.
            utilities.RestorePcdmisSettings();
            utilities.PcDmisPrg.RefreshPart();
        }
    }

    private bool RoutineSettingIsInch()
    {
        return Utilities.IsInch;
    }

    /// <summary>
    /// Only measure-point, manual measure-point, absolute-move, safe-position-move and scan
    /// instructions are converted; all others are left unchanged.
    /// </summary>
    private void ConvertMetilDocumentValuesBasedOnRoutineSetting(SdcMetILRoutineEx metilDocument)
    {
        if (metilDocument != null)
        {
            bool inchSetting = RoutineSettingIsInch();
            foreach (var instruction in metilDocument.Instructions)
            {
                if ((instruction is BelleZa.SdcSchema.lanrefen.metr.metil.instructions.v1_0_0.SdcMeasurePoint) || (instruction is BelleZa.SdcSchema.lanrefen.metr.metil.instructions.v1_0_0.SdcManualMeasurePoint))
                {
                    AutoFeaturesDispatcher.ConvertValuesAccordingToSettings(instruction, inchSetting);
                }
                else if ((instruction is BelleZa.SdcSchema.lanrefen.metr.metil.instructions.v1_0_0.SdcMoveAbsolute) || (instruction is BelleZa.SdcSchema.lanrefen.metr.metil.instructions.v1_0_0.SdcMoveToSafePosition))
                {
                    MovesDispatcher.ConvertValuesAccordingToSettings(instruction, inchSetting);
                }
                else if (instruction is BelleZa.SdcSchema.lanrefen.metr.metil.instructions.v1_0_0.SdcScanPoints)
                {
                    ScansDispatcher.ConvertValuesAccordingToSettings(instruction, inchSetting);
                }
            }
        }
    }


    /// <summary>
    /// Reads metilProc.Metil, so it must run after ImportMetilFromFile has created the MetIL
    /// processor. An existing processor is reused with its documents and dispatcher replaced.
    /// </summary>
    private void ConstructAnalysisProc(SdcAnalysisDocument analysisDocument)
    {
        if (analysisProc == null)
        {
            analysisProc = new AnalysisProcessor(analysisDocument, metilProc.Metil, this);
        }
        else
        {
            analysisProc.Analysis = analysisDocument;
            analysisProc.Metil = metilProc.Metil;
            analysisProc.MainDispatcher = this;
        }
    }

    /// <summary>
    /// A true result aborts the import. It is returned only when the routine uses a unified
    /// GD&amp;T standard that is not ASME, and then a warning is shown and traced.
    /// </summary>
    public bool GDTStandardNeedsToBeChanged()
    {
        if (IsGDTStandardUnifiedInRoutine() && !GDTStandardIsASME())
        {
            MessageBox.Show(LanguageManager.Instance["GDTStandardWarning"], LanguageManager.Instance["MetILConverter"], MessageBoxButtons.OK, MessageBoxIcon.Warning);
            traceLogger.AddTrace(ErrorCodesEnum.GDTStandardError); //Importing GD&T ASME
            return true;
        }

        return false;
    }



    /// <summary>
    /// Comments follow the same buffering rule as other elements, so in the buffered mode they keep
    /// their place relative to MetIL and analysis commands.
    /// </summary>
    public void AddComment(Comment comment)
    {
        if (addAsSoonAsPossible)
        {
            fullListofElements.Add(comment);
        }
        else
        {
            AddToTheEndOfMeasurementRoutine(comment);
        }
    }

    /// <summary>
    /// Reuses an existing processor by replacing only its MetIL document and dispatcher. An empty
    /// command list is traced but not treated as a failure.
    /// </summary>
    public void ImportMetilFromFile(SdcMetILRoutineEx metilDocument, SdcAnalysisDocument analysisDocument)
    {
        if (metilProc == null)
        {
            metilProc = new MetilProcessor(metilDocument, analysisDocument, this);
        }
        else
        {
            metilProc.Metil = metilDocument;
            metilProc.MainDispatcher = this;
        }
        var commands = metilProc.DoProcess();
        if (addAsSoonAsPossible)
        {
            fullListofElements.AddRange(commands);
        }
        else
        {
            AddToTheEndOfMeasurementRoutine(commands, LanguageManager.Instance["ImportingMetILFilePercentage"]);
        }

        if (commands.Count == 0)
        {
            traceLogger.AddTrace(ErrorCodesEnum.MetilEmptyError); //Add to trace that importing metil it's empty.
        }
    }

    /// <summary>
    /// Returns true for any non-null document, even one that yields no commands. In the buffered
    /// mode the analysis commands join the MetIL ones, and the whole list is reordered and
    /// dispatched together.
    /// </summary>
    public bool ImportAnalysisFromFile(SdcAnalysisDocument analysisDocument, string analysisStream)
    {
        if (analysisDocument != null)
        {
            ConstructAnalysisProc(analysisDocument);
            if (RoutineSettingIsInch())
            {
                analysisProc.ConvertToInch();
            }
            var commands = analysisProc.DoProcess();
            if (addAsSoonAsPossible)
            {
                fullListofElements.AddRange(commands);
                ReorderElements();
                AddToTheEndOfMeasurementRoutine(fullListofElements, LanguageManager.Instance["ImportingAnalysisFilePercentage"]);
            }
            else
            {
                AddToTheEndOfMeasurementRoutine(commands, LanguageManager.Instance["ImportingAnalysisFilePercentage"]);
            }

            if (commands.Count == 0)
            {
                traceLogger.AddTrace(ErrorCodesEnum.AnalysisEmptyError); //Add to trace that importing anaylysis it's empty.
            }


            return true;
        }

        traceLogger.AddTrace(ErrorCodesEnum.AnalysisFromFileImportError); //Add to trace that the import failed.
        return false;
    }

    /// <summary>
    /// Reorders the buffer in four passes so elements follow what they reference: first constructed
    /// features, then location-dimension blocks, then datums, and last geometric tolerances. Each
    /// pass collects its moves first and applies them afterwards, because moving inside the loop
    /// would shift the indices being walked. The one dictionary is reused because every apply step
    /// clears it.
    /// </summary>
    private void ReorderElements()
    {
        Dictionary<Element, Element> mapOfNewPositions = new Dictionary<Element, Element>();

        for (int i = 0; i < fullListofElements.Count; i++)
        {
            var elem = fullListofElements[i];
            if ((elem is ConstructedFeature cf))
            {
                var lastElement = GetElementForLastInsertedElementOf(cf.RefIds);
                if (lastElement != null)
                {
                    //find index of matches -> get last value
                    mapOfNewPositions.TryAdd(elem, lastElement);
                }
            }
        }
        MoveToNewPositions(mapOfNewPositions);


        // A start element is mapped after its last referenced element. Each following element up
        // to the matching end is mapped to the element just before it, so the block stays
        // together. hasAlreadyMoved stops the start itself from also being mapped to its
        // predecessor.
        bool isStarted = false;
        bool hasAlreadyMoved = false;
        bool isEnded = false;
        Element lastElement2 = null;
        for (int i = 0; i < fullListofElements.Count; i++)
        {
            var elem = fullListofElements[i];

            if ((elem is StartLocationDimension sld))
            {
                isStarted = false;
                isEnded = false;
                hasAlreadyMoved = false;
                lastElement2 = null;
                var lastElement = GetElementForLastInsertedElementOf(sld.RefIds);
                if (lastElement != null)
                {
                    //find index of matches -> get last value
                    mapOfNewPositions.TryAdd(elem, lastElement);
                    isStarted = true;
                    hasAlreadyMoved = true;
                }
            }
            else if ((elem is EndLocationDimension eld))
            {
                mapOfNewPositions.TryAdd(elem, lastElement2);
                isEnded = true;
            }

            if (isStarted && !isEnded)
            {
                if (!hasAlreadyMoved)
                {
                    mapOfNewPositions.TryAdd(elem, lastElement2);
                }
                hasAlreadyMoved = false;
            }

            lastElement2 = elem;
        }

        MoveToNewPositionsLocationDimensions(mapOfNewPositions);

        for (int i = 0; i < fullListofElements.Count; i++)
        {
            var elem = fullListofElements[i];
            if ((elem is Datum datum))
            {
                var lastElement = GetElementForLastInsertedElementOf(datum.RefIds);
                if (lastElement != null)
                {
                    //find index of matches -> get last value
                    mapOfNewPositions.TryAdd(elem, lastElement);
                }
            }
        }

        MoveToNewPositions(mapOfNewPositions);


        for (int i = 0; i < fullListofElements.Count; i++)
        {
            var elem = fullListofElements[i];
            if ((elem is GeometricTolerance gdt))
            {
                // A tolerance must follow its features and its datums. Datum refs hold element
                // IDs, so each one is resolved to its datum element, whose CruiserId is used
                // because positions are found by CruiserId.
                List<string> idsOfFeaturesAndDatumsInvolved = new List<string>();
                idsOfFeaturesAndDatumsInvolved.AddRange(gdt.RefFeaturesIds);

                if (gdt.RefDatumsIds != null)
                {
                    foreach (string datumId in gdt.RefDatumsIds)
                    {
                        var datumElem = fullListofElements.Find(datum => (datum != null) && (datum.ID == datumId));
                        if (datumElem != null)
                        {
                            idsOfFeaturesAndDatumsInvolved.Add(datumElem.CruiserId);
                        }
                    }
                }

                var lastElement = GetElementForLastInsertedElementOf(idsOfFeaturesAndDatumsInvolved);
                if (lastElement != null)
                {
                    //find index of matches -> get last value
                    mapOfNewPositions.TryAdd(elem, lastElement);
                }
            }
        }
        MoveToNewPositions(mapOfNewPositions);
    }

    /// <summary>
    /// Each element is removed and reinserted directly after its target, located after the removal
    /// so the index accounts for the shift. Example: [A, C, B] with C mapped to B becomes [A, B]
    /// after removal, B is at 1, and C goes to 2, giving [A, B, C]. Pairs with a null side are
    /// ignored.
    /// </summary>
    private void MoveToNewPositions(Dictionary<Element, Element> mapNewPositions)
    {
        foreach (var (elemToMove, whereToMove) in mapNewPositions)
        {
            if (elemToMove != null && whereToMove != null)
            {
                int cfIndex = fullListofElements.FindIndex(item => (item != null && item.CruiserId == elemToMove.CruiserId));
                var elem = elemToMove;
                fullListofElements.RemoveAt(cfIndex);
                var newIndex = fullListofElements.FindIndex(item => (item != null && item.CruiserId == whereToMove.CruiserId));
                fullListofElements.Insert(newIndex + 1, elem);
            }
        }
        mapNewPositions.Clear();
    }

    /// <summary>
    /// A start element is placed after its target and sets a cursor. Each later entry, applied in
    /// the order added, goes into the next slot, and an end entry resets the cursor. Example: [F1,
    /// F2, S, X, E] with S referring to F1 maps S to F1, X to S and E to X, and yields [F1, S, X,
    /// E, F2].
    /// </summary>
    private void MoveToNewPositionsLocationDimensions(Dictionary<Element, Element> mapNewPositions)
    {
        int lastLdAdded = -1;
        foreach (var (elemToMove, whereToMove) in mapNewPositions)
        {
            if (elemToMove != null && whereToMove != null)
            {
                if (elemToMove is StartLocationDimension)
                {
                    int cfIndex = fullListofElements.FindIndex(item => (item != null && item.CruiserId == elemToMove.CruiserId));
                    var elem = elemToMove;
                    fullListofElements.RemoveAt(cfIndex);
                    lastLdAdded = fullListofElements.FindIndex(item => (item != null && item.CruiserId == whereToMove.CruiserId));
                    lastLdAdded++;
                    fullListofElements.Insert(lastLdAdded, elem);
                }
                else if (elemToMove is EndLocationDimension)
                {
                    fullListofElements.Remove(elemToMove);
                    lastLdAdded++;
                    fullListofElements.Insert(lastLdAdded, elemToMove);
                    lastLdAdded = -1;
                }
                else
                {
                    fullListofElements.Remove(elemToMove);
                    lastLdAdded++;
                    fullListofElements.Insert(lastLdAdded, elemToMove);
                }
            }
        }
        mapNewPositions.Clear();
    }

    /// <summary>
    /// Returns the element that sits latest in the buffer among those whose CruiserId matches any
    /// ref. Example: refs found at indices 2 and 5 give the element at 5. It returns null for null
    /// or empty refs, or when none is found.
    /// </summary>
    private Element GetElementForLastInsertedElementOf(List<string> refIds)
    {
        int maxIndex = -1;
        if (refIds != null && refIds.Count > 0)
        {
            foreach (var refId in refIds)
            {
                int refIndex = fullListofElements.FindIndex(item => (item != null && item.CruiserId == refId));
                if (refIndex > maxIndex)
                {
                    maxIndex = refIndex;
                }
            }
        }

        if (maxIndex == -1)
        {
            //it was probably not found.
            return null;
        }
        return fullListofElements[maxIndex];
    }
}
