/*
 * Turns a parsed Calypso measurement routine into PC-DMIS part program commands through the PCDLRN
 * automation interface. The builder methods walk the routine's features, alignments, probes, loops
 * and dimensions and return ordered lists of IPcdCommandGenerator objects; writeEditWin then turns
 * each generator into a command, inserted after the block the previous one produced. The builders
 * share static state that tracks the program being generated: activeAln and ActiveWorkPlane for
 * the alignment and work plane in effect, ProbeInfo's current probe and tip, DatumDic for datum
 * letters and dimensionCmdList for queued dimension commands. connectToPcdmis must run before
 * createPartprogram, which resets the probe, alignment and work-plane state, resolves tips, and
 * then writes the feature pass before the dimension pass. UpdateDimensionsWithLoopFeatures reads
 * commands back from the program, so it only finds commands that have already been inserted.
 */
using CalypsoConverter.Exceptions;
using CalypsoConverter.Extensions;
using CalypsoConverter.Helpers;
using CalypsoConverter.Models;
using CalypsoConverter.Models.Dimensions;
using CalypsoConverter.Models.Features;
using CalypsoConverter.Properties;

using Cannoli;

using PCDLRN;

using System;
using System.Collections.Generic;
using System.Linq;
using System.Windows.Forms;
using System.Windows.Forms.VisualStyles;

using RalraNor.PcdmisAutomationHelper.ClassLibrary;

using Application = System.Windows.Forms.Application;
using Feature = CalypsoConverter.Models.Features.Feature;
using Dimension = CalypsoConverter.Models.Dimensions.Dimension;
using StartLoop = CalypsoConverter.Models.StartLoop;
using Vector = CalypsoConverter.Models.Vector;
using Assign = CalypsoConverter.Models.Assign;
using Comment = CalypsoConverter.Models.Comment;
using Datum = CalypsoConverter.Models.Datum;
using EndLoop = CalypsoConverter.Models.EndLoop;
using LoadProbe = CalypsoConverter.Models.LoadProbe;
using RecallAlignment = CalypsoConverter.Models.RecallAlignment;
using TipData = CalypsoConverter.Models.TipData;
using WorkPlane = CalypsoConverter.Models.WorkPlane;
using Strategy = CalypsoConverter.Models.Features.Strategy;


namespace CalypsoConverter.Services
{
    /// <summary>
    /// Every member is static, so all callers share one program handle and one set of generation
    /// state; two conversions running at once would overwrite each other's activeAln, probe state
    /// and dimension list.
    /// </summary>
    public static class CommandsCreator
    {
        /// <summary>
        /// Edit-window visibility captured by saveEditWin and written back by RestoreEditWin; until
        /// saveEditWin has run it holds false, so restoring first would hide the window.
        /// </summary>
        private static bool wasEditWindowVisible;

        /// <summary>
        /// ID of the alignment in effect at the end of the commands built so far. Builders compare
        /// against it to decide whether a recall or a new alignment is needed, and set it whenever
        /// they append an alignment or a recall, so it stays correct only if lists are written in
        /// the order they were built. createPartprogram seeds it from the program, with STARTUP
        /// when nothing is recalled.
        /// </summary>
        public static string activeAln = "";

        /// <summary>
        /// Work plane in effect during generation; createPartprogram seeds it from the program's
        /// last command, and addFeatureWithRequiredTipAndAln compares it and switches it to PlusZ
        /// before a loop feature whose rotation angle is reversed.
        /// </summary>
        public static CalypsoAxisType ActiveWorkPlane = CalypsoAxisType.None;

        /// <summary>
        /// Maps upper-cased reference feature IDs to the datum letters getDatum gave them, plus
        /// placeholder entries that use up skipped letters. Its count decides the next letter, and
        /// CreateDimensions clears it, so lettering restarts at A on every dimension build.
        /// </summary>
        private static IDictionary<string, string> DatumDic = new Dictionary<string, string>();

        /// <summary>
        /// Generators queued by CreateDimensions. Helpers append to it directly (recalls, datum
        /// planes, datum definitions) instead of returning lists, and alignmentIsCreated and
        /// GetFeature search it, so its content at any moment is the dimension pass in write order.
        /// </summary>
        private static List<IPcdCommandGenerator> dimensionCmdList = new List<IPcdCommandGenerator>();

        /// <summary>
        /// Automation handle set by connectToPcdmis; createPartprogram, commentWarningMessage,
        /// getAvailableProbeInfo and CreateFeatures all dereference it.
        /// </summary>
        private static PCDLRN.Application pcdApp;

        /// <summary>
        /// Active part program, fetched anew at the start of each createPartprogram; every
        /// insertion, probe edit and read-back in this class goes through it, so the helpers that
        /// use it only work once a conversion has started.
        /// </summary>
        private static PCDLRN.PartProgram pcdPrg;

        /// <summary>
        /// Public dictionary of probe names to tip lists; createPartprogram empties it at the start
        /// of every conversion.
        /// </summary>
        public static IDictionary<string, List<string>> NewProbeTipList = new Dictionary<string, List<string>> { };

        public static void connectToPcdmis()
        {
            // Must run before createPartprogram or CreateFeatures, which read pcdApp without
            // checking it.
            pcdApp = PcdmisApplicationService.ConnectToPcdmis();
        }

        public static void disconnectToPcdmis()
        {
            // Dropping both references and forcing a collection lets the runtime release the
            // automation objects now rather than at some later collection.
            pcdApp = null;
            pcdPrg = null;
            GC.Collect();
        }

        public static PCDLRN.Enum_Language_Type getCurrentLanguageType()
        {
            // The null-conditional makes an unconnected state report English instead of throwing.
            return pcdApp?.CurrentLanguage ?? Enum_Language_Type.Eng;
        }

        /// <summary>
        /// Entry point for a conversion. Order matters: units are converted before any generators
        /// are built, probes and tips are resolved before features (createProbeAndTipIfRequired
        /// reads ProbeInfo.ProbesDic), and the active alignment and work plane are read from the
        /// program before generators compare against them. Returns false for missing connection, no
        /// active program, or cancellation. Any other exception is logged and also returns false.
        /// </summary>
        public static bool createPartprogram(MeasureRoutine commandContainer, bool manAlnOnly)
        {
            // Tracks whether saveEditWin ran, so the general catch only restores the edit window
            // after it has actually been hidden; a failure before that point, such as a missing
            // program or a unit conversion error, leaves visibility alone.
            bool editWinSaved = false;
            try
            {
                // Lets pending UI messages run before the long conversion starts, so the status
                // window is drawn and responsive.
                Application.DoEvents();
                // getting the active Pcdmis Part Program
                pcdPrg = pcdApp.ActivePartProgram;

                // checking whether we have an active Pcdmis Part Program or not
                if (pcdPrg == null)
                {
                    throw new PcdmisNoActiveProgramException();
                }

                // Units are converted on the model itself, before any generator is built, so every
                // coordinate read later from commandContainer is already in inches when the
                // program uses inch units.
                if (pcdPrg.Units == UNITTYPE.INCH)
                {
                    commandContainer.toUnitInch();
                }

                saveEditWin();
                editWinSaved = true;
                
                // The tip stage of the progress display starts here; getRightTipsForProbeHead
                // reports into the same stage while it edits probes.
                StatusMessageHelper.SetSingleStepProcessMsg(Resources.CreateTips);
                StatusMessageHelper.SetProgressValue(ProgressBarValue.creatingTipsStart, 0);

                Application.DoEvents();
                // Anchoring the insertion point at the program end matters because
                // getRightTipsForProbeHead inserts a temporary load-probe command and then removes
                // the program's last two commands, which must be the ones it just caused.
                pcdPrg.Commands.InsertionPointAfter(pcdPrg.Commands.LastCommand);

                // Clearing the current probe and tip makes createProbeAndTipIfRequired emit a
                // load-probe and a tip command for the first measured feature, whatever the
                // program had loaded before.
                ProbeInfo.CurrentProbeName = "";
                ProbeInfo.CurrentTipName = "";

                // Every needed tip is resolved against PC-DMIS before any generator is built.
                // Probes unknown to PC-DMIS, probes without requested tips and wrist heads whose
                // angle range cannot be read are missing from ProbesDic, and features using them
                // get no load commands.
                ProbeInfo.ProbesDic = getAvailableProbeInfo(commandContainer.GlobalParameters.StylusSystems, commandContainer.Features);
                
                NewProbeTipList.Clear();

                // The work plane at the end of the existing program is where generated commands
                // start, so it seeds the tracked plane.
                ActiveWorkPlane = pcdPrg.GetWorkPlane(pcdPrg.Commands.LastCommand);
                string pcdActive = pcdPrg.GetRecallAln();
                // With no recalled alignment the program is treated as being in STARTUP, and the
                // builders recall or build alignments relative to that.
                activeAln = !string.IsNullOrEmpty(pcdActive) ? pcdActive : "STARTUP";
                
                // The flag passed to the builder tells it whether the program already had a
                // recalled alignment. The feature pass is written with isFeature true, which turns
                // on loop path lines and feature progress messages.
                writeEditWin(commandContainer.ToPcdAlnAndFeatureGenerators(manAlnOnly, !string.IsNullOrEmpty(pcdActive)), pcdPrg.Commands.LastCommand, isFeature : true);

                // When only the manual alignment is wanted, no dimension generators are built or
                // written.
                if (!manAlnOnly)
                {
                    writeEditWin(commandContainer.ToPcdDimensionGenerators(), pcdPrg.Commands.LastCommand, isFeature : false);
                }

                // Groups created by the GroupStart and GroupEnd generators are collapsed so the
                // finished program opens folded.
                pcdPrg.CollapseGroups();

                // Progress moves to the finalizing stage once both passes are written; the empty
                // count text clears the item counter.
                setStatusMessage(ProgressBarValue.creatingRoutineDone, ProgressBarValue.halfDone, string.Empty, LanguageManager.Instance["FinalizingRoutine"]);
                RestoreEditWin();
                pcdPrg.RefreshPart();
                setStatusMessage(ProgressBarValue.hundredPercent, ProgressBarValue.hundredPercent, string.Empty, LanguageManager.Instance["ConversionCompleted"]);

                return true;
            }
            catch (PcdmisNotConnectedException)
            {
                // Logs the localized message; the edit window is not restored on this path.
                CalypsoConverterImportPlanService.Logger.WriteLog(LanguageManager.Instance["PcdmisApplicationEmpty"], LogType.Error);
                return false;
            }
            catch (PcdmisNoActiveProgramException)
            {
                // Thrown above before saveEditWin, so there is nothing to restore.
                CalypsoConverterImportPlanService.Logger.WriteLog(LanguageManager.Instance["ProgramIsEmpty"], LogType.Error);
                return false;
            }
            catch (UserCancelException)
            {
                // Within this method cancellation is checked in writeEditWin and
                // getRightTipsForProbeHead, both reached after saveEditWin has hidden the window,
                // so the restore here runs without checking editWinSaved.
                CalypsoConverterImportPlanService.Logger.WriteLog(LanguageManager.Instance["ConversionCanceled"], LogType.Error);
                RestoreEditWin();
                return false;
            }
            catch (Exception exception)
            {
                // Any other failure, including one from the generator builders or from resolving
                // tips, is logged with the method name and reported as false.
                CalypsoConverterImportPlanService.Logger.WriteLog("[createPartprogram] " + exception.Message, LogType.Error);
                if (editWinSaved)
                {
                    RestoreEditWin();
                }
                return false;
            }
        }

        /// <summary>
        /// Gives the identifying text for log and warning messages: the ID of a feature, dimension
        /// or alignment, the probe file name or the tip name; every other generator kind gets an
        /// empty string.
        /// </summary>
        private static string getElementId(IPcdCommandGenerator ele)
        {
            switch (ele)
            {
                case Feature feature: return feature.ID;
                case Dimension dimension: return dimension.ID;
                case CoordinateSystem system: return system.ID;
                case LoadProbe probe: return probe.FileName;
                case TipData tip: return tip.TipName;
                case FeatureAlignment featureAlignment: return featureAlignment.ID;
                default:
                    return string.Empty;
            }
        }

        /// <summary>
        /// Gives the kind shown next to the ID in warnings: the feature or dimension type, or the
        /// generator's class name; other kinds get an empty string.
        /// </summary>
        private static string getElementType(IPcdCommandGenerator ele)
        {
            switch (ele)
            {
                case Feature feature: return feature.FeatureType.ToString();
                case Dimension dimension: return dimension.DimensionType.ToString();
                case CoordinateSystem: return nameof(CoordinateSystem);
                case LoadProbe: return nameof(LoadProbe);
                case TipData: return nameof(TipData);
                case FeatureAlignment: return nameof(FeatureAlignment);
                default:
                    return string.Empty;
            }
        }

