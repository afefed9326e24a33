/*
 * Runs the second page of a step-by-step wizard, where the user picks a plane from the part
 * program's commands and an axis to go with it. Step2_Activated fills the plane list by scanning
 * the command collection held by Step1, and resets the axis choices. AppEvents_OnAddObject
 * receives new commands from the application's events and passes them through Invoke to AddObject,
 * which appends planes to the list. Selecting a list entry enables Next, which hands control to
 * Step3a, Step3b or Step3c according to the option chosen on Step1. NumPlanes is shared by these
 * paths to count the listed planes.
 */
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;
using System;
using System.ComponentModel;
using System.Diagnostics;
using System.Drawing;
using System.Runtime.CompilerServices;
using System.Windows.Forms;
using Alignment.My;
using Alignment.My.Resources;

namespace Alignment
{
	[Microsoft.VisualBasic.CompilerServices.DesignerGenerated()]
	internal partial class Step2 : System.Windows.Forms.Form
	{
		/// <summary>
		/// Number of plane entries in lstPlanes; it is reset to zero in Step2_Activated and raised
		/// by one for each plane added there or through AddPlane.
		/// </summary>
		private int NumPlanes;

		[System.Diagnostics.DebuggerNonUserCode()]
		public Step2()
		{
			// The lifecycle handlers are hooked before InitializeComponent, so they are in place
			// before any control exists.
			Load += new System.EventHandler(Step2_Load);
			FormClosing += new System.Windows.Forms.FormClosingEventHandler(Step2_FormClosing);
			VisibleChanged += new System.EventHandler(Step2_VisibleChanged);
			InitializeComponent();
		}
		
		//Form overrides dispose to clean up the component list.
		[System.Diagnostics.DebuggerNonUserCode()]
		protected override void Dispose(bool Disposing)
		{
			// Managed components are released only on an explicit dispose, not during
			// finalization.
			if (Disposing) {
				if (components != null)
					components.Dispose();
			}
			base.Dispose(Disposing);
		}

		//Required by the Windows Form Designer
		private System.ComponentModel.IContainer components;
		public System.Windows.Forms.ToolTip ToolTip1;
		private System.Windows.Forms.ComboBox _AxisCB;
		
		public virtual System.Windows.Forms.ComboBox AxisCB {
			get { return this._AxisCB; }
			[MethodImpl(MethodImplOptions.Synchronized)]
			set { this._AxisCB = value; }
		}
		private System.Windows.Forms.ListBox _lstPlanes;
		
		public virtual System.Windows.Forms.ListBox lstPlanes {
			get { return this._lstPlanes; }
			[MethodImpl(MethodImplOptions.Synchronized)]
			set {
				// Each wiring property detaches the handler from the old control before attaching
				// it to the new one, so reassigning the control never leaves two subscriptions.
				// Removal works with a fresh delegate because delegates with the same target and
				// method compare equal.
				System.EventHandler obj_lstPlanes_EventHandler = new System.EventHandler(this.lstPlanes_SelectedIndexChanged);
				if (this._lstPlanes != null) {
					this._lstPlanes.SelectedIndexChanged -= obj_lstPlanes_EventHandler;
				}
				this._lstPlanes = value;
				if (this._lstPlanes != null) {
					this._lstPlanes.SelectedIndexChanged += obj_lstPlanes_EventHandler;
				}
			}
		}
		private System.Windows.Forms.Button _NextButn;
		
		public virtual System.Windows.Forms.Button NextButn {
			get { return this._NextButn; }
			[MethodImpl(MethodImplOptions.Synchronized)]
			set {
				System.EventHandler obj_NextButn_EventHandler = new System.EventHandler(this.NextButn_Click);
				if (this._NextButn != null) {
					this._NextButn.Click -= obj_NextButn_EventHandler;
				}
				this._NextButn = value;
				if (this._NextButn != null) {
					this._NextButn.Click += obj_NextButn_EventHandler;
				}
			}
		}
		private System.Windows.Forms.Button _PrevButn;
		
