' Stand-in for the outside library AKSock: a small SNMP v1 client (AKSNMP) that asks devices for
' their description, name, release and MAC, and the list of this machine's addresses (AKNIC).
Imports System.Net
Imports System.Net.NetworkInformation
Imports System.Net.Sockets
Imports System.Text

Namespace AKSock

    Public Class AKSNMP

        ''' <summary>What one GetResponse tells of a device.</summary>
        Public Structure sModel
            Dim Description As String
            Dim Model As String
            Dim Release As String
            Dim MAC As String
            Dim IP As String
            Dim NPorts() As String
            Dim Reachable As Boolean
            Dim ModelIcon As String
            Dim DeviceIcon As String
        End Structure

        Public Event onDataArrival(ByVal m As sModel, ByVal IP As String)

        Public Const SYS_DESCR As String = "1.3.6.1.2.1.1.1.0"
        Public Const SYS_NAME As String = "1.3.6.1.2.1.1.5.0"
        Public Const SOFTWARE_REV As String = "1.3.6.1.2.1.47.1.1.1.1.10.1"
        Public Const IF_PHYS_ADDRESS As String = "1.3.6.1.2.1.2.2.1.6.1"
        Private Shared ReadOnly Oids() As String = {SYS_DESCR, SYS_NAME, SOFTWARE_REV, IF_PHYS_ADDRESS}

        Private socketV4 As Socket
        Private socketV6 As Socket
        Private requestId As Integer = 0
        Private ReadOnly raiseLock As New Object

        Public ReadOnly Property SupportIPv4 As Boolean
            Get
                Return Socket.OSSupportsIPv4
            End Get
        End Property

        Public ReadOnly Property SupportIPv6 As Boolean
            Get
                Return Socket.OSSupportsIPv6
            End Get
        End Property

        Public Sub PingV4(ByVal address As String)
            If socketV4 Is Nothing Then socketV4 = OpenSocket(AddressFamily.InterNetwork, IPAddress.Any)
            SendGetRequest(socketV4, address)
        End Sub

        Public Sub PingV6(ByVal address As String)
            If socketV6 Is Nothing Then socketV6 = OpenSocket(AddressFamily.InterNetworkV6, IPAddress.IPv6Any)
            SendGetRequest(socketV6, address)
        End Sub

        Private Function OpenSocket(ByVal family As AddressFamily, ByVal any As IPAddress) As Socket
            Dim s As New Socket(family, SocketType.Dgram, ProtocolType.Udp)
            If family = AddressFamily.InterNetwork Then s.EnableBroadcast = True
            s.Bind(New IPEndPoint(any, 0))
            Dim t As New Threading.Thread(Sub() ReceiveLoop(s))
            t.IsBackground = True
            t.Start()
            Return s
        End Function

        Private Sub SendGetRequest(ByVal s As Socket, ByVal address As String)
            requestId += 1
            s.SendTo(EncodeGetRequest(requestId, Oids), New IPEndPoint(IPAddress.Parse(address), 161))
        End Sub

        Private Sub ReceiveLoop(ByVal s As Socket)
            Dim buffer(65535) As Byte
            Do
                Dim remote As EndPoint = New IPEndPoint(If(s.AddressFamily = AddressFamily.InterNetwork, IPAddress.Any, IPAddress.IPv6Any), 0)
                Dim n As Integer
                Try
                    n = s.ReceiveFrom(buffer, remote)
                Catch ex As SocketException
                    Continue Do
                Catch ex As ObjectDisposedException
                    Return
                End Try
                Dim values As Dictionary(Of String, Byte()) = DecodeMessage(buffer, n)
                If values Is Nothing Then Continue Do
                Dim ip As String = CType(remote, IPEndPoint).Address.ToString()
                Dim m As New sModel
                m.Description = Text(values, SYS_DESCR)
                m.Model = Text(values, SYS_NAME)
                If m.Model = "" Then m.Model = "UNKNOWN"
                m.Release = Text(values, SOFTWARE_REV)
                m.MAC = If(values.ContainsKey(IF_PHYS_ADDRESS), Encoding.Default.GetString(values(IF_PHYS_ADDRESS)), "")
                m.IP = ip
                m.NPorts = New String() {}
                m.Reachable = False
                SyncLock raiseLock
                    RaiseEvent onDataArrival(m, ip)
                End SyncLock
            Loop
        End Sub

        Private Shared Function Text(ByVal values As Dictionary(Of String, Byte()), ByVal oid As String) As String
            If Not values.ContainsKey(oid) Then Return ""
            Return Encoding.ASCII.GetString(values(oid))
        End Function

#Region "BER"
        ''' <summary>SEQUENCE { version 0, community "public", GetRequest { id, 0, 0, varbinds } }</summary>
        Public Shared Function EncodeGetRequest(ByVal id As Integer, ByVal oids() As String) As Byte()
            Dim binds As New List(Of KeyValuePair(Of String, Byte()))
            For Each oid As String In oids
                binds.Add(New KeyValuePair(Of String, Byte())(oid, Nothing))
            Next
            Return EncodeMessage(&HA0, id, binds)
        End Function

        ''' <summary>An SNMP v1 message; a value Nothing is sent as NULL, any other as OCTET STRING.</summary>
        Public Shared Function EncodeMessage(ByVal pduTag As Byte, ByVal id As Integer, ByVal binds As IEnumerable(Of KeyValuePair(Of String, Byte()))) As Byte()
            Dim list As New List(Of Byte)
            For Each bind In binds
                Dim value As Byte() = If(bind.Value Is Nothing, Tlv(&H5, New Byte() {}), Tlv(&H4, bind.Value))
                list.AddRange(Tlv(&H30, Concat(Tlv(&H6, EncodeOid(bind.Key)), value)))
            Next
            Dim pdu As Byte() = Tlv(pduTag, Concat(EncodeInteger(id), EncodeInteger(0), EncodeInteger(0), Tlv(&H30, list.ToArray())))
            Return Tlv(&H30, Concat(EncodeInteger(0), Tlv(&H4, Encoding.ASCII.GetBytes("public")), pdu))
        End Function

        ''' <summary>
        ''' Reads a message whose PDU has the tag pduTag (a GetResponse unless told) into OID text and
        ''' value bytes, in their order, and its request id; Nothing when the message is not one.
        ''' </summary>
        Public Shared Function DecodeMessage(ByVal data() As Byte, ByVal length As Integer, Optional ByVal pduTag As Byte = &HA2, Optional ByRef id As Integer = 0) As Dictionary(Of String, Byte())
            Try
                Dim pos As Integer = 0
                Dim message As Byte() = ReadTlv(data, pos, length, &H30)
                pos = 0
                ReadTlv(message, pos, message.Length, &H2)
                ReadTlv(message, pos, message.Length, &H4)
                Dim pdu As Byte() = ReadTlv(message, pos, message.Length, pduTag)
                pos = 0
                id = 0
                For Each b As Byte In ReadTlv(pdu, pos, pdu.Length, &H2)
                    id = (id << 8) Or b
                Next
                ReadTlv(pdu, pos, pdu.Length, &H2)
                ReadTlv(pdu, pos, pdu.Length, &H2)
                Dim binds As Byte() = ReadTlv(pdu, pos, pdu.Length, &H30)
                Dim result As New Dictionary(Of String, Byte())
                pos = 0
                Do While pos < binds.Length
                    Dim bind As Byte() = ReadTlv(binds, pos, binds.Length, &H30)
                    Dim p As Integer = 0
                    Dim oid As String = DecodeOid(ReadTlv(bind, p, bind.Length, &H6))
                    result(oid) = ReadTlv(bind, p, bind.Length, Nothing)
                Loop
                Return result
            Catch ex As Exception
                Return Nothing
            End Try
        End Function

        ''' <summary>Reads one element at pos and returns its content; tag Nothing takes any tag.</summary>
        Private Shared Function ReadTlv(ByVal data() As Byte, ByRef pos As Integer, ByVal limit As Integer, ByVal tag As Byte?) As Byte()
            If tag.HasValue AndAlso data(pos) <> tag.Value Then Throw New FormatException("unexpected tag")
            pos += 1
            Dim len As Integer = data(pos)
            pos += 1
            If len > &H80 Then
                Dim count As Integer = len - &H80
                len = 0
                For i As Integer = 1 To count
                    len = (len << 8) Or data(pos)
                    pos += 1
                Next
            End If
            If pos + len > limit Then Throw New FormatException("element runs past the end")
            Dim content(len - 1) As Byte
            Array.Copy(data, pos, content, 0, len)
            pos += len
            Return content
        End Function

        Private Shared Function Tlv(ByVal tag As Byte, ByVal content() As Byte) As Byte()
            Dim head As New List(Of Byte) From {tag}
            If content.Length < &H80 Then
                head.Add(CByte(content.Length))
            ElseIf content.Length < &H100 Then
                head.AddRange(New Byte() {&H81, CByte(content.Length)})
            Else
                head.AddRange(New Byte() {&H82, CByte(content.Length >> 8), CByte(content.Length And &HFF)})
            End If
            Return Concat(head.ToArray(), content)
        End Function

        Private Shared Function EncodeInteger(ByVal value As Integer) As Byte()
            Dim bytes As New List(Of Byte)(BitConverter.GetBytes(value))
            bytes.Reverse()
            Do While bytes.Count > 1 AndAlso ((bytes(0) = 0 AndAlso bytes(1) < &H80) OrElse (bytes(0) = &HFF AndAlso bytes(1) >= &H80))
                bytes.RemoveAt(0)
            Loop
            Return Tlv(&H2, bytes.ToArray())
        End Function

        Private Shared Function EncodeOid(ByVal oid As String) As Byte()
            Dim parts() As String = oid.Split("."c)
            Dim result As New List(Of Byte) From {CByte(40 * CInt(parts(0)) + CInt(parts(1)))}
            For i As Integer = 2 To parts.Length - 1
                Dim value As Long = CLng(parts(i))
                Dim chunk As New List(Of Byte) From {CByte(value And &H7F)}
                value >>= 7
                Do While value > 0
                    chunk.Insert(0, CByte((value And &H7F) Or &H80))
                    value >>= 7
                Loop
                result.AddRange(chunk)
            Next
            Return result.ToArray()
        End Function

        Private Shared Function DecodeOid(ByVal data() As Byte) As String
            Dim parts As New List(Of String) From {CStr(data(0) \ 40), CStr(data(0) Mod 40)}
            Dim value As Long = 0
            For i As Integer = 1 To data.Length - 1
                value = (value << 7) Or (data(i) And &H7F)
                If (data(i) And &H80) = 0 Then
                    parts.Add(CStr(value))
                    value = 0
                End If
            Next
            Return String.Join(".", parts)
        End Function

        Private Shared Function Concat(ByVal ParamArray pieces()() As Byte) As Byte()
            Dim result As New List(Of Byte)
            For Each piece As Byte() In pieces
                result.AddRange(piece)
            Next
            Return result.ToArray()
        End Function
#End Region
    End Class

    Public Class AKNIC

        ''' <summary>One unicast address of one of this machine's interfaces.</summary>
        Public Structure sNic
            Dim Name As String
            Dim IP As String
        End Structure

        Public Event onIPAddressFound(ByVal n As sNic, ByVal Host As String)

        Public Sub Init()
            Dim host As String = Dns.GetHostName()
            For Each nic As NetworkInterface In NetworkInterface.GetAllNetworkInterfaces()
                For Each address As UnicastIPAddressInformation In nic.GetIPProperties().UnicastAddresses
                    Dim n As New sNic
                    n.Name = nic.Name
                    n.IP = address.Address.ToString()
                    RaiseEvent onIPAddressFound(n, host)
                Next
            Next
        End Sub
    End Class
End Namespace
