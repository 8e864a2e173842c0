/*
 * Hosts the controls and state for one QSB device inside the DevicePanel base and ties them to the
 * device, a background logging worker and a queued file writer. The constructor builds the
 * designer controls, loads the two toggle images and wires a BackgroundWorker. Its DoWork runs
 * LogInputData off the UI thread, its progress events refresh the sample count, and its completion
 * event reports the outcome, stops the writer and re-enables the logging controls. FileWriter
 * lazily gets a writer from FileQueueManager with a CSV header and routes its errors to a message
 * box on the UI thread. The Load handler creates the message queues, subscribes to the device's
 * register, open, close and error events, fills the labels and baud rate list, and then calls
 * Initialize. Settings are saved when the device is closing.
 */
using System;
using System.Collections.Generic;
using System.Windows.Forms;
using System.IO;
using SyreLix.External;
using System.Threading;
using System.Xml.XPath;
using System.Xml.Schema;

using System.Drawing;
using Excel = Microsoft.Office.Interop.Excel;
using System.ComponentModel;


namespace SyreLix
{
    [System.Runtime.InteropServices.ClassInterface(System.Runtime.InteropServices.ClassInterfaceType.AutoDual)]
    [System.Runtime.InteropServices.ComVisible(false)]
    public partial class DevicePanelQSB : DevicePanel
    {
        /// <summary>
        /// Designer container for components such as the timers, tooltip and image list.
        /// </summary>
        private System.ComponentModel.IContainer components;
        private System.Windows.Forms.Timer RefreshTimer;
        /// <summary>
        /// Display text for the two PWM resolutions that the panel can show.
        /// </summary>
        private const string PWM_10_BIT_RESOLUTION = "10 Bit Resolution";
        private const string PWM_12_BIT_RESOLUTION = "12 Bit Resolution";
        /// <summary>
        /// FileDialog filter strings are description|pattern pairs, so this one offers CSV files
        /// first and then all files.
        /// </summary>
        private const string EXCEL_FILE_FILTER = "Comma Separated Value Files (*.csv)|*.csv|All Files (*.*)|*.*";
        private const string EXCEL_FILE_EXTENSION = ".csv";
        private const string LOG_FILE_FILTER = "All Files (*.*)|*.*|Text Files (*.txt)|*.txt|Log Files (*.log)|*.log";
        private const string LOG_FILE_EXTENSION = ".log";
        private const string ACTIVITY_LOG = "Activity";
        private const string SAVE_FILE_DIALOG_TITLE = "Where do you want to save the log file?";
        /// <summary>
        /// Explanatory text about the match register's comparison with the quadrature counter and
        /// the Counter Status Match bit.
        /// </summary>
        private const string MATCH_TEXT = "The Match Register value will be compared to the quadrature counter value.  If the Trigger Event On Match is enabled and a match is detected, then the Counter Status Match bit will be set.";
        private const string PRESET_TEXT = "The Preset Register is used as a counter limit in Range-Limit mode or as a counter rollover in Modulo-N mode.";
        /// <summary>
        /// 1023 is 2^10 - 1 and 4095 is 2^12 - 1, the largest unsigned values that fit in 10 and 12
        /// bits.
        /// </summary>
        private const UInt32 MAX_TEN_BIT_VALUE = 1023;
        private const UInt32 MAX_TWELVE_BIT_VALUE = 4095;
        /// <summary>
        /// Upper bound on the number of activity log entries.
        /// </summary>
        private const UInt32 MAX_ACTIVITY_LOG_ENTRIES = 2000;
        /// <summary>
        /// A start of -90 with a 360 degree sweep draws a full circle. A start of 135 with a 270
        /// degree sweep ends at 405, which is 45 degrees, and leaves a 90 degree gap between 45 and
        /// 135.
        /// </summary>
        private const int BASE_ARC_START_ANGLE_NORMAL = -90;
        private const int BASE_ARC_SWEEP_ANGLE_NORMAL = 360;
        private const int BASE_ARC_START_ANGLE_SPEED = 135;
        private const int BASE_ARC_SWEEP_ANGLE_SPEED = 270;
        /// <summary>
        /// Equal to UInt32.MaxValue, 4294967295.
        /// </summary>
        private const UInt32 FOUR_BYTE_MAX = 0xFFFFFFFF;
        /// <summary>
        /// Default full-scale values for the dial in its speed and voltage readings.
        /// </summary>
        private const UInt32 DEFAULT_MAX_DIAL_SPEED = 3000;
        private const UInt32 DEFAULT_MAX_DIAL_VOLTAGE = 5;
        private const UInt16 DEFAULT_STREAMING_INTERVAL = 65;   // Streaming interval of 65 milliseconds.
        /// <summary>
        /// Column positions for the description and repeat-count columns.
        /// </summary>
        private const Int32 COL_DESCRIPTION_INDEX = 2;
        private const Int32 COL_REPEAT_INDEX = 3;
        private const Int32 LOGGING_REFRESH_INTERVAL = 500;
        /// <summary>
        /// Number of data collection columns.
        /// </summary>
        private const Int32 DATA_COLLECTION_COLUMN_COUNT = 6;

