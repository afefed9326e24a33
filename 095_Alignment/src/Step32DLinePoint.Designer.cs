using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;
using PCDLRN;
using Application = System.Windows.Forms.Application;
using System;
using System.ComponentModel;
using System.Diagnostics;
using System.Drawing;
using System.Runtime.CompilerServices;
using System.Windows.Forms;

namespace Alignment
{
	[DesignerGenerated]
	internal partial class Step32DLinePoint : Form
	{
		[DebuggerNonUserCode]
		public Step32DLinePoint()
		{
			base.Load += this.Step32DLinePoint_Load;
			base.FormClosing += this.Step32DLinePoint_FormClosing;
			base.VisibleChanged += this.Step32DLinePoint_VisibleChanged;
			this.ShowMessageBox = true;
			this.InitializeComponent();
		}

		[DebuggerNonUserCode]
		protected override void Dispose(bool Disposing)
		{
			if (Disposing && this.components != null)
			{
				this.components.Dispose();
			}
			base.Dispose(Disposing);
		}

		public virtual ComboBox cmb1stAxis
		{
			get => _cmb1stAxis;
			[MethodImpl(MethodImplOptions.Synchronized)]
			set => _cmb1stAxis = value;
		}

		public virtual Button btnCancel
		{
			get => _btnCancel;
			[MethodImpl(MethodImplOptions.Synchronized)]
			set
			{
				EventHandler handler = btnCancel_Click;
				Button btnCancel = _btnCancel;
				if (btnCancel != null)
				{
					btnCancel.Click -= handler;
				}
				_btnCancel = value;
				btnCancel = _btnCancel;
				if (btnCancel != null)
				{
					btnCancel.Click += handler;
				}
			}
		}

		public virtual Button btnPrev
		{
			get => _btnPrev;
			[MethodImpl(MethodImplOptions.Synchronized)]
			set
			{
				EventHandler handler = btnPrev_Click;
				Button btnPrev = _btnPrev;
				if (btnPrev != null)
				{
					btnPrev.Click -= handler;
				}
				_btnPrev = value;
				btnPrev = _btnPrev;
				if (btnPrev != null)
				{
					btnPrev.Click += handler;
				}
			}
		}

		public virtual Button btnNext
		{
			get => _btnNext;
			[MethodImpl(MethodImplOptions.Synchronized)]
			set
			{
				EventHandler handler = btnNext_Click;
				Button btnNext = _btnNext;
				if (btnNext != null)
				{
					btnNext.Click -= handler;
				}
				_btnNext = value;
				btnNext = _btnNext;
				if (btnNext != null)
				{
					btnNext.Click += handler;
				}
			}
		}

		public virtual Button btnAddLine
		{
			get => _btnAddLine;
			[MethodImpl(MethodImplOptions.Synchronized)]
			set
			{
				EventHandler handler = btnAddLine_Click;
				Button btnAddLine = _btnAddLine;
				if (btnAddLine != null)
				{
					btnAddLine.Click -= handler;
				}
				_btnAddLine = value;
				btnAddLine = _btnAddLine;
				if (btnAddLine != null)
				{
					btnAddLine.Click += handler;
				}
			}
		}

		public virtual ComboBox cmb2ndAxis
		{
			get => _cmb2ndAxis;
			[MethodImpl(MethodImplOptions.Synchronized)]
			set => _cmb2ndAxis = value;
		}

		public virtual ListBox lstLines
		{
			get => _lstLines;
			[MethodImpl(MethodImplOptions.Synchronized)]
			set
			{
				EventHandler handler = lstLines_SelectedIndexChanged;
				ListBox lstLines = _lstLines;
				if (lstLines != null)
				{
					lstLines.SelectedIndexChanged -= handler;
				}
				_lstLines = value;
				lstLines = _lstLines;
				if (lstLines != null)
				{
					lstLines.SelectedIndexChanged += handler;
				}
			}
		}

		public virtual Label lblAxis
		{
			get => _lblAxis;
			[MethodImpl(MethodImplOptions.Synchronized)]
			set => _lblAxis = value;
		}

		public virtual Label lblLines
		{
			get => _lblLines;
			[MethodImpl(MethodImplOptions.Synchronized)]
			set => _lblLines = value;
		}

