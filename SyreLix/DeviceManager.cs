using System;
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.Diagnostics;
using System.IO;
using System.IO.Ports;
using System.Linq;
using System.Management;
using System.Reflection;
using System.Runtime.InteropServices;
using System.Threading;
using System.Threading.Tasks;
using System.Windows.Forms;
using SyreLix.Properties;

namespace SyreLix
{
	/// <summary>
	/// DeviceManager scans the serial ports and finds SyreLix devices that are connected. It also
	/// handles plug and play. So, if a device that was previously scanned or a new device is plugged in, 
	/// the DeviceManager will update itself and modify the list of devices connected.  Devices can register 
	/// to have events fired in the DeviceManager object OnConnectionChanged and OnStatusUpdate.
	/// </summary>
	public class DeviceManager
	{
		private readonly List<IDevice> mDevices;									//Devices we have currently scanned and have open
		private readonly List<IDevice> mDeviceTypes;                                  //List of the types of devices we support. This is built when the DeviceManager does a scan.
		private string[]				mDeviceTypeFilters= null;						//The list of devices to filter on
		private CancellationTokenSource mCancellationTokenSource;
		private bool                    mIsScanning;
		private List<IDevice>			mDeviceList = null;

        public delegate void DeviceConnectionEventHandler(DeviceConnectionEventArgs args);
		public event DeviceConnectionEventHandler	OnConnectionChanged;			//Send an event when a device has been connected via plug and play
		public event ErrorMessageEventHandler		OnStatusUpdate;				//Status update from code
		public event PortChangedEventHandler		OnPortChanged;              //Port event

		public event EventHandler					OnScanStarted;              //Event to indicate we have started a scan
		public event EventHandler					OnScanComplete;             //Event to indicate we are done

		private const string						ALL		= "All";
		private IOrderedEnumerable<string>			mPorts	= null;
		private ManagementEventWatcher              mEventWatcher;

		readonly object mDeviceListLock =			new object();
		readonly object mHardwareEventQueueLock =	new object();
		private readonly Queue<EventArrivedEventArgs>	mHardwareEventQueue = new Queue<EventArrivedEventArgs>();
		private Task									mHardwareEventTask = null;
		/// <summary>
		/// Arguments to provide on OnConnectionChanged event
		/// </summary>
        [ClassInterface(ClassInterfaceType.AutoDual)]
        public class DeviceConnectionEventArgs : EventArgs
		{
			private readonly string		mDeviceInfo;				//Information about the device that was updated. Typically COM port that device is on like "COM4"
			private readonly IDevice	mDevice;					//The current device that has changed
			private readonly bool		mConnected;					//Is the device connected
			private readonly int		mNumberOfDevicesOnBus;

			/// <summary>
			/// Default constructor
			/// </summary>
			/// <param name="device"></param>
			/// <param name="deviceInfo"></param>
			/// <param name="connected"></param>
			public DeviceConnectionEventArgs(IDevice device, string deviceInfo, bool connected)
			{
				mDevice = device;
				mDeviceInfo = deviceInfo;
				mConnected = connected;
				mNumberOfDevicesOnBus = (mConnected ? 1 : 0);
			}
		
			/// <summary>
			/// Constructor
			/// </summary>
			/// <param name="device"></param>
			/// <param name="deviceInfo"></param>
			/// <param name="connected"></param>
			/// <param name="numDevices"></param>
			public DeviceConnectionEventArgs(IDevice device, string deviceInfo, bool connected, int numDevices)
			{
				mDevice = device;
				mDeviceInfo = deviceInfo;
				mConnected = connected;
				mNumberOfDevicesOnBus = numDevices;
			}

			/// <summary>
			/// DeviceInfo
			/// </summary>
			public string DeviceInfo
			{
				get { return mDeviceInfo; }
			}

			/// <summary>
			/// Device
			/// </summary>
			public IDevice Device
			{
				get { return mDevice; }
			}

			/// <summary>
			/// IsConnected
			/// </summary>
			public bool IsConnected
			{
				get { return mConnected; }
			}

