/*
 * Scans the chosen game folder into GameEntry records and shows them in a sorted list, with
 * per-kind filters, counts, sizes and a box counting files that break the naming rule.
 * RefreshGames rebuilds Games from CD/ and DVD/ ISOs, POPS/ VCDs and APPS/ ELFs, then calls
 * ShowGames, which redraws everything from Games. The filters and the naming toggle go through
 * ShowGames, and each rename through RefreshGames. An ISO's ID comes from an "ID." file-name
 * prefix, or else from SYSTEM.CNF inside the image.
 */
using System;
using System.Collections.Generic;
using System.Drawing;
using System.IO;
using System.Linq;
using System.Text.RegularExpressions;
using System.Windows.Forms;
using DiscUtils;
using DiscUtils.Iso9660;
using DiscUtils.Udf;
using OPL_Manager.My.Resources;
namespace OPL_Manager
{
	/// <summary>One listed game: a PS2 ISO, a PS1 VCD or an APP.</summary>
	internal sealed class GameEntry
	{
		public string Title;
		/// <summary>
		/// One of the Kinds strings; ShowGames uses its index in Kinds to pick the filter checkbox.
		/// </summary>
		public string Type;
		public string GameID;
		public string FilePath;
		/// <summary>
		/// File length in bytes; the list and the stats divide it by 1048576 to show MB.
		/// </summary>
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
		private MenuStrip MainMenu;
		private ToolStripMenuItem Menu_Settings;
		private ToolStripMenuItem Menu_Tools;
		private ToolStripMenuItem Menu_Help;
		internal ListView GameList;
		private ColumnHeader Col_Title;

		/// <summary>The three kinds of game, in the order of their filters and stats labels.</summary>
		private static readonly string[] Kinds = { "PS2", "POPS", "APPS" };

		/// <summary>A game ID at the start of a name, followed by a dot: "SLUS_123.45.".</summary>
		private static readonly Regex IdPrefix = new Regex(@"^([A-Z]{4}_[0-9]{3}\.[0-9]{2})\.");

		/// <summary>The game folder (CD/, DVD/, POPS/, APPS/, ART/).</summary>
		internal string GameFolder { get; set; }

		/// <summary>Every game found by the last scan, whatever the filters show.</summary>
		internal List<GameEntry> Games = new List<GameEntry>();

		public OPLM_Main()
		{
			InitializeComponent();
			// The "" default never exists as a directory, so OPLM_Main_Load asks for a folder on
			// first start.
			GameFolder = OplSettings.ReadIni("OPLFolder", "");
			// Saved with bool.ToString, so only the stored text "True" checks the item.
			Menu_Settings_UseOldIsoFormat.Checked = OplSettings.ReadIni("UseOldIsoFormat", "False") == "True";
			Menu_Settings_CfgDevToggle.Checked = OplSettings.ReadIni("CfgDev", "False") == "True";
		}

