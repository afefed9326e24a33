// The converted program had no Main: Form1 was its Visual Basic startup form. This starts it.
using System;
using System.Windows.Forms;

namespace DMIS_OUT
{
	static class Program
	{
		[STAThread]
		static void Main()
		{
			Application.Run(new Form1());
		}
	}
}
