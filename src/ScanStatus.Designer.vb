<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ScanStatus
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
        Me.ScanningAddress = New System.Windows.Forms.MaskedTextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.StopScan = New System.Windows.Forms.CheckBox()
        Me.StopButton = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'ScanningAddress
        '
        Me.ScanningAddress.Cursor = System.Windows.Forms.Cursors.Default
        Me.ScanningAddress.Enabled = False
        Me.ScanningAddress.Location = New System.Drawing.Point(137, 26)
        Me.ScanningAddress.Mask = "999.999.999.999"
        Me.ScanningAddress.Name = "ScanningAddress"
        Me.ScanningAddress.Size = New System.Drawing.Size(90, 20)
        Me.ScanningAddress.TabIndex = 68
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(12, 29)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(109, 13)
        Me.Label1.TabIndex = 66
        Me.Label1.Text = "Scanning IP Address "
        '
        'StopScan
        '
        Me.StopScan.AutoSize = True
        Me.StopScan.Enabled = False
        Me.StopScan.Location = New System.Drawing.Point(15, 49)
        Me.StopScan.Name = "StopScan"
        Me.StopScan.Size = New System.Drawing.Size(48, 17)
        Me.StopScan.TabIndex = 69
        Me.StopScan.Text = "Stop"
        Me.StopScan.UseVisualStyleBackColor = True
        Me.StopScan.Visible = False
        '
        'StopButton
        '
        Me.StopButton.Location = New System.Drawing.Point(152, 49)
        Me.StopButton.Name = "StopButton"
        Me.StopButton.Size = New System.Drawing.Size(75, 23)
        Me.StopButton.TabIndex = 70
        Me.StopButton.Text = "Stop Scan"
        Me.StopButton.UseVisualStyleBackColor = True
        Me.StopButton.Visible = False
        '
        'ScanStatus
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(253, 75)
        Me.Controls.Add(Me.StopButton)
        Me.Controls.Add(Me.StopScan)
        Me.Controls.Add(Me.ScanningAddress)
        Me.Controls.Add(Me.Label1)
        Me.Name = "ScanStatus"
        Me.Text = "ScanStatus"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents ScanningAddress As System.Windows.Forms.MaskedTextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents StopScan As System.Windows.Forms.CheckBox
    Friend WithEvents StopButton As System.Windows.Forms.Button
End Class
