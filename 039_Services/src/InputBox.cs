/*
 * Builds and shows a modal WinForms prompt with a label, one text box and OK/Cancel buttons. It
 * returns the dialog result and passes the typed text back through the ref parameter. Each call
 * creates new controls at fixed coordinates and sizes the form to fit the label before showing it.
 */
using System;
using System.Drawing;
using System.Windows.Forms;

namespace Services
{
    class InputBox
    {
        public static DialogResult Display(string title, string promptText, ref string value)
        {
            Form form = new Form();
            Label label = new Label();
            TextBox textBox = new TextBox();
            Button buttonOk = new Button();
            Button buttonCancel = new Button();

            form.Text = title;
            label.Text = promptText;
            textBox.Text = value;
            buttonOk.Text = "OK";
            buttonCancel.Text = "Cancel";
            buttonOk.DialogResult = DialogResult.OK;
            buttonCancel.DialogResult = DialogResult.Cancel;

            label.SetBounds(9, 20, 372, 13);
            textBox.SetBounds(12, 40, 372, 20);
            buttonOk.SetBounds(228, 72, 75, 23);
            buttonCancel.SetBounds(309, 72, 75, 23);

            label.AutoSize = true;
            textBox.Anchor |= AnchorStyles.Right;
            buttonOk.Anchor = AnchorStyles.Bottom | AnchorStyles.Right;
            buttonCancel.Anchor = AnchorStyles.Bottom | AnchorStyles.Right;

            form.ClientSize = new Size(396, 107);
            form.Controls.AddRange(new Control[] { label, textBox, buttonOk, buttonCancel });
            // AutoSize was set above, so label.Right now reflects the prompt's width. Client width
            // becomes that plus 10 but never under 300: a label ending at 420 gives 430, one
            // ending at 200 gives 300.
            form.ClientSize = new Size(Math.Max(300, label.Right + 10), form.ClientSize.Height);
            form.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog;
            form.StartPosition = FormStartPosition.CenterScreen;
            form.MinimizeBox = false;
            form.MaximizeBox = false;
            form.AcceptButton = buttonOk;
            form.CancelButton = buttonCancel;
            // Bring Input box to top of all other applications
            form.TopMost = true;

            DialogResult dialogResult = form.ShowDialog();
            // Copied back whichever button closed the form, so callers must check the returned
            // result before trusting value.
            value = textBox.Text;
            return dialogResult;
        }
    }
}
