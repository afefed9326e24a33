/*
 * Defines a custom command that, when executed, either moves the machine to a target position or
 * points to a filtered set of a dimension's points one after another. The target comes from a
 * referenced command (a whole feature, or one of its hits written as "ID.Hit[n]") or from a typed
 * position, and GetHitValue turns it into a Coordinates pair of theoretical and measured
 * centroids. Command values live in the base class's keyed store through Get and Set. The
 * properties clamp the dependent settings (filter, point-to method, N worst, delay) so they only
 * keep real values when Point To is chosen against a dimension. OnCommandDataChanged reacts to
 * each stored change, keeps the reference GUID, ID and hit index consistent, and mirrors them into
 * the editing dialog. DoExecute refreshes the target, then moves the machine or sends each
 * filtered point as a custom command, paced by nothing, a delay or a per-point dialog.
 */
using System;
using System.Collections.Generic;
using System.Runtime.InteropServices;
using System.Windows.Forms;

using CytaVik.Toolkit;
using CytaVik.Toolkit.Command;
using CytaVik.Toolkit.Command.CommandData;
using CytaVik.Toolkit.Command.Optional;
using CytaVik.Toolkit.Command.Dimensions;
using CytaVik.Toolkit.Features;
using CytaVik.Toolkit.MathTools;
using static CytaVik.Toolkit.MathTools.Transform;
using CytaVik.Toolkit.Editors;
using CytaVik.Toolkit.Editors.Templates;
using CytaVik.Toolkit.Execution;

using CytaVik.Toolkit.Managers;
using CytaVik.Toolkit.Command.Alignments;
using CytaVik.PCDMIS;

namespace CytaVik.CustomCommands
{
    // Command Prototype
    //      ReferenceCommand,Measured or Theoretical,Coordinate...,Cartesian or Polar,Selection...,Methods
    // Move Feature,Meas,Reference1.Hit[1],0.000000000,0.000000000,0.000000000,Cartesian,Filter..., Move To...

