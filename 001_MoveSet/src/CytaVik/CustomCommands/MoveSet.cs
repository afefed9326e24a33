/*
 * Defines a custom command that keeps a list of moves as JSON text in its command data, turns the
 * entries of type Move into part-coordinate points, and drives the machine through those points on
 * execution. The MoveList text is the stored source, and each assignment through the MoveList
 * setter rebuilds MovePoints by transforming each Move entry from CAD to part with
 * CurrentAlignment. After loading, the command looks up the alignment before it rebuilds the
 * points, so CurrentAlignment is set before the points are computed. A YES/NO toggle in the data
 * drives the ShowMoves flag through a change listener. Bounding box settings and face numbers are
 * stored as plain integers.
 */
using System;
using System.Collections.Generic;

using CytaVik.Toolkit;
using CytaVik.Toolkit.Command;
using CytaVik.Toolkit.Command.Alignments;
using CytaVik.Toolkit.Command.CommandData;
using CytaVik.Toolkit.Command.CreationInfo.PCDMIS;
using CytaVik.Toolkit.Command.Optional;
using CytaVik.Toolkit.Draw;
using CytaVik.Toolkit.Editors.Templates;
using CytaVik.Toolkit.Execution;
using CytaVik.Toolkit.Managers;
using CytaVik.Toolkit.MathTools;
using CytaVik.Toolkit.PartProgram;
using CytaVik.Toolkit.Settings.UI.Optional;
using CytaVik.Toolkit.Settings.UI.TransformManagement;
using CytaVik.Toolkit.Xml.Validation;
using CytaVik.Toolkit.Xml.Xsd;
using CytaVik.PCDMIS;
using CytaVik.PCDMIS.Core;
using Newtonsoft.Json;
using CommandData = CytaVik.Toolkit.Command.CommandData;
using MoveSet.Models;
using MoveSet.Properties;



namespace CytaVik.CustomCommands
{   
    public class MoveSet : Command, IExecute, IWPFDialog, ICommandTemplate, ICommandDialogUsesCannoli, IPCDMISSchemaSupported, IDraw, IUpdateAlignments, IProbeTypeSupport, IDimInfoNotSupported, INotCompress, IClearanceCubeSupport
    {
        #region Static Data \ Constructors
        /// <summary>
        /// Fixed identifier for the command type, passed to the base as the creation GUID; each
        /// instance gets its own instanceGuid from the caller.
        /// </summary>
        private static readonly Guid staticCreationGuid = new Guid("c89c7619-a2b4-4e25-af6f-2f0d2d226427");

        public static Guid StaticCreationGUID
        {
            get { return staticCreationGuid; }
        }
        #endregion

        public MoveSet(Guid instanceGuid, ICommandManager manager, string id) :
            base (staticCreationGuid, instanceGuid, manager, id)
        {
            // The dialog view model is built around this instance, so the dialog edits this
            // command's data directly.
            dialog = new global::MoveSet.Views.MainView.MainView(new global::MoveSet.Views.MainView.MainViewModel(this));
            // Registers OnCommandDataChanged so that changes to the show-moves toggle are copied
            // into ShowMoves.
            Listener.Add(OnCommandDataChanged);
        }

        #region DOXML HelpContext & Documentation

        public override uint HelpContext
        {
            get { return 91054u; }
        }

        #endregion

        #region DOXML Methods

        public override void DoAfterDeserialization()
        {
            base.DoAfterDeserialization();
            string sTypeDescription = (Get("TypeDescription") as string);
            // Only an empty TypeDescription is replaced; a null or non-empty value is left alone.
            if (null != sTypeDescription && 0 == sTypeDescription.Length)
            {
                // While the corresponding MMC supports command ID changes,
                // the DMIS does not and reverts back to the creation data
                // during load, so the "<picto>Command" has to be hard coded here.
                Set("TypeDescription", "MoveSetCommand");
            }

            // The alignment must be found first, because the point rebuild that follows transforms
            // each move with CurrentAlignment.
            getAlignmentsFromPartProgram();
            updateMovePointsFromCadToPart();
        }

        #endregion

        #region DOXML UpdateCoords

