/*
 * Wraps a serial port so several callers can share one open connection and exchange request/reply
 * traffic without interleaving. Connect hands out integer client IDs and opens the port for the
 * first one, and Disconnect drops an ID and closes the port once no IDs remain. Writes and
 * exchanges hold one lock object, so a request and its reply run as one unit; the lock is
 * re-entered when an exchange calls the locked write methods. Text exchanges stop on a terminator,
 * a length or an inactivity timeout, while byte-array exchanges read a fixed count before a
 * deadline. Static helpers map between baud rates and the BaudRateCode enum and step to the next
 * rate in a cycle.
 */
namespace SyreLix
{
    using System;
    using System.Collections.Generic;
    using System.Diagnostics;
    using System.IO.Ports;
    using System.Management;
    using System.Runtime.InteropServices;
    using System.Threading;
    using System.Windows.Forms;
    using System.Xml.Linq;

    [ClassInterface(ClassInterfaceType.AutoDual), ComVisible(false)]
    public class SerialPortGuard : SerialPort
    {
        private const int DEFAULT_BAUD_RATE = 115200;
        /// <summary>
        /// Timeout in milliseconds passed on by the two-argument text exchanges, so a reply that
        /// goes silent for 50 ms ends the read.
        /// </summary>
        private const int MINIMUM_WAIT_FOR_RESPONSE = 50;
        /// <summary>
        /// Size of the char buffer of a text exchange, and the length cap used when only a
        /// terminator is given.
        /// </summary>
        private const int MAX_RETURN_BUFFER_SIZE = 1024;

        /// <summary>
        /// Default per-read timeout and deadline of the byte exchange, the starting
        /// MinimumWaitTime, and the value exposed as MinimumTimeOut.
        /// </summary>
        private const int DEFAULT_TIMEOUT = 50;

        int mMinimumWaitTime;
        string mLastError;

        /// <summary>
        /// Progress of the byte exchange, kept as fields and touched only while the lock is held.
        /// </summary>
        int bytesRemaining;
        int bufferLocation;
        int numberBytesRead;

        /// <summary>
        /// Members are in ascending rate order with default numbering, which GetNextBaudRateCode
        /// relies on when it increments a code.
        /// </summary>
        public enum BaudRateCode
        {
            Baud1200, Baud2400,Baud4800,Baud9600,Baud19200,Baud38400,
            Baud56000, Baud57600, Baud115200, Baud128000, Baud230400,  
            Baud256000, Baud460800
        }

        /// <summary>
        /// Guards the client list and every port exchange; Monitor locks are re-entrant, so the
        /// exchange methods can call the locked Write and WriteLine without deadlocking.
        /// </summary>
        readonly object m_thisLock = new object();
        /// <summary>
        /// IDs of currently connected clients; whether it is empty decides when the port is opened
        /// or closed.
        /// </summary>
        readonly System.Collections.Generic.List<int> m_Clients = new System.Collections.Generic.List<int>();

        /// <summary>
        /// Restarts at 1 whenever the list is empty, so IDs are unique only among clients connected
        /// at the same time. Example: clients 1 and 2 connect and 1 leaves, so the next gets 3;
        /// once both leave, the next gets 1 again.
        /// </summary>
        private int m_iLastClientID = 0;

        byte m_commPort = 0;

        void UpdatePortName()
        {
            // Example: a port number of 3 gives the name COM3.
            base.PortName = "COM" + this.m_commPort.ToString();
        }

        /// <summary>
        /// The other constructors all chain here. Data bits are fixed at 8 and both timeouts at one
        /// second, though the byte exchange replaces the stream's read timeout on each call.
        /// </summary>
        public SerialPortGuard(byte commPort, int iBaudRate, System.IO.Ports.Parity parity, System.IO.Ports.StopBits stopBits, System.IO.Ports.Handshake handshake)
        {

            this.m_commPort = commPort;
            this.UpdatePortName();

            this.BaudRate = iBaudRate;
            this.Parity = parity;
            this.DataBits = 8;
            this.StopBits = stopBits;
            this.Handshake = handshake;

            this.ReadTimeout = 1000;
            this.WriteTimeout = 1000;

            this.mMinimumWaitTime = DEFAULT_TIMEOUT; //50;
        }

