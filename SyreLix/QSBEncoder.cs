/*
 * Reads and writes the quadrature encoder registers of a QSB device and turns streamed register
 * changes into count, status, captured-count and angle events. Most setters read a CounterMode0 or
 * CounterMode1 register, change only their own bits and write the whole value back, so each costs
 * a read and a write. The four events share one device handler and one subscriber counter. Adding
 * to any event attaches the handler when the counter leaves zero and asks the device to stream the
 * relevant register. The handler then updates a cached value and raises events only when that
 * value changes. Preset, match and resolution all live in the single PresetMatch register.
 */
using System;

namespace SyreLix
{
    /// <summary>
    /// Wraps the encoder counter registers; the last streamed count, status and captured count are
    /// cached so events fire only on change.
    /// </summary>
    class QSBEncoder : IEncoder
    {
        /// <summary>
        /// The device that every call goes through; it is also the sender passed to every event
        /// raised here.
        /// </summary>
        private QSB mQSB;
        /// <summary>
        /// Last streamed ReadEncoder value. It starts at 0, so a first streamed count of 0 raises
        /// no event.
        /// </summary>
        private UInt32 mCount;
        /// <summary>
        /// Last streamed EncoderStatus value. It starts at 0 under the same rule as mCount.
        /// </summary>
        private UInt32 mStatus;
        /// <summary>
        /// Last streamed CapturedEncoder value. It starts at 0 under the same rule as mCount.
        /// </summary>
        private UInt32 mCapturedCount;
        /// <summary>
        /// Add calls minus remove calls across all four events, never below zero. The device
        /// handler stays attached while this is above zero.
        /// </summary>
        private int mRegisterValueChangeCounter;

        /// <summary>
        /// Only stores the device and zeroes the caches; no register is read or written until a
        /// method or event accessor is used.
        /// </summary>
        public QSBEncoder(QSB qsb)
        {
            mQSB = qsb;
            mCount = 0;
            mStatus = 0;
            mCapturedCount = 0;
            mRegisterValueChangeCounter = 0;
        }

        #region IEncoder Members

        /// <summary>
        /// Example for CounterMode1: enableCounter false with only triggerOnMatch true gives 0x04 +
        /// 0x20 = 0x24.
        /// </summary>
        public void SetEncoderConfiguration(QuadratureMode quadratureMode, CounterMode counterMode, IndexConfiguration indexConfig, bool enableCounter, bool triggerOnIndex, bool triggerOnMatch, bool triggerOnRollover, bool triggerOnRollunder, bool invertIndex)
        {
            // CounterMode0 layout: quadrature in bits 0-1, counter mode in bits 2-3, index
            // configuration in bits 4-5. Example: modes 1, 2, 3 give 1 + 8 + 48 = 0x39.
            UInt32 val = (UInt32)((int)quadratureMode + ((int)counterMode << 2) + ((int)indexConfig << 4));

            // This overwrites all of CounterMode0, clearing the index-synchronous bit 6.
            mQSB.WriteRegister(QSB.Register.CounterMode0, val);

            // Bit 2 is a disable flag, so it is set when the counter is NOT enabled; bit 3 inverts
            // the index, bits 4-7 are the trigger flags.
            val = (UInt32)((enableCounter ? 0 : 1 << 2) + (invertIndex ? 0x08 : 0) + (triggerOnIndex ? 1 << 4 : 0) + (triggerOnMatch ? 1 << 5 : 0) + (triggerOnRollover ? 1 << 6 : 0) + (triggerOnRollunder ? 1 << 7 : 0));
            // CounterMode1 is also built from scratch, so bits 0-1 (read by GetCounterSize) and
            // bit 8 (read by GetDirection) are written as zero.
            mQSB.WriteRegister(QSB.Register.CounterMode1, val);
        }

