/*
 * Converts a MetIL routine into an ordered list of PC-DMIS dispatcher elements. DoProcess first
 * turns operator-level trace log entries into comments. It then walks the instructions in order,
 * inserting MANUAL/DCC mode switches, tracking the active probe across tool changes, and handing
 * each instruction kind to a Do* helper that builds elements through the static dispatchers. Each
 * element made from an instruction is stamped with that instruction's reference as CruiserId,
 * which adjustElementOrders later uses to move each alignment after the last element it
 * references. Elements with an input transform are also indexed by it in InputCalculculationMap,
 * which areThereDependencies and RemoveCommandFromDependencies query afterwards and Reset clears.
 */
using CommonResources;
using BelleZa.SdcSchema.lanrefen.metr.analysis.v1_0_0;
using BelleZa.SdcSchema.lanrefen.metr.metil.instructions.v1_0_0;
using BelleZa.SdcSchema.lanrefen.metr.metil.v1_0_0;
using Oreo.Schema.V1012.Extensions.MetIL;
using PcDmisDispatcher.Comments;
using PcDmisDispatcher.Enum;
using PcDmisDispatcher.Error;
using PcDmisDispatcher.Extensions;
using PcDmisDispatcher.Features;
using PcDmisDispatcher.Processors.Helpers;
using PcDmisDispatcher.Scans;
using System.Collections.Generic;
using System.Linq;

namespace PcDmisDispatcher.Processors
{
    public class MetilProcessor
    {
        /// <summary>
        /// Groups elements by their InputCalculation string, so each set holds the elements indexed
        /// so far that read the same input transform. It is created lazily on the first add and
        /// stays null until some element is indexed. DoProcess never clears it; only Reset does, so
        /// repeated runs accumulate entries.
        /// </summary>
        public Dictionary<string, HashSet<Element>> InputCalculculationMap;
        private SdcMetILRoutineEx metil;
        public SdcMetILRoutineEx Metil { get => metil; set => metil = value; }
        /// <summary>
        /// Read by DoScanPoints to derive a scan's method type from its bucket; it is only set by
        /// the three-argument constructor.
        /// </summary>
        public SdcAnalysisDocument AnalysisDocument { get; private set; }

        /// <summary>
        /// Output of DoProcess. The same list instance is returned and is cleared at the start of
        /// each run, so a caller holding a previous result sees it emptied and refilled on the next
        /// call.
        /// </summary>
        private List<Element> elementsToAdd = new();
        /// <summary>
        /// Pairs each alignment added during the run with the ids of the measure points it was
        /// built from; adjustElementOrders uses these ids to relocate the alignment.
        /// </summary>
        private List<System.Tuple<Element, List<string>>> alignmentRefsTuples = new();

        #region Constructor
        /// <summary>
        /// Leaves the dispatcher unset, so DoProcess returns null until MainDispatcher is assigned;
        /// Metil must also be set before processing.
        /// </summary>
        public MetilProcessor()
        {
            this.elementsToAdd.Clear();
            this.alignmentRefsTuples.Clear();
        }

        public MetilProcessor(SdcMetILRoutineEx documment, SdcAnalysisDocument analysisDoc, MainDispatcher theMainDispatcher)
        {
            this.Metil = documment;
            this.AnalysisDocument = analysisDoc;
            this.mainDispatcher = theMainDispatcher;
            this.elementsToAdd.Clear();
            this.alignmentRefsTuples.Clear();
        }

        /// <summary>
        /// Supplies the probe list, probe initialization, trace logging and the current input
        /// calculation. DoProcess returns null without logging anything when it is missing.
        /// </summary>
        private MainDispatcher mainDispatcher;


        /// <summary>
        /// Write-only, so a processor created with the parameterless constructor can receive its
        /// dispatcher afterwards.
        /// </summary>
        public MainDispatcher MainDispatcher
        {
            set { this.mainDispatcher = value; }
        }
        #endregion

