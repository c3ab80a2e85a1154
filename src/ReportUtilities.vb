Imports System.Management
Imports System.IO
Imports Devart.Data.PostgreSql
Imports System.Security.Cryptography
Imports System.Text
Imports System.IO.Compression
Imports System.Drawing

''' <summary>
''' A module-level flag, not a constant: Translate returns its Hungarian argument unchanged while
''' this is "HUN", and any other value switches on the English lookup below.
''' </summary>
Module ReportUtilities

#Region "Deklarációk és csatlakozó változók"

    Public Language As String = "HUN"

    ''' <summary>
    ''' Translates by exact, whole-string match against a fixed table. Text not listed comes back in
    ''' Hungarian even in English mode, for example the abort notice HibaUz passes in.
    ''' </summary>
    Public Function Translate(ByVal cHUN As String) As String
        If Language = "HUN" Then
            Return cHUN
        End If
        'angolra fordítjuk ide
        Select Case cHUN
            Case "Érvénytelen környezet!" : Return "Invalid runtime environment!"
            Case "Hiányoznak kötelező oszlopok" : Return "Requred column(s) is missing from source file"
            Case "Számla fejlécek lekérése" : Return "Reading invoice headers"
            Case "A megadott intervallumban nem található számla. Folytatás?" : Return "No invoice in the specified interval. Continue?"
            Case "A megadott könyvtár nem létezik!" : Return "The specified directory is not exist!"
            Case "XML fájl létrehozása" : Return "Creating XML file"
            Case "Az XML állomány elkészült" : Return "XML file is done."
            Case "Fájlt tartalmazó mappa nyitása?" : Return "Open the contained directory?"
            Case "Az adatok exportálása közben hiba történt." : Return "Error occured!"
            Case "A program bemutató módban fut, a forrás fájl első adatsora kerül csak feldolgozásra." : Return "This is a demo software. Only the first row will be processed."
            Case "Az aktiváláshoz küldje el ezt a kódot a activation@vendor.example címre:" : Return "For activation plese send this code to activation@vendor.example:"
        End Select
        Return cHUN
    End Function

    Public aCommandLinesArgument() As String
    ''' <summary>
    ''' HibaUz takes its dialog title from this form's Text, so it must be assigned before any error
    ''' is reported.
    ''' </summary>
    Public frmMainRef As Form1

    ''' <summary>
    ''' One provider is shared by EncryptData and DecryptData. Both call InitDes first, so the key
    ''' and IV are always reset before use.
    ''' </summary>
    Private TripleDes As New TripleDESCryptoServiceProvider

    Public lFile_DemoMod As Boolean = True
    ''' <summary>
    ''' File2Datatable sets this when the header contains VATNO_MELNODEX_HUNGARY.
    ''' OszlopMapFeltoltese reads it, so the file must be loaded before the map is built for the
    ''' alias switch to take effect.
    ''' </summary>
    Public lMelnodex As Boolean = False

    ''' <summary>
    ''' Clearing aOszlopMap first makes AddOszlopMap start a new array, so repeated calls rebuild
    ''' the map rather than append duplicates. Each entry gives the internal name, the expected
    ''' source header, an alternate header and whether the column is required.
    ''' </summary>
    Public Sub OszlopMapFeltoltese()
        aOszlopMap = Nothing
        'A bal oldalon a mappelt oszlop neve
        'jobb oldalon a forrásfájlban a mezőnév
        'negyedik mező, hogy kötelező-e

        AddOszlopMap("Kelt", "Date", "INVOICEDATE", True)
        AddOszlopMap("Pénznem", "Currency", "CURRENCY", True)
        AddOszlopMap("Bizonylat sorszám", "HU Invoice number", "INVOICE_NUMBER", True)
        AddOszlopMap("Teljesítés dátuma", "Delivery date", "DELIVERY_DATE", True)
        AddOszlopMap("Érvénytelenített számla pt_m_bizonylat_fej_id", "Inv. num. of cancelled inv", "CANCELLED_INVOICE", False)
        AddOszlopMap("Helyesbített számla sorszáma", "Inv.num. of corrected inv", "CORRECTED_INVOICE", False)
        AddOszlopMap("pt_x_eloleg_vagy_vegszamla_id", "Advance or final invoice", "INVOICE_TYPE", False)
        AddOszlopMap("Fizetési határidő", "Payment due date", "PAYMENT_DUE_DATE", False)
        AddOszlopMap("Fizetési mód", "Payment method", "PAYMENT_METHOD", False)

        AddOszlopMap("Számlakibocsátó adószám", "Seller HU VAT number", "HU_VATNO_MELNODEX_HUNGARY", True)
        AddOszlopMap("Számlakibocsátó adószám közösségi", "Seller EU VAT number", "VATNO_MELNODEX_HUNGARY", True)
        AddOszlopMap("Számlakibocsátó kisadózó", "-", "-", False)
        AddOszlopMap("Számlakibocsátó név", "Seller name", "NAME_MELNODEX", True)
        AddOszlopMap("Számlakibocsátó székhely helység", "Seller city", "CITY_MELNODEX", True)
        AddOszlopMap("Számlakibocsátó székhely irányítószám", "Seller postal code", "ZIPCODE_MELNODEX", True)
        AddOszlopMap("Számlakibocsátó székhely cím", "Seller number and street", "ADDRESS_MELNODEX", True)
        AddOszlopMap("Számlakibocsátó EV nyilvántartási szám", "Számlakibocsátó EV nyilvántartási szám", "Számlakibocsátó EV nyilvántartási szám", False)

        AddOszlopMap("Ügyfél neve", "Customer name", "NAME_CUSTOMER", True)
        AddOszlopMap("Ügyfél irányítószám", "Customer postal code", "ZIPCODE_CUSTOMER", True)
        AddOszlopMap("Ügyfél település", "Customer city", "CITY_CUSTOMER", True)
        AddOszlopMap("Ügyfél cím", "Customer number and street", "ADDRESS_CUSTOMER", True)

        AddOszlopMap("Ügyfél adószám", "Customer VAT Number", "VATNO_CUSTOMER", False)
        AddOszlopMap("Ügyfél adószám közösségi", "Customer EU VAT Number", "EUVATNO_CUSTOMER", True)

        AddOszlopMap("Tétel megnevezés elsődleges", "Product or service desciption", "PRODUCT_DESCRIPTION", True)
        AddOszlopMap("Besorolási szám", "Product or service HS code", "PRODUCT_OR_SERVICE_HS_CODE", False)

        AddOszlopMap("Mennyiség", "Product quantity", "QUANTITY_PRODUCT", True)
        AddOszlopMap("Mértékegység elsődleges", "Unit", "UNIT", True)

        AddOszlopMap("Tétel nettó érték", "Item net amount", "TOT_NETT_AMOUNT", True)
        AddOszlopMap("Tétel nettó egységár", "Item net price", "NETT_PRICE_PER_UNIT", True)
        AddOszlopMap("ÁFA kulcs", "VAT key", "VAT", True)

        AddOszlopMap("Tétel ÁFA érték", "VAT amount", "VAT_AMOUNT", True)
        AddOszlopMap("Tétel bruttó érték", "Item price with VAT", "TOT_BRUTT_AMOUNT", True)
        AddOszlopMap("Közvetített szolgáltatás", "Appl.mediated service", "MEDIATED_SERVICES", False)
        AddOszlopMap("Alkalmazott árengedmény", "DISCOUNT", "DISCOUNT", False)
        AddOszlopMap("reszenkent_forg_hoz", "ENVIRONMENTAL_PRODUCT", "ENVIRONMENTAL_PRODUCT", False)

        If Not lMelnodex Then Exit Sub

        ' Swaps every entry's File for its alternate header, so later lookups expect, for example,
        ' "INVOICEDATE" instead of "Date".
        For i As Integer = 0 To UBound(aOszlopMap)
            aOszlopMap(i).File = aOszlopMap(i).FileAlias1
        Next

    End Sub

    ''' <summary>
    ''' Starts Mid at Length+1-nKar. For "abcdef" with 2 that is position 5, which gives "ef".
    ''' </summary>
    Function SRight(ByVal cSzoveg As String, ByVal nKar As Integer) As String
        Return Mid(cSzoveg, cSzoveg.Length + 1 - nKar, nKar)
    End Function

    ''' <summary>
    ''' The SecureString is copied into an unmanaged BSTR and read back as a managed string. The
    ''' Finally block zeroes and frees the BSTR even if the read throws.
    ''' </summary>
    Public Function GetPw(sec As Security.SecureString) As String
        Dim valuePtr As IntPtr = Runtime.InteropServices.Marshal.SecureStringToBSTR(sec)
        Try
            Return Runtime.InteropServices.Marshal.PtrToStringBSTR(valuePtr)
        Finally
            Runtime.InteropServices.Marshal.ZeroFreeBSTR(valuePtr)
        End Try
    End Function

    ''' <summary>
    ''' Builds the text from the message, the exception message if any, and an abort notice, then
    ''' shows it modally. With lAbort the process ends only after the user closes the dialog.
    ''' </summary>
    Public Sub HibaUz(ByVal cHiba As String, ByVal ex As Exception, ByVal lAbort As Boolean)
        Dim cAbort As String = ""
        Dim x As New frm_hibauz
        Dim cException As String = ""

        If Not IsNothing(ex) Then
            cException = vbCrLf + ex.Message
        End If

        If lAbort Then cAbort = vbCrLf + vbCrLf + Translate("A program most kilép.")

        x.TextBox1.Text = cHiba + cException + cAbort
        ' Places the caret at the start with nothing selected, so the text is not shown
        ' highlighted.
        x.TextBox1.Select(0, 0)
        x.TextBox1.ReadOnly = True

        x.Text = frmMainRef.Text
        x.ShowDialog()

        If lAbort Then End

    End Sub

    ''' <summary>
    ''' Sets the cursor in three places (form, current cursor, application-wide) so it shows
    ''' regardless of which window has focus. Pass False to restore the arrow everywhere.
    ''' </summary>
    Public Sub SetWaitCursor(ByVal f As Form, ByVal lIgen As Boolean)
        f.UseWaitCursor = lIgen
        f.Cursor = IIf(lIgen, Cursors.WaitCursor, Cursors.Arrow)
        Cursor.Current = IIf(lIgen, Cursors.WaitCursor, Cursors.Arrow)
        Application.UseWaitCursor = lIgen
    End Sub

    Public Function IsDeveloperMachine() As Boolean
        ' Static keeps the result between calls. A value of -1 means not yet checked, so the
        ' environment variables are read only once per process.
        Static nFejlesztes As Integer = -1
        If nFejlesztes = -1 Then
            If (Environ("COMPUTERNAME") = "DEVBOX1" And Environ("USERNAME") = "devuser1") Or (Environ("COMPUTERNAME") = "DEVBOX2" And Environ("USERNAME") = "devuser2") Or (Environ("COMPUTERNAME") = "DEVLAPTOP" And Environ("USERNAME") = "devuser3") Then
                nFejlesztes = 1
            Else
                nFejlesztes = 0
            End If
        End If

        Return IIf(nFejlesztes = 1, True, False)

    End Function

    ''' <summary>
    ''' Commas become dots because Val reads only a dot as the decimal point. Then every character
    ''' except digits, dot and minus is dropped. Example: "1 234,50 Ft" becomes "1234.50", giving
    ''' 1234.5. Nothing, DBNull and text with no digits give 0.
    ''' </summary>
    Public Function Sval(ByVal x) As Double
        If IsNothing(x) Then Return 0
        If IsDBNull(x) Then Return 0

        x = Replace(x, ",", ".")
        Dim c As String = pg_sql.Strim(x, "")
        Dim cRet As String = ""
        For i As Integer = 0 To c.Length - 1
            If InStr("0123456789.-", c.Chars(i)) > 0 Then cRet = cRet + c.Chars(i)
        Next

        Return Val(cRet)
    End Function

    ''' <summary>
    ''' Matching is case-insensitive on the trimmed text. Hungarian igen/i and English yes/y give
    ''' True; nem/n, no, "-" and blank give False. Any other value falls through to the language's
    ''' implicit Boolean conversion of x.
    ''' </summary>
    Public Function BVal(ByVal x) As Boolean
        If IsNothing(x) Then Return False
        If IsDBNull(x) Then Return False
        If pg_sql.Strim(x, "") = "-" Then Return False
        If pg_sql.Strim(x, "") = "" Then Return False
        If UCase(pg_sql.Strim(x, "")) = "IGEN" Then Return True
        If UCase(pg_sql.Strim(x, "")) = "NEM" Then Return False
        If UCase(pg_sql.Strim(x, "")) = "I" Then Return True
        If UCase(pg_sql.Strim(x, "")) = "N" Then Return False
        If UCase(pg_sql.Strim(x, "")) = "YES" Then Return True
        If UCase(pg_sql.Strim(x, "")) = "NO" Then Return False
        If UCase(pg_sql.Strim(x, "")) = "Y" Then Return True
        If UCase(pg_sql.Strim(x, "")) = "N" Then Return False
        Return x
    End Function

    ''' <summary>
    ''' Counts by the length lost when cMi is removed. For a one-character cMi this is the
    ''' occurrence count, e.g. "5/3/2024" with "/" gives 8-6=2; longer cMi values multiply the count
    ''' by their length.
    ''' </summary>
    Public Function StrCount(ByVal cMiben As String, ByVal cMi As String) As Integer
        Return Len(cMiben) - Len(Replace(cMiben, cMi, ""))
    End Function

    Public Function File2Datatable(ByVal cFajlNeve As String, Optional cSeparator As String = vbTab) As DataTable
        ' Any error jumps to L0, which shows the message with lAbort set, so a failed read ends
        ' the program.
        On Error GoTo L0
        'A fájl első sora az oszlopnevek!

        Dim dt As New Data.DataTable
        Dim lElsoSor As Boolean = True
        Using reader As StreamReader = New StreamReader(cFajlNeve, New UTF8Encoding(False))

            While Not reader.EndOfStream
                If lElsoSor = True Then
                    lElsoSor = False
                    Dim aOszlopNevek() As String = reader.ReadLine.Split(cSeparator)
                    For Each cOszlopNev In aOszlopNevek
                        If UCase(Trim(cOszlopNev)) = "VATNO_MELNODEX_HUNGARY" Then
                            lMelnodex = True
                        End If
                        ' Header names are trimmed and stripped of asterisks before becoming
                        ' string-typed columns. DtVanIlyenOszlop therefore has to be given names
                        ' without these characters.
                        dt.Columns.Add(New DataColumn(Replace(Trim(cOszlopNev), "*", ""), GetType(String)))
                    Next
                Else
                    Dim aSor() As String = reader.ReadLine().Split(cSeparator)

                    For i As Integer = 0 To UBound(aSor)
                        ' A field is treated as a date only if it has exactly two slashes, is at
                        ' most 10 characters long and parses as d/M/yyyy. This keeps fractions and
                        ' other slashed text unchanged.
                        If StrCount(aSor(i), "/") = 2 And aSor(i).Length <= 10 And Date.TryParseExact(aSor(i), "d/M/yyyy", Globalization.CultureInfo.InvariantCulture, Globalization.DateTimeStyles.None, Nothing) Then
                            'így kell alakítani a dátumot
                            Dim nPosFirst As Integer = InStr(aSor(i), "/")
                            Dim nPosLast As Integer = InStrRev(aSor(i), "/")

                            ' Rewrites the date as yyyy.MM.dd. For "5/3/2024", nPosFirst=2 and
                            ' nPosLast=4, giving year "2024", month Mid(3,2)="3/" (Sval drops the
                            ' slash, giving 03) and day "5" (giving 05), so the result is
                            ' "2024.03.05".
                            aSor(i) = Mid(aSor(i), nPosLast + 1, 4) + "." + Format(Sval(Mid(aSor(i), nPosFirst + 1, 2)), "00") + "." + Format(Sval(Mid(aSor(i), 1, nPosFirst - 1)), "00")
                        End If
                    Next

                    ' A line with more fields than the header throws and lands in the L0 handler.
                    ' A line with fewer fields leaves the remaining columns at their default.
                    dt.Rows.Add(aSor.ToArray)
                End If
            End While
        End Using
        ' Returning here keeps the normal path from falling into the error handler below.
        Return dt
