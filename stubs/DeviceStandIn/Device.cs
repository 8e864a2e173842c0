// Stand-in for the serial hardware: the base of the device modes. One Device plays what sits behind one serial line.
using System.Text;

abstract class Device
{
	public Pty Line;                  // set before Start
	protected readonly Options Opt;

	protected Device(Options o) { Opt = o; }

	// The pty is open and linked; start timers here. Every call into a Device is made under lock(device);
	// timers and threads of the device take lock(this) too.
	public virtual void Start() { }

	// Bytes the program wrote to its serial port.
	public abstract void Receive(byte[] data, int count);

	// The program switched DTR on or off (reported by the serial shim).
	public virtual void Dtr(bool on) { }

	// A line typed on the stand-in's stdin; false prints "?".
	public virtual bool Command(string line) => false;

	protected void Send(string s) => Line.Write(Encoding.ASCII.GetBytes(s));
}
