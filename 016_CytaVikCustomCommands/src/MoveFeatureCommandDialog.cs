/*
 * Edits a MoveFeatureCommand through a form. The user picks a reference feature, one of its hits,
 * or a filtered dimension point from a tree built out of earlier part-program commands, and the
 * target's coordinates appear in X/Y/Z or R/A/Z text boxes. Each time the form becomes visible,
 * UpdateDialogFromCommand copies the command into the controls and rebuilds the tree; the Create
 * and Test buttons copy the controls back through UpdateCommandFromDialog. The current selection
 * (GUID, ID string, 1-based hit index, stored coordinates) lives in m_ fields shared by the tree
 * handlers and both copy methods. Changes to the coordinate system, value type, motion or filter
 * refill the tree, and the active sensor tip can force point-to motion.
 */
using System;
using System.Windows.Forms;
using System.Collections.Generic;
using System.Drawing;

using CytaVik.Toolkit.Command;
using CytaVik.Toolkit.Command.CommandData;
using CytaVik.Toolkit.Command.Dimensions;
using CytaVik.Toolkit.Command.Optional;
using CytaVik.Toolkit.Features;
using CytaVik.Toolkit.Managers;
using CytaVik.Toolkit.MathTools;
using CytaVik.Toolkit.PartProgram;
using CytaVik.Toolkit.Sensors;

namespace CytaVik.CustomCommands
{
    public partial class MoveFeatureCommandDialog : ToolkitForm
    {
        /// <summary>
        /// The command being edited, set once by the constructor. Every lookup through
        /// CommandManager or PartProgramManager goes through it, so methods that rebuild the tree
        /// need it to be non-null.
        /// </summary>
        private MoveFeatureCommand owner;
        /// <summary>
        /// Reference command cached when a node is selected or the dialog is loaded. This is
        /// separate from the CurrentReferenceCommand property, which looks the command up again by
        /// GUID on each read.
        /// </summary>
        private IToolkitCommand m_CurrentReferenceCommand;
        /// <summary>
        /// Coordinates of the selected target, holding both theoretical and measured centroids.
        /// This lets a Theo/Meas switch recompute the shown position without looking at the tree
        /// again.
        /// </summary>
        private MoveFeatureCommand.Coordinates m_CurrentLocation;

        #region  Properties
        /// <summary>
        /// Four fixed decimals, so 1.23456 is written into a text box as "1.2346".
        /// </summary>
        string DistanceFormat => "F4";
        string AngleFormat => "F4";

        /// <summary>
        /// Reads and writes the first coordinate text box. Text that does not parse, including an
        /// empty box, reads as 0 rather than throwing.
        /// </summary>
        double PositionX
        {
            get { double value = 0; return double.TryParse(textBoxX.Text, out value) ? value : 0; }
            set { textBoxX.Text = value.ToString(DistanceFormat); }
        }

        /// <summary>
        /// Second coordinate. In polar mode it holds the angle in radians, so the format is chosen
        /// by Cartesian, although both formats currently give four decimals.
        /// </summary>
        double PositionY
        {
            get { double value = 0; return double.TryParse(textBoxY.Text, out value) ? value : 0; }
            set
            {
                if (Cartesian)
                {
                    textBoxY.Text = value.ToString(DistanceFormat);
                }
                else
                {
                    textBoxY.Text = value.ToString(AngleFormat);
                }
            }
        }

        double PositionZ
        {
            get { double value = 0; return double.TryParse(textBoxZ.Text, out value) ? value : 0; }
            set { textBoxZ.Text = value.ToString(DistanceFormat); }
        }

        /// <summary>
        /// Composes a point from the three parsed text boxes. Setting it goes through each
        /// coordinate setter, so the values are rounded to four decimals on display, and reading
        /// back gives the rounded values.
        /// </summary>
        Point3 Position
        {
            get
            {
                return new Point3(PositionX, PositionY, PositionZ);
            }
            set
            {
                PositionX = value.X;
                PositionY = value.Y;
                PositionZ = value.Z;
            }
        }

        /// <summary>
        /// Count used by the N-worst filter. Non-numeric text reads as 0. Setting it changes the
        /// text box and so raises TextChanged, which refills the tree.
        /// </summary>
        public int NWorst
        {
            get { int value = 0; return int.TryParse(textBoxNWorst.Text, out value) ? value : 0; }
            set { textBoxNWorst.Text = value.ToString(); }
        }

        /// <summary>
        /// Besides storing the ID, the setter looks for a tree node whose label or hit path matches
        /// it and highlights that node. When nothing matches, GetNode returns null and the
        /// highlight call does nothing.
        /// </summary>
        public string CurrentReferenceCommandId
        {
            get { return m_CurrentReferenceCommandId; }
            set
            {
                m_CurrentReferenceCommandId = value;
                TreeNode node = GetNode(m_CurrentReferenceCommandId);
                HighlightTreeNode(node, true);
            }
        }

        /// <summary>
        /// One-based index of the selected hit inside the dialog. The copy methods add or subtract
        /// 1 when they exchange it with the command.
        /// </summary>
        public int CurrentHitIndex
        {
            get { return m_CurrentHitIndex; }
            set { m_CurrentHitIndex = value; }
        }

