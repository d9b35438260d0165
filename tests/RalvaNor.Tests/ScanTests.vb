Imports RalvaNor

Public Class ScanTests

    ''' <summary>A device that answers only on its own address, so that polling does not find it.</summary>
    Public Const HiddenLine As String = "127.0.1.5|BraraTo PIC32MZ-SVR-EF router|SVR-EF|2.10|02-00-5E-10-01-05|hidden|255.255.255.0|127.0.1.1|0|0|0"
    Public Const LaterLine As String = "127.0.1.20|BraraTo PIC32MZ-SVR router|SVR|2.00|02-00-5E-10-01-20|later|255.255.255.0|127.0.1.1|0|0|0"

    Private Shared Function OpenScan(ByVal run As DeviceRun) As ScanConf
        Ui.Post(Sub() run.Form.BUTTON_SCAN.PerformClick())
        Return Ui.WaitForForm(Of ScanConf)()
    End Function

    <Fact>
    Public Sub ScanOfOneAddressFindsADeviceThatPollingMissesAndCancelDoesNothing()
        Using run As New DeviceRun(DeviceRun.EfLine, HiddenLine)
            Assert.True(run.WaitForNode("127.0.1.2 ("))
            Dim scan = OpenScan(run)
            Ui.Run(Sub()
                       scan.ScanAddress.Text = "127.000.001.005"
                       scan.ScanCancel.PerformClick()
                   End Sub)
            Assert.False(run.WaitForNode("127.0.1.5 (", 6))
            Assert.False(run.Got("127.0.1.5:161"))

            scan = OpenScan(run)
            Ui.Run(Sub()
                       scan.ScanAddress.Text = "127.000.001.005"
                       scan.ScanOk.PerformClick()
                   End Sub)
            Assert.True(run.WaitForNode("127.0.1.5 (02-00-5E-10-01-05)"))
        End Using
    End Sub

    <Fact>
    Public Sub SweepShowsAndPingsEachAddressInTurnUntilItsWindowIsClosed()
        Using run As New DeviceRun(HiddenLine, LaterLine)
            Dim status As ScanStatus = Ui.Run(Function() Global.RalvaNor.My.MyProject.Forms.ScanStatus)
            Dim scan = OpenScan(run)
            Ui.Post(Sub()
                        scan.ScanAddress.Text = "127.000.001.255"
                        scan.ScanOk.PerformClick()
                    End Sub)
            ' The sweep holds the forms' thread; its status box is read from here.
            Dim shown As New List(Of String)
            Dim until As Date = Now.AddSeconds(5)
            Do While shown.Count < 5 AndAlso Now < until
                ' Read while it changes, the box may show prompt characters for a moment.
                Dim text As String = status.ScanningAddress.Text.Replace(" ", "").Replace("_", "")
                If text.Any(AddressOf Char.IsDigit) AndAlso Not shown.Contains(text) Then shown.Add(text)
                Threading.Thread.Sleep(20)
            Loop
            Assert.Equal({"127.000.001.1", "127.000.001.2", "127.000.001.3", "127.000.001.4", "127.000.001.5"}, shown.Take(5))
            ' Closed as by its close box, the window ends the sweep before it reaches 127.0.1.20.
            Ui.Run(Sub() status.Close())
            Assert.True(run.WaitForNode("127.0.1.5 (02-00-5E-10-01-05)"))
            Threading.Thread.Sleep(5000)
            Assert.False(run.Got("127.0.1.20:161"))
        End Using
    End Sub
End Class
