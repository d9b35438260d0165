''' <summary>
''' Each test opens a DeviceRun over one or more device lines, waits until their nodes appear in the
''' tree, and then clicks the main form's buttons or menus. The clicks go through Ui.Run, so each
''' handler runs on the forms' thread and the call returns only when that handler has finished. This
''' lets a test read the tree or a timer straight after a click. The tests check three things: a
''' refresh clears the tree and paces its queries, switching polling off stops all requests, and the
''' browser menus report a failed launch.
''' </summary>
Public Class ListTests

    <Fact>
    Public Sub RefreshClearsTheTreeAndPollsAgainPausingBeforeEachLearnedAddress()
        Using run As New DeviceRun(DeviceRun.EfLine, DeviceRun.DigiLine)
            Assert.True(run.WaitForNode("127.0.1.2 ("))
            Assert.True(run.WaitForNode("127.0.1.3 ("))
            ' The learned count is read on the forms' thread before the refresh, because it sets
            ' the time bound that the refresh is checked against below.
            Dim learned As Integer = Ui.Run(Function() CType(Ui.Field(run.Form, "ScanTable"), Hashtable).Count)
            Dim watch = Stopwatch.StartNew()
            Dim nodes As Integer = Ui.Run(Function()
                                              run.Form.BUTTON_REFRESH.PerformClick()
                                              Return run.Form.TreeView1.Nodes.Count
                                          End Function)
            ' The handler has returned by now, so a count of zero means the refresh emptied the
            ' tree itself, before any reply could rebuild it.
            Assert.Equal(0, nodes)
            ' The refresh pauses 250 ms before each learned address. With two learned devices it
            ' must take from 500 ms to 2500 ms, and the extra 2000 ms allows for slow test
            ' machines.
            Assert.InRange(watch.ElapsedMilliseconds, 250 * learned, 250 * learned + 2000)
            Assert.True(run.WaitForNode("127.0.1.2 ("))
            Assert.True(run.WaitForNode("127.0.1.3 ("))
        End Using
    End Sub

    <Fact>
    Public Sub PollOffSendsNothingSoANewDeviceShowsOnlyOncePollIsBack()
        Using run As New DeviceRun(DeviceRun.EfLine)
            Assert.True(run.WaitForNode("127.0.1.2 ("))
            ' BUTTON_POLL toggles, and this click must leave it unchecked, which turns polling
            ' off.
            Assert.False(Ui.Run(Function()
                                    run.Form.BUTTON_POLL.PerformClick()
                                    Return run.Form.BUTTON_POLL.Checked
                                End Function))
            Threading.Thread.Sleep(1000)
            Dim sent As Integer = run.StandIn.Requests().Length
            run.StandIn.Add(DeviceStandIn.Device.Parse(DeviceRun.DigiLine))
            Ui.Run(Sub() run.Form.BUTTON_REFRESH.PerformClick())
            ' Six seconds with no node, and below an unchanged request count, show that a refresh
            ' with polling off sends nothing.
            Assert.False(run.WaitForNode("127.0.1.3 (", 6))
            Assert.Equal(sent, run.StandIn.Requests().Length)

            ' A second click turns polling back on, and the new device is then expected within
            ' eight seconds.
            Ui.Run(Sub() run.Form.BUTTON_POLL.PerformClick())
            Assert.True(run.WaitForNode("127.0.1.3 (", 8))
        End Using
    End Sub

    <Fact>
    Public Sub BrowserMenusHandTheAddressToProcessStartAndShowItsFailure()
        Using run As New DeviceRun(DeviceRun.EfLine)
            Assert.True(run.WaitForNode("127.0.1.2 ("))
            ' Mono's shell execute finds no URL opener here, so the handler's Catch shows why.
            For Each tag In {"BROWSER", "HTTPS"}
                run.Menu("127.0.1.2", tag)
                Assert.Contains("Cannot find the specified file", Ui.CloseMessage())
            Next
        End Using
    End Sub
End Class