        public SerialPortGuard(byte commPort, int iBaudRate, System.IO.Ports.Parity parity) 
            : this(commPort, iBaudRate, parity, System.IO.Ports.StopBits.One, System.IO.Ports.Handshake.XOnXOff)
        {

        }

        /// <summary>
        /// Parses the text after the first three characters as the port number, so "COM7" gives 7;
        /// a tail that is not a number from 0 to 255 throws from byte.Parse.
        /// </summary>
        public SerialPortGuard(string commPort, int iBaudRate)  
            : this(byte.Parse(commPort.Substring(3)), iBaudRate, System.IO.Ports.Parity.None, System.IO.Ports.StopBits.One, System.IO.Ports.Handshake.XOnXOff)
        {
        }


        public SerialPortGuard(byte commPort, int iBaudRate)
            : this(commPort, iBaudRate, System.IO.Ports.Parity.None, System.IO.Ports.StopBits.One, System.IO.Ports.Handshake.XOnXOff)
        {

        }

        public SerialPortGuard(byte commPort)
            : this(commPort, DEFAULT_BAUD_RATE, System.IO.Ports.Parity.None, System.IO.Ports.StopBits.One, System.IO.Ports.Handshake.XOnXOff)
        {

        }

        /// <summary>
        /// Registers a new client and returns its ID, opening the port first if it is closed. If
        /// opening throws, nothing is added, the message is kept for LastError and -1 is returned.
        /// </summary>
        public int Connect() 
        {

            int iReturn = -1;

            lock (m_thisLock)
            {

                try
                {

                    if (m_Clients.Count == 0)
                    {
                        m_iLastClientID = 1;
                    }
                    else
                    {
                        m_iLastClientID++;
                    }

                    // Opening comes before the ID is stored, so a failed open leaves the client
                    // list unchanged.
                    if (!this.IsOpen)
                        this.Open();

                    iReturn = m_iLastClientID;

                    m_Clients.Add(m_iLastClientID);
                }
                catch (Exception ex)
                {
                    mLastError = ex.Message;
                }

            }

            return iReturn;
        }

        /// <summary>
        /// Removing an ID that is not in the list changes nothing, but the port is still closed if
        /// the list is empty at that point.
        /// </summary>
        public void Disconnect(int iClientID)
        {

            lock (m_thisLock)
            {

                m_Clients.Remove(iClientID);

                if (m_Clients.Count == 0)
                {

                    if (this.IsOpen)
                        this.Close();

                }
            }
        }

        public bool IsConnected(int iClientID) 
        {
            lock (m_thisLock)
            {
                // Because IDs restart at 1 once every client has left, a true result only says the
                // number is currently registered.
                return this.m_Clients.Exists(new Predicate<int>(delegate(int i) { return (i == iClientID); }));
            }
        }

        private static bool MatchID(int iListItem, int iClient) 
        {

            return iListItem == iClient;

        }

        /// <summary>
        /// Declared with new, so these writes take the lock only when called through a
        /// SerialPortGuard reference; a call through a SerialPort variable reaches the base method
        /// directly.
        /// </summary>
        public new void Write(byte[] buffer, int offset, int count)
        {

            lock (m_thisLock)
            {

                base.Write(buffer, offset, count);

            }
        }

        public new void WriteLine(string text)
        {

            lock (m_thisLock)
            {
                base.WriteLine(text);
            }
        }

        public new void Write(string text)
        {

            lock (m_thisLock)
            {

                base.Write(text);

            }
        }
        public string Send(string text)
        {

            // With an empty terminator and length 0 the full overload skips reading, so this
            // writes the line and returns an empty string.
            return SendReceive(text, "", 0, 0);

        }

        public string SendReceive(string text, string terminator)
        {
            // The -1 length becomes the 1024-character cap, so the reply ends at the terminator,
            // at the cap or after 50 ms without new data.
            return SendReceive(text, terminator, -1, MINIMUM_WAIT_FOR_RESPONSE);
        }