        /// <summary>
        /// Rewrites the stored list through the CAD transform and then rebuilds MovePoints. Entries
        /// that are not of type Move stay in the saved list as they are.
        /// </summary>
        public override void UpdateCoords(ITransform i_TransformCad, ITransform i_TransformMachine, ITransform i_TransformPart)
        {
            List<Move> source = JsonConvert.DeserializeObject<List<Move>>(MoveList);
            // A null result from deserialization is handled as an empty list, so an unset MoveList
            // yields no moves.
            if (source == null)
            {
                source = new List<Move>();
            }

            List<Move> newMoveSet = new List<Move>();
            MovePoints.Clear();

            foreach (Move move in source)
            {
                // Entries that are not of type Move are kept unchanged and in their original
                // position.
                if (move.Type != MoveTypeEnum.Move)
                {
                    newMoveSet.Add(move);
                    continue;
                }

                // A transform wrapper is built from the CAD transform passed in, not from
                // CurrentAlignment, and the move is pushed forward through it with no options.
                var mst = new MoveSetTransform(i_TransformCad);
                Move newMove = mst.transformForward(Transform.TransformOptions.None, move);

                newMoveSet.Add(newMove);
            }

            // The rewritten list replaces the stored JSON, keeping entry order.
            MoveList = JsonConvert.SerializeObject(newMoveSet);
            updateMovePointsFromCadToPart();
        }

        #endregion



        #region DOXML DataDictionary

        /// <summary> Move list contains all of the movement commands including all point to point move commands. </summary>
        public const string MoveListKey = "MoveList";

        /// <summary> Serializable list which stores points converted from CAD to Part coordinate system. </summary>
        public const string MovePointsKey = "MovePoints";

        /// <summary> Holds the value for showing moves in visualizing. </summary>
        public const string ShowMovesKey = "ShowMoves";

        public const string ShowMovesToggleKey = "ShowMovesToggle";

        /// <summary>
        /// Stored as an int and initialised to 0, not as a bool.
        /// </summary>
        public const string BoundingBoxMotionIsActiveKey = "BoundingBoxMotionIsActive";

        public const string BoundingBoxStartFaceKey = "BoundingBoxStartFace";

        public const string BoundingBoxEndFaceKey = "BoundingBoxEndFace";

        /// <summary>
        /// Called when a new <see cref="MoveSet "/> command is created in PC-DMIS to initialize the default values 
        /// for the command and create the default alignment MetaData for the command.
        /// </summary>
        protected override void InitializeData()
        {
            base.InitializeData();
            Set("TypeDescription", "MoveSetCommand");

            // Add is more efficient than Set for initial creation.
            Add(0, ToolkitFactory.GetInstance().CreateIMetaData(BoundingBoxMotionIsActiveKey, false, true, false, CommandData.COORDS.COORDS_PART, CommandData.COORDTYPE.COORDTYPE_NONE));
            // Start and end faces both default to 7.
            Add(7, ToolkitFactory.GetInstance().CreateIMetaData(BoundingBoxStartFaceKey, false, true, false, CommandData.COORDS.COORDS_PART, CommandData.COORDTYPE.COORDTYPE_NONE));
            Add(7, ToolkitFactory.GetInstance().CreateIMetaData(BoundingBoxEndFaceKey, false, true, false, CommandData.COORDS.COORDS_PART, CommandData.COORDTYPE.COORDTYPE_NONE));
            // MoveList starts as an empty string, which every reader of it turns into an empty
            // list through the null check.
            Add("", ToolkitFactory.GetInstance().CreateIMetaData(MoveListKey, false, true, false, CommandData.COORDS.COORDS_PART, CommandData.COORDTYPE.COORDTYPE_NONE));

            Add(new SerializableList<Point3>(), ToolkitFactory.GetInstance().CreateIMetaData(MovePointsKey, false, false, false, CommandData.COORDS.COORDS_PART, CommandData.COORDTYPE.COORDTYPE_NONE));

            Add(true, ToolkitFactory.GetInstance().CreateIMetaData(ShowMovesKey, false, true, false, CommandData.COORDS.COORDS_PART, CommandData.COORDTYPE.COORDTYPE_NONE));

            // The toggle is added after ShowMoves defaults to true, and it starts on its second
            // option to match that default.
            initializeShowMovesToggle();
        }