        /// <summary>
        /// Created and wired in the constructor. It must exist before any logging run is started.
        /// </summary>
        private BackgroundWorker mLoggingBackgroundWorker;
        /// <summary>
        /// Missing.Value is the standard placeholder for omitted optional arguments in Excel COM
        /// interop calls.
        /// </summary>
        private readonly object mMissingValue = global::System.Reflection.Missing.Value;

        /// <summary>
        /// Polling is on by default, with an interval of 50.
        /// </summary>
        private Boolean mPollingEnabled = true;
        private Int32 mPollingInterval = 50;
        /// <summary>
        /// Change flags that record whether the digital I/O or the encoder status has changed.
        /// </summary>
        private Boolean mDigitalIOChanged = false;
        private Boolean mEncoderStatusChanged = false;
        private string mLogFileName = string.Empty;
        private Boolean mStreamingCancelled;
        private Boolean mStreamingToExcel;
        private DateTime mPanelLoadTimeStamp;
        /// <summary>
        /// Excel automation objects used when streaming data to a worksheet.
        /// </summary>
        private Excel.Application mExcelApp;
        private Excel.Workbook mExcelWorkBook;
        private Excel.Worksheet mExcelWorkSheet;
        private FileQueueWriter mFileWriter;
        private Double mLastLoggedValue;
        private Double mLoggedValue;
        private Double mSpeed;
        private IDigitalIO mDigitalIO;
        private IEncoder mEncoder;
        private IMotorControl mMotor;
        private Int32 mUpdating;
        private IRegisterManager mRegister;
        private Int64 mLoggedTimeDifference;
        private Int64 mCountReadDifference;
        private Int64 mTimeReadDifference;
        /// <summary>
        /// Both queues stay null until the Load handler creates them.
        /// </summary>
        private Queue<MessageEventArgs> mLogMessages;
        private Queue<RegisterChangeEventArgs> mRegisterChangeEvents;
        private String mDisplayUnits;
        /// <summary>
        /// Thread used for polling the device.
        /// </summary>
        private System.Threading.Thread mThreadedPolling;

        /// <summary>
        /// Fields without an access modifier are private by default. These hold the current and
        /// previous readings, so a change can be detected by comparing each pair.
        /// </summary>
        UInt32 mCountChangeThreshold;
        UInt32 mCountRead = 0;
        UInt32 mCPR;
        UInt32 mEncoderMode;
        UInt32 mEncoderStatus = 0;
        UInt32 mIOValue = 0;
        UInt32 mLastCountRead = 0;
        UInt32 mLastEncoderStatus = 0;
        UInt32 mLastExcelWriteTime;
        UInt32 mLastIOValue;
        UInt32 mLastTimeRead = 0;
        UInt32 mLoggedTime;
        UInt32 mMaxCount;
        UInt32 mOriginalResponseFormat;
        UInt32 mPresetValue = 0;
        UInt32 mResponseFormat;
        UInt32 mSampleInterval;
        UInt32 mSamplesCollected;
        UInt32 mSamplesToCollect;
        UInt32 mTimeRead;