        private static void writeEditWin(List<IPcdCommandGenerator> commandList, Command insertionAfter, bool isFeature)
        {
            // Kept as a double so index divided by the item count in the status helpers is a
            // fractional division rather than an integer one.
            double index = 0;
            // loopCmd holds the most recently inserted start-loop command and loopLevel the
            // nesting depth; path lines are only drawn when the depth returns to zero, from that
            // last start-loop to the end-loop just inserted.
            Command loopCmd = null;
            int loopLevel = 0;
            // lastCmd is the command the generator returned, used for logging, loops and progress,
            // while blockEnd is the program's current command after creation, which the next item
            // is inserted after.
            var lastCmd = insertionAfter;
            var blockEnd = insertionAfter;
            string id = string.Empty, type = string.Empty;

            foreach (var cmdGenerator in commandList)
            {
                // Pumping messages between items lets the cancel button and progress updates be
                // processed during a long insertion.
                Application.DoEvents();

                // If cancel button was presseed, abort execution.
                if (StatusMessageHelper.IsCancellationRequested())
                {
                    CalypsoConverterImportPlanService.Logger.WriteLog(LanguageManager.Instance["ConversionCanceled"], LogType.Error);
                    // UserCancelException is not among the catches below, so it leaves the loop
                    // and reaches createPartprogram, which restores the edit window and returns
                    // false.
                    throw new UserCancelException();
                }

                try
                {
                    // ID and type are read before creation so a failure later in this item can
                    // still be reported with them.
                    id = getElementId(cmdGenerator);
                    type = getElementType(cmdGenerator);
                    // The insertion point is reset on every item because creating a command can
                    // move it. It goes after the last command the previous item inserted: an
                    // alignment or dimension returns its first command (START_ALIGN, the
                    // dimension start) and adds its actions or axes and its end command after it.
                    // A failed command replaced by a comment still returns the inserted comment.
                    pcdPrg.Commands.InsertionPointAfter(blockEnd);
                    lastCmd = createPcdmisCommand(cmdGenerator);
                    blockEnd = pcdPrg.Commands.CurrentCommand;
                    CalypsoConverterImportPlanService.Logger.WriteLog($"Creating Command(ID={lastCmd.ID}, Type={lastCmd.TypeDescription})...", LogType.Info);

                    if (isFeature)
                    {
                        if (cmdGenerator is Feature feature)
                        {
                            // Measured features are logged with their strategy details,
                            // constructed ones with the IDs they are built from.
                            if (feature.Template.CreationMethod != CreationMethod.Constructed)
                            {
                                CalypsoConverterImportPlanService.Logger.WriteLog($"Converted from Feature Element(ID={feature.ID}, Type={feature.FeatureType}, SelectedStrategyType={feature.SelectedStrategyType}, InspectionType={feature.strategy.type}).", LogType.Info);
                            }
                            else
                            {
                                // Builds the reference list as bracketed IDs: references PLN1 and
                                // CIR2 log as "[PLN1] [CIR2] ", with a trailing space.
                                var referenceIds = feature.ReferenceFeatures.Aggregate("", (current, f) => current + "[" + f.ID + "] ");
                                CalypsoConverterImportPlanService.Logger.WriteLog($"Converted from Constructed Element(ID={feature.ID}, Type={feature.FeatureType}, ReferenceFeatures={referenceIds}).", LogType.Info);
                            }
                        }

                        // Loop tracking only runs in the feature pass; dimension loops are written
                        // without path lines.
                        if (cmdGenerator is StartLoop)
                        {
                            loopCmd = lastCmd;
                            loopLevel++;
                        }

                        if (cmdGenerator is EndLoop)
                        {
                            loopLevel--;

                            // Only the return to depth zero draws path lines, and the wait keeps
                            // PC-DMIS from receiving the next insertion while it is still building
                            // them.
                            if (loopLevel == 0)
                            {
                                pcdPrg.EditWindow.createPathLines(loopCmd, lastCmd);
                                pcdPrg.WaitUntilCreatingPathLinesDone();
                            }
                        }
                    }
                    else
                    {
                        if (cmdGenerator is Dimension dim)
                        {
                            CalypsoConverterImportPlanService.Logger.WriteLog($"Converted from Dimension Element(ID={dim.ID}, Type={dim.DimensionType}, ReferenceID1={dim.RefFeature1Id}, ReferenceID2={dim.RefFeature2Id}, ReferenceID3={dim.RefFeature3Id}.", LogType.Info);
                        }
                    }

                    // Counted only after the item's logging and loop handling succeed, so an item
                    // that threw is left out of the progress fraction.
                    index++;

                    if (isFeature)
                    {
                        // Example: the 5th of 10 feature items gives overall progress
                        // creatingRoutineStart plus half of createFeaturesScale, a step value of
                        // half of hundredPercent and the counter 5/10.
                        sendFeatureStatusMessage(index, commandList.Count, lastCmd.ID);
                    }
                    else
                    {
                        sendDimensionStatusMessage(index, commandList.Count, lastCmd.ID);
                    }
                }
                catch (WarningErrorException exc)
                {
                    // These three exception types are logged with the item's ID and type and the
                    // loop goes on with the next item. A failure inside command creation itself
                    // does not arrive here, because createPcdmisCommand turns it into a comment
                    // command.
                    string warningMsg = id + "(" + type + "): " + exc.Message;
                    CalypsoConverterImportPlanService.Logger.WriteLog($"[writeEditWin] {warningMsg}", LogType.Error);
                }
                catch (ArgumentNullException ex)
                {
                    string warningMsg = id + "(" + type + "): " + ex.Message;
                    CalypsoConverterImportPlanService.Logger.WriteLog($"[writeEditWin] {warningMsg}", LogType.Error);
                }
                catch (NullReferenceException ex)
                {
                    string warningMsg = id + "(" + type + "): " + ex.Message;
                    CalypsoConverterImportPlanService.Logger.WriteLog($"[writeEditWin] {warningMsg}", LogType.Error);
                }
            }
        }

        /// <summary>
        /// Must run after the features have been written, because it looks the referenced commands
        /// up in the part program by ID. For each dimension whose reference is a pattern feature,
        /// RefFeature1 and RefFeature2 are rebuilt from the theoretical centroid and vector of
        /// those commands, with the source feature's alignment and coordinate type, and the
        /// dimension then recomputes its dependent values.
        /// </summary>
        public static void UpdateDimensionsWithLoopFeatures(MeasureRoutine measureRoutine)
        {
            CalypsoConverterImportPlanService.Logger.WriteLog("Update Dimensions With Loop Features", LogType.Info);
            List<Dimension> dimList = measureRoutine.Dimensions;

            // A routine without a dimension list leaves nothing to update.
            if (dimList == null)
            {
                return;
            }

            string id = string.Empty;

            for (int i = 0; i < dimList.Count; i++)
            {
                Dimension dim = dimList[i];
                id = dim.ID;

                try
                {
                    if (dim.referenceHasPatternFeature())
                    {
                        // The source feature is matched case-insensitively on the text
                        // getTextBeforeBracket returns; if none matches, org is null, the
                        // exception is caught below and this dimension keeps its references.
                        Feature org = measureRoutine.Features.Find(f => string.Compare(f.ID, dim.RefFeature1Id.getTextBeforeBracket(), true) == 0);
                        PCDLRN.Command pcdCmd = pcdPrg.Commands.Item(dim.RefFeature1Id);
                        dim.RefFeature1 = convertCommandToFeature(pcdCmd, measureRoutine, org.Geo.RecallCsy, org.Geo.CoordinateType);
                        // RefFeature2 uses the same source feature's alignment and coordinate type
                        // as RefFeature1, and becomes null if its command type is not convertible.
                        pcdCmd = pcdPrg.Commands.Item(dim.RefFeature2Id);
                        dim.RefFeature2 = convertCommandToFeature(pcdCmd, measureRoutine, org.Geo.RecallCsy, org.Geo.CoordinateType);
                        dim.updateRelativeProperties();
                    }
                }
                catch (Exception ex)
                {
                    // A failure on one dimension is logged with its ID and the remaining
                    // dimensions are still processed.
                    CalypsoConverterImportPlanService.Logger.WriteLog($"[UpdateDimensionsWithLoopFeatures] {id}: {ex.Message}", LogType.Error);
                    continue;
                }
            }
        }


        /// <summary>
        /// Maps a PC-DMIS command type to the model's feature type, grouping constructed and
        /// contact variants of the same shape; any other type yields None, which
        /// convertCommandToFeature treats as not convertible.
        /// </summary>
        private static FeatureType getFeatureType(OBTYPE type)
        {
            switch (type)
            {
                case OBTYPE.CONST_ORIG_POINT:
                case OBTYPE.CONST_PROJ_POINT:
                case OBTYPE.CONST_MID_POINT:
                case OBTYPE.CONST_PIERCE_POINT:
                case OBTYPE.CONST_INT_POINT:
                case OBTYPE.CONST_CAST_POINT:
                case OBTYPE.CONTACT_VECTOR_POINT_FEATURE:
                    return FeatureType.Point;

                case OBTYPE.CONST_BF_LINE:
                case OBTYPE.CONST_PROJ_LINE:
                case OBTYPE.CONST_REV_LINE:
                case OBTYPE.CONST_MID_LINE:
                case OBTYPE.CONST_INT_LINE:
                case OBTYPE.CONST_PRTO_LINE:
                case OBTYPE.CONTACT_LINE_FEATURE:
                    return FeatureType.Line;

                case OBTYPE.CONST_BF_PLANE:
                case OBTYPE.CONST_REV_PLANE:
                case OBTYPE.CONST_MID_PLANE:
                case OBTYPE.CONTACT_PLANE_FEATURE:
                    return FeatureType.Plane;

                case OBTYPE.CONST_BF_CIRCLE:
                case OBTYPE.CONST_REV_CIRCLE:
                case OBTYPE.CONST_CONE_CIRCLE:
                case OBTYPE.CONST_INT_CIRCLE:
                case OBTYPE.CONTACT_CIRCLE_FEATURE:
                    return FeatureType.Circle;

                case OBTYPE.CONST_BF_CYLINDER:
                case OBTYPE.CONST_REV_CYLINDER:
                case OBTYPE.CONTACT_CYLINDER_FEATURE:
                    return FeatureType.Cylinder;

                case OBTYPE.CONST_BFRE_CONE:
                case OBTYPE.CONST_BF_CONE:
                case OBTYPE.CONTACT_CONE_FEATURE:
                    return FeatureType.Cone;

                case OBTYPE.CONTACT_SLOT_ROUND_FEATURE:
                    return FeatureType.RoundSlot;

                case OBTYPE.CONTACT_SLOT_SQUARE_FEATURE:
                    return FeatureType.RectangleSlot;

                case OBTYPE.CONTACT_SPHERE_FEATURE:
                    return FeatureType.Sphere;

                case OBTYPE.CONTACT_ELLIPSE_FEATURE:
                    return FeatureType.Ellipse;

                case OBTYPE.DCCSCAN_OBJECT:
                    return FeatureType.FreeFormScan;

                default:
                    return FeatureType.None;
            }
        }

        /// <summary>
        /// Builds a minimal Feature from a program command, holding only its type, ID, theoretical
        /// centroid and vector, and the alignment and coordinate type the caller supplies. A null
        /// command or an unmapped type gives null.
        /// </summary>
        private static Feature convertCommandToFeature(PCDLRN.Command pcdCmd, MeasureRoutine measureRoutine, string orgAln, CoordinateTypeEnum coordSys)
        {
            if (pcdCmd == null)
            {
                return null;
            }

            FeatureType feaType = getFeatureType(pcdCmd.Type);
            if (feaType == FeatureType.None)
            {
                return null;
            }

            double x = 0, y = 0, z = 0, i = 0, j = 0, k = 0;
            FeatCmd featCmd = pcdCmd.FeatureCommand;
            // Only the theoretical dataset is read; measured values play no part in the rebuilt
            // feature.
            featCmd.GetPoint(FPOINT_TYPES.FPOINT_CENTROID, FDATA_DATASET.FDATA_THEO, ref x, ref y, ref z);
            featCmd.GetVector(FVECTOR_TYPES.FVECTOR_VECTOR, FDATA_DATASET.FDATA_THEO, ref i, ref j, ref k);

            Feature newFeature = new Feature
            {
                FeatureType = feaType,
                ID = pcdCmd.ID,
                Geo = new Geo
                {
                    vz = new Vector(i, j, k),
                    Center = new Models.Point(x, y, z),
                    RecallCsy = orgAln,
                    CoordinateType = coordSys,
                }
            };

            // Lines and rectangular slots also get vx, set to the same vector as vz.
            if (feaType == FeatureType.Line || feaType == FeatureType.RectangleSlot)
            {
                newFeature.Geo.vx = new Vector(i, j, k);
            }

            return newFeature;
        }

        /// <summary>
        /// Creates the element and then its command; any failure in either step is logged as a
        /// warning and replaced by an operator comment inserted at the same place, so the caller
        /// always gets a command back and the program keeps a visible note of the gap.
        /// </summary>
        private static PCDLRN.Command createPcdmisCommand(IPcdCommandGenerator cmdGenerator)
        {
            Element element = null;
            try
            {
                element = cmdGenerator.CreateElement(pcdPrg);
                return element.CreateCommand(pcdPrg);
            }
            catch (Exception e)
            {
                // element is still null when CreateElement itself threw; the message then falls
                // back to the continue warning with the exception text, and otherwise names the
                // element ID.
                var id = element == null ? "" : element.ID;
                CalypsoConverterImportPlanService.Logger.WriteLog($"Failed to create Command for Element {id}, Comment will be created", LogType.Warn);
                string warningPart1 = LanguageManager.Instance["ElementNotCreated"];
                string warningPart2 = LanguageManager.Instance["ContinueWarning"];
                string exceptionMsg = element != null ? string.Format(warningPart1, element.ID) : string.Format(warningPart2, e.Message);
                return commentWarningMessage(exceptionMsg);
            }
        }

        /// <summary>
        /// Inserts an operator comment at the current insertion point and returns the new command,
        /// so callers can treat it like any other created command.
        /// </summary>
        public static Command commentWarningMessage(string warningMessage)
        {
            CalypsoConverterImportPlanService.Logger.WriteLog($"Creating Comment Command with Message - {warningMessage}", LogType.Info);
            Comment comment = new Comment
            {
                CommentType = CommentTypesEnum.PCD_COMMENT_OPER, // Use [ ] for comment
                Content = warningMessage
            };

            return comment.CreateElement(pcdApp.ActivePartProgram).CreateCommand(pcdPrg);
        }

        /// <summary>
        /// Hides the edit window during bulk insertion and remembers its previous visibility;
        /// RestoreEditWin must follow, or the window stays hidden. Both rescale the CAD view to
        /// fit.
        /// </summary>
        public static void saveEditWin()
        {
            CalypsoConverterImportPlanService.Logger.WriteLog("Save Edit Window", LogType.Info);
            wasEditWindowVisible = pcdPrg.EditWindow.Visible;
            pcdPrg.EditWindow.Visible = false;
            pcdPrg.CadModel.ScaleToFit();
        }

