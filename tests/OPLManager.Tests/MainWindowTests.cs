/*
 * Tests the main window against scratch game folders. Each test builds files, then scans them
 * through RefreshGames. The tests check the listed titles, IDs and sizes, the stats labels and the
 * filters. They also check the naming rule, both rename tools and the saved settings.
 */
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Text;
using DiscUtils.Iso9660;
using Xunit;
namespace OPL_Manager.Tests
{
	public class MainWindowTests
	{
		private static string NewFolder()
		{
			string folder = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName());
			// APPS/Tool makes the scan meet an APP kept in a folder of its own.
			foreach (string sub in new[] { "CD", "DVD", "POPS", "APPS/Tool" })
				Directory.CreateDirectory(Path.Combine(folder, sub));
			return folder;
		}

		private static void Write(string folder, string file, string text)
		{
			File.WriteAllText(Path.Combine(folder, file), text);
		}

		/// <summary>An image holding SYSTEM.CNF whose BOOT2 line names the ID.</summary>
		private static void WriteIso(string folder, string file, string id)
		{
			// The ISO 9660 image holds only SYSTEM.CNF, which is all ReadIsoID reads.
			CDBuilder builder = new CDBuilder();
			builder.AddFile("SYSTEM.CNF", Encoding.ASCII.GetBytes("BOOT2 = cdrom0:\\" + id + ";1\r\nVER = 1.00\r\n"));
			builder.Build(Path.Combine(folder, file));
		}

		private static OPLM_Main Window(string folder)
		{
			// The form is never shown, so Load and its folder dialog never run; the scan is
			// started directly.
			OPLM_Main main = new OPLM_Main { GameFolder = folder };
			main.RefreshGames();
			return main;
		}

		[Fact]
		public void ScanListsEachKindWithIdsSizesStatsAndFilters()
		{
			string folder = NewFolder();
			Write(folder, "CD/SLUS_123.45.Alpha.iso", "12345");
			// The ID is written lowercase and expected upper-cased from the image.
			WriteIso(folder, "DVD/Beta.iso", "sles_543.21");
			Write(folder, "POPS/SCUS_111.22.Gamma.VCD", "123");
			Write(folder, "APPS/Tool/boot.elf", "1234567");
			// Not an .elf, so the scan skips it.
			Write(folder, "APPS/readme.txt", "not an app");
			using (OPLM_Main main = Window(folder))
			{
				Assert.Equal(new[] { "Alpha PS2 SLUS_123.45 5", "Beta PS2 SLES_543.21 " + new FileInfo(Path.Combine(folder, "DVD/Beta.iso")).Length, "Gamma POPS SCUS_111.22 3", "Tool APPS  7" },
					main.Games.Select(g => g.Title + " " + g.Type + " " + g.GameID + " " + g.Size).OrderBy(s => s));
				Assert.Equal("Count: 2", main.GlobalStats_PS2_Count.Text);
				Assert.Equal("Count: 1", main.GlobalStats_PS1_Count.Text);
				// The APP's 7 bytes round to 0.00 MB.
				Assert.Equal("Size: 0.00 MB", main.GlobalStats_APP_Size.Text);
				// Unchecking runs ShowGames through the handler; the ListView's ascending sort
				// fixes the order of the remaining titles.
				main.CB_Filter_POPS.Checked = false;
				Assert.Equal(new[] { "Alpha", "Beta", "Tool" }, main.GameList.Items.Cast<System.Windows.Forms.ListViewItem>().Select(i => i.Text));
			}
		}

		[Fact]
		public void BadNamesFollowTheChosenIsoNamingAndVcdsNeedAnId()
		{
			Assert.False(OPLM_Main.IsBadName("CD/SLUS_123.45.Alpha.iso", true));
			Assert.True(OPLM_Main.IsBadName("CD/Alpha.iso", true));
			Assert.True(OPLM_Main.IsBadName("CD/SLUS_123.45.Alpha.iso", false));
			Assert.False(OPLM_Main.IsBadName("CD/Alpha.iso", false));
			Assert.False(OPLM_Main.IsBadName("POPS/SCUS_111.22.Gamma.VCD", false));
			// A VCD without prefix is bad whatever the ISO flag says.
			Assert.True(OPLM_Main.IsBadName("POPS/Gamma.vcd", true));
		}

		[Fact]
		public void IsoRenameToOldReadsTheIdAndToNewDropsIt()
		{
			string folder = NewFolder();
			WriteIso(folder, "DVD/Beta.iso", "SLES_543.21");
			// Not a readable image, so it has no ID and ends up in left.
			Write(folder, "CD/Junk.iso", "no image");
			using (OPLM_Main main = Window(folder))
			{
				List<string> left;
				Assert.Equal(1, main.RenameBadIsos(true, out left));
				Assert.Equal(new[] { Path.Combine(folder, "CD", "Junk.iso") }, left);
				Assert.True(File.Exists(Path.Combine(folder, "DVD/SLES_543.21.Beta.iso")));
				// After the rescan, the renamed file carries the prefix and is bad under the new
				// naming. Junk.iso lacks the prefix, so it is fine under the new naming and not in
				// left.
				Assert.Equal(1, main.RenameBadIsos(false, out left));
				Assert.Empty(left);
				Assert.True(File.Exists(Path.Combine(folder, "DVD/Beta.iso")));
			}
		}

		[Fact]
		public void VcdRenamePutsTheIdFoundInsideInFront()
		{
			string folder = NewFolder();
			Write(folder, "POPS/Gamma.VCD", "header BOOT = cdrom:\\scus_111.22;1 data");
			Write(folder, "POPS/Delta.VCD", "no id here");
			using (OPLM_Main main = Window(folder))
			{
				List<string> left;
				Assert.Equal(1, main.RenameBadVcds(out left));
				Assert.Equal(new[] { Path.Combine(folder, "POPS", "Delta.VCD") }, left);
				// The title stays "Gamma", since the scan cuts the new prefix from it.
				Assert.Equal("SCUS_111.22", main.Games.Single(g => g.Title == "Gamma").GameID);
			}
		}

		[Fact]
		public void NamingAndCfgDevSettingsAreSavedAndReadBack()
		{
			using (OPLM_Main main = Window(NewFolder()))
			{
				// Compared against flipped start values, so settings saved by earlier runs don't
				// matter.
				bool oldNaming = main.Menu_Settings_UseOldIsoFormat.Checked, cfgDev = main.Menu_Settings_CfgDevToggle.Checked;
				main.ToggleOldIsoFormat();
				main.ToggleCfgDev();
				using (OPLM_Main again = new OPLM_Main())
				{
					Assert.Equal(!oldNaming, again.Menu_Settings_UseOldIsoFormat.Checked);
					Assert.Equal(!cfgDev, again.Menu_Settings_CfgDevToggle.Checked);
				}
			}
		}
	}
}
