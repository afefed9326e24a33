// Step 3 of the 2D line - point alignment: pick the origin point. Step32DLinePoint and Finish show it and call
// Step42DLinePoint_Activated, Finish reads lstPoints; the conversion did not carry the form, so it is written here
// after its callers and its sibling Step4 (points).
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
	internal partial class Step42DLinePoint : Form
	{
		[DebuggerNonUserCode()]
		public Step42DLinePoint()
		{
			// Only Load and FormClosing are hooked here. The list is filled from commands already
			// in the part program when Step42DLinePoint_Activated runs.
			Load += Step42DLinePoint_Load;
			FormClosing += Step42DLinePoint_FormClosing;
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
		private ListBox _lstPoints;
		private Button _btnNext;
		private Button _btnPrev;
		private Button _btnCancel;
		private Label _Label1;
		private PictureBox _Image1;
		private Label _HelpText;

		public virtual ListBox lstPoints
		{
			get => _lstPoints;
			[MethodImpl(MethodImplOptions.Synchronized)]
			set
			{
				// The old list is unhooked before the new one is hooked, so the handler follows
				// whichever ListBox the property holds.
				EventHandler handler = lstPoints_SelectedIndexChanged;
				if (_lstPoints != null)
					_lstPoints.SelectedIndexChanged -= handler;
				_lstPoints = value;
				if (_lstPoints != null)
					_lstPoints.SelectedIndexChanged += handler;
			}
		}

		public virtual Button btnNext
		{
			get => _btnNext;
			[MethodImpl(MethodImplOptions.Synchronized)]
			set
			{
				EventHandler handler = btnNext_Click;
				if (_btnNext != null)
					_btnNext.Click -= handler;
				_btnNext = value;
				if (_btnNext != null)
					_btnNext.Click += handler;
			}
		}

		public virtual Button btnPrev
		{
			get => _btnPrev;
			[MethodImpl(MethodImplOptions.Synchronized)]
			set
			{
				EventHandler handler = btnPrev_Click;
				if (_btnPrev != null)
					_btnPrev.Click -= handler;
				_btnPrev = value;
				if (_btnPrev != null)
					_btnPrev.Click += handler;
			}
		}

		public virtual Button btnCancel
		{
			get => _btnCancel;
			[MethodImpl(MethodImplOptions.Synchronized)]
			set
			{
				EventHandler handler = btnCancel_Click;
				if (_btnCancel != null)
					_btnCancel.Click -= handler;
				_btnCancel = value;
				if (_btnCancel != null)
					_btnCancel.Click += handler;
			}
		}

		public virtual Label Label1
		{
			get => _Label1;
			[MethodImpl(MethodImplOptions.Synchronized)]
			set => _Label1 = value;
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
			lstPoints = new ListBox();
			btnNext = new Button();
			btnPrev = new Button();
			btnCancel = new Button();
			Label1 = new Label();
			Image1 = new PictureBox();
			HelpText = new Label();
			((ISupportInitialize)Image1).BeginInit();
			SuspendLayout();
			Font font = new Font("Arial", 8.0f, FontStyle.Regular, GraphicsUnit.Point, 0);
			Label1.AutoSize = true;
			Label1.Font = font;
			Label1.Location = new Point(184, 128);
			Label1.Name = "Label1";
			Label1.Text = "Available Points";
			lstPoints.Font = font;
			lstPoints.ItemHeight = 14;
			lstPoints.Location = new Point(184, 152);
			lstPoints.Name = "lstPoints";
			lstPoints.Size = new Size(121, 130);
			lstPoints.TabIndex = 3;
			btnPrev.Font = font;
			btnPrev.Location = new Point(200, 320);
			btnPrev.Name = "btnPrev";
			btnPrev.Size = new Size(76, 25);
			btnPrev.TabIndex = 0;
			btnPrev.Text = "<< Previous";
			btnNext.Font = font;
			btnNext.Location = new Point(288, 320);
			btnNext.Name = "btnNext";
			btnNext.Size = new Size(73, 25);
			btnNext.TabIndex = 1;
			btnNext.Text = "Next >>";
			btnCancel.Font = font;
			btnCancel.Location = new Point(376, 320);
			btnCancel.Name = "btnCancel";
			btnCancel.Size = new Size(73, 25);
			btnCancel.TabIndex = 2;
			btnCancel.Text = "Cancel";
			Image1.Location = new Point(24, 144);
			Image1.Name = "Image1";
			Image1.Size = new Size(113, 129);
			Image1.SizeMode = PictureBoxSizeMode.StretchImage;
			Image1.TabStop = false;
			HelpText.Font = new Font("Arial", 8.25f, FontStyle.Regular, GraphicsUnit.Point, 0);
			HelpText.Location = new Point(16, 16);
			HelpText.Name = "HelpText";
			HelpText.Size = new Size(433, 97);
			AutoScaleDimensions = new SizeF(96f, 96f);
			AutoScaleMode = AutoScaleMode.Dpi;
			ClientSize = new Size(463, 356);
			Controls.Add(Label1);
			Controls.Add(lstPoints);
			Controls.Add(btnPrev);
			Controls.Add(btnNext);
			Controls.Add(btnCancel);
			Controls.Add(Image1);
			Controls.Add(HelpText);
			Font = font;
			Name = "Step42DLinePoint";
			StartPosition = FormStartPosition.CenterScreen;
			Text = "2D-LinePoint - Origin";
			((ISupportInitialize)Image1).EndInit();
			ResumeLayout(false);
			PerformLayout();
		}

		/// <summary>
		/// Count of entries in lstPoints, reset and rebuilt on each activation.
		/// </summary>
		private int NumPoints;

		[MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.NoOptimization)]
		private void btnCancel_Click(object eventSender, EventArgs eventArgs)
		{
			// Cancel ends the whole application.
			ProjectData.EndApp();
		}

		private void btnPrev_Click(object eventSender, EventArgs eventArgs)
		{
			Hide();
			My.MyProject.Forms.Step32DLinePoint.Show();
			// Going back rebuilds the previous step's list by calling its activation handler after
			// showing it.
			My.MyProject.Forms.Step32DLinePoint.Step32DLinePoint_Activated(RuntimeHelpers.GetObjectValue(eventSender), eventArgs);
		}

		private void btnNext_Click(object eventSender, EventArgs eventArgs)
		{
			Hide();
			// This form is only hidden, not closed, so the point selected in lstPoints stays
			// there.
			My.MyProject.Forms.Finish.Show();
		}

		private void lstPoints_SelectedIndexChanged(object eventSender, EventArgs eventArgs)
		{
			// Selection only ever enables Next; only the rebuild in Step42DLinePoint_Activated and
			// Load disable it.
			if (lstPoints.SelectedItems.Count > 0)
				btnNext.Enabled = true;
		}

		public void Step42DLinePoint_Activated(object eventSender, EventArgs eventArgs)
		{
			// Hides Step32DLinePoint if it is still showing.
			if (My.MyProject.Forms.Step32DLinePoint.Visible)
				My.MyProject.Forms.Step32DLinePoint.Hide();
			Cursor.Current = Cursors.WaitCursor;
			Application.DoEvents();
			int StartIdx = 0, EndIdx = 0, CmdNumber = 0, iNumber = 0;
			object[] UniqueIdArgs = new object[] { StartIdx, EndIdx };
			bool[] CopyBack = new bool[] { true, true };
			// GetUniqueID is called late-bound, so the current command's two IDs come back through
			// UniqueIdArgs only where CopyBack is true.
			NewLateBinding.LateCall(My.MyProject.Forms.Step1.m_cmds.CurrentCommand, null, "GetUniqueID", UniqueIdArgs, null, null, CopyBack, true);
			if (CopyBack[0])
				StartIdx = Conversions.ToInteger(UniqueIdArgs[0]);
			if (CopyBack[1])
				EndIdx = Conversions.ToInteger(UniqueIdArgs[1]);
			int CommandCnt = My.MyProject.Forms.Step1.m_cmds.Count;
			NumPoints = 0;
			lstPoints.Items.Clear();
			for (int CURRENT = 1; CURRENT <= CommandCnt; CURRENT++)
			{
				PCDLRN.Command p = My.MyProject.Forms.Step1.m_cmds.Item(CURRENT);
				p.GetUniqueID(ref CmdNumber, ref iNumber);
				// The non-short-circuit | evaluates all three comparisons but gives the same
				// result as ||. Example: with 4 commands and the current one at item 2, only item
				// 1 is checked; with it at item 4, all four are checked.
				if (StartIdx != CmdNumber | EndIdx != iNumber | CURRENT == CommandCnt)
				{
					if (Module2.IsPoint(p))
					{
						// Inserting at NumPoints appends, keeping program order.
						lstPoints.Items.Insert(NumPoints, p.ID);
						NumPoints = checked(NumPoints + 1);
					}
				}
				else
					break;
			}
			Cursor.Current = Cursors.Default;
			Application.DoEvents();
			if (NumPoints < 1)
				Interaction.MsgBox(My.Resources.Resources.str149, Title: My.Resources.Resources.str102);
			// Next is disabled after every rebuild because the refilled list has no selection;
			// selecting a point enables it again.
			btnNext.Enabled = false;
		}

		private void Step42DLinePoint_Load(object eventSender, EventArgs eventArgs)
		{
			// Next starts disabled, and the captions, help text and picture come from resources.
			btnNext.Enabled = false;
			Icon = My.Resources.Resources.ico101;
			Text = My.Resources.Resources.str152;
			HelpText.Text = My.Resources.Resources.str155;
			Label1.Text = My.Resources.Resources.str147;
			btnPrev.Text = My.Resources.Resources.str116;
			btnNext.Text = My.Resources.Resources.str115;
			btnCancel.Text = My.Resources.Resources.str117;
			Image1.Image = My.Resources.Resources.bmp113;
		}

		[MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.NoOptimization)]
		private void Step42DLinePoint_FormClosing(object eventSender, FormClosingEventArgs eventArgs)
		{
			// Closing ends the application, and Cancel is written back as it came.
			bool Cancel = eventArgs.Cancel;
			ProjectData.EndApp();
			eventArgs.Cancel = Cancel;
		}
	}
}