        /// <summary>
        /// Called on success, on cancellation and, once saveEditWin has run, on any other failure
        /// in createPartprogram.
        /// </summary>
        public static void RestoreEditWin()
        {
            CalypsoConverterImportPlanService.Logger.WriteLog("Restore Edit Window", LogType.Info);
            pcdPrg.EditWindow.Visible = wasEditWindowVisible;
            pcdPrg.CadModel.ScaleToFit();
        }

        /// <summary>
        /// Pushes both progress values and the counter text; an empty step message leaves the
        /// previous step text showing, and the final DoEvents redraws the status window and lets a
        /// cancel click register.
        /// </summary>
        private static void setStatusMessage(double overallProgressValue, double singleStepProgressValue, string commandCountMsg, string singleStepProcessMsg)
        {
            StatusMessageHelper.SetProgressValue(overallProgressValue, singleStepProgressValue);
            StatusMessageHelper.SetCommandCountMsg(commandCountMsg);
            if (!string.IsNullOrEmpty(singleStepProcessMsg))
            {
                StatusMessageHelper.SetSingleStepProcessMsg(singleStepProcessMsg);
            }
            Application.DoEvents();
        }

        /// <summary>
        /// Maps item index over count into the feature range: overall progress is
        /// creatingRoutineStart plus that fraction of createFeaturesScale, and the step bar uses
        /// the same fraction of hundredPercent.
        /// </summary>
        private static void sendFeatureStatusMessage(double index, int featureCount, string lastCmdId)
        {
            setStatusMessage(index / featureCount * ProgressBarValue.createFeaturesScale + ProgressBarValue.creatingRoutineStart,
                index / featureCount * ProgressBarValue.hundredPercent,
                index.ToString() + "/" + featureCount,
                LanguageManager.Instance["ConvertingFeatures"] + lastCmdId);
        }

        /// <summary>
        /// Dimension progress starts where the feature range ends, at creatingRoutineStart plus
        /// createFeaturesScale, and adds the item fraction of createDimensionsScale; for example
        /// the last of 4 dimensions reaches the end of that range.
        /// </summary>
        private static void sendDimensionStatusMessage(double index, int dimensionCount, string lastCmdId)
        {
            setStatusMessage(index / dimensionCount * ProgressBarValue.createDimensionsScale + ProgressBarValue.createFeaturesScale + ProgressBarValue.creatingRoutineStart,
                index / dimensionCount * ProgressBarValue.hundredPercent,
                index.ToString() + "/" + dimensionCount,
                LanguageManager.Instance["ConvertingDimensions"] + lastCmdId);
        }

        /// <summary>
        /// For each probe key, adds tips given as angle strings to the PC-DMIS probe and saves the
        /// probe. Each string is split on the letters A and B and only strings that give exactly
        /// three parts are used: "A90B180" splits into an empty string, "90" and "180", which
        /// become the two angles passed to Tips.Add. A load-probe command with an empty file name
        /// is inserted first and the last two commands are removed at the end.
        /// </summary>
        private static void addNewTipsIfWithRDS(IDictionary<string, List<string>> newProbeTipList)
        {
            // With nothing to add, no temporary command is inserted and nothing is removed.
            if (newProbeTipList.Count < 1)
            {
                return;
            }

            var loadProbe = new LoadProbe { FileName = string.Empty };
            var loadProbeElement = loadProbe.CreateElement(pcdPrg);
            loadProbeElement?.CreateCommand(pcdPrg);

            foreach (var newProbeKvp in newProbeTipList)
            {
                Probes pcdmProbes = pcdPrg.Probes;
                // The probe is looked up by its upper-cased name.
                probe pcdmProbe = pcdmProbes.Item(newProbeKvp.Key.ToUpper());
                List<string> tipList = newProbeKvp.Value;
                char[] delimiters = { 'A', 'B' };
                var index = 0;

                foreach (string str in tipList)
                {
                    string[] vect = str.Split(delimiters);
                    if (vect.Count() == 3)
                    {
                        pcdmProbe.Tips.Add(vect[1].ToDouble(), vect[2].ToDouble());
                    }
                }

                StatusMessageHelper.SetProgressValue(ProgressBarValue.creatingTipsStart, (index / tipList.Count) * ProgressBarValue.createFeaturesScale);

                pcdmProbes.SaveChangesAndCloseDialog();
            }

            // Remove unnecessary Tip and Load Probe commands
            pcdPrg.Commands.LastCommand.Remove();
            pcdPrg.Commands.LastCommand.Remove();
        }

        private static Dictionary<string, ProbeData> getRightTipsForProbeHead(Dictionary<string, ProbeData> ProbeTipDic)
        {
            var tipDic = new Dictionary<string, ProbeData>();
            // An empty input returns an empty dictionary without inserting or removing anything in
            // the program.
            if (ProbeTipDic.Count < 1)
            {
                return tipDic;
            }

            // A load-probe command with an empty file name is inserted before the probe collection
            // is read; the finally block removes the last two commands whether the loop finishes,
            // skips probes or is cancelled.
            var loadProbe = new LoadProbe { FileName = string.Empty };
            var loadProbeElement = loadProbe.CreateElement(pcdPrg);
            loadProbeElement?.CreateCommand(pcdPrg);
            int index = 0;

            try
            {
            foreach (var pair in ProbeTipDic)
            {
                Application.DoEvents();
                // Cancellation is checked per probe here and per tip in each inner loop, so a
                // probe with many tips can also be stopped part way.
                if (StatusMessageHelper.IsCancellationRequested())
                {
                    throw new UserCancelException();
                }

                Probes pcdProbes = pcdPrg.Probes;
                probe pcdProbe = pcdProbes.Item(pair.Key.ToUpper());
                var tipCount = pair.Value.TipDatas.Count;

                // Probes with no requested tips are left out of the result, so features on them
                // later get no load commands.
                if (tipCount < 1)
                {
                    continue;
                }

                // Fixed Tips Probe - finding closest tips
                if (pcdProbe.ProbeHeadType == 0)
                {
                    // Fixed head with a fixed stylus: the closest existing tip is chosen by the
                    // stylus vector together with tip diameter and the three offsets, and its name
                    // is written into the tip entry.
                    if (pair.Value.RotationHeadType == RotationHeadType.Fixed)
                    {
                        for (int i = 0; i < tipCount; i++)
                        {
                            Application.DoEvents();
                            if (StatusMessageHelper.IsCancellationRequested())
                            {
                                throw new UserCancelException();
                            }

                            var stylus = pair.Value.TipDatas[i].TipInfo;
                            var vector = pair.Value.TipDatas[i].TipVector;
                            var matchedTip = pcdProbe.FindClosestTipForFixedHead(vector.I, vector.J, vector.K, stylus.tipDiameter, stylus.offsetX, stylus.offsetY, stylus.offsetZ);
                            pair.Value.TipDatas[i].TipName = matchedTip;
                        }
                    }
                    else if (pair.Value.RotationHeadType == RotationHeadType.RDS)
                    {
                        // Fixed head with an RDS stylus: the Calypso angle is turned into a vector
                        // and only the direction is compared, with diameter and offsets passed as
                        // zero.
                        for (int i = 0; i < tipCount; i++)
                        {
                            Application.DoEvents();
                            if (StatusMessageHelper.IsCancellationRequested())
                            {
                                throw new UserCancelException();
                            }

                            var vector = TipAngleConverter.ConvertToVector(pair.Value.TipDatas[i].TipAngle);
                            var matchedTip = pcdProbe.FindClosestTipForFixedHead(vector.I, vector.J, vector.K, 0, 0, 0, 0);
                            pair.Value.TipDatas[i].TipName = matchedTip;
                        }
                    }
                    else
                    {
                        // Any other stylus head type falls back to nickname matching:
                        // createProbeAndTipIfRequired then uses the upper-cased Calypso stylus
                        // name directly as the tip name.
                        pair.Value.isNickNameMatchUsed = true;
                    }
                }
                else if (pcdProbe.ProbeHeadType == 1)
                {
                    // Each limit starts at a sentinel, -1 for angles and 0 for increments, so the
                    // test below can tell whether GetWristProbeInfo filled it in.
                    double minAAngle = -1, maxAAngle = -1, incrementA = 0, minBAngle = -1, maxBAngle = -1, incrementB = 0;
                    var wristProbePara = new ProbeHeadPara();
                    pcdProbe.GetWristProbeInfo(ref minAAngle, ref maxAAngle, ref incrementA, ref minBAngle, ref maxBAngle, ref incrementB);

                    wristProbePara.minAAngle = minAAngle;
                    wristProbePara.maxAAngle = maxAAngle;
                    wristProbePara.incrementA = incrementA;
                    wristProbePara.minBAngle = minBAngle;
                    wristProbePara.maxBAngle = maxBAngle;
                    wristProbePara.incrementB = incrementB;
                    char[] delimiters = { 'A', 'B' };

                    // If any limit is still at its sentinel the probe is skipped: it is not added
                    // to the result and the probe dialog is not saved for it.
                    if (minAAngle == -1 || maxAAngle == -1 || incrementA == 0 || minBAngle == -1 || maxBAngle == -1 || incrementB == 0)
                    {
                        continue;
                    }

                    for (int i = 0; i < tipCount; i++)
                    {
                        Application.DoEvents();
                        if (StatusMessageHelper.IsCancellationRequested())
                        {
                            throw new UserCancelException();
                        }

                        if (pair.Value.RotationHeadType == RotationHeadType.RDS)
                        {
                            // The requested angle is snapped to the head's A/B grid by
                            // TipAngleConverter; the returned string is split on A and B, and a
                            // three-part result supplies the two angles of the tip to add.
                            string[] vect = TipAngleConverter.GetProperAngleForInputAngle(wristProbePara, pair.Value.TipDatas[i].TipAngle).Split(delimiters);
                            if (vect.Count() == 3)
                            {
                                int number = pcdProbe.Tips.Add(vect[1].ToDouble(), vect[2].ToDouble());
                                // A return of zero from Tips.Add leaves TipName as it was; any
                                // other number is the new tip's index, whose ID becomes the name.
                                if (number != 0)
                                {
                                    pair.Value.TipDatas[i].TipName = pcdProbe.Tips.Item(number).ID;
                                }
                            }
                        }
                        else if (pair.Value.RotationHeadType == RotationHeadType.Fixed)
                        {
                            var tipInfo = pair.Value.TipDatas[i].TipInfo;
                            var tipVector = pair.Value.TipDatas[i].TipVector;
                            // Wrist head with a fixed stylus: the stylus vector, not an angle, is
                            // converted to the nearest allowed A/B pair.
                            string[] vect = TipAngleConverter.GetProperAngleForInputVector(wristProbePara, tipVector).Split(delimiters);
                            if (vect.Count() == 3)
                            {
                                int number = pcdProbe.Tips.Add(vect[1].ToDouble(), vect[2].ToDouble());
                                if (number != 0)
                                {
                                    pair.Value.TipDatas[i].TipName = pcdProbe.Tips.Item(number).ID;
                                }
                            }
                        }
                        else
                        {
                            pair.Value.isNickNameMatchUsed = true;
                        }
                    }
                }

                // Only probes that reach here are in the result, including those switched to
                // nickname matching.
                tipDic.Add(pair.Key, pair.Value);

                StatusMessageHelper.SetProgressValue(ProgressBarValue.creatingTipsStart, (index / ProbeTipDic.Count) * ProgressBarValue.createFeaturesScale);

                // Tip changes for this probe are saved before the next probe is processed.
                pcdProbes.SaveChangesAndCloseDialog();
            }

            }
            finally
            {
                // Remove unnecessary Tip and Load Probe commands
                pcdPrg.Commands.LastCommand.Remove();
                pcdPrg.Commands.LastCommand.Remove();
            }
            return tipDic;

        }

        /// <summary>
        /// Gathers the probes named by stylus systems that PC-DMIS knows, with one tip entry per
        /// distinct stylus nickname used by non-constructed features, then resolves them through
        /// getRightTipsForProbeHead. A null stylus list gives an empty result and no feature is
        /// examined.
        /// </summary>
        private static IDictionary<string, ProbeData> getAvailableProbeInfo(List<StylusSys> stylusList, List<Feature> features)
        {
            CalypsoConverterImportPlanService.Logger.WriteLog("Getting Available Probe Info...", LogType.Info);
            var availableProbes = new Dictionary<string, ProbeData>();
            var presetProbes = new Dictionary<string, List<string>>();
            if (stylusList != null)
            {
                int size = stylusList.Count;
                for (int i = 0; i < size; i++)
                {
                    var aStylusSys = stylusList[i];
                    // Probe names are upper-cased here and in every feature lookup, so matching
                    // probe names is case-insensitive.
                    string probeName = aStylusSys.Name.ToUpper();
                    if (!PcDmisProbeService.IsProbeAvailable(pcdApp, probeName))
                    {
                        continue;
                    }

                    var tipDatas = new List<ProbeTipData>();
                    // Two stylus systems with the same upper-cased name make Add throw, and
                    // createPartprogram's general catch then ends the conversion with false.
                    availableProbes.Add(probeName, new ProbeData { TipDatas = tipDatas });
                    availableProbes[probeName].RotationHeadType = aStylusSys.RotationHeadType;
                    availableProbes[probeName].CaaSuported = aStylusSys.CaaSupported;
                    availableProbes[probeName].StylusType = aStylusSys.Type;
                    availableProbes[probeName].isNickNameMatchUsed = false;
                    var presetTipNicknames = new List<string>();
                    presetProbes.Add(probeName, presetTipNicknames);
                }

                foreach (var feat in features)
                {
                    if (feat.Template.CreationMethod != CreationMethod.Constructed && !string.IsNullOrEmpty(feat.strategy.stylus_system))
                    {
                        var probeName = feat.strategy.stylus_system.ToUpper();
                        // Each nickname is recorded once per probe, so features sharing a stylus
                        // use the angle, vector and stylus data of the first feature that named
                        // it.
                        if (availableProbes.Keys.Contains(probeName) && !presetProbes[probeName].Contains(feat.strategy.stylusname))
                        {
                            var tipData = new ProbeTipData
                            {
                                TipName = string.Empty,
                                TipNickName = feat.strategy.stylusname,
                                TipAngle = feat.strategy.tipAngle,
                                TipVector = feat.strategy.stylusVector,
                                TipInfo = feat.strategy.stylusInfo
                            };
                            presetProbes[probeName].Add(feat.strategy.stylusname);
                            availableProbes[probeName].TipDatas.Add(tipData);
                        }
                    }
                }

                if (availableProbes.Count > 0)
                {
                    availableProbes = getRightTipsForProbeHead(availableProbes);
                }
            }

            return availableProbes;
        }