		public virtual GroupBox fra2DLine
		{
			get => _fra2DLine;
			[MethodImpl(MethodImplOptions.Synchronized)]
			set => _fra2DLine = value;
		}

		public virtual Label lbl1stAxis
		{
			get => _lbl1stAxis;
			[MethodImpl(MethodImplOptions.Synchronized)]
			set => _lbl1stAxis = value;
		}

		public virtual PictureBox Image1
		{
			get => _Image1;
			[MethodImpl(MethodImplOptions.Synchronized)]
			set => _Image1 = value;
		}

		public virtual Label Helptext
		{
			get => _Helptext;
			[MethodImpl(MethodImplOptions.Synchronized)]
			set => _Helptext = value;
		}

		[DebuggerStepThrough]
		private void InitializeComponent()
		{
			this.components = new Container();
			ComponentResourceManager resources = new ComponentResourceManager(typeof(Step32DLinePoint));
			this.ToolTip1 = new ToolTip(this.components);
			this.cmb1stAxis = new ComboBox();
			this.btnCancel = new Button();
			this.btnPrev = new Button();
			this.btnNext = new Button();
			this.fra2DLine = new GroupBox();
			this.btnAddLine = new Button();
			this.cmb2ndAxis = new ComboBox();
			this.lstLines = new ListBox();
			this.lblAxis = new Label();
			this.lblLines = new Label();
			this.lbl1stAxis = new Label();
			this.Image1 = new PictureBox();
			this.Helptext = new Label();
			this.fra2DLine.SuspendLayout();
			((ISupportInitialize)this.Image1).BeginInit();
			base.SuspendLayout();
			this.cmb1stAxis.BackColor = SystemColors.Window;
			this.cmb1stAxis.Cursor = Cursors.Default;
			this.cmb1stAxis.DropDownStyle = ComboBoxStyle.DropDownList;
			this.cmb1stAxis.Font = new Font("Arial", 8f, FontStyle.Regular, GraphicsUnit.Point, 0);
			this.cmb1stAxis.ForeColor = SystemColors.WindowText;
			this.cmb1stAxis.Location = new Point(16, 312);
			this.cmb1stAxis.Name = "cmb1stAxis";
			this.cmb1stAxis.RightToLeft = RightToLeft.No;
			this.cmb1stAxis.Size = new Size(121, 22);
			this.cmb1stAxis.TabIndex = 9;
			this.btnCancel.AutoSize = true;
			this.btnCancel.BackColor = SystemColors.Control;
			this.btnCancel.Cursor = Cursors.Default;
			this.btnCancel.Font = new Font("Arial", 8f, FontStyle.Regular, GraphicsUnit.Point, 0);
			this.btnCancel.ForeColor = SystemColors.ControlText;
			this.btnCancel.Location = new Point(400, 312);
			this.btnCancel.Name = "btnCancel";
			this.btnCancel.RightToLeft = RightToLeft.No;
			this.btnCancel.Size = new Size(73, 25);
			this.btnCancel.TabIndex = 8;
			this.btnCancel.Text = "Cancel";
			this.btnCancel.UseVisualStyleBackColor = false;
			this.btnPrev.AutoSize = true;
			this.btnPrev.BackColor = SystemColors.Control;
			this.btnPrev.Cursor = Cursors.Default;
			this.btnPrev.Font = new Font("Arial", 8f, FontStyle.Regular, GraphicsUnit.Point, 0);
			this.btnPrev.ForeColor = SystemColors.ControlText;
			this.btnPrev.Location = new Point(224, 312);
			this.btnPrev.Name = "btnPrev";
			this.btnPrev.RightToLeft = RightToLeft.No;
			this.btnPrev.Size = new Size(74, 25);
			this.btnPrev.TabIndex = 7;
			this.btnPrev.Text = "<< Previous";
			this.btnPrev.UseVisualStyleBackColor = false;
			this.btnNext.AutoSize = true;
			this.btnNext.BackColor = SystemColors.Control;
			this.btnNext.Cursor = Cursors.Default;
			this.btnNext.Font = new Font("Arial", 8f, FontStyle.Regular, GraphicsUnit.Point, 0);
			this.btnNext.ForeColor = SystemColors.ControlText;
			this.btnNext.Location = new Point(312, 312);
			this.btnNext.Name = "btnNext";
			this.btnNext.RightToLeft = RightToLeft.No;
			this.btnNext.Size = new Size(73, 25);
			this.btnNext.TabIndex = 6;
			this.btnNext.Text = "Next >>";
			this.btnNext.UseVisualStyleBackColor = false;
			this.fra2DLine.BackColor = SystemColors.Control;
			this.fra2DLine.Controls.Add(this.btnAddLine);
			this.fra2DLine.Controls.Add(this.cmb2ndAxis);
			this.fra2DLine.Controls.Add(this.lstLines);
			this.fra2DLine.Controls.Add(this.lblAxis);
			this.fra2DLine.Controls.Add(this.lblLines);
			this.fra2DLine.Font = new Font("Arial", 8f, FontStyle.Regular, GraphicsUnit.Point, 0);
			this.fra2DLine.ForeColor = SystemColors.ControlText;
			this.fra2DLine.Location = new Point(192, 112);
			this.fra2DLine.Name = "fra2DLine";
			this.fra2DLine.Padding = new Padding(0);
			this.fra2DLine.RightToLeft = RightToLeft.No;
			this.fra2DLine.Size = new Size(297, 185);
			this.fra2DLine.TabIndex = 1;
			this.fra2DLine.TabStop = false;
			this.fra2DLine.Text = "2D Alignment- Line";
			this.btnAddLine.AutoSize = true;
			this.btnAddLine.BackColor = SystemColors.Control;
			this.btnAddLine.Cursor = Cursors.Default;
			this.btnAddLine.Font = new Font("Arial", 8f, FontStyle.Regular, GraphicsUnit.Point, 0);
			this.btnAddLine.ForeColor = SystemColors.ControlText;
			this.btnAddLine.Location = new Point(184, 120);
			this.btnAddLine.Name = "btnAddLine";
			this.btnAddLine.RightToLeft = RightToLeft.No;
			this.btnAddLine.Size = new Size(89, 25);
			this.btnAddLine.TabIndex = 11;
			this.btnAddLine.Text = "Add Line";
			this.btnAddLine.UseVisualStyleBackColor = false;
			this.cmb2ndAxis.BackColor = SystemColors.Window;
			this.cmb2ndAxis.Cursor = Cursors.Default;
			this.cmb2ndAxis.DropDownStyle = ComboBoxStyle.DropDownList;
			this.cmb2ndAxis.Font = new Font("Arial", 8f, FontStyle.Regular, GraphicsUnit.Point, 0);
			this.cmb2ndAxis.ForeColor = SystemColors.WindowText;
			this.cmb2ndAxis.Location = new Point(168, 40);
			this.cmb2ndAxis.Name = "cmb2ndAxis";
			this.cmb2ndAxis.RightToLeft = RightToLeft.No;
			this.cmb2ndAxis.Size = new Size(113, 22);
			this.cmb2ndAxis.TabIndex = 3;
			this.lstLines.BackColor = SystemColors.Window;
			this.lstLines.Cursor = Cursors.Default;
			this.lstLines.Font = new Font("Arial", 8f, FontStyle.Regular, GraphicsUnit.Point, 0);
			this.lstLines.ForeColor = SystemColors.WindowText;
			this.lstLines.ItemHeight = 14;
			this.lstLines.Location = new Point(16, 40);
			this.lstLines.Name = "lstLines";
			this.lstLines.RightToLeft = RightToLeft.No;
			this.lstLines.Size = new Size(113, 116);
			this.lstLines.TabIndex = 2;
			this.lblAxis.AutoSize = true;
			this.lblAxis.BackColor = SystemColors.Control;
			this.lblAxis.Cursor = Cursors.Default;
			this.lblAxis.Font = new Font("Arial", 8f, FontStyle.Regular, GraphicsUnit.Point, 0);
			this.lblAxis.ForeColor = SystemColors.ControlText;
			this.lblAxis.Location = new Point(168, 24);
			this.lblAxis.Name = "lblAxis";
			this.lblAxis.RightToLeft = RightToLeft.No;
			this.lblAxis.Size = new Size(110, 14);
			this.lblAxis.TabIndex = 5;
			this.lblAxis.Text = "Associated with Axis";
			this.lblLines.AutoSize = true;
			this.lblLines.BackColor = SystemColors.Control;
			this.lblLines.Cursor = Cursors.Default;
			this.lblLines.Font = new Font("Arial", 8f, FontStyle.Regular, GraphicsUnit.Point, 0);
			this.lblLines.ForeColor = SystemColors.ControlText;
			this.lblLines.Location = new Point(16, 24);
			this.lblLines.Name = "lblLines";
			this.lblLines.RightToLeft = RightToLeft.No;
			this.lblLines.Size = new Size(112, 14);
			this.lblLines.TabIndex = 4;
			this.lblLines.Text = "List of Available Lines";
			this.lbl1stAxis.AutoSize = true;
			this.lbl1stAxis.BackColor = SystemColors.Control;
			this.lbl1stAxis.Cursor = Cursors.Default;
			this.lbl1stAxis.Font = new Font("Arial", 8f, FontStyle.Regular, GraphicsUnit.Point, 0);
			this.lbl1stAxis.ForeColor = SystemColors.ControlText;
			this.lbl1stAxis.Location = new Point(16, 296);
			this.lbl1stAxis.Name = "lbl1stAxis";
			this.lbl1stAxis.RightToLeft = RightToLeft.No;
			this.lbl1stAxis.Size = new Size(83, 14);
			this.lbl1stAxis.TabIndex = 10;
			this.lbl1stAxis.Text = "1st Axis (Level)";
			this.Image1.Cursor = Cursors.Default;
			this.Image1.Location = new Point(8, 120);
			this.Image1.Name = "Image1";
			this.Image1.Size = new Size(169, 172);
			this.Image1.TabIndex = 11;
			this.Image1.TabStop = false;
			this.Helptext.BackColor = SystemColors.Control;
			this.Helptext.Cursor = Cursors.Default;
			this.Helptext.Font = new Font("Arial", 8f, FontStyle.Regular, GraphicsUnit.Point, 0);
			this.Helptext.ForeColor = SystemColors.ControlText;
			this.Helptext.Location = new Point(8, 8);
			this.Helptext.Name = "Helptext";
			this.Helptext.RightToLeft = RightToLeft.No;
			this.Helptext.Size = new Size(489, 89);
			this.Helptext.TabIndex = 0;
			base.AutoScaleDimensions = new SizeF(96f, 96f);
			base.AutoScaleMode = AutoScaleMode.Dpi;
			this.AutoSize = true;
			this.BackColor = SystemColors.Control;
			base.ClientSize = new Size(507, 350);
			base.Controls.Add(this.cmb1stAxis);
			base.Controls.Add(this.btnCancel);
			base.Controls.Add(this.btnPrev);
			base.Controls.Add(this.btnNext);
			base.Controls.Add(this.fra2DLine);
			base.Controls.Add(this.lbl1stAxis);
			base.Controls.Add(this.Image1);
			base.Controls.Add(this.Helptext);
			this.Cursor = Cursors.Default;
			this.Font = new Font("Arial", 8f, FontStyle.Regular, GraphicsUnit.Point, 0);
			this.Icon = (Icon)resources.GetObject("$this.Icon");
			base.Location = new Point(4, 23);
			base.Name = "Step32DLinePoint";
			this.RightToLeft = RightToLeft.No;
			this.StartPosition = FormStartPosition.CenterScreen;
			this.Text = "2D-LinePoint";
			this.fra2DLine.ResumeLayout(false);
			this.fra2DLine.PerformLayout();
			((ISupportInitialize)this.Image1).EndInit();
			base.ResumeLayout(false);
			base.PerformLayout();
		}

