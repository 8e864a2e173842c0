using System;
using System.Collections.Generic;
using System.Drawing;
using System.IO.Ports;
using System.Runtime.InteropServices;

namespace SyreLix
{
    /// <summary>
    /// The serial port that carries A2 encoders at addresses 0..15; get it through SEIBusManager (one per port).
    /// Frames (8 data bits, no parity, one stop bit; multi-byte values most significant byte first):
    ///   request  0x80 | address, command, data..., checksum
    ///   reply    0xC0 | address, command, data..., checksum    (only the addressed A2 answers)
    ///   checksum XOR of all bytes before it
    /// Commands (request data -> reply data):
    ///   0x01 PING          none -> none           (device search)
    ///   0x02 READ_INFO     none -> serial number (4), firmware major (1), minor (1)
    ///   0x03 SET_ADDRESS   new address (1) -> none, answered from the new address
    ///   0x10 READ_COUNT    none -> count (4)
    ///   0x11 WRITE_COUNT   count (4) -> count (4)
    /// </summary>
    [ClassInterface(ClassInterfaceType.AutoDual)]
    public class SEIBus : IDevice, IParentDevice
    {
        public const byte PING = 0x01, READ_INFO = 0x02, SET_ADDRESS = 0x03, READ_COUNT = 0x10, WRITE_COUNT = 0x11;
        private const int TIMEOUT_MS = 100;

        private readonly SerialPortGuard mPort;
        private readonly List<A2> mDevices = new List<A2>();
        private DevicePanel mPanel;

        public event MessageEventHandler OnDataSent, OnDataReceived;
        public event EventHandler OnOpened, OnClosed;
        /// <summary>
        /// The sender is the A2 added to or removed from the bus.
        /// </summary>
        public event EventHandler OnDeviceAdded, OnDeviceRemoved;
        public event ErrorMessageEventHandler OnError;

        public SEIBus(string comPort, int baudRate)
        {
            // Binary frames can hold the XON/XOFF bytes, so no software handshake.
            mPort = new SerialPortGuard(comPort, baudRate) { Handshake = Handshake.None };
        }

        public IDevice[] Devices
        {
            get { lock (mDevices) return mDevices.ToArray(); }
        }

        public int DeviceCount
        {
            get { return mDevices.Count; }
        }

        public bool ManagesChildren
        {
            get { return true; }
        }

        public int BaudRate
        {
            get { return mPort.BaudRate; }
            set { mPort.BaudRate = value; }
        }

        internal bool HasDevice(int address)
        {
            lock (mDevices) return mDevices.Exists(a2 => a2.Address == address);
        }

        /// <summary>
        /// Registers a client of the port (opening it for the first); throws when the port cannot be opened.
        /// </summary>
        internal int Connect()
        {
            bool wasOpen = IsOpen;
            int id = mPort.Connect();
            if (id < 0)
                throw new Exception(mPort.LastError());
            if (!wasOpen)
                OnOpened?.Invoke(this, EventArgs.Empty);
            return id;
        }

        internal void Disconnect(int id)
        {
            bool wasOpen = IsOpen;
            mPort.Disconnect(id);
            if (wasOpen && !IsOpen)
                OnClosed?.Invoke(this, EventArgs.Empty);
        }

        internal void Add(A2 a2)
        {
            lock (mDevices) mDevices.Add(a2);
            OnDeviceAdded?.Invoke(a2, EventArgs.Empty);
        }

        internal void Remove(A2 a2)
        {
            bool removed;
            lock (mDevices) removed = mDevices.Remove(a2);
            if (removed)
                OnDeviceRemoved?.Invoke(a2, EventArgs.Empty);
        }

        /// <summary>
        /// Sends one command to the A2 at the address; returns the data of its reply, or null when no valid reply came.
        /// </summary>
        internal byte[] Request(int address, byte command, params byte[] data)
        {
            byte[] frame = new byte[data.Length + 3];
            frame[0] = (byte)(0x80 | address);
            frame[1] = command;
            data.CopyTo(frame, 2);
            frame[frame.Length - 1] = Checksum(frame);
            int length = 3 + (command == READ_INFO ? 6 : command >= READ_COUNT ? 4 : 0), received = length;
            byte[] reply = new byte[length];
            if (!SendReceive(frame, frame.Length, ref reply, ref received, TIMEOUT_MS)
                || reply[0] != (0xC0 | (command == SET_ADDRESS ? data[0] : address)) || reply[1] != command || reply[length - 1] != Checksum(reply))
                return null;
            byte[] result = new byte[length - 3];
            Array.Copy(reply, 2, result, 0, result.Length);
            return result;
        }

        private static byte Checksum(byte[] frame)
        {
            byte sum = 0;
            for (int i = 0; i < frame.Length - 1; i++)
                sum ^= frame[i];
            return sum;
        }

        /// <summary>
        /// Sends bytes and waits up to timeoutMS for bytesExpected bytes, which then holds the count received;
        /// both directions are reported through OnDataSent and OnDataReceived, one exchange at a time.
        /// </summary>
        public bool SendReceive(byte[] outputBuffer, int bytesToSend, ref byte[] inputBuffer, ref int bytesExpected, int timeoutMS)
        {
            lock (mPort)
            {
                int expected = bytesExpected;
                OnDataSent?.Invoke(new MessageEventArgs(this, "Sent " + BitConverter.ToString(outputBuffer, 0, bytesToSend).Replace('-', ' ')));
                bool success = mPort.SendReceive(outputBuffer, bytesToSend, ref inputBuffer, ref bytesExpected, timeoutMS);
                if (bytesExpected > 0 && (success || bytesExpected != expected))
                    OnDataReceived?.Invoke(new MessageEventArgs(this, "Received " + BitConverter.ToString(inputBuffer, 0, bytesExpected).Replace('-', ' ')));
                return success;
            }
        }

        public override string ToString()
        {
            return Product + " on " + Connection;
        }

        #region IDevice
        public IDevice USDInternalCreateInstance(string connection, ScanSettings scanSettings)
        {
            return new A2().USDInternalCreateInstance(connection, scanSettings);
        }

        public int SerialNumber
        {
            get { return 0; }
        }

        public string FirmwareVersion
        {
            get { return string.Empty; }
        }

        public byte DeviceType
        {
            get { return 0; }
        }

        public string Product
        {
            get { return "SEI Bus"; }
        }

        public string Connection
        {
            get { return mPort.PortName; }
        }

        public ScanSettings ScanSettings { get; } = A2.NewScanSettings();

        /// <summary>
        /// Closes every A2 on the bus; OnClosed follows when the port closes.
        /// </summary>
        public void Close()
        {
            foreach (IDevice a2 in Devices)
                a2.Close();
        }

        public bool IsOpen
        {
            get { return mPort.IsOpen; }
        }

        public Icon GetIcon()
        {
            return A2.BlankIcon();
        }

        public DevicePanel GetPanel()
        {
            if (mPanel == null || mPanel.IsDisposed)
                mPanel = new DevicePanelSEI() { Device = this };
            return mPanel;
        }
        #endregion
    }
}
