Imports Devart.Data.PostgreSql
Module pg_sql

    Private Kapcsolat As PgSqlConnection

    Public Function Strim(ByVal xErtek As Object, ByVal cAlapertek As String) As String
        If IsNothing(xErtek) Then Return cAlapertek
        If IsDBNull(xErtek) Then Return cAlapertek
        Return CStr(xErtek).Trim()
    End Function

    ''' <summary>
    ''' The start's arguments 1 to 3 are the host, the port and the database. The user name and
    ''' the password come from PostgreSQL's usual PGUSER and PGPASSWORD environment variables.
    ''' </summary>
    Public Sub SqlKapcsolodas()
        On Error GoTo L0
        Kapcsolat = New PgSqlConnection("Host=" & aCommandLinesArgument(1) & ";Port=" & aCommandLinesArgument(2) & ";Database=" & aCommandLinesArgument(3) & ";User Id=" & Environ("PGUSER") & ";Password=" & Environ("PGPASSWORD"))
        Kapcsolat.Open()
        Exit Sub
L0:
        HibaUz("Az adatbázishoz kapcsolódás nem sikerült!", Err.GetException, True)
    End Sub

    ''' <summary>
    ''' The given SQL writes identifiers as [name]; PostgreSQL wants "name". Every caller passes
    ''' False as lOpcio.
    ''' </summary>
    Public Function Sql2DataTable(ByVal cSql As String, ByVal lOpcio As Boolean) As DataTable
        On Error GoTo L0
        Dim dt As New DataTable
        Dim da As New PgSqlDataAdapter(Replace(Replace(cSql, "[", """"), "]", """"), Kapcsolat)
        da.Fill(dt)
        Return dt
L0:
        HibaUz("Az adatbázis lekérdezése nem sikerült!", Err.GetException, True)
    End Function

    ''' <summary>
    ''' The first column is shown and the second is the SelectedValue. No row is left selected.
    ''' </summary>
    Public Sub Sql2ComboBox(ByVal cSql As String, ByVal cmb As ComboBox)
        Dim dt As DataTable = Sql2DataTable(cSql, False)
        cmb.DisplayMember = dt.Columns(0).ColumnName
        cmb.ValueMember = dt.Columns(1).ColumnName
        cmb.DataSource = dt
        cmb.SelectedIndex = -1
    End Sub

    ''' <summary>
    ''' The text of the day of dDatum for the '...' literals of the given SQL: its first moment, or
    ''' with lNapVege its last, whatever time of day dDatum holds. Every caller passes False as
    ''' lOpcio.
    ''' </summary>
    Public Function SqlDatum(ByVal dDatum As Date, ByVal lNapVege As Boolean, ByVal lOpcio As Boolean) As String
        Dim cNap As String = dDatum.ToString("yyyy-MM-dd", Globalization.CultureInfo.InvariantCulture)
        If lNapVege Then Return cNap & " 23:59:59.999999"
        Return cNap & " 00:00:00"
    End Function

End Module
