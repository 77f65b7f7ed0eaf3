<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class mainForm
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.buyB = New System.Windows.Forms.Button
        Me.progressRateL = New System.Windows.Forms.Label
        Me.descriptionText = New System.Windows.Forms.TextBox
        Me.ProgressBar1 = New System.Windows.Forms.ProgressBar
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.driveCombo = New System.Windows.Forms.ComboBox
        Me.refreshDriveL = New System.Windows.Forms.Label
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.reviveCombo = New System.Windows.Forms.ComboBox
        Me.createB = New System.Windows.Forms.Button
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'buyB
        '
        Me.buyB.Location = New System.Drawing.Point(171, 12)
        Me.buyB.Name = "buyB"
        Me.buyB.Size = New System.Drawing.Size(131, 32)
        Me.buyB.TabIndex = 14
        Me.buyB.Text = "Buy"
        Me.buyB.UseVisualStyleBackColor = True
        '
        'progressRateL
        '
        Me.progressRateL.AutoSize = True
        Me.progressRateL.Location = New System.Drawing.Point(424, 241)
        Me.progressRateL.Name = "progressRateL"
        Me.progressRateL.Size = New System.Drawing.Size(21, 12)
        Me.progressRateL.TabIndex = 21
        Me.progressRateL.Text = "0%"
        '
        'descriptionText
        '
        Me.descriptionText.Location = New System.Drawing.Point(23, 116)
        Me.descriptionText.Multiline = True
        Me.descriptionText.Name = "descriptionText"
        Me.descriptionText.Size = New System.Drawing.Size(423, 115)
        Me.descriptionText.TabIndex = 20
        '
        'ProgressBar1
        '
        Me.ProgressBar1.Location = New System.Drawing.Point(23, 237)
        Me.ProgressBar1.Name = "ProgressBar1"
        Me.ProgressBar1.Size = New System.Drawing.Size(396, 21)
        Me.ProgressBar1.TabIndex = 19
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.driveCombo)
        Me.GroupBox2.Controls.Add(Me.refreshDriveL)
        Me.GroupBox2.Location = New System.Drawing.Point(23, 57)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(217, 53)
        Me.GroupBox2.TabIndex = 18
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Target Device"
        '
        'driveCombo
        '
        Me.driveCombo.FormattingEnabled = True
        Me.driveCombo.Location = New System.Drawing.Point(15, 20)
        Me.driveCombo.Name = "driveCombo"
        Me.driveCombo.Size = New System.Drawing.Size(124, 20)
        Me.driveCombo.TabIndex = 0
        '
        'refreshDriveL
        '
        Me.refreshDriveL.AutoSize = True
        Me.refreshDriveL.Font = New System.Drawing.Font("굴림", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(129, Byte))
        Me.refreshDriveL.Location = New System.Drawing.Point(145, 24)
        Me.refreshDriveL.Name = "refreshDriveL"
        Me.refreshDriveL.Size = New System.Drawing.Size(66, 16)
        Me.refreshDriveL.TabIndex = 1
        Me.refreshDriveL.Text = "refresh"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.reviveCombo)
        Me.GroupBox1.Location = New System.Drawing.Point(255, 55)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(191, 55)
        Me.GroupBox1.TabIndex = 17
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Download REVIVE"
        '
        'reviveCombo
        '
        Me.reviveCombo.FormattingEnabled = True
        Me.reviveCombo.Location = New System.Drawing.Point(19, 20)
        Me.reviveCombo.Name = "reviveCombo"
        Me.reviveCombo.Size = New System.Drawing.Size(153, 20)
        Me.reviveCombo.TabIndex = 2
        '
        'createB
        '
        Me.createB.Location = New System.Drawing.Point(114, 264)
        Me.createB.Name = "createB"
        Me.createB.Size = New System.Drawing.Size(223, 32)
        Me.createB.TabIndex = 16
        Me.createB.Text = "Create REVIVE"
        Me.createB.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(313, 12)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(133, 12)
        Me.Label1.TabIndex = 22
        Me.Label1.Text = "USA : downloads.example"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(343, 32)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(102, 12)
        Me.Label2.TabIndex = 23
        Me.Label2.Text = "Korea : korea-site.example"
        '
        'mainForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(455, 306)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.progressRateL)
        Me.Controls.Add(Me.descriptionText)
        Me.Controls.Add(Me.ProgressBar1)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.createB)
        Me.Controls.Add(Me.buyB)
        Me.Name = "mainForm"
        Me.Text = "BrisaRo V1.0"
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents buyB As System.Windows.Forms.Button
    Friend WithEvents progressRateL As System.Windows.Forms.Label
    Friend WithEvents descriptionText As System.Windows.Forms.TextBox
    Friend WithEvents ProgressBar1 As System.Windows.Forms.ProgressBar
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents driveCombo As System.Windows.Forms.ComboBox
    Friend WithEvents refreshDriveL As System.Windows.Forms.Label
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents reviveCombo As System.Windows.Forms.ComboBox
    Friend WithEvents createB As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label

End Class
