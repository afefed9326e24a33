using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;
using System;
using System.Diagnostics;
using System.Drawing;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;
using System.Windows.Forms;

namespace Alignment
{
    [global::Microsoft.VisualBasic.CompilerServices.DesignerGenerated]
    internal class Step1 : Form
    {
        private System.ComponentModel.IContainer components;

        public System.Windows.Forms.ToolTip ToolTip1;

        [DebuggerNonUserCode]
        public Step1()
        {
            Load += new System.EventHandler(Step1_Load);
            FormClosing += new FormClosingEventHandler(Step1_FormClosing);
            InitializeComponent();
        }

        [DebuggerNonUserCode]
        protected override void Dispose(bool Disposing)
        {
            if (Disposing)
            {
                if (components != null)
                {
                    components.Dispose();
                }
            }
            base.Dispose(Disposing);
        }

        private Button _NextButn;

        public virtual Button NextButn
        {
            get
            {
                return _NextButn;
            }

            [MethodImpl(MethodImplOptions.Synchronized)]
            set
            {
                EventHandler handler = new EventHandler(NextButn_Click);
                if (_NextButn != null)
                {
                    _NextButn.Click -= handler;
                }
                _NextButn = value;
                if (_NextButn != null)
                {
                    _NextButn.Click += handler;
                }
            }
        }

        private Button _CancelButn;

        public virtual Button CancelButn
        {
            get
            {
                return _CancelButn;
            }

            [MethodImpl(MethodImplOptions.Synchronized)]
            set
            {
                EventHandler handler = new EventHandler(CancelButn_Click);
                KeyPressEventHandler keyPressHandler = new KeyPressEventHandler(CancelButn_KeyPress);
                if (_CancelButn != null)
                {
                    _CancelButn.Click -= handler;
                    _CancelButn.KeyPress -= keyPressHandler;
                }
                _CancelButn = value;
                if (_CancelButn != null)
                {
                    _CancelButn.Click += handler;
                    _CancelButn.KeyPress += keyPressHandler;
                }
            }
        }

        private RadioButton _Option2D1;

        public virtual RadioButton Option2D1
        {
            get
            {
                return _Option2D1;
            }

            [MethodImpl(MethodImplOptions.Synchronized)]
            set
            {
                _Option2D1 = value;
            }
        }

        private RadioButton _Option2D2;

        public virtual RadioButton Option2D2
        {
            get
            {
                return _Option2D2;
            }

            [MethodImpl(MethodImplOptions.Synchronized)]
            set
            {
                _Option2D2 = value;
            }
        }

        private RadioButton _StandardOpt;

        public virtual RadioButton StandardOpt
        {
            get
            {
                return _StandardOpt;
            }

            [MethodImpl(MethodImplOptions.Synchronized)]
            set
            {
                _StandardOpt = value;
            }
        }

        private RadioButton _OtherOption;

        public virtual RadioButton OtherOption
        {
            get
            {
                return _OtherOption;
            }

            [MethodImpl(MethodImplOptions.Synchronized)]
            set
            {
                _OtherOption = value;
            }
        }

        public PCDLRN.Application PCDApp;

        public PCDLRN.Commands m_cmds;

        private Label _Label2;

        public virtual Label Label2
        {
            get
            {
                return _Label2;
            }

            [MethodImpl(MethodImplOptions.Synchronized)]
            set
            {
                _Label2 = value;
            }
        }

        private Label _Label1;

        public virtual Label Label1
        {
            get
            {
                return _Label1;
            }

            [MethodImpl(MethodImplOptions.Synchronized)]
            set
            {
                _Label1 = value;
            }
        }

        private GroupBox _Frame1;

        public virtual GroupBox Frame1
        {
            get
            {
                return _Frame1;
            }

            [MethodImpl(MethodImplOptions.Synchronized)]
            set
            {
                _Frame1 = value;
            }
        }

        private PictureBox _Image1;

        public virtual PictureBox Image1
        {
            get
            {
                return _Image1;
            }

            [MethodImpl(MethodImplOptions.Synchronized)]
            set
            {
                _Image1 = value;
            }
        }

        private Label _HelpText;