		private void btnAddLine_Click(object eventSender, EventArgs eventArgs)
		{
			My.MyProject.Forms.MeasureLine.Show();
		}

		[MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.NoOptimization)]
		private void btnCancel_Click(object eventSender, EventArgs eventArgs)
		{
			ProjectData.EndApp();
		}

		private void btnNext_Click(object eventSender, EventArgs eventArgs)
		{
			Cursor.Current = Cursors.WaitCursor;
			Application.DoEvents();
			Hide();
			My.MyProject.Forms.Step42DLinePoint.Show();
			My.MyProject.Forms.Step42DLinePoint.Step42DLinePoint_Activated(RuntimeHelpers.GetObjectValue(eventSender), eventArgs);
		}

		private void btnPrev_Click(object eventSender, EventArgs eventArgs)
		{
			Hide();
			My.MyProject.Forms.Step1.Show();
		}

		public void Step32DLinePoint_Activated(object eventSender, EventArgs eventArgs)
		{
			lstLines.Items.Clear();
			if (My.MyProject.Forms.Step1.Visible)
			{
				My.MyProject.Forms.Step1.Hide();
			}
			Cursor.Current = Cursors.WaitCursor;
			Application.DoEvents();
			object index = null;
			object currentCommand = My.MyProject.Forms.Step1.m_cmds.CurrentCommand;
			int nItems;
			Command command;
			int activeJ = 0;
			int activeK = 0;
			object[] args = new object[] { activeJ, activeK };
			int cmdJ = 0;
			int cmdK = 0;
			bool[] copyBack = new bool[] { true, true };
			NewLateBinding.LateCall(currentCommand, null, "GetUniqueID", args, null, null, copyBack, true);
			if (copyBack[0])
			{
				activeJ = Conversions.ToInteger(RuntimeHelpers.GetObjectValue(args[0]));
			}
			if (copyBack[1])
			{
				activeK = Conversions.ToInteger(RuntimeHelpers.GetObjectValue(args[1]));
			}
			nItems = My.MyProject.Forms.Step1.m_cmds.Count;
			this.NumLines = 0;
			btnNext.Enabled = false;
			object loopState = default;
			if (ObjectFlowControl.ForLoopControl.ForLoopInitObj(index, 1, nItems, 1, ref loopState, ref index))
			{
				do
				{
					command = My.MyProject.Forms.Step1.m_cmds.Item(RuntimeHelpers.GetObjectValue(index));
					command.GetUniqueID(ref cmdJ, ref cmdK);
					if (Conversions.ToBoolean(Operators.OrObject(activeJ != cmdJ | activeK != cmdK, Operators.CompareObjectEqual(index, nItems, false))))
					{
						if (Module2.IsLine(command))
						{
							lstLines.Items.Insert(this.NumLines, command.ID);
							this.NumLines = checked(this.NumLines + 1);
						}
					}
					else
					{
						index = nItems;
					}
				}
				while (ObjectFlowControl.ForLoopControl.ForNextCheckObj(index, loopState, ref index));
			}
			Cursor.Current = Cursors.Default;
			Application.DoEvents();
			if (this.NumLines < 1)
			{
				if (this.ShowMessageBox)
				{
					this.ShowMessageBox = false;
					Interaction.MsgBox(My.Resources.Resources.str139, MsgBoxStyle.OkOnly, My.Resources.Resources.str102);
				}
			}
		}

