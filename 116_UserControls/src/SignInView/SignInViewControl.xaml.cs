/*
 * Code-behind for the sign-in view. It keeps the PasswordBox in step with the view model, moves
 * keyboard focus to the sign-in button, and opens hyperlinks. The password only flows from the
 * view model into the box here, through the view model's SetTextOfPasswordBox event.
 * PasswordChanged_UserInput in the view model covers the opposite direction. Hyperlinks with a
 * mailto address go to Outlook when it is registered, and everything else goes to the shell's
 * default handler.
 */
using System;
using System.Diagnostics;
using System.Windows.Navigation;
using System.Windows.Threading;
using Microsoft.Win32;
using UserControls.BaseIf;
using UserControls.Services;

namespace UserControls.SignInView
{
    /// <summary>
    ///     Interaction logic for SignInViewControl.xaml
    /// </summary>
    public sealed partial class SignInViewControl
    {
        public SignInViewControl() : base()
        {
            this.InitializeComponent();

            // Both branches assume InitializeComponent has set the DataContext to a
            // SignInViewControlViewModel; any other DataContext makes the cast null and the member
            // access throw. At design time the box is filled once from the sample data. At run
            // time, every later Password assignment, such as a value recovered from the registry
            // or a clear, is copied into the box.
            if (Tools.DesignMode)
            {
                passwordBox.Password = (this.DataContext as SignInViewControlViewModel).Password;
            }
            else
            {
                (this.DataContext as SignInViewControlViewModel).SetTextOfPasswordBox += delegate (object o, string text)
                {
                    passwordBox.Password = text;
                };
            }
        }

        public void TakeTheFocus()
        {
            // Invoke is synchronous, and the ApplicationIdle priority queues Focus behind pending
            // dispatcher work of higher priority.
            this.Dispatcher.Invoke(
                new Func<bool>(() => BtnSignIn.Focus()),
                DispatcherPriority.ApplicationIdle
            );
        }


        private void SFxUrl_RequestNavigate(object sender, System.Windows.Navigation.RequestNavigateEventArgs e)
        {
            // The lowercase copy is used only for the mailto test, so "MAILTO:" also matches. The
            // unchanged URI is what gets launched.
            var uriLower = e.Uri.AbsoluteUri.ToLower();
            try
            {
                if (uriLower.Contains("mailto:"))
                {
                    // This falls back to the shell handler when Outlook is not registered or
                    // cannot be started.
                    if (!TryLauchOutlook(e.Uri.AbsoluteUri))
                    {
                        Process.Start(new ProcessStartInfo(e.Uri.AbsoluteUri));
                    }
                }
                else
                {
                    Process.Start(new ProcessStartInfo(e.Uri.AbsoluteUri));
                }

            }
            catch (Exception ex)
            {
                MessageBoxService.ShowError("Could not launch uri\n" + ex.GetBaseException().Message);
            }
            // The event is marked handled whether or not the launch succeeded.
            e.Handled = true;

        }

        bool TryLauchOutlook(string mailTo)
        {
            try
            {
                // Outlook's executable is looked up under the App Paths key, whose default value
                // ("") holds the program path.
                var outlookPathKey = Registry.LocalMachine.OpenSubKey("Software\\microsoft\\windows\\currentversion\\app paths\\OUTLOOK.EXE");
                if (outlookPathKey == null) return false;
                var outlookPath = (string) outlookPathKey.GetValue("");
                if (string.IsNullOrWhiteSpace(outlookPath))
                {
                    return false;
                }

                // Disposing the Process object only releases this process's handle to it; the
                // started program keeps running.
                using (var outlookProcess = new Process())
                {
                    outlookProcess.StartInfo.UseShellExecute = false;
                    outlookProcess.StartInfo.FileName = outlookPath;
                    // For mailTo "mailto:a@b" the arguments become -c IPM.Note /mailto
                    // "mailto:a@b". Any double quote inside the address is replaced with %22 so it
                    // cannot end the quoted argument early.
                    outlookProcess.StartInfo.Arguments = "-c IPM.Note /mailto \"" + mailTo.Replace("\"", "%22") + "\"";
                    outlookProcess.Start();
                }

                return true;
            }
            catch
            {
                // Any failure, from the registry read or from the process start, returns false so
                // the caller uses the shell instead.
                return false;
            }
        }
    }
}