			/// <summary>
			/// NumberOfDevicesOnBus
			/// </summary>
			public int NumberOfDevicesOnBus
			{
				get { return mNumberOfDevicesOnBus; }
			}
		}
		/// <summary>
		/// Constructor
		/// </summary>
		public DeviceManager()
		{
			mDevices		= new List<IDevice>();
			mDeviceTypes	= new List<IDevice>();
		}

        public void Initialize(bool isAsync = false)
		{
			Initialize(null, null, null, isAsync);		
		}

        public void Initialize(string[] portsToScan, string[] deviceTypeFilters, bool scanDefaultBaudRateOnly, bool isAsync = false)
        {
            if (mDeviceTypes == null || mDeviceTypes.Count == 0)
            {
                LoadSupportedDeviceTypes();
            }

            // The flag is inverted here: scanning only the default baud rate turns off the probing
            // of other baud rate options on every device type.
            mDeviceTypes.ForEach(x => x.ScanSettings.ScanBaudRateOptions = (scanDefaultBaudRateOnly == false));

            Initialize(portsToScan, deviceTypeFilters, mDeviceTypes, isAsync);
        }

		/// <summary>
		/// Initialize, launch hardware event thread, and scan for devices.
		/// </summary>
		public void Initialize(string[] portsToScan, string[] deviceTypeFilters, List<IDevice> deviceList, bool isAsync = false)
		{
			DeviceTypeFilters = deviceTypeFilters;
			DeviceList = deviceList;

			//Setup our listeners
			System.Globalization.CultureInfo callerCulture = Thread.CurrentThread.CurrentCulture;
			try
			{
				ManagementScope msScope = new ManagementScope(@"root\CIMV2") { Options = { EnablePrivileges = true } };

				// The invariant culture keeps the 0.5 second polling interval written with a dot
				// in the WQL text, whatever the user's locale; the caller's culture comes back below.
				Thread.CurrentThread.CurrentCulture = System.Globalization.CultureInfo.InvariantCulture;
				// WMI is polled every half second for USB controller device instances being
				// created, deleted or modified.
				WqlEventQuery query = new WqlEventQuery("select * from __InstanceOperationEvent " + "within " + Convert.ToString(0.5, System.Globalization.CultureInfo.InvariantCulture) + " where TargetInstance ISA 'Win32_USBControllerdevice'");
				mEventWatcher = new ManagementEventWatcher(msScope, query);
				mEventWatcher.EventArrived += new EventArrivedEventHandler(mEventWatcher_EventArrived);
				// Hardware events are compared against a port snapshot, so one is taken here when
				// GetPortNames has not taken one yet (a scan of given ports takes none).
				if (mPorts == null)
					GetPortNames();
				mEventWatcher.Start();
			}
			catch (Exception ex)
			{
				MessageBox.Show("Caught exception in Initialize() Registering for plug and play events: Exception Message = " + ex.Message + Resources.DeviceManager_Initialize_ + ex.InnerException, Application.ProductName, MessageBoxButtons.OK, MessageBoxIcon.Error);
			}
			finally
			{
				Thread.CurrentThread.CurrentCulture = callerCulture;
			}

			//Load other Device Types
			try
			{
				if (mDeviceTypes == null || mDeviceTypes.Count == 0)
				{
					LoadSupportedDeviceTypes();
				}
			}
			catch (Exception ex)
			{
				MessageBox.Show("Caught exception in Initialize() Loading supported device types: Exception Message = " + ex.Message + Resources.DeviceManager_Initialize_ + ex.InnerException, Application.ProductName, MessageBoxButtons.OK, MessageBoxIcon.Error);
			}

			//Scan for Devices
			try
			{
				ScanForDevices(portsToScan, deviceTypeFilters, DeviceList, isAsync);
			}
			catch (Exception ex)
			{
				MessageBox.Show("Caught exception in Initialize() Scanning for devices: Exception Message = " + ex.Message + Resources.DeviceManager_Initialize_ + ex.InnerException, Application.ProductName, MessageBoxButtons.OK, MessageBoxIcon.Error);
			}
		}

		public void CancelScan()
		{
			try
			{
				mCancellationTokenSource?.Cancel();
			}
			catch (Exception)
			{
			}
		}