		public virtual System.Windows.Forms.Button PrevButn {
			get { return this._PrevButn; }
			[MethodImpl(MethodImplOptions.Synchronized)]
			set {
				System.EventHandler obj_PrevButn_EventHandler = new System.EventHandler(this.PrevButn_Click);
				if (this._PrevButn != null) {
					this._PrevButn.Click -= obj_PrevButn_EventHandler;
				}
				this._PrevButn = value;
				if (this._PrevButn != null) {
					this._PrevButn.Click += obj_PrevButn_EventHandler;
				}
			}
		}
		private System.Windows.Forms.Button _CancelBtn;
		
		public virtual System.Windows.Forms.Button CancelBtn {
			get { return this._CancelBtn; }
			[MethodImpl(MethodImplOptions.Synchronized)]
			set {
				System.EventHandler obj_CancelBtn_EventHandler = new System.EventHandler(this.CancelBtn_Click);
				if (this._CancelBtn != null) {
					this._CancelBtn.Click -= obj_CancelBtn_EventHandler;
				}
				this._CancelBtn = value;
				if (this._CancelBtn != null) {
					this._CancelBtn.Click += obj_CancelBtn_EventHandler;
				}
			}
		}
		private System.Windows.Forms.Button _AddPlaneButn;
		
		public virtual System.Windows.Forms.Button AddPlaneButn {
			get { return this._AddPlaneButn; }
			[MethodImpl(MethodImplOptions.Synchronized)]
			set {
				System.EventHandler obj_AddPlaneButn_EventHandler = new System.EventHandler(this.AddPlaneButn_Click);
				if (this._AddPlaneButn != null) {
					this._AddPlaneButn.Click -= obj_AddPlaneButn_EventHandler;
				}
				this._AddPlaneButn = value;
				if (this._AddPlaneButn != null) {
					this._AddPlaneButn.Click += obj_AddPlaneButn_EventHandler;
				}
			}
		}
		private System.Windows.Forms.Label _Label2;
		
		public virtual System.Windows.Forms.Label Label2 {
			get { return this._Label2; }
			[MethodImpl(MethodImplOptions.Synchronized)]
			set { this._Label2 = value; }
		}
		private System.Windows.Forms.Label _Label1;
		
		public virtual System.Windows.Forms.Label Label1 {
			get { return this._Label1; }
			[MethodImpl(MethodImplOptions.Synchronized)]
			set { this._Label1 = value; }
		}
		private System.Windows.Forms.GroupBox _Frame1;
		
		public virtual System.Windows.Forms.GroupBox Frame1 {
			get { return this._Frame1; }
			[MethodImpl(MethodImplOptions.Synchronized)]
			set { this._Frame1 = value; }
		}
		private System.Windows.Forms.Label _HelpText;
		
		public virtual System.Windows.Forms.Label HelpText {
			get { return this._HelpText; }
			[MethodImpl(MethodImplOptions.Synchronized)]
			set { this._HelpText = value; }
		}
		private System.Windows.Forms.PictureBox _Image1;
		
		public virtual System.Windows.Forms.PictureBox Image1 {
			get { return this._Image1; }
			[MethodImpl(MethodImplOptions.Synchronized)]
			set { this._Image1 = value; }
		}
		