		/// <summary>
		/// Builds the menus, the list, the filters, the stats grid and the bad-names box in code.
		/// Each filter is checked before its CheckedChanged handler is attached, so building the
		/// form does not run ShowGames. Stats row i sits at y = 100 + 24*i (100, 124, 148), with
		/// columns at x 624, 684 and 774.
		/// </summary>
		private void InitializeComponent()
		{
			this.MainMenu = new MenuStrip();
			this.Menu_Settings = new ToolStripMenuItem();
			this.Menu_Settings_UseOldIsoFormat = new ToolStripMenuItem();
			this.Menu_Settings_CfgDevToggle = new ToolStripMenuItem();
			this.Menu_Tools = new ToolStripMenuItem();
			this.Menu_Tools_ConvertISONaming = new ToolStripMenuItem();
			this.Menu_Tools_OplSimulator = new ToolStripMenuItem();
			this.Menu_Tools_APPInstaller = new ToolStripMenuItem();
			this.Menu_LocalHDDOptions = new ToolStripMenuItem();
			this.Menu_LocalHDDOptions_GetList = new ToolStripMenuItem();
			this.Menu_Help = new ToolStripMenuItem();
			this.Menu_Help_Homepage = new ToolStripMenuItem();
			this.Menu_Help_Facebook = new ToolStripMenuItem();
			this.GameList = new ListView();
			this.Col_Title = new ColumnHeader();
			this.Col_Type = new ColumnHeader();
			this.ColumnHeader5 = new ColumnHeader();
			this.ColumnHeader6 = new ColumnHeader();
			this.GroupBox1 = new GroupBox();
			this.CB_Filter_PS2 = new CheckBox();
			this.CB_Filter_POPS = new CheckBox();
			this.CB_Filter_APPS = new CheckBox();
			this.GlobalStats_PS2 = new Label();
			this.GlobalStats_PS2_Count = new Label();
			this.GlobalStats_PS2_Size = new Label();
			this.GlobalStats_PS1 = new Label();
			this.GlobalStats_PS1_Count = new Label();
			this.GlobalStats_PS1_Size = new Label();
			this.GlobalStats_APPS = new Label();
			this.GlobalStats_APP_Count = new Label();
			this.GlobalStats_APP_Size = new Label();
			this.GroupBox2 = new GroupBox();
			this.BadISO_errorMsg = new Label();
			this.BadISO_BatchRenameISO = new Button();
			this.BadISO_BatchRenameVCD = new Button();
			this.SuspendLayout();
			//
			// MainMenu
			//
			this.MainMenu.Items.AddRange(new ToolStripItem[] { this.Menu_Settings, this.Menu_Tools, this.Menu_LocalHDDOptions, this.Menu_Help });
			this.Menu_Settings.Text = Translated.MAIN_TOOLBAR_SETTINGS;
			this.Menu_Settings.DropDownItems.AddRange(new ToolStripItem[] { this.Menu_Settings_UseOldIsoFormat, this.Menu_Settings_CfgDevToggle });
			this.Menu_Settings_UseOldIsoFormat.Text = Translated.MAIN_TOOLBAR_SETTINGS_ISO_FORMAT;
			this.Menu_Settings_CfgDevToggle.Text = Translated.MAIN_TOOLBAR_SETTINGS_CFGDEV;
			this.Menu_Tools.Text = Translated.MAIN_TOOLBAR_TOOLS;
			this.Menu_Tools.DropDownItems.AddRange(new ToolStripItem[] { this.Menu_Tools_ConvertISONaming, this.Menu_Tools_OplSimulator, this.Menu_Tools_APPInstaller });
			this.Menu_Tools_ConvertISONaming.Text = Translated.MAIN_TOOLBAR_TOOLS_CONVERT_ISO_NAMING;
			this.Menu_Tools_OplSimulator.Text = Translated.MAIN_TOOLBAR_TOOLS_GALLERY;
			this.Menu_Tools_APPInstaller.Text = Translated.MAIN_TOOLBAR_TOOLS_APPINSTALLER;
			this.Menu_LocalHDDOptions.Text = Translated.MAIN_TOOLBAR_LOCALHDD;
			this.Menu_LocalHDDOptions.DropDownItems.Add(this.Menu_LocalHDDOptions_GetList);
			this.Menu_LocalHDDOptions_GetList.Text = Translated.MAIN_TOOLBAR_LOCALHDD_GETGAMES;
			this.Menu_Help.Text = Translated.MAIN_TOOLBAR_HELP;
			this.Menu_Help.DropDownItems.AddRange(new ToolStripItem[] { this.Menu_Help_Homepage, this.Menu_Help_Facebook });
			this.Menu_Help_Homepage.Text = Translated.MAIN_TOOLBAR_HELP_PS2HOME;
			this.Menu_Help_Facebook.Text = "Facebook";
			//
			// GameList
			//
			this.GameList.Columns.AddRange(new ColumnHeader[] { this.Col_Title, this.Col_Type, this.ColumnHeader5, this.ColumnHeader6 });
			this.GameList.Anchor = AnchorStyles.Top | AnchorStyles.Bottom | AnchorStyles.Left | AnchorStyles.Right;
			this.GameList.FullRowSelect = true;
			this.GameList.Location = new Point(12, 36);
			this.GameList.Size = new Size(600, 512);
			this.GameList.Sorting = SortOrder.Ascending;
			this.GameList.View = View.Details;
			this.Col_Title.Text = Translated.MAIN_TAB_MAIN_TABLE_COL_GAME;
			this.Col_Title.Width = 300;
			this.Col_Type.Text = Translated.MAIN_TAB_MAIN_TABLE_COL_TYPE;
			this.Col_Type.Width = 60;
			this.ColumnHeader5.Text = Translated.MAIN_TAB_MAIN_TABLE_COL_ID;
			this.ColumnHeader5.Width = 100;
			this.ColumnHeader6.Text = Translated.MAIN_TAB_MAIN_TABLE_COL_SIZE;
			this.ColumnHeader6.Width = 90;
			//
			// GroupBox1
			//
			this.GroupBox1.Anchor = AnchorStyles.Top | AnchorStyles.Right;
			this.GroupBox1.Controls.AddRange(new Control[] { this.CB_Filter_PS2, this.CB_Filter_POPS, this.CB_Filter_APPS });
			this.GroupBox1.Location = new Point(624, 36);
			this.GroupBox1.Size = new Size(264, 50);
			this.GroupBox1.Text = Translated.MAIN_TOOLBAR_VIEW;
			CheckBox[] filters = { this.CB_Filter_PS2, this.CB_Filter_POPS, this.CB_Filter_APPS };
			for (int i = 0; i < Kinds.Length; i++)
			{
				filters[i].AutoSize = true;
				filters[i].Checked = true;
				filters[i].Location = new Point(10 + 80 * i, 20);
				filters[i].Text = Kinds[i];
				filters[i].CheckedChanged += new EventHandler(this.Filter_CheckedChanged);
			}
			//
			// GlobalStats
			//
			Label[,] stats = {
				{ this.GlobalStats_PS2, this.GlobalStats_PS2_Count, this.GlobalStats_PS2_Size },
				{ this.GlobalStats_PS1, this.GlobalStats_PS1_Count, this.GlobalStats_PS1_Size },
				{ this.GlobalStats_APPS, this.GlobalStats_APP_Count, this.GlobalStats_APP_Size } };
			for (int i = 0; i < Kinds.Length; i++)
				for (int j = 0; j < 3; j++)
				{
					stats[i, j].Anchor = AnchorStyles.Top | AnchorStyles.Right;
					stats[i, j].AutoSize = true;
					stats[i, j].Location = new Point(new[] { 624, 684, 774 }[j], 100 + 24 * i);
					this.Controls.Add(stats[i, j]);
				}
			this.GlobalStats_PS2.Text = Kinds[0];
			this.GlobalStats_PS1.Text = Kinds[1];
			this.GlobalStats_APPS.Text = Kinds[2];
			//
			// GroupBox2
			//
			this.GroupBox2.Anchor = AnchorStyles.Top | AnchorStyles.Right;
			this.GroupBox2.Controls.AddRange(new Control[] { this.BadISO_errorMsg, this.BadISO_BatchRenameISO, this.BadISO_BatchRenameVCD });
			this.GroupBox2.Location = new Point(624, 180);
			this.GroupBox2.Size = new Size(264, 130);
			this.GroupBox2.Text = Translated.Global_Error;
			this.GroupBox2.Visible = false;
			this.BadISO_errorMsg.Location = new Point(10, 20);
			this.BadISO_errorMsg.Size = new Size(244, 54);
			this.BadISO_BatchRenameISO.Location = new Point(10, 84);
			this.BadISO_BatchRenameISO.Size = new Size(118, 30);
			this.BadISO_BatchRenameISO.Text = Translated.ToolsConvertIsoNames_Rename;
			this.BadISO_BatchRenameVCD.Location = new Point(136, 84);
			this.BadISO_BatchRenameVCD.Size = new Size(118, 30);
			this.BadISO_BatchRenameVCD.Text = Translated.ToolsConvertVcdNames_Title;
			//
			// OPLM_Main
			//
			this.ClientSize = new Size(900, 560);
			this.Controls.AddRange(new Control[] { this.GameList, this.GroupBox1, this.GroupBox2, this.MainMenu });
			this.MainMenuStrip = this.MainMenu;
			this.Text = "PS2 game folder";
			this.Load += new EventHandler(this.OPLM_Main_Load);
			this.ResumeLayout(false);
			this.PerformLayout();
		}

