/*
 * Drives a device with encoder, digital I/O and motor registers over a COM port. It sends short
 * ASCII register requests and matches the device's text replies. Ping sets up the connection: it
 * reopens the port, pulses DTR, waits for startup text, reads the version register and can scan
 * the supported baud rates. After Open, a listener thread drains the characters that the
 * DataReceived handler puts in the shared input queue, cuts them into Transaction replies at '!',
 * and hands a matching reply to the waiting ReadRegisterAndTimeStamp or WriteRegister call through
 * mRequestWaitHandle. mReadWriteLock keeps one request in flight, and mInputQueueLock guards the
 * queue.
 */
#region using

using FTD2XX_NET;
using global::SyreLix.Events;
using System;
using System.Collections.Generic;
using System.Drawing;
using System.IO;
using System.IO.Ports;
using System.Reflection;
using System.Runtime.InteropServices;
using System.Threading;
using System.Windows.Forms;

#endregion using

namespace SyreLix {
  #region Definitions
  /// <summary>
  /// QSB implements the IDevice interface. The IDevice interface provides common functionality for 
  /// our commercial products. As a result, the IDevice provides a single interface to a variety of
  /// SyreLix products.
  /// 
  /// </summary>
  [ComVisible(true), ClassInterface(ClassInterfaceType.AutoDual), ComSourceInterfaces(typeof(IMessage))]
  public class QSB : IDevice, IRegisterManager
  {
    #region QSB Specific Enums and Structs
    /// <summary>
    /// Event data that pairs a streamable register with its value; both are fixed at construction.
    /// </summary>
    [ComVisible(true), ClassInterface(ClassInterfaceType.AutoDual)]
    public class StreamableRegisterChangedEventArgs : EventArgs
    {
      public StreamableRegisterChangedEventArgs(StreamableRegister register, int value)
      {
        Register = register;
        this.Value = value;
      }

      public StreamableRegister Register { get; private set; }
      public int Value { get; private set; }
    }

    /// <summary>
    /// One line of the device's text protocol: a command letter, a two-digit hex register, an
    /// optional eight-digit hex value and an optional eight-digit hex timestamp. mRequest and
    /// mReply are long-lived objects reused for every exchange, so assigning Data resets Handled
    /// and Pending as well as reparsing.
    /// </summary>
    public class Transaction : EventArgs
    {
      private String mData;
      private UInt32 mValue;
      private String mCommand;
      private UInt32 mTimestamp;
      private bool mHandled;
      private bool mPending;
      private byte mRegister;

      /// <summary>
      /// A new transaction starts pending and unhandled. The empty string parses to register 0,
      /// value 0 and a null Command.
      /// </summary>
      public Transaction(String data)
      {
        mHandled = false;
        mPending = true;
        mData = data;
        ParseData();
      }

      /// <summary>
      /// Strips line breaks and spaces, then reads fixed positions. For "r0E0000012A", Command is
      /// "r", Register is 0x0E and Value is 0x12A. A 19-character text such as
      /// "r0E0000012A00000010" also yields TimeStamp 0x10.
      /// </summary>
      public void ParseData()
      {
        // Numbers are cleared first so a shorter line never keeps the previous line's value or
        // timestamp. Command is not cleared, so it keeps its earlier text when the new line has
        // fewer than 3 characters.
        mTimestamp = 0;
        mValue = 0;
        Register = 0;
        if (mData != null)
        {
          try
          {
            if (mData.Length >= 3)
            {
              if (mData.Contains("\r\n"))
              {
                mData = mData.Replace("\r\n", "");
              }

              if (mData.Contains("\n"))
              {
                mData = mData.Replace("\n", "");
              }

              // Removing spaces lets replies sent with the spaceBetweenFields format still land on
              // the fixed offsets below.
              if (mData.Contains(" "))
              {
                mData = mData.Replace(" ", String.Empty);
              }

              mCommand = mData.Substring(0, 1);
              // Characters 1 and 2 must be hex. A non-hex pair throws FormatException, which the
              // catch below turns into all-zero numbers.
              Register = Byte.Parse(mData.Substring(1, 2), System.Globalization.NumberStyles.AllowHexSpecifier);
              // Lengths 11 to 18 give a value without a timestamp; only exactly 19 characters
              // carry a timestamp.
              if (mData.Length >= REPLY_LENGTH_WITHOUT_TIMESTAMP)
              {
                mValue = UInt32.Parse(mData.Substring(3, 8), System.Globalization.NumberStyles.AllowHexSpecifier);
              }

              if (mData.Length == REPLY_LENGTH_WITH_TIMESTAMP)
              {
                mTimestamp = UInt32.Parse(mData.Substring(REPLY_LENGTH_WITHOUT_TIMESTAMP, 8), System.Globalization.NumberStyles.AllowHexSpecifier);
              }
            }
          }
          catch (Exception)
          {
            // A parse failure leaves the numbers zero rather than partly filled; mCommand may
            // already hold the first character by then.
            mTimestamp = 0;
            mValue = 0;
            Register = 0;
          }
        }
      }

      public String Data
      {
        get
        {
          return mData;
        }

        // Reassigning Data makes the object a fresh pending exchange. This is how the register,
        // version and encoder-mode reads reuse mRequest for each new request.
        set
        {
          mData = value;
          mHandled = false;
          mPending = true;
          ParseData();
        }
      }

      public byte Register
      {
        get
        {
          return mRegister;
        }

        private set
        {
          mRegister = value;
        }
      }

      public UInt32 Value
      {
        get
        {
          return mValue;
        }
      }

      public String Command
      {
        get
        {
          return mCommand;
        }
      }

      public UInt32 TimeStamp
      {
        get
        {
          return mTimestamp;
        }
      }

      /// <summary>
      /// Setting Handled to either value also clears Pending, so ProcessIncoming stops pairing
      /// replies with this request.
      /// </summary>
      public bool Handled
      {
        get
        {
          return mHandled;
        }

        set
        {
          mHandled = value;
          mPending = false;
        }
      }

      /// <summary>
      /// ProcessIncoming checks Pending before it pairs a reply with mRequest.
      /// </summary>
      public bool Pending
      {
        get
        {
          return mPending;
        }

        set
        {
          mPending = value;
        }
      }
    }
    #endregion QSB Specific Enums and Structs

    #region Constructors

    /// <summary>
    /// Initializes a new instance of the <see cref="SyreLix.QSB"/> class with
    /// the default COM port.
    /// </summary>
    public QSB() : this(DEFAULT_COM_PORT)
    {
    }

    /// <summary>
    /// Initializes a new instance of the <see cref="SyreLix.QSB"/> class with
    /// the given port.
    /// </summary>
    /// <param name="portName">Port name.</param>
    public QSB(String portName) : this(portName, DEFAULT_BAUD_RATE)
    {
    }

    /// <summary>
    /// Initializes a new instance of the <see cref="SyreLix.QSB"/> class with
    /// the given port and baud rate.
    /// </summary>
    /// <param name="portName">Port name.</param>
    /// <param name="baudRate">Baud rate.</param>
    public QSB(String portName, int baudRate)
    {
      // Only stores settings and prepares the port object. Nothing is opened here, so Open or Ping
      // must run before any register is read or written.
      mCommandIndex = 0;
      mKeepThreadRunning = false;
      mThreadedListener = null;
      // One flag per register address 0x00 to 0x16 (23 entries), indexed directly by address in
      // ReadRegisterAndTimeStamp.
      mStreamingRegisters = new bool[(int)Register.EnumCount];
      mProduct = PRODUCT;
      mSerialNumber = 0;
      mFirmwareVersion = "";
      mDeviceType = GENERIC_QSB_TYPE;
      mBaudRate = baudRate;
      InitCOM();
      // Set once the port object exists, so the port takes the name.
      Connection = portName;
      mEnabled = true;
    }
    #endregion Constructors



    #region Communications

    /// <summary>
    /// Reads the live port setting when a port object exists; otherwise it reads the stored value
    /// that InitCOM applies on the next reconnection.
    /// </summary>
    public int BaudRate
    {
      get
      {
        return (mSerialPort == null) ? mBaudRate : mSerialPort.BaudRate;
      }

      set
      {
        // If the driver rejects the new rate, the value is still stored and Ping reopens the port,
        // reapplying it through InitCOM. mBaudRate is updated in every case.
        if ((mSerialPort != null) && (mSerialPort.BaudRate != value))
        {
          try
          {
            mSerialPort.BaudRate = value;
          }
          catch (Exception)
          {
            mBaudRate = value;
            Ping();
          }
        }
        mBaudRate = value;
      }
    }

    public SerialPortGuard.BaudRateCode GetBaudRateCode()
    {
      return SerialPortGuard.GetBaudRateCode(BaudRate);
    }

    /// <summary>
    /// Tells the device to switch first, while the port still runs at the current rate, then
    /// changes the local port to match. The code goes in bits 8 and up with 10 in the low byte, so
    /// code 3 writes (3 &lt;&lt; 8) | 10 = 0x30A. Nothing is sent when the code already matches.
    /// </summary>
    public void SetBaudRateCode(SerialPortGuard.BaudRateCode baudRateCode)
    {
      if (baudRateCode != GetBaudRateCode())
      {
        int value = ((int)baudRateCode << 8) | 10;
        WriteRegister(Register.Command, (uint)value);
        BaudRate = SerialPortGuard.GetBaudRateFromCode(baudRateCode);
      }
    }

    /// <summary>
    /// Setting a different size replaces the queue under mInputQueueLock, which discards any
    /// characters not yet parsed. The getter reports 0 while no queue exists.
    /// </summary>
    public int InputBufferSize
    {
      get
      {
        return (mInputQueue != null) ? mInputQueue.MaximumLength : 0;
      }

      set
      {
        if ((mInputQueue == null) || (mInputQueue.MaximumLength != value))
        {
          lock (mInputQueueLock)
          {
            mInputQueue = new DataQueue<char>(value);
          }
        }
      }
    }

    public int InputBufferCount
    {
      get
      {
        return (mInputQueue != null) ? mInputQueue.Length : 0;
      }
    }

