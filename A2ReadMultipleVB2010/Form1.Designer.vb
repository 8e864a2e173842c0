<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form1
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form1))
        Me.lvDevices = New SyreLix.ListViewNF()
        Me.colDevice = New System.Windows.Forms.ColumnHeader()
        Me.colDescription = New System.Windows.Forms.ColumnHeader()
        Me.colScaledValue = New System.Windows.Forms.ColumnHeader()
        Me.colScaleFactor = New System.Windows.Forms.ColumnHeader()
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.chkAutoSave = New System.Windows.Forms.CheckBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.nudScaleFactor = New System.Windows.Forms.NumericUpDown()
        Me.label23 = New System.Windows.Forms.Label()
        Me.txtLogFileName = New System.Windows.Forms.TextBox()
        Me.btnSetLogFileName = New System.Windows.Forms.Button()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.txtDescription = New System.Windows.Forms.TextBox()
        Me.nudScaledValue = New System.Windows.Forms.NumericUpDown()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.btnResetCount = New System.Windows.Forms.Button()
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip()
        Me.ToolStripStatusLabel1 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.btnReadLogFile = New System.Windows.Forms.Button()
        Me.btnClearLogListView = New System.Windows.Forms.Button()
        Me.nudMaxDataLogEntries = New System.Windows.Forms.NumericUpDown()
        Me.btnStartLogging = New System.Windows.Forms.Button()
        Me.btnSaveCollectedSamplesToFile = New System.Windows.Forms.Button()
        Me.btnStopLogging = New System.Windows.Forms.Button()
        Me.optAppendToLogFile = New System.Windows.Forms.RadioButton()
        Me.nudSamplesToCollect = New System.Windows.Forms.NumericUpDown()
        Me.optOverwriteLogFile = New System.Windows.Forms.RadioButton()
        Me.nudPollInterval = New System.Windows.Forms.NumericUpDown()
        Me.chkSelectAllPorts = New System.Windows.Forms.CheckBox()
        Me.nudDeviceLimit = New System.Windows.Forms.NumericUpDown()
        Me.lvDataLog = New SyreLix.ListViewNF()
        Me.colRecord = New System.Windows.Forms.ColumnHeader()
        Me.colCount = New System.Windows.Forms.ColumnHeader()
        Me.colStatus = New System.Windows.Forms.ColumnHeader()
        Me.colInput = New System.Windows.Forms.ColumnHeader()
        Me.colTimeStamp = New System.Windows.Forms.ColumnHeader()
        Me.colTimeDiffInSeconds = New System.Windows.Forms.ColumnHeader()
        Me.label36 = New System.Windows.Forms.Label()
        Me.label32 = New System.Windows.Forms.Label()
        Me.lblSamplesCollected = New System.Windows.Forms.Label()
        Me.label35 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.btnRefreshPorts = New System.Windows.Forms.Button()
        Me.lvPorts = New System.Windows.Forms.ListView()
        Me.columnHeader1 = New System.Windows.Forms.ColumnHeader()
        Me.btnScan = New System.Windows.Forms.Button()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.btnCancelScan = New System.Windows.Forms.Button()
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
        CType(Me.nudScaleFactor, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nudScaledValue, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.StatusStrip1.SuspendLayout()
        CType(Me.nudMaxDataLogEntries, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nudSamplesToCollect, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nudPollInterval, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nudDeviceLimit, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        Me.SuspendLayout()
        '
        'lvDevices
        '
        Me.lvDevices.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or (System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right)), System.Windows.Forms.AnchorStyles)
        Me.lvDevices.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.colDevice, Me.colDescription, Me.colScaledValue, Me.colScaleFactor})
        Me.lvDevices.FullRowSelect = True
        Me.lvDevices.GridLines = True
        Me.lvDevices.HideSelection = False
        Me.lvDevices.LargeImageList = Me.ImageList1
        Me.lvDevices.Location = New System.Drawing.Point(163, 48)
        Me.lvDevices.Name = "lvDevices"
        Me.lvDevices.Size = New System.Drawing.Size(926, 123)
        Me.lvDevices.SmallImageList = Me.ImageList1
        Me.lvDevices.TabIndex = 11
        Me.lvDevices.UseCompatibleStateImageBehavior = False
        Me.lvDevices.View = System.Windows.Forms.View.Details
        '
        'colDevice
        '
        Me.colDevice.Text = "Device (Press F5 To Rescan)"
        Me.colDevice.Width = 326
        '
        'colDescription
        '
        Me.colDescription.Text = "Description"
        Me.colDescription.Width = 188
        '
        'colScaledValue
        '
        Me.colScaledValue.Text = "Scaled Value"
        Me.colScaledValue.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.colScaledValue.Width = 148
        '
        'colScaleFactor
        '
        Me.colScaleFactor.Text = "Scale Factor"
        Me.colScaleFactor.Width = 136
        '
        'ImageList1
        '
        Me.ImageList1.ImageStream = CType(resources.GetObject("ImageList1.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList1.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageList1.Images.SetKeyName(0, "A2.ico")
        '
        'chkAutoSave
        '
        Me.chkAutoSave.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.chkAutoSave.AutoSize = True
        Me.chkAutoSave.Location = New System.Drawing.Point(12, 384)
        Me.chkAutoSave.Name = "chkAutoSave"
        Me.chkAutoSave.Size = New System.Drawing.Size(106, 24)
        Me.chkAutoSave.TabIndex = 12
        Me.chkAutoSave.Text = "Auto Save "
        Me.ToolTip1.SetToolTip(Me.chkAutoSave, "Check to automatically save collected data to file after sample have been collect" & _
        "ed.")
        Me.chkAutoSave.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(561, 180)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(99, 20)
        Me.Label1.TabIndex = 13
        Me.Label1.Text = "Scale Factor"
        '
        'nudScaleFactor
        '
        Me.nudScaleFactor.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.nudScaleFactor.DecimalPlaces = 8
        Me.nudScaleFactor.Enabled = False
        Me.nudScaleFactor.Location = New System.Drawing.Point(666, 177)
        Me.nudScaleFactor.Maximum = New Decimal(New Integer() {1215752191, 23, 0, 0})
        Me.nudScaleFactor.Minimum = New Decimal(New Integer() {1215752191, 23, 0, -2147483648})
        Me.nudScaleFactor.Name = "nudScaleFactor"
        Me.nudScaleFactor.Size = New System.Drawing.Size(122, 26)
        Me.nudScaleFactor.TabIndex = 14
        Me.ToolTip1.SetToolTip(Me.nudScaleFactor, "This value is multiplied by the encoder count to produce the scaled value.")
        Me.nudScaleFactor.Value = New Decimal(New Integer() {19685, 0, 0, 524288})
        '
        'label23
        '
        Me.label23.AutoSize = True
        Me.label23.Location = New System.Drawing.Point(10, 5)
        Me.label23.Name = "label23"
        Me.label23.Size = New System.Drawing.Size(65, 20)
        Me.label23.TabIndex = 18
        Me.label23.Text = "Log File"
        '
        'txtLogFileName
        '
        Me.txtLogFileName.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtLogFileName.Location = New System.Drawing.Point(78, 3)
        Me.txtLogFileName.Name = "txtLogFileName"
        Me.txtLogFileName.Size = New System.Drawing.Size(974, 26)
        Me.txtLogFileName.TabIndex = 19
        '
        'btnSetLogFileName
        '
        Me.btnSetLogFileName.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnSetLogFileName.Location = New System.Drawing.Point(1058, 3)
        Me.btnSetLogFileName.Name = "btnSetLogFileName"
        Me.btnSetLogFileName.Size = New System.Drawing.Size(31, 28)
        Me.btnSetLogFileName.TabIndex = 20
        Me.btnSetLogFileName.Text = "..."
        Me.btnSetLogFileName.UseVisualStyleBackColor = True
        '
        'Label2
        '
        Me.Label2.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(164, 180)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(89, 20)
        Me.Label2.TabIndex = 21
        Me.Label2.Text = "Description"
        '
        'txtDescription
        '
        Me.txtDescription.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.txtDescription.Enabled = False
        Me.txtDescription.Location = New System.Drawing.Point(259, 177)
        Me.txtDescription.Name = "txtDescription"
        Me.txtDescription.Size = New System.Drawing.Size(296, 26)
        Me.txtDescription.TabIndex = 22
        Me.ToolTip1.SetToolTip(Me.txtDescription, "Enter device description.")
        '
        'nudScaledValue
        '
        Me.nudScaledValue.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.nudScaledValue.DecimalPlaces = 8
        Me.nudScaledValue.Enabled = False
        Me.nudScaledValue.Location = New System.Drawing.Point(903, 177)
        Me.nudScaledValue.Maximum = New Decimal(New Integer() {1215752191, 23, 0, 0})
        Me.nudScaledValue.Minimum = New Decimal(New Integer() {1215752191, 23, 0, -2147483648})
        Me.nudScaledValue.Name = "nudScaledValue"
        Me.nudScaledValue.Size = New System.Drawing.Size(117, 26)
        Me.nudScaledValue.TabIndex = 30
        Me.ToolTip1.SetToolTip(Me.nudScaledValue, "Setting this value will change the encoder count value = scaled value / scale fac" & _
        "tor.")
        '
        'Label5
        '
        Me.Label5.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(794, 180)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(103, 20)
        Me.Label5.TabIndex = 29
        Me.Label5.Text = "Scaled Value"
        '
        'btnResetCount
        '
        Me.btnResetCount.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnResetCount.Enabled = False
        Me.btnResetCount.Location = New System.Drawing.Point(1027, 177)
        Me.btnResetCount.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.btnResetCount.Name = "btnResetCount"
        Me.btnResetCount.Size = New System.Drawing.Size(65, 26)
        Me.btnResetCount.TabIndex = 31
        Me.btnResetCount.Text = "Reset"
        Me.ToolTip1.SetToolTip(Me.btnResetCount, "Set the encoder counter value to zero.")
        Me.btnResetCount.UseVisualStyleBackColor = True
        '
        'StatusStrip1
        '
        Me.StatusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripStatusLabel1})
        Me.StatusStrip1.Location = New System.Drawing.Point(0, 632)
        Me.StatusStrip1.Name = "StatusStrip1"
        Me.StatusStrip1.Size = New System.Drawing.Size(1103, 22)
        Me.StatusStrip1.TabIndex = 32
        Me.StatusStrip1.Text = "StatusStrip1"
        '
        'ToolStripStatusLabel1
        '
        Me.ToolStripStatusLabel1.Name = "ToolStripStatusLabel1"
        Me.ToolStripStatusLabel1.Size = New System.Drawing.Size(1088, 17)
        Me.ToolStripStatusLabel1.Spring = True
        Me.ToolStripStatusLabel1.Text = "Ready"
        Me.ToolStripStatusLabel1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'btnReadLogFile
        '
        Me.btnReadLogFile.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnReadLogFile.Enabled = False
        Me.btnReadLogFile.Location = New System.Drawing.Point(933, 358)
        Me.btnReadLogFile.Name = "btnReadLogFile"
        Me.btnReadLogFile.Size = New System.Drawing.Size(75, 26)
        Me.btnReadLogFile.TabIndex = 40
        Me.btnReadLogFile.Text = "Read"
        Me.ToolTip1.SetToolTip(Me.btnReadLogFile, "Click to open, read, and display contents of the log file.")
        Me.btnReadLogFile.UseVisualStyleBackColor = True
        '
        'btnClearLogListView
        '
        Me.btnClearLogListView.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnClearLogListView.Location = New System.Drawing.Point(1014, 358)
        Me.btnClearLogListView.Name = "btnClearLogListView"
        Me.btnClearLogListView.Size = New System.Drawing.Size(75, 26)
        Me.btnClearLogListView.TabIndex = 39
        Me.btnClearLogListView.Text = "Clear"
        Me.ToolTip1.SetToolTip(Me.btnClearLogListView, "Click to clear sample data from the listview.")
        Me.btnClearLogListView.UseVisualStyleBackColor = True
        '
        'nudMaxDataLogEntries
        '
        Me.nudMaxDataLogEntries.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.nudMaxDataLogEntries.Location = New System.Drawing.Point(862, 358)
        Me.nudMaxDataLogEntries.Maximum = New Decimal(New Integer() {100000, 0, 0, 0})
        Me.nudMaxDataLogEntries.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.nudMaxDataLogEntries.Name = "nudMaxDataLogEntries"
        Me.nudMaxDataLogEntries.Size = New System.Drawing.Size(65, 26)
        Me.nudMaxDataLogEntries.TabIndex = 38
        Me.ToolTip1.SetToolTip(Me.nudMaxDataLogEntries, "Enter the maximum number of samples to read and display from the log file.")
        Me.nudMaxDataLogEntries.Value = New Decimal(New Integer() {1000, 0, 0, 0})
        '
        'btnStartLogging
        '
        Me.btnStartLogging.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnStartLogging.Enabled = False
        Me.btnStartLogging.Location = New System.Drawing.Point(852, 35)
        Me.btnStartLogging.Name = "btnStartLogging"
        Me.btnStartLogging.Size = New System.Drawing.Size(75, 26)
        Me.btnStartLogging.TabIndex = 46
        Me.btnStartLogging.Text = "Start"
        Me.ToolTip1.SetToolTip(Me.btnStartLogging, "Click to begin collecting samples.")
        Me.btnStartLogging.UseVisualStyleBackColor = True
        '
        'btnSaveCollectedSamplesToFile
        '
        Me.btnSaveCollectedSamplesToFile.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnSaveCollectedSamplesToFile.Enabled = False
        Me.btnSaveCollectedSamplesToFile.Location = New System.Drawing.Point(1014, 35)
        Me.btnSaveCollectedSamplesToFile.Name = "btnSaveCollectedSamplesToFile"
        Me.btnSaveCollectedSamplesToFile.Size = New System.Drawing.Size(75, 26)
        Me.btnSaveCollectedSamplesToFile.TabIndex = 48
        Me.btnSaveCollectedSamplesToFile.Text = "Save"
        Me.ToolTip1.SetToolTip(Me.btnSaveCollectedSamplesToFile, "Save collected samples to file.")
        Me.btnSaveCollectedSamplesToFile.UseVisualStyleBackColor = True
        '
        'btnStopLogging
        '
        Me.btnStopLogging.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnStopLogging.Enabled = False
        Me.btnStopLogging.Location = New System.Drawing.Point(933, 35)
        Me.btnStopLogging.Name = "btnStopLogging"
        Me.btnStopLogging.Size = New System.Drawing.Size(75, 26)
        Me.btnStopLogging.TabIndex = 47
        Me.btnStopLogging.Text = "Stop"
        Me.ToolTip1.SetToolTip(Me.btnStopLogging, "Click to stop collecting samples.")
        Me.btnStopLogging.UseVisualStyleBackColor = True
        '
        'optAppendToLogFile
        '
        Me.optAppendToLogFile.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.optAppendToLogFile.AutoSize = True
        Me.optAppendToLogFile.Location = New System.Drawing.Point(763, 37)
        Me.optAppendToLogFile.Name = "optAppendToLogFile"
        Me.optAppendToLogFile.Size = New System.Drawing.Size(83, 24)
        Me.optAppendToLogFile.TabIndex = 45
        Me.optAppendToLogFile.Text = "Append"
        Me.ToolTip1.SetToolTip(Me.optAppendToLogFile, "Select to append sample data to an existing log file.")
        Me.optAppendToLogFile.UseVisualStyleBackColor = True
        '
        'nudSamplesToCollect
        '
        Me.nudSamplesToCollect.Location = New System.Drawing.Point(163, 35)
        Me.nudSamplesToCollect.Maximum = New Decimal(New Integer() {1000000, 0, 0, 0})
        Me.nudSamplesToCollect.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.nudSamplesToCollect.Name = "nudSamplesToCollect"
        Me.nudSamplesToCollect.Size = New System.Drawing.Size(98, 26)
        Me.nudSamplesToCollect.TabIndex = 43
        Me.ToolTip1.SetToolTip(Me.nudSamplesToCollect, "Enter the number of samples to collect.")
        Me.nudSamplesToCollect.Value = New Decimal(New Integer() {1000, 0, 0, 0})
        '
        'optOverwriteLogFile
        '
        Me.optOverwriteLogFile.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.optOverwriteLogFile.AutoSize = True
        Me.optOverwriteLogFile.Checked = True
        Me.optOverwriteLogFile.Location = New System.Drawing.Point(663, 37)
        Me.optOverwriteLogFile.Name = "optOverwriteLogFile"
        Me.optOverwriteLogFile.Size = New System.Drawing.Size(93, 24)
        Me.optOverwriteLogFile.TabIndex = 44
        Me.optOverwriteLogFile.TabStop = True
        Me.optOverwriteLogFile.Text = "Overwrite"
        Me.ToolTip1.SetToolTip(Me.optOverwriteLogFile, "Select to overwrite the log file with collected data.")
        Me.optOverwriteLogFile.UseVisualStyleBackColor = True
        '
        'nudPollInterval
        '
        Me.nudPollInterval.Location = New System.Drawing.Point(477, 35)
        Me.nudPollInterval.Maximum = New Decimal(New Integer() {60000, 0, 0, 0})
        Me.nudPollInterval.Name = "nudPollInterval"
        Me.nudPollInterval.Size = New System.Drawing.Size(81, 26)
        Me.nudPollInterval.TabIndex = 70
        Me.ToolTip1.SetToolTip(Me.nudPollInterval, "The timer interval sets the number of milliseconds to wait between reads. ")
        '
        'chkSelectAllPorts
        '
        Me.chkSelectAllPorts.AutoSize = True
        Me.chkSelectAllPorts.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkSelectAllPorts.ForeColor = System.Drawing.SystemColors.ActiveCaptionText
        Me.chkSelectAllPorts.Location = New System.Drawing.Point(12, 18)
        Me.chkSelectAllPorts.Name = "chkSelectAllPorts"
        Me.chkSelectAllPorts.Size = New System.Drawing.Size(77, 18)
        Me.chkSelectAllPorts.TabIndex = 73
        Me.chkSelectAllPorts.Text = "All Ports"
        Me.ToolTip1.SetToolTip(Me.chkSelectAllPorts, "Toggle the selection of all COM ports.")
        Me.chkSelectAllPorts.UseVisualStyleBackColor = True
        '
        'nudDeviceLimit
        '
        Me.nudDeviceLimit.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.nudDeviceLimit.Location = New System.Drawing.Point(112, 177)
        Me.nudDeviceLimit.Maximum = New Decimal(New Integer() {15, 0, 0, 0})
        Me.nudDeviceLimit.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.nudDeviceLimit.Name = "nudDeviceLimit"
        Me.nudDeviceLimit.Size = New System.Drawing.Size(45, 26)
        Me.nudDeviceLimit.TabIndex = 77
        Me.ToolTip1.SetToolTip(Me.nudDeviceLimit, "Setting this value will change the encoder count value = scaled value / scale fac" & _
        "tor.")
        Me.nudDeviceLimit.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'lvDataLog
        '
        Me.lvDataLog.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lvDataLog.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.colRecord, Me.colCount, Me.colStatus, Me.colInput, Me.colTimeStamp, Me.colTimeDiffInSeconds})
        Me.lvDataLog.HideSelection = False
        Me.lvDataLog.Location = New System.Drawing.Point(12, 67)
        Me.lvDataLog.Name = "lvDataLog"
        Me.lvDataLog.Size = New System.Drawing.Size(1077, 285)
        Me.lvDataLog.TabIndex = 41
        Me.lvDataLog.UseCompatibleStateImageBehavior = False
        Me.lvDataLog.View = System.Windows.Forms.View.Details
        '
        'colRecord
        '
        Me.colRecord.Text = "Record"
        '
        'colCount
        '
        Me.colCount.Text = "Count"
        Me.colCount.Width = 83
        '
        'colStatus
        '
        Me.colStatus.Text = "Status"
        Me.colStatus.Width = 71
        '
        'colInput
        '
        Me.colInput.Text = "Input"
        Me.colInput.Width = 77
        '
        'colTimeStamp
        '
        Me.colTimeStamp.Text = "Time Stamp"
        Me.colTimeStamp.Width = 87
        '
        'colTimeDiffInSeconds
        '
        Me.colTimeDiffInSeconds.Text = "Time Diff. In Seconds"
        Me.colTimeDiffInSeconds.Width = 122
        '
        'label36
        '
        Me.label36.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.label36.AutoSize = True
        Me.label36.Location = New System.Drawing.Point(726, 361)
        Me.label36.Name = "label36"
        Me.label36.Size = New System.Drawing.Size(130, 20)
        Me.label36.TabIndex = 37
        Me.label36.Text = "Maximum Entries"
        '
        'label32
        '
        Me.label32.AutoSize = True
        Me.label32.Location = New System.Drawing.Point(15, 37)
        Me.label32.Name = "label32"
        Me.label32.Size = New System.Drawing.Size(141, 20)
        Me.label32.TabIndex = 42
        Me.label32.Text = "Samples to Collect"
        '
        'lblSamplesCollected
        '
        Me.lblSamplesCollected.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lblSamplesCollected.AutoSize = True
        Me.lblSamplesCollected.BackColor = System.Drawing.Color.Transparent
        Me.lblSamplesCollected.Location = New System.Drawing.Point(299, 386)
        Me.lblSamplesCollected.Name = "lblSamplesCollected"
        Me.lblSamplesCollected.Size = New System.Drawing.Size(18, 20)
        Me.lblSamplesCollected.TabIndex = 50
        Me.lblSamplesCollected.Text = "0"
        Me.lblSamplesCollected.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'label35
        '
        Me.label35.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.label35.AutoSize = True
        Me.label35.Location = New System.Drawing.Point(152, 386)
        Me.label35.Name = "label35"
        Me.label35.Size = New System.Drawing.Size(141, 20)
        Me.label35.TabIndex = 49
        Me.label35.Text = "Samples Collected"
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(274, 38)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(196, 20)
        Me.Label9.TabIndex = 69
        Me.Label9.Text = "Timer Interal (milliseconds)"
        '
        'Label3
        '
        Me.Label3.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(10, 361)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(462, 20)
        Me.Label3.TabIndex = 71
        Me.Label3.Text = "Note: Samples are only collected when a counter value changes."
        '
        'btnRefreshPorts
        '
        Me.btnRefreshPorts.BackColor = System.Drawing.SystemColors.Control
        Me.btnRefreshPorts.Font = New System.Drawing.Font("Verdana", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnRefreshPorts.ForeColor = System.Drawing.SystemColors.ActiveCaptionText
        Me.btnRefreshPorts.Location = New System.Drawing.Point(163, 9)
        Me.btnRefreshPorts.Name = "btnRefreshPorts"
        Me.btnRefreshPorts.Size = New System.Drawing.Size(145, 33)
        Me.btnRefreshPorts.TabIndex = 74
        Me.btnRefreshPorts.Text = "Refresh Ports"
        Me.btnRefreshPorts.UseVisualStyleBackColor = False
        '
        'lvPorts
        '
        Me.lvPorts.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lvPorts.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lvPorts.CheckBoxes = True
        Me.lvPorts.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.columnHeader1})
        Me.lvPorts.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lvPorts.FullRowSelect = True
        Me.lvPorts.HideSelection = False
        Me.lvPorts.Location = New System.Drawing.Point(12, 48)
        Me.lvPorts.Name = "lvPorts"
        Me.lvPorts.Size = New System.Drawing.Size(145, 123)
        Me.lvPorts.TabIndex = 72
        Me.lvPorts.UseCompatibleStateImageBehavior = False
        Me.lvPorts.View = System.Windows.Forms.View.Details
        '
        'columnHeader1
        '
        Me.columnHeader1.Text = "Ports To Scan"
        Me.columnHeader1.Width = 124
        '
        'btnScan
        '
        Me.btnScan.BackColor = System.Drawing.SystemColors.Control
        Me.btnScan.Enabled = False
        Me.btnScan.Font = New System.Drawing.Font("Verdana", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnScan.ForeColor = System.Drawing.SystemColors.ActiveCaptionText
        Me.btnScan.Location = New System.Drawing.Point(314, 9)
        Me.btnScan.Name = "btnScan"
        Me.btnScan.Size = New System.Drawing.Size(145, 33)
        Me.btnScan.TabIndex = 75
        Me.btnScan.Text = "Scan Devices"
        Me.btnScan.UseVisualStyleBackColor = False
        '
        'Label4
        '
        Me.Label4.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(12, 180)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(94, 20)
        Me.Label4.TabIndex = 76
        Me.Label4.Text = "Device Limit"
        '
        'btnCancelScan
        '
        Me.btnCancelScan.BackColor = System.Drawing.SystemColors.Control
        Me.btnCancelScan.Font = New System.Drawing.Font("Verdana", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnCancelScan.ForeColor = System.Drawing.SystemColors.ActiveCaptionText
        Me.btnCancelScan.Location = New System.Drawing.Point(463, 9)
        Me.btnCancelScan.Name = "btnCancelScan"
        Me.btnCancelScan.Size = New System.Drawing.Size(145, 33)
        Me.btnCancelScan.TabIndex = 75
        Me.btnCancelScan.Text = "Cancel Scan"
        Me.btnCancelScan.UseVisualStyleBackColor = False
        '
        'SplitContainer1
        '
        Me.SplitContainer1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.SplitContainer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer1.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer1.Name = "SplitContainer1"
        Me.SplitContainer1.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.Controls.Add(Me.Label2)
        Me.SplitContainer1.Panel1.Controls.Add(Me.chkSelectAllPorts)
        Me.SplitContainer1.Panel1.Controls.Add(Me.nudDeviceLimit)
        Me.SplitContainer1.Panel1.Controls.Add(Me.lvDevices)
        Me.SplitContainer1.Panel1.Controls.Add(Me.Label4)
        Me.SplitContainer1.Panel1.Controls.Add(Me.lvPorts)
        Me.SplitContainer1.Panel1.Controls.Add(Me.Label1)
        Me.SplitContainer1.Panel1.Controls.Add(Me.btnCancelScan)
        Me.SplitContainer1.Panel1.Controls.Add(Me.btnRefreshPorts)
        Me.SplitContainer1.Panel1.Controls.Add(Me.nudScaleFactor)
        Me.SplitContainer1.Panel1.Controls.Add(Me.btnScan)
        Me.SplitContainer1.Panel1.Controls.Add(Me.txtDescription)
        Me.SplitContainer1.Panel1.Controls.Add(Me.btnResetCount)
        Me.SplitContainer1.Panel1.Controls.Add(Me.nudScaledValue)
        Me.SplitContainer1.Panel1.Controls.Add(Me.Label5)
        Me.SplitContainer1.Panel1MinSize = 150
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.Controls.Add(Me.Label3)
        Me.SplitContainer1.Panel2.Controls.Add(Me.btnSetLogFileName)
        Me.SplitContainer1.Panel2.Controls.Add(Me.chkAutoSave)
        Me.SplitContainer1.Panel2.Controls.Add(Me.Label9)
        Me.SplitContainer1.Panel2.Controls.Add(Me.nudPollInterval)
        Me.SplitContainer1.Panel2.Controls.Add(Me.lblSamplesCollected)
        Me.SplitContainer1.Panel2.Controls.Add(Me.txtLogFileName)
        Me.SplitContainer1.Panel2.Controls.Add(Me.label35)
        Me.SplitContainer1.Panel2.Controls.Add(Me.label23)
        Me.SplitContainer1.Panel2.Controls.Add(Me.label32)
        Me.SplitContainer1.Panel2.Controls.Add(Me.btnStartLogging)
        Me.SplitContainer1.Panel2.Controls.Add(Me.btnSaveCollectedSamplesToFile)
        Me.SplitContainer1.Panel2.Controls.Add(Me.btnStopLogging)
        Me.SplitContainer1.Panel2.Controls.Add(Me.optAppendToLogFile)
        Me.SplitContainer1.Panel2.Controls.Add(Me.nudMaxDataLogEntries)
        Me.SplitContainer1.Panel2.Controls.Add(Me.nudSamplesToCollect)
        Me.SplitContainer1.Panel2.Controls.Add(Me.btnClearLogListView)
        Me.SplitContainer1.Panel2.Controls.Add(Me.optOverwriteLogFile)
        Me.SplitContainer1.Panel2.Controls.Add(Me.label36)
        Me.SplitContainer1.Panel2.Controls.Add(Me.lvDataLog)
        Me.SplitContainer1.Panel2.Controls.Add(Me.btnReadLogFile)
        Me.SplitContainer1.Size = New System.Drawing.Size(1103, 632)
        Me.SplitContainer1.SplitterDistance = 215
        Me.SplitContainer1.TabIndex = 78
        '
        'Form1
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(9.0!, 20.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1103, 654)
        Me.Controls.Add(Me.SplitContainer1)
        Me.Controls.Add(Me.StatusStrip1)
        Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.MinimumSize = New System.Drawing.Size(1016, 500)
        Me.Name = "Form1"
        Me.Text = "A2 Demo Reads Multiple Encoders"
        CType(Me.nudScaleFactor, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nudScaledValue, System.ComponentModel.ISupportInitialize).EndInit()
        Me.StatusStrip1.ResumeLayout(False)
        Me.StatusStrip1.PerformLayout()
        CType(Me.nudMaxDataLogEntries, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nudSamplesToCollect, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nudPollInterval, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nudDeviceLimit, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel1.PerformLayout()
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        Me.SplitContainer1.Panel2.PerformLayout()
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer1.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lvDevices As SyreLix.ListViewNF
    Friend WithEvents colDescription As System.Windows.Forms.ColumnHeader
    Friend WithEvents ImageList1 As System.Windows.Forms.ImageList
    Friend WithEvents colDevice As System.Windows.Forms.ColumnHeader
    Friend WithEvents colScaledValue As System.Windows.Forms.ColumnHeader
    Friend WithEvents chkAutoSave As System.Windows.Forms.CheckBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents nudScaleFactor As System.Windows.Forms.NumericUpDown
    Private WithEvents label23 As System.Windows.Forms.Label
    Private WithEvents txtLogFileName As System.Windows.Forms.TextBox
    Private WithEvents btnSetLogFileName As System.Windows.Forms.Button
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Private WithEvents txtDescription As System.Windows.Forms.TextBox
    Friend WithEvents colScaleFactor As System.Windows.Forms.ColumnHeader
    Friend WithEvents nudScaledValue As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Private WithEvents btnResetCount As System.Windows.Forms.Button
    Friend WithEvents StatusStrip1 As System.Windows.Forms.StatusStrip
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Private WithEvents lvDataLog As SyreLix.ListViewNF
    Private WithEvents colRecord As System.Windows.Forms.ColumnHeader
    Private WithEvents colCount As System.Windows.Forms.ColumnHeader
    Private WithEvents colStatus As System.Windows.Forms.ColumnHeader
    Private WithEvents colInput As System.Windows.Forms.ColumnHeader
    Private WithEvents colTimeStamp As System.Windows.Forms.ColumnHeader
    Private WithEvents colTimeDiffInSeconds As System.Windows.Forms.ColumnHeader
    Private WithEvents btnReadLogFile As System.Windows.Forms.Button
    Private WithEvents label36 As System.Windows.Forms.Label
    Private WithEvents btnClearLogListView As System.Windows.Forms.Button
    Private WithEvents nudMaxDataLogEntries As System.Windows.Forms.NumericUpDown
    Private WithEvents label32 As System.Windows.Forms.Label
    Private WithEvents btnStartLogging As System.Windows.Forms.Button
    Private WithEvents btnSaveCollectedSamplesToFile As System.Windows.Forms.Button
    Private WithEvents btnStopLogging As System.Windows.Forms.Button
    Private WithEvents optAppendToLogFile As System.Windows.Forms.RadioButton
    Private WithEvents nudSamplesToCollect As System.Windows.Forms.NumericUpDown
    Private WithEvents optOverwriteLogFile As System.Windows.Forms.RadioButton
    Private WithEvents lblSamplesCollected As System.Windows.Forms.Label
    Private WithEvents label35 As System.Windows.Forms.Label
    Friend WithEvents ToolStripStatusLabel1 As System.Windows.Forms.ToolStripStatusLabel
    Private WithEvents Label9 As System.Windows.Forms.Label
    Private WithEvents nudPollInterval As System.Windows.Forms.NumericUpDown
    Private WithEvents Label3 As System.Windows.Forms.Label
    Private WithEvents btnRefreshPorts As System.Windows.Forms.Button
    Public WithEvents chkSelectAllPorts As System.Windows.Forms.CheckBox
    Private WithEvents lvPorts As System.Windows.Forms.ListView
    Private WithEvents columnHeader1 As System.Windows.Forms.ColumnHeader
    Private WithEvents btnScan As System.Windows.Forms.Button
    Friend WithEvents nudDeviceLimit As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Private WithEvents btnCancelScan As System.Windows.Forms.Button
    Friend WithEvents SplitContainer1 As System.Windows.Forms.SplitContainer
End Class
