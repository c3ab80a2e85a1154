' Stand-in for the Devart.Data.PostgreSql driver, which no registry serves here. It holds only
' the members that pg_sql calls and hands the work on to Npgsql.
Imports Npgsql

Namespace Devart.Data.PostgreSql

    Public Class PgSqlConnection
        Friend ReadOnly Kapcsolat As NpgsqlConnection

        Public Sub New(ByVal cConnectionString As String)
            Kapcsolat = New NpgsqlConnection(cConnectionString)
        End Sub

        Public Sub Open()
            Kapcsolat.Open()
        End Sub
    End Class

    Public Class PgSqlDataAdapter
        Private ReadOnly Adapter As NpgsqlDataAdapter

        Public Sub New(ByVal cSql As String, ByVal oKapcsolat As PgSqlConnection)
            Adapter = New NpgsqlDataAdapter(cSql, oKapcsolat.Kapcsolat)
        End Sub

        Public Function Fill(ByVal dt As DataTable) As Integer
            Return Adapter.Fill(dt)
        End Function
    End Class

End Namespace
