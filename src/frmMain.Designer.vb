<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMain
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
        Me.ssMessages = New System.Windows.Forms.StatusStrip()
        Me.tsslMessages = New System.Windows.Forms.ToolStripStatusLabel()
        Me.btnConnect = New System.Windows.Forms.Button()
        Me.btnReset = New System.Windows.Forms.Button()
        Me.btnDisconnect = New System.Windows.Forms.Button()
        Me.nudTopic = New System.Windows.Forms.NumericUpDown()
        Me.txtSettings = New System.Windows.Forms.TextBox()
        Me.btnGetSettings = New System.Windows.Forms.Button()
        Me.btnSetSettings = New System.Windows.Forms.Button()
        Me.txtLineSettings = New System.Windows.Forms.TextBox()
        Me.btnGetLineSettings = New System.Windows.Forms.Button()
        Me.btnSetLineSettings = New System.Windows.Forms.Button()
        Me.ssMessages.SuspendLayout()
        CType(Me.nudTopic, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'ssMessages
        '
        Me.ssMessages.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsslMessages})
        Me.ssMessages.Location = New System.Drawing.Point(0, 128)
        Me.ssMessages.Name = "ssMessages"
        Me.ssMessages.Size = New System.Drawing.Size(424, 22)
        Me.ssMessages.TabIndex = 11
        '
        'tsslMessages
        '
        Me.tsslMessages.Name = "tsslMessages"
        Me.tsslMessages.Size = New System.Drawing.Size(0, 17)
        '
        'btnConnect
        '
        Me.btnConnect.Location = New System.Drawing.Point(12, 12)
        Me.btnConnect.Name = "btnConnect"
        Me.btnConnect.Size = New System.Drawing.Size(110, 25)
        Me.btnConnect.TabIndex = 0
        Me.btnConnect.Text = "Connect"
        Me.btnConnect.UseVisualStyleBackColor = True
        '
        'btnReset
        '
        Me.btnReset.Location = New System.Drawing.Point(184, 12)
        Me.btnReset.Name = "btnReset"
        Me.btnReset.Size = New System.Drawing.Size(110, 25)
        Me.btnReset.TabIndex = 1
        Me.btnReset.Text = "Reset"
        Me.btnReset.UseVisualStyleBackColor = True
        '
        'btnDisconnect
        '
        Me.btnDisconnect.Location = New System.Drawing.Point(300, 12)
        Me.btnDisconnect.Name = "btnDisconnect"
        Me.btnDisconnect.Size = New System.Drawing.Size(110, 25)
        Me.btnDisconnect.TabIndex = 2
        Me.btnDisconnect.Text = "Disconnect"
        Me.btnDisconnect.UseVisualStyleBackColor = True
        '
        'nudTopic
        '
        Me.nudTopic.Location = New System.Drawing.Point(12, 54)
        Me.nudTopic.Maximum = New Decimal(New Integer() {255, 0, 0, 0})
        Me.nudTopic.Name = "nudTopic"
        Me.nudTopic.Size = New System.Drawing.Size(60, 20)
        Me.nudTopic.TabIndex = 3
        '
        'txtSettings
        '
        Me.txtSettings.Location = New System.Drawing.Point(78, 54)
        Me.txtSettings.MaxLength = 8
        Me.txtSettings.Name = "txtSettings"
        Me.txtSettings.Size = New System.Drawing.Size(100, 20)
        Me.txtSettings.TabIndex = 4
        '
        'btnGetSettings
        '
        Me.btnGetSettings.Location = New System.Drawing.Point(184, 52)
        Me.btnGetSettings.Name = "btnGetSettings"
        Me.btnGetSettings.Size = New System.Drawing.Size(110, 25)
        Me.btnGetSettings.TabIndex = 5
        Me.btnGetSettings.Text = "Get settings"
        Me.btnGetSettings.UseVisualStyleBackColor = True
        '
        'btnSetSettings
        '
        Me.btnSetSettings.Location = New System.Drawing.Point(300, 52)
        Me.btnSetSettings.Name = "btnSetSettings"
        Me.btnSetSettings.Size = New System.Drawing.Size(110, 25)
        Me.btnSetSettings.TabIndex = 6
        Me.btnSetSettings.Text = "Set settings"
        Me.btnSetSettings.UseVisualStyleBackColor = True
        '
        'txtLineSettings
        '
        Me.txtLineSettings.Location = New System.Drawing.Point(78, 92)
        Me.txtLineSettings.MaxLength = 4
        Me.txtLineSettings.Name = "txtLineSettings"
        Me.txtLineSettings.Size = New System.Drawing.Size(100, 20)
        Me.txtLineSettings.TabIndex = 7
        '
        'btnGetLineSettings
        '
        Me.btnGetLineSettings.Location = New System.Drawing.Point(184, 90)
        Me.btnGetLineSettings.Name = "btnGetLineSettings"
        Me.btnGetLineSettings.Size = New System.Drawing.Size(110, 25)
        Me.btnGetLineSettings.TabIndex = 8
        Me.btnGetLineSettings.Text = "Get line settings"
        Me.btnGetLineSettings.UseVisualStyleBackColor = True
        '
        'btnSetLineSettings
        '
        Me.btnSetLineSettings.Location = New System.Drawing.Point(300, 90)
        Me.btnSetLineSettings.Name = "btnSetLineSettings"
        Me.btnSetLineSettings.Size = New System.Drawing.Size(110, 25)
        Me.btnSetLineSettings.TabIndex = 9
        Me.btnSetLineSettings.Text = "Set line settings"
        Me.btnSetLineSettings.UseVisualStyleBackColor = True
        '
        'frmMain
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(424, 150)
        Me.Controls.Add(Me.btnSetLineSettings)
        Me.Controls.Add(Me.btnGetLineSettings)
        Me.Controls.Add(Me.txtLineSettings)
        Me.Controls.Add(Me.btnSetSettings)
        Me.Controls.Add(Me.btnGetSettings)
        Me.Controls.Add(Me.txtSettings)
        Me.Controls.Add(Me.nudTopic)
        Me.Controls.Add(Me.btnDisconnect)
        Me.Controls.Add(Me.btnReset)
        Me.Controls.Add(Me.btnConnect)
        Me.Controls.Add(Me.ssMessages)
        Me.Name = "frmMain"
        Me.Text = "PLM configurator"
        Me.ssMessages.ResumeLayout(False)
        Me.ssMessages.PerformLayout()
        CType(Me.nudTopic, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents ssMessages As System.Windows.Forms.StatusStrip
    Friend WithEvents tsslMessages As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents btnConnect As System.Windows.Forms.Button
    Friend WithEvents btnReset As System.Windows.Forms.Button
    Friend WithEvents btnDisconnect As System.Windows.Forms.Button
    Friend WithEvents nudTopic As System.Windows.Forms.NumericUpDown
    Friend WithEvents txtSettings As System.Windows.Forms.TextBox
    Friend WithEvents btnGetSettings As System.Windows.Forms.Button
    Friend WithEvents btnSetSettings As System.Windows.Forms.Button
    Friend WithEvents txtLineSettings As System.Windows.Forms.TextBox
    Friend WithEvents btnGetLineSettings As System.Windows.Forms.Button
    Friend WithEvents btnSetLineSettings As System.Windows.Forms.Button
End Class
