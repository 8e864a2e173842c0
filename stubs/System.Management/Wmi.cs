// Stand-in for the WMI host service behind System.Management, with only the members SyreLix's
// DeviceManager uses. Its ManagementEventWatcher polls this machine's serial ports (those
// SerialPort.GetPortNames lists and the COM<n> links in the current folder) at the query's
// "within" interval, and reports each port that appears or disappears as an FTDI USB serial device
// (VID_0403+PID_6001) arriving (__InstanceCreationEvent) or leaving (__InstanceDeletionEvent) with a
// Win32_USBControllerDevice TargetInstance, as far as the query asks for such events.
using System.Collections.Generic;
using System.ComponentModel;
using System.Globalization;
using System.IO;
using System.IO.Ports;
using System.Linq;
using System.Text.RegularExpressions;
using System.Threading;

namespace System.Management
{
	public class ConnectionOptions
	{
		public bool EnablePrivileges { get; set; }
	}

	public class ManagementScope
	{
		/// <summary>
		/// The path is ignored in this stub, whereas System.Management's ManagementScope keeps it
		/// as its Path.
		/// </summary>
		public ManagementScope(string path) { }

		public ConnectionOptions Options { get; set; } = new ConnectionOptions();
	}

	public class EventQuery
	{
		internal string Text;
	}

	public class WqlEventQuery : EventQuery
	{
		public WqlEventQuery(string queryOrEventClassName) { Text = queryOrEventClassName; }
	}

	public class ManagementPath
	{
		private readonly string mPath;

		internal ManagementPath(string path) { mPath = path; }

		public override string ToString() => mPath;
	}

	public class PropertyData
	{
		internal PropertyData(object value) { Value = value; }

		public object Value { get; }
	}

	public class PropertyDataCollection
	{
		internal readonly Dictionary<string, PropertyData> Items = new Dictionary<string, PropertyData>(StringComparer.OrdinalIgnoreCase);

		/// <summary>
		/// A missing property name throws KeyNotFoundException from the dictionary in this stub,
		/// unlike System.Management, which throws ManagementException.
		/// </summary>
		public PropertyData this[string propertyName] => Items[propertyName];
	}

	public class ManagementBaseObject : Component
	{
		internal ManagementBaseObject(string className, string property, object value)
		{
			ClassPath = new ManagementPath(@"\\" + Environment.MachineName + @"\root\cimv2:" + className);
			Properties.Items[property] = new PropertyData(value);
		}

		public ManagementPath ClassPath { get; }

		public PropertyDataCollection Properties { get; } = new PropertyDataCollection();

		public new void Dispose() => base.Dispose();
	}

	public class EventArrivedEventArgs : EventArgs
	{
		internal EventArrivedEventArgs(ManagementBaseObject newEvent) { NewEvent = newEvent; }

		public ManagementBaseObject NewEvent { get; }
	}

	public delegate void EventArrivedEventHandler(object sender, EventArrivedEventArgs e);

	public class ManagementEventWatcher : Component
	{
		private readonly string mEventClass;
		private readonly bool mUsbDevices;
		private readonly int mInterval = 1000;
		private readonly object mLock = new object();
		private Timer mTimer;
		private HashSet<string> mPorts;

		public event EventArrivedEventHandler EventArrived;

		public ManagementEventWatcher(ManagementScope scope, EventQuery query)
		{
			// A query this pattern does not match leaves the event class empty, so no event is
			// ever raised. System.Management would instead reject such a query with a
			// ManagementException when the watcher starts.
			Match m = Regex.Match(query.Text, @"from\s+(\w+)(?:\s+within\s+([\d.]+))?(?:\s+where\s+TargetInstance\s+ISA\s+'(\w+)')?", RegexOptions.IgnoreCase);
			mEventClass = m.Groups[1].Value;
			if (m.Groups[2].Success)
				mInterval = (int)(double.Parse(m.Groups[2].Value, CultureInfo.InvariantCulture) * 1000);
			mUsbDevices = string.Equals(m.Groups[3].Value, "Win32_USBControllerDevice", StringComparison.OrdinalIgnoreCase);
		}

		public void Start()
		{
			lock (mLock)
			{
				if (mTimer != null)
					return;
				mPorts = PortNames();
				mTimer = new Timer(Poll, null, mInterval, Timeout.Infinite);
			}
		}

		public void Stop()
		{
			lock (mLock)
			{
				mTimer?.Dispose();
				mTimer = null;
			}
		}

		private static HashSet<string> PortNames()
		{
			var ports = new HashSet<string>(SerialPort.GetPortNames());
			foreach (string link in Directory.GetFiles(Directory.GetCurrentDirectory(), "COM*"))
				if (Regex.IsMatch(Path.GetFileName(link), @"^COM\d+$"))
					ports.Add(Path.GetFileName(link));
			return ports;
		}

		private void Poll(object state)
		{
			HashSet<string> ports = PortNames();
			foreach (string port in ports.Except(mPorts))
				Raise("__InstanceCreationEvent", port);
			foreach (string port in mPorts.Except(ports))
				Raise("__InstanceDeletionEvent", port);
			mPorts = ports;
			lock (mLock)
				mTimer?.Change(mInterval, Timeout.Infinite);
		}

		private void Raise(string eventClass, string port)
		{
			if (!mUsbDevices || !(mEventClass.Equals(eventClass, StringComparison.OrdinalIgnoreCase) || mEventClass.Equals("__InstanceOperationEvent", StringComparison.OrdinalIgnoreCase)))
				return;
			string serial = Regex.Replace(Path.GetFileName(port), @"\W", "");
			var device = new ManagementBaseObject("Win32_USBControllerDevice", "Dependent",
				@"\\" + Environment.MachineName + @"\root\cimv2:Win32_PnPEntity.DeviceID=""FTDIBUS\\VID_0403+PID_6001+" + serial + @"A\\0000""");
			EventArrived?.Invoke(this, new EventArrivedEventArgs(new ManagementBaseObject(eventClass, "TargetInstance", device)));
		}
	}
}