        /// <summary>
        /// Gives every manual-alignment feature whose ID also appears among the DCC features the
        /// suffix _MAN, so both can exist in one program. Example: PLN1 in both lists becomes
        /// PLN1_MAN in manFeatures, other manual features' formulas and references are pointed at
        /// PLN1_MAN, matching assignments are duplicated for it, and names in baseCoSys are
        /// updated.
        /// </summary>
        public static void renameFeaturesIfUsedInBothAlns(ref List<Feature> manFeatures, List<Feature> dccFeatures, CoordinateSystem baseCoSys, MeasureRoutine measureRoutine)
        {
            for (int i = 0; i < manFeatures.Count; i++)
            {
                var anmanFeature = manFeatures[i];
                string orgName = anmanFeature.ID;
                // The DCC match uses exact, case-sensitive equality.
                var foundInDccFeat = dccFeatures.Find(f => f.ID == orgName);
                if (foundInDccFeat != null)
                {
                    foreach (var fea in manFeatures)
                    {
                        // The feature being renamed still carries orgName at this point, so it is
                        // skipped here and replaced as a whole below.
                        if (fea.ID != orgName)
                        {
                            if (fea.autoFeatureHasFormula())
                            {
                                fea.replaceFeatureIdInFormulas(orgName, orgName + "_MAN");
                            }

                            for (int j = 0; j < fea.ReferenceFeatures.Count; j++)
                            {
                                if (fea.ReferenceFeatures[j].ID == orgName)
                                {
                                    // A matching reference is replaced by a new Feature built from
                                    // the manual feature with the _MAN ID; the original object is
                                    // not modified.
                                    fea.ReferenceFeatures[j] = new Feature(anmanFeature)
                                    {
                                        ID = orgName + "_MAN"
                                    };
                                }
                            }
                        }
                    }

                    // The list entry is replaced the same way, so the original Feature object
                    // keeps its old ID in any other list that holds it.
                    manFeatures[i] = new Feature(anmanFeature) { ID = orgName + "_MAN" };
                    createAssignmentsForManAln(orgName, manFeatures, measureRoutine);
                    renameAlnFeaturesWithMan(ref baseCoSys, orgName);
                }
            }
        }

        /// <summary>
        /// Duplicates every assignment of the form ID.ALL for a renamed feature. Example: with an
        /// assignment V1 = PLN1.ALL and a manual recall "V1.HIT[1]", a new assignment to a fresh
        /// variable with expression PLN1_MAN.ALL is added and the recall is rewritten to use that
        /// variable.
        /// </summary>
        private static void createAssignmentsForManAln(string oldFeatId, List<Feature> manFeatures, MeasureRoutine measureRoutine)
        {
            string oldExpr = oldFeatId + ".ALL";
            // ToList takes a snapshot because new assignments are added to AssistCommands inside
            // the loop; enumerating the live query while adding would throw.
            foreach (var aCmd in measureRoutine.AssistCommands.Where(cmd => cmd is Assign && string.Compare(((Assign)cmd).Expression, oldExpr, true) == 0).ToList())
            {
                foreach (var fea in manFeatures)
                {
                    if (fea.strategy.recalls != null)
                    {
                        for (int i = 0; i < fea.strategy.recalls.recalls.Count; i++)
                        {
                            var recall = fea.strategy.recalls.recalls[i];
                            // Only recalls with .HIT after at least one character qualify, and the
                            // text before it must equal the assignment's variable, compared
                            // case-insensitively.
                            int indexOf = recall.IndexOf(".HIT");
                            if (indexOf > 0)
                            {
                                var var = recall.Substring(0, indexOf);
                                if (string.Compare(((Assign)aCmd).DestVar, var, true) == 0)
                                {
                                    // The new assignment is placed before the _MAN-suffixed
                                    // version of the original's InsertBefore target.
                                    var newAssign = new Assign
                                    {
                                        DestVar = Util.getVarName(),
                                        Expression = ((Assign)aCmd).Expression.Replace(oldFeatId, oldFeatId + "_MAN"),
                                        InsertBefore = aCmd.InsertBefore + "_MAN"
                                    };

                                    measureRoutine.AssistCommands.Add(newAssign);
                                    // Replace swaps every occurrence of the old variable name in
                                    // this recall string.
                                    fea.strategy.recalls.recalls[i] = recall.Replace(((Assign)aCmd).DestVar, newAssign.DestVar);
                                }
                            }
                        }
                    }
                }
            }
        }

        /// <summary>
        /// Renames the origin and rotation feature names in the alignment that refer to a feature
        /// just suffixed with _MAN. With a best fit, only the first best-fit element whose name
        /// matches case-insensitively is renamed.
        /// </summary>
        private static void renameAlnFeaturesWithMan(ref CoordinateSystem baseCoSys, string featId)
        {
            if (baseCoSys.BestFits == null)
            {
                // With no best fit, each of the five names is compared directly; a missing name
                // simply does not match.
                if (string.Compare(baseCoSys.planar_rotation_feature, featId, true) == 0)
                {
                    baseCoSys.planar_rotation_feature += "_MAN";
                }

                if (string.Compare(baseCoSys.spatial_rotation_feature, featId, true) == 0)
                {
                    baseCoSys.spatial_rotation_feature += "_MAN";
                }

                if (string.Compare(baseCoSys.x_origin_feature, featId, true) == 0)
                {
                    baseCoSys.x_origin_feature += "_MAN";
                }

                if (string.Compare(baseCoSys.y_origin_feature, featId, true) == 0)
                {
                    baseCoSys.y_origin_feature += "_MAN";
                }

                if (string.Compare(baseCoSys.z_origin_feature, featId, true) == 0)
                {
                    baseCoSys.z_origin_feature += "_MAN";
                }
            }
            else
            {
                var foundOrgBF = baseCoSys.BestFits.BestFitElements.Elements.Find(item => string.Compare(item.FeatureName, featId, true) == 0);
                if (foundOrgBF != null)
                {
                    foundOrgBF.FeatureName += "_MAN";
                }
            }
        }

        /// <summary>
        /// Builds the manual alignment block: manual mode, a MAN_ALIGN group, each alignment
        /// feature preceded by any probe or tip load it needs, then the alignment itself. When the
        /// manual alignment differs from the DCC one, theory-only origin and axis features come
        /// before the measured features, their casts and a second alignment named manSys.ID +
        /// "Last" come after, and the routine's base system is re-pointed at that alignment. Null
        /// inputs give an empty list.
        /// </summary>
        public static List<IPcdCommandGenerator> CreateManualBasisAlignment(List<Feature> alnFeatures, CoordinateSystem manSys, bool isDifFromDccAln, MeasureRoutine measureRoutine)
        {
            var commandList = new List<IPcdCommandGenerator>();

            if (alnFeatures == null ||
                manSys == null)
            {
                return commandList;
            }

            OperationMode operationMode = new OperationMode();
            operationMode.IsManual = true;
            commandList.Add(operationMode);

            var groupStart = new GroupStart()
            {
                ID = "MAN_ALIGN",
                ShowDetails = true,
            };

            commandList.Add(groupStart);

            CalibratedAlignmentFeatures calFeatures = null;
            if (isDifFromDccAln) //Create Cast features for Calibrated Alignment
            {
                // alnFeatures[0] supplies the coordinate type, so this path needs at least one
                // alignment feature.
                calFeatures = createFeaturesForCalibratedAlignment(manSys, alnFeatures[0].Geo.CoordinateType);
                commandList.Add(calFeatures.OriginPoint);
                if (calFeatures.LevelLine != null)
                {
                    commandList.Add(calFeatures.LevelLine);
                }

                if (calFeatures.RotateLine != null)
                {
                    commandList.Add(calFeatures.RotateLine);
                }
            }

            foreach (var aFeat in alnFeatures)
            {
                if (aFeat.Template.CreationMethod != CreationMethod.Constructed)
                {
                    commandList.AddRange(createProbeAndTipIfRequired(aFeat));
                }
                commandList.Add(aFeat);
            }

            // Systems with a special rotation are expanded by handleSpecialRotationAlignments,
            // which adds the system itself.
            if (manSys.ContainsSpecialRotationTrans())
            {
                commandList.AddRange(handleSpecialRotationAlignments(manSys, measureRoutine));
            }
            else
            {
                // Handle Planar Rotation
                if (manSys.planar_rotation_feature != null)
                {
                    // The last feature with that ID, compared case-insensitively, decides; only a
                    // 2D feature needs the auxiliary step, which also rewrites manSys before it is
                    // added.
                    var lastFeat = alnFeatures.LastOrDefault(f => f != null && f.ID.ToUpper() == manSys.planar_rotation_feature.ToUpper());
                    if (lastFeat != null)
                    {
                        if (lastFeat.is2DFeatue())
                        {
                            commandList.AddRange(createAuxiliaryCommandsForPlanarRotationCSys(lastFeat, manSys));
                        }
                    }
                }

                commandList.Add(manSys);
            }

            if (isDifFromDccAln && calFeatures != null)
            {
                commandList.AddRange(createCalibratedAlignment(manSys, calFeatures));
                // From here on the DCC alignment builds on the calibrated manual alignment rather
                // than on manSys.
                measureRoutine.BaseCoordinateSystem.refsys = manSys.ID + "Last";
            }

            commandList.Add(new GroupEnd());

            return commandList;
        }

        /// <summary>
        /// Creates theory-only reference features for the calibrated alignment: an origin point,
        /// plus a line along the spatial axis and one along the planar axis for each axis that is
        /// set.
        /// </summary>
        private static CalibratedAlignmentFeatures createFeaturesForCalibratedAlignment(CoordinateSystem manSys, CoordinateTypeEnum coordType)
        {
            var alnFeat = new CalibratedAlignmentFeatures();
            var id = "MAN_ALIGN";

            // Origin Point ("MAN_ALIGN_ORG_PNT") is always created along the Z axis
            alnFeat.OriginPoint = CreateOriginFeatureInCoordinate(id + "_ORG_PNT", FeatureType.Point, CalypsoAxisType.PlusZ, coordType);

            if (manSys.spatial_axis != CalypsoAxisType.None)
            {
                // A fresh Vector is passed, so the feature does not hold the instance stored in
                // the axis map.
                Vector v = Util.calypsoAxisTypeVectorMap[manSys.spatial_axis];
                var levelLine = CreateGenericFeature(id + "_LEVEL_LINE", FeatureType.Line, new Vector(v.I, v.J, v.K));
                alnFeat.LevelLine = levelLine;
            }

            if (manSys.planar_axis != CalypsoAxisType.None)
            {
                Vector v = Util.calypsoAxisTypeVectorMap[manSys.planar_axis];
                var levelLine = CreateGenericFeature(id + "_ROTATE_LINE", FeatureType.Line, new Vector(v.I, v.J, v.K));
                alnFeat.RotateLine = levelLine;
            }

            return alnFeat;
        }

        /// <summary>
        /// Emits a cast of each reference feature and a new alignment relative to manSys whose
        /// origin in all three axes is the cast point and whose rotations come from the cast lines.
        /// </summary>
        private static List<IPcdCommandGenerator> createCalibratedAlignment(CoordinateSystem manSys, CalibratedAlignmentFeatures calFeatures)
        {
            List<IPcdCommandGenerator> calList = new List<IPcdCommandGenerator>();

            var originPntCast = calFeatures.OriginPoint.ID + "_Cast";
            calList.Add(CreateCastFeature(originPntCast, FeatureType.Point, calFeatures.OriginPoint));

            CoordinateSystem newAln = new CoordinateSystem
            {
                ID = manSys.ID + "Last",
                refsys = manSys.ID,
                x_origin_feature = originPntCast,
                y_origin_feature = originPntCast,
                z_origin_feature = originPntCast,
            };

            if (manSys.spatial_axis != CalypsoAxisType.None)
            {
                // LevelLine exists exactly when spatial_axis is set, since
                // createFeaturesForCalibratedAlignment decides both with the same test; RotateLine
                // and planar_axis pair up the same way.
                string spatialRotCast = calFeatures.LevelLine.ID + "_Cast";
                calList.Add(CreateCastFeature(spatialRotCast, FeatureType.Line, calFeatures.LevelLine));
                newAln.spatial_axis = manSys.spatial_axis;
                newAln.spatial_rotation_feature = spatialRotCast;
            }

            if (manSys.planar_axis != CalypsoAxisType.None)
            {
                string planarRotCast = calFeatures.RotateLine.ID + "_Cast";
                calList.Add(CreateCastFeature(planarRotCast, FeatureType.Line, calFeatures.RotateLine));
                newAln.planar_axis = manSys.planar_axis;
                newAln.planar_rotation_feature = planarRotCast;
            }
            calList.Add(newAln);

            return calList;
        }

