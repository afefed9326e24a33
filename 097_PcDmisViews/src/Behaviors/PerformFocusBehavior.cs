/*
 * Window behavior that stores the window it attaches to in a static slot shared by every instance.
 * It turns changes of its ComponentIndex property into calls on that window when it is an
 * OCRAdvancedAnalyzerPreview: -1 or below calls reset, zero or above calls
 * focusOnProcessingComponent.
 */
using System.Windows;
using System.Windows.Interactivity;
using PcDmisViews.Views;

namespace PcDmisViews.Behaviors {
    public class PerformFocusBehavior : Behavior<Window> {
        #region Members
        /// <summary>
        /// Static, so the most recently attached behavior's window replaces any earlier one for all
        /// instances.
        /// </summary>
        private static Window _owner = null;

        public static Window Owner {
            get { return _owner; }
            set { _owner = value; }
        }
        #endregion

        #region IntDependencyProperty - ComponentIndex.
        public static readonly DependencyProperty ComponentIndexProperty = DependencyProperty.Register(
                           "ComponentIndex", typeof(int), typeof(PerformFocusBehavior),
                           new PropertyMetadata(UpdateComponentIndex));
        public int ComponentIndex {
            get { return (int)GetValue(ComponentIndexProperty); }
            set { SetValue(ComponentIndexProperty, value); }
        }

        private static void UpdateComponentIndex(DependencyObject i_D, DependencyPropertyChangedEventArgs i_E) {
            if (i_E.NewValue is int) {
                int val = (int)i_E.NewValue;

                if (PerformFocusBehavior.Owner is OCRAdvancedAnalyzerPreview) {
                    OCRAdvancedAnalyzerPreview p_window = (OCRAdvancedAnalyzerPreview)PerformFocusBehavior.Owner;
                    // Example: an index of 3 focuses the processing component, while -1 resets the
                    // preview.
                    if (val > -1) {
                        p_window.focusOnProcessingComponent();
                    } else {
                        p_window.reset();
                    }
                }
            }
        }
        #endregion

        protected override void OnAttached() {
            base.OnAttached();
            _owner = AssociatedObject;
        }

        protected override void OnDetaching() {
            base.OnDetaching();
        }
    }
}