		/// <summary>
		/// Accessor for the device type filters we will use. Devices are only
		/// placed in the list if they match. The Filter strings match what the code
		/// returns from Product.
		/// </summary>
		public string[] DeviceTypeFilters
		{
			get
			{
				return mDeviceTypeFilters;
			}
			set
			{
				if (mDeviceTypeFilters != value)
				{
					mDeviceTypeFilters = value;
				}
			}
		}

		public List<IDevice> DeviceList
		{
			get
			{
				return mDeviceList;
			}
			set
			{
				if (mDeviceList != value)
				{
					mDeviceList = value;
				}
			}
		}

		/// <summary>
		/// Handle all events for the event watcher.
		/// </summary>
		/// <param name="sender"></param>
		/// <param name="e"></param>
		private void mEventWatcher_EventArrived(object sender, EventArrivedEventArgs e)
		{
			lock (mHardwareEventQueueLock)
			{
				//Process event
				mHardwareEventQueue.Enqueue(e);

				// A new processing task is started only when none is running. The running task
				// clears its reference under this lock once the queue is empty.
				if (mHardwareEventTask == null || mHardwareEventTask.IsCompleted)
				{
					mHardwareEventTask = Task.Factory.StartNew(ProcessHardwareEvents);
				}
			}
		}

		/// <summary>
		/// ProcessHardwareEvents: Thread method for processing hardware events from USB.
		/// </summary>
		private void ProcessHardwareEvents()
		{
			// This flag keeps a second task from draining the queue at the same time as a task
			// already running.
			if (IsProcessingHardwareEvent == false)
			{
				IsProcessingHardwareEvent = true;

				lock (mHardwareEventQueueLock)
				{
					while (mHardwareEventQueue.Count > 0)
					{
						var e = mHardwareEventQueue.Dequeue();
						// TargetInstance is the Win32_USBControllerDevice association; its
						// Dependent path carries the VID and PID text that is matched below.
						ManagementBaseObject targetInstance = (ManagementBaseObject)e.NewEvent.Properties["TargetInstance"].Value;
						if (targetInstance != null)
						{
							string connectionEvent = GetConnectionEvent(e.NewEvent.ClassPath.ToString());
							string dependentVal = targetInstance.Properties["Dependent"].Value.ToString();	//Dependent property is where we can get the VID_PID

							PostStatusUpdate("Received hardware event " + dependentVal + ", " + connectionEvent, Priority.System);

							//See if device is an unsupported device
							if (dependentVal.Contains("USBComm\\\\VID_09C9&PID_0044"))
							{
								PostStatusUpdate("USB4 device not supported at this time in SyreLix Device Explorer: " + connectionEvent + ".", Priority.System);
							}
							else
							{
								//See if it is a recognized device based on VID_PID
								if (dependentVal.Contains("FTDIBUS\\\\VID_0403+PID_6001"))
								{
									// Ports present now but absent from the last snapshot are
									// treated as added; ports in the snapshot but gone now are
									// treated as removed. Both sets are computed before mPorts is
									// replaced, because the queries are lazy and compare against
									// the snapshot.
									var currentPorts = SerialPort.GetPortNames().OrderBy(name => name);
									var addedPorts  = currentPorts.Except(mPorts);
									var removedPorts  = mPorts.Except(currentPorts);

									// mPorts holds the snapshot taken by GetPortNames or Initialize.
									mPorts = currentPorts;

									foreach (var port in removedPorts)
									{
									    PostSerialDeviceRemoved(port);
									}

									foreach (var port in addedPorts)
									{
									    PostSerialDeviceAdded(port);
									}
								}
							}
						}

						// Both the event object and the target instance are disposed for every
						// dequeued event, whether it matched a device or not.
						e.NewEvent.Dispose();
						targetInstance?.Dispose();
					}

					// Clearing the task reference under the lock lets the next arriving event start a
					// fresh processing task.
					IsProcessingHardwareEvent = false;
					mHardwareEventTask = null;
				}
			}
		}

		private bool IsProcessingHardwareEvent { get; set; } = false;

		/// <summary>
		/// FireStatusUpdate: Fires the status update event
		/// </summary>
		/// <param name="status"></param>
		/// <param name="priority"></param>
        public void PostStatusUpdate(string status, Priority priority)
		{
			ErrorMessageEventArgs args = new ErrorMessageEventArgs(this, status, 0, priority);
			OnStatusUpdate?.Invoke(args);
		}

