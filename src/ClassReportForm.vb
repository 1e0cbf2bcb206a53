''' <summary>
''' Empty partial; controls and layout are built in InitializeComponent.
''' </summary>
Public Class ClassReportForm

End Class
