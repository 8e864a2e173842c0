Imports System.Collections.Concurrent
Imports System.IO

' Shared by the tests: the forms' own private handlers and controls by name, the form's message loop while waiting,
' and the device stand-in.
Module FormAccess
    Private Const Flags As BindingFlags = BindingFlags.Instance Or BindingFlags.Public Or BindingFlags.NonPublic

    Function Member(o As Object, name As String) As Object
        Dim p As PropertyInfo = o.GetType().GetProperty(name, Flags)
        Return If(p IsNot Nothing, p.GetValue(o), o.GetType().GetField(name, Flags).GetValue(o))
    End Function

    Function Run(o As Object, name As String, ParamArray args() As Object) As Object
        Try
            Return o.GetType().GetMethod(name, Flags).Invoke(o, args)
        Catch ex As TargetInvocationException
            Throw ex.InnerException
        End Try
    End Function

    ' Lets the form handle its queued calls and timers until the condition holds.
    Sub WaitFor(condition As Func(Of Boolean), what As String)
        Dim limit As Date = Date.Now.AddSeconds(10)
        While Not condition()
            Assert.True(Date.Now < limit, what)
            Application.DoEvents()
            Threading.Thread.Sleep(10)
        End While
    End Sub

    Sub Pump(milliseconds As Integer)
        Dim limit As Date = Date.Now.AddMilliseconds(milliseconds)
        WaitFor(Function() Date.Now >= limit, "")
    End Sub
End Module

' The device stand-in (DeviceStandIn.exe beside this assembly, mode qsb, sei or t7) as a process with its port linked
' as COM8 in a temporary folder; needs mono on PATH and LD_PRELOAD of stubs/serialshim/libserialshim.so.
Class StandIn
    Implements IDisposable
    Public ReadOnly Dir As String = Path.Combine(Path.GetTempPath(), "vb-" & Guid.NewGuid().ToString("N"))
    Private ReadOnly mProcess As Process
    Private ReadOnly mLines As New BlockingCollection(Of String)
    Private mFolder As String

    Sub New(mode As String, options As String)
        Directory.CreateDirectory(Dir)
        Dim exe As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "DeviceStandIn.exe")
        mProcess = Process.Start(New ProcessStartInfo("mono", exe & " " & mode & " --link=COM8 --quit-on-eof " & options) With {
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

    ' The A2's port takes only a COMn name, which Mono opens in the current folder: the stand-in's folder until Dispose.
    Sub EnterFolder()
        mFolder = Environment.CurrentDirectory
        Environment.CurrentDirectory = Dir
    End Sub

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

    ' A QSB register as the stand-in's "regs" command lists it ("00=00000000 01=...").
    Function Register(address As Integer) As UInteger
        Send("regs")
        Dim key As String = address.ToString("X2") & "="
        Do
            Dim field As String = Expect("").Split(" "c).FirstOrDefault(Function(x) x.StartsWith(key))
            If field IsNot Nothing Then Return Convert.ToUInt32(field.Substring(3), 16)
        Loop
    End Function

    Sub Dispose() Implements IDisposable.Dispose
        If mFolder IsNot Nothing Then Environment.CurrentDirectory = mFolder
        mProcess.StandardInput.Close()
        mProcess.WaitForExit(5000)
        Directory.Delete(Dir, True)
    End Sub
End Class