        public virtual Label HelpText
        {
            get
            {
                return _HelpText;
            }

            [MethodImpl(MethodImplOptions.Synchronized)]
            set
            {
                _HelpText = value;
            }
        }

        [DebuggerStepThrough()]
        private void InitializeComponent()
        {
            components = new System.ComponentModel.Container();
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(Step1));
            this.ToolTip1 = new System.Windows.Forms.ToolTip(this.components);
            this.NextButn = new System.Windows.Forms.Button();
            this.CancelButn = new System.Windows.Forms.Button();
            this.Frame1 = new System.Windows.Forms.GroupBox();
            this.Option2D1 = new System.Windows.Forms.RadioButton();
            this.Option2D2 = new System.Windows.Forms.RadioButton();
            this.StandardOpt = new System.Windows.Forms.RadioButton();
            this.OtherOption = new System.Windows.Forms.RadioButton();
            this.Label2 = new System.Windows.Forms.Label();
            this.Label1 = new System.Windows.Forms.Label();
            this.Image1 = new System.Windows.Forms.PictureBox();
            this.HelpText = new System.Windows.Forms.Label();
            this.Frame1.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.Image1)).BeginInit();
            this.SuspendLayout();
            //
            //NextButn
            //
            this.NextButn.AutoSize = true;
            this.NextButn.BackColor = System.Drawing.SystemColors.Control;
            this.NextButn.Cursor = System.Windows.Forms.Cursors.Default;
            this.NextButn.Font = new System.Drawing.Font("Arial", 8f, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.NextButn.ForeColor = System.Drawing.SystemColors.ControlText;
            this.NextButn.Location = new System.Drawing.Point(384, 272);
            this.NextButn.Name = "NextButn";
            this.NextButn.RightToLeft = System.Windows.Forms.RightToLeft.No;
            this.NextButn.Size = new System.Drawing.Size(73, 25);
            this.NextButn.TabIndex = 0;
            this.NextButn.Text = "Next  >>";
            this.NextButn.UseVisualStyleBackColor = false;
            //
            //CancelButn
            //
            this.CancelButn.AutoSize = true;
            this.CancelButn.BackColor = System.Drawing.SystemColors.Control;
            this.CancelButn.Cursor = System.Windows.Forms.Cursors.Default;
            this.CancelButn.Font = new System.Drawing.Font("Arial", 8f, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.CancelButn.ForeColor = System.Drawing.SystemColors.ControlText;
            this.CancelButn.Location = new System.Drawing.Point(536, 272);
            this.CancelButn.Name = "CancelButn";
            this.CancelButn.RightToLeft = System.Windows.Forms.RightToLeft.No;
            this.CancelButn.Size = new System.Drawing.Size(73, 25);
            this.CancelButn.TabIndex = 1;
            this.CancelButn.Text = "Cancel";
            this.CancelButn.UseVisualStyleBackColor = false;
            //
            //Frame1
            //
            this.Frame1.BackColor = System.Drawing.SystemColors.Control;
            this.Frame1.Controls.Add(this.Option2D1);
            this.Frame1.Controls.Add(this.Option2D2);
            this.Frame1.Controls.Add(this.StandardOpt);
            this.Frame1.Controls.Add(this.OtherOption);
            this.Frame1.Controls.Add(this.Label2);
            this.Frame1.Controls.Add(this.Label1);
            this.Frame1.Font = new System.Drawing.Font("Arial", 8f, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.Frame1.ForeColor = System.Drawing.SystemColors.ControlText;
            this.Frame1.Location = new System.Drawing.Point(136, 160);
            this.Frame1.Name = "Frame1";
            this.Frame1.Padding = new System.Windows.Forms.Padding(0);
            this.Frame1.RightToLeft = System.Windows.Forms.RightToLeft.No;
            this.Frame1.Size = new System.Drawing.Size(481, 105);
            this.Frame1.TabIndex = 3;
            this.Frame1.TabStop = false;
            //
            //Option2D1
            //
            this.Option2D1.AutoSize = true;
            this.Option2D1.BackColor = System.Drawing.SystemColors.Control;
            this.Option2D1.Cursor = System.Windows.Forms.Cursors.Default;
            this.Option2D1.Font = new System.Drawing.Font("Arial", 8f, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.Option2D1.ForeColor = System.Drawing.SystemColors.ControlText;
            this.Option2D1.Location = new System.Drawing.Point(280, 48);
            this.Option2D1.Name = "Option2D1";
            this.Option2D1.RightToLeft = System.Windows.Forms.RightToLeft.No;
            this.Option2D1.Size = new System.Drawing.Size(78, 18);
            this.Option2D1.TabIndex = 7;
            this.Option2D1.TabStop = true;
            this.Option2D1.Text = "Line - Point";
            this.Option2D1.UseVisualStyleBackColor = false;
            //
            //Option2D2
            //
            this.Option2D2.AutoSize = true;
            this.Option2D2.BackColor = System.Drawing.SystemColors.Control;
            this.Option2D2.Cursor = System.Windows.Forms.Cursors.Default;
            this.Option2D2.Font = new System.Drawing.Font("Arial", 8f, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.Option2D2.ForeColor = System.Drawing.SystemColors.ControlText;
            this.Option2D2.Location = new System.Drawing.Point(280, 72);
            this.Option2D2.Name = "Option2D2";
            this.Option2D2.RightToLeft = System.Windows.Forms.RightToLeft.No;
            this.Option2D2.Size = new System.Drawing.Size(81, 18);
            this.Option2D2.TabIndex = 6;
            this.Option2D2.TabStop = true;
            this.Option2D2.Text = "Point - Point";
            this.Option2D2.UseVisualStyleBackColor = false;
            //
            //StandardOpt
            //
            this.StandardOpt.AutoSize = true;
            this.StandardOpt.BackColor = System.Drawing.SystemColors.Control;
            this.StandardOpt.Cursor = System.Windows.Forms.Cursors.Default;
            this.StandardOpt.Font = new System.Drawing.Font("Arial", 8f, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.StandardOpt.ForeColor = System.Drawing.SystemColors.ControlText;
            this.StandardOpt.Location = new System.Drawing.Point(32, 48);
            this.StandardOpt.Name = "StandardOpt";
            this.StandardOpt.RightToLeft = System.Windows.Forms.RightToLeft.No;
            this.StandardOpt.Size = new System.Drawing.Size(114, 18);
            this.StandardOpt.TabIndex = 5;
            this.StandardOpt.TabStop = true;
            this.StandardOpt.Text = "Plane - Line - Point";
            this.StandardOpt.UseVisualStyleBackColor = false;
            //
            //OtherOption
            //
            this.OtherOption.AutoSize = true;
            this.OtherOption.BackColor = System.Drawing.SystemColors.Control;
            this.OtherOption.Cursor = System.Windows.Forms.Cursors.Default;
            this.OtherOption.Font = new System.Drawing.Font("Arial", 8f, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.OtherOption.ForeColor = System.Drawing.SystemColors.ControlText;
            this.OtherOption.Location = new System.Drawing.Point(32, 72);
            this.OtherOption.Name = "OtherOption";
            this.OtherOption.RightToLeft = System.Windows.Forms.RightToLeft.No;
            this.OtherOption.Size = new System.Drawing.Size(125, 18);
            this.OtherOption.TabIndex = 4;
            this.OtherOption.Text = "Plane - Circle - Circle";
            this.OtherOption.UseVisualStyleBackColor = false;
            //
            //Label2
            //
            this.Label2.AutoSize = true;
            this.Label2.BackColor = System.Drawing.SystemColors.Control;
            this.Label2.Cursor = System.Windows.Forms.Cursors.Default;
            this.Label2.Font = new System.Drawing.Font("Arial", 8f, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.Label2.ForeColor = System.Drawing.SystemColors.ControlText;
            this.Label2.Location = new System.Drawing.Point(280, 16);
            this.Label2.Name = "Label2";
            this.Label2.RightToLeft = System.Windows.Forms.RightToLeft.No;
            this.Label2.Size = new System.Drawing.Size(69, 14);
            this.Label2.TabIndex = 9;
            this.Label2.Text = "2D Alignment";
            //
            //Label1
            //
            this.Label1.AutoSize = true;
            this.Label1.BackColor = System.Drawing.SystemColors.Control;
            this.Label1.Cursor = System.Windows.Forms.Cursors.Default;
            this.Label1.Font = new System.Drawing.Font("Arial", 8f, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.Label1.ForeColor = System.Drawing.SystemColors.ControlText;
            this.Label1.Location = new System.Drawing.Point(32, 16);
            this.Label1.Name = "Label1";
            this.Label1.RightToLeft = System.Windows.Forms.RightToLeft.No;
            this.Label1.Size = new System.Drawing.Size(69, 14);
            this.Label1.TabIndex = 8;
            this.Label1.Text = "3D Alignment";
            //
            //Image1
            //
            this.Image1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D;
            this.Image1.Cursor = System.Windows.Forms.Cursors.Default;
            this.Image1.Location = new System.Drawing.Point(16, 16);
            this.Image1.Name = "Image1";
            this.Image1.Size = new System.Drawing.Size(113, 249);
            this.Image1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage;
            this.Image1.TabIndex = 4;
            this.Image1.TabStop = false;
            //
            //HelpText
            //
            this.HelpText.BackColor = System.Drawing.SystemColors.Control;
            this.HelpText.Cursor = System.Windows.Forms.Cursors.Default;
            this.HelpText.Font = new System.Drawing.Font("Arial", 8.25f, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.HelpText.ForeColor = System.Drawing.SystemColors.ControlText;
            this.HelpText.Location = new System.Drawing.Point(144, 14);
            this.HelpText.Name = "HelpText";
            this.HelpText.RightToLeft = System.Windows.Forms.RightToLeft.No;
            this.HelpText.Size = new System.Drawing.Size(465, 129);
            this.HelpText.TabIndex = 2;
            //
            //Step1
            //
            this.AcceptButton = this.NextButn;
            this.AutoScaleDimensions = new System.Drawing.SizeF(96f, 96f);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi;
            this.AutoSize = true;
            this.BackColor = System.Drawing.SystemColors.Control;
            this.ClientSize = new System.Drawing.Size(628, 302);
            this.Controls.Add(this.NextButn);
            this.Controls.Add(this.CancelButn);
            this.Controls.Add(this.Frame1);
            this.Controls.Add(this.Image1);
            this.Controls.Add(this.HelpText);
            this.Cursor = System.Windows.Forms.Cursors.Default;
            this.Font = new System.Drawing.Font("Arial", 8f, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.Icon = ((System.Drawing.Icon)(resources.GetObject("$this.Icon")));
            this.Location = new System.Drawing.Point(4, 23);
            this.Name = "Step1";
            this.RightToLeft = System.Windows.Forms.RightToLeft.No;
            this.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen;
            this.Text = "Step 1 - Alignment Type";
            this.Frame1.ResumeLayout(false);
            this.Frame1.PerformLayout();
            ((System.ComponentModel.ISupportInitialize)(this.Image1)).EndInit();
            this.ResumeLayout(false);
            this.PerformLayout();
        }

        private PCDLRN.ApplicationObjectEvents _AppEvents;

        public virtual PCDLRN.ApplicationObjectEvents AppEvents
        {
            get
            {
                return _AppEvents;
            }

            [MethodImpl(MethodImplOptions.Synchronized)]
            set
            {
                _AppEvents = value;
            }
        }

        [MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.NoOptimization)]
        private void CancelButn_Click(object eventSender, System.EventArgs eventArgs)
        {
            ProjectData.EndApp();
        }

        private void CancelButn_KeyPress(object eventSender, KeyPressEventArgs eventArgs)
        {
            short KeyAscii;
            KeyAscii = checked((short)Strings.Asc(eventArgs.KeyChar));
            if (KeyAscii == 13)
            {
                NextButn_Click(NextButn, new System.EventArgs());
            }
            eventArgs.KeyChar = Strings.Chr(KeyAscii);
            if (KeyAscii == 0)
            {
                eventArgs.Handled = true;
            }
        }

        [MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.NoOptimization)]
        private void Step1_Load(object eventSender, System.EventArgs eventArgs)
        {
            object TITLE;
            // 
            // - verify that PC-DMIS is running before trying
            // to perform any other operation
            // 

            string WindowClass = "CytaVikIncPC-DMISWndClass";
            int PCD_Win;
            string argnull = null;
            PCD_Win = FindWindow(WindowClass, argnull);

            if (PCD_Win == 0)
            {
                Interaction.MsgBox(Alignment.My.Resources.Resources.str113, Constants.vbOKOnly, Alignment.My.Resources.Resources.str102);
                ProjectData.EndApp();
            }

            PCDApp = (PCDLRN.Application)Marshal.GetActiveObject("PCDLRN.Application");

            if (PCDApp.PartPrograms.Count == 0)
            {
                Interaction.MsgBox(Alignment.My.Resources.Resources.str114, Constants.vbOKOnly, Alignment.My.Resources.Resources.str102);
                ProjectData.EndApp();
            }

            Icon = Alignment.My.Resources.Resources.ico101;

            Image1.Image = Alignment.My.Resources.Resources.bmp101;

            this.Text = Alignment.My.Resources.Resources.str119;

            HelpText.Text = Alignment.My.Resources.Resources.str123;

            Label1.Text = Alignment.My.Resources.Resources.str166;

            Label2.Text = Alignment.My.Resources.Resources.str162;

            StandardOpt.Text = Alignment.My.Resources.Resources.str121;

            OtherOption.Text = Alignment.My.Resources.Resources.str122;

            NextButn.Text = Alignment.My.Resources.Resources.str115;

            CancelButn.Text = Alignment.My.Resources.Resources.str117;

            Option2D1.Text = Alignment.My.Resources.Resources.str164;

            Option2D2.Text = Alignment.My.Resources.Resources.str163;

            m_cmds = PCDApp.ActivePartProgram.Commands;
            AppEvents = PCDApp.ApplicationEvents;
            // 
            // - see if this macro is being called to perform
            // a 2D alignment
            // 

            TITLE = Interaction.Command();

            TITLE = Operators.ConditionalCompareObjectEqual(Strings.UCase((string)TITLE), "2D", false);

            if (Operators.ConditionalCompareObjectEqual(TITLE, true, false))
            {
                Option2D2.Checked = true;
                Hide();
                Alignment.My.MyProject.Forms.Step3c.Show();
            }
            else
            {
                StandardOpt.Checked = true;
            }
        }

        [MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.NoOptimization)]
        private void Step1_FormClosing(object eventSender, FormClosingEventArgs eventArgs)
        {
            bool Cancel = eventArgs.Cancel;
            ProjectData.EndApp();
            eventArgs.Cancel = Cancel;
        }

        public short numPPLines = 0;

        [DllImport("user32", EntryPoint = "FindWindowA", CharSet = CharSet.Ansi, ExactSpelling = true, SetLastError = true)]
        private static extern int FindWindow([MarshalAs(UnmanagedType.LPStr)] string lpClassName, [MarshalAs(UnmanagedType.LPStr)] string lpWindowName);

        public delegate void AddObjectHandlerType(PCDLRN.Command NewCmd);

        private void NextButn_Click(object eventSender, System.EventArgs eventArgs)
        {
            Cursor.Current = Cursors.WaitCursor;

            if (Option2D1.Checked)
            {
                Alignment.My.MyProject.Forms.Step32DLinePoint.Show();
                Alignment.My.MyProject.Forms.Step32DLinePoint.Step32DLinePoint_Activated(RuntimeHelpers.GetObjectValue(eventSender), eventArgs);
            }
            else if (Option2D2.Checked)
            {
                Alignment.My.MyProject.Forms.Step3c.Show();
                Alignment.My.MyProject.Forms.Step3c.Step3c_Activated(RuntimeHelpers.GetObjectValue(eventSender), eventArgs);
            }
            else
            {
                Alignment.My.MyProject.Forms.Step2.Show();
                Alignment.My.MyProject.Forms.Step2.Step2_Activated(RuntimeHelpers.GetObjectValue(eventSender), eventArgs);
            }

            Hide();
        }
    }
}
