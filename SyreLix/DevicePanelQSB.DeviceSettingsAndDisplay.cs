/*
 * Loads, saves and shows the state of a QSB device panel, and keeps the panel's controls in step
 * with the device's registers and data events. Initialize runs when the port opens. It detects
 * which device interfaces are present and configures streaming registers. It lays out the I/O and
 * motor tabs, applies the saved settings and reads the encoder registers into the controls. Then
 * it starts a polling thread and the refresh timer. Register change events update the shared
 * count, time, status and I/O fields; UpdateCount and SetMaxCount turn those fields into dial and
 * label values. Closing the port stops polling and shows the closed overlays, and reopening runs
 * Initialize again.
 */
using System;
using System.Collections.Concurrent;
using System.ComponentModel;
using System.Drawing;
using System.IO;
using System.Text;
using System.Threading;
using System.Windows.Forms;
using SyreLix;

namespace SyreLix
{
	/// <summary>
	/// How a value reaches the panel: not at all, by polling or streamed by the device.
	/// </summary>
	public enum UpdateMethod
	{
		Disabled,
		Poll,
		Stream
	}

	/// <summary>
	///	Settings class that is created for serialization purposes.
	/// </summary>
	public class DevicePanelSettingsQSB : DevicePanelSettingsBase
	{
		// Defaults are the designer's values (the output interval DEFAULT_STREAMING_INTERVAL), inside
		// the ranges of the controls they fill.
		public DialDisplayMode DialDisplayMode { get; set; } = DialDisplayMode.Count;
		/// <summary>
		/// Zero means no saved dial maximum: LoadSettings applies this value only when it is above
		/// zero and otherwise keeps the maximum that the display mode gives.
		/// </summary>
		public uint DialMaxValue { get; set; }
		public UpdateMethod EncoderCountUpdateMethod { get; set; } = UpdateMethod.Stream;
		public UpdateMethod EncoderStatusUpdateMethod { get; set; } = UpdateMethod.Stream;
		public UpdateMethod DigitalIOUpdateMethod { get; set; } = UpdateMethod.Stream;
		public uint MotorAcceleration { get; set; } = 64;
		public uint MotorStepRate { get; set; } = 100;
		public int MotorStepsToMove { get; set; }
		public int MotorJogRate { get; set; }
		public bool OptionJogMode { get; set; }
		public string LogFileName { get; set; }
		public uint SamplesToCollect { get; set; } = 100;
		public uint OutputIntervalRate { get; set; } = 65;
		public uint EncoderCountThreshold { get; set; } = 1;
		public uint InputBufferSize { get; set; } = 50000;
		public bool ShowDial { get; set; } = true;
		public bool ShowIO { get; set; } = true;
		public bool ShowConfiguration { get; set; } = true;
		public bool OverwriteLogFile { get; set; } = true;
		public uint PollRateInterval { get; set; } = 100;
		public uint RefreshDisplayInterval { get; set; } = 20;

		/// <summary>
		/// Reads the settings file whose name GetSettingsFileName derives from the given device, so
		/// each device has its own saved panel state.
		/// </summary>
		public static DevicePanelSettingsQSB XmlRead(QSB device)
		{
			string fileName = GetSettingsFileName(device);
			return XmlRead<DevicePanelSettingsQSB>(fileName);
		}
	}

