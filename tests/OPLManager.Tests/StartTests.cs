using Xunit;
namespace OPL_Manager.Tests
{
	public class StartTests
	{
		[Fact]
		public void MainWindowBuilds()
		{
			using (var main = new OPLM_Main())
				Assert.NotNull(main);
		}
	}
}