L0:
        HibaUz("Fájl beolvasása nem sikerült!", Err.GetException, True)
    End Function

    ''' <summary>
    ''' One mapping entry: PT is the internal name, File the header currently expected, FileAlias1
    ''' the alternate header, and lKotelezo whether the column is required.
    ''' </summary>
    Public Structure OszlopMap
        Dim PT As String
        Dim File As String
        Dim FileAlias1 As String
        Dim lKotelezo As Boolean

    End Structure

    Public aOszlopMap() As OszlopMap

    ''' <summary>
    ''' Grows the array by one with ReDim Preserve, which copies it on each call, then fills the new
    ''' last slot.
    ''' </summary>
    Public Sub AddOszlopMap(ByVal cPt As String, ByVal cFile As String, ByVal cFileAlias1 As String, ByVal lKotelezo As Boolean)
        If IsNothing(aOszlopMap) Then
            ReDim aOszlopMap(0)
        Else
            ReDim Preserve aOszlopMap(UBound(aOszlopMap) + 1)
        End If

        aOszlopMap(UBound(aOszlopMap)).PT = cPt
        aOszlopMap(UBound(aOszlopMap)).File = cFile
        aOszlopMap(UBound(aOszlopMap)).FileAlias1 = cFileAlias1
        aOszlopMap(UBound(aOszlopMap)).lKotelezo = lKotelezo
    End Sub

