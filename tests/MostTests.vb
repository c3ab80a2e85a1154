Imports Npgsql

Public Class MostTests
    Private Shared ReadOnly ns As XNamespace = "http://schemas.nav.gov.hu/2013/szamla"
    Private Shared ReadOnly cHost As String = If(Environ("PGHOST"), "127.0.0.1")
    ''' <summary>
    ''' In VB a Nothing string compares equal to "", so this covers both an unset and an empty
    ''' variable.
    ''' </summary>
    Private Shared ReadOnly cPort As String = If(Environ("PGPORT") = "", "5432", Environ("PGPORT"))
    ''' <summary>
    ''' Lazy runs Letrehoz once, on the first read of Value, whichever test reads it first.
    ''' </summary>
    Private Shared ReadOnly cAdatbazis As New Lazy(Of String)(AddressOf Letrehoz)

    ''' <summary>
    ''' Opens a connection to the named database; the connection string carries host, port, database
    ''' and user only.
    ''' </summary>
    Private Shared Function Kapcsolat(ByVal cDb As String) As NpgsqlConnection
        Dim k As New NpgsqlConnection("Host=" & cHost & ";Port=" & cPort & ";Database=" & cDb & ";Username=" & If(Environ("PGUSER") = "", "postgres", Environ("PGUSER")))
        k.Open()
        Return k
    End Function

    ''' <summary>Inserts one row with parameters; aMezok holds column names and values in turn.</summary>
    Private Shared Sub Beszur(ByVal k As NpgsqlConnection, ByVal cTabla As String, ParamArray aMezok() As Object)
        ' Names are double-quoted so that names with spaces and accents work as PostgreSQL
        ' identifiers. Values go as parameters named after the index of their name: ("eid", 7,
        ' "Tömb elnevezése", "Régi") gives ("eid","Tömb elnevezése") VALUES (@p0,@p2).
        Dim cmd As New NpgsqlCommand With {.Connection = k}
        Dim aNevek As New List(Of String), aParameterek As New List(Of String)
        For i As Integer = 0 To UBound(aMezok) Step 2
            aNevek.Add("""" & aMezok(i) & """")
            aParameterek.Add("@p" & i)
            cmd.Parameters.AddWithValue("p" & i, aMezok(i + 1))
        Next
        cmd.CommandText = "INSERT INTO " & cTabla & " (" & String.Join(",", aNevek) & ") VALUES (" & String.Join(",", aParameterek) & ")"
        cmd.ExecuteNonQuery()
    End Sub

    ''' <summary>
    ''' Inserts header nId with serial nSorszam in block nTomb, of type 3, dated 2024-03-nId, and
    ''' numbered "MO-" with four digits (1 → MO-0001). aTovabbi adds further name/value pairs, such
    ''' as the E-számla flag or a reference to another invoice.
    ''' </summary>
    Private Shared Sub Fej(ByVal k As NpgsqlConnection, ByVal nId As Integer, ByVal nSorszam As Integer, ByVal nTomb As Integer, ByVal dtKifizetes As Date, ParamArray aTovabbi() As Object)
        Beszur(k, "pt_m_bizonylat_fej", New Object() {"id", nId, "Sorszám", nSorszam, "Bizonylat sorszám", "MO-" & nId.ToString("0000"), "Kelt", New Date(2024, 3, nId), "Teljesítés dátuma", New Date(2024, 3, 1),
            "Fizetési határidő", New Date(2024, 4, 15), "Fizetési mód", "átutalás", "Pénznem", "HUF", "pt_x_bizonylattipus_id", 3, "pt_t_bizonylat_tombok_eid", nTomb, "Kifizetetés dátuma", dtKifizetes,
            "Számlakibocsátó adószám", "12345678-2-42", "Számlakibocsátó adószám közösségi", "HU12345678", "Számlakibocsátó név", "Eladó Kft", "Számlakibocsátó székhely helység", "Budapest",
            "Számlakibocsátó székhely irányítószám", "1011", "Számlakibocsátó székhely cím", "Fő utca 1", "Ügyfél neve", "Vevő Bt", "Ügyfél irányítószám", "6720", "Ügyfél település", "Szeged",
            "Ügyfél cím", "Kárász utca 2", "Ügyfél adószám", "87654321-1-06", "Bankszámlaszám", "11111111-22222222"}.Concat(aTovabbi).ToArray())
    End Sub

    ''' <summary>
    ''' Inserts an item with quantity 1 and unit price equal to net, so 100 at 27% gives VAT 27 and
    ''' gross 127.
    ''' </summary>
    Private Shared Sub Tetel(ByVal k As NpgsqlConnection, ByVal nId As Integer, ByVal nFej As Integer, ByVal nSorrend As Integer, ByVal cNev As String, ByVal nNetto As Decimal, ByVal nKulcs As Decimal)
        Beszur(k, "pt_m_bizonylat_tetel", "id", nId, "pt_m_bizonylat_fej_id", nFej, "Sorrend", nSorrend, "Tétel megnevezés elsődleges", cNev, "Besorolási szám", "2716", "Mennyiség", 1D, "Mértékegység elsődleges", "db",
            "Tétel nettó érték", nNetto, "Tétel nettó egységár", nNetto, "ÁFA kulcs", nKulcs, "Tétel ÁFA érték", nNetto * nKulcs / 100, "Tétel bruttó érték", nNetto * (1 + nKulcs / 100))
    End Sub

    ''' <summary>A new database from stubs/most.sql with blocks, invoices, items, NAV parameters and clauses.</summary>
    Private Shared Function Letrehoz() As String
        ' A unique name for each test run, so a run never meets a database from another run.
        Dim cDb As String = "most_teszt_" & Guid.NewGuid().ToString("N")
        Using k As NpgsqlConnection = Kapcsolat("postgres")
            ' The new database is created from the postgres database, since it can't be connected
            ' to before it exists.
            Call New NpgsqlCommand("CREATE DATABASE " & cDb & " ENCODING 'UTF8'", k).ExecuteNonQuery()
        End Using
        Dim cMappa As String = AppContext.BaseDirectory
        ' Climbs from the test output folder through its parents until one holds stubs/most.sql.
        Do Until File.Exists(Path.Combine(cMappa, "stubs", "most.sql"))
            cMappa = Path.GetDirectoryName(cMappa.TrimEnd(Path.DirectorySeparatorChar))
        Loop
        Using k As NpgsqlConnection = Kapcsolat(cDb)
            ' The whole script is sent as one command text holding all its statements.
            Call New NpgsqlCommand(File.ReadAllText(Path.Combine(cMappa, "stubs", "most.sql")), k).ExecuteNonQuery()
            ' Blocks: 7 and 10 are type 3 and unmodified; 8 is flagged Módosítva; 9 is type 1. The
            ' block list shows only 10 and 7, sorted by name.
            Beszur(k, "pt_t_bizonylat_tombok", "eid", 7, "Tömb elnevezése", "Számlák 2024", "Módosítva", False, "pt_x_bizonylattipus_id", 3)
            Beszur(k, "pt_t_bizonylat_tombok", "eid", 8, "Tömb elnevezése", "Régi", "Módosítva", True, "pt_x_bizonylattipus_id", 3)
            Beszur(k, "pt_t_bizonylat_tombok", "eid", 9, "Tömb elnevezése", "Szállítólevél", "Módosítva", False, "pt_x_bizonylattipus_id", 1)
            Beszur(k, "pt_t_bizonylat_tombok", "eid", 10, "Tömb elnevezése", "Export 2024", "Módosítva", False, "pt_x_bizonylattipus_id", 3)
            ' In block 7, headers 1 to 3 have serials 1 to 3. Header 2 invalidates header 1, and
            ' header 3 corrects MO-0001 and carries an EDI code. Header 4 is flagged tmp, header 5
            ' sits in block 10, and header 6 has serial 10.
            Fej(k, 1, 1, 7, New Date(2024, 3, 1))
            ' Paid at 23:59:59.5 on March 31, inside the last moment of that day that SqlDatum
            ' writes, 23:59:59.999999.
            Fej(k, 2, 2, 7, New Date(2024, 3, 31, 23, 59, 59).AddMilliseconds(500), "Érvénytelenített számla pt_m_bizonylat_fej_id", 1, "E-számla", True)
            Fej(k, 3, 3, 7, New Date(2024, 4, 1), "Helyesbített számla sorszáma", "MO-0001", "E-számla", True, "Ügyfél EDI kód", "EDI1")
            Fej(k, 4, 4, 7, New Date(2024, 3, 5), "tmp", True)
            Fej(k, 5, 1, 10, New Date(2024, 3, 5))
            ' Paid one second before March begins, so a March period leaves it out.
            Fej(k, 6, 10, 7, New Date(2024, 2, 29, 23, 59, 59))
            ' The items of header 1 are inserted out of order; they are exported by Sorrend:
            ' Dohány, Áram, Repülő.
            Tetel(k, 11, 1, 2, "Áram", 100D, 27D)
            Tetel(k, 12, 1, 1, "Dohány", 200D, 5D)
            Tetel(k, 13, 1, 3, "Repülő", 1000D, 27D)
            Tetel(k, 21, 2, 1, "Javítás", 50D, 27D)
            Tetel(k, 31, 3, 1, "Helyesbítés", 10D, 27D)
            ' NAV parameters per item, with the fields of its item type: tobacco price, deposit
            ' fees, and air vehicle data.
            Beszur(k, "pt_m_bizonylat_tetel_nav_parameterek", "pt_m_bizonylat_tetel_id", 12, "Tételtípus ID", 1, "dohany_ar", 1500D)
            Beszur(k, "pt_m_bizonylat_tetel_nav_parameterek", "pt_m_bizonylat_tetel_id", 11, "Tételtípus ID", 2, "vellenertek", 10D, "vkozteher", 20D, "vktg", 30D, "vkistag", 40D)
            Beszur(k, "pt_m_bizonylat_tetel_nav_parameterek", "pt_m_bizonylat_tetel_id", 13, "Tételtípus ID", 4, "legikozl_felsztomeg", 900D, "legikozl_legiker", True, "legikozl_forgba_datum", New Date(2020, 5, 6), "legikozl_repultora", 12D)
            ' Only header 2 gets clauses, so the clauses of header 1 come out empty.
            Beszur(k, "pt_m_bizonylat_fej_nav_zaradek", "pt_m_bizonylat_fej_id", 2, "penzforgelsz", True, "ford_ado", True, "kulonb_szer_szab", "X", "termekdij_szerzes_atvallalas_bekezdes_pontja", "2", "termekdij_szerzes_atvallalas_bekezdes_alpontja", "b", "vissz_igenytetel_csk", "4819", "vissz_igenytetel_kt", "10",
                "vissz_igeny_szla", "V1", "vissz_igeny_szla_kelte", New Date(2024, 2, 1), "vissz_igeny_kotelezett_neve", "Kötelezett & Társa Zrt", "vissz_igeny_kotelezett_cime_telepules", "Győr", "vissz_igeny_kotelezett_adoszama", "11111111-1-11",
                "csomszer_forg_hoz_termek_dij", 12D, "vevo_nyilatkozat_iktatott_idoszak", "2024Q1", "neta", True, "betet_dij", 7D)
        End Using
        Return cDb
    End Function

    Private Shared Function Export(ByVal Beallit As Action(Of Form1)) As XElement
        Dim cMappa As String = UjMappa()
        Dim cCel As String = Path.Combine(cMappa, "most.xml")
        ' Starts the database mode and picks block 7, then applies the test's choices, names the
        ' target and exports.
        Futtat({"MOST", cHost, cPort, cAdatbazis.Value}, cMappa, Sub(f)
                                                                  ' The combo's value column is the block id, so 7
                                                                  ' selects Számlák 2024.
                                                                  f.cmb_BizonylatTomb.SelectedValue = 7
                                                                  Beallit(f)
                                                                  f.txt_XmlFileNeve.Text = cCel
                                                                  f.cmd_rendben.PerformClick()
                                                              End Sub)
        Return XElement.Load(cCel)
    End Function

    ''' <summary>
    ''' Walks the element path under x, one namespaced child per name.
    ''' </summary>
    Private Shared Function Ertek(ByVal x As XElement, ParamArray aUt() As String) As String
        For Each c In aUt
            x = x.Element(ns + c)
        Next
        Return x.Value
    End Function

    <Fact>
    Public Sub Export_szamlasorszam_szerint()
        Dim x As XElement = Export(Sub(f)
                                       f.rdo_SzamlasorszamSzerint.Checked = True
                                       f.nud_KezdoSzamlasorszam.Value = 1
                                       f.nud_BefejezoSzamlasorszam.Value = 3
                                   End Sub)
        Dim aSzamlak = x.Elements(ns + "szamla").ToList()
        Assert.Equal({"MO-0001", "MO-0002", "MO-0003"}, aSzamlak.Select(Function(s) Ertek(s, "fejlec", "szlasorszam")))
        ' Type 1 for the plain invoice, 4 for the invalidating header 2 and 3 for the correcting
        ' header 3.
        Assert.Equal({"1", "4", "3"}, aSzamlak.Select(Function(s) Ertek(s, "fejlec", "szlatipus")))
        ' The range runs from the first to the last issue date of the exported invoices, March 1
        ' to 3.
        Assert.Equal("2024-03-01", Ertek(x, "kezdo_ido"))
        Assert.Equal("2024-03-03", Ertek(x, "zaro_ido"))

        Dim aTetelek = aSzamlak(0).Elements(ns + "termek_szolgaltatas_tetelek").ToList()
        Assert.Equal({"Dohány", "Áram", "Repülő"}, aTetelek.Select(Function(t) Ertek(t, "termeknev")))
        Assert.Equal("1500.00", Ertek(aTetelek(0), "dohany_ar"))
        Assert.Equal("40.00", Ertek(aTetelek(1), "vkistag"))
        Assert.Equal("true", Ertek(aTetelek(2), "kozl_eszk_inf", "legikozl", "legiker"))
        Assert.Equal("2020-05-06", Ertek(aTetelek(2), "kozl_eszk_inf", "legikozl", "forgba_datum"))
        Assert.Equal("2716", Ertek(aTetelek(0), "besorszam"))
        Assert.Empty(aSzamlak(0).Element(ns + "zaradekok").Elements())
        Assert.Null(aSzamlak(0).Element(ns + "modosito_szla"))
        ' Net of header 1: 200 + 100 + 1000 = 1300.
        Assert.Equal("1300.00", Ertek(aSzamlak(0), "osszesites", "vegosszeg", "nettoarossz"))
        ' Sorting by length puts "27.00" before "5.00" whatever order the rates come out in.
        Assert.Equal({"27.00", "5.00"}, aSzamlak(0).Element(ns + "osszesites").Elements(ns + "afarovat").Select(Function(a) Ertek(a, "adokulcs")).OrderByDescending(Function(c) c.Length))

        Assert.Equal("MO-0001", Ertek(aSzamlak(1), "modosito_szla", "eredeti_sorszam"))
        Dim z As XElement = aSzamlak(1).Element(ns + "zaradekok")
        ' onszamla and adoment_hiv have no column in the clause row and come out as false.
        Assert.Equal({"true", "false", "true", "false", "X"}, {"penzforgelsz", "onszamla", "ford_ado", "adoment_hiv", "kulonb_szer_szab"}.Select(Function(c) Ertek(z, c)))
        Assert.Equal("4819", Ertek(z, "vissz_igeny", "vissz_igenytetel", "csk"))
        Assert.Equal("2024-02-01", Ertek(z, "vissz_igeny", "szla_kelte"))
        Assert.Equal("Győr", Ertek(z, "vissz_igeny", "kotelezett_cime", "telepules"))
        Assert.Equal("Kötelezett & Társa Zrt", Ertek(z, "vissz_igeny", "kotelezett_neve"))
        Assert.Equal({"2", "b"}, {"bekezdes_pontja", "bekezdes_alpontja"}.Select(Function(c) Ertek(z, "termekdij_szerzes_atvallalas", c)))
        Assert.Equal("2024Q1", Ertek(z, "csomszer_forg_hoz", "vevo_nyilatkozat", "iktatott_idoszak"))
        Assert.Equal("true", Ertek(z, "neta"))
        Assert.Equal("7.00", Ertek(z, "betet_dij"))

        ' Header 3 has both the E-számla flag and an EDI code and comes out as an EDI invoice.
        Assert.Equal({"papír alapon továbbított számla", "e-számla", "EDI számla"}, aSzamlak.Select(Function(s) Ertek(s, "nem_kotelezo", "szla_forma")))
        Assert.Equal("11111111-22222222", Ertek(aSzamlak(0), "nem_kotelezo", "kibocsato_bankszla"))
        Assert.Equal("2024-04-15", Ertek(aSzamlak(0), "nem_kotelezo", "fiz_hatarido"))
    End Sub

    <Fact>
    Public Sub Export_idoszak_szerint_a_ket_teljes_napot_veszi()
        Dim x As XElement = Export(Sub(f)
                                       f.rdo_IdoszakSzerint.Checked = True
                                       ' Index 2 selects the payment date field: only on that
                                       ' field do headers 1 and 2 fall inside March while header 3
                                       ' (April 1) and header 6 (February 29) fall outside;
                                       ' headers 4 and 5 are not exported either.
                                       f.cmb_DatumMezoNeve.SelectedIndex = 2
                                       ' The times of day are ignored; the period covers March 1
                                       ' and March 31 in full.
                                       f.dtp_Tol.Value = New Date(2024, 3, 1, 12, 0, 0)
                                       f.dtp_Ig.Value = New Date(2024, 3, 31, 8, 0, 0)
                                   End Sub)
        Assert.Equal({"MO-0001", "MO-0002"}, x.Elements(ns + "szamla").Select(Function(s) Ertek(s, "fejlec", "szlasorszam")))
        Assert.Equal("2024-03-31", Ertek(x, "zaro_ido"))
    End Sub

    <Fact>
    Public Sub Tombvalaszto_es_intervallum_ellenorzese()
        Futtat({"MOST", cHost, cPort, cAdatbazis.Value}, UjMappa(), Sub(f)
                                                                     Assert.Equal({"Export 2024", "Számlák 2024"}, f.cmb_BizonylatTomb.Items.Cast(Of DataRowView).Select(Function(r) r(0)))
                                                                     ' The block list loads with no block selected, so
                                                                     ' the first click must report it.
                                                                     Assert.Equal(-1, f.cmb_BizonylatTomb.SelectedIndex)
                                                                     Assert.True(f.cmb_DatumMezoNeve.Visible)
                                                                     f.cmd_rendben.PerformClick()
                                                                     ' The checks come one at a time, in order: block,
                                                                     ' then selection mode, then range.
                                                                     Assert.Equal("Nincs kiválasztva!", f.ErrorProvider1.GetError(f.cmb_BizonylatTomb))
                                                                     f.cmb_BizonylatTomb.SelectedIndex = 1
                                                                     f.cmd_rendben.PerformClick()
                                                                     Assert.Equal("Nincs kiválasztva!", f.ErrorProvider1.GetError(f.rdo_SzamlasorszamSzerint))
                                                                     f.rdo_SzamlasorszamSzerint.Checked = True
                                                                     ' Start 3 above end 1 is a wrong range.
                                                                     f.nud_KezdoSzamlasorszam.Value = 3
                                                                     f.nud_BefejezoSzamlasorszam.Value = 1
                                                                     f.cmd_rendben.PerformClick()
                                                                     Assert.Equal("Hibás intervallum", f.ErrorProvider1.GetError(f.nud_BefejezoSzamlasorszam))
                                                                     f.rdo_IdoszakSzerint.Checked = True
                                                                     ' An end day before the start day is a wrong period.
                                                                     f.dtp_Ig.Value = New Date(2024, 3, 1)
                                                                     f.dtp_Tol.Value = New Date(2024, 3, 2)
                                                                     f.cmd_rendben.PerformClick()
                                                                     Assert.Equal("Az időszak megadása hibás!", f.ErrorProvider1.GetError(f.dtp_Ig))
                                                                 End Sub)
    End Sub
End Class
