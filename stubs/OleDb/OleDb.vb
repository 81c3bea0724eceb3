' Stand-in for the Jet OLE DB provider (System.Data.OleDb with Microsoft.Jet.OLEDB.4.0), which
' does not exist outside Windows. The build compiles it into the program only when it is not on
' Windows; Visual Basic then takes these types over the System.Data ones of the same name, so
' src/OleDb.vb stays as it is. The work goes to SQLite through Mono's Mono.Data.Sqlite: the file
' that the connection string's Data Source names is an SQLite database, made from db.sql beside it
' when it does not exist yet.
Imports System.IO
Imports Mono.Data.Sqlite

Namespace Global.System.Data.OleDb

    Public Class OleDbConnection
        Implements IDisposable
        Public Property ConnectionString As String
        Friend Sqlite As SqliteConnection

        Public Sub Open()
            ' Only Data Source is read from the connection string, and Provider and every other
            ' keyword are ignored, whereas the public OleDbConnection refuses a connection string
            ' without Provider. Calling Open again also runs this code and opens a new SQLite
            ' connection, where the public class throws InvalidOperationException because the
            ' connection is already open.
            Dim builder As New Common.DbConnectionStringBuilder() With {.ConnectionString = ConnectionString}
            Dim file As String = CStr(builder("Data Source"))
            Dim isNew As Boolean = Not IO.File.Exists(file)
            Sqlite = New SqliteConnection("Data Source=" & file)
            Sqlite.Open()
            If isNew Then
                Using create = Sqlite.CreateCommand()
                    create.CommandText = IO.File.ReadAllText(Path.Combine(Path.GetDirectoryName(file), "db.sql"))
                    create.ExecuteNonQuery()
                End Using
            End If
        End Sub

        Public Function CreateCommand() As OleDbCommand
            Return New OleDbCommand(Me)
        End Function

        Public Sub Dispose() Implements IDisposable.Dispose
            Sqlite?.Dispose()
        End Sub
    End Class

    Public Class OleDbCommand
        Private ReadOnly Connection As OleDbConnection
        Public Property CommandText As String
        Public ReadOnly Property Parameters As New OleDbParameterCollection()

        ''' <summary>
        ''' The public OleDbCommand has public constructors and a settable Connection. Here a
        ''' command can only come from OleDbConnection.CreateCommand and stays tied to that
        ''' connection.
        ''' </summary>
        Friend Sub New(connection As OleDbConnection)
            Me.Connection = connection
        End Sub

        Public Function ExecuteNonQuery() As Integer
            Using command = Prepare()
                Return command.ExecuteNonQuery()
            End Using
        End Function

        Public Function ExecuteReader(behavior As CommandBehavior) As OleDbDataReader
            Return New OleDbDataReader(Prepare().ExecuteReader(behavior))
        End Function

        ''' <summary>
        ''' Binds the ? placeholders by position, as OLE DB does: the parameters' names are not used.
        ''' </summary>
        Private Function Prepare() As SqliteCommand
            Dim command = Connection.Sqlite.CreateCommand()
            command.CommandText = CommandText
            For Each value In Parameters.Values
                command.Parameters.Add(New SqliteParameter() With {.Value = value})
            Next
            Return command
        End Function
    End Class

    Public Class OleDbParameterCollection
        Friend ReadOnly Values As New List(Of Object)

        ''' <summary>
        ''' The public AddWithValue returns the new OleDbParameter, but this one returns nothing and
        ''' keeps only the value, so a caller cannot set a type or size on the parameter.
        ''' </summary>
        Public Sub AddWithValue(parameterName As String, value As Object)
            Values.Add(value)
        End Sub
    End Class

    ''' <summary>
    ''' Hands every call on to SQLite's reader, which reads a BIT (Yes/No) column as a Boolean, as
    ''' Access does, and closes the connection with itself for CommandBehavior.CloseConnection.
    ''' </summary>
    Public Class OleDbDataReader
        Inherits Common.DbDataReader
        Private ReadOnly Rows As Common.DbDataReader

        Friend Sub New(rows As Common.DbDataReader)
            Me.Rows = rows
        End Sub

        Public Overrides ReadOnly Property Depth As Integer
            Get
                Return Rows.Depth
            End Get
        End Property

        Public Overrides ReadOnly Property FieldCount As Integer
            Get
                Return Rows.FieldCount
            End Get
        End Property

        Public Overrides ReadOnly Property HasRows As Boolean
            Get
                Return Rows.HasRows
            End Get
        End Property

        Public Overrides ReadOnly Property IsClosed As Boolean
            Get
                Return Rows.IsClosed
            End Get
        End Property

        Public Overrides ReadOnly Property RecordsAffected As Integer
            Get
                Return Rows.RecordsAffected
            End Get
        End Property

        Default Public Overrides ReadOnly Property Item(ordinal As Integer) As Object
            Get
                Return Rows(ordinal)
            End Get
        End Property

        Default Public Overrides ReadOnly Property Item(name As String) As Object
            Get
                Return Rows(name)
            End Get
        End Property

        Public Overrides Function GetBoolean(ordinal As Integer) As Boolean
            Return Rows.GetBoolean(ordinal)
        End Function

        Public Overrides Function GetByte(ordinal As Integer) As Byte
            Return Rows.GetByte(ordinal)
        End Function

        Public Overrides Function GetChar(ordinal As Integer) As Char
            Return Rows.GetChar(ordinal)
        End Function

        Public Overrides Function GetDataTypeName(ordinal As Integer) As String
            Return Rows.GetDataTypeName(ordinal)
        End Function

        Public Overrides Function GetDateTime(ordinal As Integer) As Date
            Return Rows.GetDateTime(ordinal)
        End Function

        Public Overrides Function GetDecimal(ordinal As Integer) As Decimal
            Return Rows.GetDecimal(ordinal)
        End Function

        Public Overrides Function GetDouble(ordinal As Integer) As Double
            Return Rows.GetDouble(ordinal)
        End Function

        Public Overrides Function GetFieldType(ordinal As Integer) As Type
            Return Rows.GetFieldType(ordinal)
        End Function

        Public Overrides Function GetFloat(ordinal As Integer) As Single
            Return Rows.GetFloat(ordinal)
        End Function

        Public Overrides Function GetGuid(ordinal As Integer) As Guid
            Return Rows.GetGuid(ordinal)
        End Function

        Public Overrides Function GetInt16(ordinal As Integer) As Short
            Return Rows.GetInt16(ordinal)
        End Function

        Public Overrides Function GetInt32(ordinal As Integer) As Integer
            Return Rows.GetInt32(ordinal)
        End Function

        Public Overrides Function GetInt64(ordinal As Integer) As Long
            Return Rows.GetInt64(ordinal)
        End Function

        Public Overrides Function GetName(ordinal As Integer) As String
            Return Rows.GetName(ordinal)
        End Function

        Public Overrides Function GetString(ordinal As Integer) As String
            Return Rows.GetString(ordinal)
        End Function

        Public Overrides Function GetValue(ordinal As Integer) As Object
            Return Rows.GetValue(ordinal)
        End Function

        Public Overrides Function IsDBNull(ordinal As Integer) As Boolean
            Return Rows.IsDBNull(ordinal)
        End Function

        Public Overrides Function GetBytes(ordinal As Integer, dataOffset As Long, buffer As Byte(), bufferOffset As Integer, length As Integer) As Long
            Return Rows.GetBytes(ordinal, dataOffset, buffer, bufferOffset, length)
        End Function

        Public Overrides Function GetChars(ordinal As Integer, dataOffset As Long, buffer As Char(), bufferOffset As Integer, length As Integer) As Long
            Return Rows.GetChars(ordinal, dataOffset, buffer, bufferOffset, length)
        End Function

        Public Overrides Function GetOrdinal(name As String) As Integer
            Return Rows.GetOrdinal(name)
        End Function

        Public Overrides Function GetValues(values As Object()) As Integer
            Return Rows.GetValues(values)
        End Function

        Public Overrides Function GetSchemaTable() As DataTable
            Return Rows.GetSchemaTable()
        End Function

        Public Overrides Function GetEnumerator() As IEnumerator
            Return Rows.GetEnumerator()
        End Function

        Public Overrides Function NextResult() As Boolean
            Return Rows.NextResult()
        End Function

        Public Overrides Function Read() As Boolean
            Return Rows.Read()
        End Function

        Public Overrides Sub Close()
            Rows.Close()
        End Sub
    End Class
End Namespace
