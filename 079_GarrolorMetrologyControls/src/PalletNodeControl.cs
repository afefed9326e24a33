using System.Windows;
using System.Windows.Controls;

namespace Garrolor.Metrology.Controls
{
    /// <summary>
    /// The visual of one pallet position in a PalletLayoutControl: it shows its node (the content)
    /// with the node template of the layout's mode, in the node's grid cell.
    /// </summary>
    public class PalletNodeControl : ContentControl
    {
        private PalletNode _myNode;

        /// <summary>
        /// The root element of the applied node template (PART_ROOT), which carries the start states.
        /// </summary>
        public FrameworkElement Root;

        /// <summary>
        /// The layout that holds this control; set before MyNode.
        /// </summary>
        public new PalletLayoutControl Parent { get; set; }

        private PalletLayoutControl.Modes _mode;

        /// <summary>
        /// The layout's mode; a new mode brings the node template of that mode.
        /// </summary>
        public PalletLayoutControl.Modes Mode
        {
            get => _mode;
            set => SwapTemplate(value);
        }

        /// <summary>
        /// Setting the node makes this control its visual and places it in the node's cell of the
        /// layout's grid.
        /// </summary>
        public PalletNode MyNode
        {
            get => _myNode;
            set
            {
                _myNode = value;
                if (value == null) return;
                value.MyVisualControl = this;
                Content = value;
                DataContext = value;
                Grid.SetColumn(this, (int)value.Position.X);
                Grid.SetRow(this, (int)value.Position.Y);
                if (Parent == null) return;
                ContentTemplate = Parent.NodeContentTemplate;
                Margin = Parent.NodeMargin;
                Parent.PrimaryGrid?.Children.Add(this);
            }
        }

        /// <summary>
        /// Applies the node template of the given mode, compact when the layout uses micro templates.
        /// </summary>
        public void SwapTemplate(PalletLayoutControl.Modes i_Mode)
        {
            _mode = i_Mode;
            bool micro = Parent != null && Parent.UseMicroTemplates;
            Template = (micro ? PalletLayoutControl.MicroTemplateDictionary : PalletLayoutControl.RegularTemplateDictionary)[i_Mode];
        }

        public override void OnApplyTemplate()
        {
            base.OnApplyTemplate();
            Root = Template?.FindName("PART_ROOT", this) as FrameworkElement;
            _myNode?.SetStartState(false);
        }
    }
}