    /// <summary>
    /// Returns the port object and the shared transactions to a known state. It closes an open
    /// port, applies 8 data bits, one stop bit, no parity, no handshake, the stored baud rate and
    /// 1000 ms timeouts, then empties the input queue. It never sets the port name, so callers
    /// apply Connection again afterwards.
    /// </summary>
    private void InitCOM()
    {
      if (mInputQueue == null)
      {
        mInputQueue = new DataQueue<char>(MAX_INPUT_BUFFER_SIZE);
      }

      // Fresh request and reply objects ensure that no earlier Handled flag can satisfy the next
      // exchange.
      mRequest = new Transaction("");
      mReply = new Transaction("");
      if (mSerialPort == null)
      {
        mSerialPort = new SerialPort();
      }
      else
      {
        if (mSerialPort.IsOpen)
        {
          mSerialPort.Close();
          ResetDTRAndRTS();
        }
      }
      mSerialPort.NewLine = "\n";
      mSerialPort.BaudRate = mBaudRate;
      mSerialPort.DataBits = DEFAULT_DATA_BITS;
      mSerialPort.StopBits = StopBits.One;
      mSerialPort.Handshake = Handshake.None;
      mSerialPort.Parity = Parity.None;
      mSerialPort.ReadTimeout = DEFAULT_TIME_OUT;
      mSerialPort.WriteTimeout = DEFAULT_TIME_OUT;
      // A threshold of 1 makes DataReceived fire as soon as any byte arrives.
      mSerialPort.ReceivedBytesThreshold = 1;
      mInputQueue.Clear();
    }

    /// <summary>
    /// Pings QSB at the specified COM port using the currently specified
    /// baud-rate. The port is kept open afterwards.
    /// </summary>
    /// <returns><c>true</c>, if ping was successful, <c>false</c> otherwise.</returns>
    public bool Ping()
    {
      return Ping(true);
    }

    /// <summary>
    /// Pings QSB at the specified COM port using the currently specified
    /// baud-rate.
    /// </summary>
    /// <returns><c>true</c>, if ping was successful, <c>false</c> otherwise.</returns>
    public bool Ping(bool keepPortOpen)
    {
      return Ping(keepPortOpen, true);
    }

    /// <summary>
    /// Pings QSB at the specified COM port using the currently specified
    /// baud-rate. This method closes the port at the end unless keepPortOpen
    /// is true. The device being tested is known to be at the
    /// default baud rate if scanDefaultBaudRateOnly is true.
    /// </summary>
    /// <returns><c>true</c>, if ping was successful, <c>false</c> otherwise.</returns>
    public bool Ping(bool keepPortOpen, bool scanDefaultBaudRateOnly)
    {
      // The listener is stopped first because ReadStartupData and ReadVersionInfo read the port
      // directly and would otherwise race it for the incoming text. The listener is restarted only
      // when it was running before and the port stays open.
      bool result = false;

      bool restartListenerWhenDone = mKeepThreadRunning;
      if (restartListenerWhenDone)
      {
        StopListening();
      }

      if ((mSerialPort != null) && mSerialPort.IsOpen)
      {
        mSerialPort.Close();
        ResetDTRAndRTS();
      }

      // InitCOM may have created a new SerialPort, so the stored name is applied again before
      // opening.
      InitCOM();
      Connection = mCOMPort;
      try
      {
        if (mSerialPort != null)
        {
          mSerialPort.Open();
          if (mSerialPort.IsOpen)
          {
            PostPortOpened();
            mBaseStream = mSerialPort.BaseStream;
            // The scan remembers its starting rate. It tries each rate GetNextBaudRate returns in
            // turn and stops after the attempt at which the rate equals the starting one again.
            int firstBaudRate = BaudRate;

            // Reset empties both buffers and pulses DTR right before the wait for the device's
            // startup text.
            Reset();
            bool startUpDataReceived = ReadStartupData();
            // With scanDefaultBaudRateOnly true the loop never runs, so only the current rate is
            // tried.
            while (!startUpDataReceived & !scanDefaultBaudRateOnly)
            {
              BaudRate = GetNextBaudRate(BaudRate);
              Reset();
              startUpDataReceived = ReadStartupData();

              //if we already tried this baud rate, there is no need to keep looking
              if (BaudRate == firstBaudRate)
              {
                break;
              }
            }

            // The version is read only after the startup text has identified the device, and the
            // success of that read becomes the result.
            if (startUpDataReceived)
            {
              result = ReadVersionInfo();
            }
            else
            {
              result = startUpDataReceived;
            }

            // Closing the port is followed by ResetDTRAndRTS here too, the same sequence Close,
            // InitCOM and Connection use whenever they close the port.
            if (!keepPortOpen)
            {
              mSerialPort.Close();
              PostPortClosed();
              ResetDTRAndRTS();
            }
          }
        }
      }
      catch (Exception ex)
      {
        // Failures such as a port that cannot be opened are reported through OnError. The result
        // keeps the value it had, which is false if the failure came before the version read.
        PostError("Caught exception in Ping() comport = " + mCOMPort + ": " + ex.Message);
      }
      finally
      {
        if (restartListenerWhenDone && keepPortOpen)
        {
          StartListening();
        }
      }

      return result;
    }

    /// <summary>
    /// Waits for the input data to arrive so that another portion of the software
    /// can access it. Optionally, you may have the data moved into the input
    /// buffer.
    /// </summary>
    /// <returns><c>true</c>, if data arrived before the time out expired,
    /// <c>false</c> otherwise.</returns>
    /// <param name="bytesExpected">Number of bytes expected.</param>
    /// <param name="transferToInputBuffer">If set to <c>true</c> then transfer the data received into the input buffer.</param>
    private bool WaitForInputDataArrival(Int32 bytesExpected, bool transferToInputBuffer)
    {
      // Polls BytesToRead every 2 ms for up to DEFAULT_TIME_OUT (1000 ms), until at least
      // bytesExpected bytes wait in the driver. When asked to transfer, it moves all available
      // text into mInputQueue. It then judges success by the queue length, which also counts
      // characters left there earlier.
      bool result = false;
      if ((mSerialPort != null) && mSerialPort.IsOpen)
      {
        result = mSerialPort.BytesToRead >= bytesExpected;
        DateTime timeToExit = DateTime.Now + TimeSpan.FromMilliseconds(DEFAULT_TIME_OUT);
        while (!result && (timeToExit > DateTime.Now))
        {
          result = mSerialPort.BytesToRead >= bytesExpected;
          Thread.Sleep(2);
        }

        if (result & transferToInputBuffer)
        {
          lock (mInputQueueLock)
          {
            String data = mSerialPort.ReadExisting();
            if (data.Length > 0)
            {
              mInputQueue.Add(data.ToCharArray());
            }
          }

          result = mInputQueue.Length >= bytesExpected;
        }
      }

      return result;
    }

    public bool ReadStartupData()
    {
      // Waits for at least 10 bytes without queueing them, then reads all available text at once.
      bool wasBytesRead = WaitForInputDataArrival(10, false);
      if (wasBytesRead)
      {
        try
        {
          String data = mSerialPort.ReadExisting();
          // In this branch wasBytesRead stays true, so Ping goes on to ReadVersionInfo after the
          // error is posted.
          if (data.Contains("Initialize"))
          {
            PostError("This device has not been configured after a firmware upgrade." +
              " Please contact SyreLix customer support.");
          }
          else
          {
            //The product type is flashed in as ASCII text with one space between each 
            //value.
            String[] fields = data.Split();
            // Split() with no arguments splits on whitespace. For "01QSB-S 4" the first field
            // contains "QSB", and mProduct becomes "QSB-S". A single field, or a first field
            // without "QSB", counts as no startup data; when Ping is scanning, it then tries the
            // next baud rate.
            if (fields.Length > 1 && fields[0].Contains(PRODUCT))
            {
              //This enables subclasses to compare with this property and fail
              //if the wrong device is provided
              mProduct = fields[0].Substring(fields[0].IndexOf(PRODUCT, StringComparison.Ordinal));
            }
            else
            {
              wasBytesRead = false;
            }
          }
        }
        catch (Exception)
        {
          //do nothing
        }
      }
      // An exception while reading or parsing leaves wasBytesRead as it was, so the method still
      // reports that bytes were read.
      return wasBytesRead;
    }

    /// <summary>
    /// Created on first use and shared by DeterminePCBVersion and ResetDTRAndRTS, which each open
    /// it by index and close it again.
    /// </summary>
    public FTDI MyFTDI
    {
      get
      {
        if (mMyFTDI == null)
        {
          mMyFTDI = new FTDI();
        }
        return mMyFTDI;
      }
    }

    /// <summary>
    /// Reads the PCB version.
    /// </summary>
    /// <returns>The PCB version.</returns>
    /// <param name="index">Index of the FTD2XX device.</param>
    private int DeterminePCBVersion(uint index)
    {
      // Returns -1 when any FTDI step fails. Otherwise the low three pin states give the version:
      // pin states 0x05 give 7 - 5 = 2, which becomes 3 after the increment below, while 0x07
      // gives 0, which is not incremented.
      int version = -1;
      try
      {
        const byte CBUS_BIT_BANG_MODE = 0x20;
        byte bitMode = 0x00;      // 0x00 Configurate IO pin mode to reset
        byte pinStates = 0x00;
        byte directionMask = 0x77;

        FTDI.FT_STATUS status = MyFTDI.OpenByIndex(index);
        if (status == FTDI.FT_STATUS.FT_OK)
        {
          status = MyFTDI.SetBitMode(directionMask, CBUS_BIT_BANG_MODE);
          if (status == FTDI.FT_STATUS.FT_OK)
          {
            // The 250 ms pause lies between switching to bit-bang mode and sampling the pins.
            Thread.Sleep(250);

            status = MyFTDI.GetPinStates(ref pinStates);
            if (status == FTDI.FT_STATUS.FT_OK)
            {
              // The bit mode is set back with mode value 0 before the version is accepted; if that
              // call fails, the version stays -1.
              status = MyFTDI.SetBitMode(bitMode, CBUS_BIT_BANG_MODE);
              /*0th,1st, and 2nd bits only*/
              if (status == FTDI.FT_STATUS.FT_OK)
              {
                version = 0x07 - (pinStates & 0x07);
              }
            }
          }
          else
          {
            PostError("Failed to get QSB pin states.");
          }
        }
        MyFTDI.Close();
      }
      catch (Exception ex)
      {
        PostError(String.Format("Failed to get number of devices (error {0}", ex));
        // When the handle was still open after an exception, the FTDI object is also dropped, so
        // MyFTDI creates a new one next time.
        if (MyFTDI.IsOpen)
        {
          MyFTDI.Close();
          mMyFTDI = null;
        }
      }

      /*Bits are stored one greater than their value*/
      if (version > 0)
      {
        version++;
      }

      return version;
    }

