' Stand-in for the outside library AKForms: plain windows that show what RalvaNor hands them and
' tell it when they close. XTUpdate plays what an update does to the device list, with no firmware
' transfer.
Imports AKSock

Namespace AKForms

    ''' <summary>A plain window that shows one line of text and raises onFromClosed when it closes.</summary>
    Public Class XTWindow
        Inherits Form

        Public Event onFromClosed()
        Protected ReadOnly Info As New Label

        Public Sub New()
            Info.Dock = DockStyle.Fill
            Info.TextAlign = ContentAlignment.MiddleCenter
            Controls.Add(Info)
            Text = Me.GetType().Name
        End Sub

        Protected Overrides Sub OnFormClosed(ByVal e As FormClosedEventArgs)
            MyBase.OnFormClosed(e)
            RaiseEvent onFromClosed()
        End Sub

        Protected Sub ShowDevice(ByVal m As AKSNMP.sModel)
            Info.Text = m.IP & ControlChars.CrLf & m.Model & ControlChars.CrLf & m.Release
        End Sub
    End Class

    Public Class XTDialog
        Inherits XTWindow
    End Class

    Public Class XTBrowser
        Inherits XTWindow
    End Class

    Public Class XTSerial
        Inherits XTWindow
    End Class

    Public Class XTScanIPv4
        Inherits XTWindow
    End Class

    Public Class XTConnect
        Inherits XTWindow

        Public Sub ChangeValue(ByVal IP As String, ByVal Port As String)
            Info.Text = IP & ControlChars.CrLf & Port
        End Sub
    End Class

    Public Class XTTelnet
        Inherits XTWindow

        Public Sub ChangeValue(ByVal m As AKSNMP.sModel)
            ShowDevice(m)
        End Sub
    End Class

    Public Class XTSetIPV4
        Inherits XTWindow

        Public Event onDeleteEntry(ByVal Key As String)
        Public Property MyIPV4Address As String

        Public Sub ChangeValue(ByVal m As AKSNMP.sModel)
            ShowDevice(m)
        End Sub
    End Class

    ''' <summary>
    ''' Shows the device handed to it. Its button takes the device out of the caller's list and
    ''' polls it again, handing each reply back through onDataArrival.
    ''' </summary>
    Public Class XTUpdate
        Inherits XTWindow

        Public Delegate Sub MyCallback(ByVal m As AKSNMP.sModel, ByVal IP As String)
        Public onDataArrival As MyCallback
        Public Event onGetEntry(ByVal Key As String, ByRef m As AKSNMP.sModel)
        Public Event onDeleteEntry(ByVal Key As String)

        Private WithEvents UpdateButton As New Button
        Private WithEvents SNMP As New AKSNMP
        Private device As AKSNMP.sModel

        Public Sub New()
            UpdateButton.Text = "Update"
            UpdateButton.Dock = DockStyle.Bottom
            Controls.Add(UpdateButton)
        End Sub

        Public Sub ChangeValue(ByVal m As AKSNMP.sModel)
            device = m
            ShowDevice(m)
        End Sub

        Private Sub UpdateButton_Click(sender As Object, e As EventArgs) Handles UpdateButton.Click
            Dim m As New AKSNMP.sModel
            RaiseEvent onGetEntry(device.IP, m)
            If m.IP Is Nothing Then Return
            RaiseEvent onDeleteEntry(m.IP)
            SNMP.PingV4(m.IP)
        End Sub

        Private Sub SNMP_onDataArrival(ByVal m As AKSNMP.sModel, ByVal IP As String) Handles SNMP.onDataArrival
            If onDataArrival IsNot Nothing Then onDataArrival(m, IP)
        End Sub
    End Class
End Namespace
