using System;
using System.Linq;
using System.Text;
using SyreLix;
using System.Windows.Forms;
using Excel = Microsoft.Office.Interop.Excel;

namespace SyreLix
{
    /// <summary>
    /// Original QSB-D (In/Out) product.  This product was created to easily implement digital output only.  
    /// No motor control or encoder inputs are available.
    /// </summary>
    public class QSB_D : QSB_S, IDigitalIO
    {
        /// <summary>
        /// Device type code stored in mDeviceType for this model. QSB_M and QSB_S each declare
        /// their own code, and the most derived constructor's assignment is the one that stays.
        /// </summary>
        private const byte QSB_TYPE = 0x00;

        /// <summary>
        /// Internal and not readonly because the QSB_M constructor replaces the one-argument
        /// instance built here with a four-argument one after this constructor has run.
        /// </summary>
        internal QSBDigitalIO mDigitalIO;

        /// <summary>
        /// Initializes a new instance of the QSB_D class.
        /// </summary>
        public QSB_D()
            : this(DEFAULT_COM_PORT)
        {
        }

        /// <summary>
        /// Initializes a new instance of the QSB_D class.
        /// </summary>
        /// <param name="portName">
        /// The COM port address where the 
        /// QSB_D is connected.
        /// </param>
        public QSB_D(string portName)
            : base(portName)
        {
            // These assignments run after the QSB_S constructor has set its own product name and
            // type, so they overwrite those values. A derived model overwrites them again in the
            // same way.
            mProduct = "QSB-D";
            mDeviceType = QSB_TYPE;
            // Built with 1 here. QSB_M passes 4 for the same argument, and both hand this device
            // to the wrapper as the owner.
            mDigitalIO = new QSBDigitalIO(this, 1);
        }

        /// <summary>
        /// Occurs when the device has detected that it's digital inputs have changed.  The method
        /// must contain two arguments: object and ValueChangeEventArgs.
        /// </summary>
        public event EventHandler OnInputChange
        {
            // Subscriptions are forwarded, so the handler lives on mDigitalIO. If a derived
            // constructor replaces mDigitalIO after a handler was added, that handler stays on the
            // old instance.
            add
            {
                mDigitalIO.OnInputChange += value;
            }
            remove
            {
                mDigitalIO.OnInputChange -= value;
            }
        }

        /// <summary>
        /// Get the device inputs.
        /// </summary>
        /// <returns>byte value representing the state of inputs</returns>
        public uint GetInput()
        {
            return mDigitalIO.GetInput();
        }
        /// <summary>
        /// Get the device inputs.
        /// </summary>
        /// <returns>byte value representing the state of inputs</returns>
        public byte GetInput_vb()
        {
            // The cast keeps only the low 8 bits, so bits above bit 7 are dropped. For example,
            // 0x1A5 comes back as 0xA5.
            return (byte)mDigitalIO.GetInput();
        }

        /// <summary>
        /// Gets the state of the digital outputs.
        /// </summary>
        /// <returns>byte value representing the state of outputs</returns>
        public uint GetOutput()
        {
            return mDigitalIO.GetOutput();
        }
        /// <summary>
        /// Gets the state of the digital outputs.
        /// </summary>
        /// <returns>byte value representing the state of outputs</returns>
        public byte GetOutput_vb()
        {
            // Same 8-bit truncation as GetInput_vb.
            return (byte)mDigitalIO.GetOutput();
        }

        /// <summary>
        /// Set the digital outputs.
        /// </summary>
        /// <param name="output">byte value representing the state of outputs</param>
        public void SetOutput(uint output)
        {
            mDigitalIO.SetOutput(output);
        }
        /// <summary>
        /// Set the digital outputs.
        /// </summary>
        /// <param name="output">byte value representing the state of outputs</param>
        public void SetOutput_vb(byte output)
        {
            // The byte widens to uint with the upper bits zero, so this form can only drive
            // outputs 0 through 7 and always clears any higher ones.
            mDigitalIO.SetOutput(output);
        }

        /// <summary>
        /// Gets the IDigitalIO interface implemented by this class.
        /// </summary>
        /// <value>The QSB_D class (this) as an IDigitalIO</value>
        public override IDigitalIO DigitalIO
        {
            get
            {
                // This returns the device itself rather than mDigitalIO, so callers go through the
                // forwarding members above.
                return this;
            }
        }


        /// <summary>
        /// Gets the maximum number of I/O bits available.
        /// </summary>
        /// <value>
        /// Number of I/O bits available
        /// </value>
        public byte IOBitCount
        {
            get
            {
                return mDigitalIO.IOBitCount;
            }
        }
    }

    /// <summary>
    /// Class used to represent a QSB-I product
    /// </summary>
    public class QSB_I : QSB, IDigitalIO, IMotorControl, IAnalogToDigital
    {
        /// <summary>
        /// Device type code stored in mDeviceType for the QSB-I model.
        /// </summary>
        private const byte QSB_TYPE = 0x03;

        private QSBDigitalIO mDigitalIO;
        private QSBMotorControl mMotorControl;

        /// <summary>
        /// Backing delegate for OnAnalogChange. It is null while nothing is subscribed.
        /// </summary>
        private EventHandler AnalogChangeEvent;

        /// <summary>
        /// This calls the QSB parameterless constructor, so no port name is passed from here,
        /// unlike the other models.
        /// </summary>
        public QSB_I()
        {
            mProduct = "QSB-I";
            mDeviceType = QSB_TYPE;
            // Built with 4, the same as QSB_M and unlike QSB_D's 1.
            mDigitalIO = new QSBDigitalIO(this, 4);
            mMotorControl = new QSBMotorControl(this);
        }

