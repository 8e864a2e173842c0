// Stand-in for what Mono's System.IO.Ports.SerialPort lacks: ReceivedBytesThreshold (Mono's setter throws),
// the DataReceived event (Mono never raises it) and the COMn port names (Mono lists only /dev names; COMn links in the
// working folder reach the device stand-in's pty). In the global namespace, so files with a file-level
// `using System.IO.Ports` / `Imports System.IO.Ports` get this class for `SerialPort`.
using System;
using System.IO;
using System.IO.Ports;
using System.Linq;
using System.Reflection;
using System.Text.RegularExpressions;
using System.Threading;

public class SerialPort : System.IO.Ports.SerialPort
{
	SerialDataReceivedEventHandler received;
	Thread watcher;

	public SerialPort() { }
	public SerialPort(string portName) : base(portName) { }

	public new int ReceivedBytesThreshold { get; set; } = 1;

	// Mono's ReadExisting waits ReadTimeout and throws when nothing waits; .NET returns "".
	public new string ReadExisting() => BytesToRead > 0 ? base.ReadExisting() : "";

	// Raised on a background thread when new bytes wait and their number reaches ReceivedBytesThreshold.
	public new event SerialDataReceivedEventHandler DataReceived
	{
		add
		{
			lock (this)
			{
				received += value;
				if (watcher == null) (watcher = new Thread(Watch) { IsBackground = true }).Start();
			}
		}
		remove { lock (this) received -= value; }
	}

	void Watch()
	{
		var args = (SerialDataReceivedEventArgs)Activator.CreateInstance(typeof(SerialDataReceivedEventArgs),
			BindingFlags.Instance | BindingFlags.NonPublic | BindingFlags.Public, null, new object[] { SerialData.Chars }, null);
		int last = 0;
		while (true)
		{
			SerialDataReceivedEventHandler h;
			lock (this)
			{
				if ((h = received) == null) { watcher = null; return; }
			}
			int n = Waiting();
			if (n >= ReceivedBytesThreshold && n != last)
			{
				h(this, args);
				n = Waiting();
			}
			last = n;
			Thread.Sleep(2);
		}
	}

	int Waiting()
	{
		try { return IsOpen ? BytesToRead : 0; } catch (Exception) { return 0; }
	}

	public static new string[] GetPortNames()
	{
		return System.IO.Ports.SerialPort.GetPortNames().Concat(Directory.GetFiles(".", "COM*")
			.Select(Path.GetFileName).Where(f => Regex.IsMatch(f, "^COM[0-9]+$"))).ToArray();
	}
}
