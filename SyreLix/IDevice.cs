using System;
using System.Drawing;

namespace SyreLix
{
	/// <summary>
	/// What every device gives the DeviceManager, the panels and the programs; QSB implements it
	/// in its IDevice region.
	/// </summary>
	public interface IDevice
	{
		event MessageEventHandler OnDataSent;
		event MessageEventHandler OnDataReceived;
		event EventHandler OnClosed;
		event ErrorMessageEventHandler OnError;

		/// <summary>
		/// Called on a prototype of the device type: probes the connection and returns the device
		/// found there, or null.
		/// </summary>
		IDevice USDInternalCreateInstance(string connection, ScanSettings scanSettings);

		int SerialNumber { get; }
		string FirmwareVersion { get; }
		byte DeviceType { get; }
		string Product { get; }
		string Connection { get; }
		ScanSettings ScanSettings { get; }

		void Close();
		bool IsOpen { get; }

		Icon GetIcon();
		DevicePanel GetPanel();
	}

	/// <summary>
	/// A device that brings other devices with it (for example a bus with devices on it).
	/// </summary>
	public interface IParentDevice
	{
		bool ManagesChildren { get; }
		IDevice[] Devices { get; }
	}

	/// <summary>
	/// Raw register access to a device.
	/// </summary>
	public interface IRegisterManager
	{
		uint ReadRegister(byte register);
		void WriteRegister(byte register, uint value);
	}
}
