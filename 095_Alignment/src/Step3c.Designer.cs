namespace Alignment;
using System;
using System.Diagnostics;
using System.Windows.Forms;
using System.Drawing;
using System.ComponentModel;
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;
using System.Runtime.CompilerServices;

 
[Microsoft.VisualBasic.CompilerServices.DesignerGenerated()]
partial class Step3c : System.Windows.Forms.Form
{
    private System.ComponentModel.IContainer components;
    public System.Windows.Forms.ToolTip ToolTip1;
    private ComboBox _cmb1stAxis;
    private Button _m_AddPntsBtn;
    private Button _btnPrev;
    private Button _btnNext;
    private Button _m_CancelBtn;
    private ComboBox _m_AxisCB;
    private ListBox _lstPoints;
    private Label _Label1;
    private Label _Label2;
    private GroupBox _Frame1;
    private Label _lbl1stAxis;
    private PictureBox _Image1;
    private Label _m_HelpMsg;

    [DebuggerNonUserCode()]
    public Step3c()
    {
        Load += Step3c_Load;
        FormClosing += Step3c_FormClosing;
        this.VisibleChanged += Step3c_VisibleChanged;
        SettingPoints = false;
        InitializeComponent();
    }

    [DebuggerNonUserCode()]
    protected override void Dispose(bool Disposing)
    {
        if (Disposing)
        {
            if (components != null)
            {
                components.Dispose();
            }
        }
        base.Dispose(Disposing);
    }

