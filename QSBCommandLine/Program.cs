using System;
using System.IO.Ports;
using System.Threading;

namespace QSBCommandLine
{
  internal class Program
  {
    private const int DEVICE_STARTUP_DELAY_MS = 500;       // Delay to allow device to start up and send 'READY' message
    private const int COMMAND_RESPONSE_DELAY_MS = 1;      // Response wait time for commands sent to the board

    private static SerialPort mComPort;

    static void Main(string[] args)
    {
      bool IsCmdLineSyntaxCorrect = true;

      // With no arguments, or a help switch as the first argument, only the syntax line is printed
      // and no port is opened.
      if (args.Length == 0 || args[0] == "?" || args[0] == "/?" || args[0] == "/h")
      {
        IsCmdLineSyntaxCorrect = false;
      }


      if (IsCmdLineSyntaxCorrect == false)
      {
        Console.WriteLine("Syntax: QSBCommandLine COMx");

      }
      else
      {
        Console.WriteLine("QSBCommandLine Version " + System.Reflection.Assembly.GetExecutingAssembly().GetName().Version?.ToString());
        Console.WriteLine("-------------------------------------------------------------------");
        Console.WriteLine("The QSBCommandLine program displays the current count upon startup.");
        Console.WriteLine("When bit 2 transitions from low to high the counter value will be");
        Console.WriteLine("captured and displayed.");
        Console.WriteLine("-------------------------------------------------------------------\n");

        string comPort = "COM1"; // this is the default COM port value

        foreach (string s in args)
        {
          // Any argument containing "COM" in any case becomes the port; if several match, the last
          // one wins, and with none, COM1 is used.
          if (s.IndexOf("COM", StringComparison.OrdinalIgnoreCase) >= 0)
          {
            comPort = s;
          }
        }

        mComPort = new SerialPort();
        mComPort.PortName = comPort;
        mComPort.BaudRate = 230400;                   // Bits per second
        mComPort.Parity = Parity.None;
        mComPort.DataBits = 8;
        mComPort.StopBits = StopBits.One;
        mComPort.Handshake = Handshake.None;
        mComPort.ReadTimeout = 2000;
        mComPort.WriteTimeout = 5000;
        // Raises DataReceived after every byte; no handler is attached here, so reads are driven
        // only by the polling loop.
        mComPort.ReceivedBytesThreshold = 1;         // Reads one character at a time (assuming USB baud times are faster than management software query loop)

        // The '!' character is appended to the character string by the board firmware as a command response terminator to help the management software
        mComPort.NewLine = "!";                     // New line character for the incoming read line command

        // Open the port, setting DTR turns the Freedom firmware wait function
        // off. This is necessary on some boards.
        try
        {
          mComPort.Open();                            // Open serial port communication

          // Clear DTR, then set DTR. Need time for PIC firmware to start up
          // because it may have been enabled but not yet counting.
          mComPort.RtsEnable = true;
          // Dropping DTR and then raising it again signals the board to restart before it is
          // configured.
          mComPort.DtrEnable = false;
          mComPort.DtrEnable = true;

          // Delay for board to start up or recycle
          Thread.Sleep(DEVICE_STARTUP_DELAY_MS);

          // Message to user
          Console.WriteLine("Press any key to stop");

          // Commands to configure QSB
          // --------------------------------

          // Configure the counter
          mComPort.WriteLine("W150\r\n"); // Disable the Interrupts first

          // WriteLine appends "!" after the "\r\n" already in each command string, so every
          // command goes out followed by the terminator.
          Thread.Sleep(COMMAND_RESPONSE_DELAY_MS);

          // Configure the counter
          mComPort.WriteLine("W0B1\r\n"); // Enable Peek Prescale register for pin 2 quadrature to plus counter mode

          Thread.Sleep(COMMAND_RESPONSE_DELAY_MS);

          // Configure the counter
          mComPort.WriteLine("W0C0\r\n"); // disable the rest of the functions - count to terminal activity mode

          Thread.Sleep(COMMAND_RESPONSE_DELAY_MS);

          // Configure the counter
          mComPort.WriteLine("W0240\r\n"); // set the pins to inputs for pin 0 to 3 (Reset is pin 2 but will not be set because of Firewall)

          Thread.Sleep(COMMAND_RESPONSE_DELAY_MS);

          // Configure the counter
          mComPort.WriteLine("W0333\r\n"); // invert the input pin 0 and 1 so they are active low, pin 2 and 3 are opposite direction

          Thread.Sleep(COMMAND_RESPONSE_DELAY_MS);

          // Configure the counter
          mComPort.WriteLine("W0410\r\n"); // look for a rising edge on pin 2 (reset)

          Thread.Sleep(COMMAND_RESPONSE_DELAY_MS);

          // Configure the counter
          mComPort.WriteLine("W092\r\n"); // set the counter reset inputs to 2

          Thread.Sleep(COMMAND_RESPONSE_DELAY_MS);

          // Configure the counter
          mComPort.WriteLine("W093\r\n"); // set the capture inputs to 2

          Console.WriteLine("");
          Thread.Sleep(COMMAND_RESPONSE_DELAY_MS);
          // Discards whatever the configuration writes produced, so the next ReadLine sees the
          // reply to R0E rather than an earlier response.
          mComPort.ReadExisting();

          // Send the 'read count' command. Response will be displayed shortly.
          mComPort.WriteLine("R0E\r\n");

          // Display current count message. The value of the count will be displayed when it is received.
          Console.Write("Current Count = ");

          // Read and display the count
          ReadAndDisplayResponse();

          // Send the 'read captured count' command. Response will be displayed when it occurs.
          mComPort.WriteLine("S05\r\n");

          // Read and display captured value when they occur.
          Console.Write("Captured Count = ");

          while (!Console.KeyAvailable)
          {
            // More than 8 waiting bytes is taken as a complete capture reply; each pass reads only
            // one reply, so several queued captures are shown over successive 50 ms passes.
            if(mComPort.BytesToRead > 8)   // Dual capture transitions may occur while programs waiting and response will display twice.
            {
              Console.Write("Captured Count = ");
              ReadAndDisplayResponse();
            }
            // Keeps the key-polling loop from spinning a CPU core while waiting for captures.
            Thread.Sleep(50);
          }

          // Shutdown the QSB
          mComPort.WriteLine("W150B\r\n");

          // Close the COM Port
          mComPort.Close();
        }
        catch (Exception error)
        {
          // Any failure after the port is opened, including a timeout or a missing port, ends up
          // here; the port is not closed on this path.
          Console.WriteLine("Caught exception: " + error.Message);
          Console.WriteLine("If the default COM port name is not correct then specify the correct COM port parameter. Example: QSDBCommandLine COM5");
          Console.WriteLine("Press any key to stop");
          Console.ReadKey();
        }
      } // if Command Line Syntax is correct
    } // Main


