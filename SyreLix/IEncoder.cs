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
	}

	public interface IEncoder
	{
		uint GetCount();
		void SetCount(uint count);
		void ResetCount();
		void SetCounterMode(CounterMode mode);
		void SetQuadratureMode(QuadratureMode mode);
		void SetIndexConfiguration(IndexConfiguration indexConfig);
		void SetIndexInvert(bool indexInvert);
		void SetIndexSynchronous(bool indexSynchronous);
		void ClearStatus();
		uint GetPreset();
		void SetPreset(uint preset);
		void SetCounterEnable(bool counterEnable);
		void SetDirection(EncoderDirection direction);
		void SetTriggerOnIndex(bool value);
		void SetTriggerOnMatch(bool value);
		void SetTriggerOnRollover(bool value);
		void SetTriggerOnRollunder(bool value);
	}

	public interface IDigitalIO
	{
		uint GetInput();
		void SetOutput(uint output);
		/// <summary>
		/// The maximum number of I/O bits.
		/// </summary>
		byte IOBitCount { get; }
	}

	public interface IMotorControl
	{
		int GetStepsToMove();
		void SetStepsToMove(int steps);
		uint GetAcceleration();
		void SetAcceleration(uint acceleration);
		uint GetStepRate();
		void SetStepRate(uint stepRate);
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
	}
}
