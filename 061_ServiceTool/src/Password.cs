using System;
using System.Windows;
using System.Windows.Forms;
using System.Windows.Interop;

namespace ServiceTool
{
    /// <summary>
    /// The user-level password prompt (Windows Forms): a masked text box with OK and Cancel. The service tool compares
    /// the hash of what is entered with the stored ones.
    /// </summary>
    public class Password : Form
    {
        private readonly TextBox _password = new TextBox { UseSystemPasswordChar = true, Width = 220 };

        public Password()
        {
            Text = "Password";
            FormBorderStyle = FormBorderStyle.FixedDialog;
            StartPosition = FormStartPosition.CenterParent;
            MinimizeBox = MaximizeBox = false;
            ClientSize = new System.Drawing.Size(240, 76);
            _password.Location = new System.Drawing.Point(10, 10);
            var ok = new Button { Text = "OK", DialogResult = DialogResult.OK, Location = new System.Drawing.Point(74, 42) };
            var cancel = new Button { Text = "Cancel", DialogResult = DialogResult.Cancel, Location = new System.Drawing.Point(155, 42) };
            Controls.AddRange(new Control[] { _password, ok, cancel });
            AcceptButton = ok;
            CancelButton = cancel;
            Shown += (sender, e) =>
            {
                _password.Clear();
                _password.Focus();
            };
        }

        /// <summary>The password entered.</summary>
        public string getPass() => _password.Text;

        /// <summary>Shows the prompt over the WPF window that holds <paramref name="owner"/>.</summary>
        public DialogResult ShowDialog(DependencyObject owner)
        {
            Window window = Window.GetWindow(owner);
            return window == null ? ShowDialog() : ShowDialog(new OwnerWindow(new WindowInteropHelper(window).Handle));
        }

        private sealed class OwnerWindow : System.Windows.Forms.IWin32Window
        {
            public OwnerWindow(IntPtr handle) => Handle = handle;

            public IntPtr Handle { get; }
        }
    }
}
