' Windows Forms front end that archives a project folder into a .7z file by running 7z.exe, and
' keeps its settings in quadeza.config next to the executable. txtName_TextChanged is the central
' recompute routine: every input change routes through it to rebuild the output path and enable or
' disable the backup and scheduler buttons. On load the form either runs one backup unattended and
' closes (command line "-autorun|file") or shows itself and starts Timer1. tsScheduler_Click
' registers a daily task that launches the program in that autorun mode. Closing an interactive
' session writes the current project file back to the config.
Imports System.IO

Public Class frmMain

    Private Sub btnBrowseProject_Click(sender As Object, e As EventArgs) Handles btnBrowseProject.Click
        Dim folderDlg As New FolderBrowserDialog
        folderDlg.SelectedPath = My.Application.Info.DirectoryPath
        ' The folder text must be at least 2 characters to be used; if that folder does not exist,
        ' the dialog opens on the Desktop instead of the application folder.
        If Len(txtProject.Text) > 1 Then
            On Error Resume Next

            If IO.Directory.Exists(txtProject.Text) Then
                folderDlg.SelectedPath = txtProject.Text
            Else : folderDlg.SelectedPath = My.Computer.FileSystem.SpecialDirectories.Desktop
            End If
        End If
        If folderDlg.ShowDialog() = DialogResult.OK Then
            txtProject.Text = folderDlg.SelectedPath
        End If
    End Sub

    Private Sub btnBrowseBackup_Click(sender As Object, e As EventArgs) Handles btnBrowseBackup.Click
        Dim folderDlg As New FolderBrowserDialog
        folderDlg.SelectedPath = My.Application.Info.DirectoryPath
        If Len(txtBackup.Text) > 1 Then
            ' Walks the output path (txtAusgabe, not txtBackup) segment by segment and keeps the
            ' deepest prefix that exists. For example, "D:\Bak\Proj\x.7z" becomes "D:\", then
            ' "D:\Bak\", and stops at the missing "Proj", so the dialog opens at "D:\Bak\".
            Dim arrP As Array = Split(txtAusgabe.Text, "\")
            Dim strP2 As String = ""
            For Each strP As String In arrP
                If IO.Directory.Exists(strP2 & strP) Then
                    strP2 = strP2 & strP & "\"
                Else
                    Exit For
                End If
            Next
            folderDlg.SelectedPath = strP2
        End If
        If folderDlg.ShowDialog() = DialogResult.OK Then
            txtBackup.Text = folderDlg.SelectedPath
        End If
    End Sub

    Private Sub btnBrowse7zip_Click(sender As Object, e As EventArgs) Handles btnBrowse7zip.Click
        Try
            Dim openFileDialog1 As New OpenFileDialog()
            ' The default start folder depends on whether the OS is 64-bit; an existing parent
            ' folder of the current 7z path below takes precedence.
            If Environment.Is64BitOperatingSystem Then
                openFileDialog1.InitialDirectory = Environment.GetFolderPath(Environment.SpecialFolder.ProgramFiles)
            Else
                openFileDialog1.InitialDirectory = Environment.GetFolderPath(Environment.SpecialFolder.ProgramFilesX86)
            End If
            If Len(txt7zip.Text) > 2 Then
                If My.Computer.FileSystem.DirectoryExists(My.Computer.FileSystem.GetParentPath(txt7zip.Text)) Then
                    openFileDialog1.InitialDirectory = My.Computer.FileSystem.GetParentPath(txt7zip.Text)
                End If
            End If
            openFileDialog1.FileName = "7z.exe"
            openFileDialog1.CheckFileExists = True
            openFileDialog1.Filter = "7-zip|7z.exe|All files|*.*"
            If openFileDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then
                txt7zip.Text = openFileDialog1.FileName
                ' Only ZipDir is written here. XDocument.Load throws if the config file is absent,
                ' and a missing Settings node makes node Nothing; both end up in the Catch message
                ' box.
                Dim strFile As String = My.Application.Info.DirectoryPath & "\" & "quadeza.config"
                Dim document As XDocument = XDocument.Load(strFile)
                Dim node As XElement = document.Descendants("Settings").FirstOrDefault()
                node.Element("ZipDir").Value = txt7zip.Text
                document.Save(strFile)
                MsgBox("7-Zip directory saved successfully.", MsgBoxStyle.Information, My.Application.Info.Title)
            End If
        Catch ex As Exception
            MsgBox(ex.Message & " (error " & Err.Number & ").")
        End Try
    End Sub

    Private Sub btnSave_Click(sender As Object, e As EventArgs)
        Try
            Dim strDir As String = My.Application.Info.DirectoryPath
            ' Creates the config first when absent so the Load below does not throw. CStr on the
            ' checkbox stores "True" or "False".
            If Not IO.File.Exists(strDir & "\" & "quadeza.config") Then CreateProjectFile(strDir & "\" & "quadeza.config")
            Dim document As XDocument = XDocument.Load(strDir & "\" & "quadeza.config")
            Dim node As XElement = document.Descendants("Settings").FirstOrDefault()
            node.Element("Name").Value = txtName.Text
            node.Element("ProjectDir").Value = txtProject.Text
            node.Element("BackupDir").Value = txtBackup.Text
            node.Element("visible").Value = CStr(chkVisible.Checked)
            node.Element("TaskName").Value = txtTaskName.Text
            document.Save(strDir & "\" & "quadeza.config")
        Catch ex As Exception
            MsgBox(ex.Message & " (error " & Err.Number & ").")
        End Try
    End Sub

    Private Sub frmMain_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        Dim tabStop As New TabStopSorter(Me)
        tsVersion.Text = "Version " + Application.ProductVersion
        lblCreated.Text = "created " + RetrieveLinkerTimestamp(Application.ExecutablePath).ToString("dd.MM.yyyy @ HH:mm")
        Me.Text = My.Application.Info.Title

        LvLog.Columns(0).Width = LvLog.Width - 30

        ' strProject is tested below in the interactive branch without being assigned in this
        ' class, so it must already hold the project path by this point.
        Main()
        Try
            ' Autorun form: the text after the first "|" is the project file, e.g.
            ' "-autorun|C:\p\a.config" gives "C:\p\a.config". Without a "|", index 1 is out of
            ' range and the Catch reports it.
            If Len(Command()) > 7 AndAlso Strings.Left(Command(), 8) = "-autorun" Then
                strProject = Split(Command(), "|")(1)
                LoadFile(strProject)
                ' Runs the backup directly, regardless of the button's enabled state, then closes;
                ' FormClosing skips its config write and prompt in autorun mode.
                tsBackup_Click(Nothing, Nothing)
                Me.Close()
            Else
                If strProject <> Nothing Then
                    LoadFile(strProject)
                End If
                txtName_TextChanged(Nothing, Nothing)
                Timer1.Start()
                Me.Show()
            End If
        Catch ex As Exception
            MsgBox(ex.Message & " (Error " & Err.Number & ").")
        End Try
    End Sub

    Private Sub txtName_TextChanged(sender As Object, e As EventArgs) Handles txtName.TextChanged
        ' Before ReplaceVars, backup folder "D:\Bak" and name "Proj" give "D:\Bak\Proj.7z".
        txtAusgabe.Text = txtBackup.Text + "\" + txtName.Text + ".7z"
        txtAusgabe.Text = ReplaceVars(txtAusgabe.Text)
        ' A 7z path shorter than 6 characters disables backup, shows the status label, and returns
        ' before the scheduler button state is updated.
        If Len(txt7zip.Text) < 6 Then
            tsBackup.Enabled = False
            lblStatus.Visible = True
            Exit Sub
        End If
        lblStatus.Visible = False
        ' Requires more than 5 characters for both folders and more than 3 for the name, so a name
        ' such as "abc" keeps backup disabled.
        If Len(txtProject.Text) > 5 And Len(txtBackup.Text) > 5 And Len(txtName.Text) > 3 Then
            tsBackup.Enabled = True
        Else
            tsBackup.Enabled = False
        End If
        If Len(txtTaskName.Text) > 3 Then
            tsScheduler.Enabled = True
        Else
            tsScheduler.Enabled = False
        End If
    End Sub

    Private Sub btnBackup_Click(sender As Object, e As EventArgs)
        Try
            panel.Enabled = False
            txtName_TextChanged(Nothing, Nothing)
            Dim strOutDir As String = My.Computer.FileSystem.GetParentPath(txtAusgabe.Text)
            Me.Text = Me.Text + " (Backup running...)"
            WriteLog(txtDescription.Text)
            If Not My.Computer.FileSystem.DirectoryExists(strOutDir) Then My.Computer.FileSystem.CreateDirectory(strOutDir)
            Dim p As New Process
            ' This variant quotes the executable path. It does not inspect the exit code or write
            ' the completion log entry that tsBackup_Click does.
            p.StartInfo.FileName = """" & txt7zip.Text & """"
            p.StartInfo.UseShellExecute = False
            p.EnableRaisingEvents = True
            If chkVisible.Checked = False Then
                p.StartInfo.CreateNoWindow = True
                p.StartInfo.WindowStyle = ProcessWindowStyle.Hidden
            Else : p.StartInfo.CreateNoWindow = False
                p.StartInfo.WindowStyle = ProcessWindowStyle.Normal
            End If
            p.StartInfo.Arguments = " a -bb3 """ & txtAusgabe.Text & """ """ & txtProject.Text & """"
            p.Start()
            p.WaitForExit()
        Catch ex As Exception
            MsgBox(ex.Message + " (error " & Err.Number & ").")
        Finally
            Me.Text = My.Application.Info.Title
            panel.Enabled = True
        End Try
    End Sub

    ''' <summary>
    ''' Each of these input handlers forwards to txtName_TextChanged so the output path and button
    ''' states stay in step with every field.
    ''' </summary>
    Private Sub txtProject_TextChanged(sender As Object, e As EventArgs) Handles txtProject.TextChanged
        txtName_TextChanged(Nothing, Nothing)
    End Sub

    Private Sub txtBackup_TextChanged(sender As Object, e As EventArgs) Handles txtBackup.TextChanged
        txtName_TextChanged(Nothing, Nothing)
    End Sub

    Private Sub txt7zip_TextChanged(sender As Object, e As EventArgs) Handles txt7zip.TextChanged
        txtName_TextChanged(Nothing, Nothing)
    End Sub

    Private Sub dtpDate_ValueChanged(sender As Object, e As EventArgs)
        txtName_TextChanged(Nothing, Nothing)
    End Sub

    Private Sub txtTaskName_TextChanged(sender As Object, e As EventArgs) Handles txtTaskName.TextChanged
        txtName_TextChanged(Nothing, Nothing)
    End Sub

    Private Sub tsSave_ButtonClick(sender As Object, e As EventArgs) Handles tsSave.ButtonClick
        SaveFile(False)
    End Sub


    Private Sub tsBackup_Click(sender As Object, e As EventArgs) Handles tsBackup.Click
        Try
            txtName_TextChanged(Nothing, Nothing)
            ' An existing archive is deleted first, otherwise 7-Zip's "a" command would add into
            ' it rather than replace it. The prompt appears only outside autorun and when
            ' bolPromptOverwrite is set, and any answer other than Yes leaves before the panel is
            ' disabled.
            If File.Exists(txtAusgabe.Text) Then
                If Strings.Left(Command(), 8) <> "-autorun" And bolPromptOverwrite Then
                    If MsgBox("File already exists!" & vbNewLine & "Do you want to overwrite?", MsgBoxStyle.YesNo Or MsgBoxStyle.Question, My.Application.Info.Title) <> MsgBoxResult.Yes Then Exit Sub

                End If
                File.Delete(txtAusgabe.Text)
            End If
            panel.Enabled = False

            Dim strOutDir As String = My.Computer.FileSystem.GetParentPath(txtAusgabe.Text)
            ssStatustext.Text = "Backup running..."
            ' The description is logged before the target folder is created, so it is recorded
            ' even if a later step fails.
            WriteLog(txtDescription.Text)

            ' create target directory if not exists
            If Not My.Computer.FileSystem.DirectoryExists(strOutDir) Then My.Computer.FileSystem.CreateDirectory(strOutDir)

            ' create process for starting 7Zip
            Dim p As New Process
            p.StartInfo.FileName = txt7zip.Text
            p.StartInfo.UseShellExecute = False
            p.EnableRaisingEvents = True
            If chkVisible.Checked = False Then
                p.StartInfo.CreateNoWindow = True
                p.StartInfo.WindowStyle = ProcessWindowStyle.Hidden
            Else
                p.StartInfo.CreateNoWindow = False
                p.StartInfo.WindowStyle = ProcessWindowStyle.Normal
            End If
            ' "a" adds files to the archive and -bb3 raises 7-Zip's output log level. Both the
            ' archive and project paths are quoted so spaces survive.
            p.StartInfo.Arguments = " a -bb3 """ & txtAusgabe.Text & """ """ & txtProject.Text & """"

            WriteLog("Creating backup:  " & txtAusgabe.Text)

            ' start and wait for exit of seven zip
            p.Start()
            ' Blocks the UI thread until 7-Zip ends; the panel stays disabled meanwhile.
            p.WaitForExit()

            ' The folder is opened before the exit code is checked, so it also opens after a
            ' failed run.
            If chkOpenFolder.Checked = True AndAlso IO.Directory.Exists(strOutDir) Then
                Process.Start("explorer.exe", strOutDir)
            End If

            ' 7-Zip returns 0 for success and 1 for warnings, such as skipped locked files; both
            ' count as completed. Other codes are thrown and written to the log rather than a
            ' message box, so autorun never waits on a dialog.
            If p.ExitCode = 1 Or p.ExitCode = 0 Then
                WriteLog("Backup completed successfully (ExitCode " & CStr(p.ExitCode) & ").")
            Else
                Throw New Exception("Backup interrupted (ExitCode " & CStr(p.ExitCode) & ").")
            End If
        Catch ex As Exception
            WriteLog(ex.Message)
        Finally
            ssStatustext.Text = "Idle"
            panel.Enabled = True
        End Try
    End Sub

    Private Sub tsSaveAs_Click(sender As Object, e As EventArgs) Handles tsSaveAs.Click
        SaveFile(True)
    End Sub

    Private Sub tsOpen_Click(sender As Object, e As EventArgs) Handles tsOpen.Click
        Try
            Dim openFileDialogConfig As New OpenFileDialog()
            ' With no file loaded, the dialog starts in strPath; otherwise it starts in the folder
            ' of the currently loaded config.
            If ssFile.Text = Nothing Then
                openFileDialogConfig.InitialDirectory = strPath
            Else
                openFileDialogConfig.InitialDirectory = New FileInfo(ssFile.Text).DirectoryName
            End If
            openFileDialogConfig.CheckPathExists = True
            openFileDialogConfig.CheckFileExists = True
            openFileDialogConfig.Filter = "Config files|*.config|All files|*.*"
            If openFileDialogConfig.ShowDialog() = Windows.Forms.DialogResult.OK Then
                LoadFile(openFileDialogConfig.FileName)
            End If
        Catch ex As Exception
            MsgBox(ex.Message + " (error " & Err.Number & ").")
        End Try
    End Sub

    Private Sub txtDescription_TextChanged(sender As Object, e As EventArgs) Handles txtDescription.TextChanged
        txtName_TextChanged(Nothing, Nothing)
    End Sub

    Public Sub Timer1_Tick(sender As Object, e As EventArgs) Handles Timer1.Tick
        ' Shows the archive's last write time as the last backup, or clears the label when the
        ' archive does not exist yet.
        If IO.File.Exists(txtAusgabe.Text) Then
            lblLastBackup.Text = "Last backup: " + CStr(IO.File.GetLastWriteTime(txtAusgabe.Text))
        Else
            lblLastBackup.Text = ""
        End If
    End Sub

    Private Sub tsSchedule_ButtonClick(sender As Object, e As EventArgs) Handles tsSchedule.ButtonClick
        Process.Start("taskschd.msc", "\QuadeZa")
    End Sub

    Private Sub tsScheduler_Click(sender As Object, e As EventArgs) Handles tsScheduler.Click
        Dim strArguments As String
        Dim psi As New ProcessStartInfo
        ' Creates or overwrites (/f) a daily task named ProductName\TaskName whose action is the
        ' quoted executable followed by "-autorun|" and the current config file. Double quotes are
        ' stripped from the task name and file path so they cannot break the quoting, e.g. My "x"
        ' becomes My x.
        strArguments = "/create /tn """ & My.Application.Info.ProductName & "\" & Replace(txtTaskName.Text, """", "") & """ /sc Daily /f /tr ""'" & My.Application.Info.DirectoryPath & "\" & My.Application.Info.AssemblyName & ".exe'-autorun|" & Replace(ssFile.Text, """", "") & """"
        psi.FileName = "schtasks.exe"
        psi.Arguments = strArguments
        psi.WindowStyle = ProcessWindowStyle.Hidden
        ' schtasks is started without waiting, so the log line and the Task Scheduler console
        ' follow immediately.
        Process.Start(psi)
        WriteLog("Scheduling " & txtTaskName.Text)

        Process.Start("taskschd.msc", "\QuadeZa")
    End Sub

    Private Sub frmMain_FormClosing(sender As Object, e As FormClosingEventArgs) Handles MyBase.FormClosing
        ' Only interactive sessions save the open file into Project. A Windows shutdown skips the
        ' confirmation, and answering No cancels the close and restarts the timer stopped just
        ' before.
        If Strings.Left(Command(), 8) <> "-autorun" Then
            Dim strFile As String = My.Application.Info.DirectoryPath & "\" & "quadeza.config"
            Dim document As XDocument = XDocument.Load(strFile)
            Dim node As XElement = document.Descendants("Settings").FirstOrDefault()
            node.Element("Project").Value = ssFile.Text
            document.Save(strFile)
            Timer1.Stop()
            If e.CloseReason <> CloseReason.WindowsShutDown Then
                If MsgBox("Do you really want to exit " & My.Application.Info.ProductName & "?", MsgBoxStyle.YesNo Or MsgBoxStyle.Question, My.Application.Info.Title) = MsgBoxResult.No Then e.Cancel = True : Timer1.Start()
            End If
        End If
    End Sub

    Private Sub frmMain_FormClosed(sender As Object, e As FormClosedEventArgs) Handles MyBase.FormClosed
        ' Resets the shared fields that Load and the handlers read.
        strPath = Nothing
        strProject = Nothing
        bolPromptOverwrite = False
        strSchedFile = Nothing
        Me.Dispose()
    End Sub

End Class
