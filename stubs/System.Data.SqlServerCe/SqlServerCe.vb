' Stand-in for Microsoft SQL Server Compact (System.Data.SqlServerCe): only the members MedRec
' calls, doing the work on SQLite through Mono.Data.Sqlite. The file is not encrypted.
Imports System.Data.Common
Imports System.Globalization
Imports System.IO
Imports Mono.Data.Sqlite

Namespace System.Data.SqlServerCe

    Public Class SqlCeConnection
        Implements IDisposable

        Friend ReadOnly Conn As SqliteConnection

        Public Sub New(connectionString As String)
            Conn = New SqliteConnection(Builder(connectionString, True).ConnectionString)
        End Sub

        ' SQLite has no codec, so the password is dropped; paths joined with "\" get "/".
        Friend Shared Function Builder(connectionString As String, mustExist As Boolean) As DbConnectionStringBuilder
            Dim b As New DbConnectionStringBuilder With {.ConnectionString = connectionString}
            b.Remove("Password")
            b.Remove("Persist Security Info")
            b("Data Source") = CStr(b("Data Source")).Replace("\", "/")
            b("FailIfMissing") = mustExist
            b("BinaryGUID") = True
            Return b
        End Function

        Public ReadOnly Property State As ConnectionState
            Get
                Return Conn.State
            End Get
        End Property

        Public Sub Open()
            Conn.Open()
            Using c As New SqliteCommand("PRAGMA synchronous=NORMAL", Conn)
                c.ExecuteNonQuery()
            End Using
        End Sub

        Public Sub Close()
            Conn.Close()
        End Sub

        Public Function BeginTransaction() As SqlCeTransaction
            Return New SqlCeTransaction(Conn.BeginTransaction())
        End Function

        Public Sub Dispose() Implements IDisposable.Dispose
            Conn.Dispose()
        End Sub
    End Class

    Public Class SqlCeTransaction
        Friend ReadOnly Tx As SqliteTransaction

        Friend Sub New(transaction As SqliteTransaction)
            Tx = transaction
        End Sub

        Public Sub Commit()
            Tx.Commit()
        End Sub

        Public Sub Rollback()
            Tx.Rollback()
        End Sub
    End Class

    Public Class SqlCeParameter
        Friend Name As String, Type As SqlDbType
        Public Property Value As Object

        Friend Function ToSqlite() As SqliteParameter
            Dim t As DbType, v As Object = If(Value, DBNull.Value)
            Select Case Type
                Case SqlDbType.UniqueIdentifier : t = DbType.Guid
                Case SqlDbType.VarBinary, SqlDbType.Image : t = DbType.Binary
                Case SqlDbType.DateTime : t = DbType.DateTime
                Case SqlDbType.Bit : t = DbType.Boolean
                Case SqlDbType.Int : t = DbType.Int32
                Case SqlDbType.Float : t = DbType.Double
                Case Else : t = DbType.String
            End Select
            If v IsNot DBNull.Value Then
                Select Case t
                    Case DbType.DateTime
                        If TypeOf v Is String Then
                            Try
                                v = Convert.ToDateTime(v, CultureInfo.CurrentCulture)
                            Catch ex As FormatException
                                v = Convert.ToDateTime(v, CultureInfo.InvariantCulture)
                            End Try
                        End If
                    Case DbType.Boolean, DbType.Int32 : v = Convert.ToInt32(v)
                    Case DbType.Double : v = Convert.ToDouble(v)
                    Case DbType.String : v = v.ToString()
                End Select
            End If
            Return New SqliteParameter(Name, t) With {.Value = v}
        End Function
    End Class

    Public Class SqlCeParameterCollection
        Inherits List(Of SqlCeParameter)

        Public Overloads Function Add(parameterName As String, type As SqlDbType) As SqlCeParameter
            Dim p As New SqlCeParameter With {.Name = parameterName, .Type = type}
            Add(p)
            Return p
        End Function
    End Class

    Public Class SqlCeCommand
        Implements IDisposable

        Public Property Connection As SqlCeConnection
        Public Property CommandText As String
        Public Property Transaction As SqlCeTransaction
        Public ReadOnly Property Parameters As New SqlCeParameterCollection

        ' A new SQLite command per call, so readers of earlier calls outlive this object.
        Private Function Build() As SqliteCommand
            Dim c As New SqliteCommand(CommandText, Connection.Conn)
            If Transaction IsNot Nothing Then c.Transaction = Transaction.Tx
            For Each p In Parameters
                c.Parameters.Add(p.ToSqlite())
            Next
            Return c
        End Function

        Public Function ExecuteNonQuery() As Integer
            Using c = Build()
                Return c.ExecuteNonQuery()
            End Using
        End Function

        Public Function ExecuteReader() As SqlCeDataReader
            Dim c = Build()
            Try
                Return New SqlCeDataReader(c.ExecuteReader(), c)
            Catch
                c.Dispose()
                Throw
            End Try
        End Function

        ''' <summary>
        ''' Empty body: this object keeps no SQLite command between calls, so nothing is freed here,
        ''' whereas SQL Server Compact's SqlCeCommand releases its resources on Dispose.
        ''' </summary>
        Public Sub Dispose() Implements IDisposable.Dispose
        End Sub
    End Class

    Public Class SqlCeDataReader
        Inherits DbDataReader

        Private ReadOnly R As SqliteDataReader, Cmd As SqliteCommand

        Friend Sub New(reader As SqliteDataReader, command As SqliteCommand)
            R = reader
            Cmd = command
        End Sub

        ' Column type from the declared SQL type, whatever the current value (NULL included).
        Public Overrides Function GetFieldType(ordinal As Integer) As Type
            Dim d = If(R.GetDataTypeName(ordinal), "").Trim().ToUpperInvariant()
            If d.StartsWith("VARBINARY") OrElse d = "IMAGE" Then Return GetType(Byte())
            If d.StartsWith("NVARCHAR") Then Return GetType(String)
            Select Case d
                Case "UNIQUEIDENTIFIER" : Return GetType(Guid)
                Case "BIT" : Return GetType(Boolean)
                Case "DATETIME" : Return GetType(DateTime)
                Case "FLOAT" : Return GetType(Double)
                Case "INT" : Return GetType(Integer)
            End Select
            Return R.GetFieldType(ordinal)
        End Function

        Public Overrides Function GetValue(ordinal As Integer) As Object
            Dim v = R.GetValue(ordinal), t = GetFieldType(ordinal)
            If v Is DBNull.Value OrElse t.IsInstanceOfType(v) Then Return v
            If t Is GetType(Guid) Then Return If(TypeOf v Is Byte(), New Guid(DirectCast(v, Byte())), New Guid(v.ToString()))
            Return Convert.ChangeType(v, t, CultureInfo.InvariantCulture)
        End Function

        Public Overrides Function GetValues(values() As Object) As Integer
            Dim n = Math.Min(values.Length, FieldCount)
            For i = 0 To n - 1
                values(i) = GetValue(i)
            Next
            Return n
        End Function

        ' No key, unique or NOT NULL info, so DataTable.Load builds no constraints on joins.
        Public Overrides Function GetSchemaTable() As DataTable
            Dim t = R.GetSchemaTable()
            For Each row As DataRow In t.Rows
                row("IsKey") = False
                row("IsUnique") = False
                row("AllowDBNull") = True
                row("DataType") = GetFieldType(CInt(row("ColumnOrdinal")))
            Next
            Return t
        End Function

        Public Overrides Function GetOrdinal(name As String) As Integer
            For i = 0 To FieldCount - 1
                If String.Equals(R.GetName(i), name, StringComparison.OrdinalIgnoreCase) Then Return i
            Next
            Throw New IndexOutOfRangeException(name)
        End Function

        Default Public Overrides ReadOnly Property Item(name As String) As Object
            Get
                Return GetValue(GetOrdinal(name))
            End Get
        End Property

        Default Public Overrides ReadOnly Property Item(ordinal As Integer) As Object
            Get
                Return GetValue(ordinal)
            End Get
        End Property

        Public Overrides Function Read() As Boolean
            Return R.Read()
        End Function

        ' SQL Server Compact runs one statement per command: never a further result set.
        Public Overrides Function NextResult() As Boolean
            Return False
        End Function

        Public Overrides Sub Close()
            R.Close()
            Cmd.Dispose()
        End Sub

        Public Overrides ReadOnly Property FieldCount As Integer
            Get
                Return R.FieldCount
            End Get
        End Property

        Public Overrides ReadOnly Property HasRows As Boolean
            Get
                Return R.HasRows
            End Get
        End Property

        Public Overrides ReadOnly Property IsClosed As Boolean
            Get
                Return R.IsClosed
            End Get
        End Property

        Public Overrides ReadOnly Property RecordsAffected As Integer
            Get
                Return R.RecordsAffected
            End Get
        End Property

        Public Overrides ReadOnly Property Depth As Integer
            Get
                Return 0
            End Get
        End Property

        Public Overrides Function GetEnumerator() As IEnumerator
            Return New DbEnumerator(Me)
        End Function

        Public Overrides Function GetName(ordinal As Integer) As String
            Return R.GetName(ordinal)
        End Function

        Public Overrides Function GetDataTypeName(ordinal As Integer) As String
            Return R.GetDataTypeName(ordinal)
        End Function

        Public Overrides Function IsDBNull(ordinal As Integer) As Boolean
            Return R.IsDBNull(ordinal)
        End Function

        Public Overrides Function GetBoolean(ordinal As Integer) As Boolean
            Return CBool(GetValue(ordinal))
        End Function

        Public Overrides Function GetByte(ordinal As Integer) As Byte
            Return R.GetByte(ordinal)
        End Function

        Public Overrides Function GetBytes(ordinal As Integer, dataOffset As Long, buffer() As Byte, bufferOffset As Integer, length As Integer) As Long
            Return R.GetBytes(ordinal, dataOffset, buffer, bufferOffset, length)
        End Function

        Public Overrides Function GetChar(ordinal As Integer) As Char
            Return R.GetChar(ordinal)
        End Function

        Public Overrides Function GetChars(ordinal As Integer, dataOffset As Long, buffer() As Char, bufferOffset As Integer, length As Integer) As Long
            Return R.GetChars(ordinal, dataOffset, buffer, bufferOffset, length)
        End Function

        Public Overrides Function GetDateTime(ordinal As Integer) As DateTime
            Return CDate(GetValue(ordinal))
        End Function

        Public Overrides Function GetDecimal(ordinal As Integer) As Decimal
            Return CDec(GetValue(ordinal))
        End Function

        Public Overrides Function GetDouble(ordinal As Integer) As Double
            Return CDbl(GetValue(ordinal))
        End Function

        Public Overrides Function GetFloat(ordinal As Integer) As Single
            Return CSng(GetValue(ordinal))
        End Function

        Public Overrides Function GetGuid(ordinal As Integer) As Guid
            Return DirectCast(GetValue(ordinal), Guid)
        End Function

        Public Overrides Function GetInt16(ordinal As Integer) As Short
            Return CShort(GetValue(ordinal))
        End Function

        Public Overrides Function GetInt32(ordinal As Integer) As Integer
            Return CInt(GetValue(ordinal))
        End Function

        Public Overrides Function GetInt64(ordinal As Integer) As Long
            Return CLng(GetValue(ordinal))
        End Function

        Public Overrides Function GetString(ordinal As Integer) As String
            Return CStr(GetValue(ordinal))
        End Function
    End Class

    Public Class SqlCeDataAdapter
        Inherits DbDataAdapter

        Public Shadows Property SelectCommand As SqlCeCommand

        Public Shadows Function Fill(dataTable As DataTable) As Integer
            ' The connection must already be open, since ExecuteReader here needs it; the real
            ' DbDataAdapter.Fill opens a closed connection itself and closes it again afterwards.
            Using r = SelectCommand.ExecuteReader()
                Return MyBase.Fill(New DataTable() {dataTable}, r, 0, 0)
            End Using
        End Function
    End Class

    Public Class SqlCeEngine
        Implements IDisposable

        Private ReadOnly ConnStr As String

        Public Sub New(connectionString As String)
            ConnStr = connectionString
        End Sub

        ' A new file with auto_vacuum set before the first table, header written at once.
        Public Sub CreateDatabase()
            Dim b = SqlCeConnection.Builder(ConnStr, False)
            ' An existing file gives an IOException here, where SQL Server Compact's
            ' CreateDatabase raises a SqlCeException.
            If File.Exists(CStr(b("Data Source"))) Then Throw New IOException("The database file already exists: " & CStr(b("Data Source")))
            Using c As New SqliteConnection(b.ConnectionString)
                c.Open()
                Using k As New SqliteCommand("PRAGMA auto_vacuum=FULL; PRAGMA user_version=0", c)
                    k.ExecuteNonQuery()
                End Using
            End Using
        End Sub

        ' Best effort: a busy file (open readers) is left as it is instead of waiting.
        Public Sub Shrink()
            Dim b = SqlCeConnection.Builder(ConnStr, True)
            b("Default Timeout") = 0
            ' Any SqliteException, a missing file or a locked database included, is swallowed,
            ' while the real Shrink reports a failure by throwing a SqlCeException.
            Try
                Using c As New SqliteConnection(b.ConnectionString)
                    c.Open()
                    Using k As New SqliteCommand("VACUUM", c)
                        k.ExecuteNonQuery()
                    End Using
                End Using
            Catch ex As SqliteException
            End Try
        End Sub

        ''' <summary>
        ''' Empty body: this engine holds only the connection string, whereas the real SqlCeEngine
        ''' frees its resources here.
        ''' </summary>
        Public Sub Dispose() Implements IDisposable.Dispose
        End Sub
    End Class

    Public Class SqlCeConnectionStringBuilder
        Public Property DataSource As String
        Public Property Password As String
        Public Property PersistSecurityInfo As Boolean

        ''' <summary>
        ''' Read-only and built from just these three properties, while the real builder also
        ''' accepts a connection string to parse and exposes every keyword.
        ''' </summary>
        Public ReadOnly Property ConnectionString As String
            Get
                Return "Data Source=""" & DataSource & """;Password=""" & Password & """;Persist Security Info=" & PersistSecurityInfo.ToString() & ";"
            End Get
        End Property
    End Class

End Namespace