		private void Step32DLinePoint_Load(object eventSender, EventArgs eventArgs)
		{
			base.Icon = My.Resources.Resources.ico101;
			Helptext.Text = My.Resources.Resources.str140;
			this.Image1.Image = My.Resources.Resources.bmp111;
			fra2DLine.Text = My.Resources.Resources.str165;
			fra2DLine.Text = My.Resources.Resources.str136;
			lblAxis.Text = My.Resources.Resources.str128;
			lbl1stAxis.Text = My.Resources.Resources.str159;
			btnNext.Text = My.Resources.Resources.str115;
			btnPrev.Text = My.Resources.Resources.str116;
			btnCancel.Text = My.Resources.Resources.str117;
			btnAddLine.Text = My.Resources.Resources.str137;
			cmb1stAxis.Items.Add("XPLUS");
			cmb1stAxis.Items.Add("XMINUS");
			cmb1stAxis.Items.Add("YPLUS");
			cmb1stAxis.Items.Add("YMINUS");
			cmb1stAxis.Items.Add("ZPLUS");
			cmb1stAxis.Items.Add("ZMINUS");
			cmb1stAxis.SelectedIndex = 4;
			string text = My.MyProject.Forms.Step2.AxisCB.Text;
			if (Operators.CompareString(text, "XPLUS", false) != 0 && Operators.CompareString(text, "XMINUS", false) != 0)
			{
				cmb2ndAxis.Items.Add("XPLUS");
				cmb2ndAxis.Items.Add("XMINUS");
				cmb2ndAxis.Text = "XPLUS";
			}
			if (Operators.CompareString(text, "ZPLUS", false) != 0 && Operators.CompareString(text, "ZMINUS", false) != 0)
			{
				cmb2ndAxis.Items.Add("ZPLUS");
				cmb2ndAxis.Items.Add("ZMINUS");
				if (Operators.CompareString(cmb2ndAxis.Text, "", false) == 0)
				{
					cmb2ndAxis.Text = "ZPLUS";
				}
			}
			if (Operators.CompareString(text, "YPLUS", false) != 0 && Operators.CompareString(text, "YMINUS", false) != 0)
			{
				cmb2ndAxis.Items.Add("YPLUS");
				cmb2ndAxis.Items.Add("YMINUS");
				if (Operators.CompareString(cmb2ndAxis.Text, "", false) == 0)
				{
					cmb2ndAxis.Text = "YPLUS";
				}
			}
			this.btnNext.Enabled = false;
		}

