Imports System.IO
Imports System.Reflection
Imports Xunit

<Assembly: Xunit.CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' What the tests of both programs share: a working folder that stands for drive C:, mouse
''' events raised on a control, and answers to the message boxes the programs show.
''' </summary>
Friend Module Helpers
    ''' <summary>The repository's stubs/ folder, beside tests/.</summary>
    Friend ReadOnly StubsFolder As String = Path.GetFullPath(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "../../../../stubs"))

    ''' <summary>Opens the main window of the "installer" or the "uninstaller".</summary>
    Friend Function Shown(program As String) As Form
        Dim form As Form = If(program = "installer", New esmp_installer.Form1(), New esmp_uninstaller.Form1())
        form.Show()
        Return form
    End Function

    Friend Sub Click(form As Form, button As String)
        CType(form.Controls(button), Button).PerformClick()
    End Sub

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

    ''' <summary>Runs a program for 30 seconds at most, and returns its exit code (-1 if stopped).</summary>
    Friend Function Run(program As String, args As String) As Integer
        Dim p = Process.Start(New ProcessStartInfo(program, args) With {.UseShellExecute = False})
        If p.WaitForExit(30000) Then Return p.ExitCode
        p.Kill()
        Return -1
    End Function

    ''' <summary>
    ''' Starts an uninstaller exe in the drive folder as its own process, with stubs/ on PATH,
    ''' clicks Uninstall and, once "Done" shows, OK, and waits for the process to end.
    ''' </summary>
    Friend Sub RunUninstaller(drive As String, exe As String)
        Application.DoEvents() ' lets the host take down the windows of the forms that earlier tests closed
        Dim start As New ProcessStartInfo("mono", """" & exe & """") With {.UseShellExecute = False, .WorkingDirectory = drive}
        start.EnvironmentVariables("PATH") = StubsFolder & ":" & start.EnvironmentVariables("PATH")
        Dim uninstaller = Process.Start(start)
        Try
            Run("xdotool", "search --sync --onlyvisible --name ^Uninstall$ mousemove --window %1 20 10 click 1")
            Assert.Equal(0, Run("xdotool", "search --sync --onlyvisible --name ^Done$"))
            Run("xdotool", "search --sync --onlyvisible --name ^OK$ mousemove --window %1 5 5 click 1")
            Assert.True(uninstaller.WaitForExit(10000))
        Finally
            If Not uninstaller.HasExited Then uninstaller.Kill()
        End Try
    End Sub
End Module

''' <summary>
''' Answers the message boxes shown while it lives, in turn, with the given button texts (closing
''' those left over), and keeps each box's "title: text".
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
