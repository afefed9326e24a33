// Step 3 of the plane - line - point alignment: pick the line that rotates the alignment and the axis it is aligned
// to. Step2 and Step4 show it and call Step3a_Activated, Finish reads lstLines and AxisCB; the conversion did not
// carry the form, so it is written here after its callers and its siblings Step3b (circles) and Step32DLinePoint.
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;
using System;
using System.ComponentModel;
using System.Diagnostics;
using System.Drawing;
using System.Runtime.CompilerServices;
using System.Windows.Forms;

namespace Alignment
{
	[DesignerGenerated()]
	internal partial class Step3a : Form
	{
		/// <summary>
		/// Signature of AddObject, so that AppEvents_OnAddObject can pass it to Control.Invoke and
		/// run it on the thread that owns the form.
		/// </summary>
		public delegate void AddObjectHandlerType(PCDLRN.Command NewCmd);

		[DebuggerNonUserCode()]
		public Step3a()
		{
			Load += Step3a_Load;
			FormClosing += Step3a_FormClosing;
			VisibleChanged += Step3a_VisibleChanged;
			// InitializeComponent assigns the controls through the properties below, and their
			// setters attach the Click and SelectedIndexChanged handlers.
			InitializeComponent();
		}

		[DebuggerNonUserCode()]
		protected override void Dispose(bool Disposing)
		{
			if (Disposing && components != null)
				components.Dispose();
			base.Dispose(Disposing);
		}

		private IContainer components;
		public ToolTip ToolTip1;
		private ComboBox _AxisCB;
		private ListBox _lstLines;
		private Button _NextButn;
		private Button _PrevButn;
		private Button _CancelButn;
		private Button _AddLineButn;
		private Label _Label2;
		private Label _Label1;
		private GroupBox _Frame1;
		private PictureBox _Image1;
		private Label _HelpText;

		public virtual ComboBox AxisCB
		{
			get => _AxisCB;
			[MethodImpl(MethodImplOptions.Synchronized)]
			set => _AxisCB = value;
		}

		public virtual ListBox lstLines
		{
			get => _lstLines;
			[MethodImpl(MethodImplOptions.Synchronized)]
			set
			{
				// The handler is detached from the old control before it is attached to the new
				// one, so a replaced control stops raising into this form and the handler is never
				// attached twice.
				EventHandler handler = lstLines_SelectedIndexChanged;
				if (_lstLines != null)
					_lstLines.SelectedIndexChanged -= handler;
				_lstLines = value;
				if (_lstLines != null)
					_lstLines.SelectedIndexChanged += handler;
			}
		}

		public virtual Button NextButn
		{
			get => _NextButn;
			[MethodImpl(MethodImplOptions.Synchronized)]
			set
			{
				EventHandler handler = NextButn_Click;
				if (_NextButn != null)
					_NextButn.Click -= handler;
				_NextButn = value;
				if (_NextButn != null)
					_NextButn.Click += handler;
			}
		}

		public virtual Button PrevButn
		{
			get => _PrevButn;
			[MethodImpl(MethodImplOptions.Synchronized)]
			set
			{
				EventHandler handler = PrevButn_Click;
				if (_PrevButn != null)
					_PrevButn.Click -= handler;
				_PrevButn = value;
				if (_PrevButn != null)
					_PrevButn.Click += handler;
			}
		}

		public virtual Button CancelButn
		{
			get => _CancelButn;
			[MethodImpl(MethodImplOptions.Synchronized)]
			set
			{
				EventHandler handler = CancelButn_Click;
				if (_CancelButn != null)
					_CancelButn.Click -= handler;
				_CancelButn = value;
				if (_CancelButn != null)
					_CancelButn.Click += handler;
			}
		}

		public virtual Button AddLineButn
		{
			get => _AddLineButn;
			[MethodImpl(MethodImplOptions.Synchronized)]
			set
			{
				EventHandler handler = AddLineButn_Click;
				if (_AddLineButn != null)
					_AddLineButn.Click -= handler;
				_AddLineButn = value;
				if (_AddLineButn != null)
					_AddLineButn.Click += handler;
			}
		}

		public virtual Label Label2
		{
			get => _Label2;
			[MethodImpl(MethodImplOptions.Synchronized)]
			set => _Label2 = value;
		}

		public virtual Label Label1
		{
			get => _Label1;
			[MethodImpl(MethodImplOptions.Synchronized)]
			set => _Label1 = value;
		}

		public virtual GroupBox Frame1
		{
			get => _Frame1;
			[MethodImpl(MethodImplOptions.Synchronized)]
			set => _Frame1 = value;
		}

