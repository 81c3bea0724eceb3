Imports System.Reflection
Imports System.Threading

''' <summary>
''' Runs each test body on one STA thread with a Windows Forms synchronization context, as the
''' program runs, and closes every MessageBox that opens while a test pumps, keeping its text.
''' </summary>
Public Module Ui
    Private ReadOnly Work As New Concurrent.BlockingCollection(Of Action)
    Private ReadOnly UiThread As Thread = StartUiThread()
    Public ReadOnly Messages As New List(Of String)
    Private ReadOnly Seen As New HashSet(Of Form)
    ''' <summary>Forms for which this answers True are closed, as a person closes a dialog.</summary>
    Public CloseWhen As Func(Of Form, Boolean) = Function(f) False

    Private Function StartUiThread() As Thread
        Dim t As New Thread(
            Sub()
                SynchronizationContext.SetSynchronizationContext(New WindowsFormsSynchronizationContext())
                Dim closer As New System.Windows.Forms.Timer With {.Interval = 50}
                AddHandler closer.Tick, AddressOf CloseDialogs
                closer.Start()
                For Each body In Work.GetConsumingEnumerable()
                    body()
                Next
            End Sub)
        t.SetApartmentState(ApartmentState.STA)
        t.IsBackground = True
        t.Start()
        Return t
    End Function

    Private Sub CloseDialogs(sender As Object, e As EventArgs)
        ' A box under another one may stay open at the first try, so each tick tries again; its
        ' text counts once.
        For Each box In Application.OpenForms.Cast(Of Form).Where(Function(f) f.GetType().Name = "MessageBoxForm").ToList()
            If Seen.Add(box) Then Messages.Add(CStr(box.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(box)))
            box.Close()
        Next
        For Each done In Application.OpenForms.Cast(Of Form).Where(CloseWhen).ToList()
            done.Close()
        Next
    End Sub

    Public Sub Run(body As Action)
        Dim failure As Exception = Nothing
        Using done As New ManualResetEventSlim()
            Work.Add(Sub()
                         Messages.Clear()
                         Seen.Clear()
                         CloseWhen = Function(f) False
                         Try
                             body()
                         Catch ex As Exception
                             failure = ex
                         Finally
                             For Each f In Application.OpenForms.Cast(Of Form).ToList()
                                 f.Dispose()
                             Next
                             done.Set()
                         End Try
                     End Sub)
            done.Wait()
        End Using
        If failure IsNot Nothing Then Runtime.ExceptionServices.ExceptionDispatchInfo.Capture(failure).Throw()
    End Sub

    Public Sub PumpUntil(condition As Func(Of Boolean), Optional seconds As Integer = 30)
        Dim deadline = DateTime.UtcNow.AddSeconds(seconds)
        While Not condition() AndAlso DateTime.UtcNow < deadline
            Application.DoEvents()
            Thread.Sleep(10)
        End While
        Assert.True(condition(), "timed out; messages: " & String.Join(" | ", Messages))
    End Sub

    ''' <summary>Calls a form's event handler as a click on that control does.</summary>
    Public Sub Click(form As Form, handler As String)
        form.GetType().GetMethod(handler, BindingFlags.NonPublic Or BindingFlags.Public Or BindingFlags.Instance).Invoke(form, {form, EventArgs.Empty})
    End Sub

    ''' <summary>A control that the designer declares Private.</summary>
    Public Function Part(Of T)(form As Form, name As String) As T
        Return CType(form.GetType().GetProperty(name, BindingFlags.NonPublic Or BindingFlags.Public Or BindingFlags.Instance).GetValue(form), T)
    End Function
End Module
