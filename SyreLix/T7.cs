using System;
using System.Collections.Generic;
using System.Drawing;
using System.IO.Ports;
using System.Linq;
using System.Text;
using System.Threading;

namespace SyreLix
{
    /// <summary>
    /// T7 inclinometer. A T7 at the broadcast address (126) stands for the bus on its port: Ping
    /// finds the T7s on that bus and keeps them in Devices, each a T7 at its own address.
    /// Wire protocol (8 data bits, no parity, one stop bit; the last byte of a frame is the XOR of
    /// the others; numbers are big-endian):
    ///   Info:     host: address 01 x
    ///             T7:   address 01 serial(4) speed in bits per second(4) type(8) firmware(8) x
    ///             (texts ASCII, padded with zeros)
    ///   Settings: host: address 02 protocol baudcode x   (protocol = (byte)Protocol, baudcode = (byte)BaudRateCode)
    ///             T7:   address 02 x, at its old speed; then it uses the new one.
    /// Every T7 takes a frame to address 126 and none answers it.
    /// </summary>
    public class T7 : IDevice, IParentDevice
    {
        /// <summary>
        /// In the order of the panel's baud rate list.
        /// </summary>
        public enum BaudRateCode { Baud115200, Baud57600, Baud38400, Baud19200, Baud9600 }

        private static readonly int[] BAUD_RATES = { 115200, 57600, 38400, 19200, 9600 };
        public const byte BROADCAST_ADDRESS = 126;
        private const string PRODUCT = "T7";
        private const int DEFAULT_BAUD_RATE = 9600;
        private const byte CMD_INFO = 1, CMD_SETTINGS = 2;
        private const int INFO_LENGTH = 27;
        private const int TIME_OUT = SerialPortGuard.MinimumTimeOut;

        private readonly T7 mParent;
        private readonly List<IDevice> mDevices = new List<IDevice>();
        private SerialPortGuard mPort;
        private string mConnection;
        private int mBaudRate = DEFAULT_BAUD_RATE;
        private int mSerialNumber;
        private string mFirmwareVersion = "", mProductType = "";
        private short mConnectionSpeed;
        private Protocol mProtocol = Protocol.RS232;
        private ScanSettings mScanSettings;
        private DevicePanel mPanel;

        public T7()
        {
        }

        private T7(T7 parent, byte address)
        {
            mParent = parent;
            Address = address;
        }

        private T7 Bus => mParent ?? this;

        public event MessageEventHandler OnDataSent;
        public event MessageEventHandler OnDataReceived;
        public event EventHandler OnOpened;
        public event EventHandler OnClosed;
        public event ErrorMessageEventHandler OnError;

        /// <summary>
        /// Raised by the bus; the sender is the T7 added or removed.
        /// </summary>
        public event EventHandler OnDeviceAdded;
        public event EventHandler OnDeviceRemoved;

        public byte Address { get; set; } = BROADCAST_ADDRESS;

        public string Connection
        {
            get { return mParent?.Connection ?? mConnection; }
            set { mConnection = value; }
        }

        public int SerialNumber => mSerialNumber;
        public string FirmwareVersion => mFirmwareVersion;
        public byte DeviceType => 0;
        public string Product => PRODUCT;
        public bool ManagesChildren => mParent == null;
        public IDevice[] Devices => mDevices.ToArray();
        public int DeviceCount => mDevices.Count;
        public bool IsOpen => Bus.mPort != null && Bus.mPort.IsOpen;

        /// <summary>
        /// Defaults: addresses 0 to 15, 9600 baud first; a LimitDeviceCount above 1 ends the search
        /// once that many T7s are found.
        /// </summary>
        public ScanSettings ScanSettings => mScanSettings ?? (mScanSettings = new ScanSettings
        {
            AddressStart = 0,
            AddressEnd = 15,
            BaudRate = DEFAULT_BAUD_RATE,
            DataBits = 8,
            Parity = Parity.None,
            StopBits = StopBits.One,
            Handshake = Handshake.None,
            Protocol = Protocol.RS232,
            ScanAddressRange = true,
            ScanBaudRateOptions = true,
            ProductType = PRODUCT
        });

