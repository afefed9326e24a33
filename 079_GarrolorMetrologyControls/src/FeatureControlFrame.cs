using System.Collections.ObjectModel;
using System.Windows;
using System.Windows.Controls;

namespace Garrolor.Metrology.Controls
{
    /// <summary>
    /// A custom control that is used with NON METAL GEOMETRIES. Use this to create a feature control frame
    /// </summary>
    public class FeatureControlFrame : Control
    {

        protected TextBox ValueBox;

        protected ComboBox NominalShapeCombo;

        public enum GeometricIcons
        {
            Blank,
            Position,
            Size,
            Concentricity,
            Coaxiality,
            Circularity,
            Cylindricity,
            Straightness,
            Flatness,
            Perpendicularity,
            Parallelism,
            TotalRunout,
            CircularRunout,
            SurfaceProfile,
            ProfileLine,
            Angularity,
            Symmetry,
            Diameter,
            Radius,
            SphericalDiameter,
            SphericalRadius
        };

        /// <summary>
        /// List of items to show within the combo box
        /// </summary>
        public ObservableCollection<GeometricIcons> Shapes => new ObservableCollection<GeometricIcons> {GeometricIcons.Circularity, GeometricIcons.Cylindricity };

        /// <summary>
        /// Current selected Geometry Icon
        /// </summary>
        public GeometricIcons CurrentSelectedShape { get; set; }

        /// <summary>
        /// Dependency for the selected geometric shape
        /// </summary>
        public static readonly DependencyProperty SelectedShapeProperty = DependencyProperty.Register("SelectedShape", typeof(GeometricIcons), typeof(FeatureControlFrame), new UIPropertyMetadata(GeometricIcons.Blank));
        
        /// <summary>
        /// Value of the geometry.
        /// </summary>
        public static readonly DependencyProperty ValueProperty = DependencyProperty.Register("Value", typeof(string), typeof(FeatureControlFrame), new UIPropertyMetadata(null));

        /// <summary>
        /// Selected geometric shape
        /// </summary>
        public GeometricIcons SelectedShape
        {
            // The stored value is boxed, so the cast unboxes it directly; a value of another type
            // set through SetValue would throw here.
            get { return (GeometricIcons) GetValue(SelectedShapeProperty); }
            set { SetValue(SelectedShapeProperty,value); }
        }

        /// <summary>
        /// Value of the geometry to show
        /// </summary>
        public string Value
        {
            get
            {
                return (string) GetValue(ValueProperty);
            }
            set
            {
                SetValue(ValueProperty,value);
            }
        }

        
        /// <summary>
        /// Dependency property for the geometric icon template selector
        /// </summary>
        public static readonly DependencyProperty GeometricIconDataTemplateSelectorProperty =
            DependencyProperty.Register("GeometricIconDataTemplateSelector", typeof(DataTemplateSelector), typeof(FeatureControlFrame), new UIPropertyMetadata(null));

        /// <summary>
        /// Selector for the geometric icon to show
        /// </summary>
        public DataTemplateSelector GeometricIconDataTemplateSelector
        {
            get { return (DataTemplateSelector) GetValue(GeometricIconDataTemplateSelectorProperty); }
            set { SetValue(GeometricIconDataTemplateSelectorProperty,value); }
        }

        /// <summary>
        /// On intialization of dependency properties, override the style key
        /// </summary>
        static FeatureControlFrame()
        {
            DefaultStyleKeyProperty.OverrideMetadata(typeof(FeatureControlFrame), new FrameworkPropertyMetadata(typeof(FeatureControlFrame)));
        }

        /// <summary>
        /// When the control has loaded, assign the values box change event handler and find the names
        /// of the controls so that they are accessible
        /// </summary>
        public override void OnApplyTemplate()
        {
            // The base call comes first so Template holds the applied template before its parts
            // are looked up.
            base.OnApplyTemplate();
            try
            {
                // The template must name its text box PART_ValueBox; if it is missing the cast
                // yields null and subscribing throws, which the catch below only logs, so typed
                // text never reaches Value.
                ValueBox = (TextBox)Template.FindName("PART_ValueBox", this);
                ValueBox.TextChanged += UpdateValue;

                // The combo box is looked up after the text box, so a missing PART_ValueBox leaves
                // this field unassigned too.
                NominalShapeCombo = (ComboBox)Template.FindName("PART_NominalShapeCombo", this);               
            }
            catch (System.Exception e)
            {
                System.Console.WriteLine(e);
            }
        }

        /// <summary>
        /// Update the value when value has been revised
        /// </summary>
        /// <param name="i_Sender"></param>
        /// <param name="i_E"></param>
        private void UpdateValue(object i_Sender, RoutedEventArgs i_E)
        {
            // Only ever subscribed to ValueBox, so the sender is expected to be that text box.
            TextBox valueBox = i_Sender as TextBox;
            // Every keystroke writes the whole text into Value, so bindings on Value see partial
            // input such as "0." before the user finishes typing.
            Value = valueBox.Text;            
        }
    }
}