        /// <summary>
        /// Builds the DCC alignment block: a DCC_ALIGN group, an operator warning comment, a switch
        /// to automatic mode, the alignment features with their probe loads and the alignment, then
        /// the group end. Null inputs give an empty list.
        /// </summary>
        public static List<IPcdCommandGenerator> CreateDCCBasisAlignment(List<Feature> alnFeatures, CoordinateSystem baseCoSys, ref MeasureRoutine measureRoutine)
        {
            var commandList = new List<IPcdCommandGenerator>();

            if (alnFeatures == null ||
                baseCoSys == null)
            {
                return commandList;
            }

            var groupStart = new GroupStart()
            {
                ID = "DCC_ALIGN",
                ShowDetails = true
            };

            commandList.Add(groupStart);

            var comment = new Comment
            {
                CommentType = CommentTypesEnum.PCD_COMMENT_OPER, // Use [ ] for comment
                Content = LanguageManager.Instance["DCCChangingWarning"]
            };

            commandList.Add(comment);

            // Set OperatorMode to Automatic
            OperationMode operationMode = new OperationMode();
            operationMode.IsManual = false;
            commandList.Add(operationMode);

            // ignoreAlnCheck keeps its default of true, so the features' own RecallCsy values are
            // not checked inside this block.
            commandList.AddRange(CreateAlignmentWithFeatures(alnFeatures, baseCoSys, ref measureRoutine));

            commandList.Add(new GroupEnd());

            return commandList;
        }

        /// <summary>
        /// Returns the commands that define one alignment: an expansion for special rotations, or
        /// an optional planar-rotation helper step followed by the system itself.
        /// </summary>
        public static List<IPcdCommandGenerator> createAlignment(CoordinateSystem baseCoSys, MeasureRoutine measureRoutine)
        {
            var commands = new List<IPcdCommandGenerator>();
            // refsys is remapped on this new instance, so baseCoSys keeps its original refsys.
            var sys = new CoordinateSystem(baseCoSys);

            // A refsys of Basissystem, in any letter case, stands for the routine's base
            // coordinate system and is replaced by its ID.
            if (!string.IsNullOrEmpty(sys.refsys) && sys.refsys.ToUpper() == "Basissystem".ToUpper())
            {
                sys.refsys = measureRoutine.BaseCoordinateSystem.ID;
            }

            if (sys.ContainsSpecialRotationTrans())
            {
                commands.AddRange(handleSpecialRotationAlignments(sys, measureRoutine));
            }
            else
            {
                // Handle Planar Rotation
                if (!string.IsNullOrEmpty(sys.planar_rotation_feature))
                {
                    // Only a 2D planar rotation feature needs the auxiliary step, which rewrites
                    // sys before it is added.
                    var lastFeat = measureRoutine.Features.LastOrDefault(f => f != null && f.ID.ToUpper() == sys.planar_rotation_feature.ToUpper());
                    if (lastFeat != null)
                    {
                        if (lastFeat.is2DFeatue())
                        {
                            commands.AddRange(createAuxiliaryCommandsForPlanarRotationCSys(lastFeat, sys));
                        }
                    }
                }

                commands.Add(sys);
            }

            return commands;
        }

        /// <summary>
        /// Emits each alignment feature, then makes the alignment's reference alignment active and
        /// emits the alignment, leaving activeAln on baseCoSys.ID. With ignoreAlnCheck false, each
        /// feature's own RecallCsy is made active first, which can recursively build an uncreated
        /// alignment and its features through createAlignment(string, ...). Null inputs give an
        /// empty list.
        /// </summary>
        public static List<IPcdCommandGenerator> CreateAlignmentWithFeatures(List<Feature> alnFeatures, CoordinateSystem baseCoSys, ref MeasureRoutine measureRoutine, bool ignoreAlnCheck = true)
        {
            var commandList = new List<IPcdCommandGenerator>();

            if (alnFeatures == null ||
                baseCoSys == null)
            {
                return commandList;
            }

            foreach (var aFeature in alnFeatures)
            {
                if (!ignoreAlnCheck)
                {
                    if (aFeature.Geo.RecallCsy != activeAln)
                    {
                        commandList.AddRange(createAlignment(aFeature.Geo.RecallCsy, ref measureRoutine, ignoreAlnCheck));
                    }
                }

                if (aFeature.Template.CreationMethod != CreationMethod.Constructed)
                {
                    commandList.AddRange(createProbeAndTipIfRequired(aFeature));
                }

                // A new Feature instance is emitted; the routine's own feature is not marked
                // created here, which is why callers follow up with SetCreatedFlag.
                commandList.Add(new Feature(aFeature));
            }

            // A system of type Basissystem, compared case-insensitively, gets no reference recall
            // before it.
            if (string.Compare(baseCoSys.CsysType, "Basissystem", true) != 0)
            {
                string recallAlnId = baseCoSys.refsys;
                if (string.Compare(recallAlnId, "Basissystem", true) == 0)
                {
                    recallAlnId = measureRoutine.BaseCoordinateSystem.ID;
                }

                // The mapped ID is used both for the comparison and for the alignment created or
                // recalled below.
                if (recallAlnId != activeAln) // Don't need recall if baseCoSys.refsys is same as the active alignment
                {
                    commandList.AddRange(createAlignment(recallAlnId, ref measureRoutine, ignoreAlnCheck));
                }
            }

            commandList.AddRange(createAlignment(baseCoSys, measureRoutine));
            activeAln = baseCoSys.ID;

            return commandList;
        }

        /// <summary>
        /// Makes refSys active. An uncreated routine alignment with exactly that ID is built
        /// together with its features, and both are marked created; otherwise a recall of refSys is
        /// emitted. Example: if A2 refers to A1 and neither is created, building A2 first emits
        /// A1's features and A1, then A2's features and A2.
        /// </summary>
        private static List<IPcdCommandGenerator> createAlignment(string refSys, ref MeasureRoutine measureRoutine, bool ignoreAlnCheck = true)
        {
            var commandList = new List<IPcdCommandGenerator>();
            var aln = measureRoutine.CoordinateSystems.Find(cs => !cs.Created && cs.ID == refSys);
            if (aln != null)
            {
                var refAlignments = measureRoutine.getAlnFeatureList(refSys);
                commandList.AddRange(CreateAlignmentWithFeatures(refAlignments, aln, ref measureRoutine, ignoreAlnCheck));
                // Marks the routine's own feature objects, since CreateAlignmentWithFeatures
                // emitted new instances.
                SetCreatedFlag(refAlignments, ref measureRoutine);
                aln.Created = true;
            }
            else
            {
                commandList.Add(new RecallAlignment()
                {
                    Type = AlignmentTypeEnum.Internal,
                    RefId = refSys
                });
                activeAln = refSys;
            }

            return commandList;
        }

        /// <summary>
        /// Expands a rotate-to-distance transformation into several steps: the base alignment
        /// renamed "_Step1", the work plane for the rotation axis, optionally a projection
        /// alignment, the projected point, optionally a final alignment, an assign for the rotation
        /// angle, and finally a rotation under the original ID. Each step references the previous
        /// one through activeAln. Note that a renamed copy of sys is emitted. Returns nothing if
        /// the target feature is not found.
        /// </summary>
        private static List<IPcdCommandGenerator> createCommandsForRotateToDistanceCSys(CoordinateSystem sys, Transformation rotToDistTrans, MeasureRoutine measureRoutine)
        {
            var commandList = new List<IPcdCommandGenerator>();
            string featureId = rotToDistTrans.Feature;
            // The target is the last feature whose ID matches case-insensitively.
            var feature = measureRoutine.Features.LastOrDefault(f => f.ID.ToUpper() == featureId.ToUpper());
            if (feature == null)
            {
                return commandList;
            }

            // index numbers the steps: it is raised once for a projection alignment and once for a
            // final alignment, which is therefore named _Step2 without a projection step and
            // _Step3 with one.
            int index = 1;
            string origFeatIdInSpatialAxis = sys.getAlnOrigFeatInSpatialAxis();
            string origId = sys.ID;
            // The original ID and planar rotation feature are read before sys is passed to
            // handlePlanarRotationFeatureForRotateToDistanceCSys, so later steps use the values as
            // they were on entry.
            string origPlanarRotFeat = sys.planar_rotation_feature;

            sys.handlePlanarRotationFeatureForRotateToDistanceCSys(origFeatIdInSpatialAxis, measureRoutine);

            var step1Sys = new CoordinateSystem(sys);
            step1Sys.ID += "_Step1";
            commandList.Add(step1Sys);
            activeAln = step1Sys.ID;

            // With no rotation axis given, the rotation is about PlusZ, and the work plane is set
            // to match.
            CalypsoAxisType rotateAxis = rotToDistTrans.RotateAboutAxis == CalypsoAxisType.None ? CalypsoAxisType.PlusZ : rotToDistTrans.RotateAboutAxis;
            WorkPlane workPlane = new WorkPlane() { Type = rotateAxis };
            commandList.Add(workPlane);

            CalypsoAxisType spatialAxis = sys.spatial_axis == CalypsoAxisType.None ? CalypsoAxisType.PlusZ : sys.spatial_axis;
            
            // Without an origin feature in the spatial axis, a projection alignment _Step2 is
            // added that rotates using a constructed origin point and the original planar rotation
            // feature.
            if (string.IsNullOrEmpty(origFeatIdInSpatialAxis))
            {
                index++;
                var origInSpatial = CreateOriginFeatureInCoordinate(origId + "_ORIGIN_PNT1", FeatureType.Point, spatialAxis, feature.Geo.CoordinateType);
                commandList.Add(origInSpatial);
                var projBaseAlign = new CoordinateSystem
                {
                    ID = origId + "_Step2",
                    refsys = activeAln,
                    spatial_axis = spatialAxis,
                    planar_axis = rotToDistTrans.RotateToAxis == CalypsoAxisType.None ? CalypsoAxisType.PlusZ : rotToDistTrans.RotateToAxis,
                    planar_rotation_features = new List<string> { origInSpatial.ID, origPlanarRotFeat }
                };

                commandList.Add(projBaseAlign);
                activeAln = projBaseAlign.ID;
            }

            // The distance is taken from a point projected from the target feature, so it is
            // measured in the plane of the current alignment.
            var proj = new Feature()
            {
                ID = origId + "_PROJECTED_PNT",
                FeatureType = FeatureType.Point,
                Template = new Models.Features.Template { CreationMethod = CreationMethod.Constructed },
                strategy = new Strategy { type = StrategyType.PROJ, UserDefinedTheos = false },
                ReferenceFeatures = new List<Feature> { feature },
                Geo = new Geo { CoordinateType = feature.Geo.CoordinateType },
            };

            commandList.Add(proj);

            // A non-2D planar rotation feature needs a final alignment that rotates from a second
            // origin point to the projected point.
            if (!Util.is2DFeatueById(origPlanarRotFeat, measureRoutine))
            {
                index++;
                var origInPlanar = CreateOriginFeatureInCoordinate(origId + "_ORIGIN_PNT2", FeatureType.Point, spatialAxis, feature.Geo.CoordinateType);
                commandList.Add(origInPlanar);
                var finalAlign = new CoordinateSystem
                {
                    ID = origId + "_Step" + index,
                    refsys = activeAln,
                    spatial_axis = rotToDistTrans.RotateAboutAxis,
                    planar_axis = rotToDistTrans.RotateToAxis,
                    planar_rotation_features = new List<string> { origInPlanar.ID, proj.ID }
                };

                commandList.Add(finalAlign);
                activeAln = finalAlign.ID;
            }

            // Every rotate-to-distance expansion assigns to the same variable name, ROT_ANG, and
            // the final rotation reads it.
            var assign = new Assign
            {
                DestVar = "ROT_ANG",
                Expression = rotToDistTrans.getRotateOffsetExpression(proj.ID)
            };

            commandList.Add(assign);

            // The last step carries the original ID and rotates about the requested axis by the
            // assigned angle, relative to whichever step came last.
            var rotateXYZCsys = new CoordinateSystem
            {
                ID = origId,
                refsys = activeAln,
                Transformations = new List<Transformation>
                {
                    new Transformation
                    {
                        Type = TransformationType.RotateAangle,
                        Index = 1,
                        RotateAboutAxis = rotToDistTrans.RotateAboutAxis,
                        RotationAngleExpr = assign.DestVar
                    }
                }
            };

            activeAln = rotateXYZCsys.ID;
            commandList.Add(rotateXYZCsys);

            return commandList;
        }

        /// <summary>
        /// True when any constructed feature inside a loop references this feature, compared
        /// case-insensitively; such features are emitted by createLoopWithFeature inside the loop
        /// instead of on their own.
        /// </summary>
        private static bool isReferencedByLoopFeatrue(Feature feature, MeasureRoutine measureRoutine)
        {
            var allLoopFeatures = measureRoutine.Features.FindAll(f => f.isInsideLoop() && f.Template.CreationMethod == CreationMethod.Constructed);
            foreach (var aLoopFeat in allLoopFeatures)
            {
                foreach (var refFeat in aLoopFeat.ReferenceFeatures)
                {
                    if (string.Compare(feature.ID, refFeat.ID, true) == 0)
                    {
                        return true;
                    }
                }
            }

            return false;
        }

        /// <summary>
        /// Emits every routine feature in list order, each after its direct references.
        /// </summary>
        private static void addFeaturesInFeatureOrder(ref MeasureRoutine measureRoutine, ref List<IPcdCommandGenerator> commandList)
        {
            foreach (var feature in measureRoutine.Features)
            {
                addFeatureAndItsReferences(feature, ref measureRoutine, ref commandList);
            }
        }

        /// <summary>
        /// Only direct references are placed first; their own references are not walked here.
        /// </summary>
        private static void addFeatureAndItsReferences(Feature feature, ref MeasureRoutine measureRoutine, ref List<IPcdCommandGenerator> commandList)
        {
            if (isReferencedByLoopFeatrue(feature, measureRoutine)) // Can be created with loop feature itself
            {
                return;
            }

            foreach (var refFeat in feature.ReferenceFeatures)
            {
                addFeatureWithRequiredTipAndAln(refFeat, ref measureRoutine, ref commandList);
            }

            addFeatureWithRequiredTipAndAln(feature, ref measureRoutine, ref commandList);
        }

