' Installs the ES-Music Player by writing four byte-array resources embedded in this program into
' an ES-Music folder under Program Files, then optionally adding a desktop shortcut and launching
' the player. PictureBox1 and Label2 serve as drag handles: their MouseDown, MouseMove and MouseUp
' handlers share the drag flag and the two offset fields to move the form with the cursor.
' ButtonD1 runs the install and disables ButtonH1 and ButtonD2, which both exit the application,
' until the install succeeds. On failure the user can retry, which runs the whole install again,
' or cancel, which closes the form.
Imports System.IO
Imports IWshRuntimeLibrary
Namespace esmp_installer
Public Class Form1
    ''' <summary>
    ''' True only between a MouseDown and MouseUp on PictureBox1 or Label2; the MouseMove handlers
    ''' ignore movement while it is False.
    ''' </summary>
    Dim drag As Boolean = False
    ''' <summary>
    ''' Horizontal distance in screen pixels from the form's left edge to the cursor, captured at
    ''' MouseDown so the form keeps the same grip point throughout the drag.
    ''' </summary>
    Dim mousex As Integer
    ''' <summary>
    ''' Vertical counterpart of mousex, measured from the form's top edge.
    ''' </summary>
    Dim mousey As Integer
    ''' <summary>
    ''' Records the grab offset. Example: form Left is 100 and cursor X is 130, so mousex becomes
    ''' 30; when the cursor later reaches X 200, MouseMove sets Left to 170.
    ''' </summary>
    Private Sub PictureBox1_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PictureBox1.MouseDown
        drag = True
        mousex = Windows.Forms.Cursor.Position.X - Me.Left
        mousey = Windows.Forms.Cursor.Position.Y - Me.Top
    End Sub
    ''' <summary>
    ''' Moves the form so the cursor stays at the recorded offset; cursor and form positions are
    ''' both in screen coordinates, so moving the form does not change the offset.
    ''' </summary>
    Private Sub PictureBox1_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PictureBox1.MouseMove
        If drag Then
            Me.Left = Windows.Forms.Cursor.Position.X - mousex
            Me.Top = Windows.Forms.Cursor.Position.Y - mousey
        End If
    End Sub
    ''' <summary>
    ''' Ends the drag so later mouse movement no longer moves the form.
    ''' </summary>
    Private Sub PictureBox1_MouseUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PictureBox1.MouseUp
        drag = False
    End Sub

    ''' <summary>
    ''' The Label2 handlers repeat the PictureBox1 logic on the same shared fields, so either
    ''' control works as a drag handle.
    ''' </summary>
    Private Sub Label2_MouseUp(sender As Object, e As MouseEventArgs) Handles Label2.MouseUp
        drag = False
    End Sub

    Private Sub Label2_MouseMove(sender As Object, e As MouseEventArgs) Handles Label2.MouseMove
        If drag Then
            Me.Left = Windows.Forms.Cursor.Position.X - mousex
            Me.Top = Windows.Forms.Cursor.Position.Y - mousey
        End If
    End Sub

    Private Sub Label2_MouseDown(sender As Object, e As MouseEventArgs) Handles Label2.MouseDown
        drag = True
        mousex = Windows.Forms.Cursor.Position.X - Me.Left
        mousey = Windows.Forms.Cursor.Position.Y - Me.Top
    End Sub

    Private Sub Form1_Load(sender As Object, e As EventArgs) Handles MyBase.Load
    End Sub

    ''' <summary>
    ''' Exits the whole application, not just this form.
    ''' </summary>
    Private Sub ButtonH1_Click(sender As Object, e As EventArgs) Handles ButtonH1.Click
        Application.Exit()
    End Sub

    Private Sub ButtonD2_Click(sender As Object, e As EventArgs) Handles ButtonD2.Click
        Application.Exit()
    End Sub

    ''' <summary>
    ''' Picks a base folder, creates the ES-Music folder only if it is missing, writes the player,
    ''' two interop DLLs and the uninstaller in that order, then acts on the two checkboxes and
    ''' reports success.
    ''' </summary>
    Private Sub ButtonD1_Click(sender As Object, e As EventArgs) Handles ButtonD1.Click
        ' Keeps the exit buttons unusable while files are written; they are re-enabled only on the
        ' success path, so after an error they stay disabled until a retry succeeds.
        ButtonH1.Enabled = False
        ButtonD2.Enabled = False
        ' If Program Files (x86) exists it becomes the base folder; otherwise C:\Program Files is
        ' used. The four branches below differ only in that base path and in whether the ES-Music
        ' folder is created first, so any change to the install steps has to be made in all four.
        If My.Computer.FileSystem.DirectoryExists("C:\Program Files (x86)") Then
            If My.Computer.FileSystem.DirectoryExists("C:\Program Files (x86)\ES-Music") Then
                ' The folder already exists, so the files are written over any earlier copies.
                Try
                    ' WriteAllBytes replaces an existing file; if any write throws, files already
                    ' written stay on disk and the remaining ones are skipped.
                    File.WriteAllBytes("C:\Program Files (x86)\ES-Music\ES-Music Player.exe", My.Resources.ES_Music_Player)
                    File.WriteAllBytes("C:\Program Files (x86)\ES-Music\Interop.WMPLib.dll", My.Resources.Interop_WMPLib)
                    File.WriteAllBytes("C:\Program Files (x86)\ES-Music\AxInterop.WMPLib.dll", My.Resources.AxInterop_WMPLib)
                    File.WriteAllBytes("C:\Program Files (x86)\ES-Music\esmp_uninstaller.exe", My.Resources.esmp_uninstaller)
                    ' CheckBox2 controls launching and CheckBox1 controls the desktop shortcut.
                    ' With both checked the shortcut is saved before launch; with both cleared
                    ' nothing extra happens but success is still reported.
                    If CheckBox2.Checked = True And CheckBox1.Checked = True Then
                        Dim shell As WshShell = New WshShell
                        Dim DesktopPath As String = Environment.GetFolderPath(Environment.SpecialFolder.DesktopDirectory)
                        ' Builds the .lnk path on the current user's desktop; the shortcut file is
                        ' only written to disk when Save is called.
                        Dim MyShortcut As IWshShortcut = shell.CreateShortcut(DesktopPath + "\" + "ES-Music Player" + ".lnk")
                        MyShortcut.TargetPath = "C:\Program Files (x86)\ES-Music\ES-Music Player.exe"
                        MyShortcut.Save()
                        ' Launch happens only after all four files are written, so the player
                        ' starts with its interop DLLs already beside it.
                        Process.Start("C:\Program Files (x86)\ES-Music\ES-Music Player.exe")

                    ElseIf CheckBox2.Checked = True And CheckBox1.Checked = False Then
                        Process.Start("C:\Program Files (x86)\ES-Music\ES-Music Player.exe")

                    ElseIf CheckBox2.Checked = False And CheckBox1.Checked = True Then
                        Dim shell As WshShell = New WshShell
                        Dim DesktopPath As String = Environment.GetFolderPath(Environment.SpecialFolder.DesktopDirectory)
                        Dim MyShortcut As IWshShortcut = shell.CreateShortcut(DesktopPath + "\" + "ES-Music Player" + ".lnk")
                        MyShortcut.TargetPath = "C:\Program Files (x86)\ES-Music\ES-Music Player.exe"
                        MyShortcut.Save()

                    End If
                    ' Reached only if every write, shortcut save and launch above succeeded
                    ' without throwing.
                    MsgBox("ES-Music Player successfuly installed", MsgBoxStyle.Information, "Done")
                    ButtonH1.Enabled = True
                    ButtonD2.Enabled = True
                Catch ex As Exception
                    ' Retry calls PerformClick, which runs this whole handler again from inside
                    ' this Catch, so each retry adds another nested call. Cancel closes the form
                    ' and leaves any files already written in place.
                    If MsgBox("Error occured while trying to install ES-Music Player, Please Close ES-Music Player then Retry", MsgBoxStyle.RetryCancel) = MsgBoxResult.Retry Then
                        ButtonD1.PerformClick()
                    Else
                        Me.Close()
                    End If
                End Try
            Else
                Try
                    ' Creating the folder inside the Try sends a failure here, such as lacking
                    ' write permission, to the same retry prompt as a failed file write.
                    My.Computer.FileSystem.CreateDirectory("C:\Program Files (x86)\ES-Music")
                    File.WriteAllBytes("C:\Program Files (x86)\ES-Music\ES-Music Player.exe", My.Resources.ES_Music_Player)
                    File.WriteAllBytes("C:\Program Files (x86)\ES-Music\Interop.WMPLib.dll", My.Resources.Interop_WMPLib)
                    File.WriteAllBytes("C:\Program Files (x86)\ES-Music\AxInterop.WMPLib.dll", My.Resources.AxInterop_WMPLib)
                    File.WriteAllBytes("C:\Program Files (x86)\ES-Music\esmp_uninstaller.exe", My.Resources.esmp_uninstaller)
                    If CheckBox2.Checked = True And CheckBox1.Checked = True Then
                        Dim shell As WshShell = New WshShell
                        Dim DesktopPath As String = Environment.GetFolderPath(Environment.SpecialFolder.DesktopDirectory)
                        Dim MyShortcut As IWshShortcut = shell.CreateShortcut(DesktopPath + "\" + "ES-Music Player" + ".lnk")
                        MyShortcut.TargetPath = "C:\Program Files (x86)\ES-Music\ES-Music Player.exe"
                        MyShortcut.Save()
                        Process.Start("C:\Program Files (x86)\ES-Music\ES-Music Player.exe")
                    ElseIf CheckBox2.Checked = True And CheckBox1.Checked = False Then
                        Process.Start("C:\Program Files (x86)\ES-Music\ES-Music Player.exe")

                    ElseIf CheckBox2.Checked = False And CheckBox1.Checked = True Then
                        Dim shell As WshShell = New WshShell
                        Dim DesktopPath As String = Environment.GetFolderPath(Environment.SpecialFolder.DesktopDirectory)
                        Dim MyShortcut As IWshShortcut = shell.CreateShortcut(DesktopPath + "\" + "ES-Music Player" + ".lnk")
                        MyShortcut.TargetPath = "C:\Program Files (x86)\ES-Music\ES-Music Player.exe"
                        MyShortcut.Save()
                    End If
                    MsgBox("ES-Music Player successfuly installed", MsgBoxStyle.Information, "Done")
                    ButtonH1.Enabled = True
                    ButtonD2.Enabled = True
                Catch ex As Exception
                    If MsgBox("Error occured while trying to install ES-Music Player, Please Close ES-Music Player then Retry", MsgBoxStyle.RetryCancel) = MsgBoxResult.Retry Then
                        ButtonD1.PerformClick()
                    Else
                        Me.Close()
                    End If
                End Try
            End If
        Else
            ' No Program Files (x86) folder was found, so the same steps run against C:\Program
            ' Files.
            If My.Computer.FileSystem.DirectoryExists("C:\Program Files\ES-Music") Then
                Try
                    File.WriteAllBytes("C:\Program Files\ES-Music\ES-Music Player.exe", My.Resources.ES_Music_Player)
                    File.WriteAllBytes("C:\Program Files\ES-Music\Interop.WMPLib.dll", My.Resources.Interop_WMPLib)
                    File.WriteAllBytes("C:\Program Files\ES-Music\AxInterop.WMPLib.dll", My.Resources.AxInterop_WMPLib)
                    File.WriteAllBytes("C:\Program Files\ES-Music\esmp_uninstaller.exe", My.Resources.esmp_uninstaller)
                    If CheckBox2.Checked = True And CheckBox1.Checked = True Then
                        Dim shell As WshShell = New WshShell
                        Dim DesktopPath As String = Environment.GetFolderPath(Environment.SpecialFolder.DesktopDirectory)
                        Dim MyShortcut As IWshShortcut = shell.CreateShortcut(DesktopPath + "\" + "ES-Music Player" + ".lnk")
                        MyShortcut.TargetPath = "C:\Program Files\ES-Music\ES-Music Player.exe"
                        MyShortcut.Save()
                        Process.Start("C:\Program Files\ES-Music\ES-Music Player.exe")

                    ElseIf CheckBox2.Checked = True And CheckBox1.Checked = False Then
                        Process.Start("C:\Program Files\ES-Music\ES-Music Player.exe")
                    ElseIf CheckBox2.Checked = False And CheckBox1.Checked = True Then
                        Dim shell As WshShell = New WshShell
                        Dim DesktopPath As String = Environment.GetFolderPath(Environment.SpecialFolder.DesktopDirectory)
                        Dim MyShortcut As IWshShortcut = shell.CreateShortcut(DesktopPath + "\" + "ES-Music Player" + ".lnk")
                        MyShortcut.TargetPath = "C:\Program Files\ES-Music\ES-Music Player.exe"
                        MyShortcut.Save()

                    End If
                    MsgBox("ES-Music Player successfuly installed", MsgBoxStyle.Information, "Done")
                    ButtonH1.Enabled = True
                    ButtonD2.Enabled = True
                Catch ex As Exception
                    If MsgBox("Error occured while trying to install ES-Music Player, Please Close ES-Music Player then Retry", MsgBoxStyle.RetryCancel) = MsgBoxResult.Retry Then
                        ButtonD1.PerformClick()
                    Else
                        Me.Close()
                    End If
                End Try
            Else
                Try
                    ' Only this branch creates the folder under C:\Program Files; the branch above
                    ' writes into the existing one.
                    My.Computer.FileSystem.CreateDirectory("C:\Program Files\ES-Music")
                    File.WriteAllBytes("C:\Program Files\ES-Music\ES-Music Player.exe", My.Resources.ES_Music_Player)
                    File.WriteAllBytes("C:\Program Files\ES-Music\Interop.WMPLib.dll", My.Resources.Interop_WMPLib)
                    File.WriteAllBytes("C:\Program Files\ES-Music\AxInterop.WMPLib.dll", My.Resources.AxInterop_WMPLib)
                    File.WriteAllBytes("C:\Program Files\ES-Music\esmp_uninstaller.exe", My.Resources.esmp_uninstaller)
                    If CheckBox2.Checked = True And CheckBox1.Checked = True Then
                        Dim shell As WshShell = New WshShell
                        Dim DesktopPath As String = Environment.GetFolderPath(Environment.SpecialFolder.DesktopDirectory)
                        Dim MyShortcut As IWshShortcut = shell.CreateShortcut(DesktopPath + "\" + "ES-Music Player" + ".lnk")
                        MyShortcut.TargetPath = "C:\Program Files\ES-Music\ES-Music Player.exe"
                        MyShortcut.Save()
                        Process.Start("C:\Program Files\ES-Music\ES-Music Player.exe")
                    ElseIf CheckBox2.Checked = True And CheckBox1.Checked = False Then
                        Process.Start("C:\Program Files\ES-Music\ES-Music Player.exe")

                    ElseIf CheckBox2.Checked = False And CheckBox1.Checked = True Then
                        Dim shell As WshShell = New WshShell
                        Dim DesktopPath As String = Environment.GetFolderPath(Environment.SpecialFolder.DesktopDirectory)
                        Dim MyShortcut As IWshShortcut = shell.CreateShortcut(DesktopPath + "\" + "ES-Music Player" + ".lnk")
                        MyShortcut.TargetPath = "C:\Program Files\ES-Music\ES-Music Player.exe"
                        MyShortcut.Save()
                    End If
                    MsgBox("ES-Music Player successfuly installed", MsgBoxStyle.Information, "Done")
                    ButtonH1.Enabled = True
                    ButtonD2.Enabled = True
                Catch ex As Exception
                    If MsgBox("Error occured while trying to install ES-Music Player, Please Close ES-Music Player then Retry", MsgBoxStyle.RetryCancel) = MsgBoxResult.Retry Then
                        ' Retry here also re-runs the full handler, including the base folder
                        ' check, so the chosen path can change if the folders changed between
                        ' attempts.
                        ButtonD1.PerformClick()
                    Else
                        Me.Close()
                    End If
                End Try
            End If

        End If
    End Sub

    Private Sub PictureBox1_Click(sender As Object, e As EventArgs) Handles PictureBox1.Click

    End Sub

    ''' <summary>
    ''' Does nothing; both checkbox values are read only when ButtonD1 is clicked, so toggling them
    ''' has no effect until then.
    ''' </summary>
    Private Sub CheckBox2_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBox2.CheckedChanged

    End Sub
End Class

End Namespace
