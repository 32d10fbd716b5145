' Stand-in for the Oracle client (Oracle.DataAccess.Client) and the Oracle server: the same
' names, handing every call on to Npgsql and a local PostgreSQL database. ":NAME" placeholders
' pass straight through, since Npgsql reads them too.
Imports Npgsql

Namespace Oracle.DataAccess.Client

    Public Enum OracleDbType
        Int32
        Int64
        Varchar2
    End Enum

    Public Class OracleConnection
        Friend mcnn As New NpgsqlConnection()

        Public Property ConnectionString As String
            Get
                Return mcnn.ConnectionString
            End Get
            Set(ByVal value As String)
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
        End Sub

        Public Sub Close()
            mcnn.Close()
        End Sub

        Public Function BeginTransaction() As OracleTransaction
            Return New OracleTransaction(mcnn.BeginTransaction())
        End Function
    End Class

    Public Class OracleTransaction
        Private mtrn As NpgsqlTransaction

        Friend Sub New(ByVal trn As NpgsqlTransaction)
            mtrn = trn
        End Sub

        Public Sub Commit()
            mtrn.Commit()
        End Sub

        Public Sub Rollback()
            mtrn.Rollback()
        End Sub
    End Class

    Public Class OracleParameter
        Public ParameterName As String
        Public OracleDbType As OracleDbType
        Public Value As Object

        ' 型に合わせて値を変換する（数値列へ文字列を渡さない）
        Friend Function ToNpgsql() As NpgsqlParameter
            Dim objValue As Object = Value
            If objValue IsNot Nothing AndAlso Not IsDBNull(objValue) Then
                Select Case OracleDbType
                    Case OracleDbType.Int32
                        objValue = CInt(objValue)
                    Case OracleDbType.Int64
                        objValue = CLng(objValue)
                    Case Else
                        objValue = CStr(objValue)
                End Select
            Else
                objValue = DBNull.Value
            End If
            Return New NpgsqlParameter(ParameterName, objValue)
        End Function
    End Class

    Public Class OracleParameterCollection
        Inherits List(Of OracleParameter)

        Public Overloads Function Add(ByVal strName As String, ByVal dbType As OracleDbType) As OracleParameter
            Dim para As New OracleParameter With {.ParameterName = strName, .OracleDbType = dbType}
            MyBase.Add(para)
            Return para
        End Function
    End Class

    Public Class OracleCommand
        Public CommandText As String
        Public Connection As OracleConnection
        ''' <summary>
        ''' BindByName is stored but never read: parameters always reach Npgsql by name. ODP.NET
        ''' instead binds by position when BindByName is False, which is its default.
        ''' </summary>
        Public BindByName As Boolean
        Public ReadOnly Parameters As New OracleParameterCollection()
        Private mcmd As NpgsqlCommand

        Public Sub New()
        End Sub

        Public Sub New(ByVal strSQL As String, ByVal cnn As OracleConnection)
            CommandText = strSQL
            Connection = cnn
        End Sub

        Private Function fncCommand() As NpgsqlCommand
            Dim cmd As New NpgsqlCommand(CommandText, Connection.mcnn)
            For Each para As OracleParameter In Parameters
                cmd.Parameters.Add(para.ToNpgsql())
            Next
            Return cmd
        End Function

        Public Function ExecuteReader() As OracleDataReader
            mcmd = fncCommand()
            Return New OracleDataReader(mcmd.ExecuteReader())
        End Function

        ' 読み込みに使ったコマンドを解放する
        Public Sub Dispose()
            If mcmd IsNot Nothing Then mcmd.Dispose()
        End Sub

        Public Function ExecuteNonQuery() As Integer
            Using cmd As NpgsqlCommand = fncCommand()
                Return cmd.ExecuteNonQuery()
            End Using
        End Function

        Public Function ExecuteScalar() As Object
            Using cmd As NpgsqlCommand = fncCommand()
                Return cmd.ExecuteScalar()
            End Using
        End Function
    End Class

    Public Class OracleDataReader
        Private mdr As NpgsqlDataReader

        Friend Sub New(ByVal dr As NpgsqlDataReader)
            mdr = dr
        End Sub

        Public Function Read() As Boolean
            Return mdr.Read()
        End Function

        Default Public ReadOnly Property Item(ByVal intI As Integer) As Object
            Get
                Return mdr.GetValue(intI)
            End Get
        End Property

        ' DataTable.Load で読み込む為
        Public ReadOnly Property Reader As IDataReader
            Get
                ' The real OracleDataReader is itself a DbDataReader, so DataTable.Load can take
                ' it directly. This stub implements no reader interface, so callers must pass the
                ' wrapped Npgsql reader through this property.
                Return mdr
            End Get
        End Property

        Public Sub Close()
            mdr.Close()
        End Sub
    End Class

End Namespace
