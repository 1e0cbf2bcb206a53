''' <summary>
''' Event data holding a column name, a Value the constructor leaves unset, and a cancel flag that
''' starts False.
''' </summary>
Public Class LookColValueEventArgs
    Inherits EventArgs
    Public ColName As String
    Public Value As Object
    Public bCancel As Boolean
    Public Sub New(ByVal ColName As String)
        Me.ColName = ColName
        Me.bCancel = False
    End Sub
End Class