        #region functions
        /// <summary>
        /// Indexes an element under its InputCalculation; elements with a null or empty value are
        /// not recorded. Because each value is a HashSet, adding the same element twice leaves a
        /// single entry.
        /// </summary>
        private void AddInputCalculculationToMap(Features.Element elem)
        {

            if (this.InputCalculculationMap == null)
            {
                this.InputCalculculationMap = new Dictionary<string, HashSet<Element>>();
            }

            string key = elem.InputCalculation;
            if (!string.IsNullOrEmpty(key))
            {
                if (!this.InputCalculculationMap.TryGetValue(key, out HashSet<Element> set))
                {
                    set = new HashSet<Element>();
                    this.InputCalculculationMap.Add(key, set);
                }

                set.Add(elem);
            }
        }

        /// <summary>
        /// Only SdcManualMeasurePoint counts as manual; every other instruction kind, including
        /// ignored ones, is treated as DCC by the mode tracking in DoProcess.
        /// </summary>
        private bool isManualElement(ISdcMetILInstruction instruction)
        {
            return instruction is SdcManualMeasurePoint;
        }

        /// <summary>
        /// This function goes through the routines and parse instructions in them to generate the features, alignment, actual probe and comment (depending on the routine level )
        /// </summary>
        /// <returns></returns>
        public List<Element> DoProcess()
        {
            // Set on each tool change whose assembly is in the probe list, and passed to tip and
            // scan creation; before the first such change it is null.
            ActiveProbe currentProbe;

            // Checked before Metil, so with no dispatcher there is nowhere to log and null is
            // returned silently.
            if (this.mainDispatcher == null)
            {
                return null;
            }
            if (this.metil == null)
            {
                this.mainDispatcher.TraceLogger.AddTrace(ErrorCodesEnum.MetilDocumentNullError);
                return null;
            }

            // Clearing here makes each call start from an empty result and an empty alignment
            // list.
            this.elementsToAdd.Clear();
            this.alignmentRefsTuples.Clear();

            // Keep track of changes tools change and add the relevant mode
            // Manuals mode is activated as soon as one manual element is encountered until a dcc element shows up
            bool dccModeActive = true;

            // Reset before any alignment is created, so AlignmentsDispatcher's counter starts
            // afresh for every routine.
            AlignmentsDispatcher.ResetCounter();

            try
            {
                // Comment
                foreach (ISdcMetILTrace cTrace in this.metil.TraceLog)
                {
                    // All trace comments are added before any instruction element, so they appear
                    // at the top of the output regardless of where they were logged.
                    Element comment = this.DoComment(cTrace);
                    if (comment != null)
                    {
                        this.elementsToAdd.Add(comment);
                    }
                }

                // Go through instructions
                currentProbe = null;

                // Mode tracking runs before the type dispatch for each instruction. Example:
                // point, manual point, manual point, home gives a MANUAL mode element before the
                // first manual point. It then gives an operator warning comment and a DCC mode
                // element before the home instruction, even though home itself produces nothing.
                foreach (ISdcMetILInstruction instruction in this.metil.Instructions)
                {
                    // Mode Manuals and Dcc
                    if (dccModeActive && isManualElement(instruction))
                    {
                        // In Dcc mode and we encountered Manual, switch to Manual mode
                        Element elementModeMan = ModeDispatcher.CreateMode("MANUAL");
                        this.elementsToAdd.Add(elementModeMan);
                        dccModeActive = false;
                    }
                    else if (!dccModeActive && !isManualElement(instruction))
                    {
                        // In manual mode and we encountered Dcc, switch to Dcc mode
                        Comment warningComment = new Comment("", CommentTypesEnum.PCD_COMMENT_OPER, LanguageManager.Instance["SwitchingToDCCModeWarningComment"]);
                        this.elementsToAdd.Add(warningComment);

                        // Switch mode before adding new element
                        Element elementModeDccAtManualEnd = ModeDispatcher.CreateMode("DCC");
                        this.elementsToAdd.Add(elementModeDccAtManualEnd);
                        dccModeActive = true;
                    }

                    // Alignment
                    if (instruction is ISdcCalculate)
                    {
                        // DoAlignment returns the alignment together with the point ids it
                        // references. Both are kept so the alignment can be repositioned once all
                        // instructions are processed.
                        var SubElements = this.DoAlignment(instruction);
                        if (SubElements != null && SubElements.Item1 != null)
                        {
                            // When CreateAlignment returns nothing, the tuple still comes back
                            // with a null Item1, and it is skipped.
                            SubElements.Item1.CruiserId = ((ISdcCalculate)instruction).MetILInstructionRef.AsString;
                            this.elementsToAdd.Add(SubElements.Item1);
                            this.alignmentRefsTuples.Add(SubElements);
                        }
                    }
                    // Change Fixture
                    //for now fixture not important for Pcdmis, just skip in loop
                    else if (instruction is SdcChangeFixture changeFixture)
                    {

                    }
                    // Change Tool
                    else if (instruction is SdcChangeTool changeTool)
                    {
                        // A tool assembly missing from the probe list is skipped with no element,
                        // and currentProbe keeps its previous value. When the assembly is present,
                        // currentProbe is replaced even if DoChangeProbe yields no element.
                        if (this.mainDispatcher != null)
                        {
                            if (this.mainDispatcher.ProbeList.ContainsKeyString(changeTool.ToolAssembly.AsString))
                            {
                                string filePath = this.mainDispatcher.ProbeList.GetValueFromKey(changeTool.ToolAssembly.AsString);
                                currentProbe = ProbesAndTipsDispatcher.InitProbe(changeTool.MetILInstructionRef.AsString, filePath);
                                Element elementChangeProbe = this.DoChangeProbe(changeTool);
                                if (elementChangeProbe != null)
                                {
                                    elementChangeProbe.CruiserId = changeTool.MetILInstructionRef.AsString;
                                    this.elementsToAdd.Add(elementChangeProbe);
                                }
                            }
                        }
                    }
                    else if (instruction is SdcGenericCommand || instruction is SdcHome || instruction is SdcManualPosition)
                    {
                        // ignore this command 
                    }
                    else if (instruction is SdcMeasurePoint || instruction is SdcManualMeasurePoint)
                    {
                        // Both measure point kinds go through tip change and then auto vector
                        // creation, so any tip element precedes the point in the output.
                        // DoTipChange only builds tips for SdcMeasurePoint, so a manual point
                        // yields an empty tip list here.
                        List<Element> ElementsTip = this.DoTipChange(instruction, currentProbe);
                        if (ElementsTip != null && ElementsTip.Count > 0)
                        {
                            foreach (Element elem in ElementsTip)
                            {
                                elem.CruiserId = instruction.MetILInstructionRef.AsString;
                            }
                            this.elementsToAdd.AddRange(ElementsTip);
                        }

                        // Only AutoVectorPoint elements receive the instruction's CruiserId; other
                        // elements the dispatcher placed into the list keep whatever id they were
                        // given.
                        List<Element> ElementsVector = this.DoAutoVectorPoint(instruction);
                        if (ElementsVector != null && ElementsVector.Count > 0)
                        {
                            foreach (Element elem in ElementsVector)
                            {
                                if (elem is AutoVectorPoint autoVectorPoint)
                                {
                                    autoVectorPoint.CruiserId = instruction.MetILInstructionRef.AsString;
                                }
                            }
                            this.elementsToAdd.AddRange(ElementsVector);
                        }
                    }
                    else if (instruction is SdcMoveAbsolute moveAbsolute)
                    {
                        //Tip change
                        List<Element> ElementTip = this.DoTipChange(instruction, currentProbe);
                        if (ElementTip != null && ElementTip.Count > 0)
                        {
                            foreach (Element elem in ElementTip)
                            {
                                elem.CruiserId = moveAbsolute.MetILInstructionRef.AsString;
                            }
                            this.elementsToAdd.AddRange(ElementTip);
                        }
                        //Move
                        List<Element> ElementMove = this.DoMoveAbsolute(instruction);
                        // Tip elements are added before the move elements, so the tip precedes the
                        // move point in the output.
                        if (ElementMove != null && ElementMove.Count > 0)
                        {
                            foreach (Element elem in ElementMove)
                            {
                                elem.CruiserId = instruction.MetILInstructionRef.AsString;
                            }
                            this.elementsToAdd.AddRange(ElementMove);
                        }

                    }
                    else if (instruction is SdcMoveCircular)
                    {
                        // ignore this command 
                    }
                    else if (instruction is SdcMoveToSafePosition safePosition)
                    {
                        // DoMoveToSafePosition returns null rather than an empty list when nothing
                        // is created, hence only the null check here.
                        List<Element> ElementMove = this.DoMoveToSafePosition(instruction);
                        if (ElementMove != null)
                        {
                            foreach (Element elem in ElementMove)
                            {
                                elem.CruiserId = safePosition.MetILInstructionRef.AsString;
                            }
                            this.elementsToAdd.AddRange(ElementMove);
                        }
                    }
                    else if (instruction is SdcPrompt
                        || instruction is SdcReset)
                    {
                        // ignore this command 
                    }
                    else if (instruction is SdcScanPoints scanPoints)
                    {
                        // Only BasicScn and DccScan elements are stamped; any other element
                        // returned by the scan dispatcher keeps its own CruiserId.
                        List<Element> ElementsScans = this.DoScanPoints(instruction, currentProbe);
                        if (ElementsScans != null && ElementsScans.Count > 0)
                        {
                            foreach (Element elem in ElementsScans)
                            {
                                if (elem is BasicScn basicScan)
                                {
                                    basicScan.CruiserId = scanPoints.MetILInstructionRef.AsString;
                                }
                                else if (elem is DccScan dccScan)
                                {
                                    dccScan.CruiserId = scanPoints.MetILInstructionRef.AsString;
                                }
                            }
                            this.elementsToAdd.AddRange(ElementsScans);
                        }
                    }
                }

                // If we have alignments, then adjust orders correctly
                if (this.alignmentRefsTuples.Count > 0)
                {
                    // Done only after every instruction, because an alignment's referenced points
                    // must already be in the list for their positions to be found.
                    this.adjustElementOrders();
                }
            }
            catch
            {
                // Any exception stops processing. The error is logged and the elements gathered up
                // to that point are returned, possibly without the alignment reordering, so
                // callers get a partial list rather than null.
                this.mainDispatcher.TraceLogger.AddTrace(ErrorCodesEnum.MetilFromFileImportError);
                return this.elementsToAdd;
            }

            return this.elementsToAdd;
        }

