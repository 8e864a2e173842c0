using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.IO;
using System.Linq;
using System.Threading;
using Xunit;

namespace SyreLix.Tests
{
	/// <summary>
	/// A2 and SEIBus against the SEI bus stand-in (DeviceStandIn sei), whose port is a COMn link in a temporary
	/// current folder. Needs LD_PRELOAD of stubs/serialshim/libserialshim.so (test.sh sets it).
	/// </summary>
	[Collection("CurrentFolder")]
	public class A2SEIBusTests
	{
		static void OnBus(string port, string options, Action<Process> test)
		{
			string dir = Path.Combine(Path.GetTempPath(), "sei-" + Guid.NewGuid().ToString("N")), current = Environment.CurrentDirectory;
			Directory.CreateDirectory(dir);
			string exe = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "DeviceStandIn.exe");
			Process bus = Process.Start(new ProcessStartInfo("mono", exe + " sei --link=" + port + " --quit-on-eof --step=0 " + options)
			{
				WorkingDirectory = dir, UseShellExecute = false, RedirectStandardInput = true, RedirectStandardOutput = true
			});
			try
			{
				Assert.StartsWith("ready", bus.StandardOutput.ReadLine());
				Environment.CurrentDirectory = dir;
				test(bus);
			}
			finally
			{
				Environment.CurrentDirectory = current;
				bus.StandardInput.Close();
				bus.WaitForExit(5000);
				Directory.Delete(dir, true);
			}
		}

		[Fact]
		public void ScanOpensTheA2sOnTheBusUpToTheDeviceLimit()
		{
			OnBus("COM41", "--a2=2,5,9", _ =>
			{
				A2 prototype = new A2();
				prototype.ScanSettings.LimitDeviceCount = 2;
				SEIBus bus = (SEIBus)prototype.USDInternalCreateInstance("COM41", prototype.ScanSettings);
				A2[] a2s = bus.Devices.Cast<A2>().ToArray();
				Assert.Equal(new byte[] { 2, 5 }, a2s.Select(a2 => a2.Address));
				Assert.Equal("COM41.5", a2s[1].ToString());
				Assert.NotEqual(a2s[0].SerialNumber, a2s[1].SerialNumber);
				bus.Close();
				Assert.False(bus.IsOpen);
				Assert.Equal(0, bus.DeviceCount);
			});
		}

		[Fact]
		public void CountSetHereOrTurnedOnTheDeviceIsReadAndReported()
		{
			OnBus("COM42", "--a2=4", device =>
			{
				A2 a2 = new A2() { PortName = "COM42", Address = 4 };
				uint reported = 0, count = 0;
				AutoResetEvent changed = new AutoResetEvent(false);
				a2.OnCountChange += args => { reported = args.Value; changed.Set(); };
				a2.Open();
				try
				{
					Assert.True(a2.SetCount(1000));
					Assert.True(a2.GetCount(ref count));
					Assert.Equal(1000u, count);
					device.StandardInput.WriteLine("count 4 1234");
					while (reported != 1234)
						Assert.True(changed.WaitOne(3000));
					Assert.True(a2.ResetCount());
					Assert.True(a2.GetCount(ref count));
					Assert.Equal(0u, count);
				}
				finally
				{
					a2.Close();
				}
			});
		}

		[Fact]
		public void BytesSentOnTheBusAndTheReplyAreBothReported()
		{
			OnBus("COM44", "--a2=2", _ =>
			{
				SEIBus bus = SEIBusManagerSingleton.Instance.GetBus("COM44");
				List<string> log = new List<string>();
				bus.OnDataSent += args => log.Add(args.Data);
				bus.OnDataReceived += args => log.Add(args.Data);
				bus.Open();
				byte[] reply = new byte[20];
				int count = 10;
				bus.SendReceive(new byte[] { 0x82, 0x01, 0x83 }, 3, ref reply, ref count, 150);
				bus.Close();
				Assert.Equal(new[] { "Sent 82 01 83", "Received C2 01 C3" }, log);
			});
		}

		[Fact]
		public void OpenWithoutAnA2AtTheAddressTakesTheFirstThatAnswers()
		{
			OnBus("COM43", "--a2=6,11", _ =>
			{
				A2 a2 = new A2() { PortName = "COM43", Address = 15 };
				a2.Open();
				a2.Close();
				Assert.Equal(6, a2.Address);
			});
		}
	}
}
