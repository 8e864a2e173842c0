using System;
using System.Collections.Generic;
using System.IO;
using System.Reflection;
using System.Threading;
using Xunit;

namespace SyreLix.Tests
{
	/// <summary>
	/// Plug and play as 006 joins it (GetPortNames, then Initialize with its ports): a serial port that
	/// appears or disappears reaches DeviceManager as a WMI USB device event (through the System.Management
	/// stand-in beside this assembly), and DeviceManager reports the port against its last snapshot.
	/// </summary>
	[Collection("CurrentFolder")]
	public class DeviceManagerHotPlugTests
	{
		[Fact]
		public void PortThatAppearsAndLeavesIsReportedAddedThenRemoved()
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
	}
}
