' Finds devices on the network through the two AKSNMP pollers, lists each one in a tree (model
' node, then address node), and opens tool windows for the address the user picks. Every poll
' reply is stored in ProductTable by address. The first reply for an address builds its tree entry
' and queries the device over UDP port 2362, and that reply fills DeviceTable and adds addresses
' to ScanTable for later polls. Timer1, Refresh, the load handler and a finished reconfiguration
' re-ping the broadcast setting and every ScanTable key. FuntionClick receives every button, menu
' and tree click. HandleNetworkCommunication and SendConfUpdPackets send a new address setup back
' over the same UDP exchange, which couples one sender to one receiver thread through
' ThreadIsFinished and receivingUdpClient.
Imports System.Net
Imports System.Net.Sockets
Imports System.Text
Imports AKSock
Imports AKSock.AKSNMP
Imports AKForms

Public Class RalvaNor

#Region "Fields"
    ''' <summary>
    ''' SendARP's return value is compared against this in GetMACAddress, where zero means the MAC
    ''' buffer was filled.
    ''' </summary>
    Private Const NO_ERROR As Integer = 0 'Declaration for Windows constant
    ''' <summary>
    ''' Set by the Refresh button and read once by SNMP_Query_DataArrival, which expands the whole
    ''' tree and then clears the flag.
    ''' </summary>
    Private clickRefresh As Boolean = False

    'XL : Net
    Private WithEvents SNMP_POLL As New AKSNMP
    ''' <summary>
    ''' SNMP_POLL sends the broadcast, ScanTable and scan pings. SNMP_DIRECT pings an address once,
    ''' right after SNMP_POLL first reports it, and its handler expands the tree on every reply.
    ''' </summary>
    Private WithEvents SNMP_DIRECT As New AKSNMP
    Private WithEvents AKNIC As New AKNIC
    ''' <summary>
    ''' Supplies the OS label text and the language check that picks German or English tooltip text.
    ''' </summary>
    Private WithEvents AKInfo As New AKHelp.Info

    'XL Forms
    Private WithEvents XTDialog As XTDialog
    Private WithEvents XTBrowser As XTBrowser
    Private WithEvents XTConnect As XTConnect
    Private WithEvents XTSerial As XTSerial
    Private WithEvents XTTelnet As XTTelnet
    Private WithEvents XTUpdate As XTUpdate
    Private WithEvents XTScanIPv4 As XTScanIPv4
    Private WithEvents XTSetIPv4 As XTSetIPV4
    ''' <summary>
    ''' Set by tree node clicks and read by the buttons and context menus, so they act on the last
    ''' node clicked, or on "" if none has been. ClickedPort is read only by the CONNECT case.
    ''' </summary>
    Private ClickedIP As String = ""
    Private ClickedPort As String = ""
    ''' <summary>
    ''' Maps an address with any "%" suffix stripped to its latest sModel. The first reply for a key
    ''' creates the tree entry, and later replies replace the value with Reachable set True.
    ''' Refresh, a finished reconfiguration and DeleteEntry remove entries.
    ''' </summary>
    Private ProductTable As New Hashtable

    ''' <summary>
    ''' Passed to a new XTSetIPv4 window, and reset to "" by Refresh and after a reconfiguration.
    ''' </summary>
    Private MyIPV4Address As String = ""
    Private MyIPV4Subnet As String = ""
    Private MyIPV6Address As String = ""
    Private HelpFile As String = "xtadmin.chm"

    ''' <summary>
    ''' Maps the dotted IPv4 string from a device's UDP reply to its deviceData. Only the first
    ''' reply per address is stored; later replies for the same address are ignored until the table
    ''' is cleared.
    ''' </summary>
    Private DeviceTable As New Hashtable
    ''' <summary>
    ''' ScanTable is only ever added to, never cleared, so learned addresses stay polled across
    ''' Refresh. Values are always 1; only the keys are used. Replies add to it on the receiving
    ''' thread, so the polls walk a copy.
    ''' </summary>
    Private ScanTable As New Hashtable
    Private bUpdateWinExist As Boolean = False
    ''' <summary>
    ''' Reset before each UDP query and set by receiveUpdPackets once a datagram has been handled;
    ''' the sender waits on it with a timeout. receivingUdpClient is bound by the sender and closed
    ''' by the receiver, or by the sender when the wait times out.
    ''' </summary>
    Public ThreadIsFinished As New Threading.ManualResetEvent(False)
    Public receivingUdpClient As UdpClient
    ''' <summary>
    ''' The address boxes' mask "999.999.999.999" shows its "." as the culture's decimal separator.
    ''' </summary>
    Private ReadOnly AddressSeparator As Char = Globalization.CultureInfo.CurrentCulture.NumberFormat.NumberDecimalSeparator(0)
#End Region

#Region "Functions"

    ''' <summary>
    ''' DestIP is the IPv4 address packed into an Int32 from its network-order bytes, and PhyAddrLen
    ''' goes in as the buffer size; a return value of NO_ERROR means the MAC was written.
    ''' </summary>
    <System.Runtime.InteropServices.DllImport("iphlpapi.dll", ExactSpelling:=True, SetLastError:=True)> _
    Public Shared Function SendARP(ByVal DestIP As Integer, ByVal SrcIP As Integer, _
                    ByVal pMacAddr As Byte(), ByRef PhyAddrLen As Integer) As Integer
    End Function
    ''' <summary>
    ''' Blocks the calling thread, which for Refresh and ScanIp is the UI thread.
    ''' </summary>
    Private Shared Sub Sleep(ByVal dwMilliseconds As Integer)
        Threading.Thread.Sleep(dwMilliseconds)
    End Sub

#End Region

