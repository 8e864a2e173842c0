using System;
using System.Collections.Generic;
using System.Drawing;
using System.IO.Ports;
using System.Runtime.InteropServices;
using System.Threading;

namespace SyreLix
{
    /// <summary>
    /// An A2 encoder at an address 0..15 on an SEI bus (frames in SEIBus). While open it reads its count every
    /// PollInterval ms (0 stops polling); a changed count is reported once to each handler on OnCountChange of any open
    /// A2, on every bus, args.Device telling which A2 it was, so one handler on one A2 follows every encoder.
    /// </summary>
    [ClassInterface(ClassInterfaceType.AutoDual)]
    public class A2 : ISEIDevice
    {
        public const string PRODUCT = "A2";
        private const int MAX_ADDRESS = 15;
        private static readonly List<A2> sOpenDevices = new List<A2>();

        private SEIBus mBus;
        private string mPortName;
        private int mClientId = -1;
        private object mPolling;
        private int mSerialNumber;
        private string mFirmwareVersion = string.Empty;
        private ScanSettings mScanSettings;

        public event DevicePropertyEventHandler OnCountChange;
        public event MessageEventHandler OnDataSent, OnDataReceived;
        public event EventHandler OnClosed;
        public event ErrorMessageEventHandler OnError;

        public string PortName
        {
            get { return mPortName; }
            set { mPortName = value; }
        }

        public byte Address { get; set; }

        public int PollInterval { get; set; } = 100;

        public bool IsStrobeModeActive
        {
            get { return false; }
        }

        public void SetBus(SEIBus bus)
        {
            mBus = bus;
            mPortName = bus.Connection;
        }

        public bool SetAddress(byte newAddress)
        {
            if (mBus == null || mBus.Request(Address, SEIBus.SET_ADDRESS, newAddress) == null)
                return false;
            Address = newAddress;
            return true;
        }

        public bool GetCount(ref uint count)
        {
            byte[] reply = mBus?.Request(Address, SEIBus.READ_COUNT);
            if (reply != null)
                count = (uint)(reply[0] << 24 | reply[1] << 16 | reply[2] << 8 | reply[3]);
            return reply != null;
        }

        public bool SetCount(uint count)
        {
            return mBus?.Request(Address, SEIBus.WRITE_COUNT, (byte)(count >> 24), (byte)(count >> 16), (byte)(count >> 8), (byte)count) != null;
        }

        public bool ResetCount()
        {
            return SetCount(0);
        }

        private void Poll(object polling)
        {
            uint count = 0, last = 0;
            bool known = false;
            while (mPolling == polling)
            {
                int interval = PollInterval;
                Thread.Sleep(interval > 0 ? interval : 100);
                if (interval > 0 && mPolling == polling && GetCount(ref count) && (!known || count != last))
                {
                    known = true;
                    last = count;
                    DevicePropertyEventArgs args = new DevicePropertyEventArgs(this, count);
                    HashSet<Delegate> handlers = new HashSet<Delegate>();
                    lock (sOpenDevices)
                        foreach (A2 a2 in sOpenDevices)
                            handlers.UnionWith(a2.OnCountChange?.GetInvocationList() ?? new Delegate[0]);
                    foreach (DevicePropertyEventHandler handler in handlers)
                        handler(args);
                }
            }
        }

        /// <summary>
        /// Port and address as "COM3.5", the key under which programs keep an A2's settings; a prototype without a port
        /// is just "A2".
        /// </summary>
        public override string ToString()
        {
            return Connection == null ? PRODUCT : Connection + "." + Address;
        }

        internal static ScanSettings NewScanSettings()
        {
            return new ScanSettings()
            {
                AddressStart = 0,
                AddressEnd = MAX_ADDRESS,
                MinimumAddress = 0,
                MaximumAddress = MAX_ADDRESS,
                LimitDeviceCount = MAX_ADDRESS,
                MaximumDeviceCount = MAX_ADDRESS,
                BaudRate = 9600,
                DataBits = 8,
                Parity = Parity.None,
                StopBits = StopBits.One,
                Handshake = Handshake.None,
                Protocol = Protocol.RS232,
                ScanAddressRange = true,
                ProductType = PRODUCT,
                ApplicableSettings = ScanSettingOptions.AddressStart | ScanSettingOptions.AddressEnd | ScanSettingOptions.LimitDeviceCount
            };
        }