		[MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.NoOptimization)]
		private void Step32DLinePoint_FormClosing(object eventSender, FormClosingEventArgs eventArgs)
		{
			bool cancel = eventArgs.Cancel;
			ProjectData.EndApp();
			eventArgs.Cancel = cancel;
		}

		private void lstLines_SelectedIndexChanged(object eventSender, EventArgs eventArgs)
		{
			if (lstLines.SelectedItems.Count > 0)
			{
				this.btnNext.Enabled = true;
				My.MyProject.Forms.MeasureLine.Hide();
			}
		}

		public void AddObject(Command NewCmd)
		{
			if (Module2.IsLine(NewCmd))
			{
				AddLine(NewCmd.ID);
			}
			else
			{
				Interaction.MsgBox(My.Resources.Resources.str147, MsgBoxStyle.OkOnly, My.Resources.Resources.str102);
			}
		}

		private void AddLine(string ID)
		{
			lstLines.Items.Add(ID);
			object count = lstLines.Items.Count;
			lstLines.SetSelected(Conversions.ToInteger(Operators.SubtractObject(count, 1)), true);
			this.NumLines = checked(this.NumLines + 1);
		}

		public void AppEvents_OnAddObject(IPartProgram PartProg, ICommand NewCommand)
		{
			object cmd = NewCommand;
			if (Conversions.ToBoolean(NewLateBinding.LateGet(cmd, null, "Feature", new object[0], null, null, null)) && My.MyProject.Application.OpenForms["Step32DLinePoint"] != null && My.MyProject.Application.OpenForms["Step32DLinePoint"].Enabled)
			{
    		    Step32DLinePoint f = (Step32DLinePoint)My.MyProject.Application.OpenForms["Step32DLinePoint"];
				AddObjectHandlerType del;
    		    del = new AddObjectHandlerType(f.AddObject);
    		    f.Invoke(del, new object[] { cmd});
			}
		}

		public delegate void AddObjectHandlerType(Command NewCmd);

		private IContainer components;
		public ToolTip ToolTip1;

		[AccessedThroughProperty("cmb1stAxis")]
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private ComboBox _cmb1stAxis;

		[AccessedThroughProperty("btnCancel")]
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private Button _btnCancel;

		[AccessedThroughProperty("btnPrev")]
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private Button _btnPrev;

		[AccessedThroughProperty("btnNext")]
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private Button _btnNext;

		[AccessedThroughProperty("btnAddLine")]
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private Button _btnAddLine;

		[AccessedThroughProperty("cmb2ndAxis")]
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private ComboBox _cmb2ndAxis;

		[AccessedThroughProperty("lstLines")]
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private ListBox _lstLines;

		[AccessedThroughProperty("lblAxis")]
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private Label _lblAxis;

		[AccessedThroughProperty("lblLines")]
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private Label _lblLines;

		[AccessedThroughProperty("fra2DLine")]
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private GroupBox _fra2DLine;

		[AccessedThroughProperty("lbl1stAxis")]
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private Label _lbl1stAxis;

		[AccessedThroughProperty("Image1")]
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private PictureBox _Image1;

		[AccessedThroughProperty("Helptext")]
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private Label _Helptext;

		private int NumLines;

		private bool ShowMessageBox;
	}
}