        public string SendReceive(string text, int expectedLength)
        {
            return SendReceive(text, "", expectedLength, MINIMUM_WAIT_FOR_RESPONSE);
        }

        public string SendReceive(string text, int expectedLength, int timeoutMilliseconds)
        {
            return SendReceive(text, "", expectedLength, timeoutMilliseconds);
        }

        // non string version that allows the use of 0x00 (0) in input and output streams
        public bool SendReceive(byte[] outputBuffer, int bytesToSend, ref byte[] inputBuffer, ref int bytesExpected)
        {
            // DEFAULT_TIMEOUT serves both as the per-read stream timeout and as the overall
            // deadline.
            return SendReceive(outputBuffer, bytesToSend, ref inputBuffer, ref bytesExpected, DEFAULT_TIMEOUT);
        }

        // non string version that allows the use of 0x00 (0) in input and output streams
        public bool SendReceive(byte[] outputBuffer, int bytesToSend, ref byte[] inputBuffer, ref int bytesExpected, int timeoutMS)
        {
            // Stays false, with nothing written and bytesExpected unchanged, when there is nothing
            // to send or the port is closed; that check runs before the lock is taken.
            bool success = false;

            try
            {
                if ((bytesToSend > 0) && this.IsOpen)
                {
                    lock (m_thisLock)
                    {
                        success = true;

                        // Both arrays are sized to bytesExpected; readBytes gathers the reply and
                        // chunk receives each read.
                        byte[] readBytes = new byte[bytesExpected];
                        byte[] chunk = new byte[bytesExpected];

                        bytesRemaining = bytesExpected;
                        bufferLocation = 0;

                        // Bounds each blocking read; the setting stays on the stream after this
                        // call returns.
                        this.BaseStream.ReadTimeout = timeoutMS;

                        // Clearing both buffers first keeps stale input from being taken as the
                        // reply and drops unsent output queued before this request.
                        this.DiscardInBuffer();
                        this.DiscardOutBuffer();

                        this.Write(outputBuffer, 0, bytesToSend);

                        // The deadline counts from after the write and bounds the whole exchange;
                        // unlike the text exchange, it is not extended when bytes arrive.
                        DateTime endWaitTime = DateTime.Now + TimeSpan.FromMilliseconds(timeoutMS);

                        bool keepReading = true;

                        do
                        {

                            // Reset first so a read that throws adds nothing to the reply.
                            numberBytesRead = 0;

                            try
                            {
                                // Asking only for bytesRemaining keeps the total within
                                // bytesExpected, so readBytes cannot overflow. Example: 10
                                // expected and 6 read so far, so the next read asks for at most 4.
                                numberBytesRead = this.BaseStream.Read(chunk, 0, bytesRemaining);
                            
                            }
                            catch (Exception)
                            {
                                // A read timeout or stream error ends the loop and marks failure,
                                // but bytes already gathered are still copied out.
                                keepReading = false;
                                success = false;
                            }

                            bytesRemaining -= numberBytesRead;

                            for (int i = 0; i < numberBytesRead; i++)
                            {
                                readBytes[bufferLocation++] = chunk[i];

                            }

                            // Once false, keepReading stays false, so the loop exits after this
                            // pass.
                            keepReading = keepReading && (endWaitTime > DateTime.Now);

                        } while ((bytesRemaining > 0) & keepReading);

                        // Copies the whole bytesExpected-long array, so inputBuffer must be at
                        // least that long; a shorter one throws and the outer catch returns false.
                        // Positions never filled come through as zeros.
                        readBytes.CopyTo(inputBuffer, 0);

                        // A short reply fails even when no read threw, e.g. 6 of 10 bytes before
                        // the deadline.
                        if (bufferLocation != bytesExpected)
                            success = false;

                        // Reports the count actually received back through the ref parameter.
                        bytesExpected = bufferLocation;

                    }
                   
                }

            }
            catch (Exception ex)
            {
                // Debug.Print is compiled only when DEBUG is defined; this path does not set
                // LastError.
                Debug.Print("Caught exception in SendReceive: " + ex.Message);
                success = false;
            }

            return success;
        }