		//NOTE: The following procedure is required by the Windows Form Designer
		//It can be modified using the Windows Form Designer.
		//Do not modify it using the code editor.
		[System.Diagnostics.DebuggerStepThrough()]
		private void InitializeComponent()
		{
			this.components = new System.ComponentModel.Container();
			System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(Alignment.Step2));
			this.ToolTip1 = new System.Windows.Forms.ToolTip(this.components);
			this.AxisCB = new System.Windows.Forms.ComboBox();
			this.lstPlanes = new System.Windows.Forms.ListBox();
			this.NextButn = new System.Windows.Forms.Button();
			this.PrevButn = new System.Windows.Forms.Button();
			this.CancelBtn = new System.Windows.Forms.Button();
			this.Frame1 = new System.Windows.Forms.GroupBox();
			this.AddPlaneButn = new System.Windows.Forms.Button();
			this.Label2 = new System.Windows.Forms.Label();
			this.Label1 = new System.Windows.Forms.Label();
			this.HelpText = new System.Windows.Forms.Label();
			this.Image1 = new System.Windows.Forms.PictureBox();
			this.Frame1.SuspendLayout();
			((System.ComponentModel.ISupportInitialize)(this.Image1)).BeginInit();
			this.SuspendLayout();
			//
			//AxisCB
			//
			this.AxisCB.BackColor = System.Drawing.SystemColors.Window;
			this.AxisCB.Cursor = System.Windows.Forms.Cursors.Default;
			this.AxisCB.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
			this.AxisCB.Font = new System.Drawing.Font("Arial", 8f, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, Conversions.ToByte("0"));
			this.AxisCB.ForeColor = System.Drawing.SystemColors.WindowText;
			this.AxisCB.Location = new System.Drawing.Point(312, 168);
			this.AxisCB.Name = "AxisCB";
			this.AxisCB.RightToLeft = System.Windows.Forms.RightToLeft.No;
			this.AxisCB.Size = new System.Drawing.Size(121, 22);
			this.AxisCB.TabIndex = 5;
			//
			//lstPlanes
			//
			this.lstPlanes.BackColor = System.Drawing.SystemColors.Window;
			this.lstPlanes.Cursor = System.Windows.Forms.Cursors.Default;
			this.lstPlanes.Font = new System.Drawing.Font("Arial", 8f, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, Conversions.ToByte("0"));
			this.lstPlanes.ForeColor = System.Drawing.SystemColors.WindowText;
			this.lstPlanes.ItemHeight = 14;
			this.lstPlanes.Location = new System.Drawing.Point(184, 168);
			this.lstPlanes.Name = "lstPlanes";
			this.lstPlanes.RightToLeft = System.Windows.Forms.RightToLeft.No;
			this.lstPlanes.Size = new System.Drawing.Size(121, 116);
			this.lstPlanes.TabIndex = 3;
			//
			//NextButn
			//
			this.NextButn.AutoSize = true;
			this.NextButn.BackColor = System.Drawing.SystemColors.Control;
			this.NextButn.Cursor = System.Windows.Forms.Cursors.Default;
			this.NextButn.Font = new System.Drawing.Font("Arial", 8f, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, Conversions.ToByte("0"));
			this.NextButn.ForeColor = System.Drawing.SystemColors.ControlText;
			this.NextButn.Location = new System.Drawing.Point(288, 336);
			this.NextButn.Name = "NextButn";
			this.NextButn.RightToLeft = System.Windows.Forms.RightToLeft.No;
			this.NextButn.Size = new System.Drawing.Size(73, 25);
			this.NextButn.TabIndex = 2;
			this.NextButn.Text = "Next >>";
			this.NextButn.UseVisualStyleBackColor = false;
			//
			//PrevButn
			//
			this.PrevButn.AutoSize = true;
			this.PrevButn.BackColor = System.Drawing.SystemColors.Control;
			this.PrevButn.Cursor = System.Windows.Forms.Cursors.Default;
			this.PrevButn.Font = new System.Drawing.Font("Arial", 8f, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, Conversions.ToByte("0"));
			this.PrevButn.ForeColor = System.Drawing.SystemColors.ControlText;
			this.PrevButn.Location = new System.Drawing.Point(184, 336);
			this.PrevButn.Name = "PrevButn";
			this.PrevButn.RightToLeft = System.Windows.Forms.RightToLeft.No;
			this.PrevButn.Size = new System.Drawing.Size(89, 25);
			this.PrevButn.TabIndex = 1;
			this.PrevButn.Text = "<< Previous";
			this.PrevButn.UseVisualStyleBackColor = false;
			//
			//CancelBtn
			//
			this.CancelBtn.AutoSize = true;
			this.CancelBtn.BackColor = System.Drawing.SystemColors.Control;
			this.CancelBtn.Cursor = System.Windows.Forms.Cursors.Default;
			this.CancelBtn.Font = new System.Drawing.Font("Arial", 8f, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, Conversions.ToByte("0"));
			this.CancelBtn.ForeColor = System.Drawing.SystemColors.ControlText;
			this.CancelBtn.Location = new System.Drawing.Point(376, 336);
			this.CancelBtn.Name = "CancelBtn";
			this.CancelBtn.RightToLeft = System.Windows.Forms.RightToLeft.No;
			this.CancelBtn.Size = new System.Drawing.Size(73, 25);
			this.CancelBtn.TabIndex = 0;
			this.CancelBtn.Text = "Cancel";
			this.CancelBtn.UseVisualStyleBackColor = false;
			//
			//Frame1
			//
			this.Frame1.BackColor = System.Drawing.SystemColors.Control;
			this.Frame1.Controls.Add(this.AddPlaneButn);
			this.Frame1.Controls.Add(this.Label2);
			this.Frame1.Controls.Add(this.Label1);
			this.Frame1.Font = new System.Drawing.Font("Arial", 8f, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, Conversions.ToByte("0"));
			this.Frame1.ForeColor = System.Drawing.SystemColors.ControlText;
			this.Frame1.Location = new System.Drawing.Point(168, 128);
			this.Frame1.Name = "Frame1";
			this.Frame1.Padding = new System.Windows.Forms.Padding(0);
			this.Frame1.RightToLeft = System.Windows.Forms.RightToLeft.No;
			this.Frame1.Size = new System.Drawing.Size(281, 193);
			this.Frame1.TabIndex = 6;
			this.Frame1.TabStop = false;
			this.Frame1.Text = "Input Data";
			//
			//AddPlaneButn
			//
			this.AddPlaneButn.AutoSize = true;
			this.AddPlaneButn.BackColor = System.Drawing.SystemColors.Control;
			this.AddPlaneButn.Cursor = System.Windows.Forms.Cursors.Default;
			this.AddPlaneButn.Font = new System.Drawing.Font("Arial", 8f, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, Conversions.ToByte("0"));
			this.AddPlaneButn.ForeColor = System.Drawing.SystemColors.ControlText;
			this.AddPlaneButn.Location = new System.Drawing.Point(160, 104);
			this.AddPlaneButn.Name = "AddPlaneButn";
			this.AddPlaneButn.RightToLeft = System.Windows.Forms.RightToLeft.No;
			this.AddPlaneButn.Size = new System.Drawing.Size(97, 25);
			this.AddPlaneButn.TabIndex = 9;
			this.AddPlaneButn.Text = "AddPlane";
			this.AddPlaneButn.UseVisualStyleBackColor = false;
			//
			//Label2
			//
			this.Label2.AutoSize = true;
			this.Label2.BackColor = System.Drawing.SystemColors.Control;
			this.Label2.Cursor = System.Windows.Forms.Cursors.Default;
			this.Label2.Font = new System.Drawing.Font("Arial", 8f, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, Conversions.ToByte("0"));
			this.Label2.ForeColor = System.Drawing.SystemColors.ControlText;
			this.Label2.Location = new System.Drawing.Point(144, 24);
			this.Label2.Name = "Label2";
			this.Label2.RightToLeft = System.Windows.Forms.RightToLeft.No;
			this.Label2.Size = new System.Drawing.Size(106, 14);
			this.Label2.TabIndex = 8;
			this.Label2.Text = "Associate with axis:";
			//
			//Label1
			//
			this.Label1.AutoSize = true;
			this.Label1.BackColor = System.Drawing.SystemColors.Control;
			this.Label1.Cursor = System.Windows.Forms.Cursors.Default;
			this.Label1.Font = new System.Drawing.Font("Arial", 8f, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, Conversions.ToByte("0"));
			this.Label1.ForeColor = System.Drawing.SystemColors.ControlText;
			this.Label1.Location = new System.Drawing.Point(16, 24);
			this.Label1.Name = "Label1";
			this.Label1.RightToLeft = System.Windows.Forms.RightToLeft.No;
			this.Label1.Size = new System.Drawing.Size(89, 14);
			this.Label1.TabIndex = 7;
			this.Label1.Text = "Available Planes:";
			//
			//HelpText
			//
			this.HelpText.BackColor = System.Drawing.SystemColors.Control;
			this.HelpText.Cursor = System.Windows.Forms.Cursors.Default;
			this.HelpText.Font = new System.Drawing.Font("Arial", 8.25f, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, Conversions.ToByte("0"));
			this.HelpText.ForeColor = System.Drawing.SystemColors.ControlText;
			this.HelpText.Location = new System.Drawing.Point(16, 16);
			this.HelpText.Name = "HelpText";
			this.HelpText.RightToLeft = System.Windows.Forms.RightToLeft.No;
			this.HelpText.Size = new System.Drawing.Size(433, 105);
			this.HelpText.TabIndex = 4;
			//
			//Image1
			//
			this.Image1.Cursor = System.Windows.Forms.Cursors.Default;
			this.Image1.Location = new System.Drawing.Point(8, 136);
			this.Image1.Name = "Image1";
			this.Image1.Size = new System.Drawing.Size(153, 177);
			this.Image1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage;
			this.Image1.TabIndex = 7;
			this.Image1.TabStop = false;
			//
			//Step2
			//
			this.AutoScaleDimensions = new System.Drawing.SizeF(96f, 96f);
			this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi;
			this.AutoSize = true;
			this.BackColor = System.Drawing.SystemColors.Control;
			this.ClientSize = new System.Drawing.Size(463, 366);
			this.Controls.Add(this.AxisCB);
			this.Controls.Add(this.lstPlanes);
			this.Controls.Add(this.NextButn);
			this.Controls.Add(this.PrevButn);
			this.Controls.Add(this.CancelBtn);
			this.Controls.Add(this.Frame1);
			this.Controls.Add(this.HelpText);
			this.Controls.Add(this.Image1);
			this.Cursor = System.Windows.Forms.Cursors.Default;
			this.Font = new System.Drawing.Font("Arial", 8f, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, Conversions.ToByte("0"));
			this.Icon = (System.Drawing.Icon)resources.GetObject("$this.Icon");
			this.Location = new System.Drawing.Point(4, 23);
			this.Name = "Step2";
			this.RightToLeft = System.Windows.Forms.RightToLeft.No;
			this.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen;
			this.Text = "Step 2 - Leveling";
			this.Frame1.ResumeLayout(false);
			this.Frame1.PerformLayout();
			((System.ComponentModel.ISupportInitialize)(this.Image1)).EndInit();
			this.ResumeLayout(false);
			this.PerformLayout();
		}
		