        /// <summary>
        /// We need to adjust the order of the elements for alignments, so that their position is after their alignment targets;
        /// </summary>
        private void adjustElementOrders()
        {

            // Alignments are handled in the order they were added. Each move shifts indexes, so
            // positions are looked up on the current list with FindLastIndex and IndexOf rather
            // than stored.
            foreach (System.Tuple<Element, List<string>> alignmentAndRefsTuple in this.alignmentRefsTuples)
            {
                var currentAlignment = alignmentAndRefsTuple.Item1;

                var currentMaxPosition = -1;

                foreach (var refID in alignmentAndRefsTuple.Item2)
                {
                    // FindLastIndex returns -1 when no element carries the referenced id, so unmatched
                    // references never raise the maximum; if none match, the alignment stays where
                    // it was added.
                    var targetPosition = this.elementsToAdd.FindLastIndex(element => element.CruiserId == refID);

                    if (targetPosition > currentMaxPosition)
                    {
                        currentMaxPosition = targetPosition;
                    }
                }

                // Adjust Alignment position in list
                if (currentMaxPosition > 0)
                {
                    // Removing the alignment shifts later elements left by one, hence the two
                    // insert targets. Example: in [C, A, P1, P2], alignment A at 1 references P2
                    // at 3, so A is removed to give [C, P1, P2] and reinserted at 3, after P2. In
                    // [C, P1, A], A at 2 references P1 at 1, so it is removed and reinserted at 2,
                    // its old place. A maximum of 0 leaves the alignment untouched.
                    int alignmentPosition = this.elementsToAdd.IndexOf(currentAlignment);
                    this.elementsToAdd.Remove(currentAlignment);
                    this.elementsToAdd.Insert(alignmentPosition >= 0 && alignmentPosition < currentMaxPosition ? currentMaxPosition : currentMaxPosition + 1, currentAlignment);
                }
            }
        }

