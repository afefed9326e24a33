/*
 * Lets a test answer a modal dialog: Answer starts a background thread that polls every 50 ms, up
 * to 200 times, and hands the first visible open form to the callback on that form's thread.
 * Answer must run before the call that opens the dialog, because that call blocks the test thread.
 */
using System;
using System.Linq;
using System.Threading;
using System.Windows.Forms;

namespace Services.Tests
{
    /// <summary>Answers the next modal dialog the code under test opens (under Xvfb), as the user would.</summary>
    internal static class Dialogs
    {
        public static Thread Answer(Action<Form> answer)
        {
            var thread = new Thread(() =>
            {
                for (int i = 0; i < 200; i++)
                {
                    Thread.Sleep(50);
                    Form form = Application.OpenForms.Cast<Form>().FirstOrDefault(f => f.Visible);
                    if (form != null)
                    {
                        form.BeginInvoke(new Action(() => answer(form)));
                        return;
                    }
                }
            }) { IsBackground = true };
            thread.Start();
            return thread;
        }

        public static void Click(Form form, string text)
        {
            // The ampersand marks the access-key letter in a WinForms caption, so removing it lets
            // a caption shown as &Yes match Yes.
            AllControls(form).OfType<Button>().First(b => b.Text.Replace("&", "") == text).PerformClick();
        }

        public static System.Collections.Generic.IEnumerable<Control> AllControls(Control parent)
        {
            foreach (Control c in parent.Controls)
            {
                yield return c;
                foreach (Control d in AllControls(c))
                    yield return d;
            }
        }
    }
}
