Imports System.IO
Imports System.Reflection

<Assembly: Xunit.CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' What the tests of both programs share: a working folder that stands for drive C:, mouse
''' events raised on a control, and answers to the message boxes the programs show.
''' </summary>
Friend Module Helpers
    ''' <summary>The repository's stubs/ folder, beside tests/.</summary>
    Friend ReadOnly StubsFolder As String = Path.GetFullPath(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "../../../../stubs"))

    ''' <summary>Makes an empty folder and makes it the working folder, standing for drive C:.</summary>
    Friend Function NewDrive() As String
        Dim drive = Path.Combine(Path.GetTempPath(), "esmp-test-" & Path.GetRandomFileName())
        Directory.CreateDirectory(drive)
        Environment.CurrentDirectory = drive
        Return drive
    End Function

    ''' <summary>Calls a control's protected On... method, as Windows Forms does for a real mouse.</summary>
    Friend Sub Raise(control As Control, method As String, Optional e As EventArgs = Nothing)
        If e Is Nothing Then e = New MouseEventArgs(MouseButtons.Left, 1, 5, 5, 0)
        GetType(Control).GetMethod(method, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(control, {e})
    End Sub

    ''' <summary>Runs a program to its end, or for 30 seconds at most.</summary>
    Friend Sub Run(program As String, args As String)
        Dim p = Process.Start(New ProcessStartInfo(program, args) With {.UseShellExecute = False})
        If Not p.WaitForExit(30000) Then p.Kill()
    End Sub
End Module

''' <summary>
''' Answers the message boxes shown while it lives, in turn, with the given button texts (closing those
''' left over), and keeps each box's "title: text".
''' </summary>
Friend Class MsgBoxAnswers
    Implements IDisposable
    Friend ReadOnly Seen As New List(Of String)
    Private ReadOnly answers As Queue(Of String)
    Private ReadOnly answered As New HashSet(Of Form)
    Private WithEvents Ticker As New Timer With {.Interval = 200, .Enabled = True}

    Friend Sub New(ParamArray answers As String())
        Me.answers = New Queue(Of String)(answers)
    End Sub

    Private Sub Ticker_Tick(sender As Object, e As EventArgs) Handles Ticker.Tick
        Dim box = Application.OpenForms.Cast(Of Form).FirstOrDefault(Function(f) f.GetType().Name = "MessageBoxForm" AndAlso Not answered.Contains(f))
        If box Is Nothing Then Return
        answered.Add(box)
        Seen.Add(box.Text & ": " & CStr(box.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(box)))
        Dim answer = If(answers.Count > 0, answers.Dequeue(), "")
        Dim button = box.Controls.OfType(Of Button)().FirstOrDefault(Function(b) b.Text = answer)
        If button Is Nothing Then box.Close() Else button.PerformClick()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Ticker.Dispose()
    End Sub
End Class
