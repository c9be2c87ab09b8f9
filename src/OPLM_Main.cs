using System;
using System.Collections.Generic;
using System.Windows.Forms;
namespace OPL_Manager
{
	/// <summary>One listed game: a PS2 ISO, a PS1 VCD or an APP.</summary>
	internal sealed class GameEntry
	{
		public string Title;
		public string Type;
		public string GameID;
		public string FilePath;
		public long Size;
	}

	public partial class OPLM_Main
	{
		private ToolStripMenuItem _Menu_Settings_CfgDevToggle;
		private ToolStripMenuItem _Menu_LocalHDDOptions;
		private ToolStripMenuItem _Menu_LocalHDDOptions_GetList;
		private ToolStripMenuItem _Menu_Settings_UseOldIsoFormat;
		private ToolStripMenuItem _Menu_Tools_OplSimulator;
		private ColumnHeader _Col_Type;
		private GroupBox _GroupBox1;
		private CheckBox _CB_Filter_APPS;
		private CheckBox _CB_Filter_POPS;
		private CheckBox _CB_Filter_PS2;
		private ToolStripMenuItem _Menu_Tools_APPInstaller;
		private ToolStripMenuItem _Menu_Tools_ConvertISONaming;
		private ToolStripMenuItem _Menu_Help_Facebook;
		private ToolStripMenuItem _Menu_Help_Homepage;
		private Button _BadISO_BatchRenameISO;
		private ColumnHeader _ColumnHeader5;
		private Button _BadISO_BatchRenameVCD;
		private Label _GlobalStats_PS2;
		private Label _GlobalStats_PS2_Count;
		private Label _GlobalStats_PS2_Size;
		private Label _GlobalStats_PS1;
		private Label _GlobalStats_APPS;
		private Label _GlobalStats_PS1_Count;
		private Label _GlobalStats_PS1_Size;
		private Label _GlobalStats_APP_Count;
		private Label _GlobalStats_APP_Size;
		private ColumnHeader _ColumnHeader6;
		private GroupBox _GroupBox2;
		private Label _BadISO_errorMsg;
		private System.ComponentModel.IContainer components;

		/// <summary>The game folder (CD/, DVD/, POPS/, APPS/, ART/).</summary>
		internal string GameFolder { get; set; }

		/// <summary>Every game found by the last scan, whatever the filters show.</summary>
		internal List<GameEntry> Games = new List<GameEntry>();

		public OPLM_Main()
		{
			InitializeComponent();
		}

		private void InitializeComponent()
		{
		}

		/// <summary>Scans the game folder again and refreshes the list, the stats and the bad-names box.</summary>
		internal void RefreshGames()
		{
		}

		private void Menu_Settings_CfgDevToggle_Click(object sender, EventArgs e) { }
		private void Menu_Settings_UseOldIsoFormat_Click(object sender, EventArgs e) { }
		private void Menu_Tools_ConvertISONaming_Click(object sender, EventArgs e) { }
		private void BadISO_BatchRename_Click(object sender, EventArgs e) { }
		private void BadISO_BatchRenameVCD_Click(object sender, EventArgs e) { }
	}
}
