using System;

namespace SyreLix
{
	/// <summary>
	/// CounterMode0 bits 0-1.
	/// </summary>
	public enum QuadratureMode
	{
		ClockAndDirection = 0,
		X1 = 1,
		X2 = 2,
		X4 = 3,
		X1Multiplier = X1,
		X2Multiplier = X2,
		X4Multiplier = X4
	}

	/// <summary>
	/// CounterMode0 bits 2-3. The programs name mode 3 Quadrature and ModeX4: with the preset set
	/// to the counts per revolution the count then wraps at it.
	/// </summary>
	public enum CounterMode
	{
		FreeRunning = 0,
		NonRecycle = 1,
		RangeLimit = 2,
		ModuloN = 3,
		Quadrature = ModuloN,
		ModeX4 = ModuloN
	}

	/// <summary>
	/// CounterMode0 bits 4-5: what the index pulse does.
	/// </summary>
	public enum IndexConfiguration
	{
		DisableIndex = 0,
		PresetCounter = 1,
		ResetCounter = 2,
		CaptureCounter = 3,
		Disabled = DisableIndex,
		WritePresetCounter = PresetCounter
	}

	/// <summary>
	/// CounterMode1 bits 0-1.
	/// </summary>
	public enum CounterSize
	{
		FourBytes = 0,
		ThreeBytes = 1,
		TwoBytes = 2,
		OneByte = 3
	}

	/// <summary>
	/// Bit 8 of CounterMode1 set means forwards.
	/// </summary>
	public enum EncoderDirection
	{
		Forwards,
		Backwards
	}

	/// <summary>
	/// The raw MotorStatus register.
	/// </summary>
	public enum MotorStatus
	{
	}

	/// <summary>
	/// Motor commands written to the Command register (codes of QSB.Command). There is no own code
	/// for Disable; pause releases the motor.
	/// </summary>
	public enum CommandMask
	{
		Enable = 2,
		Stop = 4,
		Halt = 5,
		Pause = 6,
		Resume = 7,
		Move = 8,
		Jog = 9,
		Disable = Pause
	}

	public enum DialDisplayMode
	{
		Angle,
		Count,
		Speed
	}

	public interface IEncoderStatus
	{
		uint Value { get; }
		int Value_vb { get; }
		bool ZeroLatched { get; }
		bool MatchLatched { get; }
		bool RolloverLatched { get; }
		bool RollunderLatched { get; }
		bool IndexLatched { get; }
		bool IncreaseLatched { get; }
		bool DecreaseLatched { get; }
		bool CounterEnabled { get; }
		bool CountingUp { get; }
		bool PowerLoss { get; }
		bool Signed { get; }
	}

	public interface IEncoder
	{
		event ValueChangeEventHandler OnCountChange;
		event ValueChangeEventHandler OnStatusChange;
		event ValueChangeEventHandler OnCapturedCountChange;
		uint GetCount();
		int GetCount_vb();
		uint GetCountWithTimeStamp(out uint timeStamp);
		int GetCountWithTimeStamp_vb(out int timeStamp);
		void SetCount(uint count);
		void SetCount_vb(int count);
		void ResetCount();
		uint GetResolution();
		int GetResolution_vb();
		void SetResolution(uint resolution);
		void SetResolution_vb(int resolution);
		CounterMode GetCounterMode();
		void SetCounterMode(CounterMode mode);
		QuadratureMode GetQuadratureMode();
		void SetQuadratureMode(QuadratureMode mode);
		IndexConfiguration GetIndexConfiguration();
		void SetIndexConfiguration(IndexConfiguration indexConfig);
		CounterSize GetCounterSize();
		bool GetIndexInvert();
		void SetIndexInvert(bool indexInvert);
		bool GetIndexSynchronous();
		void SetIndexSynchronous(bool indexSynchronous);
		IEncoderStatus GetStatus();
		void ClearStatus();
		uint GetMatch();
		int GetMatch_vb();
		void SetMatch(uint match);
		void SetMatch_vb(int match);
		uint GetPreset();
		int GetPreset_vb();
		void SetPreset(uint preset);
		void SetPreset_vb(int preset);
		bool GetCounterEnable();
		void SetCounterEnable(bool counterEnable);
		EncoderDirection GetDirection();
		void SetDirection(EncoderDirection direction);
		bool GetEnableIndexOnMatch();
		void SetEnableIndexOnMatch(bool value);
		bool GetTriggerOnIndex();
		void SetTriggerOnIndex(bool value);
		bool GetTriggerOnMatch();
		void SetTriggerOnMatch(bool value);
		bool GetTriggerOnRollover();
		void SetTriggerOnRollover(bool value);
		bool GetTriggerOnRollunder();
		void SetTriggerOnRollunder(bool value);
	}

	/// <summary>
	/// OnInputChange is raised with RegisterChangeEventArgs.
	/// </summary>
	public interface IDigitalIO
	{
		event EventHandler OnInputChange;
		uint GetInput();
		byte GetInput_vb();
		uint GetOutput();
		byte GetOutput_vb();
		void SetOutput(uint output);
		void SetOutput_vb(byte output);
		/// <summary>
		/// The maximum number of I/O bits.
		/// </summary>
		byte IOBitCount { get; }
	}

	public interface IMotorControl
	{
		event EventHandler OnMotorStatusChange;
		int GetStepsToMove();
		void SetStepsToMove(int steps);
		uint GetAcceleration();
		int GetAcceleration_vb();
		void SetAcceleration(uint acceleration);
		void SetAcceleration_vb(int acceleration);
		uint GetStepRate();
		int GetStepRate_vb();
		void SetStepRate(uint stepRate);
		void SetStepRate_vb(int stepRate);
		/// <summary>
		/// A negative jog rate runs backwards.
		/// </summary>
		int GetJogRate();
		void SetJogRate(int jogRate);
		MotorStatus GetMotorStatus(bool stream);
		void Move();
		void Stop();
		void Pause();
		void Resume();
		void Halt();
		void Jog();
	}

	public interface IAnalogToDigital
	{
		event EventHandler OnAnalogChange;
		/// <summary>
		/// The packed 12-bit sample.
		/// </summary>
		ushort GetA2D();
		ushort GetSamplingFrequency();
		void SetSamplingFrequency(ushort value);
	}
}