		/// <summary>
		/// Opens the MeasurePlane form so a new plane can be measured; a plane measured there
		/// reaches this list through AppEvents_OnAddObject.
		/// </summary>
		private void AddPlaneButn_Click(object eventSender, System.EventArgs eventArgs)
		{
			My.MyProject.Forms.MeasurePlane.Show();
		}
		
		private void CancelBtn_Click(object eventSender, System.EventArgs eventArgs)
		{
			// Ends the whole application at once rather than just closing this page.
			ProjectData.EndApp();
		}

		/// <summary>
		/// Public so other pages can call it directly, as NextButn_Click does for the Step3 pages.
		/// </summary>
		public void Step2_Activated(object eventSender, EventArgs eventArgs)
		{
			if (My.MyProject.Forms.Step1.Visible)
				My.MyProject.Forms.Step1.Hide();

			int cnt = My.MyProject.Forms.Step1.m_cmds.Count;
			NumPlanes = 0;
			// The list and counter are rebuilt from scratch each time, so repeated activation does
			// not duplicate entries.
			lstPlanes.Items.Clear();
			Cursor.Current = Cursors.WaitCursor;
			// Lets the wait cursor show before the scan, which may be long.
			System.Windows.Forms.Application.DoEvents();
			PCDLRN.Command c;
			PCDLRN.Command cmd_PrevCommand;
			int PrevCmdMajor = 0;
			int PrevCmdMinor = 0;
			int CurCmdMajor = 0;
			int CurCmdMinor = 0;

			cmd_PrevCommand = My.MyProject.Forms.Step1.m_cmds.CurrentCommand;
			// The scan starts at index 1 and stops at the first command whose unique ID matches
			// Step1's current command, so only earlier commands are offered. The last command is
			// still checked even if it is the current one. Example: with five commands and the
			// current one at index 3, items 1 and 2 are checked and the loop breaks at 3. If the
			// current one is item 5, items 1 to 5 are all checked.
			for (int i = 1, loopTo = cnt; i <= loopTo; i++)
			{
				// cmd_PrevCommand never changes inside the loop, so this reads the same ID pair on
				// every pass.
				cmd_PrevCommand.GetUniqueID(ref PrevCmdMajor, ref PrevCmdMinor);
				c = My.MyProject.Forms.Step1.m_cmds.Item(i);
				c.GetUniqueID(ref CurCmdMajor, ref CurCmdMinor);
				if (PrevCmdMajor != CurCmdMajor | PrevCmdMinor != CurCmdMinor | i == cnt)
				{
					if (Module2.IsPlane(c))
					{
						// Inserting at NumPlanes appends, because the list was cleared and
						// NumPlanes equals its count.
						lstPlanes.Items.Insert(NumPlanes, c.ID);
						// checked makes an overflow throw instead of wrapping.
						NumPlanes = checked(NumPlanes + 1);
					}
				}
				else
					break;
			}
			Cursor.Current = Cursors.Default;
			System.Windows.Forms.Application.DoEvents();
			// The message is shown when no earlier plane was found, but the page still opens so
			// one can be added with AddPlaneButn.
			if (NumPlanes < 1)
				Interaction.MsgBox(Alignment.My.Resources.Resources.str130, MsgBoxStyle.OkOnly, Alignment.My.Resources.Resources.str102);
			AxisCB.Items.Clear();
			AxisCB.Items.Add("XPLUS");
			AxisCB.Items.Add("XMINUS");
			AxisCB.Items.Add("YPLUS");
			AxisCB.Items.Add("YMINUS");
			AxisCB.Items.Add("ZPLUS");
			AxisCB.Items.Add("ZMINUS");
			// On a DropDownList combo, setting Text selects the matching item, so ZPLUS is the
			// default axis.
			AxisCB.Text = "ZPLUS";
			// Next stays disabled until a plane is selected in lstPlanes.
			NextButn.Enabled = false;
		}
		
