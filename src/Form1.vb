' Exports invoices as XML in the NAV invoice export layout, reading them from one of three sources
' picked at start-up: a tab-separated file (FILE), a local database reached through mdb (SZ) or a
' PostgreSQL database reached through pg_sql (MOST). tmr_Load_Tick reads the command line and the
' key file, sets the mode in aCommandLinesArgument(0) and shapes the form. cmd_rendben_Click then
' validates the inputs, loads the invoice headers into dtFej with GetSzamlaFej, and walks them in
' order. For each invoice, GetSzamlaTetel fills dtTetel and GetAfa fills dtAfa, and xWrite, xIr
' and xWriteHaNemUres write one XML line at a time through the shared writer sw. In FILE mode
' GetAfa sums the dtTetel already loaded, so for each invoice it must run after GetSzamlaTetel.
Imports System.IO
Imports Devart.Data.PostgreSql
Public Class Form1
    ''' <summary>
    ''' Parallel arrays built once by Formfordit: the same index holds a tagged control's original
    ''' Text in aHun and its Tag in aEng. Both stay Nothing until the first language switch.
    ''' </summary>
    Dim aHun(), aEng() As String
    ''' <summary>
    ''' Shared writer used by every xWrite call. cmd_rendben_Click opens it before the first line
    ''' and closes it at the end or in its error handler, so no XML helper may run outside that
    ''' span.
    ''' </summary>
    Dim sw As StreamWriter
    ''' <summary>
    ''' dtFej holds one row per invoice, in export order. dtTetel and dtAfa hold only the current
    ''' invoice's items and VAT summary and are replaced on each call. In FILE mode dtFile is the
    ''' whole parsed source file, read by both GetSzamlaFej and GetSzamlaTetel.
    ''' </summary>
    Dim dtFej, dtTetel, dtAfa, dtFile As DataTable
    ''' <summary>
    ''' A relative name, so File.Exists and File.ReadAllText look for it in the process working
    ''' directory. When it exists and there are no command-line arguments, the program runs in FILE
    ''' mode.
    ''' </summary>
    Dim cKeyFileName As String = "xls2hunav.key"
    Private Sub Form1_Load(sender As Object, e As EventArgs) Handles MyBase.Load

    End Sub

    Private Sub cmd_Megsem_Click(sender As Object, e As EventArgs) Handles cmd_Megsem.Click
        Me.Close()
    End Sub

    Private Sub ToolStripStatusLabel1_Click(sender As Object, e As EventArgs) Handles ToolStripStatusLabel1.Click
        Process.Start("https://www.vendor.example")
    End Sub

    Private Sub lnk_Talloz_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles lnk_Talloz.LinkClicked
        ' Opens in the folder of the current target path, and the chosen name replaces the text
        ' only when the dialog returns OK.
        Dim fd As New SaveFileDialog
        fd.InitialDirectory = Path.GetDirectoryName(txt_XmlFileNeve.Text)
        fd.FileName = txt_XmlFileNeve.Text
        fd.DefaultExt = "xml"
        If fd.ShowDialog() = Windows.Forms.DialogResult.OK Then
            txt_XmlFileNeve.Text = fd.FileName
        End If
    End Sub

    ''' <summary>
    ''' Validates the form, loads the headers, asks for confirmation, then writes the whole XML file
    ''' in one pass: the root header, then one szamla element per dtFej row with its header,
    ''' parties, items, clauses, optional data and VAT summary. Whatever the outcome of the
    ''' confirmation, the application exits once the method reaches its end.
    ''' </summary>
    Private Sub cmd_rendben_Click(sender As Object, e As EventArgs) Handles cmd_rendben.Click
        ' The error trap is set only outside developer machines. There, any runtime error jumps to
        ' L5. On a developer machine errors surface normally.
        If Not IsDeveloperMachine() Then
            On Error GoTo L5
        End If
        ' x is the current invoice index and y the current item index. They are declared outside
        ' the loops so that the L5 handler can still read them.
        Dim x, y As Integer
        ' Running net total of the invoice's "BETÉTDÍJ" items. It is used only by the FILE branch
        ' of the clauses block.
        Dim nBetetDijOsszeg As Single = 0
        x = 0
        y = 0
        ErrorProvider1.Clear()
        If pnl_PT.Visible Then
            If cmb_BizonylatTomb.Enabled Then
                ' SelectedValue is compared as a number, so "nothing chosen" shows up as a value
                ' of zero or less.
                If cmb_BizonylatTomb.SelectedValue <= 0 Then
                    Seterror(cmb_BizonylatTomb, "Nincs kiválasztva!")
                    Exit Sub
                End If
            End If
        End If

        If pnl_Intervallum.Visible Then
            ' At least one criterion must be checked. GetSzamlaFej appends "AND ..." right after
            ' "WHERE" in MOST and SZ modes, so its query depends on this check.
            If Not rdo_SzamlasorszamSzerint.Checked And Not rdo_IdoszakSzerint.Checked Then
                Seterror(rdo_SzamlasorszamSzerint, "Nincs kiválasztva!")
                Exit Sub
            End If
        End If

        If pnl_SzamlasorszamSzerint.Enabled Then
            ' The panels' Enabled state follows their radio buttons, so only the range that is
            ' actually selected gets validated.
            If nud_BefejezoSzamlasorszam.Value < nud_KezdoSzamlasorszam.Value Then
                Seterror(nud_BefejezoSzamlasorszam, "Hibás intervallum")
                Exit Sub
            End If
        End If

        If pnl_IdoszakSzerint.Enabled Then
            If (dtp_Tol.Value > dtp_Ig.Value) Then
                Seterror(dtp_Ig, "Az időszak megadása hibás!")
                Exit Sub
            End If
        End If

        If pg_sql.Strim(txt_XmlFileNeve.Text, "") = "" Then
            Seterror(txt_XmlFileNeve, "Nem lehet üres!")
            Exit Sub
        End If
        ' Only the folder's existence is checked. An existing file with that name is overwritten,
        ' because the StreamWriter below is opened with append set to False.
        If Not Directory.Exists(Path.GetDirectoryName(txt_XmlFileNeve.Text)) Then
            Seterror(txt_XmlFileNeve, Translate("A megadott könyvtár nem létezik!"))
            Exit Sub
        End If

        Folyamatban(Translate("Számla fejlécek lekérése"))
        GetSzamlaFej()
        ' An empty result is allowed after a Yes answer. The file is then written with a count of
        ' zero and no szamla elements.
        If dtFej.Rows.Count = 0 Then
            If MsgBox(Translate("A megadott intervallumban nem található számla. Folytatás?"), vbQuestion + vbYesNo, Me.Text) <> vbYes Then
                Exit Sub
            End If
        End If
        ' The prompt is the button's own caption plus a question mark. Answering No skips the
        ' export, yet still falls through to Application.Exit below.
        If MsgBox(cmd_rendben.Text & "?", vbQuestion + vbYesNo, Me.Text) = MsgBoxResult.Yes Then

            ' The controls are disabled because Folyamatban and the periodic DoEvents keep the
            ' message loop running during the export, and a second click would otherwise start
            ' another run.
            cmd_rendben.Enabled = False
            cmd_Megsem.Enabled = False
            GroupBox1.Enabled = False

            SetWaitCursor(Me, True)

            '----------------------------------------------
            Folyamatban(Translate("XML fájl létrehozása"))
            ' UTF8Encoding(False) writes UTF-8 without a byte-order mark, matching the encoding
            ' declared in the first line.
            sw = New StreamWriter(txt_XmlFileNeve.Text, False, New System.Text.UTF8Encoding(False))
            ' The attribute quotes are written as single quotes because xWrite turns each of them
            ' into a double quote.
            xWrite("<?xml version='1.0' encoding='utf-8'?>")
            xWrite("<szamlak xmlns:xsi='http://www.w3.org/2001/XMLSchema-instance' xmlns:xsd='http://www.w3.org/2001/XMLSchema' xmlns='http://schemas.nav.gov.hu/2013/szamla'>")
            xWrite("<export_datuma>" & Format(Now(), "yyyy-MM-dd") & "</export_datuma>")
            ' The count is the number of dtFej rows, which is also the number of szamla elements
            ' the loop below writes.
            xWrite("<export_szla_db>" & dtFej.Rows.Count & "</export_szla_db>")

            If Not aCommandLinesArgument(0) = "FILE" Then
                'intervallumban legkorábbi kelt dátum
                If rdo_SzamlasorszamSzerint.Checked Then
                    If dtFej.Rows.Count > 0 Then
                        xWrite("<kezdo_ido>" & xDate(dtFej.Rows(0)("Kelt")) & "</kezdo_ido>")
                        xWrite("<zaro_ido>" & xDate(dtFej.Rows(dtFej.Rows.Count - 1)("Kelt")) & "</zaro_ido>")
                    End If
                Else
                    xWrite("<kezdo_ido>" & xDate(dtp_Tol.Value) & "</kezdo_ido>")
                    xWrite("<zaro_ido>" & xDate(dtp_Ig.Value) & "</zaro_ido>")
                End If
                ' The Integer row count is used directly as a condition: any nonzero count is
                ' True.
                If dtFej.Rows.Count Then
                    xWrite("<kezdo_szla_szam>" & xStr(dtFej.Rows(0)("Bizonylat sorszám")) & "</kezdo_szla_szam>")
                    xWrite("<zaro_szla_szam>" & xStr(dtFej.Rows(dtFej.Rows.Count - 1)("Bizonylat sorszám")) & "</zaro_szla_szam>")
                End If
            ElseIf dtFej.Rows.Count > 0 Then
                xWrite("<kezdo_ido>" & xDate(dtFej.Rows(0)("Kelt")) & "</kezdo_ido>")
                xWrite("<zaro_ido>" & xDate(dtFej.Rows(dtFej.Rows.Count - 1)("Kelt")) & "</zaro_ido>")
                xWrite("<kezdo_szla_szam>" & xStr(RSpace(dtFej.Rows(0)("Bizonylat sorszám"))) & "</kezdo_szla_szam>")
                xWrite("<zaro_szla_szam>" & xStr(RSpace(dtFej.Rows(dtFej.Rows.Count - 1)("Bizonylat sorszám"))) & "</zaro_szla_szam>")
            End If

            Folyamatban("Adatok exportálása...")
            ToolStripProgressBar1.Value = 0
            If dtFej.Rows.Count > 0 Then
                ' The maximum is count - 1 so that the last loop index x still fits as a value.
                ' With no rows the maximum keeps its previous value and the loop body never runs.
                ToolStripProgressBar1.Maximum = dtFej.Rows.Count - 1
            End If

            y = 0

            For x = 0 To dtFej.Rows.Count - 1
                nBetetDijOsszeg = 0
                ToolStripProgressBar1.Value = x
                ' Messages are pumped once every 100 invoices (x = 0, 100, 200, ...), so the
                ' window stays responsive without a DoEvents call for each row.
                If x Mod 100 = 0 Then
                    Application.DoEvents()
                End If
                xWrite("<szamla>")

                xWrite("<fejlec>")
                xWrite("<szlasorszam>" & xStr(RSpace(dtFej.Rows(x)("Bizonylat sorszám"))) & "</szlasorszam>")
                xWrite("<szlatipus>" & SzlaTipus(x) & "</szlatipus>")
                xWrite("<szladatum>" & xDate(dtFej.Rows(x)("Kelt")) & "</szladatum>")
                ' When the fulfilment date is empty, the issue date Kelt is written in its place.
                If pg_sql.Strim(dtFej.Rows(x)("Teljesítés dátuma"), "") = "" Then
                    xWrite("<teljdatum>" & xDate(dtFej.Rows(x)("Kelt")) & "</teljdatum>")
                Else
                    xWrite("<teljdatum>" & xDate(dtFej.Rows(x)("Teljesítés dátuma")) & "</teljdatum>")
                End If
                xWrite("</fejlec>")

                xWrite("<szamlakibocsato>")
                ' AdoszamElfogadott returns "" for numbers shorter than eight characters, and
                ' xWriteHaNemUres then leaves the element out entirely.
                xWriteHaNemUres("adoszam", AdoszamElfogadott(pg_sql.Strim(dtFej.Rows(x)("Számlakibocsátó adószám"), "")))
                xWriteHaNemUres("kozadoszam", pg_sql.Strim(dtFej.Rows(x)("Számlakibocsátó adószám közösségi"), ""))
                ' A FILE source may lack this column. In that case the flag is written as false.
                If DtVanIlyenOszlop(dtFej, "Számlakibocsátó kisadózó") Then
                    xWrite("<kisadozo>" & IIf(BVal(dtFej.Rows(x)("Számlakibocsátó kisadózó")), "true", "false") & "</kisadozo>")
                Else
                    xWrite("<kisadozo>false</kisadozo>")
                End If
                xWrite("<nev>" & xStr(pg_sql.Strim(dtFej.Rows(x)("Számlakibocsátó név"), "")) & "</nev>")

                xWrite("<cim>")
                ' Codes shorter than four characters get leading zeros through SRight. For example
                ' "123" becomes "0000123", and the last four characters give "0123". Longer codes
                ' are written as they are.
                If pg_sql.Strim(dtFej.Rows(x)("Számlakibocsátó székhely irányítószám"), "").Length < 4 Then
                    xWrite("<iranyitoszam>" & SRight("0000" & xStr(dtFej.Rows(x)("Számlakibocsátó székhely irányítószám")), 4) & "</iranyitoszam>")
                Else
                    xWrite("<iranyitoszam>" & xStr(dtFej.Rows(x)("Számlakibocsátó székhely irányítószám")) & "</iranyitoszam>")
                End If
                xIr("telepules", xStr(dtFej.Rows(x)("Számlakibocsátó székhely helység")))
                xIr("kozterulet_neve", xStr(pg_sql.Strim(dtFej.Rows(x)("Számlakibocsátó székhely cím"), "")), True)
                xWrite("</cim>")

                ' The flag is true exactly when the registration number is non-empty. Only then
                ' are the number and the issuer name written again inside the flag's own elements.
                xWrite("<egyeni_vallalkozo>" & IIf(pg_sql.Strim(dtFej.Rows(x)("Számlakibocsátó EV nyilvántartási szám"), "") = "", "false", "true") & "</egyeni_vallalkozo>")
                If Not pg_sql.Strim(dtFej.Rows(x)("Számlakibocsátó EV nyilvántartási szám"), "") = "" Then
                    xWrite("<ev_nyilv_tart_szam>" & pg_sql.Strim(dtFej.Rows(x)("Számlakibocsátó EV nyilvántartási szám"), "") & "</ev_nyilv_tart_szam>")
                    xWrite("<ev_neve>" & xStr(pg_sql.Strim(dtFej.Rows(x)("Számlakibocsátó név"), "")) & "</ev_neve>")
                End If
                xWrite("</szamlakibocsato>")

                xWrite("<vevo>")
                xWriteHaNemUres("adoszam", AdoszamElfogadott(pg_sql.Strim(dtFej.Rows(x)("Ügyfél adószám"), "")))
                xWriteHaNemUres("kozadoszam", pg_sql.Strim(dtFej.Rows(x)("Ügyfél adószám közösségi"), ""))

                xWrite("<nev>" & xStr(pg_sql.Strim(dtFej.Rows(x)("Ügyfél neve"), "")) & "</nev>")
                xWrite("<cim>")
                xWrite("<iranyitoszam>" & xStr(pg_sql.Strim(dtFej.Rows(x)("Ügyfél irányítószám"), "")) & "</iranyitoszam>")
                xWrite("<telepules>" & xStr(pg_sql.Strim(dtFej.Rows(x)("Ügyfél település"), "")) & "</telepules>")
                ' An empty customer address is replaced by a fixed Hungarian placeholder text, so
                ' kozterulet_neve is always present.
                If Not pg_sql.Strim(dtFej.Rows(x)("Ügyfél cím"), "") = "" Then
                    xIr("kozterulet_neve", xStr(pg_sql.Strim(dtFej.Rows(x)("Ügyfél cím"), "")), True)
                Else
                    xIr("kozterulet_neve", xStr("forrás adatbázis hiányos"), True)
                End If
                xWrite("</cim>")
                xWrite("</vevo>")

                ' Loads dtTetel for invoice x. GetAfa further down reads this same table in FILE
                ' mode, so this call must come first.
                GetSzamlaTetel(x)
                Dim nossz, nAfaOssz, nBruttoOssz As Double
                nossz = 0
                nAfaOssz = 0
                nBruttoOssz = 0

                ' The loop reuses the form-level y, which the error handler reads.
                For y = 0 To dtTetel.Rows.Count - 1
                    xWrite("<termek_szolgaltatas_tetelek>")
                    xWrite("<termeknev>" & xStr(dtTetel.Rows(y)("Tétel megnevezés elsődleges")) & "</termeknev>")

                    ' The name is matched case-insensitively after Strim, and each matching item
                    ' adds its net value to the deposit total.
                    If UCase(pg_sql.Strim(dtTetel.Rows(y)("Tétel megnevezés elsődleges"), "")) = "BETÉTDÍJ" Then
                        nBetetDijOsszeg += Sval(dtTetel.Rows(y)("Tétel nettó érték"))
                    End If

                    ' When the header refers to an advance or final invoice, the reference is
                    ' repeated inside every item element of that invoice, not just once per
                    ' invoice.
                    If Sval(dtFej.Rows(x)("pt_x_eloleg_vagy_vegszamla_id")) > 0 Then
                        xWrite("<eloleg>" & dtFej.Rows(x)("pt_x_eloleg_vagy_vegszamla_id") & "</eloleg>")
                    End If

                    ' Passing True to xIr leaves the element out when the value is empty. Calls
                    ' without it always write the element.
                    xIr("besorszam", xStr(pg_sql.Strim(dtTetel.Rows(y)("Besorolási szám"), "")), True)

                    xIr("menny", xSzam(dtTetel.Rows(y)("Mennyiség"), 2), False)

                    ' An empty unit of measure is written as "Darab".
                    If pg_sql.Strim(dtTetel.Rows(y)("Mértékegység elsődleges"), "") = "" Then
                        xIr("mertekegys", "Darab")
                    Else
                        xIr("mertekegys", xStr(dtTetel.Rows(y)("Mértékegység elsődleges")))
                    End If
                    If BVal(dtTetel.Rows(y)("Közvetített szolgáltatás")) Then
                        xIr("kozv_szolgaltatas", "true")
                    Else
                        xIr("kozv_szolgaltatas", "false")
                    End If
                    xIr("nettoar", xSzam(Sval(dtTetel.Rows(y)("Tétel nettó érték")), 2))
                    xIr("nettoegysar", xSzam(dtTetel.Rows(y)("Tétel nettó egységár"), 2))
                    xIr("adokulcs", xSzam(dtTetel.Rows(y)("ÁFA kulcs"), 2))
                    xIr("adoertek", xSzam(dtTetel.Rows(y)("Tétel ÁFA érték"), 2))
                    xIr("bruttoar", xSzam(Sval(dtTetel.Rows(y)("Tétel bruttó érték")), 2))
                    'nettoar, nettoegysar, adokulcs, adoertek, bruttoar, 

                    If DtVanIlyenOszlop(dtTetel, "Alkalmazott árengedmény") Then
                        If Sval(dtTetel.Rows(y)("Alkalmazott árengedmény")) > 0 Then
                            xIr("arengedm", xSzam(Sval(dtTetel.Rows(y)("Alkalmazott árengedmény")), 2))
                        End If
                    End If

                    nossz += dtTetel.Rows(y)("Tétel nettó érték")
                    nAfaOssz += dtTetel.Rows(y)("Tétel ÁFA érték")
                    nBruttoOssz += dtTetel.Rows(y)("Tétel bruttó érték")

                    Dim rsParameterek As DataTable
                    Dim nTipus
                    ' In MOST mode each item costs one extra query. The type code found there
                    ' selects which block of extra data is written.
                    If aCommandLinesArgument(0) = "MOST" Then
                        rsParameterek = pg_sql.Sql2DataTable("SELECT * FROM pt_m_bizonylat_tetel_nav_parameterek WHERE [pt_m_bizonylat_tetel_id]=" & dtTetel.Rows(y)("id") & " " & "LIMIT 1", False)
                        If rsParameterek.Rows.Count = 1 Then
                            nTipus = rsParameterek.Rows(0)("Tételtípus ID")
                            ' When there is no parameter row, or the code is outside 1 to 6, the
                            ' item gets no extra block.
                            If nTipus = 1 Then
                                xIr("dohany_ar", xSzam(rsParameterek.Rows(0)("dohany_ar"), 2))
                            ElseIf nTipus = 2 Then 'villany-gáz
                                xIr("vellenertek", xSzam(rsParameterek.Rows(0)("vellenertek"), 2))
                                xIr("vkozteher", xSzam(rsParameterek.Rows(0)("vkozteher"), 2))
                                xIr("vktg", xSzam(rsParameterek.Rows(0)("vktg"), 2))
                                xIr("vkistag", xSzam(rsParameterek.Rows(0)("vkistag"), 2))
                            ElseIf nTipus = 3 Then
                                xWrite("<kozl_eszk_inf>")
                                xWrite("<foldikozl>")
                                xIr("hengerur", xSzam(rsParameterek.Rows(0)("foldikozl_hengerur"), 2))
                                xIr("teljesitmeny", xSzam(rsParameterek.Rows(0)("foldikozl_teljesitmeny"), 2))
                                xIr("forgba_datum", xDate(rsParameterek.Rows(0)("foldikozl_forgba_datum")))
                                xIr("futottkm", xSzam(rsParameterek.Rows(0)("foldikozl_futottkm"), 2))
                                xWrite("</foldikozl>")
                                xWrite("</kozl_eszk_inf>")

                            ElseIf nTipus = 4 Then
                                xWrite("<kozl_eszk_inf>")
                                xWrite("<legikozl>")
                                xIr("felsztomeg", xSzam(rsParameterek.Rows(0)("legikozl_felsztomeg"), 2))
                                xIr("legiker", IIf(rsParameterek.Rows(0)("legikozl_legiker"), "true", "false"))
                                xIr("forgba_datum", xDate(rsParameterek.Rows(0)("legikozl_forgba_datum")))
                                xIr("repultora", xSzam(rsParameterek.Rows(0)("legikozl_repultora"), 2))
                                xWrite("</legikozl>")
                                xWrite("</kozl_eszk_inf>")

                            ElseIf nTipus = 5 Then
                                xWrite("<kozl_eszk_inf>")
                                xWrite("<vizikozl>")
                                xIr("hajo_hossz", xSzam(rsParameterek.Rows(0)("vizikozl_hajo_hossz"), 2))
                                xIr("vizitev", xStr(rsParameterek.Rows(0)("vizikozl_vizitev")))
                                xIr("forgba_datum", xDate(rsParameterek.Rows(0)("vizikozl_forgba_datum")))
                                xIr("hajozott_ora", xSzam(rsParameterek.Rows(0)("vizikozl_hajozott_ora"), 2))
                                xWrite("</vizikozl>")
                                xWrite("</kozl_eszk_inf>")

                            ElseIf nTipus = 6 Then
                                xWrite("<asvanyolaj>")
                                xIr("homerseklet", xSzam(rsParameterek.Rows(0)("asvanyolaj_homerseklet"), 2))
                                xIr("tomeg", xSzam(rsParameterek.Rows(0)("asvanyolaj_tomeg"), 2))
                                xIr("tomeg_mert", xStr(rsParameterek.Rows(0)("asvanyolaj_tomeg_mert")))
                                xIr("suruseg", xSzam(rsParameterek.Rows(0)("asvanyolaj_suruseg"), 2))
                                xIr("suruseg_mert", xStr(rsParameterek.Rows(0)("asvanyolaj_suruseg_mert")))
                                xIr("terfogat", xSzam(rsParameterek.Rows(0)("asvanyolaj_terfogat"), 2))
                                xIr("terfogat_mert", xStr(rsParameterek.Rows(0)("asvanyolaj_terfogat_mert")))
                                xIr("minoseg", xStr(rsParameterek.Rows(0)("asvanyolaj_minoseg")))
                                xIr("tanusitas", xStr(rsParameterek.Rows(0)("asvanyolaj_tanusitas")))
                                xWrite("</asvanyolaj>")
                            End If
                        End If
                    End If


                    xWrite("</termek_szolgaltatas_tetelek>")
                Next

                ' A reference to the original invoice is written only in MOST and SZ modes. FILE
                ' mode never writes one.
                Select Case aCommandLinesArgument(0)
                    Case "MOST"
                        If dtFej.Rows(x)("Érvénytelenített számla pt_m_bizonylat_fej_id") > 0 Then
                            xWrite("<modosito_szla>")
                            ' SzamlaFejId2SzamlaSorszam returns a fixed "not found" text when the
                            ' id has no row, so the element is never empty.
                            xWrite("<eredeti_sorszam>" & SzamlaFejId2SzamlaSorszam(dtFej.Rows(x)("Érvénytelenített számla pt_m_bizonylat_fej_id")) & "</eredeti_sorszam>")
                            xWrite("</modosito_szla>")
                        End If
                    Case "SZ"
                        If Not pg_sql.Strim(dtFej.Rows(x)("NAV_modosito_szla_tipus_eredeti_sorszam"), "") = "" Then
                            xWrite("<modosito_szla>")
                            xWrite("<eredeti_sorszam>" & pg_sql.Strim(dtFej.Rows(x)("NAV_modosito_szla_tipus_eredeti_sorszam"), "") & "</eredeti_sorszam>")
                            xWrite("</modosito_szla>")
                        End If
                End Select

                ' The clauses wrapper is always written, and stays empty when the mode or the data
                ' provide nothing.
                xWrite("<zaradekok>")
                Select Case aCommandLinesArgument(0)
                    Case "MOST"
                        Dim rsZaradek As DataTable
                        ' One clause row per invoice is read. When no row exists, the wrapper
                        ' stays empty in MOST mode.
                        rsZaradek = pg_sql.Sql2DataTable("SELECT * FROM pt_m_bizonylat_fej_nav_zaradek WHERE [pt_m_bizonylat_fej_id]=" & dtFej.Rows(x)("id") & " " & "LIMIT 1", False)
                        If rsZaradek.Rows.Count = 1 Then
                            xIr("penzforgelsz", IIf(rsZaradek.Rows(0)("penzforgelsz"), "true", "false"))
                            xIr("onszamla", IIf(rsZaradek.Rows(0)("onszamla"), "true", "false"))
                            xIr("ford_ado", IIf(rsZaradek.Rows(0)("ford_ado"), "true", "false"))
                            xIr("adoment_hiv", IIf(rsZaradek.Rows(0)("adoment_hiv"), "true", "false"))
                            xIr("kulonb_szer_szab", xStr(pg_sql.Strim(rsZaradek.Rows(0)("kulonb_szer_szab"), "")), True)
                            xIr("termekdij_szlas_atvallalas", xSzam(Sval(rsZaradek.Rows(0)("termekdij_szlas_atvallalas")), 2), True)
                            ' The group is written when at least one of its two sub-fields is
                            ' non-empty. Inside it, each empty sub-field is left out.
                            If Not pg_sql.Strim(rsZaradek.Rows(0)("termekdij_szerzes_atvallalas_bekezdes_pontja"), "") = "" Or Not pg_sql.Strim(rsZaradek.Rows(0)("termekdij_szerzes_atvallalas_bekezdes_alpontja"), "") = "" Then
                                xWrite("<termekdij_szerzes_atvallalas>")
                                xIr("bekezdes_pontja", pg_sql.Strim(rsZaradek.Rows(0)("termekdij_szerzes_atvallalas_bekezdes_pontja"), ""), True)
                                xIr("bekezdes_alpontja", pg_sql.Strim(rsZaradek.Rows(0)("termekdij_szerzes_atvallalas_bekezdes_alpontja"), ""), True)
                                xWrite("</termekdij_szerzes_atvallalas>")
                            End If
                            ' The reclaim block opens when either the csk or the kt value is
                            ' present. The remaining fields inside are each left out when empty.
                            If Not pg_sql.Strim(rsZaradek.Rows(0)("vissz_igenytetel_csk"), "") = "" Or Not pg_sql.Strim(rsZaradek.Rows(0)("vissz_igenytetel_kt"), "") = "" Then
                                xWrite("<vissz_igeny>")
                                xWrite("<vissz_igenytetel>")
                                xIr("csk", pg_sql.Strim(rsZaradek.Rows(0)("vissz_igenytetel_csk"), ""), True)
                                xIr("kt", pg_sql.Strim(rsZaradek.Rows(0)("vissz_igenytetel_kt"), ""), True)
                                xIr("termdij_osszeg", xSzam(Sval(rsZaradek.Rows(0)("vissz_igenytetel_termdij_osszeg")), 2), True)
                                xWrite("</vissz_igenytetel>")
                                xIr("szla", pg_sql.Strim(rsZaradek.Rows(0)("vissz_igeny_szla"), ""), True)
                                ' The date element is written only when the stored value is
                                ' non-empty, so xDate is never called on an empty value here.
                                If Not pg_sql.Strim(rsZaradek.Rows(0)("vissz_igeny_szla_kelte"), "") = "" Then
                                    xIr("szla_kelte", xDate(rsZaradek.Rows(0)("vissz_igeny_szla_kelte")), True)
                                End If
                                xIr("kotelezett_neve", xStr(pg_sql.Strim(rsZaradek.Rows(0)("vissz_igeny_kotelezett_neve"), "")), True)
                                ' The obligee's address block is written only when the obligee's
                                ' name is present.
                                If Not pg_sql.Strim(rsZaradek.Rows(0)("vissz_igeny_kotelezett_neve"), "") = "" Then
                                    xWrite("<kotelezett_cime>")
                                    xIr("iranyitoszam", xStr(pg_sql.Strim(rsZaradek.Rows(0)("vissz_igeny_kotelezett_cime_iranyitoszam"), "")), True)
                                    xIr("telepules", xStr(pg_sql.Strim(rsZaradek.Rows(0)("vissz_igeny_kotelezett_cime_telepules"), "")), True)
                                    xIr("kerulet", xStr(pg_sql.Strim(rsZaradek.Rows(0)("vissz_igeny_kotelezett_cime_kerulet"), "")), True)
                                    xIr("kozterulet_neve", xStr(pg_sql.Strim(rsZaradek.Rows(0)("vissz_igeny_kotelezett_cime_kozterulet_neve"), "")), True)
                                    xIr("kozterulet_jellege", xStr(pg_sql.Strim(rsZaradek.Rows(0)("vissz_igeny_kotelezett_cime_kozterulet_jellege"), "")), True)
                                    xIr("hazszam", xStr(pg_sql.Strim(rsZaradek.Rows(0)("vissz_igeny_kotelezett_cime_hazszam"), "")), True)
                                    xIr("epulet", xStr(pg_sql.Strim(rsZaradek.Rows(0)("vissz_igeny_kotelezett_cime_epulet"), "")), True)
                                    xIr("lepcsohaz", xStr(pg_sql.Strim(rsZaradek.Rows(0)("vissz_igeny_kotelezett_cime_lepcsohaz"), "")), True)
                                    xIr("szint", xStr(pg_sql.Strim(rsZaradek.Rows(0)("vissz_igeny_kotelezett_cime_szint"), "")), True)
                                    xIr("ajto", xStr(pg_sql.Strim(rsZaradek.Rows(0)("vissz_igeny_kotelezett_cime_ajto"), "")), True)
                                    xWrite("</kotelezett_cime>")
                                End If
                                xIr("kotelezett_adoszama", AdoszamElfogadott(pg_sql.Strim(rsZaradek.Rows(0)("vissz_igeny_kotelezett_adoszama"), "")), True)
                                xWrite("</vissz_igeny>")

                            End If
                            ' Here a NULL decides whether the block appears, and the other fields
                            ' of the group are read only once the block is known to be present.
                            If Not IsDBNull(rsZaradek.Rows(0)("csomszer_forg_hoz_termek_dij")) Then
                                xWrite("<csomszer_forg_hoz>")
                                xIr("termek_dij", xSzam(rsZaradek.Rows(0)("csomszer_forg_hoz_termek_dij"), 2), True)
                                xIr("reszenkent_forg_hoz", IIf(rsZaradek.Rows(0)("csomszer_forg_hoz_reszenkent_forg_hoz"), "true", "false"))
                                xWrite("<vevo_nyilatkozat>")
                                xIr("vevo_nem_fizet", IIf(rsZaradek.Rows(0)("vevo_nyilatkozat_vevo_nem_fizet"), "true", "false"))
                                xIr("iktatott_idoszak", rsZaradek.Rows(0)("vevo_nyilatkozat_iktatott_idoszak"))
                                xWrite("</vevo_nyilatkozat>")
                                xWrite("</csomszer_forg_hoz>")
                            End If
                            If Not IsDBNull(rsZaradek.Rows(0)("reklam_papir")) Then
                                xIr("reklam_papir", xSzam(rsZaradek.Rows(0)("reklam_papir"), 2), True)
                            End If
                            If Not IsDBNull(rsZaradek.Rows(0)("energia_ado")) Then
                                xIr("energia_ado", xSzam(rsZaradek.Rows(0)("energia_ado"), 2), True)
                            End If
                            xIr("neta", IIf(BVal(rsZaradek.Rows(0)("neta")), "true", "false"), True)

                            xIr("ahk", pg_sql.Strim(rsZaradek.Rows(0)("ahk"), ""), True)
                            If Not IsDBNull(rsZaradek.Rows(0)("csomagk_jovedeki_ado")) Then
                                xIr("csomagk_jovedeki_ado", xSzam(rsZaradek.Rows(0)("csomagk_jovedeki_ado"), 2), True)
                            End If

                            xIr("jovedeki_vamtarifa", IIf(BVal(rsZaradek.Rows(0)("jovedeki_vamtarifa")), "true", "false"), True)
                            If Not IsDBNull(rsZaradek.Rows(0)("eng_import_ado")) Then
                                xIr("eng_import_ado", xSzam(rsZaradek.Rows(0)("eng_import_ado"), 2), True)
                            End If
                            If Not IsDBNull(rsZaradek.Rows(0)("gazolaj_beszerz_rendszam")) Then
                                xWrite("<gazolaj_beszerz>")
                                xIr("rendszam", pg_sql.Strim(rsZaradek.Rows(0)("gazolaj_beszerz_rendszam"), ""), True)
                                xIr("km_ora_allas", xSzam(Sval(rsZaradek.Rows(0)("gazolaj_beszerz_km_ora_allas")), 2), True)
                                xWrite("</gazolaj_beszerz>")
                            End If
                            xIr("jov_eng_ker", IIf(BVal(rsZaradek.Rows(0)("jov_eng_ker")), "true", "false"), True)
                            ' The licence number block follows the same flag that was just written
                            ' as jov_eng_ker, so the two always agree.
                            If BVal(rsZaradek.Rows(0)("jov_eng_ker")) Then
                                xWrite("<jov_eng_keresk_jov_ert>")
                                xIr("eng_szam", pg_sql.Strim(rsZaradek.Rows(0)("jov_eng_keresk_jov_ert_eng_szam"), ""), True)
                                xIr("vevo_szam", pg_sql.Strim(rsZaradek.Rows(0)("jov_eng_keresk_jov_ert_vevo_szam"), ""), True)
                                xWrite("</jov_eng_keresk_jov_ert>")
                            End If
                            xIr("jov_eng_keresk_szla", IIf(BVal(rsZaradek.Rows(0)("jov_eng_keresk_szla")), "true", "false"), True)
                            xIr("nem_jov_eng_keresk_szla", IIf(BVal(rsZaradek.Rows(0)("nem_jov_eng_keresk_szla")), "true", "false"), True)
                            xIr("import_vamtarifa", IIf(BVal(rsZaradek.Rows(0)("import_vamtarifa")), "true", "false"), True)
                            If Not IsDBNull(rsZaradek.Rows(0)("betet_dij")) Then
                                xIr("betet_dij", xSzam(rsZaradek.Rows(0)("betet_dij"), 2), True)
                            End If
                            If Not IsDBNull(rsZaradek.Rows(0)("rezsicsokkentes")) Then
                                xIr("rezsicsokkentes", xSzam(rsZaradek.Rows(0)("rezsicsokkentes"), 2), True)
                            End If
                            If Not IsDBNull(rsZaradek.Rows(0)("beszallokartya_jaratszam")) Then
                                xWrite("<beszallokartya>")
                                xIr("jaratszam", pg_sql.Strim(rsZaradek.Rows(0)("beszallokartya_jaratszam"), ""), True)
                                xIr("kedv_neve", xStr(pg_sql.Strim(rsZaradek.Rows(0)("beszallokartya_kedv_neve"), "")), True)
                                xIr("uticel", xStr(pg_sql.Strim(rsZaradek.Rows(0)("beszallokartya_uticel"), "")), True)
                                xWrite("</beszallokartya>")
                            End If
                        End If

                    Case "SZ"
                        ' SZ mode takes three flags straight from the header row and writes them
                        ' every time, whatever their values.
                        xIr("penzforgelsz", IIf(dtFej.Rows(x)("NAV_penzforgelsz"), "true", "false"))
                        xIr("ford_ado", IIf(dtFej.Rows(x)("NAV_ford_ado"), "true", "false"))
                        xIr("adoment_hiv", IIf(dtFej.Rows(x)("NAV_adoment_hiv"), "true", "false"))
                    Case "FILE"
                        ' Only a positive deposit total is written. It is summed from the item
                        ' names above rather than read from a column.
                        If nBetetDijOsszeg > 0 Then
                            xIr("betet_dij", xSzam(nBetetDijOsszeg, 2))
                        End If
                        ' The group appears when the column has any value. termek_dij is then
                        ' always 0 and the flag comes from BVal of that value.
                        If Not pg_sql.Strim(dtFej.Rows(x)("reszenkent_forg_hoz"), "") = "" Then
                            xWrite("<csomszer_forg_hoz>")
                            xIr("termek_dij", xSzam(0, 2))
                            xIr("reszenkent_forg_hoz", IIf(BVal(dtFej.Rows(x)("reszenkent_forg_hoz")), "true", "false"))
                            xWrite("</csomszer_forg_hoz>")
                        End If
                End Select
                xWrite("</zaradekok>")

                xWrite("<nem_kotelezo>")
                xIr("fiz_hatarido", xDate(dtFej.Rows(x)("Fizetési határidő")))
                xIr("fiz_mod", xStr(pg_sql.Strim(dtFej.Rows(x)("Fizetési mód"), "")))
                xIr("penznem", dtFej.Rows(x)("Pénznem"))
                ' In MOST mode the invoice form is chosen by precedence: a customer EDI code beats
                ' the e-invoice flag, which beats the paper default.
                If aCommandLinesArgument(0) = "MOST" Then
                    Dim cSzamlaForma As String
                    cSzamlaForma = "papír alapon továbbított számla"
                    If BVal(dtFej.Rows(x)("E-számla")) Then
                        cSzamlaForma = "e-számla"
                    End If
                    'Ha EDI kód szerepel az ügyfél-törzsben
                    If Not pg_sql.Strim(dtFej.Rows(x)("Ügyfél EDI kód"), "") = "" Then
                        cSzamlaForma = "EDI számla"
                    End If
                    xIr("szla_forma", cSzamlaForma, True)
                    xIr("kibocsato_bankszla", pg_sql.Strim(dtFej.Rows(x)("Bankszámlaszám"), ""), True)
                End If
                xWrite("</nem_kotelezo>")

                xWrite("<osszesites>")
                ' Fills dtAfa for invoice x, with one row per VAT rate.
                GetAfa(x)
                Dim nAfaOszesz, nBruttoAfaOszesz, nAfaRataOsszesz As Double
                nAfaOszesz = 0
                nBruttoAfaOszesz = 0
                nAfaRataOsszesz = 0

                ' The final totals are sums over the dtAfa rows, so they always match the afarovat
                ' elements written above them.
                For nAfaSor As Integer = 0 To dtAfa.Rows.Count - 1
                    xWrite("<afarovat>")
                    xIr("nettoar", xSzam(dtAfa.Rows(nAfaSor)("Tétel nettó érték"), 2))
                    xIr("adokulcs", xSzam(dtAfa.Rows(nAfaSor)("ÁFA kulcs"), 2))
                    xIr("adoertek", xSzam(dtAfa.Rows(nAfaSor)("Tétel ÁFA érték"), 2))
                    xIr("bruttoar", xSzam(dtAfa.Rows(nAfaSor)("Tétel bruttó érték"), 2))
                    xWrite("</afarovat>")

                    nAfaOszesz += dtAfa.Rows(nAfaSor)("Tétel nettó érték")
                    nAfaRataOsszesz += dtAfa.Rows(nAfaSor)("Tétel ÁFA érték")
                    nBruttoAfaOszesz += dtAfa.Rows(nAfaSor)("Tétel bruttó érték")
                Next
                xWrite("<vegosszeg>")
                xIr("nettoarossz", xSzam(nAfaOszesz, 2))
                xIr("afaertekossz", xSzam(nAfaRataOsszesz, 2))
                xIr("bruttoarossz", xSzam(nBruttoAfaOszesz, 2))
                xWrite("</vegosszeg>")

                xWrite("</osszesites>")

                xWrite("</szamla>")
            Next
            xWrite("</szamlak>")
            ToolStripProgressBar1.Value = 0
            ' Closing the writer flushes the remaining buffered lines to disk. It runs only on the
            ' success path; errors close it at L5.
            sw.Close()
            If MsgBox(Translate("Az XML állomány elkészült") & " :" & vbCrLf & txt_XmlFileNeve.Text & vbCrLf & Translate("Fájlt tartalmazó mappa nyitása?"), vbInformation + vbYesNo, Me.Text) = MsgBoxResult.Yes Then
                ' explorer.exe with "/select," opens the containing folder with the new file
                ' highlighted.
                Process.Start("explorer.exe", "/select," & txt_XmlFileNeve.Text)
            End If

            GroupBox1.Enabled = True

            SetWaitCursor(Me, False)
        End If
        ' Reached both after a finished export and after a No at the confirmation prompt, so the
        ' program ends either way.
        Application.Exit()
        Exit Sub
' Error path, reached only when the trap was set above: it restores the cursor, closes the writer
' when it was opened, and reports through HibaUz with the caught exception.
L5:
        SetWaitCursor(Me, False)
        If Not IsNothing(sw) Then sw.Close()
        HibaUz(Translate("Az adatok exportálása közben hiba történt.") & vbCrLf & "Line number where error occured=" & x + 1 + y + 1, Err.GetException, True)
    End Sub


    ''' <summary>
    ''' Every single quote in the line, markup or data alike, becomes a double quote before the line
    ''' is written. This is what lets the header lines use single-quoted attributes.
    ''' </summary>
    Private Sub xWrite(cSor As String)
        cSor = Replace(cSor, "'", """")
        sw.WriteLine(cSor)
    End Sub

    ''' <summary>
    ''' Skips the element only for an exactly empty string, with no trimming. The value is passed
    ''' through xStr, unlike xIr, which writes its value unchanged.
    ''' </summary>
    Public Sub xWriteHaNemUres(cXmlNev As String, cErtek As String)
        If Not cErtek = "" Then
            xWrite("<" & cXmlNev & ">" & xStr(cErtek) & "</" & cXmlNev & ">")
        End If
    End Sub

    ''' <summary>
    ''' Deferring start-up to a timer lets the form paint before the slower work in tmr_Load_Tick
    ''' runs.
    ''' </summary>
    Private Sub Form1_VisibleChanged(sender As Object, e As EventArgs) Handles Me.VisibleChanged
        If Me.Visible Then
            tmr_Load.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' The timer is switched off at once, so each time the form becomes visible the start-up work
    ''' runs only once.
    ''' </summary>
    Private Sub tmr_Load_Tick(sender As Object, e As EventArgs) Handles tmr_Load.Tick
        tmr_Load.Enabled = False
        Me.Text = Application.ProductName & " " & Application.ProductVersion
        cmb_DatumMezoNeve.SelectedIndex = 0
        If IsDeveloperMachine() Then
            pct_Key.Visible = True
        End If

        frmMainRef = Me
        ' HUN is the default language. FILE mode switches to ENG below.
        Language = "HUN"

        Dim cKeyFileTartlma As String
        ' The key file plus an empty command line means FILE mode: an English interface, a
        ' source-file picker, a template link, a language panel and no interval panel.
        If File.Exists(cKeyFileName) And My.Application.CommandLineArgs.Count = 0 Then
            If IsDeveloperMachine() Then
                txt_Adatbazis.Text = "C:\ZALDAVIK\NAV_adohatosagi_adatszolgaltatas_program\FILE_MODE\tablazatos_forras_minta_03.csv"
            End If
            Language = "ENG"
            ' This first Formfordit call also captures the controls' current Hungarian texts into
            ' aHun before any text is changed.
            Formfordit()
            Me.Text = System.IO.Path.GetFileNameWithoutExtension(Application.ExecutablePath) & " " & Application.ProductVersion
            lnk_ForrasFileKivalasztasa.Visible = True
            txt_Adatbazis.Text = ""
            pnl_Intervallum.Visible = False
            lnk_UresFileLetrahozasa.Visible = True
            pnl_Nyelv.Visible = True

            cKeyFileTartlma = File.ReadAllText(cKeyFileName)
            ' An empty key file, after trimming, starts demo mode and shows the machine code to
            ' send for activation. In demo mode GetSzamlaFej looks at no more than the first two
            ' file rows.
            If Trim(UCase(cKeyFileTartlma)) = "" Then
                HibaUz(Translate("A program bemutató módban fut, a forrás fájl első adatsora kerül csak feldolgozásra.") & vbCrLf & Translate("Az aktiváláshoz küldje el ezt a kódot a activation@vendor.example címre:") & vbCrLf & pt_lic.GetPcId(), Err.GetException, False)
                lFile_DemoMod = True
                Me.Text = Me.Text & "- DEMO"
            Else
                ' A key counts as valid when its decrypted text equals this machine's id from
                ' pt_lic.GetPcId. When it does not match, an error is shown and lFile_DemoMod is
                ' not set here.
                If DecryptData(cKeyFileTartlma) = pt_lic.GetPcId() Then
                    lFile_DemoMod = False
                Else
                    HibaUz("Invalid key in " & cKeyFileName & " file!", Nothing, True)
                End If
            End If

        End If


        ' With no arguments this gives an empty array, which the Count check below catches unless
        ' FILE mode replaces it first.
        ReDim aCommandLinesArgument(My.Application.CommandLineArgs.Count - 1)
        If Not IsDeveloperMachine() Then
            ' Outside developer machines the date pickers cannot go below 2016-01-01, the same
            ' floor that the MOST number-range query uses for Kelt.
            dtp_Tol.MinDate = New DateTime(2016, 1, 1)
            dtp_Ig.MinDate = New DateTime(2016, 1, 1)
        End If
        Dim I As Integer
        For I = 0 To My.Application.CommandLineArgs.Count - 1
            aCommandLinesArgument(I) = My.Application.CommandLineArgs(I)
        Next

        If File.Exists(cKeyFileName) And My.Application.CommandLineArgs.Count = 0 Then
            ReDim aCommandLinesArgument(0)
            aCommandLinesArgument(0) = "FILE"
        End If

        ' ErvenytelenHivas ends the program except on developer machines, where execution
        ' continues.
        If aCommandLinesArgument.Count < 1 Then
            ErvenytelenHivas()
        End If

        If pg_sql.Strim(aCommandLinesArgument(0), "") = "MOST" Then
            lbl_DatumMezoNeve.Visible = True
            cmb_DatumMezoNeve.Visible = True
        Else
            lbl_DatumMezoNeve.Visible = False
            cmb_DatumMezoNeve.Visible = False
        End If

        ' The default target is a file on the desktop whose name carries a yyyyMMddHHmmss
        ' timestamp, so repeated runs get different names.
        txt_XmlFileNeve.Text = System.Environment.GetFolderPath(Environment.SpecialFolder.Desktop) & "\" & "nav_adatszolgaltatas_" & Format(Now(), "yyyyMMddHHmmss") & ".xml"

        Select Case aCommandLinesArgument(0)
            Case "FILE"
                txt_ForrasrendszerNeve.Text = "File"
                lnk_ForrasFileKivalasztasa.Visible = True
                pnl_PT.Visible = False
            Case "SZ"
                cmb_BizonylatTomb.Enabled = False
                lbl_BizonylatTomb.Enabled = False
                txt_ForrasrendszerNeve.Text = "ZaldaVik Számlázó Program és Házipénztár Program"
                ' In SZ mode the second argument is the database path shown in the form.
                txt_Adatbazis.Text = aCommandLinesArgument(1)

                ' For paths under "C:\Program Files" the per-user VirtualStore copy is preferred
                ' when it exists. For example, C:\Program Files\A\b.mdb maps to
                ' %LOCALAPPDATA%\VirtualStore\Program Files\A\b.mdb, because Mid(..., 4) drops the
                ' leading "C:\".
                If UCase(Mid(txt_Adatbazis.Text, 1, 16)) = UCase("C:\Program Files") Then
                    Dim cEredetiPath As String = Environ("LOCALAPPDATA") & "\VirtualStore\" & Mid(Path.GetFullPath(txt_Adatbazis.Text), 4)
                    If File.Exists(cEredetiPath) Then
                        txt_Adatbazis.Text = cEredetiPath
                    End If
                End If
                Dim rsMdb As DataTable
                ' The distinct first characters of the invoice numbers become the prefix choices,
                ' and the first one is preselected when there is any.
                rsMdb = mdb.Sql2DataTable("SELECT DISTINCT LEFT([Számlaszám],1) FROM Szamlafej WHERE [BizonylatTipus_ID]=2")
                cmb_SzamlasorszamPrefix.Items.Clear()
                Dim nSor As Integer
                For nSor = 0 To rsMdb.Rows.Count - 1
                    cmb_SzamlasorszamPrefix.Items.Add(rsMdb.Rows(nSor).Item(0))
                Next
                If cmb_SzamlasorszamPrefix.Items.Count > 0 Then
                    cmb_SzamlasorszamPrefix.SelectedIndex = 0
                End If
                rsMdb.Dispose()
            Case "MOST"
                cmb_SzamlasorszamPrefix.Enabled = False
                lbl_SzamlasorszamPrefix.Enabled = False
                ' MOST mode needs exactly four arguments. Arguments 1 to 3 are shown as
                ' argument3@argument1:argument2.
                If Not aCommandLinesArgument.Count = 4 Then
                    ErvenytelenHivas()
                End If
                cmb_BizonylatTomb.Enabled = True
                lbl_BizonylatTomb.Enabled = True
                txt_ForrasrendszerNeve.Text = "ZaldaVik MOST Számlázó Program Modul"
                txt_Adatbazis.Text = aCommandLinesArgument(3) & "@" & aCommandLinesArgument(1) & ":" & aCommandLinesArgument(2)
                pg_sql.SqlKapcsolodas()
                pg_sql.Sql2ComboBox("SELECT [Tömb elnevezése],[eid] FROM pt_t_bizonylat_tombok WHERE [Módosítva]=FALSE AND [pt_x_bizonylattipus_id]=3 ORDER BY [Tömb elnevezése]", cmb_BizonylatTomb)

                ' A single block is selected automatically. With several, the user must choose
                ' one, which cmd_rendben_Click enforces.
                If cmb_BizonylatTomb.Items.Count = 1 Then
                    cmb_BizonylatTomb.SelectedIndex = 0
                End If
            Case Else

                ErvenytelenHivas()
        End Select
    End Sub

    ''' <summary>
    ''' Shows the error, then stops the process outright with End, except on developer machines,
    ''' where the caller continues.
    ''' </summary>
    Public Sub ErvenytelenHivas()
        MsgBox(Translate("Érvénytelen környezet!"), vbExclamation)
        If Not IsDeveloperMachine() Then
            End
        End If
    End Sub

    ''' <summary>
    ''' Clears any earlier error first, so at most one control is flagged at a time. It focuses the
    ''' control only when it is enabled, then shows the message as a balloon.
    ''' </summary>
    Public Sub Seterror(c As Control, cSzoveg As String)
        ErrorProvider1.Clear()
        ErrorProvider1.SetError(c, cSzoveg)
        If c.Enabled Then
            c.Focus()
        End If
        BuborekTipp(c, cSzoveg, "Hiba", ToolTipIcon.Error)
    End Sub


    ''' <summary>
    ''' The panel's Enabled state also decides whether cmd_rendben_Click validates the number range.
    ''' </summary>
    Private Sub rdo_SzamlasorszamSzerint_CheckedChanged(sender As Object, e As EventArgs) Handles rdo_SzamlasorszamSzerint.CheckedChanged
        pnl_SzamlasorszamSzerint.Enabled = rdo_SzamlasorszamSzerint.Checked
    End Sub

    Private Sub rdo_IdoszakSzerint_CheckedChanged(sender As Object, e As EventArgs) Handles rdo_IdoszakSzerint.CheckedChanged
        pnl_IdoszakSzerint.Enabled = rdo_IdoszakSzerint.Checked
    End Sub

    ''' <summary>
    ''' Shows a balloon tip over the control for three seconds and then focuses it, unless it is a
    ''' LinkLabel, hidden or disabled. Any error inside is swallowed by jumping to L0.
    ''' </summary>
    Public Sub BuborekTipp(ByRef oFormControl As Control, cSzoveg As String, Optional cCim As String = "Súgó", Optional oIcon As ToolTipIcon = ToolTipIcon.Warning)
        On Error GoTo L0
        ToolTip_BuborekTipp.UseAnimation = True
        ToolTip_BuborekTipp.Active = True
        ToolTip_BuborekTipp.ToolTipTitle = cCim
        ToolTip_BuborekTipp.ToolTipIcon = oIcon
        ToolTip_BuborekTipp.IsBalloon = True
        ToolTip_BuborekTipp.UseFading = True

        ToolTip_BuborekTipp.Show(cSzoveg, oFormControl, 3000)
        ToolTip_BuborekTipp.Show(cSzoveg, oFormControl, 3000)

        If Not oFormControl.GetType().Name = "LinkLabel" Then
            If oFormControl.Visible And Not oFormControl.Enabled = False Then
                oFormControl.Focus()
            End If
        End If
