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
}
