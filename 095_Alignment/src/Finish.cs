/*
 * The last page of a multi-form alignment wizard, which reads the choices made on the earlier
 * forms through MyProject.Forms. On load it sets the title from the Step1 option and collects the
 * rotate and origin feature IDs. Finish, or Enter, adds start, rotate, three translate and end
 * alignment commands to Step1.m_cmds, fills in their feature IDs and axes, calculates the matrices
 * and ends the application. LevelID, RotateID and OriginID carry values from Finish_Load and the
 * earlier forms into m_FinishBtn_Click. Previous hides this form and returns to the step that
 * matches the chosen option.
 */
using Alignment.My;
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
	internal class Finish : Form
	{
		/// <summary>
		/// Holds the ToolTip and is disposed in Dispose.
		/// </summary>
		private System.ComponentModel.IContainer components;
		public System.Windows.Forms.ToolTip ToolTip1;
		/// <summary>
		/// Assigned only in the StandardOpt branch of m_FinishBtn_Click. It replaces one translate
		/// feature ID once the first axis is chosen.
		/// </summary>
		private string LevelID;
		/// <summary>
		/// Comes from Finish_Load for the two 2D options and from Step3a for StandardOpt. It is
		/// stripped of its "   1"/"   2" suffix before use.
		/// </summary>
		private string RotateID;
		private string OriginID;

		[DebuggerNonUserCode()]
		public Finish()
		{
			// KeyPress only sees keys typed over child controls because InitializeComponent sets
			// KeyPreview to true.
			KeyPress += new System.Windows.Forms.KeyPressEventHandler(Finish_KeyPress);
			Load += new System.EventHandler(Finish_Load);
			FormClosing += new System.Windows.Forms.FormClosingEventHandler(Finish_FormClosing);
			InitializeComponent();
		}

		//Form overrides dispose to clean up the component list.
		[DebuggerNonUserCode()]
		protected override void Dispose(bool Disposing)
		{
			if (Disposing)
			{
				if (components != null)
					components.Dispose();
			}
			base.Dispose(Disposing);
		}

		private Button _m_PrevBtn;

		/// <summary>
		/// The setter moves the Click subscription from the old button to the new one, so assigning
		/// a new button in InitializeComponent or later keeps exactly one handler attached.
		/// </summary>
		public virtual Button m_PrevBtn
		{
			get
			{
				return _m_PrevBtn;
			}

			[MethodImpl(MethodImplOptions.Synchronized)]
			set
			{
				EventHandler handler = m_PrevBtn_Click;
				if (_m_PrevBtn != null)
				{
					_m_PrevBtn.Click -= handler;
				}

				_m_PrevBtn = value;
				if (_m_PrevBtn != null)
				{
					_m_PrevBtn.Click += handler;
				}
			}
		}

		private Button _m_CancelBtn;

		public virtual Button m_CancelBtn
		{
			get
			{
				return _m_CancelBtn;
			}

			[MethodImpl(MethodImplOptions.Synchronized)]
			set
			{
				EventHandler handler = m_CancelBtn_Click;
				if (_m_CancelBtn != null)
				{
					_m_CancelBtn.Click -= handler;
				}

				_m_CancelBtn = value;
				if (_m_CancelBtn != null)
				{
					_m_CancelBtn.Click += handler;
				}
			}
		}

		private Button _m_FinishBtn;

		public virtual Button m_FinishBtn
		{
			get
			{
				return _m_FinishBtn;
			}

			[MethodImpl(MethodImplOptions.Synchronized)]
			set
			{
				EventHandler handler = m_FinishBtn_Click;
				if (_m_FinishBtn != null)
				{
					_m_FinishBtn.Click -= handler;
				}

				_m_FinishBtn = value;
				if (_m_FinishBtn != null)
				{
					_m_FinishBtn.Click += handler;
				}
			}
		}

		private Label _m_HelpMsg;

		/// <summary>
		/// Unlike the buttons, this setter attaches no event handler.
		/// </summary>
		public virtual Label m_HelpMsg
		{
			get
			{
				return _m_HelpMsg;
			}

			[MethodImpl(MethodImplOptions.Synchronized)]
			set
			{
				_m_HelpMsg = value;
			}
		}
		//NOTE: The following procedure is required by the Windows Form Designer
		//It can be modified using the Windows Form Designer.  
		//Do not modify it using the code editor.
		[DebuggerStepThrough()]
		private void InitializeComponent()
		{
			this.components = new System.ComponentModel.Container();
			var resources = new System.ComponentModel.ComponentResourceManager(typeof(Finish));
			this.ToolTip1 = new System.Windows.Forms.ToolTip(this.components);
			this.m_PrevBtn = new System.Windows.Forms.Button();
			this.m_CancelBtn = new System.Windows.Forms.Button();
			this.m_FinishBtn = new System.Windows.Forms.Button();
			this.m_HelpMsg = new System.Windows.Forms.Label();
			this.SuspendLayout();
			this.m_PrevBtn.AutoSize = true;
			this.m_PrevBtn.BackColor = System.Drawing.SystemColors.Control;
			this.m_PrevBtn.Cursor = System.Windows.Forms.Cursors.Default;
			this.m_PrevBtn.Font = new System.Drawing.Font("Arial", 8.0f, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
			this.m_PrevBtn.ForeColor = System.Drawing.SystemColors.ControlText;
			this.m_PrevBtn.Location = new System.Drawing.Point(32, 144);
			this.m_PrevBtn.Name = "m_PrevBtn";
			this.m_PrevBtn.RightToLeft = System.Windows.Forms.RightToLeft.No;
			this.m_PrevBtn.Size = new System.Drawing.Size(74, 25);
			this.m_PrevBtn.TabIndex = 3;
			this.m_PrevBtn.Text = "<< Previous";
			this.m_PrevBtn.UseVisualStyleBackColor = false;
			this.m_CancelBtn.AutoSize = true;
			this.m_CancelBtn.BackColor = System.Drawing.SystemColors.Control;
			this.m_CancelBtn.Cursor = System.Windows.Forms.Cursors.Default;
			this.m_CancelBtn.Font = new System.Drawing.Font("Arial", 8.0f, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
			this.m_CancelBtn.ForeColor = System.Drawing.SystemColors.ControlText;
			this.m_CancelBtn.Location = new System.Drawing.Point(208, 144);
			this.m_CancelBtn.Name = "m_CancelBtn";
			this.m_CancelBtn.RightToLeft = System.Windows.Forms.RightToLeft.No;
			this.m_CancelBtn.Size = new System.Drawing.Size(73, 25);
			this.m_CancelBtn.TabIndex = 2;
			this.m_CancelBtn.Text = "Cancel";
			this.m_CancelBtn.UseVisualStyleBackColor = false;
			this.m_FinishBtn.AutoSize = true;
			this.m_FinishBtn.BackColor = System.Drawing.SystemColors.Control;
			this.m_FinishBtn.Cursor = System.Windows.Forms.Cursors.Default;
			this.m_FinishBtn.Font = new System.Drawing.Font("Arial", 8.0f, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
			this.m_FinishBtn.ForeColor = System.Drawing.SystemColors.ControlText;
			this.m_FinishBtn.Location = new System.Drawing.Point(120, 144);
			this.m_FinishBtn.Name = "m_FinishBtn";
			this.m_FinishBtn.RightToLeft = System.Windows.Forms.RightToLeft.No;
			this.m_FinishBtn.Size = new System.Drawing.Size(73, 25);
			this.m_FinishBtn.TabIndex = 1;
			this.m_FinishBtn.Text = "Finish";
			this.m_FinishBtn.UseVisualStyleBackColor = false;
			this.m_HelpMsg.BackColor = System.Drawing.SystemColors.Control;
			this.m_HelpMsg.Cursor = System.Windows.Forms.Cursors.Default;
			this.m_HelpMsg.Font = new System.Drawing.Font("Arial", 8.25f, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
			this.m_HelpMsg.ForeColor = System.Drawing.SystemColors.ControlText;
			this.m_HelpMsg.Location = new System.Drawing.Point(16, 16);
			this.m_HelpMsg.Name = "m_HelpMsg";
			this.m_HelpMsg.RightToLeft = System.Windows.Forms.RightToLeft.No;
			this.m_HelpMsg.Size = new System.Drawing.Size(257, 121);
			this.m_HelpMsg.TabIndex = 0;
			this.AutoScaleDimensions = new System.Drawing.SizeF(96.0f, 96.0f);
			this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi;
			this.AutoSize = true;
			this.BackColor = System.Drawing.SystemColors.Control;
			this.ClientSize = new System.Drawing.Size(292, 174);
			this.Controls.Add(this.m_PrevBtn);
			this.Controls.Add(this.m_CancelBtn);
			this.Controls.Add(this.m_FinishBtn);
			this.Controls.Add(this.m_HelpMsg);
			this.Cursor = System.Windows.Forms.Cursors.Default;
			this.Font = new System.Drawing.Font("Arial", 8.0f, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
			this.Icon = ((System.Drawing.Icon)(resources.GetObject("$this.Icon")));
			this.KeyPreview = true;
			this.Location = new System.Drawing.Point(4, 23);
			this.Name = "Finish";
			this.RightToLeft = System.Windows.Forms.RightToLeft.No;
			this.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen;
			this.Text = "Step xxx - Finish";
			this.ResumeLayout(false);
			this.PerformLayout();
		}

		/// <summary>
		/// Enter (13) runs the Finish handler. That handler ends the application, so pressing Enter
		/// completes the wizard just as clicking Finish does.
		/// </summary>
		private void Finish_KeyPress(object eventSender, KeyPressEventArgs eventArgs)
		{
			Int16 KeyAscii = Conversions.ToShort(Strings.Asc(eventArgs.KeyChar));
			if (KeyAscii == 13)
				m_FinishBtn_Click(m_FinishBtn, new EventArgs());
			eventArgs.KeyChar = Strings.Chr(KeyAscii);
			// A key code of 0 marks the keypress as handled.
			if (KeyAscii == 0)
				eventArgs.Handled = true;
		}

		private void Finish_Load(object eventSender, System.EventArgs eventArgs)
		{
			// PointID stays null, so the Or below depends only on Option2D2.Checked.
			object PointID = null;
			Icon = My.Resources.Resources.ico101;
			m_HelpMsg.Text = My.Resources.Resources.str156;
			// The first checked option in this order sets the title. If none of the three is
			// checked, str153 is used.
			if (MyProject.Forms.Step1.Option2D1.Checked)
				Text = My.Resources.Resources.str164;
			else if (MyProject.Forms.Step1.Option2D2.Checked)
				Text = My.Resources.Resources.str163;
			else if (MyProject.Forms.Step1.OtherOption.Checked)
				Text = My.Resources.Resources.str154;
			else
			{
				Text = My.Resources.Resources.str153;
			}

			if (Conversions.ToBoolean(Operators.OrObject(MyProject.Forms.Step1.Option2D2.Checked, PointID)))
			{
				Int16 i;
				// Each Step3c point item is late-bound. Item data 1 sets RotateID and 2 sets
				// OriginID, and a later item overwrites an earlier one. An empty list gives a
				// bound of -1, so the loop never runs.
				var loopTo = Conversions.ToShort(MyProject.Forms.Step3c.lstPoints.Items.Count - 1);
				for (i = 0; i <= loopTo; i += 1)
				{
					if (Operators.ConditionalCompareObjectEqual(NewLateBinding.LateGet(MyProject.Forms.Step3c.lstPoints.Items[i], null, "GetItemData", new object[] { }, null, null, null), 1, false))
						RotateID = Conversions.ToString(NewLateBinding.LateGet(MyProject.Forms.Step3c.lstPoints.Items[i], null, "GetItemString", new object[] { }, null, null, null));
					else if (Operators.ConditionalCompareObjectEqual(NewLateBinding.LateGet(MyProject.Forms.Step3c.lstPoints.Items[i], null, "GetItemData", new object[] { }, null, null, null), 2, false))
						OriginID = Conversions.ToString(NewLateBinding.LateGet(MyProject.Forms.Step3c.lstPoints.Items[i], null, "GetItemString", new object[] { }, null, null, null));
				}
			}
			else if (MyProject.Forms.Step1.Option2D1.Checked)
			{
				// For Option2D1 the IDs are the texts currently selected in the line and point
				// lists.
				RotateID = MyProject.Forms.Step32DLinePoint.lstLines.Text;
				OriginID = MyProject.Forms.Step42DLinePoint.lstPoints.Text;
			}

			// Clears a wait cursor left by the previous step.
			if (Cursor.Current.Equals(Cursors.WaitCursor))
				Cursor.Current = Cursors.Default;
			Application.DoEvents();
		}

		[MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.NoOptimization)]
		private void Finish_FormClosing(object eventSender, System.Windows.Forms.FormClosingEventArgs eventArgs)
		{
			// Cancel is written back unchanged, so the close always proceeds after EndApp.
			bool Cancel = eventArgs.Cancel;
			CloseReason UnloadMode = eventArgs.CloseReason;
			ProjectData.EndApp();
			eventArgs.Cancel = Cancel;
		}

		[MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.NoOptimization)]
		private void m_CancelBtn_Click(object eventSender, System.EventArgs eventArgs)
		{
			ProjectData.EndApp();
		}

		[MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.NoOptimization)]
		private void m_FinishBtn_Click(object eventSender, System.EventArgs eventArgs)
		{
			Cursor.Current = Cursors.WaitCursor;
			// StartAlign and OriginAlign hold the same AlignmentCommand. The workplane set on
			// OriginAlign later belongs to the start command that CalculateMatrices runs on.
			PCDLRN.Command Cmd = MyProject.Forms.Step1.m_cmds.Add(PCDLRN.OBTYPE.START_ALIGN, true);
			var StartAlign = Cmd.AlignmentCommand;
			PCDLRN.AlignCmnd OriginAlign;
			OriginAlign = Cmd.AlignmentCommand;
			// StandardOpt reads all three IDs from Step2, Step3a and Step4 here, replacing any
			// values set at load. Option2D2 uses a circle rotate command, and every other option
			// uses a plain rotate.
			if (MyProject.Forms.Step1.StandardOpt.Checked)
			{
				Cmd = MyProject.Forms.Step1.m_cmds.Add(PCDLRN.OBTYPE.ROTATE_ALIGN, true);
				LevelID = MyProject.Forms.Step2.lstPlanes.Text;
				RotateID = MyProject.Forms.Step3a.lstLines.Text;
				OriginID = MyProject.Forms.Step4.lstPoints.Text;
			}
			else if (MyProject.Forms.Step1.Option2D2.Checked)
				Cmd = MyProject.Forms.Step1.m_cmds.Add(PCDLRN.OBTYPE.ROTATE_CIRCLE_ALIGN, true);
			else
			{
				Cmd = MyProject.Forms.Step1.m_cmds.Add(PCDLRN.OBTYPE.ROTATE_ALIGN, true);
			}

			// Removes the numeric suffix the lists append, for example "PNT1   2" becomes "PNT1".
			// The comparison is case-sensitive, and the count of -1 replaces every occurrence.
			RotateID = Strings.Replace(RotateID, "   1", "", 1, -1, Constants.vbBinaryCompare);
			RotateID = Strings.Replace(RotateID, "   2", "", 1, -1, Constants.vbBinaryCompare);
			OriginID = Strings.Replace(OriginID, "   1", "", 1, -1, Constants.vbBinaryCompare);
			OriginID = Strings.Replace(OriginID, "   2", "", 1, -1, Constants.vbBinaryCompare);
			LevelID = Strings.Replace(LevelID, "   1", "", 1, -1, Constants.vbBinaryCompare);
			LevelID = Strings.Replace(LevelID, "   2", "", 1, -1, Constants.vbBinaryCompare);
			// Taken before Cmd is reassigned, so it refers to the rotate command added above.
			var RotateAlign = Cmd.AlignmentCommand;
			// Three translate commands are added, one each for X, Y and Z, followed by an end
			// command that closes the block.
			Cmd = MyProject.Forms.Step1.m_cmds.Add(PCDLRN.OBTYPE.TRANS_ALIGN, true);
			var XOffsetAlign = Cmd.AlignmentCommand;
			Cmd = MyProject.Forms.Step1.m_cmds.Add(PCDLRN.OBTYPE.TRANS_ALIGN, true);
			var YOffsetAlign = Cmd.AlignmentCommand;
			Cmd = MyProject.Forms.Step1.m_cmds.Add(PCDLRN.OBTYPE.TRANS_ALIGN, true);
			var ZOffsetAlign = Cmd.AlignmentCommand;
			Cmd = MyProject.Forms.Step1.m_cmds.Add(PCDLRN.OBTYPE.END_ALIGN, true);
			string Axis1, Axis2;
			// By default all three offsets use one feature, which is OriginID for Option2D1 and
			// RotateID otherwise. The first-axis step below may replace one of them with LevelID.
			if (MyProject.Forms.Step1.Option2D1.Checked)
			{
				Axis1 = MyProject.Forms.Step32DLinePoint.cmb1stAxis.Text;
				Axis2 = MyProject.Forms.Step32DLinePoint.cmb2ndAxis.Text;
				XOffsetAlign.FeatID = OriginID;
				XOffsetAlign.AXIS = PCDLRN.ENUM_AXIS_TYPE.AXIS_XPLUS;
				YOffsetAlign.FeatID = OriginID;
				YOffsetAlign.AXIS = PCDLRN.ENUM_AXIS_TYPE.AXIS_YPLUS;
				ZOffsetAlign.FeatID = OriginID;
				ZOffsetAlign.AXIS = PCDLRN.ENUM_AXIS_TYPE.AXIS_ZPLUS;
			}
			else if (MyProject.Forms.Step1.Option2D2.Checked)
			{
				Axis1 = MyProject.Forms.Step3c.cmb1stAxis.Text;
				Axis2 = MyProject.Forms.Step3c.m_AxisCB.Text;
				XOffsetAlign.FeatID = RotateID;
				XOffsetAlign.AXIS = PCDLRN.ENUM_AXIS_TYPE.AXIS_XPLUS;
				YOffsetAlign.FeatID = RotateID;
				YOffsetAlign.AXIS = PCDLRN.ENUM_AXIS_TYPE.AXIS_YPLUS;
				ZOffsetAlign.FeatID = RotateID;
				ZOffsetAlign.AXIS = PCDLRN.ENUM_AXIS_TYPE.AXIS_ZPLUS;
			}
			else
			{
				Axis1 = MyProject.Forms.Step3a.AxisCB.Text;
				Axis2 = MyProject.Forms.Step32DLinePoint.cmb2ndAxis.Text;
				XOffsetAlign.FeatID = RotateID;
				XOffsetAlign.AXIS = PCDLRN.ENUM_AXIS_TYPE.AXIS_XPLUS;
				YOffsetAlign.FeatID = RotateID;
				YOffsetAlign.AXIS = PCDLRN.ENUM_AXIS_TYPE.AXIS_YPLUS;
				ZOffsetAlign.FeatID = RotateID;
				ZOffsetAlign.AXIS = PCDLRN.ENUM_AXIS_TYPE.AXIS_ZPLUS;
			}

			// In StandardOpt the rotate command keeps its defaults and the offsets keep RotateID.
			if (MyProject.Forms.Step1.StandardOpt.Checked)
			{
			}
			else
			{
				// For Option2D2, FeatID2 also becomes OriginID. Option2D1 keeps RotateID. Any
				// other option replaces FeatID with OriginID.
				RotateAlign.FeatID = RotateID;
				if (MyProject.Forms.Step1.Option2D2.Checked)
					RotateAlign.FeatID2 = OriginID;
				else if (MyProject.Forms.Step1.Option2D1.Checked)
					RotateAlign.FeatID = RotateID;
				else
				{
					RotateAlign.FeatID = OriginID;
				}

				// Axis1 sets AboutAxis and decides which translate takes LevelID. Minus axes and
				// YPLUS also change the start workplane. For example, "YMINUS" gives the front
				// workplane, rotation about YMINUS and LevelID on the Y offset. The comparison is
				// case-sensitive, and any unmatched text falls to ZMINUS with the bottom
				// workplane.
				if (Operators.CompareString(Axis1, "XPLUS", false) == 0)
				{
					RotateAlign.AboutAxis = PCDLRN.ENUM_AXIS_TYPE.AXIS_XPLUS;
					XOffsetAlign.FeatID = LevelID;
				}
				else if (Operators.CompareString(Axis1, "XMINUS", false) == 0)
				{
					OriginAlign.Workplane = PCDLRN.ENUM_PLANE_TYPE.PLANE_LEFT;
					RotateAlign.AboutAxis = PCDLRN.ENUM_AXIS_TYPE.AXIS_XMINUS;
					XOffsetAlign.FeatID = LevelID;
				}
				else if (Operators.CompareString(Axis1, "YPLUS", false) == 0)
				{
					OriginAlign.Workplane = PCDLRN.ENUM_PLANE_TYPE.PLANE_BACK;
					RotateAlign.AboutAxis = PCDLRN.ENUM_AXIS_TYPE.AXIS_YPLUS;
					YOffsetAlign.FeatID = LevelID;
				}
				else if (Operators.CompareString(Axis1, "YMINUS", false) == 0)
				{
					OriginAlign.Workplane = PCDLRN.ENUM_PLANE_TYPE.PLANE_FRONT;
					RotateAlign.AboutAxis = PCDLRN.ENUM_AXIS_TYPE.AXIS_YMINUS;
					YOffsetAlign.FeatID = LevelID;
				}
				else if (Operators.CompareString(Axis1, "ZPLUS", false) == 0)
				{
					RotateAlign.AboutAxis = PCDLRN.ENUM_AXIS_TYPE.AXIS_ZPLUS;
					ZOffsetAlign.FeatID = LevelID;
				}
				else
				{
					OriginAlign.Workplane = PCDLRN.ENUM_PLANE_TYPE.PLANE_BOTTOM;
					RotateAlign.AboutAxis = PCDLRN.ENUM_AXIS_TYPE.AXIS_ZMINUS;
					ZOffsetAlign.FeatID = LevelID;
				}


				// Axis2 sets the rotate command's AXIS. Unmatched text, including an empty string,
				// falls through to ZMINUS.
				if (Operators.CompareString(Axis2, "XPLUS", false) == 0)
					RotateAlign.AXIS = PCDLRN.ENUM_AXIS_TYPE.AXIS_XPLUS;
				else if (Operators.CompareString(Axis2, "XMINUS", false) == 0)
					RotateAlign.AXIS = PCDLRN.ENUM_AXIS_TYPE.AXIS_XMINUS;
				else if (Operators.CompareString(Axis2, "YPLUS", false) == 0)
					RotateAlign.AXIS = PCDLRN.ENUM_AXIS_TYPE.AXIS_YPLUS;
				else if (Operators.CompareString(Axis2, "YMINUS", false) == 0)
					RotateAlign.AXIS = PCDLRN.ENUM_AXIS_TYPE.AXIS_YMINUS;
				else if (Operators.CompareString(Axis2, "ZPLUS", false) == 0)
					RotateAlign.AXIS = PCDLRN.ENUM_AXIS_TYPE.AXIS_ZPLUS;
				else
				{
					RotateAlign.AXIS = PCDLRN.ENUM_AXIS_TYPE.AXIS_ZMINUS;
				}
			}

			// The matrices are calculated only after every feature and axis is set, then the
			// application ends.
			StartAlign.CalculateMatrices();
			Cursor.Current = Cursors.Default;
			ProjectData.EndApp();
		}

		private void m_PrevBtn_Click(object eventSender, System.EventArgs eventArgs)
		{
			// The option checks run in this order: Option2D1, StandardOpt, OtherOption, then
			// Step3c as the fallback. The target step's Activated handler is called directly with
			// this click's sender and args.
			Hide();
			if (MyProject.Forms.Step1.Option2D1.Checked)
			{
				MyProject.Forms.Step42DLinePoint.Show();
				MyProject.Forms.Step42DLinePoint.Step42DLinePoint_Activated(RuntimeHelpers.GetObjectValue(eventSender), eventArgs);
			}
			else if (MyProject.Forms.Step1.StandardOpt.Checked)
			{
				MyProject.Forms.Step4.Show();
				MyProject.Forms.Step4.Step4_Activated(RuntimeHelpers.GetObjectValue(eventSender), eventArgs);
			}
			else if (MyProject.Forms.Step1.OtherOption.Checked)
			{
				MyProject.Forms.Step3b.Show();
				MyProject.Forms.Step3b.Step3b_Activated(RuntimeHelpers.GetObjectValue(eventSender), eventArgs);
			}
			else
			{
				MyProject.Forms.Step3c.Show();
				MyProject.Forms.Step3c.Step3c_Activated(RuntimeHelpers.GetObjectValue(eventSender), eventArgs);
			}
		}
	}
}
