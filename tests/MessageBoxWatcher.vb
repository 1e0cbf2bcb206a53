' Test helper: while it lives, closes every message box that opens (Mono's MessageBoxForm) and
' keeps what each one said, so an action that alerts the user can run unattended.
Friend Class MessageBoxWatcher
    Implements IDisposable

    Public ReadOnly Texts As New List(Of String)
    Private WithEvents mTimer As New Timer With {.Interval = 50}

    Public Sub New()
        mTimer.Start()
    End Sub

    Private Sub mTimer_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles mTimer.Tick
        For Each f As Form In Application.OpenForms
            If f.GetType.Name = "MessageBoxForm" AndAlso f.Visible Then
                Texts.Add(CStr(f.GetType.GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(f)))
                f.Close()
                Exit For
            End If
        Next
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        mTimer.Dispose()
    End Sub
End Class
