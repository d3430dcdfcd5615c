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

    Public Sub Run(body As Action(Of frmMain))
        Dim failure As Exception = Nothing
        Answers.Clear()
        Said.Clear()
        Dim ui As New Thread(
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
                End Try
            End Sub)
        ui.SetApartmentState(ApartmentState.STA)
        ui.Start()
        ui.Join()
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
