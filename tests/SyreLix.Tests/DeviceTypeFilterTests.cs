using System;
using System.Diagnostics;
using System.IO;
using Xunit;

namespace SyreLix.Tests
{
	/// <summary>
	/// DeviceManager takes its device types from GALRAVEL.dll in the program's folder, so this
	/// assembly is run as a program from the folder that holds both and lists the types it got.
	/// </summary>
	public class DeviceTypeFilterTests
	{
		[Fact]
		public void OnlyDirectDeviceClassesOfTheLibraryBecomeDeviceTypes()
		{
			string exe = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "SyreLix.Tests.exe");
			ProcessStartInfo start = new ProcessStartInfo("mono", "\"" + exe + "\"")
			{
				UseShellExecute = false,
				RedirectStandardOutput = true
			};
			string[] names;
			using (Process process = Process.Start(start))
			{
				names = process.StandardOutput.ReadToEnd().Split(new[] { '\n', '\r' }, StringSplitOptions.RemoveEmptyEntries);
				process.WaitForExit();
			}
			Assert.Contains("QSB", names);
			Assert.DoesNotContain("QSB_S", names);
			Assert.DoesNotContain("QSB_M", names);
			Assert.DoesNotContain("SEIBus", names);
		}

		public static void Main()
		{
			foreach (IDevice device in new DeviceManager().GetDeviceTypes())
			{
				Console.WriteLine(device.GetType().Name);
			}
		}
	}
}