		/// <summary>Asks for the game folder once when the saved one is not set or missing, then lists the games.</summary>
		private void OPLM_Main_Load(object sender, EventArgs e)
		{
			// A cancelled dialog returns before RefreshGames, so the list and stats stay empty.
			if (!Directory.Exists(GameFolder))
				using (FolderBrowserDialog dialog = new FolderBrowserDialog { Description = Translated.MAIN_STRINGS_CHOOSE_OPL_FOLDER })
				{
					if (dialog.ShowDialog(this) != DialogResult.OK)
						return;
					GameFolder = dialog.SelectedPath;
					OplSettings.writeIni("OPLFolder", GameFolder);
				}
			RefreshGames();
		}

		/// <summary>Scans the game folder again and refreshes the list, the stats and the bad-names box.</summary>
		internal void RefreshGames()
		{
			Games = new List<GameEntry>();
			// CD/ and DVD/ both map to Kinds[0], so the list and stats don't tell them apart.
			foreach (string file in FilesIn("CD", ".iso").Concat(FilesIn("DVD", ".iso")))
				AddGame(file, Kinds[0]);
			foreach (string file in FilesIn("POPS", ".vcd"))
				AddGame(file, Kinds[1]);
			foreach (string file in FilesIn("APPS", ".elf"))
				AddGame(file, Kinds[2]);
			ShowGames();
		}