        /// <summary>
        /// Occurs when the device has detected that it's digital inputs have changed.  The method
        /// must contain two arguments: object and ValueChangeEventArgs.
        /// </summary>
        public event EventHandler OnInputChange
        {
            add
            {
                mDigitalIO.OnInputChange += value;
            }
            remove
            {
                mDigitalIO.OnInputChange -= value;
            }
        }

        /// <summary>
        /// Get the device inputs.
        /// </summary>
        /// <returns>16-bit value representing the state of inputs</returns>
        public uint GetInput()
        {
            return mDigitalIO.GetInput();
        }
        /// <summary>
        /// Get the device inputs.
        /// </summary>
        /// <returns>16-bit value representing the state of inputs</returns>
        public byte GetInput_vb()
        {
            // The cast keeps only the low 8 bits of the input word. For example, 0x0312 returns
            // 0x12.
            return (byte)mDigitalIO.GetInput();
        }

        /// <summary>
        /// Gets the state of the digital outputs.
        /// </summary>
        /// <returns>16-bit value representing the state of outputs</returns>
        public uint GetOutput()
        {
            return mDigitalIO.GetOutput();
        }
        /// <summary>
        /// Gets the state of the digital outputs.
        /// </summary>
        /// <returns>16-bit value representing the state of outputs</returns>
        public byte GetOutput_vb()
        {
            // Same 8-bit truncation as GetInput_vb.
            return (byte)mDigitalIO.GetOutput();
        }

        /// <summary>
        /// Set the digital outputs.
        /// </summary>
        /// <param name="output">16-bit value representing the state of outputs</param>
        public void SetOutput(uint output)
        {
            mDigitalIO.SetOutput(output);
        }
        /// <summary>
        /// Set the digital outputs.
        /// </summary>
        /// <param name="output">16-bit value representing the state of outputs</param>
        public void SetOutput_vb(byte output)
        {
            // The byte widens with zero upper bits, so any outputs above bit 7 are cleared by this
            // call.
            mDigitalIO.SetOutput(output);
        }


        #region IDigitalIO Members


        /// <summary>
        /// Gets the maximum number of I/O bits available.
        /// </summary>
        /// <value>
        /// Number of I/O bits available
        /// </value>
        public byte IOBitCount
        {
            get
            {
                return mDigitalIO.IOBitCount;
            }
        }
        #endregion

        #region IAnalogToDigital Members
        /// <summary>
        /// Occurs when the analog reading has changed.
        /// </summary>
        public event EventHandler OnAnalogChange
        {
            // Each add asks again for the ReadEncoder register to be streamed. The forwarding
            // handler is attached to OnRegisterValueChanged once, whatever the number of adds,
            // and detached with the last subscriber.
            add
            {
                AnalogChangeEvent += value;
                OnRegisterValueChanged -= QSB_I_OnRegisterValueChanged;
                OnRegisterValueChanged += QSB_I_OnRegisterValueChanged;
                // The analog reading is carried in the ReadEncoder register on this model.
                // Streaming that register is what makes register-change events arrive at all.
                StreamRegister(StreamableRegister.ReadEncoder);
            }
            remove
            {
                AnalogChangeEvent -= value;
                // This only detaches handlers. The streaming request made in add is not withdrawn
                // here.
                if (AnalogChangeEvent == null)
                    OnRegisterValueChanged -= QSB_I_OnRegisterValueChanged;
            }
        }

        /// <summary>
        /// This receives every streamed register change. Only ReadEncoder changes are passed on, so
        /// other streamed registers never raise OnAnalogChange.
        /// </summary>
        private void QSB_I_OnRegisterValueChanged(object sender, RegisterChangeEventArgs args)
        {
            if (args.Register == (byte)Register.ReadEncoder)
            {
                PostAnalogChange(args);
            }
        }

        /// <summary>
        /// Used to posted the OnAnalogValue change event(s) when analog value received
        /// </summary>
        /// <param name="args">The args containing the analog value</param>
        void PostAnalogChange(RegisterChangeEventArgs args)
        {
            // The null check covers a register change that arrives after every subscriber has been
            // removed.
            if (AnalogChangeEvent != null)
            {
                AnalogChangeEvent(this, args);
            }
        }


        /// <summary>
        /// Read one sample of the analog input.
        /// </summary>
        /// <returns>The value read from the A2D convertor</returns>
        /// <remarks>
        /// This method provides a return of the packed 12-bit A2D value from the device.
        /// </remarks>
        public ushort GetA2D()
        {
            // The register read returns a uint, and the cast keeps the low 16 bits. That is enough
            // for a 12-bit sample.
            return (ushort)ReadRegister(Register.ReadEncoder);
        }



        /// <summary>
        /// Returns the number of samples per second taken by the QSB's A2D convertor.
        /// </summary>
        /// <returns>
        /// The sampling frequency
        /// </returns>
        public ushort GetSamplingFrequency()
        {
            // This is a fixed value and is not read from the device. It always returns 3000
            // whatever SetSamplingFrequency was asked for.
            return (3000);
        }