        /// <summary>
        /// Clears pending input, writes the text, then reads. A non-empty terminator ends the read
        /// once the last characters match it; otherwise expectedLength sets the count, with -1
        /// meaning up to 1024. The timeout is one of inactivity, because the deadline moves forward
        /// whenever data is waiting. With no terminator and length 0 nothing is read.
        /// </summary>
        public string SendReceive(string text, string terminator, int expectedLength, int timeoutMilliseconds)
        {
            string retString = "";

            lock (m_thisLock)
            {

                char[] buffer = new char[MAX_RETURN_BUFFER_SIZE];

                // Local that shadows the field of the same name used by the byte exchange.
                int bufferLocation = 0;

                try
                {

                    DiscardInBuffer();

                    // The locked WriteLine appends the port's NewLine and re-enters the lock.
                    WriteLine(text);

                    Thread.Sleep(0);

                    if (terminator.Length > 0 || expectedLength != 0)
                    {

                        if (expectedLength == -1)
                            expectedLength = MAX_RETURN_BUFFER_SIZE;

                        // Wait for response up to timeoutMilliseconds

                        int bytesToRead = this.BytesToRead;

                        DateTime endWaitTime = DateTime.Now + TimeSpan.FromMilliseconds(timeoutMilliseconds);

                        bool keepReading = true;
                        bool mismatch = false;
                        // Any length at or below 0, other than the -1 already replaced, leaves
                        // this false, so the loop never runs and the reply is empty even with a
                        // terminator.
                        bool stillWaiting = (expectedLength > 0);
                        bool timeoutValid = true;

                        int i = 0;

                        char[] terminatorArray = terminator.ToCharArray();

                        // Each pass either drains waiting data or, when none is waiting, checks
                        // the deadline; timeoutValid can only turn false in a pass that found
                        // nothing.
                        while (keepReading & stillWaiting & timeoutValid )
                        {

                            if (bytesToRead > 0)
                            {

                                // Waiting data pushes the deadline out a full timeout. Example:
                                // with a 50 ms timeout and bytes every 30 ms the wait never
                                // expires, and only the terminator or length ends it.
                                endWaitTime = DateTime.Now + TimeSpan.FromMilliseconds(timeoutMilliseconds);

                                if (terminator.Length > 0)
                                {

                                    while ((bytesToRead > 0) & keepReading && (bufferLocation < expectedLength) )
                                    {

                                        // One character at a time, so the terminator can be
                                        // checked after each; this inner loop stops at the length
                                        // cap, when no data is waiting, or on a match.
                                        this.Read(buffer, bufferLocation, 1);

                                        bufferLocation++;

                                        // The tail can only match once at least terminator.Length
                                        // characters are held.
                                        if (bufferLocation >= terminator.Length)
                                        {

                                            keepReading = true;
                                            mismatch = false;
                                            // Example with terminator "OK": after "abOK"
                                            // bufferLocation is 4, buffer[2] and buffer[3] are
                                            // compared with "OK", both match and keepReading turns
                                            // false.
                                            i = 0;

                                            while (i < terminator.Length)
                                            {

                                                // mismatch is set when a character differs.
                                                // Clearing keepReading when every character
                                                // matched is what ends both loops.
                                                if (buffer[bufferLocation - terminator.Length + i] != terminatorArray[i])
                                                {
                                                    mismatch = true;
                                                    break;
                                                }

                                                i++;
                                            }
                                            if (!mismatch)
                                                keepReading = false;

                                        }

                                        bytesToRead = this.BytesToRead;
                                    }

                                    // Keeps polling only while under the cap and before any match.
                                    stillWaiting = (bufferLocation < expectedLength) & keepReading;

                                }
                                else
                                {
                                    if (expectedLength > 0)
                                    {

                                        // Takes the smaller of what is waiting and what is still
                                        // needed. Example: 10 expected, 4 held and 8 waiting gives
                                        // a read of 6.
                                        int readCount = (((expectedLength - bufferLocation) >= bytesToRead ? bytesToRead : expectedLength - bufferLocation));

                                        this.Read(buffer, bufferLocation, readCount);

                                        bufferLocation += readCount;

                                        stillWaiting = (bufferLocation < expectedLength);

                                    }

                                }
                            }
                            else
                            {

                                timeoutValid = (endWaitTime > DateTime.Now);

                                stillWaiting = (bufferLocation < expectedLength);
                            }

                            Thread.Sleep(0);

                            bytesToRead = this.BytesToRead;

                        }

                        // When nothing was read the reply stays empty.
                        if (bufferLocation > 0)
                        {

                            if (terminator.Length > 0)
                            {
                                // Drops the last terminator.Length characters whether or not the
                                // loop ended on a match; a reply that is only the terminator, or
                                // shorter, gives an empty string.
                                if (bufferLocation - terminator.Length > 0)
                                {
                                    retString = new string(buffer, 0, bufferLocation - terminator.Length);
                                }

                            }
                            else
                            {
                                retString = new string(buffer, 0, bufferLocation);
                            }
                        }
                    }
                }
                catch (Exception ex)
                {

                    // On any exception the reply stays empty, as when nothing arrives, and
                    // LastError holds the message.
                    mLastError = ex.Message;

                }

            }

            return retString;
        }

