' Drives a serial-attached encoder board from a Windows form: a port is opened, the board is set
' to stream encoder counts and digital I/O, and the streamed values are shown as a formatted count
' and input LEDs. The library raises register-change events, and the handler queues them onto the
' form through BeginInvoke before any control is touched. Toggle switches write output levels and
' pin directions back to the board. A shared counter, mUpdating, stops the direction panel refresh
' and the direction write from setting each other off.
Imports SyreLix

Public Class Form1

    ''' <summary>
    ''' Passed with OUTPUT_INTERVAL_RATE to StreamEncoderCount when the port opens.
    ''' </summary>
    Private Const ENCODER_COUNT_THRESHOLD As Integer = 0
    Private Const OUTPUT_INTERVAL_RATE As Integer = 5

    ''' <summary>
    ''' Holds the last count shown, so switching between hex and decimal can redraw it; before any
    ''' count arrives it renders a value of 0.
    ''' </summary>
    Private mPreviousArgs As New RegisterChangeEventArgs(QSB.Register.REGISTER_ENCODER_COUNT, 0, 0, _
                                                         RegisterChangeSource.Polling, False, _
                                                         False, 0, 0)
    Private WithEvents mQSB As QSB_M
    ''' <summary>
    ''' Last input byte drawn; UpdateIO redraws the LEDs only when a new byte differs from it.
    ''' </summary>
    Private mPreviousInput As Byte
    Private ReadOnly mInputStatusControls As PictureBox() = New PictureBox(3) {}
    Private ReadOnly mOutputStateControls As ToggleSwitch() = New ToggleSwitch(3) {}
    Private ReadOnly mToggleDirectionBit As ToggleSwitch() = New ToggleSwitch(3) {}
    ''' <summary>
    ''' Nonzero while the direction toggles are being set from the board or written to it, so
    ''' CheckedChanged events raised meanwhile do not start another write.
    ''' </summary>
    Private mUpdating As Integer

    ''' <summary>
    ''' Signatures used with BeginInvoke so count and I/O updates run on the form's thread, whatever
    ''' thread raises the library event.
    ''' </summary>
    Delegate Sub CountDelegate(ByVal args As RegisterChangeEventArgs)
    Delegate Sub IODelegate(ByVal input As UInteger)

    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub

    Private Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        Me.Text = Application.ProductName + " - Version " + Application.ProductVersion
        For Each port As String In System.IO.Ports.SerialPort.GetPortNames()
            Me.cbPorts.Items.Add(port)
        Next
        ' Picks a preset entry from the designer list; btnOpenPort_Click parses this text with
        ' CInt, so every entry must be numeric.
        Me.cbBaudRate.SelectedIndex = 6
        If Me.cbPorts.Items.Count > 0 Then Me.cbPorts.SelectedIndex = 0

        mInputStatusControls(0) = Me.picInputBit0Indicator
        mInputStatusControls(1) = Me.picInputBit1Indicator
        mInputStatusControls(2) = Me.picInputBit2Indicator
        mInputStatusControls(3) = Me.picInputBit3Indicator


        mOutputStateControls(0) = Me.toggleOutputStateBit0
        mOutputStateControls(1) = Me.toggleOutputStateBit1
        mOutputStateControls(2) = Me.toggleOutputStateBit2
        mOutputStateControls(3) = Me.toggleOutputStateBit3

        mToggleDirectionBit(0) = Me.toggleDirectionBit0
        mToggleDirectionBit(1) = Me.toggleDirectionBit1
        mToggleDirectionBit(2) = Me.toggleDirectionBit2
        mToggleDirectionBit(3) = Me.toggleDirectionBit3

        ' The toggle images are added in up, down order, so their indexes in imageList1 are 0 and
        ' 1.
        Me.imageList1.Images.Add(Me.picToggleUp.Image)
        Me.imageList1.Images.Add(Me.picToggleDown.Image)
    End Sub

    Private Sub Form1_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        If mQSB IsNot Nothing Then
            mQSB.Close()
        End If
    End Sub


    Private Sub btnOpenPort_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOpenPort.Click
        Try
            If (mQSB Is Nothing) Then
                mQSB = New QSB_M
            End If

            ' Closing first lets the button reopen with a new port or baud rate without opening a
            ' port that is already open.
            If (mQSB.IsOpen) Then
                mQSB.Close()
            End If

            ' A non-numeric baud rate makes CInt throw, which the Catch below reports, leaving the
            ' buttons unchanged.
            mQSB.BaudRate = CInt(cbBaudRate.Text)
            mQSB.Open(Me.cbPorts.Text)
            btnOpenPort.Enabled = False
            btnClosePort.Enabled = True

            btnReset.Enabled = True

            mQSB.WriteRegister(QSB.Register.REGISTER_CONFIG, &H0)
            ' Update count every OUTPUT_INTERVAL_RATE encoder counts
            mQSB.StreamEncoderCount(ENCODER_COUNT_THRESHOLD, OUTPUT_INTERVAL_RATE)

            ' this value should be adjusted for your processing speed
            ' it's used to prevent glitches in the count display
            mQSB.WriteRegister(QSB.Register.REGISTER_FILTER, &HF)


            ' The mask keeps the low 8 bits so CByte cannot overflow; a value of &H1234 becomes
            ' &H34.
            UpdateIO(CByte(&HFFUI And mQSB.StreamIO()))
            UpdateIOStatusPanel()
        Catch ex As Exception
            MessageBox.Show(Me, ex.Message, "Failed to open connection to QSB.", MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End Try
    End Sub

    ''' <summary>
    ''' Reads the I/O config register and sets each output toggle visible, and its direction toggle
    ''' unchecked, when bit 8+i is set; with no output bit set it shows lblNoOutputDefined.
    ''' </summary>
    Private Sub UpdateIOStatusPanel()
        If mUpdating = 0 Then
            ' The counter is raised only after the read, so a read that throws leaves it at zero.
            Dim configuration As UShort = CUShort(mQSB.ReadRegister(QSB.Register.REGISTER_IO_CONFIG))
            mUpdating = mUpdating + 1
            Dim marker As UShort


            Dim foundOutput As Boolean
            For i As UShort = 0 To 3
                ' Output flags sit in the high byte: i = 0 gives &H100 and i = 3 gives &H800.
                marker = CUShort(Math.Pow(2, 8 + i))
                mOutputStateControls(i).Visible = ((configuration And marker) = marker)
                mToggleDirectionBit(i).Checked = Not ((configuration And marker) = marker)
                foundOutput = foundOutput Or mOutputStateControls(i).Visible
            Next

            lblNoOutputDefined.Visible = Not foundOutput

            If mQSB.DigitalIO IsNot Nothing Then
                ' With a one-bit device, the panels that cover bits 1 to 3 are moved to line up
                ' with the bit-3 label.
                If mQSB.DigitalIO.IOBitCount = 1 Then
                    panelInputStateBits1To3NotAvailable.Left = lblBit3.Left
                    panelOutputStateBits1To3NotAvailable.Left = lblBit3.Left
                End If
            End If
            mUpdating = mUpdating - 1
        End If
    End Sub

    ''' <summary>
    ''' Stores args for later redraws, then formats the value as hex, unsigned decimal or signed
    ''' decimal, following the option buttons.
    ''' </summary>
    Private Sub UpdateCount(ByVal args As RegisterChangeEventArgs)
        mPreviousArgs = args
        lblTimeStamp.Text = CStr(args.TimeStamp)

        If optHex.Checked Then
            ' X8 pads to eight digits, so 255 shows as 0x000000FF.
            lblCount.Text = "0x" + args.Value.ToString("X8")

        ElseIf optDecimal.Checked Then
            If chkSigned.Checked = False Then
                lblCount.Text = args.Value.ToString
            Else
                Dim convertedCount As Int32
                ' Reads the 32-bit value as two's complement: 4294967295 gives -0 - 1 = -1, and
                ' 2147483648 gives -2147483647 - 1 = -2147483648.
                If args.Value > Int32.MaxValue Then
                    convertedCount = -CType(UInteger.MaxValue - args.Value, Long) - 1
                Else
                    convertedCount = args.Value
                End If
                lblCount.Text = convertedCount.ToString
            End If

        End If

    End Sub

    Private Sub mQSB_OnRegisterChange(ByVal sender As Object, ByVal args As SyreLix.RegisterChangeEventArgs) Handles mQSB.OnRegisterValueChanged
        ' Registers other than the encoder count and I/O are ignored.
        If args.Register = QSB.Register.REGISTER_ENCODER_COUNT Then
            Me.BeginInvoke(New CountDelegate(AddressOf UpdateCount), args)

        ElseIf args.Register = QSB.Register.REGISTER_IO Then
            ' Polled I/O reads are ignored; only streamed values update the LEDs. Only the low 8
            ' bits are passed on, as in btnOpenPort_Click.
            If args.Source = RegisterChangeSource.Streaming Then
                Me.BeginInvoke(New IODelegate(AddressOf UpdateIO), &HFFUI And args.Value)
            End If
        End If
    End Sub

    ''' <summary>
    ''' A clear bit lights the green LED and a set bit the grey one, for the low four bits only.
    ''' </summary>
    Private Sub UpdateIO(ByVal input As Byte)

        If Me.mPreviousInput <> input Then
            For i As Int16 = 0 To 3
                If ((input And Math.Pow(2, i)) = 0) Then
                    mInputStatusControls(i).Image = picLEDGreen.Image
                Else
                    mInputStatusControls(i).Image = picLEDGrey.Image
                End If
            Next
            mPreviousInput = input
        End If
    End Sub

    ''' <summary>
    ''' The Enabled flags mirror btnOpenPort_Click, so only one of open or close is offered at a
    ''' time.
    ''' </summary>
    Private Sub btnClosePort_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClosePort.Click
        mQSB.Close()
        btnOpenPort.Enabled = True
        btnClosePort.Enabled = False

        btnReset.Enabled = False
    End Sub

    Private Sub optDecimal_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optDecimal.CheckedChanged
        UpdateCount(mPreviousArgs)
        ' Signed display applies only to decimal, so the checkbox is enabled only in that mode.
        chkSigned.Enabled = optDecimal.Checked
    End Sub

    Private Sub optHex_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optHex.CheckedChanged
        UpdateCount(mPreviousArgs)
    End Sub

    Private Sub toggleOutputStateBit_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles toggleOutputStateBit0.CheckedChanged, toggleOutputStateBit1.CheckedChanged, toggleOutputStateBit2.CheckedChanged, toggleOutputStateBit3.CheckedChanged
        UpdateOutputState()
    End Sub

    ''' <summary>
    ''' Builds a four-bit output word in which an unchecked toggle sets its bit; with toggles 0 and
    ''' 2 unchecked the word is 1 + 4 = 5.
    ''' </summary>
    Private Sub UpdateOutputState()
        If mQSB IsNot Nothing Then
            ' Does nothing until the board has been opened and has a DigitalIO object.
            If Not mQSB.DigitalIO Is Nothing Then
                Try
                    Dim data As UInt16 = 0
                    For i As Integer = 0 To 3
                        data = data Or IIf(Not mOutputStateControls(i).Checked, Math.Pow(2, i), 0)
                    Next
                    mQSB.DigitalIO.SetOutput(data)

                Catch ex As Exception
                    MessageBox.Show(Me, ex.Message, "Caught exception in UpdateOutputState()", MessageBoxButtons.OK, MessageBoxIcon.Warning)

                End Try
            End If
        End If
    End Sub

    Private Sub btnReset_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnReset.Click
        If Not mQSB Is Nothing Then
            mQSB.ResetCount()
        End If
    End Sub

    ''' <summary>
    ''' Sends all four pin directions from the toggles, a checked toggle meaning input, with output
    ''' states false and interrupt polarity 0 for every pin.
    ''' </summary>
    Private Sub WriteIOConfiguration()
        Dim ioDirection(3) As QSB.IODirection
        Dim outputState(3) As Boolean
        Dim interruptPolarity(3) As QSB.InterruptPolarity

        ' When mUpdating is already raised, a toggle change caused by UpdateIOStatusPanel returns
        ' here without writing to the board.
        If mUpdating = 0 Then
            mUpdating = mUpdating + 1
            If mQSB IsNot Nothing Then
                If mQSB.DigitalIO IsNot Nothing Then
                    Try
                        ioDirection(0) = CInt(IIf(toggleDirectionBit0.Checked, QSB.IODirection.INPUT, QSB.IODirection.OUTPUT))
                        ioDirection(1) = CInt(IIf(toggleDirectionBit1.Checked, QSB.IODirection.INPUT, QSB.IODirection.OUTPUT))
                        ioDirection(2) = CInt(IIf(toggleDirectionBit2.Checked, QSB.IODirection.INPUT, QSB.IODirection.OUTPUT))
                        ioDirection(3) = CInt(IIf(toggleDirectionBit3.Checked, QSB.IODirection.INPUT, QSB.IODirection.OUTPUT))

                        outputState(0) = False
                        outputState(1) = False
                        outputState(2) = False
                        outputState(3) = False

                        interruptPolarity(0) = 0
                        interruptPolarity(1) = 0
                        interruptPolarity(2) = 0
                        interruptPolarity(3) = 0

                        mQSB.SetIOConfiguration(ioDirection, outputState, interruptPolarity, False)
                        UpdateIOStatusPanel()

                    Catch ex As Exception
                        MessageBox.Show(Me, ex.Message, "Caught exception calling SetIOConfiguration()", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                    End Try
                End If
            End If
            ' The decrement sits outside the Try, so the counter returns to zero even after a
            ' failed write.
            mUpdating = mUpdating - 1
        End If
    End Sub

    ''' <summary>
    ''' Each of the four direction toggles sends the full configuration, not only its own bit.
    ''' </summary>
    Private Sub toggleDirectionBit0_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles toggleDirectionBit0.CheckedChanged
        WriteIOConfiguration()
    End Sub

    Private Sub toggleDirectionBit1_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles toggleDirectionBit1.CheckedChanged
        WriteIOConfiguration()
    End Sub

    Private Sub toggleDirectionBit2_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles toggleDirectionBit2.CheckedChanged
        WriteIOConfiguration()
    End Sub

    Private Sub toggleDirectionBit3_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles toggleDirectionBit3.CheckedChanged
        WriteIOConfiguration()
    End Sub
End Class