        /// <summary>
        /// Creates the Comment element from the trace document from metil
        /// </summary>
        /// <param name="metilTrace"></param>
        /// <returns>single comment element</returns>
        private Element DoComment(ISdcMetILTrace metilTrace)
        {
            // Operator comments are made only for trace level 0. With a Details entry, its JSON
            // text is parsed into the comment body; otherwise the trace message is used. A Details
            // entry whose value is null yields no comment.
            if (metilTrace == null)
            {
                return null;
            }

            if (metilTrace.TraceLevel != 0)
            {
                //current we only deal with oper
                return null;
            }
            Element result = null;
            if (metilTrace.Data.ContainsKeyString("Details"))
            {
                string data = metilTrace.Data.GetValueFromKey("Details");
                if (data != null)
                {
                    string dataDetails = JsonConverterFromStream.ConverterFromJson.parseTraceLog(data.ToString());
                    result = CommentsDispatcher.CreateComment("", CommentTypesEnum.PCD_COMMENT_OPER, dataDetails, false);
                }
            }
            else
            {
                result = CommentsDispatcher.CreateComment("", CommentTypesEnum.PCD_COMMENT_OPER, metilTrace.Message, false);
            }
            //comment doesn't have cruiserId
            if (result != null)
            {
                result.CruiserId = "";
            }
            return result;
        }