        /// <summary>
        /// Decodes what SetEncoderConfiguration writes, using two register reads, with each field
        /// masked and shifted down to bit 0. Counter size, index-synchronous and direction are not
        /// reported here.
        /// </summary>
        public void GetEncoderConfiguration(out QuadratureMode quadratureMode, out CounterMode counterMode, out IndexConfiguration indexConfig, out bool enableCounter, out bool triggerOnIndex, out bool triggerOnMatch, out bool triggerOnRollover, out bool triggerOnRollunder, out bool invertIndex)
        {
            UInt32 val = mQSB.ReadRegister(QSB.Register.CounterMode0);

            // Example: CounterMode0 = 0x39 gives quadrature 1, counter mode 0x08 >> 2 = 2 and
            // index configuration 0x30 >> 4 = 3.
            quadratureMode = (QuadratureMode)(val & 0x03);
            counterMode = (CounterMode)((val & 0x0C) >> 2);
            indexConfig = (IndexConfiguration)((val & 0x30) >> 4);
            
            // The variable is reused for CounterMode1 because the CounterMode0 fields are already
            // extracted.
            val = mQSB.ReadRegister(QSB.Register.CounterMode1);

            // Inverted because bit 2 set means the counter is disabled.
            enableCounter = !((val & 0x4) == 0x4);
            triggerOnIndex = (((val & 0x10) >> (4)) == 0x1);
            triggerOnMatch = (((val & 0x20) >> (5)) == 0x1);
            triggerOnRollover = (((val & 0x40) >> (6)) == 0x1);
            triggerOnRollunder = ((val & 0x80) >> 7) == 0x1;
            invertIndex = (((val & 0x08) >> (3)) == 0x1);
        }

        /// <summary>
        /// Reads the status register once and passes the raw value to QSBEncoderStatus; the cached
        /// mStatus is neither used nor updated.
        /// </summary>
        public IEncoderStatus GetStatus()
        {
            UInt32 val = mQSB.ReadRegister(QSB.Register.EncoderStatus);
            return new QSBEncoderStatus(val);
        }

        public void ClearStatus()
        {
            // Writing 3 to Clear clears the status; writing 2 resets only the count.
            mQSB.WriteRegister(QSB.Register.Clear, (uint)QSB.ClearableRegister.EncoderStatus);
        }

        /// <summary>
        /// Returns what the latch last captured. TransferCounterToOutputLatch is the call here that
        /// loads the current count into it.
        /// </summary>
        public UInt32 GetEncoderOutputLatch()
        {
            return mQSB.ReadRegister(QSB.Register.EncoderOutputLatch);
        }

        /// <summary>
        /// Backing delegates for the custom event accessors. Each Post method checks its delegate
        /// for null before invoking it.
        /// </summary>
        private ValueChangeEventHandler CountChangeEvent;
        private ValueChangeEventHandler StatusChangeEvent;
        private ValueChangeEventHandler CapturedCountChangeEvent;
        private ValueChangeEventHandler AngleChangeEvent;

        /// <summary>
        /// OnCountChange and OnAngleChange both stream ReadEncoder, so one ReadEncoder change posts
        /// to both.
        /// </summary>
        public event ValueChangeEventHandler OnCountChange
        {
            add
            {
                CountChangeEvent += value;
                // The counter, shared by all four events, counts their subscribers: the device
                // handler is attached when it leaves zero.
                if (mRegisterValueChangeCounter == 0)
                {
                    mQSB.OnRegisterValueChanged += new RegisterChangeEventHandler(QSBEncoder_OnRegisterValueChanged);
                }
                mRegisterValueChangeCounter++;
                // Streaming is requested on every add, even when the handler is already attached.
                mQSB.StreamRegister(QSB.StreamableRegister.ReadEncoder);
            }
            remove
            {
                CountChangeEvent -= value;
                // The shared handler is detached with the last subscriber of the four events.
                if (mRegisterValueChangeCounter > 0)
                    mRegisterValueChangeCounter--;
                if (mRegisterValueChangeCounter == 0)
                    mQSB.OnRegisterValueChanged -= new RegisterChangeEventHandler(QSBEncoder_OnRegisterValueChanged);
            }
        }

