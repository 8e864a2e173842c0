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
        Me.lblCount = New System.Windows.Forms.Label()
        Me.cbBaudRate = New System.Windows.Forms.ComboBox()
        Me.cbPorts = New System.Windows.Forms.ComboBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.btnClosePort = New System.Windows.Forms.Button()
        Me.btnOpenPort = New System.Windows.Forms.Button()
        Me.optHex = New System.Windows.Forms.RadioButton()
        Me.optDecimal = New System.Windows.Forms.RadioButton()
        Me.lblBit2 = New System.Windows.Forms.Label()
        Me.lblBit1 = New System.Windows.Forms.Label()
        Me.lblBit3 = New System.Windows.Forms.Label()
        Me.lblBit0 = New System.Windows.Forms.Label()
        Me.panel2 = New System.Windows.Forms.Panel()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.toggleDirectionBit0 = New SyreLix.ToggleSwitch()
        Me.imageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.toggleDirectionBit3 = New SyreLix.ToggleSwitch()
        Me.toggleDirectionBit2 = New SyreLix.ToggleSwitch()
        Me.toggleDirectionBit1 = New SyreLix.ToggleSwitch()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.lblNoOutputDefined = New System.Windows.Forms.Label()
        Me.picToggleDown = New System.Windows.Forms.PictureBox()
        Me.Panel4 = New System.Windows.Forms.Panel()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.picToggleUp = New System.Windows.Forms.PictureBox()
        Me.panelOutputStateBits1To3NotAvailable = New System.Windows.Forms.Panel()
        Me.label34 = New System.Windows.Forms.Label()
        Me.label37 = New System.Windows.Forms.Label()
        Me.label42 = New System.Windows.Forms.Label()
        Me.picLEDGreen = New System.Windows.Forms.PictureBox()
        Me.picLEDGrey = New System.Windows.Forms.PictureBox()
        Me.toggleOutputStateBit0 = New SyreLix.ToggleSwitch()
        Me.label12 = New System.Windows.Forms.Label()
        Me.toggleOutputStateBit3 = New SyreLix.ToggleSwitch()
        Me.toggleOutputStateBit2 = New SyreLix.ToggleSwitch()
        Me.toggleOutputStateBit1 = New SyreLix.ToggleSwitch()
        Me.panel1 = New System.Windows.Forms.Panel()
        Me.panelInputStateBits1To3NotAvailable = New System.Windows.Forms.Panel()
        Me.label48 = New System.Windows.Forms.Label()
        Me.label49 = New System.Windows.Forms.Label()
        Me.label50 = New System.Windows.Forms.Label()
        Me.picInputBit1Indicator = New System.Windows.Forms.PictureBox()
        Me.picInputBit2Indicator = New System.Windows.Forms.PictureBox()
        Me.picInputBit0Indicator = New System.Windows.Forms.PictureBox()
        Me.picInputBit3Indicator = New System.Windows.Forms.PictureBox()
        Me.label5 = New System.Windows.Forms.Label()
        Me.btnReset = New System.Windows.Forms.Button()
        Me.chkSigned = New System.Windows.Forms.CheckBox()
        Me.lblTimeStamp = New System.Windows.Forms.Label()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.panel2.SuspendLayout()
        CType(Me.picToggleDown, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel4.SuspendLayout()
        CType(Me.picToggleUp, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.panelOutputStateBits1To3NotAvailable.SuspendLayout()
        CType(Me.picLEDGreen, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picLEDGrey, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.panel1.SuspendLayout()
        Me.panelInputStateBits1To3NotAvailable.SuspendLayout()
        CType(Me.picInputBit1Indicator, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picInputBit2Indicator, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picInputBit0Indicator, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picInputBit3Indicator, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lblCount
        '
        Me.lblCount.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblCount.BackColor = System.Drawing.SystemColors.ControlLightLight
        Me.lblCount.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblCount.Font = New System.Drawing.Font("Courier New", 36.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCount.Location = New System.Drawing.Point(10, 77)
        Me.lblCount.Name = "lblCount"
        Me.lblCount.Size = New System.Drawing.Size(302, 48)
        Me.lblCount.TabIndex = 1
        Me.lblCount.Text = "0"
        Me.lblCount.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'cbBaudRate
        '
        Me.cbBaudRate.FormattingEnabled = True
        Me.cbBaudRate.Items.AddRange(New Object() {"9600", "19200", "38400", "56000", "115200", "128000", "230400", "256000"})
        Me.cbBaudRate.Location = New System.Drawing.Point(94, 25)
        Me.cbBaudRate.Name = "cbBaudRate"
        Me.cbBaudRate.Size = New System.Drawing.Size(75, 21)
        Me.cbBaudRate.TabIndex = 8
        '
        'cbPorts
        '
        Me.cbPorts.FormattingEnabled = True
        Me.cbPorts.Location = New System.Drawing.Point(13, 25)
        Me.cbPorts.Name = "cbPorts"
        Me.cbPorts.Size = New System.Drawing.Size(75, 21)
        Me.cbPorts.TabIndex = 9
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(91, 9)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(58, 13)
        Me.Label4.TabIndex = 7
        Me.Label4.Text = "Baud Rate"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(10, 9)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(31, 13)
        Me.Label1.TabIndex = 6
        Me.Label1.Text = "Ports"
        '
        'btnClosePort
        '
        Me.btnClosePort.Enabled = False
        Me.btnClosePort.Location = New System.Drawing.Point(248, 23)
        Me.btnClosePort.Name = "btnClosePort"
        Me.btnClosePort.Size = New System.Drawing.Size(66, 23)
        Me.btnClosePort.TabIndex = 4
        Me.btnClosePort.Text = "Close"
        Me.btnClosePort.UseVisualStyleBackColor = True
        '
        'btnOpenPort
        '
        Me.btnOpenPort.Location = New System.Drawing.Point(175, 23)
        Me.btnOpenPort.Name = "btnOpenPort"
        Me.btnOpenPort.Size = New System.Drawing.Size(67, 23)
        Me.btnOpenPort.TabIndex = 5
        Me.btnOpenPort.Text = "Open"
        Me.btnOpenPort.UseVisualStyleBackColor = True
        '
        'optHex
        '
        Me.optHex.AutoSize = True
        Me.optHex.Location = New System.Drawing.Point(337, 26)
        Me.optHex.Name = "optHex"
        Me.optHex.Size = New System.Drawing.Size(44, 17)
        Me.optHex.TabIndex = 10
        Me.optHex.Text = "Hex"
        Me.optHex.UseVisualStyleBackColor = True
        '
        'optDecimal
        '
        Me.optDecimal.AutoSize = True
        Me.optDecimal.Checked = True
        Me.optDecimal.Location = New System.Drawing.Point(394, 26)
        Me.optDecimal.Name = "optDecimal"
        Me.optDecimal.Size = New System.Drawing.Size(63, 17)
        Me.optDecimal.TabIndex = 10
        Me.optDecimal.TabStop = True
        Me.optDecimal.Text = "Decimal"
        Me.optDecimal.UseVisualStyleBackColor = True
        '
        'lblBit2
        '
        Me.lblBit2.BackColor = System.Drawing.Color.Transparent
        Me.lblBit2.Location = New System.Drawing.Point(188, 139)
        Me.lblBit2.Name = "lblBit2"
        Me.lblBit2.Size = New System.Drawing.Size(67, 17)
        Me.lblBit2.TabIndex = 101
        Me.lblBit2.Text = "Bit 2"
        Me.lblBit2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblBit1
        '
        Me.lblBit1.BackColor = System.Drawing.Color.Transparent
        Me.lblBit1.Location = New System.Drawing.Point(260, 139)
        Me.lblBit1.Name = "lblBit1"
        Me.lblBit1.Size = New System.Drawing.Size(67, 17)
        Me.lblBit1.TabIndex = 102
        Me.lblBit1.Text = "Bit 1"
        Me.lblBit1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblBit3
        '
        Me.lblBit3.BackColor = System.Drawing.Color.Transparent
        Me.lblBit3.Location = New System.Drawing.Point(116, 139)
        Me.lblBit3.Name = "lblBit3"
        Me.lblBit3.Size = New System.Drawing.Size(67, 17)
        Me.lblBit3.TabIndex = 100
        Me.lblBit3.Text = "Bit 3"
        Me.lblBit3.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblBit0
        '
        Me.lblBit0.BackColor = System.Drawing.Color.Transparent
        Me.lblBit0.Location = New System.Drawing.Point(332, 139)
        Me.lblBit0.Name = "lblBit0"
        Me.lblBit0.Size = New System.Drawing.Size(67, 17)
        Me.lblBit0.TabIndex = 103
        Me.lblBit0.Text = "Bit 0"
        Me.lblBit0.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'panel2
        '
        Me.panel2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.panel2.BackColor = System.Drawing.SystemColors.Control
        Me.panel2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.panel2.Controls.Add(Me.Label8)
        Me.panel2.Controls.Add(Me.toggleDirectionBit0)
        Me.panel2.Controls.Add(Me.toggleDirectionBit3)
        Me.panel2.Controls.Add(Me.toggleDirectionBit2)
        Me.panel2.Controls.Add(Me.toggleDirectionBit1)
        Me.panel2.Controls.Add(Me.Label7)
        Me.panel2.Controls.Add(Me.lblNoOutputDefined)
        Me.panel2.Controls.Add(Me.picToggleDown)
        Me.panel2.Controls.Add(Me.Panel4)
        Me.panel2.Controls.Add(Me.picToggleUp)
        Me.panel2.Controls.Add(Me.panelOutputStateBits1To3NotAvailable)
        Me.panel2.Controls.Add(Me.picLEDGreen)
        Me.panel2.Controls.Add(Me.picLEDGrey)
        Me.panel2.Controls.Add(Me.toggleOutputStateBit0)
        Me.panel2.Controls.Add(Me.label12)
        Me.panel2.Controls.Add(Me.toggleOutputStateBit3)
        Me.panel2.Controls.Add(Me.toggleOutputStateBit2)
        Me.panel2.Controls.Add(Me.toggleOutputStateBit1)
        Me.panel2.Location = New System.Drawing.Point(10, 185)
        Me.panel2.Name = "panel2"
        Me.panel2.Size = New System.Drawing.Size(612, 161)
        Me.panel2.TabIndex = 104
        '
        'Label8
        '
        Me.Label8.BackColor = System.Drawing.Color.Transparent
        Me.Label8.Location = New System.Drawing.Point(417, 80)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(181, 65)
        Me.Label8.TabIndex = 116
        Me.Label8.Text = "Note: I/O Direction changes will take effect only after the port is closed and re" & _
            "-opened."
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'toggleDirectionBit0
        '
        Me.toggleDirectionBit0.BackColor = System.Drawing.Color.Transparent
        Me.toggleDirectionBit0.BackgroundImage = CType(resources.GetObject("toggleDirectionBit0.BackgroundImage"), System.Drawing.Image)
        Me.toggleDirectionBit0.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.toggleDirectionBit0.Checked = True
        Me.toggleDirectionBit0.CheckedImageIndex = 0
        Me.toggleDirectionBit0.CheckedImageKey = ""
        Me.toggleDirectionBit0.CheckedText = "Output"
        Me.toggleDirectionBit0.ImageList = Me.imageList1
        Me.toggleDirectionBit0.InvertState = True
        Me.toggleDirectionBit0.Location = New System.Drawing.Point(333, 80)
        Me.toggleDirectionBit0.Name = "toggleDirectionBit0"
        Me.toggleDirectionBit0.Size = New System.Drawing.Size(42, 65)
        Me.toggleDirectionBit0.TabIndex = 115
        Me.toggleDirectionBit0.UnCheckedImageIndex = 1
        Me.toggleDirectionBit0.UnCheckedImageKey = ""
        Me.toggleDirectionBit0.UnCheckedText = "Input"
        '
        'imageList1
        '
        Me.imageList1.ColorDepth = System.Windows.Forms.ColorDepth.Depth8Bit
        Me.imageList1.ImageSize = New System.Drawing.Size(17, 32)
        Me.imageList1.TransparentColor = System.Drawing.Color.Transparent
        '
        'toggleDirectionBit3
        '
        Me.toggleDirectionBit3.BackColor = System.Drawing.Color.Transparent
        Me.toggleDirectionBit3.BackgroundImage = CType(resources.GetObject("toggleDirectionBit3.BackgroundImage"), System.Drawing.Image)
        Me.toggleDirectionBit3.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.toggleDirectionBit3.Checked = False
        Me.toggleDirectionBit3.CheckedImageIndex = 0
        Me.toggleDirectionBit3.CheckedImageKey = ""
        Me.toggleDirectionBit3.CheckedText = "Output"
        Me.toggleDirectionBit3.ImageList = Me.imageList1
        Me.toggleDirectionBit3.InvertState = True
        Me.toggleDirectionBit3.Location = New System.Drawing.Point(117, 80)
        Me.toggleDirectionBit3.Name = "toggleDirectionBit3"
        Me.toggleDirectionBit3.Size = New System.Drawing.Size(42, 65)
        Me.toggleDirectionBit3.TabIndex = 112
        Me.toggleDirectionBit3.UnCheckedImageIndex = 1
        Me.toggleDirectionBit3.UnCheckedImageKey = ""
        Me.toggleDirectionBit3.UnCheckedText = "Input"
        '
        'toggleDirectionBit2
        '
        Me.toggleDirectionBit2.BackColor = System.Drawing.Color.Transparent
        Me.toggleDirectionBit2.BackgroundImage = CType(resources.GetObject("toggleDirectionBit2.BackgroundImage"), System.Drawing.Image)
        Me.toggleDirectionBit2.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.toggleDirectionBit2.Checked = False
        Me.toggleDirectionBit2.CheckedImageIndex = 0
        Me.toggleDirectionBit2.CheckedImageKey = ""
        Me.toggleDirectionBit2.CheckedText = "Output"
        Me.toggleDirectionBit2.ImageList = Me.imageList1
        Me.toggleDirectionBit2.InvertState = True
        Me.toggleDirectionBit2.Location = New System.Drawing.Point(189, 80)
        Me.toggleDirectionBit2.Name = "toggleDirectionBit2"
        Me.toggleDirectionBit2.Size = New System.Drawing.Size(42, 65)
        Me.toggleDirectionBit2.TabIndex = 113
        Me.toggleDirectionBit2.UnCheckedImageIndex = 1
        Me.toggleDirectionBit2.UnCheckedImageKey = ""
        Me.toggleDirectionBit2.UnCheckedText = "Input"
        '
        'toggleDirectionBit1
        '
        Me.toggleDirectionBit1.BackColor = System.Drawing.Color.Transparent
        Me.toggleDirectionBit1.BackgroundImage = CType(resources.GetObject("toggleDirectionBit1.BackgroundImage"), System.Drawing.Image)
        Me.toggleDirectionBit1.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.toggleDirectionBit1.Checked = False
        Me.toggleDirectionBit1.CheckedImageIndex = 0
        Me.toggleDirectionBit1.CheckedImageKey = ""
        Me.toggleDirectionBit1.CheckedText = "Output"
        Me.toggleDirectionBit1.ImageList = Me.imageList1
        Me.toggleDirectionBit1.InvertState = True
        Me.toggleDirectionBit1.Location = New System.Drawing.Point(261, 80)
        Me.toggleDirectionBit1.Name = "toggleDirectionBit1"
        Me.toggleDirectionBit1.Size = New System.Drawing.Size(42, 65)
        Me.toggleDirectionBit1.TabIndex = 114
        Me.toggleDirectionBit1.UnCheckedImageIndex = 1
        Me.toggleDirectionBit1.UnCheckedImageKey = ""
        Me.toggleDirectionBit1.UnCheckedText = "Input"
        '
        'Label7
        '
        Me.Label7.BackColor = System.Drawing.Color.Transparent
        Me.Label7.Location = New System.Drawing.Point(3, 97)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(84, 22)
        Me.Label7.TabIndex = 111
        Me.Label7.Text = "I/O Direction"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblNoOutputDefined
        '
        Me.lblNoOutputDefined.Location = New System.Drawing.Point(114, 3)
        Me.lblNoOutputDefined.Name = "lblNoOutputDefined"
        Me.lblNoOutputDefined.Size = New System.Drawing.Size(263, 65)
        Me.lblNoOutputDefined.TabIndex = 108
        Me.lblNoOutputDefined.Text = "No IO configured as output."
        Me.lblNoOutputDefined.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lblNoOutputDefined.Visible = False
        '
        'picToggleDown
        '
        Me.picToggleDown.BackgroundImage = CType(resources.GetObject("picToggleDown.BackgroundImage"), System.Drawing.Image)
        Me.picToggleDown.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.picToggleDown.Image = CType(resources.GetObject("picToggleDown.Image"), System.Drawing.Image)
        Me.picToggleDown.InitialImage = CType(resources.GetObject("picToggleDown.InitialImage"), System.Drawing.Image)
        Me.picToggleDown.Location = New System.Drawing.Point(445, 34)
        Me.picToggleDown.Name = "picToggleDown"
        Me.picToggleDown.Size = New System.Drawing.Size(19, 19)
        Me.picToggleDown.TabIndex = 110
        Me.picToggleDown.TabStop = False
        Me.picToggleDown.Visible = False
        '
        'Panel4
        '
        Me.Panel4.BackColor = System.Drawing.Color.Transparent
        Me.Panel4.Controls.Add(Me.Label2)
        Me.Panel4.Controls.Add(Me.Label3)
        Me.Panel4.Controls.Add(Me.Label6)
        Me.Panel4.Location = New System.Drawing.Point(-1000, 2)
        Me.Panel4.Name = "Panel4"
        Me.Panel4.Size = New System.Drawing.Size(215, 66)
        Me.Panel4.TabIndex = 107
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.Color.Transparent
        Me.Label2.Location = New System.Drawing.Point(3, 26)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(58, 19)
        Me.Label2.TabIndex = 8
        Me.Label2.Text = "N/A"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label3
        '
        Me.Label3.BackColor = System.Drawing.Color.Transparent
        Me.Label3.Location = New System.Drawing.Point(73, 26)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(58, 19)
        Me.Label3.TabIndex = 7
        Me.Label3.Text = "N/A"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label6
        '
        Me.Label6.BackColor = System.Drawing.Color.Transparent
        Me.Label6.Location = New System.Drawing.Point(146, 26)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(58, 19)
        Me.Label6.TabIndex = 6
        Me.Label6.Text = "N/A"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'picToggleUp
        '
        Me.picToggleUp.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.picToggleUp.Image = CType(resources.GetObject("picToggleUp.Image"), System.Drawing.Image)
        Me.picToggleUp.InitialImage = CType(resources.GetObject("picToggleUp.InitialImage"), System.Drawing.Image)
        Me.picToggleUp.Location = New System.Drawing.Point(445, 9)
        Me.picToggleUp.Name = "picToggleUp"
        Me.picToggleUp.Size = New System.Drawing.Size(19, 19)
        Me.picToggleUp.TabIndex = 109
        Me.picToggleUp.TabStop = False
        Me.picToggleUp.Visible = False
        '
        'panelOutputStateBits1To3NotAvailable
        '
        Me.panelOutputStateBits1To3NotAvailable.BackColor = System.Drawing.Color.Transparent
        Me.panelOutputStateBits1To3NotAvailable.Controls.Add(Me.label34)
        Me.panelOutputStateBits1To3NotAvailable.Controls.Add(Me.label37)
        Me.panelOutputStateBits1To3NotAvailable.Controls.Add(Me.label42)
        Me.panelOutputStateBits1To3NotAvailable.Location = New System.Drawing.Point(-1000, 2)
        Me.panelOutputStateBits1To3NotAvailable.Name = "panelOutputStateBits1To3NotAvailable"
        Me.panelOutputStateBits1To3NotAvailable.Size = New System.Drawing.Size(215, 66)
        Me.panelOutputStateBits1To3NotAvailable.TabIndex = 105
        '
        'label34
        '
        Me.label34.BackColor = System.Drawing.Color.Transparent
        Me.label34.Location = New System.Drawing.Point(3, 28)
        Me.label34.Name = "label34"
        Me.label34.Size = New System.Drawing.Size(58, 19)
        Me.label34.TabIndex = 11
        Me.label34.Text = "N/A"
        Me.label34.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'label37
        '
        Me.label37.BackColor = System.Drawing.Color.Transparent
        Me.label37.Location = New System.Drawing.Point(73, 28)
        Me.label37.Name = "label37"
        Me.label37.Size = New System.Drawing.Size(58, 19)
        Me.label37.TabIndex = 10
        Me.label37.Text = "N/A"
        Me.label37.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'label42
        '
        Me.label42.BackColor = System.Drawing.Color.Transparent
        Me.label42.Location = New System.Drawing.Point(146, 28)
        Me.label42.Name = "label42"
        Me.label42.Size = New System.Drawing.Size(58, 19)
        Me.label42.TabIndex = 9
        Me.label42.Text = "N/A"
        Me.label42.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'picLEDGreen
        '
        Me.picLEDGreen.BackgroundImage = CType(resources.GetObject("picLEDGreen.BackgroundImage"), System.Drawing.Image)
        Me.picLEDGreen.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.picLEDGreen.Image = CType(resources.GetObject("picLEDGreen.Image"), System.Drawing.Image)
        Me.picLEDGreen.InitialImage = CType(resources.GetObject("picLEDGreen.InitialImage"), System.Drawing.Image)
        Me.picLEDGreen.Location = New System.Drawing.Point(420, 31)
        Me.picLEDGreen.Name = "picLEDGreen"
        Me.picLEDGreen.Size = New System.Drawing.Size(19, 19)
        Me.picLEDGreen.TabIndex = 108
        Me.picLEDGreen.TabStop = False
        Me.picLEDGreen.Visible = False
        '
        'picLEDGrey
        '
        Me.picLEDGrey.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.picLEDGrey.Image = CType(resources.GetObject("picLEDGrey.Image"), System.Drawing.Image)
        Me.picLEDGrey.InitialImage = CType(resources.GetObject("picLEDGrey.InitialImage"), System.Drawing.Image)
        Me.picLEDGrey.Location = New System.Drawing.Point(420, 10)
        Me.picLEDGrey.Name = "picLEDGrey"
        Me.picLEDGrey.Size = New System.Drawing.Size(19, 19)
        Me.picLEDGrey.TabIndex = 107
        Me.picLEDGrey.TabStop = False
        Me.picLEDGrey.Visible = False
        '
        'toggleOutputStateBit0
        '
        Me.toggleOutputStateBit0.BackColor = System.Drawing.Color.Transparent
        Me.toggleOutputStateBit0.BackgroundImage = CType(resources.GetObject("toggleOutputStateBit0.BackgroundImage"), System.Drawing.Image)
        Me.toggleOutputStateBit0.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.toggleOutputStateBit0.Checked = True
        Me.toggleOutputStateBit0.CheckedImageIndex = 0
        Me.toggleOutputStateBit0.CheckedImageKey = ""
        Me.toggleOutputStateBit0.CheckedText = "High"
        Me.toggleOutputStateBit0.ImageList = Me.imageList1
        Me.toggleOutputStateBit0.InvertState = True
        Me.toggleOutputStateBit0.Location = New System.Drawing.Point(333, 3)
        Me.toggleOutputStateBit0.Name = "toggleOutputStateBit0"
        Me.toggleOutputStateBit0.Size = New System.Drawing.Size(42, 65)
        Me.toggleOutputStateBit0.TabIndex = 3
        Me.toggleOutputStateBit0.UnCheckedImageIndex = 1
        Me.toggleOutputStateBit0.UnCheckedImageKey = ""
        Me.toggleOutputStateBit0.UnCheckedText = "Low"
        '
        'label12
        '
        Me.label12.BackColor = System.Drawing.Color.Transparent
        Me.label12.Location = New System.Drawing.Point(3, 28)
        Me.label12.Name = "label12"
        Me.label12.Size = New System.Drawing.Size(84, 22)
        Me.label12.TabIndex = 4
        Me.label12.Text = "Output State"
        Me.label12.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'toggleOutputStateBit3
        '
        Me.toggleOutputStateBit3.BackColor = System.Drawing.Color.Transparent
        Me.toggleOutputStateBit3.BackgroundImage = CType(resources.GetObject("toggleOutputStateBit3.BackgroundImage"), System.Drawing.Image)
        Me.toggleOutputStateBit3.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.toggleOutputStateBit3.Checked = False
        Me.toggleOutputStateBit3.CheckedImageIndex = 0
        Me.toggleOutputStateBit3.CheckedImageKey = ""
        Me.toggleOutputStateBit3.CheckedText = "High"
        Me.toggleOutputStateBit3.ImageList = Me.imageList1
        Me.toggleOutputStateBit3.InvertState = True
        Me.toggleOutputStateBit3.Location = New System.Drawing.Point(117, 3)
        Me.toggleOutputStateBit3.Name = "toggleOutputStateBit3"
        Me.toggleOutputStateBit3.Size = New System.Drawing.Size(42, 65)
        Me.toggleOutputStateBit3.TabIndex = 0
        Me.toggleOutputStateBit3.UnCheckedImageIndex = 1
        Me.toggleOutputStateBit3.UnCheckedImageKey = ""
        Me.toggleOutputStateBit3.UnCheckedText = "Low"
        '
        'toggleOutputStateBit2
        '
        Me.toggleOutputStateBit2.BackColor = System.Drawing.Color.Transparent
        Me.toggleOutputStateBit2.BackgroundImage = CType(resources.GetObject("toggleOutputStateBit2.BackgroundImage"), System.Drawing.Image)
        Me.toggleOutputStateBit2.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.toggleOutputStateBit2.Checked = False
        Me.toggleOutputStateBit2.CheckedImageIndex = 0
        Me.toggleOutputStateBit2.CheckedImageKey = ""
        Me.toggleOutputStateBit2.CheckedText = "High"
        Me.toggleOutputStateBit2.ImageList = Me.imageList1
        Me.toggleOutputStateBit2.InvertState = True
        Me.toggleOutputStateBit2.Location = New System.Drawing.Point(189, 3)
        Me.toggleOutputStateBit2.Name = "toggleOutputStateBit2"
        Me.toggleOutputStateBit2.Size = New System.Drawing.Size(42, 65)
        Me.toggleOutputStateBit2.TabIndex = 1
        Me.toggleOutputStateBit2.UnCheckedImageIndex = 1
        Me.toggleOutputStateBit2.UnCheckedImageKey = ""
        Me.toggleOutputStateBit2.UnCheckedText = "Low"
        '
        'toggleOutputStateBit1
        '
        Me.toggleOutputStateBit1.BackColor = System.Drawing.Color.Transparent
        Me.toggleOutputStateBit1.BackgroundImage = CType(resources.GetObject("toggleOutputStateBit1.BackgroundImage"), System.Drawing.Image)
        Me.toggleOutputStateBit1.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.toggleOutputStateBit1.Checked = False
        Me.toggleOutputStateBit1.CheckedImageIndex = 0
        Me.toggleOutputStateBit1.CheckedImageKey = ""
        Me.toggleOutputStateBit1.CheckedText = "High"
        Me.toggleOutputStateBit1.ImageList = Me.imageList1
        Me.toggleOutputStateBit1.InvertState = True
        Me.toggleOutputStateBit1.Location = New System.Drawing.Point(261, 3)
        Me.toggleOutputStateBit1.Name = "toggleOutputStateBit1"
        Me.toggleOutputStateBit1.Size = New System.Drawing.Size(42, 65)
        Me.toggleOutputStateBit1.TabIndex = 2
        Me.toggleOutputStateBit1.UnCheckedImageIndex = 1
        Me.toggleOutputStateBit1.UnCheckedImageKey = ""
        Me.toggleOutputStateBit1.UnCheckedText = "Low"
        '
        'panel1
        '
        Me.panel1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.panel1.BackColor = System.Drawing.SystemColors.Control
        Me.panel1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.panel1.Controls.Add(Me.panelInputStateBits1To3NotAvailable)
        Me.panel1.Controls.Add(Me.picInputBit1Indicator)
        Me.panel1.Controls.Add(Me.picInputBit2Indicator)
        Me.panel1.Controls.Add(Me.picInputBit0Indicator)
        Me.panel1.Controls.Add(Me.picInputBit3Indicator)
        Me.panel1.Controls.Add(Me.label5)
        Me.panel1.Location = New System.Drawing.Point(10, 159)
        Me.panel1.Name = "panel1"
        Me.panel1.Size = New System.Drawing.Size(612, 27)
        Me.panel1.TabIndex = 106
        '
        'panelInputStateBits1To3NotAvailable
        '
        Me.panelInputStateBits1To3NotAvailable.BackColor = System.Drawing.Color.Transparent
        Me.panelInputStateBits1To3NotAvailable.Controls.Add(Me.label48)
        Me.panelInputStateBits1To3NotAvailable.Controls.Add(Me.label49)
        Me.panelInputStateBits1To3NotAvailable.Controls.Add(Me.label50)
        Me.panelInputStateBits1To3NotAvailable.Location = New System.Drawing.Point(-1000, 1)
        Me.panelInputStateBits1To3NotAvailable.Name = "panelInputStateBits1To3NotAvailable"
        Me.panelInputStateBits1To3NotAvailable.Size = New System.Drawing.Size(215, 22)
        Me.panelInputStateBits1To3NotAvailable.TabIndex = 104
        '
        'label48
        '
        Me.label48.BackColor = System.Drawing.Color.Transparent
        Me.label48.Location = New System.Drawing.Point(3, 2)
        Me.label48.Name = "label48"
        Me.label48.Size = New System.Drawing.Size(58, 19)
        Me.label48.TabIndex = 11
        Me.label48.Text = "N/A"
        Me.label48.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'label49
        '
        Me.label49.BackColor = System.Drawing.Color.Transparent
        Me.label49.Location = New System.Drawing.Point(73, 2)
        Me.label49.Name = "label49"
        Me.label49.Size = New System.Drawing.Size(58, 19)
        Me.label49.TabIndex = 10
        Me.label49.Text = "N/A"
        Me.label49.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'label50
        '
        Me.label50.BackColor = System.Drawing.Color.Transparent
        Me.label50.Location = New System.Drawing.Point(146, 2)
        Me.label50.Name = "label50"
        Me.label50.Size = New System.Drawing.Size(58, 19)
        Me.label50.TabIndex = 9
        Me.label50.Text = "N/A"
        Me.label50.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'picInputBit1Indicator
        '
        Me.picInputBit1Indicator.BackColor = System.Drawing.Color.Transparent
        Me.picInputBit1Indicator.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.picInputBit1Indicator.Image = CType(resources.GetObject("picInputBit1Indicator.Image"), System.Drawing.Image)
        Me.picInputBit1Indicator.InitialImage = CType(resources.GetObject("picInputBit1Indicator.InitialImage"), System.Drawing.Image)
        Me.picInputBit1Indicator.Location = New System.Drawing.Point(273, 3)
        Me.picInputBit1Indicator.Name = "picInputBit1Indicator"
        Me.picInputBit1Indicator.Size = New System.Drawing.Size(19, 19)
        Me.picInputBit1Indicator.TabIndex = 82
        Me.picInputBit1Indicator.TabStop = False
        '
        'picInputBit2Indicator
        '
        Me.picInputBit2Indicator.BackColor = System.Drawing.Color.Transparent
        Me.picInputBit2Indicator.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.picInputBit2Indicator.Image = CType(resources.GetObject("picInputBit2Indicator.Image"), System.Drawing.Image)
        Me.picInputBit2Indicator.InitialImage = CType(resources.GetObject("picInputBit2Indicator.InitialImage"), System.Drawing.Image)
        Me.picInputBit2Indicator.Location = New System.Drawing.Point(201, 3)
        Me.picInputBit2Indicator.Name = "picInputBit2Indicator"
        Me.picInputBit2Indicator.Size = New System.Drawing.Size(19, 19)
        Me.picInputBit2Indicator.TabIndex = 80
        Me.picInputBit2Indicator.TabStop = False
        '
        'picInputBit0Indicator
        '
        Me.picInputBit0Indicator.BackColor = System.Drawing.Color.Transparent
        Me.picInputBit0Indicator.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.picInputBit0Indicator.Image = CType(resources.GetObject("picInputBit0Indicator.Image"), System.Drawing.Image)
        Me.picInputBit0Indicator.InitialImage = CType(resources.GetObject("picInputBit0Indicator.InitialImage"), System.Drawing.Image)
        Me.picInputBit0Indicator.Location = New System.Drawing.Point(345, 3)
        Me.picInputBit0Indicator.Name = "picInputBit0Indicator"
        Me.picInputBit0Indicator.Size = New System.Drawing.Size(19, 19)
        Me.picInputBit0Indicator.TabIndex = 83
        Me.picInputBit0Indicator.TabStop = False
        '
        'picInputBit3Indicator
        '
        Me.picInputBit3Indicator.BackColor = System.Drawing.Color.Transparent
        Me.picInputBit3Indicator.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.picInputBit3Indicator.Image = CType(resources.GetObject("picInputBit3Indicator.Image"), System.Drawing.Image)
        Me.picInputBit3Indicator.InitialImage = CType(resources.GetObject("picInputBit3Indicator.InitialImage"), System.Drawing.Image)
        Me.picInputBit3Indicator.Location = New System.Drawing.Point(129, 3)
        Me.picInputBit3Indicator.Name = "picInputBit3Indicator"
        Me.picInputBit3Indicator.Size = New System.Drawing.Size(19, 19)
        Me.picInputBit3Indicator.TabIndex = 81
        Me.picInputBit3Indicator.TabStop = False
        '
        'label5
        '
        Me.label5.BackColor = System.Drawing.Color.Transparent
        Me.label5.Location = New System.Drawing.Point(3, 0)
        Me.label5.Name = "label5"
        Me.label5.Size = New System.Drawing.Size(84, 22)
        Me.label5.TabIndex = 0
        Me.label5.Text = "Input State"
        Me.label5.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'btnReset
        '
        Me.btnReset.Enabled = False
        Me.btnReset.Location = New System.Drawing.Point(556, 23)
        Me.btnReset.Name = "btnReset"
        Me.btnReset.Size = New System.Drawing.Size(66, 23)
        Me.btnReset.TabIndex = 111
        Me.btnReset.Text = "Reset"
        Me.btnReset.UseVisualStyleBackColor = True
        '
        'chkSigned
        '
        Me.chkSigned.AutoSize = True
        Me.chkSigned.Location = New System.Drawing.Point(473, 27)
        Me.chkSigned.Name = "chkSigned"
        Me.chkSigned.Size = New System.Drawing.Size(59, 17)
        Me.chkSigned.TabIndex = 112
        Me.chkSigned.Text = "Signed"
        Me.chkSigned.UseVisualStyleBackColor = True
        '
        'lblTimeStamp
        '
        Me.lblTimeStamp.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblTimeStamp.BackColor = System.Drawing.SystemColors.ControlLightLight
        Me.lblTimeStamp.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblTimeStamp.Font = New System.Drawing.Font("Courier New", 36.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTimeStamp.Location = New System.Drawing.Point(318, 77)
        Me.lblTimeStamp.Name = "lblTimeStamp"
        Me.lblTimeStamp.Size = New System.Drawing.Size(304, 48)
        Me.lblTimeStamp.TabIndex = 113
        Me.lblTimeStamp.Text = "0"
        Me.lblTimeStamp.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label10
        '
        Me.Label10.BackColor = System.Drawing.Color.Transparent
        Me.Label10.Location = New System.Drawing.Point(11, 60)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(67, 17)
        Me.Label10.TabIndex = 114
        Me.Label10.Text = "Count"
        Me.Label10.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label11
        '
        Me.Label11.BackColor = System.Drawing.Color.Transparent
        Me.Label11.Location = New System.Drawing.Point(318, 60)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(67, 17)
        Me.Label11.TabIndex = 115
        Me.Label11.Text = "Time Stamp"
        Me.Label11.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Form1
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.MenuHighlight
        Me.ClientSize = New System.Drawing.Size(634, 360)
        Me.Controls.Add(Me.Label11)
        Me.Controls.Add(Me.Label10)
        Me.Controls.Add(Me.lblTimeStamp)
        Me.Controls.Add(Me.chkSigned)
        Me.Controls.Add(Me.btnReset)
        Me.Controls.Add(Me.lblBit2)
        Me.Controls.Add(Me.lblBit1)
        Me.Controls.Add(Me.lblBit3)
        Me.Controls.Add(Me.lblBit0)
        Me.Controls.Add(Me.panel2)
        Me.Controls.Add(Me.panel1)
        Me.Controls.Add(Me.optDecimal)
        Me.Controls.Add(Me.optHex)
        Me.Controls.Add(Me.cbBaudRate)
        Me.Controls.Add(Me.cbPorts)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.btnClosePort)
        Me.Controls.Add(Me.btnOpenPort)
        Me.Controls.Add(Me.lblCount)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MinimumSize = New System.Drawing.Size(526, 150)
        Me.Name = "Form1"
        Me.Text = "Display QSB Count And Digital IO"
        Me.panel2.ResumeLayout(False)
        CType(Me.picToggleDown, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel4.ResumeLayout(False)
        CType(Me.picToggleUp, System.ComponentModel.ISupportInitialize).EndInit()
        Me.panelOutputStateBits1To3NotAvailable.ResumeLayout(False)
        CType(Me.picLEDGreen, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picLEDGrey, System.ComponentModel.ISupportInitialize).EndInit()
        Me.panel1.ResumeLayout(False)
        Me.panelInputStateBits1To3NotAvailable.ResumeLayout(False)
        CType(Me.picInputBit1Indicator, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picInputBit2Indicator, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picInputBit0Indicator, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picInputBit3Indicator, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblCount As System.Windows.Forms.Label
    Friend WithEvents cbBaudRate As System.Windows.Forms.ComboBox
    Friend WithEvents cbPorts As System.Windows.Forms.ComboBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents btnClosePort As System.Windows.Forms.Button
    Friend WithEvents btnOpenPort As System.Windows.Forms.Button
    Friend WithEvents optHex As System.Windows.Forms.RadioButton
    Friend WithEvents optDecimal As System.Windows.Forms.RadioButton
    Private WithEvents lblBit2 As System.Windows.Forms.Label
    Private WithEvents lblBit1 As System.Windows.Forms.Label
    Private WithEvents lblBit3 As System.Windows.Forms.Label
    Private WithEvents lblBit0 As System.Windows.Forms.Label
    Private WithEvents panel2 As System.Windows.Forms.Panel
    Private WithEvents panelOutputStateBits1To3NotAvailable As System.Windows.Forms.Panel
    Private WithEvents label34 As System.Windows.Forms.Label
    Private WithEvents label37 As System.Windows.Forms.Label
    Private WithEvents label42 As System.Windows.Forms.Label
    Private WithEvents toggleOutputStateBit0 As SyreLix.ToggleSwitch
    Private WithEvents label12 As System.Windows.Forms.Label
    Private WithEvents toggleOutputStateBit3 As SyreLix.ToggleSwitch
    Private WithEvents toggleOutputStateBit2 As SyreLix.ToggleSwitch
    Private WithEvents toggleOutputStateBit1 As SyreLix.ToggleSwitch
    Private WithEvents panel1 As System.Windows.Forms.Panel
    Private WithEvents panelInputStateBits1To3NotAvailable As System.Windows.Forms.Panel
    Private WithEvents label48 As System.Windows.Forms.Label
    Private WithEvents label49 As System.Windows.Forms.Label
    Private WithEvents label50 As System.Windows.Forms.Label
    Private WithEvents picInputBit1Indicator As System.Windows.Forms.PictureBox
    Private WithEvents picInputBit2Indicator As System.Windows.Forms.PictureBox
    Private WithEvents picInputBit0Indicator As System.Windows.Forms.PictureBox
    Private WithEvents picInputBit3Indicator As System.Windows.Forms.PictureBox
    Private WithEvents label5 As System.Windows.Forms.Label
    Private WithEvents Panel4 As System.Windows.Forms.Panel
    Private WithEvents Label2 As System.Windows.Forms.Label
    Private WithEvents Label3 As System.Windows.Forms.Label
    Private WithEvents Label6 As System.Windows.Forms.Label
    Private WithEvents picLEDGreen As System.Windows.Forms.PictureBox
    Private WithEvents picLEDGrey As System.Windows.Forms.PictureBox
    Private WithEvents picToggleDown As System.Windows.Forms.PictureBox
    Private WithEvents picToggleUp As System.Windows.Forms.PictureBox
    Private WithEvents imageList1 As System.Windows.Forms.ImageList
    Friend WithEvents lblNoOutputDefined As System.Windows.Forms.Label
    Friend WithEvents btnReset As System.Windows.Forms.Button
    Private WithEvents toggleDirectionBit0 As SyreLix.ToggleSwitch
    Private WithEvents toggleDirectionBit3 As SyreLix.ToggleSwitch
    Private WithEvents toggleDirectionBit2 As SyreLix.ToggleSwitch
    Private WithEvents toggleDirectionBit1 As SyreLix.ToggleSwitch
    Private WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents chkSigned As System.Windows.Forms.CheckBox
    Private WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents lblTimeStamp As System.Windows.Forms.Label
    Private WithEvents Label10 As Label
    Private WithEvents Label11 As Label
End Class
