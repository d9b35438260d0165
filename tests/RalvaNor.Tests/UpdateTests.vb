Imports AKForms
Imports RalvaNor

Public Class UpdateTests

    ''' <summary>
    ''' The third field of this line is empty, unlike the other lines, and it is the case the update
    ''' refusal below is tested on.
    ''' </summary>
    Public Const UnnamedLine As String = "127.0.1.7|BraraTo PIC32MZ-SVR router||2.00|02-00-5E-10-01-07|unnamed|255.255.255.0|127.0.1.1|0|0|1"

    <Fact>
    Public Sub UpdateWindowGetsTheDeviceAndItsButtonTakesTheEntryOutAndBringsItBack()
        Using run As New DeviceRun(DeviceRun.EfLine)
            Assert.True(run.WaitForNode("127.0.1.2 ("))
            Threading.Thread.Sleep(1000)
            run.Menu("127.0.1.2", "UPDATE")
            ' The update window is picked by its first label starting with the device's address,
            ' so it is the window for this device.
            Dim window = Ui.WaitForForm(Of XTUpdate)(Function(f) f.Controls.OfType(Of Label)().First().Text.StartsWith("127.0.1.2"))
            Try
                ' Clicking the window's only button takes the device's node out of the tree before
                ' the handler returns, so the search finds none.
                Assert.Equal(0, Ui.Run(Function()
                                           window.Controls.OfType(Of Button)().Single().PerformClick()
                                           Return run.Form.TreeView1.Nodes.Find("127.0.1.2", True).Length
                                       End Function))
                ' The node then comes back on its own, with its MAC.
                Assert.True(run.WaitForNode("127.0.1.2 (02-00-5E-10-01-02)"))
            Finally
                ' The window is closed even if a check fails, so that it cannot be picked up by
                ' the second WaitForForm.
                Ui.Run(Sub() window.Close())
            End Try
            ' Once closed, the window opens again on the next Update.
            run.Menu("127.0.1.2", "UPDATE")
            ' No match is given here, so any shown XTUpdate counts as the reopened window.
            window = Ui.WaitForForm(Of XTUpdate)()
            Ui.Run(Sub() window.Close())
        End Using
    End Sub

    <Fact>
    Public Sub UpdateIsRefusedForADeviceWithoutAModelName()
        Using run As New DeviceRun(UnnamedLine)
            Assert.True(run.WaitForNode("127.0.1.7 ("))
            run.Menu("127.0.1.7", "UPDATE")
            Assert.Contains("The router is not available to update over BraraTo OAM Tool !", Ui.CloseMessage())
            ' After the refusal, no update window may be open at all.
            Assert.Empty(Ui.Run(Function() Application.OpenForms.OfType(Of XTUpdate)().ToArray()))
        End Using
    End Sub

    <Fact>
    Public Sub AboutOpensInsideTheMainWindowWithTheAssemblyInformation()
        Using run As New DeviceRun()
            Dim about As BraraToAbout = Ui.Run(Function()
                                                   ' OnClick is called directly through Ui.Raise, and
                                                   ' the About form must then be the main form's only
                                                   ' MDI child of that type.
                                                   Ui.Raise(run.Form.BUTTON_ABOUT, "OnClick", EventArgs.Empty)
                                                   Return run.Form.MdiChildren.OfType(Of BraraToAbout)().Single()
                                               End Function)
            Ui.Run(Sub()
                       Assert.Equal("BraraTo OAM Tool", about.LabelProductName.Text)
                       ' The About box shows the assembly version in four parts, while the title
                       ' gives only "1.4".
                       Assert.Equal("Version 1.4.0.0", about.LabelVersion.Text)
                       about.Close()
                   End Sub)
        End Using
    End Sub
End Class