	/// <summary>
	/// Encoder panel intended to be populated into a DevicePanel (USDDevicePlugin).
	///
	///	panel.Parent will get set with this control so that it fits nicely in the DevicePanel.
	/// </summary>
	public partial class DevicePanelQSB : DevicePanel
	{
		/// <summary>
		/// Order matters here. The register interface is cast before the stream registers are
		/// written. LoadSettings runs before the encoder reads, because those reads depend on the
		/// option buttons it checks. mPollingEnabled and the refresh timer are switched on last, so
		/// the display only starts once every field holds a hardware value. Any exception is
		/// logged, and the panel is left as far as setup got.
		/// </summary>
		private void Initialize()
		{
			try
			{
				// Clear the last read value, making it one more than 0 will ensure an updated display even if the 
				// first value read is 0
				mLastIOValue = FOUR_BYTE_MAX;

				// Capabilities are found by looking up interface names on the device's runtime
				// type, and each one that is present is cast and kept in its own field.
				if (Device.GetType().GetInterface("IEncoder") != null)
				{
					mEncoder = (IEncoder)Device;
				}
				else
				{
					// A device without IEncoder keeps mEncoder null, which later skips the whole
					// encoder read block below, and the selected configuration tab is greyed.
					tabConfiguration.SelectedTab.BackColor = Color.DarkGray;
				}

				if (Device.GetType().GetInterface("IRegisterManager") != null)
				{
					mRegister = (IRegisterManager)Device;
				}
				
				// Enable Timestamp and High Resolution Timestamp
				mRegister.WriteRegister((byte)QSB.CommandRegister.StreamEnable, (uint)(QSB.StreamEnable.TimestampEnable | QSB.StreamEnable.HighResolutionTimestamp));
				// Writes the stream format register with the binary word stream setting, between
				// the timestamp enable and the additional info command.
				UpdateResponseFormat((uint)(QSB.StreamFormat.BinaryWordStream));
				// Enable Additional Info
				mRegister.WriteRegister((byte)QSB.CommandRegister.StreamCommands, (uint)QSB.StreamCommands.AdditionalInfo);

				if (Device.GetType().GetInterface("IDigitalIO") != null)
				{
					mDigitalIO = (IDigitalIO)Device;

					panelIOStatus.Width = 231;  //restore size to 231
					if (mDigitalIO != null)
					{
						//QSB response bits (MSByte to LSByte)=> Bit7:Not Used, Bit6:Direction bit-2, Bit5:Direction bit-1, Bit4:Direction bit-0
						//								       Bit3:Output bit-2, Bit2:Output bit-1, Bit1:Output bit-0,  Bit0:Triggered
						uint associatedInputs = mRegister.ReadRegister((byte)QSB.CommandRegister.MotorControl_AssociatedInput);
						// The associated input register sets up the direction, output and trigger
						// controls of the I/O tab before the first I/O value is read.
						RefreshIOConfiguration(associatedInputs);

						if (mDigitalIO.IOBitCount == 1)
						{
							// With one I/O bit, the "not available" panels are shifted onto the
							// bit 3 column so that they cover the unused bits 1 to 3.
							panelInputStateBits1To3NotAvailable.Left = lblBit3.Left;
							panelOutputStateBits1To3NotAvailable.Left = lblBit3.Left;
							panelDirectionBits1To3NotAvailable.Left = lblBit3.Left;
							panelInterruptBits1To3NotAvailable.Left = lblBit3.Left;
							panelInterruptPolarityBits1To3NotAvailable.Left = lblBit3.Left;

							panelIOStatus.Width = 102; //Just bit 0 used width = 231/3

							// Placing a control at -1000 moves it out of the visible area without
							// changing Visible; the closed connection panels below use the same
							// trick.
							toggleOutputBit3.Left = -1000;
							picInputBit3.Left = -1000;
							lblInputBit3Title.Left = -1000;

							toggleOutputBit2.Left = -1000;
							picInputBit2.Left = -1000;
							lblInputBit2Title.Left = -1000;

							toggleOutputBit1.Left = -1000;
							picInputBit1.Left = -1000;
							lblInputBit1Title.Left = -1000;
						}

						// The starting I/O value comes from the stream or from a direct input
						// read, following the I/O update option that is checked at this point.
						mIOValue = optStreamDigitalIOUpdates.Checked ? ((QSB)Device).StreamIO() : ((QSB)Device).DigitalIO.GetInput();

					}
				}
				else
				{
					// Without IDigitalIO, the Digital IO tab and the I/O display are removed so
					// that no control refers to a missing interface.
					tabConfiguration.TabPages.RemoveByKey("tabDigitalIO");
					chkDisplayIO.Visible = false;
					panelIOStatus.Visible = false;
				}

				if (Device.GetType().GetInterface("IMotorControl") != null)
				{
					mMotor = (IMotorControl)Device;
					UpdateMotorControlFields();
				}
				else
				{
					tabConfiguration.TabPages.RemoveByKey("tabMotorControl");
				}

				LoadSettings();

				Visible = true;

				// Cap_Idx selects which caption of the gauge later CapText writes go to; index 0
				// is the main caption that UpdateCount also leaves selected.
				aGauge1.Cap_Idx = 0;

				if (mEncoder != null)
				{
					try
					{
						// Counter mode register 1 is read before the encoder mode and counter mode
						// register 0, and each update method ends with SetMaxCount(0) for the
						// options it has set.
						uint counterModeRegister1 = mRegister.ReadRegister((byte)QSB.CommandRegister.CounterMode_1);
						UpdateCounterModeRegister1Controls(counterModeRegister1);
						// Set the encoder mode
						mEncoderMode = mRegister.ReadRegister((byte)QSB.CommandRegister.MotorSetup);
						UpdateEncoderMode();
						// Set counter mode register edit fields
						uint counterModeRegister0 = mRegister.ReadRegister((byte)QSB.CommandRegister.CounterMode_0);
						UpdateCounterModeRegister0Controls(counterModeRegister0);

						ReadEncoderCountAndStatus();

						// Force a display change the first time in,
						// so some change happens to the count or position display.
						mLastCountRead = mCountRead + 1;
						// Ensure preset matches target
						mPresetValue = mEncoder.GetPreset();
						txtPresetMatchRegister.Text = mPresetValue.ToString();

						// The CPR must be recomputed from the preset before SetMaxCount(0), which
						// uses mCPR to choose the dial range.
						UpdateCPR();

						SetMaxCount(0);

                        // A device without motor control passes a default MotorStatus, so the
                        // motor status display is still filled in.
                        UpdateMotorStatus( ( mMotor != null ) ? mMotor.GetMotorStatus(true) : default(MotorStatus) );

						// The captured encoder value is streamed once and shown on two labels, one
						// on each tab.
						lblCapturedCounterValue.Text = ((QSB)Device).StreamRegister(QSB.StreamableRegister.CapturedEncoder).ToString();

						lblEncoderCaptureRegister.Text = lblCapturedCounterValue.Text;
					}
					catch (Exception ex)
					{
						LogException(ex, "Initialize");
					}
				}

				// A fresh polling thread is created on each Initialize, and the open handler waits
				// on the previous one before calling here; it runs as an STA thread at above
				// normal priority.
				mThreadedPolling = new Thread(PollingThread)
				{
					Name = "DevicePanelQSB " + Device.Connection + " Polling Thread",
					Priority = ThreadPriority.AboveNormal
				};
				mThreadedPolling.SetApartmentState(ApartmentState.STA);

				mThreadedPolling.Start();

				btnCloseDeviceConnection.Enabled = true;

				panelConnectionClosed1.Left = -1000;
				panelConnectionClosed2.Left = -1000;
				panelConnectionClosed3.Left = -1000;
				panelConnectionClosed4.Left = -1000;
				panelConnectionClosed5.Left = -1000;
				panelConnectionClosed6.Left = -1000;

				// The buffer indicator is scaled to the device's input buffer size before its
				// current fill count is assigned, so the value lands within the maximum.
				inputBufferLengthIndicator.Maximum = ((QSB)mDevice).InputBufferSize;
				inputBufferLengthIndicator.Value = ((QSB)mDevice).InputBufferCount;

				mSamplesToCollect = (uint)nudSamplesToCollect.Value;

				UpdateLogTime();

				// Display update occurs with new state values read from the hardware.
				mPollingEnabled = true;
				RefreshTimer.Enabled = true;
			}
			catch (Exception ex)
			{
				LogException(ex, "Initialize");
			}
		}
		/// <summary>
		/// Prompts until the entry parses to a number from 27544 to 1048574, and returns -1 if the
		/// dialog is cancelled. A failed parse sets result to 0, which is out of range, so the
		/// prompt repeats. The earlier text is passed back by ref as the default for the next
		/// prompt.
		/// </summary>
		private long GetSerialNumber()
		{
			String input = "";
			long result = -1;

			while ((result < 27544) || (result > 1048574))
			{
				if (USDHelper.ShowInputDialog("QSB Initialization Required", "Enter the serial number for this QSB device (27544 to 1048574):", ref input) == DialogResult.Cancel)
				{
					result = -1;
					break;
				}
				input = input.Trim();
				long.TryParse(input, out result);
			}

			return result;
		}

