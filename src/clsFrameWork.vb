''' <summary>
''' Carries event data for two requests: translating a symbol, where a handler can fill in Result,
''' and applying a format chosen by number with an optional name.
''' </summary>
Public Class TranslateSymbolEventArgs
    Inherits EventArgs
    Public Symbol As String
    Public Result As String
    Public Sub New()

    End Sub
    Public Sub New(ByVal Symbol As String, Optional ByVal Result As String = "")
        Me.New()
        Me.Symbol = Symbol
        Me.Result = Result
    End Sub
End Class
Public Class ApplyFormatEventArgs
    Inherits EventArgs
    Public FormatNo As Long
    Public FormatName As String
    Public Sub New()

    End Sub
    ''' <summary>
    ''' The Integer argument widens into the Long field.
    ''' </summary>
    Public Sub New(ByVal FormatNo As Integer, Optional ByVal FormatName As String = "")
        Me.New()
        Me.FormatNo = FormatNo
        Me.FormatName = FormatName
    End Sub
End Class
