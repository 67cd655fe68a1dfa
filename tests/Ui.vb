''' <summary>
''' Runs each test's body on one thread that makes the forms and pumps their messages, as the
''' program's UI thread does; the forms' default instances (My.Forms) belong to that thread.
''' </summary>
Friend Module Ui
    Private ReadOnly work As New BlockingCollection(Of Action)
    Private ReadOnly worker As Thread = StartWorker()
    Private uiFailure As Exception

    Private Function StartWorker() As Thread
        Dim thread As New Thread(
            Sub()
                AddHandler Application.ThreadException, Sub(sender, e) uiFailure = e.Exception
                For Each item As Action In work.GetConsumingEnumerable()
                    item()
                Next
            End Sub)
        thread.IsBackground = True
        thread.SetApartmentState(ApartmentState.STA)
        thread.Start()
        Return thread
    End Function

    ''' <summary>Runs body on the UI thread; what it or an event handler throws fails the test.</summary>
    Public Sub Run(ByVal body As Action)
        Dim failure As Exception = Nothing
        Using done As New ManualResetEventSlim()
            work.Add(Sub()
                         uiFailure = Nothing
                         Try
                             body()
                         Catch ex As Exception
                             failure = ex
                         End Try
                         failure = If(failure, uiFailure)
                         done.Set()
                     End Sub)
            done.Wait()
        End Using
        If failure IsNot Nothing Then Throw New TargetInvocationException(failure)
    End Sub

    ''' <summary>
    ''' Makes and shows the program's main form afresh from the default settings, as My.Application
    ''' starts it, and lets its load run.
    ''' </summary>
    Public Function StartForm1(Optional ByVal keepSettings As Boolean = False) As Form1
        DisposeForms()
        Try
            If Not keepSettings Then DeleteSetting("SRM9000")
        Catch ex As ArgumentException
            ' Nothing saved yet.
        End Try
        Environment.SetEnvironmentVariable("SRMDRVR_RX", Nothing)
        MyProject.Forms.Form1.Show()
        Pump(100)
        Return MyProject.Forms.Form1
    End Function

    Public Sub DisposeForms()
        MyProject.Forms.Form1 = Nothing
        MyProject.Forms.options = Nothing
    End Sub

    Public Sub Pump(ByVal milliseconds As Integer)
        WaitUntil(Function() False, milliseconds)
    End Sub

    ''' <summary>Pumps messages until condition holds or the time is up; returns the condition.</summary>
    Public Function WaitUntil(ByVal condition As Func(Of Boolean), Optional ByVal milliseconds As Integer = 5000) As Boolean
        Dim clock As Stopwatch = Stopwatch.StartNew()
        Do Until condition() OrElse clock.ElapsedMilliseconds > milliseconds
            Application.DoEvents()
            Thread.Sleep(10)
        Loop
        Return condition()
    End Function

    ''' <summary>
    ''' Hands the next modal form (a dialog or a message box) to answer from inside its own loop,
    ''' then closes it if answer left it open. Disposing the returned timer stops the watch.
    ''' </summary>
    Public Function WhenModal(ByVal answer As Action(Of Form)) As IDisposable
        Dim timer As New System.Windows.Forms.Timer With {.Interval = 50}
        AddHandler timer.Tick,
            Sub()
                Dim dialog As Form = Application.OpenForms.Cast(Of Form)().FirstOrDefault(Function(form) form.Modal AndAlso form.Visible)
                If dialog Is Nothing Then Return
                timer.Dispose()
                answer(dialog)
                If dialog.Visible Then dialog.Close()
            End Sub
        timer.Start()
        Return timer
    End Function

    ''' <summary>The text of a message box (Mono's message box form keeps it in msgbox_text).</summary>
    Public Function MessageText(ByVal box As Form) As String
        Return CStr(box.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(box))
    End Function

    ''' <summary>Raises a control's protected event method, as Windows does for a user's input.</summary>
    Public Sub Raise(ByVal target As Object, ByVal method As String, ByVal e As EventArgs)
        target.GetType().GetMethod(method, BindingFlags.NonPublic Or BindingFlags.Instance, Nothing, {e.GetType()}, Nothing).Invoke(target, {e})
    End Sub

    Public Sub PressPtt(ByVal form As Form1)
        Raise(form.pttbutton, "OnMouseDown", New MouseEventArgs(MouseButtons.Left, 1, 10, 10, 0))
    End Sub

    Public Sub ReleasePtt(ByVal form As Form1)
        Raise(form.pttbutton, "OnMouseUp", New MouseEventArgs(MouseButtons.Left, 1, 10, 10, 0))
    End Sub

    <DllImport("libc", SetLastError:=True)>
    Private Function dup(ByVal fd As Integer) As Integer
    End Function

    <DllImport("libc", SetLastError:=True)>
    Private Function dup2(ByVal fd As Integer, ByVal fd2 As Integer) As Integer
    End Function

    <DllImport("libc", SetLastError:=True)>
    Private Function close(ByVal fd As Integer) As Integer
    End Function

    ''' <summary>
    ''' What the stand-ins (radio driver, speech) write to standard error while body runs: the
    ''' messages the radio got, the text handed to espeak-ng.
    ''' </summary>
    Public Function StandardErrorOf(ByVal body As Action) As String
        Dim path As String = IO.Path.GetTempFileName()
        Dim saved As Integer = dup(2)
        Using capture As New FileStream(path, FileMode.Create, FileAccess.Write, FileShare.ReadWrite)
            dup2(CInt(capture.SafeFileHandle.DangerousGetHandle()), 2)
            Try
                body()
            Finally
                dup2(saved, 2)
                close(saved)
            End Try
        End Using
        Dim text As String = File.ReadAllText(path)
        File.Delete(path)
        Return text
    End Function
End Module

''' <summary>
''' A socat pty pair standing in for a serial cable: the program's end is linked as name (COM3,
''' COM9) in the working directory, where Mono opens that port; the far end as name-far.
''' </summary>
Friend Class VirtualPort
    Implements IDisposable

    Private ReadOnly name As String
    Private ReadOnly socat As Process

    Public Sub New(ByVal name As String)
        Me.name = name
        socat = Process.Start("socat", String.Format("pty,link={0},raw,echo=0 pty,link={0}-far,raw,echo=0", name))
        WaitUntil(Function() File.Exists(name) AndAlso File.Exists(name & "-far"))
    End Sub

    Public Sub Write(ByVal text As String)
        Using far As New FileStream(name & "-far", FileMode.Open, FileAccess.Write)
            Dim bytes As Byte() = System.Text.Encoding.ASCII.GetBytes(text)
            far.Write(bytes, 0, bytes.Length)
        End Using
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        socat.Kill()
        socat.WaitForExit()
        File.Delete(name)
        File.Delete(name & "-far")
    End Sub
End Class

''' <summary>The tests that use the forms share one collection, whose end disposes the forms.</summary>
<CollectionDefinition("UI")>
Public Class UiCollection
    Implements ICollectionFixture(Of UiCollection), IDisposable

    Public Sub Dispose() Implements IDisposable.Dispose
        Run(AddressOf DisposeForms)
    End Sub
End Class
