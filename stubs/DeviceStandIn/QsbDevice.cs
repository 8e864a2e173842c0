// Stand-in for a QSB board (quadrature encoder interface; types D, M, S, I) as QSB.cs, 002 and 009 use it on the wire.
// A DTR rise (or Command 0) restarts it: streams stop and 50 ms later the banner "QSB-S 1 READY!" (or "QSB Initialize!"
// while the version register holds no serial number) is sent. Requests R/W/S + 2 hex register (+ 1-8 hex value) end
// with CR or LF; replies are letter, register, value (and timestamp) with spaces, '!', CR and LF as register 0x15 says.
// A count stream (S0E) sends the count at most every Interval (0x0C) ms once it moved by Threshold (0x0B) counts; with a
// Threshold of 0 it sends it every Interval ms whether it moved or not (every PACE ms when the Interval is 0 too).
// Options: --type=S|D|M|I --serial=N --uninit --firmware=N --speed=CYCLES_PER_S --toggle=BIT:MS --trace
// Stdin: speed X | stop | in BIT 0|1 | pulse BIT | regs
using System;
using System.Diagnostics;
using System.Globalization;
using System.Text;
using System.Threading;

sealed class QsbDevice : Device
{
	const int IO = 0x01, IOConfig = 0x02, Mode0 = 0x03, Mode1 = 0x04, Captured = 0x05, Status = 0x06, Latch = 0x07,
		Preset = 0x08, Clear = 0x09, Load = 0x0A, Threshold = 0x0B, Interval = 0x0C, TimeStamp = 0x0D, Count = 0x0E,
		StepRate = 0x0F, StepsToMove = 0x11, JogRate = 0x12, MotorStatus = 0x13, Version = 0x14, Format = 0x15, Cmd = 0x16;
	const int PACE = 100;           // ms between count lines streamed with threshold 0 and interval 0
	readonly uint[] reg = new uint[256];
	readonly bool[] streaming = new bool[256];
	readonly uint[] sent = new uint[256];
	readonly StringBuilder request = new StringBuilder();
	readonly Stopwatch clock = Stopwatch.StartNew();
	readonly bool trace;
	readonly int toggleBit, toggleMs;
	double speed, shaft, motor, stampStart, sentAt, lastTick, toggleAt, bootAt;
	uint inputs, latched = 0x04;    // PowerLoss until the status is cleared
	int toGo;                       // steps left of a move
	bool up = true, moving, jogging, paused;

	public QsbDevice(Options o) : base(o)
	{
		int type = "DMSI".IndexOf(o.Str("type", "S").ToUpperInvariant()[0]);
		if (type < 0) throw new ArgumentException("--type must be S, D, M or I");
		uint serial = o.Flag("uninit") ? 0 : (uint)o.Num("serial", 27544);
		reg[Version] = serial << 12 | (uint)type << 8 | (uint)o.Num("firmware", 1);
		reg[Format] = 0x0B;
		speed = o.Num("speed", 10);
		trace = o.Flag("trace");
		var t = o.Str("toggle", "").Split(':');
		if (t[0] != "")
		{
			toggleBit = int.Parse(t[0]);
			toggleMs = t.Length > 1 ? int.Parse(t[1]) : 1000;
		}
	}

	double Now => clock.Elapsed.TotalMilliseconds;

	public override void Start()
	{
		toggleAt = lastTick = Now;
		new Thread(() => { while (true) { Thread.Sleep(1); lock (this) Tick(); } }) { IsBackground = true }.Start();
	}

	public override void Dtr(bool on)
	{
		if (trace) Console.WriteLine("DTR " + (on ? "on" : "off"));
		Restart(on);
	}

	// Streams stop, a partial request is dropped; the banner follows after a 50 ms boot unless DTR drops first.
	void Restart(bool boot)
	{
		Array.Clear(streaming, 0, streaming.Length);
		request.Clear();
		bootAt = boot ? Now + 50 : 0;
	}

	void Banner()
	{
		uint v = reg[Version];
		Send(v >> 12 == 0 ? "QSB Initialize!\r\n" : "QSB-" + "DMSI"[(int)(v >> 8 & 3)] + " " + (v & 0xFF) + " READY!\r\n");
	}

	public override void Receive(byte[] data, int n)
	{
		for (int i = 0; i < n; i++)
		{
			char c = (char)data[i];
			if (c == '\r' || c == '\n')
			{
				Request(request.ToString().Trim());
				request.Clear();
			}
			else if (c != '!' && request.Length < 64) request.Append(c);
		}
	}