        System.Guid m_CurrentReferenceCommandGuid = System.Guid.Empty;
        public System.Guid CurrentReferenceCommandGuid
        {
            get { return m_CurrentReferenceCommandGuid; }
            set { m_CurrentReferenceCommandGuid = value; }
        }

        public double Delay
        {
            get { double value = 0; return double.TryParse(textBoxDelay.Text, out value) ? value : 0; }
            set { textBoxDelay.Text = value.ToString();}

        }

        private string m_CurrentReferenceCommandId = string.Empty;
        private int m_CurrentHitIndex = -1;

        /// <summary>
        /// Looked up fresh through the owner's command manager using the stored GUID, so it can
        /// differ from the cached m_CurrentReferenceCommand field. It yields null when no owner is
        /// set.
        /// </summary>
        public IToolkitCommand CurrentReferenceCommand
        {
            get
            {
                if (this.owner == null)
                {
                    return null;
                }
                return this.owner.CommandManager.GetCommand(this.CurrentReferenceCommandGuid);
            }
        }
#endregion

        /// <summary>
        /// Maps the checked filter radio button to its string, checked in a fixed order. When no
        /// button is checked it returns the NA string.
        /// </summary>
        public
        string
        GetFilterType ()
        {
            string returnValue;

            if (this.radioButtonFilterAll.Checked)
            {
                returnValue = StringsTable.FilterAll;
            } 
            else if (this.radioButtonMinMax.Checked)
            {
                returnValue = StringsTable.FilterMinMax;
            } 
            else if (this.radioButtonNWorst.Checked)
            {
                returnValue = StringsTable.FilterNWorst;
            } 
            else if (this.radioButtonOutOfTolerance.Checked)
            {
                returnValue = StringsTable.FilterOutOfTolerance;
            } 
            else 
            {
                returnValue = StringsTable.NA;
            }

            return returnValue;
        }

        /// <summary>
        /// Checks the matching filter button, then seeds NWorst. All points uses the dimension's
        /// data point count (or 1 for a non-dimension), MinMax uses 2, out-of-tolerance uses 1, and
        /// N-worst keeps the typed count. Each change can raise CheckedChanged or TextChanged and
        /// refill the tree.
        /// </summary>
        public
        void
        SetFilterType( string value )
        {
            if ( ( StringsTable.FilterAll == value ) )
            {
                this.radioButtonFilterAll.Checked = true;
                if ( ( this.m_CurrentReferenceCommand is IDimension ) )
                {
                    this.NWorst = ( this.m_CurrentReferenceCommand as IDimension ).DataPoints.Count;
                } 
                else 
                {
                    this.NWorst = 1;
                }

            } 
            else if ( ( StringsTable.FilterMinMax == value ) )
            {
                this.radioButtonMinMax.Checked = true;
                this.NWorst = 2;
            } 
            else if ( ( StringsTable.FilterNWorst == value ) )
            {
                this.radioButtonNWorst.Checked = true;
            } 
            else if ( ( StringsTable.FilterOutOfTolerance == value ) )
            {
                this.radioButtonOutOfTolerance.Checked = true;
                this.NWorst = 1;
            } 
            else 
            {
                // An unknown string leaves no filter button checked, so GetFilterType will return
                // NA afterwards.
                this.radioButtonOutOfTolerance.Checked = false;
                this.radioButtonNWorst.Checked = false;
                this.radioButtonMinMax.Checked = false;
                this.radioButtonFilterAll.Checked = false;
            }

        }

        /// <summary>
        /// Checks the matching point-to button. The delay box is enabled only for the delay method,
        /// and every other case resets Delay to 0. Callers that want a stored delay must set Delay
        /// after this call, as UpdateDialogFromCommand does.
        /// </summary>
        public
        void
        SetPointToMethod( string i_Value )
        {
            var delayEnable = false;
            if ( ( i_Value == StringsTable.PointToMethodNone ) )
            {
                this.radioButtonNone.Checked = true;
                this.Delay = 0;
            }
            else if ( ( i_Value == StringsTable.PointToMethodDelay ) )
            {
                this.radioButtonDelay.Checked = true;
                delayEnable = true;
            }
            else if ( ( i_Value == StringsTable.PointToMethodNextButton ) )
            {
                this.radioButtonNextMove.Checked = true;
                this.Delay = 0;
            }
            else
            {
                radioButtonNextMove.Checked = false;
                radioButtonDelay.Checked = false;
                radioButtonNone.Checked = false;
                this.Delay = 0;
            }

            // Set last so the enabled state is correct even when the radio button's own
            // CheckedChanged handler did not fire, for example because the button was already
            // checked.
            this.textBoxDelay.Enabled = delayEnable;
        }

        /// <summary>
        /// Inverse of SetPointToMethod. When no point-to button is checked it returns the NA
        /// string.
        /// </summary>
        public
        string
        GetPointToMethod ()
        {
            var returnValue = StringsTable.NA;

            if ( this.radioButtonNone.Checked )
            {
                returnValue = StringsTable.PointToMethodNone;
            } 
            else if ( this.radioButtonDelay.Checked )
            {
                returnValue = StringsTable.PointToMethodDelay;
            } 
            else if ( this.radioButtonNextMove.Checked )
            {
                returnValue = StringsTable.PointToMethodNextButton;
            }

            return returnValue;
        }

#region checked changed
        /// <summary>
        /// Sets both buttons explicitly, so false selects measured values. Changing the Theo button
        /// raises radioButtonTheo_CheckedChanged, which refills the tree and recomputes the
        /// position.
        /// </summary>
        public 
        bool
        Theo
        { 
            get => radioButtonTheo.Checked;
            set
            {
                radioButtonTheo.Checked = value;
                radioButtonMeas.Checked = !value;
            }
        } 

