<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ScanConf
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
        Me.ScanCancel = New System.Windows.Forms.Button()
        Me.ScanOk = New System.Windows.Forms.Button()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.ScanAddress = New System.Windows.Forms.MaskedTextBox()
        Me.SuspendLayout()
        '
        'ScanCancel
        '
        Me.ScanCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.ScanCancel.Location = New System.Drawing.Point(310, 132)
        Me.ScanCancel.Name = "ScanCancel"
        Me.ScanCancel.Size = New System.Drawing.Size(75, 23)
        Me.ScanCancel.TabIndex = 63
        Me.ScanCancel.Text = "Cancel"
        Me.ScanCancel.UseVisualStyleBackColor = True
        '
        'ScanOk
        '
        Me.ScanOk.Location = New System.Drawing.Point(25, 132)
        Me.ScanOk.Name = "ScanOk"
        Me.ScanOk.Size = New System.Drawing.Size(75, 23)
        Me.ScanOk.TabIndex = 65
        Me.ScanOk.Text = "Ok"
        Me.ScanOk.UseVisualStyleBackColor = True
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(22, 56)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(61, 13)
        Me.Label4.TabIndex = 37
        Me.Label4.Text = "IP Address:"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(19, 20)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(118, 13)
        Me.Label1.TabIndex = 34
        Me.Label1.Text = "Set IP Address to scan."
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(22, 90)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(350, 13)
        Me.Label2.TabIndex = 64
        Me.Label2.Text = "If the last part of the IP Address is 255 then the scan starts from 1 to 254."
        '
        'ScanAddress
        '
        Me.ScanAddress.Cursor = System.Windows.Forms.Cursors.Default
        Me.ScanAddress.Location = New System.Drawing.Point(102, 53)
        Me.ScanAddress.Mask = "999.999.999.999"
        Me.ScanAddress.Name = "ScanAddress"
        Me.ScanAddress.Size = New System.Drawing.Size(90, 20)
        Me.ScanAddress.TabIndex = 62
        '
        'ScanConf
        '
        Me.AcceptButton = Me.ScanOk
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.ScanCancel
        Me.ClientSize = New System.Drawing.Size(397, 178)
        Me.Controls.Add(Me.ScanAddress)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.ScanCancel)
        Me.Controls.Add(Me.ScanOk)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label1)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.Name = "ScanConf"
        Me.Text = "Scan"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents ScanCancel As Button
    Friend WithEvents ScanOk As Button
    Friend WithEvents Label4 As Label
    Friend WithEvents Label1 As Label
    Friend WithEvents Label2 As Label
    Friend WithEvents ScanAddress As MaskedTextBox
End Class