        internal static Icon BlankIcon()
        {
            return Icon.FromHandle(new Bitmap(32, 32).GetHicon());
        }

        #region IDevice
        /// <summary>
        /// Device search on a port: opens an A2 at every answering address from AddressStart to AddressEnd until the bus
        /// holds LimitDeviceCount of them; returns the bus (whose Devices are the A2s), or null when none answered.
        /// </summary>
        public IDevice USDInternalCreateInstance(string connection, ScanSettings scanSettings)
        {
            SEIBus bus = SEIBusManagerSingleton.Instance.GetBus(connection);
            int id = bus.Connect();
            try
            {
                for (int address = scanSettings.AddressStart; address <= scanSettings.AddressEnd && bus.DeviceCount < scanSettings.LimitDeviceCount
                    && !scanSettings.CancellationToken.IsCancellationRequested; address++)
                {
                    if (!bus.HasDevice(address) && bus.Request(address, SEIBus.PING) != null)
                        new A2() { PortName = connection, Address = (byte)address }.Open();
                }
            }
            finally
            {
                bus.Disconnect(id);
            }
            return bus.DeviceCount > 0 ? bus : null;
        }

        public int SerialNumber
        {
            get { return mSerialNumber; }
        }

        public string FirmwareVersion
        {
            get { return mFirmwareVersion; }
        }

        public byte DeviceType
        {
            get { return 0; }
        }

        public string Product
        {
            get { return PRODUCT; }
        }

        /// <summary>
        /// The bare port name, e.g. "COM3".
        /// </summary>
        public string Connection
        {
            get { return PortName; }
        }

        public ScanSettings ScanSettings
        {
            get { return mScanSettings ?? (mScanSettings = NewScanSettings()); }
        }

        /// <summary>
        /// Connects to the bus on PortName and searches the A2 at Address; when none answers there, the first A2 not yet
        /// open on the bus is taken and Address changes to its address. Reads serial number and firmware, then polls.
        /// Throws when the port cannot be opened or no A2 answers.
        /// </summary>
        public void Open()
        {
            if (IsOpen)
                return;
            if (mBus == null || mBus.Connection != PortName)
                mBus = SEIBusManagerSingleton.Instance.GetBus(PortName);
            int id = mBus.Connect();
            bool found = mBus.Request(Address, SEIBus.PING) != null;
            for (int address = 0; !found && address <= MAX_ADDRESS; address++)
            {
                if (found = !mBus.HasDevice(address) && mBus.Request(address, SEIBus.PING) != null)
                    Address = (byte)address;
            }
            byte[] info = found ? mBus.Request(Address, SEIBus.READ_INFO) : null;
            if (info == null)
            {
                mBus.Disconnect(id);
                throw new Exception("No A2 answers on " + PortName + ".");
            }
            mSerialNumber = info[0] << 24 | info[1] << 16 | info[2] << 8 | info[3];
            mFirmwareVersion = info[4] + "." + info[5];
            mClientId = id;
            mBus.Add(this);
            lock (sOpenDevices) sOpenDevices.Add(this);
            object polling = mPolling = new object();
            new Thread(() => Poll(polling)) { IsBackground = true, Name = ToString() + " Poll" }.Start();
        }

        public void Close()
        {
            if (mClientId < 0)
                return;
            int id = mClientId;
            mClientId = -1;
            mPolling = null;
            lock (sOpenDevices) sOpenDevices.Remove(this);
            mBus.Remove(this);
            mBus.Disconnect(id);
            OnClosed?.Invoke(this, EventArgs.Empty);
        }

        public bool IsOpen
        {
            get { return mClientId >= 0 && mBus.IsOpen; }
        }

        public Icon GetIcon()
        {
            return BlankIcon();
        }

        /// <summary>
        /// A single A2 has no panel of its own; its bus has (SEIBus.GetPanel).
        /// </summary>
        public DevicePanel GetPanel()
        {
            return null;
        }
        #endregion
    }
}
