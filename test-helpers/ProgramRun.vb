Imports System.IO

' Test helper: runs a program of the suite in a process of its own, through the program's own
' entry point, so that Command() gives the command line that the test chose. The test assembly is
' that process's entry: its Main answers the dialogs named in ANSWERS ("OK|Cancel|Yes"), in turn,
' and keeps the file named in HOLD open, as a document open in another program, until the first
' answer.
Public Module ProgramRun

    <STAThread>
    Public Sub Main(ByVal args As String())
        Dim strHold As String = Environment.GetEnvironmentVariable("HOLD")
        If strHold <> "" Then
            Dim fsHold As New FileStream(strHold, FileMode.Open, FileAccess.ReadWrite, FileShare.None)
            BeforeAnswer = Sub() fsHold.Close()
        End If
        For Each strAnswer As String In Split(Environment.GetEnvironmentVariable("ANSWERS"), "|")
            If strAnswer <> "" Then Call Answer(strAnswer)
        Next
        Dim asmProgram = Reflection.Assembly.LoadFrom(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, Environment.GetEnvironmentVariable("PROGRAM")))
        Call asmProgram.EntryPoint.Invoke(Nothing, {args})
    End Sub

    ' Copies the test's files into strDir, runs strProgram there with the command line strArgs and
    ' returns the seconds it ran, once it has ended.
    Public Function RunProgram(ByVal strProgram As String, ByVal strDir As String, ByVal strArgs As String, Optional ByVal strAnswers As String = "", Optional ByVal strHold As String = "") As Double
        For Each strFile As String In Directory.GetFiles(AppDomain.CurrentDomain.BaseDirectory)
            File.Copy(strFile, Path.Combine(strDir, Path.GetFileName(strFile)), True)
        Next
        Dim strSelf As String = Path.Combine(strDir, Path.GetFileName(Reflection.Assembly.GetExecutingAssembly().Location))
        Dim psi As New ProcessStartInfo("mono", """" & strSelf & """ " & strArgs) With {.UseShellExecute = False}
        psi.EnvironmentVariables("PROGRAM") = strProgram
        psi.EnvironmentVariables("ANSWERS") = strAnswers
        psi.EnvironmentVariables("HOLD") = strHold
        Dim datStart As DateTime = DateTime.Now
        Using p As Process = Process.Start(psi)
            If Not p.WaitForExit(60000) Then Call p.Kill() : Throw New TimeoutException(strProgram & " " & strArgs & " did not end")
        End Using
        Return (DateTime.Now - datStart).TotalSeconds
    End Function

End Module
