' Stand-in for System.Data.OracleClient, the suite's Oracle provider. There is no Oracle server here:
' each class hands on to Npgsql, and PostgreSQL on localhost holds the suite's tables (stubs/db).
Imports Npgsql

Namespace System.Data.OracleClient

    Public Class OracleConnection
        Friend mcnnNpgsql As New NpgsqlConnection

        Public Property ConnectionString As String
            Get
                Return mcnnNpgsql.ConnectionString
            End Get
            Set(value As String)
                mcnnNpgsql.ConnectionString = value
            End Set
        End Property

        Public ReadOnly Property State As Global.System.Data.ConnectionState
            Get
                Return mcnnNpgsql.State
            End Get
        End Property

        Public Sub Open()
            mcnnNpgsql.Open()
        End Sub

        Public Sub Close()
            mcnnNpgsql.Close()
        End Sub
    End Class

    Public Class OracleCommand
        Friend mcmdNpgsql As NpgsqlCommand

        Public Sub New(strSQL As String, cnn As OracleConnection)
            mcmdNpgsql = New NpgsqlCommand(strSQL, cnn.mcnnNpgsql)
        End Sub

        ''' <summary>
        ''' The real OracleCommand has no AddParameter and takes parameters through its Parameters
        ''' collection; here the name and value go straight to Npgsql's AddWithValue.
        ''' </summary>
        Public Sub AddParameter(strName As String, objValue As Object)
            mcmdNpgsql.Parameters.AddWithValue(strName, objValue)
        End Sub

        Public Function ExecuteScalar() As Object
            Return mcmdNpgsql.ExecuteScalar()
        End Function
    End Class

    Public Class OracleDataAdapter
        Private madpNpgsql As NpgsqlDataAdapter

        Public Sub New(cmd As OracleCommand)
            madpNpgsql = New NpgsqlDataAdapter(cmd.mcmdNpgsql)
        End Sub

        Public Function Fill(dtb As Global.System.Data.DataTable) As Integer
            Return madpNpgsql.Fill(dtb)
        End Function
    End Class
End Namespace
