Imports System.Reflection

Public Class ReplyParsingTests

    Private Shared Function Reply(ByVal type As Byte) As Byte()
        Dim body As Byte() = {1, 6, 2, 0, &H5E, 16, 1, 9,
                              2, 4, 127, 0, 1, 9,
                              3, 4, 255, 255, 255, 0,
                              11, 4, 127, 0, 1, 1,
                              4, 4, AscW("d"c), AscW("e"c), AscW("v"c), AscW("9"c),
                              16, 1, 1,
                              7, 1, 0}
        ' The body follows an eight-byte header that starts with a fixed four-byte prefix. The
        ' header holds the reply type at index 5 and the body length as one byte at index 7, so a
        ' truncated packet no longer matches its stated length.
        Return New Byte() {68, 73, 71, 73, 0, type, 0, CByte(body.Length)}.Concat(body).ToArray()
    End Function

    ''' <summary>processedUpdPackets, as receiveUpdPackets hands it each datagram of the 2362 exchange.</summary>
    Private Shared Function Parse(ByVal packet() As Byte) As Hashtable
        Dim form As New Global.RalvaNor.RalvaNor
        ' The private handler is called on a new form, so DeviceTable holds only what this one
        ' packet added.
        form.GetType().GetMethod("processedUpdPackets", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(form, New Object() {packet})
        Return Ui.Field(form, "DeviceTable")
    End Function

    <Fact>
    Public Sub ReplyFillsDeviceTableWhileCutShortOrOtherTypesAreDropped()
        Dim table As Hashtable = Parse(Reply(2))
        Dim device = table("127.0.1.9")
        ' Each field of the stored device comes from the body of a type 2 reply.
        Assert.Equal("dev9", Ui.Field(device, "hostName"))
        Assert.Equal("255.255.255.0", Ui.Field(device, "maskStr"))
        Assert.Equal("127.0.1.1", Ui.Field(device, "gatewayStr"))
        Assert.Equal(CByte(1), Ui.Field(device, "dhcp"))
        Assert.Equal(CByte(0), Ui.Field(device, "oamConfEnable"))
        ' Only the first six bytes of macAddress are compared, formatted with hyphens.
        Assert.Equal("02-00-5E-10-01-09", BitConverter.ToString(Ui.Field(device, "macAddress"), 0, 6))

        Dim full As Byte() = Reply(2)
        ' Cutting five bytes off leaves the packet shorter than its header says, and nothing is
        ' stored.
        Assert.Empty(Parse(full.Take(full.Length - 5).ToArray()))
        ' The same body under type 4 is ignored.
        Assert.Empty(Parse(Reply(4)))
    End Sub
End Class
