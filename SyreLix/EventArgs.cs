using System;

namespace SyreLix
{
	public delegate void ErrorMessageEventHandler(ErrorMessageEventArgs args);
	public delegate void MessageEventHandler(MessageEventArgs args);
	public delegate void PortChangedEventHandler(PortChangedEventArgs args);
	public delegate void RegisterChangeEventHandler(object sender, RegisterChangeEventArgs args);
	public delegate void ValueChangeEventHandler(object sender, ValueChangeEventArgs args);
	public delegate void DevicePropertyEventHandler(DevicePropertyEventArgs args);

	/// <summary>
	/// Text sent to or received from a device, stamped when the args are made.
	/// </summary>
	public class MessageEventArgs : EventArgs
	{
		public MessageEventArgs(IDevice device, string data)
		{
			Device = device;
			Data = data;
			TimeStamp = DateTime.Now;
		}

		public IDevice Device { get; }
		public string Data { get; }
		public DateTime TimeStamp { get; }
	}

	public class PortChangedEventArgs : EventArgs
	{
		public PortChangedEventArgs(string connection, bool added)
		{
			Connection = connection;
			Added = added;
		}

		public string Connection { get; }
		public bool Added { get; }
	}

	/// <summary>
	/// Where a register value came from. PollRead and Polling are the names the panel and the
	/// programs give a read reply, Streaming a streamed one.
	/// </summary>
	public enum RegisterChangeSource
	{
		ReadRequestReply,
		StreamingRequestReply,
		WriteRequestReply,
		ExternalEvent,
		WriteExternalEvent,
		PollRead = ReadRequestReply,
		Polling = ReadRequestReply,
		Streaming = StreamingRequestReply
	}

	/// <summary>
	/// A register value from the device. A sample that carries input data (an encoder reading in
	/// analog mode) has the input in bits 12-15 and a high resolution timestamp in bits 16-31,
	/// given here as Input and HighResTimeStamp.
	/// </summary>
	public class RegisterChangeEventArgs : EventArgs
	{
		public RegisterChangeEventArgs(byte register, uint value, uint timeStamp, RegisterChangeSource source,
			bool streamed, bool hasInput, byte input, uint highResTimeStamp)
		{
			Register = register;
			Value = value;
			TimeStamp = timeStamp;
			Source = source;
			HasInput = hasInput;
			Input = input;
			HighResTimeStamp = highResTimeStamp;
		}

		public byte Register { get; }
		public uint Value { get; }
		public uint TimeStamp { get; }
		public RegisterChangeSource Source { get; }
		public bool HasInput { get; }
		public byte Input { get; }
		public uint HighResTimeStamp { get; }
	}

	public class ValueChangeEventArgs : EventArgs
	{
		public ValueChangeEventArgs(uint value, uint timeStamp, uint highResTimeStamp)
		{
			Value = value;
			TimeStamp = timeStamp;
			HighResTimeStamp = highResTimeStamp;
		}

		public uint Value { get; }
		public uint TimeStamp { get; }
		public uint HighResTimeStamp { get; }
	}

	/// <summary>
	/// A changed device property; Device is the device itself (an A2 has an Address).
	/// </summary>
	public class DevicePropertyEventArgs : EventArgs
	{
		public DevicePropertyEventArgs(object device, uint value)
		{
			Device = device;
			Value = value;
		}

		public object Device { get; }
		public uint Value { get; }
	}
}
