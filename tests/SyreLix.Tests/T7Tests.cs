using System;
using System.Collections.Generic;
using System.Drawing;
using System.IO;
using System.Linq;
using Xunit;

namespace SyreLix.Tests
{
	/// <summary>
	/// T7 against the T7 stand-in (DeviceStandIn t7), whose port is a COMn link in a temporary current folder.
	/// Needs LD_PRELOAD of stubs/serialshim/libserialshim.so (test.sh sets it).
	/// </summary>
	[Collection("CurrentFolder")]
	public class T7Tests
	{
		[Fact]
		public void PingStopsAtTheDeviceLimitAndCloseEmptiesTheBus()
		{
			// Three T7s at addresses 1, 4 and 7; with a limit of two, Ping keeps the first two, 1
			// and 4.
			StandIn.On("t7", "COM51", "--t7=1:4392:T7-SSI:9.13:9600,4:4395:T7-485:10.2:9600,7:4398:T7-SSI:9.13:9600", _ =>
			{
				T7 bus = new T7() { Connection = "COM51" };
				bus.ScanSettings.LimitDeviceCount = 2;
				Assert.True(bus.Ping(true, true));
				Assert.Equal(new byte[] { 1, 4 }, bus.Devices.Cast<T7>().Select(t7 => t7.Address));
				bus.Close();
				Assert.False(bus.IsOpen);
				Assert.Equal(0, bus.DeviceCount);
			});
		}

		[Fact]
		public void BaudRateSetOnTheBusChangesEveryT7AndThePort()
		{
			StandIn.On("t7", "COM52", "--t7=2:100:T7-SSI:9.13:9600,3:101:T7-SSI:9.13:9600", _ =>
			{
				T7 bus = new T7() { Connection = "COM52" };
				Assert.True(bus.Ping(true, true));
				// Set after Ping; the exchange below and GetDeviceInfo then expect the devices to
				// answer at the new rate.
				bus.BaudRate = 19200;
				List<string> log = new List<string>();
				bus.OnDataSent += args => log.Add(args.Data);
				bus.OnDataReceived += args => log.Add(args.Data);
				byte[] reply = new byte[20];
				int count = 10;
				bus.SendReceive(new byte[] { 3, 1, 2 }, 3, ref reply, ref count, 150);
				// One log line per direction, each a prefix with a colon followed by
				// space-separated hex bytes.
				Assert.Equal(new[] { "Sent: 03 01 02", "Received: 03 01 00 00 00 65 00 00 4B 00" }, log);
				int serial = 0;
				string firmware = "", type = "";
				short speed = 0;
				Assert.True(((T7)bus.Devices[0]).GetDeviceInfo(ref serial, ref firmware, ref type, ref speed));
				Assert.Equal(19200, speed);
				bus.Close();
			});
		}

		[Fact]
		public void PingWithoutAT7ReportsThroughOnError()
		{
			// The only T7 here is listed at 19200; Ping returns false and raises exactly one
			// OnError message naming the port.
			StandIn.On("t7", "COM53", "--t7=5:1:T7-SSI:9.13:19200", _ =>
			{
				T7 bus = new T7() { Connection = "COM53" };
				List<string> errors = new List<string>();
				bus.OnError += args => errors.Add(args.Message);
				Assert.False(bus.Ping(true, true));
				Assert.Equal(new[] { "No T7 found on COM53." }, errors);
				Assert.Null(new T7().USDInternalCreateInstance("COM54", new T7().ScanSettings));
				bus.Close();
			});
		}

		// The panel's settings file (under %AppData%, which test.sh sets) is read back as saved; one that no
		// longer reads is not held open, so it can be written again.
		[Fact]
		public void PanelSettingsReadBackAsSavedAndABadFileStaysWritable()
		{
			// The bus is never opened; only its name is used to place the settings file.
			T7 bus = new T7() { Connection = "COM55" };
			Assert.True(new DevicePanelSettingsParentT7() { ShowActivityLog = false, WindowSize = new Size(500, 400) }.XmlWrite(bus));
			DevicePanelSettingsParentT7 settings = DevicePanelSettingsParentT7.XmlRead(bus);
			Assert.False(settings.ShowActivityLog);
			Assert.Equal(new Size(500, 400), settings.WindowSize);

			// The path is built from AppData, the bus's ToString and .xml; a root element of
			// another name does not read, and XmlRead falls back to ShowActivityLog true.
			string file = Environment.GetEnvironmentVariable("AppData") + "\\Contoso Motion\\DeviceExplorer\\T7\\" + bus + ".xml";
			File.WriteAllText(file, "<DevicePanelSettingsT7 />");
			Assert.True(DevicePanelSettingsParentT7.XmlRead(bus).ShowActivityLog);
			// This write succeeds only if XmlRead released the file it failed to read.
			File.WriteAllText(file, "");
		}
	}
}
