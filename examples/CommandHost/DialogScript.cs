/*
 * A WinForms timer drains a queue of dialog steps, one per 50 ms tick, on the UI thread's message
 * loop. Each tick peeks the head step and looks up its control by name. The step is applied and
 * removed only when a visible, enabled control is found. An unmatched head step blocks every later
 * step until it times out. On timeout the timer stops and all open forms are hidden. Dispose
 * releases the timer.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Windows.Forms;

namespace CommandHost
{
    /// <summary>
    /// Plays the input file's dialog steps as the user would, one step per timer tick, on whichever
    /// visible form holds a control of that name (the command's dialog, or a dialog the command
    /// opens while it executes). Without steps the user works the dialogs.
    /// </summary>
    public class DialogScript : IDisposable
    {
        private readonly Queue<DialogStep> m_Steps;
        private readonly Timer m_Timer = new Timer { Interval = 50 };
        /// <summary>
        /// Counts consecutive ticks that found no control for the head step. It resets on each
        /// success, so the 200-tick limit at 50 ms per tick is ten seconds for each step.
        /// </summary>
        private int m_Waited;

        public DialogScript(IEnumerable<DialogStep> i_Steps)
        {
            m_Steps = new Queue<DialogStep>(i_Steps);
            m_Timer.Tick += OnTick;
            if (m_Steps.Count > 0)
            {
                // With no steps, the timer never starts and HasSteps stays false.
                m_Timer.Start();
            }
        }

        public bool HasSteps => m_Steps.Count > 0;

        private void OnTick(object sender, EventArgs e)
        {
            if (m_Steps.Count == 0)
            {
                m_Timer.Stop();
                return;
            }
            DialogStep step = m_Steps.Peek();
            Control control = FindControl(step.Control);
            if (control == null)
            {
                // The form may not be shown yet; give up after ten seconds.
                if (++m_Waited > 200)
                {
                    m_Timer.Stop();
                    Console.WriteLine("Dialog step of line {0}: no visible control {1}", step.Line, step.Control);
                    foreach (Form form in Application.OpenForms.Cast<Form>().ToList())
                    {
                        form.Hide();
                    }
                }
                return;
            }
            m_Waited = 0;
            // The step is removed before it is applied, so a tree path that fails below still uses
            // up the step.
            m_Steps.Dequeue();
            Console.WriteLine("  dialog: {0} {1} {2}", step.Action, step.Control, step.Value);
            if (step.Action == "click")
            {
                // A "click" on a control that is not a ButtonBase removes the step and does
                // nothing. A radio button is set, a check box is toggled and any other button is
                // clicked.
                if (control is ButtonBase)
                {
                    if (control is RadioButton)
                    {
                        ((RadioButton)control).Checked = true;
                    }
                    else if (control is CheckBox)
                    {
                        ((CheckBox)control).Checked = !((CheckBox)control).Checked;
                    }
                    else
                    {
                        ((Button)control).PerformClick();
                    }
                }
            }
            else if (control is ComboBox)
            {
                ComboBox combo = (ComboBox)control;
                // Exact item text selects that index. Otherwise the value is written into the
                // combo's text.
                int index = combo.FindStringExact(step.Value);
                if (index >= 0)
                {
                    combo.SelectedIndex = index;
                }
                else
                {
                    combo.Text = step.Value;
                }
            }
            else if (control is TreeView)
            {
                TreeView tree = (TreeView)control;
                TreeNodeCollection nodes = tree.Nodes;
                TreeNode node = null;
                // The value is a path from the root, so "A/B" selects child B of the top-level
                // node A. A missing part logs the error and leaves the selection unchanged.
                foreach (string part in step.Value.Split('/'))
                {
                    node = nodes.Cast<TreeNode>().FirstOrDefault(n => n.Text == part);
                    if (node == null)
                    {
                        Console.WriteLine("Dialog step of line {0}: no tree node {1}", step.Line, step.Value);
                        return;
                    }
                    nodes = node.Nodes;
                }
                tree.SelectedNode = node;
            }
            else if (control is CheckBox || control is RadioButton)
            {
                // bool.Parse accepts only "true" or "false", in any case, and throws on any other
                // value.
                bool value = bool.Parse(step.Value);
                if (control is CheckBox) ((CheckBox)control).Checked = value; else ((RadioButton)control).Checked = value;
            }
            else
            {
                control.Text = step.Value;
            }
        }

        private static Control FindControl(string i_Name)
        {
            // Reversing OpenForms checks the most recently opened form first, so a dialog opened
            // by the command is searched before the form behind it. Nested child controls are
            // searched too.
            foreach (Form form in Application.OpenForms.Cast<Form>().Reverse())
            {
                if (!form.Visible)
                {
                    continue;
                }
                Control found = form.Controls.Find(i_Name, true).FirstOrDefault(c => c.Visible && c.Enabled);
                if (found != null)
                {
                    return found;
                }
            }
            return null;
        }

        public void Dispose()
        {
            m_Timer.Dispose();
        }
    }
}