        /// <summary>
        /// Designer-generated controls. InitializeComponent creates and lays them out.
        /// </summary>
        private SyreLix.External.AGauge aGauge1;
        private NumericUpDown nudPollRateInterval;
        private Label label21;
        private QSBRegisterEditorPanel mRegisterEditor;
        private CheckBox chkEnableMotorControl;
        private TrackBar trackBarJogSpeed;
        private NumericUpDown nudJogRate;
        private NumericUpDown nudAcceleration;
        private NumericUpDown nudStepRate;
        private NumericUpDown nudStepsToMove;
        private Label lblMotorStatus;
        private Button btnResume;
        private Button btnPause;
        private Button btnHalt;
        private Button btnStop;
        private Button btnStart;
        private Label label22;
        private Label lblStepRate;
        private Button btnSwapSignOnJogRate;
        private Button btnSwapSignOnStepsToMove;
        private Label lblSteps;
        private Label lblAcceleration;
        private GroupBox groupBox12;
        private RadioButton optPollDigitalIOState;
        private RadioButton optDigitalIOUpdateDisabled;
        private RadioButton optStreamDigitalIOUpdates;
        private Label label12;
        private CheckBox chkInterruptEnableBit0;
        private CheckBox chkInterruptEnableBit1;
        private Label lblBit1;
        private Label lblBit0;
        private Label lblBit2;
        private Label lblBit3;
        private CheckBox chkInterruptEnableBit2;
        private Label label5;
        private Label label18;
        private CheckBox chkInterruptEnableBit3;
        private Label label19;
        private Label label20;
        private Panel panelUnderMotorControl;
        private Label lblUnderMotorControl;
        private Panel quadratureModePanel;
        private CheckBox chkDisplayDialGauge;
        private GroupBox groupBox11;
        private RadioButton optPollStatus;
        private RadioButton optStatusUpdateDisabled;
        private RadioButton optStreamStatus;
        private GroupBox groupBox10;
        private RadioButton optPollCounter;
        private RadioButton optCounterUpdateDisabled;
        private RadioButton optStreamCounter;
        private GroupBox groupBox4;
        private RadioButton optX4Multiplier;
        private RadioButton optX2Multiplier;
        private RadioButton optX1Multiplier;
        private RadioButton optClockAndDirection;
        private CheckBox chkInvertB;
        private CheckBox chkCounterEnabled;
        private TextBox txtCounter;
        private Button btnResetCount;
        private CheckBox chkInvertIndex;
        private RadioButton optCaptureCounter;
        private RadioButton optResetCounter;
        private RadioButton optPresetCounter;
        private RadioButton optDisableIndex;
        private GroupBox groupBox13;
        private Label label31;
        private Label label30;
        private Label label28;
        private PictureBox picStatusNegative;
        private Button btnClearEncoderStatus;
        private PictureBox picStatusCountUp;
        private Label label29;
        private PictureBox picStatusEnabled;
        private PictureBox picStatusIndex;
        private Label label27;
        private Label label25;
        private PictureBox picStatusMatch;
        private Label label24;
        private PictureBox picStatusRollunder;
        private PictureBox picStatusRollover;
        private GroupBox groupBox5;
        private RadioButton optModuloN;
        private RadioButton optNonRecycle;
        private RadioButton optRangeLimit;
        private RadioButton optFreeRunning;
        private TextBox txtCPR;
        private Label lblDTRRegister;
        private CheckBox chkDisplayIO;
        private Panel panelIOStatus;
        private Label lblOutput;
        private Label label3;
        private Label lblSerialNumber;
        private Label lblFirmware;
        private Label lblProduct;
        private Label label2;
        private PictureBox picDeviceIcon;
        private NumericUpDown nudSamplesToCollect;
        private Button btnSetLogFileName;
        private TextBox txtLogFileName;
        private Label label23;
        private Button btnStartLogging;
        private Button btnStopLogging;
        private RadioButton optAppendToLogFile;
        private RadioButton optOverwriteLogFile;
        private NumericUpDown nudMaxDataLogEntries;
        private NumericUpDown nudSamplingPeriod;
        private Label label35;
        private Label label36;
        private Button btnReadLogFile;
        private Button btnClearLogListView;
        private ListViewNF lvDataLog;
        private ColumnHeader colRecord;
        private ColumnHeader colCount;
        private ColumnHeader colStatus;
        private ColumnHeader colInput;
        private ColumnHeader colTimeStamp;
        private ColumnHeader colTimeDiffInSeconds;
        private Label lblSamplesCollected;
        private ListViewNF lvActivity;
        private ColumnHeader colTime;
        private ColumnHeader colSerialNo;
        private ColumnHeader colDescription;
        private ColumnHeader colRepeated;
        private Button btnSaveActivityLogToFile;
        private Button btnClearActivityListView;
        private CheckBox chkLogOutgoingMessages;
        private CheckBox chkLogInCommingMessages;
        private System.Windows.Forms.Timer PollingTimer;
        private GroupBox groupBox6;
        private RadioButton optEncoderModeAnalog;
        private RadioButton optEncoderModePWM;
        private RadioButton optEncoderModeQuadrature;
        private Panel panelPWMResolution;
        private Label label38;
        private Label label9;
        private Label label39;
        private GroupBox groupBox2;
        private CheckBox chkEndOfResponseSpaceDelimited;
        private CheckBox chkEndOfResponseIncludeTimeStamp;
        private CheckBox chkEndOfResponseIncludeCarriageReturn;
        private CheckBox chkEndOfResponseIncludeLineFeed;
        private Label label47;
        private TextBox txtPresetMatchRegister;
        private TabControl tabConfiguration;
        private TabPage tabEncoder;
        private TabPage tabDigitalIO;
        private TabPage tabMotorControl;
        private TabPage tabRegisterEditor;
        private TabPage tabDataLogging;
        private TabPage tabActivityLog;
        private TabPage tabGeneral;
        private GroupBox groupBox7;
        private Label label11;
        private TextBox txtMaxDialValue;
        private RadioButton optSpeed;
        private RadioButton optAngle;
        private RadioButton optCount;
        private GroupBox groupBox3;
        private Label label6;
        private Label lblIntervalTimerInfo;
        private NumericUpDown nudRefreshDisplayInterval;
        private Button btnSaveSettings;
        private PictureBox picInputBit0Indicator;
        private PictureBox picInputBit3Indicator;
        private PictureBox picInputBit2Indicator;
        private PictureBox picInputBit1Indicator;
        private Button btnSaveSettingsIO;
        private RadioButton optJog;
        private RadioButton optMove;
        private Panel panelMove;
        private Label lblForward;
        private Label lblReverse;
        private Label lblCenterMark;
        private ToggleSwitch toggleOutputStateBit0;
        private ToggleSwitch toggleOutputStateBit2;
        private ToggleSwitch toggleOutputStateBit1;
        private ToggleSwitch toggleDirectionBit2;
        private ToggleSwitch toggleDirectionBit1;
        private ToggleSwitch toggleDirectionBit0;
        private ToggleSwitch toggleInterruptPolarity2;
        private ToggleSwitch toggleInterruptPolarity1;
        private ToggleSwitch toggleInterruptPolarity3;
        private ToggleSwitch toggleInterruptPolarity0;
        private ToggleSwitch toggleOutputBit2;
        private ToggleSwitch toggleOutputBit1;
        private ToggleSwitch toggleOutputBit3;
        private Label lblInputBit3Title;
        private Label lblInputBit2Title;
        private Label lblInputBit1Title;
        private PictureBox picInputBit3;
        private PictureBox picInputBit2;
        private PictureBox picInputBit1;
        private Label lblInputBit0Title;
        private Label lblInput;
        private Panel panel4;
        private Panel panel3;
        private Panel panel2;
        private Panel panel1;
        private Panel panel5;
        private CheckBox chkDisplayConfigurationTab;
        private ImageList imageList2;
        private Panel panelInputStateBits1To3NotAvailable;
        private Panel panelOutputStateBits1To3NotAvailable;
        private Panel panelInterruptPolarityBits1To3NotAvailable;
        private Panel panelInterruptBits1To3NotAvailable;
        private Panel panelDirectionBits1To3NotAvailable;
        private ToggleSwitch toggleOutputStateBit3;
        private ToggleSwitch toggleDirectionBit3;
        private Label lblPWMResolution;
        private Label lblEncoderCaptureRegister;
        private Label lblStatusRegister;
        private Label lblCapturedCounterValue;
        private NumericUpDown nudEncoderCountThreshold;
        private Label label7;
        private Label label10;
        private Label label8;
        private Label label13;
        private Label label14;
        private Label label15;
        private Label label16;
        private Label label17;
        private Label label26;
        private Label label34;
        private Label label37;
        private Label label42;
        private Label label48;
        private Label label49;
        private Label label50;
        private Button btnCloseDeviceConnection;
        private GroupBox groupBox8;
        private Panel panelConnectionClosed1;
        private Label label51;
        private Panel panelConnectionClosed2;
        private Label label53;
        private Panel panelConnectionClosed3;
        private Label label54;
        private Label label52;
        private Panel panelConnectionClosed4;
        private Label label56;
        private Panel panelConnectionClosed5;
        private Label label57;
        private Panel panel10;
        private Label label58;
        private Label label55;
        private Panel panelConnectionClosed6;
        private Label label59;
        private ToolTip toolTip1;
        private Label label60;
        private NumericUpDown nudInputBufferSize;
        private GroupBox groupBox1;
        private CheckBox chkTriggerOnRollunder;
        private CheckBox chkTriggerOnRollover;
        private CheckBox chkTriggerOnMatch;
        private CheckBox chkTriggerOnIndex;
        private Panel panel6;
        private Panel panel7;
        private Label label61;
        private Label label62;
        private Label label63;
        private Label label64;
        private CheckBox chkTriggerOutEnable;
        private Label label41;
        private CheckBox chkIndexSynchronous;
        private Label lblSignedCount;
        private Label label40;
        private Label lblRevolutions;
        private Label label65;
        private Label lblUnitsLabel;
        private Label lblCount;
        private CheckBox chkShowMultiturn;
        private Label lblCalculatedPosition;
        private Label label66;
        private PictureBox picLEDGreen;
        private PictureBox picLEDGrey;
        private PictureBox picToggleDown;
        private PictureBox picToggleUp;
        private CheckBox chkStreamToExcel;
        private CheckBox chkStreamEncoderStatusChangeToExcel;
        private CheckBox chkStreamInputChangeToExcel;
        private CheckBox chkStreamEncoderChangeToExcel;
        private CheckBox chkRecycleSampleCounter;
        private Label label67;
        private Label lblVersion;
        private PictureBox picInputBit0;
        private ToggleSwitch toggleOutputBit0;
        private ComboBox cbBaudRateCode;
        private Label label1;
        private Label label68;
        private TextBox txtDescription;
        private Panel pnlTitle;
        private Label lblChangeThreshold;
        private StatusStrip miniToolStrip;
        private ToolStripStatusLabel toolStripStatusLabel1;
        private ToolStripStatusLabel toolStripBufferSize;
        private ToolStripProgressBar inputBufferLengthIndicator;
        private ToolStripStatusLabel toolStripStatusLabel2;
        private StatusStrip statusStrip1;
        private GroupBox grpDataLoggingSettings;
        private Label label4;
        private FlowLayoutPanel flowLayoutPanel1;
        private GroupBox grpExcelLogging;
        private CheckBox chkCaptureEncoderStatusChanges;
        private CheckBox chkCaptureInputChanges;
        private TextBox txtDataLoggingStatus;
        private ColumnHeader colSerialNumber;
        private Label label33;

