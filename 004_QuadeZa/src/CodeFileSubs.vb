''' <summary>
''' Keeps the application's XML settings and project files in step with the main form. Main makes
''' sure a QuadeZa folder and a quadeza.config file exist beside the executable, then loads the zip
''' directory and project path from that file. Project files share a root named Settings. SaveFile
''' writes the form's fields into such a file, creating it from the CreateProjectFile template when
''' absent, then calls LoadFile so the form shows what was actually stored. ReplaceVars expands
''' placeholder tokens such as %USER% and %WEEK% in a path, and WriteLog appends timestamped lines
''' to the form's log list.
''' </summary>
Module CodeFileSubs

    Public strProject As String
    Public bolPromptOverwrite As Boolean
    Public strSchedFile As String
    ''' <summary>
    ''' Default starting folder for new project files. ReplaceVars has a parameter with the same
    ''' name, which hides this field inside that function.
    ''' </summary>
    Public strPath As String = My.Application.Info.DirectoryPath & "\QuadeZa"

    Sub Main()
        ' The folder has to exist because SaveFile uses it as the dialog's starting directory for
        ' a file that has not been saved yet.
        If Not IO.Directory.Exists(strPath) Then IO.Directory.CreateDirectory(strPath)
        ' A missing settings file is replaced by one with empty ZipDir and Project values, so the
        ' load below finds both elements.
        If Not IO.File.Exists(My.Application.Info.DirectoryPath & "\quadeza.config") Then CreateSettingsFile(My.Application.Info.DirectoryPath & "\quadeza.config")
        LoadSettings(My.Application.Info.DirectoryPath & "\quadeza.config")

    End Sub

    Sub LoadSettings(File As String)
        Try
            ' If the file has no Settings element, Settings is Nothing and the next assignment
            ' throws; the Catch reports that in a message box.
            Dim xml = System.Xml.Linq.XDocument.Load(File)
            'xe -> select multiple nodes at once, use xe to select the root node
            Dim Settings As XElement = (From xe In xml.Descendants("Settings")).FirstOrDefault

            frmMain.txt7zip.Text = Settings.Element("ZipDir").Value
            strProject = Settings.Element("Project").Value
        Catch ex As Exception
            MsgBox(ex.Message & " (error " & Err.Number & ").")
        End Try
    End Sub


    Sub CreateProjectFile(File As String)
        Try
            Dim oXmlDoc As New XDocument()
            Dim Project As New XElement("Settings")
            ' These element names must match the ones SaveFile and LoadFile read. Boolean values
            ' are stored as the text true.
            Project.Add(New XElement("Description", ""))
            Project.Add(New XElement("Name", "Projektname"))
            Project.Add(New XElement("ProjectDir", ""))
            Project.Add(New XElement("BackupDir", ""))
            Project.Add(New XElement("ZipDir", ""))
            Project.Add(New XElement("visible", True))
            Project.Add(New XElement("TaskName", ""))
            Project.Add(New XElement("AskOverwrite", True))
            Project.Add(New XElement("OpenBackupFolder", True))
            oXmlDoc.Add(Project)
            oXmlDoc.Save(File)
        Catch ex As Exception
            MsgBox(ex.Message & " (error " & Err.Number & ").")
        End Try
    End Sub

    Sub CreateSettingsFile(File As String)
        Try
            Dim oXmlDoc As New XDocument()
            Dim Project As New XElement("Settings")
            Project.Add(New XElement("ZipDir", ""))
            Project.Add(New XElement("Project", ""))
            oXmlDoc.Add(Project)
            oXmlDoc.Save(File)
        Catch ex As Exception
            MsgBox(ex.Message & " (error " & Err.Number & ").")
        End Try
    End Sub

    Public Function ReplaceVars(strPath As String)
        ' On any error, control jumps to Fehler and the function ends without reaching Return, so
        ' the caller gets Nothing instead of a path.
        On Error GoTo Fehler

        ' Only the part after the last backslash is used, so DOMAIN\name gives name. A user name
        ' with no backslash is used whole.
        Dim strUser() = Split(My.User.Name, "\")
        strPath = Replace(strPath, "%USER%", strUser(UBound(strUser))) 'user
        strPath = Replace(strPath, "%TIME%", DateTime.Now.ToString("HHmmss"))

        strPath = Replace(strPath, "%DAY%", Format(DateTime.Now.Day, "00"))
        ' Passing the enum without ToString converts it to its number, so Monday gives 1, while
        ' the next line gives the name Monday.
        strPath = Replace(strPath, "%S_WEEKDAY%", DateTime.Now.DayOfWeek)
        strPath = Replace(strPath, "%L_WEEKDAY%", DateTime.Now.DayOfWeek.ToString) 'Monday
        ' The week of the year is zero-padded, so week 7 gives 07.
        strPath = Replace(strPath, "%WEEK%", Format(DatePart(DateInterval.WeekOfYear, DateTime.Now), "00"))
        strPath = Replace(strPath, "%S_MONTH%", Format(DateTime.Now.Month, "00"))
        strPath = Replace(strPath, "%L_MONTH%", System.Globalization.DateTimeFormatInfo.CurrentInfo.GetMonthName(DateTime.Now.Month))

        strPath = Replace(strPath, "%YEAR%", DateTime.Now.Year)
        strPath = Replace(strPath, "%COMPUTER%", My.Computer.Name)
        ' Gives 1 for odd numbers and 0 for even ones, so day 14 gives 0.
        strPath = Replace(strPath, "%EVEN_ODD_WEEK%", DatePart(DateInterval.WeekOfYear, DateTime.Now) Mod 2)
        strPath = Replace(strPath, "%EVEN_ODD_DAY%", DateTime.Now.Day Mod 2)


        strPath = Replace(strPath, "%VER_MAJOR%", String.Format("{0}", My.Application.Info.Version.Major))      ' Major Version
        strPath = Replace(strPath, "%VER_MINOR%", String.Format("{0:00}", My.Application.Info.Version.Minor))      ' Minor Version
        strPath = Replace(strPath, "%VER_BUILD%", String.Format("{0:00}", My.Application.Info.Version.Build)) ' Build Number
        strPath = Replace(strPath, "%VER_REVISION%", String.Format("{0:0000}", My.Application.Info.Version.Revision)) ' Revision
        Return strPath
Fehler:


    End Function


    Sub SaveFile(saveas As Boolean)
        Try
            Dim File As String = frmMain.ssFile.Text
            ' Comparing with Nothing is also true for an empty string, so a form with no file path
            ' always opens the dialog.
            If File = Nothing Then saveas = True

            If saveas Then
                Dim s As New SaveFileDialog()
                s.Filter = "Config files (*.config)|*.config"
                s.OverwritePrompt = True

                If File = Nothing Then
                    s.InitialDirectory = strPath
                    s.FileName = "QuadeZa.config"
                Else
                    Dim oFile As New IO.FileInfo(File)
                    s.InitialDirectory = oFile.DirectoryName
                    s.FileName = oFile.Name
                End If

                If s.ShowDialog() = DialogResult.OK Then
                    File = s.FileName
                Else
                    Exit Sub
                End If

            End If

            ' A new file starts from the project template, so every element assigned below exists.
            ' An existing file keeps its other elements, such as ZipDir, unchanged.
            If Not IO.File.Exists(File) Then CreateProjectFile(File)
            Dim oXDoc As XDocument = XDocument.Load(File)
            Dim Project As XElement = (From xe In oXDoc.Descendants("Settings")).FirstOrDefault
            Project.Element("Description").Value = frmMain.txtDescription.Text
            Project.Element("Name").Value = frmMain.txtName.Text
            Project.Element("ProjectDir").Value = frmMain.txtProject.Text
            Project.Element("BackupDir").Value = frmMain.txtBackup.Text
            Project.Element("visible").Value = frmMain.chkVisible.Checked
            Project.Element("TaskName").Value = frmMain.txtTaskName.Text
            Project.Element("AskOverwrite").Value = frmMain.chkOverwrite.Checked
            Project.Element("OpenBackupFolder").Value = frmMain.chkOpenFolder.Checked


            oXDoc.Save(File)
            frmMain.ssFile.Text = File


            ' Rereading the saved file makes the form and bolPromptOverwrite match what is on
            ' disk.
            LoadFile(File)
        Catch ex As Exception
            MsgBox(ex.Message & " (error " & Err.Number & ").")
        End Try
    End Sub

    Sub LoadFile(File As String)
        Try
            ' The Exit Sub after the message leaves the form unchanged when the path does not
            ' exist.
            If Not IO.File.Exists(File) Then MsgBox("File not found!", MsgBoxStyle.Critical, My.Application.Info.Title) : Exit Sub
            Dim xml = System.Xml.Linq.XDocument.Load(File)
            'xe -> select multiple nodes at once, use xe to select the root node
            Dim Settings As XElement = (From xe In xml.Descendants("Settings")).FirstOrDefault
            ' The element text true or false is converted implicitly to Boolean. Any other text
            ' throws, and the Catch reports it.
            bolPromptOverwrite = Settings.Element("AskOverwrite").Value
            With frmMain
                .txtDescription.Text = Settings.Element("Description").Value
                .txtName.Text = Settings.Element("Name").Value
                .txtProject.Text = Settings.Element("ProjectDir").Value
                .txtBackup.Text = Settings.Element("BackupDir").Value
                .chkVisible.Checked = Settings.Element("visible").Value
                .txtTaskName.Text = Settings.Element("TaskName").Value
                .ssFile.Text = File
                .chkOverwrite.Checked = bolPromptOverwrite
                .chkOpenFolder.Checked = Settings.Element("OpenBackupFolder").Value
            End With
            frmMain.lblLastBackup.Text = ""
            ' Called directly with no sender or event arguments, after the last-backup label has
            ' been cleared.
            frmMain.Timer1_Tick(Nothing, Nothing)
        Catch ex As Exception
            MsgBox(ex.Message & " (error " & Err.Number & ").")
        End Try
    End Sub

    Sub WriteLog(strMsg As String)
        frmMain.LvLog.Items.Add(Date.Now & "  " & strMsg)
        ' Scrolls the list so the newest line, which is added at the end, is shown.
        frmMain.LvLog.EnsureVisible(frmMain.LvLog.Items.Count - 1)
    End Sub

    Function RetrieveLinkerTimestamp(ByVal filePath As String) As DateTime
        ' Only the first 2048 bytes are read. A shorter file leaves the rest of the buffer zero.
        Dim b As Byte() = New Byte(2047) {}
        Dim s As IO.Stream = Nothing
        Try
            s = New IO.FileStream(filePath, IO.FileMode.Open, IO.FileAccess.Read)
            s.Read(b, 0, 2048)
        Finally
            If s IsNot Nothing Then
                s.Close()
            End If
        End Try
        ' The 32-bit value at byte 60 is taken as the offset of a header, and the value 8 bytes
        ' past that offset is read as seconds since 1970. If that position plus 4 is beyond 2048,
        ' ToInt32 throws, and nothing here catches it.
        Dim i As Integer = BitConverter.ToInt32(b, 60)
        Dim secondsSince1970 As Integer = BitConverter.ToInt32(b, i + 8)
        Dim dt As New DateTime(1970, 1, 1, 0, 0, 0)
        dt = dt.AddSeconds(secondsSince1970)
        ' The whole local offset is added, so a +05:30 zone shifts the time by 5.5 hours.
        dt = dt.AddHours(TimeZone.CurrentTimeZone.GetUtcOffset(dt).TotalHours)
        Return dt
    End Function

End Module
