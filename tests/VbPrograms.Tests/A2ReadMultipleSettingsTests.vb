Imports A2ReadMultipleVB2010

Public Class A2ReadMultipleSettingsTests

    <Fact>
    Sub A2ReadMultiple_SettingsAndDevicesWrittenToTheIniFileComeBackOnRead()
        ' GetTempFileName creates an empty file for Write to fill; the Finally block deletes it
        ' even when an assertion fails.
        Dim file As String = IO.Path.GetTempFileName()
        Try
            Dim saved As New DeviceSettings With {.FileName = file, .LogFileName = "/tmp/log=1.txt", .PollInterval = 250,
                .SamplesToCollect = 42, .Overwrite = False, .AutoSave = True, .DeviceLimitCount = 3, .SelectedPorts = "COM3,COM4"}
            saved.Add(New DeviceInfo With {.Key = "COM3.5", .Description = "Left axis", .ScaleFactor = 0.00019685})
            saved.Add(New DeviceInfo With {.Key = "COM4.15"})
            saved.Write()

            ' A fresh object given only the file name, so every value asserted below must come
            ' from the file.
            Dim read As New DeviceSettings With {.FileName = file}
            read.Read()
            Assert.Equal("/tmp/log=1.txt", read.LogFileName)
            Assert.Equal(250, read.PollInterval)
            Assert.Equal(42, read.SamplesToCollect)
            Assert.False(read.Overwrite)
            Assert.True(read.AutoSave)
            Assert.Equal(3, read.DeviceLimitCount)
            Assert.Equal("COM3,COM4", read.SelectedPorts)
            Assert.Equal("Left axis", read.GetDeviceInfo("COM3.5").Description)
            Assert.Equal(0.00019685, read.GetDeviceInfo("COM3.5").ScaleFactor)
            Assert.Equal(1.0, read.GetDeviceInfo("COM4.15").ScaleFactor)
            ' A key never added returns Nothing rather than throwing.
            Assert.Null(read.GetDeviceInfo("COM3.6"))
        Finally
            IO.File.Delete(file)
        End Try
    End Sub

End Class
