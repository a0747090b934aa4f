Imports System.IO

''' <summary>
''' Main window that finds .rsh files under a chosen folder, can back them up, and writes a
''' converted .rshx copy of each one, using list boxes for the file list and the log.
''' </summary>
Public Class frmMain
    ''' <summary>
    ''' Field initializers run in declaration order, so this value is set before the next line
    ''' passes it to the wrapper's constructor.
    ''' </summary>
    Private passPhrase As String = "PASSPHRASE_PLACEHOLDER"
    ''' <summary>
    ''' A single wrapper is created with the form and reused for every line of every file that
    ''' ConvertFiles writes.
    ''' </summary>
    Private wrapper As New Simple3Des(passPhrase)
    ''' <summary>
    ''' Walks the folder depth-first, adding each matching file path to lvFiles, then recursing into
    ''' each subdirectory. An error is logged and ends only the current call, so the caller goes on
    ''' with its remaining subdirectories.
    ''' </summary>
    Public Sub MapDirectory(ByVal dir As String, ByVal lst As System.Windows.Forms.ListBox)
        ' Uses recursion to get all files in all subdirectories.
        On Error GoTo Err_

        ' The counter is local to each call, so the status text restarts in each subdirectory: 3
        ' files in the root and 2 in a child show Item 1 to 3, then Item 1 to 2.
        Dim cnt As Integer = 0

        With My.Computer.FileSystem


            For Each fl In .GetFiles(dir)

                ' LCase makes the match case-insensitive, so "A.RSH" is listed, while ".rshx"
                ' output files are not because their extension differs.
                If LCase(Path.GetExtension(fl)) = ".rsh" Then
                    cnt += 1

                    tsProgress.Text = $"Item {cnt}"
                    Call StatusStrip1.Refresh()

                    Call lvFiles.Items.Add(fl)
                    lvFiles.TopIndex = lvFiles.Items.Count - 1

                End If
            Next
            ' Processing pending messages after each folder's files keeps the window repainting
            ' during long scans.
            System.Windows.Forms.Application.DoEvents()

            For Each dr In .GetDirectories(dir)
                MapDirectory(dr, lst)
            Next
        End With

        Exit Sub

Err_:
        Call lbLog.Items.Add($"{Err.Description} ({Err.Number})")
        lbLog.TopIndex = lbLog.Items.Count - 1
    End Sub

    Private Sub btnBrowse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBrowse.Click

        'Make a folder browser dialog.
        Dim fld_dialog As New FolderBrowserDialog

        'Start at the "My Documents" folder.
        fld_dialog.SelectedPath =
            My.Computer.FileSystem.SpecialDirectories.MyDocuments

        'Display the dialog and process the
        'result if the user clicked OK.
        If fld_dialog.ShowDialog() = Windows.Forms.DialogResult.OK Then
            ' Stored so btnConvert_Click can scan the same folder again after a cancelled run.
            StrSearchPath = fld_dialog.SelectedPath

            'Clear the list.
            tlp.Enabled = False
            Call lbLog.Items.Clear()
            Call lvFiles.Items.Clear()
            Call lvFiles.Refresh()

            ' Disabling tlp just above raises tlp_EnabledChanged, which shows "Working..." and
            ' locks the options while the scan runs.
            Call lbLog.Items.Add("Searching files...")
            lbLog.TopIndex = lbLog.Items.Count - 1

            'Search the directory.
            Call MapDirectory(StrSearchPath, lvFiles)
            ' One progress step per found file, matching the single PerformStep call per file in
            ' ConvertFiles.
            pbDiag.Maximum = lvFiles.Items.Count
            pbDiag.Value = 0
            Call pbDiag.Refresh()

            ' Re-enabling raises tlp_EnabledChanged, which enables Convert only when at least one
            ' file was found.
            tlp.Enabled = True

            If lvFiles.Items.Count > 0 Then
                lbLog.Items.Add($"{lvFiles.Items.Count} file(s) found")
            Else
                lbLog.Items.Add("No files found")
            End If

            lbLog.TopIndex = lbLog.Items.Count - 1

        End If
    End Sub

    Private Sub btnConvert_Click(ByVal sender As System.Object,
        ByVal e As System.EventArgs) Handles btnConvert.Click

        ' After a cancel, lvFiles holds ConvertFiles' log lines instead of paths, so the list is
        ' rebuilt from the stored folder before converting.
        If BolCancel Then
            lvFiles.Items.Clear()
            MapDirectory(StrSearchPath, lvFiles)
        End If
        BolCancel = False

        tlp.Enabled = False
        BtnCancel.Enabled = True
        ' Backup must run before ConvertFiles, because it reads the paths from lvFiles, which
        ' ConvertFiles clears and reuses as a log.
        If ChkBackup.Checked Then
            Call BackupFiles()
        End If
        Call ConvertFiles()

        tlp.Enabled = True
        BtnCancel.Enabled = False
        ' This runs after tlp is re-enabled, so it overrides the state that tlp_EnabledChanged set
        ' and leaves Convert off until the next browse or cancel.
        btnConvert.Enabled = False
        pbDiag.Value = 0
        Call pbDiag.Refresh()
        tsProgress.Text = ""
        Call StatusStrip1.Refresh()
    End Sub

    ''' <summary>
    ''' Copies the paths out of lvFiles first, because the same list is then used as a per-file
    ''' activity log.
    ''' </summary>
    Private Sub ConvertFiles()

        Dim FileList As New ArrayList
        Dim LinesList As New ArrayList

        Dim strFilename As String
        Dim bolExists As Boolean
        Dim lngCtr As Integer = 0

        For Each fls In lvFiles.Items
            FileList.Add(fls)
        Next
        lvFiles.Items.Clear()
        Call lvFiles.Refresh()
        tsProgress.Text = ""

        lbLog.Items.Add("Converting files...")
        lbLog.TopIndex = lbLog.Items.Count - 1

        Try
            For Each fl In FileList

                Using MyReader As New System.IO.StreamReader(fl.ToString)
                    pbDiag.PerformStep()
                    Call pbDiag.Refresh()


                    lvFiles.Items.Add("Reading " & fl.ToString)
                    lvFiles.TopIndex = lvFiles.Items.Count - 1
                    lngCtr += 1

                    LinesList.Clear()

                    tsProgress.Text = $"Processing file {lngCtr}/{FileList.Count}"
                    Call StatusStrip1.Refresh()

                    ' The Do...Loop Until form calls ReadLine before checking the end, so an empty
                    ' file still adds one Nothing entry.
                    Do
                        LinesList.Add(MyReader.ReadLine())

                    Loop Until MyReader.EndOfStream
                    MyReader.Close()

                    ' Output sits next to the source with an "x" appended, e.g. "C:\data\a.rsh"
                    ' becomes "C:\data\a.rshx".
                    strFilename = fl & "x"

                    bolExists = System.IO.File.Exists(strFilename)
                    ' An existing output file is never overwritten, and the source is kept in that
                    ' case because of the check below.
                    If bolExists Then
                        lvFiles.Items.Add("File " & strFilename & " already exists")
                        lvFiles.Refresh()
                    Else

                        lvFiles.Items.Add("Writing " & strFilename)
                        lvFiles.Refresh()

                        Using outputFile As New System.IO.StreamWriter(strFilename)
                            For Each line In LinesList
                                ' Each input line is encrypted separately and written as its own
                                ' line, so line counts match.
                                outputFile.WriteLine(wrapper.EncryptData(line))
                            Next
                            outputFile.Flush()
                            outputFile.Close()
                        End Using
                    End If
                    lvFiles.TopIndex = lvFiles.Items.Count - 1

                    ' Deletes the source only when a new output file was written for it in this
                    ' pass.
                    If ChkDelFiles.Checked And Not bolExists Then
                        lvFiles.Items.Add("--> Deleting " & fl.ToString)
                        Call lvFiles.Refresh()

                        Call System.IO.File.Delete(fl.ToString)
                    End If
                    lvFiles.TopIndex = lvFiles.Items.Count - 1
                    lvFiles.Items.Add(" ")
                    Call lvFiles.Refresh()
                    System.Windows.Forms.Application.DoEvents()

                    ' Cancel is only noticed here, after DoEvents has let the button click run, so
                    ' the current file is finished first. The throw skips the remaining files and
                    ' lands in the Catch, and BolCancel stays True so the next Convert rescans the
                    ' folder.
                    If BolCancel Then Throw New System.Exception("Conversion cancelled!")

                End Using
            Next

            MessageBox.Show("Finished", My.Application.Info.Title,
                       System.Windows.Forms.MessageBoxButtons.OK,
                       Windows.Forms.MessageBoxIcon.Information)
            Call lbLog.Items.Add("Finished!")
            Call lvFiles.Items.Clear()
        Catch ex As Exception
            Call lbLog.Items.Add(ex.Message)
            lbLog.TopIndex = lbLog.Items.Count - 1

            MessageBox.Show(ex.Message, My.Application.Info.Title,
                       System.Windows.Forms.MessageBoxButtons.OK,
                       Windows.Forms.MessageBoxIcon.Exclamation)
        End Try
        lvFiles.TopIndex = lvFiles.Items.Count - 1

    End Sub

    Private Sub frmMain_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Text = My.Application.Info.Title
        ' Backups live in a folder named after the assembly, next to the executable, created at
        ' startup if missing.
        Dim strDir As String = My.Application.Info.DirectoryPath & "\" & My.Application.Info.AssemblyName
        If Not Directory.Exists(strDir) Then Call Directory.CreateDirectory(strDir)


        LblAppInfo.Text = My.Application.Info.ProductName & " converts .rsh files to encrypted .rshx files. " & vbNewLine & "Important: Unencrypted .rsh files are depricated and need to be converted before using Landerix version 2.14.20.0107!"
        LblInfo.Text = "Backups will be stored in " & strDir & "\RSHBackups\%Date%-%Time%\"
    End Sub

    Private Sub BackupFiles()
        ' Each backup run gets its own folder named from the current date and time.
        Dim strNewDir As String = Format(DateTime.Now, "yyyMMdd-HHmmss")

        lbLog.Items.Add("Backing up files to " &
                       My.Application.Info.DirectoryPath & "\" &
                       My.Application.Info.AssemblyName &
                       "\RSHBackups\" &
                       strNewDir & "...")
        lbLog.TopIndex = lbLog.Items.Count - 1
        Call lbLog.Refresh()

        Dim strFullPath As String = My.Application.Info.DirectoryPath & "\" & My.Application.Info.AssemblyName & "\RSHBackups\" & strNewDir
        System.IO.Directory.CreateDirectory(strFullPath)

        For Each li In lvFiles.Items
            ' Copies are flat, by file name only, and overwrite any existing file of that name.
            System.IO.File.Copy(li, strFullPath & "\" & Path.GetFileName(li), True)

        Next

    End Sub

    ''' <summary>
    ''' Central place for the idle/working UI state, driven only by toggling tlp.Enabled.
    ''' </summary>
    Private Sub tlp_EnabledChanged(sender As Object, e As EventArgs) Handles tlp.EnabledChanged
        gpOptions.Enabled = tlp.Enabled

        If tlp.Enabled Then
            tsStatus.Text = "Idle"
            If lvFiles.Items.Count > 0 Then
                btnConvert.Enabled = True
            Else
                btnConvert.Enabled = False
            End If
        Else
            tsStatus.Text = "Working..."
        End If
        Call StatusStrip1.Refresh()

    End Sub

    Private Sub frmMain_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        ' Choosing No sets e.Cancel, which keeps the window open.
        Dim result As MsgBoxResult = MsgBox("Do you really want to exit " & My.Application.Info.ProductName & "?", MsgBoxStyle.YesNo Or MsgBoxStyle.Question, Title:=My.Application.Info.Title)
        If result = MsgBoxResult.No Then
            e.Cancel = True
        End If
    End Sub

    Private Sub ChkBackup_CheckedChanged(sender As Object, e As EventArgs) Handles ChkBackup.CheckedChanged
        ' The backup location label is shown only while backups are selected.
        LblInfo.Visible = ChkBackup.Checked
    End Sub

    Private StrSearchPath As String
    ''' <summary>
    ''' Set by the Cancel button and read inside the ConvertFiles loop and at the start of
    ''' btnConvert_Click.
    ''' </summary>
    Private BolCancel As Boolean = False

    Private Sub BtnCancel_Click(sender As Object, e As EventArgs) Handles BtnCancel.Click
        BolCancel = True
    End Sub
End Class