        /// <summary>
        /// Dispatches each device notification by register number. It updates the matching cache
        /// and posts only on change, so subscribers see transitions rather than every streamed
        /// sample.
        /// </summary>
        void QSBEncoder_OnRegisterValueChanged(object sender, RegisterChangeEventArgs args)
        {
            // Register numbers are read as StreamableRegister values; other registers fall through
            // and are ignored.
            switch ((QSB.StreamableRegister)args.Register)
            {
                case QSB.StreamableRegister.ReadEncoder:
                    // Events fire only when the value differs from the cached one, so a repeated
                    // value raises nothing.
                    if (mCount != args.Value)
                    {
                        mCount = args.Value;
                        PostCountChange(args);
                        // Angle events carry the raw count, the same as count events.
                        PostAngleChange(args);
                    }
                    break;
                // Example: with the cache at 0, streamed statuses 5, 5, 6 raise events for the
                // first 5 and for the 6 only.
                case QSB.StreamableRegister.EncoderStatus:
                    if (mStatus != args.Value)
                    {
                        mStatus = args.Value;
                        PostStatusChange(args);
                    }
                    break;
                case QSB.StreamableRegister.CapturedEncoder:
                    if (mCapturedCount != args.Value)
                    {
                        mCapturedCount = args.Value;
                        PostCapturedCountChange(args);
                    }
                    break;
            }
        }

        /// <summary>
        /// Builds a fresh ValueChangeEventArgs from the register value and both time stamps. The
        /// sender is the device, not this encoder.
        /// </summary>
        private void PostCountChange(RegisterChangeEventArgs args)
        {
            if (CountChangeEvent != null)
                CountChangeEvent(mQSB, new ValueChangeEventArgs(args.Value, args.TimeStamp, args.HighResTimeStamp));
        }

        /// <summary>
        /// Shares the subscriber counter with the other three events and asks the device to stream
        /// EncoderStatus on every add.
        /// </summary>
        public event ValueChangeEventHandler OnStatusChange
        {
            add
            {
                StatusChangeEvent += value;
                if (mRegisterValueChangeCounter == 0)
                {
                    mQSB.OnRegisterValueChanged += new RegisterChangeEventHandler(QSBEncoder_OnRegisterValueChanged);
                }
                mRegisterValueChangeCounter++;
                mQSB.StreamRegister(QSB.StreamableRegister.EncoderStatus);
            }
            remove
            {
                StatusChangeEvent -= value;
                if (mRegisterValueChangeCounter > 0)
                    mRegisterValueChangeCounter--;
                if (mRegisterValueChangeCounter == 0)
                    mQSB.OnRegisterValueChanged -= new RegisterChangeEventHandler(QSBEncoder_OnRegisterValueChanged);
            }
        }

        private void PostStatusChange(RegisterChangeEventArgs args)
        {
            if (StatusChangeEvent != null)
                StatusChangeEvent(mQSB, new ValueChangeEventArgs(args.Value, args.TimeStamp, args.HighResTimeStamp));
        }

        /// <summary>
        /// Streams CapturedEncoder; the shared handler keeps mCapturedCount and posts here on
        /// change.
        /// </summary>
        public event ValueChangeEventHandler OnCapturedCountChange
        {
            add
            {
                CapturedCountChangeEvent += value;
                if (mRegisterValueChangeCounter == 0)
                {
                    mQSB.OnRegisterValueChanged += new RegisterChangeEventHandler(QSBEncoder_OnRegisterValueChanged);
                }
                mRegisterValueChangeCounter++;
                mQSB.StreamRegister(QSB.StreamableRegister.CapturedEncoder);
            }
            remove
            {
                CapturedCountChangeEvent -= value;
                if (mRegisterValueChangeCounter > 0)
                    mRegisterValueChangeCounter--;
                if (mRegisterValueChangeCounter == 0)
                    mQSB.OnRegisterValueChanged -= new RegisterChangeEventHandler(QSBEncoder_OnRegisterValueChanged);
            }
        }

