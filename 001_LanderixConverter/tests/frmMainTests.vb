Imports System.IO
Imports System.Security.Cryptography
Imports Xunit

' The jobs of the converter's window, driven through its default instance as the program starts it.
Public Class frmMainTests
    Implements IDisposable

    ''' <summary>
    ''' xUnit builds a new object of this class for each test, so this field reads the default
    ''' instance anew each time, and after the previous test's Dispose that property hands out a
    ''' fresh form.
    ''' </summary>
    Private frm As Global.LanderixConverter.frmMain = Global.LanderixConverter.My.MyProject.Forms.frmMain
    ''' <summary>
    ''' Each test gets a folder of its own under the temp path, and Dispose removes it with
    ''' everything written into it.
    ''' </summary>
    Private strDir As String = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())

    Public Sub New()
        Call Directory.CreateDirectory(Path.Combine(strDir, "sub"))
        ' The second line holds umlauts, so the encrypt and decrypt round trip has to keep UTF-8
        ' intact; c.txt checks that other extensions stay off the list.
        File.WriteAllLines(Path.Combine(strDir, "a.rsh"), {"first line", "zweite Zeile äöü"})
        File.WriteAllLines(Path.Combine(strDir, "sub", "b.rsh"), {"only line"})
        File.WriteAllText(Path.Combine(strDir, "c.txt"), "not listed")
        ' Show raises Load, so the title, the info label and the working folder are in place
        ' before any test step.
        Call frm.Show()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Disposing the form lets the next test's field get a new default instance; Delete with
        ' True also removes the .rshx files written into strDir.
        Call frm.Dispose()
        Call Directory.Delete(strDir, True)
    End Sub

    Private Sub Browse(ByVal strFolder As String)
        ' The answer is queued before the click because the click opens a modal folder dialog and
        ' only returns once it is closed; the queued timer sets strFolder as the selected path and
        ' presses OK.
        Call Answer("OK", strFolder)
        Call frm.btnBrowse.PerformClick()
    End Sub

    Private Function LogText() As String
        Return String.Join(vbLf, frm.lbLog.Items.Cast(Of String))
    End Function

    ' Decrypts one line of a .rshx file with Triple DES, key and IV from SHA-256 of the passphrase.
    Private Function DecryptLine(ByVal strLine As String, ByVal strPassPhrase As String) As String
        ' This splits the 32 hash bytes as Simple3Des does: Take(24) is the key and Skip(24)
        ' leaves the last 8 bytes as the IV.
        Dim hash As Byte() = SHA256.Create().ComputeHash(Text.Encoding.UTF8.GetBytes(strPassPhrase))
        Dim tdes As New TripleDESCryptoServiceProvider With {.Key = hash.Take(24).ToArray(), .IV = hash.Skip(24).ToArray()}
        Dim bytCipher As Byte() = Convert.FromBase64String(strLine)
        Return Text.Encoding.UTF8.GetString(tdes.CreateDecryptor().TransformFinalBlock(bytCipher, 0, bytCipher.Length))
    End Function

    <Fact>
    Public Sub StartShowsTitleAndInfoAndCreatesWorkingFolder()
        Assert.Equal("LanderixConverter", frm.Text)
        Assert.Contains("converts .rsh files to encrypted .rshx files", frm.LblAppInfo.Text)
        Assert.True(Directory.Exists(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "LanderixConverter")))
    End Sub

    <Fact>
    Public Sub BrowseListsOnlyRshFilesOfAllSubfoldersAndEnablesConvert()
        Call Browse(strDir)
        ' The search order is not fixed, so the list is sorted before it is compared; sub/b.rsh
        ' must be present and c.txt missing.
        Assert.Equal({Path.Combine(strDir, "a.rsh"), Path.Combine(strDir, "sub", "b.rsh")}, frm.lvFiles.Items.Cast(Of String).OrderBy(Function(s) s))
        Assert.Contains("2 file(s) found", LogText())
        Assert.True(frm.btnConvert.Enabled)

        Call Directory.CreateDirectory(Path.Combine(strDir, "empty"))
        Call Browse(Path.Combine(strDir, "empty"))
        Assert.Empty(frm.lvFiles.Items)
        Assert.Contains("No files found", LogText())
        Assert.False(frm.btnConvert.Enabled)
    End Sub

    <Fact>
    Public Sub ConvertWritesOneEncryptedLinePerLineAndDeletesRsh()
        Call Browse(strDir)
        ' OK answers the message box that reports the end of the conversion, and its text is
        ' checked through Messages.
        Call Answer("OK")
        Call frm.btnConvert.PerformClick()

        ' The passphrase is read from the form's private field, so the test decrypts with the very
        ' value the form encrypted with.
        Dim strPassPhrase As String = frm.GetType().GetField("passPhrase", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(frm)
        Dim strLines As String() = File.ReadAllLines(Path.Combine(strDir, "a.rshx"))
        Assert.Equal({"first line", "zweite Zeile äöü"}, strLines.Select(Function(s) DecryptLine(s, strPassPhrase)))
        Assert.DoesNotContain("first line", strLines)
        Assert.True(File.Exists(Path.Combine(strDir, "sub", "b.rshx")))
        Assert.False(File.Exists(Path.Combine(strDir, "a.rsh")))
        Assert.Contains("Finished", Messages.Last())
        Assert.Contains("Finished!", LogText())
    End Sub

    <Fact>
    Public Sub ConvertKeepsAnExistingRshxAndItsRsh()
        ' An .rshx that is already in place must keep its content; b.rsh, which has none, is still
        ' converted.
        File.WriteAllText(Path.Combine(strDir, "a.rshx"), "old")
        frm.ChkDelFiles.Checked = False
        Call Browse(strDir)
        Call Answer("OK")
        Call frm.btnConvert.PerformClick()

        Assert.Equal("old", File.ReadAllText(Path.Combine(strDir, "a.rshx")))
        Assert.True(File.Exists(Path.Combine(strDir, "a.rsh")))
        Assert.True(File.Exists(Path.Combine(strDir, "sub", "b.rshx")))

        ' With delete on, a .rsh that was not written to its .rshx stays.
        frm.ChkDelFiles.Checked = True
        Call Browse(strDir)
        Call Answer("OK")
        Call frm.btnConvert.PerformClick()
        Assert.True(File.Exists(Path.Combine(strDir, "a.rsh")))
    End Sub

    <Fact>
    Public Sub BackupCopiesTheListedFilesBeforeConverting()
        frm.ChkBackup.Checked = True
        Assert.True(frm.LblInfo.Visible)
        Call Browse(strDir)
        Dim strBackups As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "LanderixConverter", "RSHBackups")
        ' The backup root lies beside the test binaries and outlives test runs, so the folders
        ' present before are noted, and Single then demands exactly one new one.
        Dim strBefore As String() = If(Directory.Exists(strBackups), Directory.GetDirectories(strBackups), {})
        Call Answer("OK")
        Call frm.btnConvert.PerformClick()

        Dim strNew As String = Directory.GetDirectories(strBackups).Except(strBefore).Single()
        Assert.Matches("^\d{8}-\d{6}$", Path.GetFileName(strNew))
        Assert.Equal({"first line", "zweite Zeile äöü"}, File.ReadAllLines(Path.Combine(strNew, "a.rsh")))
        Assert.True(File.Exists(Path.Combine(strNew, "b.rsh")))
        Assert.False(File.Exists(Path.Combine(strDir, "a.rsh")))
    End Sub

    <Fact>
    Public Sub CancelStopsAfterTheCurrentFileAndTheNextConvertSearchesAgain()
        Call Browse(strDir)
        ' The user clicks Cancel while the first file is processed.
        AddHandler frm.tsProgress.TextChanged, Sub()
                                                   ' Cancel is pressed while file 1 of 2 is being
                                                   ' processed; the loop finishes that file and then
                                                   ' stops, which leaves exactly one .rshx.
                                                   If frm.tsProgress.Text = "Processing file 1/2" Then Call frm.BtnCancel.PerformClick()
                                               End Sub
        Call Answer("OK")
        Call frm.btnConvert.PerformClick()
        Assert.Contains("Conversion cancelled!", LogText())
        Assert.Equal(1, Directory.GetFiles(strDir, "*.rshx", SearchOption.AllDirectories).Length)

        ' PerformClick does nothing on a disabled button, so Convert is switched on by hand;
        ' without browsing again, the second run finds the remaining .rsh by itself.
        frm.btnConvert.Enabled = True
        Call Answer("OK")
        Call frm.btnConvert.PerformClick()
        Assert.Equal(2, Directory.GetFiles(strDir, "*.rshx", SearchOption.AllDirectories).Length)
        Assert.Empty(Directory.GetFiles(strDir, "*.rsh", SearchOption.AllDirectories))
    End Sub

    <Fact>
    Public Sub CloseAsksAndNoKeepsTheWindowOpen()
        ' The No is queued first because the exit question is modal inside Close; answering No
        ' keeps the form visible.
        Call Answer("No")
        Call frm.Close()
        Assert.Equal("Do you really want to exit LanderixConverter?", Messages.Last())
        Assert.True(frm.Visible)
    End Sub

End Class
