<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class MainForm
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
        Me.buttonStart = New System.Windows.Forms.Button()
        Me.labelCount = New System.Windows.Forms.Label()
        Me.panelGauge = New System.Windows.Forms.Panel()
        Me.buttonStop = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'buttonStart
        '
        Me.buttonStart.Enabled = False
        Me.buttonStart.Location = New System.Drawing.Point(53, 260)
        Me.buttonStart.Name = "buttonStart"
        Me.buttonStart.Size = New System.Drawing.Size(75, 23)
        Me.buttonStart.TabIndex = 2
        Me.buttonStart.Text = "Start"
        Me.buttonStart.UseVisualStyleBackColor = True
        '
        'labelCount
        '
        Me.labelCount.AutoSize = True
        Me.labelCount.Enabled = False
        Me.labelCount.Location = New System.Drawing.Point(114, 232)
        Me.labelCount.Name = "labelCount"
        Me.labelCount.Size = New System.Drawing.Size(35, 13)
        Me.labelCount.TabIndex = 1
        Me.labelCount.Text = "Count"
        '
        'panelGauge
        '
        Me.panelGauge.Enabled = False
        Me.panelGauge.Location = New System.Drawing.Point(8, 12)
        Me.panelGauge.Name = "panelGauge"
        Me.panelGauge.Size = New System.Drawing.Size(242, 200)
        Me.panelGauge.TabIndex = 0
        '
        'buttonStop
        '
        Me.buttonStop.Enabled = False
        Me.buttonStop.Location = New System.Drawing.Point(134, 260)
        Me.buttonStop.Name = "buttonStop"
        Me.buttonStop.Size = New System.Drawing.Size(75, 23)
        Me.buttonStop.TabIndex = 3
        Me.buttonStop.Text = "Stop"
        Me.buttonStop.UseVisualStyleBackColor = True
        '
        'MainForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(262, 293)
        Me.Controls.Add(Me.buttonStop)
        Me.Controls.Add(Me.buttonStart)
        Me.Controls.Add(Me.labelCount)
        Me.Controls.Add(Me.panelGauge)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "MainForm"
        Me.Text = "SyreLix QSB Example"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Private WithEvents buttonStart As System.Windows.Forms.Button
    Private WithEvents labelCount As System.Windows.Forms.Label
    Private WithEvents panelGauge As System.Windows.Forms.Panel
    Private WithEvents buttonStop As System.Windows.Forms.Button

End Class
