// Stand-in for the FTDI D2XX driver wrapper (FTD2XX_NET.FTDI), with only the members QSB.cs calls.
// No D2XX driver and so no FTDI device is present on this host: every look-up and open answers as
// the driver does when it finds no device, so no handle is ever open and calls on it are refused.
namespace FTD2XX_NET
{
	public class FTDI
	{
		public enum FT_STATUS { FT_OK, FT_INVALID_HANDLE, FT_DEVICE_NOT_FOUND }

		public bool IsOpen => false;

		public FT_STATUS OpenByIndex(uint index) => FT_STATUS.FT_DEVICE_NOT_FOUND;

		public FT_STATUS SetBitMode(byte mask, byte bitMode) => FT_STATUS.FT_INVALID_HANDLE;

		public FT_STATUS GetPinStates(ref byte bitMode) => FT_STATUS.FT_INVALID_HANDLE;

		public FT_STATUS SetDTR(bool enable) => FT_STATUS.FT_INVALID_HANDLE;

		public FT_STATUS SetRTS(bool enable) => FT_STATUS.FT_INVALID_HANDLE;

		public FT_STATUS Close() => FT_STATUS.FT_INVALID_HANDLE;

		// No FTDI device stands behind any COM port here.
		public bool GetFTDIDeviceIndexFromComPort(string comPort, out uint index)
		{
			index = 0;
			return false;
		}
	}
}