        /// <summary>
        /// Emits features in the order dimensions use them: first reference, second reference, then
        /// datum features. Features no dimension refers to are not emitted in this mode.
        /// </summary>
        private static void addFeaturesInCharacteristicOrder(ref MeasureRoutine measureRoutine, ref List<IPcdCommandGenerator> commandList)
        {
            foreach (var aDim in measureRoutine.Dimensions)
            {
                if (aDim.RefFeature1 != null && !aDim.RefFeature1.Created)
                {
                    addFeatureAndItsReferences(aDim.RefFeature1, ref measureRoutine, ref commandList);
                }

                if (aDim.RefFeature2 != null && !aDim.RefFeature2.Created)
                {
                    addFeatureAndItsReferences(aDim.RefFeature2, ref measureRoutine, ref commandList);
                }

                // Datum features are not filtered here, but addFeatureWithRequiredTipAndAln
                // returns at once for any already created.
                foreach (var datum in aDim.getDatumFeatureList())
                {
                    addFeatureAndItsReferences(datum, ref measureRoutine, ref commandList);
                }
            }
        }

        /// <summary>
        /// Start loop for a linear pattern: count and direction from the loop, with the loop
        /// distance as offset only when needsOffset is true; createLoopDimensions passes false. A
        /// null skip list becomes an empty one.
        /// </summary>
        private static StartLoop createStartLoop(string loopId, Models.Features.Loop loop, bool needsOffset, List<int> skipNumbers = null) //used for auto feature loop
        {
            return new StartLoop() { ID = loopId, EndNumber = loop.count, Direction = loop.PatternDirection, Offset = needsOffset ? loop.Distance : 0, SkipNumbers = skipNumbers != null ? skipNumbers : new List<int>() };
        }

        /// <summary>
        /// Start loop for a rotation pattern, used for features and dimensions alike: count and
        /// angle step, no linear offset.
        /// </summary>
        private static StartLoop createStartLoop(string loopId, int count, double angleOffset, List<int> skipNumbers = null) //used for dim
        {
            return new StartLoop() { ID = loopId, EndNumber = count, AngleOffset = angleOffset, SkipNumbers = skipNumbers != null ? skipNumbers : new List<int>() };
        }

        /// <summary>
        /// Wraps a pattern feature in loop commands: one start loop for a rotation pattern, or an
        /// outer and optional inner start loop for a linear one, then the feature's uncreated
        /// references and the feature itself with any probe loads, then the matching end loops.
        /// </summary>
        private static List<IPcdCommandGenerator> createLoopWithFeature(Feature feature)
        {
            List<IPcdCommandGenerator> commandList = new List<IPcdCommandGenerator>();
            var pattern = feature.strategy.Pattern;

            if (pattern.PatternType == PatternType.Rotation)
            {
                commandList.Add(createStartLoop(Util.getVarName(), pattern.Count, pattern.RotationAngle, pattern.ExcludeIndexes));
            }
            else
            {
                // A non-rotation pattern without an outer loop yields no commands at all.
                if (feature.strategy.Pattern.OuterLoop == null)
                {
                    return commandList;
                }

                commandList.Add(createStartLoop(Util.getVarName(), pattern.OuterLoop, true, pattern.ExcludeIndexes));
                if (feature.strategy.Pattern.InnerLoop != null)
                {
                    commandList.Add(createStartLoop(Util.getVarName(), pattern.InnerLoop, true));
                }
            }

            foreach (var aRefFeat in feature.ReferenceFeatures)
            {
                // References already written are skipped; the others are emitted inside the loop
                // and marked created so they are not written again.
                if (aRefFeat.Created)
                {
                    continue;
                }

                // Only Auto-created references get probe and tip loads here.
                if (aRefFeat.Template.CreationMethod == CreationMethod.Auto)
                {
                    commandList.AddRange(createProbeAndTipIfRequired(aRefFeat));
                }

                commandList.Add(aRefFeat);
                aRefFeat.Created = true;
            }

            if (feature.Template.CreationMethod == CreationMethod.Auto)
            {
                commandList.AddRange(createProbeAndTipIfRequired(feature));
            }

            commandList.Add(feature);

            // The inner loop is closed before the outer one.
            if (feature.strategy.Pattern.InnerLoop != null)
            {
                commandList.Add(new EndLoop());
            }

            commandList.Add(new EndLoop());
            return commandList;
        }

        /// <summary>
        /// Builds the alignment transforms for a rotation pattern: an offset to the pattern centre,
        /// then a rotation that turns +Z onto the centre vector unless the two are nearly parallel.
        /// Example: centre vector (1,0,0) gives a dot product of 0, rotation axis (0,0,1)×(1,0,0) =
        /// (0,1,0) and an angle of 90 degrees. The centre vector is taken to be unit length.
        /// </summary>
        private static List<Transformation> createTransformsForRotationPattern(Models.Features.Pattern pattern)
        {
            var transformations = new List<Transformation>();

            // Offset to center point
            Transformation transform = new Transformation
            {
                Type = TransformationType.Offset,
                XOffset = pattern.Center.Point.X,
                YOffset = pattern.Center.Point.Y,
                ZOffset = pattern.Center.Point.Z,
                Index = 1
            };

            transformations.Add(transform);

            // Rotate (if required)
            Vector startVector = new Vector(0, 0, 1);
            Vector endVector = new Vector(pattern.Center.Vector.I, pattern.Center.Vector.J, pattern.Center.Vector.K);
            double dotProduct = startVector.dot(endVector);
            // A dot product above Util.TwoDegreeCosin counts as parallel, and only the offset is
            // kept.
            if (startVector.dot(endVector) > Util.TwoDegreeCosin)
            {
                return transformations;  // no rotation to do
            }

            transform = new Transformation
            {
                Type = TransformationType.RotateAangle,
                Index = 2
            };

            Vector rotationAxis = startVector.cross(endVector);
            rotationAxis.Normalize();
            transform.RotateAboutAxis = Util.getWorkplaneFrom(rotationAxis);
            // acos of the dot product gives the angle in radians, converted here to degrees.
            transform.RotationAngle = Math.Acos(dotProduct) * 180 / Math.PI;

            transformations.Add(transform);
            return transformations;
        }

        /// <summary>
        /// Builds the alignment a pattern feature is measured in, relative to the pattern's
        /// alignment: rotation patterns get the centre offset and rotation, other types keep the
        /// pattern's own transforms.
        /// </summary>
        private static CoordinateSystem createAlignmentForPattern(string alnId, Models.Features.Pattern pattern)
        {
            var sys = new CoordinateSystem
            {
                ID = alnId,
                CsysType = "Coordinatesystem",
                refsys = pattern.Alignment,
                Transformations = pattern.AlignmentTransformations,
            };

            switch (pattern.PatternType)
            {
                case PatternType.Rotation:
                    sys.Transformations = createTransformsForRotationPattern(pattern);
                    break;

                case PatternType.Linear1D:
                case PatternType.Linear2D:
                    sys.Transformations = pattern.AlignmentTransformations;
                    break;
            }

            return sys;
        }

        /// <summary>
        /// Returns the commands needed so the feature's stylus is loaded: a load-probe when the
        /// probe differs from the one last emitted, and a tip command when the probe changed or the
        /// tip differs. ProbeInfo tracks what was last emitted, so the result depends on the order
        /// of calls. Features without a stylus system or on probes missing from ProbesDic get
        /// nothing.
        /// </summary>
        private static List<IPcdCommandGenerator> createProbeAndTipIfRequired(Feature feature)
        {
            var PcdmisCmdList = new List<IPcdCommandGenerator>();
            if (string.IsNullOrEmpty(feature.strategy.stylus_system))
            {
                return PcdmisCmdList;
            }

            string probeName = feature.strategy.stylus_system.ToUpper();
            if (!ProbeInfo.ProbesDic.ContainsKey(probeName))
            {
                return PcdmisCmdList;
            }

            string tipName;
            // The nickname lookup expects the feature's stylus name among the probe's tip entries,
            // which getAvailableProbeInfo creates for every non-constructed feature naming an
            // available probe.
            if (!ProbeInfo.ProbesDic[probeName].isNickNameMatchUsed)
            {
                string tipNickname = feature.strategy.stylusname;
                int index = ProbeInfo.ProbesDic[probeName].TipDatas.FindIndex(m => m.TipNickName == tipNickname);
                tipName = ProbeInfo.ProbesDic[probeName].TipDatas.ElementAt(index).TipName;
            }
            else
            {
                tipName = feature.strategy.stylusname.ToUpper();
            }

            bool hasToResetTip = false;

            // If the probe name has been loaded before
            if (string.Compare(ProbeInfo.CurrentProbeName, probeName, true) == 0)
            {
                // If a different tip is currently loaded
                if (string.Compare(ProbeInfo.CurrentTipName, tipName, true) != 0)
                {
                    hasToResetTip = true;
                }
            }
            else
            {
                // If it hasn't been loaded, we create the load probe cmd
                var loadProbeCmd = new LoadProbe
                {
                    FileName = probeName
                };

                // A new probe always needs a tip command too, even if the tip name equals the
                // previous one.
                PcdmisCmdList.Add(loadProbeCmd);
                ProbeInfo.CurrentProbeName = probeName;
                hasToResetTip = true;
            }

            if (hasToResetTip)
            {
                var loadTipCmd = new TipData
                {
                    TipName = tipName
                };

                PcdmisCmdList.Add(loadTipCmd);
                ProbeInfo.CurrentTipName = tipName;
            }

            return PcdmisCmdList;
        }

        /// <summary>
        /// Emits one feature once, preceded by what it needs: its alignment (built with its
        /// features if not yet created, otherwise recalled), probe and tip loads, and for loop
        /// features the pattern alignment, work plane and loop commands. The feature is then marked
        /// created.
        /// </summary>
        private static void addFeatureWithRequiredTipAndAln(Feature feature, ref MeasureRoutine measureRoutine, ref List<IPcdCommandGenerator> commandList)
        {
            if (feature.Created)
            {
                return;
            }

            // RecallCsy is compared with activeAln case-insensitively; only a different alignment
            // triggers any alignment commands.
            if (string.Compare(feature.Geo.RecallCsy, activeAln, true) != 0)
            {
                var foundCSys = measureRoutine.CoordinateSystems.Find(cs => cs.Created == false && cs.ID == feature.Geo.RecallCsy);
                if (foundCSys != null)
                {
                    var refAlignments = measureRoutine.getAlnFeatureList(feature.Geo.RecallCsy);
                    // ignoreAlnCheck is false so each alignment feature's own RecallCsy is also
                    // made active before it.
                    commandList.AddRange(CreateAlignmentWithFeatures(refAlignments, foundCSys, ref measureRoutine, ignoreAlnCheck: false));
                    SetCreatedFlag(refAlignments, ref measureRoutine);
                    foundCSys.Created = true;
                }
                else if (!feature.needsCreatePatternAln())
                {
                    // A feature that needs a pattern alignment gets no recall here, because the
                    // pattern alignment created below becomes its alignment.
                    commandList.Add(new RecallAlignment()
                    {
                        Type = AlignmentTypeEnum.Internal,
                        RefId = feature.Geo.RecallCsy
                    });
                    activeAln = feature.Geo.RecallCsy;
                }
            }

            if (feature.Template.CreationMethod != CreationMethod.Constructed)
            {
                commandList.AddRange(createProbeAndTipIfRequired(feature));
            }

            if (feature.isInsideLoop())
            {
                if (feature.needsReverseRoatationAngle()) // need to get the opposite direction of rotation for 2D features
                {
                    feature.reverseRotationAngle();
                    // A WorkPlane command is only emitted when the tracked plane is not already
                    // PlusZ.
                    if (ActiveWorkPlane != CalypsoAxisType.PlusZ)
                    {
                        ActiveWorkPlane = CalypsoAxisType.PlusZ;
                        commandList.Add(new WorkPlane() { Type = CalypsoAxisType.PlusZ });
                    }
                }
                else if (feature.needsCreatePatternAln())
                {
                    // The pattern alignment is named after the feature with the suffix _PatternAln
                    // and becomes the active alignment.
                    activeAln = feature.ID + "_PatternAln";
                    var patternAlign = createAlignmentForPattern(activeAln, feature.strategy.Pattern);
                    // The feature's geometry is transformed into the pattern alignment and its
                    // RecallCsy is pointed at it; the alignment is registered in the routine as
                    // already created so later lookups find it.
                    feature.transformTo(new List<CoordinateSystem> { patternAlign }, true);
                    patternAlign.Created = true;
                    measureRoutine.CoordinateSystems.Add(patternAlign);
                    feature.Geo.RecallCsy = activeAln;
                    commandList.Add(patternAlign);
                }

                commandList.AddRange(createLoopWithFeature(feature));
            }
            else
            {
                commandList.Add(feature);
            }

            feature.Created = true;
        }

        /// <summary>
        /// Marks routine features as created when a feature with the same exact, case-sensitive ID
        /// is in the given list.
        /// </summary>
        public static void SetCreatedFlag(List<Feature> createdFeatures, ref MeasureRoutine measureRoutine)
        {
            foreach (var feat in measureRoutine.Features)
            {
                var found = createdFeatures.Find(f => f.ID == feat.ID);
                if (found != null)
                {
                    feat.Created = true;
                }
            }
        }

