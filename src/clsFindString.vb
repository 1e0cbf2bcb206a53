' Keeps the settings of one find request: the search text, where the search starts, and the case
' and whole-match switches. It is a standalone property-bag object rather than a collection item,
' and each setter changes the bag and Modified only when the value differs.
Imports ComFun
<Serializable()> _
Public Class clsFindString
    Inherits clsPSObject
    Public Property FindString() As String
        Get
            Return PropertyValue("FindString")
        End Get
        Set(ByVal value As String)
            ' Equals here is an ordinal, case-sensitive comparison, unlike the StrComp text checks
            ' in the column classes. So changing "abc" to "ABC" is stored and sets Modified.
            If value.Equals(Me.FindString) Then Exit Property
            PropertyValue("FindString") = value
            Modified = True
        End Set
    End Property
    Public Property FindFrom() As Enum_FindFrom
        Get
            Return PropertyValue("FindFrom")
        End Get
        Set(ByVal value As Enum_FindFrom)
            If value.Equals(Me.FindFrom) Then Exit Property
            PropertyValue("FindFrom") = value
            Modified = True
        End Set
    End Property
    Public Property IsCaseSensitive() As Boolean
        Get
            Return PropertyValue("IsCaseSensitive")
        End Get
        Set(ByVal value As Boolean)
            If value.Equals(Me.IsCaseSensitive) Then Exit Property
            PropertyValue("IsCaseSensitive") = value
            Modified = True
        End Set
    End Property
    Public Property IsFullMatch() As Boolean
        Get
            Return PropertyValue("IsFullMatch")
        End Get
        Set(ByVal value As Boolean)
            If value.Equals(Me.IsFullMatch) Then Exit Property
            PropertyValue("IsFullMatch") = value
            Modified = True
        End Set
    End Property
    ''' <summary>
    ''' Defaults: empty text, start from the current row, case-sensitive matching off, whole-match
    ''' off.
    ''' </summary>
    Public Sub New()
        AddProp("FindString", "")
        AddProp("FindFrom", Enum_FindFrom.CurRow)
        AddProp("IsCaseSensitive", False)
        AddProp("IsFullMatch", False)
    End Sub
End Class