		/// <summary>
		/// Prompts until S, D or M is entered; the entry is trimmed and upper-cased, so " d " is
		/// accepted. The result maps D to 0, M to 1 and S to 2. A cancel leaves the last entry, and
		/// any entry other than one of the three letters returns -1.
		/// </summary>
		private int GetDeviceTypeCode()
		{
			String input = "";
			int result = -1;

			while (!input.Equals("S") && (!input.Equals("D") && !input.Equals("M")))
			{
				if (USDHelper.ShowInputDialog("QSB Initialization Required", "Enter the QSB device type, (S, D, or M):", ref input) == DialogResult.Cancel)
				{
					break;
				}
				input = input.Trim().ToUpper();
			}

			if (input.Length == 1)
			{
				switch (input)
				{
					case "D":
						result = 0;
						break;
					case "M":
						result = 1; break;
					case "S":
						result = 2; break;
				}
			}
			return result;
		}

        /// <summary>
        /// Copies each saved setting into its control, and the control's change handlers apply it
        /// to the panel. A NumericUpDown throws when it is given a value outside its range. In that
        /// case the catch logs the error, and the settings after that point, the window bounds
        /// among them, are not applied.
        /// </summary>
        private void LoadSettings()
		{
			try
			{
				DevicePanelSettingsQSB settings = DevicePanelSettingsQSB.XmlRead((QSB)Device);

				txtDescription.Text = String.IsNullOrWhiteSpace(settings.Description) ? DevicePanelSettings.DEFAULT_DESCRIPTION : settings.Description;

				switch (settings.DialDisplayMode)
				{
					case DialDisplayMode.Angle:
						optAngle.Checked = true;
						// Angle mode always shows a 360 degree dial, whatever maximum was saved.
						txtMaxDialValue.Text = "360.00";
						break;
					case DialDisplayMode.Count:
						// Setting Checked to the value it already holds raises no CheckedChanged,
						// so when Count was already selected its handler is called directly to
						// apply the mode.
						bool checkedState = optCount.Checked;
						optCount.Checked = true;
						if (checkedState)
						{
							optCount_CheckedChanged(optCount, null);
						}
						break;
					case DialDisplayMode.Speed:
						optSpeed.Checked = true;
						break;
				}
				// A saved maximum overrides the one set by the display mode above; zero keeps the
				// mode's own range.
				if (settings.DialMaxValue > 0)
				{
					SetMaxCount(settings.DialMaxValue);
				}

				switch (settings.EncoderCountUpdateMethod)
				{
					case UpdateMethod.Disabled:
						optCounterUpdateDisabled.Checked = true;
						break;
					case UpdateMethod.Poll:
						optPollCounter.Checked = true;
						break;
					case UpdateMethod.Stream:
						optStreamCounter.Checked = true;
						break;
				}

				switch (settings.EncoderStatusUpdateMethod)
				{
					case UpdateMethod.Disabled:
						optStatusUpdateDisabled.Checked = true;
						break;
					case UpdateMethod.Poll:
						optPollStatus.Checked = true;
						break;
					case UpdateMethod.Stream:
						optStreamStatus.Checked = true;
						break;
				}

				switch (settings.DigitalIOUpdateMethod)
				{
					case UpdateMethod.Disabled:
						optDigitalIOUpdateDisabled.Checked = true;
						break;
					case UpdateMethod.Poll:
						optPollDigitalIOState.Checked = true;
						break;
					case UpdateMethod.Stream:
						optStreamDigitalIOUpdates.Checked = true;
						break;
				}

				nudAcceleration.Value = settings.MotorAcceleration;
				nudStepRate.Value = settings.MotorStepRate;
				nudStepsToMove.Value = settings.MotorStepsToMove;
				nudJogRate.Value = settings.MotorJogRate;
				optJog.Checked = settings.OptionJogMode;

				txtLogFileName.Text = String.IsNullOrWhiteSpace(settings.LogFileName) ? LOG_FILE_PROMPT : settings.LogFileName;
				nudSamplesToCollect.Value = settings.SamplesToCollect;
				nudSamplingPeriod.Value = settings.OutputIntervalRate;
				nudEncoderCountThreshold.Value = settings.EncoderCountThreshold;
				chkDisplayDialGauge.Checked = settings.ShowDial;
				chkDisplayIO.Checked = settings.ShowIO;
				chkDisplayConfigurationTab.Checked = settings.ShowConfiguration;

				nudPollRateInterval.Value = settings.PollRateInterval;
				nudRefreshDisplayInterval.Value = settings.RefreshDisplayInterval;
				// A value the control already holds raises no ValueChanged, so both are applied here.
				nudPollRateInterval_ValueChanged(null, null);
				nudRefreshDisplayInterval_ValueChanged(null, null);

				if (settings.OverwriteLogFile)
				{
					optOverwriteLogFile.Checked = true;
				}
				else
				{
					optAppendToLogFile.Checked = true;
				}

				nudInputBufferSize.Value = settings.InputBufferSize;

				//This will restore the window location and size that was saved in the settings file.
				Parent.Location = settings.WindowLocation;
				// A saved size with either dimension zero counts as never saved, and the panel's
				// parent falls back to 668 by 839.
				Parent.Size = (settings.WindowSize.Width == 0 || settings.WindowSize.Height == 0) ? new Size(668, 839) : settings.WindowSize;
			}
			catch (Exception ex)
			{
				LogException(ex, "LoadSettings");
			}
		}

