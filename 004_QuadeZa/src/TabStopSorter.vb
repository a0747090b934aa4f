' Sets the tab order of a form's controls, and of the controls inside them, in reading order:
' top to bottom, then left to right.
Public Class TabStopSorter

    Public Sub New(ByVal frm As Form)
        Call SortTabStops(frm)
    End Sub

    Private Sub SortTabStops(ByVal ctlParent As Control)
        Dim intTabIndex As Integer = 0
        For Each ctl As Control In ctlParent.Controls.Cast(Of Control).OrderBy(Function(c) c.Top).ThenBy(Function(c) c.Left).ToArray()
            ctl.TabIndex = intTabIndex
            intTabIndex += 1
            Call SortTabStops(ctl)
        Next
    End Sub

End Class