        private void PostCapturedCountChange(RegisterChangeEventArgs args)
        {
            if (CapturedCountChangeEvent != null)
                CapturedCountChangeEvent(mQSB, new ValueChangeEventArgs(args.Value, args.TimeStamp, args.HighResTimeStamp));
        }

        /// <summary>
        /// Uses the same accessor pattern as OnCountChange and the same ReadEncoder stream, so
        /// angle and count events arrive together.
        /// </summary>
        public event ValueChangeEventHandler OnAngleChange
        {
            add
            {
                AngleChangeEvent += value;
                if (mRegisterValueChangeCounter == 0)
                {
                    mQSB.OnRegisterValueChanged += new RegisterChangeEventHandler(QSBEncoder_OnRegisterValueChanged);
                }
                mRegisterValueChangeCounter++;
                mQSB.StreamRegister(QSB.StreamableRegister.ReadEncoder);
            }
            remove
            {
                AngleChangeEvent -= value;
                if (mRegisterValueChangeCounter > 0)
                    mRegisterValueChangeCounter--;
                if (mRegisterValueChangeCounter == 0)
                    mQSB.OnRegisterValueChanged -= new RegisterChangeEventHandler(QSBEncoder_OnRegisterValueChanged);
            }
        }

        private void PostAngleChange(RegisterChangeEventArgs args)
        {
            if (AngleChangeEvent != null)
                AngleChangeEvent(mQSB, new ValueChangeEventArgs(args.Value, args.TimeStamp, args.HighResTimeStamp));
        }

        /// <summary>
        /// A direct register read that neither uses nor updates the cached mCount.
        /// </summary>
        public UInt32 GetCount()
        {
            return mQSB.ReadRegister(QSB.Register.ReadEncoder);
        }

        /// <summary>
        /// Counts above int.MaxValue come out negative through the unchecked cast.
        /// </summary>
        public int GetCount_vb()
        {
            return (int)mQSB.ReadRegister(QSB.Register.ReadEncoder);
        }

        /// <summary>
        /// The count and its time stamp come from a single ReadRegisterAndTimeStamp call, with the
        /// false argument passed through as given.
        /// </summary>
        public UInt32 GetCountWithTimeStamp(out UInt32 timeStamp)
        {
            return mQSB.ReadRegisterAndTimeStamp(QSB.Register.ReadEncoder, false, out timeStamp);
        }

        /// <summary>
        /// The same read as GetCountWithTimeStamp, with both values cast to int without checking.
        /// </summary>
        public int GetCountWithTimeStamp_vb(out int timeStamp)
        {
            uint ts = 0;
            uint count = mQSB.ReadRegisterAndTimeStamp(QSB.Register.ReadEncoder, false, out ts);
            timeStamp = (int)ts;
            return (int)count;
        }

        /// <summary>
        /// Preset and match share the PresetMatch register, so the count is loaded through it and
        /// the old value (the resolution minus one) is put back afterwards. Example: resolution
        /// 1000 leaves 999 there.
        /// </summary>
        public void SetCount(UInt32 count)
        {
            // Four device calls in order: read, write, load, write back. If one throws partway,
            // PresetMatch can be left holding the count instead of the old preset.
            uint preset = GetPreset();
            SetPreset(count);
            // This must sit between the two SetPreset calls, because the load copies whatever
            // PresetMatch holds at that moment.
            TransferPresetToCounter();
            SetPreset(preset);
        }

        /// <summary>
        /// Negative counts are sent as their two's complement bits; for example, -1 becomes
        /// 0xFFFFFFFF.
        /// </summary>
        public void SetCount_vb(int count)
        {
            SetCount((uint)count);
        }

        /// <summary>
        /// Writes only the Clear register, unlike SetCount, so PresetMatch is left untouched.
        /// </summary>
        public void ResetCount()
        {
            mQSB.WriteRegister(QSB.Register.Clear, (uint)QSB.ClearableRegister.EncoderCounter);
        }