#Region "Initialize Form"
    ''' <summary>
    ''' Filled from one UDP reply by processedUpdPackets. Elements missing from the reply leave
    ''' their field Nothing or 0. macAddress gets upper bound 6 (seven bytes), but only the first
    ''' six are filled and read.
    ''' </summary>
    Private Structure deviceData
        Dim ipStr As String
        Dim maskStr As String
        Dim gatewayStr As String
        Dim hostName As String
        Dim macAddress() As Byte
        Dim dhcp As Byte
        Dim oamConfEnable As Byte
    End Structure
    ''' <summary>
    ''' Initialized Form
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub XTAdmin_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Size, colours and an empty tree are set up before any ping, because replies add nodes
        ' straight to TreeView1.
        Me.Width = 850
        Me.Height = 650
        Me.StartPosition = FormStartPosition.CenterScreen
        'Customize the form
        CustomConfiguration()
        'Initialize the TreeView
        InitTreeView()
        'Start polling
        AKNIC.Init()
        Dim iloop As Integer = 0
        Dim e2 As DictionaryEntry

        ' Three rounds are sent back to back with no delay, and the BUTTON_POLL state is not
        ' checked here. ScanTable starts empty, so it has keys only if replies were processed
        ' during the loop.
        For iloop = 0 To 2
            If SNMP_POLL.SupportIPv4 And BUTTON_IPV4.Checked Then
                SNMP_POLL.PingV4(My.Settings.PollBroadcastAddress)
                For Each e2 In ScanTable.Clone()
                    SNMP_POLL.PingV4(e2.Key)
                Next
            End If

            ' Only the broadcast setting and ScanTable keys are polled per address, and those go
            ' over IPv4; IPv6 gets just this multicast ping.
            If SNMP_POLL.SupportIPv6 And BUTTON_IPV6.Checked Then
                SNMP_POLL.PingV6("FF02:0:0:0:0:0:0:1") ' FF02:0:0:0:0:0:0:1 == ALL_NODES
            End If
        Next

        ' AKInfo gives the OS name and architecture, joined by one space.
        LabelOS.Text = AKInfo.GetOSName & " " & AKInfo.GetOSArchitecture


    End Sub
#Region "Form"

    ''' <summary>
    ''' Handles the HelpRequested event of the XTAdmin.
    ''' </summary>
    ''' <param name="sender">The source of the event.</param>
    ''' <param name="hlpevent">The <see cref="HelpEventArgs" /> instance containing the event data.</param>
    ''' <remarks></remarks>
    Private Sub XTAdminXXL_HelpRequested(sender As Object, hlpevent As HelpEventArgs) Handles MyBase.HelpRequested
        ShowMyHelp()

    End Sub
    ''' <summary>
    ''' Handles the SizeChanged event of the XTAdmin control.
    ''' </summary>
    ''' <param name="sender">The source of the event.</param>
    ''' <param name="e">The <see cref="EventArgs" /> instance containing the event data.</param>
    ''' <remarks></remarks>
    Private Sub XTAdmin_SizeChanged(sender As Object, e As EventArgs) Handles MyBase.SizeChanged
        ' Re-tiles the MDI children so they keep filling the client area after a resize.
        Me.LayoutMdi(MdiLayout.TileHorizontal)
        Me.Refresh()

    End Sub
    ''' <summary>
    ''' Handles the SplitterMoved event of the Splitter1 control.
    ''' </summary>
    ''' <param name="sender">The source of the event.</param>
    ''' <param name="e">The <see cref="SplitterEventArgs" /> instance containing the event data.</param>
    ''' <remarks></remarks>
    Private Sub Splitter1_SplitterMoved(sender As Object, e As SplitterEventArgs) Handles Splitter1.SplitterMoved
        ' Re-tiles for the same reason after the splitter changes the client area.
        Me.LayoutMdi(MdiLayout.TileHorizontal)
        Me.Refresh()
    End Sub


#End Region

#End Region

#Region "Buttons"
    ''' <summary>
    ''' Handles the Click event of the BUTTON_EXIT control.
    ''' </summary>
    ''' <param name="sender">The source of the event.</param>
    ''' <param name="e">The <see cref="EventArgs" /> instance containing the event data.</param>
    ''' <remarks></remarks>
    Private Sub BUTTON_EXIT_Click(sender As Object, e As EventArgs) Handles BUTTON_EXIT.Click
        Me.Close()
    End Sub
    ''' <summary>
    ''' Handles the Click event of the BUTTON_PLACE control.
    ''' </summary>
    ''' <param name="sender">The source of the event.</param>
    ''' <param name="e">The <see cref="EventArgs" /> instance containing the event data.</param>
    ''' <remarks></remarks>
    Private Sub BUTTON_PLACE_Click(sender As Object, e As EventArgs) Handles BUTTON_PLACE.Click
        ' Tiles all MDI children horizontally, the same layout FuntionClick applies when more than
        ' one is open.
        Me.LayoutMdi(MdiLayout.TileHorizontal)
    End Sub
    ''' <summary>
    ''' Handles the Click event of the BUTTON_BROWSER control.
    ''' </summary>
    ''' <param name="sender">The source of the event.</param>
    ''' <param name="e">The <see cref="EventArgs" /> instance containing the event data.</param>
    ''' <remarks></remarks>
    Private Sub BUTTON_BROWSER_Click(sender As Object, e As EventArgs) Handles BUTTON_BROWSER.Click
        ' Reload True makes FuntionClick close every MDI child before acting on ClickedIP.
        FuntionClick(True, ClickedIP, "BROWSER")
    End Sub
    ''' <summary>
    ''' Handles the Click event of the BUTTON_TELNET control.
    ''' </summary>
    ''' <param name="sender">The source of the event.</param>
    ''' <param name="e">The <see cref="EventArgs" /> instance containing the event data.</param>
    ''' <remarks></remarks>
    Private Sub BUTTON_TELNET_Click(sender As Object, e As EventArgs) Handles BUTTON_TELNET.Click
        FuntionClick(True, ClickedIP, "TELNET")
    End Sub
    ''' <summary>
    ''' Handles the Click event of the BUTTON_UPDATE control.
    ''' </summary>
    ''' <param name="sender">The source of the event.</param>
    ''' <param name="e">The <see cref="EventArgs" /> instance containing the event data.</param>
    ''' <remarks></remarks>
    Private Sub BUTTON_UPDATE_Click(sender As Object, e As EventArgs) Handles BUTTON_UPDATE.Click
        FuntionClick(True, ClickedIP, "UPDATE")
    End Sub
    ''' <summary>
    ''' Handles the Click event of the BUTTON_SETIP control.
    ''' </summary>
    ''' <param name="sender">The source of the event.</param>
    ''' <param name="e">The <see cref="EventArgs" /> instance containing the event data.</param>
    ''' <remarks></remarks>
    Private Sub BUTTON_SETIP_Click(sender As Object, e As EventArgs) Handles BUTTON_SETIP.Click
        ' SV_SETIP opens the NetworkConf dialog through HandleNetworkCommunication, not the
        ' XTSetIPv4 window that the SETIP case opens.
        FuntionClick(True, ClickedIP, "SV_SETIP")
    End Sub
    ''' <summary>
    ''' Handles the Click event of the BUTTON_ABOUT control.
    ''' </summary>
    ''' <param name="sender">The source of the event.</param>
    ''' <param name="e">The <see cref="EventArgs" /> instance containing the event data.</param>
    ''' <remarks></remarks>
    Private Sub BUTTON_ABOUT_Click(sender As Object, e As EventArgs) Handles BUTTON_ABOUT.Click
        ' ABOUT needs no device, so an empty address is passed.
        FuntionClick(True, "", "ABOUT")
    End Sub
    ''' <summary>
    ''' Handles the Click event of the BUTTON_CONNECT control.
    ''' </summary>
    ''' <param name="sender">The source of the event.</param>
    ''' <param name="e">The <see cref="EventArgs" /> instance containing the event data.</param>
    ''' <remarks></remarks>
    Private Sub BUTTON_CONNECT_Click(sender As Object, e As EventArgs) Handles BUTTON_CONNECT.Click
        ' Reload False lets FuntionClick keep an open window with the same tag instead of making a
        ' new one.
        FuntionClick(False, "", "CONNECT")
    End Sub
    ''' <summary>
    ''' Handles the Click event of the BUTTON_SERIAL control.
    ''' </summary>
    ''' <param name="sender">The source of the event.</param>
    ''' <param name="e">The <see cref="EventArgs" /> instance containing the event data.</param>
    ''' <remarks></remarks>
    Private Sub BUTTON_SERIAL_Click(sender As Object, e As EventArgs) Handles BUTTON_SERIAL.Click
        FuntionClick(False, "", "SERIAL")
    End Sub
    ''' <summary>
    ''' Handles the Click event of the BUTTON_VCOM control.
    ''' </summary>
    ''' <param name="sender">The source of the event.</param>
    ''' <param name="e">The <see cref="EventArgs" /> instance containing the event data.</param>
    ''' <remarks></remarks>
    Private Sub BUTTON_VCOM_Click(sender As Object, e As EventArgs) Handles BUTTON_VCOM.Click
        ' FuntionClick's Select has no VCOM case, so this click closes windows as Reload False
        ' allows and then only updates the Place button and layout.
        FuntionClick(False, "", "VCOM")
    End Sub
    ''' <summary>
    ''' BUTTON_POLL is read for its Checked state by Refresh and Timer1_Tick; a click itself
    ''' triggers nothing.
    ''' </summary>
    Private Sub BUTTON_POLL_Click(sender As Object, e As EventArgs) Handles BUTTON_POLL.Click


    End Sub
    ''' <summary>
    ''' Clears the tree, ProductTable and DeviceTable but keeps ScanTable. Every known address is
    ''' then polled again and rebuilds its entry on its first reply.
    ''' </summary>
    Private Sub BUTTON_REFRESH_Click(sender As Object, e As EventArgs) Handles BUTTON_REFRESH.Click
        InitTreeView()
        ProductTable.Clear()
        DeviceTable.Clear()
        MyIPV4Address = ""
        MyIPV4Subnet = ""
        AKNIC.Init()
        ' The next SNMP_Query_DataArrival call expands the rebuilt tree once.
        clickRefresh = True
        If BUTTON_POLL.Checked Then
            If SNMP_POLL.SupportIPv4 And BUTTON_IPV4.Checked Then
                SNMP_POLL.PingV4(My.Settings.PollBroadcastAddress)
                Dim e2 As DictionaryEntry
                For Each e2 In ScanTable.Clone()
                    ' 250 ms per key on the UI thread, so eight ScanTable keys freeze the form for
                    ' about two seconds.
                    Sleep(250)
                    SNMP_POLL.PingV4(e2.Key)
                Next
            End If

            If SNMP_POLL.SupportIPv6 And BUTTON_IPV6.Checked Then
                SNMP_POLL.PingV6("FF02:0:0:0:0:0:0:1") ' FF02:0:0:0:0:0:0:1 == ALL_NODES
            End If
        End If

    End Sub
    Private Sub BUTTON_SCAN_Click(sender As Object, e As EventArgs) Handles BUTTON_SCAN.Click
        FuntionClick(True, "", "SCAN")
    End Sub
    Private Sub ContextMenuStrip1_ItemClicked(sender As Object, e As ToolStripItemClickedEventArgs) Handles ContextMenuStrip1.ItemClicked
        Try
            ' The clicked item's Tag, in upper case, picks the FuntionClick case; any exception,
            ' for example from a missing Tag, is discarded.
            FuntionClick(True, ClickedIP, UCase(e.ClickedItem.Tag))
        Catch ex As Exception

        End Try
    End Sub
    Private Sub ContextMenuDigiStrip1_ItemClicked(sender As Object, e As ToolStripItemClickedEventArgs) Handles ContextMenuDigiStrip1.ItemClicked
        Try
            FuntionClick(True, ClickedIP, UCase(e.ClickedItem.Tag))
        Catch ex As Exception

        End Try
    End Sub
    Private Sub BUTTON_HELP_Click(sender As Object, e As EventArgs) Handles BUTTON_HELP.Click
        ' Same table of contents as F1, through ShowMyHelp.
        ShowMyHelp()
    End Sub
    Private Sub ContextMenuStrip2_ItemClicked(sender As Object, e As ToolStripItemClickedEventArgs) Handles ContextMenuStrip2.ItemClicked
        Try
            FuntionClick(True, ClickedIP, UCase(e.ClickedItem.Tag))
        Catch ex As Exception

        End Try
    End Sub
#End Region

#Region "TreeView"

    ''' <summary>
    ''' Clears only the nodes. Callers that rebuild clear ProductTable themselves, because a key
    ''' left there would stop its address from getting a new tree entry.
    ''' </summary>
    Private Sub InitTreeView()
        TreeView1.Nodes.Clear()
    End Sub
    ''' <summary>
    ''' Adds the TreeView1
    ''' </summary>
    ''' <param name="MyControl"> Control object </param>
    ''' <remarks></remarks>
    Private Delegate Sub TreeViewDelegate(ByVal MyControl As Control, ByVal tn As TreeNode)
    ''' <summary>
    ''' tn is a holder node: its first child is the model node and that child's first child is the
    ''' address node. Nodes.Find matches on Name, searching all levels. If no model node is found,
    ''' the model and its address are added together. Otherwise the address is added under the model
    ''' found by key, unless a node is named after the address node's Text. Entries are built only
    ''' when ProductTable lacks the address, which keeps one call per address until a rebuild.
    ''' </summary>
    Private Sub AddTreeView(ByVal MyControl As Control, ByVal tn As TreeNode)
        Dim FoundFirstKeyNodes() As TreeNode = TreeView1.Nodes.Find(tn.Nodes(0).Text, True)
        Dim FoundSecondKeyNodes() As TreeNode = TreeView1.Nodes.Find(tn.Nodes(0).Nodes(0).Text, True)
        Try
            If FoundFirstKeyNodes.Length = 0 Then
                TreeView1.BeginUpdate()
                TreeView1.Nodes.Add(tn.Nodes(0))
            ElseIf FoundSecondKeyNodes.Length = 0 Then
                TreeView1.BeginUpdate()
                TreeView1.Nodes(tn.Nodes(0).Text).Nodes.Add(tn.Nodes(0).Nodes(0))
            End If
        Catch ex As Exception
        End Try
        TreeView1.EndUpdate()
    End Sub

    ''' <summary>
    ''' Adds the specified value subnode to the TreeView1
    ''' </summary>
    ''' <param name="MyControl"> Control object </param>
    ''' <param name="key"> Key value </param>
    ''' <param name="tn"> TreeNode array </param>
    ''' <remarks></remarks>
    Private Delegate Sub TreeNodeDelegate(ByVal MyControl As Control, ByVal key As String, ByVal tn() As TreeNode)
    ''' <summary>
    ''' Adds port nodes under each second-level node whose Name equals key, but only if that node
    ''' has no children yet, so repeated calls for one address add the ports once. An empty tn array
    ''' adds nothing.
    ''' </summary>
    Private Sub AddTreeNode(ByVal MyControl As Control, ByVal key As String, ByVal tn() As TreeNode)
        Dim i As Integer
        Dim j As Integer
        Try
            i = TreeView1.GetNodeCount(False) 'Top Level
            For i = 0 To TreeView1.GetNodeCount(False) - 1
                For j = 0 To TreeView1.Nodes(i).GetNodeCount(False) - 1
                    If TreeView1.Nodes(i).Nodes(j).Name = key Then
                        If TreeView1.Nodes(i).Nodes(j).GetNodeCount(True) = 0 Then
                            If tn.Count > 0 Then
                                TreeView1.BeginUpdate()
                                TreeView1.Nodes(i).Nodes(j).Nodes.AddRange(tn)
                            End If
                        End If

                    End If
                Next j
            Next i

        Catch ex As Exception
        End Try
        TreeView1.EndUpdate()
    End Sub
    ''' <summary>
    ''' Delete a child node
    ''' </summary>
    ''' <param name="MyControl">Control object</param>
    ''' <param name="key"> Key value </param>
    ''' <remarks></remarks>
    Private Sub DelTreeNode(ByVal MyControl As Control, ByVal key As String)
        ' Looks only at address nodes directly under a model; the model node stays even after its
        ' last address is removed.
        Dim i As Integer
        Dim j As Integer
        Try
            i = TreeView1.GetNodeCount(False) 'Top Level
            For i = 0 To TreeView1.GetNodeCount(False) - 1
                For j = 0 To TreeView1.Nodes(i).GetNodeCount(False) - 1
                    If TreeView1.Nodes(i).Nodes(j).Name = key Then
                        TreeView1.BeginUpdate()
                        TreeView1.Nodes(i).Nodes(j).Remove()
                    End If

                Next j
            Next i

        Catch ex As Exception
        End Try
        TreeView1.EndUpdate()
    End Sub
#Region "TreeView NodesenEvents"

    ''' <summary>
    ''' Handles the AfterSelect event of the TreeView1 control.
    ''' </summary>
    ''' <param name="sender">The source of the event.</param>
    ''' <param name="e">The <see cref="TreeViewEventArgs" /> instance containing the event data.</param>
    ''' <remarks> 5.05.2011</remarks>
    Private Sub TreeView1_AfterSelect(sender As Object, e As TreeViewEventArgs) Handles TreeView1.AfterSelect
        Try
            ' Gives the selected node the same icon as when unselected.
            e.Node.SelectedImageKey = e.Node.ImageKey
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Handles the NodeMouseClick event of the TreeView1 control.
    ''' </summary>
    ''' <param name="sender">The source of the event.</param>
    ''' <param name="e">The <see cref="TreeNodeMouseClickEventArgs" /> instance containing the event data.</param>
    ''' <remarks></remarks>
    Private Sub TreeView1_NodeMouseClick(sender As Object, e As TreeNodeMouseClickEventArgs) Handles TreeView1.NodeMouseClick

        ' CurrentForm is the Tag of the active MDI child, or "" when none is open. A left click
        ' repeats that window's action for the new address through FuntionClick with Reload False,
        ' so an open window receives the new values instead of being replaced. A right click only
        ' records ClickedIP and ClickedPort for the context menu.
        Dim CurrentForm As String = ""
        Try
            If Me.MdiChildren.Count <> 0 Then
                CurrentForm = Me.ActiveMdiChild.Tag
            End If


            ' Model nodes are tagged "MODEL" and match neither branch. A node whose Tag is Nothing
            ' throws here, and the Catch discards it.
            If e.Node.Tag.StartsWith("IP") = True Then
                ClickedIP = e.Node.Name
                ClickedPort = e.Node.Text
                If e.Button = Windows.Forms.MouseButtons.Left Then
                    FuntionClick(False, ClickedIP, CurrentForm)
                End If
            ElseIf e.Node.Tag.StartsWith("PORT") = True Then
                ' A port node carries its own text as the port but takes its address from the
                ' parent's Name, which is the ProductTable key.
                ClickedIP = e.Node.Parent.Name
                ClickedPort = e.Node.Text
                If e.Button = Windows.Forms.MouseButtons.Left Then
                    FuntionClick(False, ClickedIP, CurrentForm)
                End If
            End If
        Catch ex As Exception
        End Try

    End Sub
#End Region
#End Region

#Region "Functions UDP & Network"

#Region "AKNET Events"


    Private Sub AKNET_IPAddress(ByVal n As AKSock.AKNIC.sNic, ByVal Host As String) Handles AKNIC.onIPAddressFound
    End Sub

    ''' <summary>
    ''' Builds a holder node for one new address and adds it to the tree. Only descriptions matching
    ''' one of the two Like patterns get an entry; any other model returns at once, but stays in
    ''' ProductTable, where the caller has already put it. keyIP is the stripped key used as the
    ''' node Name, and orgIP is the address as received, used for display, the UDP query and the
    ''' DeviceTable lookup.
    ''' </summary>
    Private Sub SNMP_CREATE_VIEW_ENTRY(ByVal m As sModel, ByVal keyIP As String, ByVal orgIP As String)
        Try
            Dim TN As New TreeNode
            ' Replaced by the bytes of m.MAC. ToString with a count of 6 throws if fewer than six
            ' bytes came back, and the Catch then drops the entry.
            Dim mcaddr(6) As Byte
            Dim macStr As String
            Dim deviceVer As String
            Dim ToolTip As String

            If AKInfo.IsGermany() Then
                ToolTip = "Weitere Optionen anzeigen: rechte Maustaste" & ControlChars.CrLf _
                        & "IP-Adresse in Programmen verwenden: linke Maustaste"
            Else
                ToolTip = "More options,click right button." & ControlChars.CrLf _
                        & "To use this IP-Address in programs, click left button"
            End If
            macStr = ""
            ' Like with "*...*" matches a substring. The longer pattern is tested inside the
            ' shorter one because any description matching it also matches the outer test; that
            ' variant gets " EF" after the release in the model name.
            If m.Description Like "*PIC32MZ-SVR*" Then
                m.ModelIcon = "SVROUTER"
                m.DeviceIcon = "CARD"
                If m.Description Like "*PIC32MZ-SVR-EF*" Then
                    m.Model = "BraraTo Device " & m.Release & " EF"
                Else
                    m.Model = "BraraTo Device " & m.Release
                End If
            ElseIf m.Description Like "*DIGI*" Then
                m.ModelIcon = "DIGIROUTER"
                m.DeviceIcon = "CARD"
                m.Model = "Digi Device"
            Else
                Exit Sub
            End If
            If m.MAC.Length > 0 Then
                mcaddr = System.Text.Encoding.Default.GetBytes(m.MAC)
                macStr = " (" & System.BitConverter.ToString(mcaddr, 0, 6) & ")"
                ' The device is asked by MAC first at the DeviceQueryGroup setting and then at its
                ' own address, with ARP as the last resort. Each UDP try waits up to 300 ms on
                ' this thread, and GetMACAddress may try twice more, so the worst case is about
                ' 1.2 s per new address.
                If SendRecvUpdPackets(mcaddr, My.Settings.DeviceQueryGroup) = False Then
                    If SendRecvUpdPackets(mcaddr, orgIP) = False Then
                        macStr = " (" & GetMACAddress(orgIP) & ")"
                    End If
                End If
            Else
                macStr = " (" & GetMACAddress(orgIP) & ")"
            End If


            deviceVer = ""
            If m.Release.Length > 0 Then
                ' The tooltip gets version text only when the release is not empty; otherwise it
                ' stays "".
                deviceVer = " Version: " & m.Release & ")"
            End If
            ' The model node's Name and Text are both m.Model, so AddTreeView finds it by key and
            ' gathers all devices of one model under one top node.
            TN.Nodes.Add(m.Model, m.Model, m.ModelIcon)

            TN.Nodes(0).Tag = "MODEL"
            If DeviceTable.ContainsKey(orgIP) = True Then
                Dim Device As deviceData = DeviceTable.Item(orgIP)
                ' A reply without a MAC element keeps the MAC text from the SNMP reply.
                If Device.macAddress IsNot Nothing Then macStr = " (" & System.BitConverter.ToString(Device.macAddress, 0, 6) & ")"
                Dim entryLine As String = String.Format("{0,-38:N0} {1,-40}", orgIP & macStr, Device.hostName)

                TN.Nodes(m.Model).Nodes.Add(keyIP, entryLine, "empty")
            Else
                TN.Nodes(m.Model).Nodes.Add(keyIP, orgIP & macStr, "empty")
            End If


            ' NodeMouseClick selects address nodes by the "IP" tag. The context menu starts as
            ' ContextMenuStrip1 and switches to ContextMenuDigiStrip1 for the second description
            ' pattern or for a release matching "*01.0*"; the last assignment wins.
            TN.Nodes(m.Model).Nodes(0).Tag = "IP"
            TN.Nodes(m.Model).Nodes(0).ContextMenuStrip = ContextMenuStrip1
            If m.Description Like "*DIGI*" Then
                TN.Nodes(m.Model).Nodes(0).ContextMenuStrip = ContextMenuDigiStrip1
            End If
            If m.Release Like "*01.0*" Then
                TN.Nodes(m.Model).Nodes(0).ContextMenuStrip = ContextMenuDigiStrip1
            End If

            TN.Nodes(m.Model).Nodes(0).ToolTipText = deviceVer ' Description des IPs
            ' When called off the UI thread, Invoke runs AddTreeView on it and waits until the
            ' node is added.
            If Me.TreeView1.InvokeRequired Then
                Dim d As New TreeViewDelegate(AddressOf AddTreeView)
                Me.TreeView1.Invoke(d, New Object() {Me.TreeView1, TN})
            Else
                AddTreeView(Me.TreeView1, TN)
            End If
        Catch ex As Exception
        End Try


    End Sub
    ''' <summary>
    ''' Builds port nodes for an address. For the three listed description patterns the array has
    ''' one empty slot and no nodes are built. Otherwise there is one node per NPorts entry: NPorts
    ''' of length 2 gives "Port1" and "Port2" with texts NPorts(0) and NPorts(1), each tagged
    ''' "PORT". Empty NPorts gives a zero-length array, which AddTreeNode skips.
    ''' </summary>
    Private Sub SNMP_CREATE_NODE_ENTRY(ByVal m As sModel, ByVal keyIP As String)
        Dim i As Integer
        Try
            Dim TN As New TreeNode
            Dim arrTN(0) As TreeNode
            Dim ToolTip As String

            If AKInfo.IsGermany() Then
                ToolTip = "Diesen Port in XTConnect und VirtualCom verwenden: linke Maustaste"
            Else
                ToolTip = "To use this port in XTConnect und VirtualCom, click left button"
            End If
            If m.Description Like "*PIC32MZ-SVR*" Then
                ReDim arrTN(0)
            ElseIf m.Description Like "*PIC32MX_SVR*" Then
                ReDim arrTN(0)
            ElseIf m.Description Like "*DIGI*" Then
                ReDim arrTN(0)
            Else
                ReDim arrTN(m.NPorts.Length - 1)
                If m.NPorts.Length > 0 Then
                    For i = 1 To arrTN.Length
                        TN.Nodes.Add("Port" & i, m.NPorts(i - 1), "COM")
                        TN.Nodes(i - 1).Tag = "PORT"
                        TN.Nodes(i - 1).ToolTipText = ToolTip
                    Next
                    TN.Nodes.CopyTo(arrTN, 0)
                End If


            End If
            If Me.TreeView1.InvokeRequired Then
                Dim d As New TreeNodeDelegate(AddressOf AddTreeNode)
                Me.TreeView1.Invoke(d, New Object() {Me.TreeView1, keyIP, arrTN})
            Else
                AddTreeNode(Me.TreeView1, keyIP, arrTN)
            End If
        Catch ex As Exception
        End Try

    End Sub
    ''' <summary>
    ''' Receives replies from the XTUpdate window through its callback. It follows the same
    ''' store-or-refresh path as the poll handlers, but never pings SNMP_DIRECT, and it expands the
    ''' tree only once after Refresh.
    ''' </summary>
    Private Sub SNMP_Query_DataArrival(ByVal m As sModel, ByVal IP As String)
        Dim oIP As String = IP
        ' An address such as "fe80::1%12" is stored under "fe80::1", while oIP keeps the suffix
        ' for display and the UDP query.
        If IP.Contains("%") Then
            'this code found only is unix or linux operation system
            Dim tokens() As String = IP.Split(New Char() {"%"c})
            IP = Trim(tokens(0))
            m.IP = IP
        End If
        If ProductTable.Contains(IP) = False Then
            ProductTable.Add(IP, m)
            SNMP_CREATE_VIEW_ENTRY(m, IP, oIP)

        Else
            ' Remove then Add replaces the value. Reachable is forced True only on repeat replies,
            ' so a first reply keeps whatever Reachable it arrived with.
            ProductTable.Remove(IP)
            m.Reachable = True 'Status = True
            ProductTable.Add(IP, m)
        End If

        If clickRefresh Then
            Me.TreeView1.ExpandAll()
            clickRefresh = False
        End If


    End Sub
    ''' <summary>
    ''' On the first reply for an address, this creates the tree entry and then sends one
    ''' SNMP_DIRECT ping over the family indicated by a ":" in the address. The direct reply finds
    ''' the key already present, so it only marks Reachable True and expands the tree.
    ''' </summary>
    Private Sub SNMP_POLL_DataArrival(ByVal m As sModel, ByVal IP As String) Handles SNMP_POLL.onDataArrival
        Try
            Dim orgIP As String = IP
            If IP.Contains("%") Then
                'this code found only is unix or linux operation system
                Dim tokens() As String = IP.Split(New Char() {"%"c})
                IP = Trim(tokens(0))
                m.IP = IP
            End If
            If ProductTable.Contains(IP) = False Then
                ProductTable.Add(IP, m)
                SNMP_CREATE_VIEW_ENTRY(m, IP, orgIP)
                If IP.Contains(":") Then
                    If SNMP_DIRECT.SupportIPv6 And BUTTON_IPV6.Checked Then
                        SNMP_DIRECT.PingV6(IP)
                    End If
                Else
                    If SNMP_DIRECT.SupportIPv4 And BUTTON_IPV4.Checked Then
                        SNMP_DIRECT.PingV4(IP)
                    End If
                End If
            Else
                ProductTable.Remove(IP)
                m.Reachable = True 'Status = True
                ProductTable.Add(IP, m)
            End If
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Expands the whole tree on every reply, including repeat ones, so any nodes the user
    ''' collapsed open again.
    ''' </summary>
    Private Sub SNMP_DIRECT_DataArrival(ByVal m As sModel, ByVal IP As String) Handles SNMP_DIRECT.onDataArrival
        Try
            Dim orgIP As String = IP
            If IP.Contains("%") Then
                'this code found only is unix or linux operation system
                Dim tokens() As String = IP.Split(New Char() {"%"c})
                IP = Trim(tokens(0))
                m.IP = IP
            End If
            If ProductTable.Contains(IP) = False Then
                ProductTable.Add(IP, m)
                SNMP_CREATE_VIEW_ENTRY(m, IP, orgIP)
            Else
                ProductTable.Remove(IP)
                m.Reachable = True 'Status = True
                ProductTable.Add(IP, m)
            End If
            Me.TreeView1.ExpandAll()
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Same pings as at load, but only while BUTTON_POLL is checked and with no delay between
    ''' ScanTable keys.
    ''' </summary>
    Private Sub Timer1_Tick(sender As Object, e As EventArgs) Handles Timer1.Tick
        If BUTTON_POLL.Checked Then
            If SNMP_POLL.SupportIPv4 And BUTTON_IPV4.Checked Then
                SNMP_POLL.PingV4(My.Settings.PollBroadcastAddress)
                Dim e2 As DictionaryEntry
                For Each e2 In ScanTable.Clone()
                    SNMP_POLL.PingV4(e2.Key)
                Next
            End If

            If SNMP_POLL.SupportIPv6 And BUTTON_IPV6.Checked Then
                SNMP_POLL.PingV6("FF02:0:0:0:0:0:0:1") ' FF02:0:0:0:0:0:0:1 == ALL_NODES
            End If
        End If
    End Sub


    ''' <summary>
    ''' Reload True closes every MDI child and then runs Prg for IP. With Reload False, children are
    ''' checked in MdiChildren order: once one has Prg's tag, Reload becomes False, that window is
    ''' reused and nothing further is closed. Before a match, every child except CONNECT, SERIAL and
    ''' VCOM windows is closed. For example, with a SETIP then a TELNET child and Prg "TELNET",
    ''' SETIP closes and TELNET stays.
    ''' </summary>
    Private Sub FuntionClick(ByVal Reload As Boolean, ByVal IP As String, ByVal Prg As String)

        Dim MID As Form
        Try
            If Reload = True Then
                For Each MID In MdiChildren
                    MID.Close()
                Next
            Else

                Reload = True
                For Each MID In MdiChildren
                    If UCase(Prg) = MID.Tag Then
                        Reload = False
                    ElseIf Reload = True AndAlso MID.Tag <> "CONNECT" And MID.Tag <> "SERIAL" And MID.Tag <> "VCOM" Then
                        MID.Close()
                    End If
                Next
            End If
            ' If IP has no ProductTable entry, m stays a fresh sModel, and the m.IP IsNot Nothing
            ' checks below skip the per-device step.
            Dim m As New sModel
            GetEntry(IP, m)
            Select Case Prg
                Case "BROWSER"
                    If m.IP IsNot Nothing Then
                        Process.Start("http://" + m.IP + "/")
                    End If

                Case "HTTPS"
                    If m.IP IsNot Nothing Then
                        Process.Start("https://" + m.IP + "/")
                    End If

                Case "TELNET"
                    ' XTTelnet gets no MdiParent, so it is never in MdiChildren: the close loops
                    ' leave it open, and each Reload True opens another one, with the field
                    ' pointing to the newest.
                    If Reload = True Then
                        XTTelnet = New XTTelnet
                        XTTelnet.Icon = Me.Icon
                        XTTelnet.Tag = "TELNET"
                        XTTelnet.StartPosition = FormStartPosition.CenterScreen
                        XTTelnet.FormBorderStyle = Windows.Forms.FormBorderStyle.Sizable
                        XTTelnet.MaximizeBox = True
                        XTTelnet.MinimizeBox = True
                        XTTelnet.Width = 800
                        XTTelnet.Height = 600
                        XTTelnet.Show()
                        XTTelnet.Refresh()
                    End If
                    If m.IP IsNot Nothing Then
                        XTTelnet.ChangeValue(m)
                    End If

                Case "SETIP"
                    If Reload = True Then
                        XTSetIPv4 = New XTSetIPV4
                        XTSetIPv4.Icon = Me.Icon
                        ' The window gets MyIPV4Address only when it is created; reused windows
                        ' keep the value they were given then.
                        XTSetIPv4.MyIPV4Address = MyIPV4Address
                        XTSetIPv4.Tag = "SETIP"
                        XTSetIPv4.StartPosition = FormStartPosition.Manual
                        XTSetIPv4.FormBorderStyle = Windows.Forms.FormBorderStyle.FixedToolWindow
                        XTSetIPv4.MaximizeBox = False
                        XTSetIPv4.MinimizeBox = False
                        XTSetIPv4.MdiParent = Me
                        XTSetIPv4.Show()
                        XTSetIPv4.Refresh()
                    End If
                    If m.IP IsNot Nothing Then
                        XTSetIPv4.ChangeValue(m)
                    End If

                Case "SV_SETIP"
                    ' An address with no ProductTable entry leaves m.IP Nothing;
                    ' Hashtable.ContainsKey then throws ArgumentNullException, which the Catch
                    ' shows in a message box.
                    HandleNetworkCommunication(m.IP)

                Case "SCAN"
                    If Reload = True Then
                        ScanIp()
                    End If


                Case "UPDATE"
                    ' Updating is refused for an "UNKNOWN" model and for a device whose UDP reply
                    ' had a nonzero oamConfEnable.
                    If m.Model = "UNKNOWN" Then
                        MsgBox("The router is not available to update over BraraTo OAM Tool !", MsgBoxStyle.DefaultButton2, "Information")
                        Return
                    End If
                    If DeviceTable.ContainsKey(m.IP) Then
                        Dim Device As deviceData = DeviceTable.Item(m.IP)
                        If Device.oamConfEnable <> 0 Then
                            MsgBox("The router is not available to update over BraraTo OAM Tool !", MsgBoxStyle.DefaultButton2, "Information")
                            Return
                        End If
                    End If
                    ' Only one update window is open at a time; later Update clicks reuse it. The
                    ' flag is cleared when the window closes and by the Catch below.
                    If bUpdateWinExist = False Then
                        bUpdateWinExist = True
                        XTUpdate = New XTUpdate
                        XTUpdate.Icon = Me.Icon
                        XTUpdate.Tag = "UPDATE"
                        XTUpdate.StartPosition = FormStartPosition.CenterScreen
                        XTUpdate.FormBorderStyle = Windows.Forms.FormBorderStyle.Sizable
                        ' Replies the update window collects go through SNMP_Query_DataArrival
                        ' into ProductTable and the tree, like poll replies.
                        XTUpdate.onDataArrival = New XTUpdate.MyCallback(AddressOf SNMP_Query_DataArrival)
                        XTUpdate.MaximizeBox = False
                        XTUpdate.MinimizeBox = False

                        XTUpdate.Width = 800
                        XTUpdate.Height = 600
                        XTUpdate.Show()
                        XTUpdate.Refresh()
                    End If
                    ' The device is handed over only when Reachable is True, which the poll
                    ' handlers set only after an address has answered at least twice.
                    If m.IP IsNot Nothing Then
                        If m.Reachable = True Then
                            XTUpdate.Show()
                            XTUpdate.ChangeValue(m)
                        End If
                    End If

                Case "CONNECT"
                    If Reload = True Then
                        XTConnect = New XTConnect
                        XTConnect.Icon = Me.Icon
                        XTConnect.Tag = "CONNECT"
                        XTConnect.StartPosition = FormStartPosition.WindowsDefaultLocation
                        XTConnect.FormBorderStyle = Windows.Forms.FormBorderStyle.Sizable
                        XTConnect.MaximizeBox = False
                        XTConnect.MinimizeBox = False
                        XTConnect.MdiParent = Me
                        XTConnect.Width = 800
                        XTConnect.Height = 600
                        XTConnect.Show()
                        XTConnect.Refresh()
                    End If
                    ' XTConnect gets the clicked address and port text, not m; nothing is passed
                    ' until a tree node has been clicked.
                    If ClickedPort <> "" Then
                        If m.IP IsNot Nothing Then
                            XTConnect.ChangeValue(ClickedIP, ClickedPort)
                        End If
                    End If


                Case "SERIAL"
                    If Reload = True Then
                        XTSerial = New XTSerial
                        XTSerial.Icon = Me.Icon
                        XTSerial.Tag = "SERIAL"
                        XTSerial.StartPosition = FormStartPosition.WindowsDefaultLocation
                        XTSerial.FormBorderStyle = Windows.Forms.FormBorderStyle.Sizable
                        XTSerial.MaximizeBox = False
                        XTSerial.MinimizeBox = False
                        XTSerial.MdiParent = Me
                        XTSerial.Width = 800
                        XTSerial.Height = 600

                        XTSerial.Show()
                        XTSerial.Refresh()

                    End If

                Case "ABOUT"

                    If Reload = True Then

                        ' The About form's default instance is reused; it is tagged "ABOUT" so the
                        ' Reload False check can find it.
                        BraraToAbout.Tag = "ABOUT"

                        BraraToAbout.StartPosition = FormStartPosition.Manual
                        BraraToAbout.FormBorderStyle = Windows.Forms.FormBorderStyle.FixedToolWindow
                        BraraToAbout.MaximizeBox = False
                        BraraToAbout.MinimizeBox = False
                        BraraToAbout.MdiParent = Me

                        BraraToAbout.Show()
                        BraraToAbout.Refresh()
                    End If

                Case Else
            End Select

            ' Place shows the second image and the children are tiled only when more than one MDI
            ' child is open.
            If Me.MdiChildren.Count > 1 Then
                BUTTON_PLACE.Image = ImageList24.Images("PLACE2")
                Me.LayoutMdi(MdiLayout.TileHorizontal)
                Me.Refresh()
            Else
                BUTTON_PLACE.Image = ImageList24.Images("PLACE1")
            End If
        Catch ex As Exception
            ' Clearing the flag after a failed UPDATE lets the next click try to create the window
            ' again.
            If Prg = "UPDATE" Then
                bUpdateWinExist = False
                MsgBox("Please try it again !")
            Else
                MsgBox(ex.Message)
            End If

        End Try
    End Sub

#Region "Delegate Registration"
    ''' <summary>
    ''' Removes the tree node and the ProductTable entry. DeviceTable and ScanTable keep theirs, so
    ''' the next poll reply for the address builds the entry again.
    ''' </summary>
    Public Sub DeleteEntry(ByVal Key As String) Handles XTUpdate.onDeleteEntry, XTSetIPv4.onDeleteEntry
        Try

            DelTreeNode(Me.TreeView1, Key)
            ProductTable.Remove(Key)

        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Linear scan with a VB comparison between the Object key and the String; the first match
    ''' wins, and m is left unchanged when nothing matches.
    ''' </summary>
    Public Sub GetEntry(ByVal Key As String, ByRef m As AKSNMP.sModel) Handles XTUpdate.onGetEntry
        Dim item As DictionaryEntry
        For Each item In ProductTable
            If item.Key = Key Then
                m = item.Value
                Exit For
            End If
        Next

    End Sub
    Private Sub XTUpdate_onFromClosed() Handles XTUpdate.onFromClosed
        ' This event is also handled by MID_Closed; this handler only lets the next Update click
        ' create a new window.
        bUpdateWinExist = False
    End Sub
    Public Sub MID_Closed() Handles XTBrowser.onFromClosed, XTConnect.onFromClosed, XTSerial.onFromClosed, XTTelnet.onFromClosed, XTUpdate.onFromClosed, XTScanIPv4.onFromClosed, XTSetIPv4.onFromClosed
        ' The first image is restored once the count is two or fewer; FuntionClick sets the second
        ' image only when more than one child is open.
        If Me.MdiChildren.Count <= 2 Then
            BUTTON_PLACE.Image = ImageList24.Images("PLACE1")
        End If
    End Sub

#End Region
#End Region
#End Region

#Region "Subs"


#Region "Design"
    Private Sub CustomConfiguration()
        Dim i As Control
        For Each i In Me.Controls
            ' Gives the MDI client area the form's own background colour.
            If TypeOf i Is MdiClient Then i.BackColor = Me.BackColor
        Next
        Try
            ' Every button image is looked up by key in ImageList24; any exception from the
            ' lookups is discarded.
            BUTTON_EXIT.Image = ImageList24.Images("EXIT")
            BUTTON_HELP.Image = ImageList24.Images("HELP")
            BUTTON_BROWSER.Image = ImageList24.Images("BROWSER")
            BUTTON_TELNET.Image = ImageList24.Images("TELNET")
            BUTTON_UPDATE.Image = ImageList24.Images("UPDATE")
            BUTTON_SETIP.Image = ImageList24.Images("SETIP")
            BUTTON_ABOUT.Image = ImageList24.Images("ABOUT")
            BUTTON_CONNECT.Image = ImageList24.Images("CONNECT")
            BUTTON_SERIAL.Image = ImageList24.Images("SERIAL")
            BUTTON_PLACE.Image = ImageList24.Images("PLACE1")
            BUTTON_IPV4.Image = ImageList24.Images("IPV")
            BUTTON_IPV6.Image = ImageList24.Images("IPV")
            BUTTON_POLL.Image = ImageList24.Images("POLL")
            BUTTON_REFRESH.Image = ImageList24.Images("REFRESH")
            BUTTON_SCAN.Image = ImageList24.Images("SCAN")
        Catch ex As Exception

        End Try
    End Sub

#End Region

#Region "Help"
    Private Sub ShowMyHelp()
        Try
            ' Opens the compiled help at its table of contents; any failure is discarded.
            Help.ShowHelp(Me, HelpFile, HelpNavigator.TableOfContents)
        Catch ex As Exception
        End Try
    End Sub

#End Region

#End Region

#Region "ARP"
    ''' <summary>
    ''' Returns the MAC as "AA-BB-CC-DD-EE-FF" text, or "" when ARP fails or the address cannot be
    ''' parsed. Either way it also sends the UDP query so DeviceTable can be filled: with the ARP
    ''' MAC to the group and then the address, or with FF in all six bytes to the address and then
    ''' the group.
    ''' </summary>
    Private Function GetMACAddress(ByVal ipAddr As String) As String
        Dim t As String = String.Empty
        Try


            Dim address As IPAddress = IPAddress.Parse(ipAddr)
            Dim ipBytes() As Byte = address.GetAddressBytes()
            Dim destIP As Int32 = System.BitConverter.ToInt32(ipBytes, 0)

            Dim pMacAddr(5) As Byte

            ' PhyAddrLen passes in the buffer size of 6. SendARP returns NO_ERROR on success and
            ' writes the MAC into pMacAddr.
            Dim reval As Long = SendARP(destIP, 0, pMacAddr, pMacAddr.Length)

            If (reval = NO_ERROR) Then
                t = System.BitConverter.ToString(pMacAddr, 0, pMacAddr.Length)
                If SendRecvUpdPackets(pMacAddr, My.Settings.DeviceQueryGroup) = False Then
                    SendRecvUpdPackets(pMacAddr, ipAddr)
                End If

            Else
                pMacAddr(0) = 255
                pMacAddr(1) = 255
                pMacAddr(2) = 255
                pMacAddr(3) = 255
                pMacAddr(4) = 255
                pMacAddr(5) = 255
                If SendRecvUpdPackets(pMacAddr, ipAddr) = False Then
                    SendRecvUpdPackets(pMacAddr, My.Settings.DeviceQueryGroup)
                End If
            End If
        Catch ex As Exception

        End Try

        Return t
    End Function
#Region "UDP-Scan"
    ''' <summary>
    ''' Sends a 14-byte query: four header bytes, type bytes 0 and 1, length bytes 0 and 6, then the
    ''' six MAC bytes. It returns True only if some datagram reaches port 2362 within 300 ms. The
    ''' sending socket is created before the Try, so a failure to bind port 2362 reaches the caller.
    ''' The receive socket is bound only after the send socket is closed, because both use port
    ''' 2362.
    ''' </summary>
    Private Function SendRecvUpdPackets(ByVal mac() As Byte, ByVal ipAddr As String) As Boolean
        Dim udpClient As New UdpClient(2362)
        Dim destAddress As IPAddress = IPAddress.Parse(ipAddr)
        Dim sendupdPackets(100) As Byte
        Dim receivethread As New Threading.Thread(AddressOf receiveUpdPackets)
        ' DIGI:0000:0001:0006:MAC:
        sendupdPackets(0) = 68
        sendupdPackets(1) = 73
        sendupdPackets(2) = 71
        sendupdPackets(3) = 73
        sendupdPackets(4) = 0
        sendupdPackets(5) = 1
        sendupdPackets(6) = 0
        sendupdPackets(7) = 6
        sendupdPackets(8) = mac(0)
        sendupdPackets(9) = mac(1)
        sendupdPackets(10) = mac(2)
        sendupdPackets(11) = mac(3)
        sendupdPackets(12) = mac(4)
        sendupdPackets(13) = mac(5)
        Try
            ' Reset before sending, so an earlier Set is not taken as the answer to this query.
            ThreadIsFinished.Reset()
            udpClient.Connect(destAddress, 2362)
            udpClient.Send(sendupdPackets, 14)
            udpClient.Close()
            receivingUdpClient = New UdpClient(2362)
            receivethread.Start()
            ' On timeout the receiver thread is aborted and its socket closed, and the function
            ' returns False.
            If ThreadIsFinished.WaitOne(300, False) Then     ' wait to be flagged by the thread before continuing
                Return True
            Else
                receivethread.Abort()
                receivingUdpClient.Close()
            End If
        Catch ex As Exception
            udpClient.Close()
        End Try
        Return False
    End Function
    ''' <summary>
    ''' Blocks until any datagram arrives on port 2362, from any sender. The reply is parsed before
    ''' the event is set, so DeviceTable already holds the device when the sender's wait returns
    ''' True.
    ''' </summary>
    Private Function receiveUpdPackets()
        Dim RemoteIpEndPoint As New IPEndPoint(IPAddress.Any, 0)
        Dim receiveBytes As Byte() = receivingUdpClient.Receive(RemoteIpEndPoint)
        receivingUdpClient.Close()
        If receiveBytes.Count <> 0 Then
            processedUpdPackets(receiveBytes)
        End If
        ThreadIsFinished.Set()
        Return ""

    End Function
    ''' <summary>
    ''' Parses a reply into deviceData and stores it. Only replies with the expected header and type
    ''' bytes 0 and 2 are read. After index 8 come elements of a type byte, a length byte and that
    ''' many value bytes. Any index beyond the reply throws, and the Catch drops the whole reply,
    ''' because storing happens after the loop.
    ''' </summary>
    Private Function processedUpdPackets(ByVal recv() As Byte) As String
        Dim recvStr As String
        Dim device As New deviceData
        device.ipStr = ""
        Dim mask As String = ""
        Dim recvlen As Short
        Dim index As Short
        Try
            recvStr = System.Text.Encoding.ASCII.GetString(recv, 0, 4)

            If recvStr = "DIGI" Then
                If recv(4) = 0 And recv(5) = 2 Then ' reply Type 2
                    ' unpack length of the TLVs
                    recvlen = (CShort(recv(6)) << 8) + recv(7)
                    index = 8 ' this is where the TLVs start

                    Do While recvlen > 0
                        ' move to value based on type (IP/MASK/...)

                        If recv(index) = 2 Then ' ipaddress
                            device.ipStr = recv(index + 2) & "." & recv(index + 3) & "." & recv(index + 4) & "." & recv(index + 5)
                            mask = recv(index + 2) & "." & recv(index + 3) & "." & recv(index + 4) & ".255"
                        ElseIf recv(index) = 3 Then ' subnetmask
                            device.maskStr = recv(index + 2) & "." & recv(index + 3) & "." & recv(index + 4) & "." & recv(index + 5)
                        ElseIf recv(index) = 11 Then ' gateway
                            device.gatewayStr = recv(index + 2) & "." & recv(index + 3) & "." & recv(index + 4) & "." & recv(index + 5)
                        ElseIf recv(index) = 4 Then ' hostname
                            device.hostName = System.Text.Encoding.ASCII.GetString(recv, index + 2, recv(index + 1))
                        ElseIf recv(index) = 16 Then ' auto ip
                            device.dhcp = recv(index + 2) ' Can be 0, 1 or 7
                        ElseIf recv(index) = 7 Then ' oam conf enable
                            device.oamConfEnable = recv(index + 2)
                        ElseIf recv(index) = 1 Then ' mac address
                            device.macAddress = New Byte(6) {}
                            device.macAddress(0) = recv(index + 2) : device.macAddress(1) = recv(index + 3) : device.macAddress(2) = recv(index + 4)
                            device.macAddress(3) = recv(index + 5) : device.macAddress(4) = recv(index + 6) : device.macAddress(5) = recv(index + 7)
                        End If
                        'move to the next TLV
                        index = index + 1
                        ' Each element uses up 2 plus its length from recvlen and from index. For
                        ' an address element of length 4 at index 8, index moves to 14 and recvlen
                        ' drops by 6.
                        recvlen = recvlen - 1
                        recvlen -= recv(index) ' length of this element
                        index += recv(index) ' move to the type of next element
                        index += 1
                        recvlen = recvlen - 1
                    Loop
                Else
                    Return ""
                End If


            End If
            ' Replies without an address element, or with a header other than the one tested
            ' above, are not stored. ScanTable grows only when DeviceTable gains a new address.
            If (device.ipStr <> "") Then
                If Not DeviceTable.Contains(device.ipStr) Then
                    DeviceTable.Add(device.ipStr, device)
                    If Not ScanTable.Contains(device.ipStr) Then
                        ScanTable.Add(device.ipStr, 1)
                    End If
                    If Not ScanTable.Contains(mask) Then
                        ScanTable.Add(mask, 1)
                    End If
                End If
            End If
        Catch ex As Exception
        End Try
        Return ""
    End Function


    ''' <summary>
    ''' Builds the configuration packet from the NetworkConf dialog and sends it to ipAddr. DHCP
    ''' uses type 7 and length 12: a byte 1, the MAC and the five fixed closing bytes, 20 bytes
    ''' sent. Static uses type 3 and length 23: address, mask and gateway (12 bytes), then the MAC
    ''' and the closing bytes, 31 bytes sent. Any reply within 500 ms is followed by a reboot packet
    ''' and a True result.
    ''' </summary>
    Private Function SendConfUpdPackets(ByVal ipAddr As String, ByVal currDevice As deviceData) As Boolean
        Dim destAddress As IPAddress = IPAddress.Parse(ipAddr)
        Dim sendupdPackets(100) As Byte
        ' DIGI:0000:0001:0006:MAC:
        Dim sendIndex As Byte
        Dim receivethread As New Threading.Thread(AddressOf receiveUpdPackets)
        sendupdPackets(0) = 68
        sendupdPackets(1) = 73
        sendupdPackets(2) = 71
        sendupdPackets(3) = 73
        sendupdPackets(4) = 0
        If NetworkConf.dhcp.Checked Then
            sendupdPackets(5) = 7
            sendupdPackets(6) = 0
            sendupdPackets(7) = 12
            sendupdPackets(8) = 1
            sendIndex = 9
        Else
            sendupdPackets(5) = 3
            sendupdPackets(6) = 0
            sendupdPackets(7) = 23
            ' The dialog fields hold octets separated by AddressSeparator. Leading zeros are
            ' stripped, so "010" becomes "10" and "000" becomes "0". Address, mask and gateway go to
            ' bytes 8-11, 12-15 and 16-19; a field without a separator leaves its four bytes at 0. This parsing
            ' runs outside the Try, so fewer than four parts or a non-numeric part throws to the
            ' caller before port 2362 is bound and anything is sent.
            If NetworkConf.IPAddress.Text.Contains(AddressSeparator) Then
                Dim ipArray() As String = NetworkConf.IPAddress.Text.Split(AddressSeparator)
                Dim k As Integer = 0
                For k = 0 To 3
                    ipArray(k) = Trim(ipArray(k))
                    While (Microsoft.VisualBasic.Left(ipArray(k), 1) = "0")
                        If ipArray(k).Length > 1 Then
                            ipArray(k) = Microsoft.VisualBasic.Mid(ipArray(k), 2)
                        Else
                            Exit While
                        End If
                    End While
                    ' A part above 255 overflows the conversion to Byte and throws outside the
                    ' Try, the same as a non-numeric part.
                    sendupdPackets(8 + k) = Convert.ToInt32(ipArray(k))
                Next
            End If
            If NetworkConf.SubNetMask.Text.Contains(AddressSeparator) Then
                Dim ipArray() As String = NetworkConf.SubNetMask.Text.Split(AddressSeparator)
                Dim k As Integer = 0
                For k = 0 To 3
                    ipArray(k) = Trim(ipArray(k))
                    While (Microsoft.VisualBasic.Left(ipArray(k), 1) = "0")
                        If ipArray(k).Length > 1 Then
                            ipArray(k) = Microsoft.VisualBasic.Mid(ipArray(k), 2)
                        Else
                            Exit While
                        End If
                    End While
                    sendupdPackets(12 + k) = Convert.ToInt32(ipArray(k))
                Next
            End If
            If NetworkConf.GatewayAddress.Text.Contains(AddressSeparator) Then
                Dim ipArray() As String = NetworkConf.GatewayAddress.Text.Split(AddressSeparator)
                Dim k As Integer = 0
                For k = 0 To 3
                    ipArray(k) = Trim(ipArray(k))
                    While (Microsoft.VisualBasic.Left(ipArray(k), 1) = "0")
                        If ipArray(k).Length > 1 Then
                            ipArray(k) = Microsoft.VisualBasic.Mid(ipArray(k), 2)
                        Else
                            Exit While
                        End If
                    End While
                    sendupdPackets(16 + k) = Convert.ToInt32(ipArray(k))
                Next
            End If


            sendIndex = 20
        End If
        ' sendIndex is 9 for DHCP and 20 for static, so the MAC directly follows the last field
        ' written.
        sendupdPackets(sendIndex) = currDevice.macAddress(0)
        sendIndex += 1
        sendupdPackets(sendIndex) = currDevice.macAddress(1)
        sendIndex += 1
        sendupdPackets(sendIndex) = currDevice.macAddress(2)
        sendIndex += 1
        sendupdPackets(sendIndex) = currDevice.macAddress(3)
        sendIndex += 1
        sendupdPackets(sendIndex) = currDevice.macAddress(4)
        sendIndex += 1
        sendupdPackets(sendIndex) = currDevice.macAddress(5)
        sendIndex += 1
        ' The same fixed five bytes close the reboot packet below.
        sendupdPackets(sendIndex) = 4
        sendIndex += 1
        sendupdPackets(sendIndex) = 100
        sendIndex += 1
        sendupdPackets(sendIndex) = 98
        sendIndex += 1
        sendupdPackets(sendIndex) = 112
        sendIndex += 1
        sendupdPackets(sendIndex) = 115

        sendIndex += 1
        Dim udpClient As New UdpClient(2362)
        Try
            udpClient.Connect(destAddress, 2362)
            udpClient.Send(sendupdPackets, sendIndex)
            udpClient.Close()
            ' The receive socket is bound before the thread starts, because receiveUpdPackets
            ' reads it at once.
            receivingUdpClient = New UdpClient(2362)
            ThreadIsFinished.Reset()
            receivethread.Start()
            If ThreadIsFinished.WaitOne(500, False) Then     ' wait to be flagged by the thread before continuing
                'reboot device
                Dim udpClient2 As New UdpClient(2362)
                ' The buffer is reused: type 5 and length 11 (MAC and the five closing bytes)
                ' overwrite bytes 5 to 18, and only the first 19 bytes are sent, so older contents
                ' beyond them are ignored.
                sendupdPackets(5) = 5
                sendupdPackets(7) = 11
                sendupdPackets(8) = currDevice.macAddress(0)
                sendupdPackets(9) = currDevice.macAddress(1)
                sendupdPackets(10) = currDevice.macAddress(2)
                sendupdPackets(11) = currDevice.macAddress(3)
                sendupdPackets(12) = currDevice.macAddress(4)
                sendupdPackets(13) = currDevice.macAddress(5)
                sendupdPackets(14) = 4
                sendupdPackets(15) = 100
                sendupdPackets(16) = 98
                sendupdPackets(17) = 112
                sendupdPackets(18) = 115
                udpClient2.Connect(destAddress, 2362)
                udpClient2.Send(sendupdPackets, 19)
                udpClient2.Close()

                Return True
            Else
                receivethread.Abort()
                receivingUdpClient.Close()
            End If
        Catch ex As Exception
        End Try
        Return False
    End Function
    Private Function HandleNetworkCommunication(ByVal ipAddr As String) As Boolean
        NetworkConf.StartPosition = FormStartPosition.CenterScreen
        NetworkConf.FormBorderStyle = Windows.Forms.FormBorderStyle.FixedToolWindow
        NetworkConf.MaximizeBox = False
        NetworkConf.MinimizeBox = False

        If DeviceTable.ContainsKey(ipAddr) Then
            Dim currDevice As deviceData = DeviceTable.Item(ipAddr)
            If currDevice.oamConfEnable <> 0 Then
                MsgBox("The configuration over BraraTo OAM Tool is deactivated !", MsgBoxStyle.OkOnly, "Information")
                Return False
            End If
            NetworkConf.Hostname.Text = currDevice.hostName
            NetworkConf.MACAddress.Text = System.BitConverter.ToString(currDevice.macAddress, 0, 6)
            NetworkConf.dhcp.Checked = currDevice.dhcp

            If Not (ipAddr Is Nothing) Then
                If ipAddr.Contains(".") Then
                    Dim ipArray() As String = ipAddr.Split(New Char() {"."c})
                    Dim k As Integer = 0
                    For k = 0 To 3
                        ipArray(k) = Trim(ipArray(k))

                        If (ipArray(k).Length = 1) Then
                            ipArray(k) = "00" & ipArray(k)
                        ElseIf (ipArray(k).Length = 2) Then
                            ipArray(k) = "0" & ipArray(k)
                        End If

                    Next
                    NetworkConf.IPAddress.Text = ipArray(0) & AddressSeparator & ipArray(1) & AddressSeparator & ipArray(2) & AddressSeparator & ipArray(3)
                Else
                    NetworkConf.IPAddress.Text = ipAddr
                End If
            End If

            If Not (currDevice.maskStr Is Nothing) Then
                If currDevice.maskStr.Contains(".") Then
                    Dim ipMaskArray() As String = currDevice.maskStr.Split(New Char() {"."c})
                    Dim k As Integer = 0
                    For k = 0 To 3
                        ipMaskArray(k) = Trim(ipMaskArray(k))

                        If (ipMaskArray(k).Length = 1) Then
                            ipMaskArray(k) = "00" & ipMaskArray(k)
                        ElseIf (ipMaskArray(k).Length = 2) Then
                            ipMaskArray(k) = "0" & ipMaskArray(k)
                        End If

                    Next
                    NetworkConf.SubNetMask.Text = ipMaskArray(0) & AddressSeparator & ipMaskArray(1) & AddressSeparator & ipMaskArray(2) & AddressSeparator & ipMaskArray(3)
                Else
                    NetworkConf.SubNetMask.Text = currDevice.maskStr
                End If
            End If
            If Not (currDevice.gatewayStr Is Nothing) Then
                If currDevice.gatewayStr.Contains(".") Then
                    Dim ipGatewayArray() As String = currDevice.gatewayStr.Split(New Char() {"."c})
                    Dim k As Integer = 0
                    For k = 0 To 3
                        ipGatewayArray(k) = Trim(ipGatewayArray(k))

                        If (ipGatewayArray(k).Length = 1) Then
                            ipGatewayArray(k) = "00" & ipGatewayArray(k)
                        ElseIf (ipGatewayArray(k).Length = 2) Then
                            ipGatewayArray(k) = "0" & ipGatewayArray(k)
                        End If

                    Next
                    NetworkConf.GatewayAddress.Text = ipGatewayArray(0) & AddressSeparator & ipGatewayArray(1) & AddressSeparator & ipGatewayArray(2) & AddressSeparator & ipGatewayArray(3)
                Else
                    NetworkConf.GatewayAddress.Text = currDevice.gatewayStr
                End If
            End If
            If NetworkConf.ShowDialog() = DialogResult.OK Then
                NetworkConf.IPAddress.Text = Trim(NetworkConf.IPAddress.Text)
                ' A cleared field still holds its separators; with zeros alone it gives 0.0.0.0.
                If NetworkConf.IPAddress.Text.Trim(" "c, AddressSeparator, "0"c) = "" Then
                    MsgBox("The IP address 0.0.0.0 is invalid !")
                    Return False
                End If

                ' The group address is tried first and the device's old address second. The reboot
                ' message appears whichever send succeeded, and even if neither did.
                If SendConfUpdPackets(My.Settings.DeviceQueryGroup, currDevice) = False Then
                    SendConfUpdPackets(ipAddr, currDevice)
                End If
                MsgBox("The router is rebooting for 10sec.", MsgBoxStyle.DefaultButton2, "Information")
                ' Rebuilds the list like Refresh, but without expanding the tree, without the 250
                ' ms gaps and without checking BUTTON_POLL.
                InitTreeView()
                ProductTable.Clear()
                DeviceTable.Clear()
                MyIPV4Address = ""
                MyIPV4Subnet = ""
                AKNIC.Init()

                If SNMP_POLL.SupportIPv4 And BUTTON_IPV4.Checked Then
                    SNMP_POLL.PingV4(My.Settings.PollBroadcastAddress)
                    Dim e2 As DictionaryEntry
                    For Each e2 In ScanTable.Clone()
                        SNMP_POLL.PingV4(e2.Key)
                    Next
                End If

                If SNMP_POLL.SupportIPv6 And BUTTON_IPV6.Checked Then
                    SNMP_POLL.PingV6("FF02:0:0:0:0:0:0:1") ' FF02:0:0:0:0:0:0:1 == ALL_NODES
                End If
            End If
        Else
            NetworkConf.Hostname.Text = ""
            NetworkConf.MACAddress.Text = ""
            NetworkConf.IPAddress.Text = ""
            NetworkConf.SubNetMask.Text = ""
            NetworkConf.GatewayAddress.Text = ""
        End If


        Return True
    End Function
