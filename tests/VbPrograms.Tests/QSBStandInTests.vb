Imports SyreLix

' Forms of two tests drawn at once on two threads crash Mono's drawing (libgdiplus/pango); the tests run one at a time.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

' 002, 004 and 007 on the QSB stand-in (see FormAccess.StandIn), driven through their own handlers.
Public Class QSBStandInTests

    <Fact>
    Sub QSBSample_ConfiguresTheQSBAndStreamsItsCountToGaugeAndLabelUntilStop()
        Using device As New StandIn("qsb", "--speed=50"), f As New QSBSampleVBDotNet.MainForm
            f.Show()
            ' The runner's folder holds no GALRAVEL.dll, so the form's own scan finds no device type; the QSB-S is
            ' handed to it by the device manager's connection event, as when the scan or plug and play finds one.
            Dim qsb As IDevice = New QSB().USDInternalCreateInstance(device.Port)
            Try
                Run(f, "mDeviceManager_OnConnectionChanged", New DeviceManager.DeviceConnectionEventArgs(qsb, device.Port, True))
                Dim label As Label = Member(f, "labelCount"), gauge As External.AGauge = Member(f, "mGauge")
                WaitFor(Function() Member(f, "buttonStop").Enabled, "streaming did not start")
                Dim first As String = label.Text
                WaitFor(Function() label.Text <> first, "count did not change")
                Assert.Equal(1000.0F, gauge.MaxValue)
                Assert.Equal(CSng(label.Text), gauge.Value)
                Assert.Equal(&HCUI, device.Register(3))       ' counter mode 3 in bits 3-2
                Assert.Equal(1000UI, device.Register(8))      ' preset
                Member(f, "buttonStop").PerformClick()
                Pump(200)
                first = label.Text
                Pump(300)
                Assert.Equal(first, label.Text)
                Member(f, "buttonStart").PerformClick()
                WaitFor(Function() label.Text <> first, "count did not change after Start")
                f.Close()
            Finally
                qsb.Close()
            End Try
        End Using
    End Sub

    <Fact>
    Sub QSBDisplayCount_ShowsCountAndInputsSetsOutputsAndDirectionsAndResets()
        Using device As New StandIn("qsb", "--type=M --speed=50"), f As New QSBDisplayCountVBdotNet.Form1
            f.Show()
            Member(f, "cbPorts").Text = device.Port
            Member(f, "btnOpenPort").PerformClick()
            Try
                Dim count As Label = Member(f, "lblCount")
                WaitFor(Function() count.Text <> "0", "no count")
                Dim first As String = count.Text
                WaitFor(Function() count.Text <> first, "count did not change")
                ' A set input shows the grey LED, a clear one the green.
                device.Send("in 2 1")
                Dim grey As Object = Member(f, "picLEDGrey").Image, green As Object = Member(f, "picLEDGreen").Image
                WaitFor(Function() Member(f, "picInputBit2Indicator").Image Is grey, "input LED did not follow")
                Assert.Same(green, Member(f, "picInputBit0Indicator").Image)
                ' A streamed I/O value above 255 shows its low eight bits, as the open path takes them.
                Run(f, "mQSB_OnRegisterChange", Nothing, New RegisterChangeEventArgs(QSB.Register.REGISTER_IO, &H109UI, 0, RegisterChangeSource.Streaming, True, False, 0, 0))
                WaitFor(Function() Member(f, "picInputBit3Indicator").Image Is grey, "a streamed input above 255 did not show")
                ' Direction bit 0 to output (its toggle unchecked) writes only pin 0 as output.
                Member(f, "toggleDirectionBit0").Checked = False
                Assert.Equal(&H100UI, device.Register(2))
                ' An unchecked output toggle sets its bit; 1 to 3 start unchecked.
                Member(f, "toggleOutputStateBit1").Checked = True
                device.Expect("outputs = 1100")
                Member(f, "toggleOutputStateBit0").Checked = False
                device.Expect("outputs = 1101")
                device.Send("stop")
                Member(f, "btnReset").PerformClick()
                WaitFor(Function() count.Text = "0", "Reset did not zero the count")
            Finally
                f.Close()
            End Try
        End Using
    End Sub

    <Fact>
    Sub QSBCommandDemo_OpensThePortShowsTheBannerAndTheReplyToATypedCommand()
        Using device As New StandIn("qsb", "--speed=0"), f As New QSB_Command_Demo.Form1
            f.Show()
            Dim ports As ComboBox = Member(f, "cbPorts"), reply As TextBox = Member(f, "txtReply")
            ports.SelectedIndex = ports.Items.Add(device.Port)
            Member(f, "btnOpenPort").PerformClick()
            Try
                Assert.Equal("QSB-S 1 READY" & vbNewLine, reply.Text)
                Member(f, "txtCommand").Text = "R0E"
                Member(f, "btnSendCommand").PerformClick()
                WaitFor(Function() reply.Text.Contains("r 0E 00000000!"), "the reply was not shown")
            Finally
                f.Close()
            End Try
        End Using
    End Sub

    <Fact>
    Sub QSBCommandDemo_InitialisesAnUninitialisedQSBWithTheSerialAndTypeTyped()
        Using device As New StandIn("qsb", "--uninit --speed=0"), f As New QSB_Command_Demo.Form1, answer As New Timer With {.Interval = 50}
            f.Show()
            ' The prompts (InputBox) and the message box are modal forms of their own; a timer answers them.
            Dim typed As New Queue(Of String)({"31000", "M"}), messages As New List(Of String)
            AddHandler answer.Tick, Sub()
                                        For Each dialog As Form In Application.OpenForms.Cast(Of Form)().Where(Function(x) x IsNot f).ToArray()
                                            Dim box As TextBox = dialog.Controls.OfType(Of TextBox)().FirstOrDefault()
                                            If box IsNot Nothing Then box.Text = typed.Dequeue() Else messages.Add(dialog.Text)
                                            dialog.DialogResult = DialogResult.OK
                                        Next
                                    End Sub
            answer.Start()
            Dim ports As ComboBox = Member(f, "cbPorts")
            ports.SelectedIndex = ports.Items.Add(device.Port)
            Member(f, "btnOpenPort").PerformClick()
            Try
                Assert.Empty(typed)
                device.Expect("initialised: serial 31000, type M")
                ' The reply to W14 is what the form takes for success.
                Assert.Contains("w 14 ", Member(f, "txtReply").Text)
                Assert.Equal({"QSB Initialized"}, messages)
            Finally
                answer.Stop()
                f.Close()
            End Try
        End Using
    End Sub

End Class