    protected const String DEFAULT_COM_PORT = "COM1";
    protected const String PRODUCT = "QSB";
    private const byte GENERIC_QSB_TYPE = 255;
    private const int DEFAULT_BAUD_RATE = 230400;
    private const int DEFAULT_DATA_BITS = 8;
    private const int DEFAULT_TIME_OUT = 1000;
    private const int WAIT_ONE_TIME_OUT = 1000;
    /// <summary>
    /// Lowercase letters that start a reply line. Requests use the uppercase letters R, W and S,
    /// which is why replies are compared after ToUpper.
    /// </summary>
    private const String VALID_REPLY_COMMAND = "erwsx";
    private const int MINIMUM_REQUEST_LENGTH = 3;
    /// <summary>
    /// Lengths after spaces and line breaks are removed: 1 command letter + 2 register digits + 8
    /// value digits = 11, plus 8 timestamp digits = 19.
    /// </summary>
    private const int REPLY_LENGTH_WITH_TIMESTAMP = 19;
    private const int REPLY_LENGTH_WITHOUT_TIMESTAMP = 11;
    private const int MAX_INPUT_BUFFER_SIZE = 50000;
    /// <summary>
    /// Capacity of mCommandBuffer; characters beyond 26 in one line are dropped.
    /// </summary>
    private const int MAX_COMMAND_REPLY_LENGTH = 26;
    /// <summary>
    /// Replies end at this character rather than at the port's NewLine, which the code uses only
    /// through WriteLine.
    /// </summary>
    private const char EOL_CHARACTER = '!';

    /// <summary>
    /// Gets the next command and removes it from the input queue.
    /// </summary>
    /// <returns>The next command.</returns>
    private Transaction GetNextCommand()
    {
      // Scans queued characters one at a time. A reply letter restarts mCommandBuffer, '!' ends
      // the line, and any other character except '\0' is appended while there is room. One call
      // returns at most one Transaction, and later characters stay queued for the next call. If a
      // line has fewer than 11 stored characters (spaces included) at '!', the call returns null
      // and keeps the buffer, so later characters extend the same partial line.
      Transaction result = null;
      try
      {
        // ProcessIncoming already holds this lock when it calls here. Monitor locks let the same
        // thread enter again.
        lock (mInputQueueLock)
        {
          while (mInputQueue.Length > 0)
          {
            char ch = mInputQueue.Get();
            if (VALID_REPLY_COMMAND.IndexOf(ch) >= 0)
            {
              mCommandIndex = 0;
              mCommandBuffer[mCommandIndex++] = ch;
            }
            else
            {
              if ((ch == EOL_CHARACTER) && (mCommandIndex > 0))
              {
                // The whole 26-slot buffer becomes the string. Unused slots hold '\0' and are
                // trimmed off, and the spaces are removed.
                String newData = new String(mCommandBuffer);
                newData = newData.Replace(" ", string.Empty).Trim('\0');
                if (mCommandIndex < REPLY_LENGTH_WITHOUT_TIMESTAMP)
                {
                  //incomplete command
                  break;
                }

                result = new Transaction(newData);
                // Characters that arrive before any reply letter are still stored, so a line can
                // begin with some other character; this check sends such a line to the catch.
                if (!VALID_REPLY_COMMAND.Contains(result.Command))
                {
                  throw new Exception("Invalid reply: " + result.Data);
                }

                mCommandIndex = 0;
                // Clearing every slot keeps text from a longer previous line out of the next
                // string built from the buffer.
                for (int i = 0; i < MAX_COMMAND_REPLY_LENGTH; i++)
                {
                  mCommandBuffer[i] = '\0';
                }

                break;
              }
              else
              {
                if ((mCommandIndex < MAX_COMMAND_REPLY_LENGTH) && (ch != '\0'))
                {
                  mCommandBuffer[mCommandIndex++] = ch;
                }
              }
            }
          }
        }
      }
      catch (Exception ex)
      {
        // An invalid line is dropped with the command buffer, so it is neither returned nor
        // parsed again with the next line.
        result = null;
        mCommandIndex = 0;
        Array.Clear(mCommandBuffer, 0, MAX_COMMAND_REPLY_LENGTH);
        PostError("Caught exception in GetNextCommand(): " + ex.Message);
      }

      return result;
    }

    /// <summary>
    /// Read encoder mode.
    /// </summary>
    /// <returns><c>true</c> on success else <c>false</c>.</returns>
    private bool ReadEncoderMode()
    {
      bool result;
      const byte REGISTER_ENCODER_MODE = (byte)Register.EncoderMode;
      lock (mReadWriteLock)
      {
        mRequest.Data = "R" + REGISTER_ENCODER_MODE.ToString("X2");
        PostDataSent(mRequest.Data);
        mSerialPort.WriteLine(mRequest.Data + "\n");

        // Waits for 12 characters and moves them into the input queue, then parses them with
        // GetNextCommand instead of waiting on mRequestWaitHandle. The reply must match the
        // register and, after ToUpper, the request letter, as "r00…" does for "R00".
        result = WaitForInputDataArrival(12, true);
        if (result)
        {
          try
          {
            Transaction reply = GetNextCommand();

            if ((mRequest != null) && (reply != null) && (!mRequest.Handled) && (!reply.Handled))
            {
              if (reply.Register == mRequest.Register && reply.Command.ToUpper() == mRequest.Command)
              {
                // Only the low byte of the reply value is kept as the mode.
                mEncoderMode = (EncoderMode)(reply.Value & 0xFF);
                mRequest.Handled = true;
              }
              else
              {
                result = false;
              }
            }
            else
            {
              result = false;
            }
          }
          catch (Exception ex)
          {
            PostError("Caught exception in ReadEncoderMode(): " + ex.Message);
          }
        }
      }
      return result;
    }

    /// <summary>
    /// Reads the version information.
    /// </summary>
    /// <returns><c>true</c>, if version info was read, <c>false</c> otherwise.</returns>
    public bool ReadVersionInfo()
    {
      // Reads the version register straight from the port. Both receive buffers are emptied first,
      // so only the reply to "R14" gets parsed.
      bool result = false;
      const byte REGISTER_VERSION = (byte)Register.Version;
      lock (mReadWriteLock)
      {
        mSerialPort.DiscardInBuffer();
        mSerialPort.ReadExisting();
        mRequest.Data = "R" + REGISTER_VERSION.ToString("X2");
        PostDataSent(mRequest.Data);
        mSerialPort.WriteLine(mRequest.Data + "\n");

        WaitForInputDataArrival(REPLY_LENGTH_WITHOUT_TIMESTAMP, false);
        String readData = mSerialPort.ReadExisting();
        if (readData.Length > 0)
        {
          try
          {
            if (readData.Contains("\r"))
            {
              readData = readData.Replace("\r", string.Empty);
            }

            // Any text before the first reply letter is cut off. When no reply letter is found,
            // the text is parsed as it stands.
            int commandStartIndex = readData.IndexOfAny(VALID_REPLY_COMMAND.ToCharArray());
            if (commandStartIndex > 0)
            {
              readData = readData.Substring(commandStartIndex);
            }

            Transaction reply = new Transaction(readData);
            if (mRequest != null && (!mRequest.Handled) && (!reply.Handled))
            {
              if (reply.Register == mRequest.Register && reply.Command.ToUpper() == mRequest.Command)
              {
                // The 32-bit value packs three fields. For 0x0001230A, the device type is (0x230A
                // & 0xF00) >> 8 = 3, the serial number is 0x00012000 >> 12 = 18, and the firmware
                // version is "10", from the low byte 0x0A.
                mDeviceType = (byte)((reply.Value & 0xF00) >> 8);
                mSerialNumber = (Int32)(((reply.Value & 0xfffff000) >> 12));
                byte version = (byte)(reply.Value & 0xff);
                mFirmwareVersion = version.ToString(System.Globalization.CultureInfo.InvariantCulture);
                result = true;
                mRequest.Handled = true;
              }
            }
          }
          catch (Exception ex)
          {
            PostError("Caught exception in ReadVersionInfo(): " + ex.Message);
          }
        }
      }

      return result;
    }

    public ResponseFormatFlags GetResponseFormat()
    {
      // The byte cast keeps only the low 8 bits of the register value.
      return (ResponseFormatFlags)((byte)ReadRegister((byte)Register.ResponseFormat));
    }

    public void SetResponseFormat(ResponseFormatFlags format)
    {
      WriteRegister((byte)Register.ResponseFormat, (UInt32)format);
    }
    #endregion Communications

    #region Streaming
    /// <summary>
    /// Streams new values in a lightweight fashion. The new values generate 
    /// RegisterChangeEvent messages.
    /// 
    /// In contrast, the stream flag in readRegister also enables streaming 
    /// for that register. However, the stream flag is significantly more 
    /// expensive--consuming more instructions to implement--than stream(). As a rule of 
    /// thumb, you should try to use stream to keep track of these registers: 
    /// IO, ReadEncoder, MotorStatus, or CapturedEncoder. Note that reading and 
    /// writing encoder modes results in a state change:
    /// 
    /// mEncoderState No longer reflects the hardware states and will need an explicit 
    /// read from the hardware.
    /// </summary>
    /// <param name="register">Register.</param>
    public UInt32 StreamRegister(StreamableRegister register)
    {
      // Streaming is a read sent with the letter S instead of R, which also marks the register in
      // mStreamingRegisters. Later 's' lines are not reported as unmatched replies; they are
      // passed to the change events.
      UInt32 timeStamp;
      return ReadRegisterAndTimeStamp((Register)register, true, out timeStamp);
    }

