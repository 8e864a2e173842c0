using System;
using System.IO.Ports;
using System.Threading;

namespace T7HelloWorldConsole
{
    class Program
    {
        static void Main(string[] args)
        {
            const string COM_PORT = "COM6";
            var controller = new SyreLix.T7()
            {
                Connection = COM_PORT, // use your actual COM port here
                Address = SyreLix.T7.BROADCAST_ADDRESS,
            };
            controller.ScanSettings.LimitDeviceCount = 2; // Set to more than 1 to limit number of devices found, cannot use 0 or 1.
            // Subscribe before the scan so errors raised by Ping are reported.
            controller.OnError += Controller_OnError;
            Console.WriteLine("Scanning for T7's on " + controller.Connection + " in Standard mode...");

            // Devices are enumerated only when the scan succeeds; otherwise the tool goes straight
            // to waiting for a key and closing.
            if (controller.Ping(true, false))
            {
                Console.WriteLine(string.Format("Found {0} devices.", controller.DeviceCount));
                foreach (SyreLix.IDevice device in controller.Devices)
                {
                    // Devices are exposed as IDevice, so each is cast to T7 to reach GetDeviceInfo
                    // and the comm-setting commands.
                    var t7 = (SyreLix.T7)device;
                    int serialNumber = 0;
                    string firmware = String.Empty;
                    string productType = String.Empty;
                    short connectionSpeed = 0;
                    if (t7.GetDeviceInfo(ref serialNumber, ref firmware, ref productType, ref connectionSpeed))
                    {   // type is like 'T7-SSI'
                        // serialNumber is like 4392
                        // firmware is like "9.13"
                        // Connection Speed is in bits per second.
                        Console.WriteLine(string.Format("Address: {0}, Product Type: {1}, Serial Number: {2}, Firmware: {3}", t7.Address, productType, serialNumber, firmware));

                        // Commands only needed when specifying Protocol, Baudrate, or Parity.
                        // There is no request command for the current setting, so just send the current value of the setting back to the device.
                        SyreLix.Protocol protocol = SyreLix.Protocol.RS232;
                        SyreLix.T7.BaudRateCode baudRateCode = SyreLix.T7.BaudRateCode.Baud9600;
                        Parity parityNotUsed = Parity.None;

                        // Each device found gets the same fixed protocol and baud rate, RS232 at
                        // 9600.
                        t7.InitCommSettingProtocolAndParity(protocol, baudRateCode, parityNotUsed);
                    }
                }
            }

            Console.WriteLine("Press any key to quit.");
            // Busy-waits on KeyAvailable with a short sleep so the console stays responsive
            // without spinning the CPU; 10 ms bounds the delay before the key is noticed.
            while (!Console.KeyAvailable)
            {
                Thread.Sleep(10);
            }

            Console.ReadKey(true);

            // Unhook the error handler before closing so messages raised during Close are not
            // written after the run has ended.
            controller.OnError -= Controller_OnError;
            controller.Close();
        }

        private static void Controller_OnError(SyreLix.ErrorMessageEventArgs args)
        {
            Console.WriteLine("T7 Message: " + args.Message);
        }
    }
}
