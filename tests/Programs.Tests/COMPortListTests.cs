using System.Diagnostics;
using System.IO;
using System.IO.Ports;
using System.Runtime.InteropServices;
using Xunit;

public class COMPortListTests
{
	[DllImport("libc")] static extern int symlink(string target, string link);

	[Fact]
	public void GetPortsCountsAndJoinsThePortNamesWithCommas()
	{
		// A second port link makes sure the list has more than one name to join.
		string link = "/dev/ttyUSB97";
		symlink("/dev/null", link);
		try
		{
			string[] names = SerialPort.GetPortNames();
			string ports = new COMHelper.COMPortList().GetPorts(out int count);
			Assert.True(names.Length >= 2);
			Assert.Equal(names.Length, count);
			Assert.Equal(string.Join(",", names), ports);
		}
		finally { File.Delete(link); }
	}

	[Fact]
	public void GetPortsGivesAnEmptyStringAndZeroWithoutPorts()
	{
		// Mono lists the ports found in /dev, so the call runs in a program of its own that sees an empty /dev
		// (a private mount namespace; only the devices Mono itself opens are kept).
		string dir = Path.GetDirectoryName(typeof(COMHelper.COMPortList).Assembly.Location);
		string src = Path.Combine(Path.GetTempPath(), "ports0.cs"), exe = Path.ChangeExtension(src, ".exe");
		File.WriteAllText(src, "class P { static void Main() { int n; System.Console.Write(\"[\" + new COMHelper.COMPortList().GetPorts(out n) + \"] \" + n); } }");
		Run("mcs", "-r:" + dir + "/COMHelper.dll -out:" + exe + " " + src);
		string emptyDev = "mkdir -p /tmp/ports0dev && mount --rbind /dev /tmp/ports0dev && mount -t tmpfs none /dev && "
			+ "for n in null zero urandom random; do touch /dev/$n; mount --bind /tmp/ports0dev/$n /dev/$n; done; ";
		Assert.Equal("[] 0", Run("unshare", "-m sh -c '" + emptyDev + "MONO_PATH=" + dir + " mono " + exe + "'"));
	}

	static string Run(string file, string args)
	{
		var p = Process.Start(new ProcessStartInfo(file, args) { UseShellExecute = false, RedirectStandardOutput = true });
		string output = p.StandardOutput.ReadToEnd();
		p.WaitForExit();
		Assert.Equal(0, p.ExitCode);
		return output;
	}
}
