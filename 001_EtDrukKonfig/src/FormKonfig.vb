Imports System.Data.Sql
Imports System.Data.SqlClient
Imports Microsoft.Win32
Imports System.IO.Ports

''' <summary>
''' Configuration window that loads settings from the current user's registry into its controls,
''' writes them back on save, and tests both the ODBC query and the serial link to the collector.
''' Both tests work from what is currently typed on the form, not from the saved values. TestTow
''' builds its connection through DajPolaczenie. The transmission checkbox and the radio groups
''' decide which controls are enabled.
''' </summary>
Public Class FormKonfig
    ''' <summary>
    ''' Part of the registry path under which every setting is kept. Changing it makes all reads
    ''' fall back to their defaults, because the old key is no longer found.
    ''' </summary>
    Private NazwaApl As String = "EtDruk Open"
    ''' <summary>
    ''' Widths of the fields of one product record. Only their sum, held in DlugRekorduDB, is used
    ''' in this class.
    ''' </summary>
    Private DlugKod As Integer = 13
    Private DlugNazwa As Integer = 80
    Private DlugCenaDet As Integer = 8
    Private DlugCenaZak As Integer = 8
    Private DlugStan As Integer = 10
    Private DlugVAT As Integer = 4
    Private DlugJM As Integer = 10
    Private DlugCKU As Integer = 8
    Private DlugPrzelicznik As Integer = 8
    Private DlugWysylacUrz As Integer = 1
    Private DlugDataZmiany As Integer = 19
    Private DlugProducent As Integer = 25
    ''' <summary>
    ''' Worked sum: 13+80+8+8+10+4+10+8+8+1+19+25 = 194, and 194 + 17 gives 211 per record.
    ''' SprawdzIlosc divides the memory size by this value.
    ''' </summary>
    Private DlugRekorduDB As Integer = 17 + DlugKod + DlugNazwa + DlugCenaDet + DlugCenaZak + DlugStan + DlugVAT + DlugJM + DlugCKU + DlugPrzelicznik + DlugWysylacUrz + DlugDataZmiany + DlugProducent

    ''' <summary>
    ''' Fills every control from the registry, or falls back to a default when a key is missing. Any
    ''' unexpected failure resets the main controls to fixed defaults and warns the user.
    ''' </summary>
    Private Sub FormKonfig_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try
            'ładowanie parametrów###############################################################################
            TextKatalogDlaPlikow.Text = OdczytParam("Konfiguracja", "Katalog Plików", "")
            TextUser.Text = OdczytParam("Konfiguracja", "User", "Admin")
            ' Each port number is parsed in its own Try. A non-numeric value, or one outside the
            ' control's Minimum..Maximum, resets only that control (to 1, 3, 5 or 7) and does not
            ' abort the whole load.
            Try
                NumerCom8300RS.Value = CDec(OdczytParam("Konfiguracja", "Numer portu Com dla 8300 RS-232", 1))
            Catch ex As Exception
                NumerCom8300RS.Value = 1
            End Try
            Try
                NumerCom8300Dok.Value = CDec(OdczytParam("Konfiguracja", "Numer portu Com dla 8300 DOK-IR", 3))
            Catch ex As Exception
                NumerCom8300Dok.Value = 3
            End Try
            Try
                NumerCom8400Bt.Value = CDec(OdczytParam("Konfiguracja", "Numer portu Com dla 8400 Bluetooth", 5))
            Catch ex As Exception
                NumerCom8400Bt.Value = 5
            End Try
            Try
                NumerCom8400VCom.Value = CDec(OdczytParam("Konfiguracja", "Numer portu Com dla 8400 VCOM", 7))
            Catch ex As Exception
                NumerCom8400VCom.Value = 7
            End Try
            ' These strings must match the ones ButZapisz_Click writes. A missing or unknown value
            ' selects 8400 VCOM.
            If OdczytParam("Konfiguracja", "Domyślne urządzenie/port", "") = "8300 RS-232" Then
                RadioCom8300RS.Checked = True
            ElseIf OdczytParam("Konfiguracja", "Domyślne urządzenie/port", "") = "8300 DOK-IR" Then
                RadioCom8300Dok.Checked = True
            ElseIf OdczytParam("Konfiguracja", "Domyślne urządzenie/port", "") = "8400 Bluetooth" Then
                RadioCom8400Bt.Checked = True
            Else
                RadioCom8400VCom.Checked = True
            End If
            ' The default "nic" matches neither text, so a missing key selects the option for
            ' changes that matter to label printing.
            If OdczytParam("Konfiguracja", "Metoda synchronizacji", "nic") = "wszystkie zmiany" Then
                RadioSyncWszystZmiany.Checked = True
            ElseIf OdczytParam("Konfiguracja", "Metoda synchronizacji", "nic") = "wszystkie zmiany poza stanem magazynu" Then
                RadioSyncZmianyPozaStanem.Checked = True
            Else
                RadioSyncZmianyIstotneEtyk.Checked = True
            End If
            If OdczytParam("Konfiguracja", "Kasuj bez pytania", "Tak") = "Tak" Then
                CheckKasujBezPytania.Checked = True
            Else
                CheckKasujBezPytania.Checked = False
            End If
            ' The password is stored passed through Szyfrowanie.Encrypt. Any exception from
            ' Decrypt leaves the box empty instead of failing the whole load.
            Dim Szyfrowanie As New Szyfrowanie
            Try
                TextPass.Text = Szyfrowanie.Decrypt(OdczytParam("Konfiguracja", "Pass", ""))
            Catch ex As Exception
                TextPass.Text = ""
            End Try

            ' Disabling the groups here keeps them in step even if setting Checked to False raises
            ' no CheckedChanged event, which happens when the box was already unchecked.
            If OdczytParam("Konfiguracja", "Transmisyjny", "Tak") = "Tak" Then
                CheckKompTransmis.Checked = True
            Else
                CheckKompTransmis.Checked = False
                GroupDB.Enabled = False
                GroupCom.Enabled = False
                GroupOpcje.Enabled = False
                GroupSQL.Enabled = False
                ButTest.Enabled = False
                ButTestCom.Enabled = False
            End If

            ' A missing key means trusted connection. Any value other than the two listed selects
            ' user-and-password login.
            If OdczytParam("Konfiguracja", "Autoryzacja", "Połączenie zaufane") = "Połączenie zaufane" Then
                RadioTrust.Checked = True
            ElseIf OdczytParam("Konfiguracja", "Autoryzacja", "Połączenie zaufane") = "z konfiguracji ODBC" Then
                RadioDsn.Checked = True
            Else
                RadioAuth.Checked = True
            End If

            ' Setting one of these radios raises RadioODBC_CheckedChanged, which refills
            ' ComboName. The saved database name is therefore applied afterwards, on the next
            ' line.
            Select Case OdczytParam("Konfiguracja", "Typ połączenia", "ODBC użytkownika")
                Case "ODBC użytkownika"
                    RadioODBCuser.Checked = True
                Case "ODBC systemowe"
                    RadioODBCsys.Checked = True
                Case Else
                    RadioConnectionString.Checked = True
            End Select
            ComboName.Text = OdczytParam("Konfiguracja", "Baza danych", "")
            TextProgramMag.Text = OdczytParam("Konfiguracja", "Program magazynowy", "")
            TextSQL.Text = OdczytParam("Konfiguracja", "Zapytanie SQL", "")
        Catch ex As Exception
            ' Fallback when the registry cannot be read. Note that the user becomes "sa" here,
            ' while the normal default is "Admin".
            CheckKompTransmis.Checked = True
            GroupDB.Enabled = True
            GroupCom.Enabled = True
            GroupOpcje.Enabled = True
            GroupSQL.Enabled = True
            ButTest.Enabled = True
            ButTestCom.Enabled = True
            TextUser.Text = "sa"
            NumerCom8300RS.Value = 1
            NumerCom8300Dok.Value = 3
            NumerCom8400Bt.Value = 5
            NumerCom8400VCom.Value = 7
            CheckKasujBezPytania.Checked = True
            MessageBox.Show("Bład przy ładowawaniu konfiguracji" & vbCrLf & "Załadowana konfiguracja domyślna", "Uwaga", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Try
        ' Set on both the normal path and the fallback path, once loading has finished.
        Zaladowane = True
    End Sub

    ''' <summary>
    ''' Returns True when LiczbaTow exceeds the number of records that fit in the collector. 8400
    ''' devices get 16,000,000 and the others 10,000,000. With a 211-byte record the limits come out
    ''' as 75829 and 47393 items.
    ''' </summary>
    Private Function SprawdzIlosc(ByVal LiczbaTow As Integer) As Boolean
        SprawdzIlosc = False
        Try
            ' IIf returns Object, so the division is done in floating point and the result is
            ' rounded on assignment to Integer: 16000000/211 is about 75829.38, giving 75829.
            Dim MaxIlosc As Integer = IIf(RadioCom8400Bt.Checked Or RadioCom8400VCom.Checked, 16000000, 10000000) / DlugRekorduDB

            If LiczbaTow > MaxIlosc Then
                SprawdzIlosc = True
            End If
        Catch ex As Exception

        End Try
    End Function

    ''' <summary>
    ''' Optionally checks capacity, then writes every setting and closes the form. Keys are written
    ''' one at a time, so if an exception occurs midway, the keys already written stay in the
    ''' registry and the form stays open.
    ''' </summary>
    Private Sub ButZapisz_Click(sender As Object, e As EventArgs) Handles ButZapisz.Click
        Try
            If CheckKompTransmis.Checked Then
                ' TestTow(True) shows no window and swallows errors, returning 0. A database that
                ' cannot be reached therefore yields no capacity warning and never blocks saving.
                If SprawdzIlosc(TestTow(True)) Then
                    If MessageBox.Show("Wybrana konfiguracja może doprowadzić do przepełnienia pamięci kolektora." & vbCrLf & _
                                       "Czy chcesz kontynuować", "Uwaga", MessageBoxButtons.YesNo, MessageBoxIcon.Information) = Windows.Forms.DialogResult.No Then
                        Exit Sub
                    End If
                End If
            End If
            ZapiszParam("Konfiguracja", "Katalog Plików", TextKatalogDlaPlikow.Text.Trim)
            If CheckKompTransmis.Checked Then
                ZapiszParam("Konfiguracja", "Transmisyjny", "Tak")
            Else
                ZapiszParam("Konfiguracja", "Transmisyjny", "Nie")
            End If
            ZapiszParam("Konfiguracja", "User", TextUser.Text.Trim)
            ' The Decimal values are converted to text implicitly. Load turns them back with CDec.
            ZapiszParam("Konfiguracja", "Numer portu Com dla 8300 RS-232", NumerCom8300RS.Value)
            ZapiszParam("Konfiguracja", "Numer portu Com dla 8300 DOK-IR", NumerCom8300Dok.Value)
            ZapiszParam("Konfiguracja", "Numer portu Com dla 8400 Bluetooth", NumerCom8400Bt.Value)
            ZapiszParam("Konfiguracja", "Numer portu Com dla 8400 VCOM", NumerCom8400VCom.Value)
            If RadioCom8300RS.Checked Then
                ZapiszParam("Konfiguracja", "Domyślne urządzenie/port", "8300 RS-232")
            ElseIf RadioCom8300Dok.Checked Then
                ZapiszParam("Konfiguracja", "Domyślne urządzenie/port", "8300 DOK-IR")
            ElseIf RadioCom8400Bt.Checked Then
                ZapiszParam("Konfiguracja", "Domyślne urządzenie/port", "8400 Bluetooth")
            Else
                ZapiszParam("Konfiguracja", "Domyślne urządzenie/port", "8400 VCOM")
            End If
            ' Three separate checks. If no sync option is checked, the stored value is left as it
            ' was.
            If RadioSyncWszystZmiany.Checked Then
                ZapiszParam("Konfiguracja", "Metoda synchronizacji", "wszystkie zmiany")
            End If
            If RadioSyncZmianyPozaStanem.Checked Then
                ZapiszParam("Konfiguracja", "Metoda synchronizacji", "wszystkie zmiany poza stanem magazynu")
            End If
            If RadioSyncZmianyIstotneEtyk.Checked Then
                ZapiszParam("Konfiguracja", "Metoda synchronizacji", "zmiany istotne dla wydruku etykiety")
            End If
            Dim Szyfrowanie As New Szyfrowanie
            ' Pass is written for every authorization mode, and it is the key Load reads back into
            ' TextPass.
            ZapiszParam("Konfiguracja", "Pass", Szyfrowanie.Encrypt(TextPass.Text))
            If CheckKasujBezPytania.Checked Then
                ZapiszParam("Konfiguracja", "Kasuj bez pytania", "Tak")
            Else
                ZapiszParam("Konfiguracja", "Kasuj bez pytania", "Nie")
            End If
            If RadioTrust.Checked Then
                ZapiszParam("Konfiguracja", "Autoryzacja", "Połączenie zaufane")
            ElseIf RadioDsn.Checked Then
                ZapiszParam("Konfiguracja", "Autoryzacja", "z konfiguracji ODBC")
            Else
                ' The user-and-password mode also writes the extra Użytkownik and Hasło keys.
                ZapiszParam("Konfiguracja", "Autoryzacja", "Użytkownik i hasło")
                ZapiszParam("Konfiguracja", "Użytkownik", TextUser.Text)
                ZapiszParam("Konfiguracja", "Hasło", Szyfrowanie.Encrypt(TextPass.Text))
            End If
            ' Hasło is also written in connection-string mode, because the password fills the
            ' %%pass% placeholder.
            If RadioConnectionString.Checked Then
                ZapiszParam("Konfiguracja", "Hasło", Szyfrowanie.Encrypt(TextPass.Text))
            End If
            If RadioODBCuser.Checked Then
                ZapiszParam("Konfiguracja", "Typ połączenia", "ODBC użytkownika")
            End If
            If RadioODBCsys.Checked Then
                ZapiszParam("Konfiguracja", "Typ połączenia", "ODBC systemowe")
            End If
            If RadioConnectionString.Checked Then
                ZapiszParam("Konfiguracja", "Typ połączenia", "Connection String")
            End If
            ZapiszParam("Konfiguracja", "Baza danych", ComboName.Text)
            ZapiszParam("Konfiguracja", "Program magazynowy", TextProgramMag.Text)
            ZapiszParam("Konfiguracja", "Zapytanie SQL", TextSQL.Text)
            ' Reached only when every write has succeeded.
            Me.Close()
        Catch ex As Exception
            MessageBox.Show("Wystąpił błąd przy zapisie konfiguracji" & vbCrLf & "(" & ex.Message & ")", "Uwaga", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Try
    End Sub

    Private Sub ButAnuluj_Click(sender As Object, e As EventArgs) Handles ButAnuluj.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Keeps the enabled state of the groups and test buttons identical to the checkbox, the same
    ''' rule Load applies.
    ''' </summary>
    Private Sub CheckKompTransmis_CheckedChanged(sender As Object, e As EventArgs) Handles CheckKompTransmis.CheckedChanged
        GroupDB.Enabled = CheckKompTransmis.Checked
        GroupCom.Enabled = CheckKompTransmis.Checked
        GroupOpcje.Enabled = CheckKompTransmis.Checked
        GroupSQL.Enabled = CheckKompTransmis.Checked
        ButTest.Enabled = CheckKompTransmis.Checked
        ButTestCom.Enabled = CheckKompTransmis.Checked
    End Sub

    ''' <summary>
    ''' Lets the user pick the shared folder for collector files. Cancelling keeps the previous
    ''' text.
    ''' </summary>
    Private Sub ButWskazKatalogPlikow_Click(sender As Object, e As EventArgs) Handles ButWskazKatalogPlikow.Click
        Dim Folder As New FolderBrowserDialog
        Folder.ShowNewFolderButton = True
        Folder.Description = "Wybierz katalog dla plików inwentaryzatora" & vbCrLf & _
                           "W nim powstaną katalogi:" & vbCrLf & _
                           " - nowe - katalog na pliki odczytane z inwentaryzatora" & vbCrLf & _
                           " - stare - katalog na pliki już załądowane do programu (jako kopia)" & vbCrLf & _
                           "Powienien to byc wspólny dla wszystkich komputerów z KC-Firma"

        If Folder.ShowDialog() = Windows.Forms.DialogResult.OK Then
            ' Only files directly inside the folder count; a folder holding only subfolders is
            ' accepted without a question.
            If System.IO.Directory.GetFiles(Folder.SelectedPath & "\").Length > 0 Then
                If MessageBox.Show("Wskazany katalog zawiera jakieś pliki." & vbCrLf & _
                                   "Czy napewno ustawić ten katalog?", "Uwaga", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then
                    TextKatalogDlaPlikow.Text = Folder.SelectedPath
                End If
            Else
                TextKatalogDlaPlikow.Text = Folder.SelectedPath
            End If
        End If


    End Sub

    ''' <summary>
    ''' Runs TextSQL through DajPolaczenie and fills a FormWynikSQL grid. It reports missing
    ''' required and optional columns and returns the row count, or 0 when no rows come back or when
    ''' an error is swallowed. OknoSQL refreshes an existing window instead of creating one, and
    ''' BezBleduItabeli suppresses both showing the window and rethrowing errors.
    ''' </summary>
    Friend Function TestTow(Optional ByVal BezBleduItabeli As Boolean = False, Optional ByVal OknoSQL As FormWynikSQL = Nothing) As Integer
        TestTow = 0
        ' DoEvents lets the wait label paint before the blocking query starts.
        LblProszeCzekac.Visible = True
        Application.DoEvents()
        Dim ConnEANSKAN As Odbc.OdbcConnection = Nothing
        Try
            Dim SQLCzytajTow As Odbc.OdbcCommand
            Dim Reader As Odbc.OdbcDataReader
            Dim SQLBrakOpcjonalne, SQLBrak As String
            Dim OknoWynikSQL As FormWynikSQL
            Dim LiczbaPozycji As Integer
            Dim ErrJednostkaInd, ErrJedPrzeliczInd, ErrProducenInd, ErrStanInd, ErrIndex As Boolean
            Dim ErrNazwaInd, ErrKodInd, ErrCenaInd, ErrCenaZakInd, ErrStawkaVat, ErrPrzeliczInd, ErrDataZmiany As Boolean
            Dim tablica As String
            ConnEANSKAN = DajPolaczenie()
            SQLCzytajTow = New Odbc.OdbcCommand
            SQLCzytajTow.Connection = ConnEANSKAN
            ' Seven seconds, the same limit DajPolaczenie uses for opening the connection.
            SQLCzytajTow.CommandTimeout = 7
            SQLCzytajTow.CommandText = TextSQL.Text
            Reader = SQLCzytajTow.ExecuteReader()
            ' When the query returns no rows, no window is built and the count stays 0.
            If Reader.HasRows = False Then
                MessageBox.Show("Połączenie nawiązane pomyślnie" & vbCrLf & "Zapytanie SQL poprawne, ale nie zwróciło danych", "Uwaga", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Else
                If OknoSQL Is Nothing Then
                    OknoWynikSQL = New FormWynikSQL
                Else
                    OknoWynikSQL = OknoSQL
                    ' An existing window has its grid hidden and emptied first, so the old columns
                    ' and rows do not mix with the new result.
                    OknoWynikSQL.DataGridViewWynik.Visible = False
                    OknoWynikSQL.DataGridViewWynik.Rows.Clear()
                    OknoWynikSQL.DataGridViewWynik.Columns.Clear()
                    Application.DoEvents()
                End If
                'dodanie nagłówków################################################################################################################
                tablica = ""
                ErrKodInd = False
                ErrNazwaInd = False
                ErrCenaInd = False
                ErrCenaZakInd = False
                ErrStanInd = False
                ErrStawkaVat = False
                ErrJednostkaInd = False
                ErrPrzeliczInd = False
                ErrJedPrzeliczInd = False
                ErrDataZmiany = False
                ErrProducenInd = False
                ErrIndex = False
                ' Each flag turns True when its column is present. Comparison is on lowercased
                ' names, so "KOD" and "Kod" both match "kod".
                For i As Integer = 0 To Reader.FieldCount - 1
                    OknoWynikSQL.DataGridViewWynik.Columns.Add(Reader.GetName(i), Reader.GetName(i))

                    If Reader.GetName(i).ToLower = "nazwa" Then
                        ErrNazwaInd = True
                    End If
                    If Reader.GetName(i).ToLower = "kod" Then
                        ErrKodInd = True
                    End If
                    If Reader.GetName(i).ToLower = "cenadet" Then
                        ErrCenaInd = True
                    End If
                    If Reader.GetName(i).ToLower = "cenazak" Then
                        ErrCenaZakInd = True
                    End If
                    If Reader.GetName(i).ToLower = "stan" Then
                        ErrStanInd = True
                    End If
                    If Reader.GetName(i).ToLower = "stawkavat" Then
                        ErrStawkaVat = True
                    End If
                    If Reader.GetName(i).ToLower = "jednostka" Then
                        ErrJednostkaInd = True
                    End If
                    If Reader.GetName(i).ToLower = "przelicznik" Then
                        ErrPrzeliczInd = True
                    End If
                    If Reader.GetName(i).ToLower = "jednostkaprzelicz" Then
                        ErrJedPrzeliczInd = True
                    End If
                    If Reader.GetName(i).ToLower = "datazmiany" Then
                        ErrDataZmiany = True
                    End If
                    If Reader.GetName(i).ToLower = "producent" Then
                        ErrProducenInd = True
                    End If
                    If Reader.GetName(i).ToLower = "indeks" Then
                        ErrIndex = True
                    End If
                Next
                'dodanie wartości######################################################################################################################################
                LiczbaPozycji = 0
                ' One buffer sized to the column count, refilled for each row.
                Dim Wartosci(Reader.FieldCount - 1) As Object
                Do While Reader.Read
                    ' A new window receives only the first 200 rows (indexes 0 to 199), while a
                    ' reused window receives all of them. Counting continues over every row either
                    ' way.
                    If LiczbaPozycji < 200 Or OknoSQL IsNot Nothing Then
                        For i As Integer = 0 To Reader.FieldCount - 1
                            Wartosci(i) = Reader(i)
                        Next
                        OknoWynikSQL.DataGridViewWynik.Rows.Add(Wartosci)
                    End If
                    LiczbaPozycji += 1
                Loop
                TestTow = LiczbaPozycji

                'sprawdzenie czy jakies nazwy kolumn sie nie zgadzaja######################################################################################################################################

                tablica = "Połączenie nawiązane pomyślnie" & vbCrLf & "Zapytanie SQL poprawne"

                SQLBrak = ""
                ' Kod, CenaDet, Nazwa and Indeks are the required columns; a missing one turns the
                ' message red.
                If ErrKodInd = False Then
                    SQLBrak = SQLBrak & ", Kod"
                End If
                If ErrCenaInd = False Then
                    SQLBrak = SQLBrak & ", CenaDet"
                End If
                If ErrNazwaInd = False Then
                    SQLBrak = SQLBrak & ", Nazwa"
                End If
                If ErrIndex = False Then
                    SQLBrak = SQLBrak & ", Indeks"
                End If
                If SQLBrak <> "" Then
                    ' Substring(2) drops the leading ", ". For example, if Kod and Nazwa are
                    ' missing, ", Kod, Nazwa" becomes "Kod, Nazwa", which still contains a comma,
                    ' so the plural wording is chosen.
                    tablica = tablica & vbCrLf & "ale brakuje " & IIf(SQLBrak.Substring(2).Contains(","), "obowiązkowych pól: ", "obowiązkowego pola: ") & SQLBrak.Substring(2)
                End If

                tablica = tablica & vbCrLf & vbCrLf & "Liczba wszystkich pozycji: " & LiczbaPozycji
                ' The note appears only above 200 rows; exactly 200 rows are all shown, with no
                ' note.
                If LiczbaPozycji > 200 And OknoSQL Is Nothing Then
                    tablica = tablica & vbCrLf & "a wyświetlonych jest tylko 200 pierwszych."
                End If

                ' These optional columns only produce a warning; the text says the collector will
                ' show blanks in their place.
                SQLBrakOpcjonalne = ""
                If ErrCenaZakInd = False Then
                    SQLBrakOpcjonalne = SQLBrakOpcjonalne & ", CenaZak"
                End If
                If ErrStanInd = False Then
                    SQLBrakOpcjonalne = SQLBrakOpcjonalne & ", Stan"
                End If
                If ErrStawkaVat = False Then
                    SQLBrakOpcjonalne = SQLBrakOpcjonalne & ", StawkaVAT"
                End If
                If ErrJednostkaInd = False Then
                    SQLBrakOpcjonalne = SQLBrakOpcjonalne & ", Jednostka"
                End If
                If ErrPrzeliczInd = False Then
                    SQLBrakOpcjonalne = SQLBrakOpcjonalne & ", Przelicznik"
                End If
                If ErrJedPrzeliczInd = False Then
                    SQLBrakOpcjonalne = SQLBrakOpcjonalne & ", JednostkaPrzelicz"
                End If
                If ErrDataZmiany = False Then
                    SQLBrakOpcjonalne = SQLBrakOpcjonalne & ", DataZmiany"
                End If
                If ErrProducenInd = False Then
                    SQLBrakOpcjonalne = SQLBrakOpcjonalne & ", Producent"
                End If
                If SQLBrakOpcjonalne <> "" Then
                    tablica = tablica & vbCrLf & vbCrLf & "W zapytaniu SQL nie podano " & IIf(SQLBrakOpcjonalne.Substring(2).Contains(","), "opcjonalnych pól: ", "opcjonalnego pola: ") & SQLBrakOpcjonalne.Substring(2) & "," _
                    & vbCrLf & "więc kolektorze będzie w " & IIf(SQLBrakOpcjonalne.Substring(2).Contains(","), "tych miejscach", "tym miejscu") & " pusto"
                End If

                OknoWynikSQL.LabelWynik.Text = tablica
                ' Red for missing required columns, dark orange when only optional ones are
                ' missing. Otherwise the label's colour is not changed here.
                If SQLBrak <> "" Then
                    OknoWynikSQL.LabelWynik.ForeColor = Color.Red
                ElseIf SQLBrakOpcjonalne <> "" Then
                    OknoWynikSQL.LabelWynik.ForeColor = Color.DarkOrange
                End If
                ' A new window gets the ButDod button and a back reference to this form through
                ' OknoKonfig. A reused window is shown with its grid made visible again.
                If OknoSQL Is Nothing Then
                    OknoWynikSQL.ButDod.Visible = True
                    OknoWynikSQL.ButOk.Text = "Zamknij"
                    OknoWynikSQL.OknoKonfig = Me
                Else
                    OknoWynikSQL.ButDod.Visible = False
                    OknoWynikSQL.ButOk.Text = "OK"
                    OknoWynikSQL.DataGridViewWynik.Visible = True
                End If
                ' ButZapisz_Click passes True here, so the window is built but never shown.
                If BezBleduItabeli = False Then
                    OknoWynikSQL.Show()
                End If
            End If

            Reader.Close()
            ConnEANSKAN.Close()
        Catch ex As Exception
            ' On failure the wait label is hidden and an open connection is closed before the
            ' error is passed on or swallowed.
            LblProszeCzekac.Visible = False
            If ConnEANSKAN IsNot Nothing Then ConnEANSKAN.Close()
            ' The error is rethrown only when the caller wants it; with BezBleduItabeli set, the
            ' result stays 0.
            If BezBleduItabeli = False Then
                Throw ex
            End If
        End Try
        LblProszeCzekac.Visible = False
        Application.DoEvents()
    End Function

    ''' <summary>
    ''' The interactive test: it shows the result window, and any error surfaces as a message box.
    ''' </summary>
    Private Sub ButTest_Click(sender As Object, e As EventArgs) Handles ButTest.Click
        Try
            TestTow()
        Catch ex As Exception
            ' Translates the common SQL Server login-failure phrase so the message reads in
            ' Polish.
            MessageBox.Show("Wystąpił błąd podczas połączenia z bazą danych" & vbCrLf & "(" & ex.Message.Replace("Login failed for user", "Błąd logowania dla użytkownika") & ")", "Uwaga", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Try
    End Sub

    ''' <summary>
    ''' Writes one string under the application key and group, creating the key if needed. Text
    ''' containing CRLF is stored as a multi-string value, one line per element.
    ''' </summary>
    Friend Sub ZapiszParam(ByVal Grupa As String, ByVal NazwaParam As String, ByVal WartoscParam As String)
        Dim Klucz As RegistryKey
        Try
            Klucz = Registry.CurrentUser.CreateSubKey("SOFTWARE\\PELRIMEX\\" & NazwaApl & "\\" & Grupa, RegistryKeyPermissionCheck.ReadWriteSubTree)
            ' For example, "SELECT a" + CRLF + "FROM t" becomes the CR-separated text and then the
            ' array {"SELECT a", "FROM t"}. OdczytParam joins that array back with CRLF.
            If WartoscParam.Contains(vbCrLf) Then
                Klucz.SetValue(NazwaParam, WartoscParam.Replace(vbCrLf, vbCr).Split(vbCr), RegistryValueKind.MultiString)
            Else
                Klucz.SetValue(NazwaParam, WartoscParam)
            End If

        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Returns WartoscDomyslna when either the group key or the value is missing. A multi-string
    ''' value is joined back into one CRLF-separated string.
    ''' </summary>
    Friend Function OdczytParam(ByVal Grupa As String, ByVal NazwaParam As String, ByVal WartoscDomyslna As String) As String
        Dim Klucz As RegistryKey
        Try
            Klucz = Registry.CurrentUser.OpenSubKey("SOFTWARE\\PELRIMEX\\" & NazwaApl & "\\" & Grupa, False)
            If Klucz Is Nothing Then
                Return WartoscDomyslna
            Else
                Dim Obiekt As Object = Klucz.GetValue(NazwaParam, WartoscDomyslna)
                If IsArray(Obiekt) Then
                    Return ArrayToStringCrLf(Obiekt)
                Else
                    Return CStr(Obiekt)
                End If

            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Joins the array lines with CRLF. Each line is prefixed with CRLF and the first two
    ''' characters are then cut: {"a","b"} becomes CRLF a CRLF b, then "a" CRLF "b". An empty array
    ''' leaves "", and Substring(2) on it throws.
    ''' </summary>
    Private Function ArrayToStringCrLf(ByVal MultiString As Object) As String
        Dim WartLinia As String
        ArrayToStringCrLf = ""
        For Each WartLinia In MultiString
            ArrayToStringCrLf &= vbCrLf & WartLinia
        Next
        Return ArrayToStringCrLf.Substring(2)
    End Function

    ''' <summary>
    ''' Opens the port of the chosen device, sends STATUS and waits up to about two seconds for a
    ''' reply containing OK-STATUS. The result, or a diagnosis, is reported in a message box.
    ''' </summary>
    Private Sub ButTestCom_Click(sender As Object, e As EventArgs) Handles ButTestCom.Click
        Try
            If RadioCom8300RS.Checked Then
                SerialPortCom.PortName = "COM" & NumerCom8300RS.Value
                ' Baud rates come from registry keys that this form never edits, with defaults of
                ' 115200, or 38400 for DOK-IR. The text is converted to Integer on assignment.
                SerialPortCom.BaudRate = OdczytParam("Konfiguracja", "Prędkość portu Com dla 8300 RS-232", "115200")
            ElseIf RadioCom8300Dok.Checked Then
                SerialPortCom.PortName = "COM" & NumerCom8300Dok.Value
                SerialPortCom.BaudRate = OdczytParam("Konfiguracja", "Prędkość portu Com dla 8300 DOK-IR", "38400")
            ElseIf RadioCom8400Bt.Checked Then
                SerialPortCom.PortName = "COM" & NumerCom8400Bt.Value
                SerialPortCom.BaudRate = OdczytParam("Konfiguracja", "Prędkość portu Com dla 8400 Bluetooth", "115200")
            Else
                SerialPortCom.PortName = "COM" & NumerCom8400VCom.Value
                SerialPortCom.BaudRate = OdczytParam("Konfiguracja", "Prędkość portu Com dla 8400 VCOM", "115200")
            End If
            ' If the port is missing or busy, Open throws and the outer Catch reports the failure
            ' to open the port.
            SerialPortCom.Open()
            Try
                Dim STR As String = ""
                Dim Licznik As Integer
                Dim ZakonczOK As Boolean = False

                Licznik = 0
                ' The command is terminated with CR. The reply is accumulated across reads because
                ' it may arrive in several pieces.
                SerialPortCom.Write("STATUS" & vbCr)
                ' At most 20 polls with a 100 ms pause between them, so the wait is about 2
                ' seconds beyond the time spent reading.
                Do While Licznik < 20
                    Do While SerialPortCom.BytesToRead > 0
                        STR &= SerialPortCom.ReadExisting
                    Loop
                    If STR.IndexOf("OK-STATUS") >= 0 Then
                        ZakonczOK = True
                        Exit Do
                    Else
                        Threading.Thread.Sleep(100)
                    End If
                    Licznik += 1
                Loop

                If ZakonczOK Then
                    MessageBox.Show(STR, "Test", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Else
                    ' No bytes at all means the collector did not answer. Any other text without
                    ' OK-STATUS means some other device answered.
                    If STR = "" Then
                        MessageBox.Show("Brak komunikacji z kolektorem", "Błąd", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    Else
                        MessageBox.Show("Nie rozpoznane urządzenie", "Błąd", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    End If
                End If
            Catch ex As Exception
                MessageBox.Show("Błąd komunikacji z kolektorem" & vbCrLf & ex.Message, "Błąd", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End Try
            ' Placed after the inner Try, so the port is closed both after a successful exchange
            ' and after a communication error.
            SerialPortCom.Close()
        Catch ex As Exception
            MessageBox.Show("Błąd otwarcia portu" & vbCrLf & ex.Message, "Błąd", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Try
    End Sub

    ''' <summary>
    ''' Connection-string mode: the combo holds a full string rather than a DSN name. The login
    ''' fields are disabled and the password stays enabled only to fill %%pass%.
    ''' </summary>
    Private Sub RadioConnectionString_CheckedChanged(sender As Object, e As EventArgs) Handles RadioConnectionString.CheckedChanged
        If RadioConnectionString.Checked Then
            LabelNazwaODBCConStr.Text = "&Connection string"
            LabelInfoOHasle.Visible = True
            RadioTrust.Enabled = False
            RadioAuth.Enabled = False
            RadioDsn.Enabled = False
            TextUser.Enabled = False
            TextPass.Enabled = True
            ComboName.DropDownWidth = 800
        Else
            LabelNazwaODBCConStr.Text = "&Nazwa połączenia ODBC"
            LabelInfoOHasle.Visible = False
            RadioTrust.Enabled = True
            RadioAuth.Enabled = True
            RadioDsn.Enabled = True
            TextUser.Enabled = True
            TextPass.Enabled = True
            ComboName.DropDownWidth = 420
        End If
    End Sub

    ''' <summary>
    ''' Runs for both the radio that loses the check and the one that gains it. Each call tests the
    ''' current state, so the list is refilled for the newly selected type.
    ''' </summary>
    Private Sub RadioODBC_CheckedChanged(sender As Object, e As EventArgs) Handles RadioODBCuser.CheckedChanged,
RadioODBCsys.CheckedChanged, RadioConnectionString.CheckedChanged
        If RadioODBCsys.Checked Then
            WypelnijComboODBC(True)
        End If
        If RadioODBCuser.Checked Then
            WypelnijComboODBC(False)
        End If
        If RadioConnectionString.Checked Then
            WypelnijComboConnectionString()
        End If
    End Sub

    ''' <summary>
    ''' Lists DSN names as the subkeys of ODBC.INI, read from LocalMachine for system DSNs or from
    ''' CurrentUser for user DSNs. If the key cannot be opened, the existing list is left untouched.
    ''' </summary>
    Public Sub WypelnijComboODBC(ByVal Systemowe As Boolean)
        Try
            Dim Klucz As RegistryKey
            If Systemowe Then
                Klucz = Registry.LocalMachine.OpenSubKey("SOFTWARE\\ODBC\\ODBC.INI", False)
            Else
                Klucz = Registry.CurrentUser.OpenSubKey("SOFTWARE\\ODBC\\ODBC.INI", False)
            End If

            If Klucz IsNot Nothing Then
                ComboName.Items.Clear()
                ComboName.Items.AddRange(Klucz.GetSubKeyNames)
            End If
        Catch ex As Exception
            MessageBox.Show("Brak możliwości pobrania listy połączeń ODBC" & vbCrLf & ex.Message, "Błąd", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Try
    End Sub

    ''' <summary>
    ''' Offers editable connection-string templates. The %%pass% token is replaced with TextPass by
    ''' DajPolaczenie, and the other placeholder words must be edited by hand.
    ''' </summary>
    Public Sub WypelnijComboConnectionString()
        ComboName.Items.Clear()
        ComboName.Items.Add("Driver={SQL Native Client};Server=Nazwa_Komputera;Database=Baza_Danych;Trusted_Connection=yes;")
        ComboName.Items.Add("Driver={SQL Server};Server=Nazwa_Komputera;Database=Baza_Danych;Uid=Nazwa_użytkownika;Pwd=%%pass%;")
        ComboName.Items.Add("Driver={SQL Server Native Client 10.0};Server=Nazwa_Komputera;Database=Baza_Danych;Uid=Nazwa_użytkownika;Pwd=%%pass%;")
        ComboName.Items.Add("Driver={SQL Server Native Client 10.0};Server=Nazwa_Komputera;Database=Baza_Danych;Trusted_Connection=yes;")
        ComboName.Items.Add("Driver=Firebird/InterBase(r) driver;Uid=SYSDBA;Pwd=masterkey; DbName=d:\Katalog\Baza.fdb;")
        ComboName.Items.Add("Driver={PostgreSQL};Server=Adres_IP;Port=5432;Database=Baza_Danych;Uid=Nazwa_użytkownika;Pwd=%%pass%;")
        ComboName.Items.Add("Driver={MySQL ODBC 5.1 Driver};Server=localhost;Database=Baza_Danych; User=Nazwa_użytkownika;Password=%%pass%;Option=3;")
        ComboName.Items.Add("Driver={MySQL ODBC 5.1 Driver};Server=Adres_IP;Port=3306;Database=Baza_Danych;User=Nazwa_użytkownika; Password=%%pass%;Option=3;")
        ComboName.Items.Add("Driver={Microsoft Access Driver (*.mdb)};Dbq=C:\Baza.mdb;Uid=Admin;Pwd=;")
        ComboName.Items.Add("Driver={Microsoft Access Driver (*.mdb, *.accdb)};Dbq=C:\Baza.accdb;Uid=Admin;Pwd=;")
        ComboName.Items.Add("Driver={Microsoft Visual FoxPro Driver};SourceType=DBC;SourceDB=c:\myvfpdb.dbc;Exclusive=No;NULL=NO;Collate=Machine;BACKGROUNDFETCH=NO;DELETED=NO;")
        ComboName.Items.Add("Driver={Microsoft Visual FoxPro Driver};SourceType=DBF;SourceDB=c:\myvfpdbfolder;Exclusive=No;Collate=Machine;NULL=NO;DELETED=NO;BACKGROUNDFETCH=NO;")
    End Sub

    ''' <summary>
    ''' The user and password boxes are enabled only for user-and-password login. Trusted and DSN
    ''' modes take credentials from elsewhere.
    ''' </summary>
    Private Sub RadioAuthTrust_CheckedChanged(sender As Object, e As EventArgs) Handles RadioAuth.CheckedChanged,
        RadioTrust.CheckedChanged, RadioDsn.CheckedChanged
        TextUser.Enabled = RadioAuth.Checked
        TextPass.Enabled = RadioAuth.Checked
    End Sub

    Private Zaladowane As Boolean = False
    ''' <summary>
    ''' Builds and opens an ODBC connection from the current form state, using a connection string,
    ''' a trusted SQL Server connection derived from a DSN, a plain DSN, or a DSN with user and
    ''' password. The caller owns the open connection and must close it, as TestTow does.
    ''' </summary>
    Public Function DajPolaczenie() As Odbc.OdbcConnection
        Try
            Dim Conn As New Odbc.OdbcConnection
            Conn.ConnectionTimeout = 7
            If RadioConnectionString.Checked Then
                ' Every %%pass% in the chosen template is replaced by the typed password.
                Conn.ConnectionString = ComboName.Text.Replace("%%pass%", TextPass.Text)
            Else
                If RadioTrust.Checked Then
                    Dim Baza, Serwer, RejestrDB As String
                    RejestrDB = ""
                    Baza = ""
                    Serwer = ""
                    Dim Klucz As RegistryKey
                    ' A trusted connection reads the DSN's own registry key, from CurrentUser for
                    ' user DSNs and from LocalMachine otherwise.
                    If RadioODBCuser.Checked Then
                        Klucz = Registry.CurrentUser.OpenSubKey("SOFTWARE\\ODBC\\ODBC.INI\\" & ComboName.Text, False)
                    Else
                        Klucz = Registry.LocalMachine.OpenSubKey("SOFTWARE\\ODBC\\ODBC.INI\\" & ComboName.Text, False)
                    End If
                    If Klucz Is Nothing Then
                        Throw New Exception("Brak podanego ODBC")
                    End If
                    ' The Database and Server values stored in the DSN are copied into a new
                    ' driver-based string.
                    Baza = Klucz.GetValue("Database")
                    Serwer = Klucz.GetValue("Server")
                    Try
                        ' The Driver value is a path to the driver file. For example,
                        ' "...\sqlncli11.dll" becomes "SQLNCLI11". When the value is missing,
                        ' GetFileNameWithoutExtension returns Nothing, ToUpper throws, and the SQL
                        ' Server-only message is raised instead.
                        RejestrDB = System.IO.Path.GetFileNameWithoutExtension(Klucz.GetValue("Driver")).ToUpper
                    Catch ex As Exception
                        Throw New Exception("Połączenie zaufane tylko dla Microsoft SQL Server 2005, 2008, 2012 i 2014")
                    End Try

                    ' The versioned names are tested first because "SQLNCLI" is a prefix of both.
                    ' Tested first, "SQLNCLI" would map 10 and 11 to the generic client.
                    If RejestrDB.StartsWith("SQLNCLI10") Then
                        Conn.ConnectionString = "Driver={SQL Server Native Client 10.0};Server=" & Serwer & ";Database=" & Baza & ";Trusted_Connection=yes;"
                    ElseIf RejestrDB.StartsWith("SQLNCLI11") Then
                        Conn.ConnectionString = "Driver={SQL Server Native Client 11.0};Server=" & Serwer & ";Database=" & Baza & ";Trusted_Connection=yes;"
                    ElseIf RejestrDB.StartsWith("SQLNCLI") Then
                        Conn.ConnectionString = "Driver={SQL Native Client};Server=" & Serwer & ";Database=" & Baza & ";Trusted_Connection=yes;"
                    ElseIf RejestrDB.StartsWith("SQLSRV32") Then
                        Conn.ConnectionString = "Driver={SQL Server};Server=" & Serwer & ";Database=" & Baza & ";Trusted_Connection=yes;"
                    Else
                        Throw New Exception("Połączenie zaufane tylko dla Microsoft SQL Server 2005, 2008, 2012 i 2014")
                    End If


                ElseIf RadioDsn.Checked Then
                    ' Relies on credentials stored in the DSN itself.
                    Conn.ConnectionString = "DSN=" & ComboName.Text
                Else
                    ' Appends the typed user and password to the DSN name.
                    Conn.ConnectionString = "DSN=" & ComboName.Text & ";Uid=" & TextUser.Text & ";Pwd=" & TextPass.Text
                End If
            End If

            ' Open fails after seven seconds at most. Any exception is passed to the caller.
            Conn.Open()

            Return Conn
        Catch ex As Exception
            Throw ex
        End Try

    End Function
End Class
