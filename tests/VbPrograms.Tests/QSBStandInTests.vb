Imports System.Collections.Concurrent
Imports System.IO
Imports SyreLix

' Forms of two tests drawn at once on two threads crash Mono's drawing (libgdiplus/pango); the tests run one at a time.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

' 004 and 007 on the QSB stand-in, driven through their own handlers. The stand-in runs as a process with its port
' linked as COM8 in a temporary folder; needs mono on PATH and LD_PRELOAD of stubs/serialshim/libserialshim.so.
Public Class QSBStandInTests

    Private Class StandIn
        Implements IDisposable
        Public ReadOnly Dir As String = Path.Combine(Path.GetTempPath(), "qsbvb-" & Guid.NewGuid().ToString("N"))
        Private ReadOnly mProcess As Process
        Private ReadOnly mLines As New BlockingCollection(Of String)

        Sub New(options As String)
            Directory.CreateDirectory(Dir)
            Dim exe As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "DeviceStandIn.exe")
            mProcess = Process.Start(New ProcessStartInfo("mono", exe & " qsb --link=COM8 --quit-on-eof " & options) With {
                .WorkingDirectory = Dir, .UseShellExecute = False, .RedirectStandardInput = True, .RedirectStandardOutput = True})
            AddHandler mProcess.OutputDataReceived, Sub(s, e) If e.Data IsNot Nothing Then mLines.Add(e.Data)
            mProcess.BeginOutputReadLine()
            Expect("ready")
        End Sub

        ReadOnly Property Port As String
            Get
                Return Path.Combine(Dir, "COM8")
            End Get
        End Property

        Sub Send(line As String)
            mProcess.StandardInput.WriteLine(line)
        End Sub

        ' The next line of the stand-in that starts with prefix.
        Function Expect(prefix As String) As String
            Dim line As String = Nothing
            Do
                Assert.True(mLines.TryTake(line, 10000), "stand-in said no " & prefix)
            Loop Until line.StartsWith(prefix)
            Return line
        End Function

        ' A register of the device as its "regs" command lists it ("00=00000000 01=...").
        Function Register(address As Integer) As UInteger
            Send("regs")
            Dim key As String = address.ToString("X2") & "="
            Do
                Dim field As String = Expect("").Split(" "c).FirstOrDefault(Function(x) x.StartsWith(key))
                If field IsNot Nothing Then Return Convert.ToUInt32(field.Substring(3), 16)
            Loop
        End Function

        Sub Dispose() Implements IDisposable.Dispose
            mProcess.StandardInput.Close()
            mProcess.WaitForExit(5000)
            Directory.Delete(Dir, True)
        End Sub
    End Class

    ' Lets the form handle its queued calls until the condition holds.
    Private Shared Sub WaitFor(condition As Func(Of Boolean), what As String)
        Dim limit As Date = Date.Now.AddSeconds(10)
        While Not condition()
            Assert.True(Date.Now < limit, what)
            Application.DoEvents()
            Threading.Thread.Sleep(10)
        End While
    End Sub

    Private Shared Sub Pump(milliseconds As Integer)
        Dim limit As Date = Date.Now.AddMilliseconds(milliseconds)
        WaitFor(Function() Date.Now >= limit, "")
    End Sub

    <Fact>
    Sub QSBSample_ConfiguresTheQSBAndStreamsItsCountToGaugeAndLabelUntilStop()
        Using device As New StandIn("--speed=50"), f As New QSBSampleVBDotNet.MainForm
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
        Using device As New StandIn("--type=M --speed=50"), f As New QSBDisplayCountVBdotNet.Form1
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

End Class