        /// <summary>
        /// Sets the number of samples per second taken by the QSB's A2D convertor.
        /// </summary>
        /// <param name="value">
        /// The sampling frequency
        /// </param>
        /// <remarks>
        /// Not implemented in firmware.
        /// </remarks>
        public void SetSamplingFrequency(ushort value)
        {
            // This always throws NotSupportedException, so callers must not rely on changing the
            // rate.
            throw new System.NotSupportedException();
        }
        #endregion

        #region IMotorControl Members
        /// <summary>
        /// Occurs when the motor status has changed.
        /// </summary>
        public event EventHandler OnMotorStatusChange
        {
            add
            {
                mMotorControl.OnMotorStatusChange += value;
            }
            remove
            {
                mMotorControl.OnMotorStatusChange -= value;
            }
        }
        /// <summary>
        /// Gets the number of steps the motor will perform in response to the Move command.
        /// </summary>
        /// <returns>Number of steps</returns>
        public int GetStepsToMove()
        {
            // A register value above int.MaxValue comes back negative. For example, 0xFFFFFFFF
            // reads as -1.
            return (int)ReadRegister(Register.StepsToMove);
        }
        /// <summary>
        /// Sets the number of steps the motor will perform in response to the Move command.
        /// </summary>
        /// <param name="steps">Number of steps</param>
        public void SetStepsToMove(int steps)
        {
            // In the default unchecked context a negative count is written as its two's-complement
            // bit pattern. For example, -1 is written as 0xFFFFFFFF.
            WriteRegister(Register.StepsToMove, (uint)steps);
        }

        /// <summary>
        /// Gets the motor's acceleration rate.
        /// </summary>
        /// <returns>Accleration rate</returns>
        public uint GetAcceleration()
        {
            return (ReadRegister(Register.Acceleration));
        }
        /// <summary>
        /// Gets the motor's acceleration rate.
        /// </summary>
        /// <returns>Accleration rate</returns>
        public int GetAcceleration_vb()
        {
            // Rates above int.MaxValue come back negative through this int form.
            return (int)(ReadRegister(Register.Acceleration));
        }
        /// <summary>
        /// Sets the motor's acceleration rate.
        /// </summary>
        /// <param name="acceleration">Accleration rate</param>
        public void SetAcceleration(uint acceleration)
        {
            WriteRegister(Register.Acceleration, acceleration);
        }
        /// <summary>
        /// Sets the motor's acceleration rate.
        /// </summary>
        /// <param name="acceleration">Accleration rate</param>
        public void SetAcceleration_vb(int acceleration)
        {
            // A negative argument becomes a large unsigned register value. For example, -1 is
            // written as 0xFFFFFFFF.
            WriteRegister(Register.Acceleration, (uint)acceleration);
        }

        /// <summary>
        /// Gets the motor's maximum step rate.
        /// </summary>
        /// <returns>Maximum step rate</returns>        
        public uint GetStepRate()
        {
            return (ReadRegister(Register.StepRate));
        }
        /// <summary>
        /// Gets the motor's maximum step rate.
        /// </summary>
        /// <returns>Maximum step rate</returns>        
        public int GetStepRate_vb()
        {
            return (int)(ReadRegister(Register.StepRate));
        }
        /// <summary>
        /// Sets the motor's maximum step rate.
        /// </summary>
        /// <param name="stepRate">Maximum step rate</param>
        public void SetStepRate(uint stepRate)
        {
            WriteRegister(Register.StepRate, stepRate);
        }
        /// <summary>
        /// Sets the motor's maximum step rate.
        /// </summary>
        /// <param name="stepRate">Maximum step rate</param>
        public void SetStepRate_vb(int stepRate)
        {
            // A negative argument becomes a large unsigned register value, as in
            // SetAcceleration_vb.
            WriteRegister(Register.StepRate, (uint)stepRate);
        }

        /// <summary>
        /// Gets the motor's Jog mode speed.
        /// </summary>
        /// <returns>Jog rate</returns>            
        public int GetJogRate()
        {
            // The int cast reverses the encoding in SetJogRate, so a written -5000 (0xFFFFEC78)
            // reads back as -5000.
            return (int)(ReadRegister(Register.JogRate));
        }

        /// <summary>
        /// Sets the motor's Jog mode speed.
        /// </summary>
        /// <param name="jogRate">Jog rate</param>                
        public void SetJogRate(int jogRate)
        {
            //in order to set to motor backwards, the QSB expects a rate greater than int.MaxValue.
            //for instance, -5000 would be sent as (uint.MaxValue -5000)+1
            //We need to mimic this behaviour here in the DLL.  Since we are passing usingbed ints (32bit),
            //we shouldn't lose of the high bits (i.e -5000 -> 0xFFFFEC78), but we still need to format
            //the value correctly.
            long maxUint32 = (uint.MaxValue);
            // maxUint32 now holds 2^32 = 4294967296. That does not fit in a uint, which is why it
            // is a long.
            maxUint32++;

            // This is widened to long so the addition below cannot overflow.
            long jogRate64bit = jogRate;
            // Negative rates map to 2^32 + rate, and non-negative rates pass unchanged. For
            // example, -5000 gives 4294962296 = 0xFFFFEC78. The extreme case int.MinValue gives
            // 0x80000000, which still fits in a uint.
            uint jogRate32bit = (uint)((jogRate < 0) ? ((maxUint32 + jogRate64bit)) : jogRate64bit);
            WriteRegister(Register.JogRate, jogRate32bit);
        }

