' Stand-in for ComFun: small shared types (property rows, popup events, hex text), written from its callers in src/.
Namespace ComFun

    ' Which navigation button asked a note list for the next number.
    Public Enum Enum_MoveButton As Integer
        MB_First = 0
        MB_Previous = 1
        MB_Next = 2
        MB_Last = 3
    End Enum

    ' One row of a property grid: a property's name and its current value.
    <Serializable()> Public Class clsProperty
        Public PropertyName As String
        Public PropertyValue As Object
        Public Sub New()
        End Sub
        Public Sub New(ByVal Name As String, ByVal Value As Object)
            PropertyName = Name
            PropertyValue = Value
        End Sub
    End Class

    ' Raised when the mouse goes down outside a popup; set Cancel to keep the popup open.
    Public Class PopupCancelEventArgs
        Inherits System.ComponentModel.CancelEventArgs
        Private mPopup As Object
        Private mLocation As Point
        Public Sub New(ByVal Popup As Object, ByVal Location As Point)
            mPopup = Popup
            mLocation = Location
        End Sub
        Public ReadOnly Property Popup() As Object
            Get
                Return mPopup
            End Get
        End Property
        Public ReadOnly Property Location() As Point
            Get
                Return mLocation
            End Get
        End Property
    End Class
    Public Delegate Sub PopupCancelEventHandler(ByVal sender As Object, ByVal e As PopupCancelEventArgs)
    Public Delegate Sub PopupClosedEventHandler(ByVal sender As Object, ByVal e As EventArgs)

End Namespace

Namespace ComFun.Utility
    ' Bytes as hex text ("0A1B...") and back.
    Public Class HexEncoding
        Public Overloads Function ToString(ByVal bytes As Byte()) As String
            If bytes Is Nothing Then Return ""
            Return BitConverter.ToString(bytes).Replace("-", "")
        End Function
        ' Characters that are not hex digits are skipped and counted in discarded; an odd last digit is dropped too.
        Public Function GetBytes(ByVal hexString As String, ByRef discarded As Integer) As Byte()
            Dim sb As New System.Text.StringBuilder
            discarded = 0
            For Each c As Char In If(hexString, "")
                If Uri.IsHexDigit(c) Then sb.Append(c) Else discarded += 1
            Next
            If sb.Length Mod 2 = 1 Then sb.Length -= 1 : discarded += 1
            Dim b(sb.Length \ 2 - 1) As Byte
            For i As Integer = 0 To b.Length - 1
                b(i) = Convert.ToByte(sb.ToString(i * 2, 2), 16)
            Next
            Return b
        End Function
    End Class
End Namespace
