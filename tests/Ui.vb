Imports System.Collections.Concurrent
Imports System.Reflection
Imports System.Threading

''' <summary>
''' Runs test bodies on one UI thread, as the program runs its forms: WinForms hands every
''' BackgroundWorker completion to the first UI thread. A timer on that thread keeps the text of
''' every message box and answers it with Yes or OK.
''' </summary>
Module Ui
    ''' <summary>
    ''' Shared by the caller and the UI thread's timer, and every access locks the list itself. Run
    ''' clears it before each body, so Said sees only the boxes raised during the current test.
    ''' </summary>
    Public ReadOnly Messages As New List(Of String)
    ''' <summary>
    ''' The single UI thread drains this queue, so bodies run one at a time in the order they were
    ''' added.
    ''' </summary>
    Private ReadOnly work As New BlockingCollection(Of Action)
    Private uiThread As Thread

    Public Sub Run(body As Action)
        If uiThread Is Nothing Then
            uiThread = New Thread(Sub()
                                      SynchronizationContext.SetSynchronizationContext(New WindowsFormsSynchronizationContext())
                                      Dim timer As New Windows.Forms.Timer With {.Interval = 100}
                                      AddHandler timer.Tick, AddressOf AnswerMessageBoxes
                                      timer.Start()
                                      ' GetConsumingEnumerable blocks while the queue is empty, so
                                      ' this thread never exits on its own.
                                      For Each item As Action In work.GetConsumingEnumerable()
                                          item()
                                      Next
                                  End Sub) With {.IsBackground = True}
            ' WinForms needs a single-threaded apartment, and the apartment must be set before
            ' Start.
            uiThread.SetApartmentState(ApartmentState.STA)
            uiThread.Start()
        End If
        SyncLock Messages
            Messages.Clear()
        End SyncLock
        Dim failure As Exception = Nothing
        Using finished As New ManualResetEventSlim()
            work.Add(Sub()
                         Try
                             body()
                         Catch ex As Exception
                             failure = ex
                         Finally
                             finished.Set()
                         End Try
                     End Sub)
            ' The caller blocks until the body ends; failure is read only after this wait.
            finished.Wait()
        End Using
        ' Rethrows on the caller's thread and keeps the original stack trace.
        If failure IsNot Nothing Then Runtime.ExceptionServices.ExceptionDispatchInfo.Capture(failure).Throw()
    End Sub

    Private Sub AnswerMessageBoxes(sender As Object, e As EventArgs)
        ' ToList takes a copy, so boxes closing during the loop do not change the collection being
        ' enumerated.
        For Each box As Form In Application.OpenForms.Cast(Of Form)().ToList()
            ' Only forms with a private msgbox_text field are treated as message boxes; all other
            ' forms are skipped.
            Dim text As FieldInfo = box.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance)
            If text Is Nothing Then Continue For
            SyncLock Messages
                Messages.Add(CStr(text.GetValue(box)))
            End SyncLock
            Dim buttons As FieldInfo = box.GetType().GetField("msgbox_buttons", BindingFlags.NonPublic Or BindingFlags.Instance)
            ' YesNo boxes get Yes and any other button set gets OK.
            box.DialogResult = If(CType(buttons.GetValue(box), MessageBoxButtons) = MessageBoxButtons.YesNo, DialogResult.Yes, DialogResult.OK)
        Next
    End Sub

    ''' <summary>Pumps the thread's messages until the condition holds or the time is up.</summary>
    Public Sub WaitUntil(condition As Func(Of Boolean), Optional seconds As Integer = 60)
        Dim deadline As Date = Date.Now.AddSeconds(seconds)
        Do Until condition() OrElse Date.Now > deadline
            ' Bodies run on the UI thread, so without DoEvents the timer and posted completions
            ' could not run. A timeout returns silently.
            Application.DoEvents()
            Thread.Sleep(20)
        Loop
    End Sub

    Public Function Said(text As String) As Boolean
        SyncLock Messages
            ' This is a substring match, so part of the text is enough.
            Return Messages.Any(Function(m) m.Contains(text))
        End SyncLock
    End Function
End Module
