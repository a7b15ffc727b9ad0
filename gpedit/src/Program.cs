using System;
using System.Windows.Forms;

namespace gpedit
{
	/// <summary>
	/// Starts the group policy editor.
	/// </summary>
	static class Program
	{
		[STAThread]
		static void Main()
		{
			Application.EnableVisualStyles();
			Application.Run(new frmMain());
		}
	}
}
