namespace BladeScanRT.Controls.BladeNominalsSectionViewCtrl {
    partial class SectionViewWinFormCtrl {
        /// <summary> 
        /// Required designer variable.
        /// </summary>

        private System.ComponentModel.IContainer components = null;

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

        #region Component Designer generated code

        /// <summary> 
        /// Required method for Designer support - do not modify 
        /// the contents of this method with the code editor.
        /// </summary>
        private void InitializeComponent() {
            this.components = new System.ComponentModel.Container();
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(SectionViewWinFormCtrl));
            this.contextMenuStrip = new System.Windows.Forms.ContextMenuStrip(this.components);
            this.showVectorToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.showPathlineToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.toolStripMenuItem1 = new System.Windows.Forms.ToolStripSeparator();
            this.flipAllVectorsToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.flipVectorsToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.toolStripMenuItem2 = new System.Windows.Forms.ToolStripSeparator();
            this.setStartPointToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.reverseDirectionToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.resequencePointsToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.toolStripMenuItem3 = new System.Windows.Forms.ToolStripSeparator();
            this.removePointsToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.btnOperationClose = new System.Windows.Forms.Button();
            this.btnOperationOK = new System.Windows.Forms.Button();
            this.MySectionViewBox = new SectionViewBox();
            this.contextMenuStrip.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.MySectionViewBox)).BeginInit();
            this.SuspendLayout();
            // 
            // contextMenuStrip
            // 
            this.contextMenuStrip.Items.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.showVectorToolStripMenuItem,
            this.showPathlineToolStripMenuItem,
            this.toolStripMenuItem1,
            this.flipAllVectorsToolStripMenuItem,
            this.flipVectorsToolStripMenuItem,
            this.toolStripMenuItem2,
            this.setStartPointToolStripMenuItem,
            this.reverseDirectionToolStripMenuItem,
            this.resequencePointsToolStripMenuItem,
            this.toolStripMenuItem3,
            this.removePointsToolStripMenuItem});
            this.contextMenuStrip.Name = "contextMenuStrip";
            this.contextMenuStrip.Size = new System.Drawing.Size(195, 198);
            this.contextMenuStrip.Opening += new System.ComponentModel.CancelEventHandler(this.contextMenuStrip_Opening);
            // 
            // showVectorToolStripMenuItem
            // 
            this.showVectorToolStripMenuItem.Name = "showVectorToolStripMenuItem";
            this.showVectorToolStripMenuItem.Size = new System.Drawing.Size(194, 22);
            this.showVectorToolStripMenuItem.Text = "Show Vector";
            this.showVectorToolStripMenuItem.Click += new System.EventHandler(this.showVectorToolStripMenuItem_Click);
            // 
            // showPathlineToolStripMenuItem
            // 
            this.showPathlineToolStripMenuItem.Name = "showPathlineToolStripMenuItem";
            this.showPathlineToolStripMenuItem.Size = new System.Drawing.Size(194, 22);
            this.showPathlineToolStripMenuItem.Text = "Show Pathline";
            this.showPathlineToolStripMenuItem.Click += new System.EventHandler(this.showPathlineToolStripMenuItem_Click);
            // 
            // toolStripMenuItem1
            // 
            this.toolStripMenuItem1.Name = "toolStripMenuItem1";
            this.toolStripMenuItem1.Size = new System.Drawing.Size(191, 6);
            // 
            // flipAllVectorsToolStripMenuItem
            // 
            this.flipAllVectorsToolStripMenuItem.Name = "flipAllVectorsToolStripMenuItem";
            this.flipAllVectorsToolStripMenuItem.Size = new System.Drawing.Size(194, 22);
            this.flipAllVectorsToolStripMenuItem.Text = "Flip All Vectors";
            this.flipAllVectorsToolStripMenuItem.Click += new System.EventHandler(this.flipAllVectorsToolStripMenuItem_Click);
            // 
            // flipVectorsToolStripMenuItem
            // 
            this.flipVectorsToolStripMenuItem.Name = "flipVectorsToolStripMenuItem";
            this.flipVectorsToolStripMenuItem.Size = new System.Drawing.Size(194, 22);
            this.flipVectorsToolStripMenuItem.Text = "Flip Vector(s)";
            this.flipVectorsToolStripMenuItem.Click += new System.EventHandler(this.flipVectorsToolStripMenuItem_Click);
            // 
            // toolStripMenuItem2
            // 
            this.toolStripMenuItem2.Name = "toolStripMenuItem2";
            this.toolStripMenuItem2.Size = new System.Drawing.Size(191, 6);
            // 
            // setStartPointToolStripMenuItem
            // 
            this.setStartPointToolStripMenuItem.Name = "setStartPointToolStripMenuItem";
            this.setStartPointToolStripMenuItem.Size = new System.Drawing.Size(194, 22);
            this.setStartPointToolStripMenuItem.Text = "Set Start Point...";
            this.setStartPointToolStripMenuItem.Visible = false;
            this.setStartPointToolStripMenuItem.Click += new System.EventHandler(this.setStartPointToolStripMenuItem_Click);
            // 
            // reverseDirectionToolStripMenuItem
            // 
            this.reverseDirectionToolStripMenuItem.Name = "reverseDirectionToolStripMenuItem";
            this.reverseDirectionToolStripMenuItem.Size = new System.Drawing.Size(194, 22);
            this.reverseDirectionToolStripMenuItem.Text = "Reverse Direction";
            this.reverseDirectionToolStripMenuItem.Click += new System.EventHandler(this.reverseDirectionToolStripMenuItem_Click);
            // 
            // resequencePointsToolStripMenuItem
            // 
            this.resequencePointsToolStripMenuItem.Name = "resequencePointsToolStripMenuItem";
            this.resequencePointsToolStripMenuItem.Size = new System.Drawing.Size(194, 22);
            this.resequencePointsToolStripMenuItem.Text = "Resequence Points...";
            this.resequencePointsToolStripMenuItem.Visible = false;
            this.resequencePointsToolStripMenuItem.Click += new System.EventHandler(this.resequencePointsToolStripMenuItem_Click);
            // 
            // toolStripMenuItem3
            // 
            this.toolStripMenuItem3.Name = "toolStripMenuItem3";
            this.toolStripMenuItem3.Size = new System.Drawing.Size(191, 6);
            this.toolStripMenuItem3.Visible = false;
            // 
            // removePointsToolStripMenuItem
            // 
            this.removePointsToolStripMenuItem.Name = "removePointsToolStripMenuItem";
            this.removePointsToolStripMenuItem.Size = new System.Drawing.Size(194, 22);
            this.removePointsToolStripMenuItem.Text = "Remove Points";
            this.removePointsToolStripMenuItem.Visible = false;
            this.removePointsToolStripMenuItem.Click += new System.EventHandler(this.removePointsToolStripMenuItem_Click);
            // 
            // btnOperationClose
            // 
            this.btnOperationClose.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Right)));
            this.btnOperationClose.BackColor = System.Drawing.Color.Gray;
            this.btnOperationClose.FlatStyle = System.Windows.Forms.FlatStyle.Flat;
            this.btnOperationClose.ForeColor = System.Drawing.Color.LightGray;
            this.btnOperationClose.Image = ((System.Drawing.Image)(resources.GetObject("btnOperationClose.Image")));
            this.btnOperationClose.ImeMode = System.Windows.Forms.ImeMode.NoControl;
            this.btnOperationClose.Location = new System.Drawing.Point(358, 261);
            this.btnOperationClose.Name = "btnOperationClose";
            this.btnOperationClose.Size = new System.Drawing.Size(19, 18);
            this.btnOperationClose.TabIndex = 13;
            this.btnOperationClose.TabStop = false;
            this.btnOperationClose.UseVisualStyleBackColor = true;
            this.btnOperationClose.Visible = false;
            this.btnOperationClose.Click += new System.EventHandler(this.btnOperationClose_Click);
            // 
            // btnOperationOK
            // 
            this.btnOperationOK.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Right)));
            this.btnOperationOK.BackColor = System.Drawing.Color.Gray;
            this.btnOperationOK.Enabled = false;
            this.btnOperationOK.FlatStyle = System.Windows.Forms.FlatStyle.Flat;
            this.btnOperationOK.ForeColor = System.Drawing.Color.LightGray;
            this.btnOperationOK.Image = ((System.Drawing.Image)(resources.GetObject("btnOperationOK.Image")));
            this.btnOperationOK.ImeMode = System.Windows.Forms.ImeMode.NoControl;
            this.btnOperationOK.Location = new System.Drawing.Point(337, 261);
            this.btnOperationOK.Name = "btnOperationOK";
            this.btnOperationOK.Size = new System.Drawing.Size(19, 18);
            this.btnOperationOK.TabIndex = 12;
            this.btnOperationOK.TabStop = false;
            this.btnOperationOK.UseVisualStyleBackColor = true;
            this.btnOperationOK.Visible = false;
            this.btnOperationOK.Click += new System.EventHandler(this.btnOperationOK_Click);
            // 
            // MySectionViewBox
            // 
            this.MySectionViewBox.ActiveCircle = null;
            this.MySectionViewBox.ActiveLine = null;
            this.MySectionViewBox.ActivePoint = null;
            this.MySectionViewBox.ActivePointIndex = 0;
            this.MySectionViewBox.BackColor = System.Drawing.Color.Gray;
            this.MySectionViewBox.CircleLineWidth = 0.75D;
            this.MySectionViewBox.ColorActiveCurve = System.Drawing.Color.Red;
            this.MySectionViewBox.ColorActiveVector = System.Drawing.Color.Blue;
            this.MySectionViewBox.ColorCoordinatesAxis = System.Drawing.Color.DarkSlateBlue;
            this.MySectionViewBox.ColorInactiveCurve = System.Drawing.Color.DarkSlateGray;
            this.MySectionViewBox.ColorOfNosePoint = System.Drawing.Color.Blue;
            this.MySectionViewBox.ColorOfTailPoint = System.Drawing.Color.Green;
            this.MySectionViewBox.ColorPathLine = System.Drawing.Color.Gray;
            this.MySectionViewBox.ColorPointCoordinateString = System.Drawing.Color.DarkSlateBlue;
            this.MySectionViewBox.ColorResequencePoints = System.Drawing.Color.DarkSlateBlue;
            this.MySectionViewBox.ColorSelectedObject = System.Drawing.Color.Blue;
            this.MySectionViewBox.ColorSelectPointsRectangle = System.Drawing.Color.Gray;
            this.MySectionViewBox.ColorTopic = System.Drawing.Color.Black;
            this.MySectionViewBox.ColorUnselectedObject = System.Drawing.Color.Gray;
            this.MySectionViewBox.ColorVector = System.Drawing.Color.DarkGray;
            this.MySectionViewBox.ColorZoomWindowRectangle = System.Drawing.Color.Gray;
            this.MySectionViewBox.CurveLineWidth = 1.5D;
            this.MySectionViewBox.DisplayFactor = 1D;
            this.MySectionViewBox.DisplayPrecision = 3;
            this.MySectionViewBox.Dock = System.Windows.Forms.DockStyle.Fill;
            this.MySectionViewBox.EnableAutomatedEffect = false;
            this.MySectionViewBox.EnabledPanMove = false;
            this.MySectionViewBox.EnabledPickupCircle = true;
            this.MySectionViewBox.EnabledPickupCurve = true;
            this.MySectionViewBox.EnabledPickupLine = true;
            this.MySectionViewBox.EnabledPickupPoint = true;
            this.MySectionViewBox.EnabledPickupPointInCurve = true;
            this.MySectionViewBox.EnabledSelectPointsByWindow = true;
            this.MySectionViewBox.EnabledShowCoordinateAxis = false;
            this.MySectionViewBox.EnabledShowPointCoordinates = false;
            this.MySectionViewBox.EnabledSmartFind = false;
            this.MySectionViewBox.EnabledZoomWindow = false;
            this.MySectionViewBox.EnableShowNomCurve = true;
            this.MySectionViewBox.HoldingObject = false;
            this.MySectionViewBox.Location = new System.Drawing.Point(0, 0);
            this.MySectionViewBox.MyOffsetX = 0D;
            this.MySectionViewBox.MyOffsetY = 0D;
            this.MySectionViewBox.MyScalePercentage = 0.9D;
            this.MySectionViewBox.Name = "MySectionViewBox";
            this.MySectionViewBox.NewStartPointIndex = 0;
            this.MySectionViewBox.NoseEndType = 0;
            this.MySectionViewBox.NosePointIndex1 = 1;
            this.MySectionViewBox.NosePointIndex2 = 1;
            this.MySectionViewBox.OperationMode = OperationModeEnum.Normal;
            this.MySectionViewBox.PointRadius = 0.5D;
            this.MySectionViewBox.PointSizeRadius = 1D;
            this.MySectionViewBox.ResequencePointIndecies = ((System.Collections.Generic.List<int>)(resources.GetObject("MySectionViewBox.ResequencePointIndecies")));
            this.MySectionViewBox.SelectedIndices = null;
            this.MySectionViewBox.SelectedPointRadius = 3D;
            this.MySectionViewBox.ShowPathLine = false;
            this.MySectionViewBox.ShowPathLineArrowDistance = 14D;
            this.MySectionViewBox.ShowVector = false;
            this.MySectionViewBox.Size = new System.Drawing.Size(391, 294);
            this.MySectionViewBox.SlowSpeedZonePercentage = 50;
            this.MySectionViewBox.StraightLineWidth = 0.75D;
            this.MySectionViewBox.SurfaceVec = null;
            this.MySectionViewBox.TabIndex = 0;
            this.MySectionViewBox.TabStop = false;
            this.MySectionViewBox.TailEndType = 0;
            this.MySectionViewBox.TailPointIndex1 = 1;
            this.MySectionViewBox.TailPointIndex2 = 1;
            this.MySectionViewBox.VectorLengthInPixel = 12;
            this.MySectionViewBox.ZoomWindowLineWidth = 0.75D;
            this.MySectionViewBox.StartPointSelectionChanged += new SectionViewBox.StartPointSelectionChangedEventHandler(this.MySectionViewBox_StartPointSelectionChanged);
            this.MySectionViewBox.ResequenceControlPointsSelectionChanged += new SectionViewBox.ResequenceControlPointsSelectionChangedEventHandler(this.MySectionViewBox_ResequenceControlPointsSelectionChanged);
            // 
            // SectionViewWinFormCtrl
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.Controls.Add(this.btnOperationClose);
            this.Controls.Add(this.btnOperationOK);
            this.Controls.Add(this.MySectionViewBox);
            this.Name = "SectionViewWinFormCtrl";
            this.Size = new System.Drawing.Size(391, 294);
            this.contextMenuStrip.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)(this.MySectionViewBox)).EndInit();
            this.ResumeLayout(false);

        }

        #endregion

        private System.Windows.Forms.ContextMenuStrip contextMenuStrip;
        private System.Windows.Forms.ToolStripMenuItem showVectorToolStripMenuItem;
        private System.Windows.Forms.ToolStripMenuItem showPathlineToolStripMenuItem;
        public SectionViewBox MySectionViewBox;
        private System.Windows.Forms.ToolStripSeparator toolStripMenuItem1;
        private System.Windows.Forms.ToolStripMenuItem flipAllVectorsToolStripMenuItem;
        private System.Windows.Forms.ToolStripMenuItem flipVectorsToolStripMenuItem;
        private System.Windows.Forms.ToolStripSeparator toolStripMenuItem2;
        private System.Windows.Forms.ToolStripMenuItem setStartPointToolStripMenuItem;
        private System.Windows.Forms.ToolStripMenuItem reverseDirectionToolStripMenuItem;
        private System.Windows.Forms.ToolStripMenuItem resequencePointsToolStripMenuItem;
        private System.Windows.Forms.ToolStripSeparator toolStripMenuItem3;
        private System.Windows.Forms.ToolStripMenuItem removePointsToolStripMenuItem;
        private System.Windows.Forms.Button btnOperationClose;
        private System.Windows.Forms.Button btnOperationOK;
    }
}
