/*
 * Enables visual styles, then runs the main window until it closes.
 */
using System;
using System.Windows.Forms;
namespace OPL_Manager
{
	internal static class Program
	{
		[STAThread]
		private static void Main()
		{
			Application.EnableVisualStyles();
			Application.Run(new OPLM_Main());
		}
	}
}
