// Stand-in for a serial line: a pseudo-terminal whose slave end programs open as their serial port. The stand-in keeps
// the slave open itself, links it under the names the programs use, and hears DTR changes through the FIFO the serial
// shim (stubs/serialshim) writes to: $SERIALSHIM_DIR (default /tmp/serialshim)/<pts number>.dtr.
using System;
using System.Collections.Generic;
using System.IO;
using System.Runtime.InteropServices;
using System.Text;
using System.Threading;

sealed class Pty
{
	[DllImport("libc", SetLastError = true)] static extern int posix_openpt(int flags);
	[DllImport("libc", SetLastError = true)] static extern int grantpt(int fd);
	[DllImport("libc", SetLastError = true)] static extern int unlockpt(int fd);
	[DllImport("libc", SetLastError = true)] static extern int ptsname_r(int fd, byte[] buf, IntPtr len);
	[DllImport("libc", SetLastError = true)] static extern int open(string path, int flags);
	[DllImport("libc", SetLastError = true)] static extern int close(int fd);
	[DllImport("libc", SetLastError = true)] static extern int tcgetattr(int fd, byte[] t);
	[DllImport("libc")] static extern void cfmakeraw(byte[] t);
	[DllImport("libc", SetLastError = true)] static extern int tcsetattr(int fd, int act, byte[] t);
	[DllImport("libc", SetLastError = true)] static extern IntPtr read(int fd, byte[] b, IntPtr n);
	[DllImport("libc", SetLastError = true)] static extern IntPtr write(int fd, byte[] b, IntPtr n);
	[DllImport("libc", SetLastError = true)] static extern int poll(long[] fds, uint n, int timeout);
	[DllImport("libc", SetLastError = true)] static extern int mkfifo(string path, uint mode);
	[DllImport("libc", SetLastError = true)] static extern int symlink(string target, string link);
	[DllImport("libc", SetLastError = true)] static extern int unlink(string path);

	const int O_RDWR = 2, O_NOCTTY = 0x100, O_NONBLOCK = 0x800, EAGAIN = 11;
	readonly Device dev;
	readonly List<string> made = new List<string>();
	int master = -1, slave = -1;
	public string SlaveName;

	public Pty(Device d) { dev = d; d.Line = this; }

	public void Open(List<string> links)
	{
		master = posix_openpt(O_RDWR | O_NOCTTY | O_NONBLOCK);  // a program that stops reading makes writes drop, not block
		if (master < 0 || grantpt(master) != 0 || unlockpt(master) != 0) throw Fail("posix_openpt");
		var name = new byte[128];
		if (ptsname_r(master, name, (IntPtr)name.Length) != 0) throw Fail("ptsname_r");
		SlaveName = Encoding.ASCII.GetString(name, 0, Array.IndexOf(name, (byte)0));
		slave = open(SlaveName, O_RDWR | O_NOCTTY);
		var t = new byte[256];
		if (slave < 0 || tcgetattr(slave, t) != 0) throw Fail(SlaveName);
		cfmakeraw(t);
		tcsetattr(slave, 0, t);
		foreach (var l in links)
		{
			string path = Path.GetFullPath(l);
			unlink(path);  // a link left by an earlier run
			if (symlink(SlaveName, path) != 0) throw Fail("link " + path);
			made.Add(path);
		}
		string dir = Environment.GetEnvironmentVariable("SERIALSHIM_DIR") ?? "/tmp/serialshim";
		Directory.CreateDirectory(dir);
		string fifo = Path.Combine(dir, SlaveName.Substring(SlaveName.LastIndexOf('/') + 1) + ".dtr");
		unlink(fifo);
		int f = mkfifo(fifo, 0x1B6) == 0 ? open(fifo, O_RDWR) : -1;  // read-write, so it never reads EOF
		if (f < 0) throw Fail(fifo);
		made.Add(fifo);
		Loop(master, b => { lock (dev) dev.Receive(b.Item1, b.Item2); });
		Loop(f, b => { for (int i = 0; i < b.Item2; i++) lock (dev) dev.Dtr(b.Item1[i] == '1'); });
	}

	static void Loop(int fd, Action<Tuple<byte[], int>> on)
	{
		new Thread(() =>
		{
			var buf = new byte[4096];
			while (true)
			{
				poll(new[] { (uint)fd | 1L << 32 }, 1, -1);  // struct pollfd { fd, POLLIN }
				int n = (int)read(fd, buf, (IntPtr)buf.Length);
				if (n > 0) on(Tuple.Create(buf, n));
				else if (n == 0 || Marshal.GetLastWin32Error() != EAGAIN) return;
			}
		}) { IsBackground = true }.Start();
	}

	// Bytes to the program.
	public void Write(byte[] b)
	{
		lock (this) write(master, b, (IntPtr)b.Length);
	}

	public void Close()
	{
		foreach (var p in made) unlink(p);
		made.Clear();
	}

	static Exception Fail(string what) => new IOException(what + ": errno " + Marshal.GetLastWin32Error());
}
