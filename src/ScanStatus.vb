''' <summary>
''' The stop button clears StopScan's checked state, then closes this form.
''' </summary>
Public Class ScanStatus

    Private Sub StopButton_Click(sender As Object, e As EventArgs) Handles StopButton.Click
        StopScan.Checked = False
        Me.Close()
    End Sub
End Class