        /// <summary>
        /// The constructor sets up the controls, the image list and the logging worker.
        /// Device-dependent setup is left to the Load handler, where the Device is available.
        /// </summary>
        public DevicePanelQSB()
        {
            // Resets the count, preset, time and status readings and their previous values to zero
            // before the controls are built.
            mCountRead = 0;
            mLastCountRead = 0;
            mPresetValue = 0;
            mLastTimeRead = 0;
            mEncoderStatus = 0;
            mLastEncoderStatus = 0;

            // This must run first, because it creates imageList2, the picture boxes and every
            // other control that the following lines use. Without it they would be null.
            InitializeComponent();
            
            // Add the toggle images to the image list
            this.imageList2.Images.Add(picToggleUp.Image);
            // The up image is appended before the down image, so within what this adds, the up
            // image comes first and the down image second.
            this.imageList2.Images.Add(picToggleDown.Image);

            // Setup the background worker
            mLoggingBackgroundWorker = new BackgroundWorker();
            // DoWork runs on a thread-pool thread. When RunWorkerAsync is called from the UI
            // thread, ProgressChanged and RunWorkerCompleted are raised back on the UI thread.
            mLoggingBackgroundWorker.DoWork += new DoWorkEventHandler(LoggingBackgroundWorker_DoWork);
            mLoggingBackgroundWorker.ProgressChanged += new ProgressChangedEventHandler(LoggingBackgroundWorker_ProgressChanged);
            mLoggingBackgroundWorker.RunWorkerCompleted += new RunWorkerCompletedEventHandler(LoggingBackgroundWorker_RunWorkerCompleted);
            // Without these flags, ReportProgress and CancelAsync would throw
            // InvalidOperationException.
            mLoggingBackgroundWorker.WorkerReportsProgress = true;
            mLoggingBackgroundWorker.WorkerSupportsCancellation = true;

            // OnDeviceClosing comes from the base panel. Hooking it here lets the panel save its
            // settings before the device goes away.
            OnDeviceClosing += DevicePanelQSB_OnDeviceClosing;
        }

