// The Visual Basic "My" support that the converted wizard calls (My.MyProject.Forms.StepX default form instances,
// My.MyProject.Application.OpenForms / .Info), which the conversion did not carry over.
using System;
using System.Windows.Forms;
using Microsoft.VisualBasic.ApplicationServices;
using Microsoft.VisualBasic.CompilerServices;

namespace Alignment.My
{
	/// <summary>
	/// Holds one MyForms and one MyApplication for the whole process, both made by the static
	/// initializers and never replaced, so every caller of Forms or Application shares the same
	/// objects.
	/// </summary>
	[StandardModule]
	internal static class MyProject
	{
		private static readonly MyForms m_Forms = new MyForms();
		private static readonly MyApplication m_Application = new MyApplication();

		internal static MyForms Forms
		{
			get { return m_Forms; }
		}

		internal static MyApplication Application
		{
			get { return m_Application; }
		}

		internal sealed class MyApplication
		{
			private AssemblyInfo m_Info;

			public AssemblyInfo Info
			{
				// Built on the first read from the assembly that contains MyApplication, then kept
				// in m_Info for every later read.
				get { return m_Info ??= new AssemblyInfo(typeof(MyApplication).Assembly); }
			}

			public FormCollection OpenForms
			{
				// Passes straight through to the WinForms list of open forms; its string indexer
				// matches a form's Name, which is how Step3a finds itself by "Step3a".
				get { return System.Windows.Forms.Application.OpenForms; }
			}
		}

		/// <summary>
		/// One default instance per form, made on first use and made again once disposed, as Visual Basic does.
		/// </summary>
		internal sealed class MyForms
		{
			/// <summary>
			/// Returns the stored form unless it is null or disposed, in which case it builds a new
			/// one with the parameterless constructor. For example, once Step1 has been closed and
			/// disposed, the next read of Forms.Step1 returns a new form whose Load runs again.
			/// </summary>
			private static T Create__Instance__<T>(T instance) where T : Form, new()
			{
				return instance == null || instance.IsDisposed ? new T() : instance;
			}

			private Step1 m_Step1;
			private Step2 m_Step2;
			private Step3a m_Step3a;
			private Step3b m_Step3b;
			private Step3c m_Step3c;
			private Step32DLinePoint m_Step32DLinePoint;
			private Step4 m_Step4;
			private Step42DLinePoint m_Step42DLinePoint;
			private Finish m_Finish;
			private MeasurePlane m_MeasurePlane;
			private MeasureLine m_MeasureLine;
			private MeasureCircle m_MeasureCircle;
			private MeasurePoint m_MeasurePoint;
			private frmFeatureReminder m_frmFeatureReminder;

			/// <summary>
			/// Each getter writes the result of Create__Instance__ back to its field, so a rebuilt
			/// form is kept. The setter stores any value, and storing null makes the next read
			/// build a fresh instance.
			/// </summary>
			public Step1 Step1 { get { return m_Step1 = Create__Instance__(m_Step1); } set { m_Step1 = value; } }
			public Step2 Step2 { get { return m_Step2 = Create__Instance__(m_Step2); } set { m_Step2 = value; } }
			public Step3a Step3a { get { return m_Step3a = Create__Instance__(m_Step3a); } set { m_Step3a = value; } }
			public Step3b Step3b { get { return m_Step3b = Create__Instance__(m_Step3b); } set { m_Step3b = value; } }
			public Step3c Step3c { get { return m_Step3c = Create__Instance__(m_Step3c); } set { m_Step3c = value; } }
			public Step32DLinePoint Step32DLinePoint { get { return m_Step32DLinePoint = Create__Instance__(m_Step32DLinePoint); } set { m_Step32DLinePoint = value; } }
			public Step4 Step4 { get { return m_Step4 = Create__Instance__(m_Step4); } set { m_Step4 = value; } }
			public Step42DLinePoint Step42DLinePoint { get { return m_Step42DLinePoint = Create__Instance__(m_Step42DLinePoint); } set { m_Step42DLinePoint = value; } }
			public Finish Finish { get { return m_Finish = Create__Instance__(m_Finish); } set { m_Finish = value; } }
			public MeasurePlane MeasurePlane { get { return m_MeasurePlane = Create__Instance__(m_MeasurePlane); } set { m_MeasurePlane = value; } }
			public MeasureLine MeasureLine { get { return m_MeasureLine = Create__Instance__(m_MeasureLine); } set { m_MeasureLine = value; } }
			public MeasureCircle MeasureCircle { get { return m_MeasureCircle = Create__Instance__(m_MeasureCircle); } set { m_MeasureCircle = value; } }
			public MeasurePoint MeasurePoint { get { return m_MeasurePoint = Create__Instance__(m_MeasurePoint); } set { m_MeasurePoint = value; } }
			public frmFeatureReminder frmFeatureReminder { get { return m_frmFeatureReminder = Create__Instance__(m_frmFeatureReminder); } set { m_frmFeatureReminder = value; } }
		}
	}
}
