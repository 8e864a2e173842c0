Imports SyreLix
Imports System.Text

Public Class Form1

    ''' <summary>
    ''' One element is recorded per count-change event while logging. Its values are in list row
    ''' order.
    ''' </summary>
    Private Structure SampleData
        Public ScaledValue() As Double
        Public Timestamp As DateTime
    End Structure

    Private Const ENCODER_COUNT_THRESHOLD As Integer = 0
    Private Const OUTPUT_INTERVAL_RATE As Integer = 50
    Private Const ENCODER_PRESET As Integer = 1000    ' Counts

    Private Const EXCEL_FILE_FILTER As String = "Text Files (*.txt)|*.txt|All Files (*.*)|*.*"
    Private Const EXCEL_FILE_EXTENSION As String = ".txt"

    Private Const COL_DEVICE As Integer = 0
    Private Const COL_DESCRIPTION As Integer = 1
    Private Const COL_SCALED_VALUE As Integer = 2
    Private Const COL_SCALE_FACTOR As Integer = 3
    Private Const MAX_DEVICE_COUNT As Integer = 5

    Private WithEvents mDeviceManager As DeviceManager

    ' lvDevices_ItemSelectionChanged
    ' Variables used to set the Description, scale factor and scaled value for an encoder
    Private mSelectedItem As ListViewItem

    ' btnStartLogging_Click variables
    ' btnStopLogging_Click variables
    ' SaveCollectedDataToFile variables
    Private mSamplesToCollect As Long
    Private mSamplesCollected As Long
    Private mLoggingData As Boolean = False
    Private mDataLoggingCancelled As Boolean = False

    ' RefreshA2List
    ' Create a column and array of encoder data for each A2 connected via USB
    Private mDeviceCount As Integer
    Private mDeviceSettings As DeviceSettings
    Private mDeviceInfo As DeviceInfo

    ' lvDevices_ItemSelectionChanged nudScaledValue_ValueChanged nudScaleFactor_ValueChanged
    Private mChangingSelectedItem As Boolean = False

    ' LogData UpdateCount
    ' Used while collecting samples
    Private mDataStartTime As DateTime
    Private mStartTime As DateTime
    Private mLastCountReadTime(16) As DateTime
    Private mLastCountRead(16) As Long

    Private mRefreshingDeviceList As Boolean

    ' RefreshA2List()
    Private WithEvents myA2 As A2

    Private mSamples() As SampleData

    Private mA2DeviceType As IDevice

    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        ' The designer's control values went through the change handlers into the settings; read the saved ones again.
        mDeviceSettings = Nothing

    End Sub
    Private Sub Initialize()

        ' Set the scan device limit from the saved settings
        A2DeviceType.ScanSettings.LimitDeviceCount = Me.DeviceSettings.DeviceLimitCount
        nudDeviceLimit.Value = A2DeviceType.ScanSettings.LimitDeviceCount
        btnScan.Enabled = lvPorts.CheckedItems.Count > 0
        If btnScan.Enabled Then
            ' IIf evaluates both branches, so GetPortNames runs even when saved ports are used.
            Dim ports As String() = IIf(SelectedPorts.Length > 0, SelectedPorts.Split(","), DeviceManager.GetPortNames.ToArray)
            DeviceManager.Initialize(ports, GetDeviceTypeFilter(), GetDeviceList(), False)
        Else
            Log("Please select one or more COM port.")
        End If


    End Sub

    Private Sub DeviceManager_ScanComplete() Handles mDeviceManager.OnScanComplete
        Module1.Invoke(Me, Sub() Log("Scan completed."))
    End Sub

    Private Sub DeviceManager_OnScanStarted() Handles mDeviceManager.OnScanStarted
        Module1.Invoke(Me, Sub() Log("Scanning for devices..."))
    End Sub

    Private Sub DeviceManager_OnStatusUpdate(args As SyreLix.ErrorMessageEventArgs) Handles mDeviceManager.OnStatusUpdate
        ' Display error message in case something went wrong.
        Module1.Invoke(Me, Sub() Log(args.Message))
    End Sub

    Private Sub RefreshA2List()

        ' Purpose: Find connected A2s, add each to ListView, update scale factor and scaled
        ' value to displayed encoder count for each A2 detected.
        '   Each A2 detected - 
        '       1) Add the A2 to the ListView
        '       2) Add a column to the ListView for the encoder count
        Try
            ' Any exception stops filling the list at that device and is shown in the status bar.
            ' Finally always restores the cursor.
            Cursor = Cursors.WaitCursor

            ' First clean up any existing ListView entries
            lvDevices.Items.Clear()
            lvDataLog.Items.Clear()
            lvDataLog.Columns.Clear()

            txtLogFileName.Text = Me.DeviceSettings.LogFileName
            ' The device list was cleared above, so the poll-interval handler fired by this line
            ' finds no devices to update; each A2 listed below takes the interval shown.
            nudPollInterval.Value = Me.DeviceSettings.PollInterval
            nudSamplesToCollect.Value = Me.DeviceSettings.SamplesToCollect
            ' This reads the field directly. It is already created by the DeviceSettings getter
            ' calls above, so this line must stay after them.
            If mDeviceSettings.Overwrite Then
                optOverwriteLogFile.Checked = True
            Else
                optAppendToLogFile.Checked = True
            End If
            chkAutoSave.Checked = Me.DeviceSettings.AutoSave

            ' Note: column is used when data is to be logged per value
            Dim col As ColumnHeader
            ' The "Record" first column matches the header written by SaveCollectedDataToFile and
            ' the test in btnReadLogFile_Click.
            col = lvDataLog.Columns.Add("Record")

            ' If connected to multiple A2s, create array of same size
            ' to handle parallel data input
            mDeviceCount = 0

            ' Look through the device list and add A2 to the list view
            For Each Device As IDevice In DeviceManager.Devices

                ' Only if the device is an A2
                If Device.GetType.FullName.Contains("A2") Then
                    ' Assigning the WithEvents field moves the Handles hook of A2_OnCountChange
                    ' onto this device and off the previous one. After the loop, only the last
                    ' device is hooked that way.
                    myA2 = Device
                    ' The key format Connection.Address must match the keys built in
                    ' A2_OnCountChange and lvDevices_ItemSelectionChanged, or count updates and
                    ' selections will not find the row.
                    Dim ConnectionName As String = myA2.Connection & "." & myA2.Address.ToString
                    ' Add encoder details to the ListView
                    Dim lv As ListViewItem = lvDevices.Items.Add(ConnectionName, myA2.ToString, 0)

                    ' A new entry is added for an unknown key so that later description and scale
                    ' edits have a record to write to.
                    Dim tDeviceInfo As DeviceInfo = Me.DeviceSettings.GetDeviceInfo(ConnectionName)
                    If tDeviceInfo Is Nothing Then
                        tDeviceInfo = New DeviceInfo
                        tDeviceInfo.Key = ConnectionName
                        Me.DeviceSettings.Add(tDeviceInfo)
                    End If
                    lv.SubItems.Add(tDeviceInfo.Description)

                    Dim pos As UInt32
                    myA2.GetCount(pos)
                    Dim count As Long = pos
                    ' For example, a count of 1000 with a factor of 0.5 gives 500.
                    Dim ScaledValue As Double = count * tDeviceInfo.ScaleFactor
                    ' Subitem indices 1 to 3 must stay in step with COL_DESCRIPTION,
                    ' COL_SCALED_VALUE and COL_SCALE_FACTOR. The list has only four columns, so
                    ' the extra subitems are not shown.
                    lv.SubItems.Add(ScaledValue.ToString)
                    lv.SubItems.Add(tDeviceInfo.ScaleFactor.ToString)
                    lv.SubItems.Add(ScaledValue.ToString)
                    lv.SubItems.Add(ScaledValue.ToString)
                    lv.SubItems.Add("0")

                    ' Other handlers cast Tag back to A2 to set counts and poll intervals.
                    lv.Tag = myA2
                    myA2.PollInterval = nudPollInterval.Value

                    ' Set up to receive count change event from A2 at base address
                    ' Check for base address so only one event handler set up
                    If mDeviceCount = 0 Then
                        AddHandler myA2.OnCountChange, AddressOf A2_OnCountChange
                    End If

                    mDeviceCount += 1

                    ' Note: column is used when data is to be logged per value
                    ' Each device adds a column titled with the text of lvDevices' first column
                    ' header.
                    col = lvDataLog.Columns.Add(lvDevices.Columns(COL_DEVICE).Text)
                    col.Width = lvDevices.Columns(COL_DEVICE).Width


                End If

            Next Device
        Catch ex As Exception
            Log("Caught exception refreshing the A2 list: " & ex.Message)
        Finally
            Cursor = Cursors.Default
        End Try

    End Sub

    Private Sub A2_OnCountChange(ByVal args As SyreLix.DevicePropertyEventArgs) Handles myA2.OnCountChange
        Try
            ' Invoke the GUI to set the count
            BeginInvoke(New CountDelegate(AddressOf UpdateCount), New Object() {args.Device.Connection & "." & args.Device.Address.ToString, args.Value, DateTime.Now})
        Catch ex As Exception
            Debug.Print("OnCountChange error: " & ex.Message)
        End Try
    End Sub
    Private Sub UpdateCount(ByVal key As String, ByVal newCount As UInt32, ByVal timeStamp As DateTime)

        ' Purpose: Called through the OnCountChange event to update the listview when data
        ' is received from the A2.

        Dim format As String = "F0"
        ' Widening to Long keeps the count unsigned, so a count above 2147483647 stays positive
        ' when it is scaled below.
        Dim unsignedCount As Long = newCount And &HFFFFFFFF

        ' Get the encoder from the listview
        ' Scaled value is displayed in column 2
        ' Scale factor is displayed in column 3
        Dim lv As ListViewItem = lvDevices.Items.Item(key)

        ' Update the scaled value if the device is listed; otherwise, ignore.
        If lv IsNot Nothing Then
            ' Both arrays are indexed by list position and hold 17 entries, 0 to 16.
            Dim ts As TimeSpan = timeStamp - mLastCountReadTime(lv.Index)
            Dim CountDiff As Double = Math.Abs(newCount - mLastCountRead(lv.Index))

            Try

                ' The display precision follows the decimal places typed in the scale factor. For
                ' example, a factor of "0.125" has its dot at index 1 and length 5, giving "F3",
                ' so a count of 1000 shows as 125.000. Only a "." separator is recognised. A
                ' factor with no dot, or one starting with ".", keeps "F0".
                Dim locationFirstDot As Integer = lv.SubItems(COL_SCALE_FACTOR).Text.IndexOf(".")
                If locationFirstDot > 0 Then
                    format = "F" & lv.SubItems(COL_SCALE_FACTOR).Text.Length - locationFirstDot - 1
                End If
                lv.SubItems(COL_SCALED_VALUE).Text = (CDbl(lv.SubItems(COL_SCALE_FACTOR).Text) * unsignedCount).ToString(format)  ' scale factor * count = scaled value

                If mLoggingData Then
                    LogData(timeStamp)
                End If

                mLastCountReadTime(lv.Index) = timeStamp
                mLastCountRead(lv.Index) = newCount

            Catch ex As Exception
                Debug.Print("Caught exception in UpdateCount: " & ex.Message)
            End Try


        End If

    End Sub
    ''' <summary>
    ''' Each sample is a snapshot of every row's displayed scaled value at the moment any one
    ''' encoder changed. Values are stored as shown, so they are already rounded to the scale
    ''' factor's decimal places.
    ''' </summary>
    Private Sub LogData(ByVal timeStamp As DateTime)
        If mLoggingData Then
            ' The sample that reaches mSamplesToCollect ends logging at once: LogData runs again and
            ' takes the Else branch, which restores the buttons and runs auto-save. For example,
            ' with 1000 to collect, samples 0 to 999 are filled, and the 1000th event finishes.
            If mSamplesCollected < mSamplesToCollect And Not mDataLoggingCancelled Then
                If mSamplesCollected = 0 Then
                    mDataStartTime = DateTime.Now
                    mStartTime = timeStamp
                End If
                ' This allocates mDeviceCount + 1 slots. For example, 3 devices give indices 0 to
                ' 3. The save loop reads only indices 0 to mDeviceCount - 1.
                ReDim mSamples(mSamplesCollected).ScaledValue(mDeviceCount)
                For j As Integer = 0 To lvDevices.Items.Count - 1
                    mSamples(mSamplesCollected).ScaledValue(j) = CDbl(lvDevices.Items(j).SubItems(COL_SCALED_VALUE).Text)
                    mSamples(mSamplesCollected).Timestamp = timeStamp
                Next j
                mSamplesCollected += 1
                lblSamplesCollected.Text = mSamplesCollected.ToString
                If mSamplesCollected >= mSamplesToCollect Then LogData(timeStamp)
            Else
                mLoggingData = False
                btnStartLogging.Enabled = True
                btnStopLogging.Enabled = False
                nudSamplesToCollect.Enabled = True
                txtLogFileName.Enabled = True
                btnSaveCollectedSamplesToFile.Enabled = True
                Log(mSamplesCollected.ToString & " samples ready to be saved to file.")
                If (chkAutoSave.Checked) Then
                    ' Auto-save calls the Save button handler with no sender.
                    btnSaveCollectedSamplesToFile_Click(Nothing, Nothing)
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' This method has no Handles clause. SetupDeviceManagerListeners attaches it.
    ''' </summary>
    Private Sub DeviceManager_OnConnectionChanged(args As SyreLix.DeviceManager.DeviceConnectionEventArgs)

        ' Purpose: If the A2 or SEIBus is connected or disconnected, refresh the A2 list.
        If (TypeOf args.Device Is A2) Or (TypeOf args.Device Is SEIBus) Then
            Try
                ' The list is rebuilt on the UI thread. BeginInvoke returns without waiting for
                ' it.
                BeginInvoke(New RefreshA2ListDelegate(AddressOf RefreshA2List))
            Catch ex As Exception
                Debug.Print("Caught exception in mDeviceManager_OnConnectionChanged: " & ex.Message)
            End Try
        End If

    End Sub

