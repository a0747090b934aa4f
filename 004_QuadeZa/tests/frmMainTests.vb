Imports System.IO
Imports System.Xml.Linq
Imports Xunit

' The jobs of QuadeZa's window, driven through its default instance as the program starts it, with
' the 7-Zip stand-in of stubs/ as the 7-Zip program.
Public Class frmMainTests
    Implements IDisposable

    Private strBin As String = AppDomain.CurrentDomain.BaseDirectory
    Private strConfig As String = Path.Combine(strBin, "quadeza.config")
    ''' <summary>
    ''' Five .. steps lead from the test output folder up to the folder that holds stubs/.
    ''' </summary>
    Private str7Zip As String = Path.GetFullPath(Path.Combine(strBin, "..", "..", "..", "..", "..", "stubs", "7z.exe"))
    Private strDir As String = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())
    Private strSource As String = Path.Combine(strDir, "source")
    Private strBackup As String = Path.Combine(strDir, "backup")
    Private frm As Global.QuadeZa.frmMain

    Public Sub New()
        Call Directory.CreateDirectory(strSource)
        File.WriteAllText(Path.Combine(strSource, "data.txt"), "data")
        ' The config and the QuadeZa folder beside the binaries are removed so that each test
        ' starts as a first run; the first test checks that Start makes both again.
        If File.Exists(strConfig) Then Call File.Delete(strConfig)
        If Directory.Exists(Path.Combine(strBin, "QuadeZa")) Then Call Directory.Delete(Path.Combine(strBin, "QuadeZa"), True)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        If frm IsNot Nothing Then Call frm.Dispose()
        Call Directory.Delete(strDir, True)
    End Sub

    Private Sub Start()
        ' The default instance is read only here, after the cleanup, and once a test has disposed
        ' it, reading it again yields a new form, which the first test relies on to start three
        ' times.
        frm = Global.QuadeZa.My.MyProject.Forms.frmMain
        Call frm.Show()
    End Sub

    ' Starts with 7-Zip configured and a project that backs up source into backup as "Daily".
    Private Sub StartWithProject()
        Call Start()
        ' The fields are filled after Show, so the form reacts to each one as it would to a user's
        ' typing.
        frm.txt7zip.Text = str7Zip
        frm.txtProject.Text = strSource
        frm.txtBackup.Text = strBackup
        frm.txtName.Text = "Daily"
    End Sub

    Private Function LogText() As String
        Return String.Join(vbLf, frm.LvLog.Items.Cast(Of ListViewItem).Select(Function(i) i.Text))
    End Function

    Private Function ArchiveFiles(ByVal strArchive As String) As String
        ' 7z l -slt prints one Path = line per entry plus one for the archive itself; that one
        ' ends in .7z and is dropped, Substring(7) cuts off the prefix, and the sorted names come
        ' back as, for example, data.txt,source; the output is read to the end before WaitForExit
        ' so a full pipe can't stall the child.
        Dim p As Process = Process.Start(New ProcessStartInfo("7z", "l -slt """ & strArchive & """") With {.UseShellExecute = False, .RedirectStandardOutput = True})
        Dim strList As String = p.StandardOutput.ReadToEnd()
        Call p.WaitForExit()
        Return String.Join(",", strList.Split(vbLf).Where(Function(s) s.StartsWith("Path = ") And Not s.EndsWith(".7z")).Select(Function(s) Path.GetFileName(s.Substring(7))).OrderBy(Function(s) s))
    End Function

    <Fact>
    Public Sub StartCreatesSettingsAndLoadsTheStoredSettings()
        Call Start()
        Assert.True(Directory.Exists(Path.Combine(strBin, "QuadeZa")))
        Assert.Equal({"ZipDir", "Project"}, XDocument.Load(strConfig).Root.Elements().Select(Function(x) x.Name.LocalName))
        Assert.True(XDocument.Load(strConfig).Root.Elements().All(Function(x) x.Value = ""))
        Assert.StartsWith("Version 1.0.0", frm.tsVersion.Text)
        Call frm.Dispose()

        Dim strProject As String = Path.Combine(strDir, "p.config")
        File.WriteAllText(strProject, "<Settings><Description>d</Description><Name>Weekly</Name><ProjectDir>/src</ProjectDir><BackupDir>/bak</BackupDir><visible>false</visible><TaskName>t</TaskName><AskOverwrite>false</AskOverwrite><OpenBackupFolder>true</OpenBackupFolder></Settings>")
        ' The config points at a project file that holds all eight settings, so the second start
        ' fills the 7-Zip path, the name and the status field from them.
        Call New XDocument(New XElement("Settings", New XElement("ZipDir", str7Zip), New XElement("Project", strProject))).Save(strConfig)
        Call Start()
        Assert.Equal(str7Zip, frm.txt7zip.Text)
        Assert.Equal("Weekly", frm.txtName.Text)
        Assert.Equal(strProject, frm.ssFile.Text)
        Call frm.Dispose()

        File.Delete(strProject)
        ' With the project file gone, Start shows a message box during Show, so the OK is queued
        ' first to answer that modal box.
        Call Answer("OK")
        Call Start()
        Assert.Equal("File not found!", Messages.Last())
    End Sub

    <Fact>
    Public Sub Choosing7ZipStoresItAsZipDir()
        Call Start()
        ' Two answers queue up: Open puts the file name into the file dialog, then OK confirms the
        ' message that follows, and each timer waits until it is at the head of the queue.
        Call Answer("Open", str7Zip)
        Call Answer("OK")
        Call frm.btnBrowse7zip.PerformClick()
        Assert.Equal(str7Zip, frm.txt7zip.Text)
        Assert.Equal(str7Zip, XDocument.Load(strConfig).Root.Element("ZipDir").Value)
    End Sub

    <Fact>
    Public Sub BrowseButtonsFillSourceAndBackupFolders()
        Call Start()
        Call Answer("OK", strSource)
        Call frm.btnBrowseProject.PerformClick()
        Call Answer("OK", strDir)
        Call frm.btnBrowseBackup.PerformClick()
        Assert.Equal(strSource, frm.txtProject.Text)
        Assert.Equal(strDir, frm.txtBackup.Text)
    End Sub

    <Fact>
    Public Sub OutputReplacesVariablesAndButtonsFollowTheFields()
        Call Start()
        Assert.True(frm.lblStatus.Visible)
        Call StartWithProject()
        frm.txtName.Text = "Daily_%YEAR%-%S_MONTH%-%DAY%_%VER_MAJOR%.%VER_MINOR%.%VER_REVISION%"
        ' Worked through: %YEAR%-%S_MONTH%-%DAY% becomes today's yyyy-MM-dd,
        ' %VER_MAJOR%.%VER_MINOR%.%VER_REVISION% becomes 1.00.0000 for version 1.0.0, and the
        ' backup folder is joined with a backslash and .7z appended.
        Assert.Equal(strBackup & "\Daily_" & DateTime.Now.ToString("yyyy-MM-dd") & "_1.00.0000.7z", frm.txtAusgabe.Text)
        ' Once all fields are filled, the status label hides and Backup is on, while Scheduler
        ' still needs a task name.
        Assert.False(frm.lblStatus.Visible)
        Assert.True(frm.tsBackup.Enabled)
        Assert.False(frm.tsScheduler.Enabled)

        frm.txtTaskName.Text = "Night"
        Assert.True(frm.tsScheduler.Enabled)
        ' From here on Backup stays off: a different name, a project of /src and the bare 7z are
        ' each checked, and the last one also brings the status label back.
        frm.txtName.Text = "Day"
        Assert.False(frm.tsBackup.Enabled)
        frm.txtName.Text = "Daily"
        frm.txtProject.Text = "/src"
        Assert.False(frm.tsBackup.Enabled)
        frm.txt7zip.Text = "7z"
        Assert.False(frm.tsBackup.Enabled)
        Assert.True(frm.lblStatus.Visible)
    End Sub

    <Fact>
    Public Sub SaveAsSaveAndOpenWriteAndReadTheProjectFile()
        Dim strProject As String = Path.Combine(strDir, "daily.config")
        Call StartWithProject()
        frm.txtDescription.Text = "Daily backup"
        frm.txtTaskName.Text = "Nightly"
        frm.chkVisible.Checked = False
        frm.chkOverwrite.Checked = False
        frm.chkOpenFolder.Checked = True
        Call Answer("Save", strProject)
        ' Save As takes the path from the save dialog and shows it in ssFile; the eight elements
        ' are compared in file order, with the check boxes written as False and True.
        Call frm.tsSaveAs.PerformClick()
        Assert.Equal(strProject, frm.ssFile.Text)
        Dim xProject As XElement = XDocument.Load(strProject).Root
        Assert.Equal({"Daily backup", "Daily", strSource, strBackup, "False", "Nightly", "False", "True"},
                     {"Description", "Name", "ProjectDir", "BackupDir", "visible", "TaskName", "AskOverwrite", "OpenBackupFolder"}.Select(Function(s) xProject.Element(s).Value))

        frm.txtDescription.Text = "Changed"
        ' tsSave is a split button, and PerformButtonClick presses its button part, which writes
        ' to the file already chosen without opening a dialog.
        Call frm.tsSave.PerformButtonClick()
        Assert.Equal("Changed", XDocument.Load(strProject).Root.Element("Description").Value)

        frm.txtDescription.Text = ""
        frm.txtName.Text = ""
        frm.chkOpenFolder.Checked = False
        Call Answer("Open", strProject)
        ' Open reloads every field from the file, so the cleared name and description come back
        ' and the check boxes take their stored states.
        Call frm.tsOpen.PerformClick()
        Assert.Equal("Changed", frm.txtDescription.Text)
        Assert.Equal("Daily", frm.txtName.Text)
        Assert.True(frm.chkOpenFolder.Checked)
        Assert.False(frm.chkOverwrite.Checked)
    End Sub

    <Fact>
    Public Sub BackupArchivesTheSourceAndReplacesAnExistingArchiveAfterTheQuestion()
        Call StartWithProject()
        frm.chkOpenFolder.Checked = True
        Call frm.tsBackup.PerformClick()
        Dim strArchive As String = Path.Combine(strBackup, "Daily.7z")
        ' The archive holds the folder entry source and its file, and the first backup asks
        ' nothing because there is no archive to replace.
        Assert.Equal("data.txt,source", ArchiveFiles(strArchive))
        Assert.Contains("Backup completed successfully (ExitCode 0).", LogText())

        File.Delete(Path.Combine(strSource, "data.txt"))
        File.WriteAllText(Path.Combine(strSource, "new.txt"), "new")
        ' The shared module field is set directly so that the next backup asks; No leaves the old
        ' contents, and Yes replaces them with new.txt.
        Global.QuadeZa.CodeFileSubs.bolPromptOverwrite = True
        Call Answer("No")
        Call frm.tsBackup.PerformClick()
        Assert.Equal("File already exists!" & vbNewLine & "Do you want to overwrite?", Messages.Last())
        Assert.Equal("data.txt,source", ArchiveFiles(strArchive))
        Call Answer("Yes")
        Call frm.tsBackup.PerformClick()
        Assert.Equal("new.txt,source", ArchiveFiles(strArchive))
    End Sub

    <Fact>
    Public Sub BackupCountsExitCodeOneAsCompletedAndOthersAsInterrupted()
        Call StartWithProject()
        frm.txtProject.Text = Path.Combine(strDir, "missing")
        Call frm.tsBackup.PerformClick()
        ' A source folder that doesn't exist gives exit code 1, which is still logged as
        ' completed.
        Assert.Contains("Backup completed successfully (ExitCode 1).", LogText())

        frm.txtName.Text = "Broken"
        ' A folder named like the archive blocks writing it and gives exit code 2; the panel is
        ' enabled again afterwards.
        Call Directory.CreateDirectory(Path.Combine(strBackup, "Broken.7z"))
        Call frm.tsBackup.PerformClick()
        Assert.Contains("Backup interrupted (ExitCode 2).", LogText())
        Assert.True(frm.panel.Enabled)
    End Sub

    <Fact>
    Public Sub LastBackupShowsTheTimeOfTheArchive()
        Dim strProject As String = Path.Combine(strDir, "p.config")
        Call StartWithProject()
        Call Directory.CreateDirectory(strBackup)
        File.WriteAllText(Path.Combine(strBackup, "Daily.7z"), "archive")
        Call Answer("Save", strProject)
        Call frm.tsSaveAs.PerformClick()
        ' Save As also refreshes the label from the archive's write time, and CStr formats that
        ' time in the current culture, as the expected text does.
        Assert.Equal("Last backup: " & CStr(File.GetLastWriteTime(Path.Combine(strBackup, "Daily.7z"))), frm.lblLastBackup.Text)
    End Sub

    <Fact>
    Public Sub ScheduleCreatesTheDailyAutorunTask()
        Dim strProject As String = Path.Combine(strDir, "nightly project.config")
        Dim strTasks As String = Path.Combine(Environment.GetEnvironmentVariable("HOME"), ".schtasks")
        Call StartWithProject()
        frm.txtTaskName.Text = "Nightly " & Path.GetFileName(strDir)
        Call Answer("Save", strProject)
        Call frm.tsSaveAs.PerformClick()
        Call frm.tsScheduler.PerformClick()
        Call frm.tsSchedule.PerformButtonClick()

        ' The expected line in .schtasks under HOME holds, tab-separated, the task path under
        ' QuadeZa, then Daily, then the quoted exe followed by -autorun| and the project path; the
        ' temp folder's name keeps the task name unique, and the file is polled up to 50 times 100
        ' ms, that is 5 s.
        Dim strTask As String = "QuadeZa\Nightly " & Path.GetFileName(strDir) & vbTab & "Daily" & vbTab & "'" & strBin & "\QuadeZa.exe'-autorun|" & strProject
        For i As Integer = 1 To 50
            If File.Exists(strTasks) AndAlso File.ReadAllLines(strTasks).Contains(strTask) Then Exit For
            Threading.Thread.Sleep(100)
        Next
        Assert.Contains(strTask, File.ReadAllLines(strTasks))
        Assert.Contains("Scheduling Nightly", LogText())
    End Sub

    <Fact>
    Public Sub AutorunBacksUpTheProjectWithoutQuestionsAndEnds()
        Dim strProject As String = Path.Combine(strDir, "p.config")
        Call Directory.CreateDirectory(strBackup)
        File.WriteAllText(Path.Combine(strBackup, "Auto.7z"), "old archive")
        ' AskOverwrite is true and Auto.7z already exists, yet autorun must replace it without any
        ' question.
        File.WriteAllText(strProject, "<Settings><Description>d</Description><Name>Auto</Name><ProjectDir>" & strSource & "</ProjectDir><BackupDir>" & strBackup & "</BackupDir><visible>false</visible><TaskName></TaskName><AskOverwrite>true</AskOverwrite><OpenBackupFolder>false</OpenBackupFolder></Settings>")
        ' This config goes into strDir, the folder passed to RunProgram, and its Project is empty,
        ' which must stay so after the run.
        Call New XDocument(New XElement("Settings", New XElement("ZipDir", str7Zip), New XElement("Project", ""))).Save(Path.Combine(strDir, "quadeza.config"))

        Call RunProgram("QuadeZa.exe", strDir, """-autorun|" & strProject & """")

        Assert.Equal("data.txt,source", ArchiveFiles(Path.Combine(strBackup, "Auto.7z")))
        Assert.Equal("", XDocument.Load(Path.Combine(strDir, "quadeza.config")).Root.Element("Project").Value)
    End Sub

    <Fact>
    Public Sub CloseStoresTheProjectAndNoKeepsTheWindowOpen()
        Dim strProject As String = Path.Combine(strDir, "p.config")
        Call StartWithProject()
        Call Answer("Save", strProject)
        Call frm.tsSaveAs.PerformClick()
        Call Answer("No")
        ' The No is queued first because the question comes inside Close; the project path is
        ' written to the config even though the window stays open.
        Call frm.Close()
        Assert.Equal("Do you really want to exit QuadeZa?", Messages.Last())
        Assert.True(frm.Visible)
        Assert.Equal(strProject, XDocument.Load(strConfig).Root.Element("Project").Value)

        ' The window stays open, so 'Last backup' goes on following the archive (Timer1, every 10 s).
        Dim strArchive As String = Path.Combine(strBackup, "Daily.7z")
        Call Directory.CreateDirectory(strBackup)
        File.WriteAllText(strArchive, "archive")
        ' 150 rounds of 100 ms give 15 s, more than one timer interval, and DoEvents lets Timer1
        ' tick on this thread.
        For i As Integer = 1 To 150
            If frm.lblLastBackup.Text <> "" Then Exit For
            Call Application.DoEvents()
            Threading.Thread.Sleep(100)
        Next
        Assert.Equal("Last backup: " & CStr(File.GetLastWriteTime(strArchive)), frm.lblLastBackup.Text)
    End Sub

    <Fact>
    Public Sub TabStopSorterOrdersControlsTopToBottomThenLeftToRight()
        Dim frmTest As New Form
        Dim pnl As New Panel With {.Top = 40, .Left = 0}
        Dim btnRight As New Button With {.Top = 10, .Left = 100}
        Dim btnLeft As New Button With {.Top = 10, .Left = 10}
        Dim btnInner1 As New Button With {.Top = 5, .Left = 50}
        Dim btnInner0 As New Button With {.Top = 5, .Left = 5}
        ' Worked example: btnLeft (Top 10, Left 10) and btnRight (Top 10, Left 100) tie on Top and
        ' get 0 and 1 by Left, and pnl at Top 40 gets 2; inside pnl the count restarts at 0, with
        ' btnInner0 at Left 5 before btnInner1 at Left 50, and the reversed adding order shows
        ' that insertion order doesn't decide.
        frmTest.Controls.AddRange({pnl, btnRight, btnLeft})
        pnl.Controls.AddRange({btnInner1, btnInner0})
        Dim tabStop As New Global.QuadeZa.TabStopSorter(frmTest)
        Assert.Equal({0, 1, 2}, {btnLeft.TabIndex, btnRight.TabIndex, pnl.TabIndex})
        Assert.Equal({0, 1}, {btnInner0.TabIndex, btnInner1.TabIndex})
    End Sub

End Class