		/// <summary>
		/// PostSerialDeviceAdded: Handle a port that has been added and scan it for a device
		/// </summary>
		/// <param name="connection"></param>
		private void PostSerialDeviceAdded(string connection)
        {
			if (OnPortChanged != null && connection.Length > 0)
            {
				OnPortChanged.Invoke(new PortChangedEventArgs(connection, true));
			}

			if (OnConnectionChanged != null && connection.Length > 0)
			{
				// A port that appears during a scan is reported as a port change only. It is not
				// probed here, so two probes never run on the ports at once.
				if (IsScanning)
					return;
				try
				{
                    // Any scan still running is cancelled, and a fresh token is created for this
                    // single-port probe.
                    mCancellationTokenSource?.Cancel();
					mCancellationTokenSource?.Dispose();
				}
				catch (Exception) { }

				mCancellationTokenSource = new CancellationTokenSource();

				IDevice newDevice = ScanForDeviceOnConnection(connection, DeviceTypeFilters, DeviceList, this.mCancellationTokenSource.Token);
				if (newDevice != null)
				{
					lock (mDeviceListLock)
					{
						mDevices.Add(newDevice);
						newDevice.OnClosed += device_OnClosed;

						SetLatencyTimer(newDevice.Connection);

						OnConnectionChanged(new DeviceConnectionEventArgs(newDevice, newDevice.Connection, true, GetNumberDevicesOnBus(newDevice.Connection)));

						//Handle case where we are dealing with a parent device that might manage other children (Sensmart)
						if (newDevice.GetType().GetInterface("IParentDevice") != null && ((IParentDevice)newDevice).ManagesChildren)
						{
							IDevice[] devices = ((IParentDevice)newDevice).Devices;
							foreach (var dev in devices)
							{
								mDevices.Add(dev);
								dev.OnClosed += device_OnClosed;
								OnConnectionChanged(new DeviceConnectionEventArgs(dev, newDevice.Connection, true, GetNumberDevicesOnBus(dev.Connection)));
							}
						}
					}
				}
			}
		}

        private void device_OnClosed(object sender, EventArgs e)
        {
            IDevice device = (sender as IDevice);
            this.PostStatusUpdate("Received device close event from device on " + device.ToString() + ".", Priority.User);
            RemoveDevice(device);
        }

        public void RemoveDevice(IDevice device)
        {
            device.OnClosed -= device_OnClosed;

            // A device that has already closed means its port went away, so every device on that
            // connection is torn down. A device still open is removed alone.
            if (device.IsOpen == false)
            {
                PostSerialDeviceRemoved(device.Connection);
            }
            else
            {
                lock (mDeviceListLock)
                {
                    mDevices.Remove(device);
                    OnConnectionChanged?.Invoke(new DeviceConnectionEventArgs(device, device.Connection, false, GetNumberDevicesOnBus(device.Connection)));
                }
            }
        }
        
        private void PostSerialDeviceRemoved(string connection)
        {
				if (OnPortChanged != null && connection.Length > 0)
				{
					OnPortChanged.Invoke(new PortChangedEventArgs(connection, false));
				}

				if (OnConnectionChanged != null && connection.Length > 0)
				{
					List<IDevice> devicesToRemove = new List<IDevice>();
					// The loop runs from the end toward the start, and the count is re-checked on
					// each pass, because closing a device can raise events that shrink the list
					// while it is being walked.
					for (int devicesLeft = 1, d = Devices.Count - 1; d >= 0; d--)
					{
						if (Devices.Count > d)
						{
							if (Devices[d].Connection == connection)
							{
								var device = Devices[d];
								devicesToRemove.Add(device);

                                device.OnClosed -= device_OnClosed;
                                device.Close();

								// The count sent with the event excludes the devices removed so far.
								// Example: if three devices share COM4, the events report 2, 1, 0.
								devicesLeft = mDevices.Where(other => other.Connection == device.Connection && !devicesToRemove.Contains(other)).Count();
								OnConnectionChanged(new DeviceConnectionEventArgs(device, connection, false, devicesLeft));
							}
						}
					}

					// Removal from mDevices happens only after the loop, so the indices used above
					// stay valid.
					lock (mDeviceListLock)
					{
						foreach (IDevice d in devicesToRemove)
						{
							mDevices.Remove(d);
						}

						devicesToRemove.Clear();
					}
				}
		}

