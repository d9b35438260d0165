Public Class DiscoveryTests

    <Fact>
    Public Sub PollFindsModelAndIpNodesAndLeavesOtherDevicesOut()
        Using run As New DeviceRun(DeviceRun.EfLine, DeviceRun.DigiLine, DeviceRun.PrinterLine)
            Assert.True(run.WaitForNode("127.0.1.2 (02-00-5E-10-01-02)"))
            Assert.True(run.WaitForNode("127.0.1.3 (02-00-5E-10-01-03)"))
            Threading.Thread.Sleep(1000)
            Assert.Equal({"BraraTo Device 2.10 EF / 127.0.1.2 (02-00-5E-10-01-02) router-ef",
                          "Digi Device / 127.0.1.3 (02-00-5E-10-01-03) digi-me"}, run.Tree())
        End Using
    End Sub
End Class
