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
                    Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("en-US")
                    marshal = New Control()
                    Dim handle = marshal.Handle ' Invoke needs the handle made on this thread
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

    ''' <summary>Waits for a shown form of type T that matches, such as a dialog that a handler opened.</summary>
    Public Function WaitForForm(Of T As Form)(Optional ByVal match As Func(Of T, Boolean) = Nothing, Optional ByVal seconds As Double = 10) As T
        Dim found As T = Nothing
        Assert.True(WaitFor(Function()
                                found = Application.OpenForms.OfType(Of T)().FirstOrDefault(Function(f) f.Visible AndAlso (match Is Nothing OrElse match(f)))
                                Return found IsNot Nothing
                            End Function, seconds), GetType(T).Name & " was not shown")
        Return found
    End Function

    ''' <summary>Waits for the message box that the program shows, closes it and returns its texts.</summary>
    Public Function CloseMessage() As String
        Dim box As Form = WaitForForm(Of Form)(Function(f) f.GetType().Name = "MessageBoxForm")
        Return Run(Function()
                       Dim texts = box.GetType().GetFields(Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).
                           Where(Function(f) f.FieldType Is GetType(String)).Select(Function(f) CStr(f.GetValue(box)))
                       box.Close()
                       Return String.Join(" | ", texts)
                   End Function)
    End Function

    ''' <summary>Calls a control's protected On... method, as the control does when the user acts.</summary>
    Public Sub Raise(ByVal target As Object, ByVal method As String, ByVal e As EventArgs)
        target.GetType().GetMethod(method, Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(target, New Object() {e})
    End Sub

    ''' <summary>Reads a field of the program's own, private ones included.</summary>
    Public Function Field(ByVal o As Object, ByVal name As String) As Object
        Return o.GetType().GetField(name, Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Public).GetValue(o)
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
