''' <summary>
''' Runs the forms on one thread with a message loop, as the program has, so that the default
''' instances of My.Forms stay the same and Invoke from the SNMP receive threads is served.
''' </summary>
Public Module Ui
    Private ReadOnly started As New Threading.ManualResetEvent(False)
    Private marshal As Control

    Private Sub Start()
        SyncLock started
            If marshal IsNot Nothing Then Return
            Dim t As New Threading.Thread(
                Sub()
                    marshal = New Control()
                    marshal.CreateControl()
                    Dim handle = marshal.Handle
                    started.Set()
                    Application.Run()
                End Sub)
            t.IsBackground = True
            t.SetApartmentState(Threading.ApartmentState.STA)
            t.Start()
            started.WaitOne()
        End SyncLock
    End Sub

    ''' <summary>Runs work on the forms' thread and returns its result.</summary>
    Public Function Run(Of T)(ByVal work As Func(Of T)) As T
        Start()
        Return CType(marshal.Invoke(work), T)
    End Function

    Public Sub Run(ByVal work As Action)
        Run(Function()
                work()
                Return True
            End Function)
    End Sub

    ''' <summary>Starts work on the forms' thread without waiting, for handlers that open a modal dialog.</summary>
    Public Sub Post(ByVal work As Action)
        Start()
        marshal.BeginInvoke(work)
    End Sub

    ''' <summary>Waits until condition, checked on the forms' thread, holds; False after the timeout.</summary>
    Public Function WaitFor(ByVal condition As Func(Of Boolean), Optional ByVal seconds As Double = 10) As Boolean
        Dim until As Date = Now.AddSeconds(seconds)
        Do
            If Run(condition) Then Return True
            Threading.Thread.Sleep(50)
        Loop While Now < until
        Return False
    End Function

    ''' <summary>The main form as My.Application's OnCreateMainForm makes it, shown.</summary>
    Public Function MainForm() As Global.RalvaNor.RalvaNor
        Return Run(Function()
                       Dim f = Global.RalvaNor.My.MyProject.Forms.RalvaNor
                       f.Show()
                       Return f
                   End Function)
    End Function
End Module
