Imports System.Windows.Forms

' Test helper: answers the modal dialogs that the code under test opens, as a user would. Each
' Answer waits, in turn, for the next open dialog, fills in the folder or file name when one is
' given, and clicks the named button. The texts of the message boxes answered are kept in Messages.
Public Module DialogAnswer

    Public Messages As New List(Of String)
    Private queAnswers As New Queue(Of Timer)
    Private lstAnswered As New List(Of Form)

    Public Sub Answer(ByVal strButton As String, Optional ByVal strPath As String = Nothing)
        Dim tmr As New Timer With {.Interval = 100}
        AddHandler tmr.Tick,
            Sub()
                Dim frmDialog As Form = Application.OpenForms.Cast(Of Form).LastOrDefault(Function(f) f.Modal AndAlso Not lstAnswered.Contains(f))
                If frmDialog Is Nothing OrElse queAnswers.Peek() IsNot tmr Then Exit Sub
                Call tmr.Stop()
                Call queAnswers.Dequeue()
                Call lstAnswered.Add(frmDialog)
                Dim fldText = frmDialog.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
                If fldText IsNot Nothing Then Messages.Add(fldText.GetValue(frmDialog))
                For Each ctl As Object In frmDialog.Controls
                    If strPath IsNot Nothing AndAlso ctl.GetType().Name = "FolderBrowserTreeView" Then ctl.GetType().GetField("parentDialog", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(ctl).SelectedPath = strPath
                    If strPath IsNot Nothing AndAlso TypeOf ctl Is ComboBox AndAlso ctl.DropDownStyle = ComboBoxStyle.DropDown Then ctl.Text = strPath
                Next
                For Each ctl As Control In frmDialog.Controls
                    If TypeOf ctl Is Button AndAlso ctl.Text.Replace("&", "") = strButton Then Call CType(ctl, Button).PerformClick() : Exit For
                Next
            End Sub
        Call queAnswers.Enqueue(tmr)
        Call tmr.Start()
    End Sub

End Module