		/// <summary>
		/// Save the current device settings.
		/// </summary>
		private void SaveSettings()
		{
			try
			{
				DevicePanelSettingsQSB settings = new DevicePanelSettingsQSB()
				{
					Description = txtDescription.Text
				};

				if (optAngle.Checked)
				{
					settings.DialDisplayMode = DialDisplayMode.Angle;
				}
				else
				{
					settings.DialDisplayMode = optCount.Checked ? DialDisplayMode.Count : DialDisplayMode.Speed;
				}
				// The dial maximum is parsed from the text box; when the text is not a whole
				// number, LOGGING_REFRESH_INTERVAL is stored instead.
				settings.DialMaxValue = uint.TryParse(txtMaxDialValue.Text, out uint value) ? value : LOGGING_REFRESH_INTERVAL;

				if (optCounterUpdateDisabled.Checked)
				{
					settings.EncoderCountUpdateMethod = UpdateMethod.Disabled;
				}
				else
				{
					settings.EncoderCountUpdateMethod = optPollCounter.Checked ? UpdateMethod.Poll : UpdateMethod.Stream;
				}

				if (optStatusUpdateDisabled.Checked)
				{
					settings.EncoderStatusUpdateMethod = UpdateMethod.Disabled;
				}
				else
				{
					settings.EncoderStatusUpdateMethod = optPollStatus.Checked ? UpdateMethod.Poll : UpdateMethod.Stream;
				}

				if (optDigitalIOUpdateDisabled.Checked)
				{
					settings.DigitalIOUpdateMethod = UpdateMethod.Disabled;
				}
				else
				{
					settings.DigitalIOUpdateMethod = optPollDigitalIOState.Checked ? UpdateMethod.Poll : UpdateMethod.Stream;
				}

				settings.OverwriteLogFile = optOverwriteLogFile.Checked;

				settings.MotorAcceleration = (uint)nudAcceleration.Value;
				settings.MotorStepRate = (uint)nudStepRate.Value;
				settings.MotorStepsToMove = (int)nudStepsToMove.Value;
				settings.MotorJogRate = (int)nudJogRate.Value;
				settings.OptionJogMode = optJog.Checked;

				settings.LogFileName = txtLogFileName.Text;
				settings.SamplesToCollect = (uint)nudSamplesToCollect.Value;
				settings.OutputIntervalRate = (uint)nudSamplingPeriod.Value;
				settings.EncoderCountThreshold = (uint)nudEncoderCountThreshold.Value;
				settings.ShowDial = chkDisplayDialGauge.Checked;
				settings.ShowIO = chkDisplayIO.Checked;
				settings.ShowConfiguration = chkDisplayConfigurationTab.Checked;
				settings.PollRateInterval = (uint)nudPollRateInterval.Value;
				settings.RefreshDisplayInterval = (uint)nudRefreshDisplayInterval.Value;

				// Without a parent window, the location is stored as the origin and the size as
				// this control's own size.
				settings.WindowLocation = (Parent != null) ? Parent.Location : new Point(0, 0);
				settings.WindowSize = (Parent != null) ? Parent.Size : new Size(Width, Height);

				settings.InputBufferSize = (uint)nudInputBufferSize.Value;

				settings.XmlWrite((QSB)Device);
			}
			catch (Exception ex)
			{
				LogException(ex, "SaveSettings");
			}
		}

		#region Status
		/// <summary>
		/// Reads and writes the data logging status text box, so status messages show on the panel.
		/// </summary>
		private string Status
		{
			set
			{
				txtDataLoggingStatus.Text = value;
			}
			get
			{
				return txtDataLoggingStatus.Text;
			}
		}
		#endregion

		/// <summary>
		/// Derives counts per revolution from the preset, which holds one less than the count
		/// range. With a preset of 3999, X1 or clock and direction gives 4000, X2 gives 2000 and X4
		/// gives 1000. If no multiplier option is checked, mCPR keeps its previous value.
		/// </summary>
		private void UpdateCPR()
		{
			if (optClockAndDirection.Checked || optX1Multiplier.Checked)
			{
				mCPR = mPresetValue + 1;
			}
			else if (optX2Multiplier.Checked)
			{
				mCPR = (mPresetValue + 1) / 2;
			}
			else if (optX4Multiplier.Checked)
			{
				mCPR = (mPresetValue + 1) / 4;
			}
			txtCPR.Text = mCPR.ToString();
		}

		private void DevicePanelQSB_OnError(ErrorMessageEventArgs args)
		{
			Log(args.Message);
		}

		/// <summary>
		/// Clears the polling flag and stops the timer before waiting up to one second for the
		/// polling thread. The thread field is cleared only if the thread was still alive.
		/// </summary>
		private void DevicePanelQSB_OnClosed(object sender, EventArgs e)
		{
			// Stop polling
			mPollingEnabled = false;
			RefreshTimer.Enabled = false;

			if (mThreadedPolling != null)
			{
				if (mThreadedPolling.IsAlive == true)
				{
					mThreadedPolling.Join(1000);
					mThreadedPolling = null;
				}
			}

			// The button and overlay panels are changed only when this runs on the control's own
			// thread; on any other thread that step is skipped and only the log line is written.
			if (!btnCloseDeviceConnection.InvokeRequired)
			{
				btnCloseDeviceConnection.Enabled = false;

				// Moving the six closed connection panels back to 0 shows them over the controls;
				// Initialize moves them off to -1000 again.
				panelConnectionClosed1.Left = 0;
				panelConnectionClosed2.Left = 0;
				panelConnectionClosed3.Left = 0;
				panelConnectionClosed4.Left = 0;
				panelConnectionClosed5.Left = 0;
				panelConnectionClosed6.Left = 0;
			}

			Log("Port closed on device: " + Device.Connection);
		}

		/// <summary>
		/// Waits up to one second for any previous polling thread before Initialize starts a new
		/// one, so that two threads do not poll at once.
		/// </summary>
		private void DevicePanelQSB_OnOpened(object sender, EventArgs e)
		{
			if (mThreadedPolling != null)
			{
				if (mThreadedPolling.IsAlive == true)
				{
					mThreadedPolling.Join(1000);
					mThreadedPolling = null;
				}
			}

			Initialize();

			Log("Port opened on device: " + Device.Connection);
		}

		/// <summary>
		/// Status and count each come from the stream or from a direct read, chosen separately by
		/// their own options. In the polled case the status comes from the ClearCounterStatus
		/// register. Exceptions are logged and the previous values are kept.
		/// </summary>
		private void ReadEncoderCountAndStatus()
		{
			try
			{
				if (optStreamStatus.Checked)
				{
					mEncoderStatus = ((QSB)Device).StreamEncoderStatus();
				}
				else
				{
					mEncoderStatus = mRegister.ReadRegister((byte)QSB.CommandRegister.ClearCounterStatus);
				}

				if (optStreamCounter.Checked)
				{
					StreamEncoderCount();
				}
				else
				{
					mCountRead = mEncoder.GetCount();
				}
			}
			catch (Exception ex)
			{
				Log("Caught exception in ReadEncoderCountAndStatus(): " + ex);
			}
		}

		/// <summary>
		/// Saves the current count as the previous one before reading a new one, so that the
		/// difference between them refers to consecutive samples. The change threshold and the
		/// sampling period in milliseconds are passed to the device stream call.
		/// </summary>
		private void StreamEncoderCount()
		{
			uint encoderCountThreshold = GetCountChangeThreshold();
			uint streamingPeriodMS = (uint)nudSamplingPeriod.Value;
			mLastCountRead = mCountRead;
			mCountRead = ((QSB)Device).StreamEncoderCount(encoderCountThreshold, streamingPeriodMS);
		}

