' Connects to an A2 device over a chosen serial port, shows its count and lets the user reset it.
' On load the form fills the port list, restores the saved port and address, and connects
' automatically if the saved port is still present. On closing it saves both values back and
' closes any open connection. One button both connects and disconnects, and its caption decides
' which. Count changes arrive through an event and are marshalled onto the GUI thread before the
' label is updated.
Imports System.IO.Ports

Public Class Form1
    Private WithEvents mA2 As SyreLix.A2

    Private Sub Form1_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' The port is saved only when one is selected, so an empty port list does not overwrite
        ' the stored name with an empty one.
        If cbPorts.SelectedIndex > -1 Then My.Settings.COMPort = cbPorts.Text
        My.Settings.Address = nudAddress.Value
        My.Settings.Save()
        ' clean up 
        If Not mA2 Is Nothing AndAlso mA2.IsOpen Then
            mA2.Close()
        End If
    End Sub

    Private Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            Me.Text = Application.ProductName & " - Version " & Application.ProductVersion
            RefreshPortList(My.Settings.COMPort)
            ' The address is restored after the port list is filled because selecting the saved
            ' port raises SelectedIndexChanged, which sets the address to 15; this line overrides
            ' that value.
            nudAddress.Value = My.Settings.Address
            If cbPorts.SelectedIndex > -1 Then
                ' The click handler ignores its sender and arguments, so it is called directly to
                ' connect.
                btnConnectDisconnect_Click(btnConnectDisconnect, Nothing)
            End If
        Catch ex As Exception
            MessageBox.Show(Me, "Failed to open connection with A2 device." & vbNewLine & ex.Message, "Open Connection with A2 Device", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    Private Sub RefreshPortList(ByVal portName As String)
        Dim index As Integer
        cbPorts.Items.Clear()
        Dim ports As String() = SerialPort.GetPortNames()
        ' Fill the combobox with all COM ports on the computer
        For Each port As String In ports
            ' Add returns the new item's index. If no port matches the saved name, SelectedIndex
            ' stays -1 and Load does not connect automatically.
            index = cbPorts.Items.Add(port)
            If port = portName Then
                cbPorts.SelectedIndex = index
            End If
        Next
    End Sub

    Private Sub btnConnectDisconnect_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnConnectDisconnect.Click

        ' The caption holds the connection state. With no port text, a click falls to the Else
        ' branch and only resets the controls.
        If btnConnectDisconnect.Text = "Connect" And cbPorts.Text.Length > 0 Then
            ' Need to open connection
            If mA2 Is Nothing Then mA2 = New SyreLix.A2
            mA2.PortName = cbPorts.Text
            mA2.Address = nudAddress.Value
            Try
                mA2.Open()
                mA2.PollInterval = 10 ' 10 ms polling
                btnConnectDisconnect.Text = "Disconnect"
                picConnect.Image = imageList1.Images(0)
                btnReset.Enabled = True
                cbPorts.Enabled = False
                ' Opening the connection may change the device address, so the box is synced back.
                ' That assignment raises ValueChanged, which writes the same value to mA2.
                If nudAddress.Value <> mA2.Address Then
                    ' Address was changed in communicating with the A2!
                    nudAddress.Value = mA2.Address
                End If
            Catch ex As Exception
                ' After a failure the controls stay in the Connect state and mA2 stays assigned
                ' but closed.
                MessageBox.Show(ex.Message, "Failed to open COM port " & mA2.PortName, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End Try
        Else
            If (Not mA2 Is Nothing) Then
                If mA2.IsOpen Then
                    mA2.Close()
                End If
                ' Clearing the reference makes UpdateCount blank the label and makes Reset do
                ' nothing.
                mA2 = Nothing
            End If

            btnConnectDisconnect.Text = "Connect"
            picConnect.Image = imageList1.Images(1)
            btnReset.Enabled = False
            cbPorts.Enabled = True
            lblCount.Text = ""
        End If
    End Sub

    ' Will call UpdateCount on the GUI thread
    Private Sub A2_CountChanged(ByVal e As SyreLix.DevicePropertyEventArgs) Handles mA2.OnCountChange
        Try
            ' BeginInvoke queues the update without blocking the thread that raised the event;
            ' errors are only written to the debug output.
            BeginInvoke(New CountDelegate(AddressOf UpdateCount), New Object() {e.Value})
        Catch ex As Exception
            Debug.Print("OnCountChange error: " & ex.Message)
        End Try
    End Sub
    Delegate Sub CountDelegate(ByVal newCount As UInteger)
    Private Sub UpdateCount(ByVal newCount As UInteger)
        ' An update queued just before a disconnect can run afterwards, so the count is shown only
        ' while the device is open.
        If Not mA2 Is Nothing Then
            If mA2.IsOpen Then
                lblCount.Text = newCount.ToString
            Else
                lblCount.Text = ""
            End If
        Else
            lblCount.Text = ""
        End If
    End Sub

    Private Sub btnReset_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnReset.Click
        If Not mA2 Is Nothing Then
            If mA2.IsOpen Then
                mA2.ResetCount()
            End If
        End If
    End Sub

    Private Sub nudAddress_ValueChanged(ByVal sender As Object, ByVal e As EventArgs) Handles nudAddress.ValueChanged
        If Not mA2 Is Nothing Then
            mA2.Address = nudAddress.Value
        End If
    End Sub

    Private Sub cbPorts_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbPorts.SelectedIndexChanged
        ' Every change of port selection sets the address to 15, including the selection
        ' RefreshPortList makes during load.
        nudAddress.Value = 15
    End Sub

End Class
