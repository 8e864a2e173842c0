using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.IO;
using Xunit;
using static StandIn;

// 012 as a user starts it, in a folder where the T7 stand-in's port is linked as COM6; run under script(1) so that
// Console.KeyAvailable sees a terminal. Needs mono on PATH and LD_PRELOAD of stubs/serialshim/libserialshim.so.
public class T7HelloWorldConsoleTests
{
	[Fact]
	public void ListsTheT7sFoundSetsTheirCommSettingsAndClosesOnAKey()
	{
		string dir = Path.Combine(Path.GetTempPath(), "t7012-" + Guid.NewGuid().ToString("N"));
		string bin = AppDomain.CurrentDomain.BaseDirectory;
		Directory.CreateDirectory(dir);
		Process device = Start("mono", Path.Combine(bin, "DeviceStandIn.exe") + " t7 --link=COM6 --quit-on-eof --t7=1:4392:T7-SSI:9.13:19200,2:4393:T7-485:9.20:19200", dir), program = null;
		try
		{
			Assert.StartsWith("ready", Next(device));
			program = Start("script", "-qc \"mono " + Path.Combine(bin, "T7HelloWorldConsole.exe") + "\" /dev/null", dir);
			List<string> lines = new List<string>();
			string line;
			// Each line before the prompt is trimmed and kept; Next fails the test if no line
			// comes within 30 seconds.
			while (!(line = Next(program)).StartsWith("Press any key to quit."))
				lines.Add(line.Trim());
			Assert.Equal(new[] {
				"Scanning for T7's on COM6 in Standard mode...",
				"Found 2 devices.",
				"Address: 1, Product Type: T7-SSI, Serial Number: 4392, Firmware: 9.13",
				"Address: 2, Product Type: T7-485, Serial Number: 4393, Firmware: 9.20" }, lines);
			program.StandardInput.Write("x");
			program.StandardInput.Flush();
			Assert.True(program.WaitForExit(10000));
			device.StandardInput.WriteLine("list");
			Assert.EndsWith("9600 baud, protocol 1", Next(device));
			Assert.EndsWith("9600 baud, protocol 1", Next(device));
		}
		finally
		{
			if (program != null && !program.HasExited) program.Kill();
			device.StandardInput.Close();
			device.WaitForExit(5000);
			Directory.Delete(dir, true);
		}
	}
}