		/// <summary>
		/// GetConnectionEvent: Get the connection event from the management event string
		/// </summary>
		/// <param name="eventClassPath"></param>
		/// <returns></returns>
		private string GetConnectionEvent(string eventClassPath)
		{
			string connectionEvent = "disconnected";
			if (eventClassPath.Contains("__InstanceCreationEvent"))
				connectionEvent = "connected";
			return connectionEvent;
		}

		/// <summary>
		/// LoadSupportedDeviceTypes: Load the supported device types. This looks at the GALRAVEL.dll file that is in the startup path
		/// looking for things that\ are derived from IDevice. It instantiates instances of the device for each one found.
		/// *NOTE*: This implementation if very memory intensive as it leaks the dll handles until the process terminates.
		/// It needs to be fixed so unmanaged memory is properly closed off after the DLL is no longer used.
		/// </summary>
		public void LoadSupportedDeviceTypes()
		{
			// The device library GALRAVEL.dll in the startup folder holds the device types.
			string[] devicePaths = Directory.GetFiles(Application.StartupPath, "GALRAVEL.dll");

			// The list is cleared first, so a reload replaces the device types rather than adding
			// duplicates.
			mDeviceTypes.Clear();

			foreach (var devLibrary in devicePaths)
			{
				try
				{
					Assembly assembly = null;
					try
					{
						assembly = Assembly.LoadFrom(devLibrary);
					}
					catch (Exception ex)
					{
						PostStatusUpdate("Caught exception loading " + devLibrary + ": " + ex.Message, Priority.System);
					}

					if (assembly != null)
					{
						var types = assembly.GetTypes();
						foreach (var type in types)
						{
							try
							{
								if (type != null)
								{
									var baseType = type.BaseType;
									if (baseType != null)
									{
										if (type.GetInterface("IDevice") != null)
										{
											// Only concrete classes that derive directly from
											// Object or EDevice are instantiated. Deeper
											// subclasses are skipped.
											if (type.IsClass && (baseType.Name == "Object" || baseType.Name == "EDevice"))
											{
												if (!type.IsAbstract && !type.Name.Contains("SEIBus"))                  //Filter out abstract devices like base class devices USDAerotech
												{
													var instance = (IDevice)Activator.CreateInstance(type);
													// One instance of each type is kept as a prototype.
													// That prototype probes ports and creates the real
													// device instances.
													mDeviceTypes.Add(instance);             //AddRange does not work - "The fully qualified name for the enum is required"
												}
											}
										}
									}
								}
							}
							catch (Exception ex)
							{
								PostStatusUpdate("Caught exception loading supported device types from " + devLibrary + ": " + ex.Message, Priority.System);
							}
						}
					}

				}
				catch (Exception ex)
				{
					PostStatusUpdate("Caught exception loading supported device types from " + devLibrary + ": " + ex.Message, Priority.System);
				}
			}
		}

		/// <summary>
		/// Accessor for the Read Only List of devices that have been found
		/// </summary>
		public ReadOnlyCollection<IDevice> Devices
		{
			get
			{

				return mDevices.AsReadOnly();
			}
		}


		/// <summary>
		/// ScanForDevices: Scan the serial ports for devices
		/// </summary>
		/// <param name="isAsync"></param>
		public int ScanForDevices(bool isAsync = false)
		{
			return ScanForDevices(null, null, DeviceList, isAsync);
		}

        public int ScanForDevices(string[] portsToScan, string[] deviceTypeFilterStrings, bool scanDefaultBaudRateOnly, bool isAsync = false)
        {
            mDeviceTypes?.ForEach(x => x.ScanSettings.ScanBaudRateOptions = (scanDefaultBaudRateOnly == false));

            return ScanForDevices(portsToScan, deviceTypeFilterStrings, mDeviceList, isAsync);
        }

