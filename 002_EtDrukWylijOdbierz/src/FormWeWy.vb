' Moves data between an ODBC database and a data-collector device on a serial port. It sends
' product records built from a configured SQL query, receives stored documents into text files,
' clears the device's product table or documents, and shows the device status. Settings are read
' from the current user's registry branch through ZapiszParam and OdczytParam. Every serial
' exchange is a text command ending in CR, followed by polling for an OK- reply. Wyslij keeps a
' copy of the device's product table in a file named after the serial number, so later change-only
' sends can compare against it. StatusKolektora must run before sending or receiving, because it
' fills the labels and fields those steps read.
Imports Microsoft.Win32
Imports System.Data.Odbc

Public Class FormWeWy

    ''' <summary>
    ''' Set to True to stop the row loop in Wyslij. FormClosing sets it, and so do the error replies
    ''' from the device. Wyslij clears it before sending and checks it again before the closing
    ''' commands and the success message.
    ''' </summary>
    Private Przerwij As Boolean = False
    ''' <summary>
    ''' Folder for received document files. It always ends in a backslash because FormWeWy_Load
    ''' appends one, so an empty setting becomes a lone backslash, which Load treats as
    ''' unconfigured.
    ''' </summary>
    Private KatalogPlikow As String
    ''' <summary>
    ''' Holds either a DSN name or a complete ODBC connection string, depending on the Typ
    ''' połączenia setting that DajPolaczenie reads.
    ''' </summary>
    Private BazaDanych As String
    ''' <summary>
    ''' Name segment of the registry path under which every setting and window position of this form
    ''' is stored.
    ''' </summary>
    Private NazwaApl As String = "EtDruk Open"
    ''' <summary>
    ''' Database date reported by the device in its last STATUS reply. PobierzBazeZPliku compares it
    ''' with the header line of the local copy file to decide whether that file still matches the
    ''' device.
    ''' </summary>
    Private DataBazyDanychKolekt As New DateTime
    ''' <summary>
    ''' When True, Odbierz deletes the documents on the device after a successful read without
    ''' asking. It is loaded from the Kasuj bez pytania setting.
    ''' </summary>
    Private KasujBezPytania As Boolean = True

    ''' <summary>
    ''' Fixed character widths of the product record fields, in send order. Txt, Num and Num3 pad or
    ''' cut each value to exactly its width, so every field sits at a fixed offset. The comparisons
    ''' in Wyslij and the code key taken from the copy file rely on these offsets.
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
    Private DlugJM2 As Integer = 8
    ''' <summary>
    ''' The listed field widths sum to 169; with the fixed 17 added the result is 186.
    ''' </summary>
    Private DlugRekorduDB As Integer = 17 + DlugKod + DlugNazwa + DlugCenaDet + DlugCenaZak + DlugStan + DlugVAT + DlugJM + DlugCKU + DlugPrzelicznik + DlugWysylacUrz + DlugDataZmiany
    ''' <summary>
    ''' Adds the two optional fields (25 + 8), giving 219. SprawdzIlosc uses this as the worst-case
    ''' record size when estimating how many products fit in the device.
    ''' </summary>
    Private DlugRekorduDBMax As Integer = DlugRekorduDB + DlugProducent + DlugJM2
    ''' <summary>
    ''' StatusKolektora sets this and JM2Wbazie from the device's version text. When set, each
    ''' record sent gets the producer field, or the second unit field, appended after the date.
    ''' </summary>
    Private ProducentWbazie As Boolean = False
    Private JM2Wbazie As Boolean = False

    ''' <summary>
    ''' Saves the window position and sets Przerwij. A send loop that is pumping events through
    ''' Application.DoEvents therefore stops at its next row instead of continuing after the close
    ''' request.
    ''' </summary>
    Private Sub FormWeWy_FormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ZapiszTylkoPoz(Me)
        Przerwij = True
    End Sub

    ''' <summary>
    ''' Reads the configuration and selects the device and sync radio buttons. Any missing setting,
    ''' a computer not marked as transmitting, or a registry error disables the buttons and returns
    ''' before the saved window position is restored.
    ''' </summary>
    Private Sub FormWeWy_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        PanelWysuwany.BackColor = Color.White
        LblRodzajTransm.Text = ""

        Try
            KatalogPlikow = OdczytParam("Konfiguracja", "Katalog Plików", "") & "\"
            BazaDanych = OdczytParam("Konfiguracja", "Baza danych", "")
            If KatalogPlikow = "\" Or BazaDanych = "" Then
                MessageBox.Show("Program do ubsługi kolektora danych CPT-8x00 nie jest skonfigurowany" & vbCrLf & "Uruchom program ""EtDruk Konfiguracja"" z Menu Start", "Uwaga", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                BlokujBut()
                Exit Sub
            End If
            ' Only a computer configured as the transmitting one may talk to the device.
            If OdczytParam("Konfiguracja", "Transmisyjny", "") <> "Tak" Then
                MessageBox.Show("Ten komputer nie jest skonfigurowany jako transmisyjny do kolektora.", "Uwaga", MessageBoxButtons.OK, MessageBoxIcon.Information)
                BlokujBut()
                Exit Sub
            End If
            ' An unknown or missing device setting falls through to the VCOM option, so one device
            ' radio button is always checked and UstawComa always has a branch to use.
            If OdczytParam("Konfiguracja", "Domyślne urządzenie/port", "") = "8300 RS-232" Then
                RadioCom8300RS.Checked = True
            ElseIf OdczytParam("Konfiguracja", "Domyślne urządzenie/port", "") = "8300 DOK-IR" Then
                RadioCom8300Dok.Checked = True
            ElseIf OdczytParam("Konfiguracja", "Domyślne urządzenie/port", "") = "8400 Bluetooth" Then
                RadioCom8400Bt.Checked = True
            Else
                RadioCom8400VCom.Checked = True
            End If
            ' A missing or unrecognised method selects RadioSyncZmianyIstotneEtyk. That is the
            ' comparison in Wyslij that checks name, retail price and the VAT-to-conversion block,
            ' but ignores purchase price and stock.
            If OdczytParam("Konfiguracja", "Metoda synchronizacji", "nic") = "wszystkie zmiany" Then
                RadioSyncWszystZmiany.Checked = True
            ElseIf OdczytParam("Konfiguracja", "Metoda synchronizacji", "nic") = "wszystkie zmiany poza stanem magazynu" Then
                RadioSyncZmianyPozaStanem.Checked = True
            Else
                RadioSyncZmianyIstotneEtyk.Checked = True
            End If
            If OdczytParam("Konfiguracja", "Kasuj bez pytania", "Nie") = "Tak" Then
                KasujBezPytania = True
            Else
                KasujBezPytania = False
            End If
        Catch ex As Exception
            MessageBox.Show("Wystąpił błąd podczas odczytu konfiguracji" & vbCrLf & "(" & ex.Message & ")", "Uwaga", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            BlokujBut()
            Exit Sub
        End Try

        ' Reached only when the configuration was read completely; the early exits above keep the
        ' designer position.
        OdczytajTylkoPoz(Me)

    End Sub

#Region " Funkcje obsługi rejestru "


    ''' <summary>
    ''' Writes one setting under the current user's key for this application, creating the group and
    ''' subgroup keys when missing. A value containing CRLF is stored as a multi-string with one
    ''' element per line. For example, two lines become a two-element array, which OdczytParam joins
    ''' back with CRLF.
    ''' </summary>
    Private Sub ZapiszParam(ByVal Grupa As String, ByVal PodGrupa As String, ByVal NazwaParam As String, ByVal WartoscParam As String)
        Dim WejscieDoRejestru As RegistryKey

        Try
            WejscieDoRejestru = Registry.CurrentUser.CreateSubKey("SOFTWARE\\PELRIMEX\\" & NazwaApl & "\\" & Grupa & "\\" & PodGrupa, RegistryKeyPermissionCheck.ReadWriteSubTree)
            If WartoscParam.Contains(vbCrLf) Then
                ' CRLF is first reduced to CR, so splitting on the single CR character yields the
                ' lines without leftover LF characters.
                WejscieDoRejestru.SetValue(NazwaParam, WartoscParam.Replace(vbCrLf, vbCr).Split(CType(vbCr, Char)), RegistryValueKind.MultiString)
            Else
                WejscieDoRejestru.SetValue(NazwaParam, WartoscParam)
            End If
        Catch ex As Exception
            Throw ex
        End Try

    End Sub

    ''' <summary>
    ''' Same as the overload above but writes directly under the group key, without a subgroup
    ''' level.
    ''' </summary>
    Private Sub ZapiszParam(ByVal Grupa As String, ByVal NazwaParam As String, ByVal WartoscParam As String)
        Dim WejscieDoRejestru As RegistryKey

        Try
            WejscieDoRejestru = Registry.CurrentUser.CreateSubKey("SOFTWARE\\PELRIMEX\\" & NazwaApl & "\\" & Grupa, RegistryKeyPermissionCheck.ReadWriteSubTree)
            If WartoscParam.Contains(vbCrLf) Then
                WejscieDoRejestru.SetValue(NazwaParam, WartoscParam.Replace(vbCrLf, vbCr).Split(CType(vbCr, Char)), RegistryValueKind.MultiString)
            Else
                WejscieDoRejestru.SetValue(NazwaParam, WartoscParam)
            End If
        Catch ex As Exception
            Throw ex
        End Try

    End Sub

    ''' <summary>
    ''' Reads one setting, returning WartoscDomyslna when either the key or the value is missing.
    ''' Multi-string values come back as one string with CRLF between the elements, mirroring
    ''' ZapiszParam; other values are converted with CStr.
    ''' </summary>
    Private Function OdczytParam(ByVal Grupa As String, ByVal PodGrupa As String, ByVal NazwaParam As String, ByVal WartoscDomyslna As String) As String
        Dim WejscieDoRejestru As RegistryKey
        Dim Zwrot As Object

        Try
            WejscieDoRejestru = Registry.CurrentUser.OpenSubKey("SOFTWARE\\PELRIMEX\\" & NazwaApl & "\\" & Grupa & "\\" & PodGrupa, False)

            If WejscieDoRejestru Is Nothing Then
                Return WartoscDomyslna
            Else
                Zwrot = WejscieDoRejestru.GetValue(NazwaParam, WartoscDomyslna)
                If IsArray(Zwrot) Then
                    Return ArrayToStringCrLf(Zwrot)
                Else
                    Return CStr(Zwrot)
                End If
            End If
        Catch ex As Exception
            Throw ex
        End Try

    End Function

    ''' <summary>
    ''' Group-level counterpart of the overload above. Every Konfiguracja setting used by this form
    ''' is read through it, so each call opens the key afresh.
    ''' </summary>
    Private Function OdczytParam(ByVal Grupa As String, ByVal NazwaParam As String, ByVal WartoscDomyslna As String) As String
        Dim WejscieDoRejestru As RegistryKey
        Dim Zwrot As Object

        Try
            WejscieDoRejestru = Registry.CurrentUser.OpenSubKey("SOFTWARE\\PELRIMEX\\" & NazwaApl & "\\" & Grupa, False)

            If WejscieDoRejestru Is Nothing Then
                Return WartoscDomyslna
            Else
                Zwrot = WejscieDoRejestru.GetValue(NazwaParam, WartoscDomyslna)
                If IsArray(Zwrot) Then
                    Return ArrayToStringCrLf(Zwrot)
                Else
                    Return CStr(Zwrot)
                End If
            End If
        Catch ex As Exception
            Throw ex
        End Try

    End Function

    ''' <summary>
    ''' Stores Left and Top under Ustawienia okien, with the form name as subgroup. Minimised or
    ''' maximised windows are not saved, so the last normal position survives for the next start.
    ''' </summary>
    Private Sub ZapiszTylkoPoz(ByRef Formul As Form)

        If Formul.WindowState = FormWindowState.Normal Then
            ZapiszParam("Ustawienia okien", Formul.Name, "Left", CStr(Formul.Left))
            ZapiszParam("Ustawienia okien", Formul.Name, "Top", CStr(Formul.Top))
        End If

    End Sub

    ''' <summary>
    ''' Restores the saved position, keeping the current one when the stored text is not a valid
    ''' integer. It then resets any coordinate lying outside the allowed screen range to 20.
    ''' </summary>
    Private Sub OdczytajTylkoPoz(ByRef Formul As Form)
        Dim L_Left As Integer = Formul.Left
        Dim L_Top As Integer = Formul.Top

        Try
            ' OdczytParam gets the current position as its default, so a missing setting leaves
            ' the window where it is.
            Formul.Left = CInt(OdczytParam("Ustawienia okien", Formul.Name, "Left", CStr(L_Left)))
            Formul.Top = CInt(OdczytParam("Ustawienia okien", Formul.Name, "Top", CStr(L_Top)))
        Catch ex As Exception
            'Niestety odczyt się nie powiódł. Zostają zatem wartości domyślne
            Formul.Left = L_Left
            Formul.Top = L_Top
        End Try

        'sprawdzenie czy okno mieści się w ekranie
        If Formul.Left > (Screen.PrimaryScreen.WorkingArea.Width + IIf(Screen.AllScreens.Length > 1, Screen.PrimaryScreen.WorkingArea.Width, 0)) Then Formul.Left = 20
        If Formul.Left < IIf(Screen.AllScreens.Length > 1, -Screen.PrimaryScreen.WorkingArea.Width, 0) Then Formul.Left = 20
        If Formul.Top > (Screen.PrimaryScreen.WorkingArea.Height + IIf(Screen.AllScreens.Length > 1, Screen.PrimaryScreen.WorkingArea.Height, 0)) Then Formul.Top = 20
        If Formul.Top < IIf(Screen.AllScreens.Length > 1, -Screen.PrimaryScreen.WorkingArea.Height, 0) Then Formul.Top = 20

    End Sub

    ''' <summary>
    ''' Joins the elements of a registry multi-string with CRLF. Each element is prefixed with CRLF
    ''' and the first two characters are then removed, so the elements a and b give a, CRLF, b.
    ''' </summary>
    Private Function ArrayToStringCrLf(ByVal MultiString As Object) As String
        Dim StringCrLf As String = ""
        Dim StringSingle As String

        For Each StringSingle In MultiString
            StringCrLf = StringCrLf & vbCrLf & StringSingle
        Next

        Return StringCrLf.Substring(2)

    End Function

#End Region

    ''' <summary>
    ''' Disables the panel and the status, synchronise and receive buttons during a transmission or
    ''' when the configuration is unusable. OdBlokujBut re-enables the same set.
    ''' </summary>
    Private Sub BlokujBut()

        PanelWew.Enabled = False
        ButSynchronizuj.Enabled = False
        ButStatus.Enabled = False
        ButOdbierz.Enabled = False

    End Sub

    Private Sub OdBlokujBut()

        PanelWew.Enabled = True
        ButSynchronizuj.Enabled = True
        ButStatus.Enabled = True
        ButOdbierz.Enabled = True

    End Sub

    ''' <summary>
    ''' Formats a value with two decimals and turns a comma separator into a dot, so the result does
    ''' not depend on the culture. A missing value is shown as a space and three dashes.
    ''' </summary>
    Private Function Num(ByVal Liczba As Decimal?) As String

        If Liczba IsNot Nothing Then
            Return Liczba.Value.ToString("0.00").Replace(",", ".")
        Else
            Return " ---"
        End If

    End Function

    ''' <summary>
    ''' Three-decimal form that also yields the dash text when the result would be longer than the
    ''' stock width DlugStan (10). For example, 1234567.5 gives 1234567.500, eleven characters, so
    ''' it is replaced.
    ''' </summary>
    Private Function Num3(ByVal Liczba As Decimal?) As String

        Num3 = " ---"
        If Liczba IsNot Nothing Then
            Num3 = Liczba.Value.ToString("0.000").Replace(",", ".")
            If Num3.Length > DlugStan Then Num3 = " ---" 'jeśli jest więcej niż tyle miejsc siadła baza danych w kolektorze
        End If

    End Function

    ''' <summary>
    ''' Fixed-width form used for record fields: the text is padded with spaces on the right and
    ''' then cut to Dlugosc. Num(12.5, 8) gives 12.50 followed by three spaces; longer text loses
    ''' its rightmost characters.
    ''' </summary>
    Private Function Num(ByVal Liczba As Decimal?, ByVal Dlugosc As Integer) As String

        If Liczba IsNot Nothing Then
            Return Mid(Liczba.Value.ToString("0.00").Replace(",", ".").Trim & StrDup(Dlugosc, " "), 1, Dlugosc)
        Else
            Return Mid(" ---" & StrDup(Dlugosc, " "), 1, Dlugosc)
        End If

    End Function

    ''' <summary>
    ''' Three-decimal fixed-width form, used for stock and the conversion factor. Unlike Num3 above,
    ''' it cuts overlong text to the width instead of replacing it.
    ''' </summary>
    Private Function Num3(ByVal Liczba As Decimal?, ByVal Dlugosc As Integer) As String

        If Liczba IsNot Nothing Then
            Return Mid(Liczba.Value.ToString("0.000").Replace(",", ".").Trim & StrDup(Dlugosc, " "), 1, Dlugosc)
        Else
            Return Mid(" ---" & StrDup(Dlugosc, " "), 1, Dlugosc)
        End If

    End Function

    ''' <summary>
    ''' Makes free text fit a one-line fixed-width field. Tabs and line breaks become spaces, and
    ''' two passes of double-space replacement collapse runs of up to four spaces into one. The
    ''' result is then trimmed, padded and cut to Dlugosc.
    ''' </summary>
    Private Function Txt(ByVal Tresc As String, ByVal Dlugosc As Integer) As String

        Return Mid(Tresc.Replace(vbTab, " ").Replace(vbCr, " ").Replace(vbLf, " ").Replace("  ", " ").Replace("  ", " ").Trim & StrDup(Dlugosc, " "), 1, Dlugosc)

    End Function

    ''' <summary>
    ''' Zmiany sends only records that differ from the copy of the device's table. Wszystko leaves
    ''' that copy empty, so every record counts as new and is sent.
    ''' </summary>
    Enum TypTransmisji
        Zmiany
        Wszystko
    End Enum

    ''' <summary>
    ''' Builds and opens an ODBC connection from the Typ połączenia and Autoryzacja settings, with a
    ''' 7-second connection timeout. Any failure is shown in a message box and Nothing is returned,
    ''' so callers test for Nothing rather than catching.
    ''' </summary>
    Private Function DajPolaczenie() As OdbcConnection
        Dim Wynik As OdbcConnection = Nothing

        Try
            Dim Polaczenie As New OdbcConnection

            Polaczenie.ConnectionTimeout = 7

            Dim Szyfrowanie As New Szyfrowanie
            If OdczytParam("Konfiguracja", "Typ połączenia", "nic") = "Connection String" Then
                ' In connection-string mode, BazaDanych holds the whole string. The %%pass%
                ' placeholder is replaced with the result of Szyfrowanie.Decrypt applied to the
                ' stored Hasło value.
                Polaczenie.ConnectionString = BazaDanych.Replace("%%pass%", Szyfrowanie.Decrypt(OdczytParam("Konfiguracja", "Hasło", "")))
            ElseIf OdczytParam("Konfiguracja", "Autoryzacja", "nic") = "Połączenie zaufane" Then
                Dim Sterownik As String
                Dim NazwaSerwer As String
                Dim NazwaDB As String
                Dim WejscieDoRejestru As RegistryKey

                Sterownik = ""
                NazwaDB = ""
                NazwaSerwer = ""
                ' For the trusted mode, server and database are read from the DSN's entry under
                ' the user key for a user DSN, else under the machine key.
                If OdczytParam("Konfiguracja", "Typ połączenia", "nic") = "ODBC użytkownika" Then
                    WejscieDoRejestru = Registry.CurrentUser.OpenSubKey("SOFTWARE\\ODBC\\ODBC.INI\\" & BazaDanych, False)
                Else
                    WejscieDoRejestru = Registry.LocalMachine.OpenSubKey("SOFTWARE\\ODBC\\ODBC.INI\\" & BazaDanych, False)
                End If
                ' A DSN name with no registry entry in the chosen hive cannot be resolved to a
                ' server and database.
                If WejscieDoRejestru Is Nothing Then Throw New Exception("Brak podanego ODBC")
                NazwaDB = WejscieDoRejestru.GetValue("Database")
                NazwaSerwer = WejscieDoRejestru.GetValue("Server")
                Try
                    ' A missing Driver value makes the upper-casing fail. That case is reported
                    ' with the same unsupported-driver message as an unrecognised driver.
                    Sterownik = IO.Path.GetFileNameWithoutExtension(WejscieDoRejestru.GetValue("Driver")).ToUpper
                Catch ex As Exception
                    Throw New Exception("Połączenie zaufane tylko dla Microsoft SQL Server 2005, 2008, 2012 i 2014")
                End Try
                ' The SQLNCLI10 and SQLNCLI11 prefixes must be tested before the bare SQLNCLI
                ' prefix, which would also match them.
                If Sterownik.StartsWith("SQLNCLI10") Then
                    Polaczenie.ConnectionString = "Driver={SQL Server Native Client 10.0};Server=" & NazwaSerwer & ";Database=" & NazwaDB & ";Trusted_Connection=yes;"
                ElseIf Sterownik.StartsWith("SQLNCLI11") Then
                    Polaczenie.ConnectionString = "Driver={SQL Server Native Client 11.0};Server=" & NazwaSerwer & ";Database=" & NazwaDB & ";Trusted_Connection=yes;"
                ElseIf Sterownik.StartsWith("SQLNCLI") Then
                    Polaczenie.ConnectionString = "Driver={SQL Native Client};Server=" & NazwaSerwer & ";Database=" & NazwaDB & ";Trusted_Connection=yes;"
                ElseIf Sterownik.StartsWith("SQLSRV32") Then
                    Polaczenie.ConnectionString = "Driver={SQL Server};Server=" & NazwaSerwer & ";Database=" & NazwaDB & ";Trusted_Connection=yes;"
                Else
                    Throw New Exception("Połączenie zaufane tylko dla Microsoft SQL Server 2005, 2008, 2012 i 2014")
                End If
            ElseIf OdczytParam("Konfiguracja", "Autoryzacja", "nic") = "z konfiguracji ODBC" Then
                ' In this mode all credentials come from the DSN definition itself.
                Polaczenie.ConnectionString = "DSN=" & BazaDanych
            Else
                ' Remaining mode: the DSN plus the stored user name and the decrypted stored
                ' password.
                Polaczenie.ConnectionString = "DSN=" & BazaDanych & ";Uid=" & OdczytParam("Konfiguracja", "Użytkownik", "") & ";Pwd=" & Szyfrowanie.Decrypt(OdczytParam("Konfiguracja", "Hasło", ""))
            End If

            Polaczenie.Open()
            Wynik = Polaczenie
        Catch ex As Exception
            MessageBox.Show("Błąd połączenia z bazą danych" & vbCrLf & ex.Message, "Uwaga", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Try

        Return Wynik

    End Function

    ''' <summary>
    ''' Sends products from the configured SQL query to the device. It connects to the database and
    ''' confirms the device with StatusKolektora. It then runs the query once to count rows and
    ''' detect columns, and checks capacity. For change mode it loads the copy of the device table.
    ''' The query runs again to stream one fixed-width record per new or changed row. Finally it
    ''' saves the copy and sends the database date, program name, backlight and beep commands.
    ''' </summary>
    Private Sub Wyslij(ByVal TypTransm As TypTransmisji)
        Dim SQL As String
        Dim Polaczenie As OdbcConnection

        BlokujBut()
        SQL = OdczytParam("Konfiguracja", "Zapytanie SQL", "")

        Try
            LblRodzajTransm.Text = "Nawiązywanie połączenia z bazą"
            ProgressBar1.Style = ProgressBarStyle.Marquee
            Application.DoEvents()
            ' DajPolaczenie has already shown its own error, so a Nothing result only needs the
            ' buttons and port reset by Pozamykaj.
            Polaczenie = DajPolaczenie()
            If Polaczenie Is Nothing Then
                Pozamykaj()
                Exit Sub
            Else
                LblRodzajTransm.Text = ""
                ProgressBar1.Style = ProgressBarStyle.Blocks
            End If
        Catch ex As Exception
            Pozamykaj()
            Exit Sub
        End Try
        Application.DoEvents()

        ' StatusKolektora refreshes LblIleTowarow, LblNumerSeryjny, DataBazyDanychKolekt and the
        ' optional-field flags. Everything below reads those values.
        If StatusKolektora() = True Then

            Dim Command As OdbcCommand
            Dim Reader As OdbcDataReader

            Dim L As Integer

            LblRodzajTransm.Text = "Przygotowanie danych do wysłania"
            ProgressBar1.Value = 0
            ProgressBar1.Style = ProgressBarStyle.Marquee
            Application.DoEvents()

            ' Clearing first is offered only for a full send onto a non-empty device. KasujBaze
            ' refreshes the status, so after clearing LblIleTowarow shows 0 and records later get
            ' the ADO-DB prefix.
            If TypTransm = TypTransmisji.Wszystko AndAlso LblIleTowarow.Text <> "0" Then
                If MessageBox.Show("Wybrano wysłanie wszystkich towarów, a w kolektorze znajdują się już jakieś towary." & vbCrLf & "Czy chcesz usunąć z kolektora dotychczasowe towary, aby transmisja była szybsza?", "Uwaga", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes Then KasujBaze(False)
            End If

            Try
                Dim Start As DateTime
                Dim CzyJestKod As Boolean = False
                Dim CzyJestNazwa As Boolean = False
                Dim CzyJestCenaD As Boolean = False
                Dim CzyJestCenaZ As Boolean = False
                Dim CzyJestStan As Boolean = False
                Dim CzyJestVAT As Boolean = False
                Dim CzyJestJM As Boolean = False
                Dim CzyJestIndeks As Boolean = False
                Dim CzyJestPrzelicznik As Boolean = False
                Dim CzyJestDataZm As Boolean = False
                Dim CzyJestProducent As Boolean = False
                Dim CzyJestJMPrzelicz As Boolean = False

                'Określenie liczby rekordów
                Command = New OdbcCommand
                ' First pass over the query: it counts the rows for the progress bar and the
                ' capacity check, and reads the column names from the first row only.
                Command.Connection = Polaczenie
                Command.CommandTimeout = 7
                Command.CommandText = SQL
                Reader = Command.ExecuteReader()
                L = 0
                If Reader.HasRows Then
                    L = 0
                    While Reader.Read
                        If L = 0 Then
                            If JestPole("Kod", Reader) Then CzyJestKod = True
                            If JestPole("Nazwa", Reader) Then CzyJestNazwa = True
                            If JestPole("CenaDet", Reader) Then CzyJestCenaD = True
                            If JestPole("CenaZak", Reader) Then CzyJestCenaZ = True
                            If JestPole("Stan", Reader) Then CzyJestStan = True
                            If JestPole("StawkaVAT", Reader) Then CzyJestVAT = True
                            If JestPole("Jednostka", Reader) Then CzyJestJM = True
                            If JestPole("Przelicznik", Reader) Then CzyJestPrzelicznik = True
                            If JestPole("JednostkaPrzelicz", Reader) Then CzyJestJMPrzelicz = True
                            If JestPole("DataZmiany", Reader) Then CzyJestDataZm = True
                            If JestPole("Producent", Reader) Then CzyJestProducent = True
                            If JestPole("Indeks", Reader) Then CzyJestIndeks = True
                        End If
                        L = L + 1
                    End While
                End If
                ' The reader is closed here, and the same command is executed a second time for
                ' sending. The row count therefore assumes the query returns the same rows both
                ' times.
                Reader.Close()

                ' An empty result stops here. Otherwise Kod, Nazwa and CenaDet must all be
                ' present; every other column is optional and is sent blank when absent.
                If L = 0 Then
                    Polaczenie.Close()
                    Pozamykaj()
                    MessageBox.Show("Brak towarów do wysłania.", "Uwaga", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    Exit Sub
                ElseIf Not CzyJestKod = True Or Not CzyJestNazwa = True Or Not CzyJestCenaD = True Then
                    Polaczenie.Close()
                    Pozamykaj()
                    Dim Komunikat As String
                    Komunikat = "Brakuje w bazie danych obowiązkowego pola:"
                    If Not CzyJestKod = True Then Komunikat = Komunikat & vbCrLf & " - Kod"
                    If Not CzyJestNazwa = True Then Komunikat = Komunikat & vbCrLf & " - Nazwa"
                    If Not CzyJestCenaD = True Then Komunikat = Komunikat & vbCrLf & " - CenaDet"
                    If Not CzyJestIndeks = True Then Komunikat = Komunikat & vbCrLf & " - Indeks"
                    Komunikat = Komunikat & vbCrLf & "Transmicja nie możliwa"

                    MessageBox.Show(Komunikat, "Uwaga", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    Exit Sub
                End If
                ' Start is taken after the counting pass. It later becomes both the header of the
                ' local copy file and the database date sent with DATE-DB, which is how
                ' PobierzBazeZPliku can match the file to the device.
                Start = Now

                Application.DoEvents()
                ' SprawdzIlosc only produces a warning; the user may continue beyond the estimated
                ' capacity.
                If SprawdzIlosc(L) = True Then
                    If MessageBox.Show("Wybrana konfiguracja może doprowadzić do przepełnienia pamięci kolektora." & vbCrLf & "Czy chcesz kontynuować", "Uwaga", MessageBoxButtons.YesNo, MessageBoxIcon.Information) = DialogResult.No Then
                        Polaczenie.Close()
                        Pozamykaj()
                        Exit Sub
                    End If
                End If

                ' In-memory copy of the device's product table, keyed by code in the EAN column.
                ' Each Rekord holds the record text without its seven-character command prefix,
                ' the same form that is written to the copy file.
                Dim TabelaKopiiBazy As New DataTable
                TabelaKopiiBazy.Columns.Add("EAN", GetType(String))
                TabelaKopiiBazy.Columns.Add("Rekord", GetType(String))
                TabelaKopiiBazy.PrimaryKey = New DataColumn() {TabelaKopiiBazy.Columns(0)}

                ' Change mode on an empty device becomes a full send, since there is nothing to
                ' compare against. Otherwise the copy comes from the local file when one exists
                ' for this serial number, and from the device when not.
                If TypTransm = TypTransmisji.Zmiany Then
                    If LblIleTowarow.Text = "0" Then
                        TypTransm = TypTransmisji.Wszystko
                    Else
                        LblRodzajTransm.Text = "Sprawdzenie kopii bazy kolektora"
                        ProgressBar1.Style = ProgressBarStyle.Marquee
                        Application.DoEvents()
                        ' The file name includes the serial number from the last STATUS reply, so
                        ' each device has its own copy file.
                        If IO.File.Exists(Application.UserAppDataPath & "\Baza " & LblNumerSeryjny.Text & ".txt") Then
                            PobierzBazeZPliku(TabelaKopiiBazy)
                        Else
                            PobierzBazeZKolektora(TabelaKopiiBazy)
                        End If
                    End If
                End If
                LblRodzajTransm.Text = "Sprawdzenie kopii bazy kolektora"
                ProgressBar1.Style = ProgressBarStyle.Blocks
                ' Progress counts processed query rows, so its maximum is the row count from the
                ' first pass.
                ProgressBar1.Maximum = L
                Application.DoEvents()

                'Wysłanie danych
                Dim DodDoTr As Integer = 0
                Dim DodDoBaz As Integer = 0
                Dim AktDoBaz As Integer = 0
                ' Second execution of the query, this time reading the values. Optional values
                ' keep their initial empty or Nothing value when their column was not found.
                Reader = Command.ExecuteReader()
                If Reader.HasRows Then

                    Dim I As Integer = 0
                    Dim PrzedWyslaniem As Integer = 0
                    Dim Linijka As String = ""
                    Dim Kod6 As String = ""
                    Dim Nazwa6 As String = ""
                    Dim CenaD6 As Decimal?
                    Dim CenaZ6 As Decimal?
                    Dim Stan6 As Decimal?
                    Dim VAT6 As String = ""
                    Dim JM6 As String = ""
                    Dim KU6 As String = ""
                    Dim Przelicznik6 As Decimal?
                    Dim DataZm6 As String = ""
                    Dim Producent6 As String = ""
                    Dim JM2 As String = ""
                    Dim Czysc As String = " "

                    ' Cleared here so that a stop requested during an earlier run does not end
                    ' this one.
                    Przerwij = False

                    Try
                        ' A failure to open the port is only reported. The first Write that
                        ' follows then throws and lands in the outer Catch.
                        If SerialPortCom.IsOpen = False Then
                            UstawComa()
                            SerialPortCom.Open()
                        End If
                    Catch ex As Exception
                        MessageBox.Show("Błąd otwarcia portu" & vbCrLf & ex.Message, "Błąd", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    End Try

                    Dim RekordBazy As DataRow = Nothing
                    Dim DodajLinie As Boolean = True
                    Dim DodanyJednaLinia As Boolean = False

                    ' Przerwij is checked before each row, so closing the form or an error reply
                    ' from the device ends the loop.
                    Do While Reader.Read And Przerwij = False

                        ' Rows whose Kod is NULL are skipped completely and do not advance the
                        ' progress bar.
                        If Not Reader("Kod") Is System.DBNull.Value Then
                            Kod6 = Reader("Kod")
                            If CzyJestKod = True Then Nazwa6 = Reader("Nazwa") & " "
                            If CzyJestCenaD = True Then CenaD6 = If(IsDBNull(Reader("CenaDet")), Nothing, Reader("CenaDet"))
                            If CzyJestCenaZ = True Then CenaZ6 = If(IsDBNull(Reader("CenaZak")), Nothing, Reader("CenaZak"))
                            If CzyJestStan = True Then Stan6 = If(IsDBNull(Reader("Stan")), Nothing, Reader("Stan"))
                            If CzyJestVAT = True Then VAT6 = Reader("StawkaVAT") & " "
                            If CzyJestJM = True Then JM6 = Reader("Jednostka") & " "
                            If CzyJestIndeks = True Then KU6 = Reader("Indeks") & " "
                            If CzyJestPrzelicznik = True Then Przelicznik6 = If(IsDBNull(Reader("Przelicznik")), Nothing, Reader("Przelicznik"))
                            If CzyJestDataZm = True Then DataZm6 = Reader("DataZmiany") & " "
                            If CzyJestProducent = True Then Producent6 = Reader("Producent") & " "
                            If CzyJestJMPrzelicz = True Then JM2 = Reader("JednostkaPrzelicz") & " "
                            ' Longer codes do not fit the code field, so they are logged by
                            ' ZaDlugiKod and not sent, but still counted as processed.
                            If Kod6.Length > DlugKod Then
                                ZaDlugiKod(Kod6, Nazwa6)
                            Else
                                ' The line is a seven-character command followed by the fields at
                                ' their fixed widths, 169 characters in all. ADO-DB: is used when
                                ' the device reports no products, ADD-DB: otherwise. Producer (25)
                                ' and second unit (8) are appended when the device version
                                ' supports them. The one-character field after the conversion
                                ' factor is always sent as a single space.
                                Linijka = IIf(LblIleTowarow.Text = 0, "ADO-DB:", "ADD-DB:") &
                                Txt(Kod6, DlugKod) & Txt(Nazwa6, DlugNazwa) & Num(CenaD6, DlugCenaDet) &
                                Num(CenaZ6, DlugCenaZak) & Num3(Stan6, DlugStan) & Txt(VAT6, DlugVAT) & Txt(JM6, DlugJM) &
                                Txt(KU6, DlugCKU) & Num3(Przelicznik6, DlugPrzelicznik) & Txt(Czysc, DlugWysylacUrz) &
                                Txt(DataZm6, DlugDataZmiany)
                                If ProducentWbazie = True Then Linijka = Linijka & Txt(Producent6, DlugProducent)
                                If JM2Wbazie = True Then Linijka = Linijka & Txt(JM2, DlugJM2)

                                ' Decides whether this row must go to the device. A code not yet
                                ' in the copy is added and sent; otherwise the stored record is
                                ' compared with the new one by the chosen sync method.
                                DodajLinie = True
                                RekordBazy = TabelaKopiiBazy.Rows.Find(Kod6)
                                If RekordBazy Is Nothing Then
                                    TabelaKopiiBazy.Rows.Add({Kod6, Linijka.Substring(7)})
                                Else
                                    ' Full comparison: any difference in the whole record text
                                    ' causes a resend, including stock, date and optional fields.
                                    If RadioSyncWszystZmiany.Checked = True Then
                                        If RekordBazy.Item(1) = Linijka.Substring(7) Then DodajLinie = False
                                    ElseIf RadioSyncZmianyPozaStanem.Checked = True Then
                                        Dim NazwaCenaD, StanDlug, VATDlug As Integer
                                        NazwaCenaD = DlugNazwa + DlugCenaDet + DlugCenaZak
                                        StanDlug = DlugKod + NazwaCenaD + DlugStan
                                        VATDlug = DlugVAT + DlugJM + DlugCKU + DlugPrzelicznik
                                        If RekordBazy.Item(1).ToString.Substring(DlugKod, NazwaCenaD) = Linijka.Substring(7 + DlugKod, NazwaCenaD) And RekordBazy.Item(1).ToString.Substring(StanDlug, VATDlug) = Linijka.Substring(7 + StanDlug, VATDlug) Then DodajLinie = False
                                    Else
                                        Dim NazwaCenaD, StanDlug, VATDlug As Integer
                                        NazwaCenaD = DlugNazwa + DlugCenaDet
                                        StanDlug = DlugKod + NazwaCenaD + DlugCenaZak + DlugStan
                                        VATDlug = DlugVAT + DlugJM + DlugCKU + DlugPrzelicznik
                                        If RekordBazy.Item(1).ToString.Substring(DlugKod, NazwaCenaD) = Linijka.Substring(7 + DlugKod, NazwaCenaD) And RekordBazy.Item(1).ToString.Substring(StanDlug, VATDlug) = Linijka.Substring(7 + StanDlug, VATDlug) Then DodajLinie = False
                                    End If
                                    ' The copy is updated only when the record is resent, so it
                                    ' keeps reflecting what was last sent to the device.
                                    If DodajLinie = True Then TabelaKopiiBazy.Rows(TabelaKopiiBazy.Rows.IndexOf(RekordBazy)).Item(1) = Linijka.Substring(7)
                                End If
                                ' CR ends every command sent to the device.
                                Linijka = Linijka & vbCr

                                ' Sending is pipelined one record deep. Before writing a new
                                ' record, the loop waits for the reply to the previous one:
                                ' OK-ADD-DB counts as added, OK-UPD-DB as updated, and ERR-UPD-DB
                                ' or BAD-ADD-DB stops the run. The wait is up to 800 polls with a
                                ' 1 ms sleep each; with no reply, the user is asked whether to
                                ' continue.
                                If DodajLinie = True Then

                                    Dim DoSerial As Byte()
                                    DoSerial = System.Text.Encoding.Default.GetBytes(Linijka)
                                    ' Declared with an initializer inside the loop, so it starts
                                    ' empty for every record and a reply is never counted twice.
                                    Dim Odpowiedz As String = ""
                                    Dim CzyOdp As Boolean = False

                                    Dim Proba As Integer = 0
                                    If DodanyJednaLinia = True Then
                                        Do While I > 0 AndAlso Proba < 800
                                            Do While SerialPortCom.BytesToRead > 0
                                                Odpowiedz = Odpowiedz & SerialPortCom.ReadExisting
                                            Loop
                                            If Odpowiedz.IndexOf("OK-ADD-DB") >= 0 Then
                                                CzyOdp = True
                                                DodDoBaz = DodDoBaz + 1
                                                Exit Do
                                            ElseIf Odpowiedz.IndexOf("OK-UPD-DB") >= 0 Then
                                                CzyOdp = True
                                                AktDoBaz = AktDoBaz + 1
                                                Exit Do
                                            ElseIf Odpowiedz.IndexOf("ERR-UPD-DB") >= 0 Then
                                                CzyOdp = True
                                                MessageBox.Show("Bład zapisu danych w pamięci kolektora" & vbCrLf & "Może to być związane z przepełnieniem pamięci lub uszkodzeniem bazy danych w kolektorze", "Błąd", MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation)
                                                Przerwij = True
                                                Exit Do
                                            ElseIf Odpowiedz.IndexOf("BAD-ADD-DB") >= 0 Then
                                                CzyOdp = True
                                                MessageBox.Show("Nieprawidłowy format bazy danych.", "Błąd", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                                                Przerwij = True
                                                Exit Do
                                            Else
                                                System.Threading.Thread.Sleep(1)
                                                Proba = Proba + 1
                                            End If
                                        Loop

                                        Application.DoEvents()
                                        If I > 0 And CzyOdp = False Then
                                            ' Answering No leaves the row loop and skips the
                                            ' remaining rows. The last reply is still collected,
                                            ' the copy is still saved and the closing commands are
                                            ' still sent below.
                                            If MessageBox.Show("Utracono połączenie z kolektorem" & vbCrLf & "Czy kontynuować wysyłanie towarów", "Błąd", MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation) = DialogResult.No Then Exit Do
                                        End If
                                    End If

                                    SerialPortCom.Write(DoSerial, 0, DoSerial.Length)
                                    DodanyJednaLinia = True
                                    I = I + 1

                                End If

                            End If

                            ' Every row with a code advances the progress bar, whether it was
                            ' sent, skipped as unchanged or logged as too long.
                            PrzedWyslaniem = PrzedWyslaniem + 1
                            ProgressBar1.Value = PrzedWyslaniem
                            LblRodzajTransm.Text = IIf(TypTransm = TypTransmisji.Zmiany, "Sprawdzenie zmian i wysyłanie danych ", "Wysyłanie danych ") & PrzedWyslaniem & " / " & L
                            Application.DoEvents()

                        End If

                    Loop

                    ' Collects the reply to the last record written, with a shorter limit of 400
                    ' polls. Answering No leaves the Try, which skips saving the copy and all
                    ' closing commands.
                    If DodanyJednaLinia = True Then
                        Dim Proba As Integer = 0
                        Dim Odpowiedz As String = ""
                        Dim CzyOdp As Boolean = False
                        Do While I > 0 AndAlso Proba < 400
                            Do While SerialPortCom.BytesToRead > 0
                                Odpowiedz = Odpowiedz & SerialPortCom.ReadExisting
                            Loop
                            If Odpowiedz.IndexOf("OK-ADD-DB") >= 0 Then
                                CzyOdp = True
                                DodDoBaz = DodDoBaz + 1
                                Exit Do
                            ElseIf Odpowiedz.IndexOf("OK-UPD-DB") >= 0 Then
                                CzyOdp = True
                                AktDoBaz = AktDoBaz + 1
                                Exit Do
                            ElseIf Odpowiedz.IndexOf("ERR-UPD-DB") >= 0 Then
                                CzyOdp = True
                                MessageBox.Show("Bład zapisu danych w pamięci kolektora" & vbCrLf & "Może to być związane z przepełnieniem pamięci lub uszkodzeniem bazy danych w kolektorze", "Błąd", MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation)
                                Przerwij = True
                                Exit Do
                            ElseIf Odpowiedz.IndexOf("BAD-ADD-DB") >= 0 Then
                                CzyOdp = True
                                MessageBox.Show("Nieprawidłowy format bazy danych.", "Błąd", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                                Przerwij = True
                                Exit Do
                            Else
                                System.Threading.Thread.Sleep(1)
                                Proba = Proba + 1
                            End If
                        Loop
                        If I > 0 And CzyOdp = False Then
                            If MessageBox.Show("Utracono połączenie z kolektorem" & vbCrLf & "Czy kontynuować wysyłanie towarów", "Błąd", MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation) = DialogResult.No Then Exit Try
                        End If
                    End If

                Else
                    ' Reached when the second execution returns no rows even though the first one
                    ' did.
                    MessageBox.Show("Brak danych do wysłania", "Informacja", MessageBoxButtons.OK, MessageBoxIcon.Information)
                    Polaczenie.Close()
                    Pozamykaj()
                    Exit Sub
                End If
                Reader.Close()

                ' The copy is saved even after a stop, including the rows that were not resent,
                ' with Start as its header date.
                ZapiszBazeDoPliku(TabelaKopiiBazy, Start)

                BringToFront()
                Activate()

                LblRodzajTransm.Text = "Wysyłanie danych - zakończone"
                Application.DoEvents()

                ' Closing commands are sent only when the run was not stopped. Each command waits
                ' up to 100 polls of 10 ms for its OK reply; a missing reply only changes the text
                ' of the final message.
                If Przerwij = False Then
                    Dim KomunikatDataBazy As String = "."
                    Dim Odpowiedz4 As String = ""
                    Dim Proba4 As Integer = 0
                    If Start <> Nothing Then
                        KomunikatDataBazy = ", ale nie potwierdzono aktualizacji daty bazy danych w kolektorze."
                        ' Sets the device's database date to Start, matching the copy file header,
                        ' so a later change send can reuse the file instead of downloading the
                        ' table.
                        Dim DoSerial4 As Byte() = System.Text.Encoding.Default.GetBytes("DATE-DB:" & Start.ToString("yyyy-MM-dd HH:mm:ss") & vbCr)
                        SerialPortCom.Write(DoSerial4, 0, DoSerial4.Length)
                        Do While Proba4 < 100
                            Do While SerialPortCom.BytesToRead > 0
                                Odpowiedz4 = Odpowiedz4 & SerialPortCom.ReadExisting
                            Loop
                            If Odpowiedz4.IndexOf("OK-DATE-DB") >= 0 Then
                                KomunikatDataBazy = ", data bazy danych w kolektorze zaktualizowana."
                                Exit Do
                            Else
                                System.Threading.Thread.Sleep(10)
                                Proba4 = Proba4 + 1
                            End If
                        Loop
                    End If

                    Odpowiedz4 = ""
                    Proba4 = 0
                    Dim NazwaPro As String
                    Dim ProgramAktualiz As Boolean = False
                    ' Sends the configured stock program name, or (uniwersalny) when none is
                    ' configured.
                    NazwaPro = OdczytParam("Konfiguracja", "Program magazynowy", "")
                    If NazwaPro = "" Then NazwaPro = "(uniwersalny)"
                    Dim DoSerial8 As Byte() = System.Text.Encoding.Default.GetBytes("PROGRAM:" & NazwaPro & vbCr)
                    SerialPortCom.Write(DoSerial8, 0, DoSerial8.Length)
                    Do While Proba4 < 100
                        Do While SerialPortCom.BytesToRead > 0
                            Odpowiedz4 = Odpowiedz4 & SerialPortCom.ReadExisting
                        Loop
                        If Odpowiedz4.IndexOf("OK-PROGRAM") >= 0 Then
                            ProgramAktualiz = True
                            Exit Do
                        Else
                            System.Threading.Thread.Sleep(10)
                            Proba4 = Proba4 + 1
                        End If
                    Loop
                    If ProgramAktualiz = False Then
                        KomunikatDataBazy = KomunikatDataBazy & vbCrLf & "Brak potwierdzenia aktualizacji rodzaju programu magazynowego"
                    End If

                    ' Re-queries the device. This also closes and reopens the port through
                    ' PolaczComISprawdz before the remaining commands are written.
                    StatusKolektora() 'podświetlimy kolektor

                    Odpowiedz4 = ""
                    Proba4 = 0
                    Dim DoSerial9 As Byte() = System.Text.Encoding.Default.GetBytes("BACKLIGHT" & vbCr)
                    SerialPortCom.Write(DoSerial9, 0, DoSerial9.Length)
                    Do While Proba4 < 100
                        Do While SerialPortCom.BytesToRead > 0
                            Odpowiedz4 = Odpowiedz4 & SerialPortCom.ReadExisting
                        Loop
                        If Odpowiedz4.IndexOf("OK-BACKLIGHT") >= 0 Then
                            Exit Do
                        Else
                            System.Threading.Thread.Sleep(10)
                            Proba4 = Proba4 + 1
                        End If
                    Loop

                    ' The BEEP command with its parameter is tried first. If the device answers
                    ' ERR-UNKNOWN or does not answer in time, the plain BEEP command is sent
                    ' instead.
                    Dim NowaMelodia As Boolean = False
                    Odpowiedz4 = ""
                    Proba4 = 0
                    Dim DoSerial10 As Byte() = System.Text.Encoding.Default.GetBytes("BEEP:201052088405" & vbCr)
                    SerialPortCom.Write(DoSerial10, 0, DoSerial10.Length)
                    Do While Proba4 < 100
                        Do While SerialPortCom.BytesToRead > 0
                            Odpowiedz4 = Odpowiedz4 & SerialPortCom.ReadExisting
                        Loop
                        If Odpowiedz4.IndexOf("OK-BEEP") >= 0 Then
                            NowaMelodia = True
                            Exit Do
                        ElseIf Odpowiedz4.IndexOf("ERR-UNKNOWN") >= 0 Then
                            NowaMelodia = False
                            Exit Do
                        Else
                            System.Threading.Thread.Sleep(10)
                            Proba4 = Proba4 + 1
                        End If
                    Loop

                    If NowaMelodia = False Then
                        Odpowiedz4 = ""
                        Proba4 = 0
                        Dim DoSerial11 As Byte() = System.Text.Encoding.Default.GetBytes("BEEP" & vbCr)
                        SerialPortCom.Write(DoSerial11, 0, DoSerial11.Length)
                        Do While Proba4 < 100
                            Do While SerialPortCom.BytesToRead > 0
                                Odpowiedz4 = Odpowiedz4 & SerialPortCom.ReadExisting
                            Loop
                            If Odpowiedz4.IndexOf("OK-BEEP") >= 0 Then
                                Exit Do
                            Else
                                System.Threading.Thread.Sleep(10)
                                Proba4 = Proba4 + 1
                            End If
                        Loop
                    End If

                    ' The counts come only from the device's replies, so records whose reply never
                    ' arrived are not included.
                    MessageBox.Show("Transmisja zakończona pomyślnie" & KomunikatDataBazy & vbCrLf & _
                                    "Liczba towarów dodanych: " & CStr(DodDoBaz) & vbCrLf & _
                                    "Liczba towarów zaktualizowanych: " & CStr(AktDoBaz), "Informacja", MessageBoxButtons.OK, MessageBoxIcon.Information)
                End If

                ProgressBar1.Value = 0
                LblRodzajTransm.Text = ""

            Catch ex As Exception
                MessageBox.Show("Wystąpił błąd podczas wysyłania danych z bazy do kolektora" & vbCrLf & "(" & ex.Message & ")", "Uwaga", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End Try

        End If

        ' Reached after a normal end, a failed status check or a caught error. It closes the
        ' database connection and resets the progress display, port and buttons.
        Polaczenie.Close()
        Pozamykaj()

    End Sub

    ''' <summary>
    ''' Asks the device for its whole product table with SEND-DB and fills the copy table from the
    ''' CR-terminated lines. Each received line still carries its seven-character prefix, so the key
    ''' is the 13 characters after it and the stored record is the rest. Reading stops at OK-SEND-DB
    ''' or after 400 idle polls; the counter restarts with every record, so only silence ends it.
    ''' </summary>
    Private Sub PobierzBazeZKolektora(ByRef TabelaKopiiBazy As DataTable)

        Try
            LblRodzajTransm.Text = "Pobieranie bazy danych z kolektora"
            ProgressBar1.Style = ProgressBarStyle.Marquee
            Application.DoEvents()

            Dim PobranoBazaLiczbaTow As Integer = 0
            Dim LiczbaTowarynaDB As Integer = 0
            Try
                ' A status label of --- leaves the count at 0, and the progress bar then stays in
                ' marquee style.
                LiczbaTowarynaDB = CInt(LblIleTowarow.Text)
            Catch ex As Exception
            End Try
            If LiczbaTowarynaDB > 0 Then
                ProgressBar1.Maximum = LiczbaTowarynaDB
                ProgressBar1.Style = ProgressBarStyle.Blocks
            End If

            Dim DoSerial4 As Byte() = System.Text.Encoding.Default.GetBytes("SEND-DB" & vbCr)
            SerialPortCom.Write(DoSerial4, 0, DoSerial4.Length)
            ' NewLine must be CR before ReadLine is used, so that each device line ends at its CR.
            SerialPortCom.NewLine = vbCr
            SerialPortCom.Encoding = System.Text.Encoding.Default
            Dim Linijka As String = ""
            Dim OdpKoniec As Boolean = False
            Dim Proba4 As Integer = 0
            Do While OdpKoniec = False And Proba4 < 400
                Do While SerialPortCom.BytesToRead > 0
                    Linijka = SerialPortCom.ReadLine
                    If Linijka.StartsWith("OK-SEND-DB") Then
                        OdpKoniec = True
                    Else
                        ' The copy table's key is the code column, so a code that appears twice in
                        ' the device data throws. The exception is rethrown to Wyslij.
                        TabelaKopiiBazy.Rows.Add({Linijka.Substring(7, DlugKod), Linijka.Substring(7)})
                        Proba4 = 0
                    End If
                    ProgressBar1.Value = PobranoBazaLiczbaTow
                    LblRodzajTransm.Text = "Pobieranie bazy danych z kolektora " & PobranoBazaLiczbaTow & " / " & LiczbaTowarynaDB
                    Application.DoEvents()
                    PobranoBazaLiczbaTow = PobranoBazaLiczbaTow + 1
                Loop
                System.Threading.Thread.Sleep(1)
                Proba4 = Proba4 + 1
            Loop
            ProgressBar1.Value = LiczbaTowarynaDB
            LblRodzajTransm.Text = "Pobieranie bazy danych z kolektora " & LiczbaTowarynaDB & " / " & LiczbaTowarynaDB
            Application.DoEvents()

            ' Records received without the end marker mean the transfer broke off. Receiving
            ' nothing at all is not an error: the copy stays empty, so every record then counts as
            ' new.
            If PobranoBazaLiczbaTow > 0 AndAlso OdpKoniec = False Then
                Throw New Exception("Utracono połączenie z kolektorem")
            End If
        Catch ex As Exception
            Throw
        End Try

    End Sub

    ''' <summary>
    ''' Writes the copy of the device table to the user's application data folder, named after the
    ''' device serial number. The first line holds DataBazy in yyyy-MM-dd HH:mm:ss form, followed by
    ''' one record per line in UTF-8. FileMode.Create replaces any earlier copy. Errors are shown to
    ''' the user and not passed on.
    ''' </summary>
    Private Sub ZapiszBazeDoPliku(ByRef TabelaKopiiBazy As DataTable, ByVal DataBazy As DateTime)
        Dim DyskFileStream As System.IO.FileStream = Nothing
        Try
            DyskFileStream = System.IO.File.Open(Application.UserAppDataPath & "\Baza " & LblNumerSeryjny.Text & ".txt", System.IO.FileMode.Create, System.IO.FileAccess.Write, System.IO.FileShare.Read)
        Catch ex As Exception
            MessageBox.Show("Nie udało się utworzyć pliku z kopią bazy danych kolektora" & vbCrLf & ex.Message, "Uwaga", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Exit Sub
        End Try

        Try
            Dim Licznik, ZapisanoRek As Integer
            Dim Line() As Byte
            Licznik = 0
            ZapisanoRek = TabelaKopiiBazy.Rows.Count
            ProgressBar1.Maximum = ZapisanoRek
            ProgressBar1.Style = ProgressBarStyle.Blocks

            Line = System.Text.Encoding.UTF8.GetBytes(DataBazy.ToString("yyyy-MM-dd HH:mm:ss") & vbCrLf)
            DyskFileStream.Write(Line, 0, Line.Length)

            Dim Rek As DataRow
            For Each Rek In TabelaKopiiBazy.Rows
                Line = System.Text.Encoding.UTF8.GetBytes(Rek.Item(1).ToString & vbCrLf)
                DyskFileStream.Write(Line, 0, Line.Length)
                Licznik = Licznik + 1

                ' The display is refreshed only every 10 rows so that large tables are not slowed
                ' by UI updates.
                If Licznik Mod 10 = 0 Then
                    ProgressBar1.Value = Licznik
                    LblRodzajTransm.Text = "Zapis kopii bazy danych z kolektora na dysk " & Licznik & " / " & ZapisanoRek
                    Application.DoEvents()
                End If
            Next
            ProgressBar1.Value = ProgressBar1.Maximum
            LblRodzajTransm.Text = "Zapis kopii bazy danych z kolektora na dysk " & ZapisanoRek & " / " & ZapisanoRek
            Application.DoEvents()

            DyskFileStream.Close()
        Catch ex As Exception
            Try
                DyskFileStream.Close()
            Catch egr As Exception
            End Try
            MessageBox.Show("Wystąpił błąd podczas zapisu pliku z kopią bazy danych kolektora" & vbCrLf & ex.Message, "Uwaga", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Try

    End Sub

    ''' <summary>
    ''' Loads the copy table from the file written by ZapiszBazeDoPliku. The header date must equal
    ''' the database date from the last STATUS reply; if not, the file is ignored and the table is
    ''' downloaded with PobierzBazeZKolektora. A read error is shown and leaves the table as filled
    ''' so far.
    ''' </summary>
    Private Sub PobierzBazeZPliku(ByRef TabelaKopiiBazy As DataTable)
        Dim DyskFileStream As System.IO.StreamReader = Nothing

        Try
            DyskFileStream = System.IO.File.OpenText(Application.UserAppDataPath & "\Baza " & LblNumerSeryjny.Text & ".txt")
        Catch ex As Exception
            MessageBox.Show("Nie udało się utworzyć pliku z kopią bazy danych kolektora" & vbCrLf & ex.Message, "Uwaga", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Exit Sub
        End Try

        Try
            Dim Linijka As String = ""
            ProgressBar1.Style = ProgressBarStyle.Marquee
            Dim Licznik As Integer = 0
            ' An empty file has no header to check and yields an empty table, so every record is
            ' then treated as new.
            If Not DyskFileStream.EndOfStream Then
                Dim DateBazy As String = DyskFileStream.ReadLine
                ' For example, a header of 2020-05-01 10:00:00 matches only when the device
                ' reported exactly that database date. This holds after a completed send, because
                ' both values come from the same Start.
                If DateBazy.Trim <> DataBazyDanychKolekt.ToString("yyyy-MM-dd HH:mm:ss") Then
                    DyskFileStream.Close()
                    PobierzBazeZKolektora(TabelaKopiiBazy)
                    Exit Sub
                End If
            End If
            Do While Not DyskFileStream.EndOfStream
                Linijka = DyskFileStream.ReadLine
                ' Records in the file carry no command prefix, so the code key is their first 13
                ' characters.
                TabelaKopiiBazy.Rows.Add({Linijka.Substring(0, DlugKod), Linijka})
                Licznik = Licznik + 1
                If Licznik Mod 10 = 0 Then
                    LblRodzajTransm.Text = "Odczyt kopii bazy danych kolektora " & Licznik
                    Application.DoEvents()
                End If
            Loop
            DyskFileStream.Close()
            LblRodzajTransm.Text = "Odczyt kopii bazy danych kolektora zakończony"
            ProgressBar1.Style = ProgressBarStyle.Blocks
            ProgressBar1.Value = ProgressBar1.Maximum
            Application.DoEvents()
        Catch ex As Exception
            Try
                DyskFileStream.Close()
            Catch egr As Exception
            End Try
            MessageBox.Show("Wystąpił błąd podczas odczytu pliku z kopią bazy danych kolektora" & vbCrLf & ex.Message, "Uwaga", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Try

    End Sub

    ''' <summary>
    ''' Case-insensitive search of the reader's column names. Wyslij uses it on the first row to
    ''' learn which optional columns the query returns.
    ''' </summary>
    Friend Function JestPole(ByVal Nazwa As String, ByRef Rekord As Odbc.OdbcDataReader) As Boolean
        JestPole = False

        Dim PoczJest As Integer = 0
        For PoczJest = 0 To Rekord.FieldCount - 1
            If Rekord.GetName(PoczJest).ToLower = Nazwa.ToLower Then
                JestPole = True
                Exit For
            End If
        Next

    End Function

    ''' <summary>
    ''' Common cleanup for Wyslij: resets the progress bar and status text, closes the port and
    ''' re-enables the buttons.
    ''' </summary>
    Private Sub Pozamykaj()

        ProgressBar1.Value = 0
        LblRodzajTransm.Text = ""
        ProgressBar1.Style = ProgressBarStyle.Blocks
        If SerialPortCom.IsOpen = True Then SerialPortCom.Close()
        OdBlokujBut()

    End Sub

    ''' <summary>
    ''' Appends a line with the current time, code and name to Błędne_kody.txt in the local
    ''' application data folder. Any error is ignored, so logging never interrupts a send.
    ''' </summary>
    Private Sub ZaDlugiKod(ByVal Kod As String, ByVal Nazwa As String)
        Dim Line() As Byte
        Dim DyskFileStream As System.IO.FileStream

        Try
            DyskFileStream = System.IO.File.Open(Application.LocalUserAppDataPath & "\Błędne_kody.txt", IO.FileMode.Append, IO.FileAccess.Write, IO.FileShare.ReadWrite)
            Line = System.Text.Encoding.Default.GetBytes(Now.ToString("yyyy-MM-dd HH:mm:ss") & " - Za długi kod: " & Kod & " (" & Nazwa & ")" & vbCrLf)
            DyskFileStream.Write(Line, 0, Line.Length)
            DyskFileStream.Close()
        Catch ex As Exception
        End Try

    End Sub

    ''' <summary>
    ''' Estimates whether LiczbaTow records of the maximum size DlugRekorduDBMax (219) exceed the
    ''' device capacity. The dividend is 16000000 for either RadioCom8400 option and 10000000
    ''' otherwise. The quotient is rounded to an Integer, giving limits of 73059 and 45662 records.
    ''' Errors give False.
    ''' </summary>
    Private Function SprawdzIlosc(ByVal LiczbaTow As Integer) As Boolean
        SprawdzIlosc = False

        Try
            Dim LiczbaTowMax As Integer

            LiczbaTowMax = IIf(RadioCom8400Bt.Checked = True Or RadioCom8400VCom.Checked = True, 16000000, 10000000) / DlugRekorduDBMax
            If LiczbaTow > LiczbaTowMax Then SprawdzIlosc = True

        Catch ex As Exception
        End Try

    End Function

    Private Sub ButWyslijZmiany_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButWyslijZmiany.Click
        Wyslij(TypTransmisji.Zmiany)
    End Sub

    Private Sub ButWyslijWszystko_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButWyslijWszystko.Click
        Wyslij(TypTransmisji.Wszystko)
    End Sub

    ''' <summary>
    ''' Opens the port and refreshes the status, then clears the device's product table only after
    ''' the user confirms with the current product count shown.
    ''' </summary>
    Private Sub ButKasujBaze_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButKasujBaze.Click

        BlokujBut()
        PolaczComISprawdz()

        If StatusKolektora() = True Then
            If MessageBox.Show("Czy na pewno chcesz skasować bazę danych w pamięci kolektora?" & vbCrLf & "Liczba towarów: " & LblIleTowarow.Text, "Uwaga", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes Then
                KasujBaze(True)
            End If
        End If

        If SerialPortCom.IsOpen = True Then SerialPortCom.Close()
        OdBlokujBut()

    End Sub

    ''' <summary>
    ''' Sends CLEAR-DB and waits up to 500 polls of 10 ms, then resets the device database date with
    ''' DATE-DB and waits up to 200 polls. Both replies are required (Odp reaches 2) before the
    ''' status is refreshed and success reported. A port that cannot be opened is reported in the
    ''' Catch.
    ''' </summary>
    Private Sub KasujBaze(ByVal WyswietlKomunikat As Boolean)

        Try
            If SerialPortCom.IsOpen = False Then
                UstawComa()
                SerialPortCom.Open()
            End If

            Dim Odpowiedz As String = ""
            Dim Proba As Integer = 0

            Dim DoSerial4 As Byte() = System.Text.Encoding.Default.GetBytes("CLEAR-DB" & vbCr)
            SerialPortCom.Write(DoSerial4, 0, DoSerial4.Length)
            Dim Odp As Integer = 0
            Do While Proba < 500
                Do While SerialPortCom.BytesToRead > 0
                    Odpowiedz = Odpowiedz & SerialPortCom.ReadExisting
                Loop
                If Odpowiedz.IndexOf("OK-CLEAR-DB") >= 0 Then
                    Odp = Odp + 1
                    Exit Do
                Else
                    System.Threading.Thread.Sleep(10)
                    Proba = Proba + 1
                End If
            Loop

            Odpowiedz = ""
            Proba = 0
            ' The reset year is not above the year threshold in StatusKolektora, so the database
            ' date label then shows ---.
            Dim DoSerial5 As Byte() = System.Text.Encoding.Default.GetBytes("DATE-DB:2000-01-01 00:00:00" & vbCr)
            SerialPortCom.Write(DoSerial5, 0, DoSerial5.Length)
            Do While Proba < 200
                Do While SerialPortCom.BytesToRead > 0
                    Odpowiedz = Odpowiedz & SerialPortCom.ReadExisting
                Loop
                If Odpowiedz.IndexOf("OK-DATE-DB") >= 0 Then
                    Odp = Odp + 1
                    Exit Do
                Else
                    System.Threading.Thread.Sleep(10)
                    Proba = Proba + 1
                End If
            Loop

            If Odp = 2 Then
                StatusKolektora()
                If WyswietlKomunikat = True Then MessageBox.Show("Kasowanie zakończone powodzeniem", "Informacja", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Else
                MessageBox.Show("Brak komunikacji z kolektorem", "Uwaga", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

        Catch ex As Exception
            MessageBox.Show("Błąd otwarcia portu" & vbCrLf & ex.Message, "Błąd", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Try

    End Sub

    ''' <summary>
    ''' Same confirmation flow as ButKasujBaze_Click, but for the documents; the current transaction
    ''' count is shown in the question.
    ''' </summary>
    Private Sub ButKasujDokumenty_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButKasujDokumenty.Click

        BlokujBut()
        PolaczComISprawdz()

        If StatusKolektora() = True Then
            If MessageBox.Show("Czy na pewno chcesz skasować dokumenty w pamięci kolektora?" & vbCrLf & "Liczba transakcji (dokumentów i ich pozycji): " & LblIleTransakcji.Text, "Uwaga", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes Then
                KasujDokumenty(True)
            End If
        End If
        If SerialPortCom.IsOpen = True Then SerialPortCom.Close()
        OdBlokujBut()

    End Sub

    ''' <summary>
    ''' Sends CLEAR-TRA and waits up to 100 polls of 10 ms for OK-CLEAR-TRA; on success the status
    ''' is refreshed. The no-communication message is shown even when WyswietlajKomunikaty is False.
    ''' </summary>
    Private Sub KasujDokumenty(ByVal WyswietlajKomunikaty As Boolean)

        Try
            If SerialPortCom.IsOpen = False Then
                UstawComa()
                SerialPortCom.Open()
            End If

            Dim Proba As Integer

            Dim Odpowiedz As String = ""
            Dim DoSerial10 As Byte() = System.Text.Encoding.Default.GetBytes("CLEAR-TRA" & vbCr)
            SerialPortCom.Write(DoSerial10, 0, DoSerial10.Length)
            Proba = 0
            Dim UsunietoDok As Boolean = False
            Do While Proba < 100
                Do While SerialPortCom.BytesToRead > 0
                    Odpowiedz = Odpowiedz & SerialPortCom.ReadExisting
                Loop
                If Odpowiedz.IndexOf("OK-CLEAR-TRA") >= 0 Then
                    UsunietoDok = True
                    Exit Do
                Else
                    System.Threading.Thread.Sleep(10)
                    Proba = Proba + 1
                End If
            Loop

            If UsunietoDok = True Then
                StatusKolektora()
                If WyswietlajKomunikaty = True Then MessageBox.Show("Kasowanie zakończone powodzeniem", "Informacja", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Else
                MessageBox.Show("Brak komunikacji z kolektorem", "Uwaga", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

        Catch ex As Exception
            MessageBox.Show("Błąd otwarcia portu" & vbCrLf & ex.Message, "Błąd", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Try

    End Sub

    ''' <summary>
    ''' Manual status refresh. StatusKolektora opens the port itself, so here it only needs closing
    ''' afterwards.
    ''' </summary>
    Private Sub ButStatus_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButStatus.Click
        BlokujBut()
        StatusKolektora()
        If SerialPortCom.IsOpen = True Then SerialPortCom.Close()
        OdBlokujBut()
    End Sub

    ''' <summary>
    ''' Reopens the port from scratch with the current settings after a 300 ms pause, so each status
    ''' query starts on a fresh connection. A failure shows instructions for putting the device into
    ''' communication mode and leaves the port closed; StatusKolektora then tries once more to open
    ''' it.
    ''' </summary>
    Private Sub PolaczComISprawdz()

        If SerialPortCom.IsOpen = True Then SerialPortCom.Close()
        System.Threading.Thread.Sleep(300)
        Try
            UstawComa()
            SerialPortCom.Open()
        Catch ex As Exception
            MessageBox.Show("Wciśnij klawisz 6 w głównym menu kolektora" & vbCrLf & "i umieść kolektor w doku komunikacyjnym.", "Komunikacja z kolektorem", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub
        End Try

    End Sub

    ''' <summary>
    ''' Sets the port name and speed from the settings for the checked device option, each with its
    ''' own default COM number and speed. A non-numeric speed setting makes CInt throw into the
    ''' caller's Catch.
    ''' </summary>
    Private Sub UstawComa()

        If RadioCom8300RS.Checked = True Then
            SerialPortCom.PortName = "COM" & OdczytParam("Konfiguracja", "Numer portu Com dla 8300 RS-232", "1")
            SerialPortCom.BaudRate = CInt(OdczytParam("Konfiguracja", "Prędkość portu Com dla 8300 RS-232", "115200"))
        ElseIf RadioCom8300Dok.Checked = True Then
            SerialPortCom.PortName = "COM" & OdczytParam("Konfiguracja", "Numer portu Com dla 8300 DOK-IR", "3")
            SerialPortCom.BaudRate = CInt(OdczytParam("Konfiguracja", "Prędkość portu Com dla 8300 DOK-IR", "38400"))
        ElseIf RadioCom8400Bt.Checked = True Then
            SerialPortCom.PortName = "COM" & OdczytParam("Konfiguracja", "Numer portu Com dla 8400 Bluetooth", "5")
            SerialPortCom.BaudRate = CInt(OdczytParam("Konfiguracja", "Prędkość portu Com dla 8400 Bluetooth", "115200"))
        Else
            SerialPortCom.PortName = "COM" & OdczytParam("Konfiguracja", "Numer portu Com dla 8400 VCOM", "7")
            SerialPortCom.BaudRate = CInt(OdczytParam("Konfiguracja", "Prędkość portu Com dla 8400 VCOM", "115200"))
        End If

    End Sub

    ''' <summary>
    ''' Sends STATUS, waits up to 100 polls of 10 ms for OK-STATUS, and parses the reply lines of
    ''' the form name:value. It updates the status labels and the fields DataBazyDanychKolekt,
    ''' ProducentWbazie and JM2Wbazie. Returns True only when the device answered and reports a
    ''' supported program version.
    ''' </summary>
    Private Function StatusKolektora() As Boolean
        Dim Odp As Boolean = False

        PolaczComISprawdz()
        Try
            If SerialPortCom.IsOpen = False Then
                UstawComa()
                SerialPortCom.Open()
            End If

            Dim Odpowiedz As String

            Dim DoSerial10 As Byte() = System.Text.Encoding.Default.GetBytes("STATUS" & vbCr)
            SerialPortCom.Write(DoSerial10, 0, DoSerial10.Length)
            Odpowiedz = ""
            Dim SysProba As Integer
            SysProba = 0
            Do While SysProba < 100
                Do While SerialPortCom.BytesToRead > 0
                    Odpowiedz = Odpowiedz & SerialPortCom.ReadExisting
                Loop
                If Odpowiedz.IndexOf("OK-STATUS") >= 0 Then
                    Odp = True
                    Exit Do
                Else
                    System.Threading.Thread.Sleep(10)
                    SysProba = SysProba + 1
                End If
            Loop

            If Odp = False Then
                MessageBox.Show("Brak komunikacji z kolektorem", "Błąd", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Else
                ' Each line is split at its first colon only, so values that contain colons
                ' themselves, such as times, stay whole. A count that fails to convert is skipped
                ' and stays at -1, which is shown as ---.
                Dim Linie() As String = Odpowiedz.Split(CType(vbCr, Char))
                Dim WersjaProgramu As String = ""
                Dim NumerSeryjny As String = "---"
                Dim LiczbaTow As Integer = -1
                Dim LiczbaTran As Integer = -1
                Dim WolnaPam As Integer = -1
                Dim DataKolekt As New DateTime
                Dim TylkoData As String = ""
                Dim TylkoCzas As String = ""
                Dim DataBazyDanych As String = ""

                Dim Linia As String
                Dim Odczyt() As String
                Dim NastepnyWyraz As Integer
                Dim PolaZnakDzielacy As Char() = {":"}
                For Each Linia In Linie
                    Try
                        Odczyt = Linia.Split(PolaZnakDzielacy, 2)
                        If Odczyt(0) = "S/N" Then
                            NumerSeryjny = Odczyt(1)
                        ElseIf Odczyt(0) = "Program" Then
                            WersjaProgramu = Odczyt(1)
                        ElseIf Odczyt(0) = "Records DB" Then
                            LiczbaTow = CInt(Odczyt(1))
                        ElseIf Odczyt(0) = "Transactions" Then
                            LiczbaTran = CInt(Odczyt(1))
                        ElseIf Odczyt(0) = "Free mem." Then
                            WolnaPam = CInt(Odczyt(1))
                        ElseIf Odczyt(0) = "Date DB" Then
                            DataBazyDanych = Odczyt(1)
                        ElseIf Odczyt(0) = "System date" Then
                            TylkoData = Odczyt(1)
                        ElseIf Odczyt(0) = "System time" Then
                            TylkoCzas = Odczyt(1)
                        End If
                    Catch ex As Exception
                    End Try
                Next

                ' A reply without a Program line is treated as no usable device, and the function
                ' returns False.
                If WersjaProgramu = "" Then
                    MessageBox.Show("Nie rozponano wersji oprogramowania w kolektorze", "Błąd", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    Odp = False
                    Exit Function
                End If
                ' Without an S/N line the label becomes ---, and the copy file is then named with
                ' that text.
                If Not NumerSeryjny = "" Then LblNumerSeryjny.Text = NumerSeryjny
                LblWersjaProgramu.Text = WersjaProgramu
                ' Only version texts containing one of the three listed markers are accepted.
                If WersjaProgramu.IndexOf("PCM ver.2") = -1 And WersjaProgramu.IndexOf("EtDruk ver.2") = -1 And WersjaProgramu.IndexOf("EtDruk ver.3") = -1 Then
                    MessageBox.Show("Nieobsługiwana wersja oprogramowania w kolektorze", "Błąd", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    Odp = False
                    Exit Function
                Else
                    ' The optional fields are enabled by the letters P and J appearing anywhere
                    ' after ver. For EtDruk ver.3 PJ, ver. is at index 7 and P and J are found at
                    ' 13 and 14, so both flags are set. For PCM ver.2 the leading P lies before
                    ' ver. and is not found.
                    NastepnyWyraz = WersjaProgramu.IndexOf("ver.")
                    ProducentWbazie = WersjaProgramu.IndexOf("P", NastepnyWyraz) > 2
                    JM2Wbazie = WersjaProgramu.IndexOf("J", NastepnyWyraz) > 2
                End If
                ' An unparsable date leaves DateTime's default value, which the year checks below
                ' display as ---.
                Date.TryParse(DataBazyDanych, DataBazyDanychKolekt)
                Date.TryParse(TylkoData & " " & TylkoCzas, DataKolekt)

                LblWolnaPamiec.Text = IIf(WolnaPam >= 0, WolnaPam, "---")
                LblIleTowarow.Text = IIf(LiczbaTow >= 0, LiczbaTow, "---")
                LblIleTransakcji.Text = IIf(LiczbaTran >= 0, LiczbaTran, "---")
                LblDataBazyDanychKolekt.Text = IIf(Year(DataBazyDanychKolekt) > 2000, DataBazyDanychKolekt.ToString("yyyy-MM-dd HH:mm:ss"), "---")
                LblDataSystKolektora.Text = IIf(Year(DataKolekt) > 2000, DataKolekt.ToString("yyyy-MM-dd HH:mm:ss"), "---")

                ' A difference of more than two minutes offers to set the device clock, and an
                ' unparsed device time also counts as a difference. Date and time are sent as
                ' separate commands with one-second pauses and no reply check.
                If DataKolekt.AddMinutes(2) < Now OrElse DataKolekt.AddMinutes(-2) > Now Then
                    If MessageBox.Show("Czas systemowy kolektora różni się od czasu w komputerze." & vbCrLf & "Czy zaktualizować czas w kolektorze?", "Uwaga", MessageBoxButtons.YesNo, MessageBoxIcon.Information) = DialogResult.Yes Then
                        Dim DoSerial6 As Byte() = System.Text.Encoding.Default.GetBytes("SYS-DATE:" & Now.ToString("yyyy-MM-dd") & vbCr)
                        SerialPortCom.Write(DoSerial6, 0, DoSerial6.Length)
                        System.Threading.Thread.Sleep(1000)
                        Dim DoSerial7 As Byte() = System.Text.Encoding.Default.GetBytes("SYS-TIME:" & Now.ToString("HH:mm:ss") & vbCr)
                        SerialPortCom.Write(DoSerial7, 0, DoSerial7.Length)
                        System.Threading.Thread.Sleep(1000)
                    End If
                End If
            End If

        Catch ex As Exception
            MessageBox.Show("Błąd otwarcia portu" & vbCrLf & ex.Message, "Błąd", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Try

        Return Odp

    End Function

    ''' <summary>
    ''' Receives documents without the success messages, then sends the changed products. Each step
    ''' opens and checks the device on its own.
    ''' </summary>
    Private Sub ButSynchronizuj_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButSynchronizuj.Click
        Odbierz(False)
        Wyslij(TypTransmisji.Zmiany)
    End Sub

    Private Sub ButOdbierz_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButOdbierz.Click
        Odbierz(True)
        If SerialPortCom.IsOpen = True Then SerialPortCom.Close()
    End Sub

    ''' <summary>
    ''' Receives the documents stored on the device and writes them as text files in the nowe
    ''' subfolder. The data arrive in a single SEND-TRA reply and are checked and written by
    ''' PrzetworzOdczyt. Only then are they deleted from the device, either automatically or after
    ''' asking. Any failed check leaves the device data in place.
    ''' </summary>
    Private Sub Odbierz(ByVal WyswietlajKomunikaty As Boolean)

        If Not IO.Directory.Exists(KatalogPlikow) Then
            MessageBox.Show("Katalog dla plików z inwentaryzatora nie istnieje:" & vbCrLf & KatalogPlikow, "Uwaga", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Exit Sub
        Else
            ' Both nowe and stare are created when missing, although this method writes only to
            ' nowe.
            If Not IO.Directory.Exists(KatalogPlikow & "nowe") Then
                Try
                    IO.Directory.CreateDirectory(KatalogPlikow & "nowe")
                Catch ex As Exception
                    MessageBox.Show("Błąd przy tworzeniu katalogu " & KatalogPlikow & "nowe", "Uwaga", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    Exit Sub
                End Try
            End If
            If Not IO.Directory.Exists(KatalogPlikow & "stare") Then
                Try
                    IO.Directory.CreateDirectory(KatalogPlikow & "stare")
                Catch ex As Exception
                    MessageBox.Show("Błąd przy tworzeniu katalogu " & KatalogPlikow & "stare", "Uwaga", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    Exit Sub
                End Try
            End If
        End If

        BlokujBut()
        PolaczComISprawdz()

        If StatusKolektora() = True Then

            'Pobieranie danych
            If LblIleTransakcji.Text = 0 Then
                If WyswietlajKomunikaty = True Then
                    MessageBox.Show("Brak dokumentów do odczytu w pamięci kolektora.", "Informacja", MessageBoxButtons.OK, MessageBoxIcon.Information)
                End If
            Else

                Try
                    If SerialPortCom.IsOpen = False Then
                        UstawComa()
                        SerialPortCom.Open()
                    End If

                    LblRodzajTransm.Text = "Odbieranie danych - transmisja w toku"
                    Application.DoEvents()
                    ProgressBar1.Style = ProgressBarStyle.Marquee

                    Dim Odpowiedz As String
                    Dim Proba As Integer

                    Odpowiedz = ""
                    Dim DoSerial4 As Byte() = System.Text.Encoding.Default.GetBytes("SEND-TRA" & vbCr)
                    SerialPortCom.Write(DoSerial4, 0, DoSerial4.Length)
                    Proba = 0
                    Dim CzyKoniec As Boolean = False
                    ' Proba restarts whenever data arrive, so a long transfer ends only on
                    ' OK-SEND-TRA or after 100 polls of 10 ms without new data.
                    Do While Proba < 100
                        Do While SerialPortCom.BytesToRead > 0
                            Odpowiedz = Odpowiedz & SerialPortCom.ReadExisting
                            Proba = 0
                        Loop
                        If Odpowiedz.IndexOf("OK-SEND-TRA") >= 0 Then
                            CzyKoniec = True
                            Exit Do
                        Else
                            System.Threading.Thread.Sleep(10)
                            Proba = Proba + 1
                        End If
                    Loop

                    If CzyKoniec = True Then
                        If PrzetworzOdczyt(Odpowiedz) = True Then

                            BringToFront()
                            Activate()

                            LblRodzajTransm.Text = ""
                            If KasujBezPytania = True Then
                                LblRodzajTransm.Text = "Kasowanie danych"
                                Application.DoEvents()
                                KasujDokumenty(False)
                            Else
                                If MessageBox.Show("Dane zostały odczytane z kolektora i zapisane na dysku." & vbCrLf & "Czy usunąć te dane z pamięci kolektora?", "Uwaga", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes Then
                                    LblRodzajTransm.Text = "Kasowanie danych"
                                    Application.DoEvents()
                                    KasujDokumenty(False)
                                End If
                            End If
                            ' Refreshes the counts after the optional deletion, so the labels show
                            ' what is left on the device.
                            StatusKolektora()
                            LblRodzajTransm.Text = ""

                            If WyswietlajKomunikaty = True Then MessageBox.Show("Odczyt zakończony powodzeniem", "Informacja", MessageBoxButtons.OK, MessageBoxIcon.Information)
                        Else
                            MessageBox.Show("W odczytanych danych występują błędy. Proszę ponowić odczyt.", "Uwaga", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                        End If
                    Else
                        MessageBox.Show("Brak komunikacji z kolektorem", "Uwaga", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    End If

                Catch ex As Exception
                    MessageBox.Show("Błąd otwarcia portu" & vbCrLf & ex.Message, "Błąd", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                End Try

            End If

        End If

        OdBlokujBut()
        LblRodzajTransm.Text = ""
        ProgressBar1.Style = ProgressBarStyle.Blocks

    End Sub

    ''' <summary>
    ''' Validates a SEND-TRA reply and then writes it to disk. Every non-empty line other than the
    ''' end marker must start with its running number and a colon, counting from 1 without gaps.
    ''' Otherwise nothing is written and False is returned. The second pass creates one file per
    ''' document line and writes that document's item lines into it.
    ''' </summary>
    Function PrzetworzOdczyt(ByVal Tresc As String) As Boolean

        Dim TablicaLinii() As String = Tresc.Split(CType(vbCr, Char))
        Dim PoprawneDane As Boolean = True

        Try
            LblRodzajTransm.Text = "Odbieranie danych - weryfikacja"
            Application.DoEvents()

            Dim Line As String
            Dim NumerLinii As Integer = 0
            Dim PolaLinii() As String
            Dim PolaZnakDzielacy As Char() = {":"}
            For Each Line In TablicaLinii
                If Not Line = "OK-SEND-TRA" And Not Line = "" Then
                    PolaLinii = Line.Split(PolaZnakDzielacy, 2)
                    NumerLinii = NumerLinii + 1
                    ' Example: lines numbered 1, 2 and 4 fail at the third line, because 4 is not
                    ' 3. A non-numeric prefix makes CInt throw, which also counts as invalid data.
                    If NumerLinii <> CInt(PolaLinii(0)) Then
                        PoprawneDane = False
                        Exit For
                    End If
                End If
            Next
        Catch ex As Exception
            PoprawneDane = False
        End Try

        If PoprawneDane = True Then
            LblRodzajTransm.Text = "Odbieranie danych - zapis dokumentów"
            Application.DoEvents()

            Dim DyskFileStream As System.IO.FileStream = Nothing
            Dim DyskOtwarty As Boolean = False
            Dim NumerLinii, NumerDok, NumerPoz As Integer
            NumerLinii = 0
            NumerDok = 0
            NumerPoz = 0

            Try
                Dim Line As String
                Dim PolaLinii() As String
                Dim PolaZnakDzielacy As Char() = {":"}
                For Each Line In TablicaLinii
                    If Not Line = "OK-SEND-TRA" And Not Line = "" Then
                        PolaLinii = Line.Split(PolaZnakDzielacy, 2)

                        Dim Pozycje() As String
                        ' Payload fields are separated by |. A DOK line needs at least four fields
                        ' (marker, type and two name parts), a POZ line at least three.
                        Pozycje = PolaLinii(1).Split(CType("|", Char))
                        ' Each document line closes the previous file, so item lines always go to
                        ' the most recently opened document.
                        If Pozycje.Length > 3 AndAlso Pozycje(0) = "DOK" Then
                            If DyskOtwarty Then
                                DyskOtwarty = False
                                DyskFileStream.Close()
                            End If
                            NumerDok = NumerDok + 1
                            Dim NazwaPliku As String
                            ' Only the listed type names create a file. Any other type leaves no
                            ' file open, so its item lines are counted but not written.
                            Select Case Pozycje(1)
                                Case "Inwentaryzacja", "Inwent.", "Inwent"
                                    ' The file name is the type prefix (none for the own-document
                                    ' type) and the two name fields made file-safe by NazPliku.
                                    ' SprawdzNazwePliku adds a copy suffix when that name is
                                    ' already taken.
                                    NazwaPliku = KatalogPlikow & "nowe\Inw. " & NazPliku(Pozycje(2).Trim) & " " & NazPliku(Pozycje(3)) & ".txt"
                                    SprawdzNazwePliku(NazwaPliku)
                                    DyskFileStream = System.IO.File.Open(NazwaPliku, System.IO.FileMode.Create, System.IO.FileAccess.Write, System.IO.FileShare.Read)
                                    DyskOtwarty = True
                                Case "PZ"
                                    NazwaPliku = KatalogPlikow & "nowe\PZ " & NazPliku(Pozycje(2).Trim) & " " & NazPliku(Pozycje(3)) & ".txt"
                                    SprawdzNazwePliku(NazwaPliku)
                                    DyskFileStream = System.IO.File.Open(NazwaPliku, System.IO.FileMode.Create, System.IO.FileAccess.Write, System.IO.FileShare.Read)
                                    DyskOtwarty = True
                                Case "Własny dok.", "Własny", "Wlasny"
                                    NazwaPliku = KatalogPlikow & "nowe\" & NazPliku(Pozycje(2).Trim) & " " & NazPliku(Pozycje(3)) & ".txt"
                                    SprawdzNazwePliku(NazwaPliku)
                                    DyskFileStream = System.IO.File.Open(NazwaPliku, System.IO.FileMode.Create, System.IO.FileAccess.Write, System.IO.FileShare.Read)
                                    DyskOtwarty = True
                            End Select
                        ElseIf Pozycje.Length > 2 AndAlso Pozycje(0) = "POZ" Then
                            NumerPoz = NumerPoz + 1
                            If DyskOtwarty Then
                                ' Each item becomes one line holding its first two values
                                ' separated by a comma.
                                Dim Linia As Byte() = System.Text.Encoding.Default.GetBytes(Pozycje(1) & "," & Pozycje(2) & vbCrLf)
                                DyskFileStream.Write(Linia, 0, Linia.Length)
                            End If
                        End If

                    End If
                    LblRodzajTransm.Text = "Odbieranie danych - zapis dokumentów " & NumerDok & " / " & NumerPoz
                    Application.DoEvents()

                Next

            Catch ex As Exception
                ' An error while writing also returns False, but files already written stay on
                ' disk.
                PoprawneDane = False
            End Try

            ' Closes the last document's file, both after a normal pass and after an error.
            If DyskOtwarty Then
                DyskOtwarty = False
                DyskFileStream.Close()
            End If

        End If

        Return PoprawneDane

    End Function

    ''' <summary>
    ''' Replaces characters that Windows does not allow in file names with similar-looking
    ''' substitutes; for example, A/B:C becomes A-B;C. The | character needs no handling here,
    ''' because PrzetworzOdczyt has already split the fields on it.
    ''' </summary>
    Public Function NazPliku(ByVal Nazwa As String) As String
        Return Nazwa.Replace("\", "_").Replace("/", "-").Replace(":", ";").Replace("*", "#").Replace("?", "_").Replace("""", "'").Replace("<", "{").Replace(">", "}")
    End Function

    ''' <summary>
    ''' When the file exists, NazwaPliku is changed to the first free name with " - kopia N"
    ''' inserted before the extension, N counting from 1. If Inw. X.txt exists, Inw. X - kopia 1.txt
    ''' is tried, then kopia 2, and so on.
    ''' </summary>
    Private Sub SprawdzNazwePliku(ByRef NazwaPliku As String)

        If IO.File.Exists(NazwaPliku) Then
            Dim NazwaPlikuPath As String
            Dim NazwaKopia As String = 1
            Dim NazwaPlikuRozsz As String
            Dim NazwaPlikuOgolna As String

            NazwaPlikuRozsz = IO.Path.GetExtension(NazwaPliku)
            NazwaPlikuOgolna = IO.Path.GetFileNameWithoutExtension(NazwaPliku)
            NazwaPlikuPath = IO.Path.GetDirectoryName(NazwaPliku)
            Dim NazwaPlikuProba As String = NazwaPlikuPath & "\" & NazwaPlikuOgolna & " - kopia " & NazwaKopia & NazwaPlikuRozsz
            Do While IO.File.Exists(NazwaPlikuProba)
                NazwaKopia = NazwaKopia + 1
                NazwaPlikuProba = NazwaPlikuPath & "\" & NazwaPlikuOgolna & " - kopia " & NazwaKopia & NazwaPlikuRozsz
            Loop
            NazwaPliku = NazwaPlikuProba

        End If

    End Sub

    ''' <summary>
    ''' Toggles the sliding panel. Opening shifts it left by the part of its width lying right of
    ''' the button, and closing shifts it back by the same amount. Repeated clicks therefore return
    ''' it to its place as long as the sizes do not change.
    ''' </summary>
    Private Sub ButWysun_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButWysun.Click

        If ButWysun.Text = "<" Then
            PanelWysuwany.BackColor = Color.Silver
            ButWysun.Text = ">"
            With PanelWysuwany
                .Left = .Left - (PanelWysuwany.Width - ButWysun.Left - ButWysun.Width)
            End With
        Else
            PanelWysuwany.BackColor = Color.White
            ButWysun.Text = "<"
            With PanelWysuwany
                .Left = .Left + (PanelWysuwany.Width - ButWysun.Left - ButWysun.Width)
            End With
        End If

    End Sub

    Private Sub PicturePelrimex_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PicturePelrimex.Click
        ' Opens the web page in the system's default handler for the address.
        System.Diagnostics.Process.Start("https://producent.example")
    End Sub

    Private Sub PictureCipher_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PictureCipher.Click
        System.Diagnostics.Process.Start("https://producent.example/etdruk-mobilny-system-wydruku-etykiet/")
    End Sub

End Class