        /// <summary>
        /// Changing this raises radioButtonCartesian_CheckedChanged, which relabels the boxes and
        /// converts the displayed numbers between the two coordinate systems.
        /// </summary>
        public 
        bool
        Cartesian
        { 
            get => radioButtonCartesian.Checked;
            set
            {
                radioButtonCartesian.Checked = value;
                radioButtonPolar.Checked = !value;
            }
        } 
#endregion

        public 
        MoveFeatureCommandDialog (
            MoveFeatureCommand i_Owner )
        {
               // The owner is dereferenced here, so a null owner throws before any control exists.
               // The help manager is taken before InitializeComponent runs.
               this.HelpManager = i_Owner.CommandManager.PartProgramManager.HelpManager;

            InitializeComponent ();
            owner = i_Owner;

        }

        /// <summary>
        /// Converts radius, angle and height into X, Y and Z, with the angle in radians as Math.Cos
        /// and Math.Sin expect. For example, (2, π/2, 5) becomes roughly (0, 2, 5). All inputs are
        /// read into locals before the output is written.
        /// </summary>
        public
        static
        void
        PolarToCartesian( Point3 i_Polar, Point3 o_Cartesian )
        {
            double r = i_Polar.X;
            double a = i_Polar.Y;
            double z = i_Polar.Z;
            o_Cartesian.X = r * Math.Cos (a);
            o_Cartesian.Y = r * Math.Sin (a );
            o_Cartesian.Z = z;
        }

        /// <summary>
        /// Gives the planar radius, the angle from Atan2 in radians within -π..π, and the unchanged
        /// height. For example, (0, -3, 5) becomes (3, -1.5708, 5). Reading into locals first
        /// allows the same point to be passed as input and output.
        /// </summary>
        public
        static
        void
        CartesianToPolar( Point3 i_Cartesian, Point3 o_Polar )
        {
            double x = i_Cartesian.X;
            double y = i_Cartesian.Y;
            double z = i_Cartesian.Z;
            o_Polar.X = Math.Sqrt (x * x + y * y);
            o_Polar.Y = Math.Atan2(y, x);
            o_Polar.Z = z;
        }

        /// <summary>
        /// Reinterprets the numbers currently in the boxes as polar and rewrites them as Cartesian.
        /// Each toggle rounds to four decimals, so repeated switching can shift the last digit.
        /// </summary>
        void
        ConvertToCartesian ()
        {
            Point3 cartesian = new Point3();
            PolarToCartesian(Position, cartesian);
            Position = cartesian;
        }

        void
        ConvertToPolar ()
        {
            Point3 polar = new Point3();
            CartesianToPolar(Position, polar);
            Position = polar;
        }

        /// <summary>
        /// Copies the command into the controls, then rebuilds the tree and applies the active tip.
        /// With a null command it only resets the position to the origin and selects default radio
        /// buttons, and the stored selection fields keep their old values.
        /// </summary>
        public 
        void
        UpdateDialogFromCommand ( MoveFeatureCommand i_command )
        {
            if ( i_command != null )
            {
                // Converts the command's hit index to the dialog's 1-based index; for example, a
                // stored 2 shows as hit 3 here.
                this.m_CurrentHitIndex = i_command.HitIndex + 1;
                this.m_CurrentReferenceCommandGuid = i_command.ReferenceCommandGuid;
                this.m_CurrentReferenceCommand = i_command.ReferenceCommand;
                this.m_CurrentReferenceCommandId = i_command.ReferenceCommandId;
                this.m_CurrentLocation = i_command.MoveLocation;

                // Set before any position is written, so the conversion triggered by the radio
                // change acts on the old text, which is then overwritten.
                this.Cartesian = ( i_command.Cartesian.Selected == StringsTable.Cartesian );

                this.UpdateMoveLocation( i_command.MoveLocation );

                // An explicit move position is used only when there is no stored location or no
                // reference ID. Otherwise the location written just above is kept.
                if ( ( i_command.MoveLocation == null ) || ( this.m_CurrentReferenceCommandId == String.Empty ) ) 
                {
                    this.UpdateMovePosition( i_command.MovePosition);
                }  

                this.Theo = ( i_command.Theo.Selected == StringsTable.Theo );

                // Both sides are upper-cased before the comparison, so it matches regardless of
                // letter case.
                if ( ( ( i_command.MotionMethod != null ) && 
                        ( ( i_command.MotionMethod.Selected.ToUpper (  ) == StringsTable.PointTo.ToUpper (  ) ) ) ) )
                {
                    this.radioButtonPointTo.Checked = true;
                    // The filter and point-to groups are shown only when the reference is a
                    // dimension. The point-to settings are read back only in that case.
                    bool enable = ( i_command.ReferenceCommand is IDimension );
                    this.enableFilterControls( enable );
                    this.enablePointToControls( enable );

                    if ( enable )
                    {
                        this.SetPointToMethod( i_command.PointToMethod.Selected);
                        this.Delay = i_command.DelayInSeconds;
                        this.SetFilterType( i_command.FilterType.Selected);
                        this.NWorst = i_command.NWorst;
                    }
                } 
                else
                {
                    this.radioButtonMoveTo.Checked = true;
                }

            }
            else
            {
                this.Position = new Point3( 0, 0, 0);
                this.radioButtonMeas.Select();
                this.radioButtonCartesian.Select();
                this.radioButtonFilterAll.Select();
                this.radioButtonMoveTo.Select();
                this.radioButtonDelay.Select();
            }

            this.fillCommandListBox();
            // The current settings tip may force point-to motion and disable move-to, overriding
            // the motion button chosen above.
            ISensorTip tip = this.owner.CommandManager.PartProgramManager.CurrentSettings.SettingsTip;
            this.updateMoveToForTip(tip);
       }