		public virtual PictureBox Image1
		{
			get => _Image1;
			[MethodImpl(MethodImplOptions.Synchronized)]
			set => _Image1 = value;
		}

		public virtual Label HelpText
		{
			get => _HelpText;
			[MethodImpl(MethodImplOptions.Synchronized)]
			set => _HelpText = value;
		}

		[DebuggerStepThrough()]
		private void InitializeComponent()
		{
			components = new Container();
			ToolTip1 = new ToolTip(components);
			AxisCB = new ComboBox();
			lstLines = new ListBox();
			NextButn = new Button();
			PrevButn = new Button();
			CancelButn = new Button();
			Frame1 = new GroupBox();
			AddLineButn = new Button();
			Label2 = new Label();
			Label1 = new Label();
			Image1 = new PictureBox();
			HelpText = new Label();
			Frame1.SuspendLayout();
			((ISupportInitialize)Image1).BeginInit();
			SuspendLayout();
			Font font = new Font("Arial", 8.0f, FontStyle.Regular, GraphicsUnit.Point, 0);
			AxisCB.DropDownStyle = ComboBoxStyle.DropDownList;
			AxisCB.Font = font;
			AxisCB.Location = new Point(312, 176);
			AxisCB.Name = "AxisCB";
			AxisCB.Size = new Size(121, 22);
			AxisCB.TabIndex = 5;
			lstLines.Font = font;
			lstLines.ItemHeight = 14;
			lstLines.Location = new Point(184, 176);
			lstLines.Name = "lstLines";
			lstLines.Size = new Size(121, 116);
			lstLines.TabIndex = 3;
			NextButn.Font = font;
			NextButn.Location = new Point(288, 344);
			NextButn.Name = "NextButn";
			NextButn.Size = new Size(73, 25);
			NextButn.TabIndex = 2;
			NextButn.Text = "Next >>";
			PrevButn.Font = font;
			PrevButn.Location = new Point(200, 344);
			PrevButn.Name = "PrevButn";
			PrevButn.Size = new Size(74, 25);
			PrevButn.TabIndex = 1;
			PrevButn.Text = "<< Previous";
			CancelButn.Font = font;
			CancelButn.Location = new Point(376, 344);
			CancelButn.Name = "CancelButn";
			CancelButn.Size = new Size(73, 25);
			CancelButn.TabIndex = 0;
			CancelButn.Text = "Cancel";
			Frame1.Controls.Add(AddLineButn);
			Frame1.Controls.Add(Label2);
			Frame1.Controls.Add(Label1);
			Frame1.Font = font;
			Frame1.Location = new Point(168, 136);
			Frame1.Name = "Frame1";
			Frame1.Size = new Size(281, 193);
			Frame1.TabIndex = 6;
			Frame1.TabStop = false;
			Frame1.Text = "Input Data";
			AddLineButn.Font = font;
			AddLineButn.Location = new Point(168, 104);
			AddLineButn.Name = "AddLineButn";
			AddLineButn.Size = new Size(89, 25);
			AddLineButn.TabIndex = 7;
			AddLineButn.Text = "Add Line";
			Label2.AutoSize = true;
			Label2.Font = font;
			Label2.Location = new Point(144, 24);
			Label2.Name = "Label2";
			Label2.Text = "Associate with axis:";
			Label1.AutoSize = true;
			Label1.Font = font;
			Label1.Location = new Point(16, 24);
			Label1.Name = "Label1";
			Label1.Text = "Available Lines";
			Image1.Location = new Point(8, 176);
			Image1.Name = "Image1";
			Image1.Size = new Size(153, 97);
			Image1.SizeMode = PictureBoxSizeMode.StretchImage;
			Image1.TabStop = false;
			HelpText.Font = new Font("Arial", 8.25f, FontStyle.Regular, GraphicsUnit.Point, 0);
			HelpText.Location = new Point(8, 16);
			HelpText.Name = "HelpText";
			HelpText.Size = new Size(433, 113);
			HelpText.TabIndex = 4;
			AutoScaleDimensions = new SizeF(96.0f, 96.0f);
			AutoScaleMode = AutoScaleMode.Dpi;
			ClientSize = new Size(463, 375);
			Controls.Add(AxisCB);
			Controls.Add(lstLines);
			Controls.Add(NextButn);
			Controls.Add(PrevButn);
			Controls.Add(CancelButn);
			Controls.Add(Frame1);
			Controls.Add(Image1);
			Controls.Add(HelpText);
			Font = font;
			Name = "Step3a";
			StartPosition = FormStartPosition.CenterScreen;
			Text = "Step 3 - Rotating";
			Frame1.ResumeLayout(false);
			Frame1.PerformLayout();
			((ISupportInitialize)Image1).EndInit();
			ResumeLayout(false);
			PerformLayout();
		}

