' Stand-in for the devices that the program finds: each device answers on its own loopback address,
' SNMP GetRequests on 161 and the 2362 exchange; one shared address stands for the broadcast address
' and the query group, where every device that listens there answers, each from its own address.
Imports System.Net
Imports System.Net.Sockets
Imports System.Text
Imports AKSock

Public Class Device
    Public Address As String
    Public Description As String
    Public Name As String
    Public Release As String
    Public Mac() As Byte
    Public HostName As String
    Public Mask As String
    Public Gateway As String
    Public Dhcp As Byte
    Public Oam As Byte
    Public OnSharedAddress As Boolean
    Public MacInReply As Boolean
    Friend Snmp As Socket
    Friend Udp As Socket
    Friend Pending As Byte()

    ''' <summary>One line of the devices file: the fields in the order its header names.</summary>
    Public Shared Function Parse(ByVal line As String) As Device
        Dim f() As String = line.Split("|"c)
        Return New Device With {.Address = f(0), .Description = f(1), .Name = f(2), .Release = f(3),
            .Mac = f(4).Split("-"c).Select(Function(h) Convert.ToByte(h, 16)).ToArray(), .HostName = f(5),
            .Mask = f(6), .Gateway = f(7), .Dhcp = CByte(f(8)), .Oam = CByte(f(9)), .OnSharedAddress = f(10) = "1",
            .MacInReply = f.Length < 12 OrElse f(11) = "1"}
    End Function
End Class

Public Class StandIn
    Public Const UDP_PORT As Integer = 2362
    Public ReadOnly SharedAddress As String
    Private ReadOnly received As New List(Of String)
    Private ReadOnly devices As New List(Of Device)
    Private ReadOnly sockets As New List(Of Socket)
    Private ReadOnly gate As New Object

    Public Sub New(ByVal sharedAddress As String)
        Me.SharedAddress = sharedAddress
        Listen(Open(sharedAddress, 161), AddressOf OnSnmp, Nothing)
        Listen(Open(sharedAddress, UDP_PORT), AddressOf OnUdp, Nothing)
    End Sub

    Public Sub Add(ByVal d As Device)
        SyncLock gate
            devices.Add(d)
            Bind(d)
        End SyncLock
    End Sub

    Public Sub [Stop]()
        SyncLock gate
            For Each s As Socket In sockets
                s.Close()
            Next
        End SyncLock
    End Sub

    Private Sub Bind(ByVal d As Device)
        d.Snmp = Open(d.Address, 161)
        d.Udp = Open(d.Address, UDP_PORT)
        Listen(d.Snmp, AddressOf OnSnmp, d)
        Listen(d.Udp, AddressOf OnUdp, d)
    End Sub

    Private Function Open(ByVal address As String, ByVal port As Integer) As Socket
        Dim s As New Socket(AddressFamily.InterNetwork, SocketType.Dgram, ProtocolType.Udp)
        s.Bind(New IPEndPoint(IPAddress.Parse(address), port))
        sockets.Add(s)
        Return s
    End Function

    Private Sub Listen(ByVal s As Socket, ByVal handler As Action(Of Device, Byte(), Integer, IPEndPoint), ByVal d As Device)
        Dim t As New Threading.Thread(
            Sub()
                Dim buffer(65535) As Byte
                Do
                    Dim remote As EndPoint = New IPEndPoint(IPAddress.Any, 0)
                    Dim n As Integer
                    Try
                        n = s.ReceiveFrom(buffer, remote)
                    Catch ex As Exception
                        Return ' closed by Stop or by a new address
                    End Try
                    SyncLock gate
                        handler(d, buffer, n, CType(remote, IPEndPoint))
                    End SyncLock
                Loop
            End Sub)
        t.IsBackground = True
        t.Start()
    End Sub

    ''' <summary>Each request received so far, decoded, as it is printed.</summary>
    Public Function Requests() As String()
        SyncLock gate
            Return received.ToArray()
        End SyncLock
    End Function

    Private Sub Log(ByVal line As String)
        received.Add(line)
        Console.WriteLine(line)
    End Sub

    ''' <summary>The devices a request to this socket is for: the one device, or those on the shared address.</summary>
    Private Function Targets(ByVal d As Device) As List(Of Device)
        If d IsNot Nothing Then Return New List(Of Device) From {d}
        Return devices.Where(Function(x) x.OnSharedAddress).ToList()
    End Function

    Private Sub OnSnmp(ByVal d As Device, ByVal data() As Byte, ByVal n As Integer, ByVal remote As IPEndPoint)
        Dim id As Integer
        Dim request As Dictionary(Of String, Byte()) = AKSNMP.DecodeMessage(data, n, &HA0, id)
        Dim target As String = If(d Is Nothing, SharedAddress, d.Address)
        If request Is Nothing Then
            Log(target & ":161 <- " & remote.ToString() & " not an SNMP GetRequest")
            Return
        End If
        Log(target & ":161 <- " & remote.ToString() & " GetRequest " & String.Join(" ", request.Keys))
        For Each device As Device In Targets(d)
            Dim binds As New List(Of KeyValuePair(Of String, Byte()))
            For Each oid As String In request.Keys
                binds.Add(New KeyValuePair(Of String, Byte())(oid, SnmpValue(device, oid)))
            Next
            device.Snmp.SendTo(AKSNMP.EncodeMessage(&HA2, id, binds), remote)
        Next
    End Sub

    Private Shared Function SnmpValue(ByVal d As Device, ByVal oid As String) As Byte()
        Select Case oid
            Case AKSNMP.SYS_DESCR : Return Encoding.ASCII.GetBytes(d.Description)
            Case AKSNMP.SYS_NAME : Return Encoding.ASCII.GetBytes(d.Name)
            Case AKSNMP.SOFTWARE_REV : Return Encoding.ASCII.GetBytes(d.Release)
            Case AKSNMP.IF_PHYS_ADDRESS : Return d.Mac
            Case Else : Return Nothing
        End Select
    End Function

    ''' <summary>
    ''' The 2362 exchange: "DIGI", 0, type, then the length of what follows the 8-byte header. Type 1
    ''' asks for the settings (type 2 answers), 3 and 7 send a static or DHCP configuration that type 5
    ''' (reboot) applies. Each names the device by MAC; the all-ones MAC means any device.
    ''' </summary>
    Private Sub OnUdp(ByVal d As Device, ByVal data() As Byte, ByVal n As Integer, ByVal remote As IPEndPoint)
        Dim target As String = If(d Is Nothing, SharedAddress, d.Address) & ":" & UDP_PORT & " <- " & remote.ToString() & " "
        If n < 8 OrElse Encoding.ASCII.GetString(data, 0, 4) <> "DIGI" Then
            Log(target & "not a DIGI request")
            Return
        End If
        Dim type As Byte = data(5)
        Dim macAt As Integer = If(type = 3, 20, If(type = 7, 9, 8))
        If n < macAt + 6 Then
            Log(target & "type " & type & " cut short")
            Return
        End If
        Dim mac(5) As Byte
        Array.Copy(data, macAt, mac, 0, 6)
        Dim line As String = target & "type " & type
        Select Case type
            Case 1 : line &= " query"
            Case 3 : line &= String.Format(" static {0} mask {1} gateway {2}", Dotted(data, 8), Dotted(data, 12), Dotted(data, 16))
            Case 7 : line &= " dhcp"
            Case 5 : line &= " reboot"
        End Select
        Log(line & " MAC " & BitConverter.ToString(mac))
        Dim answer As New IPEndPoint(remote.Address, UDP_PORT)
        For Each device As Device In Targets(d).Where(Function(x) mac.All(Function(b) b = 255) OrElse mac.SequenceEqual(x.Mac)).ToList()
            Select Case type
                Case 1
                    Reply(device, answer, Settings(device))
                Case 3, 7
                    device.Pending = data.Take(n).ToArray()
                    Reply(device, answer, Header(CByte(type + 1), 0))
                Case 5
                    Apply(device)
            End Select
        Next
    End Sub

    Private Shared Function Dotted(ByVal data() As Byte, ByVal at As Integer) As String
        Return String.Join(".", data.Skip(at).Take(4))
    End Function

    Private Shared Function Header(ByVal type As Byte, ByVal length As Integer) As Byte()
        Return New Byte() {68, 73, 71, 73, 0, type, 0, CByte(length)}
    End Function

    ''' <summary>The type 2 reply: elements of type, length and value.</summary>
    Private Shared Function Settings(ByVal d As Device) As Byte()
        Dim body As New List(Of Byte)
        Dim add = Sub(type As Byte, value As Byte())
                      body.Add(type)
                      body.Add(CByte(value.Length))
                      body.AddRange(value)
                  End Sub
        If d.MacInReply Then add(1, d.Mac)
        add(2, IPAddress.Parse(d.Address).GetAddressBytes())
        add(3, IPAddress.Parse(d.Mask).GetAddressBytes())
        add(11, IPAddress.Parse(d.Gateway).GetAddressBytes())
        add(4, Encoding.ASCII.GetBytes(d.HostName))
        add(16, New Byte() {d.Dhcp})
        add(7, New Byte() {d.Oam})
        Return Header(2, body.Count).Concat(body).ToArray()
    End Function

    ''' <summary>Answers after a short pause, since the asker opens its receiving socket only after it has sent.</summary>
    Private Shared Sub Reply(ByVal d As Device, ByVal answer As IPEndPoint, ByVal packet() As Byte)
        Dim s As Socket = d.Udp
        Threading.ThreadPool.QueueUserWorkItem(
            Sub()
                Threading.Thread.Sleep(50)
                Try
                    s.SendTo(packet, answer)
                Catch ex As ObjectDisposedException
                End Try
            End Sub)
    End Sub

    ''' <summary>Reboot: the pending configuration takes effect, a new address included.</summary>
    Private Sub Apply(ByVal d As Device)
        If d.Pending Is Nothing Then Return
        Dim p() As Byte = d.Pending
        d.Pending = Nothing
        If p(5) = 7 Then
            d.Dhcp = 1
        Else
            d.Dhcp = 0
            d.Mask = Dotted(p, 12)
            d.Gateway = Dotted(p, 16)
            If Dotted(p, 8) <> d.Address Then
                d.Address = Dotted(p, 8)
                d.Snmp.Close()
                d.Udp.Close()
                sockets.Remove(d.Snmp)
                sockets.Remove(d.Udp)
                Bind(d)
            End If
        End If
        Console.WriteLine(d.Name & " rebooted at " & d.Address)
    End Sub
End Class