		public int ScanForDevices(string[] portsToScan, string[] deviceTypeFilterStrings, List<IDevice> deviceList, bool isAsync = false)
		{
			DeviceTypeFilters = deviceTypeFilterStrings;
			DeviceList = deviceList;

			OnScanStarted?.Invoke(this, new EventArgs());

			// Every open device is closed, and the device list is emptied, before a rescan, so no
			// port stays held while it is probed again.
			Close();

			lock (mDeviceListLock) { mDevices.Clear(); }

			try
			{
                mCancellationTokenSource?.Cancel();
                mCancellationTokenSource?.Dispose();
			}
			catch (Exception) { }

			// Each scan gets its own cancellation source, and CancelScan and the plug-and-play
			// path act on this same source.
			mCancellationTokenSource = new CancellationTokenSource();
			CancellationToken ct = mCancellationTokenSource.Token;

			//Performs a plug and play scan. This is done asynchronously when isAsync is set.
            if (isAsync)
            {
                Task.Factory.StartNew(() => {
                    this.PerformScan(portsToScan, deviceTypeFilterStrings, deviceList, ct);
                });
            } else
            {
                PerformScan(portsToScan, deviceTypeFilterStrings, deviceList, ct);
            }
			// When the scan runs in the background, this count is taken before the scan finishes
			// and is usually 0. The final result arrives through OnScanComplete.
			return mDevices.Count;
		}

		private void PerformScan(string[] portsToScan, string[] deviceTypeFilterStrings, List<IDevice> deviceList, CancellationToken ct)
		{
			//Get all the ports
			var allPorts = (portsToScan != null) ? portsToScan.OrderBy(name => name) : GetPortNames().OrderBy(name => name);
			string deviceTypes = (deviceTypeFilterStrings == null) ? string.Empty : string.Join(",", deviceTypeFilterStrings);

			PostStatusUpdate("Scanning for connected devices using device filter = {" + deviceTypes + "}", Priority.System);

			//Go through each device
			foreach (string strPort in allPorts)
			{
				if (string.IsNullOrWhiteSpace(strPort))
					continue;

				try
				{
					// The port is opened and closed once so that a port that is busy or missing
					// throws and is skipped before any device type probes it.
					using (SerialPort port = new SerialPort(strPort))
					{
						port.Open();
						port.Close();
					}

					PostStatusUpdate("Scanning for devices on " + strPort + "...", Priority.System);

					var newDevice = ScanForDeviceOnConnection(strPort, deviceTypeFilterStrings, deviceList, ct);

					if (newDevice != null)
					{
						lock (mDeviceListLock)
						{
							mDevices.Add(newDevice);

							newDevice.OnClosed += device_OnClosed;

							SetLatencyTimer(newDevice.Connection);

							OnConnectionChanged?.Invoke(new DeviceConnectionEventArgs(newDevice, newDevice.Connection, true, GetNumberDevicesOnBus(newDevice.Connection)));

							//Handle case where we are dealing with a parent device that might manage other children (Sensmart)
							if (newDevice.GetType().GetInterface("IParentDevice") != null && ((IParentDevice)newDevice).ManagesChildren)
							{
								IDevice[] devices = ((IParentDevice)newDevice).Devices;
								foreach (var dev in devices)
								{
									// Child devices that are already listed under the same serial
									// number are not added a second time.
									if (mDevices.Exists(x => x.SerialNumber == dev.SerialNumber) == false)
									{
										mDevices.Add(dev);
										dev.OnClosed += device_OnClosed;

										OnConnectionChanged?.Invoke(new DeviceConnectionEventArgs(dev, dev.Connection, true, GetNumberDevicesOnBus(dev.Connection)));
									}
								}
							}
						}
					}

					// Cancellation of this scan's own source is checked only between ports, so
					// the port currently being probed finishes first.
					if (ct.IsCancellationRequested)
					{
						break;
					}
				}
				catch (Exception ex)
				{
					PostStatusUpdate("ScanForDevices Exception: Skip this port (" + strPort + ") :" + ex.Message, Priority.System);
				}
			}

			PostStatusUpdate("Scan " + (ct.IsCancellationRequested ? "canceled" : "complete") + ".", Priority.System);

			OnScanComplete?.Invoke(this, new EventArgs());
		}