        /// <summary>
        /// Writes the controls back into the command and refreshes its edit window. The point-to
        /// method, delay, filter and count are written only in point-to mode; otherwise the command
        /// keeps its earlier values for those fields.
        /// </summary>
        void
        UpdateCommandFromDialog( MoveFeatureCommand i_command)
        {
            if ( i_command != null )
            {
                System.Guid referenceCommandGuid = this.m_CurrentReferenceCommandGuid;
                string referenceCommandId = this.m_CurrentReferenceCommandId;
                int hitIndex = this.m_CurrentHitIndex;

                i_command.MovePosition = this.Position;
                i_command.MoveLocation = this.m_CurrentLocation;
                i_command.ReferenceCommandGuid = referenceCommandGuid;
                i_command.ReferenceCommandId = referenceCommandId;
                // Reverses the +1 applied on load; for example, dialog hit 3 is stored as 2.
                i_command.HitIndex = hitIndex - 1;

                i_command.Cartesian.Selected = this.Cartesian ? StringsTable.Cartesian : StringsTable.Polar ;
                i_command.Theo.Selected = this.Theo ? StringsTable.Theo : StringsTable.Meas;
                if ( this.radioButtonPointTo.Checked )
                {
                    i_command.MotionMethod.Selected = StringsTable.PointTo;
                    i_command.PointToMethod.Selected = this.GetPointToMethod();
                    i_command.DelayInSeconds = this.Delay;
                    i_command.FilterType.Selected = this.GetFilterType();
                    i_command.NWorst = this.NWorst;
                } 
                else 
                {
                    i_command.MotionMethod.Selected = StringsTable.MoveTo;
                }

                i_command.RefreshEditWindow();
                this.buttonCreate.Text = StringsTable.OK;
            }
        }

        /// <summary>
        /// Rebuilds the tree from scratch. IsValid is both the filter and the visitor: it adds
        /// nodes as a side effect. The last program command is visited directly first, and only
        /// then is FindCommandBefore asked to walk the earlier commands.
        /// </summary>
        void
        fillCommandListBox ()
        {
            treeViewInputCommands.Nodes.Clear();

            IToolkitCommand prevCommand = this.owner.CommandManager.PartProgramManager.LastCommand;
            if ( this.IsValid ( prevCommand ) )
            {
                this.owner.CommandManager.PartProgramManager.FindCommandBefore(
                    this.IsValid, prevCommand );
            }
        }

        static
        string 
        HitName (
            int i_hitcount )
        {
            // Builds a hit label such as the Hit string followed by "[3]". GetNode relies on the
            // same form to match hit paths.
            return StringsTable.Hit + "[" + i_hitcount.ToString() + "]";
        }

        /// <summary>
        /// Adds a root node for each feature, and for each supported dimension while point-to is
        /// checked, highlighting the one whose ID matches the current reference. Commands with an
        /// empty ID add nothing. Every path returns true.
        /// </summary>
        bool 
        IsValid (
            IToolkitCommand i_Cmd )
        {
            string strID = i_Cmd.ID;
            if ( string.Empty == strID )
            {
                return true;
            }

            if ( i_Cmd is IFeature )
            {
                IFeature feature = i_Cmd as IFeature ;
                // Feature root nodes carry hit index -1 and the feature's own coordinates. Their
                // hit children are loaded later by LoadHits, when the node is first selected.
                MoveFeatureCommand.Coordinates coordinates = new MoveFeatureCommand.Coordinates( feature );
                TreeNode node = this.addNode(
                    null, strID, 
                    new TreeNodeData( this.owner, i_Cmd.InstanceGUID , -1, coordinates ) );
                if ( ( ( this.m_CurrentReferenceCommandId != null ) && 
                        ( this.m_CurrentReferenceCommandId.Equals( strID ) ) ) )
                {
                    this.HighlightTreeNode( node, true);
                } 
                else 
                {
                    this.HighlightTreeNode( node, false);
                }

            } 
            else if ( ( i_Cmd is IDimension ) && this.radioButtonPointTo.Checked )
            {
                object type = i_Cmd.Get("PCDMISType");
                // Only dimensions whose PCDMISType is an int in 1100..1118, or equal to 184, are
                // listed. Any non-int value skips the dimension.
                if ( type is int && ( ( ( ( int )type >= 1100 ) && ( ( int )type <= 1118 ) ) || ( ( int )type == 184 ) ) )
                {
                    TreeNode node = this.addNode( null, strID, new TreeNodeData( this.owner, i_Cmd.InstanceGUID , -1, null ) );
                    if ( ( ( this.m_CurrentReferenceCommandId != null ) && 
                            ( this.m_CurrentReferenceCommandId.Equals( strID ) ) ) )
                    {
                        this.HighlightTreeNode( node, true);
                    }

                    // Child nodes depend on the current filter type and NWorst, which is why the
                    // filter handlers refill the tree.
                    List<MoveFeatureCommand.DimensionPointDeviation> filteredPointToPositions	= this.owner.GetFilteredPointToPositions( i_Cmd as IDimension, this.GetFilterType(), this.NWorst);

                    if ( filteredPointToPositions != null )
                    {
                        int hitCount = 1;
                        foreach ( MoveFeatureCommand.DimensionPointDeviation pointToPosition in filteredPointToPositions )
                        {
                            // The label shows the point's own index, while the stored hit index is
                            // a running 1-based count. For example, filtered indices 7 and 2 give
                            // labels Hit[7] and Hit[2] with stored indices 1 and 2.
                            string text = HitName( pointToPosition.Index ) + " . " + StringsTable.Deviation + "(" + pointToPosition.Deviation.ToString(this.DistanceFormat) + ")";
                            this.addNode(node, text, new TreeNodeData( this.owner, i_Cmd.InstanceGUID , hitCount, pointToPosition.Hit ));
                            hitCount += 1;
                        }

                    }

                }

            }

            return true;
        }

