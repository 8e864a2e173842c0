using System;
using System.Diagnostics;
using System.IO;
using System.Linq;
using System.Reflection;
using System.Threading.Tasks;
using System.Windows.Forms;
using Xunit;

namespace SyreLix.Tests
{
	/// <summary>
	/// Shared by the tests: the device stand-in (DeviceStandIn.exe beside this assembly) with its port linked as a COMn
	/// name in a temporary folder that is the current folder while the test runs (so its tests share the
	/// "CurrentFolder" collection), and the panels' private members by name. Needs LD_PRELOAD of
	/// stubs/serialshim/libserialshim.so (test.sh sets it).
	/// </summary>
	static class StandIn
	{
		public static void On(string mode, string port, string options, Action<Process> test)
		{
			string dir = Path.Combine(Path.GetTempPath(), mode + "-" + Guid.NewGuid().ToString("N")), current = Environment.CurrentDirectory;
			Directory.CreateDirectory(dir);
			string exe = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "DeviceStandIn.exe");
			Process device = Process.Start(new ProcessStartInfo("mono", exe + " " + mode + " --link=" + port + " --quit-on-eof " + options)
			{
				WorkingDirectory = dir, UseShellExecute = false, RedirectStandardInput = true, RedirectStandardOutput = true
			});
			try
			{
				Assert.StartsWith("ready", Next(device));
				Environment.CurrentDirectory = dir;
				test(device);
			}
			finally
			{
				Environment.CurrentDirectory = current;
				device.StandardInput.Close();
				device.WaitForExit(5000);
				Directory.Delete(dir, true);
			}
		}

		public static string Next(Process device)
		{
			Task<string> line = device.StandardOutput.ReadLineAsync();
			Assert.True(line.Wait(10000), "the stand-in said nothing");
			return line.Result;
		}

		/// <summary>
		/// A QSB register as the stand-in's "regs" command lists it ("00=00000000 01=...").
		/// </summary>
		public static uint Register(Process device, int address)
		{
			device.StandardInput.WriteLine("regs");
			string key = address.ToString("X2") + "=", field;
			while ((field = Next(device).Split(' ').FirstOrDefault(f => f.StartsWith(key))) == null) { }
			return Convert.ToUInt32(field.Substring(3), 16);
		}

		/// <summary>
		/// Shows the panel on a form of its own, as a host does.
		/// </summary>
		public static Form Show(DevicePanel panel)
		{
			Form form = new Form();
			form.Controls.Add(panel);
			form.Show();
			return form;
		}

		// Lets the forms handle their messages and timers until the condition holds.
		public static void WaitFor(Func<bool> condition, string what)
		{
			DateTime limit = DateTime.Now.AddSeconds(10);
			while (!condition())
			{
				Assert.True(DateTime.Now < limit, what);
				Application.DoEvents();
				System.Threading.Thread.Sleep(10);
			}
		}

		const BindingFlags Private = BindingFlags.NonPublic | BindingFlags.Instance;

		public static T Get<T>(this object o, string field)
		{
			return (T)o.GetType().GetField(field, Private).GetValue(o);
		}

		public static void Set(this object o, string field, object value)
		{
			o.GetType().GetField(field, Private).SetValue(o, value);
		}

		public static object Call(this object o, string method, params object[] args)
		{
			return o.GetType().GetMethod(method, Private).Invoke(o, args);
		}
	}
}