		/// <summary>
		/// SetLatencyTimer: Set the latency timer value for the COM port we just found to 1 instead of 16 (which is the default) 
		/// so data is transferred a little bit faster
		/// </summary>
		/// <param name="comPort"></param>
		/// <returns></returns>
		private void SetLatencyTimer(string comPort)
		{
			try
			{
				ModifyRegistry ftdiBusKey = new ModifyRegistry();
				ModifyRegistry deviceParametersKey = new ModifyRegistry();
				// Each FTDI device's registry key is checked to find the one whose PortName
				// matches this port. Only that one has its latency changed.
				ftdiBusKey.SubKey = @"SYSTEM\CurrentControlSet\Enum\FTDIBUS";

				var allDevices = ftdiBusKey.SubKeyNames();
				if (allDevices != null)
				{
					foreach (var dev in allDevices)
					{
						deviceParametersKey.SubKey = ftdiBusKey.SubKey + @"\" + dev + @"\0000\Device Parameters";
						string portName = deviceParametersKey.Read("PortName");

						if (portName == comPort)
                        {
							string current = deviceParametersKey.Read("LatencyTimer");
							if (current != "1")
                            {
								deviceParametersKey.Write("LatencyTimer", 1);
								// The value is read back after writing, because a write without
								// administrator rights can fail without raising an error.
								current = deviceParametersKey.Read("LatencyTimer");
								if (current != "1")
								{
									PostStatusUpdate("Failed to set LatencyTimer value for " + comPort + " to 1. Must run as Administrator to change this setting.", Priority.System);
									PostStatusUpdate("LatencyTimer is currently set to " + current + ".", Priority.System);
								}
							}
						}
					}
				}
			}
			catch (Exception ex)
			{
				PostStatusUpdate("Failed to set LatencyTimer value to 1 on " + comPort + ". " + ex.Message, Priority.System);
			}
		}

		public bool IsScanning
		{
			get
			{
				return mIsScanning;
			}
			set
			{
				if (mIsScanning != value)
				{
					mIsScanning = value;
				}
			}
		}

		/// <summary>
		/// ScanForDevices: Scan the port specified for devices
		/// </summary>
		/// <param name="comPort"></param>
		/// <param name="deviceTypeFilterStrings"></param>
		/// <returns></returns>
		private IDevice ScanForDeviceOnConnection(string connection, string[] deviceTypeFilterStrings, List<IDevice> deviceList, CancellationToken ct)
		{
			Debug.WriteLine("ScanForDeviceOnConnection " + connection);

			if (mDeviceTypes == null || mDeviceTypes.Count == 0)
			{
				LoadSupportedDeviceTypes();
			}

			IsScanning = true;

			IDevice newDevice = null;

			foreach (var devType in mDeviceTypes)
			{
				// A device type is probed when there is no filter, when the filter holds "All", or
				// when the filter names the type's Product or its class name.
				if ((deviceTypeFilterStrings == null || deviceTypeFilterStrings.Contains(ALL) == true) || (deviceTypeFilterStrings.Contains(devType.Product)) || (deviceTypeFilterStrings.Contains(devType.GetType().Name)))
				{
					try
					{
						ScanSettings scanSettings = null;
						if (deviceList != null)
						{
							// If a device list is given, it must hold at least one entry,
							// otherwise indexing it throws. Scan settings are taken from the entry
							// whose ToString matches the device type; when none matches,
							// scanSettings stays null.
							var firstDeviceName = deviceList[0].ToString();
							scanSettings = deviceList.FirstOrDefault(x => x.ToString() == devType.ToString())?.ScanSettings;
						}
						else
						{
							scanSettings = devType.ScanSettings;
						}
						PostStatusUpdate("Scanning device type " + devType.Product + " on " + connection, Priority.System);
						scanSettings.CancellationToken = ct;
                        // The error handler is attached only for the duration of this probe, so a
                        // prototype never keeps duplicate handlers from earlier scans.
                        devType.OnError += DevType_OnError;
                        newDevice = devType.USDInternalCreateInstance(connection, scanSettings);
                        devType.OnError -= DevType_OnError;
                        if (ct.IsCancellationRequested == true)
						{
							break;
						}
						if (newDevice != null)
						{
							// The first device type that creates a device on the port wins, so the
							// order of the plug-ins decides which type is tried first.
							break;
						}

					}
					catch (Exception ex)
					{
						devType.OnError -= DevType_OnError;

						//Any device failing to initialise is an expected occurance.
						if (ct.IsCancellationRequested == true)
						{
							break;
						}
						PostStatusUpdate("Exception connecting to device on " + connection + ":\n"
										  + ex.Message, Priority.System);
						if (devType != null)
						{
							if (devType.IsOpen)
							{
								devType.Close();
							}
						}
					}
				}
			}


			IsScanning = false;

			return newDevice;
		}

