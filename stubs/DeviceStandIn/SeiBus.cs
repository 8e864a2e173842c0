// Stand-in for an SEI bus carrying several A2 encoders, as SEIBus and A2 (SyreLix/SEIBus.cs, A2.cs) speak to it:
// each A2 at its address keeps a count that moves on its own and answers the frames addressed to it (protocol in SEIBus.cs).
// Options: --a2=3,7,15 (addresses), --step=1 (the n-th A2 moves n*step counts per tick), --tick=200 (ms),
// --serial=N (serial number of the A2 at address 0; default 1000 + 100 * the number of the first COMn link).
// Stdin: "count <address> <value>" turns that encoder to a count.
using System;
using System.Collections.Generic;
using System.Linq;
using System.Threading;

sealed class SeiBus : Device
{
	sealed class A2 { public int Address, Serial, Rate; public uint Count; }

	readonly List<A2> a2s = new List<A2>();
	readonly List<byte> input = new List<byte>();
	Timer timer;

	public SeiBus(Options o) : base(o)
	{
		string com = o.Links.Select(l => System.IO.Path.GetFileName(l)).FirstOrDefault(l => l.StartsWith("COM")) ?? "COM0";
		int serial = (int)o.Num("serial", 1000 + 100 * int.Parse(com.Substring(3)));
		foreach (string a in o.Str("a2", "3,7,15").Split(','))
		{
			int address = int.Parse(a) & 0x0F;
			a2s.Add(new A2 { Address = address, Serial = serial + address, Rate = (a2s.Count + 1) * (int)o.Num("step", 1) });
		}
	}

	public override void Start()
	{
		int tick = (int)Opt.Num("tick", 200);
		timer = new Timer(_ => { lock (this) foreach (A2 a in a2s) a.Count += (uint)a.Rate; }, null, tick, tick);
	}

	public override bool Command(string line)
	{
		string[] w = line.Split(' ');
		A2 a = w.Length == 3 && w[0] == "count" ? a2s.Find(x => x.Address.ToString() == w[1]) : null;
		if (a != null) a.Count = uint.Parse(w[2]);
		return a != null;
	}

	// Request: 0x80|address, command, data, XOR checksum. Only 0x03 (1 byte) and 0x11 (4 bytes) carry data.
	public override void Receive(byte[] data, int count)
	{
		input.AddRange(data.Take(count));
		while (input.Count >= 2)
		{
			if ((input[0] & 0xF0) != 0x80) { input.RemoveAt(0); continue; }
			int n = 3 + (input[1] == 0x03 ? 1 : input[1] == 0x11 ? 4 : 0);
			if (input.Count < n) break;
			byte[] f = input.Take(n).ToArray();
			input.RemoveRange(0, n);
			A2 a = a2s.Find(x => x.Address == (f[0] & 0x0F));
			if (a != null && Xor(f, n - 1) == f[n - 1]) Answer(a, f);
		}
	}

	void Answer(A2 a, byte[] f)
	{
		byte[] data;
		switch (f[1])
		{
			case 0x01: data = new byte[0]; break;
			case 0x02: data = Be((uint)a.Serial).Concat(new byte[] { 1, 0 }).ToArray(); break;
			case 0x03:
				if (a2s.Exists(x => x.Address == (f[2] & 0x0F) && x != a)) return;
				a.Address = f[2] & 0x0F;
				data = new byte[0];
				break;
			case 0x11: a.Count = (uint)(f[2] << 24 | f[3] << 16 | f[4] << 8 | f[5]); data = Be(a.Count); break;
			case 0x10: data = Be(a.Count); break;
			default: return;
		}
		byte[] r = new byte[] { (byte)(0xC0 | a.Address), f[1] }.Concat(data).Concat(new byte[1]).ToArray();
		r[r.Length - 1] = Xor(r, r.Length - 1);
		Line.Write(r);
	}

	static byte[] Be(uint v) => new[] { (byte)(v >> 24), (byte)(v >> 16), (byte)(v >> 8), (byte)v };

	static byte Xor(byte[] f, int n)
	{
		byte x = 0;
		for (int i = 0; i < n; i++) x ^= f[i];
		return x;
	}
}