        /// <summary>
        /// create the change probe element
        /// </summary>
        /// <param name="changeTool"></param>
        /// <returns>a probe element containing the new probe</returns>
        private Element DoChangeProbe(ISdcChangeTool changeTool)
        {
            // Looks the assembly up in the probe list again and creates the probe element only
            // when the dispatcher's InitProbe accepts the file path. Otherwise null is returned
            // and DoProcess adds nothing.
            Element result = null;
            if (changeTool == null)
            {
                return null;
            }

            if (this.mainDispatcher.ProbeList.ContainsKeyString(changeTool.ToolAssembly.AsString))
            {
                string filePath = this.mainDispatcher.ProbeList.GetValueFromKey(changeTool.ToolAssembly.AsString);
                if (this.mainDispatcher.InitProbe(filePath))
                {
                    result = ProbesAndTipsDispatcher.CreateProbe(filePath);
                }
            }
            return result;
        }

        /// <summary>
        /// Builds an alignment from the measure point ids found in the instruction's buckets; with
        /// no buckets the reference list stays empty and no alignment is created. A created
        /// alignment takes the first input transform and the output transform and is indexed by its
        /// input. When none is created, the output transform becomes the dispatcher's current input
        /// calculation instead. The tuple is returned even with a null alignment; null comes back
        /// only for non-calculate instructions.
        /// </summary>
        private System.Tuple<Element, List<string>> DoAlignment(ISdcMetILInstruction instruction)
        {
            if (instruction is ISdcCalculate sdcAlignment)
            {
                Element result = null;
                List<string> refList = new List<string>();

                if (sdcAlignment.BucketIds != null)
                {
                    // Get the point ids for that bucket
                    refList = SharedUtilitiesHelper.GetMeasurePointIdsFromBuckets(sdcAlignment.BucketIds.ToList(), this.metil);
                    result = AlignmentsDispatcher.CreateAlignment(instruction, refList);
                }

                if (result != null)
                {
                    if (sdcAlignment.InputMetILTransforms != null && sdcAlignment.InputMetILTransforms.Count > 0)
                    {
                        result.InputCalculation = sdcAlignment.InputMetILTransforms[0].ToString();
                    }
                    result.OutputCalculation = sdcAlignment.OutputMetILTransform.ToString();

                    this.AddInputCalculculationToMap(result);
                }
                else
                {
                    this.mainDispatcher.CurrentInputcalculation = sdcAlignment.OutputMetILTransform.ToString();
                }

                return System.Tuple.Create(result, refList);
            }

            return null;
        }