		/// <summary>The files of a subfolder of the game folder (APPS/ with its subfolders) that end in the extension, in any case.</summary>
		private IEnumerable<string> FilesIn(string folder, string extension)
		{
			string path = Path.Combine(GameFolder, folder);
			// A missing subfolder gives no files instead of an exception, so a folder holding only
			// some of the subfolders still scans.
			if (!Directory.Exists(path))
				return new string[0];
			// Every file is listed, then filtered by an ordinal, case-blind suffix test, so
			// "Gamma.VCD" and "BOOT.ELF" count too.
			return Directory.GetFiles(path, "*", folder == "APPS" ? SearchOption.AllDirectories : SearchOption.TopDirectoryOnly)
				.Where(file => file.EndsWith(extension, StringComparison.OrdinalIgnoreCase));
		}

		/// <summary>Adds a game: the ID from an "ID." name prefix, else for an ISO from the image; an APP in a folder of its own takes the folder's name.</summary>
		private void AddGame(string file, string type)
		{
			// Example: "SLUS_123.45.Alpha.iso" gives the name "SLUS_123.45.Alpha". The prefix
			// match is 12 characters, so the title is "Alpha" and the ID is "SLUS_123.45". When
			// there is no match, the match length is 0 and the whole name is the title.
			string name = Path.GetFileNameWithoutExtension(file);
			// The file's own folder name: "Tool" for APPS/Tool/boot.elf, "APPS" for an ELF
			// directly in APPS/ (compared case-sensitively below).
			string folder = Path.GetFileName(Path.GetDirectoryName(file));
			Match id = IdPrefix.Match(name);
			// The image is opened only for an unprefixed ISO; an unprefixed VCD or APP gets "".
			Games.Add(new GameEntry
			{
				Title = type == Kinds[2] && folder != "APPS" ? folder : name.Substring(id.Length),
				Type = type,
				GameID = id.Success ? id.Groups[1].Value : type == Kinds[0] ? ReadIsoID(file) : "",
				FilePath = file,
				Size = new FileInfo(file).Length
			});
		}

		/// <summary>The ID on the BOOT2 line of the image's SYSTEM.CNF (ISO 9660, else UDF), or "" when it can't be read.</summary>
		private static string ReadIsoID(string iso)
		{
			try
			{
				// CDReader.Detect picks ISO 9660, and anything else is tried as UDF. A failing
				// reader, a missing SYSTEM.CNF or an unreadable file all end in the catch.
				using (FileStream stream = File.OpenRead(iso))
				using (DiscFileSystem disc = CDReader.Detect(stream) ? (DiscFileSystem)new CDReader(stream, true) : new UdfReader(stream))
				using (StreamReader reader = new StreamReader(disc.OpenFile("SYSTEM.CNF", FileMode.Open)))
				{
					string line;
					// The first BOOT2 line decides. It is upper-cased first, so
					// "cdrom0:\sles_543.21;1" yields "SLES_543.21"; a line with no ID yields "".
					while ((line = reader.ReadLine()) != null)
						if (line.TrimStart().StartsWith("BOOT2"))
							return Regex.Match(line.ToUpperInvariant(), @"[A-Z]{4}_[0-9]{3}\.[0-9]{2}").Value;
				}
			}
			catch (Exception)
			{
			}
			return "";
		}