        /// <summary>
        /// Creates a constructed origin point feature whose vector is the unit vector of the given
        /// axis. None gives null.
        /// </summary>
        public static CalypsoConverter.Models.Features.Feature CreateOriginFeatureInCoordinate(string featureID, CalypsoConverter.Models.FeatureType featType, CalypsoAxisType axis, CoordinateTypeEnum coordType)
        {
            if (axis == CalypsoAxisType.None)
            {
                return null;
            }

            // An axis missing from the map falls back to +Z.
            Vector vZ = Util.calypsoAxisTypeVectorMap.ContainsKey(axis) ? Util.calypsoAxisTypeVectorMap[axis] : new Vector(0, 0, 1);

            return new Feature
            {
                ID = featureID,
                FeatureType = featType,
                Template = new Models.Features.Template { CreationMethod = CreationMethod.Constructed },
                strategy = new Strategy { type = StrategyType.Orig },
                Geo = new Models.Features.Geo { CoordinateType = coordType, vz = vZ }
            };
        }

        /// <summary>
        /// Expands each special rotation of a system. A rotate-to-origin-line transform gets an
        /// optional planar-rotation helper step, an assignment computing the angle, and the system
        /// itself with that transform rewritten to a plain angle rotation; a rotate-to-distance
        /// transform is expanded by createCommandsForRotateToDistanceCSys. Other transform types
        /// add nothing here, and a null list gives an empty result.
        /// </summary>
        private static List<IPcdCommandGenerator> handleSpecialRotationAlignments(CoordinateSystem baseCoSys, MeasureRoutine measureRoutine)
        {
            var pcdCmdList = new List<IPcdCommandGenerator>();
            if (baseCoSys.Transformations == null)
            {
                return pcdCmdList;
            }

            foreach (var trans in baseCoSys.Transformations)
            {
                if (trans.Type == TransformationType.RotateToOriginLine)
                {
                    if (baseCoSys.planar_rotation_feature != null)
                    {
                        var lastFeat = measureRoutine.Features.LastOrDefault(f => f != null && f.ID.ToUpper() == baseCoSys.planar_rotation_feature.ToUpper());
                        if (lastFeat != null)
                        {
                            if (lastFeat.is2DFeatue())
                            {
                                pcdCmdList.AddRange(createAuxiliaryCommandsForPlanarRotationCSys(lastFeat, baseCoSys));
                            }
                        }
                    }

                    // The assignment is inserted before the system's command so the variable holds
                    // the angle when the alignment is evaluated.
                    var assign = new Assign
                    {
                        DestVar = Util.getVarName(),
                        Expression = trans.getRotateOffsetExpression(),
                        InsertBefore = baseCoSys.ID
                    };

                    pcdCmdList.Add(assign);

                    // The transform is changed in place on baseCoSys, so later use of the same
                    // system sees a plain angle rotation.
                    trans.Type = TransformationType.RotateAangle;
                    trans.RotationAngleExpr = assign.DestVar;
                    pcdCmdList.Add(baseCoSys);
                    activeAln = baseCoSys.ID;
                }
                else if (trans.Type == TransformationType.RotateToDistance)
                {
                    // The expansion emits its own renamed copies of the system, so baseCoSys is
                    // not added here.
                    pcdCmdList.AddRange(createCommandsForRotateToDistanceCSys(baseCoSys, trans, measureRoutine));
                }
            }

            return pcdCmdList;
        }

        /// <summary>
        /// Splits a planar rotation about a 2D feature into two steps. Example: system A1 rotating
        /// to CIR1 produces A1_Step1 (same reference, origins only) and a point PNT_A1_Step1 on the
        /// spatial axis; A1 is then rewritten to rotate using PNT_A1_Step1 and CIR1 relative to
        /// A1_Step1, and the caller adds it after these commands.
        /// </summary>
        private static List<IPcdCommandGenerator> createAuxiliaryCommandsForPlanarRotationCSys(Feature planarFeat, CoordinateSystem sys)
        {
            var pcdCmdList = new List<IPcdCommandGenerator>();
            var alignAtZAxis = new CoordinateSystem
            {
                ID = sys.ID + "_Step1",
                refsys = sys.refsys,
                x_origin_feature = sys.x_origin_feature,
                y_origin_feature = sys.y_origin_feature,
                z_origin_feature = sys.z_origin_feature
            };

            CalypsoAxisType spatialAxis = sys.spatial_axis == CalypsoAxisType.None ? CalypsoAxisType.PlusZ : sys.spatial_axis;
            var origPnt = CreateOriginFeatureInCoordinate("PNT_" + alignAtZAxis.ID, FeatureType.Point, spatialAxis, planarFeat.Geo.CoordinateType);

            pcdCmdList.Add(alignAtZAxis);
            pcdCmdList.Add(origPnt);
            sys.planar_rotation_features = new List<string> { origPnt.ID, sys.planar_rotation_feature };
            sys.planar_rotation_feature = string.Empty;
            sys.refsys = alignAtZAxis.ID;

            return pcdCmdList;
        }

        /// <summary>
        /// Wraps all feature commands in a Features group. A null routine gives an empty list.
        /// </summary>
        public static List<IPcdCommandGenerator> CreateFeatures(ref MeasureRoutine measureRoutine)
        {
            var commandList = new List<IPcdCommandGenerator>();
            if (measureRoutine == null)
            {
                return commandList;
            }

            GroupStart groupStart = new GroupStart
            {
                ID = "Features",
                ShowDetails = true
            };

            commandList.Add(groupStart);
            // The PC-DMIS registry flag chooses the order: feature order follows
            // measureRoutine.Features, characteristic order follows the dimensions.
            if (pcdApp.GetRegistryBool("Option", "CalypsoConverterInFeatureOrder", true))
            {
                addFeaturesInFeatureOrder(ref measureRoutine, ref commandList);
            }
            else
            {
                addFeaturesInCharacteristicOrder(ref measureRoutine, ref commandList);
            }

            var commandEnd = new GroupEnd();
            commandList.Add(commandEnd);
            return commandList;
        }

        /// <summary>
        /// Creates a constructed generic feature with user-defined theoretical values and a vector
        /// copied component by component.
        /// </summary>
        public static CalypsoConverter.Models.Features.Feature CreateGenericFeature(string id, FeatureType type, Vector v)
        {
            return new Feature
            {
                ID = id,
                FeatureType = type,
                Template = new Models.Features.Template { CreationMethod = CreationMethod.Constructed },
                strategy = new Strategy { type = StrategyType.Generic, UserDefinedTheos = true },
                Geo = new Models.Features.Geo { vz = new Vector() { I = v.I, J = v.J, K = v.K } }
            };
        }

        /// <summary>
        /// Creates a constructed cast feature that takes its geometry from refFeat, with an empty
        /// recall list.
        /// </summary>
        public static CalypsoConverter.Models.Features.Feature CreateCastFeature(string id, FeatureType type, Feature refFeat)
        {
            return new Feature
            {
                ID = id,
                FeatureType = type,
                Template = new Models.Features.Template { CreationMethod = CreationMethod.Constructed },
                strategy = new Strategy { type = StrategyType.CAST, recalls = new Recalls { recalls = new List<string>() } },
                Geo = new Models.Features.Geo(),
                ReferenceFeatures = new List<Feature> { refFeat }
            };
        }

        /// <summary>
        /// Maps an axis to the index of its normal plane in the datum plane list built by
        /// createDatumPlanesForPrimaryAln: Z to 0 (XY), X to 1 (YZ), Y to 2 (ZX); any other axis
        /// gives -1.
        /// </summary>
        public static int GetFirstPlaneFromAxisType(CalypsoAxisType axis)
        {
            // If we can't match the axis, return -1
            switch (axis)
            {
                case CalypsoAxisType.PlusZ:
                case CalypsoAxisType.MinusZ: return 0;
                case CalypsoAxisType.PlusX:
                case CalypsoAxisType.MinusX: return 1;
                case CalypsoAxisType.PlusY:
                case CalypsoAxisType.MinusY: return 2;
                default: return -1;
            }
        }

        /// <summary>
        /// Picks the plane whose normal is closest to the feature's vz by largest absolute
        /// component, using the same indices as GetFirstPlaneFromAxisType. Example: vz (0.2, 0.1,
        /// 0.97) has K largest and gives 0, the XY plane; ties favour I, then J. A null feature
        /// gives -1.
        /// </summary>
        public static int FindFirstPlane(Feature referenceFeature1)
        {
            if (referenceFeature1 == null)
            {
                return -1;
            }

            var v = referenceFeature1.Geo.vz;
            double absI = Math.Abs(v.I);
            double absJ = Math.Abs(v.J);
            double absK = Math.Abs(v.K);

            if (absI >= absJ && absI >= absK)
            {
                return 1;
            }

            if (absJ >= absK && absJ >= absK)
            {
                return 2;
            }

            if (absK >= absI && absK >= absJ)
            {
                return 0;
            }

            return -1;
        }

        /// <summary>
        /// Returns the alignment a dimension must be evaluated in: the one it builds from its
        /// datums if it needs one, for legacy dimensions the primary datum's alignment or CsysMe,
        /// otherwise an empty string meaning no change.
        /// </summary>
        private static string getRequiredAlignment(Dimension dimension, MeasureRoutine measureRoutine)
        {
            if (dimension.needsNewAlnCreatedWithDatums())
            {
                return dimension.getAlignmentIdCreatedWithDatums();
            }

            if (dimension.isLegacy())
            {
                // if primary datum alignment is defined, use it
                if (!string.IsNullOrEmpty(dimension.PrimaryDatum.AlignmentId))
                {
                    return dimension.PrimaryDatum.AlignmentId;
                }

                return dimension.CsysMe;
            }

            return string.Empty;
        }

        /// <summary>
        /// An alignment counts as created if the dimension pass has already queued it or the
        /// routine marks it created; an unknown ID is not created.
        /// </summary>
        private static bool alignmentIsCreated(string alnId, MeasureRoutine measureRoutine)
        {
            var found = dimensionCmdList.Find(cmd => cmd is CoordinateSystem && string.Compare(((CoordinateSystem)cmd).ID, alnId, true) == 0);
            if (found != null)
            {
                return true;
            }

            var foundCsys = measureRoutine.CoordinateSystems.Find(cs => string.Compare(cs.ID, alnId, true) == 0);
            if (foundCsys != null)
            {
                return foundCsys.Created;
            }

            return false;
        }

        /// <summary>
        /// Builds an alignment for a dimension, either from its datums or from the routine's system
        /// of that ID, and makes it active. If neither yields anything, no command is emitted and
        /// activeAln is left as it was.
        /// </summary>
        private static List<IPcdCommandGenerator> createAlignment(string alnId, Dimension dimension, MeasureRoutine measureRoutine)
        {
            List<IPcdCommandGenerator> commands = new List<IPcdCommandGenerator>();
            if (dimension.needsNewAlnCreatedWithDatums())
            {
                var dimAln = dimension.createAlignmentWithDatums(alnId);
                if (dimAln != null)
                {
                    commands.Add(dimension.createAlignmentWithDatums(alnId));
                    activeAln = alnId;
                }
            }
            else
            {
                // This lookup compares IDs case-sensitively, unlike alignmentIsCreated.
                var aln = measureRoutine.CoordinateSystems.Find(cs => string.Compare(cs.ID, alnId) == 0);
                if (aln != null)
                {
                    commands.AddRange(createAlignment(aln, measureRoutine));
                    activeAln = alnId;
                }
            }

            return commands;
        }

        /// <summary>
        /// Returns a recall when the required alignment exists, or the commands that build it when
        /// it does not, and nothing when it is already active or none is required.
        /// </summary>
        private static List<IPcdCommandGenerator> prepareAlignment(Dimension dimension, MeasureRoutine measureRoutine)
        {
            var commands = new List<IPcdCommandGenerator>();
            var alnId = getRequiredAlignment(dimension, measureRoutine);

            if (!string.IsNullOrEmpty(alnId) && alnId != activeAln)
            {
                if (alignmentIsCreated(alnId, measureRoutine))
                {
                    if (alnId != activeAln)
                    {
                        activeAln = alnId;
                        commands.Add(new RecallAlignment()
                        {
                            Type = AlignmentTypeEnum.Internal,
                            RefId = alnId
                        });
                    }
                }
                else
                {
                    commands.AddRange(createAlignment(alnId, dimension, measureRoutine));
                }
            }

            return commands;
        }

        /// <summary>
        /// Builds the dimension pass inside a Dimensions group. For each dimension not skipped: its
        /// alignment, its dependencies, datum setup for non-legacy dimensions, loop copies for
        /// pattern dimensions, then the dimension unless it is replaced by those copies. Datum
        /// definitions land in the list when a datum is first used, so they come before the
        /// dimension that needs them.
        /// </summary>
        public static List<IPcdCommandGenerator> CreateDimensions(MeasureRoutine measureRoutine)
        {
            // The returned list is the static dimensionCmdList itself, so a later call clears and
            // refills the same instance a caller may still hold.
            dimensionCmdList.Clear();

            if (measureRoutine == null || measureRoutine.Dimensions == null)
            {
                return dimensionCmdList;
            }

            // Add Groupstart to beginning of commands.
            GroupStart groupStart = new GroupStart
            {
                ID = "Dimensions",
                ShowDetails = true,
            };

            dimensionCmdList.Add(groupStart);
            DatumDic.Clear();
            var dimensions = measureRoutine.Dimensions;
            string id = string.Empty;

            foreach (var dimension in dimensions)
            {
                try
                {
                    if (dimension.needsToBeSkipped())
                    {
                        continue;
                    }

                    dimensionCmdList.AddRange(prepareAlignment(dimension, measureRoutine));

                    if (dimension.needCreateDimensionDependencies())
                    {
                        dimensionCmdList.AddRange(dimension.createDimensionDependencies(measureRoutine));
                    }

                    if (!dimension.isLegacy())
                    {
                        setDatumsForDimension(dimension, measureRoutine);
                    }

                    // for Features in loops
                    // Need to redefine the dimension here for loop features
                    if (dimension.DimLoop != null)
                    {
                        dimensionCmdList.AddRange(createLoopDimensions(dimension, measureRoutine));
                    }

                    // Dimensions that must be replaced are represented only by the commands added
                    // above.
                    if (!dimension.hasToBeReplaced())
                    {
                        dimensionCmdList.Add(dimension);
                    }
                }
                catch (Exception exception)
                {
                    // A failing dimension is logged and the rest are still processed; commands it
                    // queued before failing stay in the list.
                    string warningMsg = id + ": " + exception.Message;
                    CalypsoConverterImportPlanService.Logger.WriteLog($"[CreateDimensions] {warningMsg}", LogType.Error);
                    continue;
                }
            }

            // Insert groupend here to end dimension grouping and allow statistics to be sepparated from feature group.
            GroupEnd groupEnd = new GroupEnd();
            dimensionCmdList.Add(groupEnd);
            return dimensionCmdList;
        }