		/// <summary>
		/// Count of entries in lstLines. Step3a_Activated resets it and rebuilds it, and AddLine
		/// raises it by one for each line it appends.
		/// </summary>
		private int NumLines;

		private void AddLineButn_Click(object eventSender, EventArgs eventArgs)
		{
			// Only shows the shared measuring form; the line the user measures there comes back
			// through AppEvents_OnAddObject.
			My.MyProject.Forms.MeasureLine.Show();
		}

		[MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.NoOptimization)]
		private void CancelButn_Click(object eventSender, EventArgs eventArgs)
		{
			// Ends the whole application, not just this step.
			ProjectData.EndApp();
		}

		private void lstLines_SelectedIndexChanged(object eventSender, EventArgs eventArgs)
		{
			// Next stays disabled until a line is picked, and picking one also hides the
			// MeasureLine form.
			if (lstLines.SelectedItems.Count > 0)
			{
				NextButn.Enabled = true;
				My.MyProject.Forms.MeasureLine.Hide();
			}
		}

		public void Step3a_Activated(object eventSender, EventArgs eventArgs)
		{
			// PartID and PartID2 receive the current command's unique ID, while CmdPartID and
			// CmdPartID2 are reused for each command in the scan.
			int PartID = 0, PartID2 = 0, CmdPartID = 0, CmdPartID2 = 0;
			Cursor.Current = Cursors.WaitCursor;
			Application.DoEvents();
			if (My.MyProject.Forms.Step2.Visible)
				My.MyProject.Forms.Step2.Hide();
			object[] UniqueIDArgs = new object[] { PartID, PartID2 };
			bool[] UniqueIDCopyBack = new bool[] { true, true };
			// The call is late-bound, so the two IDs come back only through the copy-back array:
			// LateCall writes the updated ref values into UniqueIDArgs, and the flags say which
			// ones to convert back.
			NewLateBinding.LateCall(My.MyProject.Forms.Step1.m_cmds.CurrentCommand, null, "GetUniqueID", UniqueIDArgs, null, null, UniqueIDCopyBack, true);
			if (UniqueIDCopyBack[0])
				PartID = Conversions.ToInteger(UniqueIDArgs[0]);
			if (UniqueIDCopyBack[1])
				PartID2 = Conversions.ToInteger(UniqueIDArgs[1]);
			int FinalValue = My.MyProject.Forms.Step1.m_cmds.Count;
			NumLines = 0;
			lstLines.Items.Clear();
			// Only the lines before the current command are listed; the last command is checked even when it is the
			// current one, as in the other steps.
			for (int I = 1; I <= FinalValue; I++)
			{
				PCDLRN.Command SelCmd = My.MyProject.Forms.Step1.m_cmds.Item(I);
				SelCmd.GetUniqueID(ref CmdPartID, ref CmdPartID2);
				// Worked example: with 5 commands and the current command at item 3, items 1 and 2
				// are checked and the loop breaks at item 3. With the current command at item 5,
				// all five items are checked.
				if (PartID != CmdPartID || PartID2 != CmdPartID2 || I == FinalValue)
				{
					if (Module2.IsLine(SelCmd))
					{
						// Inserting at NumLines appends, so the list keeps program order.
						lstLines.Items.Insert(NumLines, SelCmd.ID);
						NumLines = checked(NumLines + 1);
					}
				}
				else
					break;
			}
			// The axis pair chosen for the level plane in Step2 is left out; X is preferred, then Z, then Y.
			string StrTmp = My.MyProject.Forms.Step2.AxisCB.Text;
			// Example: if Step2's axis is ZMINUS, the list is XPLUS, XMINUS, YPLUS, YMINUS, and
			// index 0 selects XPLUS. At most one pair is left out, so the list always has four or
			// six entries and SelectedIndex 0 is valid.
			AxisCB.Items.Clear();
			if (StrTmp != "XPLUS" && StrTmp != "XMINUS")
			{
				AxisCB.Items.Add("XPLUS");
				AxisCB.Items.Add("XMINUS");
			}
			if (StrTmp != "ZPLUS" && StrTmp != "ZMINUS")
			{
				AxisCB.Items.Add("ZPLUS");
				AxisCB.Items.Add("ZMINUS");
			}
			if (StrTmp != "YPLUS" && StrTmp != "YMINUS")
			{
				AxisCB.Items.Add("YPLUS");
				AxisCB.Items.Add("YMINUS");
			}
			AxisCB.SelectedIndex = 0;
			Cursor.Current = Cursors.Default;
			Application.DoEvents();
			// With no lines the user is told so, but the form stays open and lines can still be
			// added through AddLineButn.
			if (NumLines < 1)
				Interaction.MsgBox(My.Resources.Resources.str139, MsgBoxStyle.OkOnly, My.Resources.Resources.str102);
			// Next is disabled again after the rebuild because the refilled list has no selection;
			// the user must pick a line before Next works.
			NextButn.Enabled = false;
		}

