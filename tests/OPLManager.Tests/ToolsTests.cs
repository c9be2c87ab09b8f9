/*
 * Tests the tool actions: the hard-disk game list through hdl_dump and its CSV export, the APP
 * installer, the home-page link and the gallery covers. hdl_dump and xdg-open are resolved through
 * PATH. The static constructor and one test put script folders at its front.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Text;
using Xunit;
namespace OPL_Manager.Tests
{
	public class ToolsTests
	{
		static ToolsTests()
		{
			// Puts the repo's stubs/ (hdl_dump stand-in) first on this process's PATH.
			string dir = AppDomain.CurrentDomain.BaseDirectory;
			// Climbs one parent per pass. TrimEnd('/') matters because GetDirectoryName of a path
			// ending in '/' only drops that slash.
			while (!File.Exists(Path.Combine(dir, "stubs", "hdl_dump")))
				dir = Path.GetDirectoryName(dir.TrimEnd('/'));
			// ':' is the Unix PATH separator.
			Environment.SetEnvironmentVariable("PATH", Path.Combine(dir, "stubs") + ":" + Environment.GetEnvironmentVariable("PATH"));
		}

		private static string NewFolder()
		{
			string dir = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N"));
			Directory.CreateDirectory(dir);
			return dir;
		}

		[Fact]
		public void HddGameListGoesToCsv()
		{
			string disk = NewFolder();
			// 4096 zero bytes on each side of the ID text make an 8213-byte file, expected as a 1
			// MB CD.
			File.WriteAllBytes(Path.Combine(disk, "Small Game.iso"), new byte[4096].Concat(Encoding.ASCII.GetBytes("cdrom0:\\SLUS_123.45;1")).Concat(new byte[4096]).ToArray());
			using (var big = File.Create(Path.Combine(disk, "Big  Game 2.iso")))
			{
				big.Write(Encoding.ASCII.GetBytes("SLES_543.21"), 0, 11);
				big.SetLength(701L * 1048576 + 1); // sparse: 702 MB, over 700 so DVD
			}
			string error;
			List<BatchGameInfo> games = OPLM_Main.ReadHddGames(disk, out error);
			Assert.Null(error);
			// The order of hdl_dump's output is kept, and the name group keeps the inner double
			// space.
			Assert.Equal(new[] { "Big  Game 2|SLES_543.21|DVD|702", "Small Game|SLUS_123.45|CD|1" }, games.Select(g => g.Title + "|" + g.GameID + "|" + g.DiscType + "|" + g.Size));
			string csv = Path.Combine(disk, "games.csv");
			OPLM_Main.WriteGameListCsv(games, csv);
			Assert.Equal("Title,GameID,DiscType,Size\r\nBig  Game 2,SLES_543.21,DVD,702\r\nSmall Game,SLUS_123.45,CD,1\r\n", File.ReadAllText(csv));
			Directory.Delete(disk, true);
		}

		[Fact]
		public void HddMissingDeviceGivesHdlDumpError()
		{
			string error;
			// A failing run gives no games, and error is hdl_dump's trimmed stderr.
			Assert.Empty(OPLM_Main.ReadHddGames("/nonexistent/disk", out error));
			Assert.Equal("hdl_dump: /nonexistent/disk: no such device", error);
		}

		[Fact]
		public void AppInstallCopiesElfAndAddsConfLineOnceOnly()
		{
			string folder = NewFolder(), elf = Path.Combine(NewFolder(), "My App.elf"), conf = Path.Combine(folder, "conf_apps.cfg");
			File.WriteAllText(elf, "ELF");
			// No trailing newline, so InstallApp has to start its entry on a new line.
			File.WriteAllText(conf, "Old=mass:/APPS/old.elf");
			using (var main = new OPLM_Main { GameFolder = folder })
			{
				main.InstallApp(elf);
				File.WriteAllText(elf, "ELF 2");
				// File.Copy won't overwrite, so the throw comes before conf_apps.cfg is touched
				// and the copy keeps "ELF".
				Assert.Throws<IOException>(() => main.InstallApp(elf));
			}
			Assert.Equal(new[] { Path.Combine(folder, "APPS", "My App.elf") }, Directory.GetFiles(Path.Combine(folder, "APPS")));
			Assert.Equal("ELF", File.ReadAllText(Path.Combine(folder, "APPS", "My App.elf")));
			Assert.Equal(new[] { "Old=mass:/APPS/old.elf", "My App=mass:/APPS/My App.elf" }, File.ReadAllLines(conf));
		}

		[Fact]
		public void HelpHomePageGoesToXdgOpen()
		{
			string bin = NewFolder(), log = Path.Combine(bin, "log"), script = Path.Combine(bin, "xdg-open");
			// The script logs its argument count and first argument to a .tmp file, then moves it
			// into place, so the poll never reads a half-written log.
			File.WriteAllText(script, "#!/bin/sh\necho \"$#|$1\" > \"" + log + ".tmp\" && mv \"" + log + ".tmp\" \"" + log + "\"\n");
			System.Diagnostics.Process.Start("chmod", "+x \"" + script + "\"").WaitForExit();
			string path = Environment.GetEnvironmentVariable("PATH");
			Environment.SetEnvironmentVariable("PATH", bin + ":" + path);
			try
			{
				using (var main = new OPLM_Main())
					main.Menu_Help_Homepage.PerformClick();
				// xdg-open is started without waiting, so the log is polled for up to 100 × 100
				// ms.
				for (int i = 0; i < 100 && !File.Exists(log); i++)
					System.Threading.Thread.Sleep(100);
				Assert.Equal("1|http://uploads.example/opl/\n", File.ReadAllText(log));
			}
			finally
			{
				// Restored even when an assertion fails, so later tests use the old PATH.
				Environment.SetEnvironmentVariable("PATH", path);
			}
		}

		[Fact]
		public void GalleryFindsJpgOrPngCover()
		{
			string folder = NewFolder(), art = Path.Combine(folder, "ART");
			Directory.CreateDirectory(art);
			// Empty files suffice, since GalleryItems checks only that a cover exists.
			File.WriteAllText(Path.Combine(art, "SLUS_111.11_COV.jpg"), "");
			File.WriteAllText(Path.Combine(art, "SLES_222.22_COV.png"), "");
			using (var main = new OPLM_Main { GameFolder = folder })
			{
				main.Games = new List<GameEntry>
				{
					new GameEntry { Title = "Jpg", GameID = "SLUS_111.11" },
					new GameEntry { Title = "Png", GameID = "SLES_222.22" },
					new GameEntry { Title = "None", GameID = "SCUS_333.33" }
				};
				Assert.Equal(new[] { "Jpg=" + Path.Combine(art, "SLUS_111.11_COV.jpg"), "Png=" + Path.Combine(art, "SLES_222.22_COV.png"), "None=" },
					main.GalleryItems().Select(i => i.Key + "=" + i.Value));
			}
		}
	}
}