        /// <summary>
        /// Runs when the device is closing and saves the panel settings.
        /// </summary>
        private void DevicePanelQSB_OnDeviceClosing(object sender, EventArgs e)
        {
            SaveSettings();
        }

        /// <summary>
        /// Runs on the worker thread, so LogInputData must not touch controls directly. Its
        /// progress reaches the UI through the ProgressChanged handler.
        /// </summary>
        private void LoggingBackgroundWorker_DoWork(object sender, DoWorkEventArgs e)
        {
            LogInputData();
        }

        /// <summary>
        /// The count comes from the shared mSamplesCollected field, not from e.ProgressPercentage.
        /// Refresh repaints the label at once, instead of waiting for the next paint cycle.
        /// </summary>
        private void LoggingBackgroundWorker_ProgressChanged(object sender, ProgressChangedEventArgs e)
        {
            this.lblSamplesCollected.Text = mSamplesCollected.ToString();
            this.lblSamplesCollected.Refresh();
        }
        
        /// <summary>
        /// Hands the worker's completion to ReportTaskCompleted, on the UI thread.
        /// </summary>
        private void LoggingBackgroundWorker_RunWorkerCompleted(object sender, RunWorkerCompletedEventArgs e)
        {
            ReportTaskCompleted(e);
        }

        /// <summary>
        /// Logs how logging ended, stops the file writer and puts the logging controls back into
        /// their idle state.
        /// </summary>
        private void ReportTaskCompleted(RunWorkerCompletedEventArgs e)
        {
            // Cancellation is checked before the error, so a run that was cancelled and also
            // failed is reported as cancelled.
            if (e.Cancelled)
            {
                Log("Logging cancelled.");
            }

            else if (e.Error != null)
            {
                Log("Error while performing background operation.");
            }

            else
            {
                Log("Logging ended.");
            }

            // This goes through the FileWriter property. If no writer exists yet, one is obtained
            // from the manager before Stop is called.
            FileWriter.Stop();
            // Start is enabled and Stop is disabled, so a new run can begin but the finished one
            // cannot be stopped twice.
            btnStartLogging.Enabled = true;
            nudSamplesToCollect.Enabled = true;
            txtLogFileName.Enabled = true;
            btnStopLogging.Enabled = false;
            grpDataLoggingSettings.Enabled = true;
            grpExcelLogging.Enabled = true;
        }