L0:

    End Sub

    ''' <summary>
    ''' Builds dtAfa for invoice nFej with one row per VAT rate, holding the summed net, VAT and
    ''' gross values. In FILE mode it groups the current dtTetel in code. In MOST and SZ modes the
    ''' database groups with GROUP BY.
    ''' </summary>
    Public Sub GetAfa(nFej As Integer)
        Select Case aCommandLinesArgument(0)
            Case "FILE"
                ' Slots 0 to 10 hold up to eleven distinct VAT rates, and -1 marks a free slot.
                Dim nAfaKulcs(10) As Integer, nNetto(10), nAfa(10), nOsszesen(10) As Double
                Dim I As Integer
                For I = 0 To UBound(nAfaKulcs)
                    nAfaKulcs(I) = (-1)
                    nNetto(I) = 0
                    nAfa(I) = 0
                    nOsszesen(I) = 0
                Next
                ' First pass: each rate takes the first free slot unless an earlier slot already
                ' holds it, so the slots keep first-seen order.
                For I = 0 To dtTetel.Rows.Count - 1
                    For j As Integer = 0 To UBound(nAfaKulcs)
                        If nAfaKulcs(j) = -1 Then
                            nAfaKulcs(j) = dtTetel.Rows(I)("ÁFA kulcs")
                            Exit For
                        Else
                            If nAfaKulcs(j) = dtTetel.Rows(I)("ÁFA kulcs") Then
                                Exit For
                            End If
                        End If
                    Next
                Next
                ' Second pass: each item's amounts go to its rate's slot. For example, items 2×100
                ' at 27 and 1×50 at 5 give the rows (27, 200, 54, 254) and (5, 50, 2.5, 52.5).
                For I = 0 To dtTetel.Rows.Count - 1
                    For J As Integer = 0 To UBound(nAfaKulcs)
                        If nAfaKulcs(J) = dtTetel.Rows(I)("ÁFA kulcs") Then
                            ' The net amount is recomputed as quantity times unit price. The
                            ' file's own net value column is not used here.
                            Dim nTetelNetto As Double = dtTetel.Rows(I)("Mennyiség") * dtTetel.Rows(I)("Tétel nettó egységár")
                            nNetto(J) += nTetelNetto
                            nAfa(J) += nTetelNetto * (dtTetel.Rows(I)("ÁFA kulcs") / 100)
                            nOsszesen(J) = nNetto(J) + nAfa(J)
                            Exit For
                        End If
                    Next
                Next
                dtAfa = New DataTable
                dtAfa.Columns.Add("ÁFA kulcs", GetType(Integer))
                dtAfa.Columns.Add("Tétel nettó érték", GetType(Double))
                dtAfa.Columns.Add("Tétel ÁFA érték", GetType(Double))
                dtAfa.Columns.Add("Tétel bruttó érték", GetType(Double))
                For I = 0 To UBound(nAfa)
                    ' Slots fill from index 0 without gaps, so the first free slot marks the end
                    ' of the used ones.
                    If nAfaKulcs(I) = -1 Then Exit For
                    dtAfa.Rows.Add(nAfaKulcs(I), nNetto(I), nAfa(I), nOsszesen(I))
                Next

            Case "MOST"
                ' Sums the stored item values per rate for the header's id.
                dtAfa = pg_sql.Sql2DataTable("SELECT [ÁFA kulcs],SUM([Tétel nettó érték]) AS [Tétel nettó érték], SUM([Tétel ÁFA érték]) AS [Tétel ÁFA érték],SUM([Tétel bruttó érték]) AS [Tétel bruttó érték] FROM pt_m_bizonylat_tetel WHERE pt_m_bizonylat_fej_id=" & dtFej.Rows(nFej)("id") & " " & "GROUP BY [ÁFA kulcs]", False)
            Case "SZ"
                ' SZ mode recomputes the sums from quantity times unit price, matching the way
                ' GetSzamlaTetel derives the SZ item values. Single quotes in the number are
                ' doubled for the literal.
                dtAfa = mdb.Sql2DataTable("SELECT [ÁFA kulcs],SUM([Mennyiség]*[Egységár]) AS [Tétel nettó érték], SUM([Mennyiség]*[Egységár]*([ÁFA kulcs]/100)) AS [Tétel ÁFA érték],SUM([Mennyiség]*[Egységár]*(1+([ÁFA kulcs]/100))) AS [Tétel bruttó érték] FROM SzamlaTetel WHERE [Számlaszám]='" & Replace(dtFej.Rows(nFej)("Bizonylat sorszám") & "", "'", "''") & "' " & "GROUP BY [ÁFA kulcs]")
        End Select
    End Sub

    ''' <summary>
    ''' Fills dtFej with the invoice headers selected by the form. In FILE mode it also parses the
    ''' source file into dtFile and renames its columns to the internal names that the rest of the
    ''' form reads.
    ''' </summary>
    Public Sub GetSzamlaFej()
        Dim cOszlopok As String = ""
        Dim SQL As String = ""
        Dim I, x As Integer

        Dim lVanIlyenOszlop As Boolean
        Dim cHianyzoOszlopok As String = ""
        Select Case aCommandLinesArgument(0)
            Case "FILE"
                ' The source is read as tab-separated text, whatever the file extension.
                dtFile = File2Datatable(txt_Adatbazis.Text, vbTab)

                OszlopMapFeltoltese()
                ' Checks each column-map entry against the file's header names. An entry of "-"
                ' counts as present, and so is never reported as missing.
                For I = 0 To UBound(aOszlopMap)
                    lVanIlyenOszlop = False
                    For x = 0 To dtFile.Columns.Count - 1
                        If aOszlopMap(I).File = dtFile.Columns(x).ColumnName Then
                            lVanIlyenOszlop = True
                            Exit For
                        End If
                    Next
                    If aOszlopMap(I).File = "-" Then
                        lVanIlyenOszlop = True
                    End If
                    ' A missing required column is added to the list for the warning below, but
                    ' processing still continues.
                    If Not lVanIlyenOszlop And aOszlopMap(I).lKotelezo Then
                        cHianyzoOszlopok &= "'" & aOszlopMap(I).File & "', "
                    End If

                    ' Missing columns are added as empty string columns, so later lookups by
                    ' column name do not throw.
                    If Not lVanIlyenOszlop Then
                        If aOszlopMap(I).File = "-" Then
                            dtFile.Columns.Add(New DataColumn(Trim(aOszlopMap(I).PT), GetType(String)))
                        Else
                            dtFile.Columns.Add(New DataColumn(Trim(aOszlopMap(I).File), GetType(String)))
                        End If

                    End If
                Next


                'Kötelező oszlopok begyűjtése
                If Not cHianyzoOszlopok = "" Then
                    ' Drops the trailing ", ". For example "'A', 'B', " becomes "'A', 'B'".
                    cHianyzoOszlopok = Mid(cHianyzoOszlopok, 1, cHianyzoOszlopok.Length - 2)
                    MsgBox(Translate("Hiányoznak kötelező oszlopok") & ": " & cHianyzoOszlopok, vbExclamation)
                End If

                ' Renames each file column to the internal name of the first map entry that
                ' matches it. Unmapped columns keep their names.
                For x = 0 To dtFile.Columns.Count - 1
                    For I = 0 To UBound(aOszlopMap)
                        If aOszlopMap(I).File = dtFile.Columns(x).ColumnName Then
                            dtFile.Columns(x).ColumnName = aOszlopMap(I).PT
                            Exit For
                        End If
                    Next
                Next

                ' dtFej gets the same columns as dtFile, all typed as String.
                dtFej = New DataTable
                For I = 0 To dtFile.Columns.Count - 1
                    dtFej.Columns.Add(dtFile.Columns(I).ColumnName, GetType(String))
                Next
                Dim cUtolsoSorszam As String = ""

                ' Only a change of number from the previous row starts a new header, so all rows
                ' of one invoice must be adjacent. A,A,B gives two headers, but A,B,A gives three.
                ' In demo mode the loop stops at index 1, so at most the first two file rows are
                ' looked at.
                For I = 0 To IIf(lFile_DemoMod, Math.Min(1, dtFile.Rows.Count - 1), dtFile.Rows.Count - 1)
                    ' cUtolsoSorszam starts as "", so the first row opens a header unless its
                    ' number is itself empty.
                    If Not dtFile.Rows(I)("Bizonylat sorszám") = cUtolsoSorszam Then
                        cUtolsoSorszam = dtFile.Rows(I)("Bizonylat sorszám")
                        dtFej.ImportRow(dtFile.Rows(I))

                    End If
                Next

                Exit Sub

            Case "MOST"
                ' The columns are read from a view. The column order here matters only for
                ' readability, since everything is later accessed by name.
                cOszlopok &= " [Kelt],[Fizetési határidő],[Fizetési mód],[Pénznem],[Bizonylat sorszám],[Teljesítés dátuma],[Érvénytelenített számla pt_m_bizonylat_fej_id],[Helyesbített számla sorszáma],[pt_x_eloleg_vagy_vegszamla_id] "

                cOszlopok &= ",[Számlakibocsátó adószám],[Számlakibocsátó adószám közösségi],[Számlakibocsátó kisadózó],[Számlakibocsátó név],[Számlakibocsátó székhely helység],[Számlakibocsátó székhely irányítószám],[Számlakibocsátó székhely cím],[Számlakibocsátó EV nyilvántartási szám] "

                cOszlopok &= ",[Ügyfél neve],[Ügyfél irányítószám],[Ügyfél település],[Ügyfél cím],[Ügyfél adószám],[Ügyfél adószám közösségi] "
                cOszlopok &= ",[Bizonylat nettó érték],[Bizonylat ÁFA érték],[Bizonylat bruttó érték] "
                cOszlopok &= ",[E-számla],[Bankszámlaszám],[Ügyfél EDI kód] "
                cOszlopok &= ",[id] "
                SQL &= "SELECT " & cOszlopok & " "
                SQL &= "FROM pt_v_m_bizonylat_fej "
                SQL &= "WHERE "

                ' The date range uses whichever date column is chosen in cmb_DatumMezoNeve.
                If rdo_IdoszakSzerint.Checked Then
                    SQL &= "[" & cmb_DatumMezoNeve.Text & "]>='" & pg_sql.SqlDatum(dtp_Tol.Value, False, False) & "' "
                    SQL &= "AND [" & cmb_DatumMezoNeve.Text & "]<='" & pg_sql.SqlDatum(dtp_Ig.Value, True, False) & "' "
                End If

                If rdo_SzamlasorszamSzerint.Checked Then
                    SQL &= "[Sorszám]>=" & nud_KezdoSzamlasorszam.Value & " "
                    SQL &= "AND [Sorszám]<=" & nud_BefejezoSzamlasorszam.Value & " "
                    ' A number range is additionally limited to invoices issued on or after
                    ' 2016-01-01.
                    SQL &= "AND [Kelt]>='" & pg_sql.SqlDatum(New DateTime(2016, 1, 1), False, False) & "' "
                End If

                SQL &= "AND [pt_x_bizonylattipus_id]=3  "
                SQL &= "AND [pt_t_bizonylat_tombok_eid]=" & cmb_BizonylatTomb.SelectedValue & " "
                SQL &= "AND [tmp]=FALSE  "
                ' Sorting by invoice number is what makes the first and last rows usable as the
                ' range in the XML header.
                SQL &= "ORDER BY [Bizonylat sorszám] "
                dtFej = pg_sql.Sql2DataTable(SQL, False)
            Case "SZ"

                ' The aliases map this database's column names onto the internal names used in the
                ' MOST query, so the export loop reads both modes the same way.
                cOszlopok &= "[Pénznem],[Számla kelte] AS [Kelt], [Számlaszám] AS [Bizonylat sorszám], [NAV_modosito_szla_tipus_eredeti_sorszam],[Javított számla sorszáma],[Teljesítés idöpontja] AS [Teljesítés dátuma],[pt_x_eloleg_vagy_vegszamla_id],[Fizetési határidö] AS [Fizetési határidő],[Fizetési mód] "
                cOszlopok &= ",[Adószám] AS [Számlakibocsátó adószám],[EU Adószám] AS [Számlakibocsátó adószám közösségi],[Kisadózó] AS [Számlakibocsátó kisadózó],[Név] AS [Számlakibocsátó név], [Irányítószám] AS [Számlakibocsátó székhely irányítószám], [Város] AS [Számlakibocsátó székhely helység], [Cím] AS [Számlakibocsátó székhely cím], [EV igazolvány száma] AS [Számlakibocsátó EV nyilvántartási szám] "
                cOszlopok &= ",[U_Adószám] AS [Ügyfél adószám],[U_EU adószám] AS [Ügyfél adószám közösségi], [U_Neve] AS [Ügyfél neve],[U_Irányítószám] AS [Ügyfél irányítószám],[U_Város] AS [Ügyfél település],[U_Cím] AS [Ügyfél cím] "
                cOszlopok &= ",[NAV_penzforgelsz],[NAV_ford_ado],[NAV_adoment_hiv] "
                SQL &= "SELECT " & cOszlopok & " "
                SQL &= "FROM SzamlaFej "
                SQL &= "LEFT JOIN FelhasznaloAdatok ON FelhasznaloAdatok.ID=SzamlaFej.FelhasznaloAdatok_ID "
                SQL &= "WHERE "
                If rdo_IdoszakSzerint.Checked Then
                    ' The range covers whole days, from 00:00:00 of the start date to 23:59:59 of
                    ' the end date, written as #...# date literals.
                    SQL &= "[Számla kelte]>=#" & mdb.MdbDatum(New Date(dtp_Tol.Value.Year, dtp_Tol.Value.Month, dtp_Tol.Value.Day, 0, 0, 0), False, True) & "# "
                    SQL &= "AND [Számla kelte]<=#" & mdb.MdbDatum(New Date(dtp_Ig.Value.Year, dtp_Ig.Value.Month, dtp_Ig.Value.Day, 23, 59, 59), False, True) & "# "
                End If

                If rdo_SzamlasorszamSzerint.Checked Then
                    ' The prefix plus a seven-digit zero-padded number is compared as text. For
                    ' example, prefix "A" and 15 give 'A0000015'.
                    SQL &= "[Számlaszám]>='" & Replace(cmb_SzamlasorszamPrefix.Text, "'", "''") & Format(nud_KezdoSzamlasorszam.Value, "0000000") & "' "
                    SQL &= "AND [Számlaszám]<='" & Replace(cmb_SzamlasorszamPrefix.Text, "'", "''") & Format(nud_BefejezoSzamlasorszam.Value, "0000000") & "' "
                End If


                SQL &= "AND [BizonylatTipus_ID]=2  "
                SQL &= "ORDER BY [Számlaszám] "
                dtFej = mdb.Sql2DataTable(SQL)
            ' Any other mode reports an error through HibaUz and leaves dtFej unchanged.
            Case Else
                HibaUz("Ismeretlen alkalmazásparaméter!", Err.GetException, True)
        End Select


    End Sub

    ''' <summary>
    ''' Fills dtTetel with the items of invoice nFej. FILE mode takes the matching rows from dtFile,
    ''' and the database modes query by header id or by invoice number.
    ''' </summary>
    Public Sub GetSzamlaTetel(nFej As Integer)
        Dim cOszlopok As String = ""
        Dim SQL As String = ""
        ' Static, so the scan position survives between calls. Headers must therefore be requested
        ' in file order, and nothing in this method resets the value.
        Static nUtolsoIndex As Integer = 0
        Dim I As Integer

        Select Case aCommandLinesArgument(0)
            Case "FILE"
                dtTetel = New DataTable
                Dim lVolt As Boolean
                For I = 0 To dtFile.Columns.Count - 1
                    dtTetel.Columns.Add(dtFile.Columns(I).ColumnName, GetType(String))
                Next
                lVolt = False
                ' For example, with rows A,A,B,B the call for A imports rows 0 and 1, meets B at
                ' row 2 and stores 1. The call for B starts at row 1, skips that A row, imports
                ' rows 2 and 3 and reaches the end without changing the stored index.
                For I = nUtolsoIndex To dtFile.Rows.Count - 1
                    If dtFile.Rows(I)("Bizonylat sorszám") = dtFej.Rows(nFej)("Bizonylat sorszám") Then
                        dtTetel.ImportRow(dtFile.Rows(I))
                        lVolt = True
                    Else
                        If lVolt Then
                            nUtolsoIndex = I - 1
                            Exit For
                        End If
                    End If
                Next

                Exit Sub
            Case "MOST"
                cOszlopok &= " [Tétel megnevezés elsődleges],[Besorolási szám], [Mennyiség],[Mértékegység elsődleges],[Tétel nettó érték],[Tétel nettó egységár],[ÁFA kulcs],[Tétel ÁFA érték],[Tétel bruttó érték],[Közvetített szolgáltatás],[id] "

                SQL &= "SELECT " & cOszlopok & " "
                SQL &= "FROM pt_v_m_bizonylat_tetel "
                ' Items are read for the header's id, ordered by their Sorrend field.
                SQL &= "WHERE [pt_m_bizonylat_fej_id]=" & dtFej.Rows(nFej)("id") & " "
                SQL &= "ORDER BY [Sorrend] "
                dtTetel = pg_sql.Sql2DataTable(SQL, False)

            Case "SZ"
                ' Net, VAT and gross are computed from unit price, quantity and rate, so they
                ' match the per-rate sums in GetAfa for SZ.
                cOszlopok = " [Tétel megnevezése] AS [Tétel megnevezés elsődleges], [VTSZ] AS [Besorolási szám], [Mennyiség], [Mennyiségi egység] AS [Mértékegység elsődleges], [Mennyiség]*[Egységár] AS [Tétel nettó érték], [Egységár] AS [Tétel nettó egységár], [ÁFA kulcs], [Egységár]*[Mennyiség]*([ÁFA kulcs]/100) AS [Tétel ÁFA érték], [Egységár]*[Mennyiség]*(1+[ÁFA kulcs]/100) AS [Tétel bruttó érték], [Közvetített szolgáltatás] "

                SQL &= "SELECT " & cOszlopok & " "
                SQL &= "FROM SzamlaTetel "
                SQL &= "WHERE [Számlaszám]='" & Replace(dtFej.Rows(nFej)("Bizonylat sorszám") & "", "'", "''") & "' "
                SQL &= "ORDER BY [Pozíció] "
                dtTetel = mdb.Sql2DataTable(SQL)

        End Select


    End Sub

    ''' <summary>
    ''' The label is repainted and messages are pumped so that the text shows while the long
    ''' synchronous work that follows is running.
    ''' </summary>
    Public Sub Folyamatban(cFolyamat As String)
        lbl_Folyamatban.Text = cFolyamat & "..."
        Me.Refresh()
        Application.DoEvents()
    End Sub

    ''' <summary>
    ''' Returns the invoice type code. MOST returns 4 when a cancelled-invoice id is set, otherwise
    ''' 3 when a corrected-invoice number is present. SZ returns 3 when the original number is
    ''' present, otherwise 4 when a corrected number is present. Every other case, including all of
    ''' FILE mode, returns 1.
    ''' </summary>
    Public Function SzlaTipus(ByVal nfej As Integer) As Integer


        Select Case aCommandLinesArgument(0)
            Case "MOST"
                If dtFej.Rows(nfej)("Érvénytelenített számla pt_m_bizonylat_fej_id") > 0 Then
                    Return 4
                ElseIf Not pg_sql.Strim(dtFej.Rows(nfej)("Helyesbített számla sorszáma"), "") = "" Then
                    Return 3
                End If
            Case "SZ"
                If Not pg_sql.Strim(dtFej.Rows(nfej)("NAV_modosito_szla_tipus_eredeti_sorszam"), "") = "" Then
                    Return 3
                Else
                    If Not pg_sql.Strim(dtFej.Rows(nfej)("Javított számla sorszáma"), "") = "" Then
                        Return 4
                    End If
                End If
        End Select


        Return 1
    End Function

    ''' <summary>
    ''' Writes the value unchanged, without xStr, so callers pass it through xStr themselves where
    ''' needed. With lKihagyHaUres set, a value for which Strim gives "" writes nothing.
    ''' </summary>
    Public Sub xIr(cXmlNev As String, cErtek As String, Optional lKihagyHaUres As Boolean = False)
        If lKihagyHaUres And pg_sql.Strim(cErtek, "") = "" Then Exit Sub
        xWrite("<" & cXmlNev & ">" & cErtek & "</" & cXmlNev & ">")
    End Sub


    ''' <summary>
    ''' Looks up an invoice number by header id. When no row is found it returns a fixed Hungarian
    ''' "not found" text instead of an empty string.
    ''' </summary>
    Public Function SzamlaFejId2SzamlaSorszam(nId As Integer) As String
        Dim dt As DataTable
        dt = pg_sql.Sql2DataTable("SELECT [Bizonylat sorszám] FROM pt_m_bizonylat_fej WHERE [id]=" & nId & " LIMIT 1", False)
        If dt.Rows.Count = 1 Then
            Return pg_sql.Strim(dt.Rows(0)("Bizonylat sorszám"), "")
        Else
            Return "nem találta"
        End If
    End Function

    ''' <summary>
    ''' Values under eight characters return "", which makes xWriteHaNemUres leave out the element.
    ''' Longer values are cut to their first 20 characters, so "12345678-1-12" is kept whole.
    ''' </summary>
    Public Function AdoszamElfogadott(cAdoszam As String) As String
        If cAdoszam.Length < 8 Then
            Return ""
        Else
            Return Mid(cAdoszam, 1, 20)
        End If
    End Function

    ''' <summary>
    ''' The last folder used is kept with GetSetting and SaveSetting under the product name and the
    ''' link's name, and the next dialog opens there.
    ''' </summary>
    Private Sub lnk_ForrasFileKivalasztasa_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles lnk_ForrasFileKivalasztasa.LinkClicked
        Dim openFileDialog As New OpenFileDialog
        openFileDialog.InitialDirectory = GetSetting(Application.ProductName, lnk_ForrasFileKivalasztasa.Name, "InitialDirectory", "")
        If openFileDialog.ShowDialog = System.Windows.Forms.DialogResult.OK Then
            txt_Adatbazis.Text = openFileDialog.FileName
            SaveSetting(Application.ProductName, lnk_ForrasFileKivalasztasa.Name, "InitialDirectory", Path.GetDirectoryName(Path.GetFullPath(openFileDialog.FileName)))
        End If
    End Sub

    Private Sub txt_Adatbazis_TextChanged(sender As Object, e As EventArgs) Handles txt_Adatbazis.TextChanged
        ErrorProvider1.Clear()
    End Sub

    ''' <summary>
    ''' Writes a template header line containing every mapped file column name, with "*" marking
    ''' required ones and tabs between names. Entries of "-" are skipped.
    ''' </summary>
    Private Sub lnk_UresFileLetrahozasa_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles lnk_UresFileLetrahozasa.LinkClicked
        Dim fd As New SaveFileDialog
        Dim i As Integer
        If fd.ShowDialog() = Windows.Forms.DialogResult.OK Then
            Dim sw As New System.IO.StreamWriter(fd.FileName)
            OszlopMapFeltoltese()
            For i = 0 To UBound(aOszlopMap)
                If Not aOszlopMap(i).File = "-" Then
                    sw.Write(Trim(aOszlopMap(i).File))
                    If aOszlopMap(i).lKotelezo Then
                        sw.Write("*")
                    End If
                    If i < UBound(aOszlopMap) Then
                        sw.Write(vbTab)
                    Else
                        sw.Write(vbCrLf)
                    End If
                End If
            Next
            sw.Close()
            Process.Start("explorer.exe", "/select," & fd.FileName)
        End If
    End Sub

    Private Sub PictureBox1_Click(sender As Object, e As EventArgs) Handles PictureBox1.Click
        Language = "HUN"
        Formfordit()
    End Sub

    ''' <summary>
    ''' The first call records each tagged control's current Text as its Hungarian form and its Tag
    ''' as the English form. Every call then sets each tagged control's text from those arrays
    ''' according to Language.
    ''' </summary>
    Public Sub Formfordit()
        Dim aVezerlok As New List(Of Control)
        Dim x As Integer
        ' The capture runs only once, so the Hungarian originals are preserved even after the
        ' controls have been switched to English.
        If IsNothing(aHun) Then
            For Each c In FindControlRecursive(aVezerlok, Me)
                If Not pg_sql.Strim(c.Tag, "") = "" Then
                    If IsNothing(aHun) Then
                        ReDim aHun(0)
                        ReDim aEng(0)
                    Else
                        ReDim Preserve aHun(UBound(aHun) + 1)
                        ReDim Preserve aEng(UBound(aEng) + 1)
                    End If
                    aHun(UBound(aHun)) = c.Text
                    aEng(UBound(aEng)) = c.Tag
                End If
            Next
        End If
        aVezerlok = New List(Of Control)
        For Each c In FindControlRecursive(aVezerlok, Me)
            If Not pg_sql.Strim(c.Tag, "") = "" Then
                ' Finds the index whose English text equals this control's Tag. That index is then
                ' used to read either array.
                For x = 0 To UBound(aHun)
                    If c.Tag = aEng(x) Then
                        Exit For
                    End If
                Next
                Select Case Language
                    Case "HUN"
                        c.Text = aHun(x)
                    Case "ENG"
                        c.Text = aEng(x)

                End Select
            End If
        Next

    End Sub


    Private Sub PictureBox2_Click(sender As Object, e As EventArgs) Handles PictureBox2.Click
        Language = "ENG"
        Formfordit()
    End Sub

    ''' <summary>
    ''' Collects the parent and all of its descendants depth-first into the given list, the parent
    ''' before its children, and returns the same list.
    ''' </summary>
    Shared Function FindControlRecursive(
       ByVal list As List(Of Control),
       ByVal parent As Control) As List(Of Control)
        If (parent Is Nothing) Then Return list
        list.Add(parent)
        For Each child As Control In parent.Controls
            FindControlRecursive(list, child)
        Next
        Return list
    End Function

    ''' <summary>
    ''' Shown only on developer machines: it encrypts a pasted machine code and displays the string
    ''' to put into the customer's key file. tmr_Load_Tick later checks that string by decrypting it
    ''' and comparing it to the machine's id.
    ''' </summary>
    Private Sub pct_Key_Click(sender As Object, e As EventArgs) Handles pct_Key.Click
        Dim cKey As String = ""
        cKey = InputBox("Másold ide az ügyfélnél megjelent kódot:", Me.Text)
        If Not cKey = "" Then
            Dim lKey As String
            lKey = EncryptData(cKey)
            HibaUz("Ezt a sztringet pedig másold bele az ügyfélnél lévő " & cKeyFileName & " fájlba:" & lKey, Nothing, False)
        End If
    End Sub

End Class