#End Region

#Region "Password titkosítások"

    ''' <summary>
    ''' SHA-1 of the UTF-16 bytes yields 20 bytes, which ReDim Preserve cuts or zero-extends to
    ''' length. With the default 192-bit TripleDES key, 24 bytes are requested, so the last 4 are
    ''' zero.
    ''' </summary>
    Private Function TruncateHash(ByVal key As String, _
                            ByVal length As Integer) As Byte()
        Dim sha1 As New SHA1CryptoServiceProvider
        ' Hash the key.
        Dim keyBytes() As Byte = _
            System.Text.Encoding.Unicode.GetBytes(key)
        Dim hash() As Byte = sha1.ComputeHash(keyBytes)
        ReDim Preserve hash(length - 1)
        Return hash
    End Function

    ''' <summary>
    ''' Key and IV are derived from fixed strings, so the same plaintext always gives the same
    ''' ciphertext. This also lets DecryptData reverse EncryptData across program runs.
    ''' </summary>
    Public Sub InitDes()
        TripleDes.Key = TruncateHash("<ENCRYPTION_KEY_PLACEHOLDER>", TripleDes.KeySize \ 8)
        TripleDes.IV = TruncateHash("", TripleDes.BlockSize \ 8)
    End Sub

    ''' <summary>
    ''' Encodes the text as UTF-16, encrypts it through a CryptoStream into memory, and returns
    ''' Base64. FlushFinalBlock writes the padded last block; without it the output would be
    ''' incomplete.
    ''' </summary>
    Public Function EncryptData(ByVal plaintext As String) As String
        ' Convert the plaintext string to a byte array.
        InitDes()

        Dim plaintextBytes() As Byte = _
             System.Text.Encoding.Unicode.GetBytes(plaintext)

        ' Create the stream.
        Dim ms As New System.IO.MemoryStream
        ' Create the encoder to write to the stream.
        Dim encStream As New CryptoStream(ms, _
             TripleDes.CreateEncryptor(), _
             System.Security.Cryptography.CryptoStreamMode.Write)

        ' Use the crypto stream to write the byte array to the stream.
        encStream.Write(plaintextBytes, 0, plaintextBytes.Length)
        encStream.FlushFinalBlock()
        Return Convert.ToBase64String(ms.ToArray)
    End Function


    ''' <summary>
    ''' Mirrors EncryptData: Base64 decode, decrypt, then UTF-16 decode. Bad Base64, wrong padding
    ''' or any other failure jumps to L0 and returns an empty string instead of throwing.
    ''' </summary>
    Public Function DecryptData(ByVal encryptedtext As String) As String
        On Error GoTo L0

        ' Convert the encrypted text string to a byte array.
        InitDes()

        Dim encryptedBytes() As Byte = _
            Convert.FromBase64String(encryptedtext)

        ' Create the stream.
        Dim ms As New System.IO.MemoryStream
        ' Create the decoder to write to the stream.
        Dim decStream As New CryptoStream(ms, _
            TripleDes.CreateDecryptor(), _
            System.Security.Cryptography.CryptoStreamMode.Write)

        ' Use the crypto stream to write the byte array to the stream.
        decStream.Write(encryptedBytes, 0, encryptedBytes.Length)
        decStream.FlushFinalBlock()

        ' Convert the plaintext stream to a string.
        Return System.Text.Encoding.Unicode.GetString(ms.ToArray)
