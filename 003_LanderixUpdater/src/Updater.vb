' Updates an installed Landerix from a zip already placed in an Update subfolder of the install
' folder. Main picks the archive from the command line ("stable" or "beta") and waits until no
' Landerix or Robokill process runs. It then extracts every entry, deletes the downloaded files
' and starts frmMain's Timer1 countdown, which closes the form. Progress is mirrored in frmMain's
' list box, progress bar and percent label throughout. The public fields are shared with frmMain:
' intSeconds feeds the countdown, and bolNoUpdate tells the form's closing handler whether to
' write Update.log and start Landerix.
Imports System.IO.Compression

Module Updater

    ''' <summary>
    ''' Install folder that entries are extracted into; frmMain's closing handler also reads it to
    ''' find Update.log and Landerix.exe, then resets it to Nothing.
    ''' </summary>
    Public strDestPath As String = My.Application.Info.DirectoryPath
    ''' <summary>
    ''' Countdown length; each Timer1 tick decrements it before testing for zero, so a value of 10
    ''' closes the form on the tenth tick.
    ''' </summary>
    Public intSeconds As Integer = 11
    ''' <summary>
    ''' When True, closing the form neither writes Update.log nor starts Landerix; set when the
    ''' command line names no known archive.
    ''' </summary>
    Public bolNoUpdate As Boolean = False

    ' ## Landerix Updater.Main() ##
    Public Sub Main()

        Dim strZipFile As String
        Dim strTempPath As String = My.Application.Info.DirectoryPath & "\Update"

        ' Add lines to update log
        frmMain.LBUpdate.Items.Add(DateTime.Now & ": Starting update...")
        frmMain.LBUpdate.TopIndex = frmMain.LBUpdate.Items.Count - 1

        ' Initialize progress bar
        frmMain.pb.Maximum = 18
        frmMain.pb.Value = 0
        ' Percent is truncated with Int, e.g. value 5 of maximum 18 gives Int(27.7) = 27%.
        frmMain.lblPercent.Text = (Int(100 * frmMain.pb.Value / frmMain.pb.Maximum)) & "%"

        ' Update progress
        frmMain.pb.PerformStep()
        frmMain.lblPercent.Text = (Int(100 * frmMain.pb.Value / frmMain.pb.Maximum)) & "%"

        ' Delay
        wait(1)

        ' Determine which version to download
        Select Case Command()
            Case Is = "stable"
                strZipFile = "Landerix.zip"
            Case Is = "beta"
                strZipFile = "LanderixBeta.zip"
            Case Else
                bolNoUpdate = True
                frmMain.Close()
                Exit Sub
        End Select

        ' Check if Landerix is running
        Dim applications As String(,) = New String(,) {{"Landerix", "Landerix"}, {"Robokill", "Robokill"}}
        Dim cntZeileApp As Integer
        Dim ProcCount As Process()

        ' UBound on a two-dimensional array returns the upper bound of the first dimension, so
        ' this visits rows 0 and 1.
        For cntZeileApp = 0 To UBound(applications)
            Do
                ' Landerix könnte mehrere Instanzen am Laufen haben. Daher wird das Array ausgewertet
                ProcCount = Process.GetProcessesByName(applications(cntZeileApp, 0))
                If ProcCount.Count > 0 Then
                    ' Landerix läuft...
                    frmMain.LBUpdate.Items.Add(DateTime.Now & ": " & applications(cntZeileApp, 1) & " is running, waiting for app to close...")
                    frmMain.LBUpdate.TopIndex = frmMain.LBUpdate.Items.Count - 1
                    ' Any answer but Cancel re-queries the processes. Answering No to the exit
                    ' question falls through to Loop While, whose stale ProcCount is still
                    ' non-empty, so the wait repeats.
                    If Not MessageBox.Show(applications(cntZeileApp, 1) & " is running and can't be updated at the moment!" & vbCrLf & vbCrLf & "Please close app and click OK.", My.Application.Info.Title, MessageBoxButtons.OKCancel, MessageBoxIcon.Exclamation) = DialogResult.Cancel Then
                        Continue Do
                    Else
                        If MessageBox.Show("Do you really want to exit Landerix update?", My.Application.Info.Title, MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes Then
                            ' Zeile zum Update-Log hinzufügen
                            frmMain.LBUpdate.Items.Add(DateTime.Now & ": Exiting Landerix Update on user request!")
                            frmMain.LBUpdate.TopIndex = frmMain.LBUpdate.Items.Count - 1
                            ' Countdown auslösen, um das Programm zu beenden
                            intSeconds = 3
                            ' Main returns with the form open and the countdown running; nothing
                            ' has been extracted.
                            frmMain.Timer1.Start()
                            ' bolNoUpdate stays False, so closing after the countdown still writes
                            ' Update.log and starts Landerix.
                            Exit Sub
                        End If
                    End If
                End If
            Loop While ProcCount.Count > 0
            frmMain.pb.PerformStep()
            frmMain.lblPercent.Text = (Int(100 * frmMain.pb.Value / frmMain.pb.Maximum)) & "%"
        Next cntZeileApp

        ' Open update file
        Dim archive As IO.Compression.ZipArchive = IO.Compression.ZipFile.OpenRead(strTempPath & "\" & strZipFile)
        frmMain.LBUpdate.Items.Add(DateTime.Now & ": Opening update file " & strTempPath & "\" & strZipFile & "...")
        frmMain.LBUpdate.TopIndex = frmMain.LBUpdate.Items.Count - 1

        ' Update progress
        frmMain.pb.PerformStep()
        frmMain.lblPercent.Text = (Int(100 * frmMain.pb.Value / frmMain.pb.Maximum)) & "%"

        ' From here on, any error jumps to UpdateError, including an entry path rejected by
        ' GetEntryPath.
        On Error GoTo UpdateError

        ' Go through update files
        Dim entry As IO.Compression.ZipArchiveEntry
        For Each entry In archive.Entries

            ' Add update file to progress log
            frmMain.LBUpdate.Items.Add(DateTime.Now & ": Updating " & entry.FullName)
            frmMain.LBUpdate.TopIndex = frmMain.LBUpdate.Items.Count - 1

            ' Update progress
            frmMain.pb.PerformStep()
            frmMain.lblPercent.Text = (Int(100 * frmMain.pb.Value / frmMain.pb.Maximum)) & "%"

            ' Matches the full entry name, so only an updater stored at the archive root is
            ' redirected to the Update folder.
            If entry.FullName = "LanderixUpdater.exe" Then

                ' Perform update of runnning file via copy to \Update subdirectory
                entry.ExtractToFile(GetEntryPath(strTempPath, entry.FullName), True)

            Else

                ' Landerix & other files are not running and can be updated directly
                entry.ExtractToFile(GetEntryPath(strDestPath, entry.FullName), True)

            End If

            ' Delay
            wait(1)

        Next

        ' Closing the archive releases the zip file so the deletion loop below can remove it.
        archive.Dispose()

        ' Update progress
        frmMain.pb.PerformStep()
        frmMain.lblPercent.Text = (Int(100 * frmMain.pb.Value / frmMain.pb.Maximum)) & "%"

        ' Delete downloaded .zip file
        frmMain.LBUpdate.Items.Add(DateTime.Now & ": Deleting update file")
        frmMain.LBUpdate.TopIndex = frmMain.LBUpdate.Items.Count - 1

        ' Deletes every top-level file in the Update folder except the updater copy extracted
        ' there, including the zip; each file advances the bar one step.
        For Each f As String In IO.Directory.GetFiles(strTempPath, "*.*", IO.SearchOption.TopDirectoryOnly)

            If Not IO.Path.GetFileName(f) = "LanderixUpdater.exe" Then
                IO.File.Delete(f)
            End If

            frmMain.pb.PerformStep()
            frmMain.lblPercent.Text = (Int(100 * frmMain.pb.Value / frmMain.pb.Maximum)) & "%"

        Next

        ' Update progress
        frmMain.pb.PerformStep()
        frmMain.lblPercent.Text = (Int(100 * frmMain.pb.Value / frmMain.pb.Maximum)) & "%"

        ' Update finished
        frmMain.LBUpdate.Items.Add("")
        frmMain.LBUpdate.Items.Add(DateTime.Now & ": Update finished!")
        frmMain.LBUpdate.Items.Add(DateTime.Now & ": " & My.Application.Info.Title & " will be updated during next start of Landerix.")
        frmMain.LBUpdate.Items.Add(DateTime.Now & ": Starting Landerix after closing " & My.Application.Info.Title)
        frmMain.LBUpdate.TopIndex = frmMain.LBUpdate.Items.Count - 1
        ' The close button is enabled only on this successful path.
        frmMain.btnClose.Enabled = True

        ' Countdown auslösen, um das Programm zu beenden
        intSeconds = 10
        frmMain.Timer1.Start()

        Exit Sub

UpdateError:
        ' A locked help PDF is recognised only by its file name appearing in the error text.
        If Err.Description.Contains("Landerix Help.pdf") Then

            ' Aktuelle Zeile zum Update-Log hinzufügen
            frmMain.LBUpdate.Items.Add(DateTime.Now & ": Please close Landerix Help file!")
            frmMain.LBUpdate.TopIndex = frmMain.LBUpdate.Items.Count - 1

            If MessageBox.Show("Please close Landerix Help file and click OK.", My.Application.Info.Title, MessageBoxButtons.OKCancel, MessageBoxIcon.Exclamation) = DialogResult.Cancel Then
                If MessageBox.Show("Do you really want to exit Landerix update?", My.Application.Info.Title, MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes Then
                    ' Zeile zum Update-Log hinzufügen
                    frmMain.LBUpdate.Items.Add(DateTime.Now & ": Exiting Landerix Update on user request!")
                    frmMain.LBUpdate.TopIndex = frmMain.LBUpdate.Items.Count - 1

                    ' Countdown auslösen, um das Programm zu beenden
                    intSeconds = 3
                    frmMain.Timer1.Start()
                    archive.Dispose()
                    Exit Sub

                End If
            End If

            ' Resume re-executes the statement that failed, normally the same extraction, so the
            ' user can retry after closing the file; Cancel followed by No also arrives here.
            Resume
        Else

            ' Aktuelle Zeile zum Update-Log hinzufügen
            frmMain.LBUpdate.Items.Add(DateTime.Now & ": " & Err.Description)
            frmMain.LBUpdate.TopIndex = frmMain.LBUpdate.Items.Count - 1

            ' OK and Cancel both lead to the same shutdown.
            MessageBox.Show(Err.Description, My.Application.Info.Title, MessageBoxButtons.OKCancel, MessageBoxIcon.Error)
            archive.Dispose()

            ' Countdown auslösen, um das Programm zu beenden
            intSeconds = 11
            ' bolNoUpdate is still False here, so when the countdown closes the form, Update.log
            ' is written and Landerix is started despite the error.
            frmMain.Timer1.Start()

        End If

    End Sub

    ''' <summary>
    ''' Resolves an entry against the base folder and refuses any result outside it. The trailing
    ''' separator keeps a sibling such as C:\AppOld from matching base C:\App. For example,
    ''' "..\x.dll" under C:\App resolves to C:\x.dll, fails the prefix test and throws, which
    ''' UpdateError reports as an ordinary error.
    ''' </summary>
    Private Function GetEntryPath(ByVal baseFolder As String, ByVal entryName As String) As String
        Dim fullBase As String = IO.Path.GetFullPath(baseFolder & "\")
        Dim fullPath As String = IO.Path.GetFullPath(baseFolder & "\" & entryName)
        If Not fullPath.StartsWith(fullBase, StringComparison.OrdinalIgnoreCase) Then
            Throw New IO.IOException("Update entry " & entryName & " lies outside the target folder.")
        End If
        Return fullPath
    End Function

    ''' <summary>
    ''' Runs seconds*100+1 sleeps of 10 ms, so wait(1) takes about 1.01 s plus message handling;
    ''' DoEvents keeps the form repainting while Main blocks the UI thread.
    ''' </summary>
    Private Sub wait(ByVal seconds As Integer)
        For i As Integer = 0 To seconds * 100
            System.Threading.Thread.Sleep(10)
            Application.DoEvents()
        Next
    End Sub

End Module
