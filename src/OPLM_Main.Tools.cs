using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.Drawing;
using System.Globalization;
using System.IO;
using System.Linq;
using System.Text.RegularExpressions;
using System.Windows.Forms;
using Microsoft.VisualBasic;
using CsvHelper;
using OPL_Manager.My.Resources;
namespace OPL_Manager
{
	public partial class OPLM_Main
	{
		private const string HomePage = "http://uploads.example/opl/";

		/// <summary>One game line of `hdl_dump hdl_toc`: type, size (NNNMB), flags, dma, startup (the ID), name (rest of the line).</summary>
		private static readonly Regex HdlTocLine = new Regex(@"^(CD|DVD)\s+(\d+)MB\s+\S+\s+\S+\s+(\S+)\s+(.+)$");

		/// <summary>Runs `hdl_dump hdl_toc device` (hdl_dump found on PATH) and returns its games; error is its stderr when it fails or lists no game, else null.</summary>
		internal static List<BatchGameInfo> ReadHddGames(string device, out string error)
		{
			var start = new ProcessStartInfo("hdl_dump", "hdl_toc \"" + device + "\"")
			{
				UseShellExecute = false,
				RedirectStandardOutput = true,
				RedirectStandardError = true
			};
			var games = new List<BatchGameInfo>();
			using (var p = Process.Start(start))
			{
				var stderr = p.StandardError.ReadToEndAsync();
				string line;
				while ((line = p.StandardOutput.ReadLine()) != null)
				{
					Match m = HdlTocLine.Match(line);
					if (m.Success)
						games.Add(new BatchGameInfo { DiscType = m.Groups[1].Value, Size = m.Groups[2].Value, GameID = m.Groups[3].Value, Title = m.Groups[4].Value });
				}
				p.WaitForExit();
				error = p.ExitCode != 0 || games.Count == 0 ? stderr.Result.Trim() : null;
				if (error == "")
					error = "No game found on " + device;
			}
			return games;
		}

		/// <summary>Writes the games to a CSV file, one header row.</summary>
		internal static void WriteGameListCsv(List<BatchGameInfo> games, string path)
		{
			using (var writer = new StreamWriter(path))
			using (var csv = new CsvWriter(writer, CultureInfo.InvariantCulture))
				csv.WriteRecords(games);
		}

		private void Menu_LocalHDDOptions_GetList_Click(object sender, EventArgs e)
		{
			string device = Interaction.InputBox(Translated.GLOBAL_DEVICE, "PS2 hard disk", OplSettings.ReadIni("HddDevice", ""));
			if (device == "")
				return;
			OplSettings.writeIni("HddDevice", device);
			string error;
			List<BatchGameInfo> games = ReadHddGames(device, out error);
			if (error != null)
			{
				MessageBox.Show(error, Translated.Global_Error, MessageBoxButtons.OK, MessageBoxIcon.Error);
				return;
			}
			using (var dialog = new SaveFileDialog { Filter = "CSV (*.csv)|*.csv", FileName = "games.csv" })
			{
				if (dialog.ShowDialog(this) != DialogResult.OK)
					return;
				WriteGameListCsv(games, dialog.FileName);
			}
			MessageBox.Show(games.Count + " games, " + games.Sum(g => long.Parse(g.Size)) + " MB", Translated.GlobalString_OperationComplete, MessageBoxButtons.OK, MessageBoxIcon.Information);
		}

		/// <summary>Each listed game's title and cover (ART/ID_COV.jpg, else .png, else null).</summary>
		internal List<KeyValuePair<string, string>> GalleryItems()
		{
			var items = new List<KeyValuePair<string, string>>();
			foreach (GameEntry game in Games)
			{
				string art = Path.Combine(GameFolder, "ART", game.GameID + "_COV");
				string cover = File.Exists(art + ".jpg") ? art + ".jpg" : File.Exists(art + ".png") ? art + ".png" : null;
				items.Add(new KeyValuePair<string, string>(game.Title, cover));
			}
			return items;
		}

		private void Menu_Tools_GameGallery_Click(object sender, EventArgs e)
		{
			var gallery = new Form { Text = "Game gallery", Size = new Size(800, 600) };
			var panel = new FlowLayoutPanel { Dock = DockStyle.Fill, AutoScroll = true };
			foreach (KeyValuePair<string, string> item in GalleryItems())
			{
				var tile = new FlowLayoutPanel { FlowDirection = FlowDirection.TopDown, Size = new Size(150, 250) };
				// The border makes libgdiplus under Mono paint a cover as big as the box (140x200), which it otherwise leaves blank.
				tile.Controls.Add(new PictureBox { Size = new Size(140, 200), SizeMode = PictureBoxSizeMode.Zoom, BorderStyle = BorderStyle.FixedSingle, ImageLocation = item.Value });
				tile.Controls.Add(new Label { Text = item.Key, Size = new Size(140, 40) });
				panel.Controls.Add(tile);
			}
			gallery.Controls.Add(panel);
			gallery.Show(this);
		}

		/// <summary>Copies the ELF into APPS/ and adds `title=mass:/APPS/file` on a line of its own to conf_apps.cfg, title being the file name without extension. Throws IOException, changing nothing, when APPS/ already holds the file.</summary>
		internal void InstallApp(string elfPath)
		{
			string name = Path.GetFileName(elfPath);
			string conf = Path.Combine(GameFolder, "conf_apps.cfg");
			Directory.CreateDirectory(Path.Combine(GameFolder, "APPS"));
			File.Copy(elfPath, Path.Combine(GameFolder, "APPS", name));
			string text = File.Exists(conf) ? File.ReadAllText(conf) : "";
			File.AppendAllText(conf, (text == "" || text.EndsWith("\n") ? "" : Environment.NewLine) + Path.GetFileNameWithoutExtension(name) + "=mass:/APPS/" + name + Environment.NewLine);
		}

		private void APPInstallerToolStripMenuItem_Click(object sender, EventArgs e)
		{
			using (var dialog = new OpenFileDialog { Filter = "ELF (*.elf)|*.elf;*.ELF" })
			{
				if (dialog.ShowDialog(this) != DialogResult.OK)
					return;
				try
				{
					InstallApp(dialog.FileName);
				}
				catch (IOException ex)
				{
					MessageBox.Show(this, ex.Message, Translated.Global_Error, MessageBoxButtons.OK, MessageBoxIcon.Error);
					return;
				}
			}
			RefreshGames();
			MessageBox.Show(Translated.GlobalString_OperationComplete, Translated.Global_Information, MessageBoxButtons.OK, MessageBoxIcon.Information);
		}

		/// <summary>Opens the URL in the browser: on Linux (Mono, whose shell execute no longer takes a URL) through xdg-open, elsewhere through the shell.</summary>
		private static void OpenUrl(string url)
		{
			if (Environment.OSVersion.Platform == PlatformID.Unix)
				Process.Start(new ProcessStartInfo("xdg-open", "\"" + url + "\"") { UseShellExecute = false });
			else
				Process.Start(url);
		}

		private void Menu_Help_HomePage_Click(object sender, EventArgs e)
		{
			OpenUrl(HomePage);
		}

		private void Menu_Help_Facebook_Click(object sender, EventArgs e)
		{
			OpenUrl("https://www.facebook.com/sharer/sharer.php?u=" + HomePage);
		}
	}
}
