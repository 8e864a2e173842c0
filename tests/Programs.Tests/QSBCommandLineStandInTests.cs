using System;
using System.Diagnostics;
using System.IO;
using Xunit;
using static StandIn;

// 009 as a user starts it, on a COM link to the QSB stand-in. Needs mono on PATH and LD_PRELOAD of
// stubs/serialshim/libserialshim.so (test.sh sets it; the started processes inherit it).
public class QSBCommandLineStandInTests
{
	static uint CapturedAfterPulse(Process device, Process program)
	{
		device.StandardInput.WriteLine("pulse 2");
		string line = Next(program);
		Assert.StartsWith("Captured Count = ", line);
		return uint.Parse(line.Substring(17));
	}

	[Fact]
	public void PrintsTheCountThenACapturedCountForEachRiseOfInputBit2()
	{
		string dir = Path.Combine(Path.GetTempPath(), "qsb009-" + Guid.NewGuid().ToString("N"));
		string bin = Path.GetDirectoryName(typeof(QSBCommandLineStandInTests).Assembly.Location);
		Directory.CreateDirectory(dir);
		Process device = Start("mono", Path.Combine(bin, "DeviceStandIn.exe") + " qsb --link=COM9 --speed=50 --quit-on-eof", dir), program = null;
		try
		{
			Assert.StartsWith("ready", Next(device));
			program = Start("mono", Path.Combine(bin, "QSBCommandLine.exe") + " COM9", dir);
			string line;
			while (!(line = Next(program)).StartsWith("Current Count = ")) { }
			uint.Parse(line.Substring(16));
			Assert.StartsWith("Captured Count = Captured Count = ", Next(program));  // the reply to S05 itself
			uint first = CapturedAfterPulse(device, program);
			System.Threading.Thread.Sleep(300);
			Assert.True(CapturedAfterPulse(device, program) > first);
		}
		finally
		{
			if (program != null) program.Kill();
			device.StandardInput.Close();
			device.WaitForExit(5000);
			Directory.Delete(dir, true);
		}
	}
}
