/*
 * Lays out a rectangular grid of PalletNode objects inside a templated WPF control and keeps it in
 * step with its dependency properties. Nodes is a collection of columns, each a collection of
 * rows, so the outer index is X and the inner index is Y. Once the template supplies
 * PART_MainGrid, ResetNodes rebuilds star-sized rows and columns, attaches each node to this
 * control and creates a PalletNodeControl for it, then counts enabled nodes and walks the
 * connection chain from the start corner. Resizing switches between regular and micro templates
 * and scales NodeMargin, while change callbacks push mode, template and content-template changes
 * down to the nodes.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Input;
using System.Windows.Media.Animation;

namespace Garrolor.Metrology.Controls
{
    public class PalletLayoutControl : Control
    {
        public enum Modes
        {
            Edit,
            PreExecute,
            Execute
        }

        /// <summary>
        /// Loaded once from the assembly's Generic.xaml in the static constructor; both template
        /// dictionaries are filled from it.
        /// </summary>
        private static readonly ResourceDictionary _myDictionary;
        /// <summary>
        /// Node templates per mode, looked up by resource key in the static constructor; each mode
        /// has a regular entry here and a micro entry in MicroTemplateDictionary.
        /// </summary>
        public static Dictionary<Modes, ControlTemplate> RegularTemplateDictionary;
        public static Dictionary<Modes, ControlTemplate> MicroTemplateDictionary;
        /// <summary>
        /// Backing field for StartNode; the setter keeps the node's IsStartNode flag in step with
        /// it.
        /// </summary>
        private PalletNode _startNode;
        /// <summary>
        /// Cell size at or below which ControlResized switches to micro templates and shrinks the
        /// node margins.
        /// </summary>
        private const double MinWidthPerNode = 150;
        private const double MinHeightPerNode = 100;

        /// <summary>
        /// The dictionary is loaded first because both template dictionaries read from it through
        /// MyDictionary. Every dependency property is registered here rather than in a field
        /// initialiser, and the default style key is then pointed at this type so the theme style
        /// is applied.
        /// </summary>
        static PalletLayoutControl()
        {
            _myDictionary = Application.LoadComponent(new Uri("/Garrolor.Metrology.Controls;component/Themes/Generic.xaml", UriKind.RelativeOrAbsolute)) as ResourceDictionary;
            RegularTemplateDictionary = new Dictionary<Modes, ControlTemplate>
                                                {
                                                    { Modes.Edit, (ControlTemplate)MyDictionary[ "PalletNodeEditTemplate"] },
                                                    { Modes.PreExecute, (ControlTemplate)MyDictionary["PalletNodePreExecuteTemplate"] },
                                                    { Modes.Execute, (ControlTemplate)MyDictionary["PalletNodeExecuteTemplate"] }
                                                };
            MicroTemplateDictionary = new Dictionary<Modes, ControlTemplate>
                                                {
                                                    { Modes.Edit, (ControlTemplate)MyDictionary["PalletNodeEditMicroTemplate"] },
                                                    { Modes.PreExecute, (ControlTemplate)MyDictionary["PalletNodePreExecuteMicroTemplate"] },
                                                    { Modes.Execute, (ControlTemplate)MyDictionary["PalletNodeExecuteMicroTemplate"] }
                                                };
            // Only UseMicroTemplates, CurrentMode, NodeContentTemplate and Nodes register change
            // callbacks; the other properties only store values.
            CanToggleNodesProperty = DependencyProperty.Register("CanToggleNodes", typeof(bool), typeof(PalletLayoutControl),
                              new UIPropertyMetadata(true));

            UseMicroTemplatesProperty = DependencyProperty.Register("UseMicroTemplates", typeof(bool), typeof(PalletLayoutControl),
                              new UIPropertyMetadata(ChangeTemplates));

            CurrentModeProperty = DependencyProperty.Register("CurrentMode", typeof(Modes), typeof(PalletLayoutControl),
                              new UIPropertyMetadata(ChangeNodeMode));

            NodeContentTemplateProperty = DependencyProperty.Register("NodeContentTemplate", typeof(DataTemplate), typeof(PalletLayoutControl),
                              new UIPropertyMetadata(ChangeContentTemplate));

            ActiveNodeCountProperty = DependencyProperty.Register("ActiveNodeCount", typeof(int), typeof(PalletLayoutControl),
                              new UIPropertyMetadata(0));

            IsBusyProperty = DependencyProperty.Register("IsBusy", typeof(bool), typeof(PalletLayoutControl),
                                                                     new UIPropertyMetadata(null));

            NodeMarginProperty = DependencyProperty.Register("NodeMargin", typeof(Thickness), typeof(PalletLayoutControl),
                                                                     new UIPropertyMetadata(null));

            StartCornerProperty = DependencyProperty.Register("StartCorner", typeof(PalletNode.CornerStates), typeof(PalletLayoutControl),
                                                             new UIPropertyMetadata(null));

            StartDirectionProperty = DependencyProperty.Register("StartDirection", typeof(PalletNode.ConnectionStates), typeof(PalletLayoutControl),
                                                                     new UIPropertyMetadata(null));

            NodesProperty = DependencyProperty.Register("Nodes", typeof(IEnumerable<IEnumerable<PalletNode>>), typeof(PalletLayoutControl),
                                                                     new UIPropertyMetadata(NodesChanged));
                DefaultStyleKeyProperty.OverrideMetadata(typeof(PalletLayoutControl), new FrameworkPropertyMetadata(typeof(PalletLayoutControl)));
        }

        /// <summary>
        /// Defaults the chain to start at the top-left node heading right.
        /// </summary>
        public PalletLayoutControl()
        {
            StartCorner = PalletNode.CornerStates.TopLeft;
            StartDirection = PalletNode.ConnectionStates.ToRight;
            UseMicroTemplates = false;
        }

        public static ResourceDictionary MyDictionary
        {
            get { return _myDictionary; }
        }

        public Grid PrimaryGrid
        {
            get;
            set;
        }

        /// <summary>
        /// Moving the start node clears IsStartNode on the previous node before setting it on the
        /// new one; assigning the same node does nothing.
        /// </summary>
        public PalletNode StartNode
        {
            get { return _startNode; }
            set
            {
                if (_startNode == value) return;
                if (_startNode != null) _startNode.IsStartNode = false;
                _startNode = value;
                _startNode.IsStartNode = true;
            }
        }
        /// <summary>
        /// Assumes every column has as many rows as the first one.
        /// </summary>
        public int NodeCount
        {
            get { return ColumnCount * RowCount; }
        }

        /// <summary>
        /// Nodes holds columns, so the outer count is the number of columns.
        /// </summary>
        public int ColumnCount
        {
            get { return Nodes.Count(); }
        }

        /// <summary>
        /// Read from the first column, so Nodes must hold at least one column; First throws on an
        /// empty sequence.
        /// </summary>
        public int RowCount
        {
            get { return Nodes.First().Count(); }
        }

        public bool CanToggleNodes
        {
            get { return (bool)GetValue(CanToggleNodesProperty); }
            set { SetValue(CanToggleNodesProperty, value); }
        }
        public static readonly DependencyProperty CanToggleNodesProperty;

        public bool UseMicroTemplates
        {
            get { return (bool)GetValue(UseMicroTemplatesProperty); }
            set { SetValue(UseMicroTemplatesProperty, value); }
        }
        public static readonly DependencyProperty UseMicroTemplatesProperty;

        public Modes CurrentMode
        {
            get { return (Modes)GetValue(CurrentModeProperty); }
            set { SetValue(CurrentModeProperty, value); }
        }
        public static readonly DependencyProperty CurrentModeProperty;

        public DataTemplate NodeContentTemplate
        {
            get { return (DataTemplate)GetValue(NodeContentTemplateProperty); }
            set { SetValue(NodeContentTemplateProperty, value); }
        }
        public static readonly DependencyProperty NodeContentTemplateProperty;
        /// <summary>
        /// Pushes a new item template onto the visual control of every node; nodes that have no
        /// visual control yet are skipped.
        /// </summary>
        private static void ChangeContentTemplate(DependencyObject d, DependencyPropertyChangedEventArgs e)
        {
            var control = d as PalletLayoutControl;
            if (control is null || control.Nodes == null) return;
            //get the new template from args
            var newTemplate = (DataTemplate)e.NewValue;
            //loop through all the children and swap the template
            foreach (var list in control.Nodes)
            {
                foreach (var node in list)
                {
                    if (node.MyVisualControl == null) continue;
                    node.MyVisualControl.ContentTemplate = newTemplate;
                }
            }

        }

        public int ActiveNodeCount
        {
            get { return (int)GetValue(ActiveNodeCountProperty); }
            set { SetValue(ActiveNodeCountProperty, value); }
        }
        public static readonly DependencyProperty ActiveNodeCountProperty;

        public bool IsBusy
        {
            get { return (bool)GetValue(IsBusyProperty); }
            set { SetValue(IsBusyProperty, value); }
        }

        public static readonly DependencyProperty IsBusyProperty;

        public Thickness NodeMargin
        {
            get { return (Thickness)GetValue(NodeMarginProperty); }
            set { SetValue(NodeMarginProperty, value); }
        }

        public static readonly DependencyProperty NodeMarginProperty;


        public PalletNode.CornerStates StartCorner
        {
            get { return (PalletNode.CornerStates)GetValue(StartCornerProperty); }
            set { SetValue(StartCornerProperty, value); }
        }

        public static readonly DependencyProperty StartCornerProperty;



        public PalletNode.ConnectionStates StartDirection
        {
            get { return (PalletNode.ConnectionStates)GetValue(StartDirectionProperty); }
            set { SetValue(StartDirectionProperty, value); }
        }

        public static readonly DependencyProperty StartDirectionProperty;

        public IEnumerable<IEnumerable<PalletNode>> Nodes
        {
            get { return (IEnumerable<IEnumerable<PalletNode>>)GetValue(NodesProperty); }
            set { SetValue(NodesProperty, value); }
        }

        public static readonly DependencyProperty NodesProperty;

        /// <summary>
        /// Runs when UseMicroTemplates changes: each existing node control re-applies its template
        /// through SwapTemplate with the current mode. Dependency property callbacks fire only on
        /// an actual change of value, so resize events that set the same flag again do not reach
        /// here.
        /// </summary>
        private static void ChangeTemplates(DependencyObject d, DependencyPropertyChangedEventArgs e)
        {
            if (!(d is PalletLayoutControl control)) return;
            if (control.Nodes == null) { return; }

            foreach (var list in control.Nodes)
            {
                foreach (var node in list)
                {
                    node.MyVisualControl?.SwapTemplate(control.CurrentMode);
                }
            }
        }
        /// <summary>
        /// Takes the grid named PART_MainGrid from the applied template, subscribes to size changes
        /// and builds the layout. NodesChanged waits for PrimaryGrid, so nodes assigned earlier are
        /// laid out here. Errors are written to the console and rethrown.
        /// </summary>
        public override void OnApplyTemplate()
        {
            base.OnApplyTemplate();

            try
            {
                PrimaryGrid = (Grid)Template.FindName("PART_MainGrid", this);
                SizeChanged += ControlResized;
                ResetNodes();
            }
            catch (Exception ex)
            {
                Console.WriteLine(ex);
                throw;
            }
        }

        /// <summary>
        /// Chooses the chain's first node from StartCorner and settles its first direction. With a
        /// single node there is no direction to choose, and that node is flagged as not a corner.
        /// </summary>
        public void SetStartNode()
        {
            if (Nodes == null) return;
            if (NodeCount == 1)
            {
                StartNode = Nodes.First().First();
                StartNode.IsCorner = false;
            }
            else
            {
                // Corners map to an outer (column) and inner (row) index; CornerStates.None
                // matches no case and leaves StartNode as it was.
                switch (StartCorner)
                {
                    case PalletNode.CornerStates.TopLeft:

                        StartNode = Nodes.ElementAt(0).ElementAt(0);
                        break;
                    case PalletNode.CornerStates.TopRight:
                        StartNode = Nodes.ElementAt(ColumnCount - 1).ElementAt(0);
                        break;
                    case PalletNode.CornerStates.BottomLeft:
                        StartNode = Nodes.ElementAt(0).ElementAt(RowCount - 1);
                        break;
                    case PalletNode.CornerStates.BottomRight:
                        StartNode = Nodes.ElementAt(ColumnCount - 1).ElementAt(RowCount - 1);
                        break;
                }

                if (StartNode == null)
                {
                    return;
                }

                // A start node with no directions yet gets them computed, so the list can be
                // indexed below.
                if (StartNode.AcceptableDirections.Count == 0)
                {
                    StartNode.UpdateAcceptableDirections();
                }

                if (!StartNode.AcceptableDirections.Contains(StartDirection))
                {
                    StartNode.ConnectionDirection = StartNode.AcceptableDirections[0];
                    StartDirection = StartNode.ConnectionDirection;
                }
                else
                {
                    StartNode.ConnectionDirection = StartDirection;
                }
            }
        }

        /// <summary>
        /// Rebuilds the grid from scratch while a wait cursor is shown. ControlResized runs first
        /// so that UseMicroTemplates and NodeMargin match the current size before any node control
        /// is created.
        /// </summary>
        private void ResetNodes()
        {
            if (Nodes == null) { return; }
            Mouse.OverrideCursor = Cursors.Wait;
            ControlResized(this, null);
            var numCols = Nodes.Count();
            var numRows = Nodes.First().Count();
            // Definitions are cleared before adding, so the grid ends with one star-sized column
            // per node column and one star-sized row per node row.
            PrimaryGrid.ColumnDefinitions.Clear();
            PrimaryGrid.AddColumns(numCols);
            PrimaryGrid.RowDefinitions.Clear();
            PrimaryGrid.AddRows(numRows);
            PrimaryGrid.Children.Clear();

            for (int i = 0; i < Nodes.Count(); i++)
            {
                var currentNode = Nodes.ElementAt(i);
                for (int k = 0; k < currentNode.Count(); k++)
                {
                    var node = currentNode.ElementAt(k);
                    // Reset must come first: it gives the node its parent and its (column, row)
                    // position, which the neighbour search in UpdateAcceptableDirections reads.
                    node.Reset(this, i, k);
                    node.UpdateAcceptableDirections();
                    // Each rebuild creates a new visual control for every node, and its Mode and
                    // template follow CurrentMode.
                    var newControl = new PalletNodeControl { Parent = this, MyNode = node };
                    newControl.Mode = CurrentMode;
                    newControl.SwapTemplate(CurrentMode);
                }
            }

            // Counting and connecting run only after every node has been reset, so each neighbour
            // lookup sees final positions.
            UpdateActiveNodeCount();
            UpdateNodeConnections();
            Mouse.OverrideCursor = null;
        }

        /// <summary>
        /// Counts enabled nodes across all columns; PalletNode.Enabled calls this whenever it
        /// changes.
        /// </summary>
        public void UpdateActiveNodeCount()
        {
            ActiveNodeCount = (from list in Nodes
                               from node in list
                               where node.Enabled
                               select node).Count();
        }

        /// <summary>
        /// Recomputes the ordering chain. The start node is chosen, every node's OrderPosition is
        /// zeroed because Connect treats zero as unvisited, and the walk then starts at position 1.
        /// Because the method is async void, callers cannot await it; IsBusy goes true during the
        /// walk and false when a node finds nowhere left to go.
        /// </summary>
        public async void UpdateNodeConnections(bool animate = false)
        {
            SetStartNode();
            if (StartNode == null) return;
            ResetConnections(Nodes);
            await StartNode.Connect(StartNode.ConnectionDirection, 1, animate);
        }

        /// <summary>
        /// Prepares nodes for a run: enabled nodes wait with zero progress, and disabled nodes are
        /// marked Skip.
        /// </summary>
        public static void ResetProgress(IEnumerable<IEnumerable<PalletNode>> nodes)
        {
            foreach (var list in nodes)
            {
                foreach (var node in list)
                {
                    node.ProgressState = node.Enabled ? PalletNode.ProgressStates.Waiting : PalletNode.ProgressStates.Skip;
                    node.CurrentProgress = 0;
                }
            }
        }

        /// <summary>
        /// Ignores calls before the control has been measured, when either size truncates to 0, and
        /// calls made while there are no nodes.
        /// </summary>
        private void ControlResized(object sender, SizeChangedEventArgs e)
        {
            if (!(sender is PalletLayoutControl currentControl)) return;
            if (currentControl.Nodes == null) { return; }


            var width = currentControl.ActualWidth;
            var height = currentControl.ActualHeight;
            if ((int)width == 0 || (int)height == 0) return;

            var numCols = Nodes.Count();
            var numRows = Nodes.First().Count();
            var widthPerCell = width / numCols;
            var heightPerCell = height / numRows;

            // If either dimension is at or under its minimum, micro templates are used and the
            // margins are scaled between 1 and 20. For example, 600x400 with 6 columns and 2 rows
            // gives 100x200 cells. Width is under 150, so the X margin is Lerp(1, 20, (100-50)/150
            // ≈ 0.33) ≈ 7.3, while the Y margin Lerp(1, 20, (200-33.3)/100 ≈ 1.67) clamps to 20.
            if (widthPerCell <= MinWidthPerNode || heightPerCell <= MinHeightPerNode)
            {
                UseMicroTemplates = true;

                var newMarginY = Lerp(1, 20, ((heightPerCell - (MinHeightPerNode / 3)) / MinHeightPerNode));
                var newMarginX = Lerp(1, 20, (widthPerCell - 50) / MinWidthPerNode);

                NodeMargin = new Thickness(newMarginX, newMarginY, newMarginX, newMarginY);
            }
            else
            {
                // Cells large enough for the regular templates get a fixed margin of 20 on every
                // side.
                UseMicroTemplates = false;
                NodeMargin = new Thickness(20);
            }

        }

        /// <summary>
        /// Clears order and direction on every node so that Connect can treat an OrderPosition of 0
        /// as unvisited.
        /// </summary>
        private static void ResetConnections(IEnumerable<IEnumerable<PalletNode>> nodes)
        {
            foreach (var list in nodes)
            {
                foreach (var node in list)
                {
                    node.OrderPosition = 0;
                    node.ConnectionDirection = PalletNode.ConnectionStates.None;
                }
            }
        }

        /// <summary>
        /// Forwards a new CurrentMode to every node; PalletNode.Mode passes it on to the node's
        /// visual control when it has one.
        /// </summary>
        private static void ChangeNodeMode(DependencyObject d, DependencyPropertyChangedEventArgs e)
        {
            var control = d as PalletLayoutControl;
            if (control is null || control.Nodes == null) return;
            var newMode = (Modes)(e.NewValue);
            foreach (var list in control.Nodes)
            {
                foreach (var node in list)
                {
                    node.Mode = newMode;
                }
            }
        }

        /// <summary>
        /// New node collections are laid out only once the template has supplied PrimaryGrid;
        /// before that, OnApplyTemplate does the layout.
        /// </summary>
        private static void NodesChanged(DependencyObject d, DependencyPropertyChangedEventArgs e)
        {
            if (d is PalletLayoutControl control && control.PrimaryGrid != null)
            {
                control.ResetNodes();
                control.ControlResized(control, null);
            }
        }

        /// <summary>
        /// Linear interpolation clamped to [min, max]: a by of 0 gives min and 1 gives max. Halfway
        /// between 1 and 20 gives 10.5, and any by outside 0 to 1 is clamped.
        /// </summary>
        private static double Lerp(double min, double max, double by)
        {
            var result = min * (1 - by) + max * by;
            if (result < min)
            {
                return min;
            }
            return result > max ? max : result;
        }
    }

    /// <summary>
    /// Grid helpers that ResetNodes uses to add star-sized row and column definitions.
    /// </summary>
    internal static class GridExtensions
    {
        /// <summary>
        /// Adds count equal-share columns. A count of zero or less instead removes the last column,
        /// unless it is the only one.
        /// </summary>
        public static void AddColumns(this Grid grid, int count)
        {
            if (count > 0)
            {
                for (int i = 0; i < count; i++)
                {
                    grid.ColumnDefinitions.Add(new ColumnDefinition() { Width = new GridLength(1, GridUnitType.Star) });
                }
            }
            else
            {
                if (grid.ColumnDefinitions.Count > 1)
                {
                    grid.ColumnDefinitions.RemoveAt(grid.ColumnDefinitions.Count - 1);
                }
            }
        }

        /// <summary>
        /// Row version of AddColumns, with the same rule for counts of zero or less.
        /// </summary>
        public static void AddRows(this Grid grid, int count)
        {
            if (count > 0)
            {
                for (int i = 0; i < count; i++)
                {
                    grid.RowDefinitions.Add(new RowDefinition() { Height = new GridLength(1, GridUnitType.Star) });
                }
            }
            else
            {
                if (grid.RowDefinitions.Count > 1)
                {
                    grid.RowDefinitions.RemoveAt(grid.RowDefinitions.Count - 1);
                }

            }
        }

    }
}
