/*
 * Small topmost window that reports progress while a move-feature command works through its hits
 * and collects the user's choice. It is constructed with the owning command and the total hit
 * count. UpdateExecutionMessage writes the current hit's index, the total, the X, Y and Z position
 * and the deviation into a read-only text box. Each button hides the window and sets one flag. The
 * caller reads the flags through ExecuteNextPoint and ExecuteCancel.
 */
using System;
using System.Windows.Forms;

namespace CytaVik.CustomCommands
{
    public class PointToExecutionDialog : Form
    {
        // Data Members ...
        // ---------------

        #region Data Members

        private MoveFeatureCommand m_Owner;
        /// <summary>
        /// Total number of hits, fixed at construction and shown as the total in every message.
        /// </summary>
        private int                m_HitCount;
        private bool               m_ExecuteNextPoint;
        private bool               m_ExecuteCancel;

        #endregion


        // Component Designer Stuff ...
        // ----------------------------

        #region Component Designer Stuff

        private System.ComponentModel.IContainer components;
        private System.Windows.Forms.Button buttonNextMoveTo;
        private System.Windows.Forms.Button buttonPointToCancel;
        private System.Windows.Forms.TextBox textBoxExecutionMessage;

        #endregion  // Component Designer Stuff


        #region Constructors

        // Constructor(s) ...
        // ------------------

        public PointToExecutionDialog(MoveFeatureCommand i_Owner, int i_NumHits)
        {
            InitializeComponent();
            m_Owner = i_Owner;
            m_HitCount = i_NumHits;
            m_ExecuteNextPoint = false;
            m_ExecuteCancel = false;
        }

        #endregion


        #region Properties
        // Properties ...
        // --------------

        public bool ExecuteNextPoint
        {
            // The setter lets the caller clear the flag, since the Next button only ever sets it
            // to true.
            get { return m_ExecuteNextPoint; }
            set { m_ExecuteNextPoint=value; }
        }

        /// <summary>
        /// There is no setter, so once Cancel is pressed this stays true for the life of the
        /// dialog.
        /// </summary>
        public bool ExecuteCancel
        {
            get { return m_ExecuteCancel; }
        }

        #endregion  // Properties


        #region Other Methods

        // Other Methods ...
        // -----------------

        public void UpdateExecutionMessage(
            int                                    i_hitIndex,
            MoveFeatureCommand.DimensionPointDeviation i_hit)
        {
            // Format arguments in order: hit index, total hits, X, Y, Z, deviation. For example,
            // index 2 of 5 fills the first two placeholders with 2 and 5.
            string msg = String.Format(
                StringsTable.PointToExecutionMessage,
                i_hitIndex,
                m_HitCount,
                i_hit.Position.X,
                i_hit.Position.Y,
                i_hit.Position.Z,
                i_hit.Deviation);
            textBoxExecutionMessage.Text = msg;
        }

        #endregion

        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        /// <summary>
        /// With the control box, minimise and maximise removed, the two buttons are the only way to
        /// dismiss the window.
        /// </summary>
        private void InitializeComponent()
        {
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(PointToExecutionDialog));
            this.buttonNextMoveTo = new System.Windows.Forms.Button();
            this.buttonPointToCancel = new System.Windows.Forms.Button();
            this.textBoxExecutionMessage = new System.Windows.Forms.TextBox();
            this.SuspendLayout();
            // 
            // buttonNextMoveTo
            // 
            resources.ApplyResources(this.buttonNextMoveTo, "buttonNextMoveTo");
            this.buttonNextMoveTo.Name = "buttonNextMoveTo";
            this.buttonNextMoveTo.UseVisualStyleBackColor = true;
            this.buttonNextMoveTo.Click += new System.EventHandler(this.buttonNextMoveTo_Click);
            // 
            // buttonPointToCancel
            // 
            resources.ApplyResources(this.buttonPointToCancel, "buttonPointToCancel");
            this.buttonPointToCancel.Name = "buttonPointToCancel";
            this.buttonPointToCancel.UseVisualStyleBackColor = true;
            this.buttonPointToCancel.Click += new System.EventHandler(this.buttonPointToCancel_Click);
            // 
            // textBoxExecutionMessage
            // 
            resources.ApplyResources(this.textBoxExecutionMessage, "textBoxExecutionMessage");
            this.textBoxExecutionMessage.AllowDrop = true;
            this.textBoxExecutionMessage.BackColor = System.Drawing.SystemColors.ControlLightLight;
            this.textBoxExecutionMessage.Name = "textBoxExecutionMessage";
            this.textBoxExecutionMessage.ReadOnly = true;
            // 
            // PointToExecutionDialog
            // 
            resources.ApplyResources(this, "$this");
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.ControlBox = false;
            this.Controls.Add(this.textBoxExecutionMessage);
            this.Controls.Add(this.buttonPointToCancel);
            this.Controls.Add(this.buttonNextMoveTo);
            this.MaximizeBox = false;
            this.MinimizeBox = false;
            this.Name = "PointToExecutionDialog";
            this.ShowIcon = false;
            this.ShowInTaskbar = false;
            this.TopMost = true;
            this.ResumeLayout(false);
            this.PerformLayout();
        }

        private void buttonNextMoveTo_Click(object sender, EventArgs e)
        {
            // Hide rather than Close keeps the form and its flags in place so they can still be
            // read and the window shown again.
            Hide();
            m_ExecuteNextPoint = true;
        }

        private void buttonPointToCancel_Click(object sender, EventArgs e)
        {
            Hide();
            m_ExecuteCancel = true;
        }


    }
}
