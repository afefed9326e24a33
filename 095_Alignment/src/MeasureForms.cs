// The helper windows that the steps' "Add ..." buttons show (and hide once a feature is picked). The converted wizard
// calls them but does not hold them; like its twin's reminder forms (033_IterativeAlignment PointReminder) each is a
// small window telling the user to measure the feature in the host, which reports it back through OnAddObject.
using System;
using System.Drawing;
using System.Windows.Forms;

namespace Alignment
{
	internal class MeasureReminder : Form
	{
		public Label m_HelpMsg;

		public MeasureReminder(string Caption, string Message)
		{
			m_HelpMsg = new Label();
			SuspendLayout();
			m_HelpMsg.Font = new Font("Arial", 9.75f, FontStyle.Regular, GraphicsUnit.Point, 0);
			m_HelpMsg.Location = new Point(8, 8);
			m_HelpMsg.Name = "m_HelpMsg";
			m_HelpMsg.Size = new Size(329, 161);
			m_HelpMsg.Text = Message;
			AutoScaleDimensions = new SizeF(96f, 96f);
			AutoScaleMode = AutoScaleMode.Dpi;
			ClientSize = new Size(349, 182);
			Controls.Add(m_HelpMsg);
			Font = new Font("Arial", 8f, FontStyle.Regular, GraphicsUnit.Point, 0);
			ShowInTaskbar = false;
			StartPosition = FormStartPosition.CenterScreen;
			Text = Caption;
			Name = GetType().Name;
			ResumeLayout(false);
			Load += MeasureReminder_Load;
		}

		private void MeasureReminder_Load(object eventSender, EventArgs eventArgs)
		{
			Icon = My.Resources.Resources.ico101;
		}
	}

	internal class MeasurePlane : MeasureReminder
	{
		public MeasurePlane() : base("Plane Inputs", "Measure the plane in the part program now. When it is added, it is listed and selected here.") { }
	}

	internal class MeasureLine : MeasureReminder
	{
		public MeasureLine() : base("Line Inputs", "Measure the line in the part program now. When it is added, it is listed and selected here.") { }
	}

	internal class MeasureCircle : MeasureReminder
	{
		public MeasureCircle() : base("Circle Inputs", "Measure the circle in the part program now. When it is added, it is listed and selected here.") { }
	}

	internal class MeasurePoint : MeasureReminder
	{
		public MeasurePoint() : base("Point Inputs", "Measure the point in the part program now. When it is added, it is listed and selected here.") { }
	}

	internal class frmFeatureReminder : MeasureReminder
	{
		public frmFeatureReminder() : base("Feature Inputs", "Measure the features the alignment needs in the part program, then pick them in the wizard.") { }
	}
}
