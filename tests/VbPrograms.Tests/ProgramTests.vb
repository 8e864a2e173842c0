Imports SyreLix

Public Class ProgramTests

    <Fact>
    Sub A2HelloWorld_SavesPortAndAddressOnCloseAndRestoresThemOnStart()
        Dim settingsType As Type = GetType(A2HelloWorldVB2010.Form1).Assembly.GetType("A2HelloWorldVB2010.My.MySettings")
        ' Values differ from run to run, so what an earlier run saved cannot pass for this one.
        Dim rnd As New Random, port As String = "COM" & rnd.Next(10, 1000), address As Integer = rnd.Next(15)
        Using f As New A2HelloWorldVB2010.Form1
            Dim ports As ComboBox = Member(f, "cbPorts")
            ports.SelectedIndex = ports.Items.Add(port)
            Assert.Equal(15D, Member(f, "nudAddress").Value)
            Member(f, "nudAddress").Value = address
            Run(f, "Form1_FormClosing", f, New FormClosingEventArgs(CloseReason.UserClosing, False))
        End Using
        ' A new settings object reads what was saved.
        Dim saved As Object = Activator.CreateInstance(settingsType, True)
        Assert.Equal(port, saved.COMPort)
        Assert.Equal(address, saved.Address)
        Using f As New A2HelloWorldVB2010.Form1
            ' The saved port is not among the machine's ports, so no connection is tried.
            Run(f, "Form1_Load", f, EventArgs.Empty)
            Assert.Equal(CDec(address), Member(f, "nudAddress").Value)
        End Using
    End Sub

    <Fact>
    Sub QSBCommandDemo_TypedBaudRateAppliesOnlyWhenItIsAPositiveNumber()
        Using f As New QSB_Command_Demo.Form1
            Run(f, "Form1_Load", f, EventArgs.Empty)
            Dim baud As ComboBox = Member(f, "cbBaudRate"), port As Object = Member(f, "CommPort")
            Assert.Equal(230400, port.BaudRate)
            baud.Text = "9600"
            Run(f, "cbBaudRate_TextUpdate", baud, EventArgs.Empty)
            Assert.Equal(9600, port.BaudRate)
            baud.Text = "fast"
            Run(f, "cbBaudRate_TextUpdate", baud, EventArgs.Empty)
            Assert.Equal(9600, port.BaudRate)
        End Using
    End Sub

    <Fact>
    Sub A2ReadMultiple_CheckedPortsJoinWithCommas()
        ' The form takes its A2 prototype from GALRAVEL.dll in the startup folder, which under the test
        ' runner is the runner's own; so the prototype is handed in before the constructor runs.
        Dim t As Type = GetType(A2ReadMultipleVB2010.Form1)
        Using f As A2ReadMultipleVB2010.Form1 = Runtime.Serialization.FormatterServices.GetUninitializedObject(t)
            f.A2DeviceType = New A2
            t.GetConstructor(Type.EmptyTypes).Invoke(f, Nothing)
            Dim ports As ListView = Member(f, "lvPorts")
            ports.Items.Add("COM3").Checked = True
            ports.Items.Add("COM4")
            ports.Items.Add("COM5").Checked = True
            Assert.Equal("COM3,COM5", f.GetSelectedPorts())
        End Using
    End Sub

    <Fact>
    Sub QSBDisplayCount_ShowsCountInDecimalSignedAndHex()
        Using f As New QSBDisplayCountVBdotNet.Form1
            Dim count As Label = Member(f, "lblCount")
            Run(f, "UpdateCount", New RegisterChangeEventArgs(QSB.Register.REGISTER_ENCODER_COUNT, &HFFFFFFFEUI, 42, RegisterChangeSource.Streaming, True, False, 0, 0))
            Assert.Equal("4294967294", count.Text)
            Assert.Equal("42", Member(f, "lblTimeStamp").Text)
            Member(f, "chkSigned").Checked = True
            Member(f, "optHex").Checked = True
            Assert.Equal("0xFFFFFFFE", count.Text)
            Member(f, "optDecimal").Checked = True
            Assert.Equal("-2", count.Text)
        End Using
    End Sub

End Class
