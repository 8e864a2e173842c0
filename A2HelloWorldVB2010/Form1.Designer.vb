<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form1
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form1))
        Me.btnConnectDisconnect = New System.Windows.Forms.Button()
        Me.lblCOMPort = New System.Windows.Forms.Label()
        Me.cbPorts = New System.Windows.Forms.ComboBox()
        Me.picConnect = New System.Windows.Forms.PictureBox()
        Me.btnReset = New System.Windows.Forms.Button()
        Me.lblCount = New System.Windows.Forms.Label()
        Me.imageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.Label1 = New System.Windows.Forms.Label()
        Me.nudAddress = New System.Windows.Forms.NumericUpDown()
        CType(Me.picConnect, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nudAddress, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'btnConnectDisconnect
        '
        Me.btnConnectDisconnect.Location = New System.Drawing.Point(188, 87)
        Me.btnConnectDisconnect.Name = "btnConnectDisconnect"
        Me.btnConnectDisconnect.Size = New System.Drawing.Size(73, 21)
        Me.btnConnectDisconnect.TabIndex = 44
        Me.btnConnectDisconnect.Text = "Connect"
        Me.btnConnectDisconnect.UseVisualStyleBackColor = True
        '
        'lblCOMPort
        '
        Me.lblCOMPort.Location = New System.Drawing.Point(52, 73)
        Me.lblCOMPort.Name = "lblCOMPort"
        Me.lblCOMPort.Size = New System.Drawing.Size(63, 13)
        Me.lblCOMPort.TabIndex = 42
        Me.lblCOMPort.Text = "COM port"
        '
        'cbPorts
        '
        Me.cbPorts.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbPorts.FormattingEnabled = True
        Me.cbPorts.Location = New System.Drawing.Point(52, 87)
        Me.cbPorts.Name = "cbPorts"
        Me.cbPorts.Size = New System.Drawing.Size(73, 21)
        Me.cbPorts.TabIndex = 43
        '
        'picConnect
        '
        Me.picConnect.Image = CType(resources.GetObject("picConnect.Image"), System.Drawing.Image)
        Me.picConnect.Location = New System.Drawing.Point(12, 72)
        Me.picConnect.Name = "picConnect"
        Me.picConnect.Size = New System.Drawing.Size(34, 36)
        Me.picConnect.TabIndex = 41
        Me.picConnect.TabStop = False
        '
        'btnReset
        '
        Me.btnReset.Enabled = False
        Me.btnReset.Location = New System.Drawing.Point(267, 87)
        Me.btnReset.Name = "btnReset"
        Me.btnReset.Size = New System.Drawing.Size(73, 21)
        Me.btnReset.TabIndex = 40
        Me.btnReset.Text = "Reset"
        Me.btnReset.UseVisualStyleBackColor = True
        '
        'lblCount
        '
        Me.lblCount.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblCount.Font = New System.Drawing.Font("Microsoft Sans Serif", 34.25!)
        Me.lblCount.Location = New System.Drawing.Point(12, 9)
        Me.lblCount.Name = "lblCount"
        Me.lblCount.Size = New System.Drawing.Size(325, 55)
        Me.lblCount.TabIndex = 39
        Me.lblCount.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'imageList1
        '
        Me.imageList1.ImageStream = CType(resources.GetObject("imageList1.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.imageList1.TransparentColor = System.Drawing.Color.Transparent
        Me.imageList1.Images.SetKeyName(0, "Connect.png")
        Me.imageList1.Images.SetKeyName(1, "Disconnect1.png")
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(131, 73)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(63, 13)
        Me.Label1.TabIndex = 45
        Me.Label1.Text = "Address"
        '
        'nudAddress
        '
        Me.nudAddress.Location = New System.Drawing.Point(131, 87)
        Me.nudAddress.Maximum = New Decimal(New Integer() {15, 0, 0, 0})
        Me.nudAddress.Name = "nudAddress"
        Me.nudAddress.Size = New System.Drawing.Size(51, 20)
        Me.nudAddress.TabIndex = 47
        '
        'Form1
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(348, 124)
        Me.Controls.Add(Me.nudAddress)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.btnConnectDisconnect)
        Me.Controls.Add(Me.lblCOMPort)
        Me.Controls.Add(Me.cbPorts)
        Me.Controls.Add(Me.picConnect)
        Me.Controls.Add(Me.btnReset)
        Me.Controls.Add(Me.lblCount)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.Name = "Form1"
        Me.Text = "A2 Read Encoder"
        CType(Me.picConnect, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nudAddress, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Private WithEvents btnConnectDisconnect As System.Windows.Forms.Button
    Private WithEvents lblCOMPort As System.Windows.Forms.Label
    Private WithEvents cbPorts As System.Windows.Forms.ComboBox
    Private WithEvents picConnect As System.Windows.Forms.PictureBox
    Friend WithEvents btnReset As System.Windows.Forms.Button
    Friend WithEvents lblCount As System.Windows.Forms.Label
    Private WithEvents imageList1 As System.Windows.Forms.ImageList
    Private WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents nudAddress As System.Windows.Forms.NumericUpDown

End Class