        /// <summary>
        /// Gets the motor's operating status.
        /// </summary>
        /// <param name="stream">
        /// True to read the value by streaming the data.
        /// </param>
        /// <returns>The motor status</returns>
        /// <remarks>
        /// When using streaming, events are posted to
        /// the OnRegisterValueChanged event.
        /// </remarks>
        public MotorStatus GetMotorStatus(bool stream)
        {
            if (stream == false)
            {
                // This is a direct one-shot read of the status register.
                return (MotorStatus)ReadRegister(Register.MotorStatus);
            }
            else
            {
                // This streams the register, and later values arrive through
                // OnRegisterValueChanged as described above.
                return (MotorStatus)StreamRegister(StreamableRegister.MotorStatus);
            }

        }

        //All the move commands are sent to the command register.
        //As a result, there is not reason to create a method in QSBMotorControl
        //since we can do a WriteRegister from here.

        /// <summary>
        /// Begin moving the motor the number of steps defined by 
        /// the QSB_* class StepsToMove register.  
        /// </summary>
        public void Move()
        {
            // Move uses whatever StepsToMove currently holds, so SetStepsToMove has to be written
            // before this command.
            WriteRegister(Register.Command, (uint)CommandMask.Move);
        }

        /// <summary>
        /// Kill motion requests and hold
        /// the motor in position using closed loop control.
        /// </summary>
        public void Stop()
        {
            // Every motion command goes to the single Command register. Only the mask value
            // distinguishes Stop from Halt, Pause and the rest.
            WriteRegister(Register.Command, (uint)CommandMask.Stop);
        }

        /// <summary>
        /// Kill motion requests and release
        /// the motor.
        /// </summary>
        public void Pause()
        {
            WriteRegister(Register.Command, (uint)CommandMask.Pause);
        }

        /// <summary>
        /// Resume motion requests.  A move is restarted.
        /// Jog command responds only to the rate set.  If
        /// JogReverse command was given, it will resume
        /// in reverse.
        /// </summary>
        public void Resume()
        {
            // Resume restarts a move or continues a jog. A jog picks up the current JogRate,
            // including its sign.
            WriteRegister(Register.Command, (uint)CommandMask.Resume);
        }

        /// <summary>
        /// Stop the current move or jog motion but do not release
        /// the motor.  The time duration to stop is controlled by
        /// the Acceleration setting.
        /// </summary>
        public void Halt()
        {
            // The time this takes to stop depends on the Acceleration register, so set that first.
            WriteRegister(Register.Command, (uint)CommandMask.Halt);
        }

        /// <summary>
        /// Begin jogging the motor at the constant rate
        /// defined by the QSB_*.Jog_Rate register.  A move
        /// command is discontinued for the Jog command.
        /// </summary>
        public void Jog()
        {
            // Jog uses the current JogRate register, and a negative rate written through
            // SetJogRate runs in reverse.
            WriteRegister(Register.Command, (uint)CommandMask.Jog);
        }

        /// <summary>
        /// Gets the IMotorControl interface implemented by this class.
        /// </summary>
        /// <value>The QSB_* class (this) as an IMotorControl</value>
        public override IMotorControl MotorControl
        {
            get
            {
                // This returns the device itself. mMotorControl is used only to carry the
                // status-change event.
                return this;
            }
        }
        #endregion
    }

    /// <summary>
    /// Class used to represent a QSB-M product
    /// </summary>
    public class QSB_M : QSB_D, IMotorControl
    {
        /// <summary>
        /// Device type code for the QSB-M model. It replaces QSB_D's and QSB_S's codes in the
        /// constructor below.
        /// </summary>
        private const byte QSB_TYPE = 0x01;

        /// <summary>
        /// Readonly and set only in the constructor. It carries OnMotorStatusChange.
        /// </summary>
        private readonly QSBMotorControl mMotorControl;

        /// <summary>
        /// The default port is COM1, passed down through QSB_D and QSB_S to QSB.
        /// </summary>
        public QSB_M()
            : this(DEFAULT_COM_PORT)
        {
        }

        /// <summary>
        /// Through QSB_D and QSB_S this model also carries the single encoder and all the IEncoder
        /// members.
        /// </summary>
        public QSB_M(string portName)
            : base(portName)
        {
            // This overwrites the product name and type set by the QSB_D and QSB_S constructors,
            // which run first.
            mProduct = "QSB-M";
            mDeviceType = QSB_TYPE;
            mMotorControl = new QSBMotorControl(this);
            // This replaces the one-argument QSBDigitalIO built by QSB_D. Event subscriptions go
            // to this newer instance only from here on.
            mDigitalIO = new QSBDigitalIO(this, 4);
        }

        #region IMotorControl Members
        /// <summary>
        /// Occurs when the motor status has changed.
        /// </summary>
        public event EventHandler OnMotorStatusChange
        {
            add
            {
                // This is forwarded, so the subscription is held by mMotorControl.
                mMotorControl.OnMotorStatusChange += value;
            }
            remove
            {
                mMotorControl.OnMotorStatusChange -= value;
            }
        }
        /// <summary>
        /// Gets the number of steps the motor will perform in response to the Move command.
        /// </summary>
        /// <returns>Number of steps</returns>
        public int GetStepsToMove()
        {
            // A value above int.MaxValue comes back negative, for example 0xFFFFFFFF reads as -1.
            return (int)ReadRegister(Register.StepsToMove);
        }
        /// <summary>
        /// Sets the number of steps the motor will perform in response to the Move command.
        /// </summary>
        /// <param name="steps">Number of steps</param>
        public void SetStepsToMove(int steps)
        {
            // A negative count is written as its two's-complement bit pattern.
            WriteRegister(Register.StepsToMove, (uint)steps);
        }

