Imports System.IO
Imports Xunit

Public Class InstallerTests
    ''' <summary>
    ''' Both sides of the file check are sorted, so the order of these four names does not matter;
    ''' each name is joined to a folder string that ends in a backslash.
    ''' </summary>
    Private Shared ReadOnly Installed As String() = {"ES-Music Player.exe", "Interop.WMPLib.dll", "AxInterop.WMPLib.dll", "esmp_uninstaller.exe"}
    ''' <summary>
    ''' On Unix a backslash is not a path separator, so this whole string is one relative file name
    ''' in the working folder, not a path on a drive.
    ''' </summary>
    Private Const Player = "C:\Program Files\ES-Music\ES-Music Player.exe"

    ''' <summary>Opens the installer with the two options set, clicks Install and answers "Done".</summary>
    Private Shared Function Install(shortcut As Boolean, runAfter As Boolean) As Form
        Dim form = Shown("installer")
        CType(form.Controls("CheckBox1"), CheckBox).Checked = shortcut
        CType(form.Controls("CheckBox2"), CheckBox).Checked = runAfter
        ' The answers are set up before the click because PerformClick returns only once the
        ' install's message box has been answered; Seen then proves that exactly one box, "Done",
        ' came up.
        Using boxes As New MsgBoxAnswers("OK")
            Click(form, "ButtonD1")
            Assert.Equal({"Done: ES-Music Player successfuly installed"}, boxes.Seen)
        End Using
        ' The form is returned still open so that callers can check its buttons; each caller
        ' disposes it.
        Return form
    End Function

    <Fact>
    Public Sub StartShowsTheCentredWindowWithBothOptionsChecked()
        Using form = Shown("installer")
            Dim screen = Windows.Forms.Screen.PrimaryScreen.WorkingArea
            Assert.Equal(FormBorderStyle.None, form.FormBorderStyle)
            ' Integer halving with \ can leave the two centres a pixel apart: a width of 401
            ' halves to 200, not 200.5.
            Assert.InRange(form.Left + form.Width \ 2 - (screen.Left + screen.Width \ 2), -1, 1)
            Assert.InRange(form.Top + form.Height \ 2 - (screen.Top + screen.Height \ 2), -1, 1)
            Assert.Equal("ES-Music Player Installer", form.Controls("Label2").Text)
            Assert.NotEmpty(form.Controls("Label1").Text)
            Assert.Equal({"Create Desktop ShortCut", "Run After Install"}, {"CheckBox1", "CheckBox2"}.Select(Function(n) form.Controls(n).Text))
            Assert.True({"CheckBox1", "CheckBox2"}.All(Function(n) CType(form.Controls(n), CheckBox).Checked))
            Assert.Equal({"Install", "Exit", "×"}, {"ButtonD1", "ButtonD2", "ButtonH1"}.Select(Function(n) form.Controls(n).Text))
        End Using
    End Sub

    ''' <summary>
    ''' The four files go under "Program Files (x86)" where that folder exists, else under "Program
    ''' Files"; an ES-Music folder already there has its files overwritten.
    ''' </summary>
    <Theory>
    <InlineData(False, False)>
    <InlineData(False, True)>
    <InlineData(True, False)>
    <InlineData(True, True)>
    Public Sub InstallWritesTheFourFiles(x86 As Boolean, existing As Boolean)
        Dim drive = NewDrive()
        Dim folder = If(x86, "C:\Program Files (x86)\ES-Music\", "C:\Program Files\ES-Music\")
        ' The installer picks the x86 folder only if it already exists, so it is made here before
        ' the install.
        If x86 Then Directory.CreateDirectory("C:\Program Files (x86)")
        If existing Then
            ' GetFiles lists only files, so this folder entry is not counted among the four names
            ' checked below.
            Directory.CreateDirectory(folder.TrimEnd("\"c))
            For Each name In Installed
                File.WriteAllText(folder & name, "old")
            Next
        End If
        Using form = Install(False, False)
            ' The pattern "C:*.*" matches every entry in the drive folder whose name starts with
            ' C: and has a dot. Path.GetFileName returns the whole backslashed name. So the two
            ' sorted lists are equal only if the install wrote exactly the four files and nothing
            ' else.
            Assert.Equal(Installed.Select(Function(n) folder & n).OrderBy(Function(n) n), Directory.GetFiles(drive, "C:*.*").Select(AddressOf Path.GetFileName).OrderBy(Function(n) n))
            Assert.Equal(File.ReadAllBytes(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "esmp_uninstaller.exe")), File.ReadAllBytes(folder & "esmp_uninstaller.exe"))
            ' With existing set, this shows the "old" files were overwritten; without it, the
            ' check holds anyway.
            Assert.True(Installed.All(Function(n) File.ReadAllText(folder & n) <> "old"))
            Assert.True(form.Controls("ButtonD2").Enabled AndAlso form.Controls("ButtonH1").Enabled)
        End Using
    End Sub

    <Fact>
    Public Sub InstallCreatesTheDesktopShortcut()
        NewDrive()
        ' The text read back is the shortcut's TargetPath, because the WshShell class above saves
        ' a shortcut as a plain file holding only that text.
        Dim shortcut = Environment.GetFolderPath(Environment.SpecialFolder.DesktopDirectory) & "\ES-Music Player.lnk"
        Try
            Install(True, False).Dispose()
            Assert.Equal(Player, File.ReadAllText(shortcut))
        Finally
            ' The desktop lies outside the drive folder, so the shortcut is deleted here even on
            ' failure, or it would carry over into later runs.
            File.Delete(shortcut)
        End Try
    End Sub

    ''' <summary>Mono starts "C:\Program Files\..." from "/Program Files/...", linked here as run.sh does.</summary>
    <Fact>
    Public Sub InstallRunsThePlayer()
        Dim drive = NewDrive()
        Directory.CreateDirectory("/Program Files/ES-Music")
        ' Path.Combine gives the absolute location of the installed file in the drive folder; -sfn
        ' replaces any link an earlier run left behind.
        Run("ln", "-sfn """ & Path.Combine(drive, Player) & """ ""/Program Files/ES-Music/ES-Music Player.exe""")
        Try
            Install(False, True).Dispose()
            ' With --sync, xdotool waits until a visible window titled exactly "ES-Music Player"
            ' appears; Run returns -1 if none shows within 30 seconds.
            Assert.Equal(0, Run("xdotool", "search --sync --onlyvisible --name ""^ES-Music Player$"""))
        Finally
            ' Done in Finally so the started player never outlives the test, whether or not its
            ' window appeared.
            Run("pkill", "-f ""ES-Music Player.exe""")
        End Try
    End Sub

    ''' <summary>
    ''' A file standing where the ES-Music folder would be created, or a folder standing where an
    ''' existing one's player exe would be written: Retry tries again, Cancel closes.
    ''' </summary>
    <Theory>
    <InlineData(False, False)>
    <InlineData(False, True)>
    <InlineData(True, True)>
    Public Sub FailedInstallAsksToRetryOrCancel(x86 As Boolean, existing As Boolean)
        NewDrive()
        Dim folder = If(x86, "C:\Program Files (x86)\ES-Music", "C:\Program Files\ES-Music")
        If x86 Then Directory.CreateDirectory("C:\Program Files (x86)")
        If existing Then
            ' With existing set, a folder takes the place where the player exe would be written.
            ' Otherwise an empty file takes the folder's own name. Either way the install fails.
            Directory.CreateDirectory(folder)
            Directory.CreateDirectory(folder & "\ES-Music Player.exe")
        Else
            File.WriteAllText(folder, "")
        End If
        Dim form = Shown("installer")
        ' Retry makes the install try again and fail again; Cancel then answers the second box, so
        ' exactly two error boxes are expected.
        Using boxes As New MsgBoxAnswers("Retry", "Cancel")
            Click(form, "ButtonD1")
            Assert.Equal(2, boxes.Seen.Count)
            Assert.All(boxes.Seen, Sub(seen) Assert.EndsWith(": Error occured while trying to install ES-Music Player, Please Close ES-Music Player then Retry", seen))
        End Using
        ' Cancel disposes the form, which is why it is not wrapped in Using.
        Assert.True(form.IsDisposed)
    End Sub

    <Fact>
    Public Sub InstalledUninstallerRemovesWhatInstallPut()
        Dim drive = NewDrive()
        Install(False, False).Dispose()
        RunUninstaller(drive, "C:\Program Files\ES-Music\esmp_uninstaller.exe")
        ' The wait gives the uninstaller time to delete its own exe after its process ends, so
        ' that no "C:" file at all remains.
        Threading.Thread.Sleep(5000)
        Assert.Empty(Directory.GetFiles(drive, "C:*.*"))
    End Sub
End Class