    public UInt32 StreamRegister(StreamableRegister register, out UInt32 timeStamp)
    {
      return ReadRegisterAndTimeStamp((Register)register, true, out timeStamp);
    }

    /// <summary>
    /// Returns the live array, so callers see, and can alter, the flags that
    /// ReadRegisterAndTimeStamp sets.
    /// </summary>
    public bool[] StreamingRegisters
    {
      get
      {
        return mStreamingRegisters;
      }
    }
    #endregion Streaming

    private readonly bool[] mStreamingRegisters;
    private readonly object mReadWriteLock = new object();
    /// <summary>
    /// The listener signals this when a reply pairs with mRequest. It resets automatically, so each
    /// Set releases one wait in ReadRegisterAndTimeStamp or WriteRegister.
    /// </summary>
    private readonly EventWaitHandle mRequestWaitHandle = new AutoResetEvent(false);
    /// <summary>
    /// Signalled by the DataReceived handler, so the listener wakes before its 1000 ms wait ends.
    /// </summary>
    private readonly EventWaitHandle mDataReadyWaitHandle = new AutoResetEvent(false);
    /// <summary>
    /// Replies waiting for event delivery; only the listener thread fills and drains this queue.
    /// </summary>
    private readonly Queue<Transaction> mTransactionsToBePosted = new Queue<Transaction>();
    private Thread mThreadedListener = null;
    /// <summary>
    /// Controls the listener loop, and also whether DataReceived copies text into the queue.
    /// </summary>
    private bool mKeepThreadRunning = false;
    /// <summary>
    /// The single request in flight and the last paired reply. Senders hold mReadWriteLock, and the
    /// listener assigns mReply.
    /// </summary>
    private Transaction mRequest;
    private Transaction mReply;
    private Stream mBaseStream;
    private String mCOMPort;
    private DevicePanelQSB mPanel;
    private readonly object mInputQueueLock = new object();
    private DataQueue<char> mInputQueue;
    /// <summary>
    /// Partial reply line assembled by GetNextCommand, with mCommandIndex as its fill count.
    /// </summary>
    char[] mCommandBuffer = new char[MAX_COMMAND_REPLY_LENGTH];
    private int mCommandIndex;
    /// <summary>
    /// Last known encoder mode, set by ReadEncoderMode or by a write to EncoderMode.
    /// PostRegisterValueChange uses it to decode analog readings.
    /// </summary>
    private QSB.EncoderMode mEncoderMode;
    private int mBaudRate;
    private FTDI mMyFTDI;
    private ScanSettings mScanSettings;
    protected SerialPort mSerialPort;
    protected int mSerialNumber;
    protected String mFirmwareVersion;
    protected byte mDeviceType;
    protected String mProduct;
    /// <summary>
    /// Collects messages from AddErrorMessage until ClearErrors empties it.
    /// </summary>
    protected System.Text.StringBuilder mErrorMessage = new System.Text.StringBuilder(string.Empty);



    #region Thread and Event Handled Resources

    private void PostPortOpened()
    {
      // Raised by Ping after it opens the port, and again by StartListening.
      OnOpened?.Invoke(this, new MessageEventArgs(this, ToString()));
    }

    private void PostPortClosed()
    {
      OnClosed?.Invoke(this, new MessageEventArgs(this, ToString()));
    }

    /// <summary>
    /// Runs on the listener thread after ProcessIncoming and outside mInputQueueLock, so slow
    /// handlers do not stop DataReceived from queueing text. For each reply, the change event comes
    /// before the raw data event.
    /// </summary>
    private void ProcessNotifications()
    {
      while (mTransactionsToBePosted.Count > 0)
      {
        Transaction transaction = mTransactionsToBePosted.Dequeue();
        PostRegisterValueChange(transaction);
        PostDataReceived(transaction.Data);
      }
    }

    /// <summary>
    /// Turns every complete queued line into a reply. A reply becomes mReply and releases the
    /// waiting caller when it has the pending request's register and either the same letter (after
    /// ToUpper) or the letter 'e' or 'x'.
    /// </summary>
    private void ProcessIncoming()
    {
      try
      {
        lock (mInputQueueLock)
        {
          while (mInputQueue.Length > 0)
          {
            Transaction reply = GetNextCommand();

            if (reply != null)
            {
              if ((mRequest != null) && mRequest.Pending)
              {
                if ((reply.Register == mRequest.Register) &&
                  (reply.Command.ToUpper() == mRequest.Command || "ex".Contains(reply.Command)))
                {
                  mReply = reply;
                  mReply.Handled = true;
                  mRequest.Handled = true;
                  mRequestWaitHandle.Set();
                }
                else if (!reply.Command.Contains("s"))
                {
                  PostError("Request not handled: reply = " + reply.Data + ", Request = " +
                    ((mRequest == null) ? "null" : mRequest.Data));
                }
              }

              // A reply is queued for delivery only when a handler exists at that moment.
              if ((OnRegisterValueChanged != null) || (OnDataReceived != null))
              {
                mTransactionsToBePosted.Enqueue(reply);
              }

              // Draining stops once the port has closed.
              if (!IsOpen)
              {
                break;
              }
            }
          }
        }
      }
      catch (Exception ex)
      {
        PostError("Caught Exception in QSB.Listen(): " + ex.Message);
      }
    }

    /// <summary>
    /// Runs on the port's event thread. Text moves into the queue only while the listener is meant
    /// to run, and the finally block wakes the listener even when reading fails.
    /// </summary>
    private void mSerialPort_DataReceived(object sender, System.IO.Ports.SerialDataReceivedEventArgs e)
    {
      if (mSerialPort != null && mSerialPort.IsOpen)
      {
        try
        {
          if (mKeepThreadRunning)
          {
            lock (mInputQueueLock)
            {
              String data = mSerialPort.ReadExisting();
              if (data.Length > 0)
              {
                mInputQueue.Add(data.ToCharArray());
              }
            }
            mDataReadyWaitHandle.Set();
          }
        }
        catch (Exception ex)
        {
          PostError("Data is being streamed faster than can be processed. " + ex.Message);
        }
        finally
        {
          mDataReadyWaitHandle.Set();
        }
      }
    }

    /// <summary>
    /// Loop of the listener thread: parse queued replies, deliver events, then sleep until
    /// DataReceived signals or 1000 ms pass. An exception increments errorCount and the loop goes
    /// on; the loop exits once mKeepThreadRunning is false.
    /// </summary>
    private void Listen(object objQSB)
    {
      QSB thisQSB = (QSB)objQSB;
      Int32 errorCount = 0;
      while (thisQSB.mKeepThreadRunning)
      {
        try
        {
          ProcessIncoming();
          ProcessNotifications();
          mDataReadyWaitHandle.WaitOne(DEFAULT_TIME_OUT, true);
          errorCount = 0;
        }
        catch (Exception)
        {
          errorCount++;
        }
      }
    }

    /// <summary>
    /// In analog encoder mode, a ReadEncoder value packs an analog reading in bits 12 to 15 and a
    /// timestamp in bits 16 to 31, so 0x12345678 gives analog 5 and timestamp 0x1234. The streamed
    /// flag is true for r, s and w replies and false for e and x replies.
    /// </summary>
    private void PostRegisterValueChange(Transaction reply)
    {
      if (OnRegisterValueChanged != null)
      {
        bool isReadEncoderAnalogMode = (mEncoderMode == EncoderMode.Analog) && ((Register)reply.Register == Register.ReadEncoder);
        UInt32 timeStamp = 0;
        byte analogData = 0;
        if (isReadEncoderAnalogMode)
        {
          analogData = (byte)((reply.Value & 0x0000F000u) >> 12);
          timeStamp = (reply.Value & 0xFFFF0000u) >> 16;
        }

        bool streamed = false;
        RegisterChangeSource source = default(RegisterChangeSource);
        switch (reply.Command)
        {
          case "r":
            source = RegisterChangeSource.ReadRequestReply;
            streamed = true;
            break;

          case "s":
            source = RegisterChangeSource.StreamingRequestReply;
            streamed = true;
            break;

          case "w":
            source = RegisterChangeSource.WriteRequestReply;
            streamed = true;
            break;

          case "e":
            source = RegisterChangeSource.ExternalEvent;
            break;

          case "x":
            source = RegisterChangeSource.WriteExternalEvent;
            break;
        }

        OnRegisterValueChanged(this, new RegisterChangeEventArgs(reply.Register,
          reply.Value, reply.TimeStamp, source, streamed, isReadEncoderAnalogMode, analogData, timeStamp));
      }
    }

    /// <summary>
    /// Raises the event only and does not add to ErrorMessage; AddErrorMessage does both.
    /// </summary>
    private void PostError(String message)
    {
      if (OnError != null)
      {
        OnError((new ErrorMessageEventArgs(this, message, 0, Priority.High)));
      }
    }

    private void PostDataSent(String message)
    {
      if (OnDataSent != null)
      {
        OnDataSent((new MessageEventArgs(this, message)));
      }
    }

    private void PostDataReceived(String message)
    {
      if (OnDataReceived != null)
      {
        OnDataReceived((new MessageEventArgs(this, message)));
      }
    }
    #endregion Thread and Event Handled Resources

    #region IDevice
    public event MessageEventHandler OnDataSent;
    public event MessageEventHandler OnDataReceived;
    /// <summary>
    /// Used as the message text of the Opened and Closed events, for example "QSB-S on COM3".
    /// </summary>
    public override String ToString()
    {
      return mProduct + " on " + Connection;
    }
    public event EventHandler OnOpened;
    public event EventHandler OnClosed;
    public event EventHandler OnDisabled;
    public event EventHandler OnEnabled;
    public event ErrorMessageEventHandler OnError;

