using System;
using System.Threading;

namespace QSB_HelloWorld
{
    class Program
    {
        private const uint THRESHOLD = 0; /// The threshold has no use in this example, the QSB feeds the encoder count directly
        private const uint INTERVAL_RATE = 0; /// For this demo, sample the device as fast as possible

        private const uint ENCODER_CPR = 1000; /// 1000 counts per revolution, or 250 counts/resolution with 4x quadrature
        private const int WAIT_BETWEEN_CHECKING_FOR_KEYSTROKES = 100;        	/// In ms.

        private static SyreLix.DeviceManager mDeviceManager;
        private static SyreLix.QSB_S mQSB;
        /// <summary>
        /// Not a number until the first sample, which has no previous one and so sets neither the
        /// minimum nor the maximum.
        /// </summary>
        static double mPreviousTimeStamp = double.NaN;
        static System.Diagnostics.Stopwatch mStopwatch = new System.Diagnostics.Stopwatch();
        /// <summary>
        /// Starts at the largest long so the first measured difference always replaces it.
        /// </summary>
        static double mMinTimeDiff = long.MaxValue;
        static double mMaxTimeDiff = 0;

        static void Main()
        {
            mDeviceManager = new SyreLix.DeviceManager();

            Console.WriteLine("Scanning for devices...");
            mDeviceManager.Initialize(false);

            mQSB = (SyreLix.QSB_S)mDeviceManager.GetDeviceOfType(0, typeof(SyreLix.QSB_S));

            if (mQSB != null)
            {
                Console.WriteLine("Found " + mQSB);
                Console.WriteLine("Streaming encoder count.  Press Q to quit.");

                try
                {
                    mQSB.SetCounterMode(SyreLix.CounterMode.Quadrature);
                    mQSB.SetPreset(ENCODER_CPR);

                    mQSB.SetResponseFormat(SyreLix.QSB.ResponseFormatFlags.RESPONSE_FORMAT_VALUE32);
                    mQSB.ResetTimeStamp();
                    // The trailing spaces and carriage return overwrite the previous line in place
                    // instead of scrolling.
                    Console.Write(mQSB.StreamEncoderCount(THRESHOLD, INTERVAL_RATE) + "              \r");
                    // The handler is attached after streaming starts, so samples arriving before
                    // this line are not shown or timed.
                    mQSB.OnRegisterValueChanged += mQSB_OnRegisterValueChanged;
                }
                catch (Exception ex)
                {
                    Console.WriteLine("Exception: " + ex.Message);
                }

                WaitForKeyboardInput(ConsoleKey.Q);
                // Runs even if setup threw, as long as a device was found.
                mQSB.CancelStreaming();
            }
            else
            {
                Console.WriteLine("No QSB devices found.  Press Q to quit.");
                WaitForKeyboardInput(ConsoleKey.Q);
            }

            Console.WriteLine("\nShutting down...");
            // Called on both paths so the device manager is always released before exit.
            mDeviceManager.Shutdown();
        }

        /// Wait for the user to press the key specified by "key"
        private static void WaitForKeyboardInput(ConsoleKey key)
        {
            do
            {
                /// If no new user input, wait for a bit and then try again
                while (!Console.KeyAvailable) Thread.Sleep(WAIT_BETWEEN_CHECKING_FOR_KEYSTROKES);

                /// As soon as there is user input, take a look at the input
            } while (Console.ReadKey(false).Key != key);    /// If the input isn't what we are looking for, go back to waiting again
        }

        private static void mQSB_OnRegisterValueChanged(object sender, SyreLix.RegisterChangeEventArgs args)
        {
            var tCurrentTimestamp = GetMilliseconds();
            var tSampleTime = tCurrentTimestamp - mPreviousTimeStamp;
            if (mMinTimeDiff > tSampleTime)
                mMinTimeDiff = tSampleTime;
            if (mMaxTimeDiff < tSampleTime)
                mMaxTimeDiff = tSampleTime;

            Console.Write(String.Format("{0}, {1:F0}, {2:F4}, {3:F4}, {4:F4}                  \r", args.Value, args.TimeStamp, tSampleTime, mMinTimeDiff, mMaxTimeDiff));

            // The gap runs from this sample's arrival to the next one's.
            mPreviousTimeStamp = tCurrentTimestamp;
        }

        static double GetMicroseconds()
        {
            double timestamp = System.Diagnostics.Stopwatch.GetTimestamp ();
            return timestamp * 1000000.0 / System.Diagnostics.Stopwatch.Frequency;
        }

        static double GetMilliseconds()
        {
            double timestamp = System.Diagnostics.Stopwatch.GetTimestamp();
            // Ticks are scaled to microseconds first; at a 10 MHz frequency, 25,000,000 ticks give
            // 2,500,000 us, returned as 2500 ms.
            double microseconds = timestamp * 1000000.0 / System.Diagnostics.Stopwatch.Frequency;
            return microseconds/1000.0;
        }

    }
}