        /// <summary>
        /// Resolution is stored as preset + 1; a preset of 0xFFFFFFFF wraps this to 0.
        /// </summary>
        public UInt32 GetResolution()
        {
            return GetPreset() + 1;
        }

        /// <summary>
        /// Casts before adding, unlike GetResolution. A preset of 0xFFFFFFFF gives -1 + 1 = 0, and
        /// one of 0x7FFFFFFF wraps to int.MinValue.
        /// </summary>
        public int GetResolution_vb()
        {
            return (int)GetPreset() + 1;
        }

        public void SetResolution(UInt32 resolution)
        {
            // A resolution of 0 wraps to a preset of 0xFFFFFFFF.
            SetPreset(resolution - 1);
        }

        /// <summary>
        /// Example: resolution 1000 writes 999; resolution 0 writes 0xFFFFFFFF through the
        /// unchecked cast.
        /// </summary>
        public void SetResolution_vb(int resolution)
        {
            SetPreset((uint)(resolution - 1));
        }

        public void TransferPresetToCounter()
        {
            // Load command 0 copies preset into counter; 1 copies counter into the output latch.
            mQSB.WriteRegister(QSB.Register.Load, (uint)QSB.LoadableRegister.presetMatchToEncoderCounter);
        }

        public void TransferCounterToOutputLatch()
        {
            mQSB.WriteRegister(QSB.Register.Load, (uint)QSB.LoadableRegister.encoderCounterToEncoderOutputLatch);
        }

        /// <summary>
        /// The raw register value is cast straight to the enum, so a device value with no named
        /// member comes back as an unnamed enum value.
        /// </summary>
        public QSB.EncoderMode GetEncoderMode()
        {
            return (QSB.EncoderMode)mQSB.ReadRegister(QSB.Register.EncoderMode);
        }

        public void SetEncoderMode(QSB.EncoderMode mode)
        {
            mQSB.WriteRegister(QSB.Register.EncoderMode, (uint)mode);
        }

        /// <summary>
        /// Example: CounterMode0 = 0x39 reads as quadrature mode 1.
        /// </summary>
        public QuadratureMode GetQuadratureMode()
        {
            return (QuadratureMode)(mQSB.ReadRegister(QSB.Register.CounterMode0) & 0x03);
        }

        /// <summary>
        /// Changes only bits 0-1. The mode must fit in two bits, because it is ORed in without a
        /// mask.
        /// </summary>
        public void SetQuadratureMode(QuadratureMode mode)
        {
            UInt32 val = mQSB.ReadRegister(QSB.Register.CounterMode0);
            UInt32 newVal = val & ~(UInt32)0x03;
            newVal |= (uint)mode;
            // Skips the device write when the bits are already as requested.
            if (newVal != val)
                mQSB.WriteRegister(QSB.Register.CounterMode0, newVal);
        }

        public bool GetIndexInvert()
        {
            return ((mQSB.ReadRegister(QSB.Register.CounterMode1) & 0x08) == 0x08);
        }

        /// <summary>
        /// Always writes, even when bit 3 already matches, unlike SetQuadratureMode and
        /// SetCounterMode.
        /// </summary>
        public void SetIndexInvert(bool indexInvert)
        {
            UInt32 val = mQSB.ReadRegister(QSB.Register.CounterMode1);
            // The mask clears bit 3 but also the top four bits of the register.
            val &= 0xFFFFFF7;
            if (indexInvert)
                val |= 0b1000;
            mQSB.WriteRegister(QSB.Register.CounterMode1, val);
        }

        public bool GetIndexSynchronous()
        {
            return ((mQSB.ReadRegister(QSB.Register.CounterMode0) & 0x40) == 0x40);
        }

        public void SetIndexSynchronous(bool indexSynchronous)
        {
            UInt32 val = mQSB.ReadRegister(QSB.Register.CounterMode0);
            // Clears bit 6, the index-synchronous flag, and also the top four bits.
            val &= 0xFFFFFBF;
            if (indexSynchronous)
                val |= 0b01000000;
            mQSB.WriteRegister(QSB.Register.CounterMode0, val);
        }

