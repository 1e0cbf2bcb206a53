' A find dialog that edits a shared clsFindString object in place. Display copies its fields into
' the controls, and each control's change handler writes its new value straight back. Pressing
' Find, or Enter in the text box, raises Apply so the owner can run the search with the current
' settings. FindString must be assigned before Display is called; while it is Nothing, nothing is
' shown and the handlers change nothing.
Option Strict Off
Option Explicit On 
Imports System
Imports System.Windows.Forms

Public Class ReportFind

    ''' <summary>
    ''' Assigned by the caller. The handlers write into this object, so the caller sees the user's
    ''' edits without reading the controls.
    ''' </summary>
    Public FindString As clsFindString

    Public Sub New()
        MyBase.New()

        'Windows 窗体设计器要求此项调用。
        InitializeComponent()
    End Sub

    Public Event Apply As EventHandler
    Public Sub Display()
        If FindString Is Nothing Then
            Exit Sub
        End If

        With FindString
            txtFindString.Text = .FindString
            optFromCurRow.Checked = (.FindFrom = Enum_FindFrom.CurRow)
            optFromFirstRow.Checked = (.FindFrom = Enum_FindFrom.FirstRow)
            chkIsCaseSensitive.Checked = .IsCaseSensitive
            chkIsFullMatch.Checked = .IsFullMatch
        End With
    End Sub

    Private Sub btnFind_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnFind.Click
        RaiseEvent Apply(Me, e)
    End Sub

    Private Sub txtFindString_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtFindString.KeyDown
        If e.KeyCode = Keys.Enter Then
            ' Enter goes through the Find button, so it raises Apply the same way a click does.
            Me.btnFind.PerformClick()
        End If
    End Sub

    Private Sub txtFindString_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtFindString.ValueChanged
        If FindString Is Nothing Then
            Exit Sub
        End If

        FindString.FindString = txtFindString.Text
    End Sub

    Private Sub optFromFirstRow_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles optFromCurRow.CheckedChanged, optFromFirstRow.CheckedChanged
        If FindString Is Nothing Then
            Exit Sub
        End If
        ' Both radio buttons share this handler, and it reads their checked state rather than the
        ' sender. If neither button is checked, FindFrom keeps its old value.
        If optFromFirstRow.Checked Then
            FindString.FindFrom = Enum_FindFrom.FirstRow
        ElseIf optFromCurRow.Checked Then
            FindString.FindFrom = Enum_FindFrom.CurRow
        End If
    End Sub

    Private Sub chkIsCaseSensitive_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkIsCaseSensitive.CheckedChanged, chkIsFullMatch.CheckedChanged
        If FindString Is Nothing Then
            Exit Sub
        End If
        ' Shared by both checkboxes; each copies only its own flag, so Display setting one does not
        ' overwrite the other before it is shown.
        If sender Is chkIsCaseSensitive Then FindString.IsCaseSensitive = chkIsCaseSensitive.Checked
        If sender Is chkIsFullMatch Then FindString.IsFullMatch = chkIsFullMatch.Checked
    End Sub
End Class
