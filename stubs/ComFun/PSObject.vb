' Stand-in for ComFun: property-bag objects and their numbered collections with XML round trip, written from its callers in src/.
Imports System.Globalization
Imports System.Xml

Namespace ComFun

    ' A bag of named properties registered with AddProp; XmlSerialize writes each with its type so it reads back as the same type.
    <Serializable()> Public Class clsPSObject
        Private mProps As New Dictionary(Of String, Object)(StringComparer.OrdinalIgnoreCase)
        Private mModified As Boolean

        Public Sub AddProp(ByVal Name As String, ByVal DefaultValue As Object)
            mProps(Name) = DefaultValue
        End Sub
        Public Property PropertyValue(ByVal Name As String) As Object
            Get
                Dim v As Object = Nothing
                mProps.TryGetValue(Name, v)
                Return v
            End Get
            Set(ByVal Value As Object)
                mProps(Name) = Value
            End Set
        End Property
        Public Property Modified() As Boolean
            Get
                Return mModified
            End Get
            Set(ByVal Value As Boolean)
                mModified = Value
            End Set
        End Property
        Public Overridable Property WholeModified() As Boolean
            Get
                Return Modified
            End Get
            Set(ByVal Value As Boolean)
                Modified = Value
            End Set
        End Property
        Public Function Clone() As Object
            Return ModuleCommonFunction.Clone(Me)
        End Function
        ' Lets subclasses call Clone(x) for any object, as the module function does.
        Protected Shared Function Clone(ByVal obj As Object) As Object
            Return ModuleCommonFunction.Clone(obj)
        End Function

        Public Overridable Function XmlSerialize() As String
            Dim doc As New XmlDocument
            Dim root As XmlElement = doc.CreateElement(Me.GetType.Name)
            doc.AppendChild(root)
            For Each kv As KeyValuePair(Of String, Object) In mProps
                If TypeOf kv.Value Is clsPSObject Then Continue For
                Dim s As String = Nothing
                If kv.Value IsNot Nothing Then
                    s = ValueToText(kv.Value)
                    If s Is Nothing Then Continue For
                End If
                Dim e As XmlElement = doc.CreateElement("Prop")
                e.SetAttribute("Name", kv.Key)
                If kv.Value IsNot Nothing Then
                    e.SetAttribute("Type", kv.Value.GetType.FullName)
                    e.SetAttribute("Value", s)
                End If
                root.AppendChild(e)
            Next
            InheritedXmlSerialize(root)
            Return doc.OuterXml
        End Function
        ' Returns False when the XML cannot be read; properties missing from it keep their values.
        Public Overridable Function XmlDeSerialize(ByVal strXML As String) As Boolean
            Try
                Dim doc As New XmlDocument
                doc.LoadXml(strXML)
                For Each e As XmlElement In doc.DocumentElement.SelectNodes("Prop")
                    Dim n As String = e.GetAttribute("Name")
                    If e.HasAttribute("Type") Then
                        mProps(n) = TextToValue(e.GetAttribute("Value"), e.GetAttribute("Type"), PropertyValue(n))
                    Else
                        mProps(n) = Nothing
                    End If
                Next
                InheritedXmlDeSerialize(doc.DocumentElement)
                Return True
            Catch ex As Exception
                Return False
            End Try
        End Function
        Protected Overridable Sub InheritedXmlSerialize(ByVal cElement As XmlElement)
        End Sub
        Protected Overridable Sub InheritedXmlDeSerialize(ByVal cElement As XmlElement)
        End Sub

        ' Text for one value, or Nothing when its type cannot be written.
        Private Shared Function ValueToText(ByVal v As Object) As String
            Dim inv As CultureInfo = CultureInfo.InvariantCulture
            If TypeOf v Is Color Then
                Dim c As Color = v
                Return If(c.IsNamedColor, c.Name, c.ToArgb.ToString(inv))
            ElseIf TypeOf v Is Font Then
                Dim f As Font = v
                Return String.Join("|", If(f.OriginalFontName, f.Name), f.Size.ToString("R", inv), CInt(f.Style), CInt(f.Unit), f.GdiCharSet)
            ElseIf TypeOf v Is Date Then
                Return CDate(v).ToString("o", inv)
            ElseIf TypeOf v Is [Enum] Then
                Return Convert.ToInt64(v).ToString(inv)
            ElseIf TypeOf v Is Double Then
                Return CDbl(v).ToString("R", inv)
            ElseIf TypeOf v Is Single Then
                Return CSng(v).ToString("R", inv)
            ElseIf TypeOf v Is IConvertible Then
                Return Convert.ToString(v, inv)
            End If
            Dim tc As System.ComponentModel.TypeConverter = System.ComponentModel.TypeDescriptor.GetConverter(v)
            If tc.CanConvertFrom(GetType(String)) Then Return tc.ConvertToInvariantString(v)
            Return Nothing
        End Function
        Private Shared Function TextToValue(ByVal s As String, ByVal typeName As String, ByVal current As Object) As Object
            Dim inv As CultureInfo = CultureInfo.InvariantCulture
            Dim t As Type = Nothing
            If current IsNot Nothing AndAlso current.GetType.FullName = typeName Then t = current.GetType
            If t Is Nothing Then t = Type.GetType(typeName)
            If t Is Nothing Then
                For Each a As Reflection.Assembly In AppDomain.CurrentDomain.GetAssemblies
                    t = a.GetType(typeName)
                    If t IsNot Nothing Then Exit For
                Next
            End If
            If t Is Nothing Then Throw New InvalidOperationException("Unknown type " & typeName)
            If t Is GetType(Color) Then
                Dim argb As Integer
                If Integer.TryParse(s, NumberStyles.Integer, inv, argb) Then Return Color.FromArgb(argb)
                Return Color.FromName(s)
            ElseIf t Is GetType(Font) Then
                Dim p() As String = s.Split("|"c)
                Return New Font(p(0), Single.Parse(p(1), inv), CType(CInt(p(2)), FontStyle), CType(CInt(p(3)), GraphicsUnit), CByte(p(4)))
            ElseIf t Is GetType(Date) Then
                Return Date.Parse(s, inv, DateTimeStyles.RoundtripKind)
            ElseIf t.IsEnum Then
                Return [Enum].ToObject(t, Long.Parse(s, inv))
            ElseIf GetType(IConvertible).IsAssignableFrom(t) Then
                Return Convert.ChangeType(s, t, inv)
            End If
            Return System.ComponentModel.TypeDescriptor.GetConverter(t).ConvertFromInvariantString(s)
        End Function
    End Class

    ' A bag kept in a clsPSObjectCollection; EntryNo is its 1-based number there.
    <Serializable()> Public Class clsPSCollectionItem
        Inherits clsPSObject
        Public Sub New()
            AddProp("EntryNo", 0)
        End Sub
        Public Property EntryNo() As Integer
            Get
                Return PropertyValue("EntryNo")
            End Get
            Set(ByVal Value As Integer)
                If PropertyValue("EntryNo") = Value Then Exit Property
                PropertyValue("EntryNo") = Value
                Modified = True
            End Set
        End Property
    End Class

    ' A list of clsPSCollectionItem whose entries stay numbered 1..Count through InsertEntry and RemoveByEntry.
    <Serializable()> Public Class clsPSObjectCollection
        Inherits CollectionBase
        Private mModified As Boolean

        Public ReadOnly Property Item(ByVal Index As Integer) As Object
            Get
                Return List(Index)
            End Get
        End Property
        Public Sub Add(ByVal Item As Object)
            List.Add(Item)
        End Sub
        Public Function ItemByEntry(ByVal EntryNo As Integer) As Object
            For Each it As clsPSCollectionItem In List
                If it.EntryNo = EntryNo Then Return it
            Next
            Return Nothing
        End Function
        ' Puts the item at its EntryNo; entries from that number on move one up.
        Public Sub InsertEntry(ByVal Item As clsPSCollectionItem)
            Dim n As Integer = Item.EntryNo
            If n < 1 Or n > List.Count + 1 Then n = List.Count + 1 : Item.EntryNo = n
            For Each it As clsPSCollectionItem In List
                If it.EntryNo >= n Then it.EntryNo += 1
            Next
            Dim pos As Integer = 0
            Do While pos < List.Count AndAlso CType(List(pos), clsPSCollectionItem).EntryNo < n
                pos += 1
            Loop
            List.Insert(pos, Item)
        End Sub
        ' Removes the entry; later entries move one down.
        Public Sub RemoveByEntry(ByVal EntryNo As Integer)
            Dim it As clsPSCollectionItem = ItemByEntry(EntryNo)
            If it Is Nothing Then Exit Sub
            List.Remove(it)
            For Each o As clsPSCollectionItem In List
                If o.EntryNo > EntryNo Then o.EntryNo -= 1
            Next
        End Sub
        Public Overridable Function NewItem() As Object
            Return New clsPSCollectionItem
        End Function

        Public Overridable Property WholeModified() As Boolean
            Get
                If mModified Then Return True
                For Each it As clsPSObject In List
                    If it.WholeModified Then Return True
                Next
                Return False
            End Get
            Set(ByVal Value As Boolean)
                mModified = Value
                For Each it As clsPSObject In List
                    it.WholeModified = Value
                Next
            End Set
        End Property
        Protected Overrides Sub OnInsertComplete(ByVal index As Integer, ByVal value As Object)
            mModified = True
        End Sub
        Protected Overrides Sub OnRemoveComplete(ByVal index As Integer, ByVal value As Object)
            mModified = True
        End Sub
        Protected Overrides Sub OnSetComplete(ByVal index As Integer, ByVal oldValue As Object, ByVal newValue As Object)
            mModified = True
        End Sub
        Protected Overrides Sub OnClearComplete()
            mModified = True
        End Sub

        Public Function XmlSerialize() As String
            Dim doc As New XmlDocument
            Dim root As XmlElement = doc.CreateElement(Me.GetType.Name)
            doc.AppendChild(root)
            For Each it As clsPSObject In List
                Dim frag As XmlDocumentFragment = doc.CreateDocumentFragment
                frag.InnerXml = it.XmlSerialize()
                root.AppendChild(frag)
            Next
            Return doc.OuterXml
        End Function
        ' Replaces the items with those in the XML; False when it cannot be read.
        Public Function XmlDeSerialize(ByVal strXML As String) As Boolean
            Try
                Dim doc As New XmlDocument
                doc.LoadXml(strXML)
                List.Clear()
                For Each e As XmlNode In doc.DocumentElement.ChildNodes
                    If Not TypeOf e Is XmlElement Then Continue For
                    Dim it As clsPSObject = NewItem()
                    If Not it.XmlDeSerialize(e.OuterXml) Then Return False
                    List.Add(it)
                Next
                mModified = False
                Return True
            Catch ex As Exception
                Return False
            End Try
        End Function
    End Class

End Namespace
