using System;
using System.Diagnostics;
using System.Globalization;
using System.IO;
using Xunit;
using static StandIn;

// 010 as a user starts it, in a folder where the QSB stand-in's port is linked as COM6; run under script(1) so that
// Console.KeyAvailable sees a terminal. Needs mono on PATH and LD_PRELOAD of stubs/serialshim/libserialshim.so.
public class QSBHelloWorldTests
{
	[Fact]
	public void ScanFindsTheQSBAndStreamsTheCountUntilQ()
	{
		string dir = Path.Combine(Path.GetTempPath(), "qsb010-" + Guid.NewGuid().ToString("N"));
		string bin = AppDomain.CurrentDomain.BaseDirectory;
		Directory.CreateDirectory(dir);
		Process device = Start("mono", Path.Combine(bin, "DeviceStandIn.exe") + " qsb --link=COM6 --speed=50 --quit-on-eof", dir), program = null;
		try
		{
			Assert.StartsWith("ready", Next(device));
			program = Start("script", "-qc \"mono " + Path.Combine(bin, "QSBHelloWorld.exe") + "\" /dev/null", dir);
			string line;
			while ((line = Next(program)) != "Found QSB-S on COM6")
				Assert.DoesNotContain("No QSB", line);
			Assert.Equal("Streaming encoder count.  Press Q to quit.", Next(program));
			// Lines "count, time stamp, ms since the last, min, max"; the stand-in's encoder moves.
			uint? first = null;
			uint last = 0;
			double max = 0;
			for (int i = 0; i < 20; i++)
			{
				string[] f = Next(program).Split(',');
				if (f.Length == 5 && uint.TryParse(f[0], out last))
				{
					first = first ?? last;
					max = double.Parse(f[4], CultureInfo.InvariantCulture);
				}
			}
			Assert.True(last > first, first + " -> " + last);
			// The longest gap is one between samples (the stand-in's 100 ms), none from before the first.
			Assert.True(max < 2000, "max " + max);
			program.StandardInput.Write("q");
			program.StandardInput.Flush();
			while (!Next(program).Contains("Shutting down...")) { }
			Assert.True(program.WaitForExit(10000));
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