        public IndexConfiguration GetIndexConfiguration()
        {
            return (IndexConfiguration)((mQSB.ReadRegister(QSB.Register.CounterMode0) >> 4) & 0x03);
        }

        /// <summary>
        /// Clears bits 4-5 and fills them again, writing without a change check. The value must fit
        /// in two bits, because it is shifted in without a mask.
        /// </summary>
        public void SetIndexConfiguration(IndexConfiguration indexConfig)
        {
            UInt32 val = mQSB.ReadRegister(QSB.Register.CounterMode0);
            val &= ~((UInt32)0b00110000);
            val |= (((uint)indexConfig) << 4);
            mQSB.WriteRegister(QSB.Register.CounterMode0, val);
        }

        public CounterSize GetCounterSize()
        {
            // Counter size is taken from bits 0-1 of CounterMode1, not CounterMode0.
            return (CounterSize)((mQSB.ReadRegister(QSB.Register.CounterMode1)) & 0x03);
        }

        public CounterMode GetCounterMode()
        {
            return (CounterMode)((mQSB.ReadRegister(QSB.Register.CounterMode0) >> 2) & 0x03);
        }

        /// <summary>
        /// Example: CounterMode0 = 0x39 with mode 1 gives 0x31 after the mask and 0x35 after the
        /// OR, so the write happens.
        /// </summary>
        public void SetCounterMode(CounterMode mode)
        {
            UInt32 val = mQSB.ReadRegister(QSB.Register.CounterMode0);
            UInt32 newVal = val & ~(UInt32)0x0C;
            newVal |= (uint)mode << 2;
            if (newVal != val)
                mQSB.WriteRegister(QSB.Register.CounterMode0, newVal);
        }

        /// <summary>
        /// Reads the same register as GetPreset, so the two getters always return the same value.
        /// </summary>
        public UInt32 GetMatch()
        {
            return mQSB.ReadRegister(QSB.Register.PresetMatch);
        }

        public int GetMatch_vb()
        {
            return (int)mQSB.ReadRegister(QSB.Register.PresetMatch);
        }

        /// <summary>
        /// Match and preset are one register, so setting either replaces the other.
        /// </summary>
        public void SetMatch(UInt32 match)
        {
            mQSB.WriteRegister(QSB.Register.PresetMatch, match);
        }

        public void SetMatch_vb(int match)
        {
            mQSB.WriteRegister(QSB.Register.PresetMatch, (uint)match);
        }

        /// <summary>
        /// SetCount, GetResolution and SetResolution all go through this getter and SetPreset.
        /// </summary>
        public UInt32 GetPreset()
        {
            return mQSB.ReadRegister(QSB.Register.PresetMatch);
        }

        public int GetPreset_vb()
        {
            return (int)mQSB.ReadRegister(QSB.Register.PresetMatch);
        }

        public void SetPreset(UInt32 preset)
        {
            mQSB.WriteRegister(QSB.Register.PresetMatch, preset);
        }

        public void SetPreset_vb(int preset)
        {
            mQSB.WriteRegister(QSB.Register.PresetMatch, (uint)preset);
        }

        public bool GetCounterEnable()
        {
            // Bit 2 set means disabled, as SetCounterEnable and SetEncoderConfiguration write it.
            return ((mQSB.ReadRegister(QSB.Register.CounterMode1) & 0x04) == 0);
        }

        /// <summary>
        /// Example: CounterMode1 = 0x24 with enable true gives 0x20 and a write; with enable false
        /// it stays 0x24 and the write is skipped.
        /// </summary>
        public void SetCounterEnable(bool counterEnable)
        {
            UInt32 val = mQSB.ReadRegister(QSB.Register.CounterMode1);
            // Clears bit 2 and the top four bits; bit 2 is set again only when disabling.
            UInt32 newVal = val & 0xFFFFFFB;
            if (!counterEnable)
                newVal |= 0x04;
            if (newVal != val)
                mQSB.WriteRegister(QSB.Register.CounterMode1, newVal);
        }

