''' <summary>
''' Drives the transfer window FormWeWy against a running collector script and the sample database.
''' Konfiguruj writes a complete working configuration into the registry, Kolektor starts the script
''' on COM7 with a chosen memory, and each test clicks a button and then checks the script's memory
''' through Stan, the files under Pliki, and the boxes in Komunikaty. Sending reads products through
''' the configured query and stores fixed-width records in the collector's towary map; receiving
''' turns DOK and POZ transactions into one text file per document in Nowe. The Using blocks dispose
''' the form before the Kolektor, so the script is stopped only after the window has closed.
''' </summary>
Public Class TestyWeWy
    Private Shared ReadOnly Pliki As String = Path.Combine(Katalog, "pliki")
    Private Shared ReadOnly Nowe As String = Path.Combine(Pliki, "nowe")
    ''' <summary>
    ''' Local copy of the sent database, named after the serial number the script reports: the first
    ''' line is the database date, then one record per product.
    ''' </summary>
    Private Shared ReadOnly KopiaBazy As String = Path.Combine(Application.UserAppDataPath, "Baza CPT8400-0001.txt")
    ''' <summary>
    ''' EANs of three sample products, used as keys into the collector's towary map.
    ''' </summary>
    Private Const Mleko As String = "5901234123457"
    Private Const Ser As String = "5900000000017"
    Private Const Chleb As String = "5907777000015"
    ''' <summary>
    ''' Memory with two documents, a PZ with two lines and an inventory with one; DOK holds
    ''' type|number|date and POZ holds code|quantity.
    ''' </summary>
    Private Const Dokumenty As String = "{""transakcje"": [""DOK|PZ|7/2026|2026-12-01"", ""POZ|5901234123457|2"", ""POZ|5907777000015|1.5"", ""DOK|Inwent.|3|2026-12-02"", ""POZ|5900000000017|4""]}"

    ''' <summary>Settings as the configuration program writes them, the files folder emptied.</summary>
    Private Shared Sub Konfiguruj(ParamArray Pary() As String)
        ' Removing Pliki leaves no files from earlier tests, so the file counts in Nowe hold.
        If Directory.Exists(Pliki) Then Directory.Delete(Pliki, True)
        Directory.CreateDirectory(Pliki)
        ' The port type 8400 VCOM with number 7 matches the COM7 the script opens, and "Kasuj bez
        ' pytania" set to Tak lets received data be deleted without a question.
        Ustaw("Katalog Plików", Pliki, "Baza danych", Polaczenie, "Typ połączenia", "Connection String",
              "Hasło", New EtDruk_Konfig.Szyfrowanie().Encrypt(Haslo), "Transmisyjny", "Tak",
              "Domyślne urządzenie/port", "8400 VCOM", "Numer portu Com dla 8400 VCOM", "7", "Zapytanie SQL", ZapytanieSQL,
              "Program magazynowy", "Magazyn testowy", "Kasuj bez pytania", "Tak")
        ' Pairs given by the test are written last and override the defaults, e.g.
        ' Konfiguruj("Transmisyjny", "Nie").
        Ustaw(Pary)
    End Sub

    Private Shared Function Etykieta(Okno As Form, Nazwa As String) As String
        Return Kontrolka(Of Label)(Okno, Nazwa).Text
    End Function

    Private Shared Function Towary(K As Kolektor) As Dictionary(Of String, Object)
        Return K.Stan()("towary")
    End Function

    <Fact>
    Public Sub Start_BlokujePrzyciskiBezKonfiguracjiIPamietaPolozenie()
        Dim Przyciski = {"ButStatus", "ButOdbierz", "ButSynchronizuj", "PanelWew"}
        ' Resets the answers, opens the window, expects exactly one box containing the text, and
        ' requires every listed control to be disabled.
        Dim Zablokowany = Sub(Komunikat As String)
                              Odpowiadaj()
                              Using Okno = Otworz(Of FormWeWy)()
                                  Assert.Contains(Komunikat, Komunikaty.Single())
                                  Assert.All(Przyciski, Sub(Nazwa) Assert.False(Kontrolka(Of Control)(Okno, Nazwa).Enabled, Nazwa))
                              End Using
                          End Sub
        Przygotuj()
        Zablokowany("nie jest skonfigurowany" & vbCrLf)
        ' An empty files folder counts as unconfigured, just like having no settings at all.
        Konfiguruj("Katalog Plików", "")
        Zablokowany("nie jest skonfigurowany" & vbCrLf)
        Konfiguruj("Transmisyjny", "Nie")
        Zablokowany("Ten komputer nie jest skonfigurowany jako transmisyjny do kolektora.")
        Konfiguruj()
        Odpowiadaj()
        Using Okno = Otworz(Of FormWeWy)()
            Assert.All(Przyciski, Sub(Nazwa) Assert.True(Kontrolka(Of Control)(Okno, Nazwa).Enabled, Nazwa))
            ' Przygotuj emptied the window settings subkey, so 123 and 77 can only come from
            ' saving on this close.
            Okno.Left = 123
            Okno.Top = 77
            Okno.Close()
        End Using
        Using Okno = Otworz(Of FormWeWy)()
            Assert.Equal(123, Okno.Left)
            Assert.Equal(77, Okno.Top)
        End Using
        Assert.Empty(Komunikaty)
    End Sub

    <Fact>
    Public Sub Status_PokazujeStanKolektoraIUstawiaZegar()
        Przygotuj(DialogResult.Yes)
        Konfiguruj()
        ' Clock offset 3600 puts the collector's clock an hour ahead; the two transactions hold 38
        ' characters, 19 each.
        Using K As New Kolektor("{""transakcje"": [""DOK|PZ|1|2026-12-01"", ""POZ|5901234123457|2""], ""data_bazy"": ""2026-12-10 12:00:00"", ""przesuniecie_zegara"": 3600}"),
              Okno = Otworz(Of FormWeWy)()
            Klik(Okno, "ButStatus")
            Assert.Equal("CPT8400-0001", Etykieta(Okno, "LblNumerSeryjny"))
            Assert.Equal("EtDruk ver.3", Etykieta(Okno, "LblWersjaProgramu"))
            Assert.Equal("0", Etykieta(Okno, "LblIleTowarow"))
            Assert.Equal("2", Etykieta(Okno, "LblIleTransakcji"))
            ' Expected free memory is 16000000 less those 38 characters.
            Assert.Equal(CStr(16000000 - 38), Etykieta(Okno, "LblWolnaPamiec"))
            Assert.Equal("2026-12-10 12:00:00", Etykieta(Okno, "LblDataBazyDanychKolekt"))
            Assert.InRange(Date.Parse(Etykieta(Okno, "LblDataSystKolektora")), Now.AddMinutes(59), Now.AddHours(1))
            ' The Yes queued in Przygotuj accepts setting the clock, after which the script's
            ' offset is within five seconds of zero.
            Assert.StartsWith("Czas systemowy kolektora różni się od czasu w komputerze.", Komunikaty.Single())
            Assert.InRange(CInt(K.Stan()("przesuniecie_zegara")), -5, 5)
        End Using
    End Sub

    <Fact>
    Public Sub WyslijWszystko_ZapisujeTowaryWKolektorze()
        Przygotuj()
        Konfiguruj()
        ' The error log is deleted first so the check below sees only this run's entries.
        Dim BledneKody = Path.Combine(Application.LocalUserAppDataPath, "Błędne_kody.txt")
        File.Delete(BledneKody)
        ' The program text "EtDruk ver.3 PJ" is still accepted for sending.
        Using K As New Kolektor("{}", "--program ""EtDruk ver.3 PJ"""), Okno = Otworz(Of FormWeWy)()
            Klik(Okno, "ButWyslijWszystko")
            Dim Stan = K.Stan()
            ' Records are keyed by code in query order; the product with a code that is too long
            ' is left out and written to Błędne_kody.txt.
            Assert.Equal({Mleko, Ser, Chleb}, CType(Stan("towary"), Dictionary(Of String, Object)).Keys)
            ' Layout: code, name padded to 80 characters, a 76-character block of fixed-width
            ' prices, stock, VAT, unit, index, conversion and change date, then producer and
            ' conversion unit in 33 characters; missing values appear as "---".
            Assert.Equal(Mleko & "Mleko łaciate 3,2% 1l".PadRight(80) & "3.49    2.80    120.000   5   szt       ML-001  1.000    2026-12-01 10:00:00" &
                         "Spółdzielnia Mleczarska  l       ", Stan("towary")(Mleko))
            Assert.Equal(Ser & "Żółty ser gouda".PadRight(80) & "29.99    ---     ---          kg        SR-002   ---    ".PadRight(76 + 33), Stan("towary")(Ser))
            Assert.Contains(" - Za długi kod: 59012341234570001 (Towar ze zbyt długim kodem )", File.ReadAllText(BledneKody))
            Assert.Equal("Magazyn testowy", Stan("program_magazynowy"))
            ' The copy's first line equals the collector's database date, and its second line the
            ' first record.
            Assert.Equal(Stan("data_bazy"), File.ReadLines(KopiaBazy).First())
            Assert.Equal(Stan("towary")(Mleko), File.ReadLines(KopiaBazy).ElementAt(1))
            ' Three added and none updated, because the memory started empty.
            Assert.Equal("Transmisja zakończona pomyślnie, data bazy danych w kolektorze zaktualizowana." & vbCrLf &
                         "Liczba towarów dodanych: 3" & vbCrLf & "Liczba towarów zaktualizowanych: 0", Komunikaty.Single())
            Assert.True(Kontrolka(Of Button)(Okno, "ButStatus").Enabled)
        End Using
    End Sub

    ''' <summary>
    ''' After a full send the stock of Mleko, the purchase price of Chleb and the name of Ser change;
    ''' Zmienione lists the ones the mode resends. A damaged copy file makes it read the copy back
    ''' from the collector.
    ''' </summary>
    <Theory>
    <InlineData("RadioSyncWszystZmiany", "MCS", False)>
    <InlineData("RadioSyncZmianyPozaStanem", "CS", False)>
    <InlineData("RadioSyncZmianyIstotneEtyk", "S", True)>
    Public Sub WyslijZmiany_WysylaZmianyWedlugMetody(Metoda As String, Zmienione As String, KopiaUszkodzona As Boolean)
        Przygotuj()
        ' Works on a copy of kartoteka so the updates do not affect other tests; the table is
        ' dropped at the end.
        Baza("DROP TABLE IF EXISTS zmiany; CREATE TABLE zmiany AS SELECT * FROM kartoteka")
        Konfiguruj("Zapytanie SQL", ZapytanieSQL.Replace("kartoteka", "zmiany"))
        Using K As New Kolektor("{}"), Okno = Otworz(Of FormWeWy)()
            Kontrolka(Of RadioButton)(Okno, Metoda).Checked = True
            Klik(Okno, "ButWyslijWszystko")
            Baza("UPDATE zmiany SET ilosc = ? WHERE ean = ?", 99, Mleko)
            Baza("UPDATE zmiany SET cena_zakupu = ? WHERE ean = ?", 6.2, Chleb)
            Baza("UPDATE zmiany SET nazwa_towaru = ? WHERE ean = ?", "Ser gouda w plastrach", Ser)
            If KopiaUszkodzona Then File.WriteAllText(KopiaBazy, "2001-01-01 00:00:00" & vbCrLf)
            ' Clears the box from the first send so Single sees only the box from the change send.
            Odpowiadaj()
            Klik(Okno, "ButWyslijZmiany")
            Dim Po = Towary(K)
            ' Each letter in Zmienione marks a product expected to be resent, and its length is
            ' the update count; e.g. "CS" expects two updates and leaves Mleko's stock at its old
            ' value.
            Assert.Equal(Zmienione.Contains("M"), Po(Mleko).Contains("99.000"))
            Assert.Equal(Zmienione.Contains("C"), Po(Chleb).Contains("6.20"))
            Assert.Equal(Zmienione.Contains("S"), Po(Ser).Contains("Ser gouda w plastrach"))
            Assert.EndsWith("Liczba towarów dodanych: 0" & vbCrLf & "Liczba towarów zaktualizowanych: " & Zmienione.Length, Komunikaty.Single())
        End Using
        Baza("DROP TABLE zmiany")
    End Sub

    <Fact>
    Public Sub Odbierz_ZapisujeDokumentyDoPlikow()
        Przygotuj(DialogResult.No)
        Konfiguruj("Kasuj bez pytania", "Nie")
        Directory.CreateDirectory(Nowe)
        ' An existing file with the same name makes the program write " - kopia 1"; the second
        ' receive, with both files present, writes " - kopia 2".
        File.WriteAllText(Path.Combine(Nowe, "PZ 7-2026 2026-12-01.txt"), "wcześniejszy")
        Using K As New Kolektor(Dokumenty), Okno = Otworz(Of FormWeWy)()
            Klik(Okno, "ButOdbierz")
            ' One "code,quantity" line per POZ; the file name is built from the type, the number
            ' with / turned into -, and the date, and "Inwent." becomes "Inw.".
            Assert.Equal("5901234123457,2" & vbCrLf & "5907777000015,1.5" & vbCrLf, File.ReadAllText(Path.Combine(Nowe, "PZ 7-2026 2026-12-01 - kopia 1.txt")))
            Assert.Equal("5900000000017,4" & vbCrLf, File.ReadAllText(Path.Combine(Nowe, "Inw. 3 2026-12-02.txt")))
            ' Answering No to the delete question keeps all five transactions in the collector.
            Assert.Equal(5, K.Stan()("transakcje").Length)
            Assert.Equal({"Dane zostały odczytane z kolektora i zapisane na dysku." & vbCrLf & "Czy usunąć te dane z pamięci kolektora?",
                          "Odczyt zakończony powodzeniem"}, Komunikaty)
            ' This time Yes deletes them, and the transaction counter label drops to 0.
            Odpowiadaj(DialogResult.Yes)
            Klik(Okno, "ButOdbierz")
            Assert.Empty(K.Stan()("transakcje"))
            Assert.Equal("0", Etykieta(Okno, "LblIleTransakcji"))
            Assert.True(File.Exists(Path.Combine(Nowe, "PZ 7-2026 2026-12-01 - kopia 2.txt")))
        End Using
    End Sub

    <Fact>
    Public Sub Odbierz_BledneLinieIBrakDokumentow()
        Przygotuj()
        Konfiguruj()
        ' The JSON escape \r puts a carriage return inside the second transaction; the whole read
        ' is rejected, no file is written and the memory is untouched.
        Using K As New Kolektor("{""transakcje"": [""DOK|PZ|1|2026-12-01"", ""POZ|5901234123457|2" & "\r" & "5:POZ|5900000000017|1""]}"), Okno = Otworz(Of FormWeWy)()
            Klik(Okno, "ButOdbierz")
            Assert.Equal("W odczytanych danych występują błędy. Proszę ponowić odczyt.", Komunikaty.Single())
            Assert.Empty(Directory.GetFiles(Nowe))
            Assert.Equal(2, K.Stan()("transakcje").Length)
        End Using
        Odpowiadaj()
        Using K As New Kolektor("{}"), Okno = Otworz(Of FormWeWy)()
            Klik(Okno, "ButOdbierz")
            Assert.Equal("Brak dokumentów do odczytu w pamięci kolektora.", Komunikaty.Single())
        End Using
    End Sub

    <Fact>
    Public Sub Synchronizuj_OdbieraIWysylaZmiany()
        Przygotuj()
        Konfiguruj()
        Using K As New Kolektor(Dokumenty), Okno = Otworz(Of FormWeWy)()
            ' Synchronizing receives and then sends: two document files, the transactions deleted
            ' without a question because of the Tak setting, and three products stored.
            Klik(Okno, "ButSynchronizuj")
            Assert.Equal(2, Directory.GetFiles(Nowe).Length)
            Assert.Empty(K.Stan()("transakcje"))
            Assert.Equal(3, Towary(K).Count)
            Assert.All(Towary(K).Values, Sub(Rekord) Assert.Equal(169, CStr(Rekord).Length))
            Assert.StartsWith("Transmisja zakończona pomyślnie", Komunikaty.Single())
        End Using
    End Sub

    <Fact>
    Public Sub Kasuj_CzyściBazeIDokumentyPoPotwierdzeniu()
        ' Answers are used in order: the first two decline both deletions, and Yes, OK, Yes plus
        ' one default answer serve the second round, six boxes in all.
        Przygotuj(DialogResult.No, DialogResult.No, DialogResult.Yes, DialogResult.OK, DialogResult.Yes)
        Konfiguruj()
        ' Adds one product record (the code followed by 156 x's) and a database date to Dokumenty,
        ' so both delete buttons have something to clear.
        Dim Pamiec = Dokumenty.Replace("}", ", ""towary"": {""" & Mleko & """: """ & Mleko & New String("x"c, 156) & """}, ""data_bazy"": ""2026-12-10 12:00:00""}")
        Using K As New Kolektor(Pamiec), Okno = Otworz(Of FormWeWy)()
            Klik(Okno, "ButKasujBaze")
            Klik(Okno, "ButKasujDokumenty")
            Assert.Single(Towary(K))
            Assert.Equal(5, K.Stan()("transakcje").Length)
            Klik(Okno, "ButKasujBaze")
            Klik(Okno, "ButKasujDokumenty")
            Assert.Empty(Towary(K))
            Assert.Empty(K.Stan()("transakcje"))
            ' Clearing the database resets the script's database date, and the window then shows
            ' --- for it.
            Assert.Equal("2000-01-01 00:00:00", K.Stan()("data_bazy"))
            Assert.Equal("0", Etykieta(Okno, "LblIleTowarow"))
            Assert.Equal("0", Etykieta(Okno, "LblIleTransakcji"))
            Assert.Equal("---", Etykieta(Okno, "LblDataBazyDanychKolekt"))
            Assert.Equal(6, Komunikaty.Count)
        End Using
    End Sub

    <Fact>
    Public Sub Wysun_PrzesuwaPanelITamIZPowrotem()
        Przygotuj()
        Konfiguruj()
        Using Okno = Otworz(Of FormWeWy)()
            Dim Panel = Kontrolka(Of Panel)(Okno, "PanelWysuwany")
            Dim Przycisk = Kontrolka(Of Button)(Okno, "ButWysun")
            Dim Lewa = Panel.Left
            Klik(Okno, "ButWysun")
            ' After sliding, the panel's left edge is moved so the button's right edge sits where
            ' the panel's left edge was; e.g. panel at 500 with width 300 and button spanning 0 to
            ' 20 gives a new Left of 220.
            Assert.Equal(Lewa, Panel.Left + Panel.Width - Przycisk.Left - Przycisk.Width)
            Assert.Equal(">", Przycisk.Text)
            Klik(Okno, "ButWysun")
            Assert.Equal(Lewa, Panel.Left)
            Assert.Equal("<", Przycisk.Text)
        End Using
    End Sub

    <Fact>
    Public Sub Wyslij_PelnaPamiecIBrakBazyPrzerywaja()
        Przygotuj()
        Konfiguruj()
        ' --pamiec 400 leaves room for only two records; the write error stops the send before the
        ' database date is updated.
        Using K As New Kolektor("{}", "--pamiec 400"), Okno = Otworz(Of FormWeWy)()
            Klik(Okno, "ButWyslijWszystko")
            Assert.StartsWith("Bład zapisu danych w pamięci kolektora", Komunikaty.Single())
            Assert.Equal(2, Towary(K).Count)
            Assert.Equal("2000-01-01 00:00:00", K.Stan()("data_bazy"))
        End Using
        ' A wrongly encrypted password makes the database connection fail before anything reaches
        ' the collector.
        Konfiguruj("Hasło", New EtDruk_Konfig.Szyfrowanie().Encrypt("złe hasło"))
        Odpowiadaj()
        Using K As New Kolektor("{}"), Okno = Otworz(Of FormWeWy)()
            Klik(Okno, "ButWyslijWszystko")
            Assert.StartsWith("Błąd połączenia z bazą danych", Komunikaty.Single())
            Assert.Empty(Towary(K))
            Assert.True(Kontrolka(Of Button)(Okno, "ButStatus").Enabled)
        End Using
        ZarejestrujDsn()
        ' A user DSN with trusted authorization is refused when sending as well.
        Konfiguruj("Typ połączenia", "ODBC użytkownika", "Baza danych", "dsnuzytkownika", "Autoryzacja", "Połączenie zaufane")
        Odpowiadaj()
        Using Okno = Otworz(Of FormWeWy)()
            Klik(Okno, "ButWyslijWszystko")
            Assert.Contains("Połączenie zaufane tylko dla Microsoft SQL Server", Komunikaty.Single())
        End Using
    End Sub

    <Fact>
    Public Sub Status_KolektorMilczyLubMaInnyProgram()
        Przygotuj()
        Konfiguruj()
        Using K As New Kolektor("{}"), Okno = Otworz(Of FormWeWy)()
            ' SIGSTOP keeps the script alive but silent, so the status request gets no reply;
            ' Dispose still kills it afterwards.
            Uruchom("kill", "-STOP " & K.Proces.Id).WaitForExit()
            Klik(Okno, "ButStatus")
            Assert.Equal("Brak komunikacji z kolektorem", Komunikaty.Single())
        End Using
        Odpowiadaj()
        ' An unsupported program text is refused, yet the label still shows what the collector
        ' reported.
        Using K As New Kolektor("{}", "--program ""Inny ver.1"""), Okno = Otworz(Of FormWeWy)()
            Klik(Okno, "ButStatus")
            Assert.Equal("Nieobsługiwana wersja oprogramowania w kolektorze", Komunikaty.Single())
            Assert.Equal("Inny ver.1", Etykieta(Okno, "LblWersjaProgramu"))
        End Using
    End Sub
End Class
