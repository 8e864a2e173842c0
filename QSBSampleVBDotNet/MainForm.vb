Public Class MainForm

    ''Parameters
    Private Const AUTOSTART As Boolean = True
    ''' <summary>
    ''' This and OUTPUT_INTERVAL_RATE are passed unchanged to StreamEncoderCount when streaming
    ''' starts.
    ''' </summary>
    Private Const ENCODER_COUNT_THRESHOLD As UInteger = 1
    Private Const OUTPUT_INTERVAL_RATE As UInteger = 20
    ''' <summary>
    ''' This is written to the device in ConfigureQsb and read back in SetupGui as the gauge's
    ''' maximum.
    ''' </summary>
    Private Const ENCODER_PRESET As UInteger = 1000

    'some delegates to handle thread wrangling
    Delegate Sub CountDelegate(ByVal newCount As UInteger)

    'some member variables to hold the instances of the classes we'll be working with
    Private mDeviceManager As SyreLix.DeviceManager
    ''' <summary>
    ''' This is Nothing while no QSB is attached, and ConfigureQsb and SetupGui check for that case.
    ''' </summary>
    Private mQsb As SyreLix.QSB_S
    Private mGauge As SyreLix.External.AGauge

    Private Sub MainForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        'set the title of the window
        Me.Text = Application.ProductName & " - Version " & Application.ProductVersion

        'configure the QSB parameters - some important default values
        ConfigureQsb()

        'run through the initial procuedures to set up or reset all the GUI elements
        SetupGui()

        'wire an event handler for the DeviceConnection events
        AddHandler mDeviceManager.OnConnectionChanged, AddressOf mDeviceManager_OnConnectionChanged
    End Sub


    ''' <summary>
    ''' Initialize and configure the QSB device with some important settings
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub ConfigureQsb()

        'don't do this is somehow we don't have a QSB attached
        If (Me.mQsb IsNot Nothing) Then
            'set the counter mode
            mQsb.SetCounterMode(SyreLix.CounterMode.ModeX4)

            'set the preset value to something interesting
            mQsb.SetPreset(ENCODER_PRESET)
        End If
    End Sub

    Private Sub MainForm_FormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        'close down the DeviceManager
        If (Me.mDeviceManager IsNot Nothing) Then
            'this ends the connection with our device and shuts
            'down the DeviceManager's background thread
            mDeviceManager.Shutdown()
        End If
    End Sub

    ''' <summary>
    ''' Create an instance of the DeviceManager and set up a connection to the connected device.
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub InstantiateQsb()
        'make an instance of the DeviceManager class to handle our device connection
        Me.mDeviceManager = New SyreLix.DeviceManager()
        mDeviceManager.Initialize(False)

        'look to see if we have a QSB connected
        Me.mQsb = DirectCast(Me.mDeviceManager.GetDeviceOfType(0, GetType(SyreLix.QSB_S)), SyreLix.QSB_S)
    End Sub


    Private Sub buttonStart_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles buttonStart.Click

        'set up the QSB to start streaming count data to us and start the stream
        ' SetupGui clicks Start again after each connection change, so the handler attached
        ' before is taken off first and only one stays attached.
        RemoveHandler mQsb.OnRegisterValueChanged, AddressOf Me.mQsb_RegisterValueChanged
        AddHandler mQsb.OnRegisterValueChanged, AddressOf Me.mQsb_RegisterValueChanged
        ' The handler is attached before streaming starts so the first streamed values are not
        ' lost.
        Me.mQsb.StreamEncoderCount(ENCODER_COUNT_THRESHOLD, OUTPUT_INTERVAL_RATE)

        'keep our button in good shape
        Me.buttonStop.Enabled = True
        Me.buttonStart.Enabled = False
    End Sub

    Private Sub buttonStop_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles buttonStop.Click
        'we're about to switch off, so make sure we don't handle the incoming streaming values
        RemoveHandler mQsb.OnRegisterValueChanged, AddressOf Me.mQsb_RegisterValueChanged

        'tell the QSB to stop streaming register values
        Me.mQsb.CancelStreaming()

        'keep our buttons sane
        Me.buttonStart.Enabled = True
        Me.buttonStop.Enabled = False
    End Sub

    ''' <summary>
    ''' Get things running
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub SetupGui()
        'enable our GUI elements if we have a QSB to work with
        Dim IsEnabled As Boolean = (mQsb IsNot Nothing)
        ' SetupGui runs at load and again after every connection change, so these states follow
        ' whether a QSB is currently held.
        Me.mGauge.Enabled = IsEnabled
        Me.buttonStart.Enabled = IsEnabled
        Me.labelCount.Enabled = IsEnabled

        'only enable the stop button if something has started
        Me.buttonStop.Enabled = False

        'if we have attached our device, turn on the stream
        If (IsEnabled) Then

            'get the current count so we don't freak out when it's big
            Dim count As UInteger = 0
            ' If a read fails, the label and gauge keep their earlier values and autostart still
            ' goes ahead.
            Try
                count = Me.mQsb.GetCount()
                ' The dial spans 0 to the device's preset, so with ENCODER_PRESET at 1000 it reads
                ' 0 to 1000.
                Me.mGauge.MaxValue = mQsb.GetPreset()
                Me.mGauge.Value = count
                Me.labelCount.Text = count
            Catch ex As Exception

            End Try

            If (AUTOSTART) Then
                ' PerformClick only acts on an enabled button, and buttonStart was enabled just
                ' above because a QSB is present.
                Me.buttonStart.PerformClick()
            End If

        End If
    End Sub

    ''' <summary>
    ''' Update our count display
    ''' </summary>
    ''' <param name="newCount"></param>
    ''' <remarks></remarks>
    Private Sub UpdateCount(ByVal newCount As UInteger)
        ' This always runs on the GUI thread through BeginInvoke, because the count events arrive
        ' on another thread.
        labelCount.Text = newCount.ToString
        mGauge.Value = newCount
    End Sub

    ''' <summary>
    ''' Handle a connection change event, such as plugging in or removing a QSB_S.
    ''' </summary>
    ''' <param name="args">Arguments describing the connection change event.</param>
    ''' <remarks></remarks>
    Private Sub mDeviceManager_OnConnectionChanged(ByVal args As SyreLix.DeviceManager.DeviceConnectionEventArgs)
        'here we need to look to see if the current connected device (if any) is a QSB_S

        Dim pendingQsb As SyreLix.QSB_S = TryCast(args.Device, SyreLix.QSB_S)

        'only worry about QSB_S devices
        If (pendingQsb IsNot Nothing) Then

            'We can have more than one kind of device connected at a time.  For now, this examples only cares about 1 QSB.  
            'Here we see if there is already a portal loaded, and 
            'if not we will use this new one just plugged in/found by the DeviceManager
            If (args.IsConnected = True) And (Me.mQsb Is Nothing) Then
                ' Only the first QSB is adopted; any other QSB plugged in while one is held is
                ' ignored until the held one is removed.
                Me.mQsb = pendingQsb

                'set up the new QSB
                ConfigureQsb()
            ElseIf (args.Device Is Me.mQsb) Then
                'the current connected QSB is being disconnected - null it out
                Me.mQsb = Nothing
            End If
        End If

        'make sure this operation occurs on the GUI thread
        Me.BeginInvoke(New MethodInvoker(AddressOf SetupGui))
    End Sub


    ''' <summary>
    ''' Handle the RegisterChanged events from the QSB if another thread like SetupGUI sees fit
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="args"></param>
    ''' <remarks></remarks>
    Private Sub mQsb_RegisterValueChanged(ByVal sender As Object, ByVal args As SyreLix.RegisterChangeEventArgs)
        'see if we got a value change for the count register
        If (args.Register = SyreLix.QSB.Register.REGISTER_ENCODER_COUNT) Then

            'we must invoke as the event will not come into this thread
            Me.BeginInvoke(New CountDelegate(AddressOf Me.UpdateCount), args.Value)

        End If

    End Sub

    ''' <summary>
    ''' Initialize the analog gauge (from http://www.codeproject.com/KB/string/agauge.aspx)
    ''' control to show our values as they stream in
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub InitializeGauge()
        ' With the 242 by 200 panel, the needle centre lands at (121, 110), a little below the
        ' middle.
        Me.mGauge = New SyreLix.External.AGauge() With {
            .MinValue = 0,
            .MaxValue = 100,
            .Parent = Me.panelGauge,
            .Height = Me.panelGauge.Height,
            .Width = Me.panelGauge.Width,
            .Center = New Point(CInt(Me.panelGauge.Width / 2), CInt(Me.panelGauge.Height * 0.55))
        }

        'disable the ranges - the agauge control draws little red arcs at the 
        'end of your set range that is kind of ugly and don't work well as we
        'expect the encoder to change over its full 2^32 range.
        For index As Integer = 1 To Me.mGauge.RangesEnabled.Length - 1
            Me.mGauge.RangesEnabled(index) = False
        Next
    End Sub

    ''' <summary>
    ''' InitializeComponent must come first, since InitializeGauge takes its parent and size from
    ''' panelGauge.
    ''' </summary>
    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        InitializeGauge()
        ' This runs before Load, which attaches to mDeviceManager's OnConnectionChanged event, and
        ' before SetupGui, which reads mQsb, so both must be set by then.
        InstantiateQsb()
    End Sub

End Class