        /// <summary>
        /// Setting another rate on an open port tells the T7 (every T7, on the bus) to use it.
        /// </summary>
        public int BaudRate
        {
            get { return Bus.mBaudRate; }
            set
            {
                if (IsOpen && value != BaudRate)
                    SetBaudRate((BaudRateCode)Array.IndexOf(BAUD_RATES, value));
                else
                    Bus.mBaudRate = value;
            }
        }

        public void SetBaudRate(BaudRateCode baudRateCode)
        {
            InitCommSettingProtocolAndParity(mProtocol, baudRateCode, Parity.None);
        }

        /// <summary>
        /// Sends the protocol and baud rate to this T7, or to every T7 from the bus, whose port then
        /// follows. The T7 has no parity setting, so parity is not used.
        /// </summary>
        public bool InitCommSettingProtocolAndParity(Protocol protocol, BaudRateCode baudRateCode, Parity parity)
        {
            int baudRate = BAUD_RATES[(int)baudRateCode];
            if (Transfer(CMD_SETTINGS, 3, (byte)protocol, (byte)baudRateCode) == null)
            {
                AddErrorMessage("No reply from " + this + " to the comm settings.");
                return false;
            }
            mProtocol = protocol;
            if (Address == BROADCAST_ADDRESS)
                SetPortBaudRate(baudRate);
            return true;
        }

        public bool GetDeviceInfo(ref int serialNumber, ref string firmware, ref string productType, ref short connectionSpeed)
        {
            if (!ReadInfo())
                return false;
            serialNumber = mSerialNumber;
            firmware = mFirmwareVersion;
            productType = mProductType;
            connectionSpeed = mConnectionSpeed;
            return true;
        }

        private bool ReadInfo()
        {
            byte[] reply = Transfer(CMD_INFO, INFO_LENGTH);
            if (reply?.Length != INFO_LENGTH)
                return false;
            mSerialNumber = (reply[2] << 24) | (reply[3] << 16) | (reply[4] << 8) | reply[5];
            // A short holds at most 32767 bits per second.
            mConnectionSpeed = (short)Math.Min((reply[6] << 24) | (reply[7] << 16) | (reply[8] << 8) | reply[9], short.MaxValue);
            mProductType = Encoding.ASCII.GetString(reply, 10, 8).TrimEnd('\0');
            mFirmwareVersion = Encoding.ASCII.GetString(reply, 18, 8).TrimEnd('\0');
            return true;
        }

        /// <summary>
        /// Opens the port and reads the T7s at ScanSettings' addresses into Devices, at BaudRate
        /// and, unless scanDefaultBaudRateOnly, at the other rates until one finds any.
        /// </summary>
        public bool Ping(bool keepPortOpen, bool scanDefaultBaudRateOnly)
        {
            ScanSettings settings = ScanSettings;
            int firstBaudRate = BaudRate;
            try
            {
                Open();
                foreach (T7 old in Devices)
                    old.Close();
                foreach (int rate in scanDefaultBaudRateOnly ? new[] { firstBaudRate } : BAUD_RATES.Where(b => b != firstBaudRate).Prepend(firstBaudRate))
                {
                    SetPortBaudRate(rate);
                    for (int address = settings.AddressStart; address <= settings.AddressEnd && (settings.LimitDeviceCount <= 1 || DeviceCount < settings.LimitDeviceCount); address++)
                    {
                        T7 t7 = new T7(this, (byte)address);
                        if (t7.ReadInfo())
                        {
                            mDevices.Add(t7);
                            OnDeviceAdded?.Invoke(t7, EventArgs.Empty);
                        }
                    }
                    if (DeviceCount > 0)
                        break;
                }
                if (DeviceCount == 0)
                {
                    SetPortBaudRate(firstBaudRate);
                    AddErrorMessage("No T7 found on " + Connection + ".");
                }
                if (!keepPortOpen)
                    mPort.Close();
            }
            catch (Exception ex)
            {
                AddErrorMessage("Caught exception in Ping() on " + Connection + ": " + ex.Message);
            }
            return DeviceCount > 0;
        }

        private void SetPortBaudRate(int baudRate)
        {
            mBaudRate = baudRate;
            if (mPort != null)
                mPort.BaudRate = baudRate;
        }

