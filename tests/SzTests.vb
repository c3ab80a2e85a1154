''' <summary>
''' Checks that mdb.MdbDatum writes month/day/year with a 24-hour time under a Hungarian thread
''' culture, which is restored afterwards, and that Form1.SzlaTipus maps each row of its dtFej table
''' to a type code.
''' </summary>
Public Class SzTests
    <Fact>
    Public Sub MdbDatum_honap_nap_ev_a_gep_kulturajatol_fuggetlenul()
        Dim oKultura As Globalization.CultureInfo = Thread.CurrentThread.CurrentCulture
        Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("hu-HU")
        Try
            Assert.Equal("01/31/2024 00:00:00", mdb.MdbDatum(New Date(2024, 1, 31, 0, 0, 0), False, True))
            Assert.Equal("01/31/2024 23:59:59", mdb.MdbDatum(New Date(2024, 1, 31, 23, 59, 59), False, True))
        Finally
            Thread.CurrentThread.CurrentCulture = oKultura
        End Try
    End Sub

    <Fact>
    Public Sub SzlaTipus_SZ_sorokra()
        aCommandLinesArgument = {"SZ"}
        Dim f As New Form1
        Dim dt As New DataTable
        dt.Columns.Add("NAV_modosito_szla_tipus_eredeti_sorszam")
        dt.Columns.Add("Javított számla sorszáma")
        dt.Rows.Add("A0000001", "A0000002")
        dt.Rows.Add(DBNull.Value, "A0000003")
        dt.Rows.Add("", " ")
        Mezo(f, "dtFej").SetValue(f, dt)
        ' Row 0 has an original serial, row 1 only a corrected serial, and row 2 only blanks; they
        ' map to 3, 4 and 1.
        Assert.Equal({3, 4, 1}, {0, 1, 2}.Select(Function(i) f.SzlaTipus(i)))
    End Sub
End Class