        /// <summary>
        /// Emits a documentation comment with the text MOVE/CLEARPOINT for a safe-position move. It
        /// returns null for other instructions or when the comment could not be created.
        /// </summary>
        private List<Element> DoMoveToSafePosition(ISdcMetILInstruction instruction)
        {
            List<Element> result = new List<Element>();
            if (instruction is SdcMoveToSafePosition sdcMoveToSafePosition)
            {
                Element comment = CommentsDispatcher.CreateComment("", CommentTypesEnum.PCD_COMMENT_DOCUMENTATION, "MOVE/CLEARPOINT", false);
                if (comment != null)
                {
                    result.Add(comment);
                }
            }
            if (result.Count == 0)
            {
                return null;
            }

            return result;
        }

        /// <summary>
        /// CreateTip receives the result list and may place elements in it; the tip itself is
        /// appended after them, takes the instruction's first input transform when present, and is
        /// indexed by it. Other instruction kinds, including manual measure points, return an empty
        /// list, never null.
        /// </summary>
        private List<Element> DoTipChange(ISdcMetILInstruction instruction, ActiveProbe activeProbe)
        {
            List<Element> result = new List<Element>();

            if (instruction is SdcMoveAbsolute sdcMove)
            {
                Element tip = ProbesAndTipsDispatcher.CreateTip(instruction, result, activeProbe);

                if (tip != null)
                {
                    if (sdcMove.InputMetILTransforms != null && sdcMove.InputMetILTransforms.Count > 0)
                    {
                        tip.InputCalculation = sdcMove.InputMetILTransforms[0].ToString();
                    }

                    this.AddInputCalculculationToMap(tip);

                    result.Add(tip);
                }
            }
            else if (instruction is SdcMeasurePoint sdUnifiedPoint)
            {
                Element tip = ProbesAndTipsDispatcher.CreateTip(instruction, result, activeProbe);

                if (tip != null)
                {
                    if (sdUnifiedPoint.InputMetILTransforms != null && sdUnifiedPoint.InputMetILTransforms.Count > 0)
                    {
                        tip.InputCalculation = sdUnifiedPoint.InputMetILTransforms[0].ToString();
                    }

                    this.AddInputCalculculationToMap(tip);

                    result.Add(tip);
                }

            }

            return result;
        }

        /// <summary>
        /// Returns null for a non-absolute move, a move without destination, or when no move point
        /// was created. Otherwise it returns the dispatcher's extra elements followed by the move
        /// point.
        /// </summary>
        private List<Element> DoMoveAbsolute(ISdcMetILInstruction instruction)
        {
            if (instruction is not SdcMoveAbsolute sdcMove)
            {
                return null;
            }

            List<Element> result = new List<Element>();
            if (sdcMove.Destination != null)
            {
                Element movePoint = MovesDispatcher.CreateMovePoint(instruction, result);

                if (movePoint != null)
                {
                    if (sdcMove.InputMetILTransforms != null && sdcMove.InputMetILTransforms.Count > 0)
                    {
                        movePoint.InputCalculation = sdcMove.InputMetILTransforms[0].ToString();
                    }

                    this.AddInputCalculculationToMap(movePoint);
                    result.Add(movePoint);
                }
            }

            if (result.Count == 0)
            {
                return null;
            }

            return result;
        }

