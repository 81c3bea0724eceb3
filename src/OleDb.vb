' Runs SQL against a Jet database file under the application path, opening and disposing a new
' connection on every call. ExecuteNonQuery reports the outcome as True or False. ExecuteReader
' returns the rows as a DataTable, or Nothing on failure. Both swallow the exception, so the
' return value is the caller's only sign of an error. The shared connection string is built once,
' when the class is first used, from EntryFrm's path.
Imports System.Data.OleDb
Imports System.Diagnostics.Eventing

Public Class OleDb
    Shared myConnectionString As String = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" + EntryFrm.getApplicationPath() + "/db/db.mdb" + ";Persist Security Info=False"

    Public Shared Function ExecuteNonQuery(ByVal query As String, ByVal parameters As Dictionary(Of String, Object)) As Boolean
        Try
            Using objConnection As New OleDbConnection
                objConnection.ConnectionString = myConnectionString
                objConnection.Open()
                Dim objCommand As OleDbCommand
                objCommand = objConnection.CreateCommand()
                objCommand.CommandText = query
                If parameters IsNot Nothing Then
                    For Each parameter In parameters
                        ' OLE DB binds parameters by position rather than by name, so the order in
                        ' which the dictionary yields its entries must match the order of the
                        ' placeholders in the query.
                        objCommand.Parameters.AddWithValue(parameter.Key, parameter.Value)
                    Next
                End If

                objCommand.ExecuteNonQuery()

                Return True
            End Using
        Catch ex As Exception
            Return False
        End Try
    End Function

    Public Shared Function ExecuteReader(ByVal query As String, ByVal parameters As Dictionary(Of String, Object)) As DataTable
        Try
            Using objConnection As New OleDbConnection
                objConnection.ConnectionString = myConnectionString
                objConnection.Open()

                Dim objCommand As OleDbCommand
                objCommand = objConnection.CreateCommand()
                objCommand.CommandText = query

                If parameters IsNot Nothing Then
                    For Each parameter In parameters
                        objCommand.Parameters.AddWithValue(parameter.Key, parameter.Value)
                    Next
                End If

                ' CloseConnection ties the connection's lifetime to the reader, and Load reads
                ' every row into the table before the Using block disposes the connection.
                Dim dataReader As OleDbDataReader = objCommand.ExecuteReader(CommandBehavior.CloseConnection)
                Dim dt = New DataTable()
                dt.Load(dataReader)

                Return dt
            End Using
        Catch ex As Exception
            Return Nothing
        End Try
    End Function
End Class