    /// <summary>
    /// Searches the assemblies beside this one whose file names match the pattern. It creates each
    /// class that implements IDevice and is not named like this type, keeping the first whose
    /// DeviceType equals deviceType. Each candidate is built with its parameterless constructor
    /// just to read DeviceType, and null comes back when none matches.
    /// </summary>
    public IDevice LoadMatchingDeviceType(byte deviceType)
    {
      IDevice device = null;
      string path = Path.GetDirectoryName(Assembly.GetExecutingAssembly().Location);
      if (path != null)
      {
        string[] files = Directory.GetFiles(path, "USDQ*.dll");
        foreach (string dll in files)
        {
          Assembly assembly = Assembly.LoadFrom(dll);
          Type[] types = assembly.GetTypes();

          foreach (Type type in types)
          {
            if ((type.GetInterface("IDevice") != null) && (type.IsClass) &&
                (type.Name != GetType().Name))
            {
              device = (IDevice)Activator.CreateInstance(type);
              if (device.DeviceType == deviceType)
              {
                break;
              }

              device = null;
            }
          }

          if (device != null)
          {
            break;
          }
        }
      }

      return device;
    }

    /// <summary>
    /// The product name becomes a type name by replacing '-' with '_', so "QSB-S" looks up
    /// "SyreLix.QSB_S" in GALRAVEL.dll.
    /// </summary>
    public IDevice LoadMatchingDeviceType(String product)
    {
      //The following hack is required because the .Net framework does not have an 
      //assembly until it has been assigned one and because the executable directory
      //may not have this end library either.
      string path = Path.GetDirectoryName(Assembly.GetExecutingAssembly().Location);
      // Assembly.GetType returns null for a missing type, and Activator.CreateInstance then throws
      // ArgumentNullException rather than returning null.
      Assembly assembly = Assembly.LoadFrom(Path.Combine(path, "GALRAVEL.dll"));

      //We can do this now because we know the name of the device.
      string deviceName = "SyreLix." + product.Replace("-", "_").Trim();
      return (IDevice)Activator.CreateInstance(assembly.GetType(deviceName));
    }

    /// <summary>
    /// USDs the internal create instance used by the device factory.
    /// </summary>
    /// <returns>The internal create instance.</returns>
    /// <param name="connection">Connection.</param>
    public virtual IDevice USDInternalCreateInstance(String connection)
    {
      return USDInternalCreateInstance(connection, ScanSettings);
    }

    public IDevice USDInternalCreateInstance(String connection, bool scanDefaultBaudRateOnly)
    {
      // This overwrites the shared ScanSettings, so later calls to the one-argument overload scan
      // the same way.
      ScanSettings.ScanBaudRateOptions = !scanDefaultBaudRateOnly;
      return USDInternalCreateInstance(connection, ScanSettings);
    }

    /// <summary>
    /// USDs the internal create instance.
    /// </summary>
    /// <returns>The internal create instance.</returns>
    /// <param name="connection">Connection.</param>
    /// <param name="scanSettings">The scan settings to use.</param>
    public virtual IDevice USDInternalCreateInstance(String connection, ScanSettings scanSettings)
    {
      // Probes the port with this instance. If the device answers, the method creates the class
      // named after the reported product and moves the open port into it; the cast requires that
      // class to derive from QSB. The returned object then owns the port, and when no device
      // results the port is closed here.
      IDevice device = null;
      Connection = connection;
      BaudRate = scanSettings.BaudRate;
      if (Ping(true, !(scanSettings.ScanBaudRateOptions)))
      {
        device = LoadMatchingDeviceType(Product);
        if (device != null)
        {
          ((QSB)device).CopyConnection(this);
        }
      }

      if ((device == null) && IsOpen)
      {
        Close();
      }

      return device;
    }

    /// <summary>
    /// Runs on the new device, with the probing instance as argument. The port object is taken
    /// first, so the Connection and BaudRate setters below see equal values and leave the open port
    /// alone. The probing instance stops its listener while it still holds the port, which detaches
    /// its handler, and then forgets the port, so its own Close cannot close the shared one.
    /// </summary>
    private void CopyConnection(QSB device)
    {
      mFirmwareVersion = device.FirmwareVersion;
      mBaseStream = device.mBaseStream;
      mSerialPort = device.mSerialPort;
      mProduct = device.Product;
      Connection = device.Connection;
      BaudRate = device.BaudRate;
      mSerialNumber = device.SerialNumber;
      mFirmwareVersion = device.FirmwareVersion;
      if ((mSerialPort != null) && mSerialPort.IsOpen)
      {
        device.StopListening();
        device.mSerialPort = null;
        device.mBaseStream = null;
        // The new device's listener starts on the port as it is open; nothing is reset or pinged
        // again.
        StartListening();
      }
    }

    public String ErrorMessage
    {
      get { return mErrorMessage.ToString(); }
    }

    public void AddErrorMessage(String errMsg, Int32 error, Priority priority)
    {
      mErrorMessage.AppendLine(errMsg);
      OnError?.Invoke(new ErrorMessageEventArgs(this, errMsg, error, priority));
    }

    public void ClearErrors()
    {
      mErrorMessage.Remove(0, mErrorMessage.Length);
    }

    /// <summary>
    /// Get the serial number.
    /// </summary>
    /// <value>The serial number.</value>
    public Int32 SerialNumber
    {
      get { return mSerialNumber; }
    }

    /// <summary>
    /// Gets the firmware version.
    /// </summary>
    /// <value>The firmware version.</value>
    public String FirmwareVersion
    {
      get { return mFirmwareVersion; }
    }

    /// <summary>
    /// Get the device type.
    /// </summary>
    /// <value>The device type.</value>
    public byte DeviceType
    {
      get { return mDeviceType; }
    }

    /// <summary>
    /// Gets the product.
    /// </summary>
    /// <value>The product.</value>
    public String Product
    {
      get { return mProduct; }
    }

    /// <summary>
    /// Gets the conceptual bus to which the device is connected. This string
    /// is only defined for RS485 communications. 
    /// </summary>
    /// <value>The shared bus.</value>
    public String SharedBus
    {
      get;
      protected set; 
    }

    /// <summary>
    /// Gets or sets whether the device is enabled.
    /// </summary>
    /// <value><c>true</c> if enabled; otherwise, <c>false</c>.</value>
    public bool Enabled
    {
      get { return mEnabled; }
      set
      {
        if (mEnabled != value)
        {
          if (value)
          {
            mEnabled = value;
            ClearErrors();
          }
        }
      }
    }

    protected bool mEnabled;

    /// <summary>
    /// Gets or sets the connection.
    /// </summary>
    /// <value>The connection.</value>
    public String Connection
    {
      // The setter closes an open port before renaming it, because SerialPort refuses a new
      // PortName while the port is open, and then resets DTR and RTS. The name is always stored,
      // so it survives the creation of a new port object.
      get
      {
        return (mSerialPort == null) ? mCOMPort : mSerialPort.PortName;
      }

      set
      {
        if (((mSerialPort != null) && (mSerialPort.PortName != value)))
        {
          if (mSerialPort.IsOpen)
          {
            mSerialPort.Close();
            ResetDTRAndRTS();
          }
          mSerialPort.PortName = value;
        }
        mCOMPort = value;
      }
    }

    /// <summary>
    /// Open the communications with the specified port current communications
    /// settings.
    /// </summary>
    /// <param name="portName">Port name.</param>
    public void Open(String portName)
    {
      Connection = portName;
      Open();
    }

    /// <summary>
    /// Open the specified device.
    /// </summary>
    public void Open()
    {
      Open(true);
    }

    public void Open(bool reset)
    {
      // Makes a port object when Close has dropped the previous one; Ping then configures it
      // through InitCOM.
      if (mSerialPort == null)
      {
        mSerialPort = new SerialPort();
      }

      if (mSerialPort != null)
      {
        // With reset, the device is pinged with the port kept open, the version is read again, and
        // the encoder mode is read, with one retry. The listener starts only if that mode read
        // succeeds. Without reset, the listener starts on the port as it is, so the port must
        // already be open, because StartListening reads BaseStream.
        bool isDeviceFoundAtBaudRate = false;
        if (reset)
        {
          if (Ping(true))
          {
            if (ReadVersionInfo())
            {
              isDeviceFoundAtBaudRate = ReadEncoderMode();

              //if the device did not respond, flush the transactions as a result
              //of change in baud rate to clear the queue and try again
              if (!isDeviceFoundAtBaudRate)
              {
                isDeviceFoundAtBaudRate = ReadEncoderMode();
              }
            }
          }
        }

        if (!reset | isDeviceFoundAtBaudRate)
        {
          StartListening();
        }
      }
    }

    /// <summary>
    /// The flag is set before the thread starts so that Listen does not exit at once, and the
    /// thread receives this instance as its argument. Each call starts a new thread and attaches
    /// the handler again.
    /// </summary>
    protected void StartListening()
    {
      mBaseStream = mSerialPort.BaseStream;
      mKeepThreadRunning = true;
      mThreadedListener = new Thread(Listen)
      {
        Name = mSerialPort.PortName + " Listener"
      };
      mThreadedListener.Start(this);
      mSerialPort.DataReceived += new SerialDataReceivedEventHandler(mSerialPort_DataReceived);
      PostPortOpened();
    }

    /// <summary>
    /// Close this instance.
    /// </summary>
    public void Close()
    {
      // The listener is stopped before the port closes, so it does not parse while the port goes
      // away. Dropping mSerialPort afterwards makes Open create a fresh port object.
      if (mThreadedListener != null)
      {
        StopListening();
      }

      if (mSerialPort != null && mSerialPort.IsOpen)
      {
        mSerialPort.Close();
        PostPortClosed();
        ResetDTRAndRTS();
        mSerialPort = null;
      }
      else
      {
        // When the port was not open, the base stream's finalizer is suppressed and nothing is
        // closed.
        try
        {
          if (mBaseStream != null)
          {
            System.GC.SuppressFinalize(mBaseStream);
          }
        }
        catch (Exception ex)
        {
          PostError("Caught Exception in Close(): " + ex.Message);
        }
      }
      mBaseStream = null;
    }