        /// <summary>
        /// The writer is created on first access, using the current LogFileName, display units and
        /// append setting. Later changes to those values do not affect a writer that already
        /// exists. If mDisplayUnits is null, string concatenation treats it as empty, and the
        /// header's third field becomes blank ("Serial No.,Record,,Status,...").
        /// </summary>
        public FileQueueWriter FileWriter
        {
            get
            {
                if (mFileWriter == null)
                {
                    // This assigns through the setter rather than the field, so the new writer's
                    // OnError is hooked up.
                    FileWriter = FileQueueManager.Instance().
                        GetFileQueueWriter(LogFileName, "Serial No.,Record," + mDisplayUnits + 
                                            ",Status,Input,Time Stamp,Time Difference (ms)", IsLogAppended);
                }
                return mFileWriter;
            }

            set
            {
                // Reassigning the same instance is ignored, which keeps FileWriter_OnError from
                // being subscribed twice.
                if (mFileWriter != value)
                {
                    if (mFileWriter != null)
                    {
                        // Unhooks the old writer so it no longer reports errors to this panel.
                        mFileWriter.OnError -= FileWriter_OnError;
                    }

                    mFileWriter = value;

                    if (mFileWriter != null)
                    {
                        // A null value clears the writer without subscribing. The next get then
                        // creates a fresh writer.
                        mFileWriter.OnError += FileWriter_OnError;
                    }
                }
            }
        }