		/// <summary>
		/// Sets the page's icon, captions, help text and picture from the project resources.
		/// </summary>
		private void Step2_Load(object eventSender, System.EventArgs eventArgs)
		{
			Icon = Alignment.My.Resources.Resources.ico101;
			NextButn.Enabled = false;
			this.Text = Alignment.My.Resources.Resources.str125;
			HelpText.Text = Alignment.My.Resources.Resources.str131;
			Frame1.Text = Alignment.My.Resources.Resources.str126;
			Label1.Text = Alignment.My.Resources.Resources.str127;
			Label2.Text = Alignment.My.Resources.Resources.str128;
			AddPlaneButn.Text = Alignment.My.Resources.Resources.str129;

			PrevButn.Text = Alignment.My.Resources.Resources.str116;
			NextButn.Text = Alignment.My.Resources.Resources.str115;
			CancelBtn.Text = Alignment.My.Resources.Resources.str117;
			Image1.Image = Alignment.My.Resources.Resources.bmp102;
		}
		
		private void Step2_FormClosing(object eventSender, System.Windows.Forms.FormClosingEventArgs eventArgs)
		{
			// Any close reason ends the application, and Cancel is written back with the value it
			// was read with.
			bool Cancel = eventArgs.Cancel;
			System.Windows.Forms.CloseReason UnloadMode = eventArgs.CloseReason;
				ProjectData.EndApp();
			eventArgs.Cancel = Cancel;
		}
		
