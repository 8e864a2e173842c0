// Stand-in for the serial hardware (QSB, SEI bus of A2 encoders, T7 inclinometers): plays one device on a
// pseudo-terminal whose slave end is linked where the programs look for ports.
// Usage: mono DeviceStandIn.exe <mode> [--link=PATH]... [--option[=value]]...
// Ends on Ctrl-C, SIGTERM, SIGHUP, "quit" typed on stdin, or stdin EOF when --quit-on-eof is given.
using System;
using System.Collections.Generic;
using System.Threading;
using Mono.Unix;
using Mono.Unix.Native;

static class Program
{
	static Device Create(string mode, Options o)
	{
		switch (mode)
		{
			case "qsb": return new QsbDevice(o);
			case "sei": return new SeiBus(o);
			case "t7": return new T7Bus(o);
		}
		return null;
	}

	static int Main(string[] args)
	{
		var o = new Options(args);
		Device dev = args.Length > 0 ? Create(args[0].ToLowerInvariant(), o) : null;
		if (dev == null)
		{
			Console.WriteLine("Syntax: DeviceStandIn qsb|sei|t7 [--link=/dev/ttyUSB0] [--link=COM6] [--quit-on-eof] [device options]");
			return 1;
		}
		var pty = new Pty(dev);
		try
		{
			pty.Open(o.Links);
			Console.WriteLine("ready " + pty.SlaveName + (o.Links.Count > 0 ? " linked as " + string.Join(", ", o.Links) : ""));
			lock (dev) dev.Start();
			var input = new Thread(() =>
			{
				string line;
				while ((line = Console.ReadLine()) != null)
				{
					line = line.Trim();
					if (line == "quit") break;
					if (line.Length == 0) continue;
					bool ok;
					lock (dev) ok = dev.Command(line);
					if (!ok) Console.WriteLine("? " + line);
				}
				if (line != null || o.Flag("quit-on-eof")) Quit(pty, 0);
			}) { IsBackground = true };
			input.Start();
			var signals = new[] { new UnixSignal(Signum.SIGINT), new UnixSignal(Signum.SIGTERM), new UnixSignal(Signum.SIGHUP) };
			UnixSignal.WaitAny(signals);
			Quit(pty, 0);
		}
		catch (Exception e)
		{
			Console.WriteLine("error: " + e.Message);
			Quit(pty, 2);
		}
		return 0;
	}

	static void Quit(Pty pty, int code)
	{
		pty.Close();
		Console.WriteLine("stopped");
		Environment.Exit(code);
	}
}

// Command-line options after the mode: --name=value or --name; --link may repeat.
sealed class Options
{
	readonly Dictionary<string, string> values = new Dictionary<string, string>();
	public readonly List<string> Links = new List<string>();

	public Options(string[] args)
	{
		for (int i = 1; i < args.Length; i++)
		{
			string a = args[i].TrimStart('-');
			int eq = a.IndexOf('=');
			string k = eq < 0 ? a : a.Substring(0, eq), v = eq < 0 ? "" : a.Substring(eq + 1);
			if (k == "link") Links.Add(v); else values[k] = v;
		}
	}

	public bool Flag(string name) => values.ContainsKey(name);
	public string Str(string name, string def) => values.TryGetValue(name, out var v) && v != "" ? v : def;
	public double Num(string name, double def) => double.TryParse(Str(name, null), System.Globalization.NumberStyles.Float, System.Globalization.CultureInfo.InvariantCulture, out var d) ? d : def;
}