		private void Step3a_Load(object eventSender, EventArgs eventArgs)
		{
			NextButn.Enabled = false;
			// The resource strings and image replace the designer's text, so the shown captions
			// come from resources.
			Icon = My.Resources.Resources.ico101;
			Text = My.Resources.Resources.str132;
			HelpText.Text = My.Resources.Resources.str133;
			Frame1.Text = My.Resources.Resources.str126;
			Label1.Text = My.Resources.Resources.str134;
			Label2.Text = My.Resources.Resources.str128;
			AddLineButn.Text = My.Resources.Resources.str137;
			PrevButn.Text = My.Resources.Resources.str116;
			NextButn.Text = My.Resources.Resources.str115;
			CancelButn.Text = My.Resources.Resources.str117;
			Image1.Image = My.Resources.Resources.bmp103;
		}

		private void Step3a_VisibleChanged(object eventSender, EventArgs eventArgs)
		{
			// Removing first and adding only while visible keeps the form subscribed to the host's
			// OnAddObject just while it shows; hiding also hides the MeasureLine form.
			My.MyProject.Forms.Step1.AppEvents.OnAddObject -= AppEvents_OnAddObject;
			if (Visible)
				My.MyProject.Forms.Step1.AppEvents.OnAddObject += AppEvents_OnAddObject;
			if (!Visible)
				My.MyProject.Forms.MeasureLine.Hide();
		}

		[MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.NoOptimization)]
		private void Step3a_FormClosing(object eventSender, FormClosingEventArgs eventArgs)
		{
			// Closing this step ends the whole application, and Cancel is put back as it came.
			bool Cancel = eventArgs.Cancel;
			ProjectData.EndApp();
			eventArgs.Cancel = Cancel;
		}

		private void NextButn_Click(object eventSender, EventArgs eventArgs)
		{
			Cursor.Current = Cursors.WaitCursor;
			Application.DoEvents();
			// Hiding first raises VisibleChanged, which drops the OnAddObject subscription before
			// Step4 shows. Step4_Activated is then called directly to rebuild Step4's list.
			Hide();
			My.MyProject.Forms.Step4.Show();
			My.MyProject.Forms.Step4.Step4_Activated(RuntimeHelpers.GetObjectValue(eventSender), eventArgs);
		}

		private void PrevButn_Click(object eventSender, EventArgs eventArgs)
		{
			Hide();
			My.MyProject.Forms.Step2.Show();
			// The same hand-over runs going back: Step2 is shown and Step2_Activated rebuilds its
			// list.
			My.MyProject.Forms.Step2.Step2_Activated(RuntimeHelpers.GetObjectValue(eventSender), eventArgs);
		}

		private void AddLine(string ID)
		{
			lstLines.Items.Add(ID);
			// Selecting the new entry raises SelectedIndexChanged, which enables Next and hides
			// the MeasureLine form.
			lstLines.SetSelected(lstLines.Items.Count - 1, true);
			NumLines = checked(NumLines + 1);
		}

		public void AddObject(PCDLRN.Command NewCmd)
		{
			// Any new feature that Module2.IsLine rejects gets a message and is not added.
			if (Module2.IsLine(NewCmd))
				AddLine(NewCmd.ID);
			else
				Interaction.MsgBox(My.Resources.Resources.str145, MsgBoxStyle.OkOnly, My.Resources.Resources.str102);
		}

		public void AppEvents_OnAddObject(PCDLRN.IPartProgram PartProg, PCDLRN.ICommand NewCommand)
		{
			object NewCmd = NewCommand;
			// Feature is read late-bound on the new command, and commands for which it is false
			// are ignored.
			if (Conversions.ToBoolean(NewLateBinding.LateGet(NewCmd, null, "Feature", new object[0], null, null, null)))
			{
				// The target is the open form named "Step3a", found by Name, and only when it is
				// enabled. Invoke runs AddObject on that form's thread and waits for it to finish.
				if (My.MyProject.Application.OpenForms["Step3a"] != null && My.MyProject.Application.OpenForms["Step3a"].Enabled)
				{
					Step3a f = (Step3a)My.MyProject.Application.OpenForms["Step3a"];
					f.Invoke(new AddObjectHandlerType(f.AddObject), new object[] { NewCmd });
				}
			}
		}
	}
}
