/*
 * Code-behind for a user control that exposes items, a selected item and two template selectors as
 * dependency properties for its XAML to bind, and derives IsEmpty from the selection. When Label
 * becomes visible on a loaded control it takes focus, and every visibility change of Label is
 * re-raised as the bubbling LabelVisibleChanged routed event so ancestor elements can react to it.
 */
using System.Collections;
using System.Windows;
using System.Windows.Controls;

namespace DimensionSharedViews.Views.XactMeasure
{
	public partial class FeatCtrlFrameFilteringCombobox : UserControl
	{
        #region Dependency Properties
        public static readonly DependencyProperty ItemsSourceProperty = DependencyProperty.Register(nameof(ItemsSource),
			typeof(IEnumerable), typeof(FeatCtrlFrameFilteringCombobox), new PropertyMetadata(null));
        public static readonly DependencyProperty SelectedItemProperty = DependencyProperty.Register(nameof(SelectedItem),
			typeof(object), typeof(FeatCtrlFrameFilteringCombobox), new PropertyMetadata(null, (i_O, i_Args) =>
		{
			if (i_O is FeatCtrlFrameFilteringCombobox control && i_Args.NewValue !=null)
			{
				// IsEmpty becomes true when the new selection's text, lowercased, equals "none",
				// so a selection whose ToString gives "None" counts as empty; a null new value
				// skips this, so clearing the selection keeps the previous flag.
				control.IsEmpty = i_Args.NewValue.ToString().ToLower().Equals("none");
			}
		}));
		public static readonly DependencyProperty ItemTemplateSelectorProperty = DependencyProperty.Register(nameof(ItemTemplateSelector),
			typeof(DataTemplateSelector), typeof(FeatCtrlFrameFilteringCombobox), new PropertyMetadata(null));
		public static readonly DependencyProperty DisplayItemTemplateSelectorProperty = DependencyProperty.Register(nameof(DisplayItemTemplateSelector),
			typeof(DataTemplateSelector), typeof(FeatCtrlFrameFilteringCombobox), new PropertyMetadata(null));
		public static readonly DependencyProperty IsEmptyProperty = DependencyProperty.Register(nameof(IsEmpty),
			typeof(bool), typeof(FeatCtrlFrameFilteringCombobox),new PropertyMetadata(false));
        #endregion

        public IEnumerable ItemsSource
		{
			get { return (IEnumerable)GetValue(ItemsSourceProperty); }
			set { SetValue(ItemsSourceProperty, value); }

		}

		public object SelectedItem
		{
			get { return GetValue(SelectedItemProperty); }
			set { SetValue(SelectedItemProperty, value); }
		}

		public DataTemplateSelector ItemTemplateSelector
		{
			get { return (DataTemplateSelector)GetValue(ItemTemplateSelectorProperty); }
			set { SetValue(ItemTemplateSelectorProperty, value); }
		}

		public DataTemplateSelector DisplayItemTemplateSelector
		{
			get { return (DataTemplateSelector)GetValue(DisplayItemTemplateSelectorProperty); }
			set { SetValue(DisplayItemTemplateSelectorProperty, value); }
		}

		public bool IsEmpty
		{
			get { return (bool)GetValue(IsEmptyProperty); }
			set { SetValue(IsEmptyProperty, value); }
		}

		public FeatCtrlFrameFilteringCombobox()
		{
			InitializeComponent();
		}

        #region Events
        /// <summary>
        /// Registered as bubbling, so handlers on ancestor elements receive it; the arguments carry
        /// the old and new visibility values boxed as object.
        /// </summary>
        public static readonly RoutedEvent LabelVisibleChangedEvent = EventManager.RegisterRoutedEvent(nameof(LabelVisibleChanged),
            RoutingStrategy.Bubble, typeof(RoutedPropertyChangedEventHandler<object>), typeof(FeatCtrlFrameFilteringCombobox));

        public event RoutedPropertyChangedEventHandler<object> LabelVisibleChanged
        {
            add { AddHandler(LabelVisibleChangedEvent, value); }
            remove { RemoveHandler(LabelVisibleChangedEvent, value); }
        }

        private void Label_IsVisibleChanged(object sender, DependencyPropertyChangedEventArgs e)
        {
			// Focus moves only after the control has loaded, so a Label that turns visible during
			// initial construction does not take focus.
			if ((bool)e.NewValue && IsLoaded)
			{
				Label.Focus();
			}
            // The event is raised for both showing and hiding, unlike the focus step above, so
            // handlers must check NewValue themselves.
            var changedArgs = new RoutedPropertyChangedEventArgs<object>(e.OldValue, e.NewValue);
            changedArgs.RoutedEvent = LabelVisibleChangedEvent;
			RaiseEvent(changedArgs);
		}

        #endregion
    }
}