    /// <summary>
    /// Resets the DTR and RTS signals for the given comport.
    /// </summary>
    /// <returns><c>true</c>, if DTR and RTS were reset, <c>false</c> otherwise.</returns>
    private bool ResetDTRAndRTS()
    {
      // Opens the FTDI device found for Connection and drives DTR and RTS true. The FTDI handle is
      // closed in finally whether or not the steps succeed; a failure only yields false and an
      // OnError event.
      bool ret = false;
      try
      {
        uint index = 0;
        if (MyFTDI.GetFTDIDeviceIndexFromComPort(Connection, out index))
        {
          if (MyFTDI.OpenByIndex(index) == FTDI.FT_STATUS.FT_OK)
          {
            if (MyFTDI.SetDTR(true) == FTDI.FT_STATUS.FT_OK)
            {
              if (MyFTDI.SetRTS(true) == FTDI.FT_STATUS.FT_OK)
              {
                ret = true;
              }
            }
          }
        }
      }
      catch (Exception ex)
      {
        PostError("Caught Exception in ResetDTRAndRTS(): " + ex.Message);
      }
      finally
      {
        MyFTDI.Close();
      }

      return ret;
    }

    protected void StopListening()
    {
      // Clearing the flag also stops DataReceived from queueing text. The join waits up to 1000
      // ms. The thread reference is dropped and the handler detached only when the thread was
      // still alive; the removal works with a new delegate because delegates compare by target and
      // method.
      mKeepThreadRunning = false;
      if (mThreadedListener != null && mThreadedListener.IsAlive)
      {
        if (mThreadedListener.ThreadState != System.Threading.ThreadState.Unstarted)
        {
          mThreadedListener.Join(WAIT_ONE_TIME_OUT);
        }

        mThreadedListener = null;
        mSerialPort.DataReceived -= new SerialDataReceivedEventHandler(mSerialPort_DataReceived);
      }
    }

    /// <summary>
    /// Is true if the device is open
    /// </summary>
    /// <value><c>true</c> if this instance is open; otherwise, <c>false</c>.</value>
    public bool IsOpen
    {
      get { return (mSerialPort != null && mSerialPort.IsOpen); }
    }

    /// <summary>
    /// Resets data that belongs to the input and output queues.
    /// </summary>
    public void Reset()
    {
      // Clears queued text, then drops DTR, discards the driver's input buffer and raises DTR
      // again, with RTS held high. The port must be open, since DiscardInBuffer throws otherwise.
      mInputQueue.Clear();
      mSerialPort.RtsEnable = true;
      mSerialPort.DtrEnable = false;
      mSerialPort.DiscardInBuffer();
      mSerialPort.DtrEnable = true;
    }
    #endregion

    #region GUI
    const String QSB_ICON_FILE = "GALRAVEL.QSB.ico";

    /// <summary>
    /// Retrieves an icon representing the QSB.
    /// </summary>
    /// <returns>An icon.</returns>
    public Icon GetIcon()
    {
      // Returns null when the embedded resource is missing under that name.
      Stream stream = Assembly.GetExecutingAssembly().GetManifestResourceStream(QSB_ICON_FILE);
      if (stream != null)
      {
        return new Icon(stream);
      }
      return null;
    }

    /// <summary>
    /// Retrieves a GUI panel that the caller can enter into a form. Use this
    /// call instead of creating a panel directly. 
    /// </summary>
    /// <returns>The panel.</returns>
    public DevicePanel GetPanel()
    {
      // One panel is reused until it is disposed; then a new one bound to this device is made.
      if ((mPanel != null) && !mPanel.IsDisposed)
      {
        return mPanel;
      }

      mPanel = new DevicePanelQSB()
      {
        Device = this
      };

      return mPanel;
    }
    #endregion GUI

    #region IRegisterManager
    public virtual IRegisterManager RegisterManager
    {
      get { return this; }
    }
    #endregion

    /// <summary>
    /// The encoders, digital I/O and motor control of the model; null where it has none.
    /// </summary>
    public virtual IEncoder[] Encoder
    {
      get { return null; }
    }

    public virtual IDigitalIO DigitalIO
    {
      get { return null; }
    }

    public virtual IMotorControl MotorControl
    {
      get { return null; }
    }
 
    #region Start of methods that mimic the QSB's API
    /// <summary>
    /// Both constants give one timestamp tick: 3125 / 1600 = 1.953125 ms, and 32.55208e-6 minutes ×
    /// 60000 ≈ 1.953125 ms.
    /// </summary>
    public const float TIMESTAMP_INTERVAL_IN_MINUTES = 32.55208e-6f;
    public const double TIME_STAMP_INTERVAL_MS = 3125.0 / 1600.0;

    #region QSB Enums
    public enum ClearableRegister
    {
      CounterMode0,
      CounterMode1,
      EncoderCounter,
      EncoderStatus
    }

    /// <summary>
    /// Bit layout of the DigitalIOConfiguration register for four I/O lines: polarity in bits 0 to
    /// 3, interrupt enable in bits 4 to 7, output direction in bits 8 to 11 and trigger output in
    /// bit 12. GetIOConfiguration and SetIOConfiguration rely on these positions.
    /// </summary>
    [Flags]
    public enum DigitalIOConfigurationFlags
    {
      interruptPolarityHighLow0 = 0x0001,
      interruptPolarityHighLow1 = 0x0002,
      interruptPolarityHighLow2 = 0x0004,
      interruptPolarityHighLow3 = 0x0008,
      interruptEnable0 = 0x0010,
      interruptEnable1 = 0x0020,
      interruptEnable2 = 0x0040,
      interruptEnable3 = 0x0080,
      directionOutput0 = 0x0100,
      directionOutput1 = 0x0200,
      directionOutput2 = 0x0400,
      directionOutput3 = 0x0800,
      triggerOutput = 0x1000
    }
    [Flags()]
    public enum ResponseFormatFlags
    {
      none = 0x0000,
      lineFeed = 0x0001, // If set, send line feed (recommended)
      carriageReturn = 0x0002, // If set, send carriage return (optional between ASCII data packets)
      timeStamp = 0x0004,
      spaceBetweenFields = 0x0008,  // If set, separate CSV fields with a space, otherwise there is no space between fields (see general format)
      RESPONSE_FORMAT_VALUE32 = lineFeed | timeStamp // one reply a line: the 32-bit value and its timestamp
    }

    /// <summary>
    /// ExecuteCommand writes the numeric value (0 to 9) to the Command register; CancelStreaming
    /// writes DisableStreaming, which is 1.
    /// </summary>
    public enum Command
    {
      Reset,
      DisableStreaming,
      EnableMotor,
      SaveConfiguration,
      MotorStop,
      MotorQuit,
      MotorPause,
      MotorResume,
      MotorMove,
      MotorJog
    }

    /// <summary>
    /// GetProductTypeAndVersion casts the low byte of the Version register to this enum, so values
    /// above 3 have no name.
    /// </summary>
    public enum ProductType
    {
      QSB_DI,
      QSB_SI,
      QSB_I, 
      QSB_S
    }

    /// <summary>
    /// EnumCount (0x17) sizes mStreamingRegisters. The aliases share values with earlier members,
    /// so Enum.ToString on such a value can print either name.
    /// </summary>
    public enum Register // accepts read or write for this register. 's' also accepted for streaming data
    {
      EncoderMode = 0x00,
      DigitalIO = 0x01,
      DigitalIOConfiguration = 0x02,
      CounterMode0 = 0x03,
      CounterMode1 = 0x04,
      CapturedEncoderCounter = 0x05,
      EncoderStatus = 0x06,
      EncoderOutputLatch = 0x07,
      PresetMatch = 0x08,
      Clear = 0x09,
      Load = 0x0a,
      Threshold = 0x0b,
      IntervalRate = 0x0c,
      TimeStamp = 0x0d,
      ReadEncoder = 0x0e,
      StepRate = 0x0f,
      Acceleration = 0x10,
      StepsToMove = 0x11,
      JogRate = 0x12,
      MotorStatus = 0x13,
      Version = 0x14,
      ResponseFormat = 0x15,
      Command = 0x16,
      EnumCount = 0x17,
      // Other names the programs and QSBMotorControl use for the same addresses.
      MotorControl = Command,
      REGISTER_CONFIG = EncoderMode,
      REGISTER_IO = DigitalIO,
      REGISTER_IO_CONFIG = DigitalIOConfiguration,
      REGISTER_ENCODER_COUNT = ReadEncoder,
      REGISTER_FILTER = IntervalRate,
    }

    /// <summary>
    /// The values equal the Register addresses, so StreamRegister can cast straight to Register.
    /// </summary>
    public enum StreamableRegister
    {
      DigitalIO = (int)Register.DigitalIO,
      ReadEncoder = (int)Register.ReadEncoder,
      EncoderStatus = (int)Register.EncoderStatus,
      MotorStatus = (int)Register.MotorStatus,
      CapturedEncoder = (int)Register.CapturedEncoderCounter
    }

    public enum LoadableRegister
    {
      presetMatchToEncoderCounter = 0,

      encoderCounterToEncoderOutputLatch = 1
    }

    [Flags]
    public enum CounterControlFlags
    {
      disabled = 0x0004,
      invertIndex = 0x0008,
      triggerOnIndex = 0x0010,
      triggerOnMatch = 0x0020,
      triggerOnRollover = 0x0040,
      triggerOnRollunder = 0x0080,
      invertCountDirection = 0x0100
    }
    /// <summary>
    /// WriteRegister caches the low 4 bits of an EncoderMode write, and ReadEncoderMode caches the
    /// low byte of the read. Analog switches PostRegisterValueChange to the packed analog format.
    /// </summary>
    [Flags]
    public enum EncoderMode
    {
      Quadrature = 0x00,
      PWM = 0x01,
      Analog = 0x02,
      PWMResolution12Bit = 0x10
    }

    public enum IODirection
    {
      Input = 0,
      Output = 1
    }

    public enum InterruptPolarity
    {
      Low_High = 0,
      High_Low = 1,
      // The panel's names: its checked polarity toggle reads "High->Low".
      RisingEdge = High_Low,
      FallingEdge = Low_High
    }

    /// <summary>
    /// Register addresses under the names DevicePanelQSB uses. StreamEnable and StreamCommands lie
    /// past the register map; a board without them echoes the write.
    /// </summary>
    public enum CommandRegister
    {
      MotorSetup = (int)Register.EncoderMode,
      MotorControl_AssociatedInput = (int)Register.DigitalIOConfiguration,
      CounterMode_0 = (int)Register.CounterMode0,
      CounterMode_1 = (int)Register.CounterMode1,
      ClearCounterStatus = (int)Register.EncoderStatus,
      /// <summary>
      /// These two addresses are past EnumCount, so only WriteRegister can take them.
      /// </summary>
      StreamEnable = 0x17,
      StreamCommands = 0x18
    }