		private void lstPlanes_SelectedIndexChanged(object eventSender, System.EventArgs eventArgs)
		{
			// Only a real selection enables Next; clearing the selection leaves Next as it was.
			// The helper forms are hidden once a plane is chosen.
			if (lstPlanes.SelectedItems.Count > 0)
			{
				NextButn.Enabled = true;
				My.MyProject.Forms.MeasurePlane.Hide();
				My.MyProject.Forms.frmFeatureReminder.Hide();
			}
		}

		private void NextButn_Click(object eventSender, System.EventArgs eventArgs)
		{
			System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor;
			System.Windows.Forms.Application.DoEvents();

			// The page is hidden before the next step is shown, so only one wizard page is
			// visible.
			this.Hide();

			// StandardOpt takes precedence over OtherOption, and Step3c is the fallback when
			// neither is checked.
			if (My.MyProject.Forms.Step1.StandardOpt.Checked)
			{
				My.MyProject.Forms.Step3a.Show();
				// The next page's activation routine is called directly with this click's sender
				// and args, so it fills its data as soon as it is shown.
				My.MyProject.Forms.Step3a.Step3a_Activated(RuntimeHelpers.GetObjectValue(eventSender), eventArgs);
			}
			else if (My.MyProject.Forms.Step1.OtherOption.Checked)
			{
				My.MyProject.Forms.Step3b.Show();
				My.MyProject.Forms.Step3b.Step3b_Activated(RuntimeHelpers.GetObjectValue(eventSender), eventArgs);
			}
			else
			{
				My.MyProject.Forms.Step3c.Show();
				My.MyProject.Forms.Step3c.Step3c_Activated(RuntimeHelpers.GetObjectValue(eventSender), eventArgs);
			}
		}

