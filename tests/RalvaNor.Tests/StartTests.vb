''' <summary>
''' Checks that the main form starts with its title, its toolbar buttons and a label built from the
''' same AKHelp.Info calls.
''' </summary>
Public Class StartTests

    <Fact>
    Public Sub MainFormLoadsWithToolbarAndOperatingSystem()
        Using run As New DeviceRun()
            Dim form = run.Form
            Dim info As New AKHelp.Info
            Ui.Run(Sub()
                       Assert.Equal("BraraTo OAM Tool Version 1.4", form.Text)
                       Assert.True(form.BUTTON_POLL.Visible)
                       Assert.True(form.BUTTON_SCAN.Visible)
                       Assert.True(form.BUTTON_REFRESH.Visible)
                       ' The label holds the OS name and architecture separated by one space.
                       Assert.Equal(info.GetOSName & " " & info.GetOSArchitecture, form.LabelOS.Text)
                   End Sub)
        End Using
    End Sub
End Class
