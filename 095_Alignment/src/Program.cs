// The converted wizard had no Main: Step1 was its Visual Basic startup form. This starts it the same way.
using System;
using System.Windows.Forms;

namespace Alignment
{
	static class Program
	{
		[STAThread]
		static void Main()
		{
			Application.Run(My.MyProject.Forms.Step1);
		}
	}
}
