' Stand-in for ComFun: common helpers (messages, controls, copies, serialization, user settings), written from its callers in src/.
Imports System.IO
Imports System.Runtime.Serialization.Formatters.Binary

Namespace ComFun

    Public Module ModuleCommonFunction

        ' Nothing, DBNull and text of only blanks count as empty.
        Public Function IsEmptyStr(ByVal Value As Object) As Boolean
            If Value Is Nothing OrElse IsDBNull(Value) Then Return True
            Return Trim(CStr(Value)) = ""
        End Function

        Public Sub Alert(ByVal Message As String)
            MessageBox.Show(Message, Map_S_T("提示"), MessageBoxButtons.OK, MessageBoxIcon.Information)
        End Sub
        Public Sub AlertError(ByVal ex As Exception)
            AlertError(ex.Message)
        End Sub
        Public Sub AlertError(ByVal Message As String)
            MessageBox.Show(Message, Map_S_T("错误"), MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Sub

        ' The first control named Name anywhere below Parent, or Nothing.
        Public Function GetChildControl(ByVal Parent As Control, ByVal Name As String) As Control
            If Parent Is Nothing Then Return Nothing
            Dim found() As Control = Parent.Controls.Find(Name, True)
            If found.Length = 0 Then Return Nothing
            Return found(0)
        End Function

        ' Deep copy through binary serialization.
        Public Function Clone(ByVal obj As Object) As Object
            If obj Is Nothing Then Return Nothing
            Return DeserializeObject(SerializeObject(obj))
        End Function
        Public Function SerializeObject(ByVal obj As Object) As Byte()
            Using ms As New MemoryStream
                Call New BinaryFormatter().Serialize(ms, obj)
                Return ms.ToArray
            End Using
        End Function
        Public Function DeserializeObject(ByVal data As Byte()) As Object
            Using ms As New MemoryStream(data)
                Return New BinaryFormatter().Deserialize(ms)
            End Using
        End Function

        ' Text to bytes (UTF-8) for a binary database column, and back; Nothing or DBNull reads as "".
        Public Function SerializeString(ByVal Value As String) As Byte()
            Return System.Text.Encoding.UTF8.GetBytes(If(Value, ""))
        End Function
        Public Function DeSerializeString(ByVal Data As Object) As String
            If Data Is Nothing OrElse IsDBNull(Data) Then Return ""
            Return System.Text.Encoding.UTF8.GetString(CType(Data, Byte()))
        End Function

        ' UI text in the user's script; the simplified Chinese given is the default and is returned as given.
        Public Function Map_S_T(ByVal Text As String) As String
            Return Text
        End Function

        ' Per-user settings: one "key=value" file per application under the user's application-data folder.
        Private Function SettingsFile(ByVal AppName As String) As String
            Return Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData), "ComFun", AppName & ".settings")
        End Function
        Private Function ReadSettings(ByVal AppName As String) As Dictionary(Of String, String)
            Dim d As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
            Dim f As String = SettingsFile(AppName)
            If File.Exists(f) Then
                For Each line As String In File.ReadAllLines(f)
                    Dim i As Integer = line.IndexOf("="c)
                    If i > 0 Then d(line.Substring(0, i)) = line.Substring(i + 1)
                Next
            End If
            Return d
        End Function
        Public Function GetProKeyValue(ByVal AppName As String, ByVal Key As String, Optional ByVal DefaultValue As String = "") As String
            Dim v As String = Nothing
            If ReadSettings(AppName).TryGetValue(Key, v) Then Return v
            Return DefaultValue
        End Function
        Public Sub WriteProKeyValue(ByVal AppName As String, ByVal Key As String, ByVal Value As String)
            Dim d As Dictionary(Of String, String) = ReadSettings(AppName)
            d(Key) = Replace(Replace(If(Value, ""), vbCr, " "), vbLf, " ")
            Dim f As String = SettingsFile(AppName)
            Directory.CreateDirectory(Path.GetDirectoryName(f))
            Dim lines As New List(Of String)
            For Each kv As KeyValuePair(Of String, String) In d
                lines.Add(kv.Key & "=" & kv.Value)
            Next
            File.WriteAllLines(f, lines.ToArray)
        End Sub

    End Module

End Namespace