        /// <summary>
        /// Writes a copy of a pattern dimension inside loops matching its feature's pattern, with
        /// the reference indexed by the loop variables. Example: feature CIR1 with one loop
        /// variable V gives CIR1[V]; with an inner loop W it gives CIR1[W,V]. A missing loop or
        /// pattern gives an empty list.
        /// </summary>
        private static List<IPcdCommandGenerator> createLoopDimensions(Dimension dimension, MeasureRoutine measureRoutine)
        {
            var pcdCmds = new List<IPcdCommandGenerator>();
            if (dimension.DimLoop == null)
            {
                return pcdCmds;
            }

            var feaInDim = dimension.RefFeature1;
            if (feaInDim == null || feaInDim.strategy.Pattern == null)
            {
                return pcdCmds;
            }

            var id = feaInDim.ID;
            var newDim = dimension.Copy();
            var pattern = feaInDim.strategy.Pattern;
            string loopVar;

            if (pattern.PatternType == PatternType.Rotation)
            {
                loopVar = Util.getVarName();
                pcdCmds.Add(createStartLoop(loopVar, pattern.Count, pattern.RotationAngle, pattern.ExcludeIndexes));
            }
            else
            {
                loopVar = Util.getVarName();
                pcdCmds.Add(createStartLoop(loopVar, pattern.OuterLoop, false, pattern.ExcludeIndexes));
            }

            if (feaInDim.strategy.Pattern.InnerLoop != null)
            {
                var innerLoopVar = Util.getVarName();
                var startLoopCmd = createStartLoop(innerLoopVar, pattern.InnerLoop, false);
                pcdCmds.Add(startLoopCmd);

                newDim.RefFeature1Id = id + "[" + innerLoopVar + "," + loopVar + "]";
            }
            else
            {
                newDim.RefFeature1Id = id + "[" + loopVar + "]";
            }

            // The copy's value is reset and its nominal is taken from its expression, since each
            // loop pass has its own nominal.
            newDim.value = 0;
            newDim.updateNominalWithExpression();
            pcdCmds.Add(newDim);

            if (feaInDim.strategy.Pattern.InnerLoop != null)
            {
                pcdCmds.Add(new EndLoop());
            }

            pcdCmds.Add(new EndLoop());
            return pcdCmds;
        }

        /// <summary>
        /// Returns the three datum plane IDs a dimension should use with its primary datum's
        /// alignment, primary first. If the alignment has no three plane features yet, it is made
        /// active and theory-only XY, YZ and ZX planes named after it are queued and stored on it,
        /// so later dimensions reuse them.
        /// </summary>
        private static List<string> createDatumPlanesForPrimaryAln(Dimension dim, MeasureRoutine measureRoutine)
        {
            var ids = new List<string>();
            if (dim.PrimaryDatum.Alignment == null)
            {
                return ids;
            }

            var alignment = dim.PrimaryDatum.Alignment;
            if (alignment.PlaneDatumFeatures == null || alignment.PlaneDatumFeatures.Count != 3)
            {
                if (dim.PrimaryDatum.AlignmentId != activeAln)
                {
                    if (alignment.Created)
                    {
                        dimensionCmdList.Add(new RecallAlignment()
                        {
                            Type = AlignmentTypeEnum.Internal,
                            RefId = dim.PrimaryDatum.AlignmentId
                        });
                    }
                    else
                    {
                        dimensionCmdList.AddRange(createAlignment(alignment, measureRoutine));
                        alignment.Created = true;
                    }

                    activeAln = dim.PrimaryDatum.AlignmentId;
                }

                // Plane order fixes the indices used below: 0 is XY, 1 is YZ, 2 is ZX.
                alignment.PlaneDatumFeatures = new List<Feature>
                {
                    CreateGenericFeature(dim.PrimaryDatum.AlignmentId + "_XYPlane", FeatureType.Plane, new Vector { I = 0, J = 0, K = 1 }),
                    CreateGenericFeature(dim.PrimaryDatum.AlignmentId + "_YZPlane", FeatureType.Plane, new Vector { I = 1, J = 0, K = 0 }),
                    CreateGenericFeature(dim.PrimaryDatum.AlignmentId + "_ZXPlane", FeatureType.Plane, new Vector { I = 0, J = 1, K = 0 }),
                };

                dimensionCmdList.AddRange(alignment.PlaneDatumFeatures);
            }

            var referencePlanes = alignment.PlaneDatumFeatures;
            var firstPlaneIndex = -1; // Note: -1 here means invalid, 0 means XY plane as first datum
            // Profile dimensions start from the plane normal to the alignment's spatial axis,
            // defaulting to PlusZ.
            if (dim.DimensionType == Models.Dimensions.DimensionType.ProfileLine || dim.DimensionType == Models.Dimensions.DimensionType.ProfileSurface)
            {
                var actualAxis = alignment.spatial_axis == CalypsoAxisType.None ? CalypsoAxisType.PlusZ : alignment.spatial_axis;
                firstPlaneIndex = GetFirstPlaneFromAxisType(actualAxis);
            }
            else if (dim.ToleranceZoneShape == ToleranceZoneShape.Diametric)
            {
                // A diametric zone with more than two planes is resolved from the feature's
                // vector, otherwise from the named planes.
                if (dim.ToleranceZonePlane.Count > 2)
                {
                    firstPlaneIndex = FindFirstPlane(dim.RefFeature1);
                }
                else
                {
                    string tolZonePlane = string.Empty;
                    foreach (var aType in dim.ToleranceZonePlane)
                    {
                        tolZonePlane += aType.ToString();
                    }

                    // The zone plane names are joined and matched against the plane IDs, so when
                    // they form XY, YZ or ZX the plane with that suffix is chosen, ignoring case.
                    firstPlaneIndex = referencePlanes.FindIndex(p => p.ID.ToUpper().Contains(tolZonePlane.ToUpper()));
                }
            }
            else if (dim.ToleranceZoneShape == ToleranceZoneShape.Planar || dim.ToleranceZoneShape == ToleranceZoneShape.Spherical)
            {
                firstPlaneIndex = FindFirstPlane(dim.RefFeature1);
            }

            // The other two follow cyclically: a first index of 1 gives YZ, ZX, XY. An index of -1
            // gives no IDs, and the caller keeps the existing datum IDs.
            if (firstPlaneIndex >= 0)
            {
                ids.Add(referencePlanes[firstPlaneIndex].ID);
                ids.Add(referencePlanes[(firstPlaneIndex + 1) % 3].ID);
                ids.Add(referencePlanes[(firstPlaneIndex + 2) % 3].ID);
            }

            return ids;
        }

        /// <summary>
        /// Turns the dimension's datum feature IDs, and any composite tolerance datums, into datum
        /// letters through getDatum. A primary datum alignment first supplies the three feature IDs
        /// when createDatumPlanesForPrimaryAln returns all three.
        /// </summary>
        private static void setDatumsForDimension(Dimension dimension, MeasureRoutine measureRoutine)
        {
            if (!string.IsNullOrEmpty(dimension.PrimaryDatum.AlignmentId))
            {
                var ids = createDatumPlanesForPrimaryAln(dimension, measureRoutine);
                if (ids.Count == 3)
                {
                    dimension.PrimaryDatum.ID = ids[0];
                    dimension.SecondaryDatum.ID = ids[1];
                    dimension.TertiaryDatum.ID = ids[2];
                }
            }

            if (!string.IsNullOrEmpty(dimension.PrimaryDatum.ID))
            {
                dimension.PrimaryDatum.ID = getDatum(dimension.PrimaryDatum.ID);
            }

            if (!string.IsNullOrEmpty(dimension.SecondaryDatum.ID))
            {
                dimension.SecondaryDatum.ID = getDatum(dimension.SecondaryDatum.ID);
            }

            if (!string.IsNullOrEmpty(dimension.TertiaryDatum.ID))
            {
                dimension.TertiaryDatum.ID = getDatum(dimension.TertiaryDatum.ID);
            }

            // Empty composite datum entries are left empty.
            if (dimension.CompositeTolerances != null)
            {
                foreach (CompositeTolerance alocator in dimension.CompositeTolerances)
                {
                    for (int index = 0; index < alocator.Datums.Count; index++)
                    {
                        if (!string.IsNullOrEmpty(alocator.Datums[index]))
                        {
                            alocator.Datums[index] = getDatum(alocator.Datums[index]);
                        }
                    }
                }
            }
        }

        /// <summary>
        /// Returns the ASCII code of the first character; here it is only called with single
        /// uppercase letters.
        /// </summary>
        private static int getAsciiCode(string str)
        {
            return System.Text.Encoding.ASCII.GetBytes(str)[0];
        }

        /// <summary>
        /// Turns an ASCII code into a one-character string.
        /// </summary>
        private static string getChar(int asciiCode)
        {
            byte[] byteArr = new byte[1];
            byteArr[0] = (byte)asciiCode;
            string asciiChar = System.Text.Encoding.ASCII.GetString(byteArr);
            return Convert.ToString(asciiChar);
        }

        /// <summary>
        /// Returns the datum letter for a feature, creating one on first use. Letters follow the
        /// count of DatumDic: the first feature gets A, the second B. A count landing on I, O or Q
        /// adds a placeholder entry and uses the next letter, so the ninth feature gets J and the
        /// tenth K. From a count of 26 two letters are used, first from count divided by 26 and
        /// second from the remainder: 26 gives AA, 27 gives AB, without skipping.
        /// </summary>
        private static string getDatum(string refFeatureID)
        {
            if (DatumDic.ContainsKey(refFeatureID.ToUpper()))
            {
                return DatumDic[refFeatureID.ToUpper()];
            }

            int totalChar = 26;
            int offset = DatumDic.Count / totalChar;
            int currentChar = DatumDic.Count % totalChar;
            int baseCode = getAsciiCode("A");
            string datum = string.Empty;

            // Single letters are used while fewer than 26 entries exist.
            if (offset < 1)
            {
                int validCode = baseCode + currentChar;
                if (validCode == getAsciiCode("I") || validCode == getAsciiCode("O") || validCode == getAsciiCode("Q"))
                {
                    DatumDic.Add("PlaceHolder-" + validCode, "");
                    validCode++;
                }

                datum = getChar(validCode);
            }
            else
            {
                datum = getChar(baseCode + (offset - 1)) + getChar(baseCode + currentChar);
            }

            // The Datum command is queued at first use, so it precedes the dimension being
            // prepared.
            dimensionCmdList.Add(new Datum()
            {
                DatumName = datum,
                ReferenceFeature = refFeatureID
            });

            // Keyed by the upper-cased ID so a later reference in another letter case reuses the
            // same letter.
            DatumDic.Add(refFeatureID.ToUpper(), datum);
            return datum;
        }

        /// <summary>
        /// Creates a constructed line recalled from two features by ID; recallsUseLoopId marks the
        /// IDs as expressions, for loop-indexed references.
        /// </summary>
        public static Feature CreateConstructedLine(string lineId, string refId1, string refId2, CoordinateTypeEnum coordType, string recallCsy, bool recallsUseLoopId = false)
        {
            return new Feature
            {
                ID = lineId,
                FeatureType = FeatureType.Line,
                Template = new Models.Features.Template() { CreationMethod = CreationMethod.Constructed },
                strategy = new Strategy()
                {
                    UserDefinedTheos = false,
                    type = StrategyType.Recall,
                    recalls = new Recalls()
                    {
                        recalls = new List<string>() { refId1, refId2 }
                    },
                    RecallsUseExpression = recallsUseLoopId
                },
                Geo = new Models.Features.Geo()
                {
                    CoordinateType = coordType,
                    RecallCsy = recallCsy
                }
            };
        }

        /// <summary>
        /// Creates a constructed line from two feature objects, leaving the construction type at
        /// the strategy's default.
        /// </summary>
        public static Feature CreateConstructedLine(string lineId, Feature ref1, Feature ref2, CoordinateTypeEnum coordType, string recallCsy)
        {
            return new Feature
            {
                ID = lineId,
                FeatureType = FeatureType.Line,
                Template = new Models.Features.Template { CreationMethod = CreationMethod.Constructed },
                strategy = new Strategy { UserDefinedTheos = false },
                ReferenceFeatures = new List<Feature> { ref1, ref2 },
                Geo = new Models.Features.Geo { CoordinateType = coordType, RecallCsy = recallCsy }
            };
        }

        /// <summary>
        /// Finds a feature by ID, case-insensitively, first among those queued in the dimension
        /// pass and then in the routine; returns null if neither has it.
        /// </summary>
        public static Feature GetFeature(string featId, MeasureRoutine measureRoutine)
        {
            var foundCmd = dimensionCmdList.Find(cmd => cmd is Feature && string.Compare(((Feature)cmd).ID, featId, true) == 0);
            if (foundCmd != null)
            {
                return (Feature)foundCmd;
            }

            var foundFeat = measureRoutine.Features.Find(cs => string.Compare(cs.ID, featId, true) == 0);
            if (foundFeat != null)
            {
                return foundFeat;
            }

            return null;
        }
    }
}