#End Region

#Region "IP-SCAN"
    ''' <summary>
    ''' Pings one IPv4 address, or a whole range when the last octet entered is 255. Nothing runs
    ''' unless IPv4 is checked, and the return value is always "".
    ''' </summary>
    Private Function ScanIp() As Object
        Dim i As Integer
        ScanConf.StartPosition = FormStartPosition.CenterScreen
        ScanConf.FormBorderStyle = Windows.Forms.FormBorderStyle.FixedToolWindow
        ScanConf.MaximizeBox = False
        ScanConf.MinimizeBox = False

        ScanStatus.StartPosition = FormStartPosition.CenterScreen
        ScanStatus.MaximizeBox = False
        ScanStatus.MinimizeBox = False
        ' Checked again before each scan so a stop from an earlier sweep doesn't end this one at
        ' once.
        ScanStatus.StopScan.Checked = True
        If (BUTTON_IPV4.Checked = False) Then
            Return ""
        End If
        If ScanConf.ShowDialog() = DialogResult.OK Then
            If ScanConf.ScanAddress.Text IsNot Nothing Then
                If ScanConf.ScanAddress.Text.Contains(AddressSeparator) Then
                    Dim ipArray() As String = ScanConf.ScanAddress.Text.Split(AddressSeparator)
                    ' ipScanArray keeps the octets as typed for the status text; ipArray has
                    ' leading zeros removed to build the address that is pinged.
                    Dim ipScanArray() As String = ScanConf.ScanAddress.Text.Split(AddressSeparator)
                    Dim k As Integer = 0
                    For k = 0 To 3
                        ipArray(k) = Trim(ipArray(k))
                        While (Microsoft.VisualBasic.Left(ipArray(k), 1) = "0")
                            If ipArray(k).Length > 1 Then
                                ipArray(k) = Microsoft.VisualBasic.Mid(ipArray(k), 2)
                            Else
                                Exit While
                            End If
                        End While
                    Next
                    If (ipArray(3) = "255") Then
                        ScanStatus.Show()
                        ' "1" + i is a numeric addition, done before the & concatenation, so i
                        ' from 0 to 253 pings .1 to .254. For example, i = 36 pings 192.168.1.37.
                        ' At 250 ms each, a full sweep takes about 64 s.
                        For i = 0 To 253
                            ScanStatus.ScanningAddress.Text = ipScanArray(0) & AddressSeparator & ipScanArray(1) & AddressSeparator & ipScanArray(2) & AddressSeparator & "1" + i
                            ScanStatus.Refresh()
                            SNMP_POLL.PingV4(ipArray(0) & "." & ipArray(1) & "." & ipArray(2) & "." & "1" + i)
                            Sleep(250)
                            ' Handles the clicks meanwhile, so the status window can stop the sweep.
                            Application.DoEvents()
                            If ScanStatus.StopScan.Checked = False Then
                                Exit For
                            End If
                        Next

                    Else
                        SNMP_POLL.PingV4(ipArray(0) & "." & ipArray(1) & "." & ipArray(2) & "." & ipArray(3))
                    End If

                    ScanStatus.Close()
                End If
            End If
        End If

        Return ""

    End Function




#End Region

#End Region

End Class