	void Request(string s)
	{
		if (s.Length < 3 || "RWS".IndexOf(s[0]) < 0) return;
		if (trace) Console.WriteLine("> " + s);
		uint value = 0;
		if (!byte.TryParse(s.Substring(1, 2), NumberStyles.AllowHexSpecifier, null, out byte r)) return;
		if (s[0] == 'W' && (s.Length > 11 || !uint.TryParse(s.Substring(3), NumberStyles.AllowHexSpecifier, null, out value))) return;
		if (s[0] == 'W') Write(r, value);
		if (s[0] == 'S' && (r == IO || r == Captured || r == Status || r == Count || r == MotorStatus))
		{
			streaming[r] = true;
			sentAt = Now;
		}
		Reply(char.ToLowerInvariant(s[0]), r);
		if (s[0] == 'W' && r == Cmd && (value & 0xFF) == 0) Restart(true);
	}

	uint Value(int r)
	{
		switch (r)
		{
			case IO:
				uint outs = reg[IOConfig] >> 8 & 0xF;
				return (inputs & ~outs | reg[IO] & outs) & 0xF;
			case Status:
				uint size = Mask();
				return latched | (reg[Count] > size >> 1 ? 1u : 0) | (up ? 2u : 0) | ((reg[Mode1] & 4) == 0 ? 8u : 0);
			case TimeStamp: return Stamp();
			case MotorStatus: return (moving || jogging ? 1u : 0) | (paused ? 2u : 0);
		}
		return reg[r];
	}

	uint Stamp() => (uint)((Now - stampStart) / (3125.0 / 1600.0));
	uint Mask() => 0xFFFFFFFFu >> (int)(8 * (reg[Mode1] & 3));

	void Write(int r, uint v)
	{
		reg[r] = r == Version ? v & 0xFFFFFF00 | reg[Version] & 0xFF : v;
		switch (r)
		{
			case IO: Console.WriteLine("outputs = " + Convert.ToString(v & 0xF, 2).PadLeft(4, '0')); break;
			case Version: Console.WriteLine("initialised: serial " + (v >> 12) + ", type " + "DMSI"[(int)(v >> 8 & 3)]); break;
			case TimeStamp: stampStart = Now; break;
			case Clear:
				if (v < 2) reg[Mode0 + v] = 0;
				if (v == 2) reg[Count] = 0;
				if (v == 3) latched = 0;
				break;
			case Load:
				if (v == 0) reg[Count] = reg[Preset] & Mask();
				if (v == 1) reg[Latch] = reg[Count];
				break;
			case Cmd:
				switch (v & 0xFF)
				{
					case 1: Array.Clear(streaming, 0, streaming.Length); break;
					case 4: case 5: moving = jogging = paused = false; break;
					case 6: paused = moving || jogging; break;
					case 7: paused = false; break;
					case 8: toGo = (int)reg[StepsToMove]; moving = toGo != 0; jogging = paused = false; motor = 0; break;
					case 9: jogging = true; moving = paused = false; break;
				}
				break;
		}
	}

	void Reply(char letter, int r) => Send(Line(letter, r, Value(r)));

	string Line(char letter, int r, uint v)
	{
		uint f = reg[Format];
		string sp = (f & 8) != 0 ? " " : "";
		string s = letter + sp + r.ToString("X2") + sp + v.ToString("X8") + ((f & 4) != 0 ? sp + Stamp().ToString("X8") : "") + "!" +
			((f & 2) != 0 ? "\r" : "") + ((f & 1) != 0 ? "\n" : "");
		if (trace) Console.WriteLine("< " + s.TrimEnd());
		sent[r] = v;
		return s;
	}