        /// <summary>
        /// Adds one child per data point, starting from hitCount, and returns the next unused
        /// count. Four points starting at 1 return 5. A feature with one point or none adds nothing
        /// and returns hitCount unchanged.
        /// </summary>
        int
        LoadHits (
            IToolkitCommand i_Cmd, int hitCount, IFeature feature, System.Windows.Forms.TreeNode node)
        { 
            if ( feature.DataPoints.Count > 1 )	
            {
                int featureDataPointCount = feature.DataPoints.Count;
                foreach ( IPoint point in feature.DataPoints )
                {
                    string text	= HitName( hitCount );  
                    TreeNode node1 = this.addNode( node, text, new TreeNodeData( this.owner, i_Cmd.InstanceGUID , hitCount, new MoveFeatureCommand.Coordinates( point ) ));
                    // The reference ID for a hit comes from MoveFeatureCommand, so a hit matching
                    // the stored ID is highlighted and its parent expanded.
                    var refId = MoveFeatureCommand.GetReferenceCommandId( feature, hitCount, featureDataPointCount);
                    if ( ( ( this.m_CurrentReferenceCommandId != null ) && 
                            ( this.m_CurrentReferenceCommandId.Equals( refId ) ) ) )
                    {
                        this.HighlightTreeNode( node1, true);

                        if ( node1.Parent != null )
                        {
                            node1.Parent.Expand();
                        }

                    } 
                    else 
                    {
                        this.HighlightTreeNode( node1, false);
                    }

                    hitCount += 1;
                }

            }

            return hitCount;
        }

        /// <summary>
        /// Children are appended under their parent, but root nodes are inserted at index 0. Each
        /// new root therefore appears above the ones added before it.
        /// </summary>
        TreeNode
        addNode (TreeNode i_parentNode, string i_nodeName, TreeNodeData i_nodeData )
        {
            TreeNode node;
            if ( i_parentNode != null )
            {
                node = i_parentNode.Nodes.Add( i_nodeName );
            }
            else 
            {
                node = treeViewInputCommands.Nodes.Insert( 0, i_nodeName );
            }

            node.Tag = i_nodeData;
            return node;
        }

        /// <summary>
        /// For tips that report a reflector type, any value other than 1 forces point-to and
        /// disables move-to, while 1 re-enables move-to. A null tip, or a tip without reflector
        /// type, changes nothing.
        /// </summary>
        void
        updateMoveToForTip(
            ISensorTip tip )
        {
            if ( tip != null )
            {
                if ( tip is ITPSTipParams )
                {
                    ITPSTipParams tpsTip = tip as ITPSTipParams ;
                    if ( tpsTip.HasReflectorType )
                    {
                        if ( tpsTip.ReflectorType != 1 )
                        {
                            this.radioButtonPointTo.Checked = true;
                            this.radioButtonMoveTo.Enabled = false;
                        } 
                        else 
                        {
                            this.radioButtonMoveTo.Enabled = true;
                        }

                    }

                }

            }

        }

        /// <summary>
        /// Callback for FindCommandBefore. Null gives false, and non-probe commands or probes
        /// without a sensor give true. A probe with a sensor applies its active tip's settings and
        /// returns false.
        /// </summary>
        bool 
        updateMoveToForTipCmd(
            IToolkitCommand i_Cmd )
        {
            bool returnValue = ( i_Cmd != null );
            if ( i_Cmd is IProbe )
            {
                IProbe probeCmd = i_Cmd as IProbe ;
                if ( probeCmd.Sensor != null )
                {
                    ISensorTip currentTip = probeCmd.Sensor.ActiveTip;
                    foreach ( ISensorTip tip in probeCmd.Sensor.Tips )
                    {
                        if ( tip.ID == currentTip.ID )
                        {
                            this.updateMoveToForTip(tip);
                            break;
                        }

                    }

                    returnValue = false;
                }

            }

            return returnValue;
        }

#region Event Handlers
        /// <summary>
        /// Defaults applied when the form loads. Each assignment can raise the matching
        /// CheckedChanged handler.
        /// </summary>
        void
        MoveFeatureCommandDialog_Load (
            object sender, // Source of the event
            System.EventArgs e ) // Event data
        {
            this.Cartesian = true;
            this.radioButtonMoveTo.Checked = true;
            this.Theo = true;
            this.radioButtonFilterAll.Checked = true;
            this.radioButtonNone.Checked = true;
        }

