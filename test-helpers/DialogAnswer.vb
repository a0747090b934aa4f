Imports System.Windows.Forms

' Test helper: answers the dialogs that the code under test opens, as a user would. Each Answer
' waits, in turn, for the next open dialog with an enabled button of that name (or, while no
' dialog is open, for such a button on an open window), fills in the folder or file name when one
' is given, and clicks the button. The texts of the message boxes answered are kept in Messages.
Public Module DialogAnswer

    Public Messages As New List(Of String)
    Public BeforeAnswer As Action
    Private queAnswers As New Queue(Of Timer)
    Private lstAnswered As New List(Of Form)

    Public Sub Answer(ByVal strButton As String, Optional ByVal strPath As String = Nothing)
        Dim tmr As New Timer With {.Interval = 100}
        AddHandler tmr.Tick,
            Sub()
                If queAnswers.Peek() IsNot tmr Then Exit Sub
                Dim frmOpen As Form() = Application.OpenForms.Cast(Of Form).Where(Function(f) Not lstAnswered.Contains(f)).Reverse().ToArray()
                Dim frmDialog As Form = frmOpen.FirstOrDefault(Function(f) f.Modal)
                Dim btnAnswer As Button = If(frmDialog IsNot Nothing, FindButton(frmDialog, strButton), frmOpen.Select(Function(f) FindButton(f, strButton)).FirstOrDefault(Function(b) b IsNot Nothing))
                If btnAnswer Is Nothing Then Exit Sub
                Call tmr.Stop()
                Call queAnswers.Dequeue()
                If frmDialog IsNot Nothing Then
                    Call lstAnswered.Add(frmDialog)
                    Dim fldText = frmDialog.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
                    If fldText IsNot Nothing Then Messages.Add(fldText.GetValue(frmDialog))
                    For Each ctl As Object In frmDialog.Controls
                        If strPath IsNot Nothing AndAlso ctl.GetType().Name = "FolderBrowserTreeView" Then ctl.GetType().GetField("parentDialog", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(ctl).SelectedPath = strPath
                        If strPath IsNot Nothing AndAlso TypeOf ctl Is ComboBox AndAlso ctl.DropDownStyle = ComboBoxStyle.DropDown Then ctl.Text = strPath
                    Next
                End If
                If BeforeAnswer IsNot Nothing Then Call BeforeAnswer() : BeforeAnswer = Nothing
                Call btnAnswer.PerformClick()
            End Sub
        Call queAnswers.Enqueue(tmr)
        Call tmr.Start()
    End Sub

    Private Function FindButton(ByVal ctlParent As Control, ByVal strButton As String) As Button
        For Each ctl As Control In ctlParent.Controls
            If TypeOf ctl Is Button AndAlso ctl.Enabled AndAlso ctl.Text.Replace("&", "") = strButton Then Return ctl
            Dim btnFound As Button = FindButton(ctl, strButton)
            If btnFound IsNot Nothing Then Return btnFound
        Next
        Return Nothing
    End Function

End Module
