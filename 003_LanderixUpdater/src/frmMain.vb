Public Class frmMain

    ' ## Form frmMain ##
    Private Sub frmMain_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        ' Hide windows
        Me.Hide()

        ' Exit if no command line is given
        If Command() = Nothing Then
            ' Set so FormClosing neither writes the log nor starts Landerix.
            LanderixUpdater.bolNoUpdate = True
            Application.Exit()
            Exit Sub
        End If

        ' Set window appearance
        LblVersion.Text = "Version " & Application.ProductVersion
        Me.Text = My.Application.Info.Title
        btnClose.Enabled = False
        lblStatus.Text = "Updating Landerix, please wait!"

        ' Show frmMain
        Me.Show()

        ' Start Main routine
        LanderixUpdater.Main()

    End Sub

    Private Sub frmMain_FormClosed(sender As Object, e As FormClosedEventArgs) Handles MyBase.FormClosed

        Me.Dispose()

    End Sub

    Private Sub frmMain_FormClosing(sender As Object, e As FormClosingEventArgs) Handles MyBase.FormClosing

        ' Start Landerix after updating
        If LanderixUpdater.bolNoUpdate = False Then

            ' Runs on every close unless bolNoUpdate is set, whether from the countdown or the
            ' Close button; the log is appended in the install folder.
            Dim fi As System.IO.FileInfo = New System.IO.FileInfo(LanderixUpdater.strDestPath + "\Update.log")
            Dim appender As System.IO.StreamWriter = fi.AppendText()
            Dim i As Integer

            ' Reads the version from the Landerix.exe just extracted, so it names the version
            ' after the update.
            appender.WriteLine(DateTime.Now & ": Updating to version " & FileVersionInfo.GetVersionInfo(LanderixUpdater.strDestPath + "\Landerix.exe").FileVersion.ToString & "...")

            For i = 0 To LBUpdate.Items.Count - 1
                ' Blank entries, such as the spacer before the finish messages, are left out of
                ' the file.
                If Len(Trim(LBUpdate.Items.Item(i).ToString)) > 0 Then
                    appender.WriteLine(Trim(LBUpdate.Items.Item(i).ToString))
                End If
            Next

            appender.WriteLine(" ")

            appender.Flush()
            appender.Close()

            Process.Start(LanderixUpdater.strDestPath + "\Landerix.exe")

        End If

        ' Reset shared variables
        LanderixUpdater.strDestPath = Nothing
        LanderixUpdater.intSeconds = Nothing
        LanderixUpdater.bolNoUpdate = Nothing

    End Sub

    ' ## Form Control timer1 ##
    Private Sub Timer1_Tick(sender As Object, e As EventArgs) Handles Timer1.Tick

        ' Per Timer-Tick werden in intSeconds die verbleibenden Sekunden runtergezählt.
        ' Ist die Sekundenzahl abgelaufen, wird das Programm geschlossen 
        intSeconds -= 1
        lblTimer.Text = "Closing update in " & intSeconds & " seconds..."
        ' Decremented before display, so a start value of 10 shows 9 first and closes after ten
        ' ticks of 1000 ms.
        If intSeconds = 0 Then
            Timer1.Stop()
            Close()
        End If

    End Sub

    ' ## Form Control btnClose ##
    Private Sub btnClose_Click(sender As Object, e As EventArgs) Handles btnClose.Click

        Close()

    End Sub

End Class