#Region "Form event handlers"
    Private Sub Form1_Load(sender As Object, e As EventArgs) Handles Me.Load

        Me.Text = Application.ProductName & " - Version " & Application.ProductVersion

        ' Purpose: List connected A2s, add a column to the ListView for each A2 detected. If
        '   changes in device list, add or remove A2s from the listview. 
        RefreshPortList(True)
        RefreshA2List()
        ' RefreshPortList must run first, because Initialize enables scanning from the checked
        ' ports. RefreshA2List also loads the saved settings into the controls before Initialize.
        Initialize()

    End Sub


    Private Sub Form1_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        ' Assigning Nothing goes through the property setter, which detaches the listeners and
        ' calls Close after Shutdown. Any later read of DeviceManager creates a new one.
        If DeviceManager IsNot Nothing Then
            DeviceManager.Shutdown()
            DeviceManager = Nothing
        End If
        ' Each list row updates the settings entry of its key, which RefreshA2List made, so the
        ' entries of devices not connected now are kept.
        For i As Integer = 0 To lvDevices.Items.Count - 1
            Dim info As DeviceInfo = Me.DeviceSettings.GetDeviceInfo(lvDevices.Items(i).SubItems(COL_DEVICE).Text)
            info.Description = lvDevices.Items(i).SubItems(COL_DESCRIPTION).Text
            info.ScaleFactor = CDbl(lvDevices.Items(i).SubItems(COL_SCALE_FACTOR).Text)
        Next
        Me.DeviceSettings.SelectedPorts = GetSelectedPorts()
        Me.DeviceSettings.DeviceLimitCount = nudDeviceLimit.Value
        Me.DeviceSettings.Write()

    End Sub
    ''' <summary>
    ''' Setting the text box and the two NumericUpDowns below fires their change handlers.
    ''' mChangingSelectedItem stops them from writing back to the settings and from calling SetCount
    ''' on the device just because a row was selected.
    ''' </summary>
    Private Sub lvDevices_ItemSelectionChanged(sender As Object, e As ListViewItemSelectionChangedEventArgs) Handles lvDevices.ItemSelectionChanged

        If e.Item IsNot Nothing Then
            mSelectedItem = e.Item
            Dim selectedA2 As A2 = mSelectedItem.Tag
            mDeviceInfo = Me.DeviceSettings.GetDeviceInfo(selectedA2.Connection & "." & selectedA2.Address.ToString)
            If mDeviceInfo IsNot Nothing Then
                mChangingSelectedItem = True
                txtDescription.Text = mSelectedItem.SubItems(COL_DESCRIPTION).Text
                txtDescription.Enabled = True
                nudScaledValue.Value = Decimal.Parse(mSelectedItem.SubItems(COL_SCALED_VALUE).Text)
                nudScaledValue.Enabled = True
                nudScaleFactor.Value = Decimal.Parse(mSelectedItem.SubItems(COL_SCALE_FACTOR).Text)
                nudScaleFactor.Enabled = True
                mChangingSelectedItem = False
                btnResetCount.Enabled = True
            Else
                btnResetCount.Enabled = False
            End If
        End If

    End Sub
    Private Sub txtDescription_TextChanged(sender As Object, e As EventArgs) Handles txtDescription.TextChanged

        If mSelectedItem IsNot Nothing And Not mChangingSelectedItem Then
            mSelectedItem.SubItems(COL_DESCRIPTION).Text = txtDescription.Text
            mDeviceInfo.Description = txtDescription.Text
        End If

    End Sub
    Private Sub nudScaledValue_ValueChanged(sender As Object, e As EventArgs) Handles nudScaledValue.ValueChanged
        If mSelectedItem IsNot Nothing And Not mChangingSelectedItem Then
            Dim selectedA2 As A2 = mSelectedItem.Tag
            Try
                ' The count is scaled value / scale factor. For example, 50 with a factor of 0.5
                ' sets the count to 100. A zero factor raises DivideByZeroException, which is
                ' caught here, and the row text below still changes.
                selectedA2.SetCount(nudScaledValue.Value / nudScaleFactor.Value)
            Catch ex As Exception
                Debug.Print("Caught exception setting count: " & ex.Message)
            End Try
            ' The row keeps the typed value until the next count change recomputes it from the
            ' device count.
            mSelectedItem.SubItems(COL_SCALED_VALUE).Text = nudScaledValue.Value
        End If

    End Sub
    Private Sub nudScaleFactor_ValueChanged(sender As Object, e As EventArgs) Handles nudScaleFactor.ValueChanged

        ' Purpose: Update the device settings with changes to the scale factor (not the actual
        ' A2 scale factor, just the scale factor descriptor to account for user input changes.
        ' This is used to define the virtual scaler value = count * scale factor. 
        If mDeviceInfo IsNot Nothing And Not mChangingSelectedItem Then
            ' Only the stored factor and its display change, not the device count. The scaled
            ' value column is recomputed on the next count change.
            mDeviceInfo.ScaleFactor = nudScaleFactor.Value
            mSelectedItem.SubItems(COL_SCALE_FACTOR).Text = nudScaleFactor.Value
        End If

    End Sub
    Private Sub btnResetCount_Click(sender As Object, e As EventArgs) Handles btnResetCount.Click

        ' Reset the count value in the ListView and in the A2
        If mSelectedItem IsNot Nothing Then
            If mSelectedItem.Tag IsNot Nothing Then
                Dim selectedA2 As A2 = mSelectedItem.Tag
                selectedA2.SetCount(0)
                ' Setting the value fires nudScaledValue_ValueChanged, which updates the row. If
                ' the value is already 0, no event fires and only the device is reset.
                nudScaledValue.Value = 0
            End If
        End If

    End Sub
    Private Sub btnReadLogFile_Click(sender As Object, e As EventArgs) Handles btnReadLogFile.Click

        ' Dimension variables
        Dim linesRead As Long
        ' Rows are read while linesRead < maxLines, so up to maxLines rows appear.
        Dim maxLines As Long = nudMaxDataLogEntries.Value
        Dim LineFromFile As String
        Dim StringArray() As String
        Dim LineOfReadData As ListViewItem = Nothing
        Dim HeaderFound As Boolean = False

        ' Erase the datalog listview
        lvDataLog.Items.Clear()

        ' Read the data from the file and add it to the listview 
        Dim myFile As System.IO.StreamReader = Nothing
        Try

            ' Open the file to be read
            myFile = New System.IO.StreamReader(txtLogFileName.Text)

            ' Define variable and read column headers
            Dim tempText As String
            LineFromFile = myFile.ReadLine()
            ' An empty file makes ReadLine return Nothing, and the resulting exception is logged
            ' by the Catch below.
            If LineFromFile.Length > 0 Then
                Dim NewColumns As Boolean = False

                ' Data rows load only when the first line starts with "Record". Any other file
                ' shows no rows.
                If LineFromFile.StartsWith("Record") Then
                    HeaderFound = True
                    StringArray = LineFromFile.Split(vbTab)
                    Dim index As Integer = 0
                    For Each tempText In StringArray
                        ' Each header in the file must be contained in the existing column text at
                        ' the same position. The first mismatch, or more headers than columns,
                        ' replaces all columns.
                        If index >= lvDataLog.Columns.Count OrElse Not lvDataLog.Columns(index).Text.Contains(tempText) Then
                            NewColumns = True
                            Exit For
                        Else
                            index += 1
                        End If
                    Next
                    If NewColumns Then ' If we have fewer items in the column collection, it must be replaced with new headers
                        lvDataLog.Columns.Clear()
                        For Each tempText In StringArray
                            Dim col As ColumnHeader = lvDataLog.Columns.Add(tempText)
                        Next
                    End If
                End If
            End If

            ' Get the first line from the file
            LineFromFile = myFile.ReadLine()

            ' While there is something to process, continue
            While HeaderFound And LineFromFile IsNot Nothing And linesRead < maxLines

                ' Increment lines read
                linesRead += 1

                ' Put line into array of numbers
                StringArray = LineFromFile.Split(vbTab)

                ' Add to listview as one line
                For I As Integer = 0 To StringArray.Length - 1
                    If I = 0 Then
                        ' The first field starts a new row, and the rest become its subitems.
                        LineOfReadData = lvDataLog.Items.Add(StringArray(I))
                    Else
                        LineOfReadData.SubItems.Add(StringArray(I))
                    End If
                Next

                ' Get the next record
                LineFromFile = myFile.ReadLine()

            End While

            ' Raise flag if header not found when expected
            If HeaderFound = False Then
                Log("Error reading " & txtLogFileName.Text & ", invalid file format.")
            End If

            ' Close file
            myFile.Close()

        Catch ex As Exception
            Log("Caught exception reading data log file to listview: " & ex.ToString)
        Finally
            If myFile IsNot Nothing Then myFile.Close()
        End Try

    End Sub
    Private Sub btnClearLogListView_Click(sender As Object, e As EventArgs) Handles btnClearLogListView.Click

        lvDataLog.Items.Clear()

    End Sub
    Private Sub btnSetLogFileName_Click(sender As Object, e As EventArgs) Handles btnSetLogFileName.Click

        Dim fileSaveDlg As New SaveFileDialog

        fileSaveDlg.Title = "Where do you want to save the log file?"

        fileSaveDlg.InitialDirectory = Application.StartupPath
        fileSaveDlg.Filter = EXCEL_FILE_FILTER
        fileSaveDlg.RestoreDirectory = True
        fileSaveDlg.FileName = IIf(txtLogFileName.Text.Length > 0, txtLogFileName.Text, "Logfile.txt")
        fileSaveDlg.CheckFileExists = False
        fileSaveDlg.CreatePrompt = False
        fileSaveDlg.OverwritePrompt = False

        If fileSaveDlg.ShowDialog() = DialogResult.OK Then
            txtLogFileName.Text = fileSaveDlg.FileName
        End If


    End Sub
    Private Sub btnStartLogging_Click(sender As Object, e As EventArgs) Handles btnStartLogging.Click

        Log("Logging started")
        btnStartLogging.Enabled = False
        btnStopLogging.Enabled = True
        nudSamplesToCollect.Enabled = False
        txtLogFileName.Enabled = False

        ' Start collecting samples
        mLoggingData = True
        mSamplesCollected = 0
        mSamplesToCollect = nudSamplesToCollect.Value
        lblSamplesCollected.Text = "0"
        ' This yields mSamplesToCollect + 1 elements. LogData fills indices 0 to mSamplesToCollect
        ' - 1.
        ReDim mSamples(mSamplesToCollect)
        mDataLoggingCancelled = False
        Log("Collecting samples...")

    End Sub

    Private Sub btnStopLogging_Click(sender As Object, e As EventArgs) Handles btnStopLogging.Click
        If mLoggingData And Not mDataLoggingCancelled Then
            mDataLoggingCancelled = True
        End If
        If mSamplesCollected > 0 Then
            btnSaveCollectedSamplesToFile.Enabled = True
            Log(mSamplesCollected.ToString & " samples ready to be saved to file.")
        Else
            Log("No samples collected. Data logging canceled.")
        End If
        btnStopLogging.Enabled = False
        mLoggingData = False
        btnStartLogging.Enabled = True
        nudSamplesToCollect.Enabled = True
        txtLogFileName.Enabled = True
    End Sub
    Private Sub btnSaveCollectedSamplesToFile_Click(sender As Object, e As EventArgs) Handles btnSaveCollectedSamplesToFile.Click
        SaveCollectedDataToFile()
    End Sub
    Private Sub SaveCollectedDataToFile()

        ' Save the data to file
        Dim DataLine As New StringBuilder("")
        mLoggingData = False
        mDataLoggingCancelled = False
        btnStopLogging.Enabled = True
        Log("Saving collected samples to file...")
        ' This repaints the status text before the file write holds the UI thread.
        Refresh()
        Dim logFile As System.IO.StreamWriter = Nothing
        Try
            ' Initialize the variables
            Dim LastTime As DateTime
            Dim TimeDiff As TimeSpan

            Dim tFileExists As Boolean = System.IO.File.Exists(txtLogFileName.Text)
            ' The second argument is append mode, which is the opposite of the overwrite option.
            logFile = New System.IO.StreamWriter(txtLogFileName.Text, Not optOverwriteLogFile.Checked)
            Dim j As Integer
            Dim i As Long

            ' The header is written only for a new file or an overwrite. Appended rows fall under
            ' the existing header, so the device order must match earlier runs.
            If Not tFileExists Or optOverwriteLogFile.Checked Then
                DataLine.Append("Record")
                ' Write a column header for each device
                For j = 0 To lvDevices.Items.Count - 1
                    DataLine.Append(vbTab & lvDevices.Items(j).SubItems(COL_DESCRIPTION).Text & " Value")
                Next j
                DataLine.Append(vbTab & "TimeStamp" & vbTab & "TimeDifference")
                logFile.WriteLine(DataLine.ToString)
            End If


            ' Starting from sample 0 makes the first row's TimeDifference zero.
            LastTime = mSamples(0).Timestamp
            For i = 0 To mSamplesCollected - 1

                DataLine = New StringBuilder("")
                TimeDiff = mSamples(i).Timestamp - LastTime
                LastTime = mSamples(i).Timestamp
                DataLine.Append((i + 1).ToString)

                ' Save the current encoder values recorded and the elapsed time since last reading
                For j = 0 To mDeviceCount - 1
                    DataLine.Append(vbTab & mSamples(i).ScaledValue(j).ToString)
                Next j
                ' "HH" is a 24-hour clock, followed by five fraction digits.
                DataLine.Append(vbTab & mSamples(i).Timestamp.ToString("MM/dd/yyyy HH:mm:ss.fffff"))
                ' TimeSpan text looks like 00:00:00.0500000 for 50 ms.
                DataLine.Append(vbTab & TimeDiff.ToString)
                logFile.WriteLine(DataLine.ToString)

                If mDataLoggingCancelled Then
                    Log("Data collection canceled!")
                    Exit For
                End If

            Next i
            logFile.Flush()
            logFile.Close()
            ' After a full loop, i equals mSamplesCollected.
            Log(i.ToString & " samples saved to file.")
            btnSaveCollectedSamplesToFile.Enabled = False
        Catch ex As Exception
            Log("Caught exception saving collected data to file: " & ex.Message)
        Finally
            If logFile IsNot Nothing Then logFile.Close()
        End Try

        btnStopLogging.Enabled = False
    End Sub

    Private Sub Log(data As String)
        ToolStripStatusLabel1.Text = data
    End Sub
    Private Sub txtLogFileName_TextChanged(sender As Object, e As EventArgs) Handles txtLogFileName.TextChanged

        ' Start and Read are enabled only when a file name is present.
        btnStartLogging.Enabled = txtLogFileName.Text.Length > 0
        btnReadLogFile.Enabled = btnStartLogging.Enabled

        ' Initialize the log file name
        If Me.DeviceSettings IsNot Nothing Then
            Me.DeviceSettings.LogFileName = txtLogFileName.Text
        End If

    End Sub
    Private Sub nudSamplesToCollect_ValueChanged(sender As Object, e As EventArgs) Handles nudSamplesToCollect.ValueChanged

        ' Initialize the samples to collect
        If Me.DeviceSettings IsNot Nothing Then
            Me.DeviceSettings.SamplesToCollect = nudSamplesToCollect.Value
        End If

    End Sub


    Private Sub optOverwriteLogFile_CheckedChanged(sender As Object, e As EventArgs) Handles optOverwriteLogFile.CheckedChanged
        If Me.DeviceSettings IsNot Nothing And optOverwriteLogFile.Checked = True Then
            Me.DeviceSettings.Overwrite = True
        End If
    End Sub
    Private Sub optAppendToLogFile_CheckedChanged(sender As Object, e As EventArgs) Handles optAppendToLogFile.CheckedChanged
        If Me.DeviceSettings IsNot Nothing And optAppendToLogFile.Checked = True Then
            Me.DeviceSettings.Overwrite = False
        End If
    End Sub
    Private Sub chkAutoSave_CheckedChanged(sender As Object, e As EventArgs) Handles chkAutoSave.CheckedChanged
        If Me.DeviceSettings IsNot Nothing Then
            Me.DeviceSettings.AutoSave = chkAutoSave.Checked
        End If
    End Sub

    Private Sub nudPollInterval_ValueChanged(sender As Object, e As EventArgs) Handles nudPollInterval.ValueChanged

        ' The interval is pushed to every listed device, and each row's Tag must hold an A2.
        Me.DeviceSettings.PollInterval = nudPollInterval.Value
        For Each item As ListViewItem In lvDevices.Items
            Dim tA2 As A2 = item.Tag
            tA2.PollInterval = Me.DeviceSettings.PollInterval
        Next

    End Sub
    Private Sub Form1_KeyDown(sender As Object, e As KeyEventArgs) Handles MyBase.KeyDown
        If e.KeyCode = Keys.F5 Then
            ScanForDevices()
        End If
    End Sub
    Private Function GetDeviceTypeFilter() As String()
        Return New String() {"A2"}
    End Function
    Private Function GetDeviceList() As List(Of IDevice)
        Dim ret As New List(Of IDevice)
        ret.Add(A2DeviceType)

        A2DeviceType.ScanSettings.LimitDeviceCount = nudDeviceLimit.Value
        ' The scan covers addresses 0 through 15. The designer limits nudDeviceLimit to 1 to 15.
        A2DeviceType.ScanSettings.AddressStart = 0
        A2DeviceType.ScanSettings.AddressEnd = 15

        Return ret
    End Function
    Private Sub ScanForDevices()
        If btnScan.Enabled Then
            Cursor = Cursors.WaitCursor
            ' The list is filled again by RefreshA2List when connection events arrive.
            lvDevices.Items.Clear()
            Dim ports As String() = IIf(SelectedPorts.Length > 0, SelectedPorts.Split(","), DeviceManager.GetPortNames.ToArray)
            DeviceManager.ScanForDevices(ports, GetDeviceTypeFilter(), GetDeviceList(), True)
            Cursor = Cursors.Default
        End If
    End Sub

#End Region
#Region "COM Port refresh and ListView event handlers"
    Private Sub btnRefreshPorts_Click(sender As Object, e As EventArgs) Handles btnRefreshPorts.Click
        RefreshPortList(False)
    End Sub
    Public Delegate Sub RefreshA2ListDelegate()
    Public Delegate Sub CountDelegate(ByVal key As String, ByVal newCount As UInt32, ByVal timeStamp As DateTime)

#End Region
    Public Sub RefreshPortList(Optional reload As Boolean = False)
        If InvokeRequired Then
            Me.Invoke(New MethodInvoker(Sub() RefreshPortList()), reload)
        Else
            If Not IsDeviceListBeingRefreshed Then

                ' The handler is detached so that checking each rebuilt item does not run
                ' lvPorts_ItemChecked. btnScan.Enabled is not recalculated here.
                RemoveHandler lvPorts.ItemChecked, AddressOf lvPorts_ItemChecked

                ' Get available serial ports
                Dim ports As String() = DeviceManager.GetPortNames
                ' With reload True, the saved port list is kept. Otherwise the current checks are
                ' captured here, which must happen before the items are cleared below.
                If SelectedPorts Is Nothing Then SelectedPorts = String.Empty
                SelectedPorts = IIf(reload, SelectedPorts, GetSelectedPorts())

                lvPorts.Items.Clear()
                Dim item As ListViewItem
                For Each port As String In ports
                    item = lvPorts.Items.Add(port)
                    item.Checked = (chkSelectAllPorts.CheckState = CheckState.Checked) Or SelectedPorts.Split(",").Contains(item.Text)

                Next

                AddHandler lvPorts.ItemChecked, AddressOf lvPorts_ItemChecked

            End If
        End If
    End Sub

    ''' <summary>
    ''' This produces a comma-joined list with no spaces, such as "COM3,COM4". It is the format that
    ''' the ports are split from when scanning and when restoring checks.
    ''' </summary>
    Public Function GetSelectedPorts() As String
        Dim selected As New StringBuilder
        For Each item As ListViewItem In lvPorts.CheckedItems

            If selected.Length = 0 Then
                selected.Append(item.Text)
            Else
                selected.Append("," & item.Text)
            End If

        Next
        Return selected.ToString
    End Function

    Public Property IsDeviceListBeingRefreshed As Boolean
        Set(value As Boolean)
            mRefreshingDeviceList = value
        End Set
        Get
            Return mRefreshingDeviceList
        End Get
    End Property

    Private Sub lvPorts_ItemChecked(sender As Object, e As ItemCheckedEventArgs) Handles lvPorts.ItemChecked
        btnScan.Enabled = lvPorts.CheckedItems.Count > 0
    End Sub

    Private Sub chkSelectAllPorts_CheckedChanged(sender As Object, e As EventArgs) Handles chkSelectAllPorts.CheckedChanged
        ' The indeterminate state leaves the individual checks as they are.
        If chkSelectAllPorts.CheckState <> CheckState.Indeterminate Then
            CheckAllItems(lvPorts, chkSelectAllPorts.Checked)
        End If
    End Sub

    Private Sub CheckAllItems(lvPorts As ListView, checked As Boolean)
        If lvPorts.Items.Count > 0 Then
            For Each Item As ListViewItem In lvPorts.Items
                Item.Checked = checked
            Next
            lvPorts.SelectedItems.Clear()
            lvPorts.Items(0).Selected = True
        End If
    End Sub

    Public Property A2DeviceType As IDevice
        Get
            If mA2DeviceType Is Nothing Then
                ' FirstOrDefault returns Nothing when no device type name contains "A2". Callers
                ' then use ScanSettings on Nothing.
                mA2DeviceType = DeviceManager.GetDeviceTypes().FirstOrDefault(Function(d) d.ToString.Contains("A2"))
            End If
            Return mA2DeviceType
        End Get
        Set(value As IDevice)
            mA2DeviceType = value
        End Set
    End Property

    Public ReadOnly Property ScanSettings As SyreLix.ScanSettings
        Get
            Return A2DeviceType.ScanSettings
        End Get
    End Property

    Public Property DeviceManager As DeviceManager
        Get
            ' The manager is created on first use, and its listeners are attached exactly once at
            ' that point.
            If mDeviceManager Is Nothing Then
                mDeviceManager = New DeviceManager
                SetupDeviceManagerListeners()
            End If
            Return mDeviceManager
        End Get
        Set(value As DeviceManager)
            ' The old manager is unhooked before Close, so none of its late events reach this
            ' form.
            If mDeviceManager IsNot Nothing Then
                TeardownDeviceManagerListeners()
                mDeviceManager.Close()
            End If
            mDeviceManager = value
            If mDeviceManager IsNot Nothing Then SetupDeviceManagerListeners()
        End Set
    End Property

    Private Sub SetupDeviceManagerListeners()
        AddHandler DeviceManager.OnScanComplete, AddressOf DeviceManager_ScanComplete
        AddHandler DeviceManager.OnScanStarted, AddressOf DeviceManager_OnScanStarted
        AddHandler DeviceManager.OnStatusUpdate, AddressOf DeviceManager_OnStatusUpdate
        AddHandler DeviceManager.OnConnectionChanged, AddressOf DeviceManager_OnConnectionChanged
    End Sub

    Private Sub TeardownDeviceManagerListeners()
        RemoveHandler DeviceManager.OnScanComplete, AddressOf DeviceManager_ScanComplete
        RemoveHandler DeviceManager.OnScanStarted, AddressOf DeviceManager_OnScanStarted
        RemoveHandler DeviceManager.OnStatusUpdate, AddressOf DeviceManager_OnStatusUpdate
        RemoveHandler DeviceManager.OnConnectionChanged, AddressOf DeviceManager_OnConnectionChanged
    End Sub

    Public Property SelectedPorts As String
        Get
            Return Me.DeviceSettings.SelectedPorts
        End Get
        Set(value As String)
            Me.DeviceSettings.SelectedPorts = value
        End Set
    End Property

    Private Sub nudDeviceLimit_ValueChanged(sender As Object, e As EventArgs) Handles nudDeviceLimit.ValueChanged
        Me.DeviceSettings.DeviceLimitCount = nudDeviceLimit.Value
        A2DeviceType.ScanSettings.LimitDeviceCount = Me.DeviceSettings.DeviceLimitCount
    End Sub

    Private Sub btnScan_Click(sender As Object, e As EventArgs) Handles btnScan.Click
        ScanForDevices()
    End Sub

    Private Sub btnCancelScan_Click(sender As Object, e As EventArgs) Handles btnCancelScan.Click
        DeviceManager.CancelScan()
    End Sub

#Region "Properties"
    Public Property DeviceSettings() As DeviceSettings
        Get
            ' The getter creates and reads the settings on first access. Because of this, the
            ' IsNot Nothing checks in the handlers never skip unless Nothing was assigned.
            If mDeviceSettings Is Nothing Then
                mDeviceSettings = New DeviceSettings
                ' Read the .ini file immediately after instantiating the object
                mDeviceSettings.Read()
            End If
            Return mDeviceSettings
        End Get
        Set(value As DeviceSettings)
            mDeviceSettings = value
        End Set
    End Property

#End Region

End Class