        /// <summary> Command description used for toolbox and output window. </summary>
        public static string TypeDescriptionStr
        {
            get
            {
                return Resources.MoveSetCommandDescription;
            }
        }

        /// <summary> This is the Command Name as shown on the PC-DMIS Custom Commands Menu. </summary>
        public static string MenuName
        {
            get
            {
                return Resources.MoveSetCommandMenuName; 
            }
        }

        /// <summary>
        /// The setter stores the text and then rebuilds MovePoints at once, so any assignment keeps
        /// the two in step.
        /// </summary>
        public string MoveList
        {
            get
            {
                return (string)Get(MoveListKey);
            }

            set
            {
                Set(MoveListKey, value);
                updateMovePointsFromCadToPart();               

            }
        }

        /// <summary>
        /// Not stored in the command data; it stays unset until getAlignmentsFromPartProgram finds
        /// a valid alignment.
        /// </summary>
        public IAlignment CurrentAlignment { get; set; }

        /// <summary> List of move points converted to Part coordinate system. </summary>
        public SerializableList<Point3> MovePoints
        {
            get
            {
                // updateMovePointsFromCadToPart calls Clear and Add on the object returned here
                // rather than assigning a new list.
                return (SerializableList<Point3>)Get(MovePointsKey);
            }
            set
            {
                Set(MovePointsKey, value);
            }
        }

        public bool ShowMoves
        {
            get
            {
                return (bool)Get(ShowMovesKey);
            }
            set
            {
                Set(ShowMovesKey, value);
            }
        }


        #endregion

        #region DOXML DoExecute

        public void DoBeforeExecute()
        {

        }

        public void DoExecute(IExecutionManager executionManager)
        {            
            // Motion only happens when the execution manager also implements IMoveMachine;
            // otherwise execution does nothing.
            if (executionManager is IMoveMachine)
            {
                List<Move> moveSet = JsonConvert.DeserializeObject<List<Move>>(MoveList);
                if (moveSet == null)
                {
                    moveSet = new List<Move>();
                }

                foreach (Move move in moveSet)
                {
                    if (move.Type != MoveTypeEnum.Move)
                    {
                        continue;
                    }

                    // Each Move entry is converted with CurrentAlignment in CadToPart mode before
                    // its coordinates are sent to the machine.
                    var mst = new MoveSetTransform(CurrentAlignment);
                    Move pointInCad = mst.transform(TransformModeEnum.CadToPart, move);

                    ((IMoveMachine)executionManager).MoveMachine(pointInCad.toPoint3(), executionManager.MoveSpeed);
                    // Waiting after every move makes the moves run one at a time in list order.
                    executionManager.WaitForAllObjectsToExecute();                    
                }
            }
        }

        public void DoAfterExecute()
        {

        }
        #endregion

        #region DOXML Dialogs

        /// <summary>
        /// Created once in the constructor and returned unchanged by Dialog.
        /// </summary>
        private readonly WPFToolkitForm dialog;
        public WPFToolkitForm Dialog
        {
            get { return dialog; }
        }

        public string Template
        {
            get { return "MoveSet.xml"; }
        }

        private ITransform cad2PartTransform;
        public ITransform CADToPartTransform
        {
            get
            {
                // Built on first read and cached, so later alignment changes are not picked up
                // unless the setter assigns a new transform.
                if (cad2PartTransform == null)
                {
                    var transform = new Transform();
                    IAlignment alignment = CommandManager?.PartProgramManager?.GetAlignment(null);
                    if (alignment != null)
                    {
                        // Without an alignment, the cached value stays a default-constructed
                        // Transform.
                        transform = new Transform(alignment.CADToPart.Data);
                    }
                    cad2PartTransform = transform;
                }
                return cad2PartTransform;
            }
            set { cad2PartTransform = value; }
        }


        private ITransform machine2PartTransform;
        public ITransform MachineToPartTransform
        {
            get
            {
                // Built and cached lazily like CADToPartTransform, but from the alignment's
                // machine-to-part data.
                if (machine2PartTransform == null)
                {
                    var transform = new Transform();
                    IAlignment alignment = CommandManager?.PartProgramManager?.GetAlignment(null);
                    if (alignment != null)
                    {
                        transform = new Transform(alignment.MachineToPart.Data);
                    }
                    machine2PartTransform = transform;
                }
                return machine2PartTransform;
            }
            set { machine2PartTransform = value; }
        }
        #endregion IWPFDialog