        void
        MoveFeatureCommandDialog_HelpRequested (object sender, System.Windows.Forms.HelpEventArgs hlpevent)
        {
            this.HelpManager?.WebHelp(91003u);
        }

        /// <summary>
        /// Marks the form accepted, copies the controls into the command, then hides the form.
        /// Hiding raises VisibleChanged, but that handler acts only when the form becomes visible.
        /// </summary>
        void
        buttonCreate_Click (
            object sender, // Source of the event
            System.EventArgs e ) // Event data
        {
           this.FormAccepted = true;

            this.UpdateCommandFromDialog(this.owner);
            this.Hide();
        }

        /// <summary>
        /// Hides the form without copying anything, so edits are dropped and reloaded from the
        /// command the next time it is shown.
        /// </summary>
        void
        buttonClose_Click (
            object sender, // Source of the event
            System.EventArgs e ) // Event data
        {
            this.FormAccepted = false;
            this.Hide();
        }



        /// <summary>
        /// Wired only to the Cartesian button. Checking Polar unchecks Cartesian in the same group,
        /// so this handler fires on both switches and converts the displayed numbers each way.
        /// </summary>
        void
        radioButtonCartesian_CheckedChanged (
            object sender, // Source of the event
            System.EventArgs e ) // Event data
        {
            if ( this.Cartesian )
            {
                this.labelX.Text = "X";
                this.labelY.Text = "Y";
                this.labelZ.Text = "Z";
                this.ConvertToCartesian();
            } else {
                this.labelX.Text = "R";
                this.labelY.Text = "A";
                this.labelZ.Text = "Z";
                this.ConvertToPolar();
            }

            this.fillCommandListBox();
        }

        /// <summary>
        /// Wired only to the Theo button, so it runs on both switches. It prefers the stored
        /// coordinates; otherwise it uses the reference command's centroid. With neither available,
        /// the centroid is null and the typed values stay as they are.
        /// </summary>
        void
        radioButtonTheo_CheckedChanged (
            object sender, // Source of the event
            System.EventArgs e ) // Event data
        {
            this.fillCommandListBox();
            if ( ( this.m_CurrentLocation != null ) && ( this.m_CurrentReferenceCommand != null ) )
            {
                this.UpdateMoveLocation( this.m_CurrentLocation );
            } else {
                this.UpdateMovePosition( this.GetDisplayCentroid( this.m_CurrentReferenceCommand ) );
            }
        }

        /// <summary>
        /// Fires on both transitions of the motion choice. The groups are shown only in point-to
        /// mode with a dimension reference looked up by GUID.
        /// </summary>
        void
        radioButtonMoveTo_CheckedChanged (
            object sender, // Source of the event
            System.EventArgs e ) // Event data
        {
            bool isDimension = false;
            if ( ( ( this.CurrentReferenceCommand != null ) && 
                    ( this.CurrentReferenceCommand is IDimension ) ) )
            {
                isDimension = this.radioButtonPointTo.Checked;
            }

            this.enablePointToControls( isDimension );
            this.enableFilterControls( isDimension );
            this.fillCommandListBox();
        }

        /// <summary>
        /// Shows or hides the group rather than disabling it, so hidden settings keep their values.
        /// </summary>
        void
        enablePointToControls ( bool enable )
        {
            this.groupBoxPointToMethod.Visible = enable;
        } //enablePointToControls

        void
        enableFilterControls ( bool enable )
        {
            this.groupBoxFilter.Visible = enable;
        } //enableFilterControls

        /// <summary>
        /// The count box is editable only for the N-worst filter. The same rule is repeated in each
        /// filter handler because only the buttons whose state changed raise events.
        /// </summary>
        void
        radioButtonNWorst_CheckedChanged (
            object sender, // Source of the event
            System.EventArgs e ) // Event data
        {
            this.textBoxNWorst.Enabled = this.radioButtonNWorst.Checked;
            this.fillCommandListBox();
        }

        void
        radioButtonFilterAll_CheckedChanged (
            object sender, // Source of the event
            System.EventArgs e ) // Event data
        {
            this.textBoxNWorst.Enabled = this.radioButtonNWorst.Checked;
            this.fillCommandListBox();
        }

        void
        radioButtonMinMax_CheckedChanged (
            object sender, // Source of the event
            System.EventArgs e ) // Event data
        {
            this.textBoxNWorst.Enabled = this.radioButtonNWorst.Checked;
            this.fillCommandListBox();
        }

        void
        radioButtonOutOfTolerance_CheckedChanged (
            object sender, // Source of the event
            System.EventArgs e ) // Event data
        {
            this.textBoxNWorst.Enabled = this.radioButtonNWorst.Checked;
            this.fillCommandListBox();
        }

