Imports System.IO
Imports SyreLix

' 001 and 006 on the SEI bus stand-in (see FormAccess.StandIn), driven through their own handlers.
Public Class A2StandInTests

    <Fact>
    Sub A2HelloWorld_ConnectsToTheA2AtTheAddressShowsItsCountAndResetsIt()
        Using device As New StandIn("sei", "--a2=4,7 --step=0"), f As New A2HelloWorldVB2010.Form1
            f.Show()
            device.EnterFolder()
            Dim ports As ComboBox = Member(f, "cbPorts"), count As Label = Member(f, "lblCount")
            ports.SelectedIndex = ports.Items.Add("COM8")
            Member(f, "nudAddress").Value = 7
            Member(f, "btnConnectDisconnect").PerformClick()
            Try
                Assert.Equal("Disconnect", Member(f, "btnConnectDisconnect").Text)
                device.Send("count 7 1234")
                WaitFor(Function() count.Text = "1234", "the count of the A2 at address 7 did not show")
                Member(f, "btnReset").PerformClick()
                WaitFor(Function() count.Text = "0", "Reset did not zero the count")
            Finally
                f.Close()
            End Try
        End Using
    End Sub

    <Fact>
    Sub A2ReadMultiple_ScanListsTheA2sScalesTheirCountLogsSamplesToATabSeparatedFileAndSavesTheirSettings()
        ' The runner's startup folder holds no GALRAVEL.dll, so the A2 prototype is handed to the form before its
        ' constructor runs and to the device manager as its device type. The port scanned is the one saved in the settings.
        Dim t As Type = GetType(A2ReadMultipleVB2010.Form1), file As String = Path.GetTempFileName(), ini As String = Path.GetTempFileName()
        Using device As New StandIn("sei", "--a2=3,7 --step=0"), f As A2ReadMultipleVB2010.Form1 = Runtime.Serialization.FormatterServices.GetUninitializedObject(t)
            f.A2DeviceType = New A2
            t.GetConstructor(Type.EmptyTypes).Invoke(f, Nothing)
            f.DeviceSettings = New A2ReadMultipleVB2010.DeviceSettings With {.FileName = ini, .SelectedPorts = "COM8", .PollInterval = 50}
            f.DeviceSettings.Add(New A2ReadMultipleVB2010.DeviceInfo With {.Key = "COM9.1", .Description = "Kept"})   ' an A2 not connected now
            Member(f.DeviceManager, "mDeviceTypes").Add(f.A2DeviceType)
            f.Show()
            device.EnterFolder()
            device.Send("count 7 4294967295")   ' turned backward past zero
            Try
                Member(f, "lvPorts").Items.Add("COM8").Checked = True
                Run(f, "btnScan_Click", f, EventArgs.Empty)
                Dim list As ListView = Member(f, "lvDevices")
                WaitFor(Function() list.Items.Count = 2, "the scan did not list the two A2s")
                Pump(500)   ' each connection event rebuilds the list
                Assert.Equal(50, CType(list.Items(1).Tag, A2).PollInterval)   ' the saved interval, not A2's default
                ' A scale factor of 0.5 typed for the A2 at address 3 halves its count, shown to the factor's decimals.
                list.Items(0).Selected = True
                Member(f, "nudScaleFactor").Value = 0.5D
                device.Send("count 3 1000")
                WaitFor(Function() list.Items(0).SubItems(2).Text = "500.0", "the scaled value did not follow the count")
                Member(f, "txtLogFileName").Text = file
                Member(f, "nudSamplesToCollect").Value = 2
                Member(f, "chkAutoSave").Checked = True
                Run(f, "btnStartLogging_Click", f, EventArgs.Empty)
                Dim n As Integer = 1000
                WaitFor(Function()
                            n += 2
                            device.Send("count 3 " & n)
                            Pump(200)
                            Return IO.File.ReadAllLines(file).Length = 3
                        End Function, "no samples were saved")
                Dim lines As String() = IO.File.ReadAllLines(file)
                Assert.Equal("Record" & vbTab & "<Enter Description> Value" & vbTab & "<Enter Description> Value" & vbTab & "TimeStamp" & vbTab & "TimeDifference", lines(0))
                Assert.Matches("^1\t50\d\t4294967295\t", lines(1))
                Assert.StartsWith("2" & vbTab, lines(2))
                Assert.NotEqual(lines(1).Split(vbTab)(1), lines(2).Split(vbTab)(1))   ' each change is logged once
            Finally
                f.Close()   ' shuts the device manager down and saves the settings
                IO.File.Delete(file)
            End Try
        End Using
        Dim saved As New A2ReadMultipleVB2010.DeviceSettings With {.FileName = ini}
        saved.Read()
        IO.File.Delete(ini)
        Assert.Equal("Kept", saved.GetDeviceInfo("COM9.1").Description)
        Assert.Equal(0.5, saved.GetDeviceInfo("COM8.3").ScaleFactor)
    End Sub

End Class
