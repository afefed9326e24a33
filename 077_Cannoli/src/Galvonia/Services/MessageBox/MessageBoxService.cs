/*
 * Shows message dialogs in a WPF application and returns the user's choice as the caller's type T.
 * Each public method sets a default caption, an icon and a button set, then passes them to one of
 * the helper methods below. Every helper raises PreviewShowMessageBox on the calling thread and
 * runs the dialog inside WindowService.RunOnUi. It raises MessageBoxClosed once the dialog returns
 * and maps a null result to default(T). When WindowService.HaveStyles() is true, the helper builds
 * a styled MessageBoxWindow. Otherwise it falls back to the system WPF MessageBox and passes the
 * result through ConvertResult.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Media;
using System.Runtime.InteropServices;
using System.Windows;
using Cannoli.Icon;
using Cannoli.Services.MessageBox.Models;
using Cannoli.Services.MessageBox.Types;
using Cannoli.Services.Properties;
using Cannoli.Services.Services;
using Cannoli.Services.Views.MessageBoxWindow;

namespace Cannoli.Services.MessageBox
{
    /// <summary>
    /// Generic methods override MessageBoxBase; the matching non-generic overloads fix T as
    /// DialogResults.
    /// </summary>
    public class MessageBoxService : MessageBoxBase
    {
        /// <summary>
        /// Win32 GetActiveWindow returns the active window attached to the calling thread's message
        /// queue, or zero when that thread has none; the helpers use it to decide whether to look
        /// up an owner.
        /// </summary>
        [DllImport("user32.dll")]
        private static extern IntPtr GetActiveWindow();

        /// <summary>
        /// Plain message with no icon and no caption default: one Close button in the styled
        /// window, OK in the system fallback.
        /// </summary>
        public DialogResults Show(string i_Message, string i_Caption = null, Window i_Owner = null)
        {
            return ShowMessage<DialogResults>(i_Message, i_Caption, DialogIcons.None, i_Owner);
        }

        /// <summary>
        /// The exclamation sound plays before the dialog is dispatched, on both the styled and
        /// system paths; a null caption becomes the localized error caption.
        /// </summary>
        public override T ShowError<T>(string i_Message, string i_Caption = null, Window i_Owner = null)
        {
            SystemSounds.Exclamation.Play();
            return ShowMessage<T>(i_Message, i_Caption ?? Resources.MessageBoxService_ShowError_Error, DialogIcons.Stop, i_Owner);
        }

        public DialogResults ShowError(string i_Message, string i_Caption = null, Window i_Owner = null)
        {
            SystemSounds.Exclamation.Play();
            return ShowMessage<DialogResults>(i_Message, i_Caption ?? Resources.MessageBoxService_ShowError_Error, DialogIcons.Stop, i_Owner);
        }

        /// <summary>
        /// The caller's buttons replace the Close button in the styled window; the system fallback
        /// ignores them and shows OK only.
        /// </summary>
        public override T ShowError<T>(string i_Message, string i_Caption = null, IEnumerable<CustomMessageBoxButton> i_Buttons = null, Window i_Owner = null)
        {
            SystemSounds.Exclamation.Play();
            return ShowMessage<T>(i_Message, i_Caption ?? Resources.MessageBoxService_ShowError_Error, DialogIcons.Stop, i_Buttons, i_Owner);
        }

        /// <summary>
        /// Information icon with a localized caption default and no sound.
        /// </summary>
        public override T ShowInformation<T>(string i_Message, string i_Caption = null, Window i_Owner = null)
        {
            return ShowMessage<T>(i_Message, i_Caption ?? Resources.MessageBoxService_ShowInformation_Information, DialogIcons.Information, i_Owner);
        }

        public DialogResults ShowInformation(string i_Message, string i_Caption = null, Window i_Owner = null)
        {
            return ShowMessage<DialogResults>(i_Message, i_Caption ?? Resources.MessageBoxService_ShowInformation_Information, DialogIcons.Information, i_Owner);
        }

        public override T ShowInformation<T>(string i_Message, string i_Caption = null, IEnumerable<CustomMessageBoxButton> i_Buttons = null, Window i_Owner = null)
        {
            return ShowMessage<T>(i_Message, i_Caption ?? Resources.MessageBoxService_ShowInformation_Information, DialogIcons.Information, i_Buttons, i_Owner);
        }

        /// <summary>
        /// Unlike error and information, a null caption is not defaulted here: the styled window
        /// shows an empty title and the fallback receives null.
        /// </summary>
        public override T ShowWarning<T>(string i_Message, string i_Caption = null, Window i_Owner = null)
        {
            return ShowMessage<T>(i_Message, i_Caption, DialogIcons.Warning, i_Owner);
        }

        public DialogResults ShowWarning(string i_Message, string i_Caption = null, Window i_Owner = null)
        {
            return ShowMessage<DialogResults>(i_Message, i_Caption, DialogIcons.Warning, i_Owner);
        }

        public override T ShowWarning<T>(string i_Message, string i_Caption = null, IEnumerable<CustomMessageBoxButton> i_Buttons = null, Window i_Owner = null)
        {
            return ShowMessage<T>(i_Message, i_Caption, DialogIcons.Warning, i_Buttons, i_Owner);
        }

        /// <summary>
        /// Yes and No buttons come from GetButtons; i_Icon defaults to Question, but any
        /// DialogIcons value is passed through.
        /// </summary>
        public override T ShowYesNo<T>(string i_Message, string i_Caption = null, DialogIcons i_Icon = DialogIcons.Question, Window i_Owner = null)
        {
            return ShowQuestionWithButton<T>(i_Message, i_Caption, DialogButtons.YesNo, i_Icon, i_Owner);
        }

        public DialogResults ShowYesNo(string i_Message, string i_Caption = null, DialogIcons i_Icon = DialogIcons.Question, Window i_Owner = null)
        {
            return ShowQuestionWithButton<DialogResults>(i_Message, i_Caption, DialogButtons.YesNo, i_Icon, i_Owner);
        }

        /// <summary>
        /// No Yes/No buttons are added on this path: the caller's list is shown as given, and no
        /// asterisk sound plays.
        /// </summary>
        public override T ShowYesNo<T>(string i_Message, string i_Caption = null, DialogIcons i_Icons = DialogIcons.Question, IEnumerable<CustomMessageBoxButton> i_Buttons = null, Window i_Owner = null)
        {
            return ShowMessage<T>(i_Message, i_Caption, i_Icons, i_Buttons, i_Owner);
        }

        public override T ShowYesNoCancel<T>(string i_Message, string i_Caption = null, DialogIcons i_Icon = DialogIcons.Question, Window i_Owner = null)
        {
            return ShowQuestionWithButton<T>(i_Message, i_Caption, DialogButtons.YesNoCancel, i_Icon, i_Owner);
        }

        public DialogResults ShowYesNoCancel(string i_Message, string i_Caption = null, DialogIcons i_Icon = DialogIcons.Question, Window i_Owner = null)
        {
            return ShowQuestionWithButton<DialogResults>(i_Message, i_Caption, DialogButtons.YesNoCancel, i_Icon, i_Owner);
        }

        /// <summary>
        /// Like the ShowYesNo overload with buttons, only the caller's list decides what is shown.
        /// </summary>
        public override T ShowYesNoCancel<T>(string i_Message, string i_Caption = null, DialogIcons i_Icons = DialogIcons.Question, IEnumerable<CustomMessageBoxButton> i_Buttons = null, Window i_Owner = null)
        {
            return ShowMessage<T>(i_Message, i_Caption, i_Icons, i_Buttons, i_Owner);
        }

        /// <summary>
        /// OK and Cancel buttons, with the Information icon by default.
        /// </summary>
        public override T ShowOkCancel<T>(string i_Message, string i_Caption = null, DialogIcons i_Icon = DialogIcons.Information, Window i_Owner = null)
        {
            return ShowQuestionWithButton<T>(i_Message, i_Caption, DialogButtons.OKCancel, i_Icon, i_Owner);
        }

        public DialogResults ShowOkCancel(string i_Message, string i_Caption = null, DialogIcons i_Icon = DialogIcons.Information, Window i_Owner = null)
        {
            return ShowQuestionWithButton<DialogResults>(i_Message, i_Caption, DialogButtons.OKCancel, i_Icon, i_Owner);
        }

        public override T ShowOkCancel<T>(string i_Message, string i_Caption = null, DialogIcons i_Icons = DialogIcons.Information, IEnumerable<CustomMessageBoxButton> i_Buttons = null, Window i_Owner = null)
        {
            return ShowMessage<T>(i_Message, i_Caption, i_Icons, i_Buttons, i_Owner);
        }

        /// <summary>
        /// Takes a CannoliIcon rather than a DialogIcons value, so no glyph mapping and no colour
        /// are applied.
        /// </summary>
        public override T ShowCustom<T>(string i_Message, string i_Caption = null, IEnumerable<CustomMessageBoxButton> i_Buttons = null, CannoliIcon i_Icon = null, Window i_Owner = null)
        {
            return ShowCustomDialog<T>(i_Message, i_Caption, i_Buttons, i_Icon, i_Owner);
        }

        #region Helpers
        /// <summary>
        /// Styled path shows a single Close button; the system fallback shows OK and returns a
        /// MessageBoxResult.
        /// </summary>
        internal T ShowMessage<T>(string i_Message, string i_Heading, DialogIcons i_Icon, Window i_Owner)
        {
            // Raised before RunOnUi is called, on whatever thread called the method, with this as
            // sender and null args.
            PreviewShowMessageBox(this, null);
            return WindowService.RunOnUi(() =>
            {
                object result;
                if (WindowService.HaveStyles())
                {
                    // With an active window on this thread, GetOwnerWindow keeps i_Owner or, if it
                    // is null, picks the application window with the active handle; with no active
                    // window, i_Owner is used as given. Example: no owner passed while the main
                    // window is active gives the main window; no owner and no active window gives
                    // null.
                    MessageBoxWindow window = new MessageBoxWindow
                    {
                        Owner = GetActiveWindow() != IntPtr.Zero ? GetOwnerWindow(i_Owner) : i_Owner,
                        Title = i_Heading ?? "",
                        Message = {Text = i_Message}
                    };
                    // GetIcon turns both Stop and Warning into the Exclamation glyph; the brush
                    // from GetIconColor (ErrorColor versus WarningColor) is what tells them apart.
                    window.MessageIcon.Content = GetIcon(i_Icon);
                    if(window.Owner == null) window.WindowStartupLocation = WindowStartupLocation.CenterScreen;
                    window.MessageIcon.Color1Brush = GetIconColor(window, i_Icon);
                    // None collapses the icon area instead of showing an empty glyph.
                    window.MessageIcon.Visibility = i_Icon == DialogIcons.None ? Visibility.Collapsed : Visibility.Visible;
                    // WPF throws InvalidOperationException if ItemsSource is set while Items is
                    // not empty, so any items already in the list are removed first.
                    window.Buttons.Items.Clear();
                    window.Buttons.ItemsSource = GetButtons(DialogButtons.Close);
                    // ShowDialog blocks until the window closes; only then is CustomDialogResult
                    // read.
                    window.ShowDialog();
                    result = window.CustomDialogResult;
                }
                else
                {
                    // The system box always gets a single OK button here.
                    result = System.Windows.MessageBox.Show(i_Message, i_Heading, MessageBoxButton.OK, GetSystemIcon(i_Icon));
                    // The system result goes through the same type check as every fallback path.
                    result = ConvertResult<T>(result);
                }

                // Raised inside the UI callback once the dialog has closed, on both paths.
                MessageBoxClosed(this, null);
                // A null result gives default(T); otherwise T must be compatible with the result's
                // runtime type for the cast to succeed.
                return result == null ? default(T) : (T)result;
            }, null);
        }

        /// <summary>
        /// Same flow as the overload above, except the styled window shows the caller's buttons;
        /// the fallback still shows OK only.
        /// </summary>
        internal T ShowMessage<T>(string i_Message, string i_Heading, DialogIcons i_Icon, IEnumerable<CustomMessageBoxButton> i_Buttons, Window i_Owner)
        {
            PreviewShowMessageBox(this, null);
            return WindowService.RunOnUi(() =>
            {
                object result;

                if (WindowService.HaveStyles())
                {
                    MessageBoxWindow window = new MessageBoxWindow
                    {
                        Owner = GetActiveWindow() != IntPtr.Zero ? GetOwnerWindow(i_Owner) : i_Owner,
                        Title = i_Heading ?? "",
                        Message = { Text = i_Message }
                    };
                    window.MessageIcon.Content = GetIcon(i_Icon);
                    if(window.Owner == null) window.WindowStartupLocation = WindowStartupLocation.CenterScreen; 
                    window.MessageIcon.Color1Brush = GetIconColor(window, i_Icon);
                    window.MessageIcon.Visibility = i_Icon == DialogIcons.None ? Visibility.Collapsed : Visibility.Visible;
                    window.Buttons.Items.Clear();
                    // A null i_Buttons leaves the styled window with no buttons, since Items was
                    // just cleared.
                    window.Buttons.ItemsSource = i_Buttons;
                    window.ShowDialog();
                    result = window.CustomDialogResult;
                }
                else
                {
                    result = System.Windows.MessageBox.Show(i_Message, i_Heading, MessageBoxButton.OK, GetSystemIcon(i_Icon));
                    result = ConvertResult<T>(result);
                }

                MessageBoxClosed(this, null);
                return result == null ? default(T) : (T)result;
            }, null);
        }

        /// <summary>
        /// Shows a preset button set chosen by i_Button; the fallback maps it through
        /// GetSystemButtons, so OK, OKCancel, YesNo and YesNoCancel offer the same choices on both
        /// paths.
        /// </summary>
        internal T ShowQuestionWithButton<T>(string i_Message, string i_Heading, DialogButtons i_Button, DialogIcons i_Icon, Window i_Owner)
        {
            PreviewShowMessageBox(this, null);
            return WindowService.RunOnUi(() =>
            {
                object result;
                if(WindowService.HaveStyles())
                {
                    MessageBoxWindow window = new MessageBoxWindow
                    {
                        Owner = GetActiveWindow() != IntPtr.Zero ? GetOwnerWindow(i_Owner) : i_Owner,
                        Title = i_Heading ?? "",
                        Message = {Text = i_Message}
                    };
                    window.MessageIcon.Content = GetIcon(i_Icon);
                    if(window.Owner == null) window.WindowStartupLocation = WindowStartupLocation.CenterScreen; 
                    window.MessageIcon.Color1Brush = GetIconColor(window, i_Icon);
                    window.MessageIcon.Visibility = i_Icon == DialogIcons.None ? Visibility.Collapsed : Visibility.Visible;
                    window.Buttons.Items.Clear();
                    window.Buttons.ItemsSource = GetButtons(i_Button);
                    // The asterisk sound plays only on the styled path, just before ShowDialog
                    // blocks.
                    SystemSounds.Asterisk.Play();
                    window.ShowDialog();
                    result = window.CustomDialogResult;

                }
                else 
                {
                    result = System.Windows.MessageBox.Show(i_Message, i_Heading, GetSystemButtons(i_Button), GetSystemIcon(i_Icon));
                    result = ConvertResult<T>(result);
                }

                MessageBoxClosed(this, null);
                return result == null ? default(T) : (T)result;
            }, null);
        }

        /// <summary>
        /// Returns i_Result cast to T when its runtime type is System.Windows.Forms.DialogResult,
        /// DialogResults or MessageBoxResult; any other type throws InvalidCastException naming
        /// both types, and a null i_Result fails at GetType. Example: MessageBoxResult.Yes with T =
        /// MessageBoxResult passes the check and the cast.
        /// </summary>
        internal object ConvertResult<T>(object i_Result)
        {
            if (i_Result.GetType() == typeof (System.Windows.Forms.DialogResult) ||
                i_Result.GetType() == typeof (DialogResults) ||
                i_Result.GetType() == typeof (MessageBoxResult))
            {
                return (T) i_Result;
            }

            throw new InvalidCastException($"Cannot convert from {i_Result.GetType()} to {typeof(T)}.  Consider calling with a <T> of {i_Result.GetType()}.");
        }

        /// <summary>
        /// Fully caller-defined dialog: the icon object becomes the icon content directly, with no
        /// colour and no sound. The fallback shows only message and caption, with the system's
        /// default OK button and no icon.
        /// </summary>
        internal T ShowCustomDialog<T>(string i_Message, string i_Heading, IEnumerable<CustomMessageBoxButton> i_Buttons, CannoliIcon i_Icon, Window i_Owner)
        {
            PreviewShowMessageBox(this, null);
            return WindowService.RunOnUi(() =>
            {
                object result;
                if(WindowService.HaveStyles())
                {
                    MessageBoxWindow window = new MessageBoxWindow
                    {
                        Owner = GetActiveWindow() != IntPtr.Zero ? GetOwnerWindow(i_Owner) : i_Owner,
                        Title = i_Heading ?? "",
                        Message = {Text = i_Message}
                    };
                    window.MessageIcon.Content = i_Icon;
                    if(window.Owner == null) window.WindowStartupLocation = WindowStartupLocation.CenterScreen;
                    // A null icon collapses the icon area.
                    window.MessageIcon.Visibility = i_Icon == null ? Visibility.Collapsed : Visibility.Visible;
                    window.Buttons.Items.Clear();
                    window.Buttons.ItemsSource = i_Buttons;
                    window.ShowDialog();
                    result = window.CustomDialogResult;
                }
                else
                {
                    result = System.Windows.MessageBox.Show(i_Message, i_Heading);
                    result = ConvertResult<T>(result);
                }

                MessageBoxClosed(this, null);
                return result == null ? default(T) : (T)result;
            }, null);
        }

        /// <summary>
        /// Returns null when the calling thread has no active window, even if i_Owner is given.
        /// Otherwise it returns i_Owner, or the first window in Application.Current.Windows whose
        /// native handle equals the active one (null if none match). The helpers call it only after
        /// the same check, so there i_Owner is never dropped.
        /// </summary>
        public Window GetOwnerWindow(Window i_Owner = null)
        {
            var handle = GetActiveWindow();
            if (handle == IntPtr.Zero) return null;

            return i_Owner ?? Application.Current.Windows.OfType<Window>().FirstOrDefault(window => new System.Windows.Interop.WindowInteropHelper(window).Handle == handle);
        }

        /// <summary>
        /// Stop becomes Hand, Warning and Exclamation share Exclamation, and None or any unlisted
        /// value stays None.
        /// </summary>
        internal MessageBoxImage GetSystemIcon(DialogIcons i_Icon)
        {
            var image = MessageBoxImage.None;
            switch (i_Icon)
            {
                case DialogIcons.Information:
                    image = MessageBoxImage.Asterisk;
                    break;
                case DialogIcons.Question:
                    image = MessageBoxImage.Question;
                    break;
                case DialogIcons.Exclamation:
                    image = MessageBoxImage.Exclamation;
                    break;
                case DialogIcons.Stop:
                    image = MessageBoxImage.Hand;
                    break;
                case DialogIcons.Warning:
                    image = MessageBoxImage.Exclamation;
                    break;
            }

            return image;
        }

        /// <summary>
        /// Close and any unlisted value fall back to the initial OK.
        /// </summary>
        internal MessageBoxButton GetSystemButtons(DialogButtons i_Button)
        {
            var button = MessageBoxButton.OK;
            switch (i_Button)
            {
                case DialogButtons.OK:
                    button = MessageBoxButton.OK;
                    break;
                case DialogButtons.OKCancel:
                    button = MessageBoxButton.OKCancel;
                    break;
                case DialogButtons.YesNo:
                    button = MessageBoxButton.YesNo;
                    break;
                case DialogButtons.YesNoCancel:
                    button = MessageBoxButton.YesNoCancel;
                    break;
            }

            return button;
        }

        /// <summary>
        /// FindResource searches the window's resource chain and throws if the key is missing; the
        /// as cast gives null when the resource is not a Brush. Stop uses ErrorColor, Warning uses
        /// WarningColor, and every other value, None included, uses TextDepth1.
        /// </summary>
        internal System.Windows.Media.Brush GetIconColor(MessageBoxWindow i_Mb, DialogIcons i_Icon)
        {
            switch (i_Icon)
            {
                case DialogIcons.Stop:
                    return i_Mb.FindResource("ErrorColor") as System.Windows.Media.Brush;
                case DialogIcons.Warning:
                    return i_Mb.FindResource("WarningColor") as System.Windows.Media.Brush;
            }

            return i_Mb.FindResource("TextDepth1") as System.Windows.Media.Brush;
        }

        /// <summary>
        /// Each call builds a new list of new button objects, because each preset property creates
        /// a fresh instance; unlisted values give an empty list.
        /// </summary>
        internal IEnumerable<CustomMessageBoxButton> GetButtons(DialogButtons i_Button)
        {
            switch (i_Button)
            {
                case DialogButtons.Close:
                    return new List<CustomMessageBoxButton>() { CustomMessageBoxButton.Close };
                case DialogButtons.OK:
                    return new List<CustomMessageBoxButton>() { CustomMessageBoxButton.OK };
                case DialogButtons.OKCancel:
                    return new List<CustomMessageBoxButton>() { CustomMessageBoxButton.OK, CustomMessageBoxButton.Cancel };
                case DialogButtons.YesNo:
                    return new List<CustomMessageBoxButton>() { CustomMessageBoxButton.Yes, CustomMessageBoxButton.No };
                case DialogButtons.YesNoCancel:
                    return new List<CustomMessageBoxButton>() { CustomMessageBoxButton.Yes, CustomMessageBoxButton.No, CustomMessageBoxButton.Cancel };
            }

            return new List<CustomMessageBoxButton>();
        }

        /// <summary>
        /// Stop and Warning both show the Exclamation glyph; other values pass through unchanged.
        /// </summary>
        internal DialogIcons GetIcon(DialogIcons i_Icon)
        {
            switch (i_Icon)
            {
                case DialogIcons.Stop:
                case DialogIcons.Warning:
                    return DialogIcons.Exclamation;
            }
            return i_Icon;
        }
        #endregion
    }
}