        public byte CommPort
        {
			get { return m_commPort; }
            // Rebuilds PortName as COM plus the number.
            set
            {
                m_commPort = value;
                this.UpdatePortName();
            }

        }

        /// <summary>
        /// Hides the base property with new. The base name is set first, then the text after the
        /// first three characters is parsed, so "COM12" gives 12; a name without a 0-255 number
        /// there throws after the base name has changed, leaving CommPort at its previous value.
        /// </summary>
        public new string PortName
        {
            get { return base.PortName; }
            set
            {

                base.PortName = value;
                this.m_commPort = byte.Parse(value.Substring(3));
            }
        }

        public int MinimumWaitTime
        {
            get { return mMinimumWaitTime; }
            set { mMinimumWaitTime = value; }
        }

        /// <summary>
        /// Holds the message of the last exception caught by Connect or the text exchange; nothing
        /// clears it, so it may describe an earlier call.
        /// </summary>
        public string LastError()
        {

            return mLastError;

        }

        /// <summary>
        /// Maps an exact rate to its code; any rate not listed throws, so the initial value is
        /// never returned.
        /// </summary>
        public static BaudRateCode GetBaudRateCode(int baudRate)
        {

            BaudRateCode returnValue = BaudRateCode.Baud230400;

            switch (baudRate)
            {
                case 1200:

                    returnValue = BaudRateCode.Baud1200;

                    break;

                case 2400:

                    returnValue = BaudRateCode.Baud2400;

                    break;

                case 4800:

                    returnValue = BaudRateCode.Baud4800;
                   
                    break;

                case 9600:

                    returnValue = BaudRateCode.Baud9600;
                   
                    break;

                case 19200:

                    returnValue = BaudRateCode.Baud19200;
                    break;

                case 38400:
                    returnValue = BaudRateCode.Baud38400;
                   
                    break;

                case 56000:
                    returnValue = BaudRateCode.Baud56000;
                   
                    break;

                case 57600:
                    returnValue = BaudRateCode.Baud57600;
                   
                    break;

                case 115200:
                    returnValue = BaudRateCode.Baud115200;
                   
                    break;

                case 128000:
                    returnValue = BaudRateCode.Baud128000;
                   
                    break;

                case 230400:
                    returnValue = BaudRateCode.Baud230400;
                   
                    break;

                case 256000:
                    returnValue = BaudRateCode.Baud256000;
                   
                    break;

                case 460800:
                    returnValue = BaudRateCode.Baud460800;
                   
                    break;

                default:
                    throw new Exception("Invalid baud rate");
            }

            return returnValue;
        }

