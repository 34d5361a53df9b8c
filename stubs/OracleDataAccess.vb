'*******************************************************************************
' スタンドイン: Oracle.DataAccess.Client (Oracle のクライアント)
' Oracle サーバーはここに無いので、MySqlConnector で MariaDB につなぐ。
' Oracle のクライアントと同じく、接続に開いたトランザクションがあれば
' コマンドは指示なしでその中で実行される。
'*******************************************************************************
Imports System.Data.Common
Imports MySqlConnector

Namespace Oracle.DataAccess.Client

    ''' <summary>
    ''' Unlike the real Oracle client's connection, this class has no ConnectionString property and
    ''' does not implement IDisposable, so it cannot be used in a Using block.
    ''' </summary>
    Public Class OracleConnection
        Friend mcnn As New MySqlConnection
        Friend mtrn As OracleTransaction

        Public Sub New()
        End Sub

        Public Sub New(ByVal strConnect As String)
            Dim csb As New MySqlConnectionStringBuilder(strConnect)
            ' 実行時のトランザクションは OracleCommand が接続から取る
            csb.IgnoreCommandTransaction = True
            mcnn.ConnectionString = csb.ConnectionString
        End Sub

        Public ReadOnly Property State() As ConnectionState
            Get
                Return mcnn.State
            End Get
        End Property

        Public Sub Open()
            mcnn.Open()
        End Sub

        Public Function BeginTransaction() As OracleTransaction
            mtrn = New OracleTransaction(Me, mcnn.BeginTransaction())
            Return mtrn
        End Function

        Public Sub Close()
            mtrn = Nothing
            mcnn.Close()
        End Sub
    End Class

    Public Class OracleTransaction
        Private mcnnOwner As OracleConnection
        Friend mtrn As MySqlTransaction

        Friend Sub New(ByVal cnn As OracleConnection, ByVal trn As MySqlTransaction)
            mcnnOwner = cnn
            mtrn = trn
        End Sub

        Public Sub Commit()
            mtrn.Commit()
            mcnnOwner.mtrn = Nothing
        End Sub

        Public Sub Rollback()
            mtrn.Rollback()
            mcnnOwner.mtrn = Nothing
        End Sub
    End Class

    Public Class OracleCommand
        Private mcmd As New MySqlCommand
        Private mcnnOwner As OracleConnection

        Public Sub New()
        End Sub

        Public Sub New(ByVal strSQL As String, ByVal cnn As OracleConnection)
            CommandText = strSQL
            Connection = cnn
        End Sub

        Public Property CommandText() As String
            Get
                Return mcmd.CommandText
            End Get
            Set(ByVal value As String)
                mcmd.CommandText = value
            End Set
        End Property

        Public Property Connection() As OracleConnection
            Get
                Return mcnnOwner
            End Get
            Set(ByVal value As OracleConnection)
                ' A Nothing connection throws here, whereas the real OracleCommand accepts
                ' Nothing.
                mcnnOwner = value
                mcmd.Connection = value.mcnn
            End Set
        End Property

        ''' <summary>
        ''' This returns the MySqlConnector collection, so parameters are named with @ and bound by
        ''' name. The real OracleCommand uses OracleParameter with : names and binds by position by
        ''' default.
        ''' </summary>
        Public ReadOnly Property Parameters() As MySqlParameterCollection
            Get
                Return mcmd.Parameters
            End Get
        End Property

        Private Sub subTransaction()
            If mcnnOwner.mtrn Is Nothing Then
                mcmd.Transaction = Nothing
            Else
                mcmd.Transaction = mcnnOwner.mtrn.mtrn
            End If
        End Sub

        Public Function ExecuteReader() As OracleDataReader
            subTransaction()
            Return New OracleDataReader(mcmd.ExecuteReader())
        End Function

        Public Function ExecuteNonQuery() As Integer
            subTransaction()
            Return mcmd.ExecuteNonQuery()
        End Function

        Public Function ExecuteScalar() As Object
            subTransaction()
            Return mcmd.ExecuteScalar()
        End Function
    End Class

    ''' <summary>MySqlDataReader をそのまま読ませる</summary>
    Public Class OracleDataReader
        Inherits DbDataReader
        Private mrd As MySqlDataReader

        Friend Sub New(ByVal rd As MySqlDataReader)
            mrd = rd
        End Sub

        Public Overrides ReadOnly Property Depth As Integer
            Get
                Return mrd.Depth
            End Get
        End Property
        Public Overrides ReadOnly Property FieldCount As Integer
            Get
                Return mrd.FieldCount
            End Get
        End Property
        Public Overrides ReadOnly Property HasRows As Boolean
            Get
                Return mrd.HasRows
            End Get
        End Property
        Public Overrides ReadOnly Property IsClosed As Boolean
            Get
                Return mrd.IsClosed
            End Get
        End Property
        Public Overrides ReadOnly Property RecordsAffected As Integer
            Get
                Return mrd.RecordsAffected
            End Get
        End Property
        ''' <summary>
        ''' Values from the indexers and getters keep the MariaDB column types, so a numeric column
        ''' can give Int32 or Int64. The real Oracle reader gives Decimal for NUMBER columns.
        ''' </summary>
        Default Public Overloads Overrides ReadOnly Property Item(ByVal ordinal As Integer) As Object
            Get
                Return mrd(ordinal)
            End Get
        End Property
        Default Public Overloads Overrides ReadOnly Property Item(ByVal name As String) As Object
            Get
                Return mrd(name)
            End Get
        End Property
        Public Overrides Function GetBoolean(ByVal ordinal As Integer) As Boolean
            Return mrd.GetBoolean(ordinal)
        End Function
        Public Overrides Function GetByte(ByVal ordinal As Integer) As Byte
            Return mrd.GetByte(ordinal)
        End Function
        Public Overrides Function GetBytes(ByVal ordinal As Integer, ByVal dataOffset As Long, ByVal buffer() As Byte, ByVal bufferOffset As Integer, ByVal length As Integer) As Long
            Return mrd.GetBytes(ordinal, dataOffset, buffer, bufferOffset, length)
        End Function
        Public Overrides Function GetChar(ByVal ordinal As Integer) As Char
            Return mrd.GetChar(ordinal)
        End Function
        Public Overrides Function GetChars(ByVal ordinal As Integer, ByVal dataOffset As Long, ByVal buffer() As Char, ByVal bufferOffset As Integer, ByVal length As Integer) As Long
            Return mrd.GetChars(ordinal, dataOffset, buffer, bufferOffset, length)
        End Function
        Public Overrides Function GetDataTypeName(ByVal ordinal As Integer) As String
            Return mrd.GetDataTypeName(ordinal)
        End Function
        Public Overrides Function GetDateTime(ByVal ordinal As Integer) As Date
            Return mrd.GetDateTime(ordinal)
        End Function
        Public Overrides Function GetDecimal(ByVal ordinal As Integer) As Decimal
            Return mrd.GetDecimal(ordinal)
        End Function
        Public Overrides Function GetDouble(ByVal ordinal As Integer) As Double
            Return mrd.GetDouble(ordinal)
        End Function
        Public Overrides Function GetEnumerator() As IEnumerator
            Return mrd.GetEnumerator()
        End Function
        Public Overrides Function GetFieldType(ByVal ordinal As Integer) As Type
            Return mrd.GetFieldType(ordinal)
        End Function
        Public Overrides Function GetFloat(ByVal ordinal As Integer) As Single
            Return mrd.GetFloat(ordinal)
        End Function
        Public Overrides Function GetGuid(ByVal ordinal As Integer) As Guid
            Return mrd.GetGuid(ordinal)
        End Function
        Public Overrides Function GetInt16(ByVal ordinal As Integer) As Short
            Return mrd.GetInt16(ordinal)
        End Function
        Public Overrides Function GetInt32(ByVal ordinal As Integer) As Integer
            Return mrd.GetInt32(ordinal)
        End Function
        Public Overrides Function GetInt64(ByVal ordinal As Integer) As Long
            Return mrd.GetInt64(ordinal)
        End Function
        Public Overrides Function GetName(ByVal ordinal As Integer) As String
            Return mrd.GetName(ordinal)
        End Function
        Public Overrides Function GetOrdinal(ByVal name As String) As Integer
            Return mrd.GetOrdinal(name)
        End Function
        Public Overrides Function GetString(ByVal ordinal As Integer) As String
            Return mrd.GetString(ordinal)
        End Function
        Public Overrides Function GetValue(ByVal ordinal As Integer) As Object
            Return mrd.GetValue(ordinal)
        End Function
        Public Overrides Function GetValues(ByVal values() As Object) As Integer
            Return mrd.GetValues(values)
        End Function
        Public Overrides Function IsDBNull(ByVal ordinal As Integer) As Boolean
            Return mrd.IsDBNull(ordinal)
        End Function
        Public Overrides Function NextResult() As Boolean
            Return mrd.NextResult()
        End Function
        Public Overrides Function Read() As Boolean
            Return mrd.Read()
        End Function
        Public Overrides Function GetSchemaTable() As DataTable
            Return mrd.GetSchemaTable()
        End Function
        Public Overrides Sub Close()
            mrd.Close()
        End Sub
    End Class

End Namespace
