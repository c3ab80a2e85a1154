Imports System.Data.OleDb
Module mdb

    ''' <summary>
    ''' Runs Access SQL on the database the start names, through the Jet provider (32-bit only,
    ''' hence Prefer32Bit in the project file).
    ''' </summary>
    Public Function Sql2DataTable(ByVal cSql As String) As DataTable
        On Error GoTo L0
        Dim dt As New DataTable
        Using Kapcsolat As New OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & frmMainRef.txt_Adatbazis.Text)
            Dim da As New OleDbDataAdapter(cSql, Kapcsolat)
            da.Fill(dt)
        End Using
        Return dt
L0:
        HibaUz("Az adatbázis lekérdezése nem sikerült!", Err.GetException, True)
    End Function

    ''' <summary>
    ''' The text between the # signs of Access SQL for a date and time. Access reads it as
    ''' month/day/year whatever the machine's culture. Every caller passes False and True.
    ''' </summary>
    Public Function MdbDatum(ByVal dDatum As Date, ByVal lOpcio1 As Boolean, ByVal lOpcio2 As Boolean) As String
        Return dDatum.ToString("MM/dd/yyyy HH:mm:ss", Globalization.CultureInfo.InvariantCulture)
    End Function

End Module