        /// <summary>
        /// The writer may raise errors from its own thread, so the handler re-enters itself on the
        /// UI thread before showing anything.
        /// </summary>
        private void FileWriter_OnError(ErrorMessageEventArgs args)
        {
            if (InvokeRequired)
            {
                MethodInvoker method = delegate() { FileWriter_OnError(args); };
                // BeginInvoke only posts the call and returns, so the writer's thread is not
                // blocked while the message box is open. The re-entered call sees InvokeRequired
                // as false and reaches the message box.
                BeginInvoke(method);
                return;
            }

            // Shows a modal message box owned by this panel.
            MessageBox.Show(this, args.Message, "Error Writing to File", MessageBoxButtons.OK, MessageBoxIcon.Error);
        }

        /// <summary>
        /// Load runs after construction, once the Device is set. The device-specific setup happens
        /// here and ends with Initialize.
        /// </summary>
        private void DevicePanelQSB_Load(object sender, EventArgs e)
        {
            // Records when the panel was loaded.
            mPanelLoadTimeStamp = DateTime.Now;

            // The queues are created before the device events are subscribed, because those
            // handlers can add to them.
            mRegisterChangeEvents = new Queue<RegisterChangeEventArgs>();
            mLogMessages = new Queue<MessageEventArgs>();
            // Clears the stored I/O value before the device events are hooked up.
            mIOValue = 0;

            ((QSB)Device).OnRegisterValueChanged += new RegisterChangeEventHandler(DevicePanelQSB_OnRegisterValueChanged);
            ((QSB)Device).OnClosed += new EventHandler(DevicePanelQSB_OnClosed);
            ((QSB)Device).OnOpened += new EventHandler(DevicePanelQSB_OnOpened);
            ((QSB)Device).OnError += new ErrorMessageEventHandler(DevicePanelQSB_OnError);

            // Converts the device's icon to a bitmap for the PictureBox.
            this.picDeviceIcon.Image = Device.GetIcon().ToBitmap();

            lblProduct.Text = Device.ToString();
            lblFirmware.Text = Device.FirmwareVersion;
            // Shows the version of the assembly that defines QSB, not the device firmware, which
            // is shown on the line above.
            lblVersion.Text = System.Reflection.Assembly.GetAssembly(typeof(SyreLix.QSB)).GetName().Version.ToString();
            // Detaches the handler so that setting SelectedIndex from code does not run it as if
            // the user had picked a rate. If FindStringExact finds no match, it returns -1 and the
            // selection is cleared.
            this.cbBaudRateCode.SelectedIndexChanged -= cbBaudRateCode_SelectedIndexChanged;
            this.cbBaudRateCode.SelectedIndex = this.cbBaudRateCode.FindStringExact(((QSB)Device).BaudRate.ToString());
            // Int32.Parse throws FormatException if FirmwareVersion is not a plain integer. A
            // version of "13" disables the list and "14" or above enables it.
            this.cbBaudRateCode.Enabled = (Int32.Parse(this.Device.FirmwareVersion) >= 14);
            // Reattaches the handler, so later choices made by the user are handled.
            this.cbBaudRateCode.SelectedIndexChanged +=cbBaudRateCode_SelectedIndexChanged;
            // IsAssignableFrom checks the device's runtime type, so capturing input changes is
            // offered only when the device class implements IDigitalIO.
            chkCaptureInputChanges.Enabled = typeof(SyreLix.IDigitalIO).IsAssignableFrom(Device.GetType());
            if (!chkCaptureInputChanges.Enabled)
            {
                // Unchecks the box so that a disabled option cannot stay checked.
                this.chkCaptureInputChanges.Checked = false;
            }

            // Streaming input changes to Excel depends on capturing them, so it follows the same
            // enabled state.
            chkStreamInputChangeToExcel.Enabled = this.chkCaptureInputChanges.Enabled;

            // Shows the device serial number as text.
            lblSerialNumber.Text = Device.SerialNumber.ToString();

            // Do all of the initialization
            Initialize();
        }
    }
}
