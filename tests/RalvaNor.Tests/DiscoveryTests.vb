Public Class DiscoveryTests

    ''' <summary>A device whose settings reply has no MAC element: its node keeps the MAC from SNMP.</summary>
    Public Const NoMacLine As String = "127.0.1.8|BraraTo PIC32MZ-SVR router|SVR|2.00|02-00-5E-10-01-08|no-mac|255.255.255.0|127.0.1.1|0|0|1|0"

    <Fact>
    Public Sub PollFindsModelAndIpNodesAndLeavesOtherDevicesOut()
        Using run As New DeviceRun(DeviceRun.EfLine, DeviceRun.DigiLine, DeviceRun.PrinterLine, NoMacLine)
            Assert.True(run.WaitForNode("127.0.1.2 (02-00-5E-10-01-02)"))
            Assert.True(run.WaitForNode("127.0.1.3 (02-00-5E-10-01-03)"))
            Assert.True(run.WaitForNode("127.0.1.8 (02-00-5E-10-01-08)"))
            ' Gives a late node, such as one for the printer, time to appear before the exact
            ' comparison.
            Threading.Thread.Sleep(1000)
            ' Tree sorts its entries, so these are listed alphabetically rather than in reply
            ' order.
            Assert.Equal({"BraraTo Device 2.00 / 127.0.1.8 (02-00-5E-10-01-08) no-mac",
                          "BraraTo Device 2.10 EF / 127.0.1.2 (02-00-5E-10-01-02) router-ef",
                          "Digi Device / 127.0.1.3 (02-00-5E-10-01-03) digi-me"}, run.Tree())
        End Using
    End Sub
End Class