        private void DevType_OnError(ErrorMessageEventArgs args)
        {
			PostStatusUpdate(args.Message ?? "", args.Priority);
		}

		/// <summary>
		/// GetDeviceOfType: Get the device of the type specified. If the device doesn't exist, return null.
		/// </summary>
		/// <param name="deviceType"></param>
		/// <returns></returns>
		public IDevice GetDeviceOfType(int instanceIndex, Type deviceType)
		{
			IDevice returnDevice = null;
			foreach (var device in Devices)
			{
				// instanceIndex is zero-based and counts only matching devices. Index 1 returns
				// the second device of that type or a subtype.
				if (device.GetType() == deviceType || device.GetType().IsSubclassOf(deviceType))
				{
					if (instanceIndex == 0)
					{
						returnDevice = device;
						break;
					}

					--instanceIndex;
				}
			}

			return returnDevice;
		}

		/// <summary>
		/// GetDeviceListOfType: Get the devices of the type specified.
		/// </summary>
		/// <param name="deviceType"></param>
		/// <returns></returns>
		public List<IDevice> GetDeviceListOfType<T>(Type deviceType)
		{
			List<IDevice> returnDevices = new List<IDevice>();
            lock (mDeviceListLock)
            {
                returnDevices.AddRange(mDevices.Where(device => (device.GetType() == deviceType) || device.GetType().IsSubclassOf(deviceType)));
            }
			return returnDevices;
		}

		/// <summary>
		/// Shutdown: Close all devices
		/// </summary>
		public void Shutdown()
		{
			//Close everything out
			try
			{
				if (mEventWatcher != null)
				{
					mEventWatcher.Stop();
				}

				// The prototype device types can be left open by a probe that failed, so they are
				// closed along with the discovered devices.
				foreach (var dev in mDeviceTypes)
				{
					try
					{
						if (dev.IsOpen)
						{
							dev.Close();
						}
					}
					catch (Exception ex)
					{
						PostStatusUpdate("Caught exception in Shutdown() :" + ex.Message, Priority.System);
					}
				}

				Close();

				mDeviceTypes.Clear();

				lock (mDeviceListLock){ mDevices.Clear(); }
			}
			catch (Exception ex)
			{
				PostStatusUpdate("Caught exception in Shutdown() :" + ex.Message, Priority.System);
			}
		}

		/// <summary>
		/// Close: Close the device link
		/// </summary>
		public void Close()
		{
			lock (mDeviceListLock)
			{
				// A copy is closed rather than the list itself, because Close can raise OnClosed,
				// and that handler removes entries from mDevices.
				List<IDevice> devicesCopy = new List<IDevice>(mDevices);
				foreach (var device in devicesCopy)
				{
					device.Close();
				}
			}
		}

		/// <summary>
		/// GetPortNames: Get the list of port names
		/// </summary>
		/// <returns></returns>
		public string[] GetPortNames()
		{
			// This refreshes the port snapshot that hardware events are compared against.
			mPorts = SerialPort.GetPortNames().OrderBy(name => name);
			return mPorts.ToArray();
		}

		/// <summary>
		/// GetDeviceTypes: Get the list of device types
		/// </summary>
		/// <returns></returns>
		public IDevice[] GetDeviceTypes()
		{
			if (mDeviceTypes == null || mDeviceTypes.Count == 0)
			{
				LoadSupportedDeviceTypes();
			}

			return mDeviceTypes.ToArray();
		}

		/// <summary>
		/// returns the number of devices connected
		/// </summary>
		public int Count
		{
			get
			{
				return mDevices.Count;
			}
		}

		public int GetNumberDevicesOnBus(string connection)
		{
			// Counts every listed device sharing this connection, including parent and child
			// devices.
			return mDevices.Where(d => d.Connection == connection).Count();
		}
	}
}