		/// <summary>
		/// Updates the shared state from one register event and decides whether to log, send to
		/// Excel or queue. While the logging worker is busy, every handled case calls LogData and
		/// skips Excel streaming. A change flag is set only when the new value differs from the
		/// stored one.
		/// </summary>
		private void DevicePanelQSB_OnRegisterValueChanged(object sender, RegisterChangeEventArgs args)
		{
			QSB.Register register = (QSB.Register)args.Register;

			// flags to check if the input or status changed but the count did not change
			switch (register)
			{
				case QSB.Register.DigitalIO:
					// Digital I/O values that come from a poll read are ignored here; only
					// streamed values update mIOValue.
					if (args.Source == RegisterChangeSource.PollRead)
						break;
					mDigitalIOChanged = mIOValue != args.Value;
					mIOValue = args.Value;
					// we have all the data necessary for logging if the logging background worker is running
					if (mLoggingBackgroundWorker.IsBusy)
					{
						LogData();
						return;
					}
					if (chkStreamToExcel.Checked && chkStreamInputChangeToExcel.Checked && mDigitalIOChanged && ContinueStreamingCheck())
					{
						FormatAndSendData(args.TimeStamp);
						return;
					}
					break;
				case QSB.Register.EncoderStatus:
					// Only the low byte of the value is kept as encoder status.
					byte status = (byte)(args.Value & 0xFF);
					mEncoderStatusChanged = mEncoderStatus != status;
					mEncoderStatus = status;
					// we have all the data necessary for logging if the logging background worker is running
					if (mLoggingBackgroundWorker.IsBusy)
					{
						LogData();
						return;
					}
					if (chkStreamToExcel.Checked && chkStreamEncoderStatusChangeToExcel.Checked && mEncoderStatusChanged && ContinueStreamingCheck())
					{
						FormatAndSendData(args.TimeStamp);
						return;
					}
					break;
				case QSB.Register.ReadEncoder:
					mLastCountRead = mCountRead;
					mLastTimeRead = mTimeRead;

					// Events with input data carry the count in the low ten bits together with a
					// high resolution timestamp and the input state. Events without input data use
					// the whole value and the ordinary timestamp, and report no I/O change.
					if (args.HasInput)
					{
						mCountRead = args.Value & MAX_TEN_BIT_VALUE;
						mTimeRead = (uint)args.HighResTimeStamp;

						mDigitalIOChanged = mIOValue != args.Input;
						mLastIOValue = mIOValue;
						mIOValue = args.Input;
					}
					else
					{
						mDigitalIOChanged = false;
						mCountRead = args.Value;
						mTimeRead = args.TimeStamp;
					}

					mCountReadDifference = (int)mCountRead - (int)mLastCountRead;
					mTimeReadDifference = mTimeRead - mLastTimeRead;

					// Converts the timestamp difference to minutes at 3.255208e-05 (1/30720) minutes
					// per tick of 1/512 s, so 30720 ticks give 1.0 minute. Math.Abs keeps the
					// interval positive even when the timestamp wraps.
					double minutes = Math.Abs(mTimeReadDifference) * QSB.TIMESTAMP_INTERVAL_IN_MINUTES;

					// read in the difference in counts
					double countReadDifference = Math.Abs(mCountReadDifference);

					// Speed is counts changed divided by the preset, per minute. For example, 200
					// counts with a preset of 1000 over 3072 ticks (0.1 minute) gives 0.2 / 0.1 =
					// 2. A zero preset or zero interval leaves mSpeed unchanged, which avoids a
					// division by zero.
					if ((mPresetValue > 0) && (minutes > 0))
					{
						// calculate the counter revolutions per minute
						mSpeed = (countReadDifference / mPresetValue) / (minutes);
					}
					// check for the logging background worker being busy
					if (mLoggingBackgroundWorker.IsBusy)
					{
						LogData();
					}
					else
					{
						// A row is sent when the count moved by at least mCountChangeThreshold or
						// the inputs changed, with each case needing its own Excel option.
						// ContinueStreamingCheck is evaluated last, so it only counts against the
						// sample budget when there is a row to send.
						if (chkStreamToExcel.Checked && ((chkStreamEncoderChangeToExcel.Checked && Math.Abs(mCountReadDifference) >= mCountChangeThreshold)
							|| (chkStreamInputChangeToExcel.Checked && mDigitalIOChanged))
							&& ContinueStreamingCheck())
						{
							FormatAndSendData(mTimeRead);
						}
					}
					break;
				default:

					// check for the logging background worker being not busy
					if (!mLoggingBackgroundWorker.IsBusy)
					{
						// log all other events, other than display update data
						mRegisterChangeEvents.Enqueue(args);
					}
					break;
			}
		}

		/// <summary>
		/// Once mSamplesCollected reaches mSamplesToCollect, the counter either restarts at zero
		/// (recycle option) or streaming is cancelled. For example, with 100 samples and no
		/// recycle, the check after the 100th row returns false. The cancelled flag stays set until
		/// other code clears it.
		/// </summary>
		private bool ContinueStreamingCheck()
		{
			if (mSamplesCollected >= mSamplesToCollect)
			{
				if (chkRecycleSampleCounter.Checked)
				{
					mSamplesCollected = 0;
				}
				else
				{
					mStreamingCancelled = true;
				}
			}
			return !mStreamingCancelled;
		}