        /// <summary>
        /// Gets the motor's acceleration rate.
        /// </summary>
        /// <returns>Accleration rate</returns>
        public uint GetAcceleration()
        {
            return (ReadRegister(Register.Acceleration));
        }
        /// <summary>
        /// Gets the motor's acceleration rate.
        /// </summary>
        /// <returns>Accleration rate</returns>
        public int GetAcceleration_vb()
        {
            // Values above int.MaxValue come back negative through this form.
            return (int)(ReadRegister(Register.Acceleration));
        }
        /// <summary>
        /// Sets the motor's acceleration rate.
        /// </summary>
        /// <param name="acceleration">Accleration rate</param>
        public void SetAcceleration(uint acceleration)
        {
            WriteRegister(Register.Acceleration, acceleration);
        }
        /// <summary>
        /// Sets the motor's acceleration rate.
        /// </summary>
        /// <param name="acceleration">Accleration rate</param>
        public void SetAcceleration_vb(int acceleration)
        {
            // A negative argument is written as a large unsigned value.
            WriteRegister(Register.Acceleration, (uint)acceleration);
        }

        /// <summary>
        /// Gets the motor's maximum step rate.
        /// </summary>
        /// <returns>Maximum step rate</returns>        
        public uint GetStepRate()
        {
            return (ReadRegister(Register.StepRate));
        }
        /// <summary>
        /// Gets the motor's maximum step rate.
        /// </summary>
        /// <returns>Maximum step rate</returns>        
        public int GetStepRate_vb()
        {
            return (int)(ReadRegister(Register.StepRate));
        }
        /// <summary>
        /// Sets the motor's maximum step rate.
        /// </summary>
        /// <param name="stepRate">Maximum step rate</param>
        public void SetStepRate(uint stepRate)
        {
            WriteRegister(Register.StepRate, stepRate);
        }
        /// <summary>
        /// Sets the motor's maximum step rate.
        /// </summary>
        /// <param name="stepRate">Maximum step rate</param>
        public void SetStepRate_vb(int stepRate)
        {
            // A negative argument is written as a large unsigned value.
            WriteRegister(Register.StepRate, (uint)stepRate);
        }

        /// <summary>
        /// Gets the motor's Jog mode speed.
        /// </summary>
        /// <returns>Jog rate</returns>            
        public int GetJogRate()
        {
            // This reverses SetJogRate's encoding, so 0xFFFFEC78 reads as -5000.
            return (int)(ReadRegister(Register.JogRate));
        }
        /// <summary>
        /// Sets the motor's Jog mode speed.
        /// </summary>
        /// <param name="jogRate">Jog rate</param>                
        public void SetJogRate(int jogRate)
        {
            //in order to set to motor backwards, the QSB expects a rate greater than int.MaxValue.
            //for instance, -5000 would be sent as (uint.MaxValue -5000)+1
            //We need to mimic this behaviour here in the DLL.  Since we are passing usingbed ints (32bit),
            //we shouldn't lose of the high bits (i.e -5000 -> 0xFFFFEC78), but we still need to format
            //the value correctly.
            long maxUint32 = (uint.MaxValue);
            // maxUint32 becomes 2^32 = 4294967296, which is why it is held in a long.
            maxUint32++;

            long jogRate64bit = jogRate;
            // Negative rates become 2^32 + rate, for example -5000 becomes 4294962296 =
            // 0xFFFFEC78. Non-negative rates are unchanged.
            uint jogRate32bit = (uint)((jogRate < 0) ? ((maxUint32 + jogRate64bit)) : jogRate64bit);
            WriteRegister(Register.JogRate, jogRate32bit);
        }

        /// <summary>
        /// Gets the motor's operating status.
        /// </summary>
        /// <param name="stream">
        /// True to read the value by streaming the data.
        /// </param>
        /// <returns>The motor status</returns>
        /// <remarks>
        /// When using streaming, events are posted to
        /// the OnRegisterValueChanged event.
        /// </remarks>
        public MotorStatus GetMotorStatus(bool stream)
        {
            if (stream == false)
            {
                // This is a direct one-shot read.
                return (MotorStatus)ReadRegister(Register.MotorStatus);
            }
            else
            {
                // This streams the register, and updates arrive via OnRegisterValueChanged.
                return (MotorStatus)StreamRegister(StreamableRegister.MotorStatus);
            }

        }

        //All the move commands are sent to the command register.
        //As a result, there is not reason to create a method in QSBMotorControl
        //since we can do a WriteRegister from here.

        /// <summary>
        /// Begin moving the motor the number of steps defined by 
        /// the QSB_* class StepsToMove register.  
        /// </summary>
        public void Move()
        {
            // This runs the StepsToMove value already in the register, so write that value first.
            WriteRegister(Register.Command, (uint)CommandMask.Move);
        }

        /// <summary>
        /// Kill motion requests and hold
        /// the motor in position using closed loop control.
        /// </summary>
        public void Stop()
        {
            // Stop, Halt and Pause differ only in the mask written to the Command register.
            WriteRegister(Register.Command, (uint)CommandMask.Stop);
        }

        /// <summary>
        /// Kill motion requests and release
        /// the motor.
        /// </summary>
        public void Pause()
        {
            WriteRegister(Register.Command, (uint)CommandMask.Pause);
        }

