Namespace My

    Partial Friend Class MyApplication

        ' The start: the application framework opens frmMain as the main window.
        Protected Overrides Sub OnCreateMainForm()
            Me.MainForm = Global.GRGraph.frmMain
        End Sub

    End Class

End Namespace
