Imports System.IO
Imports Xunit

Public Class UninstallerTests
    <Fact>
    Public Sub StartShowsTheBorderlessWindow()
        Using form = Shown("uninstaller")
            Assert.Equal(FormBorderStyle.None, form.FormBorderStyle)
            Assert.Equal("ES-Music Player Uninstaller", form.Controls("Label2").Text)
            Assert.NotEmpty(form.Controls("Label1").Text)
            Assert.Equal({"Uninstall", "Exit", "×"}, {"ButtonD1", "ButtonD2", "ButtonH1"}.Select(Function(n) form.Controls(n).Text))
        End Using
    End Sub

    ''' <summary>
    ''' Runs a copy of the built uninstaller as its own process and watches it delete the player's
    ''' files, and nothing else, then itself about three seconds after it ends.
    ''' </summary>
    <Theory>
    <InlineData(True)>
    <InlineData(False)>
    Public Sub UninstallRemovesThePlayerThenItself(installed As Boolean)
        Dim drive = NewDrive()
        Dim other = "C:\Program Files\ES-Music\playlist.m3u"
        ' Not a player file, so it must survive the uninstall.
        File.WriteAllText(other, "")
        If installed Then
            ' Both folders get the three player files; the uninstaller must clear them from both.
            For Each folder In {"C:\Program Files (x86)\ES-Music\", "C:\Program Files\ES-Music\"}
                For Each name In {"ES-Music Player.exe", "Interop.WMPLib.dll", "AxInterop.WMPLib.dll"}
                    File.WriteAllText(folder & name, "")
                Next
            Next
        End If
        Dim copy = Path.Combine(drive, "esmp_uninstaller.exe")
        ' The copy has a plain name without "C:", so the "C:*" listing below never includes it;
        ' its removal is checked separately.
        File.Copy(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "esmp_uninstaller.exe"), copy)
        RunUninstaller(drive, copy)
        ' Right after the process ends, only the other file is left. With installed False, the
        ' missing player files still lead to "Done", which RunUninstaller asserts.
        Assert.Equal({other}, Directory.GetFiles(drive, "C:*").Select(AddressOf Path.GetFileName))
        Assert.True(File.Exists(copy))
        Threading.Thread.Sleep(5000)
        ' The copy still existed when the process ended and is gone five seconds later, so it was
        ' deleted after its process ended.
        Assert.False(File.Exists(copy))
    End Sub

    ''' <summary>A player file that can't be deleted: Retry tries again, Cancel closes the window.</summary>
    <Fact>
    Public Sub LockedPlayerFileAsksToRetryOrCancel()
        NewDrive()
        Dim locked = "C:\Program Files\ES-Music\ES-Music Player.exe"
        File.WriteAllText(locked, "")
        ' The immutable flag makes the delete fail whatever process holds the file.
        Run("chattr", "+i """ & Path.GetFullPath(locked) & """")
        Try
            Dim form = Shown("uninstaller")
            Using boxes As New MsgBoxAnswers("Retry", "Cancel")
                Click(form, "ButtonD1")
                ' The first box is answered Retry, which fails again; the second is answered
                ' Cancel.
                Assert.Equal(Enumerable.Repeat("Error: Please Close ES-Music Player and click Retry", 2), boxes.Seen)
            End Using
            Assert.True(form.IsDisposed)
            Assert.True(File.Exists(locked))
        Finally
            ' Cleared in Finally, or the file could not be deleted later.
            Run("chattr", "-i """ & Path.GetFullPath(locked) & """")
        End Try
    End Sub
End Class