		/// <summary>
		/// Builds one Excel row of six columns: record number, display value, status, low byte of
		/// inputs, timestamp and milliseconds since the previous row. The first sample also gets a
		/// header row and is written starting at row 1. Sample n is written at row n+1, so that
		/// later rows come after the header. For example, sample 2 goes to row 3.
		/// </summary>
		private void FormatAndSendData(uint timeStamp)
		{
			mSamplesCollected++;
			int totalRows = (mSamplesCollected == 1) ? 2 : 1;
			int currentRow = 0;
			object[,] streamData = new object[totalRows, DATA_COLLECTION_COLUMN_COUNT];

			// The time difference is 0 for the first row, while mLastExcelWriteTime is still 0.
			double timeDifference = (mLastExcelWriteTime == 0) ? 0 : Math.Abs((long)(timeStamp - mLastExcelWriteTime)) * QSB.TIME_STAMP_INTERVAL_MS;
			String displayedValue = GetDisplayValue();

			if (totalRows > 1)
			{
				streamData[currentRow, 0] = "Record";
				streamData[currentRow, 1] = mDisplayUnits;
				streamData[currentRow, 2] = "Status";
				streamData[currentRow, 3] = "Input";
				streamData[currentRow, 4] = "DateTimeStamp";
				streamData[currentRow, 5] = "TimeDifference(ms)";
				currentRow++;
			}
			streamData[currentRow, 0] = mSamplesCollected;
			streamData[currentRow, 1] = displayedValue;
			streamData[currentRow, 2] = mEncoderStatus;
			streamData[currentRow, 3] = (byte)(mIOValue & 0xFF);
			streamData[currentRow, 4] = timeStamp;
			streamData[currentRow, 5] = timeDifference;
			StreamDataToExcel((mSamplesCollected == 1) ? mSamplesCollected : mSamplesCollected + 1, 1, streamData);
			mLastExcelWriteTime = timeStamp;
		}

		#region Count [Revolution, Angle, Speed]
		/// <summary>
		/// Turns the latest count into the dial value, the dial caption and the labels. Angle mode
		/// takes the fraction of the range: a count of 500 with a preset of 999 gives 500/1000 ×
		/// 360 = 180.00°. Whichever caption is selected at the end is copied to lblCount.
		/// </summary>
		private void UpdateCount()
		{
			// Set value and range gauge
			if (optAngle.Checked)
			{
				aGauge1.Value = (float)(mCountRead) / (mPresetValue + 1) * 360;
				aGauge1.CapText = aGauge1.Value.ToString("F2") + "°";
			}
			else
			{
				// The unsigned count is read as a signed int, so the labels show negative
				// positions as negative numbers.
				int countSigned = ((int)mCountRead);

				lblSignedCount.Text = countSigned.ToString();

				int calculatedRevolutions = 0;
				int calculatedPosition = 0;

				// With a CPR of 1000, a count of 2500 gives 2 revolutions and position 500; a zero
				// CPR shows "CPR not set" and leaves both at 0.
				if (mCPR > 0)
				{
					// Read the revolutions and position by calculating with the CPR
					calculatedRevolutions = (int)(countSigned / mCPR);
					calculatedPosition = (int)(countSigned % mCPR);
					lblRevolutions.Text = calculatedRevolutions.ToString();
					lblCalculatedPosition.Text = calculatedPosition.ToString();
				}
				else
				{
					lblRevolutions.Text = "CPR not set";
					lblCalculatedPosition.Text = "CPR not set";
				}

				if (optSpeed.Checked)
				{
					double minutes = Math.Abs(mTimeReadDifference) * QSB.TIMESTAMP_INTERVAL_IN_MINUTES;

					// read in the difference in counts
					double countReadDifference = Math.Abs(mCountReadDifference);

					if ((mPresetValue > 0) && (minutes > 0))
					{
						// calculate the counter revolutions per minute
						mSpeed = (countReadDifference / mPresetValue) / (minutes);

						aGauge1.Value = (float)mSpeed;
						aGauge1.CapText = mSpeed.ToString("F1");
					}
				}
				else if (optEncoderModeAnalog.Checked)
				{
					// Update Voltage display
					aGauge1.Value = (float)(mCountRead / 1023.0 * 5);
					aGauge1.CapText = aGauge1.Value.ToString("F2");
				}
				else if (chkShowMultiturn.Checked)
				{
					// Fills caption 3 with revolutions and caption 4 with the signed count, then
					// goes back to caption 0 for the position. Index 0 has to be selected last,
					// because lblCount copies the selected caption.
					aGauge1.Cap_Idx = 3;
					aGauge1.CapText = calculatedRevolutions.ToString();
					aGauge1.Cap_Idx = 4;
					aGauge1.CapText = countSigned.ToString();
					aGauge1.Cap_Idx = 0;
					aGauge1.CapText = calculatedPosition.ToString();
					aGauge1.Value = calculatedPosition;
				}
				else
				{
					aGauge1.Value = mCountRead;
					aGauge1.CapText = mCountRead.ToString();
				}
			}
			lblCount.Text = aGauge1.CapText;
		}
		/// <summary>
		/// A maxCount of zero derives the dial range from the current mode: PWM sets the preset
		/// from the resolution in the button's Tag, analog uses the default dial voltage, and angle
		/// uses 360. Quadrature counting with a CPR and a modulo, range limit or multiturn option
		/// recomputes the preset from the CPR and uses the CPR. A nonzero maxCount is used as
		/// given.
		/// </summary>
		private void SetMaxCount(uint maxCount)
		{
			// if any scale factor is sent then take calculate a new scale line frequency
			if (maxCount == 0)
			{
				// use the preset value
				if (optEncoderModePWM.Checked)
				{
					mPresetValue = ((string)optEncoderModePWM.Tag == PWM_10_BIT_RESOLUTION) ? MAX_TEN_BIT_VALUE : MAX_TWELVE_BIT_VALUE;
				}
				else if (optEncoderModeAnalog.Checked)
				{
					mPresetValue = 4;
					mMaxCount = DEFAULT_MAX_DIAL_VOLTAGE;
				}
				else if (optAngle.Checked)
				{
					mMaxCount = 360;
				}
				else if ((optEncoderModeQuadrature.Checked || optEncoderModePWM.Checked || optEncoderModeAnalog.Checked) && (optCount.Checked && mCPR > 0) && (optModuloN.Checked || optRangeLimit.Checked || chkShowMultiturn.Checked))
				{
					CalculatePresetFromCPR();
					mMaxCount = mCPR;
				}
			}
			else
			{
				mMaxCount = maxCount;
			}

			// The dial is redrawn only when the maximum differs from the gauge or the text box, so
			// calls with an unchanged range do nothing more.
			if ((mMaxCount > 0) && (((uint)aGauge1.MaxValue != mMaxCount) || (txtMaxDialValue.Text != mMaxCount.ToString())))
			{
				// attempt to break the range into an apropriate frequency
				long freq = 10;
				// Picks the largest divisor from 10 down to 4 and makes the major scale step max
				// divided by it. For example, 360 and 1000 both divide by 10, giving steps of 36
				// and 100, and 21 divides by 7 for a step of 3. With no such divisor, as for 11,
				// the step is 11 / 10 = 1.
				for (int freqDivisions = 10; freqDivisions > 3; freqDivisions--)
				{
					if (mMaxCount % freqDivisions == 0)
					{
						freq = freqDivisions;
						break;
					}
				}
				freq = mMaxCount / freq;
				aGauge1.MaxValue = mMaxCount;
				txtMaxDialValue.Text = mMaxCount.ToString();
				aGauge1.ScaleLinesMajorStepValue = freq;
				UpdateCount();
			}
		}
		#endregion

