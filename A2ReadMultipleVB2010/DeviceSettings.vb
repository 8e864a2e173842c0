Imports System.Globalization
Imports System.IO

''' <summary>
''' The program's settings and one DeviceInfo per A2 (keyed "Connection.Address", e.g. "COM3.5"), kept in an .ini file:
''' a [Settings] section, then one section per device named by its key.
''' </summary>
Public Class DeviceSettings
    Public FileName As String = Path.Combine(Application.StartupPath, "A2ReadMultipleVB2010.ini")

    Public Property LogFileName As String = String.Empty
    Public Property PollInterval As Integer = 100
    Public Property SamplesToCollect As Integer = 1000
    Public Property Overwrite As Boolean = True
    Public Property AutoSave As Boolean = False
    Public Property DeviceLimitCount As Integer = 15
    Public Property SelectedPorts As String = String.Empty
    Public Property Devices As New List(Of DeviceInfo)

    ''' <summary>
    ''' Returns Nothing for an unknown key.
    ''' </summary>
    Public Function GetDeviceInfo(key As String) As DeviceInfo
        Return Devices.Find(Function(d) d.Key = key)
    End Function

    Public Sub Add(info As DeviceInfo)
        Devices.Add(info)
    End Sub

    ''' <summary>
    ''' Reads the file if there is one; values it lacks keep their defaults.
    ''' </summary>
    Public Sub Read()
        If Not File.Exists(FileName) Then Return
        Dim info As DeviceInfo = Nothing
        For Each line As String In File.ReadAllLines(FileName)
            If line.StartsWith("[") AndAlso line.EndsWith("]") Then
                info = Nothing
                If line <> "[Settings]" Then
                    info = New DeviceInfo With {.Key = line.Substring(1, line.Length - 2)}
                    Devices.Add(info)
                End If
            ElseIf line.Contains("=") Then
                Dim name As String = line.Substring(0, line.IndexOf("="))
                Dim value As String = line.Substring(name.Length + 1)
                If info IsNot Nothing Then
                    If name = "Description" Then info.Description = value
                    If name = "ScaleFactor" Then info.ScaleFactor = Double.Parse(value, CultureInfo.InvariantCulture)
                Else
                    Select Case name
                        Case "LogFileName" : LogFileName = value
                        Case "PollInterval" : PollInterval = Integer.Parse(value)
                        Case "SamplesToCollect" : SamplesToCollect = Integer.Parse(value)
                        Case "Overwrite" : Overwrite = Boolean.Parse(value)
                        Case "AutoSave" : AutoSave = Boolean.Parse(value)
                        Case "DeviceLimitCount" : DeviceLimitCount = Integer.Parse(value)
                        Case "SelectedPorts" : SelectedPorts = value
                    End Select
                End If
            End If
        Next
    End Sub

    Public Sub Write()
        Dim lines As New List(Of String) From {
            "[Settings]",
            "LogFileName=" & LogFileName,
            "PollInterval=" & PollInterval,
            "SamplesToCollect=" & SamplesToCollect,
            "Overwrite=" & Overwrite,
            "AutoSave=" & AutoSave,
            "DeviceLimitCount=" & DeviceLimitCount,
            "SelectedPorts=" & SelectedPorts}
        For Each info As DeviceInfo In Devices
            lines.Add("[" & info.Key & "]")
            lines.Add("Description=" & info.Description)
            lines.Add("ScaleFactor=" & info.ScaleFactor.ToString("R", CultureInfo.InvariantCulture))
        Next
        File.WriteAllLines(FileName, lines)
    End Sub
End Class

''' <summary>
''' What the user gave one A2: a description and the factor that turns its count into the scaled value.
''' </summary>
Public Class DeviceInfo
    Public Property Key As String
    Public Property Description As String = SyreLix.DevicePanelSettings.DEFAULT_DESCRIPTION
    Public Property ScaleFactor As Double = 1.0
End Class
