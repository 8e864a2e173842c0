namespace SyreLix
{
    using System;
    using System.Resources;
    using System.ComponentModel;
    using System.Drawing;
    using System.Windows.Forms;
    using SyreLix.External;
    using System.Threading;

    public partial class DevicePanelQSB : DevicePanel
    {
        private void InitializeComponent()
        {
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(DevicePanelQSB));
            this.RefreshTimer = new System.Windows.Forms.Timer();
            this.groupBox2 = new System.Windows.Forms.GroupBox();
            this.chkEndOfResponseSpaceDelimited = new System.Windows.Forms.CheckBox();
            this.chkEndOfResponseIncludeTimeStamp = new System.Windows.Forms.CheckBox();
            this.chkEndOfResponseIncludeCarriageReturn = new System.Windows.Forms.CheckBox();
            this.chkEndOfResponseIncludeLineFeed = new System.Windows.Forms.CheckBox();
            this.nudPollRateInterval = new System.Windows.Forms.NumericUpDown();
            this.label21 = new System.Windows.Forms.Label();
            this.lblSamplesCollected = new System.Windows.Forms.Label();
            this.lvDataLog = new SyreLix.ListViewNF();
            this.colSerialNumber = new System.Windows.Forms.ColumnHeader();
            this.colRecord = new System.Windows.Forms.ColumnHeader();
            this.colCount = new System.Windows.Forms.ColumnHeader();
            this.colStatus = new System.Windows.Forms.ColumnHeader();
            this.colInput = new System.Windows.Forms.ColumnHeader();
            this.colTimeStamp = new System.Windows.Forms.ColumnHeader();
            this.colTimeDiffInSeconds = new System.Windows.Forms.ColumnHeader();
            this.btnReadLogFile = new System.Windows.Forms.Button();
            this.btnStartLogging = new System.Windows.Forms.Button();
            this.btnClearLogListView = new System.Windows.Forms.Button();
            this.btnStopLogging = new System.Windows.Forms.Button();
            this.optAppendToLogFile = new System.Windows.Forms.RadioButton();
            this.optOverwriteLogFile = new System.Windows.Forms.RadioButton();
            this.nudMaxDataLogEntries = new System.Windows.Forms.NumericUpDown();
            this.nudSamplingPeriod = new System.Windows.Forms.NumericUpDown();
            this.nudSamplesToCollect = new System.Windows.Forms.NumericUpDown();
            this.btnSetLogFileName = new System.Windows.Forms.Button();
            this.label35 = new System.Windows.Forms.Label();
            this.label36 = new System.Windows.Forms.Label();
            this.txtLogFileName = new System.Windows.Forms.TextBox();
            this.label23 = new System.Windows.Forms.Label();
            this.chkEnableMotorControl = new System.Windows.Forms.CheckBox();
            this.trackBarJogSpeed = new System.Windows.Forms.TrackBar();
            this.nudJogRate = new System.Windows.Forms.NumericUpDown();
            this.nudAcceleration = new System.Windows.Forms.NumericUpDown();
            this.nudStepRate = new System.Windows.Forms.NumericUpDown();
            this.nudStepsToMove = new System.Windows.Forms.NumericUpDown();
            this.lblMotorStatus = new System.Windows.Forms.Label();
            this.label22 = new System.Windows.Forms.Label();
            this.lblStepRate = new System.Windows.Forms.Label();
            this.btnSwapSignOnJogRate = new System.Windows.Forms.Button();
            this.btnSwapSignOnStepsToMove = new System.Windows.Forms.Button();
            this.lblSteps = new System.Windows.Forms.Label();
            this.lblAcceleration = new System.Windows.Forms.Label();
            this.groupBox12 = new System.Windows.Forms.GroupBox();
            this.optPollDigitalIOState = new System.Windows.Forms.RadioButton();
            this.optDigitalIOUpdateDisabled = new System.Windows.Forms.RadioButton();
            this.optStreamDigitalIOUpdates = new System.Windows.Forms.RadioButton();
            this.label12 = new System.Windows.Forms.Label();
            this.chkInterruptEnableBit0 = new System.Windows.Forms.CheckBox();
            this.chkInterruptEnableBit1 = new System.Windows.Forms.CheckBox();
            this.lblBit1 = new System.Windows.Forms.Label();
            this.lblBit0 = new System.Windows.Forms.Label();
            this.lblBit2 = new System.Windows.Forms.Label();
            this.lblBit3 = new System.Windows.Forms.Label();
            this.chkInterruptEnableBit2 = new System.Windows.Forms.CheckBox();
            this.label5 = new System.Windows.Forms.Label();
            this.label18 = new System.Windows.Forms.Label();
            this.chkInterruptEnableBit3 = new System.Windows.Forms.CheckBox();
            this.label39 = new System.Windows.Forms.Label();
            this.label19 = new System.Windows.Forms.Label();
            this.label20 = new System.Windows.Forms.Label();
            this.panelUnderMotorControl = new System.Windows.Forms.Panel();
            this.lblUnderMotorControl = new System.Windows.Forms.Label();
            this.toggleInterruptPolarity2 = new SyreLix.ToggleSwitch();
            this.imageList2 = new System.Windows.Forms.ImageList();
            this.toggleInterruptPolarity1 = new SyreLix.ToggleSwitch();
            this.toggleOutputStateBit2 = new SyreLix.ToggleSwitch();
            this.toggleOutputStateBit1 = new SyreLix.ToggleSwitch();
            this.toggleDirectionBit2 = new SyreLix.ToggleSwitch();
            this.toggleDirectionBit1 = new SyreLix.ToggleSwitch();
            this.picInputBit2Indicator = new System.Windows.Forms.PictureBox();
            this.picInputBit1Indicator = new System.Windows.Forms.PictureBox();
            this.groupBox6 = new System.Windows.Forms.GroupBox();
            this.optEncoderModeAnalog = new System.Windows.Forms.RadioButton();
            this.optEncoderModePWM = new System.Windows.Forms.RadioButton();
            this.optEncoderModeQuadrature = new System.Windows.Forms.RadioButton();
            this.quadratureModePanel = new System.Windows.Forms.Panel();
            this.picToggleDown = new System.Windows.Forms.PictureBox();
            this.picToggleUp = new System.Windows.Forms.PictureBox();
            this.picLEDGreen = new System.Windows.Forms.PictureBox();
            this.picLEDGrey = new System.Windows.Forms.PictureBox();
            this.chkShowMultiturn = new System.Windows.Forms.CheckBox();
            this.lblCalculatedPosition = new System.Windows.Forms.Label();
            this.label66 = new System.Windows.Forms.Label();
            this.groupBox1 = new System.Windows.Forms.GroupBox();
            this.chkTriggerOnRollunder = new System.Windows.Forms.CheckBox();
            this.chkTriggerOnRollover = new System.Windows.Forms.CheckBox();
            this.chkTriggerOnMatch = new System.Windows.Forms.CheckBox();
            this.chkTriggerOnIndex = new System.Windows.Forms.CheckBox();
            this.lblRevolutions = new System.Windows.Forms.Label();
            this.lblSignedCount = new System.Windows.Forms.Label();
            this.lblEncoderCaptureRegister = new System.Windows.Forms.Label();
            this.groupBox3 = new System.Windows.Forms.GroupBox();
            this.optCaptureCounter = new System.Windows.Forms.RadioButton();
            this.chkIndexSynchronous = new System.Windows.Forms.CheckBox();
            this.chkInvertIndex = new System.Windows.Forms.CheckBox();
            this.optResetCounter = new System.Windows.Forms.RadioButton();
            this.optPresetCounter = new System.Windows.Forms.RadioButton();
            this.optDisableIndex = new System.Windows.Forms.RadioButton();
            this.groupBox11 = new System.Windows.Forms.GroupBox();
            this.optPollStatus = new System.Windows.Forms.RadioButton();
            this.optStatusUpdateDisabled = new System.Windows.Forms.RadioButton();
            this.optStreamStatus = new System.Windows.Forms.RadioButton();
            this.btnSaveSettings = new System.Windows.Forms.Button();
            this.groupBox4 = new System.Windows.Forms.GroupBox();
            this.optX4Multiplier = new System.Windows.Forms.RadioButton();
            this.optX2Multiplier = new System.Windows.Forms.RadioButton();
            this.optX1Multiplier = new System.Windows.Forms.RadioButton();
            this.optClockAndDirection = new System.Windows.Forms.RadioButton();
            this.label47 = new System.Windows.Forms.Label();
            this.label40 = new System.Windows.Forms.Label();
            this.label65 = new System.Windows.Forms.Label();
            this.label41 = new System.Windows.Forms.Label();
            this.groupBox7 = new System.Windows.Forms.GroupBox();
            this.label11 = new System.Windows.Forms.Label();
            this.txtMaxDialValue = new System.Windows.Forms.TextBox();
            this.optSpeed = new System.Windows.Forms.RadioButton();
            this.optAngle = new System.Windows.Forms.RadioButton();
            this.optCount = new System.Windows.Forms.RadioButton();
            this.groupBox13 = new System.Windows.Forms.GroupBox();
            this.lblStatusRegister = new System.Windows.Forms.Label();
            this.label31 = new System.Windows.Forms.Label();
            this.label30 = new System.Windows.Forms.Label();
            this.label28 = new System.Windows.Forms.Label();
            this.picStatusNegative = new System.Windows.Forms.PictureBox();
            this.btnClearEncoderStatus = new System.Windows.Forms.Button();
            this.label9 = new System.Windows.Forms.Label();
            this.picStatusCountUp = new System.Windows.Forms.PictureBox();
            this.label29 = new System.Windows.Forms.Label();
            this.picStatusEnabled = new System.Windows.Forms.PictureBox();
            this.picStatusIndex = new System.Windows.Forms.PictureBox();
            this.label27 = new System.Windows.Forms.Label();
            this.label25 = new System.Windows.Forms.Label();
            this.picStatusMatch = new System.Windows.Forms.PictureBox();
            this.label24 = new System.Windows.Forms.Label();
            this.picStatusRollunder = new System.Windows.Forms.PictureBox();
            this.picStatusRollover = new System.Windows.Forms.PictureBox();
            this.lblDTRRegister = new System.Windows.Forms.Label();
            this.chkInvertB = new System.Windows.Forms.CheckBox();
            this.chkCounterEnabled = new System.Windows.Forms.CheckBox();
            this.label38 = new System.Windows.Forms.Label();
            this.btnResetCount = new System.Windows.Forms.Button();
            this.txtPresetMatchRegister = new System.Windows.Forms.TextBox();
            this.txtCPR = new System.Windows.Forms.TextBox();
            this.groupBox5 = new System.Windows.Forms.GroupBox();
            this.optModuloN = new System.Windows.Forms.RadioButton();
            this.optNonRecycle = new System.Windows.Forms.RadioButton();
            this.optRangeLimit = new System.Windows.Forms.RadioButton();
            this.optFreeRunning = new System.Windows.Forms.RadioButton();
            this.txtCounter = new System.Windows.Forms.TextBox();
            this.groupBox10 = new System.Windows.Forms.GroupBox();
            this.optPollCounter = new System.Windows.Forms.RadioButton();
            this.optCounterUpdateDisabled = new System.Windows.Forms.RadioButton();
            this.optStreamCounter = new System.Windows.Forms.RadioButton();
            this.chkDisplayConfigurationTab = new System.Windows.Forms.CheckBox();
            this.panelPWMResolution = new System.Windows.Forms.Panel();
            this.lblPWMResolution = new System.Windows.Forms.Label();
            this.chkDisplayDialGauge = new System.Windows.Forms.CheckBox();
            this.chkLogInCommingMessages = new System.Windows.Forms.CheckBox();
            this.chkLogOutgoingMessages = new System.Windows.Forms.CheckBox();
            this.btnSaveActivityLogToFile = new System.Windows.Forms.Button();
            this.btnClearActivityListView = new System.Windows.Forms.Button();
            this.lvActivity = new SyreLix.ListViewNF();
            this.colTime = new System.Windows.Forms.ColumnHeader();
            this.colSerialNo = new System.Windows.Forms.ColumnHeader();
            this.colDescription = new System.Windows.Forms.ColumnHeader();
            this.colRepeated = new System.Windows.Forms.ColumnHeader();
            this.pnlTitle = new System.Windows.Forms.Panel();
            this.label68 = new System.Windows.Forms.Label();
            this.txtDescription = new System.Windows.Forms.TextBox();
            this.panelIOStatus = new System.Windows.Forms.Panel();
            this.lblOutput = new System.Windows.Forms.Label();
            this.lblInput = new System.Windows.Forms.Label();
            this.picInputBit0 = new System.Windows.Forms.PictureBox();
            this.toggleOutputBit0 = new SyreLix.ToggleSwitch();
            this.toggleOutputBit1 = new SyreLix.ToggleSwitch();
            this.toggleOutputBit2 = new SyreLix.ToggleSwitch();
            this.toggleOutputBit3 = new SyreLix.ToggleSwitch();
            this.lblInputBit0Title = new System.Windows.Forms.Label();
            this.lblInputBit1Title = new System.Windows.Forms.Label();
            this.lblInputBit2Title = new System.Windows.Forms.Label();
            this.lblInputBit3Title = new System.Windows.Forms.Label();
            this.picInputBit1 = new System.Windows.Forms.PictureBox();
            this.picInputBit2 = new System.Windows.Forms.PictureBox();
            this.picInputBit3 = new System.Windows.Forms.PictureBox();
            this.tabConfiguration = new System.Windows.Forms.TabControl();
            this.tabEncoder = new System.Windows.Forms.TabPage();
            this.panelConnectionClosed1 = new System.Windows.Forms.Panel();
            this.label51 = new System.Windows.Forms.Label();
            this.tabDigitalIO = new System.Windows.Forms.TabPage();
            this.panel6 = new System.Windows.Forms.Panel();
            this.panel7 = new System.Windows.Forms.Panel();
            this.label61 = new System.Windows.Forms.Label();
            this.label62 = new System.Windows.Forms.Label();
            this.label63 = new System.Windows.Forms.Label();
            this.label64 = new System.Windows.Forms.Label();
            this.chkTriggerOutEnable = new System.Windows.Forms.CheckBox();
            this.panelConnectionClosed2 = new System.Windows.Forms.Panel();
            this.label53 = new System.Windows.Forms.Label();
            this.lblCapturedCounterValue = new System.Windows.Forms.Label();
            this.btnSaveSettingsIO = new System.Windows.Forms.Button();
            this.panel2 = new System.Windows.Forms.Panel();
            this.panelOutputStateBits1To3NotAvailable = new System.Windows.Forms.Panel();
            this.label34 = new System.Windows.Forms.Label();
            this.label37 = new System.Windows.Forms.Label();
            this.label42 = new System.Windows.Forms.Label();
            this.toggleOutputStateBit0 = new SyreLix.ToggleSwitch();
            this.toggleOutputStateBit3 = new SyreLix.ToggleSwitch();
            this.panel5 = new System.Windows.Forms.Panel();
            this.panelInterruptPolarityBits1To3NotAvailable = new System.Windows.Forms.Panel();
            this.label10 = new System.Windows.Forms.Label();
            this.label8 = new System.Windows.Forms.Label();
            this.label7 = new System.Windows.Forms.Label();
            this.toggleInterruptPolarity3 = new SyreLix.ToggleSwitch();
            this.toggleInterruptPolarity0 = new SyreLix.ToggleSwitch();
            this.panel4 = new System.Windows.Forms.Panel();
            this.panelInterruptBits1To3NotAvailable = new System.Windows.Forms.Panel();
            this.label13 = new System.Windows.Forms.Label();
            this.label14 = new System.Windows.Forms.Label();
            this.label15 = new System.Windows.Forms.Label();
            this.panel3 = new System.Windows.Forms.Panel();
            this.panelDirectionBits1To3NotAvailable = new System.Windows.Forms.Panel();
            this.label16 = new System.Windows.Forms.Label();
            this.label17 = new System.Windows.Forms.Label();
            this.label26 = new System.Windows.Forms.Label();
            this.toggleDirectionBit0 = new SyreLix.ToggleSwitch();
            this.toggleDirectionBit3 = new SyreLix.ToggleSwitch();
            this.panel1 = new System.Windows.Forms.Panel();
            this.panelInputStateBits1To3NotAvailable = new System.Windows.Forms.Panel();
            this.label48 = new System.Windows.Forms.Label();
            this.label49 = new System.Windows.Forms.Label();
            this.label50 = new System.Windows.Forms.Label();
            this.picInputBit0Indicator = new System.Windows.Forms.PictureBox();
            this.picInputBit3Indicator = new System.Windows.Forms.PictureBox();
            this.tabMotorControl = new System.Windows.Forms.TabPage();
            this.panelConnectionClosed3 = new System.Windows.Forms.Panel();
            this.label54 = new System.Windows.Forms.Label();
            this.panelMove = new System.Windows.Forms.Panel();
            this.optJog = new System.Windows.Forms.RadioButton();
            this.optMove = new System.Windows.Forms.RadioButton();
            this.lblForward = new System.Windows.Forms.Label();
            this.lblCenterMark = new System.Windows.Forms.Label();
            this.lblReverse = new System.Windows.Forms.Label();
            this.btnResume = new System.Windows.Forms.Button();
            this.btnPause = new System.Windows.Forms.Button();
            this.btnStart = new System.Windows.Forms.Button();
            this.btnHalt = new System.Windows.Forms.Button();
            this.btnStop = new System.Windows.Forms.Button();
            this.tabRegisterEditor = new System.Windows.Forms.TabPage();
            this.mRegisterEditor = new SyreLix.QSBRegisterEditorPanel();
            this.panelConnectionClosed4 = new System.Windows.Forms.Panel();
            this.label56 = new System.Windows.Forms.Label();
            this.tabDataLogging = new System.Windows.Forms.TabPage();
            this.txtDataLoggingStatus = new System.Windows.Forms.TextBox();
            this.grpDataLoggingSettings = new System.Windows.Forms.GroupBox();
            this.label33 = new System.Windows.Forms.Label();
            this.lblChangeThreshold = new System.Windows.Forms.Label();
            this.chkCaptureEncoderStatusChanges = new System.Windows.Forms.CheckBox();
            this.chkCaptureInputChanges = new System.Windows.Forms.CheckBox();
            this.nudEncoderCountThreshold = new System.Windows.Forms.NumericUpDown();
            this.lblIntervalTimerInfo = new System.Windows.Forms.Label();
            this.grpExcelLogging = new System.Windows.Forms.GroupBox();
            this.chkRecycleSampleCounter = new System.Windows.Forms.CheckBox();
            this.chkStreamEncoderStatusChangeToExcel = new System.Windows.Forms.CheckBox();
            this.chkStreamInputChangeToExcel = new System.Windows.Forms.CheckBox();
            this.chkStreamEncoderChangeToExcel = new System.Windows.Forms.CheckBox();
            this.chkStreamToExcel = new System.Windows.Forms.CheckBox();
            this.label4 = new System.Windows.Forms.Label();
            this.panelConnectionClosed5 = new System.Windows.Forms.Panel();
            this.label57 = new System.Windows.Forms.Label();
            this.tabActivityLog = new System.Windows.Forms.TabPage();
            this.tabGeneral = new System.Windows.Forms.TabPage();
            this.label67 = new System.Windows.Forms.Label();
            this.lblVersion = new System.Windows.Forms.Label();
            this.groupBox8 = new System.Windows.Forms.GroupBox();
            this.cbBaudRateCode = new System.Windows.Forms.ComboBox();
            this.label1 = new System.Windows.Forms.Label();
            this.btnCloseDeviceConnection = new System.Windows.Forms.Button();
            this.panelConnectionClosed6 = new System.Windows.Forms.Panel();
            this.label59 = new System.Windows.Forms.Label();
            this.panel10 = new System.Windows.Forms.Panel();
            this.label58 = new System.Windows.Forms.Label();
            this.label60 = new System.Windows.Forms.Label();
            this.label6 = new System.Windows.Forms.Label();
            this.nudInputBufferSize = new System.Windows.Forms.NumericUpDown();
            this.nudRefreshDisplayInterval = new System.Windows.Forms.NumericUpDown();
            this.chkDisplayIO = new System.Windows.Forms.CheckBox();
            this.label3 = new System.Windows.Forms.Label();
            this.lblSerialNumber = new System.Windows.Forms.Label();
            this.lblFirmware = new System.Windows.Forms.Label();
            this.lblProduct = new System.Windows.Forms.Label();
            this.label2 = new System.Windows.Forms.Label();
            this.PollingTimer = new System.Windows.Forms.Timer();
            this.picDeviceIcon = new System.Windows.Forms.PictureBox();
            this.label52 = new System.Windows.Forms.Label();
            this.label55 = new System.Windows.Forms.Label();
            this.toolTip1 = new System.Windows.Forms.ToolTip();
            this.lblUnitsLabel = new System.Windows.Forms.Label();
            this.lblCount = new System.Windows.Forms.Label();
            this.miniToolStrip = new System.Windows.Forms.StatusStrip();
            this.toolStripStatusLabel1 = new System.Windows.Forms.ToolStripStatusLabel();
            this.toolStripStatusLabel2 = new System.Windows.Forms.ToolStripStatusLabel();
            this.toolStripBufferSize = new System.Windows.Forms.ToolStripStatusLabel();
            this.inputBufferLengthIndicator = new System.Windows.Forms.ToolStripProgressBar();
            this.statusStrip1 = new System.Windows.Forms.StatusStrip();
            this.flowLayoutPanel1 = new System.Windows.Forms.FlowLayoutPanel();
            this.aGauge1 = new SyreLix.External.AGauge();
            this.groupBox2.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.nudPollRateInterval)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.nudMaxDataLogEntries)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.nudSamplingPeriod)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.nudSamplesToCollect)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.trackBarJogSpeed)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.nudJogRate)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.nudAcceleration)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.nudStepRate)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.nudStepsToMove)).BeginInit();
            this.groupBox12.SuspendLayout();
            this.panelUnderMotorControl.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.picInputBit2Indicator)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.picInputBit1Indicator)).BeginInit();
            this.groupBox6.SuspendLayout();
            this.quadratureModePanel.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.picToggleDown)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.picToggleUp)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.picLEDGreen)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.picLEDGrey)).BeginInit();
            this.groupBox1.SuspendLayout();
            this.groupBox3.SuspendLayout();
            this.groupBox11.SuspendLayout();
            this.groupBox4.SuspendLayout();
            this.groupBox7.SuspendLayout();
            this.groupBox13.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.picStatusNegative)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.picStatusCountUp)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.picStatusEnabled)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.picStatusIndex)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.picStatusMatch)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.picStatusRollunder)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.picStatusRollover)).BeginInit();
            this.groupBox5.SuspendLayout();
            this.groupBox10.SuspendLayout();
            this.panelPWMResolution.SuspendLayout();
            this.pnlTitle.SuspendLayout();
            this.panelIOStatus.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.picInputBit0)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.picInputBit1)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.picInputBit2)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.picInputBit3)).BeginInit();
            this.tabConfiguration.SuspendLayout();
            this.tabEncoder.SuspendLayout();
            this.panelConnectionClosed1.SuspendLayout();
            this.tabDigitalIO.SuspendLayout();
            this.panel6.SuspendLayout();
            this.panel7.SuspendLayout();
            this.panelConnectionClosed2.SuspendLayout();
            this.panel2.SuspendLayout();
            this.panelOutputStateBits1To3NotAvailable.SuspendLayout();
            this.panel5.SuspendLayout();
            this.panelInterruptPolarityBits1To3NotAvailable.SuspendLayout();
            this.panel4.SuspendLayout();
            this.panelInterruptBits1To3NotAvailable.SuspendLayout();
            this.panel3.SuspendLayout();
            this.panelDirectionBits1To3NotAvailable.SuspendLayout();
            this.panel1.SuspendLayout();
            this.panelInputStateBits1To3NotAvailable.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.picInputBit0Indicator)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.picInputBit3Indicator)).BeginInit();
            this.tabMotorControl.SuspendLayout();
            this.panelConnectionClosed3.SuspendLayout();
            this.panelMove.SuspendLayout();
            this.tabRegisterEditor.SuspendLayout();
            this.panelConnectionClosed4.SuspendLayout();
            this.tabDataLogging.SuspendLayout();
            this.grpDataLoggingSettings.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.nudEncoderCountThreshold)).BeginInit();
            this.grpExcelLogging.SuspendLayout();
            this.panelConnectionClosed5.SuspendLayout();
            this.tabActivityLog.SuspendLayout();
            this.tabGeneral.SuspendLayout();
            this.groupBox8.SuspendLayout();
            this.panelConnectionClosed6.SuspendLayout();
            this.panel10.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.nudInputBufferSize)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.nudRefreshDisplayInterval)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.picDeviceIcon)).BeginInit();
            this.statusStrip1.SuspendLayout();
            this.flowLayoutPanel1.SuspendLayout();
            this.SuspendLayout();
            // 
            // RefreshTimer
            // 
            this.RefreshTimer.Tick += new System.EventHandler(this.RefreshTimer_Tick);
            // 
            // groupBox2
            // 
            this.groupBox2.Controls.Add(this.chkEndOfResponseSpaceDelimited);
            this.groupBox2.Controls.Add(this.chkEndOfResponseIncludeTimeStamp);
            this.groupBox2.Controls.Add(this.chkEndOfResponseIncludeCarriageReturn);
            this.groupBox2.Controls.Add(this.chkEndOfResponseIncludeLineFeed);
            this.groupBox2.Location = new System.Drawing.Point(11, 85);
            this.groupBox2.Name = "groupBox2";
            this.groupBox2.Size = new System.Drawing.Size(192, 115);
            this.groupBox2.TabIndex = 4;
            this.groupBox2.TabStop = false;
            this.groupBox2.Text = "Command Response Format";
            // 
            // chkEndOfResponseSpaceDelimited
            // 
            this.chkEndOfResponseSpaceDelimited.AutoSize = true;
            this.chkEndOfResponseSpaceDelimited.Location = new System.Drawing.Point(12, 88);
            this.chkEndOfResponseSpaceDelimited.Name = "chkEndOfResponseSpaceDelimited";
            this.chkEndOfResponseSpaceDelimited.Size = new System.Drawing.Size(133, 17);
            this.chkEndOfResponseSpaceDelimited.TabIndex = 3;
            this.chkEndOfResponseSpaceDelimited.Text = "Spaces between fields";
            this.toolTip1.SetToolTip(this.chkEndOfResponseSpaceDelimited, "Check to include space character between each field returned in each QSB command" +
        " response.");
            this.chkEndOfResponseSpaceDelimited.UseVisualStyleBackColor = true;
            this.chkEndOfResponseSpaceDelimited.CheckedChanged += new System.EventHandler(this.chkEndOfResponseSpaceDelimited_CheckedChanged);
            // 
            // chkEndOfResponseIncludeTimeStamp
            // 
            this.chkEndOfResponseIncludeTimeStamp.AutoSize = true;
            this.chkEndOfResponseIncludeTimeStamp.Location = new System.Drawing.Point(12, 65);
            this.chkEndOfResponseIncludeTimeStamp.Name = "chkEndOfResponseIncludeTimeStamp";
            this.chkEndOfResponseIncludeTimeStamp.Size = new System.Drawing.Size(115, 17);
            this.chkEndOfResponseIncludeTimeStamp.TabIndex = 2;
            this.chkEndOfResponseIncludeTimeStamp.Text = "4-Byte Time Stamp";
            this.toolTip1.SetToolTip(this.chkEndOfResponseIncludeTimeStamp, "Check to include a 4-byte time stamp with each QSB command response.");
            this.chkEndOfResponseIncludeTimeStamp.UseVisualStyleBackColor = true;
            this.chkEndOfResponseIncludeTimeStamp.CheckedChanged += new System.EventHandler(this.chkEndOfResponseIncludeTimeStamp_CheckedChanged);
            // 
            // chkEndOfResponseIncludeCarriageReturn
            // 
            this.chkEndOfResponseIncludeCarriageReturn.AutoSize = true;
            this.chkEndOfResponseIncludeCarriageReturn.Location = new System.Drawing.Point(12, 42);
            this.chkEndOfResponseIncludeCarriageReturn.Name = "chkEndOfResponseIncludeCarriageReturn";
            this.chkEndOfResponseIncludeCarriageReturn.Size = new System.Drawing.Size(100, 17);
            this.chkEndOfResponseIncludeCarriageReturn.TabIndex = 1;
            this.chkEndOfResponseIncludeCarriageReturn.Text = "Carriage Return";
            this.toolTip1.SetToolTip(this.chkEndOfResponseIncludeCarriageReturn, "Check to include carriage return with each QSB command response.");
            this.chkEndOfResponseIncludeCarriageReturn.UseVisualStyleBackColor = true;
            this.chkEndOfResponseIncludeCarriageReturn.CheckedChanged += new System.EventHandler(this.chkEndOfResponseIncludeCarriageReturn_CheckedChanged);
            // 
            // chkEndOfResponseIncludeLineFeed
            // 
            this.chkEndOfResponseIncludeLineFeed.AutoSize = true;
            this.chkEndOfResponseIncludeLineFeed.Location = new System.Drawing.Point(12, 19);
            this.chkEndOfResponseIncludeLineFeed.Name = "chkEndOfResponseIncludeLineFeed";
            this.chkEndOfResponseIncludeLineFeed.Size = new System.Drawing.Size(73, 17);
            this.chkEndOfResponseIncludeLineFeed.TabIndex = 0;
            this.chkEndOfResponseIncludeLineFeed.Text = "Line Feed";
            this.toolTip1.SetToolTip(this.chkEndOfResponseIncludeLineFeed, "Check to include line feed with each QSB command response.");
            this.chkEndOfResponseIncludeLineFeed.UseVisualStyleBackColor = true;
            this.chkEndOfResponseIncludeLineFeed.CheckedChanged += new System.EventHandler(this.chkEndOfResponseIncludeLineFeed_CheckedChanged);
            // 
            // nudPollRateInterval
            // 
            this.nudPollRateInterval.Location = new System.Drawing.Point(150, 7);
            this.nudPollRateInterval.Maximum = new decimal(new int[] {
            1000,
            0,
            0,
            0});
            this.nudPollRateInterval.Minimum = new decimal(new int[] {
            10,
            0,
            0,
            0});
            this.nudPollRateInterval.Name = "nudPollRateInterval";
            this.nudPollRateInterval.Size = new System.Drawing.Size(53, 20);
            this.nudPollRateInterval.TabIndex = 1;
            this.toolTip1.SetToolTip(this.nudPollRateInterval, "Set the poll rate interval (used for polling encoder count, encoder status, and d" +
        "igital IO).");
            this.nudPollRateInterval.Value = new decimal(new int[] {
            100,
            0,
            0,
            0});
            this.nudPollRateInterval.ValueChanged += new System.EventHandler(this.nudPollRateInterval_ValueChanged);
            // 
            // label21
            // 
            this.label21.AutoSize = true;
            this.label21.Location = new System.Drawing.Point(8, 9);
            this.label21.Name = "label21";
            this.label21.Size = new System.Drawing.Size(110, 13);
            this.label21.TabIndex = 0;
            this.label21.Text = "Poll Rate Interval (ms)";
            this.label21.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
            // 
            // lblSamplesCollected
            // 
            this.lblSamplesCollected.AutoSize = true;
            this.lblSamplesCollected.BackColor = System.Drawing.Color.Transparent;
            this.lblSamplesCollected.Location = new System.Drawing.Point(279, 41);
            this.lblSamplesCollected.Name = "lblSamplesCollected";
            this.lblSamplesCollected.Size = new System.Drawing.Size(13, 13);
            this.lblSamplesCollected.TabIndex = 10;
            this.lblSamplesCollected.Text = "0";
            this.lblSamplesCollected.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
            // 
            // lvDataLog
            // 
            this.lvDataLog.Anchor = ((System.Windows.Forms.AnchorStyles)((((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom) 
            | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.lvDataLog.Columns.AddRange(new System.Windows.Forms.ColumnHeader[] {
            this.colSerialNumber,
            this.colRecord,
            this.colCount,
            this.colStatus,
            this.colInput,
            this.colTimeStamp,
            this.colTimeDiffInSeconds});
            this.lvDataLog.GridLines = true;
            this.lvDataLog.HideSelection = false;
            this.lvDataLog.Location = new System.Drawing.Point(5, 271);
            this.lvDataLog.Name = "lvDataLog";
            this.lvDataLog.Size = new System.Drawing.Size(633, 197);
            this.lvDataLog.TabIndex = 17;
            this.lvDataLog.UseCompatibleStateImageBehavior = false;
            this.lvDataLog.View = System.Windows.Forms.View.Details;
            // 
            // colSerialNumber
            // 
            this.colSerialNumber.Text = "Serial No.";
            this.colSerialNumber.Width = 70;
            // 
            // colRecord
            // 
            this.colRecord.Text = "Record";
            // 
            // colCount
            // 
            this.colCount.Text = "Count";
            // 
            // colStatus
            // 
            this.colStatus.Text = "Status";
            // 
            // colInput
            // 
            this.colInput.Text = "Input";
            // 
            // colTimeStamp
            // 
            this.colTimeStamp.Text = "Time";
            this.colTimeStamp.Width = 160;
            // 
            // colTimeDiffInSeconds
            // 
            this.colTimeDiffInSeconds.Text = "Time Difference (ms)";
            this.colTimeDiffInSeconds.Width = 122;
            // 
            // btnReadLogFile
            // 
            this.btnReadLogFile.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Left)));
            this.btnReadLogFile.Enabled = false;
            this.btnReadLogFile.Location = new System.Drawing.Point(482, 239);
            this.btnReadLogFile.Name = "btnReadLogFile";
            this.btnReadLogFile.Size = new System.Drawing.Size(75, 23);
            this.btnReadLogFile.TabIndex = 6;
            this.btnReadLogFile.Text = "Read";
            this.toolTip1.SetToolTip(this.btnReadLogFile, "Click to open, read, and display contents of the log file.");
            this.btnReadLogFile.UseVisualStyleBackColor = true;
            this.btnReadLogFile.Click += new System.EventHandler(this.btnReadLogFile_Click);
            // 
            // btnStartLogging
            // 
            this.btnStartLogging.Enabled = false;
            this.btnStartLogging.Location = new System.Drawing.Point(482, 36);
            this.btnStartLogging.Name = "btnStartLogging";
            this.btnStartLogging.Size = new System.Drawing.Size(75, 23);
            this.btnStartLogging.TabIndex = 13;
            this.btnStartLogging.Text = "Start";
            this.toolTip1.SetToolTip(this.btnStartLogging, "Click to begin collecting samples. \r\nNote: The encoder status will only be update" +
        "d while logging if it\'s update method is configured for streaming.");
            this.btnStartLogging.UseVisualStyleBackColor = true;
            this.btnStartLogging.Click += new System.EventHandler(this.btnStartLogging_Click);
            // 
            // btnClearLogListView
            // 
            this.btnClearLogListView.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Left)));
            this.btnClearLogListView.Location = new System.Drawing.Point(563, 239);
            this.btnClearLogListView.Name = "btnClearLogListView";
            this.btnClearLogListView.Size = new System.Drawing.Size(75, 23);
            this.btnClearLogListView.TabIndex = 6;
            this.btnClearLogListView.Text = "Clear";
            this.toolTip1.SetToolTip(this.btnClearLogListView, "Click to clear sample data from the listview.");
            this.btnClearLogListView.UseVisualStyleBackColor = true;
            this.btnClearLogListView.Click += new System.EventHandler(this.btnClearLogListView_Click);
            // 
            // btnStopLogging
            // 
            this.btnStopLogging.Enabled = false;
            this.btnStopLogging.Location = new System.Drawing.Point(563, 36);
            this.btnStopLogging.Name = "btnStopLogging";
            this.btnStopLogging.Size = new System.Drawing.Size(75, 23);
            this.btnStopLogging.TabIndex = 14;
            this.btnStopLogging.Text = "Stop";
            this.toolTip1.SetToolTip(this.btnStopLogging, "Click to stop collecting samples.");
            this.btnStopLogging.UseVisualStyleBackColor = true;
            this.btnStopLogging.Click += new System.EventHandler(this.btnStopLogging_Click);
            // 
            // optAppendToLogFile
            // 
            this.optAppendToLogFile.AutoSize = true;
            this.optAppendToLogFile.Location = new System.Drawing.Point(414, 39);
            this.optAppendToLogFile.Name = "optAppendToLogFile";
            this.optAppendToLogFile.Size = new System.Drawing.Size(62, 17);
            this.optAppendToLogFile.TabIndex = 12;
            this.optAppendToLogFile.Text = "Append";
            this.toolTip1.SetToolTip(this.optAppendToLogFile, "Select to append sample data to an existing log file.");
            this.optAppendToLogFile.UseVisualStyleBackColor = true;
            this.optAppendToLogFile.CheckedChanged += new System.EventHandler(this.optAppendToLogFile_CheckedChanged);
            // 
            // optOverwriteLogFile
            // 
            this.optOverwriteLogFile.AutoSize = true;
            this.optOverwriteLogFile.Checked = true;
            this.optOverwriteLogFile.Location = new System.Drawing.Point(338, 39);
            this.optOverwriteLogFile.Name = "optOverwriteLogFile";
            this.optOverwriteLogFile.Size = new System.Drawing.Size(70, 17);
            this.optOverwriteLogFile.TabIndex = 11;
            this.optOverwriteLogFile.TabStop = true;
            this.optOverwriteLogFile.Text = "Overwrite";
            this.toolTip1.SetToolTip(this.optOverwriteLogFile, "Select to overwrite the log file with collected data.");
            this.optOverwriteLogFile.UseVisualStyleBackColor = true;
            this.optOverwriteLogFile.CheckedChanged += new System.EventHandler(this.optOverwriteLogFile_CheckedChanged);
            // 
            // nudMaxDataLogEntries
            // 
            this.nudMaxDataLogEntries.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Left)));
            this.nudMaxDataLogEntries.Location = new System.Drawing.Point(411, 242);
            this.nudMaxDataLogEntries.Maximum = new decimal(new int[] {
            100000,
            0,
            0,
            0});
            this.nudMaxDataLogEntries.Minimum = new decimal(new int[] {
            1,
            0,
            0,
            0});
            this.nudMaxDataLogEntries.Name = "nudMaxDataLogEntries";
            this.nudMaxDataLogEntries.Size = new System.Drawing.Size(65, 20);
            this.nudMaxDataLogEntries.TabIndex = 3;
            this.toolTip1.SetToolTip(this.nudMaxDataLogEntries, "Enter the maximum number of samples to read and display from the log file.");
            this.nudMaxDataLogEntries.Value = new decimal(new int[] {
            1000,
            0,
            0,
            0});
            // 
            // nudSamplingPeriod
            // 
            this.nudSamplingPeriod.ImeMode = System.Windows.Forms.ImeMode.NoControl;
            this.nudSamplingPeriod.Location = new System.Drawing.Point(140, 45);
            this.nudSamplingPeriod.Maximum = new decimal(new int[] {
            65535,
            0,
            0,
            0});
            this.nudSamplingPeriod.Name = "nudSamplingPeriod";
            this.nudSamplingPeriod.Size = new System.Drawing.Size(65, 20);
            this.nudSamplingPeriod.TabIndex = 8;
            this.toolTip1.SetToolTip(this.nudSamplingPeriod, "Set the output interval rate.  The value entered is multiplied by 1.953125ms (1/5" +
        "12 clock rate). Specify 0 to collect data a fastest possible rate. ");
            this.nudSamplingPeriod.Value = new decimal(new int[] {
            65535,
            0,
            0,
            0});
            this.nudSamplingPeriod.ValueChanged += new System.EventHandler(this.nudSamplingPeriod_ValueChanged);
            // 
            // nudSamplesToCollect
            // 
            this.nudSamplesToCollect.Location = new System.Drawing.Point(111, 37);
            this.nudSamplesToCollect.Maximum = new decimal(new int[] {
            1000000,
            0,
            0,
            0});
            this.nudSamplesToCollect.Minimum = new decimal(new int[] {
            1,
            0,
            0,
            0});
            this.nudSamplesToCollect.Name = "nudSamplesToCollect";
            this.nudSamplesToCollect.Size = new System.Drawing.Size(65, 20);
            this.nudSamplesToCollect.TabIndex = 4;
            this.toolTip1.SetToolTip(this.nudSamplesToCollect, "Enter the number of samples to collect.");
            this.nudSamplesToCollect.Value = new decimal(new int[] {
            100,
            0,
            0,
            0});
            this.nudSamplesToCollect.ValueChanged += new System.EventHandler(this.nudSamplesToCollect_ValueChanged);
            // 
            // btnSetLogFileName
            // 
            this.btnSetLogFileName.Location = new System.Drawing.Point(611, 7);
            this.btnSetLogFileName.Name = "btnSetLogFileName";
            this.btnSetLogFileName.Size = new System.Drawing.Size(27, 23);
            this.btnSetLogFileName.TabIndex = 2;
            this.btnSetLogFileName.Text = "...";
            this.toolTip1.SetToolTip(this.btnSetLogFileName, "Click to display the open file dialog.");
            this.btnSetLogFileName.UseVisualStyleBackColor = true;
            this.btnSetLogFileName.Click += new System.EventHandler(this.btnSetLogFileName_Click);
            // 
            // label35
            // 
            this.label35.AutoSize = true;
            this.label35.Location = new System.Drawing.Point(185, 41);
            this.label35.Name = "label35";
            this.label35.Size = new System.Drawing.Size(94, 13);
            this.label35.TabIndex = 9;
            this.label35.Text = "Samples Collected";
            this.label35.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
            // 
            // label36
            // 
            this.label36.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Left)));
            this.label36.AutoSize = true;
            this.label36.Location = new System.Drawing.Point(221, 244);
            this.label36.Name = "label36";
            this.label36.Size = new System.Drawing.Size(187, 13);
            this.label36.TabIndex = 0;
            this.label36.Text = "Maximum entries to read from Log File:";
            // 
            // txtLogFileName
            // 
            this.txtLogFileName.Location = new System.Drawing.Point(52, 8);
            this.txtLogFileName.Name = "txtLogFileName";
            this.txtLogFileName.Size = new System.Drawing.Size(553, 20);
            this.txtLogFileName.TabIndex = 1;
            this.txtLogFileName.Text = "<Enter Filename>";
            this.toolTip1.SetToolTip(this.txtLogFileName, "Enter or select the name of the log file. ");
            this.txtLogFileName.TextChanged += new System.EventHandler(this.txtLogFileName_TextChanged);
            this.txtLogFileName.Enter += new System.EventHandler(this.txtLogFileName_Enter);
            this.txtLogFileName.Leave += new System.EventHandler(this.txtLogFileName_Leave);
            // 
            // label23
            // 
            this.label23.AutoSize = true;
            this.label23.Location = new System.Drawing.Point(2, 12);
            this.label23.Name = "label23";
            this.label23.Size = new System.Drawing.Size(44, 13);
            this.label23.TabIndex = 0;
            this.label23.Text = "Log File";
            // 
            // chkEnableMotorControl
            // 
            this.chkEnableMotorControl.AutoSize = true;
            this.chkEnableMotorControl.Location = new System.Drawing.Point(5, 3);
            this.chkEnableMotorControl.Name = "chkEnableMotorControl";
            this.chkEnableMotorControl.Size = new System.Drawing.Size(131, 17);
            this.chkEnableMotorControl.TabIndex = 140;
            this.chkEnableMotorControl.Text = "Motor Control Enabled";
            this.toolTip1.SetToolTip(this.chkEnableMotorControl, "Click to enable motor control.  Output bits 1 and 2 will be used for motor contro" +
        "l which are mapped to pins 3 (step) and 5 (direction).");
            this.chkEnableMotorControl.UseVisualStyleBackColor = true;
            this.chkEnableMotorControl.CheckedChanged += new System.EventHandler(this.ChkEnableMotorControl_CheckedChanged);
            // 
            // trackBarJogSpeed
            // 
            this.trackBarJogSpeed.AutoSize = false;
            this.trackBarJogSpeed.BackColor = System.Drawing.SystemColors.Control;
            this.trackBarJogSpeed.LargeChange = 50;
            this.trackBarJogSpeed.Location = new System.Drawing.Point(220, 124);
            this.trackBarJogSpeed.Maximum = 13000;
            this.trackBarJogSpeed.Name = "trackBarJogSpeed";
            this.trackBarJogSpeed.Size = new System.Drawing.Size(339, 25);
            this.trackBarJogSpeed.SmallChange = 10;
            this.trackBarJogSpeed.TabIndex = 15;
            this.trackBarJogSpeed.TickFrequency = 1000;
            this.toolTip1.SetToolTip(this.trackBarJogSpeed, "Slider control used to increase or decrease jog rate.");
            this.trackBarJogSpeed.Visible = false;
            this.trackBarJogSpeed.Scroll += new System.EventHandler(this.trackBarJogRate_Scroll);
            // 
            // nudJogRate
            // 
            this.nudJogRate.Enabled = false;
            this.nudJogRate.Increment = new decimal(new int[] {
            16,
            0,
            0,
            0});
            this.nudJogRate.Location = new System.Drawing.Point(89, 75);
            this.nudJogRate.Maximum = new decimal(new int[] {
            13000,
            0,
            0,
            0});
            this.nudJogRate.Minimum = new decimal(new int[] {
            13000,
            0,
            0,
            -2147483648});
            this.nudJogRate.Name = "nudJogRate";
            this.nudJogRate.Size = new System.Drawing.Size(79, 20);
            this.nudJogRate.TabIndex = 138;
            this.toolTip1.SetToolTip(this.nudJogRate, "Motor rate in steps/second.\r\nRange -13000 to 13000.  ");
            this.nudJogRate.ValueChanged += new System.EventHandler(this.nudJogRate_ValueChanged);
            // 
            // nudAcceleration
            // 
            this.nudAcceleration.Enabled = false;
            this.nudAcceleration.Location = new System.Drawing.Point(92, 49);
            this.nudAcceleration.Maximum = new decimal(new int[] {
            360000,
            0,
            0,
            0});
            this.nudAcceleration.Minimum = new decimal(new int[] {
            64,
            0,
            0,
            0});
            this.nudAcceleration.Name = "nudAcceleration";
            this.nudAcceleration.Size = new System.Drawing.Size(79, 20);
            this.nudAcceleration.TabIndex = 3;
            this.toolTip1.SetToolTip(this.nudAcceleration, "Set motor step acceleration from 64 – 360,000 steps/second^2.");
            this.nudAcceleration.Value = new decimal(new int[] {
            64,
            0,
            0,
            0});
            this.nudAcceleration.ValueChanged += new System.EventHandler(this.nudAcceleration_ValueChanged);
            // 
            // nudStepRate
            // 
            this.nudStepRate.Enabled = false;
            this.nudStepRate.Location = new System.Drawing.Point(87, 3);
            this.nudStepRate.Maximum = new decimal(new int[] {
            13000,
            0,
            0,
            0});
            this.nudStepRate.Minimum = new decimal(new int[] {
            32,
            0,
            0,
            0});
            this.nudStepRate.Name = "nudStepRate";
            this.nudStepRate.Size = new System.Drawing.Size(79, 20);
            this.nudStepRate.TabIndex = 1;
            this.toolTip1.SetToolTip(this.nudStepRate, "Set motor step rate from 32 – 13000 steps/second.");
            this.nudStepRate.Value = new decimal(new int[] {
            100,
            0,
            0,
            0});
            this.nudStepRate.ValueChanged += new System.EventHandler(this.nudRunSpeed_ValueChanged);
            // 
            // nudStepsToMove
            // 
            this.nudStepsToMove.Enabled = false;
            this.nudStepsToMove.Location = new System.Drawing.Point(87, 28);
            this.nudStepsToMove.Maximum = new decimal(new int[] {
            2147483647,
            0,
            0,
            0});
            this.nudStepsToMove.Minimum = new decimal(new int[] {
            2147483647,
            0,
            0,
            -2147483648});
            this.nudStepsToMove.Name = "nudStepsToMove";
            this.nudStepsToMove.Size = new System.Drawing.Size(79, 20);
            this.nudStepsToMove.TabIndex = 3;
            this.toolTip1.SetToolTip(this.nudStepsToMove, "Number of steps to move.  Range + – (2^31)-1. Negative value indicates direction." +
        "");
            this.nudStepsToMove.ValueChanged += new System.EventHandler(this.nudStepsToMove_ValueChanged);
            // 
            // lblMotorStatus
            // 
            this.lblMotorStatus.BackColor = System.Drawing.Color.Transparent;
            this.lblMotorStatus.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D;
            this.lblMotorStatus.Location = new System.Drawing.Point(220, 24);
            this.lblMotorStatus.Name = "lblMotorStatus";
            this.lblMotorStatus.Size = new System.Drawing.Size(339, 19);
            this.lblMotorStatus.TabIndex = 6;
            this.lblMotorStatus.Text = "Unknown";
            this.lblMotorStatus.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
            this.toolTip1.SetToolTip(this.lblMotorStatus, "Identifies the current motor status.");
            // 
            // label22
            // 
            this.label22.Location = new System.Drawing.Point(3, 78);
            this.label22.Name = "label22";
            this.label22.Size = new System.Drawing.Size(80, 13);
            this.label22.TabIndex = 120;
            this.label22.Text = "Jog Rate";
            this.label22.TextAlign = System.Drawing.ContentAlignment.MiddleRight;
            // 
            // lblStepRate
            // 
            this.lblStepRate.Location = new System.Drawing.Point(1, 6);
            this.lblStepRate.Name = "lblStepRate";
            this.lblStepRate.Size = new System.Drawing.Size(80, 13);
            this.lblStepRate.TabIndex = 0;
            this.lblStepRate.Text = "Step Rate";
            this.lblStepRate.TextAlign = System.Drawing.ContentAlignment.MiddleRight;
            // 
            // btnSwapSignOnJogRate
            // 
            this.btnSwapSignOnJogRate.Enabled = false;
            this.btnSwapSignOnJogRate.Location = new System.Drawing.Point(174, 74);
            this.btnSwapSignOnJogRate.Name = "btnSwapSignOnJogRate";
            this.btnSwapSignOnJogRate.Size = new System.Drawing.Size(16, 22);
            this.btnSwapSignOnJogRate.TabIndex = 5;
            this.btnSwapSignOnJogRate.Text = "±";
            this.toolTip1.SetToolTip(this.btnSwapSignOnJogRate, "Toggles value between positive and negative.");
            this.btnSwapSignOnJogRate.UseVisualStyleBackColor = true;
            this.btnSwapSignOnJogRate.Click += new System.EventHandler(this.btnSwapSignOnJogRate_Click);
            // 
            // btnSwapSignOnStepsToMove
            // 
            this.btnSwapSignOnStepsToMove.Enabled = false;
            this.btnSwapSignOnStepsToMove.Location = new System.Drawing.Point(172, 26);
            this.btnSwapSignOnStepsToMove.Name = "btnSwapSignOnStepsToMove";
            this.btnSwapSignOnStepsToMove.Size = new System.Drawing.Size(16, 22);
            this.btnSwapSignOnStepsToMove.TabIndex = 4;
            this.btnSwapSignOnStepsToMove.Text = "±";
            this.toolTip1.SetToolTip(this.btnSwapSignOnStepsToMove, "Toggles value between positive and negative.");
            this.btnSwapSignOnStepsToMove.UseVisualStyleBackColor = true;
            this.btnSwapSignOnStepsToMove.Click += new System.EventHandler(this.btnSwapStepsToMoveSign_Click);
            // 
            // lblSteps
            // 
            this.lblSteps.Location = new System.Drawing.Point(1, 31);
            this.lblSteps.Name = "lblSteps";
            this.lblSteps.Size = new System.Drawing.Size(80, 13);
            this.lblSteps.TabIndex = 2;
            this.lblSteps.Text = "Steps To Move";
            this.lblSteps.TextAlign = System.Drawing.ContentAlignment.MiddleRight;
            // 
            // lblAcceleration
            // 
            this.lblAcceleration.AutoSize = true;
            this.lblAcceleration.Location = new System.Drawing.Point(20, 51);
            this.lblAcceleration.Name = "lblAcceleration";
            this.lblAcceleration.Size = new System.Drawing.Size(66, 13);
            this.lblAcceleration.TabIndex = 2;
            this.lblAcceleration.Text = "Acceleration";
            this.lblAcceleration.TextAlign = System.Drawing.ContentAlignment.MiddleRight;
            // 
            // groupBox12
            // 
            this.groupBox12.Controls.Add(this.optPollDigitalIOState);
            this.groupBox12.Controls.Add(this.optDigitalIOUpdateDisabled);
            this.groupBox12.Controls.Add(this.optStreamDigitalIOUpdates);
            this.groupBox12.Location = new System.Drawing.Point(6, 6);
            this.groupBox12.Name = "groupBox12";
            this.groupBox12.Size = new System.Drawing.Size(237, 47);
            this.groupBox12.TabIndex = 63;
            this.groupBox12.TabStop = false;
            this.groupBox12.Text = "Update Method";
            // 
            // optPollDigitalIOState
            // 
            this.optPollDigitalIOState.AutoSize = true;
            this.optPollDigitalIOState.Location = new System.Drawing.Point(6, 19);
            this.optPollDigitalIOState.Name = "optPollDigitalIOState";
            this.optPollDigitalIOState.Size = new System.Drawing.Size(42, 17);
            this.optPollDigitalIOState.TabIndex = 2;
            this.optPollDigitalIOState.Text = "Poll";
            this.toolTip1.SetToolTip(this.optPollDigitalIOState, "Polls the I/O value based on the Poll Rate Interval set on the General tab.");
            this.optPollDigitalIOState.UseVisualStyleBackColor = true;
            // 
            // optDigitalIOUpdateDisabled
            // 
            this.optDigitalIOUpdateDisabled.AutoSize = true;
            this.optDigitalIOUpdateDisabled.Location = new System.Drawing.Point(168, 19);
            this.optDigitalIOUpdateDisabled.Name = "optDigitalIOUpdateDisabled";
            this.optDigitalIOUpdateDisabled.Size = new System.Drawing.Size(51, 17);
            this.optDigitalIOUpdateDisabled.TabIndex = 1;
            this.optDigitalIOUpdateDisabled.Text = "None";
            this.toolTip1.SetToolTip(this.optDigitalIOUpdateDisabled, "Disables digital input screen updates.");
            this.optDigitalIOUpdateDisabled.UseVisualStyleBackColor = true;
            this.optDigitalIOUpdateDisabled.CheckedChanged += new System.EventHandler(this.optDigitalIOUpdateDisabled_CheckedChanged);
            // 
            // optStreamDigitalIOUpdates
            // 
            this.optStreamDigitalIOUpdates.AutoSize = true;
            this.optStreamDigitalIOUpdates.Checked = true;
            this.optStreamDigitalIOUpdates.Location = new System.Drawing.Point(92, 19);
            this.optStreamDigitalIOUpdates.Name = "optStreamDigitalIOUpdates";
            this.optStreamDigitalIOUpdates.Size = new System.Drawing.Size(58, 17);
            this.optStreamDigitalIOUpdates.TabIndex = 1;
            this.optStreamDigitalIOUpdates.TabStop = true;
            this.optStreamDigitalIOUpdates.Text = "Stream";
            this.toolTip1.SetToolTip(this.optStreamDigitalIOUpdates, "The digital input value is automatically sent from the QSB device when the input " +
        "value changes.");
            this.optStreamDigitalIOUpdates.UseVisualStyleBackColor = true;
            this.optStreamDigitalIOUpdates.CheckedChanged += new System.EventHandler(this.optStreamDigitalIOUpdates_CheckedChanged);
            // 
            // label12
            // 
            this.label12.BackColor = System.Drawing.Color.Transparent;
            this.label12.Location = new System.Drawing.Point(3, 28);
            this.label12.Name = "label12";
            this.label12.Size = new System.Drawing.Size(84, 22);
            this.label12.TabIndex = 4;
            this.label12.Text = "Output State";
            this.label12.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
            // 
            // chkInterruptEnableBit0
            // 
            this.chkInterruptEnableBit0.AutoSize = true;
            this.chkInterruptEnableBit0.BackColor = System.Drawing.Color.Transparent;
            this.chkInterruptEnableBit0.FlatAppearance.CheckedBackColor = System.Drawing.SystemColors.ControlLight;
            this.chkInterruptEnableBit0.Location = new System.Drawing.Point(322, 4);
            this.chkInterruptEnableBit0.Name = "chkInterruptEnableBit0";
            this.chkInterruptEnableBit0.Size = new System.Drawing.Size(65, 17);
            this.chkInterruptEnableBit0.TabIndex = 4;
            this.chkInterruptEnableBit0.Text = "Enabled";
            this.chkInterruptEnableBit0.TextAlign = System.Drawing.ContentAlignment.MiddleRight;
            this.toolTip1.SetToolTip(this.chkInterruptEnableBit0, "Enabling interrupt causes the counter value to be latched to register 5 when an " +
        "input interrupt occurs on input bit 0.");
            this.chkInterruptEnableBit0.UseVisualStyleBackColor = false;
            this.chkInterruptEnableBit0.CheckedChanged += new System.EventHandler(this.chkInterruptEnableBit0_CheckedChanged);
            // 
            // chkInterruptEnableBit1
            // 
            this.chkInterruptEnableBit1.AutoSize = true;
            this.chkInterruptEnableBit1.BackColor = System.Drawing.Color.Transparent;
            this.chkInterruptEnableBit1.FlatAppearance.CheckedBackColor = System.Drawing.SystemColors.ControlLight;
            this.chkInterruptEnableBit1.Location = new System.Drawing.Point(250, 4);
            this.chkInterruptEnableBit1.Name = "chkInterruptEnableBit1";
            this.chkInterruptEnableBit1.Size = new System.Drawing.Size(65, 17);
            this.chkInterruptEnableBit1.TabIndex = 3;
            this.chkInterruptEnableBit1.Text = "Enabled";
            this.chkInterruptEnableBit1.TextAlign = System.Drawing.ContentAlignment.MiddleRight;
            this.toolTip1.SetToolTip(this.chkInterruptEnableBit1, "Enabling interrupt causes the counter value to be latched to register 5 when an " +
        "input interrupt occurs on input bit 1.");
            this.chkInterruptEnableBit1.UseVisualStyleBackColor = false;
            this.chkInterruptEnableBit1.CheckedChanged += new System.EventHandler(this.chkInterruptEnableBit1_CheckedChanged);
            // 
            // lblBit1
            // 
            this.lblBit1.BackColor = System.Drawing.Color.Transparent;
            this.lblBit1.Location = new System.Drawing.Point(249, 61);
            this.lblBit1.Name = "lblBit1";
            this.lblBit1.Size = new System.Drawing.Size(67, 17);
            this.lblBit1.TabIndex = 3;
            this.lblBit1.Text = "Bit 1";
            this.lblBit1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
            // 
            // lblBit0
            // 
            this.lblBit0.BackColor = System.Drawing.Color.Transparent;
            this.lblBit0.Location = new System.Drawing.Point(321, 61);
            this.lblBit0.Name = "lblBit0";
            this.lblBit0.Size = new System.Drawing.Size(67, 17);
            this.lblBit0.TabIndex = 4;
            this.lblBit0.Text = "Bit 0";
            this.lblBit0.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
            // 
            // lblBit2
            // 
            this.lblBit2.BackColor = System.Drawing.Color.Transparent;
            this.lblBit2.Location = new System.Drawing.Point(177, 61);
            this.lblBit2.Name = "lblBit2";
            this.lblBit2.Size = new System.Drawing.Size(67, 17);
            this.lblBit2.TabIndex = 2;
            this.lblBit2.Text = "Bit 2";
            this.lblBit2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
            // 
            // lblBit3
            // 
            this.lblBit3.BackColor = System.Drawing.Color.Transparent;
            this.lblBit3.Location = new System.Drawing.Point(105, 61);
            this.lblBit3.Name = "lblBit3";
            this.lblBit3.Size = new System.Drawing.Size(67, 17);
            this.lblBit3.TabIndex = 0;
            this.lblBit3.Text = "Bit 3";
            this.lblBit3.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
            // 
            // chkInterruptEnableBit2
            // 
            this.chkInterruptEnableBit2.AutoSize = true;
            this.chkInterruptEnableBit2.BackColor = System.Drawing.Color.Transparent;
            this.chkInterruptEnableBit2.FlatAppearance.CheckedBackColor = System.Drawing.SystemColors.ControlLight;
            this.chkInterruptEnableBit2.Location = new System.Drawing.Point(178, 4);
            this.chkInterruptEnableBit2.Name = "chkInterruptEnableBit2";
            this.chkInterruptEnableBit2.Size = new System.Drawing.Size(65, 17);
            this.chkInterruptEnableBit2.TabIndex = 2;
            this.chkInterruptEnableBit2.Text = "Enabled";
            this.chkInterruptEnableBit2.TextAlign = System.Drawing.ContentAlignment.MiddleRight;
            this.toolTip1.SetToolTip(this.chkInterruptEnableBit2, "Enabling interrupt causes the counter value to be latched to register 5 when an " +
        "input interrupt occurs on input bit 2.");
            this.chkInterruptEnableBit2.UseVisualStyleBackColor = false;
            this.chkInterruptEnableBit2.CheckedChanged += new System.EventHandler(this.chkInterruptEnableBit2_CheckedChanged);
            // 
            // label5
            // 
            this.label5.BackColor = System.Drawing.Color.Transparent;
            this.label5.Location = new System.Drawing.Point(3, 0);
            this.label5.Name = "label5";
            this.label5.Size = new System.Drawing.Size(84, 22);
            this.label5.TabIndex = 0;
            this.label5.Text = "Input State";
            this.label5.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
            // 
            // label18
            // 
            this.label18.BackColor = System.Drawing.Color.Transparent;
            this.label18.Location = new System.Drawing.Point(3, 26);
            this.label18.Name = "label18";
            this.label18.Size = new System.Drawing.Size(58, 22);
            this.label18.TabIndex = 4;
            this.label18.Text = "Direction";
            this.label18.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
            // 
            // chkInterruptEnableBit3
            // 
            this.chkInterruptEnableBit3.AutoSize = true;
            this.chkInterruptEnableBit3.BackColor = System.Drawing.Color.Transparent;
            this.chkInterruptEnableBit3.FlatAppearance.CheckedBackColor = System.Drawing.SystemColors.ControlLight;
            this.chkInterruptEnableBit3.Location = new System.Drawing.Point(106, 4);
            this.chkInterruptEnableBit3.Name = "chkInterruptEnableBit3";
            this.chkInterruptEnableBit3.Size = new System.Drawing.Size(65, 17);
            this.chkInterruptEnableBit3.TabIndex = 1;
            this.chkInterruptEnableBit3.Text = "Enabled";
            this.toolTip1.SetToolTip(this.chkInterruptEnableBit3, "Enabling interrupt causes the counter value to be latched to register 5 when an " +
        "input interrupt occurs on input bit 3.");
            this.chkInterruptEnableBit3.UseVisualStyleBackColor = false;
            this.chkInterruptEnableBit3.CheckedChanged += new System.EventHandler(this.chkInterruptEnableBit3_CheckedChanged);
            // 
            // label39
            // 
            this.label39.AutoSize = true;
            this.label39.BackColor = System.Drawing.Color.Transparent;
            this.label39.Location = new System.Drawing.Point(403, 255);
            this.label39.Name = "label39";
            this.label39.Size = new System.Drawing.Size(81, 13);
            this.label39.TabIndex = 9;
            this.label39.Text = "Captured Count";
            this.label39.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
            // 
            // label19
            // 
            this.label19.BackColor = System.Drawing.Color.Transparent;
            this.label19.Location = new System.Drawing.Point(3, 1);
            this.label19.Name = "label19";
            this.label19.Size = new System.Drawing.Size(97, 22);
            this.label19.TabIndex = 0;
            this.label19.Text = "Capture Counter";
            this.label19.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
            // 
            // label20
            // 
            this.label20.AutoSize = true;
            this.label20.BackColor = System.Drawing.Color.Transparent;
            this.label20.Location = new System.Drawing.Point(3, 33);
            this.label20.Name = "label20";
            this.label20.Size = new System.Drawing.Size(83, 13);
            this.label20.TabIndex = 4;
            this.label20.Text = "Interrupt Polarity";
            this.label20.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
            // 
            // panelUnderMotorControl
            // 
            this.panelUnderMotorControl.BackColor = System.Drawing.Color.Transparent;
            this.panelUnderMotorControl.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            this.panelUnderMotorControl.Controls.Add(this.lblUnderMotorControl);
            this.panelUnderMotorControl.Location = new System.Drawing.Point(172, 59);
            this.panelUnderMotorControl.Name = "panelUnderMotorControl";
            this.panelUnderMotorControl.Size = new System.Drawing.Size(149, 340);
            this.panelUnderMotorControl.TabIndex = 1;
            this.panelUnderMotorControl.Visible = false;
            // 
            // lblUnderMotorControl
            // 
            this.lblUnderMotorControl.AutoSize = true;
            this.lblUnderMotorControl.Location = new System.Drawing.Point(20, 316);
            this.lblUnderMotorControl.Name = "lblUnderMotorControl";
            this.lblUnderMotorControl.Size = new System.Drawing.Size(102, 13);
            this.lblUnderMotorControl.TabIndex = 0;
            this.lblUnderMotorControl.Text = "Under Motor Control";
            // 
            // toggleInterruptPolarity2
            // 
            this.toggleInterruptPolarity2.BackColor = System.Drawing.Color.Transparent;
            this.toggleInterruptPolarity2.BackgroundImage = ((System.Drawing.Image)(resources.GetObject("toggleInterruptPolarity2.BackgroundImage")));
            this.toggleInterruptPolarity2.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center;
            this.toggleInterruptPolarity2.Checked = false;
            this.toggleInterruptPolarity2.CheckedImageIndex = 0;
            this.toggleInterruptPolarity2.CheckedImageKey = "";
            this.toggleInterruptPolarity2.CheckedText = "High->Low";
            this.toggleInterruptPolarity2.ImageList = this.imageList2;
            this.toggleInterruptPolarity2.InvertState = false;
            this.toggleInterruptPolarity2.Location = new System.Drawing.Point(178, 7);
            this.toggleInterruptPolarity2.Name = "toggleInterruptPolarity2";
            this.toggleInterruptPolarity2.Size = new System.Drawing.Size(65, 65);
            this.toggleInterruptPolarity2.TabIndex = 1;
            this.toolTip1.SetToolTip(this.toggleInterruptPolarity2, "Sets the interrupt polarity to trigger on a transition from either High to Low or" +
        " Low to High.");
            this.toggleInterruptPolarity2.UnCheckedImageIndex = 1;
            this.toggleInterruptPolarity2.UnCheckedImageKey = "";
            this.toggleInterruptPolarity2.UnCheckedText = "Low->High";
            this.toggleInterruptPolarity2.CheckedChanged += new System.EventHandler(this.toggleInterruptPolarity2_CheckedChanged);
            // 
            // imageList2
            // 
            this.imageList2.ColorDepth = System.Windows.Forms.ColorDepth.Depth8Bit;
            this.imageList2.ImageSize = new System.Drawing.Size(17, 32);
            this.imageList2.TransparentColor = System.Drawing.Color.Transparent;
            // 
            // toggleInterruptPolarity1
            // 
            this.toggleInterruptPolarity1.BackColor = System.Drawing.Color.Transparent;
            this.toggleInterruptPolarity1.BackgroundImage = ((System.Drawing.Image)(resources.GetObject("toggleInterruptPolarity1.BackgroundImage")));
            this.toggleInterruptPolarity1.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center;
            this.toggleInterruptPolarity1.Checked = false;
            this.toggleInterruptPolarity1.CheckedImageIndex = 0;
            this.toggleInterruptPolarity1.CheckedImageKey = "";
            this.toggleInterruptPolarity1.CheckedText = "High->Low";
            this.toggleInterruptPolarity1.ImageList = this.imageList2;
            this.toggleInterruptPolarity1.InvertState = false;
            this.toggleInterruptPolarity1.Location = new System.Drawing.Point(250, 7);
            this.toggleInterruptPolarity1.Name = "toggleInterruptPolarity1";
            this.toggleInterruptPolarity1.Size = new System.Drawing.Size(65, 65);
            this.toggleInterruptPolarity1.TabIndex = 2;
            this.toolTip1.SetToolTip(this.toggleInterruptPolarity1, "Sets the interrupt polarity to trigger on a transition from either High to Low or" +
        " Low to High.");
            this.toggleInterruptPolarity1.UnCheckedImageIndex = 1;
            this.toggleInterruptPolarity1.UnCheckedImageKey = "";
            this.toggleInterruptPolarity1.UnCheckedText = "Low->High";
            this.toggleInterruptPolarity1.CheckedChanged += new System.EventHandler(this.toggleInterruptPolarity1_CheckedChanged);
            // 
            // toggleOutputStateBit2
            // 
            this.toggleOutputStateBit2.BackColor = System.Drawing.Color.Transparent;
            this.toggleOutputStateBit2.BackgroundImage = ((System.Drawing.Image)(resources.GetObject("toggleOutputStateBit2.BackgroundImage")));
            this.toggleOutputStateBit2.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center;
            this.toggleOutputStateBit2.Checked = false;
            this.toggleOutputStateBit2.CheckedImageIndex = 0;
            this.toggleOutputStateBit2.CheckedImageKey = "";
            this.toggleOutputStateBit2.CheckedText = "High";
            this.toggleOutputStateBit2.ImageList = this.imageList2;
            this.toggleOutputStateBit2.InvertState = true;
            this.toggleOutputStateBit2.Location = new System.Drawing.Point(189, 3);
            this.toggleOutputStateBit2.Name = "toggleOutputStateBit2";
            this.toggleOutputStateBit2.Size = new System.Drawing.Size(42, 65);
            this.InitializeComponentPart2();
            this.InitializeComponentPart3();
            this.InitializeComponentPart4();
        }
    }
}
