' Stand-in for Landerix.exe, the main program that LanderixUpdater updates, reads the file version
' of and starts. The real program is not part of this suite; this one only carries a file version
' and shows it when started.
Module Landerix
    Sub Main()
        Dim strVersion As String = FileVersionInfo.GetVersionInfo(Reflection.Assembly.GetExecutingAssembly().Location).FileVersion
        Call MsgBox("Landerix stand-in, file version " & strVersion, MsgBoxStyle.Information, "Landerix")
    End Sub
End Module
