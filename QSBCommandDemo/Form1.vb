Imports System.IO.Ports

Public Class Form1

    'props:  https://stackoverflow.com/questions/39914777/bytes-to-jbinary-properties
    Friend CommPort As New SerialPort 'not passed by reference to module

    Public Delegate Sub ProcessIncomingDataDelegate(ByVal incoming As String)

    Private Sub Form1_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Me.Text = Application.ProductName & " - Version " & Application.ProductVersion

        Dim SPs As String() = IO.Ports.SerialPort.GetPortNames()
        For Each SP As String In SPs
            cbPorts.Items.Add(SP)
        Next

        ' Index 6 is "230400", matching Label5.
        cbBaudRate.SelectedIndex = 6

        'set default serialport properties
        CommPort.PortName = "COM1"
        CommPort.BaudRate = cbBaudRate.Text
        CommPort.Parity = Parity.None
        CommPort.DataBits = 8
        CommPort.StopBits = StopBits.One
        CommPort.Handshake = Handshake.None
        CommPort.ReadTimeout = 2000 'WARNING - setting the ReadTimeout makes VB throw a non-helpful unhandled exception in the DataReceived handler
        'So, seems best to use the DataReceived event and not ReadExisting, 
        'see this https://social.msdn.microsoft.com/Forums/windows/en-US/aaa16a1a-aef1-45f1-8d28-997e98fe3b98/terrible-problem-with-serialport?forum=csharpgeneral
        CommPort.WriteTimeout = 5000
        CommPort.ReceivedBytesThreshold = 1
        ' ReadLine returns the text before the next "!" and throws TimeoutException after
        ' ReadTimeout (2000 ms).
        CommPort.NewLine = "!" 'set newline property to "!" (0x21)
    End Sub

    Private Sub CommPort_DataReceived(sender As Object, e As SerialDataReceivedEventArgs)
        'This form managing thread has our object here
        Dim sp As SerialPort = CType(sender, SerialPort)

        Try
            'Use invoke to process the incoming data so as to access the form(GUI) control
            'the GUI is on a different thread than the DataReceived event (Message) call
            BeginInvoke(New ProcessIncomingDataDelegate(AddressOf ProcessIncomingData), sp.ReadExisting)
        Catch ex As Exception
            Debug.Print("Caught exception in CommPort_DataReceived: " & ex.Message)
        End Try
    End Sub

    Private Sub ProcessIncomingData(ByVal incoming As String)
        'Runs on the "Control.InvokeRequired()" thread
        txtReply.Text &= incoming
    End Sub

    Private Sub btnSend_Click(sender As Object, e As EventArgs) Handles btnSendCommand.Click
        Try
            'The write includes a newline line on purpose
            'commport.write doesn't add it however
            CommPort.WriteLine(txtCommand.Text & vbNewLine)

        Catch ex As Exception
            MsgBox("Caught exception attempting to send or receive data: " & ex.Message,
                   MsgBoxStyle.Critical, "Send QSB Command")
        End Try
    End Sub

    Private Sub btnOpenPort_Click(sender As Object, e As EventArgs) Handles btnOpenPort.Click
        If CommPort.IsOpen = False Then
            Try
                CommPort.Open()

                'reset/initialize the qsb device
                ResetPort()
                Dim reply As String = CommPort.ReadLine
                txtReply.Text = reply & vbNewLine

                If reply.Contains("Initialize") Then 'Bootloader requires initialization

                    'enter device spec data into the qsb
                    Dim snum As Long = GetSerialNumber()
                    Dim typecode As Long = GetDeviceTypeCode()
                    'can't init without both, returns 0 or -1, see funcs
                    If snum > 0 And typecode > -1 Then
                        ' Example: serial 27544 (0x6B98) with type S (2) gives 27544*4096 + 2*256
                        ' = 112820736, sent as "W1406B98200". The type sits in bits 8-9 under the
                        ' serial, the low byte stays zero, and the largest serial 0xFFFFF still
                        ' fits in eight hex digits.
                        Dim initcode As Long = snum * 4096 + typecode * 256
                        'the w14 command requires a value that is the serial number shifted 12 bits and the device type 8 bits
                        txtCommand.Text = "W14" & initcode.ToString("X8")
                        ' Send errors show their own message box here and do not reach this
                        ' method's Catch.
                        btnSend_Click(Nothing, Nothing)

                        Application.DoEvents()
                        ' This blocks up to ReadTimeout; a timeout lands in the Catch below and
                        ' closes the port.
                        reply = CommPort.ReadLine
                        txtReply.Text = reply & vbNewLine

                        ' txtReply now holds only this reply, so the check sees nothing older.
                        If txtReply.Text.Contains("w 14") Then
                            MessageBox.Show("Successfully initialized the QSB device.", "QSB Initialized",
                                            MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                        Else
                            MessageBox.Show("Failed to initialize the QSB device." & vbNewLine & "Contact Device Support support@device-vendor.example",
                                            "QSB Initialized", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                        End If
                    End If
                End If

                ' The handler is attached only after the synchronous ReadLine calls, so the event
                ' cannot consume the init replies. It is skipped if anything above throws.
                AddHandler CommPort.DataReceived, AddressOf CommPort_DataReceived

            Catch ex As Exception
                MessageBox.Show("Failed to open " & cbPorts.Text & vbNewLine & ex.Message, "Open Port",
                                MessageBoxButtons.OK, MessageBoxIcon.Error)
                CommPort.Close()
            End Try

            EnableDisableUI()
        End If

    End Sub

    Private Sub btnClosePort_Click(sender As Object, e As EventArgs) Handles btnClosePort.Click
        'Prevent further data events form running after the event is closed
        RemoveHandler CommPort.DataReceived, AddressOf CommPort_DataReceived

        If CommPort.IsOpen Then
            Try
                CommPort.Close()
            Catch ex As Exception

            End Try
        End If

        EnableDisableUI()
    End Sub

    Private Sub cbPorts_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cbPorts.SelectedIndexChanged
        ' Closing goes through the Close button's handler, which detaches the data handler and
        ' updates the buttons.
        If CommPort.IsOpen Then btnClosePort_Click(sender, e)
        CommPort.PortName = cbPorts.Text
        btnOpenPort.Enabled = True
    End Sub

    Private Sub EnableDisableUI()
        txtCommand.Enabled = CommPort.IsOpen
        txtReply.Enabled = CommPort.IsOpen
        btnSendCommand.Enabled = CommPort.IsOpen
        btnOpenPort.Enabled = Not CommPort.IsOpen
        btnClosePort.Enabled = CommPort.IsOpen
        cbBaudRate.Enabled = Not CommPort.IsOpen
    End Sub

    Private Sub ResetPort()
        'Bootloader comes up 38400, but both qsbcmd and pyqsb apps use RTS and then DTR for the bootloader
        'so reset with RTS first
        'This is usually not required after flashing the MCU with a new firmware

        CommPort.RtsEnable = True
        CommPort.DtrEnable = False
        ' Stale input is dropped between DTR low and high so the next ReadLine sees the reply
        ' after reset.
        CommPort.DiscardInBuffer()
        CommPort.DtrEnable = True

    End Sub

    Private Function GetSerialNumber() As Long
        Dim InputStr As String = ""
        Dim SerialNo As Long = 0

        'Both ends of serial were compared (min and max serial numbers)
        While SerialNo < 27544 Or SerialNo > 1048575 '0xFFFFF
            InputStr = InputBox("Enter the serial number for this QSB device:", "QSB Initialization Required")
            InputStr = InputStr.Trim.ToUpper

            If InputStr.Length = 0 Then
                SerialNo = 0
                Exit While
            Else
                ' Text that is not a number gives 0, so the prompt comes again.
                Long.TryParse(InputStr, SerialNo)
            End If
        End While

        Return SerialNo

    End Function

    Private Function GetDeviceTypeCode() As Long
        Dim InputStr As String = ""
        Dim DeviceType As Integer = -1

        ' Any input containing S, D or M ends the loop, but only a single letter maps to a code,
        ' so "SD" still returns -1.
        While Not InputStr.Contains("S") And Not InputStr.Contains("D") And Not InputStr.Contains("M")
            InputStr = InputBox("Enter the QSB device type, (S, D, or M):", "QSB Initialization Required", "S")
            InputStr = InputStr.Trim.ToUpper

            If InputStr = "" Then
                Exit While
            End If
        End While

        If InputStr.Length = 1 Then
            Select Case InputStr
                Case "D"
                    DeviceType = 0
                Case "M"
                    DeviceType = 1
                Case "S"
                    DeviceType = 2
            End Select
        End If

        Return DeviceType
    End Function

    Private Sub cbBaudRate_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cbBaudRate.SelectedIndexChanged
        'Datasheet says 230400 max baud for this device
        CommPort.BaudRate = cbBaudRate.Text
    End Sub

    Private Sub btnClear_Click(sender As Object, e As EventArgs) Handles btnClear.Click
        'clear the display window
        txtReply.Text = ""
    End Sub

    Private Sub cbBaudRate_TextUpdate(sender As Object, e As EventArgs) Handles cbBaudRate.TextUpdate
        Dim baud As Integer
        ' Text that is not a positive integer keeps the previous rate.
        If Integer.TryParse(cbBaudRate.Text, baud) AndAlso baud > 0 Then
            CommPort.BaudRate = baud
        End If
    End Sub

End Class
