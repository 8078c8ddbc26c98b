<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Drives the programs as a user does: answers their message boxes, sets and reads their registry
''' settings, starts the collector stand-in and reaches the sample database.
''' </summary>
Public Module Pomocnik
    ''' <summary>
    ''' Walks up from the folder holding the test binaries until it reaches a folder that contains
    ''' "stubs", so the helper scripts are found wherever the build output sits.
    ''' </summary>
    Public ReadOnly Repo As String = SzukajRepo(AppDomain.CurrentDomain.BaseDirectory)
    ''' <summary>
    ''' Shared working folder. Przygotuj makes it the current directory, Uruchom starts child
    ''' processes in it, and Kolektor keeps its memory file and waits for the COM7 entry here.
    ''' </summary>
    Public ReadOnly Katalog As String = Path.Combine(Path.GetTempPath(), "etdruk-testy")
    ''' <summary>Written as the programs write it: Mono caches a key under the exact path.</summary>
    Public Const KluczApl As String = "SOFTWARE\\PELRIMEX\\EtDruk Open"
    ''' <summary>
    ''' Baza swaps the %%pass% token for Haslo before connecting; the configuration tests type this
    ''' text into the form and compare it unchanged, token included.
    ''' </summary>
    Public Const Polaczenie As String = "Driver={PostgreSQL Unicode};Server=localhost;Port=5432;Database=magazyn;Uid=magazynier;Pwd=%%pass%;"
    Public Const Haslo As String = "Tajne.Haslo1"
    ''' <summary>
    ''' Twelve columns aliased to the field names the programs check. The parts are joined with
    ''' vbCrLf, and the settings test expects the saved value back as these lines split on vbCrLf.
    ''' </summary>
    Public Const ZapytanieSQL As String = "SELECT ean AS ""Kod"", nazwa_towaru AS ""Nazwa"", cena_brutto AS ""CenaDet"", symbol AS ""Indeks""," & vbCrLf &
        "cena_zakupu AS ""CenaZak"", ilosc AS ""Stan"", vat AS ""StawkaVAT"", jm AS ""Jednostka"", przelicznik AS ""Przelicznik""," & vbCrLf &
        "jm_przeliczeniowa AS ""JednostkaPrzelicz"", to_char(zmieniono, 'YYYY-MM-DD HH24:MI:SS') AS ""DataZmiany"", producent AS ""Producent""" & vbCrLf &
        "FROM kartoteka ORDER BY id"

    ''' <summary>
    ''' Texts of the message boxes seen since the last Odpowiadaj, in the order they appeared;
    ''' Komunikaty.Single() assertions depend on it being cleared there.
    ''' </summary>
    Public ReadOnly Komunikaty As New List(Of String)
    Private ReadOnly Odpowiedzi As New Queue(Of DialogResult)
    ''' <summary>
    ''' A Windows Forms timer: its Tick runs on the UI thread only while messages are pumped, that
    ''' is inside a modal message box's own loop or during the DoEvents calls in Czekaj and Otworz.
    ''' </summary>
    Private Zegar As Timer

    Private Function SzukajRepo(Folder As String) As String
        Do Until Directory.Exists(Path.Combine(Folder, "stubs"))
            Folder = Path.GetDirectoryName(Folder)
        Loop
        Return Folder
    End Function

    ''' <summary>Clears the programs' settings and the messages seen, and sets the working folder.</summary>
    Public Sub Przygotuj(ParamArray Odpowiedz() As DialogResult)
        ' Empties the values instead of deleting the keys; CreateSubKey opens or creates, so this
        ' also works on a profile where the keys do not exist yet.
        For Each Podklucz In {"\\Konfiguracja", "\\Ustawienia okien\\FormWeWy"}
            Using Klucz = Registry.CurrentUser.CreateSubKey(KluczApl & Podklucz)
                For Each Nazwa In Klucz.GetValueNames()
                    Klucz.DeleteValue(Nazwa)
                Next
            End Using
        Next
        Directory.CreateDirectory(Katalog)
        ' Relative paths used by the programs and the scripts resolve against Katalog.
        Environment.CurrentDirectory = Katalog
        Odpowiadaj(Odpowiedz)
    End Sub

    ''' <summary>
    ''' Each message box that opens is recorded in Komunikaty and answered with the next of these
    ''' results, or with OK / Yes when none is left.
    ''' </summary>
    Public Sub Odpowiadaj(ParamArray Odpowiedz() As DialogResult)
        Komunikaty.Clear()
        Odpowiedzi.Clear()
        For Each Wynik In Odpowiedz
            Odpowiedzi.Enqueue(Wynik)
        Next
        ' Only one timer lives at a time, so a box is never recorded or answered twice by two
        ' handlers.
        If Zegar IsNot Nothing Then Zegar.Dispose()
        Zegar = New Timer With {.Interval = 50}
        AddHandler Zegar.Tick, AddressOf OdpowiedzNaKomunikat
        Zegar.Start()
    End Sub

    Private Sub OdpowiedzNaKomunikat(sender As Object, e As EventArgs)
        ' ToArray takes a copy because setting DialogResult closes the box and changes OpenForms
        ' during the loop.
        For Each Okno As Form In Application.OpenForms.Cast(Of Form).ToArray()
            If Okno.GetType().Name = "MessageBoxForm" AndAlso Okno.Visible Then
                ' Reads the message box form's private fields by reflection, since its text and
                ' buttons are not public.
                Dim Pole = Function(Nazwa As String) Okno.GetType().GetField(Nazwa, BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(Okno)
                Komunikaty.Add(Pole("msgbox_text"))
                ' Example: after Przygotuj(DialogResult.No) the first box gets No; a later box
                ' with only an OK button gets OK, and any other button set gets Yes.
                If Odpowiedzi.Count > 0 Then
                    Okno.DialogResult = Odpowiedzi.Dequeue()
                Else
                    Okno.DialogResult = If(Pole("msgbox_buttons") = MessageBoxButtons.OK, DialogResult.OK, DialogResult.Yes)
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' Pumps messages between checks so forms and the answering timer keep running; the assertion
    ''' fails the test once Sekundy seconds (20 by default) pass without the condition.
    ''' </summary>
    Public Sub Czekaj(Warunek As Func(Of Boolean), Optional Sekundy As Integer = 20)
        Dim Koniec = Now.AddSeconds(Sekundy)
        Do Until Warunek()
            Assert.True(Now < Koniec, "Nie doczekano się")
            Application.DoEvents()
            Threading.Thread.Sleep(20)
        Loop
    End Sub

    ''' <summary>
    ''' Show is modeless. A message box raised while the form loads runs modally inside Show, where
    ''' the timer answers it; DoEvents then lets pending events run before the form is returned.
    ''' </summary>
    Public Function Otworz(Of T As {Form, New})() As T
        Dim Okno As New T
        Okno.Show()
        Application.DoEvents()
        Return Okno
    End Function

    Public Function Kontrolka(Of T As Control)(Okno As Control, Nazwa As String) As T
        ' Searches nested controls too; takes the first match and throws when no control has that
        ' name.
        Return CType(Okno.Controls.Find(Nazwa, True)(0), T)
    End Function

    Public Sub Klik(Okno As Control, Nazwa As String)
        ' PerformClick runs the handler synchronously, so any modal box it opens is answered
        ' before Klik returns.
        Kontrolka(Of Button)(Okno, Nazwa).PerformClick()
    End Sub

    ''' <summary>
    ''' Arguments are name/value pairs; an odd count makes the last Pary(I + 1) go out of range.
    ''' </summary>
    Public Sub Ustaw(ParamArray Pary() As String)
        Using Klucz = Registry.CurrentUser.CreateSubKey(KluczApl & "\\Konfiguracja")
            For I = 0 To Pary.Length - 1 Step 2
                Klucz.SetValue(Pary(I), Pary(I + 1))
            Next
        End Using
    End Sub

    Public Function Odczyt(Nazwa As String) As Object
        Using Klucz = Registry.CurrentUser.OpenSubKey(KluczApl & "\\Konfiguracja")
            ' Returns Nothing when the key or the value is missing; the tests use that to prove
            ' nothing was saved.
            Return If(Klucz Is Nothing, Nothing, Klucz.GetValue(Nazwa))
        End Using
    End Function

    ''' <summary>Registers dsnuzytkownika and dsnsystemowe, both on the sample database.</summary>
    Public Sub ZarejestrujDsn()
        For Each Rodzaj In {"uzytkownika", "systemowe"}
            ' Script arguments are DSN name, kind, host, port, database, user and password; each
            ' run is awaited before the next starts.
            Uruchom("python3", """" & Repo & "/stubs/dodaj_dsn.py"" dsn" & Rodzaj & " " & Rodzaj & " localhost 5432 magazyn magazynier " & Haslo).WaitForExit()
        Next
    End Sub

    Public Function Uruchom(Program As String, Argumenty As String) As Process
        ' With UseShellExecute off, a bare name such as python3 or kill is found on the PATH, and
        ' the process starts in Katalog.
        Return Process.Start(New ProcessStartInfo(Program, Argumenty) With {.UseShellExecute = False, .WorkingDirectory = Katalog})
    End Function

    ''' <summary>Runs SQL in the sample database; values go as ? parameters.</summary>
    Public Sub Baza(SQL As String, ParamArray Wartosci() As Object)
        ' A new connection per call; the values bind to the ? markers by position, in order.
        Using Conn As New Odbc.OdbcConnection(Polaczenie.Replace("%%pass%", Haslo))
            Conn.Open()
            Using Polecenie As New Odbc.OdbcCommand(SQL, Conn)
                For Each Wartosc In Wartosci
                    Polecenie.Parameters.AddWithValue("?", Wartosc)
                Next
                Polecenie.ExecuteNonQuery()
            End Using
        End Using
    End Sub
End Module

''' <summary>The collector stand-in (stubs/kolektor.py) on COM7 in the working folder.</summary>
Public Class Kolektor
    Implements IDisposable
    ''' <summary>
    ''' JSON memory that the script is started with; Stan rereads it, so it shows what the programs
    ''' changed.
    ''' </summary>
    Public ReadOnly Plik As String = Path.Combine(Katalog, "pamiec.json")
    Public ReadOnly Proces As Process

    Public Sub New(Pamiec As String, Optional Opcje As String = "")
        File.WriteAllText(Plik, Pamiec)
        ' The old COM7 entry is removed first so the wait below sees only the one this script
        ' creates; otherwise it would pass at once.
        File.Delete(Path.Combine(Katalog, "COM7"))
        Proces = Uruchom("python3", """" & Repo & "/stubs/kolektor.py"" COM7 pamiec.json " & Opcje)
        Czekaj(Function() File.Exists(Path.Combine(Katalog, "COM7")))
    End Sub

    Public Function Stan() As Dictionary(Of String, Object)
        ' Objects come back as Dictionary(Of String, Object) and arrays as Object(); the tests
        ' index "towary", "transakcje", "data_bazy" and others.
        Return New Web.Script.Serialization.JavaScriptSerializer().DeserializeObject(File.ReadAllText(Plik))
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Waits for exit even after Kill, so the process is gone before a later Kolektor deletes
        ' and recreates COM7.
        If Not Proces.HasExited Then Proces.Kill()
        Proces.WaitForExit()
    End Sub
End Class