        /// <summary>
        /// Sends a frame to this T7 and returns its checked reply, or null. A frame to the broadcast
        /// address gets no reply (an empty one).
        /// </summary>
        private byte[] Transfer(byte command, int replyLength, params byte[] data)
        {
            byte[] frame = new byte[data.Length + 3];
            frame[0] = Address;
            frame[1] = command;
            data.CopyTo(frame, 2);
            frame[frame.Length - 1] = Checksum(frame, frame.Length - 1);
            int count = Address == BROADCAST_ADDRESS ? 0 : replyLength;
            byte[] reply = new byte[count];
            if (!SendReceive(frame, frame.Length, ref reply, ref count, TIME_OUT))
                return null;
            return count == 0 || (reply[0] == Address && reply[1] == command && reply[count - 1] == Checksum(reply, count - 1)) ? reply : null;
        }

        private static byte Checksum(byte[] bytes, int count)
        {
            byte sum = 0;
            for (int i = 0; i < count; i++)
                sum ^= bytes[i];
            return sum;
        }

        /// <summary>
        /// Sends bytes on the bus and reads the reply as SerialPortGuard.SendReceive does; with no
        /// reply expected it only sends and waits the time out. Both directions raise events.
        /// </summary>
        public bool SendReceive(byte[] outputBuffer, int bytesToSend, ref byte[] inputBuffer, ref int bytesExpected, int timeoutMS)
        {
            SerialPortGuard port = Bus.mPort;
            if (port == null || !port.IsOpen)
                return false;
            OnDataSent?.Invoke(new MessageEventArgs(this, "Sent: " + BitConverter.ToString(outputBuffer, 0, bytesToSend).Replace('-', ' ')));
            if (bytesExpected == 0)
            {
                port.Write(outputBuffer, 0, bytesToSend);
                Thread.Sleep(timeoutMS);
                return true;
            }
            bool result = port.SendReceive(outputBuffer, bytesToSend, ref inputBuffer, ref bytesExpected, timeoutMS);
            if (bytesExpected > 0)
                OnDataReceived?.Invoke(new MessageEventArgs(this, "Received: " + BitConverter.ToString(inputBuffer, 0, bytesExpected).Replace('-', ' ')));
            return result;
        }

        /// <summary>
        /// Returns a bus T7 with the T7s found on the connection, or null.
        /// </summary>
        public IDevice USDInternalCreateInstance(string connection, ScanSettings scanSettings)
        {
            T7 bus = new T7 { Connection = connection, mScanSettings = scanSettings, mBaudRate = scanSettings.BaudRate };
            bus.OnError += OnError;
            if (bus.Ping(true, !scanSettings.ScanBaudRateOptions))
                return bus;
            bus.Close();
            return null;
        }

        /// <summary>
        /// Opens the bus's port at BaudRate.
        /// </summary>
        public void Open()
        {
            T7 bus = Bus;
            if (bus.IsOpen)
                return;
            bus.mPort = new SerialPortGuard(bus.Connection, bus.mBaudRate) { Handshake = Handshake.None };
            bus.mPort.Open();
            bus.OnOpened?.Invoke(bus, EventArgs.Empty);
        }

        /// <summary>
        /// The bus closes its T7s and its port; a T7 on a bus leaves it.
        /// </summary>
        public void Close()
        {
            if (mParent != null)
            {
                if (mParent.mDevices.Remove(this))
                    mParent.OnDeviceRemoved?.Invoke(this, EventArgs.Empty);
            }
            else
            {
                foreach (T7 t7 in Devices)
                    t7.Close();
                mPort?.Close();
            }
            OnClosed?.Invoke(this, EventArgs.Empty);
        }

        private void AddErrorMessage(string errMsg)
        {
            OnError?.Invoke(new ErrorMessageEventArgs(this, errMsg, 0, Priority.High));
        }

        public override string ToString()
        {
            return PRODUCT + (mParent == null ? " Bus" : " #" + Address) + " on " + Connection;
        }

        public Icon GetIcon()
        {
            return A2.BlankIcon();
        }

        public DevicePanel GetPanel()
        {
            if (mParent != null)
                return null;
            if (mPanel == null || mPanel.IsDisposed)
                mPanel = new DevicePanelParentT7 { Device = this };
            return mPanel;
        }
    }
}