        /// <summary>
        /// Accepts automatic and manual measure points and returns null for anything else. Only
        /// automatic points carry input transforms, so an auto vector from a manual point is
        /// indexed only if the dispatcher set its InputCalculation itself.
        /// </summary>
        private List<Element> DoAutoVectorPoint(ISdcMetILInstruction instruction)
        {
            SdcMeasurePoint sdcMeasurePoint = instruction as SdcMeasurePoint;
            SdcManualMeasurePoint sdcManualMeasurePoint = instruction as SdcManualMeasurePoint;

            if (sdcMeasurePoint == null && sdcManualMeasurePoint == null)
            {
                return null;
            }
            List<Element> result = new List<Element>();

            Element AutoVector = AutoFeaturesDispatcher.CreateAutoVectorPoint(instruction, result);

            if (AutoVector != null)
            {
                //can be sd or sdmanual but only sd has inputmetil
                if (sdcMeasurePoint != null)
                {
                    if (sdcMeasurePoint.InputMetILTransforms != null && sdcMeasurePoint.InputMetILTransforms.Count > 0)
                    {
                        AutoVector.InputCalculation = sdcMeasurePoint.InputMetILTransforms[0].ToString();
                    }
                }

                this.AddInputCalculculationToMap(AutoVector);
                result.Add(AutoVector);
            }

            return result;
        }

        /// <summary>
        /// Empties the dependency map between runs while keeping the map object. The result and
        /// alignment lists are left alone, since DoProcess clears them itself.
        /// </summary>
        public void Reset()
        {
            if (this.InputCalculculationMap != null)
            {
                this.InputCalculculationMap.Clear();
            }
        }

        /// <summary>
        /// Tip diameter defaults to 1 when no probe or active tip is known. The local list shadows
        /// the field of the same name, so scan elements go only to the returned list, with the scan
        /// itself last.
        /// </summary>
        private List<Element> DoScanPoints(ISdcMetILInstruction instruction, ActiveProbe probe)
        {
            if (instruction is not SdcScanPoints metilScanPoints)
            {
                return null;
            }

            double diameter = 1;
            if (probe != null && probe.ActiveTip != null)
            {
                diameter = probe.ActiveTip.Diameter;
            }

            BasicScnMethodTypeEnum typeEnum = SharedUtilitiesHelper.GetFeatureTypeFromBucket(metilScanPoints.Bucket, this.AnalysisDocument);

            List<Element> elementsToAdd = new List<Element>();
            Element newBasicScan = ScansDispatcher.CreateScanPoints(instruction, elementsToAdd, diameter, typeEnum);

            if (newBasicScan != null)
            {
                if (metilScanPoints.InputMetILTransforms != null && metilScanPoints.InputMetILTransforms.Count > 0)
                {
                    newBasicScan.InputCalculation = metilScanPoints.InputMetILTransforms == null ? "" : metilScanPoints.InputMetILTransforms[0].ToString();
                }

                this.AddInputCalculculationToMap(newBasicScan);

                elementsToAdd.Add(newBasicScan);
            }

            return elementsToAdd;
        }

        /// <summary>
        /// True only when the element has both an input and an output calculation and its input key
        /// holds more than one element. Example: an alignment reading T1 and a move also reading T1
        /// give a set of two, so the result is true. Removing the move first through
        /// RemoveCommandFromDependencies leaves one element, and the result becomes false.
        /// </summary>
        public bool areThereDependencies(Element elem)
        {
            if (this.InputCalculculationMap == null)
            {
                return false;
            }

            if (!string.IsNullOrEmpty(elem.InputCalculation))
            {
                if (!string.IsNullOrEmpty(elem.OutputCalculation))
                {
                    if (this.InputCalculculationMap.TryGetValue(elem.InputCalculation, out HashSet<Element> set) && set.Count > 1)
                    {
                        return true;
                    }
                }
            }

            return false;
        }

        /// <summary>
        /// Drops the element from the set for its input. The key stays in the map even when its set
        /// becomes empty, which areThereDependencies treats as no dependency.
        /// </summary>
        public void RemoveCommandFromDependencies(Element elem)
        {
            if (this.InputCalculculationMap == null)
            {
                return;
            }

            if (!string.IsNullOrEmpty(elem.InputCalculation))
            {
                if (this.InputCalculculationMap.TryGetValue(elem.InputCalculation, out HashSet<Element> set))
                {
                    set.Remove(elem);
                }
            }
        }
        #endregion
    }
}
