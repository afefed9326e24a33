using System.Windows;
using System.Windows.Controls;

namespace Garrolor.Metrology.Controls
{
    /// <summary>
    /// This control is used to represent a node graph for the pallet and its associated workpieces
    /// </summary>
    public class NodeConnectionControl : Control
    {
        /// <summary>
        /// The root element of the control
        /// </summary>
        public FrameworkElement Root;

        /// <summary>
        /// Property for the node associated with the control
        /// </summary>
        public static readonly DependencyProperty MyNodeProperty = DependencyProperty.Register("MyNode", typeof(PalletNode), typeof(NodeConnectionControl), new UIPropertyMetadata(MyNodeChanged));

        /// <summary>
        /// Sets the node for this particular control
        /// </summary>
        public PalletNode MyNode
        {
            get => (PalletNode)GetValue(MyNodeProperty);
            set => SetValue(MyNodeProperty, value);
        }

        /// <summary>
        /// Actions to take when the node property is changed
        /// </summary>
        /// <param name="d">the object linked to the node</param>
        /// <param name="e">the event args that triggered the change</param>
        private static void MyNodeChanged(DependencyObject d, DependencyPropertyChangedEventArgs e)
        {
            // Only acts on this control type with a node; a null MyNode leaves the grid placement.
            if (!(d is NodeConnectionControl nodeConnectionControl) || nodeConnectionControl.MyNode == null) return;
            // Fractional grid coordinates are truncated toward zero, so a position of (2.7, 1.2)
            // lands in column 2, row 1.
            int col = (int)nodeConnectionControl.MyNode.Position.X;
            int row = (int)nodeConnectionControl.MyNode.Position.Y;
            // Attached grid placement only takes effect when the parent is a Grid with enough
            // columns and rows.
            Grid.SetColumn(nodeConnectionControl, col);
            Grid.SetRow(nodeConnectionControl, row);
        }

        static NodeConnectionControl()
        {
            DefaultStyleKeyProperty.OverrideMetadata(typeof(NodeConnectionControl), new FrameworkPropertyMetadata(typeof(NodeConnectionControl)));
        }

        /// <summary>
        /// Find the controls on the template
        /// </summary>
        public override void OnApplyTemplate()
        {
            base.OnApplyTemplate();
            try
            {
                // A missing PART_ROOT, or one that is not a Grid, is only logged, so Root stays
                // null and the later state change has no element to act on.
                Root = (Grid)Template.FindName("PART_ROOT", this);

                // Subscribed every time the template is applied; the handler unsubscribes itself
                // after one run.
                Loaded += LoadComplete;
            }
            catch (System.Exception e)
            {
                System.Console.WriteLine(e);
            }
        }

        /// <summary>
        /// When the load event is completed, update the connection state of the lines that make up the the pallet
        /// node graph structure
        /// </summary>
        /// <param name="sender">the controls that was loaded</param>
        /// <param name="e">the routed event args</param>
        private void LoadComplete(object sender, RoutedEventArgs e)
        {
            // Runs once after loading so Root is set; a null MyNode leaves the visual state, and
            // changing MyNode or its direction later does not refresh it.
            UpdateConnectionState();
            Loaded -= LoadComplete;
        }

        /// <summary>
        /// Action to take when updating the visual state of the control to show the correct connection state
        /// </summary>
        private void UpdateConnectionState()
        {
            // The template needs a visual state named exactly as each ConnectionDirection value's
            // name.
            if (MyNode == null) return;
            VisualStateManager.GoToElementState(Root, MyNode.ConnectionDirection.ToString(), true);
        }
    }
}