    [DebuggerStepThrough()]
    private void InitializeComponent()
    {
        System.ComponentModel.ComponentResourceManager resources = new(typeof(Step3c));
        this.components = new System.ComponentModel.Container();
        this.ToolTip1 = new System.Windows.Forms.ToolTip(this.components);
        cmb1stAxis = new System.Windows.Forms.ComboBox();
        m_AddPntsBtn = new System.Windows.Forms.Button();
        btnPrev = new System.Windows.Forms.Button();
        btnNext = new System.Windows.Forms.Button();
        m_CancelBtn = new System.Windows.Forms.Button();
        Frame1 = new System.Windows.Forms.GroupBox();
        m_AxisCB = new System.Windows.Forms.ComboBox();
        lstPoints = new System.Windows.Forms.ListBox();
        Label1 = new System.Windows.Forms.Label();
        Label2 = new System.Windows.Forms.Label();
        lbl1stAxis = new System.Windows.Forms.Label();
        Image1 = new System.Windows.Forms.PictureBox();
        m_HelpMsg = new System.Windows.Forms.Label();
        Frame1.SuspendLayout();
        ((System.ComponentModel.ISupportInitialize)Image1).BeginInit();
        this.SuspendLayout();
        //
        //cmb1stAxis
        //
        cmb1stAxis.BackColor = System.Drawing.SystemColors.Window;
        cmb1stAxis.Cursor = System.Windows.Forms.Cursors.Default;
        cmb1stAxis.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
        cmb1stAxis.Font = new System.Drawing.Font("Arial", 8.0f, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, 0);
        cmb1stAxis.ForeColor = System.Drawing.SystemColors.WindowText;
        cmb1stAxis.Location = new System.Drawing.Point(16, 328);
        cmb1stAxis.Name = "cmb1stAxis";
        cmb1stAxis.RightToLeft = System.Windows.Forms.RightToLeft.No;
        cmb1stAxis.Size = new System.Drawing.Size(121, 22);
        cmb1stAxis.TabIndex = 9;
        //
        //m_AddPntsBtn
        //
        m_AddPntsBtn.AutoSize = true;
        m_AddPntsBtn.BackColor = System.Drawing.SystemColors.Control;
        m_AddPntsBtn.Cursor = System.Windows.Forms.Cursors.Default;
        m_AddPntsBtn.Enabled = false;
        m_AddPntsBtn.Font = new System.Drawing.Font("Arial", 8.0f, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, 0);
        m_AddPntsBtn.ForeColor = System.Drawing.SystemColors.ControlText;
        m_AddPntsBtn.Location = new System.Drawing.Point(368, 272);
        m_AddPntsBtn.Name = "m_AddPntsBtn";
        m_AddPntsBtn.RightToLeft = System.Windows.Forms.RightToLeft.No;
        m_AddPntsBtn.Size = new System.Drawing.Size(105, 25);
        m_AddPntsBtn.TabIndex = 7;
        m_AddPntsBtn.Text = "Add Point";
        m_AddPntsBtn.UseVisualStyleBackColor = false;
        //
        //btnPrev
        //
        btnPrev.AutoSize = true;
        btnPrev.BackColor = System.Drawing.SystemColors.Control;
        btnPrev.Cursor = System.Windows.Forms.Cursors.Default;
        btnPrev.Font = new System.Drawing.Font("Arial", 8.0f, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, 0);
        btnPrev.ForeColor = System.Drawing.SystemColors.ControlText;
        btnPrev.Location = new System.Drawing.Point(232, 328);
        btnPrev.Name = "btnPrev";
        btnPrev.RightToLeft = System.Windows.Forms.RightToLeft.No;
        btnPrev.Size = new System.Drawing.Size(74, 25);
        btnPrev.TabIndex = 6;
        btnPrev.Text = "<< Previous";
        btnPrev.UseVisualStyleBackColor = false;
        //
        //btnNext
        //
        btnNext.AutoSize = true;
        btnNext.BackColor = System.Drawing.SystemColors.Control;
        btnNext.Cursor = System.Windows.Forms.Cursors.Default;
        btnNext.Font = new System.Drawing.Font("Arial", 8.0f, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, 0);
        btnNext.ForeColor = System.Drawing.SystemColors.ControlText;
        btnNext.Location = new System.Drawing.Point(320, 328);
        btnNext.Name = "btnNext";
        btnNext.RightToLeft = System.Windows.Forms.RightToLeft.No;
        btnNext.Size = new System.Drawing.Size(73, 25);
        btnNext.TabIndex = 5;
        btnNext.Text = "Next >>";
        btnNext.UseVisualStyleBackColor = false;
        //
        //m_CancelBtn
        //
        m_CancelBtn.AutoSize = true;
        m_CancelBtn.BackColor = System.Drawing.SystemColors.Control;
        m_CancelBtn.Cursor = System.Windows.Forms.Cursors.Default;
        m_CancelBtn.Font = new System.Drawing.Font("Arial", 8.0f, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, 0);
        m_CancelBtn.ForeColor = System.Drawing.SystemColors.ControlText;
        m_CancelBtn.Location = new System.Drawing.Point(408, 328);
        m_CancelBtn.Name = "m_CancelBtn";
        m_CancelBtn.RightToLeft = System.Windows.Forms.RightToLeft.No;
        m_CancelBtn.Size = new System.Drawing.Size(73, 25);
        m_CancelBtn.TabIndex = 4;
        m_CancelBtn.Text = "Cancel";
        m_CancelBtn.UseVisualStyleBackColor = false;
        //
        //Frame1
        //
        Frame1.BackColor = System.Drawing.SystemColors.Control;
        Frame1.Controls.Add(m_AxisCB);
        Frame1.Controls.Add(lstPoints);
        Frame1.Controls.Add(Label1);
        Frame1.Controls.Add(Label2);
        Frame1.Font = new System.Drawing.Font("Arial", 8.0f, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, 0);
        Frame1.ForeColor = System.Drawing.SystemColors.ControlText;
        Frame1.Location = new System.Drawing.Point(216, 128);
        Frame1.Name = "Frame1";
        Frame1.Padding = new System.Windows.Forms.Padding(0);
        Frame1.RightToLeft = System.Windows.Forms.RightToLeft.No;
        Frame1.Size = new System.Drawing.Size(281, 193);
        Frame1.TabIndex = 1;
        Frame1.TabStop = false;
        Frame1.Text = "Iterative alignment inputs";
        //
        //m_AxisCB
        //
        m_AxisCB.BackColor = System.Drawing.SystemColors.Window;
        m_AxisCB.Cursor = System.Windows.Forms.Cursors.Default;
        m_AxisCB.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
        m_AxisCB.Enabled = false;
        m_AxisCB.Font = new System.Drawing.Font("Arial", 8.0f, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, 0);
        m_AxisCB.ForeColor = System.Drawing.SystemColors.WindowText;
        m_AxisCB.Location = new System.Drawing.Point(152, 40);
        m_AxisCB.Name = "m_AxisCB";
        m_AxisCB.RightToLeft = System.Windows.Forms.RightToLeft.No;
        m_AxisCB.Size = new System.Drawing.Size(121, 22);
        m_AxisCB.TabIndex = 8;
        //
        //lstPoints
        //
        lstPoints.BackColor = System.Drawing.SystemColors.Window;
        lstPoints.Cursor = System.Windows.Forms.Cursors.Default;
        lstPoints.Enabled = false;
        lstPoints.Font = new System.Drawing.Font("Arial", 8.0f, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, 0);
        lstPoints.ForeColor = System.Drawing.SystemColors.WindowText;
        lstPoints.ItemHeight = 14;
        lstPoints.Location = new System.Drawing.Point(16, 40);
        lstPoints.Name = "lstPoints";
        lstPoints.RightToLeft = System.Windows.Forms.RightToLeft.No;
        lstPoints.SelectionMode = System.Windows.Forms.SelectionMode.MultiSimple;
        lstPoints.Size = new System.Drawing.Size(121, 102);
        lstPoints.TabIndex = 2;
        //
        //Label1
        //
        Label1.AutoSize = true;
        Label1.BackColor = System.Drawing.SystemColors.Control;
        Label1.Cursor = System.Windows.Forms.Cursors.Default;
        Label1.Font = new System.Drawing.Font("Arial", 8.0f, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, 0);
        Label1.ForeColor = System.Drawing.SystemColors.ControlText;
        Label1.Location = new System.Drawing.Point(152, 24);
        Label1.Name = "Label1";
        Label1.RightToLeft = System.Windows.Forms.RightToLeft.No;
        Label1.Size = new System.Drawing.Size(103, 14);
        Label1.TabIndex = 11;
        Label1.Text = "Associate with axis";
        //
        //Label2
        //
        Label2.AutoSize = true;
        Label2.BackColor = System.Drawing.SystemColors.Control;
        Label2.Cursor = System.Windows.Forms.Cursors.Default;
        Label2.Font = new System.Drawing.Font("Arial", 8.0f, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, 0);
        Label2.ForeColor = System.Drawing.SystemColors.ControlText;
        Label2.Location = new System.Drawing.Point(16, 24);
        Label2.Name = "Label2";
        Label2.RightToLeft = System.Windows.Forms.RightToLeft.No;
        Label2.Size = new System.Drawing.Size(114, 14);
        Label2.TabIndex = 3;
        Label2.Text = "List of available points";
        //
        //lbl1stAxis
        //
        lbl1stAxis.AutoSize = true;
        lbl1stAxis.BackColor = System.Drawing.SystemColors.Control;
        lbl1stAxis.Cursor = System.Windows.Forms.Cursors.Default;
        lbl1stAxis.Font = new System.Drawing.Font("Arial", 8.0f, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, 0);
        lbl1stAxis.ForeColor = System.Drawing.SystemColors.ControlText;
        lbl1stAxis.Location = new System.Drawing.Point(16, 312);
        lbl1stAxis.Name = "lbl1stAxis";
        lbl1stAxis.RightToLeft = System.Windows.Forms.RightToLeft.No;
        lbl1stAxis.Size = new System.Drawing.Size(83, 14);
        lbl1stAxis.TabIndex = 10;
        lbl1stAxis.Text = "1st Axis (Level)";
        //
        //Image1
        //
        Image1.Cursor = System.Windows.Forms.Cursors.Default;
        Image1.Location = new System.Drawing.Point(16, 136);
        Image1.Name = "Image1";
        Image1.Size = new System.Drawing.Size(158, 154);
        Image1.TabIndex = 11;
        Image1.TabStop = false;
        //
        //m_HelpMsg
        //
        m_HelpMsg.BackColor = System.Drawing.SystemColors.Control;
        m_HelpMsg.Cursor = System.Windows.Forms.Cursors.Default;
        m_HelpMsg.Font = new System.Drawing.Font("Arial", 8.25f, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, 0);
        m_HelpMsg.ForeColor = System.Drawing.SystemColors.ControlText;
        m_HelpMsg.Location = new System.Drawing.Point(16, 16);
        m_HelpMsg.Name = "m_HelpMsg";
        m_HelpMsg.RightToLeft = System.Windows.Forms.RightToLeft.No;
        m_HelpMsg.Size = new System.Drawing.Size(473, 97);
        m_HelpMsg.TabIndex = 0;
        //
        //Step3c
        //
        this.AutoScaleDimensions = new System.Drawing.SizeF(96.0f, 96.0f);
        this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi;
        this.AutoSize = true;
        this.BackColor = System.Drawing.SystemColors.Control;
        this.ClientSize = new System.Drawing.Size(507, 363);
        this.Controls.Add(cmb1stAxis);
        this.Controls.Add(m_AddPntsBtn);
        this.Controls.Add(btnPrev);
        this.Controls.Add(btnNext);
        this.Controls.Add(m_CancelBtn);
        this.Controls.Add(Frame1);
        this.Controls.Add(lbl1stAxis);
        this.Controls.Add(Image1);
        this.Controls.Add(m_HelpMsg);
        this.Cursor = System.Windows.Forms.Cursors.Default;
        this.Font = new System.Drawing.Font("Arial", 8.0f, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, 0);
        this.Icon = ((System.Drawing.Icon)(resources.GetObject("$this.Icon")));
        this.KeyPreview = true;
        this.Location = new System.Drawing.Point(4, 23);
        this.Name = "Step3c";
        this.RightToLeft = System.Windows.Forms.RightToLeft.No;
        this.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen;
        this.Text = "Step 2 - 2D Alignment through 2 points";
        Frame1.ResumeLayout(false);
        Frame1.PerformLayout();
        ((System.ComponentModel.ISupportInitialize)Image1).EndInit();
        this.ResumeLayout(false);
        this.PerformLayout();

    }
    public virtual ComboBox cmb1stAxis
    {
        get
        {
            return _cmb1stAxis;
        }

        [MethodImpl(MethodImplOptions.Synchronized)]
        set
        {
            System.EventHandler handler = cmb1stAxis_SelectedIndexChanged;
            ComboBox temp = _cmb1stAxis;
            if (temp != null)
            {
                temp.SelectedIndexChanged -= handler;
            }
            _cmb1stAxis = value;
            temp = _cmb1stAxis;
            if (temp != null)
            {
                temp.SelectedIndexChanged += handler;
            }
        }
    }

