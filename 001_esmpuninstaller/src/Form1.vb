''' <summary>
''' Removes an installed music player by deleting its executable and two interop libraries from both
''' Program Files folders, then schedules deletion of its own executable and exits. PictureBox1 and
''' Label2 both let the user drag the window. They share the drag flag and offset fields: MouseDown
''' records where the cursor sits relative to the form, MouseMove repositions the form while the
''' flag is set, and MouseUp clears it. Any deletion failure offers a retry that reruns the whole
''' uninstall handler.
''' </summary>
Public Class Form1

    Private Sub ButtonH1_Click(sender As Object, e As EventArgs) Handles ButtonH1.Click
        Application.Exit()
    End Sub

    Private Sub ButtonD2_Click(sender As Object, e As EventArgs) Handles ButtonD2.Click
        Application.Exit()
    End Sub

    ''' <summary>
    ''' Shared by the PictureBox1 and Label2 handlers, so a drag can start on one control and be
    ''' released on the other.
    ''' </summary>
    Dim drag As Boolean = False
    Dim mousex As Integer
    Dim mousey As Integer


    Private Sub PictureBox1_MouseDown(sender As Object, e As MouseEventArgs) Handles PictureBox1.MouseDown
        drag = True
        ' The offset is the cursor's distance from the form's corner. For example, with the cursor
        ' at X=500 and Left=300, mousex becomes 200.
        mousex = Windows.Forms.Cursor.Position.X - Me.Left
        mousey = Windows.Forms.Cursor.Position.Y - Me.Top
    End Sub

    Private Sub PictureBox1_MouseMove(sender As Object, e As MouseEventArgs) Handles PictureBox1.MouseMove
        If drag Then
            ' Keeps the grab point under the cursor. Continuing the example, a cursor at X=520
            ' sets Left to 320.
            Me.Left = Windows.Forms.Cursor.Position.X - mousex
            Me.Top = Windows.Forms.Cursor.Position.Y - mousey
        End If

    End Sub

    Private Sub PictureBox1_MouseUp(sender As Object, e As MouseEventArgs) Handles PictureBox1.MouseUp
        drag = False
    End Sub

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

    Private Sub ButtonD1_Click(sender As Object, e As EventArgs) Handles ButtonD1.Click
        ' A single Try covers all six deletions, so the first exception skips any remaining ones
        ' and jumps to the retry prompt.
        Try
            If My.Computer.FileSystem.FileExists("C:\Program Files (x86)\ES-Music\ES-Music Player.exe") Then
                My.Computer.FileSystem.DeleteFile("C:\Program Files (x86)\ES-Music\ES-Music Player.exe")
            Else

            End If

            If My.Computer.FileSystem.FileExists("C:\Program Files (x86)\ES-Music\Interop.WMPLib.dll") Then
                My.Computer.FileSystem.DeleteFile("C:\Program Files (x86)\ES-Music\Interop.WMPLib.dll")
            Else

            End If

            If My.Computer.FileSystem.FileExists("C:\Program Files (x86)\ES-Music\AxInterop.WMPLib.dll") Then
                My.Computer.FileSystem.DeleteFile("C:\Program Files (x86)\ES-Music\AxInterop.WMPLib.dll")
            Else

            End If


            If My.Computer.FileSystem.FileExists("C:\Program Files\ES-Music\ES-Music Player.exe") Then
                My.Computer.FileSystem.DeleteFile("C:\Program Files\ES-Music\ES-Music Player.exe")
            Else

            End If

            If My.Computer.FileSystem.FileExists("C:\Program Files\ES-Music\Interop.WMPLib.dll") Then
                My.Computer.FileSystem.DeleteFile("C:\Program Files\ES-Music\Interop.WMPLib.dll")
            Else

            End If

            If My.Computer.FileSystem.FileExists("C:\Program Files\ES-Music\AxInterop.WMPLib.dll") Then
                My.Computer.FileSystem.DeleteFile("C:\Program Files\ES-Music\AxInterop.WMPLib.dll")
            Else

            End If

        Catch ex As Exception


            ' Retry reruns this same handler. Files already removed are passed over by their
            ' FileExists checks.
            If MsgBox("Please Close ES-Music Player and click Retry", vbRetryCancel, "Error") = MsgBoxResult.Retry Then
                ButtonD1.PerformClick()
            Else
                Me.Close()
            End If
            ' Returning here keeps the success message and self-delete from running after a
            ' failure or cancel.
            Exit Sub

        End Try

        MsgBox("ES-Music Player uninstalled on you computer", vbInformation, "Done")
        ' A running program cannot delete its own file. cmd first pings this machine four times,
        ' one second apart, giving this process about 3 s to exit. Only then does Del remove the
        ' uninstaller. The path is quoted because it may contain spaces.
        Process.Start("cmd.exe", "/C ping 127.0.0.1 -n 4 > Nul & Del """ & Application.ExecutablePath & """")
        ' Exiting right away lets the delayed Del in cmd succeed once the process has ended.
        Application.Exit()
    End Sub
End Class
