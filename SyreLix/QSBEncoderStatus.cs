/*
 * Wraps one raw encoder status word and answers each IEncoderStatus flag by testing a single bit
 * of it. The word is stored twice, as the raw number and as the EncoderStatus flags view, and
 * neither changes after construction. Three of the interface properties have no bit here and throw
 * on read.
 */
using System;

namespace SyreLix
{
    /// <summary>
    /// QSBEncoderStatus contains raw status information, and provides IEncoderStatus accessors.
    /// </summary>
    public class QSBEncoderStatus : IEncoderStatus
    {
        [Flags]
        public enum EncoderStatus
        {
            Signed = 0x01,
            CountingUp = 0x02,
            PowerLoss = 0x04,
            CounterEnabled = 0x08,
            IndexLatched = 0x10,
            MatchLatched = 0x20,
            RollunderLatched = 0x40,
            RolloverLatched = 0x80
        };
        private UInt32 mValue;
        private EncoderStatus mStatus;

        public QSBEncoderStatus(UInt32 status)
        {
            mValue = status;
            // The cast keeps every bit, including any above 0x80 that no flag names, and Value
            // returns them unchanged.
            mStatus = (EncoderStatus)status;
        }

        public UInt32 Value
        {
            get { return mValue; }
        }

        /// <summary>
        /// Same bits as Value, cast to int for callers that use signed types.
        /// </summary>
        public int Value_vb
        {
            get { return (int)mValue; }
        }

        public bool ZeroLatched
        {
            // Always throws NotSupportedException, as do IncreaseLatched and DecreaseLatched.
            get { throw new NotSupportedException(); }
        }

        public bool MatchLatched
        {
            // Each flag property tests one bit. For a status of 0x2A, MatchLatched, CounterEnabled
            // and CountingUp are true and the rest are false.
            get { return ((mStatus & EncoderStatus.MatchLatched) == EncoderStatus.MatchLatched); }
        }

        public bool RolloverLatched
        {
            get { return ((mStatus & EncoderStatus.RolloverLatched) == EncoderStatus.RolloverLatched); }
        }

        public bool RollunderLatched
        {
            get { return ((mStatus & EncoderStatus.RollunderLatched) == EncoderStatus.RollunderLatched); }
        }

        public bool IndexLatched
        {
            get { return ((mStatus & EncoderStatus.IndexLatched) == EncoderStatus.IndexLatched); }
        }

        public bool IncreaseLatched
        {
            get { throw new NotSupportedException(); }
        }

        public bool DecreaseLatched
        {
            get { throw new NotSupportedException(); }
        }

        public bool CounterEnabled
        {
            get { return ((mStatus & EncoderStatus.CounterEnabled) == EncoderStatus.CounterEnabled); }
        }

        public bool CountingUp
        {
            get { return ((mStatus & EncoderStatus.CountingUp) == EncoderStatus.CountingUp); }
        }

        public bool PowerLoss
        {
            get { return ((mStatus & EncoderStatus.PowerLoss) == EncoderStatus.PowerLoss); }
        }

        public bool Signed
        {
            get { return ((mStatus & EncoderStatus.Signed) == EncoderStatus.Signed); }
        }
    }
}