    /// <summary>
    /// Custom command "MOVEFEATURE".  It moves the machine to the position of a referenced feature,
    /// one of its hits or an entered position, or points to the points of a referenced dimension
    /// that pass the selected filter.
    /// </summary>
    public class MoveFeatureCommand : Command,
	IExecute, IDialog, ICommandTemplate, IViewerCommand, IPCDMISSchemaSupported
    {
        #region DATAMEMBERS
        	
	/// <summary>
	/// Helper built around this command in the constructor and handed out through Worker for the
	/// viewer interface.
	/// </summary>
	ViewerCommandImplementation m_ViewerCommandHelper;
	
        /// <summary>
        /// unique ID that distinctly identifies your command DLL.
        /// </summary>
	private static Guid m_StaticCreationGUID = new Guid("175bdaf5-3a42-4ff8-a6c7-ee5e6c390a31");
	
        /// <summary>
        /// dialog box used to edit the command.
        /// </summary>
	private MoveFeatureCommandDialog m_Dialog;
		
        /// <summary>
        /// guards against re-entering the data changed handler while it updates command values.
        /// </summary>
        private bool m_InsideOnCommandDataChanged;
		
        // Cartesian Polar Toggle
        private Toggle m_CartesianPolarToggle;

        // Meas Theo Toggle
        private Toggle m_MeasTheoToggle;

        /// <summary>
        /// Theoretical and measured centroids of the current target, kept in a plain field rather
        /// than the keyed store; GetHitValue rebuilds it, and the Theo setter and the MovePosition
        /// change branch read it to pick the centroid that matches the Meas/Theo choice.
        /// </summary>
        private Coordinates m_MoveLocation;

        // Command DataMembers and Keys
        public const string ReferenceCommandGuidKey = "ReferenceCommandGuid";
        /// <summary>
        /// OnCommandDataChanged matches incoming keys against the upper-case form of these names,
        /// so each name must stay distinct from the others once upper-cased.
        /// </summary>
        public const string ReferenceCommandIdKey = "ReferenceCommandId";
        public const string MovePositionKey = "MovePosition";
        public const string NWorstKey = "NWorst";
        public const string PointToMethodKey = "PointToMethod";
        public const string DelayInSecondsKey = "DelayInSeconds";
        public const string HitIndexKey = "HitIndex";

        public const string CartesianPolarToggleKey = "CartesianPolarToggle2";
        public const string MeasTheoToggleKey = "MeasTheoToggle2";
        public const string FilterTypeToggleKey = "FilterTypeToggle";
        public const string PointToMethodToggleKey = "PointToMethodToggle";
        public const string MotionMethodToggleKey = "MotionMethodToggle";
        #endregion
		
        #region INSTANTIATION
        public MoveFeatureCommand(Guid instanceGuid, ICommandManager manager, string id)
            : base(m_StaticCreationGUID, instanceGuid, manager, id)
        {
	    m_ViewerCommandHelper = new ViewerCommandImplementation(this);
	
            m_Dialog = new MoveFeatureCommandDialog(this);

            // Registered after the dialog exists, since OnCommandDataChanged dereferences m_Dialog
            // in most of its branches.
            Listener.Add(OnCommandDataChanged);
        }

        public override void DoAfterDeserialization()
        {
            base.DoAfterDeserialization();

            if (m_Dialog != null)
            {
                // Brings the dialog in line with the values just loaded.
                m_Dialog.UpdateDialogFromCommand(this);
            }

            object obj = Get("TypeDescription");
            // Only an empty string is replaced with the localized description; a null or
            // non-string value is left as it is.
            if (obj is string && ((string)obj).Length == 0)
            {
                Set("TypeDescription", TypeDescriptionStr);
            }
        }

        /// <summary>
        /// This routine gets called when any of the command's internal data value changes. We can
        /// implement the logic behind the dialog (or commandprompt) command by doing it here.
        /// In the MoveFeature Dll we are checking for different variable changes to disable
        /// or enable features that cannot be made available.
        /// </summary>
        /// <param name="i_Key">string</param>
        /// <param name="i_Object">object that contains the actual data</param>
        /// <param name="i_Guid">type Guid</param>
        void OnCommandDataChanged(string i_Key, object i_Object, Guid i_Guid)
        {
            // A call that arrives while the handler is already running returns at once; the
            // handler sets several command values itself.
            if (m_InsideOnCommandDataChanged)
                return;

            // A null key has nothing to match, so neither the checks nor the guard flag are
            // touched.
            if (i_Key == null)
            {
                return;
            }

            m_InsideOnCommandDataChanged = true;

            // The point-to method and filter are re-clamped on every change, whatever the key,
            // before the key-specific branch runs, so switching to Move To or to a non-dimension
            // reference resets them to NA.
            CheckPointToMethod();
            CheckFilterType();

            if (i_Key.Equals(ReferenceCommandIdKey.ToUpper()))
            {
                if (i_Object != null)
                {
                    string text = (string)i_Object;
                    // Splits text such as "Reference1.Hit[3]" at each '.' into ["Reference1",
                    // "Hit[3]"]; the first term is looked up as a command ID.
                    string[] terms = text.Split(new char[] { '.' });
                    int hitIndex = -1;
                    if (terms.Length > 0)
                    {
                        IToolkitCommand command = CommandManager.GetCommand(terms[0]);
                        if (command != null)
                        {
                            ReferenceCommandGuid = command.InstanceGUID;
                        }
                        else
                        {
                            // An ID that matches no command keeps the reference the dialog
                            // currently shows.
                            ReferenceCommandGuid = m_Dialog.CurrentReferenceCommandGuid;
                        }
                        // Rewrites the ID to that of the resolved command, or to an empty string
                        // when the GUID resolves to nothing, so text with a hit term is reduced to
                        // the plain ID here and rebuilt below.
                        ReferenceCommandId = ReferenceCommand != null ? ReferenceCommand.ID : string.Empty;
                        // Only exactly two terms are read as ID plus hit; an ID that itself
                        // contains a dot lands in the else branch.
                        if (terms.Length == 2 && ReferenceCommand is IFeature)
                        {
                            IFeature feature = ReferenceCommand as IFeature;
                            int numHits = feature.DataPoints.Count;
                            char[] delims = new char[] { '[', ']' };
                            // Takes the text between the brackets, so "Hit[3]" gives "3"; a term
                            // without a bracket gives an empty string.
                            string[] hitParts = terms[1].Split(delims);
                            string index = hitParts.Length > 1 ? hitParts[1] : string.Empty;
                            // The parsed number is one-based; a non-number or a value outside
                            // 1..numHits falls back to the dialog's current hit, also one-based.
                            // Example: "Hit[3]" on a feature with 5 hits gives hitIndex 3, stored
                            // as HitIndex 2, and the ID is rebuilt with hit 3; "Hit[9]" takes the
                            // dialog's value instead.
                            if (int.TryParse(index, out hitIndex))
                            {
                                if (hitIndex < 1 || hitIndex > numHits)
                                {
                                    hitIndex = m_Dialog.CurrentHitIndex;
                                }
                            }
                            else
                            {
                                hitIndex = m_Dialog.CurrentHitIndex;
                            }
                            HitIndex = hitIndex - 1;
                            // If the dialog's fallback is also outside 1..numHits,
                            // GetReferenceCommandId returns an empty ID.
                            ReferenceCommandId = GetReferenceCommandId(feature, hitIndex, numHits);
                        }
                        else
                        {
                            // Without a hit term, a found command means the whole feature
                            // (HitIndex -1); an unknown ID keeps the dialog's hit, converted to
                            // zero-based.
                            HitIndex = command != null ? -1 : m_Dialog.CurrentHitIndex - 1;
                        }
                    }
                    else
                    {
                        ReferenceCommandGuid = m_Dialog.CurrentReferenceCommandGuid;
                        HitIndex = m_Dialog.CurrentHitIndex - 1;
                    }
                    // The dialog holds the hit one-based, so HitIndex -1 is shown as 0.
                    m_Dialog.CurrentHitIndex = HitIndex + 1;
                    m_Dialog.CurrentReferenceCommandId = ReferenceCommandId;
                    m_Dialog.CurrentReferenceCommandGuid = ReferenceCommandGuid;
                }
            }
            else if (i_Key.Equals(DelayInSecondsKey.ToUpper()))
            {
                m_Dialog.Delay = DelayInSeconds;
            }
            else if (i_Key.Equals(NWorstKey.ToUpper()))
            {
                m_Dialog.NWorst = NWorst;
            }
            else if (i_Key.Equals(MovePositionKey.ToUpper()))
            {
                // When the incoming position differs from the centroid the current target gives
                // for the Meas/Theo choice, it is taken as a typed position: the reference and hit
                // are cleared, so GetHitValue later builds the target from MovePosition alone.
                if (MoveLocation != null)
                {
                    Point3 movePosition = i_Object as Point3;
                    Point3 posToCheck = IsTheoSelected() ? MoveLocation.TheoCentroid : MoveLocation.MeasCentroid;
                    if (movePosition != null && movePosition != posToCheck)
                    {
                        HitIndex = -1;
                        ReferenceCommandId = string.Empty;
                        ReferenceCommandGuid = Guid.Empty;
                        m_Dialog.CurrentHitIndex = HitIndex;
                        m_Dialog.CurrentReferenceCommandId = ReferenceCommandId;
                        m_Dialog.CurrentReferenceCommandGuid = ReferenceCommandGuid;
                    }
                }
            }
            else if (i_Key.Equals(MeasTheoToggleKey.ToUpper()))
            {
                // The toggle branches only mirror the new selection into the dialog; dependent
                // values were already clamped at the top.
                m_Dialog.Theo = IsTheoSelected();
            }
            else if (i_Key.Equals(CartesianPolarToggleKey.ToUpper()))
            {
                m_Dialog.Cartesian = IsCartesianSelected();
            }
            else if (i_Key.Equals(FilterTypeToggleKey.ToUpper()))
            {
                m_Dialog.SetFilterType(FilterType.Selected);
            }

            RefreshEditWindow();
            // Cleared on the normal path so the next change is handled again.
            m_InsideOnCommandDataChanged = false;
        }
        #endregion

        #region DATAINITIALIZATION
        /// <summary>
        /// Create the Cartesian Polar Toggle and Set the default to "Cartesian"
        /// </summary>
        void InitializeCartesianPolarToggle()
        {
            List<string> options = new List<string>();
            options.Add(StringsTable.Polar);
            options.Add(StringsTable.Cartesian);
            // Index 0 is Polar, so the toggle starts on Polar; InitializeData selects Cartesian
            // afterwards.
            m_CartesianPolarToggle = new Toggle(options, 0);
            Add(m_CartesianPolarToggle, ToolkitFactory.GetInstance().CreateIMetaData(CartesianPolarToggleKey));
        }
		
        /// <summary>
        /// Create the Meas Theo Toggle and Set the default to "Theo"
        /// </summary>
        void InitializeMeasTheoToggle()
        {
            List<string> options = new List<string>();
            options.Add(StringsTable.Meas);
            options.Add(StringsTable.Theo);
            // Index 0 is Meas; InitializeData selects Theo afterwards.
            m_MeasTheoToggle = new Toggle(options, 0);
            Add(m_MeasTheoToggle, ToolkitFactory.GetInstance().CreateIMetaData(MeasTheoToggleKey));
        }

        /// <summary>
        /// Create the Motion Method Toggle and Set the default to "Move To"
        /// </summary>
        void InitializeMotionMethodToggle()
        {
            List<string> texts = new List<string>();
            texts.Add(StringsTable.MoveTo);
            texts.Add(StringsTable.PointTo);
            // Starts on Move To (index 0), and InitializeData leaves that selection as it is.
            Toggle toggle = new Toggle(texts, 0);
            Add(toggle, ToolkitFactory.GetInstance().CreateIMetaData(MotionMethodToggleKey));
        }

        void InitializePointToFilterToggle()
        {
            List<string> texts = new List<string>();
            texts.Add(StringsTable.NA);
            texts.Add(StringsTable.FilterAll);
            texts.Add(StringsTable.FilterMinMax);
            texts.Add(StringsTable.FilterOutOfTolerance);
            texts.Add(StringsTable.FilterNWorst);
            // NA is what CheckFilterType selects when filtering does not apply; the other entries
            // name the filters GetFilteredPointToPositions handles.
            Toggle toggle = new Toggle(texts, 0);
            Add(toggle, ToolkitFactory.GetInstance().CreateIMetaData(FilterTypeToggleKey));
        }

        void InitializePointToMethodToggle()
        {
            List<string> texts = new List<string>();
            texts.Add(StringsTable.NA);
            texts.Add(StringsTable.PointToMethodNone);
            texts.Add(StringsTable.PointToMethodDelay);
            texts.Add(StringsTable.PointToMethodNextButton);
            // NA is selected by CheckPointToMethod when Point To does not apply; None, Delay and
            // Next Button choose how DoExecute paces successive points.
            Toggle toggle = new Toggle(texts, 0);
            Add(toggle, ToolkitFactory.GetInstance().CreateIMetaData(PointToMethodToggleKey));
        }

        /// <summary>
        /// all internal data values that the custom command supports need to be declared here.
        /// </summary>
        protected override void InitializeData()
        {
            base.InitializeData();

            Set("TypeDescription", "MoveFeature");
            
            // The reference ID and GUID start out null; the GUID is set to Guid.Empty below before
            // anything reads it, because ReferenceCommandGuid unboxes the stored value and
            // unboxing null throws.
            Add(null, ToolkitFactory.GetInstance().CreateIMetaData(ReferenceCommandIdKey));
            Add(null, ToolkitFactory.GetInstance().CreateIMetaData(ReferenceCommandGuidKey));
            Add(new Point3(), ToolkitFactory.GetInstance().CreateIMetaData(MovePositionKey,
                false, true, false, COORDS.XYZ, COORDTYPE.POINT));
            // -1 means the whole reference feature rather than one of its hits.
            Add(-1, ToolkitFactory.GetInstance().CreateIMetaData(HitIndexKey));

            // The toggles are created before NWorst and DelayInSeconds are assigned, because those
            // setters clamp through CheckNWorst and CheckDelay, which read the toggles.
            InitializeMeasTheoToggle();
            InitializeCartesianPolarToggle();
            InitializeMotionMethodToggle();
            InitializePointToFilterToggle();
            InitializePointToMethodToggle();

            ReferenceCommandGuid = Guid.Empty;
            // Selections are set on the toggle objects directly, not through the Cartesian and
            // Theo setters, so MovePosition is neither converted nor replaced during
            // initialization.
            Cartesian.Selected = StringsTable.Cartesian;
            Theo.Selected = StringsTable.Theo;
            FilterType.Selected = StringsTable.FilterOutOfTolerance;
            PointToMethod.Selected = StringsTable.PointToMethodDelay;
            // Neither key is declared above, so the setters add it with metadata when Get yields
            // null; with no reference yet the clamps store 1 and 0.
            NWorst = 0;
            DelayInSeconds = 0;
            HitIndex = -1;
        }
        #endregion

        #region PROPERTIES

        /// <summary>
        /// returns the valid guid to distinctly identify this custom command DLL.
        /// </summary>
        public static Guid StaticCreationGUID
        {
            get { return m_StaticCreationGUID; }
        }

        /// <summary>
        /// user defined help context mapping.  if you have help for this command, this would be
        /// the related help id.
        /// </summary>
        public override uint HelpContext
        {
            get
            {
                return 91003;
            }
        }

        /// <summary>
        /// standard function required to be implemented by the dll provider to display in the Command
        /// editor window as the name of the command.
        /// </summary>
        public static string TypeDescriptionStr
        {
            get { return StringsTable.MoveFeatureDescription; }
        }

        /// <summary>
        /// standard function required to be implemented by the dll provider to display in the Command
        /// Explorer window the name of the main menu label for this command.
        /// </summary>
        public static string MenuName
        {
            get { return StringsTable.MoveFeatureMenuName; }
        }

        public IToolkitCommand ReferenceCommand
        {
            get 
            {
                // Resolved anew from the stored GUID on each read and never cached; null while no
                // reference GUID is set.
                if (ReferenceCommandGuid != Guid.Empty)
                {
                    return CommandManager.GetCommand(ReferenceCommandGuid);
                }
                return null;
            }
        }

        public string ReferenceCommandId
        {
            get 
            {
                 return (string)Get(ReferenceCommandIdKey);
            }
            set 
            {
                Set(ReferenceCommandIdKey, value);
            }
        }

        public Guid ReferenceCommandGuid
        {
            get 
            {
                // The cast requires the key to hold a Guid, which InitializeData ensures by
                // storing Guid.Empty.
                return (Guid)Get(ReferenceCommandGuidKey);
            }
            set 
            {
                Set(ReferenceCommandGuidKey, value);
            }
        }

        public Coordinates MoveLocation
        {
            get
            {
                return m_MoveLocation;
            }
            set
            {
                m_MoveLocation = value;
            }
        }

        public Point3 MovePosition
        {
            get 
            {
                // Held in whichever system the Cartesian toggle shows; DoExecute converts a typed
                // polar value before moving.
                return Get(MovePositionKey) as Point3;
            }
            set
            {
                Set(MovePositionKey, value);
            }
        }

        public Toggle Cartesian
        {
            get
            {
                Toggle value = Get(CartesianPolarToggleKey) as Toggle;
                return value;
            }
            set
            {
                // Ignored until InitializeCartesianPolarToggle has created the toggle.
                if (m_CartesianPolarToggle != null)
                {
                    Set(CartesianPolarToggleKey, value);
                    if (MovePosition != null)
                    {
                        Point3 point = new Point3();
                        // The new selection is already stored, so IsCartesianSelected reports the
                        // target system and the old position is converted from the other one;
                        // switching to Cartesian, for example, turns a stored polar position into
                        // X, Y, Z.
                        if (IsCartesianSelected())
                        {
                            MoveFeatureCommandDialog.PolarToCartesian(MovePosition, point);
                        }
                        else
                        {
                            MoveFeatureCommandDialog.CartesianToPolar(MovePosition, point);
                        }
                        MovePosition = point;
                    }
                }
            }
        }

        public Toggle Theo
        {
            get
            {
                Toggle value = Get(MeasTheoToggleKey) as Toggle;
                return value;
            }
            set
            {
                if (m_MeasTheoToggle != null)
                {
                    Set(MeasTheoToggleKey, value);
                    // Choosing Meas or Theo replaces MovePosition with that centroid of the
                    // current target; without a MoveLocation only the toggle changes.
                    if (MoveLocation != null)
                    {
                        MovePosition = new Point3(value.Selected == StringsTable.Theo ? 
                            MoveLocation.TheoCentroid : MoveLocation.MeasCentroid);
                    }
                }
            }
        }

        public Toggle MotionMethod
        {
            get
            {
                Toggle toggle = Get(MotionMethodToggleKey) as Toggle;
                return toggle;
            }
            set 
            {
                Set(MotionMethodToggleKey, value);
            }
        }

        void CheckFilterType()
        {
            // Filtering only applies to Point To against a dimension; anything else forces NA.
            if (MotionMethod.Selected == StringsTable.MoveTo || !(ReferenceCommand is IDimension))
            {
                FilterType.Selected = StringsTable.NA;
            }
            // Outside the N worst filter the count is reset, and the NWorst setter clamps it to 1
            // in any case.
            if (FilterType.Selected != StringsTable.FilterNWorst)
            {
                NWorst = 1;
            }
            // Any method other than Delay clears the delay.
            if (PointToMethod.Selected != StringsTable.PointToMethodDelay)
            {
                DelayInSeconds = 0;
            }
        }

        public Toggle FilterType
        {
            get
            {
                Toggle toggle = Get(FilterTypeToggleKey) as Toggle;
                return toggle;
            }
            set
            {
                Set(FilterTypeToggleKey, value);
                CheckFilterType();
            }
        }

        void CheckPointToMethod()
        {
            // Point To against a dimension is the only case where these settings mean anything, so
            // otherwise all three are reset together.
            if (MotionMethod.Selected == StringsTable.MoveTo || !(ReferenceCommand is IDimension))
            {
                PointToMethod.Selected = StringsTable.NA;
                DelayInSeconds = 0;
                NWorst = 1;
            }
        }

        public Toggle PointToMethod
        {
            get
            {
                Toggle toggle = Get(PointToMethodToggleKey) as Toggle;
                return toggle;
            }
            set
            {
                Set(PointToMethodToggleKey, value);
            }
        }

        int CheckNWorst(int i_NWorst)
        {
            // Returns the count unchanged only for Point To with the N worst filter on a dimension
            // reference and a non-negative count; every other case gives 1. Example: 3 stays 3
            // under those settings, -2 becomes 1, and 3 becomes 1 once Move To is chosen. A count
            // of 0 passes and later selects no points.
            if (!(ReferenceCommand is IDimension) ||
                FilterType.Selected != StringsTable.FilterNWorst ||
                MotionMethod.Selected == StringsTable.MoveTo ||
                i_NWorst < 0)
            {
                return 1;
            }
            return i_NWorst;
        }

        public int NWorst
        {
            get
            {
                // The getter clamps as well, so a stored count reads back as 1 once N worst no
                // longer applies.
                return CheckNWorst((int)Get(NWorstKey));
            }
            set
            {
                // When Get yields null the key does not exist yet, so it is added with fresh
                // metadata instead of set.
                if (Get(NWorstKey) != null)
                {
                    Set(NWorstKey, CheckNWorst(value));
                }
                else
                {
                    Add(CheckNWorst(value), ToolkitFactory.GetInstance().CreateIMetaData(NWorstKey));
                }
            }
        }

        double CheckDelay(double i_Delay)
        {
            // Same rule as CheckNWorst for the Delay method: a negative value, or any setting
            // other than Point To with Delay on a dimension, gives 0.0; 2.5 stays 2.5 only under
            // those settings.
            if (!(ReferenceCommand is IDimension) ||
                PointToMethod.Selected != StringsTable.PointToMethodDelay ||
                MotionMethod.Selected == StringsTable.MoveTo ||
                i_Delay < 0)
            {
                return 0.0;
            }
            return i_Delay;
        }

        public double DelayInSeconds
        {
            get
            {
                return CheckDelay((double)Get(DelayInSecondsKey));
            }
            set
            {
                if (Get(DelayInSecondsKey) != null)
                {
                    Set(DelayInSecondsKey, CheckDelay(value));
                }
                else
                {
                    Add(CheckDelay(value), ToolkitFactory.GetInstance().CreateIMetaData(DelayInSecondsKey));
                }
            }
        }

        public int HitIndex
        {
            get
            {
                // Zero-based index into the reference's DataPoints; -1 means the whole feature.
                // The dialog shows it plus one.
                return (int)Get(HitIndexKey);
            }
            set
            {
                Set(HitIndexKey, value);
            }
        }

        public List<DimensionPointDeviation> FilteredPointToPositions
        {
            get
            {
                // Rebuilt on every read, so each access runs the filter again; with no dimension
                // reference the list is empty.
                List<DimensionPointDeviation> posList = new List<DimensionPointDeviation>();
                if (ReferenceCommand is IDimension)
                {
                    IDimension dimension = ReferenceCommand as IDimension;
                    posList = GetFilteredPointToPositions(dimension, FilterType.Selected, NWorst);
                }
                return posList;
            }
        }
        
        public string FilterTag()
        {
            // Both tag methods return their label only for Point To and an empty string otherwise.
            if (MotionMethod.Selected == StringsTable.PointTo)
            {
                return StringsTable.FilterTag;
            }
            return string.Empty;
        }

        public string PoinToMethodTag()
        {
            if (MotionMethod.Selected == StringsTable.PointTo)
            {
                return StringsTable.PointToMethodTag;
            }
            return string.Empty;
        }

        #endregion

        #region PUBLIC METHODS

        public static string GetReferenceCommandId(IFeature feature, int i_hitId, int numHits)
        {
            // A null feature or a hit outside 1..numHits gives an empty string; otherwise the
            // result is the feature's ID, a dot, the localized hit word and the one-based hit in
            // brackets, e.g. "[3]" for hit 3 of 5.
            if (feature == null || i_hitId < 1 || i_hitId > numHits)
            {
                return string.Empty;
            }
            return feature.GetId() + "." + StringsTable.Hit + "[" + i_hitId.ToString() + "]" ;
        }

        public void RefreshEditWindow()
        {
        }

        public List<DimensionPointDeviation> GetFilteredPointToPositions(
            IDimension i_dimension, string i_filterType, int i_NWorst)
        {
            List<DimensionPointDeviation> outPosList = new List<DimensionPointDeviation>();
            List<DimensionPointDeviation> inPosList = new List<DimensionPointDeviation>();
            if (i_dimension != null)
            {
                List<IPoint> hits = i_dimension.DataPoints;
                // Hits and deviations are paired by position, so lists of different lengths give
                // an empty result.
                if (hits.Count != i_dimension.Deviations.Count)
                {
                    return outPosList;
                }
                if (i_filterType == StringsTable.FilterAll)
                {
                    int index = 0;
                    foreach (IPoint hit in i_dimension.DataPoints)
                    {
                        inPosList.Add(new DimensionPointDeviation(
                            new Coordinates(hit), i_dimension.Deviations[index], index + 1, IsTheoSelected()));
                        ++index;
                    }
                }
                else if (i_filterType == StringsTable.FilterMinMax)
                {
                    inPosList = GetMinMax(i_dimension);
                }
                else if (i_filterType == StringsTable.FilterNWorst)
                {
                    inPosList = GetNWorst(i_dimension, i_NWorst);
                }
                else
                {
                    // Any filter name other than All, MinMax and N worst, including NA, falls
                    // through to the out-of-tolerance filter.
                    inPosList = GetOutOfTolerance(i_dimension);
                }
                foreach (DimensionPointDeviation item in inPosList)
                {
                    // Each result's Theo flag is reset to the current Meas/Theo choice, which
                    // decides the centroid its Position returns.
                    item.Theo = IsTheoSelected();
                    outPosList.Add(item);
                }
            }
            return outPosList;
        }

        List<DimensionPointDeviation> GetOutOfTolerance(IDimension i_dimension)
        {
            if (i_dimension == null)
            {
                return null;
            }
            List<double> deviations = i_dimension.Deviations;
            List<IPoint> hits = i_dimension.DataPoints;
            List<DimensionPointDeviation> positionsList = new List<DimensionPointDeviation>();
            double minusTol = i_dimension.MinusTolerance;
            double plusTol = i_dimension.PlusTolerance;
            // Keeps hits whose deviation lies strictly below MinusTolerance or strictly above
            // PlusTolerance, as a signed lower and upper limit, with one-based indexes. Example:
            // tolerances -0.05 and 0.05 keep 0.06 and -0.07 but not 0.05.
            for (int i = 0; i < deviations.Count; ++i)
            {
                if (deviations[i] < minusTol || deviations[i] > plusTol)
                {
                    positionsList.Add(new DimensionPointDeviation(
                        new Coordinates(hits[i]), deviations[i], i + 1, IsTheoSelected()));
                }
            }
            return positionsList;
        }

        List<DimensionPointDeviation> GetNWorst(IDimension i_dimension, int i_count)
        {
            if (i_dimension == null)
            {
                return null;
            }
            List<double> deviations = i_dimension.Deviations;
            List<IPoint> hits = i_dimension.DataPoints;
            // Partial selection sort by absolute deviation: pass i finds the largest |deviation|
            // among entries i..end, swaps it into slot i and emits it, for at most i_count passes.
            // Deviations, hits and ids are swapped in step, so ids keeps each slot's starting
            // position for the one-based index.
            double max_dev = -1e+100;
            int max_index = -1;
            int temp_index = -1;
            List<DimensionPointDeviation> positionsList = new List<DimensionPointDeviation>();
            IPoint temp_point = null;
            List<int> ids = new List<int>();
            // ids records where each entry stood before any swap.
            for (int i = 0; i < hits.Count; ++i)
            {
                ids.Add(i);
            }
            // Example: deviations [0.1, -0.4, 0.3] with count 2: pass 0 picks -0.4 at slot 1 and
            // emits hit 2, leaving [-0.4, 0.1, 0.3] and ids [1, 0, 2]; pass 1 picks 0.3 at slot 2
            // and emits hit 3. A count of 0 gives an empty list; a count above the number of
            // deviations emits them all.
            for (int i = 0; i < deviations.Count && i < i_count; ++i)
            {
                max_dev = -1e+100;
                max_index = i;
                // The scan starts at i, so slot i itself is compared with the later entries;
                // max_index starts at i for that case and for the last element.
                for (int j = i; j < deviations.Count; ++j)
                {
                    // Strict comparison keeps the earliest entry among equal magnitudes.
                    if (max_dev < Math.Abs(deviations[j]))
                    {
                        max_dev = Math.Abs(deviations[j]);
                        max_index = j;
                    }
                }
                temp_index = ids[max_index];
                ids[max_index] = ids[i];
                ids[i] = temp_index;
                positionsList.Add(new DimensionPointDeviation(
                    new Coordinates(hits[max_index]), deviations[max_index], ids[i] + 1, IsTheoSelected()));
                // max_dev is reused here as the swap temporary for the deviations.
                max_dev = deviations[max_index];
                deviations[max_index] = deviations[i];
                deviations[i] = max_dev;
                temp_point = hits[max_index];
                hits[max_index] = hits[i];
                hits[i] = temp_point;
            }
            return positionsList;
        }

        List<DimensionPointDeviation> GetMinMax(IDimension i_dimension)
        {
            if (i_dimension == null)
            {
                return null;
            }
            List<double> deviations = i_dimension.Deviations;
            double min_dev = 1e+100;
            double max_dev = -1e+100;
            int min_index = -1;
            int max_index = -1;
            List<DimensionPointDeviation> positionsList = new List<DimensionPointDeviation>();
            // Finds the largest and smallest signed deviation; strict comparisons keep the first
            // occurrence on ties.
            for (int i = 0; i < deviations.Count; ++i)
            {
                if (min_dev > deviations[i])
                {
                    min_dev = deviations[i];
                    min_index = i;
                }
                if (max_dev < deviations[i])
                {
                    max_dev = deviations[i];
                    max_index = i;
                }
            }
            // Both indexes stay -1 only when there are no deviations, giving an empty list.
            if (min_index < 0 || max_index < 0)
            {
                return positionsList;
            }
            // Maximum first, then minimum, with one-based indexes; a single deviation yields the
            // same hit twice. Example: [0.02, -0.03, 0.05] gives hit 3, then hit 2.
            positionsList.Add(new DimensionPointDeviation(
                new Coordinates(i_dimension.DataPoints[max_index]), i_dimension.Deviations[max_index], max_index + 1, IsTheoSelected()));
            positionsList.Add(new DimensionPointDeviation(
                new Coordinates(i_dimension.DataPoints[min_index]), i_dimension.Deviations[min_index], min_index + 1, IsTheoSelected()));
            return positionsList;
        }
        #endregion

        #region IExecute METHODS
        /// <summary>
        /// before starting the actual execution thread, this method is called to setup any members
        /// of the class that are required for execution.
        /// </summary>
        public void DoBeforeExecute()
        {
        }

        ITransform GetMachineToPartTransform()
        {
            return (ITransform)Get("MachineToPart");
        }

        /// <summary>
        /// Sends the point-to position over to Pc-Dmis to be processed
        /// </summary>
        /// <param name="i_Mgr">passed in so you can use the official
        /// drivers to control the Pc-Dmis ExecutionManager</param>
        bool ExecutePointTo(IExecutionManager i_Mgr, DimensionPointDeviation i_Hit)
        {
            List<int> parameterAs = new List<int>();
            List<double> parameterBs = new List<double>(3);
            Point3 convertedPoint = new Point3(i_Hit.Position);
            // Without an alignment the part position is passed on unchanged.
            IAlignment alignment = i_Mgr.PartProgramManager.GetAlignment(this);
            if (alignment != null)
            {
                alignment.TransformPartToMachine(TransformOptions.DEFAULT, i_Hit.Position, ref convertedPoint);
            }
            // The machine position is then converted to the scale X, Y, Z sent as the three double
            // parameters; no integer parameters are sent.
            i_Mgr.ConvertPointFromMachineToScaleXYZ(ref convertedPoint);
            parameterBs.Add(convertedPoint[0]);
            parameterBs.Add(convertedPoint[1]);
            parameterBs.Add(convertedPoint[2]);
            ((IExecuteCustomCommandWithParameters)i_Mgr).ExecuteCustomCommandWithParameters(
                // specified ID number for establishing coordinate and move WCS (9000060)
                    (uint)EXECUTE_CUSTOM_COMMANDS.ec_PCDMIS_40_CNC,
                // parameters
                    parameterAs, parameterBs,
                // optional delegate to search the current program for return strings.  a return value of
                // true means to break out of the search since what you need has been found.
                    null);
            // Returns true whatever the execution manager does with the command.
            return true;
        }

        /// <summary>
        /// this is where the custom command does it's work.  this is also the function that is used
        /// to execute the command via an execution thread, that way the custom command window is
        /// still visible and not hang thru the whole execution.  this way the user can press the
        /// escape key and cancel the execution.
        /// </summary>
        /// <param name="i_Mgr">passed in so you can use the official
        /// drivers to control the Pc-Dmis ExecutionManager</param>
        public void DoExecute(IExecutionManager i_Mgr)
        {
            // Waits for earlier commands first so the target is read after they have run;
            // GetHitValue(true) then rebuilds MoveLocation from the reference and updates
            // MovePosition.
            i_Mgr.WaitForAllObjectsToExecute();
            GetHitValue(true);
            // Move To needs a manager that implements IMoveMachine; otherwise nothing moves.
            if (MotionMethod.Selected == StringsTable.MoveTo && i_Mgr is IMoveMachine)
            {
                // Moves at the move speed of the part program's current settings.
                double f = CommandManager.PartProgramManager.CurrentSettings.MoveSpeed;
                Point3 target = MovePosition;
                // A typed position (no reference) is held as the dialog shows it; the machine moves
                // in X, Y, Z, so a polar one is converted first.
                if (ReferenceCommandGuid == Guid.Empty && !IsCartesianSelected())
                {
                    target = new Point3();
                    MoveFeatureCommandDialog.PolarToCartesian(MovePosition, target);
                }
                (i_Mgr as IMoveMachine).MoveMachine(target, f);
            }
            else if (MotionMethod.Selected == StringsTable.PointTo && i_Mgr as IExecuteCustomCommand != null)
            {
                // Point To against a dimension walks the filtered points; any other reference
                // points once at the single target.
                if (ReferenceCommand is IDimension)
                {
                    // None and Delay send every filtered point without asking; None sends them
                    // back to back, while Delay sleeps after each, e.g. 2.5 seconds gives 2500 ms,
                    // truncated to whole milliseconds.
                    if (PointToMethod.Selected != StringsTable.PointToMethodNextButton)
                    {
                        foreach (DimensionPointDeviation item in FilteredPointToPositions)
                        {
                            if (PointToMethod.Selected == StringsTable.PointToMethodNone)
                            {
                                ExecutePointTo(i_Mgr, item);
                                i_Mgr.WaitForAllObjectsToExecute();
                            }
                            else if (PointToMethod.Selected == StringsTable.PointToMethodDelay)
                            {
                                ExecutePointTo(i_Mgr, item);
                                i_Mgr.WaitForAllObjectsToExecute();
                                System.Threading.Thread.Sleep((int)(1000 * DelayInSeconds));
                            }
                        }
                    }
                    else
                    {
                        // The filter runs once for the count and again for the loop, since each
                        // read of FilteredPointToPositions rebuilds the list.
                        PointToExecutionDialog pointToDialog = new PointToExecutionDialog(this, FilteredPointToPositions.Count);
                        int index = 1;
                        foreach (DimensionPointDeviation item in FilteredPointToPositions)
                        {
                            pointToDialog.UpdateExecutionMessage(index, item);
                            ExecutePointTo(i_Mgr, item);
                            i_Mgr.WaitForAllObjectsToExecute();
                            // Shown modally after each point is sent; Cancel ends execution at
                            // once, and ExecuteNextPoint is cleared before the next point.
                            pointToDialog.ShowDialog(m_Dialog);
                            if (pointToDialog.ExecuteCancel)
                            {
                                return;
                            }
                            pointToDialog.ExecuteNextPoint = false;
                            ++index;
                        }
                    }
                }
                else
                {
                    // GetHitValue(false) keeps the location built at the start of DoExecute; index
                    // 0 marks a target that is not one of a dimension's hits.
                    if (GetHitValue(false))
                    {
                        ExecutePointTo(i_Mgr, new DimensionPointDeviation(MoveLocation, 0.0, 0, IsTheoSelected()));
                    }
                }
            }
        }

        public bool GetHitValue(bool bUpdate)
        {
            bool bMoveDataUpdated = false;
            // Rebuilds MoveLocation when bUpdate is set or none exists yet, and returns whether a
            // location is available; with bUpdate false and a location present it returns true at
            // once. Order of preference: one hit of the reference (feature or dimension), the
            // whole reference feature, then MovePosition; with no reference GUID only MovePosition
            // is used.
            if (MoveLocation == null || bUpdate)
            {
                Guid refCmdGuid = ReferenceCommandGuid;
                if (refCmdGuid != Guid.Empty)
                {
                    IToolkitCommand refCmd = CommandManager.GetCommand(refCmdGuid);
                    // A GUID that no longer resolves leaves MoveLocation untouched and returns
                    // false.
                    if (refCmd != null)
                    {
                        if (HitIndex >= 0)
                        {
                            if (refCmd is IFeature)
                            {
                                // HitIndex is zero-based, matching DataPoints.
                                MoveLocation = new Coordinates(((IFeature)refCmd).DataPoints[HitIndex]);
                                bMoveDataUpdated = true;
                            }
                            else if (refCmd is IDimension)
                            {
                                MoveLocation = new Coordinates(((IDimension)refCmd).DataPoints[HitIndex]);
                                bMoveDataUpdated = true;
                            }
                        }
                        else if (refCmd is IFeature)
                        {
                            MoveLocation = new Coordinates((IFeature)refCmd);
                            bMoveDataUpdated = true;
                        }
                        else if (MovePosition != null)
                        {
                            MoveLocation = new Coordinates(MovePosition);
                            bMoveDataUpdated = true;
                        }
        
                        // Only on a refresh does MovePosition follow the reference, taking the
                        // centroid that matches Meas/Theo.
                        if (bMoveDataUpdated && bUpdate)
                        {
                            MovePosition = IsTheoSelected() ? MoveLocation.TheoCentroid : MoveLocation.MeasCentroid;
                        }
                    }
                }
                else if (MovePosition != null)
                {
                    // A typed position gives equal theoretical and measured centroids.
                    MoveLocation = new Coordinates(MovePosition);
                    bMoveDataUpdated = true;
                }
            }
            else
            {
                bMoveDataUpdated = true;
            }
            return bMoveDataUpdated;
        }

        /// <summary>
        /// after the doexecute function has completed, this method gets called.  used for cleanup
        /// of objects potentially created in the beforeexecute call.
        /// </summary>
        public void DoAfterExecute()
        {
        }

        bool IsTheoSelected()
        {
            // Compares the localized text, so any other selection reads as Meas.
            if (Theo.Selected != StringsTable.Theo)
            {
                return false;
            }
            return true;
        }

        bool IsCartesianSelected()
        {
            // Likewise, any selection other than the Cartesian text reads as Polar.
            if (Cartesian.Selected != StringsTable.Cartesian)
            {
                return false;
            }
            return true;
        }
        #endregion

        #region ITemplate METHODS

        public ToolkitForm Dialog
        {
            get { return m_Dialog; }
        }

        public string Template
        {
            get 
            {
                // File name returned as this command's template.
                return "MOVEFEATURE.xml";
            }
        }
        #endregion

        #region IViewerCommand METHODS

        public bool IsSchemaSupported(long schema)
        {
            // True for schema values of 4913 and above.
            return (long)4913 <= schema;
        }

	public ViewerCommandImplementation Worker 
	{                       
		get
		{
		    return m_ViewerCommandHelper ;
		}
	}
        #endregion

        #region NESTED CLASS COORDINATES
        /// <summary>
        /// Holds a theoretical and a measured centroid so one target serves either Meas/Theo
        /// choice; each constructor leaves both null for a null argument, and the Point3 one gives
        /// both the same value.
        /// </summary>
        public class Coordinates
        {
            Point3 m_TheoCentroid;
            Point3 m_MeasCentroid;

            public Coordinates(IFeature i_Feature)
            {
                if (i_Feature != null)
                {
                    TheoCentroid = new Point3(i_Feature.TheoCentroid);
                    MeasCentroid = new Point3(i_Feature.MeasCentroid);
                }
            }

            public Coordinates(IPoint i_Point)
            {
                if (i_Point != null)
                {
                    TheoCentroid = new Point3(i_Point.TheoCentroid);
                    MeasCentroid = new Point3(i_Point.MeasCentroid);
                }
            }

            public Coordinates(Point3 i_Point)
            {
                if (i_Point != null)
                {
                    TheoCentroid = new Point3(i_Point);
                    MeasCentroid = new Point3(i_Point);
                }
            }

            public Point3 TheoCentroid
            {
                get { return m_TheoCentroid; }
                set { m_TheoCentroid = value; }
            }

            public Point3 MeasCentroid
            {
                get { return m_MeasCentroid; }
                set { m_MeasCentroid = value; }
            }
        }
        #endregion

        #region NESTED CLASS DIMENSIONHIT
        /// <summary>
        /// One point for Point To: its coordinates, deviation, one-based hit index (0 for a single
        /// target) and which centroid Position returns.
        /// </summary>
        public class DimensionPointDeviation
        {
            Coordinates m_Point;
            double m_Deviation;
            bool m_Theo;
            int m_Index;

            /// <summary>
            /// Constructor for help with point to in dimension list
            /// </summary>
            /// <param name="i_Point"></param>
            /// <param name="i_Deviation"></param>
            public DimensionPointDeviation(Coordinates i_Point, double i_Deviation, int i_Index, bool i_Theo)
            {
                m_Point = i_Point;
                m_Deviation = i_Deviation;
                m_Index = i_Index;
                m_Theo = i_Theo;
            }

            public Coordinates Hit
            {
                get { return m_Point; }
                set { m_Point = value; }
            }

            public double Deviation
            {
                get { return m_Deviation; }
                set { m_Deviation = value; }
            }

            public bool Theo
            {
                get { return m_Theo; }
                set { m_Theo = value; }
            }

            public Point3 Position
            {
                get 
                {
                    // Reads Hit's centroids on each call, so changing Theo switches Position
                    // without rebuilding the item.
                    return m_Theo ? Hit.TheoCentroid : Hit.MeasCentroid;
                }
            }

            public int Index
            {
                get { return m_Index; }
                set { m_Index = value; }
            }
        }
        #endregion
    }
}