        /// <summary>
        /// Refills the tree on every keystroke. A partly typed or non-numeric count reads as 0.
        /// </summary>
        void
        textBoxNWorst_TextChanged (
            object sender, // Source of the event
            System.EventArgs e ) // Event data
        {
            this.fillCommandListBox();
        }

        void
        radioButtonDelay_CheckedChanged (
            object sender, // Source of the event
            System.EventArgs e ) // Event data
        {
            this.textBoxDelay.Enabled = this.radioButtonDelay.Checked;
        }

        void
        radioButtonNone_CheckedChanged (
            object sender, // Source of the event
            System.EventArgs e ) // Event data
        {
            this.textBoxDelay.Enabled = this.radioButtonDelay.Checked;
        }

        void
        radioButtonNextMove_CheckedChanged (
            object sender, // Source of the event
            System.EventArgs e ) // Event data
        {
            this.textBoxDelay.Enabled = this.radioButtonDelay.Checked;
        }

        /// <summary>
        /// Root nodes match on exact text. Children match when the name contains the parent label,
        /// a dot and HitName of the child's 1-based position, so "CIR1.Hit[2]" finds the second
        /// child of CIR1. A null name, or no match, gives null.
        /// </summary>
        TreeNode
        GetNode (string i_NodeName)
        {
            if ( i_NodeName == null )
            {
                return null;
            } 

            foreach ( TreeNode featureNode in this.treeViewInputCommands.Nodes )
            {
                if ( featureNode.Text.Equals( i_NodeName ) )
                {
                    return featureNode;
                } 
                else 
                {
                    int hitCount = 1;
                    foreach ( TreeNode hitNode in featureNode.Nodes )
                    {
                        var hitName = featureNode.Text + "." + HitName( hitCount );
                        if ( i_NodeName.Contains( hitName ) )
                        {
                            return hitNode;
                        }

                        hitCount += 1;
                    }

                }

            }

            return null; 
        }

        protected delegate void HighlightTreeNodeDelegate(TreeNode i_Node, bool i_Highlight);
        /// <summary>
        /// Marshals to the UI thread when called from another thread. Highlighting also makes the
        /// node the tree's selection, which can raise AfterSelect. A null node is ignored.
        /// </summary>
        public
        void
        HighlightTreeNode ( TreeNode i_Node, bool i_Highlight )
        {
            if ( this.InvokeRequired )
            {
                Invoke( new HighlightTreeNodeDelegate( this.HighlightTreeNode ), new object[] { 			i_Node, 						i_Highlight } );
                return ;
            }

            if ( i_Node != null )
            {
                i_Node.Checked = i_Highlight;
                if ( i_Highlight )
                {
                    i_Node.BackColor = System.Drawing.SystemColors.Highlight;
                    i_Node.ForeColor = System.Drawing.SystemColors.Window;
                    treeViewInputCommands.SelectedNode = i_Node;
                } 
                else 
                {
                    i_Node.BackColor = System.Drawing.SystemColors.Window;
                    i_Node.ForeColor = System.Drawing.SystemColors.WindowText;
                }

            }

        }

        /// <summary>
        /// Tag stored on each tree node. It keeps the command's GUID instead of the command itself
        /// and resolves the command through the owner on each read. Point is null for dimension
        /// root nodes.
        /// </summary>
        class TreeNodeData 
        {
            MoveFeatureCommand.Coordinates m_Point;
            MoveFeatureCommand m_Owner;
            System.Guid m_Guid = System.Guid.Empty;
            int m_HitIndex = -1;

            public TreeNodeData(
                MoveFeatureCommand i_Owner,
                System.Guid i_Guid,
                int i_HitIndex,
                MoveFeatureCommand.Coordinates i_Point)
            {
                this.m_Guid = i_Guid;
                this.m_HitIndex = i_HitIndex;
                this.m_Point = i_Point;
                this.m_Owner = i_Owner;
            }

            public IToolkitCommand Command
            {
                get
                {
                    if (this.m_Owner == null)
                    {
                        return null;
                    }
                    return this.m_Owner.CommandManager.GetCommand(this.m_Guid);
                }
                // Only the GUID is stored, and a null value throws here.
                set
                {
                    this.m_Guid = value.InstanceGUID;
                }
            }

            public System.Guid GUID
            {
                get { return this.m_Guid; }
                set { this.m_Guid = value; }
            }

            public int HitIndex
            {
                get { return this.m_HitIndex; }
                set { this.m_HitIndex = value; }
            }

            public
            MoveFeatureCommand.Coordinates Point
            {
                get
                {
                    return this.m_Point;
                }

                set
                {
                    this.m_Point = value;
                }
            }
        }

