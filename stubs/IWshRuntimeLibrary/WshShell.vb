' Stand-in for the Windows Script Host's WshShell COM class, which this machine lacks; it has only
' what the installer calls. No Windows shell reads .lnk files here, so Save writes the shortcut as
' a plain text file holding its TargetPath.
Namespace IWshRuntimeLibrary
Public Class WshShell
    Public Function CreateShortcut(PathLink As String) As IWshShortcut
        Return New Shortcut(PathLink)
    End Function

    Private Class Shortcut
        Implements IWshShortcut
        Private ReadOnly path As String

        Public Sub New(path As String)
            Me.path = path
        End Sub

        Public ReadOnly Property FullName As String Implements IWshShortcut.FullName
            Get
                Return path
            End Get
        End Property

        Public Property TargetPath As String Implements IWshShortcut.TargetPath

        Public Sub Save() Implements IWshShortcut.Save
            System.IO.File.WriteAllText(FullName, TargetPath)
        End Sub
    End Class
End Class
End Namespace
