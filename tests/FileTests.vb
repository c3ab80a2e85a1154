''' <summary>
''' Tests the file mode of the export: Forras writes a tab-separated source file with English or
''' alias headers, which Form1 turns into header, item and VAT tables and then into XML whose
''' elements are checked. Export_demo_modban drives the whole form through Futtat with an empty key
''' file and checks for the demo title and for an activation message carrying GetPcId. Other tests
''' call Form1's GetSzamlaFej, then GetSzamlaTetel and GetAfa directly, passing a row index of dtFej
''' to the last two, and read the private tables through Mezo. The last tests check the helpers
''' File2Datatable, xDate, xStr, xSzam, Sval and BVal.
''' </summary>
Public Class FileTests
    ''' <summary>
    ''' The 27 English header names, in the column order that Forras writes. The * is dropped from
    ''' the column name on reading, as the File2Datatable test shows for Date*.
    ''' </summary>
    Private Shared ReadOnly aAngol() As String = {"Date*", "Currency*", "HU Invoice number*", "Delivery date", "Seller HU VAT number", "Seller EU VAT number", "Seller name", "Seller city", "Seller postal code", "Seller number and street", "Customer name", "Customer postal code", "Customer city", "Customer number and street", "Customer VAT Number", "Customer EU VAT Number", "Product or service desciption", "Product or service HS code", "Product quantity", "Unit", "Item net amount", "Item net price", "VAT key", "VAT amount", "Item price with VAT", "Payment due date", "Payment method"}
    ''' <summary>
    ''' The alias for the English header at the same index; the demo test runs once with each set.
    ''' </summary>
    Private Shared ReadOnly aAlias() As String = {"INVOICEDATE", "CURRENCY", "INVOICE_NUMBER", "DELIVERY_DATE", "HU_VATNO_MELNODEX_HUNGARY", "VATNO_MELNODEX_HUNGARY", "NAME_MELNODEX", "CITY_MELNODEX", "ZIPCODE_MELNODEX", "ADDRESS_MELNODEX", "NAME_CUSTOMER", "ZIPCODE_CUSTOMER", "CITY_CUSTOMER", "ADDRESS_CUSTOMER", "VATNO_CUSTOMER", "EUVATNO_CUSTOMER", "PRODUCT_DESCRIPTION", "PRODUCT_OR_SERVICE_HS_CODE", "QUANTITY_PRODUCT", "UNIT", "TOT_NETT_AMOUNT", "NETT_PRICE_PER_UNIT", "VAT", "VAT_AMOUNT", "TOT_BRUTT_AMOUNT", "PAYMENT_DUE_DATE", "PAYMENT_METHOD"}
    ''' <summary>
    ''' Namespace of the elements of the produced XML; every lookup prefixes the element name with
    ''' it.
    ''' </summary>
    Private Shared ReadOnly ns As XNamespace = "http://schemas.nav.gov.hu/2013/szamla"

    ''' <summary>
    ''' A source file in the given header style, with or without the mandatory Customer EU VAT Number
    ''' (column 15); each row is number, name, HS code, quantity, unit price and VAT rate.
    ''' </summary>
    Private Shared Function Forras(ByVal cMappa As String, ByVal lAlias As Boolean, ByVal lHianyos As Boolean, ParamArray aSorok()() As String) As String
        Dim cFajl As String = Path.Combine(cMappa, "forras.txt")
        ' With lHianyos, index 15 (Customer EU VAT Number) is dropped from the header and from
        ' every row alike. The value -1 matches no index, so then nothing is dropped.
        Dim nKihagy As Integer = If(lHianyos, 15, -1)
        Dim cTartalom As String = String.Join(vbTab, If(lAlias, aAlias, aAngol).Where(Function(c, i) i <> nKihagy)) & vbCrLf
        For Each s In aSorok
            ' Net is quantity × unit price. For example, the row {…, "3", "10", "27"} gives 30,
            ' then VAT 30 × 27 / 100 = 8.1 and gross 38.1.
            Dim nNetto As Double = Val(s(3)) * Val(s(4))
            ' Seller, customer and dates are fixed; the row's values go in as invoice number,
            ' description, HS code, quantity, unit price and VAT key. Str writes a dot decimal
            ' whatever the culture and puts a space before non-negative numbers, which Trim
            ' removes.
            cTartalom &= String.Join(vbTab, New String() {"31/01/2024", "HUF", s(0), "30/01/2024", "12345678-2-42", "HU12345678", "Eladó Kft", "Budapest", "123", "Fő utca 1", "Vevő & Társa", "1111", "Szeged", "Kossuth tér 2", "87654321-1-06", "HU87654321", s(1), s(2), s(3), "db", Str(nNetto).Trim(), s(4), s(5), Str(nNetto * Val(s(5)) / 100).Trim(), Str(nNetto * (1 + Val(s(5)) / 100)).Trim(), "15/02/2024", "átutalás"}.Where(Function(c, i) i <> nKihagy)) & vbCrLf
        Next
        File.WriteAllText(cFajl, cTartalom)
        Return cFajl
    End Function

    <Theory>
    <InlineData(False)>
    <InlineData(True)>
    Public Sub Export_demo_modban(ByVal lAlias As Boolean)
        Dim cMappa As String = UjMappa()
        ' An empty key file: the run below expects the DEMO title and the activation message as
        ' the first message.
        File.WriteAllText(Path.Combine(cMappa, "xls2hunav.key"), "")
        ' Three rows: SZ 2024/1 holds a product (3 × 10 at 27%) and a deposit (2 × 50 at 5%), and
        ' SZ 2024/2 holds one more row; the EU VAT column is left out.
        Dim cForras As String = Forras(cMappa, lAlias, True, {"SZ 2024/1", "Termék", "8471", "3", "10", "27"}, {"SZ 2024/1", "Betétdíj", "", "2", "50", "5"}, {"SZ 2024/2", "Más", "", "1", "1", "27"})
        Dim cCel As String = Path.Combine(cMappa, "ki.xml")
        Futtat({}, cMappa, Sub(f)
                               Assert.Contains(pt_lic.GetPcId(), Uzenetek(0))
                               Assert.Contains("For activation plese send this code to activation@vendor.example:", Uzenetek(0))
                               Assert.EndsWith("DEMO", f.Text)
                               Assert.Equal("File", f.txt_ForrasrendszerNeve.Text)
                               f.txt_Adatbazis.Text = cForras
                               f.txt_XmlFileNeve.Text = cCel
                               f.cmd_rendben.PerformClick()
                           End Sub)
        ' The missing column is reported by the header name the file uses, and the export still
        ' goes on to write the XML.
        Assert.Contains(If(lAlias, "'EUVATNO_CUSTOMER'", "'Customer EU VAT Number'"), Uzenetek.Find(Function(c) c.StartsWith("Requred column")))
        Dim x As XElement = XElement.Load(cCel)
        ' The file holds two invoice numbers, yet one invoice, the first, is exported; its number
        ' loses the space.
        Assert.Equal("1", x.Element(ns + "export_szla_db").Value)
        Assert.Equal("SZ2024/1", x.Element(ns + "zaro_szla_szam").Value)
        Dim sz As XElement = x.Element(ns + "szamla")
        ' Dates read day first: 31/01/2024 becomes 2024-01-31.
        Assert.Equal("2024-01-31", sz.Element(ns + "fejlec").Element(ns + "szladatum").Value)
        Assert.Equal("2024-01-30", sz.Element(ns + "fejlec").Element(ns + "teljdatum").Value)
        ' The postal code 123 is padded to four digits.
        Assert.Equal("0123", sz.Element(ns + "szamlakibocsato").Element(ns + "cim").Element(ns + "iranyitoszam").Value)
        ' XElement.Value gives the text unescaped, so the & written into the XML comes back as is.
        Assert.Equal("Vevő & Társa", sz.Element(ns + "vevo").Element(ns + "nev").Value)
        Dim aTetelek = sz.Elements(ns + "termek_szolgaltatas_tetelek").ToList()
        ' Both rows of SZ 2024/1 become items; the Betétdíj row's net, 2 × 50 = 100, also appears
        ' as betet_dij.
        Assert.Equal(2, aTetelek.Count)
        Assert.Equal("8471", aTetelek(0).Element(ns + "besorszam").Value)
        Assert.Equal("100.00", sz.Element(ns + "zaradekok").Element(ns + "betet_dij").Value)
        Assert.Equal("2024-02-15", sz.Element(ns + "nem_kotelezo").Element(ns + "fiz_hatarido").Value)
        Assert.Equal("átutalás", sz.Element(ns + "nem_kotelezo").Element(ns + "fiz_mod").Value)
        Dim aAfa = sz.Element(ns + "osszesites").Elements(ns + "afarovat").ToList()
        Assert.Equal({"27.00", "5.00"}, aAfa.Select(Function(a) a.Element(ns + "adokulcs").Value))
        ' Gross is 30 × 1.27 = 38.1 for the product plus 100 × 1.05 = 105 for the deposit, which
        ' makes 143.10.
        Assert.Equal("143.10", sz.Element(ns + "osszesites").Element(ns + "vegosszeg").Element(ns + "bruttoarossz").Value)
    End Sub

    <Fact>
    Public Sub Nyelv_es_celallomany_szabalyai()
        Dim cMappa As String = UjMappa()
        File.WriteAllText(Path.Combine(cMappa, "xls2hunav.key"), "")
        Futtat({}, cMappa, Sub(f)
                               ' OnClick is protected, so it is invoked by reflection. PictureBox1
                               ' switches the labels to Hungarian and PictureBox2 to English.
                               Dim OnClick As MethodInfo = GetType(Control).GetMethod("OnClick", BindingFlags.NonPublic Or BindingFlags.Instance)
                               OnClick.Invoke(f.PictureBox1, {EventArgs.Empty})
                               Assert.Equal("Adatbázis:", f.lbl_Adatbazis.Text)
                               OnClick.Invoke(f.PictureBox2, {EventArgs.Empty})
                               Assert.Equal("Database:", f.lbl_Adatbazis.Text)
                               ' A name of only spaces is refused as empty.
                               f.txt_XmlFileNeve.Text = " "
                               f.cmd_rendben.PerformClick()
                               Assert.Equal("Nem lehet üres!", f.ErrorProvider1.GetError(f.txt_XmlFileNeve))
                               ' A target in a folder that doesn't exist is refused with its own
                               ' message.
                               f.txt_XmlFileNeve.Text = Path.Combine(cMappa, "nincs", "ki.xml")
                               f.cmd_rendben.PerformClick()
                               Assert.Equal("The specified directory is not exist!", f.ErrorProvider1.GetError(f.txt_XmlFileNeve))
                           End Sub)
    End Sub

    <Fact>
    Public Sub Tetelek_szomszedos_sorokbol_es_afa_kulcsonkent()
        Dim cMappa As String = UjMappa()
        ' Outside Futtat the arguments are set directly; "FILE" picks the file mode, whose source
        ' path goes in txt_Adatbazis.
        aCommandLinesArgument = {"FILE"}
        Dim f As New Form1
        ' Number A comes back after B. dtFej holds each number once, and the items of A come only
        ' from the rows next to its first row, so a2 is not among them.
        f.txt_Adatbazis.Text = Forras(cMappa, False, False, {"A", "a1", "", "3", "10", "27"}, {"B", "b1", "", "1", "100", "27"}, {"A", "a2", "", "1", "100", "27"})
        f.GetSzamlaFej()
        Dim dtFej As DataTable = Mezo(f, "dtFej").GetValue(f)
        Assert.Equal({"A", "B"}, dtFej.Rows.Cast(Of DataRow).Select(Function(r) r("Bizonylat sorszám")))
        f.GetSzamlaTetel(0)
        Assert.Equal({"a1"}, CType(Mezo(f, "dtTetel").GetValue(f), DataTable).Rows.Cast(Of DataRow).Select(Function(r) r("Tétel megnevezés elsődleges")))
        f.GetSzamlaTetel(1)
        Assert.Equal({"b1"}, CType(Mezo(f, "dtTetel").GetValue(f), DataTable).Rows.Cast(Of DataRow).Select(Function(r) r("Tétel megnevezés elsődleges")))

        f = New Form1
        ' All three rows are under A, at two rates: at 27%, 3 × 10 and 1 × 100; at 5%, 2 × 50.
        f.txt_Adatbazis.Text = Forras(cMappa, False, False, {"A", "a1", "", "3", "10", "27"}, {"A", "a2", "", "2", "50", "5"}, {"A", "a3", "", "1", "100", "27"})
        f.GetSzamlaFej()
        f.GetSzamlaTetel(0)
        f.GetAfa(0)
        Dim dtAfa As DataTable = Mezo(f, "dtAfa").GetValue(f)
        ' 27%: 30 + 100 net, 8.1 + 27 VAT.
        Assert.Equal({27, 130, 35.1, 165.1}, dtAfa.Rows(0).ItemArray.Select(Function(o) Math.Round(CDbl(o), 2)))
        ' Each dtAfa row holds rate, net, VAT and gross; for the 5% rate that is 100 net, 5 VAT
        ' and 105 gross.
        Assert.Equal({5, 100, 5, 105}, dtAfa.Rows(1).ItemArray.Select(Function(o) CDbl(o)))

        ' Demo mode with a single data row.
        f = New Form1
        f.txt_Adatbazis.Text = Forras(cMappa, False, False, {"A", "a1", "", "3", "10", "27"})
        ' The flag is global and is read when GetSzamlaFej loads the file, so it is set before
        ' that call.
        lFile_DemoMod = True
        f.GetSzamlaFej()
        Assert.Equal(1, CType(Mezo(f, "dtFej").GetValue(f), DataTable).Rows.Count)
    End Sub

    <Fact>
    Public Sub File2Datatable_datumot_ir_at_es_felismeri_az_aliasokat()
        Dim cFajl As String = Path.Combine(UjMappa(), "d.txt")
        ' The header holds an English name with *, an alias and two unknown names. The data row
        ' holds a day-first date, text, a date-like note and a code with slashes.
        File.WriteAllText(cFajl, "Date*" & vbTab & "VATNO_MELNODEX_HUNGARY" & vbTab & "Note" & vbTab & "Code" & vbCrLf & "5/6/2023" & vbTab & "x" & vbTab & "12/31/2023 10:00" & vbTab & "A/B/C" & vbCrLf)
        lMelnodex = False
        Dim dt As DataTable = File2Datatable(cFajl, vbTab)
        Assert.Equal("Date", dt.Columns(0).ColumnName)
        ' Only the Date column is rewritten: 5/6/2023 is read day first and stored as 2023.06.05.
        ' The other columns keep their text even when it looks like a date.
        Assert.Equal("2023.06.05", dt.Rows(0)(0))
        Assert.Equal({"12/31/2023 10:00", "A/B/C"}, {dt.Rows(0)(2), dt.Rows(0)(3)})
        ' The alias header sets the global lMelnodex, which is cleared afterwards so later tests
        ' start without it.
        Assert.True(lMelnodex)
        lMelnodex = False
    End Sub

    <Fact>
    Public Sub Xml_segedfuggvenyek()
        ' xDate takes a Date or text as yyyy.MM.dd, MM/dd/yyyy or yyyy-MM-dd, with or without a
        ' time, and gives yyyy-MM-dd with the time dropped. DBNull and an empty string give an
        ' empty string.
        Assert.Equal("2024-01-31", xDate(New Date(2024, 1, 31, 13, 0, 0)))
        Assert.Equal("2024-01-31", xDate("2024.01.31"))
        Assert.Equal("2024-01-31", xDate("01/31/2024"))
        Assert.Equal("2024-01-31", xDate("2024.01.31 10:00:00"))
        Assert.Equal("2024-01-31", xDate("2024-01-31 10:00:00"))
        Assert.Equal("", xDate(DBNull.Value))
        Assert.Equal("", xDate(""))
        ' All five XML special characters are escaped: <, >, ", & and '.
        Assert.Equal("&lt;a href=&quot;x&quot;&gt;Kis &amp; Nagy&apos;s&lt;/a&gt;", xStr("<a href=""x"">Kis & Nagy's</a>"))
        Dim oKultura As Globalization.CultureInfo = Thread.CurrentThread.CurrentCulture
        ' Hungarian culture writes a comma decimal, yet xSzam must still write a dot, rounded to
        ' the given digits (1234.567 → 1234.57, or 1235 with 0 digits). Sval must read the comma
        ' and ignore the spaces and the Ft.
        Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("hu-HU")
        Try
            Assert.Equal("1234.57", xSzam(1234.567, 2))
            Assert.Equal("1235", xSzam(1234.567, 0))
            Assert.Equal("0", xSzam(0, 0))
            Assert.Equal(1234.5, Sval("1 234,5 Ft"))
        Finally
            ' The culture belongs to the shared test thread, so it is put back even when an
            ' assertion fails.
            Thread.CurrentThread.CurrentCulture = oKultura
        End Try
        Assert.Equal(-12.0, Sval("-12"))
        Assert.Equal(0.0, Sval(DBNull.Value))
        ' BVal takes igen, I, Yes and y in any case, and True, as true. Nem, n, NO, -, a blank and
        ' DBNull give false.
        Assert.Equal({True, True, True, True, False, False, False, False, False, True, False}, {"igen", "I", "Yes", "y", "Nem", "n", "NO", "-", " ", True, DBNull.Value}.Select(Function(o) BVal(o)))
    End Sub
End Class
