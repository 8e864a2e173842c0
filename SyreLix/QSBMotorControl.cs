/*
 * Drives a motor through device registers. Motion parameters are plain register reads and writes,
 * and each motion command writes one CommandMask value to the MotorControl register. Status comes
 * either from a one-shot read or from the streamed MotorStatus register. Change notifications are
 * forwarded from the device's register-change event, filtered to MotorStatus.
 */
using System;

namespace SyreLix
{
    class QSBMotorControl : IMotorControl
    {
        private QSB mQSB;

        public QSBMotorControl(QSB qsb)
        {
            mQSB = qsb;
        }

        #region IMotorControl Members

        /// <summary>
        /// Subscribers of OnMotorStatusChange; it becomes null when none are left, and that is the
        /// signal to detach from the device.
        /// </summary>
        EventHandler MotorStatusChange;

        public event EventHandler OnMotorStatusChange
        {
            add
            {
                MotorStatusChange += value;
                // The device handler is attached once, whatever the number of subscribers, and
                // detached with the last of them.
                mQSB.OnRegisterValueChanged -= new RegisterChangeEventHandler(mQSB_OnRegisterValueChanged);
                mQSB.OnRegisterValueChanged += new RegisterChangeEventHandler(mQSB_OnRegisterValueChanged);
            }
            remove
            {
                MotorStatusChange -= value;
                if (MotorStatusChange == null)
                    mQSB.OnRegisterValueChanged -= new RegisterChangeEventHandler(mQSB_OnRegisterValueChanged);
            }
        }

        void mQSB_OnRegisterValueChanged(object sender, RegisterChangeEventArgs args)
        {
            // The device event fires for every register, so only MotorStatus changes reach
            // subscribers, with this object as sender.
            if (MotorStatusChange != null && args.Register == (byte)QSB.Register.MotorStatus)
                MotorStatusChange(this, args);
        }

        public int GetStepsToMove()
        {
            // The 32-bit register value is cast to int, so callers see a signed step count.
            return (int)mQSB.ReadRegister(QSB.Register.StepsToMove);
        }

        public void SetStepsToMove(int stepsToMove)
        {
            mQSB.WriteRegister(QSB.Register.StepsToMove, (UInt32)stepsToMove);
        }

        public UInt32 GetAcceleration()
        {
            return mQSB.ReadRegister(QSB.Register.Acceleration);
        }

        public int GetAcceleration_vb()
        {
            return (int)mQSB.ReadRegister(QSB.Register.Acceleration);
        }

        public void SetAcceleration(UInt32 acceleration)
        {
            mQSB.WriteRegister(QSB.Register.Acceleration, acceleration);
        }

        public void SetAcceleration_vb(int acceleration)
        {
            mQSB.WriteRegister(QSB.Register.Acceleration, (uint)acceleration);
        }

        public UInt32 GetStepRate()
        {
            return mQSB.ReadRegister(QSB.Register.StepRate);
        }

        public int GetStepRate_vb()
        {
            return (int)mQSB.ReadRegister(QSB.Register.StepRate);
        }

        public void SetStepRate(UInt32 stepRate)
        {
            mQSB.WriteRegister(QSB.Register.StepRate, stepRate);
        }

        public void SetStepRate_vb(int stepRate)
        {
            mQSB.WriteRegister(QSB.Register.StepRate, (uint)stepRate);
        }

        public int GetJogRate()
        {
            return (int)mQSB.ReadRegister(QSB.Register.JogRate);
        }

        public void SetJogRate(int jogRate)
        {
            // Casting a negative int to UInt64 sign-extends it, so adding 2^32 wraps around in 64
            // bits and leaves the 32-bit two's complement pattern. For a jogRate of -1 the result
            // is 0xFFFFFFFF, while a rate of 100 is written as 100.
            UInt64 jogRate64bit = (UInt64)jogRate;
            // UInt32.MaxValue plus one, computed in 64 bits so it does not overflow, which gives
            // 2^32.
            UInt64 twoToThe32 = UInt32.MaxValue;
            ++twoToThe32;
            UInt32 val = (jogRate < 0) ? (UInt32)(twoToThe32 + jogRate64bit) : (UInt32)jogRate64bit;
            mQSB.WriteRegister(QSB.Register.JogRate, val);
        }

        public MotorStatus GetMotorStatus(bool stream)
        {
            // Streaming uses the MotorStatus streamable register without a time stamp; otherwise
            // the register is read once.
            if (stream)
                return (MotorStatus)mQSB.StreamRegister(QSB.StreamableRegister.MotorStatus);

            return (MotorStatus)mQSB.ReadRegister(QSB.Register.MotorStatus);
        }

        /// <summary>
        /// Each command method writes a single CommandMask value to MotorControl and reads nothing
        /// back.
        /// </summary>
        public void Move()
        {
            mQSB.WriteRegister(QSB.Register.MotorControl, (uint)CommandMask.Move);
        }

        public void Stop()
        {
            mQSB.WriteRegister(QSB.Register.MotorControl, (uint)CommandMask.Stop);
        }

        public void Pause()
        {
            mQSB.WriteRegister(QSB.Register.MotorControl, (uint)CommandMask.Pause);
        }

        public void Resume()
        {
            mQSB.WriteRegister(QSB.Register.MotorControl, (uint)CommandMask.Resume);
        }

        public void Halt()
        {
            mQSB.WriteRegister(QSB.Register.MotorControl, (uint)CommandMask.Halt);
        }

        public void Jog()
        {
            mQSB.WriteRegister(QSB.Register.MotorControl, (uint)CommandMask.Jog);
        }

        #endregion
    }
}
