Imports System.Reflection
Imports System.Threading

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Test helper: runs a test on an STA thread with frmMain loaded, and answers the message boxes
''' and dialogs that the program shows, in turn, noting what each said.
''' </summary>
Friend Module Gui

    ''' <summary>Answers for the next boxes or dialogs, in order; with none left a box is closed.</summary>
    Public ReadOnly Answers As New Queue(Of Action(Of Form))
    ''' <summary>What each answered box said: its message, or else its title.</summary>
    Public ReadOnly Said As New List(Of String)

    Private ReadOnly Answered As New HashSet(Of Form)

    Public Function Reply(result As DialogResult) As Action(Of Form)
        Return Sub(f) f.DialogResult = result
    End Function

    ''' <summary>
    ''' The queue of the one STA thread that runs every test's window, as the program has one UI
    ''' thread: Mono's Windows Forms and its text drawing keep state per thread.
    ''' </summary>
    Private ReadOnly Jobs As Concurrent.BlockingCollection(Of Action) = StartUiThread()

    Private Function StartUiThread() As Concurrent.BlockingCollection(Of Action)
        Dim queue As New Concurrent.BlockingCollection(Of Action)
        Dim ui As New Thread(
            Sub()
                For Each job In queue.GetConsumingEnumerable()
                    job()
                Next
            End Sub) With {.IsBackground = True}
        ui.SetApartmentState(ApartmentState.STA)
        ui.Start()
        Return queue
    End Function

    Public Sub Run(body As Action(Of frmMain))
        Dim failure As Exception = Nothing
        Answers.Clear()
        Said.Clear()
        Using done As New ManualResetEventSlim
            Jobs.Add(
                Sub()
                    Dim main As frmMain = Nothing
                    Dim ticker As New Windows.Forms.Timer With {.Interval = 50}
                    AddHandler ticker.Tick, Sub() AnswerDialogs(main)
                    ticker.Start()
                    Try
                        main = New frmMain
                        main.Show()
                        Said.Clear()
                        body(main)
                    Catch ex As Exception
                        failure = ex
                    Finally
                        ticker.Dispose()
                        If main IsNot Nothing Then main.Dispose()
                        ' The drawing objects the test left are finalized now, not during the next test.
                        GC.Collect()
                        GC.WaitForPendingFinalizers()
                        done.Set()
                    End Try
                End Sub)
            done.Wait()
        End Using
        If failure IsNot Nothing Then Throw New Exception(failure.Message & " (boxes: " & String.Join(" / ", Said) & ")", failure)
    End Sub

    Private Sub AnswerDialogs(main As Form)
        For Each f As Form In Application.OpenForms.Cast(Of Form).ToArray()
            If f Is main OrElse Not f.Modal OrElse Answered.Contains(f) Then Continue For
            Answered.Add(f)
            Dim text = f.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance)
            Said.Add(If(text Is Nothing, f.Text, CStr(text.GetValue(f))))
            If Answers.Count > 0 Then Answers.Dequeue()(f) Else f.Close()
            Return
        Next
    End Sub

End Module
