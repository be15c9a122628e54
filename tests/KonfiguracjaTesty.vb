''' <summary>
''' Konfiguracja as the start menu's "Konfiguracja" opens it: its settings, the list of lines and
''' the jobs that need no controller.
''' </summary>
Public Class KonfiguracjaTesty
    Private Const Ustawienia As String = "Properties"

    <Fact>
    Public Sub Otwarcie_pokazuje_ustawienia_linie_i_aktywacje_gdy_jest_plik()
        Przygotuj()
        SaveSetting("Zalvanix", Ustawienia, "RodzajCzytnika", "3")
        SaveSetting("Zalvanix", Ustawienia, "PortCz", "COM3")
        SaveSetting("Zalvanix", Ustawienia, "Aktywacja", "AktywacjaUSB")
        SaveSetting("Zalvanix", Ustawienia, "cboWejscie", "COM4")
        SaveSetting("Zalvanix", Ustawienia, "cboWyjscie", "COM5")
        Dodaj("gate", "Num", "0", "Nazwa", "Brama")
        Dodaj("gate", "Num", "1", "Nazwa", "Garaż", "Status", "B")
        Dim Info = Zapytanie("SELECT * FROM info")
        Info.Fields("CzytaProgram").Value = "RCP" : Info.Update()
        Dim Widac As New List(Of String)
        For Each Plik In {False, True}
            If Plik Then File.WriteAllText("C:\Zalvanix/DS3000/aktywacja_kart.txt", "")
            W_konfiguracji(Sub(k)
                               Widac.Add(String.Join("|", k.Ramka_aktywacja_kart.Visible, k.zdarzenia_RCP.Checked, k.CzKart_USB.Checked, k.cboPortCz.Text,
                                   k.AktywacjaUSB.Checked, k.cboWejscie.Text, k.cboWyjscie.Text, k.Klawisz_Aktywuj.Enabled,
                                   String.Join(",", k.Parametr.Rows.Cast(Of DataGridViewRow).Select(Function(r) $"{r.Cells("Linia").Value} {r.Cells("Nazwa").Value} {r.Cells("Status").Value}"))))
                           End Sub)
        Next
        Assert.Equal({"False|True|True|COM3|True|COM4|COM5|True|0 Brama ,1 Garaż B",
                      "True|True|True|COM3|True|COM4|COM5|True|0 Brama ,1 Garaż B"}, Widac)
    End Sub

    <Fact>
    Public Sub Dodaj_linie_i_Zapisz_wpisuje_nastepny_numer_i_kolumne_w_zaloga()
        Przygotuj()
        Dodaj("gate", "Num", "3", "Nazwa", "Brama")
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
                           End Sub)
            Assert.Equal({"Proszę wpisać nazwę linii.", "Proszę wpisać Adres IP"}, d.Komunikaty)
        End Using
        Dim g = Zapytanie("SELECT * FROM gate WHERE [Num] = '4'")
        Assert.Equal({"Garaż", "LAN", "127.0.0.9"}, {g.Fields("Nazwa").Value, g.Fields("Transmisja").Value, g.Fields("Adres").Value})
        Assert.Equal("L4", Zapytanie("zaloga").Fields("L4").Name)
    End Sub

    <Fact>
    Public Sub Usun_linie_usuwa_ostatnia_po_potwierdzeniu()
        Przygotuj()
        Dodaj("gate", "Num", "0", "Nazwa", "Brama")
        Dodaj("gate", "Num", "1", "Nazwa", "Garaż")
        Dim Zostalo As New List(Of Integer)
        Using d As New Dialogi(DialogResult.Cancel, DialogResult.OK)
            W_konfiguracji(Sub(k)
                               For i = 1 To 2
                                   k.Klawisz_usun_linie.PerformClick()
                                   Zostalo.Add(k.Parametr.Rows.Count)
                               Next
                           End Sub)
        End Using
        Assert.Equal({2, 1}, Zostalo)
        Assert.Equal("Brama", Zapytanie("gate").Fields("Nazwa").Value)
    End Sub

    <Fact>
    Public Sub Anuluj_czysci_pola_i_konczy_dodawanie()
        Przygotuj()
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

    <Fact>
    Public Sub Koniec_zapisuje_program_zdarzen_i_czytnik()
        Przygotuj()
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
        Assert.Equal({"3", "COM7", "", "COM6"}, {"RodzajCzytnika", "PortCz", "CzytnikKart", "PortUSB"}.Select(Function(n) GetSetting("Zalvanix", Ustawienia, n, "?")))
    End Sub

    <Fact>
    Public Sub Aktywuj_zapisuje_porty_a_wyl_je_wylacza()
        Przygotuj()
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
                           End Sub)
            Assert.Equal({"Polecenie wykonane"}, d.Komunikaty)
        End Using
        Assert.Equal({"False False", "True True", "False False "}, Stan)
        Assert.Equal({"AktywacjaUSB", "COM4", "COM5"}, {"Aktywacja", "cboWejscie", "cboWyjscie"}.Select(Function(n) GetSetting("Zalvanix", Ustawienia, n, "?")))
    End Sub

    <Fact>
    Public Sub Usun_nazwe_serwera_czysci_ustawienia()
        Przygotuj()
        SaveSetting("Zalvanix", Ustawienia, "zalvanixSerwer", "serwer1")
        SaveSetting("Zalvanix", Ustawienia, "zalvanixSQL", "sql1")
        Using d As New Dialogi()
            W_konfiguracji(Sub(k) k.Klawisz_usun_nazwe_serwera.PerformClick())
            Assert.Equal({"Nazwa serwera została usunięta"}, d.Komunikaty)
        End Using
        Assert.Equal({"", ""}, {"zalvanixSerwer", "zalvanixSQL"}.Select(Function(n) GetSetting("Zalvanix", Ustawienia, n, "?")))
    End Sub

    <Fact>
    Public Sub Usun_raporty_kasuje_starsze_niz_data_po_potwierdzeniu()
        Przygotuj()
        For Each Dzien In {"20240101", "20240229", "20240301", "20240501"}
            Dodaj("raport", "NrKarty", "0A0B0C0D", "Data", Dzien)
        Next
        Dim Zostalo As New List(Of Integer)
        Using d As New Dialogi(DialogResult.No, DialogResult.Yes)
            W_konfiguracji(Sub(k)
                               k.Do_dnia.Value = New Date(2024, 3, 1)
                               For i = 1 To 2
                                   k.Klawisz_Usun_raporty.PerformClick()
                                   Zostalo.Add(Zapytanie("raport").RecordCount)
                               Next
                           End Sub)
            Assert.Equal({"Czy chcesz usunąć dane starsze niż 2024-03-01", "Czy chcesz usunąć dane starsze niż 2024-03-01", "Raporty zostały usunięte"}, d.Komunikaty)
        End Using
        Assert.Equal({4, 2}, Zostalo)
    End Sub

    ''' <summary>A fresh working directory and a first start that builds the tables.</summary>
    Private Sub Przygotuj()
        NowyKatalog()
        Uruchom().Close()
    End Sub

    Private Sub Dodaj(Tabela As String, ParamArray Pola() As String)
        Dim Rs = Zapytanie("SELECT * FROM " & Tabela)
        Rs.AddNew()
        For i = 0 To Pola.Length - 1 Step 2
            Rs.Fields(Pola(i)).Value = Pola(i + 1)
        Next
        Rs.Update()
        Rs.Close()
    End Sub

    ''' <summary>Starts the program, opens Konfiguracja from the menu and runs the action once the form
    ''' is shown (inside its dialog); closes it if still open; a failed check fails the test.</summary>
    Friend Shared Sub W_konfiguracji(Akcja As Action(Of DS3000.Konfiguracja))
        Dim f = Uruchom()
        Dim Blad As Runtime.ExceptionServices.ExceptionDispatchInfo = Nothing
        W_trakcie(Sub()
                      Dim k = DS3000.My.MyProject.Forms.Konfiguracja
                      Try
                          Akcja(k)
                      Catch ex As Exception
                          Blad = Runtime.ExceptionServices.ExceptionDispatchInfo.Capture(ex)
                      End Try
                      If k.Visible Then k.Close()
                  End Sub, 500)
        f.Klawisz_Konfiguracja.PerformClick()
        f.Close()
        Blad?.Throw()
    End Sub
End Class