		private void PrevButn_Click(object eventSender, System.EventArgs eventArgs)
		{
			this.Hide();
			My.MyProject.Forms.Step1.Show();
		}

		private void AddPlane(string ID)
		{
			// when measuring a plane we know it is always a plane
			lstPlanes.Items.Add(ID);
			// Count is boxed into an object, so the last index, Count minus 1, is computed with
			// late-bound subtraction and converted back to int. Selecting that entry raises
			// SelectedIndexChanged, which enables Next and hides the helper forms.
			object i = lstPlanes.Items.Count;
			lstPlanes.SetSelected(Conversions.ToInteger(Operators.SubtractObject(i, 1)), true);
			NumPlanes = checked(NumPlanes + 1);
		}

        /// <summary>
        /// Delegate type used to marshal AddObject through Control.Invoke.
        /// </summary>
        public delegate void AddObjectHandlerType(PCDLRN.Command NewCmd);
		public void AddObject(PCDLRN.Command NewCmd)
		{
			// Only plane features are listed; any other feature brings up the str130 message
			// instead.
			if (NewCmd.Feature == PCDLRN.ENUM_FEATURE_TYPES.F_PLANE)
				AddPlane(NewCmd.ID);
			else
				Interaction.MsgBox(Alignment.My.Resources.Resources.str130, MsgBoxStyle.OkOnly, Alignment.My.Resources.Resources.str102);
		}

        public void AppEvents_OnAddObject(PCDLRN.IPartProgram PartProg, PCDLRN.ICommand NewCommand)
		{
            object cmd = NewCommand;
            // Feature is read by late binding and turned into a bool, so any nonzero feature value
            // passes and a zero value is ignored here.
            if (Conversions.ToBoolean(RuntimeHelpers.GetObjectValue(NewLateBinding.LateGet(cmd, null, "Feature", new object[0], null, null, null))))
            {
                // The open instance is looked up by name, so nothing happens if Step2 is closed or
                // disabled.
                if (My.MyProject.Application.OpenForms["Step2"] != null)
                {
                    if (My.MyProject.Application.OpenForms["Step2"].Enabled)
                    {
                        Step2.AddObjectHandlerType d;
                        Step2 F = (Step2)My.MyProject.Application.OpenForms["Step2"];
                        d = F.AddObject;
                        // Invoke runs AddObject on the thread that owns the form's controls and
                        // waits for it to finish.
                        F.Invoke(d, new object[] { cmd });
                    }
                }
            }
        }
	}
}
