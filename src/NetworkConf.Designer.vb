<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class NetworkConf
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
        Me.dhcp = New System.Windows.Forms.CheckBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Hostname = New System.Windows.Forms.TextBox()
        Me.MACAddress = New System.Windows.Forms.TextBox()
        Me.SetNetwOk = New System.Windows.Forms.Button()
        Me.SetNetwCancel = New System.Windows.Forms.Button()
        Me.IPAddress = New System.Windows.Forms.MaskedTextBox()
        Me.GatewayAddress = New System.Windows.Forms.MaskedTextBox()
        Me.SubNetMask = New System.Windows.Forms.MaskedTextBox()
        Me.SuspendLayout()
        '
        'dhcp
        '
        Me.dhcp.AutoSize = True
        Me.dhcp.Location = New System.Drawing.Point(24, 126)
        Me.dhcp.Name = "dhcp"
        Me.dhcp.Size = New System.Drawing.Size(92, 17)
        Me.dhcp.TabIndex = 1
        Me.dhcp.Text = "Enable DHCP"
        Me.dhcp.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(18, 22)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(154, 13)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Set your network configuration."
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(21, 57)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(61, 13)
        Me.Label2.TabIndex = 2
        Me.Label2.Text = "Host name:"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(21, 84)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(74, 13)
        Me.Label3.TabIndex = 3
        Me.Label3.Text = "MAC Address:"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(21, 153)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(61, 13)
        Me.Label4.TabIndex = 4
        Me.Label4.Text = "IP Address:"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(21, 183)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(73, 13)
        Me.Label5.TabIndex = 5
        Me.Label5.Text = "Subnet Mask:"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(22, 217)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(86, 13)
        Me.Label6.TabIndex = 6
        Me.Label6.Text = "Default Gateway"
        '
        'Hostname
        '
        Me.Hostname.Enabled = False
        Me.Hostname.Location = New System.Drawing.Point(129, 58)
        Me.Hostname.Name = "Hostname"
        Me.Hostname.Size = New System.Drawing.Size(100, 20)
        Me.Hostname.TabIndex = 28
        '
        'MACAddress
        '
        Me.MACAddress.Enabled = False
        Me.MACAddress.Location = New System.Drawing.Point(130, 81)
        Me.MACAddress.Name = "MACAddress"
        Me.MACAddress.Size = New System.Drawing.Size(100, 20)
        Me.MACAddress.TabIndex = 29
        '
        'SetNetwOk
        '
        Me.SetNetwOk.Location = New System.Drawing.Point(25, 262)
        Me.SetNetwOk.Name = "SetNetwOk"
        Me.SetNetwOk.Size = New System.Drawing.Size(75, 23)
        Me.SetNetwOk.TabIndex = 67
        Me.SetNetwOk.Text = "Ok"
        Me.SetNetwOk.UseVisualStyleBackColor = True
        '
        'SetNetwCancel
        '
        Me.SetNetwCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.SetNetwCancel.Location = New System.Drawing.Point(192, 262)
        Me.SetNetwCancel.Name = "SetNetwCancel"
        Me.SetNetwCancel.Size = New System.Drawing.Size(75, 23)
        Me.SetNetwCancel.TabIndex = 68
        Me.SetNetwCancel.Text = "Cancel"
        Me.SetNetwCancel.UseVisualStyleBackColor = True
        '
        'IPAddress
        '
        Me.IPAddress.Cursor = System.Windows.Forms.Cursors.Default
        Me.IPAddress.Location = New System.Drawing.Point(132, 149)
        Me.IPAddress.Mask = "999.999.999.999"
        Me.IPAddress.Name = "IPAddress"
        Me.IPAddress.Size = New System.Drawing.Size(90, 20)
        Me.IPAddress.TabIndex = 30
        '
        'GatewayAddress
        '
        Me.GatewayAddress.Cursor = System.Windows.Forms.Cursors.Default
        Me.GatewayAddress.Location = New System.Drawing.Point(132, 214)
        Me.GatewayAddress.Mask = "999.999.999.999"
        Me.GatewayAddress.Name = "GatewayAddress"
        Me.GatewayAddress.Size = New System.Drawing.Size(90, 20)
        Me.GatewayAddress.TabIndex = 66
        '
        'SubNetMask
        '
        Me.SubNetMask.Cursor = System.Windows.Forms.Cursors.Default
        Me.SubNetMask.Location = New System.Drawing.Point(132, 180)
        Me.SubNetMask.Mask = "999.999.999.999"
        Me.SubNetMask.Name = "SubNetMask"
        Me.SubNetMask.Size = New System.Drawing.Size(90, 20)
        Me.SubNetMask.TabIndex = 31
        '
        'NetworkConf
        '
        Me.AcceptButton = Me.SetNetwOk
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.SetNetwCancel
        Me.ClientSize = New System.Drawing.Size(297, 304)
        Me.Controls.Add(Me.SubNetMask)
        Me.Controls.Add(Me.GatewayAddress)
        Me.Controls.Add(Me.IPAddress)
        Me.Controls.Add(Me.SetNetwCancel)
        Me.Controls.Add(Me.SetNetwOk)
        Me.Controls.Add(Me.MACAddress)
        Me.Controls.Add(Me.Hostname)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.dhcp)
        Me.Name = "NetworkConf"
        Me.Text = "Network configuration"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents dhcp As CheckBox
    Friend WithEvents Label1 As Label
    Friend WithEvents Label2 As Label
    Friend WithEvents Label3 As Label
    Friend WithEvents Label4 As Label
    Friend WithEvents Label5 As Label
    Friend WithEvents Label6 As Label
    Friend WithEvents Hostname As TextBox
    Friend WithEvents MACAddress As TextBox
    Friend WithEvents SetNetwOk As Button
    Friend WithEvents SetNetwCancel As Button
    Friend WithEvents IPAddress As MaskedTextBox
    Friend WithEvents GatewayAddress As MaskedTextBox
    Friend WithEvents SubNetMask As MaskedTextBox
End Class