		#region Configuration [Mode]
		#region Encoder Mode
		/// <summary>
		/// Checks the option that matches the encoder mode bits of the motor setup register; a
		/// value outside the three known modes leaves the current selection alone.
		/// </summary>
		private void UpdateEncoderMode()
		{
			uint encoderMode = mEncoderMode & (uint)QSB.MotorSetup.EncoderModeMask;
			switch (encoderMode)
			{
				default:
					// No selection
					break;
				// Quadrature Mode Octet1
				case (int)QSB.MotorSetup.EncoderModeQuadratureMode:
					optEncoderModeQuadrature.Checked = true;
					break;
				case (int)QSB.MotorSetup.EncoderModePWMMode:
					optEncoderModePWM.Checked = true;
					// A clear PWM resolution bit means 10-bit. The label is stored in the button's
					// Tag, which SetMaxCount compares to choose the preset.
					if ((mEncoderMode & (uint)QSB.MotorSetup.EncoderModePWMResolutionMask) == 0)
					{
						optEncoderModePWM.Tag = PWM_10_BIT_RESOLUTION;
						lblPWMResolution.Text = PWM_10_BIT_RESOLUTION;
					}
					else
					{
						optEncoderModePWM.Tag = PWM_12_BIT_RESOLUTION;
						lblPWMResolution.Text = PWM_12_BIT_RESOLUTION;
					}
					break;
				case (int)QSB.MotorSetup.EncoderModeAnalogMode:
					optEncoderModeAnalog.Checked = true;
					break;
			}
		}
		#endregion

		#region Counter Mode [Free Running, Non-Recycle, Range Limit, Modulo-n]
		/// <summary>
		/// Retrieve the encoder's counter mode for Counter Mode [Free Running, Non-Recycle, Range Limit, Modulo-n]
		/// </summary>
		private void UpdateCounterModeRegister0Controls(uint counterModeRegister0)
		{
			// mUpdating guards against re-entry: a nested call made while one is in progress, for
			// example from a change event raised by the controls set here, does nothing.
			if (mUpdating == 0)
			{
				mUpdating++;

				// Quadrature Mode Octet
				byte quadratureMode = (byte)((counterModeRegister0 & (uint)QSB.CounterMode.QuadratureModeMask));
				UpdateQuadratureModeControls((QuadratureMode)quadratureMode);

				// Counter Mode Octet
				byte counterMode = (byte)((counterModeRegister0 & (uint)QSB.CounterMode.CounterModeMask) >> 2);
				// The counter mode field sits two bits up and the index configuration field four
				// bits up, so each is masked and shifted down to its enum value.
				UpdateCounterModeControls((CounterMode)counterMode);

				// QSB Counter Index Operation (4th octet) bits [5,4]
				byte indexConfiguration = (byte)((counterModeRegister0 & (uint)QSB.CounterMode.IndexConfigurationMask) >> 4);
				UpdateIndexConfigControls((IndexConfiguration)indexConfiguration);

				byte synchronousIndexConfiguration = (byte)((counterModeRegister0 & (uint)QSB.CounterMode.SynchronousIndexConfigurationMask));
				// Checked is set only when it differs, so no change event fires without need.
				if (chkIndexSynchronous.Checked != (synchronousIndexConfiguration == (uint)QSB.CounterMode.SynchronousIndexConfigurationMask))
				{
					chkIndexSynchronous.Checked = (synchronousIndexConfiguration == (uint)QSB.CounterMode.SynchronousIndexConfigurationMask);
				}

				SetMaxCount(0);

				mUpdating--;
			}
		}
		/// <summary>
		/// An option is only checked when it isn't already, so no needless CheckedChanged is
		/// raised; an unknown mode changes nothing. The two update methods below follow the same
		/// pattern.
		/// </summary>
		private void UpdateQuadratureModeControls(QuadratureMode mode)
		{
			switch (mode)
			{
				default:
					break;
				case QuadratureMode.ClockAndDirection:
					if (!optClockAndDirection.Checked)
					{
						optClockAndDirection.Checked = true;
					}
					break;
				case QuadratureMode.X2Multiplier:
					if (!optX2Multiplier.Checked)
					{
						optX2Multiplier.Checked = true;
					}
					break;
				case QuadratureMode.X4Multiplier:
					if (!optX4Multiplier.Checked)
					{
						optX4Multiplier.Checked = true;
					}
					break;
				case QuadratureMode.X1Multiplier:
					if (!optX1Multiplier.Checked)
					{
						optX1Multiplier.Checked = true;
					}
					break;
			}
		}
		/// <summary>
		/// The preset and match label and tooltip change with the mode: free running and
		/// non-recycle use "Match", range limit and modulo-n use "Preset". Both are set before the
		/// option is checked, so its handler already sees the new text.
		/// </summary>
		private void UpdateCounterModeControls(CounterMode mode)
		{
			switch (mode)
			{
				default:
					break;
				case CounterMode.FreeRunning:
					if (!optFreeRunning.Checked)
					{
						lblDTRRegister.Text = "Match";
						toolTip1.SetToolTip(txtPresetMatchRegister, MATCH_TEXT);
						optFreeRunning.Checked = true;
					}
					break;
				case CounterMode.NonRecycle:
					if (!optNonRecycle.Checked)
					{
						lblDTRRegister.Text = "Match";
						toolTip1.SetToolTip(txtPresetMatchRegister, MATCH_TEXT);
						optNonRecycle.Checked = true;
					}
					break;
				case CounterMode.RangeLimit:
					if (!optRangeLimit.Checked)
					{
						lblDTRRegister.Text = "Preset";
						toolTip1.SetToolTip(txtPresetMatchRegister, PRESET_TEXT);
						optRangeLimit.Checked = true;
					}
					break;
				case CounterMode.ModuloN:
					if (!optModuloN.Checked)
					{
						lblDTRRegister.Text = "Preset";
						toolTip1.SetToolTip(txtPresetMatchRegister, PRESET_TEXT);
						optModuloN.Checked = true;
					}
					break;
			}
		}
		private void UpdateIndexConfigControls(IndexConfiguration mode)
		{
			switch (mode)
			{
				default:
					break;
				case IndexConfiguration.DisableIndex:
					if (!optDisableIndex.Checked)
					{
						optDisableIndex.Checked = true;
					}
					break;
				case IndexConfiguration.PresetCounter:
					if (!optPresetCounter.Checked)
					{
						optPresetCounter.Checked = true;
					}
					break;
				case IndexConfiguration.ResetCounter:
					if (!optResetCounter.Checked)
					{
						optResetCounter.Checked = true;
					}
					break;
				case IndexConfiguration.CaptureCounter:
					if (!optCaptureCounter.Checked)
					{
						optCaptureCounter.Checked = true;
					}
					break;
			}
		}
		#endregion

