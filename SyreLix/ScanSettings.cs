/*
 * Holds probing options for serial settings and address ranges as plain settable properties with
 * no logic of their own, next to two small enums; SEIBus takes its instance from
 * A2.NewScanSettings.
 */
using System.IO.Ports;
using System.Threading;

namespace SyreLix
{
	/// <summary>
	/// How a device type probes a connection; ApplicableSettings tells which members it uses.
	/// </summary>
	public class ScanSettings
	{
		public int AddressStart { get; set; }
		public int AddressEnd { get; set; }
		public int BaudRate { get; set; }
		public int DataBits { get; set; }
		public Handshake Handshake { get; set; }
		public Parity Parity { get; set; }
		public StopBits StopBits { get; set; }
		public Protocol Protocol { get; set; }
		public int LimitDeviceCount { get; set; }
		public int MaximumDeviceCount { get; set; }
		public int MaximumAddress { get; set; }
		public int MinimumAddress { get; set; }
		public bool ScanAddressRange { get; set; }
		public bool ScanBaudRateOptions { get; set; }
		public bool ScanParityOptions { get; set; }
		public bool ScanProtocolOptions { get; set; }
		public bool ScanStopBitOptions { get; set; }
		public string ProductType { get; set; }
		public string Notes { get; set; }
		public ScanSettingOptions ApplicableSettings { get; set; }
		/// <summary>
		/// Left unset, this is the default token, which never signals cancellation.
		/// </summary>
		public CancellationToken CancellationToken { get; set; }
	}

	public enum Priority
	{
		High,
		User,
		System
	}

	/// <summary>
	/// Unset Protocol properties read as UART, the zero member.
	/// </summary>
	public enum Protocol
	{
		UART,
		RS232
	}
}
