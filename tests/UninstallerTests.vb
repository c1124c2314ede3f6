Imports System.IO
Imports Xunit

Public Class UninstallerTests
    Private Shared ReadOnly PlayerFiles As String() = {"ES-Music Player.exe", "Interop.WMPLib.dll", "AxInterop.WMPLib.dll"}

    Private Shared Function Shown() As esmp_uninstaller.Form1
        Dim form As New esmp_uninstaller.Form1()
        form.Show()
        Return form
    End Function

    <Fact>
    Public Sub StartShowsTheBorderlessWindow()
        Using form = Shown()
            Assert.Equal(FormBorderStyle.None, form.FormBorderStyle)
            Assert.Equal("ES-Music Player Uninstaller", form.Controls("Label2").Text)
            Assert.NotEmpty(form.Controls("Label1").Text)
            Assert.Equal({"Uninstall", "Exit", "×"}, {"ButtonD1", "ButtonD2", "ButtonH1"}.Select(Function(n) form.Controls(n).Text))
        End Using
    End Sub

    <Theory>
    <InlineData("PictureBox1")>
    <InlineData("Label2")>
    Public Sub DraggingTheStripMovesTheWindow(strip As String)
        Using form = Shown()
            Dim handle = form.Controls(strip)
            Dim start = form.Location
            Cursor.Position = New Point(start.X + 50, start.Y + 10)
            Raise(handle, "OnMouseDown")
            Cursor.Position = New Point(start.X + 80, start.Y + 30)
            Raise(handle, "OnMouseMove")
            Assert.Equal(New Point(start.X + 30, start.Y + 20), form.Location)
            Raise(handle, "OnMouseUp")
            Cursor.Position = New Point(start.X + 200, start.Y + 200)
            Raise(handle, "OnMouseMove")
            Assert.Equal(New Point(start.X + 30, start.Y + 20), form.Location)
        End Using
    End Sub

    <Theory>
    <InlineData("ButtonD2")>
    <InlineData("ButtonH1")>
    Public Sub ExitAndCloseEndTheProgram(button As String)
        Dim form = Shown()
        CType(form.Controls(button), Button).PerformClick()
        Assert.True(form.IsDisposed)
    End Sub

    <Theory>
    <InlineData("ButtonD1")>
    <InlineData("ButtonH1")>
    Public Sub ButtonsChangeTheirImageWithTheMouse(name As String)
        Using form = Shown()
            Dim button = form.Controls(name)
            Dim color = Function() CType(button.BackgroundImage, Bitmap).GetPixel(0, 0)
            Dim normal = color()
            Raise(button, "OnMouseEnter", EventArgs.Empty)
            Dim hover = color()
            Raise(button, "OnMouseDown")
            Dim active = color()
            Raise(button, "OnMouseLeave", EventArgs.Empty)
            Assert.Equal(3, {normal, hover, active}.Distinct().Count())
            Assert.Equal(normal, color())
        End Using
    End Sub

    ''' <summary>
    ''' Runs a copy of the built uninstaller as its own process, with stubs/ on PATH, clicks
    ''' Uninstall and OK, and watches the copy delete itself about three seconds after it ends.
    ''' </summary>
    <Theory>
    <InlineData(True)>
    <InlineData(False)>
    Public Sub UninstallRemovesThePlayerThenItself(installed As Boolean)
        Application.DoEvents() ' lets the host take down the windows of the forms that earlier tests closed
        Dim drive = NewDrive()
        Dim other = "C:\Program Files\ES-Music\playlist.m3u"
        File.WriteAllText(other, "")
        If installed Then
            For Each folder In {"C:\Program Files (x86)\ES-Music\", "C:\Program Files\ES-Music\"}
                For Each name In PlayerFiles
                    File.WriteAllText(folder & name, "")
                Next
            Next
        End If
        Dim copy = Path.Combine(drive, "esmp_uninstaller.exe")
        File.Copy(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "esmp_uninstaller.exe"), copy)
        Dim start As New ProcessStartInfo("mono", "esmp_uninstaller.exe") With {.UseShellExecute = False, .WorkingDirectory = drive}
        start.EnvironmentVariables("PATH") = StubsFolder & ":" & start.EnvironmentVariables("PATH")
        Dim uninstaller = Process.Start(start)
        Try
            Run("xdotool", "search --sync --onlyvisible --name ^Uninstall$ mousemove --window %1 20 10 click 1")
            Run("xdotool", "search --sync --onlyvisible --name ^Done$")
            Assert.Equal({other}, Directory.GetFiles(drive, "C:*").Select(AddressOf Path.GetFileName))
            Run("xdotool", "search --sync --onlyvisible --name ^OK$ mousemove --window %1 5 5 click 1")
            Assert.True(uninstaller.WaitForExit(10000))
            Assert.True(File.Exists(copy))
            Threading.Thread.Sleep(5000)
            Assert.False(File.Exists(copy))
        Finally
            If Not uninstaller.HasExited Then uninstaller.Kill()
        End Try
    End Sub

    ''' <summary>A player file that can't be deleted: Retry tries again, Cancel closes the window.</summary>
    <Fact>
    Public Sub LockedPlayerFileAsksToRetryOrCancel()
        NewDrive()
        Dim locked = "C:\Program Files\ES-Music\ES-Music Player.exe"
        File.WriteAllText(locked, "")
        Run("chattr", "+i """ & Path.GetFullPath(locked) & """")
        Try
            Dim form = Shown()
            Using boxes As New MsgBoxAnswers("Retry", "Cancel")
                CType(form.Controls("ButtonD1"), Button).PerformClick()
                Assert.Equal(Enumerable.Repeat("Error: Please Close ES-Music Player and click Retry", 2), boxes.Seen)
            End Using
            Assert.True(form.IsDisposed)
            Assert.True(File.Exists(locked))
        Finally
            Run("chattr", "-i """ & Path.GetFullPath(locked) & """")
        End Try
    End Sub
End Class
