/*
 * Exposes a device's digital I/O lines through IDigitalIO by reading and writing two device
 * registers: DigitalIO holds line levels, and DigitalIOConfiguration holds per-line direction and
 * interrupt settings. Outputs are cached locally, so GetOutput reports the last value set rather
 * than reading the device. Input-change notifications come from the device's register-change
 * event, which is attached when a subscriber is added, filtered to the DigitalIO register and
 * forwarded to subscribers.
 */
using System;

namespace SyreLix
{
    class QSBDigitalIO : IDigitalIO
    {
        private QSB mQSB;
        /// <summary>
        /// Last output value set through this object; it is never read back from the device.
        /// </summary>
        private UInt32 mOutput;
        protected byte mIOBitCount;

        /// <summary>
        /// Defaults to four lines. The output cache starts at 0xF, but nothing is written to the
        /// device until SetOutput is called.
        /// </summary>
        public QSBDigitalIO(QSB qsb)
        {
            mOutput = 0xF;
            mQSB = qsb;
            mIOBitCount = 4;
        }

        public QSBDigitalIO(QSB qsb, byte bitCount)
        {
            mOutput = 0xF;
            mQSB = qsb;
            mIOBitCount = bitCount;
        }

        #region IDigitalIO Members

        private EventHandler IOChangeEvent;

        /// <summary>
        /// Each add also starts streaming the DigitalIO register; the device handler is attached
        /// once, whatever the number of subscribers, and detached with the last of them.
        /// </summary>
        public event EventHandler OnInputChange
        {
            add
            {
                this.IOChangeEvent += value;
                // Removing first does nothing when the handler is not attached. A new delegate
                // over the same method and target compares equal to the attached one, so this pair
                // keeps exactly one attachment.
                mQSB.OnRegisterValueChanged -= new RegisterChangeEventHandler(QSBDigitalIO_OnRegisterValueChanged);
                mQSB.OnRegisterValueChanged += new RegisterChangeEventHandler(QSBDigitalIO_OnRegisterValueChanged);
                mQSB.StreamRegister(QSB.StreamableRegister.DigitalIO);
            }
            remove
            {
                this.IOChangeEvent -= value;
                if (IOChangeEvent == null)
                    mQSB.OnRegisterValueChanged -= new RegisterChangeEventHandler(QSBDigitalIO_OnRegisterValueChanged);
            }
        }

        void QSBDigitalIO_OnRegisterValueChanged(object sender, RegisterChangeEventArgs args)
        {
            // The device event fires for every register change, so only DigitalIO changes are
            // forwarded.
            if (args.Register == (byte)QSB.Register.DigitalIO)
            {
                PostInputChange(args);
            }
        }

        private void PostInputChange(RegisterChangeEventArgs args)
        {
            if (IOChangeEvent != null)
            {
                // The device object, not this wrapper, is passed as sender.
                IOChangeEvent(mQSB, args);
            }
        }

        public UInt32 GetInput()
        {
            // Only the low four bits are kept, whatever IOBitCount is; a register value of 0x1A5
            // yields 0x5.
            return mQSB.ReadRegister(QSB.Register.DigitalIO) & 0xF;
        }

        public byte GetInput_vb()
        {
            return (byte)GetInput();
        }

        public UInt32 GetOutput()
        {
            return mOutput;
        }

        public byte GetOutput_vb()
        {
            // Truncates the cached value to its low eight bits.
            return (byte)mOutput;
        }

        public void SetOutput(UInt32 output)
        {
            mOutput = output;
            mQSB.WriteRegister(QSB.Register.DigitalIO, mOutput);
        }

        public void SetOutput_vb(byte output)
        {
            mOutput = output;
            mQSB.WriteRegister(QSB.Register.DigitalIO, mOutput);
        }

        public UInt32 StreamIO(out UInt32 timeStamp)
        {
            return mQSB.StreamRegister(QSB.StreamableRegister.DigitalIO, out timeStamp);
        }

        public int StreamIO_vb(out int timeStamp)
        {
            uint ts = 0;
            uint io = mQSB.StreamRegister(QSB.StreamableRegister.DigitalIO, out ts);
            timeStamp = (int)ts;
            return (int)io;
        }

        public void GetIOConfiguration(out QSB.IODirection[] direction, out bool[] interruptEnabled, out QSB.InterruptPolarity[] interruptPolarity, out bool triggerOutOnMatch)
        {
            UInt32 val = mQSB.ReadRegister(QSB.Register.DigitalIOConfiguration);

            direction = new QSB.IODirection[IOBitCount];
            interruptEnabled = new bool[IOBitCount];
            interruptPolarity = new QSB.InterruptPolarity[IOBitCount];

            triggerOutOnMatch = ((val & 0x1000) == 0x1000);

            // The nested checks decode at most four lines; with a larger IOBitCount the extra
            // array entries keep their default values.
            if (IOBitCount > 0)
            {
                direction[0] = (QSB.IODirection)(((val & 0x100) == 0x100) ? 1 : 0);
                interruptEnabled[0] = (((val & 0x10) >> (4)) == 0x1);
                interruptPolarity[0] = (QSB.InterruptPolarity)(((val & 0x1) == 0x1) ? 1 : 0);

                if (IOBitCount > 1)
                {
                    direction[1] = (QSB.IODirection)(((val & 0x200) == 0x200) ? 1 : 0);
                    interruptEnabled[1] = (((val & 0x20) >> (5)) == 0x1);
                    interruptPolarity[1] = (QSB.InterruptPolarity)(((val & 0x2) == 0x2) ? 1 : 0);

                    if (IOBitCount > 2)
                    {
                        direction[2] = (QSB.IODirection)(((val & 0x400) == 0x400) ? 1 : 0);
                        interruptEnabled[2] = (((val & 0x40) >> (6)) == 0x1);
                        interruptPolarity[2] = (QSB.InterruptPolarity)(((val & 0x4) == 0x4) ? 1 : 0);

                        if (IOBitCount > 3)
                        {
                            direction[3] = (QSB.IODirection)(((val & 0x800) == 0x800) ? 1 : 0);
                            interruptEnabled[3] = (((val & 0x80) >> (7)) == 0x1);
                            interruptPolarity[3] = (QSB.InterruptPolarity)(((val & 0x8) == 0x8) ? 1 : 0);
                        }
                    }
                }
            }
        }

        public void SetIOConfiguration(QSB.IODirection[] direction, bool[] interruptEnabled, QSB.InterruptPolarity[] interruptPolarity)
        {
            UInt32 val = 0;

            for (int i = 0; i < mIOBitCount; ++i)
            {
                val |= (UInt32)direction[i] << (i + 8);
                val |= (UInt32)((interruptEnabled[i]) ? 1 << (i + 4) : 0);
                val |= (UInt32)interruptPolarity[i] << i;
            }

            mQSB.WriteRegister(QSB.Register.DigitalIOConfiguration, val);
        }

        public byte IOBitCount
        {
            get { return mIOBitCount; }
        }

        #endregion
    }
}