        #region DOXML Schema

        public bool IsSchemaSupported(long schema)
        {
            // This is the PC-DMIS schema number in which MoveSet was added to the <KEYWORDLIST> node as a valid command.
            return (7300L <= schema);
        }
        #endregion

        #region DOXML Draw

        public void Draw()
        {
            // Drawing for this command only clears what the draw manager holds for it.
            DrawManager draw = new DrawManager(this);
            draw.clearDraw();
        }
        #endregion

        #region BoundingBox Methods

        public Point3 readMachinePosition()
        {
            // Dereferences CommandManager and PartProgramManager without null checks.
            IExecutionManager exMan = CommandManager.PartProgramManager.ExecutionManager;

            Point3 machinePoint = new Point3();
            Point3 toolVector = new Point3();
            Point3 toolAngles = new Point3();
            Point3 alignAngles = new Point3();

            // Tool vector and angles are read but discarded; only the machine position is
            // returned.
            exMan.ReadMachinePosition(ref machinePoint, ref toolVector, ref toolAngles, ref alignAngles);

            return machinePoint;
        }
        #endregion

        public int BoundingBoxMotionIsActive
        {
            get
            {
                return (int)Get(BoundingBoxMotionIsActiveKey);
            }
            set
            {
                Set(BoundingBoxMotionIsActiveKey, value);
            }
        }

        public int BoundingBoxStartFace
        {
            get
            {
                return (int)Get(BoundingBoxStartFaceKey);
            }
            set
            {
                Set(BoundingBoxStartFaceKey, value);
            }
        }


        public int BoundingBoxEndFace
        {
            get
            {
                return (int)Get(BoundingBoxEndFaceKey);
            }
            set
            {
                Set(BoundingBoxEndFaceKey, value);
            }
        }


        public Point3 BoundingBoxPoint
        {
            get
            {
                // Returns null when the list is empty; otherwise the first entry of any type is
                // used, with its stored coordinates and no transform.
                Point3 pt = null;

                List<Move> moveSet = JsonConvert.DeserializeObject<List<Move>>(MoveList) ?? new List<Move>();

                if (moveSet.Count > 0)
                {
                    pt = moveSet[0].toPoint3();
                }

                return pt;
            }
        }

        public void addMovePoint(int type, Point3 point)
        {
            MoveTypeEnum moveType = (MoveTypeEnum)type;
            // An int that is not a defined MoveTypeEnum value is ignored and the list is left
            // unchanged.
            if(!Enum.IsDefined(typeof(MoveTypeEnum), moveType))
            {
                return;
            }

            var tempMove = new Move(moveType, point.X, point.Y, point.Z);

            List<Move> moveSet = JsonConvert.DeserializeObject<List<Move>>(MoveList) ?? new List<Move>();
            moveSet.Add(tempMove);

            // The assignment goes through the MoveList setter, so the new point also appears in
            // MovePoints when it is of type Move.
            MoveList = JsonConvert.SerializeObject(moveSet);
        }

        #region CLEARANCE CUBE SETTINGS FORM

        /// <summary>
        /// Gets which PCDMIS.PCDMISProbeTypes are supported by the custom command using the PCDMIS.PCDMISProbeTypes bit-field 
        /// or-ed values. For 2019 R1, returned value can be either PCDMIS.PCDMISProbeTypes.PT_ALL or 
        /// PCDMIS.PCDMISProbeTypes.PT_TOUCHPAD_ONLY or PCDMIS.PCDMISProbeTypes.PT_NON_TOUCHPAD_ONLY.
        /// </summary>
        public int SupportedProbeTypes
        {
            get
            {
                // All probe types are reported as supported.
                return PCDMISProbeTypes.PT_ALL;
            }
        }
        #endregion

        #region Logging Methods

        /// <summary>
        /// This will send a message to PC-DMIS' message log
        /// </summary>
        /// <param name="message">The message to add to PC-DMIS' message log</param>
        public void sendDebugMessage(String message)
        {
            // The message is dropped without error when any link in the manager chain is missing.
            if (CommandManager?.PartProgramManager?.CurrentSettings == null)
            {
                return;
            }
            CommandManager.PartProgramManager.CurrentSettings.DebugMessage = message;
        }