        /// <summary>
        /// Resume motion requests.  A move is restarted.
        /// Jog command responds only to the rate set.  If
        /// JogReverse command was given, it will resume
        /// in reverse.
        /// </summary>
        public void Resume()
        {
            // Resume continues a jog at the current JogRate and restarts a move.
            WriteRegister(Register.Command, (uint)CommandMask.Resume);
        }

        /// <summary>
        /// Stop the current move or jog motion but do not release
        /// the motor.  The time duration to stop is controlled by
        /// the Acceleration setting.
        /// </summary>
        public void Halt()
        {
            // The stopping time follows the Acceleration register.
            WriteRegister(Register.Command, (uint)CommandMask.Halt);
        }

        /// <summary>
        /// Begin jogging the motor at the constant rate
        /// defined by the QSB_*.Jog_Rate register.  A move
        /// command is discontinued for the Jog command.
        /// </summary>
        public void Jog()
        {
            // This uses the current JogRate, and its sign sets the direction.
            WriteRegister(Register.Command, (uint)CommandMask.Jog);
        }

        /// <summary>
        /// Enables the motor controller.
        /// </summary>
        public void EnableMotorControl()
        {
            //Note that this command is different than asserting the motor enable pin, as this
            //command enables control, but does not assert the motor enable pin.
            WriteRegister(Register.Command, (uint)CommandMask.Enable); 
        }
        /// <summary>
        /// Disables the motor controller.
        /// </summary>
        public void DisableMotorControl()
        {
            // This is the counterpart of EnableMotorControl and is written to the same Command
            // register.
            WriteRegister(Register.Command, (uint)CommandMask.Disable);
        }

        /// <summary>
        /// Gets the IMotorControl interface implemented by this class.
        /// </summary>
        /// <value>The QSB_* class (this) as an IMotorControl</value>
        public override IMotorControl MotorControl
        {
            get
            {
                return this;
            }
        }
        #endregion
    }

    /// <summary>
    /// Class used to represent a QSB-S product
    /// </summary>
    public class QSB_S : QSB, IEncoder
    {
        /// <summary>
        /// Device type code for QSB-S. Derived models overwrite it in their constructors.
        /// </summary>
        private const byte QSB_TYPE = 0x02;

        /// <summary>
        /// The array always holds exactly one encoder, and every IEncoder member below uses index
        /// 0.
        /// </summary>
        private QSBEncoder[] mEncoder;

        public QSB_S()
            : this(DEFAULT_COM_PORT)
        {
        }

        public QSB_S(string portName)
            : base(portName)
        {
            // The encoder is created before the product fields are set, and derived models rely on
            // it existing when their constructors run.
            mEncoder = new QSBEncoder[1];
            mEncoder[0] = new QSBEncoder(this);

            mProduct = "QSB-S";
            mDeviceType = QSB_TYPE;
        }

        /// <summary>
        /// Gets the IEncoder interface implemented by this class.
        /// </summary>
        /// <value>The QSB_S class (this) as an IEncoder</value>
        public override IEncoder[] Encoder
        {
            get
            {
                // This returns the internal array itself, not a copy, so a replaced element is
                // seen by every member below.
                return mEncoder;
            }
        }

        #region IEncoder Members
        /// <summary>
        /// Occurs when the encoder count value has changed.
        /// </summary>
        public event ValueChangeEventHandler OnCountChange
        {
            add
            {
                // The subscription is held by the single QSBEncoder.
                mEncoder[0].OnCountChange += value;
            }
            remove
            {
                mEncoder[0].OnCountChange -= value;
            }
        }
        /// <summary>
        /// Occurs when the status flag has changed.
        /// </summary>
        public event ValueChangeEventHandler OnStatusChange
        {
            add
            {
                mEncoder[0].OnStatusChange += value;
            }
            remove
            {
                mEncoder[0].OnStatusChange -= value;
            }
        }
        /// <summary>
        /// Occurs when a new captured count value has changed.
        /// </summary>
        public event ValueChangeEventHandler OnCapturedCountChange
        {
            add
            {
                mEncoder[0].OnCapturedCountChange += value;
            }
            remove
            {
                mEncoder[0].OnCapturedCountChange -= value;
            }
        }
        /// <summary>
        /// Gets the encoder count value.
        /// </summary>
        /// <returns>Encoder count</returns>
        public uint GetCount()
        {
            return mEncoder[0].GetCount();
        }

        /// <summary>
        /// Gets the encoder count value.
        /// </summary>
        /// <returns>Encoder count</returns>
        public int GetCount_vb()
        {
            // A count above int.MaxValue comes back negative, for example 0xFFFFFFFF reads as -1.
            return (int)mEncoder[0].GetCount();
        }

        /// <summary>
        /// Gets the encoder count and system timestamp values.
        /// </summary>
        /// <param name="timeStamp">
        /// Timestamp value
        /// </param>
        /// <returns>
        /// Encoder count
        /// </returns>
        public uint GetCountWithTimeStamp(out uint timeStamp)
        {
            return mEncoder[0].GetCountWithTimeStamp(out timeStamp);
        }

        /// <summary>
        /// Gets the encoder count and system timestamp values.
        /// </summary>
        /// <param name="timeStamp">
        /// Timestamp value
        /// </param>
        /// <returns>
        /// Encoder count
        /// </returns>
        public int GetCountWithTimeStamp_vb(out int timeStamp)
        {
            // The out value is read into a uint first, because the uint and int out parameters
            // cannot be passed to each other directly.
            uint ts = 0;
            uint result; 
            result = mEncoder[0].GetCountWithTimeStamp(out ts);
            // The same wraparound applies to the timestamp, so values above int.MaxValue become
            // negative.
            timeStamp = (int)ts; 
            return (int)result;
        }



