/*
 * Rotation step of the wizard: it lists the circle features that come before the current command
 * of the part program held by Step1, offers the two axes not chosen in Step2, and enables Next
 * only when exactly two circles are selected. Step3b_Activated rebuilds both lists from Step1's
 * commands and Step2's axis text. AddCircleButn opens MeasureCircle, and new circles come back
 * through AppEvents_OnAddObject, which hands them to AddObject and AddCircle on the form's thread.
 * Cancel or closing the form ends the whole application, while Next and Previous hide this form
 * and show Finish or Step2.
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
	[DesignerGenerated()]
	internal partial class Step3b : Form
	{

		/// <summary>
		/// Matches AddObject's signature so that method can be passed to Control.Invoke in
		/// AppEvents_OnAddObject.
		/// </summary>
		public delegate void AddObjectHandlerType(PCDLRN.Command NewCmd);

		#region "Windows Form Designer generated code "

		[DebuggerNonUserCode()]
		public Step3b() : base()
		{
			Load += Step3b_Load;
			FormClosing += Step3b_FormClosing;
			VisibleChanged += Step3b_VisibleChanged;
			// Cleared before InitializeComponent, so the selection handler, attached when the
			// designer assigns CircleList, starts unguarded.
			SettingCircle = false;
			//This call is required by the Windows Form Designer.
			InitializeComponent();
		}

		//Form overrides dispose to clean up the component list.
		[DebuggerNonUserCode()]
		protected override void Dispose(bool Disposing)
		{
			// Managed components are released only on explicit disposal; base.Dispose runs in both
			// cases.
			if (Disposing)
			{
				if (components is not null)
				{
					components.Dispose();
				}
			}

			base.Dispose(Disposing);
		}

		//Required by the Windows Form Designer
		private IContainer components;

		// NOTE: The following procedure is required by the Windows Form Designer
		// It can be modified using the Windows Form Designer.
		// Do not modify it using the code editor.
		public ToolTip ToolTip1;
		[AccessedThroughProperty("AxisCB")]
		private ComboBox _AxisCB;

		public virtual ComboBox AxisCB
		{
			get
			{
				return _AxisCB;
			}
			[MethodImpl(MethodImplOptions.Synchronized)]
			set
			{
				_AxisCB = value;
			}
		}

		[AccessedThroughProperty("CircleList")]
		private ListBox _CircleList;

		public virtual ListBox CircleList
		{
			get
			{
				return _CircleList;
			}
			// Synchronized locks on the form instance, so two threads cannot swap the control and
			// rewire its handler at once.
			[MethodImpl(MethodImplOptions.Synchronized)]
			set
			{
				// Replacing the list moves the SelectedIndexChanged handler from the old control
				// to the new one, so it stays attached exactly once;
				// CircleList_SelectedIndexChanged relies on this when it writes the property back.
				EventHandler handler = CircleList_SelectedIndexChanged;
				if (_CircleList is not null)
				{
					_CircleList.SelectedIndexChanged -= handler;
				}

				_CircleList = value;
				if (_CircleList is not null)
				{
					_CircleList.SelectedIndexChanged += handler;
				}
			}
		}

		[AccessedThroughProperty("NextButn")]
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
				EventHandler handler = NextButn_Click;
				if (_NextButn is not null)
				{
					_NextButn.Click -= handler;
				}

				_NextButn = value;
				if (_NextButn is not null)
				{
					_NextButn.Click += handler;
				}
			}
		}

		[AccessedThroughProperty("PrevButn")]
		private Button _PrevButn;

		public virtual Button PrevButn
		{
			get
			{
				return _PrevButn;
			}
			[MethodImpl(MethodImplOptions.Synchronized)]
			set
			{
				EventHandler handler = PrevButn_Click;
				if (_PrevButn is not null)
				{
					_PrevButn.Click -= handler;
				}

				_PrevButn = value;
				if (_PrevButn is not null)
				{
					_PrevButn.Click += handler;
				}
			}
		}

		[AccessedThroughProperty("CancelButn")]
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
				EventHandler handler = CancelButn_Click;
				if (_CancelButn is not null)
				{
					_CancelButn.Click -= handler;
				}

				_CancelButn = value;
				if (_CancelButn is not null)
				{
					_CancelButn.Click += handler;
				}
			}
		}

		[AccessedThroughProperty("AddCircleButn")]
		private Button _AddCircleButn;

		public virtual Button AddCircleButn
		{
			get
			{
				return _AddCircleButn;
			}
			[MethodImpl(MethodImplOptions.Synchronized)]
			set
			{
				EventHandler handler = AddCircleButn_Click;
				if (_AddCircleButn is not null)
				{
					_AddCircleButn.Click -= handler;
				}

				_AddCircleButn = value;
				if (_AddCircleButn is not null)
				{
					_AddCircleButn.Click += handler;
				}
			}
		}

		[AccessedThroughProperty("Label2")]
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

		[AccessedThroughProperty("Label1")]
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

		[AccessedThroughProperty("Frame1")]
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

		[AccessedThroughProperty("Image1")]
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

		[AccessedThroughProperty("HelpText")]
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
			var resources = new System.ComponentModel.ComponentResourceManager(typeof(Step3b));
			ToolTip1 = new ToolTip(components);
			AxisCB = new ComboBox();
			CircleList = new ListBox();
			NextButn = new Button();
			PrevButn = new Button();
			CancelButn = new Button();
			Frame1 = new GroupBox();
			AddCircleButn = new Button();
			Label2 = new Label();
			Label1 = new Label();
			Image1 = new PictureBox();
			HelpText = new Label();
			Frame1.SuspendLayout();
			((System.ComponentModel.ISupportInitialize)Image1).BeginInit();
			SuspendLayout();
			// 
			// AxisCB
			// 
			AxisCB.BackColor = SystemColors.Window;
			AxisCB.Cursor = Cursors.Default;
			AxisCB.DropDownStyle = ComboBoxStyle.DropDownList;
			AxisCB.Font = new Font("Arial", 8.0f, FontStyle.Regular, GraphicsUnit.Point, 0);
			AxisCB.ForeColor = SystemColors.WindowText;
			AxisCB.Location = new Point(312, 176);
			AxisCB.Name = "AxisCB";
			AxisCB.RightToLeft = RightToLeft.No;
			AxisCB.Size = new Size(121, 22);
			AxisCB.TabIndex = 5;
			// 
			// CircleList
			// 
			CircleList.BackColor = SystemColors.Window;
			CircleList.Cursor = Cursors.Default;
			CircleList.Font = new Font("Arial", 8.0f, FontStyle.Regular, GraphicsUnit.Point, 0);
			CircleList.ForeColor = SystemColors.WindowText;
			CircleList.ItemHeight = 14;
			CircleList.Location = new Point(184, 176);
			CircleList.Name = "CircleList";
			CircleList.RightToLeft = RightToLeft.No;
			CircleList.SelectionMode = SelectionMode.MultiSimple;
			CircleList.Size = new Size(121, 116);
			CircleList.TabIndex = 3;
			// 
			// NextButn
			// 
			NextButn.AutoSize = true;
			NextButn.BackColor = SystemColors.Control;
			NextButn.Cursor = Cursors.Default;
			NextButn.Font = new Font("Arial", 8.0f, FontStyle.Regular, GraphicsUnit.Point, 0);
			NextButn.ForeColor = SystemColors.ControlText;
			NextButn.Location = new Point(288, 344);
			NextButn.Name = "NextButn";
			NextButn.RightToLeft = RightToLeft.No;
			NextButn.Size = new Size(73, 25);
			NextButn.TabIndex = 2;
			NextButn.Text = "Next >>";
			NextButn.UseVisualStyleBackColor = false;
			// 
			// PrevButn
			// 
			PrevButn.AutoSize = true;
			PrevButn.BackColor = SystemColors.Control;
			PrevButn.Cursor = Cursors.Default;
			PrevButn.Font = new Font("Arial", 8.0f, FontStyle.Regular, GraphicsUnit.Point, 0);
			PrevButn.ForeColor = SystemColors.ControlText;
			PrevButn.Location = new Point(200, 344);
			PrevButn.Name = "PrevButn";
			PrevButn.RightToLeft = RightToLeft.No;
			PrevButn.Size = new Size(74, 25);
			PrevButn.TabIndex = 1;
			PrevButn.Text = "<< Previous";
			PrevButn.UseVisualStyleBackColor = false;
			// 
			// CancelButn
			// 
			CancelButn.AutoSize = true;
			CancelButn.BackColor = SystemColors.Control;
			CancelButn.Cursor = Cursors.Default;
			CancelButn.Font = new Font("Arial", 8.0f, FontStyle.Regular, GraphicsUnit.Point, 0);
			CancelButn.ForeColor = SystemColors.ControlText;
			CancelButn.Location = new Point(376, 344);
			CancelButn.Name = "CancelButn";
			CancelButn.RightToLeft = RightToLeft.No;
			CancelButn.Size = new Size(73, 25);
			CancelButn.TabIndex = 0;
			CancelButn.Text = "Cancel";
			CancelButn.UseVisualStyleBackColor = false;
			// 
			// Frame1
			// 
			Frame1.BackColor = SystemColors.Control;
			Frame1.Controls.Add(AddCircleButn);
			Frame1.Controls.Add(Label2);
			Frame1.Controls.Add(Label1);
			Frame1.Font = new Font("Arial", 8.0f, FontStyle.Regular, GraphicsUnit.Point, 0);
			Frame1.ForeColor = SystemColors.ControlText;
			Frame1.Location = new Point(168, 136);
			Frame1.Name = "Frame1";
			Frame1.Padding = new Padding(0);
			Frame1.RightToLeft = RightToLeft.No;
			Frame1.Size = new Size(281, 193);
			Frame1.TabIndex = 6;
			Frame1.TabStop = false;
			Frame1.Text = "Input Data";
			// 
			// AddCircleButn
			// 
			AddCircleButn.AutoSize = true;
			AddCircleButn.BackColor = SystemColors.Control;
			AddCircleButn.Cursor = Cursors.Default;
			AddCircleButn.Font = new Font("Arial", 8.0f, FontStyle.Regular, GraphicsUnit.Point, 0);
			AddCircleButn.ForeColor = SystemColors.ControlText;
			AddCircleButn.Location = new Point(168, 104);
			AddCircleButn.Name = "AddCircleButn";
			AddCircleButn.RightToLeft = RightToLeft.No;
			AddCircleButn.Size = new Size(89, 25);
			AddCircleButn.TabIndex = 7;
			AddCircleButn.Text = "Add Circle";
			AddCircleButn.UseVisualStyleBackColor = false;
			// 
			// Label2
			// 
			Label2.AutoSize = true;
			Label2.BackColor = SystemColors.Control;
			Label2.Cursor = Cursors.Default;
			Label2.Font = new Font("Arial", 8.0f, FontStyle.Regular, GraphicsUnit.Point, 0);
			Label2.ForeColor = SystemColors.ControlText;
			Label2.Location = new Point(144, 24);
			Label2.Name = "Label2";
			Label2.RightToLeft = RightToLeft.No;
			Label2.Size = new Size(106, 14);
			Label2.TabIndex = 9;
			Label2.Text = "Associate with axis:";
			// 
			// Label1
			// 
			Label1.AutoSize = true;
			Label1.BackColor = SystemColors.Control;
			Label1.Cursor = Cursors.Default;
			Label1.Font = new Font("Arial", 8.0f, FontStyle.Regular, GraphicsUnit.Point, 0);
			Label1.ForeColor = SystemColors.ControlText;
			Label1.Location = new Point(16, 24);
			Label1.Name = "Label1";
			Label1.RightToLeft = RightToLeft.No;
			Label1.Size = new Size(87, 14);
			Label1.TabIndex = 8;
			Label1.Text = "Available Circles";
			// 
			// Image1
			// 
			Image1.Cursor = Cursors.Default;
			Image1.Location = new Point(8, 176);
			Image1.Name = "Image1";
			Image1.Size = new Size(153, 97);
			Image1.SizeMode = PictureBoxSizeMode.StretchImage;
			Image1.TabIndex = 7;
			Image1.TabStop = false;
			// 
			// HelpText
			// 
			HelpText.BackColor = SystemColors.Control;
			HelpText.Cursor = Cursors.Default;
			HelpText.Font = new Font("Arial", 8.25f, FontStyle.Regular, GraphicsUnit.Point, 0);
			HelpText.ForeColor = SystemColors.ControlText;
			HelpText.Location = new Point(8, 16);
			HelpText.Name = "HelpText";
			HelpText.RightToLeft = RightToLeft.No;
			HelpText.Size = new Size(433, 113);
			HelpText.TabIndex = 4;
			// 
			// Step3b
			// 
			AutoScaleDimensions = new SizeF(96.0f, 96.0f);
			AutoScaleMode = AutoScaleMode.Dpi;
			AutoSize = true;
			BackColor = SystemColors.Control;
			ClientSize = new Size(463, 375);
			Controls.Add(AxisCB);
			Controls.Add(CircleList);
			Controls.Add(NextButn);
			Controls.Add(PrevButn);
			Controls.Add(CancelButn);
			Controls.Add(Frame1);
			Controls.Add(Image1);
			Controls.Add(HelpText);
			Cursor = Cursors.Default;
			Font = new Font("Arial", 8.0f, FontStyle.Regular, GraphicsUnit.Point, 0);
			Icon = (System.Drawing.Icon)resources.GetObject("$this.Icon");
			Location = new Point(4, 23);
			Name = "Step3b";
			RightToLeft = RightToLeft.No;
			StartPosition = FormStartPosition.CenterScreen;
			Text = "Step 3 - Rotating";
			Frame1.ResumeLayout(false);
			Frame1.PerformLayout();
			((System.ComponentModel.ISupportInitialize)Image1).EndInit();
			ResumeLayout(false);
			PerformLayout();
		}

		#endregion
		/// <summary>
		/// Reset to zero on each activation.
		/// </summary>
		private short NumSel;
		/// <summary>
		/// Number of circles in CircleList; new entries are inserted at this index, so it also
		/// marks where the next circle goes.
		/// </summary>
		private int NumCircles;

		private void AddCircleButn_Click(object eventSender, EventArgs eventArgs)
		{
			// A circle measured in this form comes back through AppEvents_OnAddObject.
			My.MyProject.Forms.MeasureCircle.Show();
		}

		[MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.NoOptimization)]
		private void CancelButn_Click(object eventSender, EventArgs eventArgs)
		{
			// Ends the whole application, not just this step.
			ProjectData.EndApp();
		}

		/// <summary>
		/// Re-entry guard for CircleList_SelectedIndexChanged.
		/// </summary>
		private bool SettingCircle;

		private void CircleList_SelectedIndexChanged(object eventSender, EventArgs eventArgs)
		{

			// ItemData.SelectedIndexChanged receives the list by reference and may alter the
			// selection, which raises this event again; the flag makes that nested call do
			// nothing.
			if (!SettingCircle)
			{
				SettingCircle = true;
				var argCircleList = CircleList;
				ItemData.SelectedIndexChanged(ref argCircleList);
				// Writing back through the property also detaches and reattaches this handler on
				// the list.
				CircleList = argCircleList;
				// Exactly two circles are needed, so one or three selections leave Next disabled.
				// Once two are chosen, the measuring form is hidden.
				if (CircleList.SelectedItems.Count == 2)
				{
					NextButn.Enabled = true;
					My.MyProject.Forms.MeasureCircle.Hide();
				}
				else
				{
					NextButn.Enabled = false;
				}
				SettingCircle = false;
			}
		}

		public void Step3b_Activated(object eventSender, EventArgs eventArgs)
		{
			int PartID = 0;
			int PartID2 = 0;
			int I;
			PCDLRN.Command SelCmd;
			int CmdPartID = 0;
			int CmdPartID2 = 0;
			string StrTmp;
			// The wait cursor and DoEvents let the UI repaint before the scan over every command.
			Cursor.Current = Cursors.WaitCursor;
			Application.DoEvents();
			if (My.MyProject.Forms.Step2.Visible)
				My.MyProject.Forms.Step2.Hide();
			object[] UniqueIDArgs = new object[] { PartID, PartID2 };
			bool[] UniqueIDCopyBack = new bool[] { true, true };
			// The late-bound call uses copy-back flags so that GetUniqueID's two ref arguments
			// return the current command's ID pair into PartID and PartID2.
			NewLateBinding.LateCall(My.MyProject.Forms.Step1.m_cmds.CurrentCommand, null, "GetUniqueID", UniqueIDArgs, null, null, UniqueIDCopyBack, true);
			if (UniqueIDCopyBack[0])
				PartID = (int)Conversions.ChangeType(RuntimeHelpers.GetObjectValue(UniqueIDArgs[0]), typeof(int));
			if (UniqueIDCopyBack[1])
				PartID2 = (int)Conversions.ChangeType(RuntimeHelpers.GetObjectValue(UniqueIDArgs[1]), typeof(int));
			int FinalValue = My.MyProject.Forms.Step1.m_cmds.Count;
			NumCircles = 0;
			CircleList.Items.Clear();
			int ForLoopControl = 1;
			// Commands are scanned from the first up to the current one, and circle-typed commands
			// are listed in program order.
			for (I = 1; I <= FinalValue; I += ForLoopControl)
			{
				SelCmd = My.MyProject.Forms.Step1.m_cmds.Item(I);
				SelCmd.GetUniqueID(ref CmdPartID, ref CmdPartID2);
				if (PartID != CmdPartID || PartID2 != CmdPartID2 || I == FinalValue)
				{
					// Any of these twelve command types counts as a circle. The non-short-circuit
					// | reads SelCmd.Type for every comparison.
					if (SelCmd.Type == PCDLRN.OBTYPE.CONTACT_CIRCLE_FEATURE | SelCmd.Type == PCDLRN.OBTYPE.AUTO_CIRCLE | SelCmd.Type == PCDLRN.OBTYPE.CONST_BF_CIRCLE | SelCmd.Type == PCDLRN.OBTYPE.CONST_BFRE_CIRCLE | SelCmd.Type == PCDLRN.OBTYPE.CONST_CAST_CIRCLE | SelCmd.Type == PCDLRN.OBTYPE.CONST_CONE_CIRCLE | SelCmd.Type == PCDLRN.OBTYPE.CONST_INT_CIRCLE | SelCmd.Type == PCDLRN.OBTYPE.CONST_PROJ_CIRCLE | SelCmd.Type == PCDLRN.OBTYPE.CONST_REV_CIRCLE | SelCmd.Type == PCDLRN.OBTYPE.MEASURED_CIRCLE | SelCmd.Type == PCDLRN.OBTYPE.LASER_CIRCLE_FEATURE | SelCmd.Type == PCDLRN.OBTYPE.VISION_CIRCLE_FEATURE)
					{
						CircleList.Items.Insert(NumCircles, new ItemData(SelCmd.ID, 0));
						NumCircles = checked(NumCircles + 1);
					}
				}
				else
				{
					I = FinalValue;
				}
			}
			// Only the two axis pairs Step2 did not use are offered, and the first pair added
			// supplies the default. For example, ZMINUS in Step2 yields XPLUS, XMINUS, YPLUS and
			// YMINUS with XPLUS shown, while XPLUS yields the Z pair and then the Y pair with
			// ZPLUS shown.
			StrTmp = My.MyProject.Forms.Step2.AxisCB.Text;
			AxisCB.Items.Clear();
			if (Operators.CompareString(StrTmp, "XPLUS", false) != 0 & Operators.CompareString(StrTmp, "XMINUS", false) != 0)
			{
				AxisCB.Items.Add("XPLUS");
				AxisCB.Items.Add("XMINUS");
				AxisCB.Text = "XPLUS";
			}
			if (Operators.CompareString(StrTmp, "ZPLUS", false) != 0 & Operators.CompareString(StrTmp, "ZMINUS", false) != 0)
			{
				AxisCB.Items.Add("ZPLUS");
				AxisCB.Items.Add("ZMINUS");
				// Empty Text means no earlier pair was added, so this pair supplies the default.
				if (Operators.CompareString(AxisCB.Text, "", false) == 0)
					AxisCB.Text = "ZPLUS";
			}
			if (Operators.CompareString(StrTmp, "YPLUS", false) != 0 & Operators.CompareString(StrTmp, "YMINUS", false) != 0)
			{
				AxisCB.Items.Add("YPLUS");
				AxisCB.Items.Add("YMINUS");
				if (Operators.CompareString(AxisCB.Text, "", false) == 0)
					AxisCB.Text = "YPLUS";
			}
			NumSel = 0;
			Cursor.Current = Cursors.Default;
			Application.DoEvents();

			// Check that we have enough data to work with
			if (NumCircles < 2)
				Interaction.MsgBox(My.Resources.Resources.str142, MsgBoxStyle.OkOnly, My.Resources.Resources.str102);
			// The list was rebuilt, so Next stays off until two circles are picked.
			NextButn.Enabled = false;
		}

		private void Step3b_Load(object eventSender, EventArgs eventArgs)
		{
			// Next starts disabled until CircleList holds exactly two selections.
			NextButn.Enabled = false;

			// Set up the labels and buttons
			Icon = My.Resources.Resources.ico101;
			// Texts and images are loaded from resources, replacing the designer strings.
			HelpText.Text = My.Resources.Resources.str143;
			Frame1.Text = My.Resources.Resources.str126;
			Label1.Text = My.Resources.Resources.str135;
			Label2.Text = My.Resources.Resources.str128;
			AddCircleButn.Text = My.Resources.Resources.str138;
			PrevButn.Text = My.Resources.Resources.str116;
			NextButn.Text = My.Resources.Resources.str115;
			CancelButn.Text = My.Resources.Resources.str117;
			Image1.Image = My.Resources.Resources.bmp105;
		}

		[MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.NoOptimization)]
		private void Step3b_FormClosing(object eventSender, FormClosingEventArgs eventArgs)
		{
			// Cancel is read and written back unchanged, so closing is never vetoed, and EndApp
			// shuts the application however the form is closed.
			bool Cancel = eventArgs.Cancel;
			CloseReason UnloadMode = eventArgs.CloseReason;
			ProjectData.EndApp();
			eventArgs.Cancel = Cancel;
		}

		private void NextButn_Click(object eventSender, EventArgs eventArgs)
		{
			// The form is hidden rather than closed, because closing would end the application
			// through Step3b_FormClosing.
			Hide();
			My.MyProject.Forms.Finish.Show();
		}

		private void PrevButn_Click(object eventSender, EventArgs eventArgs)
		{
			Hide();
			My.MyProject.Forms.Step2.Show();
			// Step2_Activated is called directly so Step2 rebuilds its contents when it is shown
			// again.
			My.MyProject.Forms.Step2.Step2_Activated(RuntimeHelpers.GetObjectValue(eventSender), eventArgs);
		}

		private void AddCircle(string ID)
		{
			// The part that we're adding is actually a circle, so do that.
			CircleList.Items.Insert(NumCircles, new ItemData(ID, 0));
			// Only circles are inserted, so the new circle is the last item. Selecting index Count
			// - 1 raises SelectedIndexChanged, which enables Next if this makes two selections.
			object argIndex = CircleList.Items.Count;
			CircleList.SetSelected(Conversions.ToInteger(Operators.SubtractObject(argIndex, 1)), true);
			// Incremented after insertion so the next circle lands after this one.
			NumCircles = checked(NumCircles + 1);
		}



		public void AddObject(PCDLRN.Command NewCmd)
		{
			// Only circle features are accepted; any other feature gets a message and is not
			// listed.
			if (NewCmd.Feature == PCDLRN.ENUM_FEATURE_TYPES.F_CIRCLE)
				AddCircle(NewCmd.ID);
			else
			{
				// Part of the new object isn't what we need
				Interaction.MsgBox(My.Resources.Resources.str144, MsgBoxStyle.OkOnly, My.Resources.Resources.str102);
			}
		}

		public void AppEvents_OnAddObject(PCDLRN.IPartProgram PartProg, PCDLRN.ICommand NewCommand)
		{
			object NewCmd = NewCommand;
			// Feature is read late-bound and converted to Boolean, so any nonzero feature value
			// counts as a feature.
			if (Conversions.ToBoolean(NewLateBinding.LateGet(NewCmd, null, "Feature", new object[0], null, null, null)))
			{
				// We really added a feature
				if (My.MyProject.Application.OpenForms["Step3b"] is not null)
				{
					// The form is open
					if (My.MyProject.Application.OpenForms["Step3b"].Enabled)
					{
						// If it's enabled, pass the data to it
						var f = (Step3b)My.MyProject.Application.OpenForms["Step3b"];
						// The open Step3b instance receives the command, and a disabled one
						// ignores it. Invoke runs AddObject on the thread that owns the form's
						// handle, as Windows Forms controls require when the event arrives on
						// another thread.
						var I = new AddObjectHandlerType(f.AddObject);
						f.Invoke(I, new object[] { NewCmd });
					}
				}
			}
		}
	}
}
