''' <summary>
''' Collects network settings in a dialog. Boxes for the octets accept only typed digits and
''' backspace. A DHCP checkbox disables the IP address, subnet mask and gateway controls while it is
''' checked. OK or Cancel closes the form. Only OK sets DialogResult to OK before closing, so a
''' caller that shows the form with ShowDialog can tell acceptance from cancellation and then read
''' the values from the controls.
''' </summary>
Public Class NetworkConf

    ''' <summary>
    ''' Lets through only digits and backspace. InStr returns 0 for any other key, and
    ''' setting Handled drops it. The handlers below repeat this rule.
    ''' </summary>
    Private Sub IP0_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
        ' InStr is 1-based. For '7' it returns 8 and the key is kept; backspace is found at 11;
        ' for 'a' it returns 0 and the key is dropped.
        If InStr("0123456789" & ControlChars.Back, e.KeyChar) = 0 Then
            e.Handled = True
        End If
    End Sub

    Private Sub IP1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
        If InStr("0123456789" & ControlChars.Back, e.KeyChar) = 0 Then
            e.Handled = True
        End If
    End Sub

    Private Sub IP2_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
        If InStr("0123456789" & ControlChars.Back, e.KeyChar) = 0 Then
            e.Handled = True
        End If
    End Sub

    Private Sub IP4_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
        If InStr("0123456789" & ControlChars.Back, e.KeyChar) = 0 Then
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' Each subnet-mask and gateway handler holds its own copy of the allowed-character string, so
    ''' changing the allowed set means editing every copy.
    ''' </summary>
    Private Sub SubNet0_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
        If InStr("0123456789" & ControlChars.Back, e.KeyChar) = 0 Then
            e.Handled = True
        End If
    End Sub
    Private Sub SubNet1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
        If InStr("0123456789" & ControlChars.Back, e.KeyChar) = 0 Then
            e.Handled = True
        End If
    End Sub
    Private Sub SubNet2_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
        If InStr("0123456789" & ControlChars.Back, e.KeyChar) = 0 Then
            e.Handled = True
        End If
    End Sub

    Private Sub SubNet3_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
        If InStr("0123456789" & ControlChars.Back, e.KeyChar) = 0 Then
            e.Handled = True
        End If
    End Sub

    Private Sub Gate0_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
        If InStr("0123456789" & ControlChars.Back, e.KeyChar) = 0 Then
            e.Handled = True
        End If
    End Sub

    Private Sub Gate1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
        If InStr("0123456789" & ControlChars.Back, e.KeyChar) = 0 Then
            e.Handled = True
        End If
    End Sub

    Private Sub Gate2_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
        If InStr("0123456789" & ControlChars.Back, e.KeyChar) = 0 Then
            e.Handled = True
        End If
    End Sub

    Private Sub Gate3_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
        If InStr("0123456789" & ControlChars.Back, e.KeyChar) = 0 Then
            e.Handled = True
        End If
    End Sub

    Private Sub SetNetwOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SetNetwOk.Click
        ' The caller relies on this OK result as its signal to read the settings.
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub


    Private Sub SetNetwCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SetNetwCancel.Click
        ' DialogResult is not set here, so a form shown with ShowDialog reports Cancel when it
        ' closes this way.
        Me.Close()
    End Sub

    Private Sub dhcp_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles dhcp.CheckedChanged
        ' Disabling the controls only blocks editing. Whatever they already hold stays in place
        ' and becomes editable again when DHCP is unchecked.
        If dhcp.Checked Then
            IPAddress.Enabled = False
            SubNetMask.Enabled = False
            GatewayAddress.Enabled = False
        Else
            IPAddress.Enabled = True
            SubNetMask.Enabled = True
            GatewayAddress.Enabled = True
        End If
    End Sub
End Class