        /// <summary>
        /// Sets the encoder count value.
        /// </summary>
        /// <param name="count">Encoder count</param>
        public void SetCount(uint count)
        {
            // A zero count is sent as a reset rather than as a set-count write.
            if (count == 0)
            {
                mEncoder[0].ResetCount();
            }
            else
            {
                mEncoder[0].SetCount(count);
            }
        }

        /// <summary>
        /// Sets the encoder count value.
        /// </summary>
        /// <param name="count">Encoder count</param>
        public void SetCount_vb(int count)
        {
            // A negative argument becomes a large unsigned count, for example -1 becomes
            // 0xFFFFFFFF. Only 0 takes the reset path.
            SetCount((uint)count);
        }

        /// <summary>
        /// Resets the encoder count value to 0.
        /// </summary>
        public void ResetCount()
        {
            mEncoder[0].ResetCount();
        }

        /// <summary>
        /// Gets the encoder's resolution.
        /// </summary>
        /// <returns>Resolution</returns>
        public uint GetResolution()
        {
            return mEncoder[0].GetResolution();
        }

        /// <summary>
        /// Gets the encoder's resolution.
        /// </summary>
        /// <returns>Resolution</returns>
        public int GetResolution_vb()
        {
            // A resolution above int.MaxValue comes back negative.
            return (int)mEncoder[0].GetResolution();
        }

        /// <summary>
        /// Gets the encoder counter operating mode. 
        /// </summary>
        /// <returns>
        /// The CounterMode
        /// </returns>
        public SyreLix.CounterMode GetCounterMode()
        {
            return mEncoder[0].GetCounterMode();
        }

        /// <summary>
        /// Sets the encoder counter operating mode. 
        /// </summary>
        /// <param name="mode">
        /// The CounterMode
        /// </param>        
        public void SetCounterMode(SyreLix.CounterMode mode)
        {
            mEncoder[0].SetCounterMode(mode);
        }

        /// <summary>
        /// Sets the encoder's resolution.
        /// </summary>
        /// <param name="resolution">Resolution</param>
        public void SetResolution(uint resolution)
        {
            mEncoder[0].SetResolution(resolution);
        }

        /// <summary>
        /// Sets the encoder's resolution.
        /// </summary>
        /// <param name="resolution">Resolution</param>
        public void SetResolution_vb(int resolution)
        {
            mEncoder[0].SetResolution((uint)resolution);
        }

        /// <summary>
        /// Gets the encoder quadrature mode
        /// </summary>
        /// <returns>QuadratureMode</returns>
        public QuadratureMode GetQuadratureMode()
        {
            return mEncoder[0].GetQuadratureMode();
        }

        /// <summary>
        /// Sets the encoder quadrature mode
        /// </summary>
        /// <param name="mode">QuadratureMode</param>
        public void SetQuadratureMode(QuadratureMode mode)
        {
            mEncoder[0].SetQuadratureMode(mode);
        }

        /// <summary>
        /// Gets the index configuration
        /// </summary>
        /// <returns>IndexConfiguration</returns>
        public IndexConfiguration GetIndexConfiguration()
        {
            return mEncoder[0].GetIndexConfiguration();
            
        }

        /// <summary>
        /// Sets the index configuration
        /// </summary>
        /// <param name="indexConfig">IndexConfiguration</param>
        public void SetIndexConfiguration(IndexConfiguration indexConfig)
        {
            mEncoder[0].SetIndexConfiguration(indexConfig);
        }

        /// <summary>
        /// Gets the size of the counter.
        /// </summary>
        /// <returns>CounterSize</returns>
        public CounterSize GetCounterSize()
        {
            return mEncoder[0].GetCounterSize();
        }

        /// <summary>
        /// Returns whether the index is configured as inverted
        /// </summary>
        /// <returns>inverting true or false</returns>
        public bool GetIndexInvert()
        {
            return mEncoder[0].GetIndexInvert();
        }

        /// <summary>
        /// Sets whether the index is configured as inverted
        /// </summary>
        /// <param name="indexInvert">inverting true or false</param>
        public void SetIndexInvert(bool indexInvert)
        {
            mEncoder[0].SetIndexInvert(indexInvert);
        }

        /// <summary>
        /// Returns whether the index is configured as synchronous
        /// </summary>
        /// <returns>synchronous true or false</returns>
        public bool GetIndexSynchronous()
        {
            return mEncoder[0].GetIndexSynchronous();
        }

        /// <summary>
        /// Sets whether the index is configured as synchronous
        /// </summary>
        /// <param name="indexSynchronous">synchronous true or false</param>
        public void SetIndexSynchronous(bool indexSynchronous)
        {
            mEncoder[0].SetIndexSynchronous(indexSynchronous);
        }

        /// <summary>
        /// Gets the status value.
        /// </summary>
        /// <value>Status value</value>
        public IEncoderStatus GetStatus()
        {
            return mEncoder[0].GetStatus();
        }
        /// <summary>
        /// Clears the status value.
        /// </summary>
        public void ClearStatus()
        {
            mEncoder[0].ClearStatus();
        }


        /// <summary>
        /// Gets the encoder's match value.
        /// </summary>
        /// <returns>Match value</returns>        
        public uint GetMatch()
        {
            return mEncoder[0].GetMatch();
        }