    // -------------------------------------------------------
    //
    //  ReadAndDisplayResponse()
    //
    // -------------------------------------------------------
    static void ReadAndDisplayResponse()
    {
      string RawReceivedString;

      // Read the response from the device and echo it to the console for debug only. 
      try
      {
        // ReadLine blocks until the "!" terminator arrives or ReadTimeout (2000 ms) expires; the
        // timeout lands in the catch below rather than ending the program.
        RawReceivedString = mComPort.ReadLine();

        // Only replies whose characters 1-2 are "05" or "0E" are parsed as counts; Substring(3, 8)
        // then needs at least 11 characters, so a shorter reply of that kind throws and is
        // reported by the catch below.
        if ((RawReceivedString.Length > 3) &&
            ((RawReceivedString.Substring(1, 2) == "05") || (RawReceivedString.Substring(1, 2) == "0E")))
        {
          // This is a current count or captured count response, format it
          Console.WriteLine(Convert.ToUInt32(RawReceivedString.Substring(3, 8), 16).ToString());
        }
        else
        {
          // Other non-empty replies are echoed unchanged; empty ones are skipped.
          if (RawReceivedString.Length > 0)
          {
            Console.WriteLine(RawReceivedString);
          }
        }
      }
      catch (Exception error)
      {
        // Shows any bytes left over from a partial or unparsable reply, and clears them so the
        // next read starts fresh.
        if (mComPort.BytesToRead > 0)
        {
          Console.WriteLine("Data in buffer: " + mComPort.ReadExisting());
        }

        Console.WriteLine("Caught exception in ReadAndDisplayResponse: " + error.Message);
      }
    } // ReadAndDisplayResponse

  } // class Program

} // namespace QSBCommandLine
