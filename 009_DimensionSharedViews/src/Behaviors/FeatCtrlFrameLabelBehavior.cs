/*
 * Turns a FrameworkElement into a clickable label. Hovering shows a hand cursor, and a left click
 * while IsEditable is true collapses the label and reveals SwitchingControl when that control is a
 * ComboBox.
 */
using System;
using System.Windows;
using System.Windows.Input;
using System.Windows.Interactivity;

namespace DimensionSharedViews.Behaviors
{
    public class FeatCtrlFrameLabelBehavior : Behavior<FrameworkElement>
    {
        /// <summary>
        /// Stays null unless bound. When it is null or not a ComboBox, a click still hides the
        /// label but nothing is shown in its place.
        /// </summary>
        public static readonly DependencyProperty SwitchingControlProperty = DependencyProperty.Register("SwitchingControl", typeof(FrameworkElement), typeof(FeatCtrlFrameLabelBehavior), new PropertyMetadata(null));

        /// <summary>
        /// Defaults to true, so a label is clickable unless a binding turns it off; when false,
        /// clicks leave both controls as they are.
        /// </summary>
        public static readonly DependencyProperty IsEditableProperty =
            DependencyProperty.Register("IsEditable", typeof(bool), typeof(FeatCtrlFrameLabelBehavior), new PropertyMetadata(true));

        public FrameworkElement SwitchingControl
        {
            get => (FrameworkElement)GetValue(SwitchingControlProperty);
            set => SetValue(SwitchingControlProperty, value);
        }

        public bool IsEditable
        {
            get => (Boolean)GetValue(IsEditableProperty);
            set => SetValue(IsEditableProperty, value);
        }

        protected override void OnAttached()
        {
            base.OnAttached();

            if (AssociatedObject == null)
            {
                return;
            }

            AssociatedObject.MouseEnter += AssociatedObject_MouseEnter;
            AssociatedObject.MouseLeave += AssociatedObject_MouseLeave;
            AssociatedObject.MouseLeftButtonDown += AssociatedObject_MouseLeftButtonDown;
        }

        private void AssociatedObject_MouseLeave(object sender, MouseEventArgs e)
        {
            AssociatedObject.Cursor = Cursors.Arrow;
        }

        private void AssociatedObject_MouseLeftButtonDown(object sender, MouseButtonEventArgs e)
        {
            // Only handle when the control is editable
            if (!IsEditable)
            {
                return;
            }

            AssociatedObject.Visibility = Visibility.Collapsed;

            if (SwitchingControl is System.Windows.Controls.ComboBox comboBox)
            {
                comboBox.Visibility = Visibility.Visible;
                if (!comboBox.IsEditable)
                {
                    // A non-editable ComboBox has no text box to type in, so its drop-down opens
                    // at once and the same click goes straight to choosing a value; an editable
                    // one is only made visible.
                    comboBox.IsDropDownOpen = true;
                }
            }
        }

        private void AssociatedObject_MouseEnter(object sender, MouseEventArgs e)
        {
            AssociatedObject.Cursor = Cursors.Hand;
        }

        protected override void OnDetaching()
        {
            base.OnDetaching();
        }
    }
}
