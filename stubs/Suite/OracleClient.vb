' Stand-in for System.Data.OracleClient: the Oracle client types the program uses, passed on to
' MariaDB through MySqlConnector. Every connection runs in MariaDB's Oracle mode, so the given SQL
' (NVL, DECODE, SYSDATE, DUAL) runs unchanged; :name parameters are passed on as @name.
Imports System.Data.Common
Imports System.Text.RegularExpressions
Imports MySqlConnector

Namespace Global.System.Data.OracleClient

    Public NotInheritable Class OracleConnection
        Friend mcnn As New MySqlConnection

        Public Property ConnectionString As String
            Get
                Return mcnn.ConnectionString
            End Get
            Set(value As String)
                mcnn.ConnectionString = value
            End Set
        End Property

        Public ReadOnly Property State As ConnectionState
            Get
                Return mcnn.State
            End Get
        End Property

        Public Sub Open()
            mcnn.Open()
            Using cmd As New MySqlCommand("SET SESSION sql_mode='ORACLE'", mcnn)
                cmd.ExecuteNonQuery()
            End Using
        End Sub

        Public Sub Close()
            mcnn.Close()
        End Sub

        Public Function BeginTransaction() As OracleTransaction
            Return New OracleTransaction(mcnn.BeginTransaction())
        End Function
    End Class

    Public NotInheritable Class OracleTransaction
        Friend mtrn As MySqlTransaction

        Friend Sub New(ByVal trn As MySqlTransaction)
            mtrn = trn
        End Sub

        Public Sub Commit()
            mtrn.Commit()
        End Sub

        Public Sub Rollback()
            mtrn.Rollback()
        End Sub
    End Class

    Public NotInheritable Class OracleParameterCollection
        Friend mlst As New Generic.List(Of KeyValuePair(Of String, Object))

        ''' <summary>
        ''' System.Data.OracleClient's AddWithValue returns the OracleParameter it creates, while
        ''' this one returns nothing. It keeps only the name, without a leading ':' or '@', and the
        ''' value. So ":p1" and "p1" are stored alike, and no type, size or direction can be set.
        ''' </summary>
        Public Sub AddWithValue(ByVal strName As String, ByVal objValue As Object)
            mlst.Add(New KeyValuePair(Of String, Object)(strName.TrimStart(":"c, "@"c), objValue))
        End Sub
    End Class

    Public NotInheritable Class OracleCommand
        Public Property CommandText As String = ""
        Public Property Connection As OracleConnection
        Public Property Transaction As OracleTransaction
        Public ReadOnly Property Parameters As New OracleParameterCollection

        Public Sub New()
        End Sub

        Public Sub New(ByVal strSQL As String, ByVal cnn As OracleConnection)
            CommandText = strSQL
            Connection = cnn
        End Sub

        Public Sub New(ByVal strSQL As String, ByVal cnn As OracleConnection, ByVal trn As OracleTransaction)
            Me.New(strSQL, cnn)
            Transaction = trn
        End Sub

        ' Oracle's :name placeholders become MySqlConnector's @name; the values never enter the text.
        Private Function fncCommand() As MySqlCommand
            ' The real provider hands the text to Oracle as written and binds :name there, while
            ' this stub rewrites it first: " KAISYA = :p1" becomes " KAISYA = @p1", but ":MI" in
            ' 'HH24:MI' is left as it is, because a word character stands before the colon.
            Dim cmd As New MySqlCommand(Regex.Replace(CommandText, "(?<![:\w]):(\w+)", "@$1"), Connection.mcnn)
            If Transaction IsNot Nothing Then cmd.Transaction = Transaction.mtrn
            For Each kv In Parameters.mlst
                cmd.Parameters.AddWithValue("@" & kv.Key, If(kv.Value, DBNull.Value))
            Next
            Return cmd
        End Function

        Public Function ExecuteReader() As OracleDataReader
            Return New OracleDataReader(fncCommand().ExecuteReader())
        End Function

        Public Function ExecuteNonQuery() As Integer
            Using cmd = fncCommand()
                Return cmd.ExecuteNonQuery()
            End Using
        End Function

        Public Function ExecuteScalar() As Object
            Using cmd = fncCommand()
                Return cmd.ExecuteScalar()
            End Using
        End Function
    End Class

    ''' <summary>The reader hands every call on to MySqlConnector's reader, so DataTable.Load works on it.</summary>
    Public NotInheritable Class OracleDataReader
        Inherits DbDataReader
        Private mrdr As MySqlDataReader

        Friend Sub New(ByVal rdr As MySqlDataReader)
            mrdr = rdr
        End Sub

        Public Overrides ReadOnly Property Depth As Integer
            Get
                Return mrdr.Depth
            End Get
        End Property
        Public Overrides ReadOnly Property FieldCount As Integer
            Get
                Return mrdr.FieldCount
            End Get
        End Property
        Public Overrides ReadOnly Property HasRows As Boolean
            Get
                Return mrdr.HasRows
            End Get
        End Property
        Public Overrides ReadOnly Property IsClosed As Boolean
            Get
                Return mrdr.IsClosed
            End Get
        End Property
        Public Overrides ReadOnly Property RecordsAffected As Integer
            Get
                Return mrdr.RecordsAffected
            End Get
        End Property
        Default Public Overrides ReadOnly Property Item(ordinal As Integer) As Object
            Get
                Return mrdr(ordinal)
            End Get
        End Property
        Default Public Overrides ReadOnly Property Item(name As String) As Object
            Get
                Return mrdr(name)
            End Get
        End Property
        Public Overrides Sub Close()
            mrdr.Close()
        End Sub
        Public Overrides Function GetSchemaTable() As DataTable
            Return mrdr.GetSchemaTable()
        End Function
        Public Overrides Function GetBoolean(i As Integer) As Boolean
            Return mrdr.GetBoolean(i)
        End Function
        Public Overrides Function GetByte(i As Integer) As Byte
            Return mrdr.GetByte(i)
        End Function
        Public Overrides Function GetBytes(i As Integer, o As Long, b() As Byte, bo As Integer, l As Integer) As Long
            Return mrdr.GetBytes(i, o, b, bo, l)
        End Function
        Public Overrides Function GetChar(i As Integer) As Char
            Return mrdr.GetChar(i)
        End Function
        Public Overrides Function GetChars(i As Integer, o As Long, b() As Char, bo As Integer, l As Integer) As Long
            Return mrdr.GetChars(i, o, b, bo, l)
        End Function
        Public Overrides Function GetDataTypeName(i As Integer) As String
            Return mrdr.GetDataTypeName(i)
        End Function
        Public Overrides Function GetDateTime(i As Integer) As Date
            Return mrdr.GetDateTime(i)
        End Function
        Public Overrides Function GetDecimal(i As Integer) As Decimal
            Return mrdr.GetDecimal(i)
        End Function
        Public Overrides Function GetDouble(i As Integer) As Double
            Return mrdr.GetDouble(i)
        End Function
        Public Overrides Function GetEnumerator() As IEnumerator
            Return New DbEnumerator(Me, False)
        End Function
        Public Overrides Function GetFieldType(i As Integer) As Type
            Return mrdr.GetFieldType(i)
        End Function
        Public Overrides Function GetFloat(i As Integer) As Single
            Return mrdr.GetFloat(i)
        End Function
        Public Overrides Function GetGuid(i As Integer) As Guid
            Return mrdr.GetGuid(i)
        End Function
        Public Overrides Function GetInt16(i As Integer) As Short
            Return mrdr.GetInt16(i)
        End Function
        Public Overrides Function GetInt32(i As Integer) As Integer
            Return mrdr.GetInt32(i)
        End Function
        Public Overrides Function GetInt64(i As Integer) As Long
            Return mrdr.GetInt64(i)
        End Function
        Public Overrides Function GetName(i As Integer) As String
            Return mrdr.GetName(i)
        End Function
        Public Overrides Function GetOrdinal(name As String) As Integer
            Return mrdr.GetOrdinal(name)
        End Function
        Public Overrides Function GetString(i As Integer) As String
            Return mrdr.GetString(i)
        End Function
        Public Overrides Function GetValue(i As Integer) As Object
            Return mrdr.GetValue(i)
        End Function
        Public Overrides Function GetValues(values() As Object) As Integer
            Return mrdr.GetValues(values)
        End Function
        Public Overrides Function IsDBNull(i As Integer) As Boolean
            Return mrdr.IsDBNull(i)
        End Function
        Public Overrides Function NextResult() As Boolean
            Return mrdr.NextResult()
        End Function
        Public Overrides Function Read() As Boolean
            Return mrdr.Read()
        End Function
    End Class

End Namespace