    [Flags]
    public enum StreamEnable
    {
      TimestampEnable = 0x01,
      HighResolutionTimestamp = 0x02
    }

    /// <summary>
    /// Values of the ResponseFormat register.
    /// </summary>
    public enum StreamFormat
    {
      /// <summary>
      /// Equals lineFeed | timeStamp, which is 0x5.
      /// </summary>
      BinaryWordStream = (int)ResponseFormatFlags.RESPONSE_FORMAT_VALUE32
    }

    public enum StreamCommands
    {
      AdditionalInfo = 0x01
    }

    /// <summary>
    /// Fields of the EncoderMode register.
    /// </summary>
    public enum MotorSetup
    {
      EncoderModeMask = 0x0F,
      EncoderModeQuadratureMode = (int)EncoderMode.Quadrature,
      EncoderModePWMMode = (int)EncoderMode.PWM,
      EncoderModeAnalogMode = (int)EncoderMode.Analog,
      EncoderModePWMResolutionMask = (int)EncoderMode.PWMResolution12Bit
    }

    /// <summary>
    /// Bit masks of CounterMode0 (quadrature, counter mode, index) and CounterMode1 (the rest).
    /// </summary>
    public enum CounterMode
    {
      QuadratureModeMask = 0x03,
      CounterModeMask = 0x0C,
      IndexConfigurationMask = 0x30,
      SynchronousIndexConfigurationMask = 0x40,
      CountingDisabled = (int)CounterControlFlags.disabled,
      IndexInverted = (int)CounterControlFlags.invertIndex,
      TriggerIndexPulse = (int)CounterControlFlags.triggerOnIndex,
      TriggerOnMatch = (int)CounterControlFlags.triggerOnMatch,
      TriggerOnRollover = (int)CounterControlFlags.triggerOnRollover,
      TriggerOnRollunder = (int)CounterControlFlags.triggerOnRollunder,
      InvertBIgnored = (int)CounterControlFlags.invertCountDirection
    }
    #endregion QSB Enums

    public void SetEncoderCountStreamingThreshold(UInt32 threshold)
    {
      WriteRegister(Register.Threshold, threshold);
    }

    public UInt32 GetEncoderCountStreamingThreshold()
    {
      return (ReadRegister(Register.Threshold));
    }

    public UInt32 GetStreamingIntervalRate()
    {
      return (ReadRegister(Register.IntervalRate));
    }

    public void SetStreamingIntervalRate(UInt32 intervalRate)
    {
      WriteRegister(Register.IntervalRate, intervalRate);
    }

    public void ResetTimeStamp()
    {
      WriteRegister(Register.TimeStamp, 1);
    }

    public void GetResponseFormat(out bool includeLineFeed, out bool includeCarriageReturn,
      out bool includeTimeStamp, out bool includeSpacesBetweenFields)
    {
      // Each flag is tested on its own bit, so 0x5 gives line feed and timestamp true and the
      // other two false.
      UInt32 response = ReadRegister(Register.ResponseFormat);
      includeLineFeed = ((response & (uint)ResponseFormatFlags.lineFeed) == (uint)ResponseFormatFlags.lineFeed);
      includeCarriageReturn = ((response & (uint)ResponseFormatFlags.carriageReturn) == (uint)ResponseFormatFlags.carriageReturn);
      includeTimeStamp = ((response & (uint)ResponseFormatFlags.timeStamp) == (uint)ResponseFormatFlags.timeStamp);
      includeSpacesBetweenFields = ((response & (uint)ResponseFormatFlags.spaceBetweenFields) == (uint)ResponseFormatFlags.spaceBetweenFields);
    }

    public void SetResponseFormat(bool includeLineFeed, bool includeCarriageReturn, bool includeTimeStamp,
      bool includeSpacesBetweenFields)
    {
      // The flags are distinct bits, so adding them equals OR-ing them: line feed plus timestamp
      // gives 0x5, the RESPONSE_FORMAT_VALUE32 value.
      UInt32 value = (includeLineFeed ? (uint)ResponseFormatFlags.lineFeed : 0)
       + (includeCarriageReturn ? (uint)ResponseFormatFlags.carriageReturn : 0)
       + (includeTimeStamp ? (uint)ResponseFormatFlags.timeStamp : 0)
       + (includeSpacesBetweenFields ? (uint)ResponseFormatFlags.spaceBetweenFields : 0);
      WriteRegister(Register.ResponseFormat, value);
    }

    /// <summary>
    /// Reads the product type version from the QSB device.
    /// </summary>
    /// <param name="productType">The product used.</param>
    /// <param name="version">The PCB version used for the QSB device.</param>
    public void GetProductTypeAndVersion(out ProductType productType, out byte version)
    {
      // The low byte gives the product type and bits 8 to 15 give the version, so 0x0203 gives
      // QSB_S (3) and version 2.
      UInt32 firmware = ReadRegister(Register.Version);
      productType = (ProductType)(firmware & 0xff);
      version = (byte)((firmware & 0xff00) >> 8);
    }

    public void ExecuteCommand(Command command)
    {
      WriteRegister(Register.Command, (UInt32)command);
    }

    /// <summary>
    /// Sets the streaming threshold and interval rate and starts streaming
    /// the encoder count.
    /// </summary>
    /// <returns>The encoder count.</returns>
    /// <param name="threshold">Encoder count streaming threshold.</param>
    /// <param name="intervalRate">Streaming interval rate.</param>
    public UInt32 StreamEncoderCount(UInt32 threshold, UInt32 intervalRate)
    {
      // The threshold and interval are written before the streaming read, so streaming starts with
      // the new settings.
      WriteRegister(Register.Threshold, threshold);
      WriteRegister(Register.IntervalRate, intervalRate);
      return (StreamRegister(StreamableRegister.ReadEncoder));
    }

    /// <summary>
    /// The _vb overloads take and return Int32 with plain casts; in an unchecked context a register
    /// value of 0xFFFFFFFF comes back as -1, and a negative argument is written as its
    /// two's-complement bit pattern.
    /// </summary>
    public Int32 StreamEncoderCount_vb(Int32 threshold, Int32 intervalRate)
    {
      WriteRegister(Register.Threshold, (UInt32)threshold);
      WriteRegister(Register.IntervalRate, (UInt32)intervalRate);
      return (Int32)(StreamRegister(StreamableRegister.ReadEncoder));
    }

    public UInt32 StreamCapturedCount()
    {
      return StreamRegister(StreamableRegister.CapturedEncoder);
    }

    public Int32 StreamCapturedCount_vb()
    {
      return (Int32)StreamRegister(StreamableRegister.CapturedEncoder);
    }

    public MotorStatus StreamMotorStatus()
    {
      return (MotorStatus)StreamRegister(StreamableRegister.MotorStatus);
    }

    public UInt32 StreamEncoderStatus()
    {
      return StreamRegister(StreamableRegister.EncoderStatus);
    }

    public byte StreamEncoderStatus_vb()
    {
      return (byte)StreamRegister(StreamableRegister.EncoderStatus);
    }

    /// <summary>
    /// Stops any indefinite streaming (i.e. streaming with timestamp or
    /// count-threshold = 0).
    /// </summary>
    public void CancelStreaming()
    {
      WriteRegister(Register.Command, (UInt32)QSB.Command.DisableStreaming);
    }

    public UInt32 GetEncoderPresetMatch()
    {
      return ReadRegister(Register.PresetMatch);
    }

    public void GetIOConfiguration(out IODirection[] direction, out bool[] interruptEnabled,
      out InterruptPolarity[] interruptPolarity, out bool triggerOutput)
    {
      UInt32 configuration = ReadRegister(Register.DigitalIOConfiguration);
      direction = new IODirection[4];
      direction[0] = (IODirection)((((configuration & (UInt32)QSB.DigitalIOConfigurationFlags.directionOutput0) == (UInt32)QSB.DigitalIOConfigurationFlags.directionOutput0)) ? 1 : 0);
      direction[1] = (IODirection)((((configuration & (UInt32)QSB.DigitalIOConfigurationFlags.directionOutput1) == (UInt32)QSB.DigitalIOConfigurationFlags.directionOutput1)) ? 1 : 0);
      direction[2] = (IODirection)((((configuration & (UInt32)QSB.DigitalIOConfigurationFlags.directionOutput2) == (UInt32)QSB.DigitalIOConfigurationFlags.directionOutput2)) ? 1 : 0);
      direction[3] = (IODirection)((((configuration & (UInt32)QSB.DigitalIOConfigurationFlags.directionOutput3) == (UInt32)QSB.DigitalIOConfigurationFlags.directionOutput3)) ? 1 : 0);

      interruptEnabled = new bool[4];
      interruptEnabled[0] = ((configuration & (UInt32)QSB.DigitalIOConfigurationFlags.interruptEnable0) == (UInt32)QSB.DigitalIOConfigurationFlags.interruptEnable0);
      interruptEnabled[1] = ((configuration & (UInt32)QSB.DigitalIOConfigurationFlags.interruptEnable1) == (UInt32)QSB.DigitalIOConfigurationFlags.interruptEnable1);
      interruptEnabled[2] = ((configuration & (UInt32)QSB.DigitalIOConfigurationFlags.interruptEnable2) == (UInt32)QSB.DigitalIOConfigurationFlags.interruptEnable2);
      interruptEnabled[3] = ((configuration & (UInt32)QSB.DigitalIOConfigurationFlags.interruptEnable3) == (UInt32)QSB.DigitalIOConfigurationFlags.interruptEnable3);

      interruptPolarity = new InterruptPolarity[4];
      interruptPolarity[0] = (InterruptPolarity)((((configuration & (UInt32)QSB.DigitalIOConfigurationFlags.interruptPolarityHighLow0) == (UInt32)QSB.DigitalIOConfigurationFlags.interruptPolarityHighLow0)) ? 1 : 0);
      interruptPolarity[1] = (InterruptPolarity)((((configuration & (UInt32)QSB.DigitalIOConfigurationFlags.interruptPolarityHighLow1) == (UInt32)QSB.DigitalIOConfigurationFlags.interruptPolarityHighLow1)) ? 1 : 0);
      interruptPolarity[2] = (InterruptPolarity)((((configuration & (UInt32)QSB.DigitalIOConfigurationFlags.interruptPolarityHighLow2) == (UInt32)QSB.DigitalIOConfigurationFlags.interruptPolarityHighLow2)) ? 1 : 0);
      interruptPolarity[3] = (InterruptPolarity)((((configuration & (UInt32)QSB.DigitalIOConfigurationFlags.interruptPolarityHighLow3) == (UInt32)QSB.DigitalIOConfigurationFlags.interruptPolarityHighLow3)) ? 1 : 0);

      triggerOutput = ((configuration & (UInt32)QSB.DigitalIOConfigurationFlags.triggerOutput) == (UInt32)QSB.DigitalIOConfigurationFlags.triggerOutput);
    }