        #endregion

        #region Alignment Methods
        public void getAlignmentsFromPartProgram()
        {
            // A valid alignment at the current command is used directly; otherwise the program is
            // searched backwards from it.
            IAlignment alignCmd = CommandManager.PartProgramManager.CurrentCommand as IAlignment;
            if (alignCmd != null && alignCmd.IsValid)
            {
                this.CurrentAlignment = alignCmd;
                return;
            }

            // If the search finds no valid alignment, CurrentAlignment keeps whatever value it
            // already had.
            CommandManager.PartProgramManager.FindCommandBefore(getAlignment, CommandManager.PartProgramManager.CurrentCommand);
            
                
        }

        /// <summary>
        /// Callback for FindCommandBefore: returns false for a null command or after storing a
        /// valid alignment, and true for commands with an empty ID or that are not valid
        /// alignments.
        /// </summary>
        private bool getAlignment(IToolkitCommand cmd)
        {
            if (cmd == null)
            {
                return false;
            }
            if (cmd.ID == string.Empty)
            {
                return true;
            }
            IAlignment alignCmd = cmd as IAlignment;
            if (alignCmd != null && alignCmd.IsValid)
            {
                this.CurrentAlignment = alignCmd;
                return false;
            }

            return true;
        }

        
        /// <summary>
        /// Returns false when no settings are reachable; only INCH units give true.
        /// </summary>
        public Boolean isPartProgramInUnitInch()
        {
            Boolean isInch = false;
            if (CommandManager?.PartProgramManager?.CurrentSettings != null)
            {
                isInch = (CommandManager.PartProgramManager.CurrentSettings.Units == MEASUREMENT_UNITS.INCH);
            }            

            return isInch;
        }

        #endregion

        /// <summary>
        /// Refills MovePoints in place with part-coordinate points, one per Move entry in list
        /// order; other entry types add nothing.
        /// </summary>
        private void updateMovePointsFromCadToPart()
        {
            List<Move> source = JsonConvert.DeserializeObject<List<Move>>(MoveList);
            if (source == null)
            {
                source = new List<Move>();
            }

            MovePoints.Clear();

            foreach (Move move in source)
            {
                if (move.Type != MoveTypeEnum.Move)
                {
                    continue;
                }

                // CurrentAlignment is read here, so it must be set before this runs to give the
                // intended conversion.
                var mst = new MoveSetTransform(CurrentAlignment);
                Move pointInCad = mst.transform(TransformModeEnum.CadToPart, move);

                MovePoints.Add(pointInCad.toPoint3());
            }
        }

        private Toggle showMovesToggle;

        private void initializeShowMovesToggle()
        {
            List<string> toggles = new List<string>();
            toggles.Add("NO");
            toggles.Add("YES");

            // Option 0 is NO and option 1 is YES; the initial index 1 matches the ShowMoves
            // default of true.
            showMovesToggle = new Toggle(toggles, 1);
            // Add is more efficient than Set for initial creation.
            Add(showMovesToggle, ToolkitFactory.GetInstance().CreateIMetaData(ShowMovesToggleKey, false, true, false, CommandData.COORDS.COORDS_PART, CommandData.COORDTYPE.COORDTYPE_NONE));
        }

        private void OnCommandDataChanged(string iKey, object iObject, Guid iGuid)
        {

            // A null key is ignored; other keys are compared without regard to case.
            if (iKey == null)
            {
                return;                
            }
            else if(iKey.ToUpper() == ShowMovesToggleKey.ToUpper())
            {
                // Reads the toggle stored in the command data, and any index other than 0 counts
                // as showing moves.
                ShowMoves = (ShowMovesToggle.SelectedIndex != 0);
            }
        }

        public bool needsAlignmentShiftBeforeOffset()
        {
            return true;
        }

        public Toggle ShowMovesToggle
        {
            get
            {
                // Returns the toggle stored under ShowMovesToggleKey, not the showMovesToggle
                // field set at initialisation.
                return (Toggle)Get(ShowMovesToggleKey);
            }
            set
            {
                Set(ShowMovesToggleKey, value);
            }
        }
    }
}
