''' <summary>
''' Exercises the configuration form FormKonfig through its controls. Each test clears the settings
''' with Przygotuj, opens the form with Otworz, fills fields and clicks buttons found by control
''' name, then checks the registry through Odczyt, the message boxes gathered in Komunikaty, or the
''' FormWynikSQL window that the database test button opens. Because controls are reached only by
''' name, renaming one in the form breaks these tests at run time, not at compile time. The query
''' tests go through a real ODBC connection to the sample database, which holds five products, and
''' the DSN tests register their DSNs first with ZarejestrujDsn.
''' </summary>
Public Class TestyKonfig
    ''' <summary>
    ''' Returns plain Control, enough for reading and writing Text or Enabled on any kind of
    ''' control.
    ''' </summary>
    Private Shared Function Pole(Okno As Form, Nazwa As String) As Control
        Return Kontrolka(Of Control)(Okno, Nazwa)
    End Function

    Private Shared Sub Zaznacz(Okno As Form, ParamArray Nazwy() As String)
        For Each Nazwa In Nazwy
            ' Checking a radio button clears the others in its group and raises CheckedChanged;
            ' the tests below show the form reacting to that through its lists and the Enabled
            ' state of fields.
            Kontrolka(Of RadioButton)(Okno, Nazwa).Checked = True
        Next
    End Sub

    ''' <summary>Sets the connection string to the sample database and the query.</summary>
    Private Shared Sub UstawBaze(Okno As Form, SQL As String, Optional HasloBazy As String = Haslo)
        Zaznacz(Okno, "RadioConnectionString")
        ' Polaczenie keeps its %%pass% token, and the database password is entered separately in
        ' TextPass; the test query only succeeds with the correct password there.
        Pole(Okno, "ComboName").Text = Polaczenie
        Pole(Okno, "TextPass").Text = HasloBazy
        Pole(Okno, "TextSQL").Text = SQL
    End Sub

    Private Shared Function OknoWyniku() As FormWynikSQL
        ' Waits, pumping messages, until ButTest's result window appears, and fails after 20
        ' seconds.
        Czekaj(Function() Application.OpenForms.OfType(Of FormWynikSQL).Any())
        Return Application.OpenForms.OfType(Of FormWynikSQL).First()
    End Function

    Private Shared Function Siatka(Okno As FormWynikSQL) As DataGridView
        Return Kontrolka(Of DataGridView)(Okno, "DataGridViewWynik")
    End Function

    <Fact>
    Public Sub Zapisz_ZapisujeUstawieniaIPokazujeJePonownie()
        Przygotuj()
        Using Okno = Otworz(Of FormKonfig)()
            Pole(Okno, "TextKatalogDlaPlikow").Text = Katalog
            UstawBaze(Okno, ZapytanieSQL)
            Pole(Okno, "TextProgramMag").Text = "Magazyn testowy"
            ' Two radio buttons from different groups, port type and sync method, can be set in
            ' one call.
            Zaznacz(Okno, "RadioCom8300Dok", "RadioSyncZmianyPozaStanem")
            Kontrolka(Of NumericUpDown)(Okno, "NumerCom8300Dok").Value = 4
            Kontrolka(Of CheckBox)(Okno, "CheckKasujBezPytania").Checked = False
            Klik(Okno, "ButZapisz")
            ' A successful save closes and disposes the form.
            Assert.True(Okno.IsDisposed)
        End Using
        ' No box appears, so no overflow warning is raised for this five-row query, unlike
        ' Zapisz_OstrzegaPrzedPrzepelnieniemKolektora.
        Assert.Empty(Komunikaty)
        Assert.Equal(Katalog, Odczyt("Katalog Plików"))
        Assert.Equal(Polaczenie, Odczyt("Baza danych"))
        ' Choices are stored as display texts, not indexes: the 8300 DOK-IR option as "8300
        ' DOK-IR", the port number as the string "4", check boxes as "Tak" or "Nie".
        Assert.Equal("Connection String", Odczyt("Typ połączenia"))
        ' "Tak" is saved even though this test never touches CheckKompTransmis, so the box starts
        ' checked when no setting exists.
        Assert.Equal("Tak", Odczyt("Transmisyjny"))
        Assert.Equal("8300 DOK-IR", Odczyt("Domyślne urządzenie/port"))
        Assert.Equal("4", Odczyt("Numer portu Com dla 8300 DOK-IR"))
        Assert.Equal("wszystkie zmiany poza stanem magazynu", Odczyt("Metoda synchronizacji"))
        Assert.Equal("Nie", Odczyt("Kasuj bez pytania"))
        Assert.Equal("Magazyn testowy", Odczyt("Program magazynowy"))
        ' The multi-line query is saved as an array of lines; Odczyt returns it as a String() and
        ' Assert.Equal compares the elements.
        Assert.Equal(ZapytanieSQL.Split({vbCrLf}, StringSplitOptions.None), Odczyt("Zapytanie SQL"))
        ' The password is kept under two names, Hasło and Pass; neither may contain the plain
        ' text, and Szyfrowanie.Decrypt must give it back.
        For Each Nazwa In {"Hasło", "Pass"}
            Assert.DoesNotContain(Haslo, CStr(Odczyt(Nazwa)))
            Assert.Equal(Haslo, New EtDruk_Konfig.Szyfrowanie().Decrypt(Odczyt(Nazwa)))
        Next

        ' Reopening proves the round trip, including the password decrypted into TextPass and the
        ' query lines rejoined with vbCrLf.
        Using Okno = Otworz(Of FormKonfig)()
            Assert.Equal(Katalog, Pole(Okno, "TextKatalogDlaPlikow").Text)
            Assert.Equal(Polaczenie, Pole(Okno, "ComboName").Text)
            Assert.Equal(Haslo, Pole(Okno, "TextPass").Text)
            Assert.Equal(ZapytanieSQL, Pole(Okno, "TextSQL").Text)
            Assert.Equal("Magazyn testowy", Pole(Okno, "TextProgramMag").Text)
            ' NumericUpDown.Value is Decimal, hence 4D.
            Assert.Equal(4D, Kontrolka(Of NumericUpDown)(Okno, "NumerCom8300Dok").Value)
            For Each Nazwa In {"RadioConnectionString", "RadioCom8300Dok", "RadioSyncZmianyPozaStanem"}
                Assert.True(Kontrolka(Of RadioButton)(Okno, Nazwa).Checked, Nazwa)
            Next
            Assert.False(Kontrolka(Of CheckBox)(Okno, "CheckKasujBezPytania").Checked)
        End Using
    End Sub

    <Fact>
    Public Sub Anuluj_ZamykaBezZapisu()
        Przygotuj()
        ' A seeded value shows that cancelling leaves the registry as it was.
        Ustaw("Katalog Plików", "stary")
        Using Okno = Otworz(Of FormKonfig)()
            Pole(Okno, "TextKatalogDlaPlikow").Text = "nowy"
            Klik(Okno, "ButAnuluj")
            Assert.True(Okno.IsDisposed)
        End Using
        Assert.Equal("stary", Odczyt("Katalog Plików"))
        ' Transmisyjny, which a save writes, is absent, so Cancel wrote nothing at all.
        Assert.Null(Odczyt("Transmisyjny"))
    End Sub

    <Fact>
    Public Sub KomputerTransmisyjny_BlokujeGrupyIJestZapisywany()
        Przygotuj()
        Dim Grupy = {"GroupDB", "GroupCom", "GroupOpcje", "GroupSQL", "ButTest", "ButTestCom"}
        Using Okno = Otworz(Of FormKonfig)()
            Dim Transmisyjny = Kontrolka(Of CheckBox)(Okno, "CheckKompTransmis")
            ' Starts by unchecking, because the box is checked by default, so both directions of
            ' the change are exercised.
            Transmisyjny.Checked = False
            ' The two test buttons are disabled together with the four groups.
            Assert.All(Grupy, Sub(Nazwa) Assert.False(Pole(Okno, Nazwa).Enabled, Nazwa))
            Transmisyjny.Checked = True
            Assert.All(Grupy, Sub(Nazwa) Assert.True(Pole(Okno, Nazwa).Enabled, Nazwa))
            Transmisyjny.Checked = False
            Klik(Okno, "ButZapisz")
        End Using
        ' After saving "Nie", the reopened form starts with the groups disabled, so the loaded
        ' value is applied, not only the click.
        Assert.Equal("Nie", Odczyt("Transmisyjny"))
        Using Okno = Otworz(Of FormKonfig)()
            Assert.False(Kontrolka(Of CheckBox)(Okno, "CheckKompTransmis").Checked)
            Assert.All(Grupy, Sub(Nazwa) Assert.False(Pole(Okno, Nazwa).Enabled, Nazwa))
        End Using
    End Sub

    <Fact>
    Public Sub TypPolaczenia_ListyIPolaAutoryzacji()
        Przygotuj()
        ZarejestrujDsn()
        Using Okno = Otworz(Of FormKonfig)()
            Dim Lista = Kontrolka(Of ComboBox)(Okno, "ComboName")
            ' Each DSN list shows only DSNs of its own kind: the system list lacks dsnuzytkownika
            ' here, and the user list below contains it.
            Zaznacz(Okno, "RadioODBCsys")
            Assert.Contains("dsnsystemowe", Lista.Items.Cast(Of String))
            Assert.DoesNotContain("dsnuzytkownika", Lista.Items.Cast(Of String))
            Zaznacz(Okno, "RadioConnectionString")
            ' Connection-string mode fills the list with exactly twelve items.
            Assert.Equal(12, Lista.Items.Count)
            Assert.Equal("&Connection string", Pole(Okno, "LabelNazwaODBCConStr").Text)
            ' In connection-string mode only the password field is enabled.
            Assert.False(Pole(Okno, "TextUser").Enabled)
            Assert.True(Pole(Okno, "TextPass").Enabled)
            Zaznacz(Okno, "RadioODBCuser")
            Assert.Contains("dsnuzytkownika", Lista.Items.Cast(Of String))
            Assert.Equal("&Nazwa połączenia ODBC", Pole(Okno, "LabelNazwaODBCConStr").Text)
            ' RadioAuth enables both user and password; RadioDsn disables both.
            Zaznacz(Okno, "RadioAuth")
            Assert.True(Pole(Okno, "TextUser").Enabled And Pole(Okno, "TextPass").Enabled)
            Zaznacz(Okno, "RadioDsn")
            Assert.False(Pole(Okno, "TextUser").Enabled Or Pole(Okno, "TextPass").Enabled)
        End Using
    End Sub

    <Fact>
    Public Sub TestBazy_PokazujeWynikZapytania()
        Przygotuj()
        Using Okno = Otworz(Of FormKonfig)()
            UstawBaze(Okno, ZapytanieSQL)
            Klik(Okno, "ButTest")
            Using Wynik = OknoWyniku()
                ' Twelve columns match the aliases in ZapytanieSQL, and five rows are the sample
                ' table; row 0 is the lowest id because of ORDER BY id.
                Assert.Equal(12, Siatka(Wynik).Columns.Count)
                Assert.Equal(5, Siatka(Wynik).Rows.Count)
                Assert.Equal("Mleko łaciate 3,2% 1l", Siatka(Wynik).Rows(0).Cells("Nazwa").Value)
                Dim Etykieta = Pole(Wynik, "LabelWynik")
                Assert.Equal("Połączenie nawiązane pomyślnie" & vbCrLf & "Zapytanie SQL poprawne" & vbCrLf & vbCrLf & "Liczba wszystkich pozycji: 5", Etykieta.Text)
                ' The label colour marks severity: red when a required field is missing, dark
                ' orange when only optional ones are, another colour when all are present.
                Assert.NotEqual(Color.Red, Etykieta.ForeColor)
                Assert.NotEqual(Color.DarkOrange, Etykieta.ForeColor)
            End Using
        End Using
    End Sub

    <Fact>
    Public Sub TestBazy_BrakujacePolaLimit200IBledy()
        Przygotuj()
        Using Okno = Otworz(Of FormKonfig)()
            ' Returns 250 rows with only Kod, Nazwa and CenaDet, so the required Indeks is
            ' missing.
            UstawBaze(Okno, "SELECT g AS ""Kod"", 'Towar ' || g AS ""Nazwa"", 1.5 AS ""CenaDet"" FROM generate_series(1, 250) g")
            Klik(Okno, "ButTest")
            Using Wynik = OknoWyniku()
                Dim Etykieta = Pole(Wynik, "LabelWynik")
                ' Only the first 200 rows are shown at first; ButDod loads the remaining 50 and
                ' removes the note from the label.
                Assert.Equal(200, Siatka(Wynik).Rows.Count)
                Assert.Contains("ale brakuje obowiązkowego pola: Indeks", Etykieta.Text)
                Assert.Contains("Liczba wszystkich pozycji: 250" & vbCrLf & "a wyświetlonych jest tylko 200 pierwszych.", Etykieta.Text)
                Assert.Equal(Color.Red, Etykieta.ForeColor)
                Klik(Wynik, "ButDod")
                Assert.Equal(250, Siatka(Wynik).Rows.Count)
                Assert.DoesNotContain("200 pierwszych", Etykieta.Text)
            End Using

            ' Every required field is present but seven optional ones are not; the label lists
            ' them in a fixed order and turns orange.
            UstawBaze(Okno, "SELECT ean AS ""Kod"", nazwa_towaru AS ""Nazwa"", cena_brutto AS ""CenaDet"", symbol AS ""Indeks"", ilosc AS ""Stan"" FROM kartoteka")
            Klik(Okno, "ButTest")
            Using Wynik = OknoWyniku()
                Dim Etykieta = Pole(Wynik, "LabelWynik")
                Assert.Contains("nie podano opcjonalnych pól: CenaZak, StawkaVAT, Jednostka, Przelicznik, JednostkaPrzelicz, DataZmiany, Producent", Etykieta.Text)
                Assert.DoesNotContain("brakuje", Etykieta.Text)
                Assert.Equal(Color.DarkOrange, Etykieta.ForeColor)
            End Using

            ' An unknown column makes the query fail: exactly one error box, and no result window
            ' opens.
            UstawBaze(Okno, "SELECT brak FROM kartoteka")
            Klik(Okno, "ButTest")
            Assert.StartsWith("Wystąpił błąd podczas połączenia z bazą danych", Komunikaty.Single())
            Assert.Empty(Application.OpenForms.OfType(Of FormWynikSQL))
        End Using
    End Sub

    <Fact>
    Public Sub DajPolaczenie_RodzajeAutoryzacji()
        Przygotuj()
        ZarejestrujDsn()
        Using Okno = Otworz(Of FormKonfig)()
            Pole(Okno, "TextSQL").Text = ZapytanieSQL
            ' One radio picks the DSN list and the other the authorization mode.
            Zaznacz(Okno, "RadioODBCuser", "RadioDsn")
            Pole(Okno, "ComboName").Text = "dsnuzytkownika"
            Klik(Okno, "ButTest")
            Using Wynik = OknoWyniku()
                Assert.Equal(5, Siatka(Wynik).Rows.Count)
            End Using

            Zaznacz(Okno, "RadioAuth")
            Pole(Okno, "TextUser").Text = "magazynier"
            Pole(Okno, "TextPass").Text = Haslo
            Klik(Okno, "ButTest")
            ' The window from the valid login is closed at once; no box is expected for it.
            OknoWyniku().Dispose()
            ' A wrong password raises the first of the three boxes counted below, and no result
            ' window opens.
            Pole(Okno, "TextPass").Text = "złe hasło"
            Klik(Okno, "ButTest")

            ' Trusted authorization is refused with the same message for a system DSN and a user
            ' DSN, giving boxes two and three.
            Zaznacz(Okno, "RadioODBCsys", "RadioTrust")
            Pole(Okno, "ComboName").Text = "dsnsystemowe"
            Klik(Okno, "ButTest")
            Zaznacz(Okno, "RadioODBCuser", "RadioTrust")
            Pole(Okno, "ComboName").Text = "dsnuzytkownika"
            Klik(Okno, "ButTest")
            ' Exactly three boxes also proves that the successful runs raised none.
            Assert.Equal(3, Komunikaty.Count)
            Assert.Contains("password authentication failed", Komunikaty(0))
            Assert.Contains("Połączenie zaufane tylko dla Microsoft SQL Server", Komunikaty(1))
            Assert.Contains("Połączenie zaufane tylko dla Microsoft SQL Server", Komunikaty(2))
        End Using
    End Sub

    <Fact>
    Public Sub Haslo_UszkodzoneWczytujeSiePuste()
        Przygotuj()
        ' A Pass value that cannot be decrypted loads as an empty password without any box, while
        ' the user name loads as stored.
        Ustaw("Pass", "to nie jest szyfr", "User", "magazynier")
        Using Okno = Otworz(Of FormKonfig)()
            Assert.Equal("", Pole(Okno, "TextPass").Text)
            Assert.Equal("magazynier", Pole(Okno, "TextUser").Text)
            Assert.Empty(Komunikaty)
        End Using
    End Sub

    <Fact>
    Public Sub TestKolektora_PokazujeStatusAlboBlad()
        Przygotuj()
        Using Okno = Otworz(Of FormKonfig)()
            ' The first click queries the running script with empty memory; the second comes after
            ' Dispose killed it, so opening the port fails.
            Using K As New Kolektor("{}")
                Klik(Okno, "ButTestCom")
            End Using
            Klik(Okno, "ButTestCom")
            Assert.Equal(2, Komunikaty.Count)
            ' The status box separates its lines with bare carriage returns; Records DB is 0
            ' because the memory is empty.
            Assert.StartsWith("S/N:CPT8400-0001" & vbCr & "Program:EtDruk ver.3" & vbCr & "Records DB:0" & vbCr, Komunikaty(0))
            Assert.EndsWith("OK-STATUS" & vbCr, Komunikaty(0))
            Assert.StartsWith("Błąd otwarcia portu", Komunikaty(1))
        End Using
    End Sub

    <Fact>
    Public Sub Zapisz_OstrzegaPrzedPrzepelnieniemKolektora()
        ' The No answers the overflow warning, which cancels the save and leaves the form open.
        Przygotuj(DialogResult.No)
        Ustaw("Katalog Plików", "stary")
        Using Okno = Otworz(Of FormKonfig)()
            Pole(Okno, "TextKatalogDlaPlikow").Text = "nowy"
            ' A 90000-row query triggers the warning, while the five-row query in the save test
            ' does not.
            UstawBaze(Okno, "SELECT g AS ""Kod"" FROM generate_series(1, 90000) g")
            Klik(Okno, "ButZapisz")
            Assert.False(Okno.IsDisposed)
        End Using
        Assert.StartsWith("Wybrana konfiguracja może doprowadzić do przepełnienia pamięci kolektora.", Komunikaty.Single())
        ' Neither the folder nor the query was written, so declining the warning aborts the whole
        ' save.
        Assert.Equal("stary", Odczyt("Katalog Plików"))
        Assert.Null(Odczyt("Zapytanie SQL"))
    End Sub
End Class
