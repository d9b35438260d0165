Imports RalvaNor

Public Class SetIpTests

    ''' <summary>
    ''' Unlike EfLine, this device's line makes the program refuse the network dialog, as the OAM
    ''' test below expects.
    ''' </summary>
    Public Const OamLine As String = "127.0.1.6|BraraTo PIC32MZ-SVR router|SVR|2.00|02-00-5E-10-01-06|router-oam|255.255.255.0|127.0.1.1|0|1|1"

    <Fact>
    Public Sub StaticThenDhcpConfigurationReachTheDeviceWhichComesBackWithIt()
        Using run As New DeviceRun(DeviceRun.EfLine)
            Assert.True(run.WaitForNode("127.0.1.2 ("))
            ' Poll off: the reply to a timer poll, handled on the receiving thread while the program
            ' clears its tables after the reboot message, could leave the device listed in the
            ' table but never queried nor shown again. The reset's own poll does not need it.
            Ui.Run(Sub() run.Form.BUTTON_POLL.PerformClick())
            run.Menu("127.0.1.2", "SV_SETIP")
            Dim conf = Ui.WaitForForm(Of NetworkConf)()
            Ui.Run(Sub()
                       ' The dialog is filled from the device's reply, and it writes each address
                       ' octet as three digits.
                       Assert.Equal("router-ef", conf.Hostname.Text)
                       Assert.Equal("02-00-5E-10-01-02", conf.MACAddress.Text)
                       Assert.False(conf.dhcp.Checked)
                       Assert.Equal("127.000.001.002", conf.IPAddress.Text)
                       Assert.Equal("255.255.255.000", conf.SubNetMask.Text)
                       Assert.Equal("127.000.001.001", conf.GatewayAddress.Text)
                       ' Only the last octet changes, to 12, so the static message must carry
                       ' 127.0.1.12.
                       conf.IPAddress.Text = "127.000.001.012"
                       conf.SetNetwOk.PerformClick()
                   End Sub)
            ' The request count is taken here and handed to WaitForQuery, so the query made after
            ' the reboot is looked for only among requests sent after the change.
            Dim sent As Integer = run.StandIn.Requests().Length
            Assert.Contains("The router is rebooting for 10sec.", Ui.CloseMessage())
            ' The static settings go out as a type 3 broadcast from port 2362 to port 2362, with
            ' the address octets no longer padded.
            Assert.True(run.Got("127.0.1.255:2362 <- 127.0.0.1:2362 type 3 static 127.0.1.12 mask 255.255.255.0 gateway 127.0.1.1 MAC 02-00-5E-10-01-02"))
            ' A type 5 reboot for the same MAC must follow the settings.
            Assert.True(run.Got("type 5 reboot MAC 02-00-5E-10-01-02"))
            Assert.True(run.WaitForQuery(sent, "02-00-5E-10-01-02"))
            ' The device comes back at the new address with its MAC unchanged.
            Assert.True(run.WaitForNode("127.0.1.12 (02-00-5E-10-01-02)"))

            run.Menu("127.0.1.12", "SV_SETIP")
            conf = Ui.WaitForForm(Of NetworkConf)()
            Ui.Run(Sub()
                       conf.dhcp.Checked = True
                       conf.SetNetwOk.PerformClick()
                   End Sub)
            sent = run.StandIn.Requests().Length
            Assert.Contains("The router is rebooting for 10sec.", Ui.CloseMessage())
            ' With DHCP checked, a type 7 message is sent in place of the type 3 static settings.
            Assert.True(run.Got("type 7 dhcp MAC 02-00-5E-10-01-02"))
            Assert.True(run.WaitForQuery(sent, "02-00-5E-10-01-02"))
            Assert.True(run.WaitForNode("127.0.1.12 (02-00-5E-10-01-02)"))
            run.Menu("127.0.1.12", "SV_SETIP")
            conf = Ui.WaitForForm(Of NetworkConf)()
            ' On reopening, the dialog shows DHCP as set, taken from the device's new reply.
            Assert.True(Ui.Run(Function() conf.dhcp.Checked))
            Ui.Run(Sub() conf.SetNetwCancel.PerformClick())
        End Using
    End Sub

    <Fact>
    Public Sub ClearedOrIncompleteAddressSendsNothingAndLeavesThePortFree()
        Using run As New DeviceRun(DeviceRun.EfLine)
            Assert.True(run.WaitForNode("127.0.1.2 ("))
            For Each entry As String() In {New String() {"", "The IP address 0.0.0.0 is invalid !"},
                                           New String() {"127.000.001.", "Input string was not in a correct format"}}
                run.Menu("127.0.1.2", "SV_SETIP")
                Dim conf = Ui.WaitForForm(Of NetworkConf)()
                Ui.Run(Sub()
                           conf.IPAddress.Text = entry(0)
                           conf.SetNetwOk.PerformClick()
                       End Sub)
                Assert.Contains(entry(1), Ui.CloseMessage())
                ' No UDP listener may stay bound to port 2362 on any address after the failed
                ' attempt, so the next send can bind that port again.
                Assert.DoesNotContain(New Net.IPEndPoint(Net.IPAddress.Any, 2362), Net.NetworkInformation.IPGlobalProperties.GetIPGlobalProperties().GetActiveUdpListeners())
            Next
            ' Neither failure may have sent settings or a reboot.
            Assert.False(run.Got("type 3") OrElse run.Got("type 5"))
        End Using
    End Sub

    <Fact>
    Public Sub OamFlagRefusesTheDialogAndCancelSendsNothing()
        Using run As New DeviceRun(DeviceRun.EfLine, OamLine)
            Assert.True(run.WaitForNode("127.0.1.2 ("))
            Assert.True(run.WaitForNode("127.0.1.6 ("))
            run.Menu("127.0.1.6", "SV_SETIP")
            ' This device's line triggers a refusal message in place of the dialog.
            Assert.Contains("The configuration over BraraTo OAM Tool is deactivated !", Ui.CloseMessage())
            ' The test checks that no NetworkConf window is left visible after the refusal.
            Assert.False(Ui.Run(Function() Application.OpenForms.OfType(Of NetworkConf)().Any(Function(f) f.Visible)))

            run.Menu("127.0.1.2", "SV_SETIP")
            Dim conf = Ui.WaitForForm(Of NetworkConf)()
            Ui.Run(Sub() conf.SetNetwCancel.PerformClick())
            ' The one-second wait gives any message a cancelled dialog might send time to arrive
            ' before the absence check.
            Threading.Thread.Sleep(1000)
            Assert.False(run.Got("type 3") OrElse run.Got("type 7") OrElse run.Got("type 5"))
        End Using
    End Sub
End Class
