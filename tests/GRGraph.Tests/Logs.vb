Imports System.Reflection

''' <summary>
''' Test helper: writes the test logs into a temporary folder, as the instrument writes them,
''' and reads the form's private state.
''' </summary>
Friend Module Logs

    ''' <summary>The test data's folder, emptied at the start of each run.</summary>
    Public ReadOnly Folder As String = Fresh(Path.Combine(Path.GetTempPath(), "GRGraph.Tests"))

    Private Function Fresh(folder As String) As String
        If Directory.Exists(folder) Then Directory.Delete(folder, True)
        Return Directory.CreateDirectory(folder).FullName
    End Function

    ''' <summary>
    ''' Writes count records of 64 bytes, CR LF included, from start at the interval in seconds.
    ''' The value steps 0.50, 0.60 … 1.40 and over again, EXT is 7.00, and the alarm bits of
    ''' record i come from bits(i), "1000" (none) by default. Another lineEnd gives records of
    ''' another length.
    ''' </summary>
    Public Function WriteLog(name As String, start As Date, count As Integer, Optional interval As Integer = 60, Optional bits As Func(Of Integer, String) = Nothing, Optional lineEnd As String = vbCrLf) As String
        Dim file = Path.Combine(Folder, name)
        Using w As New StreamWriter(file)
            For i = 0 To count - 1
                Dim d = start.AddSeconds(interval * i)
                Dim record = String.Join(",", d.ToString("yyyy/MM/dd"), d.ToString("HH mm ss"), " ", (0.5 + (i Mod 10) / 10).ToString("0.00"), "12.00", "07.00", "0", "0", "{0}", If(bits Is Nothing, "1000", bits(i)))
                w.Write(String.Format(record, New String("0"c, 65 - record.Length)) & lineEnd)
            Next
        End Using
        Return file
    End Function

    Public Function WriteText(name As String, ParamArray lines As String()) As String
        Dim file = Path.Combine(Folder, name)
        IO.File.WriteAllText(file, String.Join(vbCrLf, lines))
        Return file
    End Function

    ''' <summary>A private field of the form, such as StartCount or InsetCount.</summary>
    Public Function Field(form As frmMain, name As String) As Object
        Return GetType(frmMain).GetField(name, BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(form)
    End Function

    ''' <summary>The window shown: StartCount and EndCount.</summary>
    Public Function Window(form As frmMain) As Long()
        Return {CLng(Field(form, "StartCount")), CLng(Field(form, "EndCount"))}
    End Function

    ''' <summary>Raises a control's event through its own protected On... method.</summary>
    Public Sub Raise(target As Control, name As String, e As EventArgs)
        target.GetType().GetMethod("On" & name, BindingFlags.NonPublic Or BindingFlags.Instance, Nothing, {e.GetType()}, Nothing).Invoke(target, {e})
    End Sub

    ''' <summary>Types text into a box and presses Enter.</summary>
    Public Sub Enter(form As frmMain, box As TextBox, text As String)
        form.ActiveControl = box
        box.Text = text
        Raise(box, "KeyPress", New KeyPressEventArgs(vbCr))
    End Sub

    ''' <summary>Drags the mouse on the graph from one point to another, as a user draws a box.</summary>
    Public Sub Drag(form As frmMain, x1 As Integer, y1 As Integer, x2 As Integer, y2 As Integer)
        Raise(form.Picture1, "MouseDown", New MouseEventArgs(MouseButtons.Left, 1, x1, y1, 0))
        Raise(form.Picture1, "MouseMove", New MouseEventArgs(MouseButtons.Left, 0, x2, y2, 0))
        Raise(form.Picture1, "MouseUp", New MouseEventArgs(MouseButtons.Left, 1, x2, y2, 0))
    End Sub

    ''' <summary>The top row of the plot area that holds a pixel of the colour, or -1.</summary>
    Public Function TopRow(form As frmMain, colour As Color) As Integer
        Dim img = DirectCast(form.Picture1.Image, Bitmap)
        For y = 0 To img.Height - 1
            For x = 50 To img.Width - 60
                If img.GetPixel(x, y).ToArgb() = colour.ToArgb() Then Return y
            Next
        Next
        Return -1
    End Function

    ''' <summary>An answer that does act with the dialog's controls, then presses its button named press.</summary>
    Public Function Fill(act As Action(Of Control()), press As String) As Action(Of Form)
        Return Sub(f)
                   act(All(f).ToArray())
                   All(f).OfType(Of Button).First(Function(b) b.Text = press).PerformClick()
               End Sub
    End Function

    Private Function All(c As Control) As IEnumerable(Of Control)
        Return c.Controls.Cast(Of Control).SelectMany(Function(k) {k}.Concat(All(k)))
    End Function

End Module
