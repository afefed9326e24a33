namespace CytaVik.CustomCommands
{
    partial class MoveFeatureCommandDialog
    {
        /// <summary> 
        /// Required designer variable.
        /// </summary>
        private System.ComponentModel.IContainer components = null;
        private System.Windows.Forms.Button buttonCreate;
        private System.Windows.Forms.RadioButton radioButtonMinMax;
        private System.Windows.Forms.RadioButton radioButtonOutOfTolerance;
        private System.Windows.Forms.RadioButton radioButtonNWorst;
        private System.Windows.Forms.TextBox textBoxNWorst;
        private System.Windows.Forms.GroupBox groupBoxFilter;
        private System.Windows.Forms.Button buttonClose;
        private System.Windows.Forms.RadioButton radioButtonDelay;
        private System.Windows.Forms.RadioButton radioButtonNextMove;
        private System.Windows.Forms.TextBox textBoxDelay;
        private System.Windows.Forms.GroupBox groupBoxPointToMethod;
        private System.Windows.Forms.TreeView treeViewInputCommands;
        private System.Windows.Forms.RadioButton radioButtonFilterAll;
        private System.Windows.Forms.Label labelY;
        private System.Windows.Forms.Label labelZ;
        private System.Windows.Forms.Label labelX;
        private System.Windows.Forms.TextBox textBoxZ;
        private System.Windows.Forms.TextBox textBoxY;
        private System.Windows.Forms.TextBox textBoxX;
        private System.Windows.Forms.GroupBox groupBox1;
        private System.Windows.Forms.RadioButton radioButtonPointTo;
        private System.Windows.Forms.RadioButton radioButtonMoveTo;
        private System.Windows.Forms.GroupBox groupBox2;
        private System.Windows.Forms.RadioButton radioButtonNone;
        private System.Windows.Forms.RadioButton radioButtonPolar;
        private System.Windows.Forms.RadioButton radioButtonCartesian;
        private System.Windows.Forms.GroupBox groupBox3;
        private System.Windows.Forms.GroupBox groupBox4;
        private System.Windows.Forms.RadioButton radioButtonMeas;
        private System.Windows.Forms.RadioButton radioButtonTheo;
        private System.Windows.Forms.Button buttonTest;

        /// <summary> 
        /// Clean up any resources being used.
        /// </summary>
        /// <param name="disposing">true if managed resources should be disposed; otherwise, false.</param>
        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        #region Windows Form Designer generated code

        /// <summary>
        /// Required method for Designer support - do not modify
        /// the contents of this method with the code editor.
        /// </summary>
        private void InitializeComponent()
        {
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(MoveFeatureCommandDialog));
            this.buttonCreate = new System.Windows.Forms.Button();
            this.radioButtonMinMax = new System.Windows.Forms.RadioButton();
            this.radioButtonOutOfTolerance = new System.Windows.Forms.RadioButton();
            this.radioButtonNWorst = new System.Windows.Forms.RadioButton();
            this.textBoxNWorst = new System.Windows.Forms.TextBox();
            this.groupBoxFilter = new System.Windows.Forms.GroupBox();
            this.radioButtonFilterAll = new System.Windows.Forms.RadioButton();
            this.buttonClose = new System.Windows.Forms.Button();
            this.radioButtonDelay = new System.Windows.Forms.RadioButton();
            this.radioButtonNextMove = new System.Windows.Forms.RadioButton();
            this.textBoxDelay = new System.Windows.Forms.TextBox();
            this.groupBoxPointToMethod = new System.Windows.Forms.GroupBox();
            this.radioButtonNone = new System.Windows.Forms.RadioButton();
            this.treeViewInputCommands = new System.Windows.Forms.TreeView();
            this.labelY = new System.Windows.Forms.Label();
            this.labelZ = new System.Windows.Forms.Label();
            this.labelX = new System.Windows.Forms.Label();
            this.textBoxZ = new System.Windows.Forms.TextBox();
            this.textBoxY = new System.Windows.Forms.TextBox();
            this.textBoxX = new System.Windows.Forms.TextBox();
            this.groupBox1 = new System.Windows.Forms.GroupBox();
            this.groupBox4 = new System.Windows.Forms.GroupBox();
            this.radioButtonMeas = new System.Windows.Forms.RadioButton();
            this.radioButtonTheo = new System.Windows.Forms.RadioButton();
            this.groupBox3 = new System.Windows.Forms.GroupBox();
            this.radioButtonPolar = new System.Windows.Forms.RadioButton();
            this.radioButtonCartesian = new System.Windows.Forms.RadioButton();
            this.radioButtonPointTo = new System.Windows.Forms.RadioButton();
            this.radioButtonMoveTo = new System.Windows.Forms.RadioButton();
            this.groupBox2 = new System.Windows.Forms.GroupBox();
            this.buttonTest = new System.Windows.Forms.Button();
            this.groupBoxFilter.SuspendLayout();
            this.groupBoxPointToMethod.SuspendLayout();
            this.groupBox1.SuspendLayout();
            this.groupBox4.SuspendLayout();
            this.groupBox3.SuspendLayout();
            this.groupBox2.SuspendLayout();
            this.SuspendLayout();
            // 
            // buttonCreate
            // 
            resources.ApplyResources(this.buttonCreate, "buttonCreate");
            this.buttonCreate.Name = "buttonCreate";
            this.buttonCreate.UseVisualStyleBackColor = true;
            this.buttonCreate.Click += new System.EventHandler(this.buttonCreate_Click);
            // 
            // radioButtonMinMax
            // 
            resources.ApplyResources(this.radioButtonMinMax, "radioButtonMinMax");
            this.radioButtonMinMax.Name = "radioButtonMinMax";
            this.radioButtonMinMax.TabStop = true;
            this.radioButtonMinMax.UseVisualStyleBackColor = true;
            this.radioButtonMinMax.CheckedChanged += new System.EventHandler(this.radioButtonMinMax_CheckedChanged);
            // 
            // radioButtonOutOfTolerance
            // 
            resources.ApplyResources(this.radioButtonOutOfTolerance, "radioButtonOutOfTolerance");
            this.radioButtonOutOfTolerance.Name = "radioButtonOutOfTolerance";
            this.radioButtonOutOfTolerance.TabStop = true;
            this.radioButtonOutOfTolerance.UseVisualStyleBackColor = true;
            this.radioButtonOutOfTolerance.CheckedChanged += new System.EventHandler(this.radioButtonOutOfTolerance_CheckedChanged);
            // 
            // radioButtonNWorst
            // 
            resources.ApplyResources(this.radioButtonNWorst, "radioButtonNWorst");
            this.radioButtonNWorst.Name = "radioButtonNWorst";
            this.radioButtonNWorst.TabStop = true;
            this.radioButtonNWorst.UseVisualStyleBackColor = true;
            this.radioButtonNWorst.CheckedChanged += new System.EventHandler(this.radioButtonNWorst_CheckedChanged);
            // 
            // textBoxNWorst
            // 
            resources.ApplyResources(this.textBoxNWorst, "textBoxNWorst");
            this.textBoxNWorst.Name = "textBoxNWorst";
            this.textBoxNWorst.TextChanged += new System.EventHandler(this.textBoxNWorst_TextChanged);
            // 
            // groupBoxFilter
            // 
            resources.ApplyResources(this.groupBoxFilter, "groupBoxFilter");
            this.groupBoxFilter.Controls.Add(this.radioButtonFilterAll);
            this.groupBoxFilter.Controls.Add(this.textBoxNWorst);
            this.groupBoxFilter.Controls.Add(this.radioButtonNWorst);
            this.groupBoxFilter.Controls.Add(this.radioButtonOutOfTolerance);
            this.groupBoxFilter.Controls.Add(this.radioButtonMinMax);
            this.groupBoxFilter.Name = "groupBoxFilter";
            this.groupBoxFilter.TabStop = false;
            // 
            // radioButtonFilterAll
            // 
            resources.ApplyResources(this.radioButtonFilterAll, "radioButtonFilterAll");
            this.radioButtonFilterAll.Name = "radioButtonFilterAll";
            this.radioButtonFilterAll.TabStop = true;
            this.radioButtonFilterAll.UseVisualStyleBackColor = true;
            this.radioButtonFilterAll.CheckedChanged += new System.EventHandler(this.radioButtonFilterAll_CheckedChanged);
            // 
            // buttonClose
            // 
            resources.ApplyResources(this.buttonClose, "buttonClose");
            this.buttonClose.DialogResult = System.Windows.Forms.DialogResult.Cancel;
            this.buttonClose.Name = "buttonClose";
            this.buttonClose.UseVisualStyleBackColor = true;
            this.buttonClose.Click += new System.EventHandler(this.buttonClose_Click);
            // 
            // radioButtonDelay
            // 
            resources.ApplyResources(this.radioButtonDelay, "radioButtonDelay");
            this.radioButtonDelay.Name = "radioButtonDelay";
            this.radioButtonDelay.TabStop = true;
            this.radioButtonDelay.UseVisualStyleBackColor = true;
            this.radioButtonDelay.CheckedChanged += new System.EventHandler(this.radioButtonDelay_CheckedChanged);
            // 
            // radioButtonNextMove
            // 
            resources.ApplyResources(this.radioButtonNextMove, "radioButtonNextMove");
            this.radioButtonNextMove.Name = "radioButtonNextMove";
            this.radioButtonNextMove.TabStop = true;
            this.radioButtonNextMove.UseVisualStyleBackColor = true;
            this.radioButtonNextMove.CheckedChanged += new System.EventHandler(this.radioButtonNextMove_CheckedChanged);
            // 
            // textBoxDelay
            // 
            resources.ApplyResources(this.textBoxDelay, "textBoxDelay");
            this.textBoxDelay.Name = "textBoxDelay";
            // 
            // groupBoxPointToMethod
            // 
            resources.ApplyResources(this.groupBoxPointToMethod, "groupBoxPointToMethod");
            this.groupBoxPointToMethod.Controls.Add(this.radioButtonNone);
            this.groupBoxPointToMethod.Controls.Add(this.textBoxDelay);
            this.groupBoxPointToMethod.Controls.Add(this.radioButtonNextMove);
            this.groupBoxPointToMethod.Controls.Add(this.radioButtonDelay);
            this.groupBoxPointToMethod.Name = "groupBoxPointToMethod";
            this.groupBoxPointToMethod.TabStop = false;
            // 
            // radioButtonNone
            // 
            resources.ApplyResources(this.radioButtonNone, "radioButtonNone");
            this.radioButtonNone.Name = "radioButtonNone";
            this.radioButtonNone.TabStop = true;
            this.radioButtonNone.UseVisualStyleBackColor = true;
            this.radioButtonNone.CheckedChanged += new System.EventHandler(this.radioButtonNone_CheckedChanged);
            // 
            // treeViewInputCommands
            // 
            resources.ApplyResources(this.treeViewInputCommands, "treeViewInputCommands");
            this.treeViewInputCommands.Name = "treeViewInputCommands";
            this.treeViewInputCommands.AfterSelect += new System.Windows.Forms.TreeViewEventHandler(this.treeViewInputCommands_AfterSelect);
            // 
            // labelY
            // 
            resources.ApplyResources(this.labelY, "labelY");
            this.labelY.Name = "labelY";
            // 
            // labelZ
            // 
            resources.ApplyResources(this.labelZ, "labelZ");
            this.labelZ.Name = "labelZ";
            // 
            // labelX
            // 
            resources.ApplyResources(this.labelX, "labelX");
            this.labelX.Name = "labelX";
            // 
            // textBoxZ
            // 
            resources.ApplyResources(this.textBoxZ, "textBoxZ");
            this.textBoxZ.Name = "textBoxZ";
            // 
            // textBoxY
            // 
            resources.ApplyResources(this.textBoxY, "textBoxY");
            this.textBoxY.Name = "textBoxY";
            // 
            // textBoxX
            // 
            resources.ApplyResources(this.textBoxX, "textBoxX");
            this.textBoxX.Name = "textBoxX";
            this.textBoxX.Tag = "";
            // 
            // groupBox1
            // 
            resources.ApplyResources(this.groupBox1, "groupBox1");
            this.groupBox1.Controls.Add(this.groupBox4);
            this.groupBox1.Controls.Add(this.groupBox3);
            this.groupBox1.Controls.Add(this.labelY);
            this.groupBox1.Controls.Add(this.labelZ);
            this.groupBox1.Controls.Add(this.labelX);
            this.groupBox1.Controls.Add(this.textBoxZ);
            this.groupBox1.Controls.Add(this.textBoxY);
            this.groupBox1.Controls.Add(this.textBoxX);
            this.groupBox1.Name = "groupBox1";
            this.groupBox1.TabStop = false;
            // 
            // groupBox4
            // 
            resources.ApplyResources(this.groupBox4, "groupBox4");
            this.groupBox4.Controls.Add(this.radioButtonMeas);
            this.groupBox4.Controls.Add(this.radioButtonTheo);
            this.groupBox4.Name = "groupBox4";
            this.groupBox4.TabStop = false;
            // 
            // radioButtonMeas
            // 
            resources.ApplyResources(this.radioButtonMeas, "radioButtonMeas");
            this.radioButtonMeas.Name = "radioButtonMeas";
            this.radioButtonMeas.TabStop = true;
            this.radioButtonMeas.UseVisualStyleBackColor = true;
            // 
            // radioButtonTheo
            // 
            resources.ApplyResources(this.radioButtonTheo, "radioButtonTheo");
            this.radioButtonTheo.Name = "radioButtonTheo";
            this.radioButtonTheo.TabStop = true;
            this.radioButtonTheo.UseVisualStyleBackColor = true;
            this.radioButtonTheo.CheckedChanged += new System.EventHandler(this.radioButtonTheo_CheckedChanged);
            // 
            // groupBox3
            // 
            resources.ApplyResources(this.groupBox3, "groupBox3");
            this.groupBox3.Controls.Add(this.radioButtonPolar);
            this.groupBox3.Controls.Add(this.radioButtonCartesian);
            this.groupBox3.Name = "groupBox3";
            this.groupBox3.TabStop = false;
            // 
            // radioButtonPolar
            // 
            resources.ApplyResources(this.radioButtonPolar, "radioButtonPolar");
            this.radioButtonPolar.Name = "radioButtonPolar";
            this.radioButtonPolar.TabStop = true;
            this.radioButtonPolar.UseVisualStyleBackColor = true;
            // 
            // radioButtonCartesian
            // 
            resources.ApplyResources(this.radioButtonCartesian, "radioButtonCartesian");
            this.radioButtonCartesian.Name = "radioButtonCartesian";
            this.radioButtonCartesian.TabStop = true;
            this.radioButtonCartesian.UseVisualStyleBackColor = true;
            this.radioButtonCartesian.CheckedChanged += new System.EventHandler(this.radioButtonCartesian_CheckedChanged);
            // 
            // radioButtonPointTo
            // 
            resources.ApplyResources(this.radioButtonPointTo, "radioButtonPointTo");
            this.radioButtonPointTo.Name = "radioButtonPointTo";
            this.radioButtonPointTo.TabStop = true;
            this.radioButtonPointTo.UseVisualStyleBackColor = true;
            // 
            // radioButtonMoveTo
            // 
            resources.ApplyResources(this.radioButtonMoveTo, "radioButtonMoveTo");
            this.radioButtonMoveTo.Name = "radioButtonMoveTo";
            this.radioButtonMoveTo.TabStop = true;
            this.radioButtonMoveTo.UseVisualStyleBackColor = true;
            this.radioButtonMoveTo.CheckedChanged += new System.EventHandler(this.radioButtonMoveTo_CheckedChanged);
            // 
            // groupBox2
            // 
            resources.ApplyResources(this.groupBox2, "groupBox2");
            this.groupBox2.Controls.Add(this.radioButtonPointTo);
            this.groupBox2.Controls.Add(this.radioButtonMoveTo);
            this.groupBox2.Name = "groupBox2";
            this.groupBox2.TabStop = false;
            // 
            // buttonTest
            // 
            resources.ApplyResources(this.buttonTest, "buttonTest");
            this.buttonTest.Name = "buttonTest";
            this.buttonTest.UseVisualStyleBackColor = true;
            this.buttonTest.Click += new System.EventHandler(this.buttonTest_Click);
            // 
            // MoveFeatureCommandDialog
            // 
            resources.ApplyResources(this, "$this");
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.CancelButton = this.buttonClose;
            this.ControlBox = false;
            this.Controls.Add(this.groupBox2);
            this.Controls.Add(this.groupBox1);
            this.Controls.Add(this.treeViewInputCommands);
            this.Controls.Add(this.groupBoxPointToMethod);
            this.Controls.Add(this.buttonTest);
            this.Controls.Add(this.buttonClose);
            this.Controls.Add(this.groupBoxFilter);
            this.Controls.Add(this.buttonCreate);
            this.MaximizeBox = false;
            this.MinimizeBox = false;
            this.Name = "MoveFeatureCommandDialog";
            this.ShowIcon = false;
            this.ShowInTaskbar = false;
            this.TopMost = true;
            this.Load += new System.EventHandler(this.MoveFeatureCommandDialog_Load);
            this.VisibleChanged += new System.EventHandler(this.MoveFeatureCommandDialog_VisibleChanged);
            this.HelpRequested += new System.Windows.Forms.HelpEventHandler(this.MoveFeatureCommandDialog_HelpRequested);
            this.groupBoxFilter.ResumeLayout(false);
            this.groupBoxFilter.PerformLayout();
            this.groupBoxPointToMethod.ResumeLayout(false);
            this.groupBoxPointToMethod.PerformLayout();
            this.groupBox1.ResumeLayout(false);
            this.groupBox1.PerformLayout();
            this.groupBox4.ResumeLayout(false);
            this.groupBox4.PerformLayout();
            this.groupBox3.ResumeLayout(false);
            this.groupBox3.PerformLayout();
            this.groupBox2.ResumeLayout(false);
            this.groupBox2.PerformLayout();
            this.ResumeLayout(false);

        }

        #endregion

        void textBoxCoordinate_ModifiedChanged(object sender, System.EventArgs e)
        {
            treeViewInputCommands.SelectedNode = null;
            treeViewInputCommands.Update();

            System.Windows.Forms.TreeNode treeNode = GetNode(m_CurrentReferenceCommandId);
            if (treeNode != null)
            {
                HighlightTreeNode(treeNode, false);
            }

            ((System.Windows.Forms.TextBoxBase)sender).Modified = false;
            m_CurrentReferenceCommandId = string.Empty;
            m_CurrentReferenceCommandGuid = System.Guid.Empty;
            m_CurrentReferenceCommand = null;
        }
    }
}