    public void SetIOConfiguration(IODirection[] direction, bool[] interruptEnabled,
      InterruptPolarity[] interruptPolarity, bool triggerOutput)
    {
      // Reverse of GetIOConfiguration: line i sets bit 8+i for Output, 4+i for interrupt enable
      // and i for High_Low, so the same example writes 0x444. All three arrays need at least four
      // entries, otherwise IndexOutOfRangeException is thrown before anything is sent.
      UInt32 configuration = 0;
      for (int index = 0; index < 4; index++)
      {
        configuration |= (direction[index] == IODirection.Output) ? (uint)(1 << (8 + index)) : 0;
        configuration |= interruptEnabled[index] ? (uint)(1 << (4 + index)) : 0;
        configuration |= (interruptPolarity[index] == InterruptPolarity.High_Low) ? (uint)(1 << (index)) : 0;
      }
      if (triggerOutput)
      {
        configuration |= (UInt32)DigitalIOConfigurationFlags.triggerOutput;
      }

      WriteRegister(Register.DigitalIOConfiguration, configuration);
    }
    #endregion End of methods that mimic the QSB's API

    #region APIs
    #region Get/Read
    /// <summary>
    /// Raised on the listener thread for each queued reply.
    /// </summary>
    public event RegisterChangeEventHandler OnRegisterValueChanged;

    /// <summary>
    /// Register Access Methods: Reads a single QSB register.
    /// </summary>
    /// <returns>The read value.</returns>
    /// <param name="register">The register - Enum "Register".</param>
    public UInt32 ReadRegister(byte register)
    {
      return ReadRegister((Register)register);
    }

    public Int32 ReadRegister_vb(byte register)
    {
      return (Int32)ReadRegister((Register)register);
    }

    public UInt32 ReadRegister(Register register)
    {
      return ReadRegister(register, false);
    }

    /// <summary>
    /// Reads the value of the register.
    /// </summary>
    /// <returns>The value of the register.</returns>
    /// <param name="register">Register.</param>
    /// <param name="stream">If set to <c>true</c> stream.</param>
    public UInt32 ReadRegister(Register register, Boolean stream)
    {
      UInt32 timeStamp;
      return ReadRegisterAndTimeStamp(register, stream, out timeStamp);
    }

    public Int32 ReadRegister_vb(Register register, Boolean stream)
    {
      UInt32 timeStamp;
      return (Int32)ReadRegisterAndTimeStamp(register, stream, out timeStamp);
    }

    /// <summary>
    /// Sends one request under mReadWriteLock, for example "R0E", or "S0E" when streaming
    /// ReadEncoder. It then waits up to 1000 ms for the listener to pair a reply, so it gets paired
    /// replies only while the listener runs.
    /// </summary>
    public UInt32 ReadRegisterAndTimeStamp(Register register, Boolean stream, out UInt32 timeStamp)
    {
      UInt32 value = 0;
      lock (mReadWriteLock)
      {
        byte address = (byte)register;
        timeStamp = 0;
        // Indexing by address throws IndexOutOfRangeException for addresses of 0x17 or more,
        // before anything is sent.
        mStreamingRegisters[(int)register] = stream;
        mRequest.Data = (stream ? "S" : "R") + address.ToString("X2");

        // With the port closed, nothing is sent and 0 is returned, though the streaming flag and
        // mRequest have already been updated.
        if (mSerialPort != null && mSerialPort.IsOpen)
        {
          PostDataSent(mRequest.Data);
          mSerialPort.WriteLine(mRequest.Data + "\n");

          mRequestWaitHandle.WaitOne(WAIT_ONE_TIME_OUT, true);
          // Clearing Handled on both objects readies them for the next exchange. Setting Handled
          // also clears Pending, so no later reply pairs with this request.
          if (mReply.Handled)
          {
            mReply.Handled = false;
            mRequest.Handled = false;
            timeStamp = mReply.TimeStamp;
            value = mReply.Value;
          }
          else if (mReply.Data.ToLower().Contains(mRequest.Data.ToLower()))
          {
            mReply.Handled = false;
            mRequest.Handled = false;
            timeStamp = mReply.TimeStamp;
            value = mReply.Value;
          }
          else
          {
            throw new Exception("No Reply");
          }

        }
      }
      return value;
    }
    #endregion Get/Read

    #region Set/Write
    /// <summary>
    /// Writes a single QSB register.
    /// </summary>
    /// <param name="register">The register - Enum "Register".</param>
    /// <param name="value">Value to set the QSB to - Register dependent.</param>
    public void WriteRegister(byte register, UInt32 value)
    {
      WriteRegister((Register)register, value);
    }

    public void WriteRegister_vb(byte register, Int32 value)
    {
      WriteRegister((Register)register, (UInt32)value);
    }

    /// <summary>
    /// Writing 1000 to register 0x0C sends "W0C000003E8". The call returns after a reply or after
    /// 1000 ms without one, with no error either way; only a closed port throws.
    /// </summary>
    public void WriteRegister(Register register, UInt32 value)
    {
      byte address = (byte)register;
      lock (mReadWriteLock)
      {
        if (mSerialPort != null && mSerialPort.IsOpen)
        {
          mRequest.Data = "W" + address.ToString("X2") + value.ToString("X8");
          PostDataSent(mRequest.Data);
          mSerialPort.WriteLine(mRequest.Data + "\n");

          // The mode is cached as soon as the write is sent, before any reply, so
          // PostRegisterValueChange decodes the following readings with it.
          if (register == Register.EncoderMode)
          {
            mEncoderMode = (EncoderMode)(value & 0xf);
          }

          if (mRequestWaitHandle.WaitOne(WAIT_ONE_TIME_OUT, true))
          {
            // A reply counts when the listener has paired it, or when its first three characters,
            // uppercased, equal the request's, as "w0C…" does for "W0C". Either way both flags are
            // cleared for the next exchange.
            if (mReply.Handled || (mReply.Data.Length > 0 &&
              mRequest.Data.Substring(0, MINIMUM_REQUEST_LENGTH) ==
              mReply.Data.ToUpper().Substring(0, MINIMUM_REQUEST_LENGTH)))
            {
              mReply.Handled = false;
              mRequest.Handled = false;
              return;
            }
          }
        }
        else
        {
          throw new Exception("Port is not open.");
        }
      }
    }

    public void WriteRegister_vb(Register register, Int32 value)
    {
      WriteRegister(register, (UInt32)value);
    }
    #endregion Set/Write

    /// <summary>
    /// The register will update the a local record of the register value and
    /// post a register change event.
    /// </summary>
    public uint StreamIO()
    {
      return StreamRegister(StreamableRegister.DigitalIO);
    }

    public byte StreamIO_vb()
    {
      return (byte)StreamRegister(StreamableRegister.DigitalIO);
    }

    /// <summary>
    /// Built with defaults on first read and cached; assigning null makes the next read build the
    /// defaults again. ApplicableSettings is filled in after the new object has been stored through
    /// the setter.
    /// </summary>
    public ScanSettings ScanSettings
    {
      get
      {
        if (mScanSettings == null)
        {
          ScanSettings = new ScanSettings()
          {
            AddressEnd = 0,
            AddressStart = 0,
            BaudRate = DEFAULT_BAUD_RATE,
            DataBits = DEFAULT_DATA_BITS,
            Handshake = Handshake.None,
            LimitDeviceCount = 1,
            MaximumAddress = 0,
            MaximumDeviceCount = 6,
            MinimumAddress = 0,
            Parity = Parity.None,
            Protocol = Protocol.UART,
            ScanAddressRange = false,
            ScanBaudRateOptions = false,
            ScanParityOptions = false,
            ScanProtocolOptions = false,
            ScanStopBitOptions = false,
            StopBits = StopBits.One,
            ProductType = PRODUCT, 
            Notes = "Defaults: "  + DEFAULT_BAUD_RATE + " baud, no parity, " +
            DEFAULT_DATA_BITS + " data bits, 1 stop bit, and no hand shaking."
          };
          mScanSettings.ApplicableSettings = GetApplicableSettings();

        }
        return mScanSettings;
      }
      set
      {
        mScanSettings = value;
      }
    }

    public ScanSettingOptions GetApplicableSettings()
    {
      return ScanSettingOptions.All;
    }

    /// <summary>
    /// Ping's baud scan calls this repeatedly and stops when the returned rate equals the one it
    /// started with.
    /// </summary>
    public int GetNextBaudRate(int baudrate)
    {
      return SerialPortGuard.GetNextBaudRate(baudrate, SUPPORTED_BAUD_RATES);
    }

    /// <summary>
    /// Shared by all instances. SupportedBaudRates hands out this same array, so changing an
    /// element changes the list that GetNextBaudRate works from.
    /// </summary>
    protected static readonly int[] SUPPORTED_BAUD_RATES = new int[] {9600, 19200, 38400, 56000, 115200,
      128000, 230400, 256000};

    public int[] SupportedBaudRates
    {
      get { return SUPPORTED_BAUD_RATES; }
    }

    #endregion APIs

  }
  #endregion Definitions
}