        /// <summary>
        /// Gets the encoder's match value.
        /// </summary>
        /// <returns>Match value</returns>        
        public int GetMatch_vb()
        {
            // A match value above int.MaxValue comes back negative.
            return (int)mEncoder[0].GetMatch();
        }

        /// <summary>
        /// Sets the encoder's match value.
        /// </summary>
        /// <param name="match">Match value</param>
        public void SetMatch(uint match)
        {
            mEncoder[0].SetMatch(match);
        }

        /// <summary>
        /// Sets the encoder's match value.
        /// </summary>
        /// <param name="match">Match value</param>
        public void SetMatch_vb(int match)
        {
            // A negative argument is written as a large unsigned match value.
            mEncoder[0].SetMatch((uint)match);
        }

        /// <summary>
        /// Gets the encoder's preset value
        /// </summary>
        /// <returns>Preset value</returns>
        public uint GetPreset()
        {
            return mEncoder[0].GetMatch();
        }

        /// <summary>
        /// Gets the encoder's preset value
        /// </summary>
        /// <returns>Preset value</returns>
        public int GetPreset_vb()
        {
            return (int)mEncoder[0].GetMatch();
        }

        /// <summary>
        /// Sets the encoder's preset value
        /// </summary>
        /// <param name="preset">Preset value</param>
        public void SetPreset(uint preset)
        {
            mEncoder[0].SetPreset(preset);
        }

        /// <summary>
        /// Sets the encoder's preset value
        /// </summary>
        /// <param name="preset">Preset value</param>
        public void SetPreset_vb(int preset)
        {
            // A negative argument is written as a large unsigned preset.
            mEncoder[0].SetPreset((uint)preset);
        }


        /// <summary>
        /// Determines if the encoder counter is enabled
        /// </summary>
        /// <returns>Flag indicating the encoder counter state</returns>
        public bool GetCounterEnable()
        {
            return mEncoder[0].GetCounterEnable();
        }

        /// <summary>
        /// Sets the whether the encoder counter is enabled
        /// </summary>
        /// <param name="counterEnable">Flag indicating the encoder counter state</param>
        public void SetCounterEnable(bool counterEnable)
        {
            mEncoder[0].SetCounterEnable(counterEnable);
        }

        /// <summary>
        /// Gets the encoder direction
        /// </summary>
        /// <returns>Direction value</returns>
        public EncoderDirection GetDirection()
        {
            return mEncoder[0].GetDirection();
        }

        /// <summary>
        /// Sets the encoder direction
        /// </summary>
        /// <param name="direction">Direction value</param>
        public void SetDirection(EncoderDirection direction)
        {
            mEncoder[0].SetDirection(direction);
        }

        /// <summary>
        /// Determines if the encoder is configured to reset upon match
        /// </summary>
        /// <returns>Flag set based on configuration</returns>
        public bool GetEnableIndexOnMatch()
        {
            // This always throws NotSupportedException on this class.
            throw new System.NotSupportedException();
        }

        /// <summary>
        /// Sets the encoder to be configured to reset upon match
        /// </summary>
        /// <param name="value">Flag used to configure</param>
        public void SetEnableIndexOnMatch(bool value)
        {
            // This always throws NotSupportedException, so configuration code must not call it for
            // these devices.
            throw new System.NotSupportedException();
        }

        /// <summary>
        /// Sets the encoder trigger upon index
        /// </summary>
        /// <param name="value">Flag used to configure</param>
        public void SetTriggerOnIndex(bool value)
        {
            mEncoder[0].SetTriggerOnIndex(value);
        }

        /// <summary>
        /// Determines if the encoder is configured to trigger upon index
        /// </summary>
        /// <returns>Flag set based on configuration</returns>
        public bool GetTriggerOnIndex()
        {
            return (mEncoder[0].GetTriggerOnIndex());
        }

        /// <summary>
        /// Sets the encoder trigger upon match
        /// </summary>
        /// <param name="value">Flag used to configure</param>
        public void SetTriggerOnMatch(bool value)
        {
            mEncoder[0].SetTriggerOnMatch(value);
        }

        /// <summary>
        /// Determines if the encoder is configured to trigger upon match
        /// </summary>
        /// <returns>Flag set based on configuration</returns>
        public bool GetTriggerOnMatch()
        {
            return mEncoder[0].GetTriggerOnMatch();
        }

        /// <summary>
        /// Sets the encoder trigger upon rollover
        /// </summary>
        /// <param name="value">Flag used to configure</param>
        public void SetTriggerOnRollover(bool value)
        {
            mEncoder[0].SetTriggerOnRollover(value);
        }

        /// <summary>
        /// Determines if the encoder is configured to trigger upon rollover
        /// </summary>
        /// <returns>Flag set based on configuration</returns>
        public bool GetTriggerOnRollover()
        {
            return ((mEncoder[0].GetTriggerOnRollover()));
        }

        /// <summary>
        /// Sets the encoder trigger upon rollunder
        /// </summary>
        /// <param name="value">Flag used to configure</param>
        public void SetTriggerOnRollunder(bool value)
        {
            mEncoder[0].SetTriggerOnRollunder(value);
        }

        /// <summary>
        /// Determines if the encoder is configured to trigger upon rollunder
        /// </summary>
        /// <returns>Flag set based on configuration</returns>
        public bool GetTriggerOnRollunder()
        {
            return (mEncoder[0].GetTriggerOnRollunder());
        }
        #endregion

    }
}
