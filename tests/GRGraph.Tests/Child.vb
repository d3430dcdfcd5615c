''' <summary>
''' Test helper: run as a program of its own by StartTests, so that frmMain reads this
''' process's command line. It starts the application as the program does, and once the main
''' window is idle prints what it shows and closes it.
''' </summary>
Friend Module Child

    Sub Main(args As String())
        Dim app As New Global.GRGraph.My.MyApplication
        AddHandler Application.Idle,
            Sub()
                Dim form = Application.OpenForms.OfType(Of frmMain).FirstOrDefault()
                If form Is Nothing OrElse Not form.Visible Then Return
                Console.WriteLine(String.Join("|", form.TboxFM.Visible, form.Bar_File_Close.Enabled, form.LogLineCount, form.st_LogFile.Text))
                form.Close()
            End Sub
        app.Run(args)
    End Sub

End Module
