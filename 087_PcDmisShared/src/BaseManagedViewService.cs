/*
 * Shows a window supplied by the derived class, modal or not as it decides, and keeps it so
 * CancelDialog can close it later. The static ViewService must be assigned before ShowDialog;
 * otherwise an error box appears and nothing is shown.
 */
using System;
using System.Windows;
using PcDmisShared.Extensions;

namespace PcDmisShared
{
    /*
     * Used to show a dialog when client requests it.
     * */
    public abstract class BaseManagedViewService
    {
        private Window window;
        public static BaseManagedViewService ViewService { get; set; }

        //Template method pattern
        protected abstract bool IsModalDialog();

        protected abstract Window GetMainWindow(bool i_IsEditMode);

        public void ShowDialog(bool i_IsEditMode, IntPtr parent)
        {

            if (ViewService == null)
            {
                MessageBox.Show("BaseManagedViewService.ViewService should be initialized in the constructor of derived BaseManagedDialogWrapper",
                    "Error", MessageBoxButton.OK, MessageBoxImage.Error);
                return; 
            }

            window = GetMainWindow(i_IsEditMode);

            // A null window from GetMainWindow is skipped silently.
            window?.ShowWindow(parent, IsModalDialog()); 
        }

        public void CancelDialog()
        {
            window?.Close();
        }
    }
}