		/// <summary>
		/// Update the counter enable, index inversion, output trigger and invert B controls
		/// from the encoder's counter mode register 1.
		/// </summary>
		private void UpdateCounterModeRegister1Controls(uint counterModeRegister1)
		{
			// Each flag compares the masked bit with the mask itself, and counting enabled is the
			// inverse of the counting-disabled bit. As in the register 0 method, mUpdating blocks
			// nested calls, and SetMaxCount(0) refreshes the dial range at the end.
			if (mUpdating == 0)
			{
				mUpdating++;

				// enble/disable counting
				byte countingDisabled = (byte)((counterModeRegister1 & (uint)QSB.CounterMode.CountingDisabled));
				if (chkCounterEnabled.Checked != !(countingDisabled == (uint)QSB.CounterMode.CountingDisabled))
				{
					chkCounterEnabled.Checked = !(countingDisabled == (uint)QSB.CounterMode.CountingDisabled);
				}

				// Invert Index Octet
				byte indexInverted = (byte)((counterModeRegister1 & (uint)QSB.CounterMode.IndexInverted));
				if (chkInvertIndex.Checked != (indexInverted == (uint)QSB.CounterMode.IndexInverted))
				{
					chkInvertIndex.Checked = (indexInverted == (uint)QSB.CounterMode.IndexInverted);
				}

				// Output Triggers Control Octets
				byte triggerIndexPulse = (byte)((counterModeRegister1 & (uint)QSB.CounterMode.TriggerIndexPulse));
				if (chkTriggerOnIndex.Checked != (triggerIndexPulse == (uint)QSB.CounterMode.TriggerIndexPulse))
				{
					chkTriggerOnIndex.Checked = (triggerIndexPulse == (uint)QSB.CounterMode.TriggerIndexPulse);
				}

				byte triggerOnMatch = (byte)((counterModeRegister1 & (uint)QSB.CounterMode.TriggerOnMatch));
				if (chkTriggerOnMatch.Checked != (triggerOnMatch == (uint)QSB.CounterMode.TriggerOnMatch))
				{
					chkTriggerOnMatch.Checked = (triggerOnMatch == (uint)QSB.CounterMode.TriggerOnMatch);
				}

				byte triggerOnRollover = (byte)((counterModeRegister1 & (uint)QSB.CounterMode.TriggerOnRollover));
				if (chkTriggerOnRollover.Checked != (triggerOnRollover == (uint)QSB.CounterMode.TriggerOnRollover))
				{
					chkTriggerOnRollover.Checked = (triggerOnRollover == (uint)QSB.CounterMode.TriggerOnRollover);
				}

				byte triggerOnRollunder = (byte)((counterModeRegister1 & (uint)QSB.CounterMode.TriggerOnRollunder));
				if (chkTriggerOnRollunder.Checked != (triggerOnRollunder == (uint)QSB.CounterMode.TriggerOnRollunder))
				{
					chkTriggerOnRollunder.Checked = (triggerOnRollunder == (uint)QSB.CounterMode.TriggerOnRollunder);
				}

				uint invertBIgnored = counterModeRegister1 & (uint)QSB.CounterMode.InvertBIgnored;
				if (chkInvertB.Checked != (invertBIgnored == (uint)QSB.CounterMode.InvertBIgnored))
				{
					chkInvertB.Checked = (invertBIgnored == (uint)QSB.CounterMode.InvertBIgnored);
				}

				SetMaxCount(0);

				mUpdating--;
			}
		}
		#endregion

		#region Device
		public override IDevice Device
		{
			// The register editor is given the device before the base class stores it, so both
			// work with the same device.
			set
			{
				mRegisterEditor.Device = value;
				base.Device = value;
			}
			get
			{
				return base.Device;
			}
		}
		#endregion

		#region Description
		public override string GetDescription()
		{
			// The description is added after the device's text only when it doesn't contain the
			// default description text.
			return Device + ((txtDescription.Text.Contains(DevicePanelSettings.DEFAULT_DESCRIPTION)) ? "" : " - " + txtDescription.Text);
		}
		#endregion Description
		#region Tabs
		/// <summary>
		/// Every tab change stops logging and cancels streaming before anything else, so no data
		/// collection continues behind a tab that is not shown. The register editor's timer is
		/// switched off and is enabled again only if its own tab is selected.
		/// </summary>
		private void tabConfiguration_SelectedIndexChanged(object sender, EventArgs e)
		{
			// Cancel data logging and streaming first
			btnStopLogging_Click(null, null);
			mStreamingCancelled = true;
			// Stop the Register Editor Timer, in case one of those tabs is selected
			mRegisterEditor.RefreshTimerEnabled = false;

			// Tabs are told apart by their displayed text, so renaming a tab in the designer stops
			// its case from matching.
			switch (tabConfiguration.SelectedTab.Text)
			{
				case "Encoder":
					// Coming back to the encoder tab refreshes the count at once, either from the
					// stream or by a direct read.
					if (optStreamCounter.Checked)
					{
						StreamEncoderCount();
					}
					else
					{
						mCountRead = mEncoder.GetCount();
					}
					break;
				case "Register Editor":
					mRegisterEditor.ReadAllRegisters();
					mRegisterEditor.RefreshTimerEnabled = true;
					break;
				case "Advanced":
					toolStripStatusLabel1.Text = "";
					break;
			}
		}
		#endregion
	}
}