        /// <summary>
        /// Reverse mapping; a value outside the enum, such as (BaudRateCode)99, falls through to
        /// the 115200 default.
        /// </summary>
        public static int GetBaudRateFromCode(BaudRateCode baudRateCode)
        {

            int returnValue = DEFAULT_BAUD_RATE;


            switch (baudRateCode)
            {

                case BaudRateCode.Baud1200:
                    returnValue = 1200;
                    break;

                case BaudRateCode.Baud2400:
                    returnValue = 2400;
                    break;

                case BaudRateCode.Baud4800:
                    returnValue = 4800;
                    break;

                case BaudRateCode.Baud9600:
                    returnValue = 9600;
                    break;

                case BaudRateCode.Baud19200:
                    returnValue = 19200;
                    break;

                case BaudRateCode.Baud38400:
                    returnValue = 38400;
                    break;

                case BaudRateCode.Baud56000:
                    returnValue = 56000;
                    break;

                case BaudRateCode.Baud57600:
                    returnValue = 57600;
                    break;

                case BaudRateCode.Baud115200:
                    returnValue = DEFAULT_BAUD_RATE;
                    break;

                case BaudRateCode.Baud128000:
                    returnValue = 128000;
                    break;

                case BaudRateCode.Baud230400:
                    returnValue = 230400;
                    break;

                case BaudRateCode.Baud256000:
                    returnValue = 256000;
                    break;

                case BaudRateCode.Baud460800:
                    returnValue = 460800;
                    break;

            }

            return returnValue;

        }

        public static BaudRateCode GetNextBaudRateCode(BaudRateCode baudRateCode)
        {

            // Incrementing moves to the next higher rate because of the enum's order; past 460800
            // it wraps to 1200.
            baudRateCode++;

            if (baudRateCode > BaudRateCode.Baud460800) // highest possible
                baudRateCode = BaudRateCode.Baud1200;

            return baudRateCode;

        }

        /// <summary>
        /// Returns the entry after the first match that is followed by a different value, otherwise
        /// the first entry, so a rate missing from the list or at its end wraps to baudRates[0].
        /// Example with {9600, 9600, 19200}: 9600 skips index 0 and returns 19200, and 19200
        /// returns 9600. An empty list returns the rate unchanged.
        /// </summary>
        public static int GetNextBaudRate(int baudRate, int[] baudRates)
        {

            if (baudRates.Length == 0)
                return baudRate;

            int baudRateIndex = -1;

            for (int i = 0; i < baudRates.Length; i++)
            {

                // Precedence groups this as (match & not last) && next differs, so baudRates[i +
                // 1] is only read when it exists.
                if (baudRates[i] == baudRate & i + 1 < baudRates.Length && baudRates[i + 1] != baudRate)
                {
                    baudRateIndex = i;
                    break;
                }

            }


            return (baudRateIndex == -1 || baudRateIndex == baudRates.Length - 1) ? baudRates[0] : baudRates[baudRateIndex + 1];
        }


        /// <summary>
        /// Entries that do not parse become -1 before the search, so {"9600", "x", "19200"} with
        /// 9600 returns -1.
        /// </summary>
        public static int GetNextBaudRate(int baudRate, string[] baudRates)
        {

            int[] baudRateArray = new int[baudRates.Length];


            for (int i = 0; i < baudRates.Length; i++)
            {

                if (!int.TryParse(baudRates[i], out baudRateArray[i]))
                {
                    baudRateArray[i] = -1;

                }

            }

            return GetNextBaudRate(baudRate, baudRateArray);

        }


        public static int GetNextBaudRate(int baudRate)
        {

            // An unsupported rate throws from GetBaudRateCode. Example: 9600 gives 19200, and
            // 460800 wraps to 1200.
            return GetBaudRateFromCode(GetNextBaudRateCode(GetBaudRateCode(baudRate)));

        }

        /// <summary>
        /// the minimum timeout used when sending and recieving over serial port
        /// </summary>
        public const int MinimumTimeOut = DEFAULT_TIMEOUT;
    }
}