	void Tick()
	{
		double now = Now, dt = (now - lastTick) / 1000;
		lastTick = now;
		if (bootAt > 0 && now >= bootAt)
		{
			bootAt = 0;
			Banner();
		}
		// Encoder shaft: speed in cycles per second, counted 1, 1, 2 or 4 times per cycle by the quadrature mode.
		shaft += speed * dt * new[] { 1, 1, 2, 4 }[reg[Mode0] & 3];
		for (; shaft >= 1; shaft--) Step(1);
		for (; shaft <= -1; shaft++) Step(-1);
		// Motor: a move of StepsToMove at StepRate, or a jog at the signed JogRate; one count per step.
		if ((moving || jogging) && !paused)
		{
			motor += (jogging ? (int)reg[JogRate] : Math.Sign(toGo) * (double)reg[StepRate]) * dt;
			while (Math.Abs(motor) >= 1 && (jogging || toGo != 0))
			{
				int d = Math.Sign(motor);
				Step(d);
				motor -= d;
				if (!jogging) toGo -= d;
			}
			moving &= toGo != 0;
		}
		if (toggleMs > 0 && now - toggleAt >= toggleMs)
		{
			toggleAt = now;
			SetInput(toggleBit, (inputs >> toggleBit & 1) == 0);
		}
		// Streams send new values: the count as the header says (interval 0 and threshold 1 or more: every 1 ms at most);
		// IO, status and motor status when they change; the captured count when it is captured (SetInput).
		if (streaming[Count] && now - sentAt >= (reg[Interval] > 0 ? reg[Interval] : reg[Threshold] == 0 ? PACE : 1) &&
			Math.Abs((long)reg[Count] - sent[Count]) >= reg[Threshold])
		{
			sentAt = now;
			Reply('s', Count);
		}
		foreach (int r in new[] { IO, Status, MotorStatus })
			if (streaming[r] && Value(r) != sent[r]) Reply('s', r);
	}

	// One count up or down, as the counter mode of CounterMode0 bits 3-2 says: free running (wraps at the counter size),
	// non-recycle and range limit (hold at the end), modulo N (wraps within 0..preset).
	void Step(int d)
	{
		if ((reg[Mode1] & 4) != 0) return;   // counter disabled
		uint mode = reg[Mode0] >> 2 & 3, max = mode >= 2 ? reg[Preset] : Mask(), c = reg[Count];
		if (d > 0 && c >= max) { latched |= 0x80; c = mode == 0 || mode == 3 ? 0 : c; }
		else if (d < 0 && c == 0) { latched |= 0x40; c = mode == 0 || mode == 3 ? max : c; }
		else c = (uint)(c + d);
		if (c == reg[Preset]) latched |= 0x20;
		reg[Count] = c;
		up = d > 0;
	}

	// An input edge on a pin whose interrupt is enabled (DigitalIOConfiguration bit 4+n), rising unless its polarity
	// bit n (or CounterMode1's invert index) says falling, is an index: CounterMode0 bits 5-4 then load the preset,
	// reset the count or capture it into CapturedEncoderCounter (streamed as 's05').
	void SetInput(int bit, bool on)
	{
		uint was = inputs;
		inputs = on ? inputs | 1u << bit : inputs & ~(1u << bit);
		if (trace) Console.WriteLine("inputs = " + Convert.ToString(inputs, 2).PadLeft(4, '0'));
		if (was == inputs || (reg[IOConfig] >> (4 + bit) & 1) == 0) return;
		bool falling = ((reg[IOConfig] >> bit ^ reg[Mode1] >> 3) & 1) != 0;
		if (on == falling) return;
		latched |= 0x10;
		switch (reg[Mode0] >> 4 & 3)
		{
			case 1: reg[Count] = reg[Preset] & Mask(); break;
			case 2: reg[Count] = 0; break;
			case 3:
				reg[Captured] = reg[Count];
				if (streaming[Captured]) Reply('s', Captured);
				break;
		}
	}

	public override bool Command(string line)
	{
		var a = line.Split(new[] { ' ' }, StringSplitOptions.RemoveEmptyEntries);
		int bit = a.Length > 1 && int.TryParse(a[1], out int b) && b >= 0 && b < 4 ? b : -1;
		switch (a[0])
		{
			case "speed" when a.Length > 1 && double.TryParse(a[1], NumberStyles.Float, CultureInfo.InvariantCulture, out double s):
				speed = s;
				return true;
			case "stop": speed = 0; return true;
			case "in" when bit >= 0 && a.Length > 2: SetInput(bit, a[2] == "1"); return true;
			case "pulse" when bit >= 0: SetInput(bit, true); SetInput(bit, false); return true;
			case "regs":
				for (int r = 0; r <= Cmd; r++) Console.Write(r.ToString("X2") + "=" + Value(r).ToString("X8") + (r % 8 == 7 ? "\n" : " "));
				Console.WriteLine();
				return true;
		}
		return false;
	}
}
