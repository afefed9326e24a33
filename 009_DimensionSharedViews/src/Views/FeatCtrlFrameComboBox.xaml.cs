/*
 * Wraps a combo box for feature control frame cells, exposing items, template selectors and the
 * selected item as bindable properties. Each change to SelectedItem recomputes IsEmpty by
 * comparing the item's text with GrayedOutValue, ignoring case; the constructor sets
 * GrayedOutValue to "none". When the inner label's visibility changes, the label takes focus if it
 * is shown in a loaded control. The control also raises the bubbling LabelVisibleChanged event so
 * enclosing views can react.
 */
using System.Collections;
using System.Windows;
using System.Windows.Controls;

namespace DimensionSharedViews.Views
{
    /// <summary>
    /// Interaction logic for FeatCtrlFrameComboBox.xaml
    /// </summary>
    public partial class FeatCtrlFrameComboBox : UserControl
    {

    #region DependencyProperties 

        public static readonly DependencyProperty ItemsSourceProperty =
             DependencyProperty.Register("ItemsSource",
             typeof(IEnumerable), typeof(FeatCtrlFrameComboBox), new PropertyMetadata(default(IEnumerable)));

        /// <summary>
        /// Registered without metadata, so it is null unless set; the constructor assigns "none".
        /// </summary>
        public static readonly DependencyProperty GrayedOutValueProperty =
             DependencyProperty.Register("GrayedOutValue",
             typeof(string), typeof(FeatCtrlFrameComboBox));

        /// <summary>
        /// IsEmpty is recomputed only in this callback. Changing GrayedOutValue alone leaves
        /// IsEmpty unchanged until the selection changes again.
        /// </summary>
        public static readonly DependencyProperty SelectedItemProperty =
             DependencyProperty.Register("SelectedItem",
             typeof(object), typeof(FeatCtrlFrameComboBox), new PropertyMetadata(null, (i_O, i_Args) =>
             {
                 var featCtrlFrameComboBox = i_O as FeatCtrlFrameComboBox;
                 // Example: with GrayedOutValue "none", selecting BoundarySymbolType.NONE gives
                 // ToString "NONE", lowered to "none", so IsEmpty becomes true. A null selection
                 // or a null GrayedOutValue gives false.
                 if (featCtrlFrameComboBox != null)
                     featCtrlFrameComboBox.IsEmpty = i_Args.NewValue != null && featCtrlFrameComboBox.GrayedOutValue != null
                         && i_Args.NewValue.ToString().ToLower().Equals(featCtrlFrameComboBox.GrayedOutValue.ToLower());
             }));

        public static readonly DependencyProperty ItemTemplateSelectorProperty =
             DependencyProperty.Register("ItemTemplateSelector",
             typeof(DataTemplateSelector), typeof(FeatCtrlFrameComboBox), new PropertyMetadata(null));

        public static readonly DependencyProperty DisplayItemTemplateSelectorProperty =
        DependencyProperty.Register("DisplayItemTemplateSelector",
        typeof(DataTemplateSelector), typeof(FeatCtrlFrameComboBox), new PropertyMetadata(null));

        /// <summary>
        /// Derived state written by the SelectedItem callback; false by default.
        /// </summary>
        public static readonly DependencyProperty IsEmptyProperty =
             DependencyProperty.Register("IsEmpty", typeof(bool),
             typeof(FeatCtrlFrameComboBox), new PropertyMetadata(false));

        #endregion

        #region Properties
        public IEnumerable ItemsSource
        {
            get => (IEnumerable)GetValue(ItemsSourceProperty);
            set => SetValue(ItemsSourceProperty, value);
        }

        public string GrayedOutValue
        {
            get => (string)GetValue(GrayedOutValueProperty);
            set => SetValue(GrayedOutValueProperty, value);
        }

        public object SelectedItem
        {
            get => GetValue(SelectedItemProperty);
            set => SetValue(SelectedItemProperty, value);
        }

        public DataTemplateSelector ItemTemplateSelector
        {
            get => (DataTemplateSelector) GetValue(ItemTemplateSelectorProperty);
            set => SetValue(ItemTemplateSelectorProperty, value);
        }
        public DataTemplateSelector DisplayItemTemplateSelector
        {
            get => (DataTemplateSelector) GetValue(DisplayItemTemplateSelectorProperty);
            set => SetValue(DisplayItemTemplateSelectorProperty, value);
        }

        public bool IsEmpty
        {
            get => (bool)GetValue(IsEmptyProperty);
            set => SetValue(IsEmptyProperty, value);
        }
        #endregion

         #region Constructor

         public FeatCtrlFrameComboBox()
         {
            // Set as a local value before InitializeComponent; any value the control's user
            // assigns later replaces it.
            GrayedOutValue = "none";
            InitializeComponent();
         }

         #endregion

        #region Private Methods
        private void Label_IsVisibleChanged(object sender, DependencyPropertyChangedEventArgs e)
        {
            // Focus moves only when the label becomes visible after the control has loaded.
            if ((bool) e.NewValue && IsLoaded)
            {
                Label.Focus();
            }

            // Raised on both show and hide, carrying the old and new visibility, so handlers must
            // check NewValue themselves.
            var arg =  new RoutedPropertyChangedEventArgs<object>(e.OldValue, e.NewValue);
            arg.RoutedEvent = FeatCtrlFrameComboBox.LabelVisibleChangedEvent;
            RaiseEvent(arg);
        }

        #endregion

     
        #region Events

        /// <summary>
        /// Bubbles up the tree, so any ancestor can handle it without holding a reference to this
        /// control.
        /// </summary>
        public static readonly RoutedEvent LabelVisibleChangedEvent =
            EventManager.RegisterRoutedEvent("LabelVisibleChanged", RoutingStrategy.Bubble,
                typeof (RoutedPropertyChangedEventHandler<object>), typeof (FeatCtrlFrameComboBox));

        public event RoutedPropertyChangedEventHandler<object> LabelVisibleChanged
        {
            add => AddHandler(LabelVisibleChangedEvent, value);
            remove => RemoveHandler(LabelVisibleChangedEvent, value);
        }

        #endregion
    }
}
