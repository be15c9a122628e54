''' <summary>
''' Konfiguracja as the start menu's "Konfiguracja" opens it: its settings, the list of lines, the
''' jobs that need no controller, and those on a line's controller against the controller
''' stand-in (stubs/Sterownik) of each family (the line test, the clock and an answered "Zmień IP"
''' are in SterownikTesty). Each test starts the program once on a fresh database.
''' </summary>
Public Class KonfiguracjaTesty
    ''' <summary>
    ''' Settings section that every test here writes before start-up and reads back after the form
    ''' closes. The program keeps its options in the same section, so values set here reach the
    ''' form, and the form's saves can be checked once it is gone.
    ''' </summary>
    Private Const Ustawienia As String = "Properties"

    ''' <summary>
    ''' The form is opened twice, and only the second time does the activation file exist. The
    ''' recorded rows differ only in Ramka_aktywacja_kart.Visible, so that frame appears once the
    ''' file is present, with the same Aktywacja setting both times. Reader kind 3 ticks CzKart_USB,
    ''' and event program RCP ticks zdarzenia_RCP. Clicking row 1, the line with status B, loads its
    ''' name, ticks ch_Linia_zablokowana and raises exactly one blocked-line message.
    ''' </summary>
    <Fact>
    Public Sub Otwarcie_pokazuje_ustawienia_linie_i_aktywacje_gdy_jest_plik()
        NowyKatalog()
        SaveSetting("Zalvanix", Ustawienia, "RodzajCzytnika", "3")
        SaveSetting("Zalvanix", Ustawienia, "PortCz", "COM3")
        SaveSetting("Zalvanix", Ustawienia, "Aktywacja", "AktywacjaUSB")
        SaveSetting("Zalvanix", Ustawienia, "cboWejscie", "COM4")
        SaveSetting("Zalvanix", Ustawienia, "cboWyjscie", "COM5")
        Dim Widac As New List(Of String)
        ' Captures one screen state as a single string: frame visibility, checkboxes, combo texts,
        ' the Aktywuj button, then each grid row as "Linia Nazwa Status". A whole opening can then
        ' be compared in one assert.
        Dim Pokaz = Sub(k As DS3000.Konfiguracja) Widac.Add(String.Join("|", k.Ramka_aktywacja_kart.Visible, k.zdarzenia_RCP.Checked, k.CzKart_USB.Checked, k.cboPortCz.Text,
                        k.AktywacjaUSB.Checked, k.cboWejscie.Text, k.cboWyjscie.Text, k.Klawisz_Aktywuj.Enabled,
                        String.Join(",", k.Parametr.Rows.Cast(Of DataGridViewRow).Select(Function(r) $"{r.Cells("Linia").Value} {r.Cells("Nazwa").Value} {r.Cells("Status").Value}"))))
        ' The first run only prepares the database through Przed and records the screen. Przed
        ' runs after start-up has built the tables, so Dodaj and the info update find them.
        W_konfiguracji(Pokaz, Sub()
                                  Dodaj("gate", "Num", "0", "Nazwa", "Brama")
                                  Dodaj("gate", "Num", "1", "Nazwa", "Garaż", "Status", "B")
                                  Dim Info = Zapytanie("SELECT * FROM info")
                                  Info.Fields("CzytaProgram").Value = "RCP" : Info.Update()
                              End Sub)
        ' The file is written between the two runs, so only the second opening sees it.
        File.WriteAllText("C:\Zalvanix/DS3000/aktywacja_kart.txt", "")
        Using d As New Dialogi()
            W_konfiguracji(Sub(k)
                               Pokaz(k)
                               Kliknij(k.Parametr, 1)
                               Widac.Add($"{k.Nazwa_urzadzenia.Text} {k.ch_Linia_zablokowana.Checked}")
                           End Sub)
            Assert.Equal({"ta linia jest zablokowana"}, d.Komunikaty)
        End Using
        Assert.Equal({"False|True|True|COM3|True|COM4|COM5|True|0 Brama ,1 Garaż B",
                      "True|True|True|COM3|True|COM4|COM5|True|0 Brama ,1 Garaż B", "Garaż True"}, Widac)
    End Sub

    ''' <summary>
    ''' The existing line has number 3, so the added line is expected as 4. Saving is refused twice,
    ''' first for the missing name and then for the missing address, and each refusal leaves adding
    ''' mode on with Informacja shown. The third save succeeds, hides Informacja and adds the grid
    ''' row. It writes the gate row with transport LAN and adds a column named after the new number
    ''' to zaloga.
    ''' </summary>
    <Fact>
    Public Sub Dodaj_linie_i_Zapisz_wpisuje_nastepny_numer_i_kolumne_w_zaloga()
        NowyKatalog()
        Using d As New Dialogi()
            W_konfiguracji(Sub(k)
                               k.Klawisz_Dodaj_linie.PerformClick()
                               Assert.True(k.Informacja.Visible)
                               k.Klawisz_Zapisz.PerformClick()
                               k.Nazwa_urzadzenia.Text = "Garaż"
                               k.Klawisz_Zapisz.PerformClick()
                               k.KodIP.Text = "127.0.0.9"
                               k.Klawisz_Zapisz.PerformClick()
                               Assert.False(k.Informacja.Visible)
                               Assert.Equal(2, k.Parametr.Rows.Count)
                               Assert.Equal("4", k.Parametr.Rows(1).Cells("Linia").Value)
                           End Sub, Sub() Dodaj("gate", "Num", "3", "Nazwa", "Brama"))
            Assert.Equal({"Proszę wpisać nazwę linii.", "Proszę wpisać Adres IP"}, d.Komunikaty)
        End Using
        Dim g = Zapytanie("SELECT * FROM gate ORDER BY Lp")
        g.MoveLast()
        Assert.Equal({"4", "Garaż", "LAN", "127.0.0.9"}, {g.Fields("Num").Value, g.Fields("Nazwa").Value, g.Fields("Transmisja").Value, g.Fields("Adres").Value})
        ' Fields("L4") is read only to prove the column now exists in zaloga.
        Assert.Equal("L4", Zapytanie("zaloga").Fields("L4").Name)
    End Sub

    <Fact>
    Public Sub Usun_linie_usuwa_ostatnia_po_potwierdzeniu()
        NowyKatalog()
        Dim Zostalo As New List(Of Integer)
        Using d As New Dialogi(DialogResult.Cancel, DialogResult.OK)
            W_konfiguracji(Sub(k)
                               For i = 1 To 2
                                   k.Klawisz_usun_linie.PerformClick()
                                   Zostalo.Add(k.Parametr.Rows.Count)
                               Next
                           End Sub, Sub()
                                        Dodaj("gate", "Num", "0", "Nazwa", "Brama")
                                        Dodaj("gate", "Num", "1", "Nazwa", "Garaż")
                                    End Sub)
        End Using
        Assert.Equal({2, 1}, Zostalo)
        Assert.Equal("Brama", Zapytanie("gate").Fields("Nazwa").Value)
    End Sub

    ''' <summary>
    ''' Anuluj empties the name and address and hides Informacja. A later Zapisz with fresh values
    ''' then finds no line being added and none selected, so gate stays empty.
    ''' </summary>
    <Fact>
    Public Sub Anuluj_czysci_pola_i_konczy_dodawanie()
        NowyKatalog()
        W_konfiguracji(Sub(k)
                           k.Klawisz_Dodaj_linie.PerformClick()
                           k.Nazwa_urzadzenia.Text = "Garaż"
                           k.KodIP.Text = "127.0.0.9"
                           k.Klawisz_Anuluj.PerformClick()
                           Assert.Equal({"", "", "False"}, {k.Nazwa_urzadzenia.Text, k.KodIP.Text, CStr(k.Informacja.Visible)})
                           k.Nazwa_urzadzenia.Text = "Garaż"
                           k.KodIP.Text = "127.0.0.9"
                           k.Klawisz_Zapisz.PerformClick()
                       End Sub)
        Assert.Equal(0, Zapytanie("gate").RecordCount)
    End Sub

    ''' <summary>
    ''' Koniec saves before closing, and FormClosing firing proves the form shut. Ticking
    ''' zdarzenia_Rcp_Txt stores event program TRX in info. Ticking CzKart_USB stores reader kind 3
    ''' with the combo's port and empties CzytnikKart. PortUSB keeps the value it had before.
    ''' </summary>
    <Fact>
    Public Sub Koniec_zapisuje_program_zdarzen_i_czytnik()
        NowyKatalog()
        SaveSetting("Zalvanix", Ustawienia, "RodzajCzytnika", "0")
        SaveSetting("Zalvanix", Ustawienia, "PortUSB", "COM6")
        Dim Zamknieta As Boolean
        W_konfiguracji(Sub(k)
                           AddHandler k.FormClosing, Sub() Zamknieta = True
                           k.zdarzenia_Rcp_Txt.Checked = True
                           k.CzKart_USB.Checked = True
                           k.cboPortCz.Text = "COM7"
                           k.Klawisz_Koniec.PerformClick()
                       End Sub)
        Assert.True(Zamknieta)
        Assert.Equal("TRX", Zapytanie("info").Fields("CzytaProgram").Value)
        ' GetSetting's default "?" would show in the array if a key were missing, which tells
        ' apart a missing key from an empty one.
        Assert.Equal({"3", "COM7", "", "COM6"}, {"RodzajCzytnika", "PortCz", "CzytnikKart", "PortUSB"}.Select(Function(n) GetSetting("Zalvanix", Ustawienia, n, "?")))
    End Sub

    ''' <summary>
    ''' With the file present and Aktywacja set to AktywacjaWyl, both port combos and Aktywuj start
    ''' disabled. Choosing AktywacjaUSB enables them, and Aktywuj stores the mode and both ports
    ''' with one confirmation. Choosing AktywacjaWyl then disables the combos and empties their text
    ''' but leaves Aktywuj enabled. The stored settings keep the USB values until the second Aktywuj
    ''' writes AktywacjaWyl and empty ports.
    ''' </summary>
    <Fact>
    Public Sub Aktywuj_zapisuje_porty_a_wyl_i_Aktywuj_wylacza_aktywacje()
        NowyKatalog()
        File.WriteAllText("C:\Zalvanix/DS3000/aktywacja_kart.txt", "")
        SaveSetting("Zalvanix", Ustawienia, "Aktywacja", "AktywacjaWyl")
        Dim Stan As New List(Of String)
        Using d As New Dialogi()
            W_konfiguracji(Sub(k)
                               Stan.Add($"{k.cboWejscie.Enabled} {k.Klawisz_Aktywuj.Enabled}")
                               k.AktywacjaUSB.PerformClick()
                               Stan.Add($"{k.cboWejscie.Enabled} {k.Klawisz_Aktywuj.Enabled}")
                               k.cboWejscie.Text = "COM4"
                               k.cboWyjscie.Text = "COM5"
                               k.Klawisz_Aktywuj.PerformClick()
                               k.AktywacjaWyl.PerformClick()
                               Stan.Add($"{k.cboWejscie.Enabled} {k.Klawisz_Aktywuj.Enabled} {k.cboWejscie.Text}{k.cboWyjscie.Text}")
                               Stan.AddRange({"Aktywacja", "cboWejscie", "cboWyjscie"}.Select(Function(n) GetSetting("Zalvanix", Ustawienia, n, "?")))
                               k.Klawisz_Aktywuj.PerformClick()
                           End Sub)
            Assert.Equal({"Polecenie wykonane", "Polecenie wykonane"}, d.Komunikaty)
        End Using
        Assert.Equal({"False False", "True True", "False True ", "AktywacjaUSB", "COM4", "COM5"}, Stan)
        Assert.Equal({"AktywacjaWyl", "", ""}, {"Aktywacja", "cboWejscie", "cboWyjscie"}.Select(Function(n) GetSetting("Zalvanix", Ustawienia, n, "?")))
    End Sub

    ''' <summary>
    ''' One click empties both server keys; the "?" default shows they still exist as empty strings.
    ''' </summary>
    <Fact>
    Public Sub Usun_nazwe_serwera_czysci_ustawienia()
        NowyKatalog()
        SaveSetting("Zalvanix", Ustawienia, "zalvanixSerwer", "serwer1")
        SaveSetting("Zalvanix", Ustawienia, "zalvanixSQL", "sql1")
        Using d As New Dialogi()
            W_konfiguracji(Sub(k) k.Klawisz_usun_nazwe_serwera.PerformClick())
            Assert.Equal({"Nazwa serwera została usunięta"}, d.Komunikaty)
        End Using
        Assert.Equal({"", ""}, {"zalvanixSerwer", "zalvanixSQL"}.Select(Function(n) GetSetting("Zalvanix", Ustawienia, n, "?")))
    End Sub

    ''' <summary>
    ''' Four reports straddle the cut-off date. The first question is answered No, so all 4 remain.
    ''' After Yes, only the two days before the cut-off are deleted, and the cut-off day itself and
    ''' the later day stay, giving 2. The question prints the date as yyyy-MM-dd.
    ''' </summary>
    <Fact>
    Public Sub Usun_raporty_kasuje_starsze_niz_data_po_potwierdzeniu()
        NowyKatalog()
        Dim Zostalo As New List(Of Integer)
        Using d As New Dialogi(DialogResult.No, DialogResult.Yes)
            W_konfiguracji(Sub(k)
                               k.Do_dnia.Value = New Date(2024, 3, 1)
                               For i = 1 To 2
                                   k.Klawisz_Usun_raporty.PerformClick()
                                   Zostalo.Add(Zapytanie("raport").RecordCount)
                               Next
                           End Sub, Sub()
                                        For Each Dzien In {"20240101", "20240229", "20240301", "20240501"}
                                            Dodaj("raport", "NrKarty", "0A0B0C0D", "Data", Dzien)
                                        Next
                                    End Sub)
            Assert.Equal({"Czy chcesz usunąć dane starsze niż 2024-03-01", "Czy chcesz usunąć dane starsze niż 2024-03-01", "Raporty zostały usunięte"}, d.Komunikaty)
        End Using
        Assert.Equal({4, 2}, Zostalo)
    End Sub

    <Theory>
    <InlineData("127.0.0.20", "C0", "Frame2400 DS-2400 False DS-2400")>
    <InlineData("127.0.0.21", "CD", "Frame2400 DS-2400A False DS-2400A")>
    <InlineData("127.0.0.22", "C1", "Frame2401 DS-2401 False DS-2401")>
    <InlineData("127.0.0.23", "C4", "Frame2401 DS-2401 True DS-2401S")>
    <InlineData("127.0.0.24", "C5", "Frame2405 DS-2405 False DS-2405")>
    <InlineData("127.0.0.25", "E4", "Frame2440 E4000000-000000000000 False DS-2440")>
    Public Sub Wybrana_linia_pokazuje_ramke_swojego_typu(Adres As String, Typ As String, Widac As String)
        NowyKatalog()
        Dim Pokazane As String = Nothing
        Using s As New Sterownik(Adres, Typ)
            W_konfiguracji(Sub(k)
                               Kliknij(k.Parametr, 0)
                               ' Single both picks the visible frame and asserts that no two
                               ' frames are shown at once.
                               Dim Ramka = {k.Frame2400, k.Frame2401, k.Frame2405, k.Frame2440}.Single(Function(r) r.Visible)
                               Pokazane = $"{Ramka.Name} {Ramka.Text} {k.frmDS2401S.Visible} {k.Parametr.Rows(0).Cells("Urzadzenie").Value}"
                           End Sub, Sub() s.Linia(0, Typ))
        End Using
        Assert.Equal(Widac, Pokazane)
    End Sub

    <Fact>
    Public Sub Zapisz_linii_DS2400_zapisuje_wiersz_parametry_i_zegar_sterownika()
        NowyKatalog()
        Dim Po As String = Nothing
        Using s As New Sterownik("127.0.0.26", "C0")
            W_konfiguracji(Sub(k)
                               Kliknij(k.Parametr, 0)
                               k.Nazwa_urzadzenia.Text = "Wjazd"
                               k.DS2400_przek.Text = "5"
                               k.DS2400_apb.Checked = True
                               k.DS2400Ln1.Text = "Szlaban"
                               k.Klawisz_Zapisz.PerformClick()
                               Dim Ukryta = Not k.Frame2400.Visible
                               Kliknij(k.Parametr, 0)
                               Po = $"{Ukryta} {k.DS2400_przek.Text} {k.DS2400_apb.Checked} {k.DS2400_nieupr.Checked} {k.DS2400Ln1.Text}"
                           End Sub, Sub() s.Linia(0, "C0"))
            Assert.Contains("zegar " & Now.ToString("yyyy-MM-dd"), s.Wydruk)
        End Using
        Assert.Equal("True 5 True False Szlaban", Po)
        Dim g = Zapytanie("SELECT * FROM gate")
        Assert.Equal({"Wjazd", "C0", "4", "1", "Szlaban"}, {g.Fields("Nazwa").Value, g.Fields("Typ").Value, g.Fields("Par1").Value, g.Fields("Par3").Value, g.Fields("Ln1").Value})
    End Sub

    ''' <summary>
    ''' The PIN with a letter is refused with one message, and only the second save sends anything:
    ''' exactly one request with code 52. The empty Ln1 PIN stays empty, which gives the double
    ''' space in the expected text. The Ln0 name reaches gate.
    ''' </summary>
    <Fact>
    Public Sub Zapisz_linii_DS2440_wpisuje_PIN_y_i_czas_przekaznika_a_zly_PIN_odrzuca()
        NowyKatalog()
        Dim Po As String = Nothing
        Using s As New Sterownik("127.0.0.27", "E4"), d As New Dialogi()
            W_konfiguracji(Sub(k)
                               Kliknij(k.Parametr, 0)
                               k.DS2440Ln0pin.Text = "12a4"
                               k.Klawisz_Zapisz.PerformClick()
                               k.DS2440Ln0pin.Text = "1234"
                               k.DS2440Ln2pin.Text = "0987"
                               k.DS2440_przek.Text = "7"
                               k.DS2440Ln0.Text = "Wejście"
                               k.Klawisz_Zapisz.PerformClick()
                               Kliknij(k.Parametr, 0)
                               Po = $"{k.DS2440Ln0pin.Text} {k.DS2440Ln1pin.Text} {k.DS2440Ln2pin.Text} {k.DS2440_przek.Text} {k.DS2440Ln0.Text}"
                           End Sub, Sub() s.Linia(0, "E4"))
            Assert.Equal({"L0 PIN - error"}, d.Komunikaty)
            Assert.Equal(1, s.Zapytania("52").Count)
        End Using
        Assert.Equal("1234  0987 7 Wejście", Po)
        Assert.Equal("Wejście", Zapytanie("gate").Fields("Ln0").Value)
    End Sub

    <Theory>
    <InlineData("127.0.0.28", "C0", "A1", "Polecenie wykonane")>
    <InlineData("127.0.0.29", "E4", "54", "Pamięć zdarzeń została skasowana")>
    Public Sub Kasowanie_zdarzen_oproznia_pamiec_sterownika(Adres As String, Typ As String, Polecenie As String, Komunikat As String)
        NowyKatalog()
        Using s As New Sterownik(Adres, Typ, "1234ABCD 2024-05-06 08:30 00 01"), d As New Dialogi()
            W_konfiguracji(Sub(k)
                               Kliknij(k.Parametr, 0)
                               If Typ = "E4" Then k.DS2440_kasowanie_zdarzen.PerformClick() Else k.DS2400_kasowanie_zdarzen.PerformClick()
                           End Sub, Sub() s.Linia(0, Typ))
            Assert.Equal({Komunikat}, d.Komunikaty)
            Assert.Equal(1, s.Zapytania(Polecenie).Count)
            ' Zdarzenia is opened without a dialog here because Konfiguracja and its program run
            ' have already closed.
            Dim f = DS3000.My.MyProject.Forms.Zdarzenia
            f.Show()
            f.Klawisz_Sprawdz.PerformClick()
            Assert.Equal({"OK", "0"}, {f.Parametr.Rows(0).Cells("Status").Value, CStr(f.Parametr.Rows(0).Cells("Zdarzen").Value)})
            f.Close()
        End Using
    End Sub

    ''' <summary>
    ''' The first confirmation is answered No and the second Yes, so exactly one BC request is sent.
    ''' The progress bar has a maximum of 120 with its timer running. Setting the bar one short of
    ''' the end lets the timer finish within seconds, after which it stops and resets the bar to 0.
    ''' </summary>
    <Fact>
    Public Sub Kasowanie_kart_DS2400_po_potwierdzeniu_pokazuje_postep_do_konca()
        NowyKatalog()
        Dim Pasek As New List(Of String)
        Using s As New Sterownik("127.0.0.30", "C0"), d As New Dialogi(DialogResult.No, DialogResult.Yes)
            W_konfiguracji(Sub(k)
                               Kliknij(k.Parametr, 0)
                               k.DS2400_kasowanie_kart.PerformClick()
                               k.DS2400_kasowanie_kart.PerformClick()
                               ' Czekaj polls the condition up to the given milliseconds; two
                               ' ticks prove the timer is really advancing.
                               Czekaj(Function() k.Tasma.Value >= 2, 5000)
                               Pasek.Add($"{k.Tasma.Maximum} {k.Timer_kasowanie_kart.Enabled}")
                               ' The last second of the two minutes the bar runs.
                               k.Tasma.Value = k.Tasma.Maximum - 1
                               Czekaj(Function() Not k.Timer_kasowanie_kart.Enabled, 3000)
                               Pasek.Add(CStr(k.Tasma.Value))
                           End Sub, Sub() s.Linia(0, "C0"))
            Assert.Equal({"Kasowanie pamięci będzie trwać 60 sekund. Czy chcesz kontynuować ?", "Kasowanie pamięci będzie trwać 60 sekund. Czy chcesz kontynuować ?", "Polecenie wykonane"}, d.Komunikaty)
            Assert.Equal(1, s.Zapytania("BC").Count)
        End Using
        Assert.Equal({"120 True", "0"}, Pasek)
    End Sub

    ''' <summary>
    ''' Cancel declines the first click, so the three messages are two questions and then the
    ''' confirmation, with exactly one request coded 55.
    ''' </summary>
    <Fact>
    Public Sub Kasowanie_kart_DS2440_po_potwierdzeniu()
        NowyKatalog()
        Using s As New Sterownik("127.0.0.31", "E4"), d As New Dialogi(DialogResult.Cancel, DialogResult.OK)
            W_konfiguracji(Sub(k)
                               Kliknij(k.Parametr, 0)
                               k.DS2440_kasowanie_kart.PerformClick()
                               k.DS2440_kasowanie_kart.PerformClick()
                           End Sub, Sub() s.Linia(0, "E4"))
            Assert.Equal(3, d.Komunikaty.Count)
            Assert.Equal("Polecenie wykonane", d.Komunikaty(2))
            Assert.Equal(1, s.Zapytania("55").Count)
        End Using
    End Sub

    <Fact>
    Public Sub Zmien_IP_bez_odpowiedzi_zglasza_blad_a_potem_test_linii_dostaje_swoja()
        NowyKatalog()
        SaveSetting("Zalvanix", Ustawienia, "AdresPROG", "127.0.0.33")
        Dim Status As String = Nothing
        Using s As New Sterownik("127.0.0.32", "E4"), Prog As New Sterownik("127.0.0.33", "C0"), d As New Dialogi(DialogResult.OK)
            Prog.Zatrzymaj()
            W_konfiguracji(Sub(k)
                               Kliknij(k.Parametr, 0)
                               k.KodIP.Text = "127.0.0.34"
                               k.Klawisz_Zmien_IP.PerformClick()
                           End Sub, Sub() s.Linia(0, "E4"))
            Assert.Equal({"Czy zwora na płytce jest w pozycji PROG ?", "Adres IP nie został wpisany do sterownika"}, d.Komunikaty)
            W_konfiguracji(Sub(k)
                               Kliknij(k.Parametr, 0)
                               Status = CStr(k.Parametr.Rows(0).Cells("Status").Value)
                           End Sub)
        End Using
        Assert.Equal("OK", Status)
        Assert.Equal("127.0.0.32", Zapytanie("gate").Fields("Adres").Value)
    End Sub

    ''' <summary>Starts the program (its start-up builds the tables), runs Przed, opens Konfiguracja
    ''' from the menu and runs the action once the form is shown (inside its dialog); closes it if
    ''' still open and the program too; a failed check in the action fails the test.</summary>
    Private Sub W_konfiguracji(Akcja As Action(Of DS3000.Konfiguracja), Optional Przed As Action = Nothing)
        ' The start form returned by Uruchom supplies the button that opens Konfiguracja and is
        ' closed at the end.
        Dim f = Uruchom()
        Przed?.Invoke()
        ' The action runs inside the modal form's loop, where a thrown assert would not reach the
        ' test runner. It is captured with its stack trace and rethrown after the program has
        ' closed.
        Dim Blad As Runtime.ExceptionServices.ExceptionDispatchInfo = Nothing
        W_trakcie(Sub()
                      Dim k = DS3000.My.MyProject.Forms.Konfiguracja
                      Try
                          Akcja(k)
                      Catch ex As Exception
                          Blad = Runtime.ExceptionServices.ExceptionDispatchInfo.Capture(ex)
                      End Try
                      ' Closing a form the action left open ends ShowDialog, so PerformClick below
                      ' returns.
                      If k.Visible Then k.Close()
                  End Sub, 500)
        ' The callback is registered before this click because the click blocks until Konfiguracja
        ' closes.
        f.Klawisz_Konfiguracja.PerformClick()
        f.Close()
        Blad?.Throw()
    End Sub
End Class
