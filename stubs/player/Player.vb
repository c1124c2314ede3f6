' Stand-in for ES-Music Player, which is not in this repository: the installer installs it, and
' started it only shows that it runs.
Module Player
    Sub Main()
        MsgBox("ES-Music Player stand-in is running.", MsgBoxStyle.Information, "ES-Music Player")
    End Sub
End Module
