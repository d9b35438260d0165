''' <summary>
''' Confirms or cancels scan settings: OK returns DialogResult OK to the caller, and Cancel only
''' closes the form.
''' </summary>
Public Class ScanConf


    Private Sub ScanOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ScanOk.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub


    Private Sub ScanCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ScanCancel.Click
        Me.Close()
    End Sub
End Class
