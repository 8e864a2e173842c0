using System;
using System.Collections.Generic;
using System.Globalization;
using System.IO;
using System.Linq;
using System.Reflection;
using System.Threading;
using Xunit;

namespace SyreLix.Tests
{
	/// <summary>
	/// Plug and play as 006 joins it (GetPortNames, then Initialize with its ports) or as a program that
	/// gives its ports alone: a serial port that appears or disappears reaches DeviceManager as a WMI USB
	/// device event (through the System.Management stand-in beside this assembly), and DeviceManager reports
	/// the port against its last snapshot.
	/// </summary>
	[Collection("CurrentFolder")]
	public class DeviceManagerHotPlugTests
	{
		[Theory]
		[InlineData(true)]
		[InlineData(false)]
		public void PortThatAppearsAndLeavesIsReportedAddedThenRemoved(bool getPortNamesFirst)
		{
			// Mono's own System.Management would throw, and Initialize would then wait on an error box.
			Assert.False(Assembly.Load("System.Management, Version=4.0.0.0, Culture=neutral, PublicKeyToken=b03f5f7f11d50a3a").GlobalAssemblyCache);

			string port = "COM97";
			File.Delete(port);
			var changes = new List<bool>();
			var changed = new SemaphoreSlim(0);
			DeviceManager manager = new DeviceManager();
			manager.OnPortChanged += args =>
			{
				if (args.Connection == port)
				{
					changes.Add(args.Added);
					changed.Release();
				}
			};
			if (getPortNamesFirst)
				manager.GetPortNames();
			manager.Initialize(new string[0], null, null, false);
			try
			{
				File.WriteAllText(port, "");
				Assert.True(changed.Wait(10000));
				File.Delete(port);
				Assert.True(changed.Wait(10000));
			}
			finally
			{
				File.Delete(port);
				manager.Shutdown();
			}
			Assert.Equal(new[] { true, false }, changes);
		}

		[Fact]
		public void InitializeLeavesTheCallersCulture()
		{
			CultureInfo culture = Thread.CurrentThread.CurrentCulture;
			Thread.CurrentThread.CurrentCulture = new CultureInfo("de-DE");
			DeviceManager manager = new DeviceManager();
			try
			{
				manager.Initialize(new string[0], null, null, false);
				Assert.Equal("de-DE", Thread.CurrentThread.CurrentCulture.Name);
			}
			finally
			{
				manager.Shutdown();
				Thread.CurrentThread.CurrentCulture = culture;
			}
		}

		[Fact]
		public void AnOpenDeviceIsRemovedWithNoConnectionHandler()
		{
			StandIn.On("t7", "COM56", "--t7=1:4392:T7-SSI:9.13:9600", _ =>
			{
				T7 bus = new T7() { Connection = "COM56" };
				Assert.True(bus.Ping(true, true));
				new DeviceManager().RemoveDevice(bus);
				bus.Close();
			});
		}

		// A second scan, here while the first (async) one is held on its first port, cancels the first:
		// that one ends as canceled and probes no further port.
		[Fact]
		public void ANewScanCancelsTheScanStillRunning()
		{
			StandIn.On("t7", "COM57", "", _ =>
			{
				DeviceManager manager = new DeviceManager();
				var status = new List<string>();
				var held = new SemaphoreSlim(0);
				var release = new ManualResetEventSlim();
				manager.OnStatusUpdate += args =>
				{
					lock (status) status.Add(args.Message);
					if (args.Message == "Scanning for devices on COM57...")
					{
						held.Release();
						release.Wait(10000);
					}
				};
				manager.ScanForDevices(new[] { "COM57", "COM58" }, null, (List<IDevice>)null, true);
				Assert.True(held.Wait(10000));
				manager.ScanForDevices(new string[0], null, (List<IDevice>)null, false);
				release.Set();
				SpinWait.SpinUntil(() => { lock (status) return status.Count(m => m.StartsWith("Scan c")) == 2; }, 10000);
				lock (status)
				{
					Assert.Equal(new[] { "Scan complete.", "Scan canceled." }, status.Where(m => m.StartsWith("Scan c")));
					Assert.DoesNotContain(status, m => m.Contains("COM58"));
				}
			});
		}
	}
}
