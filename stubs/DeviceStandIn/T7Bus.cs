// Stand-in for T7 inclinometers on one serial line, as SyreLix.T7 speaks to them (protocol in SyreLix/T7.cs):
// each T7 has its own address, serial number, product type, firmware text and speed, answers only frames to its address
// sent at its speed, and takes frames to address 126 without answering. The settings command changes its protocol and
// speed. Options: --t7=ADDRESS:SERIAL:TYPE:FIRMWARE:SPEED[,...] (default 1:4392:T7-SSI:9.13:9600,2:4393:T7-SSI:9.13:9600).
// Stdin: "list" prints each T7's state.
using System;
using System.Collections.Generic;
using System.Linq;
using System.Runtime.InteropServices;
using System.Text;

sealed class T7Bus : Device
{
	sealed class T7 { public byte Address, Protocol = 1; public int Serial, Speed; public string Type, Firmware; }

	[DllImport("libc")] static extern int open(string path, int flags);
	[DllImport("libc")] static extern int tcgetattr(int fd, byte[] t);
	[DllImport("libc")] static extern uint cfgetospeed(byte[] t);

	static readonly int[] Rates = { 115200, 57600, 38400, 19200, 9600 };  // index = baud code on the wire
	static readonly Dictionary<uint, int> Speeds = new Dictionary<uint, int> { { 13, 9600 }, { 14, 19200 }, { 15, 38400 }, { 4097, 57600 }, { 4098, 115200 } };
	readonly List<T7> t7s = new List<T7>();
	readonly List<byte> input = new List<byte>();
	DateTime last;
	int slave = -1;

	public T7Bus(Options o) : base(o)
	{
		foreach (string d in o.Str("t7", "1:4392:T7-SSI:9.13:9600,2:4393:T7-SSI:9.13:9600").Split(','))
		{
			string[] f = d.Split(':');
			t7s.Add(new T7 { Address = byte.Parse(f[0]), Serial = int.Parse(f[1]), Type = f[2], Firmware = f[3], Speed = int.Parse(f[4]) });
		}
	}

	// A second descriptor on the slave reads the speed the program set on its port.
	public override void Start() => slave = open(Line.SlaveName, 2 | 0x100);

	int HostSpeed()
	{
		var t = new byte[256];
		return tcgetattr(slave, t) == 0 && Speeds.TryGetValue(cfgetospeed(t), out int s) ? s : 0;
	}

	public override bool Command(string line)
	{
		if (line != "list") return false;
		foreach (T7 t in t7s)
			Console.WriteLine("T7 {0}: serial {1}, {2}, firmware {3}, {4} baud, protocol {5}", t.Address, t.Serial, t.Type, t.Firmware, t.Speed, t.Protocol);
		return true;
	}

	public override void Receive(byte[] data, int count)
	{
		// A pause of 20 ms ends a frame: bytes left from an earlier one are dropped.
		if ((DateTime.Now - last).TotalMilliseconds > 20) input.Clear();
		last = DateTime.Now;
		input.AddRange(data.Take(count));
		while (input.Count >= 2)
		{
			int length = input[1] == 1 ? 3 : input[1] == 2 ? 5 : 0;
			if (length == 0) { input.Clear(); return; }
			if (input.Count < length) return;
			byte[] f = input.Take(length).ToArray();
			input.RemoveRange(0, length);
			if (Xor(f, length - 1) == f[length - 1]) Handle(f);
		}
	}

	void Handle(byte[] f)
	{
		int speed = HostSpeed();
		foreach (T7 t in t7s.Where(t => (f[0] == t.Address || f[0] == 126) && t.Speed == speed))
		{
			bool reply = f[0] == t.Address;
			if (f[1] == 1 && reply)
			{
				var b = new List<byte> { t.Address, 1 };
				b.AddRange(BitConverter.GetBytes(t.Serial).Reverse());
				b.AddRange(BitConverter.GetBytes(t.Speed).Reverse());
				b.AddRange(Encoding.ASCII.GetBytes(t.Type.PadRight(8, '\0').Substring(0, 8)));
				b.AddRange(Encoding.ASCII.GetBytes(t.Firmware.PadRight(8, '\0').Substring(0, 8)));
				Reply(b);
			}
			else if (f[1] == 2 && f[3] < Rates.Length)
			{
				if (reply) Reply(new List<byte> { t.Address, 2 });
				t.Protocol = f[2];
				t.Speed = Rates[f[3]];
			}
		}
	}

	void Reply(List<byte> b)
	{
		b.Add(Xor(b.ToArray(), b.Count));
		Line.Write(b.ToArray());
	}

	static byte Xor(byte[] b, int n)
	{
		byte x = 0;
		for (int i = 0; i < n; i++) x ^= b[i];
		return x;
	}
}