    public virtual Button m_AddPntsBtn
    {
        get
        {
            return _m_AddPntsBtn;
        }

        [MethodImpl(MethodImplOptions.Synchronized)]
        set
        {
            System.EventHandler handler = m_AddPntsBtn_Click;
            Button temp = _m_AddPntsBtn;
            if (temp != null)
            {
                temp.Click -= handler;
            }
            _m_AddPntsBtn = value;
            temp = _m_AddPntsBtn;
            if (temp != null)
            {
                temp.Click += handler;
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
            System.EventHandler handler = btnPrev_Click;
            Button temp = _btnPrev;
            if (temp != null)
            {
                temp.Click -= handler;
            }
            _btnPrev = value;
            temp = _btnPrev;
            if (temp != null)
            {
                temp.Click += handler;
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
            System.EventHandler handler = btnNext_Click;
            Button temp = _btnNext;
            if (temp != null)
            {
                temp.Click -= handler;
            }
            _btnNext = value;
            temp = _btnNext;
            if (temp != null)
            {
                temp.Click += handler;
            }
        }
    }

    public virtual Button m_CancelBtn
    {
        get
        {
            return _m_CancelBtn;
        }

        [MethodImpl(MethodImplOptions.Synchronized)]
        set
        {
            System.EventHandler handler = m_CancelBtn_Click;
            Button temp = _m_CancelBtn;
            if (temp != null)
            {
                temp.Click -= handler;
            }
            _m_CancelBtn = value;
            temp = _m_CancelBtn;
            if (temp != null)
            {
                temp.Click += handler;
            }
        }
    }

    public virtual ComboBox m_AxisCB
    {
        get
        {
            return _m_AxisCB;
        }

        [MethodImpl(MethodImplOptions.Synchronized)]
        set
        {
            _m_AxisCB = value;
        }
    }

    public virtual ListBox lstPoints
    {
        get
        {
            return _lstPoints;
        }

        [MethodImpl(MethodImplOptions.Synchronized)]
        set
        {
            System.EventHandler handler = lstPoints_SelectedIndexChanged;
            ListBox temp = _lstPoints;
            if (temp != null)
            {
                temp.SelectedIndexChanged -= handler;
            }
            _lstPoints = value;
            temp = _lstPoints;
            if (temp != null)
            {
                temp.SelectedIndexChanged += handler;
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

    public virtual Label lbl1stAxis
    {
        get
        {
            return _lbl1stAxis;
        }

        [MethodImpl(MethodImplOptions.Synchronized)]
        set
        {
            _lbl1stAxis = value;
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
}
