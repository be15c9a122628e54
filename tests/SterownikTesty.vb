''' <summary>
''' The controller jobs of Konfiguracja, Karty, Zdarzenia and Otworz, run through the program's
''' code against the controller stand-in (stubs/Sterownik) of each family: C0 (18-byte frames) and
''' E4/E5 (DS-2440, 25-byte frames). Each test has its own loopback address.
''' </summary>
Public Class SterownikTesty
    Inherits Zamykanie_okien

    <Theory>
    <InlineData("127.0.0.2", "C0", "DS-2400")>
    <InlineData("127.0.0.3", "E4", "DS-2440")>
    Public Sub Konfiguracja_test_linii_pokazuje_typ_i_zegar_a_zatrzymany_sterownik_nie(Adres As String, Typ As String, Urzadzenie As String)
        NowyKatalog()
        ' Each InlineData row runs this body once, against a controller s listening on its own
        ' loopback address with the given family code.
        Using d As New Dialogi(), s As New Sterownik(Adres, Typ)
            Uruchom()
            Dim k = DS3000.My.MyProject.Forms.Konfiguracja
            k.Show()
            ' The line is created through the form itself (add, name, address, save) rather than
            ' with s.Linia as in the later tests, so the gate record read at the end comes from
            ' Konfiguracja's own save.
            k.Klawisz_Dodaj_linie.PerformClick()
            k.Nazwa_urzadzenia.Text = "Brama"
            k.KodIP.Text = Adres
            k.Klawisz_Zapisz.PerformClick()
            Kliknij(k.Parametr, 0)
            Dim w = k.Parametr.Rows(0)
            ' The row shows the family's model name and the clock that s reports. Nothing in this
            ' test has set that clock, and it reads 2000-01-01 00:00.
            Assert.Equal({"OK", Urzadzenie, "2000-01-01", "00:00"}, {w.Cells("Status").Value, w.Cells("Urzadzenie").Value, w.Cells("Data").Value, w.Cells("Godzina").Value})
            ' The family code found by the test of the line is stored in gate.Typ.
            Assert.Equal(Typ, Zapytanie("SELECT * FROM gate").Fields("Typ").Value)
            s.Zatrzymaj()
            ' w still refers to row 0, so the second test of the line, now with s stopped, is read
            ' from the same grid row. It leaves Status empty rather than showing ERR.
            Kliknij(k.Parametr, 0)
            Assert.Equal("", w.Cells("Status").Value)
        End Using
    End Sub

    <Theory>
    <InlineData("127.0.0.4", "C0")>
    <InlineData("127.0.0.5", "E4")>
    Public Sub Konfiguracja_ustawia_zegar_sterownika(Adres As String, Typ As String)
        NowyKatalog()
        Using d As New Dialogi(), s As New Sterownik(Adres, Typ)
            Uruchom()
            s.Linia(0, Typ)
            Dim k = DS3000.My.MyProject.Forms.Konfiguracja
            k.Show()
            Kliknij(k.Parametr, 0)
            k.Klawisz_Ustaw_czas.PerformClick()
            ' Today's date must appear both in the grid and in the output s.Wydruk of the
            ' controller, so the clock is checked on both sides.
            Assert.Equal(Now.ToString("yyyy-MM-dd"), k.Parametr.Rows(0).Cells("Data").Value)
            Assert.Contains("zegar " & Now.ToString("yyyy-MM-dd"), s.Wydruk)
        End Using
    End Sub

    ''' <summary>
    ''' Pusta is the card number each family reports for a deleted card: 8 characters for C0, 14 for
    ''' E4.
    ''' </summary>
    <Theory>
    <InlineData("127.0.0.6", "C0", "FFFFFFFF")>
    <InlineData("127.0.0.7", "E4", "FFFFFFFF000000")>
    Public Sub Karty_wpisuje_sprawdza_i_usuwa_karte(Adres As String, Typ As String, Pusta As String)
        NowyKatalog()
        Using d As New Dialogi(DialogResult.OK), s As New Sterownik(Adres, Typ)
            Uruchom()
            s.Linia(0, Typ)
            Dim Osoba = Zapytanie("SELECT * FROM zaloga")
            Osoba.AddNew()
            Osoba.Fields("Nazwisko").Value = "Nowak" : Osoba.Fields("NumKarty").Value = "1234ABCD"
            Osoba.Update()
            Dim f = DS3000.My.MyProject.Forms.Karty
            f.Show()
            Czekaj(Function() f.TabelaZa.RowCount = 1 AndAlso f.Parametr.RowCount = 1)
            Kliknij(f.TabelaZa, 0)
            Kliknij(f.Parametr, 0)
            ' One day and one option are ticked, so the rights that are written are not empty.
            ' Writing the card stores them in zaloga.L0, which is read back on the next line.
            f.Dni_Pn.Checked = True
            f.Pom_0.Checked = True
            f.Klawisz_Wpisz_karte.PerformClick()
            Dim Uprawnienia = Zapytanie("SELECT * FROM zaloga").Fields("L0").Value
            f.Klawisz_Sprawdz_karte.PerformClick()
            f.Klawisz_Usun_karte.PerformClick()
            f.Klawisz_Sprawdz_karte.PerformClick()
            ' The four clicks yield five messages. Indexes 0, 1, 3 and 4 are checked and 2 is not.
            Czekaj(Function() d.Komunikaty.Count = 5)
            Assert.Equal("Polecenie wykonane", d.Komunikaty(0))
            ' The first check lists the computer's record and the controller's record, with the
            ' same card and the same rights on both sides.
            Assert.Equal("Komputer  - Karta: 1234ABCD  Uprawnienia: " & Uprawnienia & vbNewLine & "Kontroler   - Karta: 1234ABCD  Uprawnienia: " & Uprawnienia, d.Komunikaty(1))
            Assert.Equal("Karta: " & Pusta & "  Uprawnienia: 00000000", d.Komunikaty(3))
            Assert.StartsWith("02", Uprawnienia)
            ' After deletion the controller side reads FFFFFFFF with zero rights in both families,
            ' unlike message 3, which carries the family's own Pusta.
            Assert.EndsWith("Kontroler   - Karta: FFFFFFFF  Uprawnienia: 00000000", d.Komunikaty(4))
        End Using
    End Sub

    <Theory>
    <InlineData("127.0.0.8", "C0")>
    <InlineData("127.0.0.9", "E4")>
    Public Sub Zdarzenia_sprawdz_pokazuje_liczbe_zdarzen(Adres As String, Typ As String)
        NowyKatalog()
        ' Two events are preloaded in s, so Sprawdz must report a count of 2 without moving them.
        Using d As New Dialogi(), s As New Sterownik(Adres, Typ, "1234ABCD 2024-05-06 08:30 00 01", "1234ABCD 2024-05-06 16:05 00 00")
            Uruchom()
            s.Linia(0, Typ)
            Dim f = DS3000.My.MyProject.Forms.Zdarzenia
            f.Show()
            f.Klawisz_Sprawdz.PerformClick()
            Assert.Equal({"OK", "2"}, {f.Parametr.Rows(0).Cells("Status").Value, CStr(f.Parametr.Rows(0).Cells("Zdarzen").Value)})
        End Using
    End Sub

    <Theory>
    <InlineData("127.0.0.10", "C0")>
    <InlineData("127.0.0.11", "E4")>
    Public Sub Zdarzenia_czytaj_przenosi_zdarzenia_do_raportu_i_oproznia_sterownik(Adres As String, Typ As String)
        NowyKatalog()
        Using d As New Dialogi(), s As New Sterownik(Adres, Typ, "1234ABCD 2024-05-06 08:30 00 01", "00C0FFEE 2024-05-07 16:05 00 00")
            Uruchom()
            s.Linia(0, Typ)
            Dim f = DS3000.My.MyProject.Forms.Zdarzenia
            f.Show()
            f.Klawisz_Czytaj_wszystkie.PerformClick()
            ' Ordering by Lp puts the first event first. The fields are stored without separators,
            ' so 2024-05-06 08:30 becomes 20240506 and 0830.
            Dim Raport = Zapytanie("SELECT * FROM raport ORDER BY Lp")
            Assert.Equal(2, Raport.RecordCount)
            Assert.Equal({Typ, "1234ABCD", "20240506", "0830"}, {Raport.Fields("Typ").Value, Raport.Fields("NrKarty").Value, Raport.Fields("Data").Value, Raport.Fields("Godzina").Value})
            Raport.MoveNext()
            Assert.Equal({"00C0FFEE", "20240507", "1605"}, {Raport.Fields("NrKarty").Value, Raport.Fields("Data").Value, Raport.Fields("Godzina").Value})
            ' The text file is named by today's date, not by the dates of the events, and gets one
            ' line per event read.
            Assert.Equal(2, File.ReadAllLines("C:\Zalvanix/Rptxt/" & Now.ToString("yyyyMMdd") & ".txt").Length)
            ' After the read the same line reports OK and 0 events, so the events were taken off
            ' s.
            Assert.Equal({"OK", "0"}, {f.Parametr.Rows(0).Cells("Status").Value, CStr(f.Parametr.Rows(0).Cells("Zdarzen").Value)})
        End Using
    End Sub

    <Theory>
    <InlineData("127.0.0.12", "C5", "B0")>
    <InlineData("127.0.0.13", "E5", "60")>
    Public Sub Otworz_otwiera_drzwi_sterownika(Adres As String, Typ As String, Polecenie As String)
        NowyKatalog()
        Using d As New Dialogi(), s As New Sterownik(Adres, Typ)
            Uruchom()
            s.Linia(3, Typ)
            Dim f = DS3000.My.MyProject.Forms.Otworz
            f.Show()
            Kliknij(f.Tabela_Otwieranie, 0)
            f.Klawisz_Otworz.PerformClick()
            Czekaj(Function() s.Zapytania(Polecenie).Count = 1)
            ' The single request with code Polecenie must begin with EBBB, that code and 03,
            ' matching the 3 given to s.Linia.
            Assert.StartsWith("EBBB" & Polecenie & "03", s.Zapytania(Polecenie)(0))
        End Using
    End Sub

    <Fact>
    Public Sub Konfiguracja_zmien_IP_wysyla_adres_na_adres_z_ustawien()
        NowyKatalog()
        Using d As New Dialogi(DialogResult.OK), s As New Sterownik("127.0.0.14", "C0")
            Uruchom()
            ' The address stored in the AdresPROG setting points at s, so the command goes to s
            ' while KodIP holds the new address to send. Only the second of the two messages is
            ' checked.
            SaveSetting("Zalvanix", "Properties", "AdresPROG", s.Adres)
            Dim k = DS3000.My.MyProject.Forms.Konfiguracja
            k.Show()
            k.KodIP.Text = "10.1.2.33"
            k.Klawisz_Zmien_IP.PerformClick()
            Czekaj(Function() d.Komunikaty.Count = 2)
            Assert.Equal("Polecenie zostało wykonane", d.Komunikaty(1))
            Assert.Contains("nowy adres IP 10.1.2.33", s.Wydruk)
        End Using
    End Sub
End Class
