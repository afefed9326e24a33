using System.ComponentModel;
using System.Windows;
using PcDmisShared;
using PcDmisViewModels;
using System.Windows.Interop;

namespace PcDmisViews.Behaviors
{
    public static class AttachClose
    {
        /// <summary>
        /// Setting Attach on a Window hooks its Initialized and Closing events; other element types
        /// are ignored.
        /// </summary>
        public static readonly DependencyProperty AttachProperty = DependencyProperty.RegisterAttached(
            "Attach", typeof(bool), typeof(AttachClose),
            new FrameworkPropertyMetadata(OnAttachInvalidated));

        /// <summary>
        /// Per-window guard so the close path runs once, whether it starts from the view model or
        /// from the window.
        /// </summary>
        private static readonly DependencyProperty AttachedIsClosingProperty = DependencyProperty.RegisterAttached(
            "AttachedIsClosing", typeof (bool), typeof (AttachClose));

        public static void SetAttach(DependencyObject dependencyObject, bool val)
        {
            dependencyObject.SetValue(AttachProperty, val);
        }

        private static void OnAttachInvalidated(DependencyObject d, DependencyPropertyChangedEventArgs e)
        {
            var window = d as Window;
            if (window == null)
            {
                return;
            }

            // Handlers are added on every value change, so changing Attach again subscribes them a
            // second time.
            window.Initialized += Window_Initialized;
            window.Closing += Window_Closing;
        }

        /// <summary>
        /// Set the button to cancel action. The purpose was to allow ESC/Cancel button be the same regardless 
        /// that the Modal is doing or the button condition/state
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private static void Window_Initialized(object sender, System.EventArgs e)
        {
            var window = sender as Window;
            if (window == null)
            {
                return;
            }

            var viewModel = window.DataContext as IPcDmisViewModel;
            if (viewModel == null)
            {
                return;
            }

            // Gives the view model a way to close its own window without referencing the view.
            viewModel.CloseWindow = () =>
            {
                if (!(bool) window.GetValue(AttachedIsClosingProperty))
                {
                    // Set before closing so Window_Closing, raised by the close below, does not
                    // run CancelCommand.
                    window.SetValue(AttachedIsClosingProperty, true);

                    IPcDmisModalViewModel modalViewModel = window.DataContext as IPcDmisModalViewModel;
                    if (modalViewModel != null)
                    {
                        // Setting DialogResult closes a modal window itself, so Close is called
                        // only for non-modal ones.
                        window.DialogResult = modalViewModel.ModalResult;
                    }
                    else
                    {
                            SetOwnerFocus(window);
                            window.Close();
                    }
                }
            };
        }

        /// <summary>
        /// Set the Esc button  (the button pressed is depending if it is a modal or not) to call cancel command
        /// It also does the same if trying to close the window ("x") if the OK or Cancel button are already pressed
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private static void Window_Closing(object sender, CancelEventArgs e)
        {
            var window = sender as Window;
            if (window == null)
            {
                return;
            }

            // Closing started by CloseWindow already ran the view model's logic; skip it here.
            if ((bool) window.GetValue(AttachedIsClosingProperty))
            {
                return;
            }

            window.SetValue(AttachedIsClosingProperty, true);

            var viewModel = window.DataContext as IPcDmisViewModel;
            if (viewModel == null)
            {
                return;
            }

            // Closing by X or Alt+F4 is treated as Cancel, so it follows the same path as the
            // Cancel button.
            viewModel.CancelCommand.Execute(null);

            SetOwnerFocus(window);
        }

        /// <summary>
        /// Restore focus to parent window when closing a Modal, specially when not using the CancelCommand, e.g. Alt+F4
        /// </summary>
        /// <param name="i_ChildWin"> The childwindow</param>
        private static void SetOwnerFocus(Window i_ChildWin)
        {
            // Restore focus to parent window when closing a Modal, specially when not using the CancelCommand.Execute
            WindowInteropHelper wih = new WindowInteropHelper(i_ChildWin);
            // Check if owner exists
            if (wih.Owner != System.IntPtr.Zero)
            {
                // Sent only when there is an owner handle; WM_SETFOCUS returns focus to the owner
                // window.
                NativeMethods.SendMessage(wih.Owner, NativeMethods.WindowMessages.WM_SETFOCUS, System.IntPtr.Zero, System.IntPtr.Zero);
            }
        }
    }
}
