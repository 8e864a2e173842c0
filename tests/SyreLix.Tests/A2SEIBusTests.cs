using System.Linq;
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
		[Fact]
		public void ScanOpensTheA2sOnTheBusUpToTheDeviceLimit()
		{
			StandIn.On("sei", "COM41", "--step=0 --a2=2,5,9", _ =>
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
		public void CountSetHereIsReadBack()
		{
			StandIn.On("sei", "COM42", "--step=0 --a2=4", _ =>
			{
				A2 a2 = new A2() { PortName = "COM42", Address = 4 };
				uint count = 0;
				a2.Open();
				try
				{
					Assert.True(a2.SetCount(1000));
					Assert.True(a2.GetCount(ref count));
					Assert.Equal(1000u, count);
				}
				finally
				{
					a2.Close();
				}
			});
		}

		[Fact]
		public void OpenWithoutAnA2AtTheAddressTakesTheFirstThatAnswers()
		{
			StandIn.On("sei", "COM43", "--step=0 --a2=6,11", _ =>
			{
				A2 a2 = new A2() { PortName = "COM43", Address = 15 };
				a2.Open();
				a2.Close();
				Assert.Equal(6, a2.Address);
			});
		}
	}
}
