using System;
using System.Windows.Forms;
namespace OPL_Manager
{
	public partial class OPLM_Main
	{
		private void Menu_LocalHDDOptions_GetList_Click(object sender, EventArgs e) { }
		private void Menu_Tools_GameGallery_Click(object sender, EventArgs e) { }
		private void APPInstallerToolStripMenuItem_Click(object sender, EventArgs e) { }
		private void Menu_Help_HomePage_Click(object sender, EventArgs e) { }
		private void Menu_Help_Facebook_Click(object sender, EventArgs e) { }
	}
}