        public EncoderDirection GetDirection()
        {
            UInt32 val = mQSB.ReadRegister(QSB.Register.CounterMode1);
            // Bit 8 of CounterMode1 set means forwards.
            if ((val & 0x100) != 0)
                return EncoderDirection.Forwards;
            return EncoderDirection.Backwards;
        }

        /// <summary>
        /// Reads CounterMode1 once and reuses it, so bit 8 is the only bit changed in the value
        /// written back.
        /// </summary>
        public void SetDirection(EncoderDirection direction)
        {
            UInt32 val = mQSB.ReadRegister(QSB.Register.CounterMode1);
            EncoderDirection currentDirection = ((val & 0x100) == 0) ? EncoderDirection.Backwards : EncoderDirection.Forwards;

            // Writes only when the direction actually changes.
            if (direction != currentDirection)
            {
                if (direction == EncoderDirection.Forwards)
                    val |= 0x100;
                else
                    val &= ~(UInt32)0x100;

                mQSB.WriteRegister(QSB.Register.CounterMode1, val);
            }
        }

        /// <summary>
        /// Both index-on-match accessors throw NotSupportedException on every call, so callers
        /// through IEncoder must be ready for it.
        /// </summary>
        public bool GetEnableIndexOnMatch()
        {
            throw new NotSupportedException();
        }

        public void SetEnableIndexOnMatch(bool value)
        {
            throw new NotSupportedException();
        }

        /// <summary>
        /// All four trigger setters work the same way: read CounterMode1, clear their own bit, set
        /// it if asked, and write back without a change check. Bits 4 to 7 are index, match,
        /// rollover and rollunder.
        /// </summary>
        public void SetTriggerOnIndex(bool value)
        {
            UInt32 val = mQSB.ReadRegister(QSB.Register.CounterMode1);
            val &= ~((UInt32)0b00010000);
            if (value)
                val |= 0b00010000;
            mQSB.WriteRegister(QSB.Register.CounterMode1, val);
        }

        public bool GetTriggerOnIndex()
        {
            return ((mQSB.ReadRegister(QSB.Register.CounterMode1) & 0x10) == 0x10);
        }

        public void SetTriggerOnMatch(bool value)
        {
            UInt32 val = mQSB.ReadRegister(QSB.Register.CounterMode1);
            val &= ~((UInt32)0b00100000);
            if (value)
                val |= 0b00100000;
            mQSB.WriteRegister(QSB.Register.CounterMode1, val);
        }

        /// <summary>
        /// The trigger getters each test one bit of CounterMode1, the same bits
        /// GetEncoderConfiguration decodes.
        /// </summary>
        public bool GetTriggerOnMatch()
        {
            return ((mQSB.ReadRegister(QSB.Register.CounterMode1) & 0x20) == 0x20);
        }

        public void SetTriggerOnRollover(bool value)
        {
            UInt32 val = mQSB.ReadRegister(QSB.Register.CounterMode1);
            val &= ~((UInt32)0b01000000);
            if (value)
                val |= 0b01000000;
            mQSB.WriteRegister(QSB.Register.CounterMode1, val);
        }

        public bool GetTriggerOnRollover()
        {
            return ((mQSB.ReadRegister(QSB.Register.CounterMode1) & 0x40) == 0x40);
        }

        public void SetTriggerOnRollunder(bool value)
        {
            UInt32 val = mQSB.ReadRegister(QSB.Register.CounterMode1);
            val &= ~((UInt32)0b10000000);
            if (value)
                val |= 0b10000000;
            mQSB.WriteRegister(QSB.Register.CounterMode1, val);
        }

        public bool GetTriggerOnRollunder()
        {
            return ((mQSB.ReadRegister(QSB.Register.CounterMode1) & 0x80) == 0x80);
        }

        #endregion
    }
}