		/// <summary>Whether a file name breaks the naming: a VCD needs an "ID." prefix; an ISO needs one under the old naming and must lack it under the new.</summary>
		internal static bool IsBadName(string file, bool oldIsoNaming)
		{
			bool prefixed = IdPrefix.IsMatch(Path.GetFileNameWithoutExtension(file));
			// Any file not ending in .vcd follows the ISO rule. Example: "Alpha.iso" under old
			// naming gives false != true, so it is bad; a prefixed ISO under new naming gives true
			// != false, so it is bad.
			return file.EndsWith(".vcd", StringComparison.OrdinalIgnoreCase) ? !prefixed : prefixed != oldIsoNaming;
		}

		/// <summary>Fills the list with the kinds the filters let through, and shows the stats and the bad-names box.</summary>
		private void ShowGames()
		{
			CheckBox[] filters = { CB_Filter_PS2, CB_Filter_POPS, CB_Filter_APPS };
			GameList.BeginUpdate();
			GameList.Items.Clear();
			foreach (GameEntry game in Games)
				if (filters[Array.IndexOf(Kinds, game.Type)].Checked)
					GameList.Items.Add(new ListViewItem(new[] { game.Title, game.Type, game.GameID, (game.Size / 1048576.0).ToString("0.00") }));
			GameList.EndUpdate();
			Label[] counts = { GlobalStats_PS2_Count, GlobalStats_PS1_Count, GlobalStats_APP_Count };
			Label[] sizes = { GlobalStats_PS2_Size, GlobalStats_PS1_Size, GlobalStats_APP_Size };
			for (int i = 0; i < Kinds.Length; i++)
			{
				// Counts and sizes cover every scanned game of the kind, not just the filtered
				// rows.
				List<GameEntry> kind = Games.FindAll(game => game.Type == Kinds[i]);
				counts[i].Text = string.Format(Translated.MAIN_TAB_MAIN_GLOBALSTATS_COUNT, kind.Count);
				sizes[i].Text = string.Format(Translated.MAIN_TAB_MAIN_GLOBALSTATS_SIZE, (kind.Sum(game => game.Size) / 1048576.0).ToString("0.00"));
			}
			// ISOs are judged by the current naming setting; the flag passed for VCDs has no
			// effect.
			int badIsos = BadGames(Kinds[0], Menu_Settings_UseOldIsoFormat.Checked).Count;
			int badVcds = BadGames(Kinds[1], false).Count;
			BadISO_errorMsg.Text = string.Format(Translated.MAIN_STRINGS_BAD_ISO_MSGBOX, badIsos, badVcds);
			GroupBox2.Visible = badIsos + badVcds > 0;
		}

		private List<GameEntry> BadGames(string type, bool oldIsoNaming)
		{
			return Games.FindAll(game => game.Type == type && IsBadName(game.FilePath, oldIsoNaming));
		}

		private void Filter_CheckedChanged(object sender, EventArgs e)
		{
			ShowGames();
		}

		/// <summary>Renames the ISOs that break the naming to it: to old the ID the scan read from the image goes in front, to new the "ID." prefix goes. Returns how many were renamed; left gets the files left as they were.</summary>
		internal int RenameBadIsos(bool toOld, out List<string> left)
		{
			// With toOld, bad ISOs lack the prefix, and "Beta.iso" with scanned ID "SLES_543.21"
			// becomes "SLES_543.21.Beta.iso"; an ISO with no scanned ID gets "" and is left.
			// Without toOld, bad ISOs carry the prefix and it is cut off.
			return RenameGames(BadGames(Kinds[0], toOld), game => toOld ? IdName(game.GameID, game.FilePath) : IdPrefix.Replace(Path.GetFileName(game.FilePath), ""), out left);
		}