L0:
        Return ""
    End Function

    ''' <summary>
    ''' Compares Caption, case-sensitively. Caption falls back to ColumnName when not set, as in
    ''' File2Datatable.
    ''' </summary>
    Public Function DtVanIlyenOszlop(ByVal dt As DataTable, ByVal cOszlopNeve As String) As Boolean
        For i As Integer = 0 To dt.Columns.Count - 1
            If dt.Columns(i).Caption = cOszlopNeve Then Return True
        Next
        Return False
    End Function

    ''' <summary>
    ''' After removing "#", each two-character pair is read as hexadecimal through Val("&amp;H..").
    ''' For example, "#1A2B3C" gives 26, 43, 60.
    ''' </summary>
    Public Function ConvertToRgb(ByVal HexColor As String) As Color
        Dim r As Integer
        Dim g As Integer
        Dim b As Integer

        HexColor = Replace(HexColor, "#", "")

        r = Val("&H" & Mid(HexColor, 1, 2))
        g = Val("&H" & Mid(HexColor, 3, 2))
        b = Val("&H" & Mid(HexColor, 5, 2))
        Return System.Drawing.Color.FromArgb(r, g, b)

    End Function

    ''' <summary>
    ''' Removes both ordinary and non-breaking spaces (Chr(160)), e.g. turning the grouped number "1
    ''' 234" into "1234".
    ''' </summary>
    Function RSpace(ByVal c As String) As String
        c = Replace(c, " ", "")
        c = Replace(c, Chr(160), "")
        Return c

    End Function
#End Region

End Module
