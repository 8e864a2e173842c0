using System.Diagnostics;
using System.Threading.Tasks;
using Xunit;

/// <summary>
/// Shared by the tests that start the device stand-in and the programs as processes, in a folder of their own.
/// </summary>
static class StandIn
{
	public static Process Start(string file, string args, string dir)
	{
		return Process.Start(new ProcessStartInfo(file, args)
		{
			WorkingDirectory = dir, UseShellExecute = false, RedirectStandardInput = true, RedirectStandardOutput = true
		});
	}

	public static string Next(Process p)
	{
		Task<string> line = p.StandardOutput.ReadLineAsync();
		Assert.True(line.Wait(30000), "no output");
		return line.Result;
	}
}
