// The steps hook VisibleChanged to these handlers, which the conversion did not carry over: a step that is
// hidden (the wizard moves on or back) also hides the helper form it opened for measuring a new feature. While a
// step shows, its AppEvents_OnAddObject handles the host's OnAddObject (Step1.AppEvents), as the lost VB
// Handles clauses did, so a feature measured meanwhile reaches its list.
using System;

namespace Alignment
{
	partial class Step2
	{
		private void Step2_VisibleChanged(object eventSender, EventArgs eventArgs)
		{
			My.MyProject.Forms.Step1.AppEvents.OnAddObject -= AppEvents_OnAddObject;
			if (Visible)
				My.MyProject.Forms.Step1.AppEvents.OnAddObject += AppEvents_OnAddObject;
			if (!Visible)
			{
				My.MyProject.Forms.MeasurePlane.Hide();
				My.MyProject.Forms.frmFeatureReminder.Hide();
			}
		}
	}

	partial class Step3b
	{
		private void Step3b_VisibleChanged(object eventSender, EventArgs eventArgs)
		{
			My.MyProject.Forms.Step1.AppEvents.OnAddObject -= AppEvents_OnAddObject;
			if (Visible)
				My.MyProject.Forms.Step1.AppEvents.OnAddObject += AppEvents_OnAddObject;
			if (!Visible)
				My.MyProject.Forms.MeasureCircle.Hide();
		}
	}

	partial class Step3c
	{
		private void Step3c_VisibleChanged(object eventSender, EventArgs eventArgs)
		{
			My.MyProject.Forms.Step1.AppEvents.OnAddObject -= AppEvents_OnAddObject;
			if (Visible)
				My.MyProject.Forms.Step1.AppEvents.OnAddObject += AppEvents_OnAddObject;
			if (!Visible)
				My.MyProject.Forms.MeasurePoint.Hide();
		}
	}

	partial class Step32DLinePoint
	{
		private void Step32DLinePoint_VisibleChanged(object eventSender, EventArgs eventArgs)
		{
			My.MyProject.Forms.Step1.AppEvents.OnAddObject -= AppEvents_OnAddObject;
			if (Visible)
				My.MyProject.Forms.Step1.AppEvents.OnAddObject += AppEvents_OnAddObject;
			if (!Visible)
				My.MyProject.Forms.MeasureLine.Hide();
		}
	}

	partial class Step4
	{
		private void Step4_VisibleChanged(object eventSender, EventArgs eventArgs)
		{
			My.MyProject.Forms.Step1.AppEvents.OnAddObject -= AppEvents_OnAddObject;
			if (Visible)
				My.MyProject.Forms.Step1.AppEvents.OnAddObject += AppEvents_OnAddObject;
			if (!Visible)
				My.MyProject.Forms.MeasurePoint.Hide();
		}
	}
}