        /// <summary>
        /// Clears the previous highlight, then takes the node's tag as the new reference. It builds
        /// the ID, loads hits lazily, updates the position, shows the dimension groups and applies
        /// tip settings from the probe found before the reference command.
        /// </summary>
        private void
        treeViewInputCommands_AfterSelect (object sender, TreeViewEventArgs e)
        {
            TreeNode currentNode = GetNode(this.m_CurrentReferenceCommandId);
            if ( currentNode != null )
            {
                this.HighlightTreeNode( currentNode, false);
            }

            if ( ( ( e.Node.Tag != null ) && 
                    ( this.treeViewInputCommands.SelectedNode != null ) ) )
            {
                TreeNodeData data = e.Node.Tag as TreeNodeData ;
                if ( data != null )
                {
                    this.m_CurrentReferenceCommand = data.Command;
                    this.m_CurrentLocation = data.Point;
                    this.m_CurrentReferenceCommandGuid = data.GUID;
                    this.m_CurrentHitIndex = data.HitIndex;

                    if ( e.Node.Parent != null )
                    {
                        // For a child, the ID becomes parent text, a dot and the node text, for
                        // example "PLN1.Hit[2]"; a root node's ID is just its text.
                        this.m_CurrentReferenceCommandId = e.Node.Parent.Text + ".";
                    } 
                    else 
                    {
                        this.m_CurrentReferenceCommandId = string.Empty;
                        if ( this.m_CurrentReferenceCommand is IFeature )
                        {
                            IFeature f = this.m_CurrentReferenceCommand as IFeature ;
                            int hitCount = 1;
                            // Hits are loaded only the first time a childless feature root is
                            // selected. Later selections find the children already present.
                            if ( e.Node.GetNodeCount( true ) == 0 )
                            {
                                this.LoadHits( this.m_CurrentReferenceCommand, hitCount, f, e.Node );
                            }

                        }

                    }

                    this.m_CurrentReferenceCommandId += e.Node.Text;
                    this.HighlightTreeNode(e.Node, true);

                    if ( data.Point != null )
                    {
                        this.UpdateMoveLocation(data.Point);
                    } 
                    else 
                    {
                        this.UpdateMovePosition(this.GetDisplayCentroid(data.Command));
                    }

                    bool isDimension = data.Command is IDimension;
                    this.enableFilterControls( isDimension );
                    this.enablePointToControls( isDimension );

                    // The search before the reference runs only when the reference itself is not a
                    // probe with a sensor.
                    if ( this.updateMoveToForTipCmd( this.m_CurrentReferenceCommand ) )
                    {
                        this.owner.CommandManager.PartProgramManager.FindCommandBefore (
                            this.updateMoveToForTipCmd,
                            this.m_CurrentReferenceCommand );
                    }

                }

            }

        }

        /// <summary>
        /// Uses the feature itself, or the first IFeature among a dimension's external commands. It
        /// returns the theoretical or measured centroid according to the Theo setting, and null
        /// when no feature is found.
        /// </summary>
        Point3 GetCommandCentroid( IToolkitCommand i_Command )
        {
            if (i_Command == null)
            {
                return null;
            }

            IFeature feature = null;
            if ( i_Command is IFeature )
            {
                feature = i_Command as IFeature;
            } 
            else if (i_Command is IDimension) 
            {
                IDimension dimension = i_Command as IDimension;
                feature = null;
                foreach (IToolkitCommand command in DictionaryHelper.GetExternalCommands( dimension ))
                {
                    if (command != null && command is IFeature)
                    {
                        feature = command as IFeature;
                        break;
                    }
                }
            }

            if (feature != null)
            {
                if (this.Theo)
                {
                    return feature.TheoCentroid;
                } else
                {
                    return feature.MeasCentroid;
                }
            }

            return null;
        }

        /// <summary>
        /// Returns the centroid in the coordinate system currently shown, converting to polar when
        /// Cartesian is off.
        /// </summary>
        private Point3 GetDisplayCentroid( IToolkitCommand i_Command )
        {
            Point3 centroid = this.GetCommandCentroid(i_Command);
            if (centroid != (Point3)null && !this.Cartesian)
            {
                Point3 polar = new Point3();
                MoveFeatureCommandDialog.CartesianToPolar(centroid, polar);
                return polar;
            }
            return centroid;
        }

        /// <summary>
        /// Picks the theoretical or measured centroid and converts it in place to polar when
        /// needed, with the same point as input and output. A null location leaves the boxes
        /// unchanged.
        /// </summary>
        void UpdateMoveLocation( MoveFeatureCommand.Coordinates i_moveLocation )
        {
            if (i_moveLocation != null)
            {
                Point3 location;
                if (this.Theo)
                {
                    location = i_moveLocation.TheoCentroid;
                } else
                {
                    location = i_moveLocation.MeasCentroid;
                }

                if ( !this.Cartesian)
                {
                    MoveFeatureCommandDialog.CartesianToPolar(location, location);
                }

                this.UpdateMovePosition(location);
            }
        }

        /// <summary>
        /// A null point is ignored, so the text boxes keep their current values.
        /// </summary>
        void UpdateMovePosition( Point3 i_location )
        {
            if (i_location != (Point3)null)
            {
                this.Position = i_location;
            };
        }

        /// <summary>
        /// Each time the form is shown, it reloads from the owner command and rebuilds the tree.
        /// </summary>
        void MoveFeatureCommandDialog_VisibleChanged(object sender, System.EventArgs e)
        {
            if (this.Visible)
            {
                this.UpdateDialogFromCommand(owner);
            }
        }
        #endregion

        /// <summary>
        /// Copies the dialog into the command and runs it at once, without hiding the form or
        /// changing FormAccepted.
        /// </summary>
        void
        buttonTest_Click (object sender, EventArgs e)
        {
            this.UpdateCommandFromDialog(this.owner);
            this.owner.DoExecute(this.owner.CommandManager.PartProgramManager.ExecutionManager);
        }
    }
}
