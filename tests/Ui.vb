Imports System.Reflection

''' <summary>
''' Acts as a user would where a job asks through a modal box or the mouse, and makes the images
''' that the tests open.
''' </summary>
Friend Module Ui

    Private ReadOnly answers As New Queue(Of Action(Of Form))
    Private ReadOnly answered As New List(Of Form)
    ''' <summary>The texts of the message boxes answered so far.</summary>
    Friend ReadOnly Said As New List(Of String)

    ''' <summary>
    ''' Answers the next modal box that opens on this thread: types fileName into a file dialog's
    ''' name box and picks the file type typeIndex where given, then presses the button press.
    ''' </summary>
    Sub Answer(press As String, Optional fileName As String = Nothing, Optional typeIndex As Integer = -1)
        answers.Enqueue(
            Sub(box)
                Dim text = box.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance)
                If text IsNot Nothing Then Said.Add(text.GetValue(box))
                Dim names = box.Controls.OfType(Of ComboBox)().Where(Function(c) c.GetType() Is GetType(ComboBox)).OrderBy(Function(c) c.Top).ToList()
                If fileName IsNot Nothing Then names(0).Text = fileName
                If typeIndex >= 0 Then names(1).SelectedIndex = typeIndex
                box.Controls.OfType(Of Button)().First(Function(b) b.Text = press).PerformClick()
            End Sub)
        Dim t As New Timer With {.Interval = 50}
        AddHandler t.Tick,
            Sub()
                Dim box = Application.OpenForms.Cast(Of Form)().FirstOrDefault(Function(f) f.Modal And Not answered.Contains(f))
                If box Is Nothing Then Return
                t.Stop()
                answered.Add(box)
                If answers.Count > 0 Then answers.Dequeue()(box)
            End Sub
        t.Start()
    End Sub

    ''' <summary>Drops the answers that no box took, as when a test failed before its box.</summary>
    Sub Forget()
        answers.Clear()
    End Sub

    ''' <summary>Raises a mouse event (OnMouseDown, OnMouseMove, OnMouseUp) on a control.</summary>
    Sub Mouse(c As Control, handler As String, x As Integer, y As Integer, Optional button As MouseButtons = MouseButtons.Left)
        c.GetType().GetMethod(handler, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(c, {New MouseEventArgs(button, 1, x, y, 0)})
    End Sub

    ''' <summary>Raises a control's event that has no arguments of its own (OnClick, OnDoubleClick).</summary>
    Sub Raise(c As Control, handler As String)
        c.GetType().GetMethod(handler, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(c, {EventArgs.Empty})
    End Sub

    ''' <summary>
    ''' A w x h image whose red has vertical stripes of period 8 pixels around 127 (amplitude 100),
    ''' whose green is x and whose blue is y, both modulo 256.
    ''' </summary>
    Function Striped(w As Integer, h As Integer) As Bitmap
        Dim bm As New Bitmap(w, h)
        For y = 0 To h - 1
            For x = 0 To w - 1
                bm.SetPixel(x, y, Color.FromArgb(CInt(127 + 100 * Math.Sin(2 * Math.PI * x / 8)), x Mod 256, y Mod 256))
            Next
        Next
        Return bm
    End Function

    ''' <summary>How far red strays from Striped's 127 on average along row y.</summary>
    Function Stray(bm As Bitmap, y As Integer) As Double
        Return Enumerable.Range(0, bm.Width).Average(Function(x) Math.Abs(bm.GetPixel(x, y).R - 127))
    End Function

    ''' <summary>Saves Striped(w, h) in a new temporary file of the given format.</summary>
    Function StripedFile(w As Integer, h As Integer, format As Imaging.ImageFormat) As String
        Dim path = TempFile(format.ToString().ToLower())
        Striped(w, h).Save(path, format)
        Return path
    End Function

    Function TempFile(extension As String) As String
        Return IO.Path.Combine(IO.Path.GetTempPath(), Guid.NewGuid().ToString() & "." & extension)
    End Function

End Module

''' <summary>
''' Closes the windows that a test opened, so that the next test, which may run on another
''' thread, meets none of them.
''' </summary>
Public MustInherit Class FormTest
    Implements IDisposable

    Public Sub Dispose() Implements IDisposable.Dispose
        Forget()
        For Each f In Application.OpenForms.Cast(Of Form)().ToList()
            f.Dispose()
        Next
    End Sub

End Class
