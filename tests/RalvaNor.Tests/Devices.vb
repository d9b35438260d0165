<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' The device stand-in on its own loopback addresses, and the main form pointed at its shared
''' address; disposing closes both.
''' </summary>
Public Class DeviceRun
    Implements IDisposable

    Public Const SharedAddress As String = "127.0.1.255"
    Public Const EfLine As String = "127.0.1.2|BraraTo PIC32MZ-SVR-EF router|SVR-EF|2.10|02-00-5E-10-01-02|router-ef|255.255.255.0|127.0.1.1|0|0|1"
    Public Const DigiLine As String = "127.0.1.3|DIGI Connect ME|DIGI-ME|1.5|02-00-5E-10-01-03|digi-me|255.255.255.0|127.0.1.1|0|0|1"
    Public Const PrinterLine As String = "127.0.1.4|Generic network printer|PRINTER|3.0|02-00-5E-10-01-04|printer|255.255.255.0|127.0.1.1|0|0|1"

    Public ReadOnly StandIn As DeviceStandIn.StandIn
    Public ReadOnly Form As Global.RalvaNor.RalvaNor

    Public Sub New(ByVal ParamArray lines() As String)
        Global.RalvaNor.My.MySettings.Default("PollBroadcastAddress") = SharedAddress
        Global.RalvaNor.My.MySettings.Default("DeviceQueryGroup") = SharedAddress
        StandIn = New DeviceStandIn.StandIn(SharedAddress)
        For Each line As String In lines
            StandIn.Add(DeviceStandIn.Device.Parse(line))
        Next
        Form = Ui.MainForm()
    End Sub

    ''' <summary>The texts of the model nodes, each with the texts of its IP nodes, in order.</summary>
    Public Function Tree() As String()
        Return Ui.Run(Function() Form.TreeView1.Nodes.Cast(Of TreeNode)().Select(
            Function(n) n.Text & " / " & String.Join(" / ", n.Nodes.Cast(Of TreeNode)().Select(Function(c) Text.RegularExpressions.Regex.Replace(c.Text.Trim(), "\s+", " ")))).OrderBy(Function(t) t).ToArray())
    End Function

    ''' <summary>Waits until the tree holds an IP node whose text starts with start.</summary>
    Public Function WaitForNode(ByVal start As String, Optional ByVal seconds As Double = 10) As Boolean
        Return Ui.WaitFor(Function() Form.TreeView1.Nodes.Cast(Of TreeNode)().Any(
            Function(n) n.Nodes.Cast(Of TreeNode)().Any(Function(c) c.Text.StartsWith(start))), seconds)
    End Function

    ''' <summary>
    ''' Right-clicks the IP node keyed ip and picks its context-menu item tagged tag, as a user does;
    ''' the handler goes on without being waited for, since it may open a dialog.
    ''' </summary>
    Public Sub Menu(ByVal ip As String, ByVal tag As String)
        Ui.Post(Sub()
                    Dim node As TreeNode = Form.TreeView1.Nodes.Find(ip, True).First()
                    Ui.Raise(Form.TreeView1, "OnNodeMouseClick", New TreeNodeMouseClickEventArgs(node, MouseButtons.Right, 1, 0, 0))
                    Dim item = node.ContextMenuStrip.Items.Cast(Of ToolStripItem)().First(Function(i) i.Tag = tag)
                    Ui.Raise(node.ContextMenuStrip, "OnItemClicked", New ToolStripItemClickedEventArgs(item))
                End Sub)
    End Sub

    ''' <summary>
    ''' Waits until the stand-in, past its first count requests, is asked for the settings of the
    ''' device with this MAC: the program has cleared its tables and found the device again.
    ''' </summary>
    Public Function WaitForQuery(ByVal count As Integer, ByVal mac As String) As Boolean
        Return Ui.WaitFor(Function() StandIn.Requests().Skip(count).Any(Function(r) r.Contains("type 1 query MAC " & mac)))
    End Function

    ''' <summary>Whether the stand-in has received a request whose decoded line contains text.</summary>
    Public Function Got(ByVal text As String) As Boolean
        Return StandIn.Requests().Any(Function(r) r.Contains(text))
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        Ui.Run(Sub() Global.RalvaNor.My.MyProject.Forms.RalvaNor = Nothing)
        StandIn.Stop()
    End Sub
End Class
