' Stand-in for ComFun: runs the callers' SqlClient commands and queries on MariaDB through MySqlConnector, written from its callers in src/.
Imports System.Data
Imports System.Data.SqlClient
Imports MySqlConnector

Namespace ComFun

    Partial Public Module ModuleCommonFunction

        ' The host program's .config connection string named "ComFun", else the local database.
        Private Function ConnectionString() As String
            Dim cs As System.Configuration.ConnectionStringSettings = System.Configuration.ConfigurationManager.ConnectionStrings("ComFun")
            If cs IsNot Nothing AndAlso Not IsEmptyStr(cs.ConnectionString) Then Return cs.ConnectionString
            Return "Server=localhost;Database=reportsetup;User ID=reportsetup;Password=reportsetup"
        End Function

        ' Rows of a query, or Nothing (after an error message) on failure.
        Public Function GetDataSet(ByVal Sql As String) As DataSet
            Try
                Using conn As New MySqlConnection(ConnectionString())
                    Dim ds As New DataSet
                    Call New MySqlDataAdapter(Sql, conn).Fill(ds)
                    Return ds
                End Using
            Catch ex As Exception
                AlertError(ex)
                Return Nothing
            End Try
        End Function

        ' Runs the command's text or stored procedure with its parameters; output values go back into com.Parameters.
        Public Function ExecuteCommand(ByVal com As SqlCommand) As Boolean
            Try
                Using conn As New MySqlConnection(ConnectionString())
                    conn.Open()
                    Using my As New MySqlCommand(com.CommandText, conn)
                        my.CommandType = com.CommandType
                        Dim pairs As New List(Of KeyValuePair(Of SqlParameter, MySqlParameter))
                        For Each sp As SqlParameter In com.Parameters
                            Dim mp As New MySqlParameter(sp.ParameterName, If(sp.Value, DBNull.Value))
                            Select Case sp.SqlDbType
                                Case SqlDbType.Image, SqlDbType.VarBinary, SqlDbType.Binary
                                    mp.MySqlDbType = MySqlDbType.LongBlob
                            End Select
                            mp.Direction = sp.Direction
                            my.Parameters.Add(mp)
                            pairs.Add(New KeyValuePair(Of SqlParameter, MySqlParameter)(sp, mp))
                        Next
                        my.ExecuteNonQuery()
                        For Each p As KeyValuePair(Of SqlParameter, MySqlParameter) In pairs
                            If p.Key.Direction <> ParameterDirection.Input Then p.Key.Value = p.Value.Value
                        Next
                    End Using
                End Using
                Return True
            Catch ex As Exception
                AlertError(ex)
                Return False
            End Try
        End Function

    End Module

End Namespace
