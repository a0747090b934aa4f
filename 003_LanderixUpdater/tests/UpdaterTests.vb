Imports System.IO
Imports System.IO.Compression
Imports Xunit

' The jobs of the updater, each run as the program is started: LanderixUpdater.exe [stable|beta]
' in a folder of its own that holds Landerix.exe and Update/.
Public Class UpdaterTests
    Implements IDisposable

    ''' <summary>
    ''' Each test gets its own program folder under temp; Update/ receives the packages, and
    ''' Update.log lies in the program folder itself.
    ''' </summary>
    Private strDir As String = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())
    Private strUpdate As String = Path.Combine(strDir, "Update")
    Private strLog As String = Path.Combine(strDir, "Update.log")

    Public Sub New()
        Call Directory.CreateDirectory(strUpdate)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' This ends any Landerix.exe still running from this folder before the folder is removed.
        Call LanderixStarted()
        Call Directory.Delete(strDir, True)
    End Sub

    ' Writes the update package Update/<strZip> with the entries given as name and content;
    ' Landerix.exe stands for the stand-in's exe.
    Private Sub WritePackage(ByVal strZip As String, ParamArray strEntries As String())
        Using zip As ZipArchive = New ZipArchive(File.Create(Path.Combine(strUpdate, strZip)), ZipArchiveMode.Create)
            ' The arguments come in pairs of name and content, so i steps by 2, and an odd count
            ' would read past the end.
            For i As Integer = 0 To strEntries.Length - 1 Step 2
                ' The content Landerix.exe is replaced by the bytes of the Landerix.exe built
                ' beside the tests, so the file written by the update carries a real file version.
                Dim bytContent As Byte() = If(strEntries(i + 1) = "Landerix.exe", File.ReadAllBytes(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Landerix.exe")), Text.Encoding.UTF8.GetBytes(strEntries(i + 1)))
                Using s As Stream = zip.CreateEntry(strEntries(i)).Open()
                    Call s.Write(bytContent, 0, bytContent.Length)
                End Using
            Next
        End Using
    End Sub

    ' True when Landerix.exe of this folder has been started; the process is ended.
    Private Function LanderixStarted() As Boolean
        ' This walks the Linux process list and reads each entry's cmdline; entries that vanish or
        ' can't be read leave an empty string, and backslashes become slashes so that either
        ' spelling of the path matches.
        For Each strProc As String In Directory.GetDirectories("/proc")
            Dim strCmdLine As String = ""
            Try
                strCmdLine = File.ReadAllText(Path.Combine(strProc, "cmdline")).Replace("\", "/")
            Catch
            End Try
            If strCmdLine.Contains(strDir & "/Landerix.exe") Then
                Call Process.GetProcessById(CInt(Path.GetFileName(strProc))).Kill()
                Return True
            End If
        Next
        Return False
    End Function

    Private Function Run(ByVal strArgs As String, Optional ByVal strAnswers As String = "", Optional ByVal strHold As String = "") As Double
        ' The answers are joined with a bar, as in OK|Cancel|Yes, and strHold receives the help
        ' file in the test that expects a request to close it; the tests compare the returned
        ' number with 10 and 11.
        Return RunProgram("LanderixUpdater.exe", strDir, strArgs, strAnswers, strHold)
    End Function

    <Fact>
    Public Sub WithoutArgumentEndsAtOnceWithoutLogOrStart()
        Assert.True(Run("") < 10)
        Assert.False(File.Exists(strLog))
        Assert.False(LanderixStarted())
    End Sub

    <Fact>
    Public Sub OtherArgumentEndsWithoutLogOrStart()
        Call WritePackage("Landerix.zip", "readme.txt", "new")
        ' nightly is neither stable nor beta, so nothing is applied, logged or started.
        Call Run("nightly")
        Assert.False(File.Exists(strLog))
        Assert.False(File.Exists(Path.Combine(strDir, "readme.txt")))
        Assert.False(LanderixStarted())
    End Sub

    <Fact>
    Public Sub StableAppliesLanderixZipCleansUpdateFolderAndStartsLanderixAfterCountdown()
        ' The updater bytes read before the run must stay unchanged in the program folder; the
        ' package's LanderixUpdater.exe ends up as the only file left in Update/, and old.tmp is
        ' gone.
        Dim bytUpdater As Byte() = File.ReadAllBytes(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "LanderixUpdater.exe"))
        Call WritePackage("Landerix.zip", "Landerix.exe", "Landerix.exe", "readme.txt", "new readme", "LanderixUpdater.exe", "new updater")
        File.WriteAllText(Path.Combine(strUpdate, "old.tmp"), "left over")

        Assert.True(Run("stable") >= 10)

        Assert.Equal("new readme", File.ReadAllText(Path.Combine(strDir, "readme.txt")))
        Assert.Equal(bytUpdater, File.ReadAllBytes(Path.Combine(strDir, "LanderixUpdater.exe")))
        Assert.Equal({"LanderixUpdater.exe"}, Directory.GetFiles(strUpdate).Select(Function(f) Path.GetFileName(f)))
        Assert.Equal("new updater", File.ReadAllText(Path.Combine(strUpdate, "LanderixUpdater.exe")))
        Dim strLines As String() = File.ReadAllLines(strLog)
        ' The version is read from the Landerix.exe that the package wrote, so the first log line
        ' has to name the new version.
        Assert.EndsWith(": Updating to version " & FileVersionInfo.GetVersionInfo(Path.Combine(strDir, "Landerix.exe")).FileVersion & "...", strLines(0))
        Assert.EndsWith(": Starting update...", strLines(1))
        Assert.Contains(strLines, Function(s) s.EndsWith(": Updating readme.txt"))
        ' Three lines follow Update finished!, and the last of them is a single space.
        Assert.EndsWith(": Update finished!", strLines(strLines.Length - 4))
        Assert.Equal(" ", strLines.Last())
        Assert.True(LanderixStarted())
    End Sub

    <Fact>
    Public Sub BetaAppliesLanderixBetaZipAndCloseEndsAtOnce()
        Call WritePackage("LanderixBeta.zip", "Landerix.exe", "Landerix.exe", "beta.txt", "beta")
        Call WritePackage("Landerix.zip", "stable.txt", "stable")

        ' Close answers the window that comes before the start, so this run stays under 10, while
        ' the stable run reaches at least 10.
        Assert.True(Run("beta", "Close") < 10)

        Assert.True(File.Exists(Path.Combine(strDir, "beta.txt")))
        Assert.False(File.Exists(Path.Combine(strDir, "stable.txt")))
        Assert.Empty(Directory.GetFiles(strUpdate))
        Assert.Contains("Update finished!", File.ReadAllText(strLog))
        Assert.True(LanderixStarted())
    End Sub

    <Fact>
    Public Sub RunningRobokillIsCheckedAgainOnOkAndCancelYesEndsTheUpdate()
        Call WritePackage("Landerix.zip", "readme.txt", "new")
        ' A copy of sleep named Robokill keeps a process of that name alive for 60 seconds; OK
        ' makes the updater check again and log the wait a second time, Cancel asks, and Yes ends
        ' the update without applying the package.
        File.Copy("/bin/sleep", Path.Combine(strDir, "Robokill"))
        Using procRobokill As Process = Process.Start(Path.Combine(strDir, "Robokill"), "60")
            Assert.True(Run("stable", "OK|Cancel|Yes") < 10)
            Call procRobokill.Kill()
        End Using

        Dim strLines As String() = File.ReadAllLines(strLog)
        Assert.Equal(2, strLines.Count(Function(s) s.EndsWith(": Robokill is running, waiting for app to close...")))
        Assert.EndsWith(": Exiting Landerix Update on user request!", strLines(strLines.Length - 2))
        Assert.False(File.Exists(Path.Combine(strDir, "readme.txt")))
    End Sub

    <Fact>
    Public Sub EntryOutsideTheProgramFolderStopsTheUpdate()
        ' The entry that points outside lies between two valid ones; the update stops there, so
        ' after.txt is never written, and OK answers the error message.
        Call WritePackage("Landerix.zip", "Landerix.exe", "Landerix.exe", "../outside.txt", "outside", "after.txt", "after")

        Assert.True(Run("stable", "OK") >= 11)

        Assert.False(File.Exists(Path.Combine(Path.GetTempPath(), "outside.txt")))
        Assert.False(File.Exists(Path.Combine(strDir, "after.txt")))
        Dim strText As String = File.ReadAllText(strLog)
        Assert.Contains(": Update entry ../outside.txt lies outside the target folder.", strText)
        Assert.DoesNotContain("Update finished!", strText)
    End Sub

    <Fact>
    Public Sub OpenHelpFileIsWrittenAgainAfterOk()
        Dim strHelp As String = Path.Combine(strDir, "Landerix Help.pdf")
        File.WriteAllText(strHelp, "old help")
        Call WritePackage("Landerix.zip", "Landerix.exe", "Landerix.exe", "Landerix Help.pdf", "new help")

        ' OK answers the request to close the help file, after which the file is written again;
        ' Close then answers the window before the start.
        Call Run("stable", "OK|Close", strHelp)

        Assert.Equal("new help", File.ReadAllText(strHelp))
        Dim strText As String = File.ReadAllText(strLog)
        Assert.Contains(": Please close Landerix Help file!", strText)
        Assert.Contains("Update finished!", strText)
    End Sub

    <Fact>
    Public Sub EntryPathsStayInsideTheBaseFolder()
        ' Invoke wraps whatever the method throws in a TargetInvocationException, so the
        ' IOException is looked for as its inner exception.
        Dim GetEntryPath = GetType(Global.LanderixUpdater.Updater).GetMethod("GetEntryPath", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Static)
        Assert.Equal(Path.Combine(strDir, "x.dll"), GetEntryPath.Invoke(Nothing, {strDir, "sub\..\x.dll"}))
        ' The sibling's name begins with the base folder's name, so a mere text prefix check would
        ' let it through, and the method must throw instead; sub\..\x.dll, by contrast, resolves
        ' inside the base.
        Dim exSibling = Assert.Throws(Of Reflection.TargetInvocationException)(Function() GetEntryPath.Invoke(Nothing, {strDir, "..\" & Path.GetFileName(strDir) & "Old\x.dll"}))
        Assert.IsType(Of IOException)(exSibling.InnerException)
    End Sub

End Class
