''' <summary>
''' Controls and layout are built in InitializeComponent, which the constructor calls.
''' </summary>
Public Class ClassReportForm
    Public Sub New()
        InitializeComponent()
    End Sub
End Class
