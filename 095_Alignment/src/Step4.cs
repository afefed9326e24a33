/*
 * Wizard page that lists the point features found before the current command of the part program
 * held by Step1, lets the user pick one or add a new one, and then moves on to the Finish form.
 * Step4_Activated rebuilds lstPoints and resets NumPoints. AddObject and AddPoint append to that
 * same list and counter, and AppEvents_OnAddObject passes a new command to AddObject on the form's
 * own thread through Invoke. Selecting any list entry is what enables Next. Previous returns to
 * Step3a, and Cancel or closing the form ends the application.
 */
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
	// Read the points to be measured from the Part Program and print to screen
	[DesignerGenerated]
	internal partial class Step4 : Form
	{
		[DebuggerNonUserCode]
		public Step4()
		{
			Load += Step4_Load;
			FormClosing += Step4_FormClosing;
			VisibleChanged += Step4_VisibleChanged;
			// This call is required by the Windows Form Designer.
			InitializeComponent();
		}

		// Form overrides dispose to clean up the component list.
		[DebuggerNonUserCode]
		protected override void Dispose(bool Disposing)
		{
			if (Disposing)
			{
				if (components is object)
					components.Dispose();
			}
			base.Dispose(Disposing);
		}

		/// <summary>
		/// Signature matches AddObject so that AppEvents_OnAddObject can hand it to Control.Invoke.
		/// </summary>
		public delegate void AddObjectHandlerType(PCDLRN.Command NewCmd);

		public virtual ListBox lstPoints
		{
			get
			{
				return _lstPoints;
			}

			[MethodImpl(MethodImplOptions.Synchronized)]
			set
			{
				// Moves the handler from the old list to the new one, so replacing the control
				// never leaves it on a discarded list or attached twice; the other control setters
				// below follow the same pattern.
				EventHandler handler = lstPoints_SelectedIndexChanged;
				if (_lstPoints is object)
				{
					_lstPoints.SelectedIndexChanged -= handler;
				}

				_lstPoints = value;
				if (_lstPoints is object)
				{
					_lstPoints.SelectedIndexChanged += handler;
				}
			}
		}

		public virtual Button AddPointButn
		{
			get
			{
				return _AddPointButn;
			}

			[MethodImpl(MethodImplOptions.Synchronized)]
			set
			{
				EventHandler handler = AddPointButn_Click;
				if (_AddPointButn is object)
				{
					_AddPointButn.Click -= handler;
				}

				_AddPointButn = value;
				if (_AddPointButn is object)
				{
					_AddPointButn.Click += handler;
				}
			}
		}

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

		public virtual Button btnCancel
		{
			get
			{
				return _btnCancel;
			}

			[MethodImpl(MethodImplOptions.Synchronized)]
			set
			{
				EventHandler handler = btnCancel_Click;
				if (_btnCancel is object)
				{
					_btnCancel.Click -= handler;
				}

				_btnCancel = value;
				if (_btnCancel is object)
				{
					_btnCancel.Click += handler;
				}
			}
		}

		public virtual Button btnNext
		{
			get
			{
				return _btnNext;
			}

			[MethodImpl(MethodImplOptions.Synchronized)]
			set
			{
				EventHandler handler = btnNext_Click;
				if (_btnNext is object)
				{
					_btnNext.Click -= handler;
				}

				_btnNext = value;
				if (_btnNext is object)
				{
					_btnNext.Click += handler;
				}
			}
		}

		public virtual Button btnPrev
		{
			get
			{
				return _btnPrev;
			}

			[MethodImpl(MethodImplOptions.Synchronized)]
			set
			{
				EventHandler handler = btnPrev_Click;
				if (_btnPrev is object)
				{
					_btnPrev.Click -= handler;
				}

				_btnPrev = value;
				if (_btnPrev is object)
				{
					_btnPrev.Click += handler;
				}
			}
		}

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

		// Required by the Windows Form Designer
		private System.ComponentModel.IContainer components;

		public ToolTip ToolTip1;
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		[AccessedThroughProperty("lstPoints")]
		private ListBox _lstPoints;

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		[AccessedThroughProperty("AddPointButn")]
		private Button _AddPointButn;

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		[AccessedThroughProperty("Label1")]
		private Label _Label1;

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		[AccessedThroughProperty("Frame1")]
		private GroupBox _Frame1;

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		[AccessedThroughProperty("btnCancel")]
		private Button _btnCancel;

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		[AccessedThroughProperty("btnNext")]
		private Button _btnNext;

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		[AccessedThroughProperty("btnPrev")]
		private Button _btnPrev;

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		[AccessedThroughProperty("Image1")]
		private PictureBox _Image1;

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		[AccessedThroughProperty("HelpText")]
		private Label _HelpText;

		// NOTE: The following procedure is required by the Windows Form Designer
		// It can be modified using the Windows Form Designer.  
		// Do not modify it using the code editor.
		[DebuggerStepThrough]
		private void InitializeComponent()
		{
			components = new System.ComponentModel.Container();
			var resources = new System.ComponentModel.ComponentResourceManager(typeof(Step4));
			ToolTip1 = new ToolTip(components);
			lstPoints = new ListBox();
			Frame1 = new GroupBox();
			AddPointButn = new Button();
			Label1 = new Label();
			btnCancel = new Button();
			btnNext = new Button();
			btnPrev = new Button();
			Image1 = new PictureBox();
			HelpText = new Label();
			Frame1.SuspendLayout();
			((System.ComponentModel.ISupportInitialize)Image1).BeginInit();
			SuspendLayout();
			// 
			// lstPoints
			// 
			lstPoints.BackColor = SystemColors.Window;
			lstPoints.Cursor = Cursors.Default;
			lstPoints.Font = new Font("Arial", 8.0f, System.Drawing.FontStyle.Regular, GraphicsUnit.Point, 0);
			lstPoints.ForeColor = SystemColors.WindowText;
			lstPoints.ItemHeight = 14;
			lstPoints.Location = new Point(184, 152);
			lstPoints.Name = "lstPoints";
			lstPoints.RightToLeft = RightToLeft.No;
			lstPoints.Size = new Size(121, 130);
			lstPoints.TabIndex = 4;
			// 
			// Frame1
			// 
			Frame1.BackColor = SystemColors.Control;
			Frame1.Controls.Add(AddPointButn);
			Frame1.Controls.Add(Label1);
			Frame1.Font = new Font("Arial", 8.0f, System.Drawing.FontStyle.Regular, GraphicsUnit.Point, 0);
			Frame1.ForeColor = SystemColors.ControlText;
			Frame1.Location = new Point(168, 112);
			Frame1.Name = "Frame1";
			Frame1.Padding = new Padding(0);
			Frame1.RightToLeft = RightToLeft.No;
			Frame1.Size = new Size(281, 193);
			Frame1.TabIndex = 5;
			Frame1.TabStop = false;
			Frame1.Text = "Input Data";
			// 
			// AddPointButn
			// 
			AddPointButn.AutoSize = true;
			AddPointButn.BackColor = SystemColors.Control;
			AddPointButn.Cursor = Cursors.Default;
			AddPointButn.Font = new Font("Arial", 8.0f, System.Drawing.FontStyle.Regular, GraphicsUnit.Point, 0);
			AddPointButn.ForeColor = SystemColors.ControlText;
			AddPointButn.Location = new Point(152, 104);
			AddPointButn.Name = "AddPointButn";
			AddPointButn.RightToLeft = RightToLeft.No;
			AddPointButn.Size = new Size(105, 25);
			AddPointButn.TabIndex = 7;
			AddPointButn.Text = "Add Point";
			AddPointButn.UseVisualStyleBackColor = false;
			// 
			// Label1
			// 
			Label1.AutoSize = true;
			Label1.BackColor = SystemColors.Control;
			Label1.Cursor = Cursors.Default;
			Label1.Font = new Font("Arial", 8.0f, System.Drawing.FontStyle.Regular, GraphicsUnit.Point, 0);
			Label1.ForeColor = SystemColors.ControlText;
			Label1.Location = new Point(16, 24);
			Label1.Name = "Label1";
			Label1.RightToLeft = RightToLeft.No;
			Label1.Size = new Size(83, 14);
			Label1.TabIndex = 6;
			Label1.Text = "Available Points";
			// 
			// btnCancel
			// 
			btnCancel.AutoSize = true;
			btnCancel.BackColor = SystemColors.Control;
			btnCancel.Cursor = Cursors.Default;
			btnCancel.Font = new Font("Arial", 8.0f, System.Drawing.FontStyle.Regular, GraphicsUnit.Point, 0);
			btnCancel.ForeColor = SystemColors.ControlText;
			btnCancel.Location = new Point(376, 320);
			btnCancel.Name = "btnCancel";
			btnCancel.RightToLeft = RightToLeft.No;
			btnCancel.Size = new Size(73, 25);
			btnCancel.TabIndex = 2;
			btnCancel.Text = "Cancel";
			btnCancel.UseVisualStyleBackColor = false;
			// 
			// btnNext
			// 
			btnNext.AutoSize = true;
			btnNext.BackColor = SystemColors.Control;
			btnNext.Cursor = Cursors.Default;
			btnNext.Font = new Font("Arial", 8.0f, System.Drawing.FontStyle.Regular, GraphicsUnit.Point, 0);
			btnNext.ForeColor = SystemColors.ControlText;
			btnNext.Location = new Point(288, 320);
			btnNext.Name = "btnNext";
			btnNext.RightToLeft = RightToLeft.No;
			btnNext.Size = new Size(73, 25);
			btnNext.TabIndex = 1;
			btnNext.Text = "Next >>";
			btnNext.UseVisualStyleBackColor = false;
			// 
			// btnPrev
			// 
			btnPrev.AutoSize = true;
			btnPrev.BackColor = SystemColors.Control;
			btnPrev.Cursor = Cursors.Default;
			btnPrev.Font = new Font("Arial", 8.0f, System.Drawing.FontStyle.Regular, GraphicsUnit.Point, 0);
			btnPrev.ForeColor = SystemColors.ControlText;
			btnPrev.Location = new Point(200, 320);
			btnPrev.Name = "btnPrev";
			btnPrev.RightToLeft = RightToLeft.No;
			btnPrev.Size = new Size(76, 25);
			btnPrev.TabIndex = 0;
			btnPrev.Text = "<< Previous";
			btnPrev.UseVisualStyleBackColor = false;
			// 
			// Image1
			// 
			Image1.Cursor = Cursors.Default;
			Image1.Location = new Point(24, 144);
			Image1.Name = "Image1";
			Image1.Size = new Size(113, 129);
			Image1.SizeMode = PictureBoxSizeMode.StretchImage;
			Image1.TabIndex = 6;
			Image1.TabStop = false;
			// 
			// HelpText
			// 
			HelpText.BackColor = SystemColors.Control;
			HelpText.Cursor = Cursors.Default;
			HelpText.Font = new Font("Arial", 8.25f, System.Drawing.FontStyle.Regular, GraphicsUnit.Point, 0);
			HelpText.ForeColor = SystemColors.ControlText;
			HelpText.Location = new Point(16, 16);
			HelpText.Name = "HelpText";
			HelpText.RightToLeft = RightToLeft.No;
			HelpText.Size = new Size(433, 81);
			HelpText.TabIndex = 3;
			// 
			// Step4
			// 
			AutoScaleDimensions = new System.Drawing.SizeF(96f, 96f);
			AutoScaleMode = AutoScaleMode.Dpi;
			AutoSize = true;
			BackColor = SystemColors.Control;
			ClientSize = new Size(463, 356);
			Controls.Add(lstPoints);
			Controls.Add(Frame1);
			Controls.Add(btnCancel);
			Controls.Add(btnNext);
			Controls.Add(btnPrev);
			Controls.Add(Image1);
			Controls.Add(HelpText);
			Cursor = Cursors.Default;
			Font = new Font("Arial", 8.0f, System.Drawing.FontStyle.Regular, GraphicsUnit.Point, 0);
			Icon = (Icon)resources.GetObject("$this.Icon");
			Location = new Point(4, 23);
			Name = "Step4";
			RightToLeft = RightToLeft.No;
			StartPosition = FormStartPosition.CenterScreen;
			Text = "Step 4 - Translating";
			Frame1.ResumeLayout(false);
			Frame1.PerformLayout();
			((System.ComponentModel.ISupportInitialize)Image1).EndInit();
			ResumeLayout(false);
			PerformLayout();
		}

		private void AddPointButn_Click(object eventSender, EventArgs eventArgs)
		{
			My.MyProject.Forms.MeasurePoint.Show();
		}

		[MethodImpl(MethodImplOptions.NoOptimization | MethodImplOptions.NoInlining)]
		private void btnCancel_Click(object eventSender, EventArgs eventArgs)
		{
			// Ends the whole application rather than only closing this page.
			ProjectData.EndApp();
		}

		private void btnPrev_Click(object eventSender, EventArgs eventArgs)
		{
			Hide();
			// Calls Step3a_Activated directly with this click's sender and arguments so that
			// Step3a rebuilds its contents on return.
			My.MyProject.Forms.Step3a.Show();
			My.MyProject.Forms.Step3a.Step3a_Activated(RuntimeHelpers.GetObjectValue(eventSender), eventArgs);
		}

		public void Step4_Activated(object eventSender, EventArgs eventArgs)
		{
			if (My.MyProject.Forms.Step3a.Visible)
				My.MyProject.Forms.Step3a.Hide();
			Cursor.Current = Cursors.WaitCursor;
			Application.DoEvents();
			int CommandCnt;
			int StartIdx = 0, EndIdx = 0;
			int CmdNumber = 0, iNumber = 0;
			// GetUniqueID takes both arguments by reference; LateCall writes results back into
			// UniqueIdArgs, and each value is read only while its CopyBack flag stays set.
			object[] UniqueIdArgs = new object[] { StartIdx, EndIdx };
			bool[] CopyBack = new bool[] { true, true };
			NewLateBinding.LateCall(My.MyProject.Forms.Step1.m_cmds.CurrentCommand, null, "GetUniqueID", UniqueIdArgs, null, null, CopyBack, true);
			if (CopyBack[0])
				StartIdx = Conversions.ToInteger(UniqueIdArgs[0]);
			if (CopyBack[1])
				EndIdx = Conversions.ToInteger(UniqueIdArgs[1]);
			CommandCnt = My.MyProject.Forms.Step1.m_cmds.Count;
			NumPoints = 0;
			lstPoints.Items.Clear();
			// Command positions are 1-based, from 1 to Count.
			for (int CURRENT = 1; CURRENT <= CommandCnt; CURRENT++)
			{
				PCDLRN.Command p = My.MyProject.Forms.Step1.m_cmds.Item(CURRENT);
				p.GetUniqueID(ref CmdNumber, ref iNumber);
				// Uses non-short-circuit |. For example, with 10 commands and the current one at
				// position 6, positions 1 to 5 are tested as points. At 6 the ID pair matches, so
				// CURRENT is set to 10, the loop increment takes it to 11, and commands 6 to 10
				// are never listed.
				if (StartIdx != CmdNumber | EndIdx != iNumber | CURRENT == CommandCnt)
				{
					if (Module2.IsPoint(p))
					{
						// Inserting at index NumPoints after the Clear keeps entries in command
						// order; checked makes an overflow throw instead of wrapping.
						lstPoints.Items.Insert(NumPoints, p.ID);
						NumPoints = checked(NumPoints + 1);
					}
				}
				else
				{
					CURRENT = CommandCnt;
				}
			}
			if (NumPoints < 1)
				Interaction.MsgBox(My.Resources.Resources.str149, Title: My.Resources.Resources.str102);
			// Next stays disabled until an entry is selected, even if points were found.
			btnNext.Enabled = false;
			Cursor.Current = Cursors.Default;
			Application.DoEvents();
			if (My.MyProject.Forms.Step1.Visible)
				My.MyProject.Forms.Step1.Hide();
			btnNext.Enabled = false;
		}

		/// <summary>
		/// Replaces the designer's texts, icon and picture with resource values, so the designer
		/// text settings never show once the form is loaded.
		/// </summary>
		private void Step4_Load(object eventSender, EventArgs eventArgs)
		{
			btnNext.Enabled = false;
			Icon = My.Resources.Resources.ico101;
			Text = My.Resources.Resources.str146;
			HelpText.Text = My.Resources.Resources.str150;
			Frame1.Text = My.Resources.Resources.str126;
			Label1.Text = My.Resources.Resources.str147;
			AddPointButn.Text = My.Resources.Resources.str148;
			btnPrev.Text = My.Resources.Resources.str116;
			btnNext.Text = My.Resources.Resources.str115;
			btnCancel.Text = My.Resources.Resources.str117;
			Image1.Image = My.Resources.Resources.bmp104;
		}

		private void lstPoints_SelectedIndexChanged(object eventSender, EventArgs eventArgs)
		{
			// Any selection enables Next and hides MeasurePoint; clearing the selection leaves
			// Next enabled.
			if (lstPoints.SelectedItems.Count > 0)
			{
				btnNext.Enabled = true;
				My.MyProject.Forms.MeasurePoint.Hide();
			}
		}

		private void btnNext_Click(object eventSender, EventArgs eventArgs)
		{
			Application.DoEvents();
			// Switches to the wait cursor only when the default cursor is showing, leaving any
			// other cursor unchanged.
			if (Cursor.Current.Equals(Cursors.Default))
				Cursor.Current = Cursors.WaitCursor;
			Hide();
			My.MyProject.Forms.Finish.Show();
		}

		private void AddPoint(string ID)
		{
			lstPoints.Items.Add(ID);
			var cnt = lstPoints.Items.Count;
			// Selects the new last entry; with three items cnt - 1 is 2. Selecting it raises
			// SelectedIndexChanged, which enables Next and hides MeasurePoint.
			lstPoints.SetSelected(Conversions.ToInteger(Operators.SubtractObject(cnt, 1)), true);
			// NumPoints is kept by hand alongside the list and is not recounted from Items.
			NumPoints = checked(NumPoints + 1);
		}

		public void AddObject(PCDLRN.Command NewCmd)
		{
			// Only plain point features are accepted; any other feature type shows a message and
			// leaves the list unchanged.
			if (NewCmd.Feature == PCDLRN.ENUM_FEATURE_TYPES.F_POINT)
			{
				AddPoint(NewCmd.ID);
			}
			else
			{
				Interaction.MsgBox(My.Resources.Resources.str151, Title: My.Resources.Resources.str102);
			}
		}

		[MethodImpl(MethodImplOptions.NoOptimization | MethodImplOptions.NoInlining)]
		private void Step4_FormClosing(object eventSender, FormClosingEventArgs eventArgs)
		{
			// Cancel is read and written back unchanged, so closing is never vetoed, and EndApp
			// ends the application however the form closes.
			bool Cancel = eventArgs.Cancel;
			var CloseReason = eventArgs.CloseReason;
			ProjectData.EndApp();
			eventArgs.Cancel = Cancel;
		}

		/// <summary>
		/// Count of entries placed in lstPoints; Step4_Activated also uses it as the insert index.
		/// </summary>
		private int NumPoints;

		/// <summary>
		/// Feature is read late-bound, and any non-zero value counts as true here. Non-point
		/// features therefore still reach AddObject, which rejects them with a message.
		/// </summary>
		public void AppEvents_OnAddObject(PCDLRN.IPartProgram PartProg, PCDLRN.ICommand NewCommand)
		{
			object NC = NewCommand;
			if (Conversions.ToBoolean(NewLateBinding.LateGet(NC, null, "Feature", new object[] {}, null, null, null)))
			{
				// Works on the open form registered as "Step4" rather than on this instance, and
				// does nothing if that form is not open or is disabled.
				if (My.MyProject.Application.OpenForms["Step4"] is object)
				{
					if (My.MyProject.Application.OpenForms["Step4"].Enabled)
					{
						AddObjectHandlerType Handler;
						Step4 f2 = (Step4)My.MyProject.Application.OpenForms["Step4"];
						Handler = new AddObjectHandlerType(f2.AddObject);
						// Invoke runs AddObject synchronously on the thread that owns f2's
						// controls, so the list is changed on the right thread.
						f2.Invoke(Handler, new object[] { NC });
					}
				}
			}
		}
	}
}