		/// <summary>Puts "ID." in front of each VCD that lacks it, the ID found inside the file. Returns how many were renamed; left gets the files left as they were.</summary>
		internal int RenameBadVcds(out List<string> left)
		{
			return RenameGames(BadGames(Kinds[1], false), game => IdName(PS2_Code.GetPS2Code(game.FilePath).ToUpperInvariant(), game.FilePath), out left);
		}

		private static string IdName(string id, string file)
		{
			// An empty ID gives "", which RenameGames reads as no new name.
			return id == "" ? "" : id + "." + Path.GetFileName(file);
		}

		/// <summary>Gives each game the name newName makes; a game with no new name ("") or whose new name exists is left. Refreshes the list.</summary>
		private int RenameGames(List<GameEntry> games, Func<GameEntry, string> newName, out List<string> left)
		{
			int renamed = 0;
			left = new List<string>();
			foreach (GameEntry game in games)
			{
				string name = newName(game);
				string target = Path.Combine(Path.GetDirectoryName(game.FilePath), name);
				// An existing target is not overwritten; the source path goes to left instead.
				if (name == "" || File.Exists(target))
					left.Add(game.FilePath);
				else
				{
					File.Move(game.FilePath, target);
					renamed++;
				}
			}
			// One rescan after all moves, so the list, the stats and the bad-names box show the
			// new names.
			RefreshGames();
			return renamed;
		}

		private void ReportRenames(int renamed, List<string> left)
		{
			string text = string.Format(Translated.ToolsConvertIsoNames_TableConverted, renamed);
			if (left.Count > 0)
				text += "\n\n" + Translated.ToolsConvertVcdNames_ErrorRenamingFile + "\n" + string.Join("\n", left);
			MessageBox.Show(this, text, Translated.GlobalString_OperationComplete);
		}

		/// <summary>Flips the old ISO naming, saves it and shows the list and the bad-names box again.</summary>
		internal void ToggleOldIsoFormat()
		{
			Menu_Settings_UseOldIsoFormat.Checked = !Menu_Settings_UseOldIsoFormat.Checked;
			OplSettings.writeIni("UseOldIsoFormat", Menu_Settings_UseOldIsoFormat.Checked.ToString());
			// The set of bad ISOs depends on this setting, so the view is redrawn.
			ShowGames();
		}

		/// <summary>Flips the CFG developer mode and saves it.</summary>
		internal void ToggleCfgDev()
		{
			Menu_Settings_CfgDevToggle.Checked = !Menu_Settings_CfgDevToggle.Checked;
			OplSettings.writeIni("CfgDev", Menu_Settings_CfgDevToggle.Checked.ToString());
		}

		private void Menu_Settings_CfgDevToggle_Click(object sender, EventArgs e)
		{
			ToggleCfgDev();
			// The message is chosen after the toggle, so it reports the new state.
			MessageBox.Show(this, Menu_Settings_CfgDevToggle.Checked ? Translated.MAIN_STRINGS_CFGDEV_ACTIVATED : Translated.MAIN_STRINGS_CFGDEV_DISABLED);
		}

		private void Menu_Settings_UseOldIsoFormat_Click(object sender, EventArgs e)
		{
			ToggleOldIsoFormat();
		}

		private void Menu_Tools_ConvertISONaming_Click(object sender, EventArgs e)
		{
			// No renames to the old naming (toOld true), Yes to the new naming, and Cancel does
			// nothing.
			DialogResult answer = MessageBox.Show(this, Translated.ToolsConvertIsoNames_Explanation, Translated.ToolsConvertIsoNames_Title, MessageBoxButtons.YesNoCancel);
			if (answer == DialogResult.Cancel)
				return;
			List<string> left;
			int renamed = RenameBadIsos(answer == DialogResult.No, out left);
			ReportRenames(renamed, left);
		}

		private void BadISO_BatchRename_Click(object sender, EventArgs e)
		{
			List<string> left;
			int renamed = RenameBadIsos(Menu_Settings_UseOldIsoFormat.Checked, out left);
			ReportRenames(renamed, left);
		}

		private void BadISO_BatchRenameVCD_Click(object sender, EventArgs e)
		{
			List<string> left;
			int renamed = RenameBadVcds(out left);
			ReportRenames(renamed, left);
		}
	}
}
