''' <summary>
''' Karty (menu "Karty") opened from the program's start on data made here: departments, two lines
''' (DS-2400 "C0" with eight rooms, DS-2440 "E4" with three) and a line "centrala", two people.
''' </summary>
Public Class KartyTesty
    ''' <summary>
    ''' The third line is added with an empty type, and the grid is expected to list only the two
    ''' typed lines. Staff rows show the number, "surname first name", the department and the card,
    ''' skipping column 3.
    ''' </summary>
    <Fact>
    Public Sub Otwarcie_pokazuje_dzialy_linie_bez_centrali_i_zaloge()
        Dane()
        W_kartach(Sub(k)
                      Assert.Equal({"Produkcja", "Biuro"}, k.cboDzial.Items.Cast(Of String))
                      ' Cells 0 and 1 are joined with a space, so each expected string is the line
                      ' number followed by its name.
                      Assert.Equal({"0 Brama", "1 Biurowiec"}, k.Parametr.Rows.Cast(Of DataGridViewRow).Select(Function(r) r.Cells(0).Value & " " & r.Cells(1).Value))
                      ' Column 3 is skipped here because it holds the expiry date, which the test
                      ' on new entries reads as yyyy-MM-dd.
                      Assert.Equal({"1 Kowalski Jan Produkcja 0A1B2C3D", "2 Nowak Anna Biuro 11223344"},
                                   k.TabelaZa.Rows.Cast(Of DataGridViewRow).Select(Function(r) r.Cells(0).Value & " " & r.Cells(1).Value & " " & r.Cells(2).Value & " " & r.Cells(4).Value))
                  End Sub)
    End Sub

    ''' <summary>
    ''' The photo names carry the staff code digits, which are 10000 plus the row's Lp, so Lp 1
    ''' gives S10001. A "Z" photo is shown unchanged. A "K" photo is expected to come out as 60 by
    ''' 49 and to be gone once Karty closes.
    ''' </summary>
    <Fact>
    Public Sub Wybor_osoby_pokazuje_dane_i_zdjecie_Z_a_zdjecie_K_przycina_do_Z()
        Dane()
        Using b As New Drawing.Bitmap(60, 80)
            ' The program's start has already created the folder this photo is saved into.
            b.Save("C:\Zalvanix/Foto/Z10001.jpg", Drawing.Imaging.ImageFormat.Jpeg)
        End Using
        Using b As New Drawing.Bitmap(100, 50)
            b.Save("C:\Zalvanix/Foto/K10002.jpg", Drawing.Imaging.ImageFormat.Jpeg)
        End Using
        W_kartach(Sub(k)
                      Kliknij(k.TabelaZa, 0)
                      Assert.Equal({"S10001", "Kowalski", "Jan", "Produkcja", "0A1B2C3D", "Tokarz"},
                                   {k.edycjaKod.Text, k.edycjaNazwisko.Text, k.edycjaImie.Text, k.cboDzial.Text, k.edycjaKarta.Text, k.edycjaStanowisko.Text})
                      Assert.Equal(New Drawing.Size(60, 80), k.Image1.Image.Size)
                      Kliknij(k.TabelaZa, 1)
                      Assert.Equal("Nowak", k.edycjaNazwisko.Text)
                      Assert.Equal(New Drawing.Size(60, 49), k.Image1.Image.Size)
                  End Sub)
        ' This is checked after W_kartach returns, so removing the "K" photo happens while Karty
        ' is open or when it closes.
        Assert.False(File.Exists("C:\Zalvanix/Foto/K10002.jpg"))
    End Sub

    <Fact>
    Public Sub Wybor_linii_pokazuje_dni_godziny_i_pomieszczenia_a_Pelny_dostep_zaznacza_wszystko()
        Dane()
        W_kartach(Sub(k)
                      ' The row is changed after Karty has opened. Clicking the person afterwards
                      ' must read these values from the database, not from anything loaded at
                      ' opening.
                      Dim Rs = Wiersz("zaloga", 1)
                      Rs.Fields("L0").Value = "3E081605" : Rs.Fields("L1").Value = "41071503" : Rs.Update()
                      Kliknij(k.TabelaZa, 0)
                      Kliknij(k.Parametr, 0)
                      Assert.Equal("Pn Wt Sr Cz Pt 08-16 Hala Biuro", Uprawnienia(k))
                      Assert.True(k.Pom_7.Visible)
                      Kliknij(k.Parametr, 1)
                      Assert.Equal("Sb Nd 07-15 Wejście Sekretariat", Uprawnienia(k))
                      Assert.Equal({True, True, True, False}, {k.Pom_0.Visible, k.Pom_1.Visible, k.Pom_2.Visible, k.Pom_3.Visible})
                      ' Full access is expected to check every day, set 00 to 24 and check the
                      ' rooms. Uprawnienia lists visible rooms only, so the hidden fourth one
                      ' cannot appear.
                      k.Klawisz_Pelny_dostep.PerformClick()
                      Assert.Equal("Pn Wt Sr Cz Pt Sb Nd 00-24 Wejście Sekretariat Zarząd", Uprawnienia(k))
                  End Sub)
    End Sub

    <Fact>
    Public Sub Nowa_pozycja_zapisuje_osobe_z_data_waznosci_yyyymmdd()
        Dane()
        Using d As New Dialogi()
            W_kartach(Sub(k)
                          k.Klawisz_Nowa_pozycja.PerformClick()
                          k.edycjaNazwisko.Text = "Wiśniewski"
                          k.edycjaImie.Text = "Piotr"
                          ' Index 1 is the second department added by Dane, which is "Biuro".
                          k.cboDzial.SelectedIndex = 1
                          k.edycjaStanowisko.Text = "Magazynier"
                          k.edycjaKarta.Text = "A1B2C3D4"
                          k.edycjaPrzepustki.Checked = True
                          k.edycjaRCP.Checked = True
                          ' Index 3 of the validity list is expected to mean two days from today.
                          ' The grid shows the date as yyyy-MM-dd, and the database stores it as
                          ' yyyyMMdd.
                          k.cboWazna.SelectedIndex = 3
                          k.Klawisz_Zapisz.PerformClick()
                          ' Row 2 is the third person, because Dane added two before.
                          Assert.Equal("3 Wiśniewski Piotr " & Now.AddDays(2).ToString("yyyy-MM-dd"), k.TabelaZa.Rows(2).Cells(0).Value & " " & k.TabelaZa.Rows(2).Cells(1).Value & " " & k.TabelaZa.Rows(2).Cells(3).Value)
                      End Sub)
            Assert.StartsWith("Karta została wpisana do bazy", Assert.Single(d.Komunikaty))
        End Using
        ' The new person gets Lp 3, after the two added by Dane. KD is expected to be "tak"
        ' although the form never sets it.
        Dim Rs = Wiersz("zaloga", 3)
        Assert.Equal({"Wiśniewski", "Piotr", "Biuro", "Magazynier", "A1B2C3D4", Now.AddDays(2).ToString("yyyyMMdd"), "tak", "tak", "nie"},
                     {"Nazwisko", "Imie", "Dzial", "Stanow", "NumKarty", "Wazna", "KD", "RCP", "Przepustki"}.Select(Function(p) CStr(Rs.Fields(p).Value)))
    End Sub

    <Fact>
    Public Sub Edycja_przyjmuje_karte_z_8_lub_14_cyfr_hex_ktorej_nikt_nie_ma()
        Dane()
        Using d As New Dialogi()
            W_kartach(Sub(k)
                          Kliknij(k.TabelaZa, 1)
                          k.Klawisz_Edycja.PerformClick()
                          ' "G" is not a hex digit. The save is refused with the
                          ' allowed-characters message, and Zapisz stays enabled because the form
                          ' is still editing.
                          k.edycjaKarta.Text = "1122334G"
                          k.Klawisz_Zapisz.PerformClick()
                          Assert.True(k.Klawisz_Zapisz.Enabled)
                          ' This card already belongs to the first person. The attempt shows who
                          ' owns it and leaves edit mode, so Zapisz is disabled and the stored
                          ' card is unchanged.
                          k.edycjaKarta.Text = "0A1B2C3D"
                          k.Klawisz_Zapisz.PerformClick()
                          Assert.False(k.Klawisz_Zapisz.Enabled)
                          Assert.Equal("11223344", Wiersz("zaloga", 2).Fields("NumKarty").Value)
                          Kliknij(k.TabelaZa, 1)
                          k.Klawisz_Edycja.PerformClick()
                          ' Fourteen hex digits are accepted as well. The card held before moves
                          ' to PopKarta.
                          k.edycjaKarta.Text = "0102030405060A"
                          k.Klawisz_Zapisz.PerformClick()
                          Assert.Equal({"0102030405060A", "11223344"}, {Wiersz("zaloga", 2).Fields("NumKarty").Value, Wiersz("zaloga", 2).Fields("PopKarta").Value})
                          Kliknij(k.TabelaZa, 1)
                          k.Klawisz_Edycja.PerformClick()
                          ' A card that is too short raises no message: it is stored as FFFFFFFF,
                          ' and the message list checked below stays at four.
                          k.edycjaKarta.Text = "123"
                          k.Klawisz_Zapisz.PerformClick()
                          Assert.Equal("FFFFFFFF", Wiersz("zaloga", 2).Fields("NumKarty").Value)
                          ' With the database out of reach nothing is saved and the form stays in edit mode.
                          Kliknij(k.TabelaZa, 1)
                          k.Klawisz_Edycja.PerformClick()
                          k.edycjaNazwisko.Text = "Nowak-Lis"
                          ' Messages are checked in order. The first click gives the write error,
                          ' and the second, with a new card, gives the read error. In both cases
                          ' the name in the database stays unchanged.
                          Bez_bazy(Sub()
                                       k.Klawisz_Zapisz.PerformClick()
                                       k.edycjaKarta.Text = "55667788"
                                       k.Klawisz_Zapisz.PerformClick()
                                   End Sub)
                          Assert.True(k.Klawisz_Zapisz.Enabled)
                          Assert.Equal("Nowak", Wiersz("zaloga", 2).Fields("Nazwisko").Value)
                      End Sub)
            Assert.Equal({"Dopuszczalne znaki 0,1,2,3,4,5,6,7,8,9,A,B,C,D,E,F", "W wykazie jest już karta o takim numerze, posiada ją Kowalski Jan",
                          "Błąd zapisu do bazy danych", "Błąd odczytu bazy danych"}, d.Komunikaty)
        End Using
    End Sub

    <Fact>
    Public Sub Zrezygnuj_porzuca_zmiany_a_Wyczysc_zostawia_bez_osoby()
        Dane()
        Using d As New Dialogi()
            W_kartach(Sub(k)
                          Kliknij(k.TabelaZa, 0)
                          k.Klawisz_Edycja.PerformClick()
                          k.edycjaNazwisko.Text = "Zmieniony"
                          ' Cancelling is expected to clear the fields and re-enable the staff
                          ' list and the button frame, and the database keeps the old surname.
                          k.Klawisz_Zrezygnuj.PerformClick()
                          Assert.Equal("", k.edycjaNazwisko.Text)
                          Assert.True(k.TabelaZa.Enabled AndAlso k.Fr_klawisze.Enabled)
                          Kliknij(k.TabelaZa, 0)
                          Kliknij(k.Parametr, 0)
                          k.szukajNazwisko.Text = "Now"
                          ' Clearing is expected to empty both the search and the selected person,
                          ' and to reset the hours to 00 and 24. That is why the next button asks
                          ' for a person to be chosen.
                          k.Klawisz_Wyczysc.PerformClick()
                          Assert.Equal({"", "", "00", "24"}, {k.szukajNazwisko.Text, k.edycjaNazwisko.Text, k.Odgodz.Text, k.Dogodz.Text})
                          k.Klawisz_Wpisz_karte.PerformClick()
                      End Sub)
            Assert.Equal({"Proszę wskazać osobę"}, d.Komunikaty)
        End Using
        Assert.Equal("Kowalski", Wiersz("zaloga", 1).Fields("Nazwisko").Value)
    End Sub

    <Fact>
    Public Sub Szukaj_po_nazwisku_lub_dziale_RCP_i_przepustkach()
        Dane()
        Dim Rs = Wiersz("zaloga", 1)
        Rs.Fields("RCP").Value = "tak" : Rs.Update()
        Rs = Wiersz("zaloga", 2)
        Rs.Fields("Przepustki").Value = "tak" : Rs.Update()
        W_kartach(Sub(k)
                      ' Column 1 holds "surname first name". Joining it with commas gives the
                      ' order of the filtered list.
                      Dim Lista As Func(Of String) = Function() String.Join(",", k.TabelaZa.Rows.Cast(Of DataGridViewRow).Select(Function(r) CStr(r.Cells(1).Value)))
                      ' The lowercase text still finds the surname, so matching ignores case. The
                      ' next search matches a department name instead.
                      k.szukajNazwisko.Text = "now"
                      k.Klawisz_Szukaj.PerformClick()
                      Assert.Equal("Nowak Anna", Lista())
                      k.szukajNazwisko.Text = "Prod"
                      k.Klawisz_Szukaj.PerformClick()
                      Assert.Equal("Kowalski Jan", Lista())
                      k.szukajNazwisko.Text = ""
                      k.chPrzepustki.Checked = True
                      k.Klawisz_Szukaj.PerformClick()
                      Assert.Equal("Nowak Anna", Lista())
                      k.chRCP.Checked = True
                      k.Klawisz_Szukaj.PerformClick()
                      Assert.Equal("Kowalski Jan", Lista())
                      ' Clearing also unchecks both filter boxes, because the next search lists
                      ' everyone again.
                      k.Klawisz_Wyczysc.PerformClick()
                      k.Klawisz_Szukaj.PerformClick()
                      Assert.Equal("Kowalski Jan,Nowak Anna", Lista())
                  End Sub)
    End Sub

    <Fact>
    Public Sub Czytaj_i_szukaj_pokazuje_stanowisko_a_karty_ktorej_nikt_nie_ma_nie_przypisuje()
        Dane()
        ' These settings choose the reader kind and its port, and the test's reader object listens
        ' on that same port.
        SaveSetting("Zalvanix", "Properties", "RodzajCzytnika", "3")
        SaveSetting("Zalvanix", "Properties", "PortCz", "COM3")
        Using c As New Czytnik("COM3"), d As New Dialogi()
            W_kartach(Sub(k)
                          ' The card is presented before the button is clicked, so the reader
                          ' already has it waiting when the button reads.
                          c.Przyloz("11223344")
                          k.Klawisz_Czytaj_i_Szukaj.PerformClick()
                          Assert.Equal("Nowak Anna Księgowa", k.edycjaNazwisko.Text & " " & k.edycjaImie.Text & " " & k.edycjaStanowisko.Text)
                          c.Przyloz("DEADBEEF")
                          k.Klawisz_Czytaj_i_Szukaj.PerformClick()
                          ' An unknown card clears the person and the card box and empties the
                          ' staff list, with one message.
                          Assert.Equal({"", "", 0}, {k.edycjaNazwisko.Text, k.edycjaKarta.Text, k.TabelaZa.Rows.Count})
                      End Sub)
            Assert.Equal({"Brak takiej karty w zestawieniu"}, d.Komunikaty)
        End Using
    End Sub

    <Fact>
    Public Sub Export_zapisuje_xls_z_naglowkiem_i_wierszem_na_osobe()
        Dane()
        ' A full path is used so the save dialog writes exactly where Arkusz reads afterwards.
        Dim Plik As String = Path.GetFullPath("wykaz.xls")
        Using d As New Dialogi()
            W_kartach(Sub(k)
                          ' This is scheduled before the click because the save dialog is modal
                          ' and the click does not return until it closes. The editable combo is
                          ' the file-name box.
                          W_trakcie(Sub()
                                        Dim o = Okno_dialogowe()
                                        o.Controls.OfType(Of ComboBox)().First(Function(c) c.DropDownStyle = ComboBoxStyle.DropDown).Text = Plik
                                        Kliknij(o, "Save")
                                    End Sub)
                          k.Klawisz_Export_XLS.PerformClick()
                      End Sub)
            Assert.Equal({"Dane zostały zapisane"}, d.Komunikaty)
        End Using
        Dim Rs = Arkusz(Plik)
        ' The export has 23 columns, with KodPracownika at index 1, NumKarty at 5 and Stanow at 6.
        ' The rows follow the order of Lp.
        Assert.Equal("KodExportu,KodPracownika,Nazwisko,Imie,Dzial,NumKarty,Stanow,Zawod,Pesel,NIP,Poczta,Miasto,Adres,Mail,Telefon,DataZatr,DataZwol,Urlop,Wynik,RCP,Przepustki,L0,L1",
                     String.Join(",", Enumerable.Range(0, Rs.Fields.Count).Select(Function(i) Rs.Fields(i).Name)))
        Assert.Equal(2, Rs.RecordCount)
        Assert.Equal({"S10001", "Kowalski", "0A1B2C3D", "Tokarz"}, {Rs.Fields(1).Value, Rs.Fields(2).Value, Rs.Fields(5).Value, Rs.Fields(6).Value})
        Rs.MoveNext()
        Assert.Equal({"S10002", "Nowak", "11223344", "Księgowa"}, {Rs.Fields(1).Value, Rs.Fields(2).Value, Rs.Fields(5).Value, Rs.Fields(6).Value})
    End Sub

    <Fact>
    Public Sub Folder_Import_dostaje_wzor_a_import_xls_trafia_do_zalogi_z_oznaczeniem_wykonane()
        Dane()
        Directory.CreateDirectory("C:\Zalvanix/Import")
        ' Opening Karty once, with the import folder present and no import file, is expected to
        ' leave the template file there.
        W_kartach(Sub(k)
                  End Sub)
        File.Copy("C:\Zalvanix/Import/wzor.xls", "C:\Zalvanix/Import/import.xls")
        Dim Rs = Arkusz("C:\Zalvanix/Import/import.xls")
        ' The template names column 6 "Stanowisko", where the export names it "Stanow".
        Assert.Equal("Stanowisko", Rs.Fields(6).Name)
        Rs.AddNew()
        Rs.Fields("Nazwisko").Value = "Zieliński" : Rs.Fields("Imie").Value = "Ewa" : Rs.Fields("Dzial").Value = "Kadry"
        Rs.Fields("NumKarty").Value = "5A5B5C5D" : Rs.Fields("Stanowisko").Value = "Kadrowa" : Rs.Fields("RCP").Value = "tak"
        ' In ADO, calling AddNew while a new row is pending saves that row first. So the single
        ' Update below stores all three rows.
        Rs.AddNew()
        ' A row carrying an existing code updates that person: here only the phone, with the name
        ' kept.
        Rs.Fields("KodPracownika").Value = "S10002" : Rs.Fields("Nazwisko").Value = "Nowak" : Rs.Fields("Imie").Value = "Anna" : Rs.Fields("Telefon").Value = "600100200"
        Rs.AddNew()
        Rs.Fields("KodPracownika").Value = "S20001" : Rs.Fields("Nazwisko").Value = "Zając" : Rs.Fields("Imie").Value = "Piotr" : Rs.Fields("Telefon").Value = "600300400"
        Rs.Update()
        ' A staff key past 10000: its code is S20001.
        Dodaj("zaloga", "Lp", "10001", "Nazwisko", "Zając")
        ' The Yes answer accepts the import question. The path in that question comes out with
        ' backslashes only.
        Using d As New Dialogi(DialogResult.Yes)
            W_kartach(Sub(k)
                          ' Row 3 is the fourth person: the imported one follows Lp 1, 2 and
                          ' 10001.
                          Assert.Equal("Zieliński Ewa", k.TabelaZa.Rows(3).Cells(1).Value)
                      End Sub)
            Assert.Equal({"Czy chcesz importować dane z pliku C:\Zalvanix\Import\import.xls"}, d.Komunikaty)
        End Using
        ' The imported person takes Lp 10002, the next after 10001, so the code written back to
        ' the sheet is S20002. The new department "Kadry" brings the department count to 3.
        Dim Nowa = Wiersz("zaloga", 10002)
        Assert.Equal({"Zieliński", "Kadry", "5A5B5C5D", "Kadrowa", "tak", "tak"}, {"Nazwisko", "Dzial", "NumKarty", "Stanow", "RCP", "KD"}.Select(Function(p) CStr(Nowa.Fields(p).Value)))
        Assert.Equal("600100200", Wiersz("zaloga", 2).Fields("Telefon").Value)
        Assert.Equal({"Kowalski", "600300400"}, {Wiersz("zaloga", 1).Fields("Nazwisko").Value, Wiersz("zaloga", 10001).Fields("Telefon").Value})
        Assert.Equal(3, Zapytanie("dzial").RecordCount)
        Rs = Arkusz("C:\Zalvanix/Import/import.xls")
        ' Column 18 is Wynik, where each imported row is marked as done.
        Assert.Equal({"S20002", "wykonane"}, {Rs.Fields(1).Value, Rs.Fields(18).Value})
        Rs.MoveNext()
        Assert.Equal({"S10002", "wykonane"}, {Rs.Fields(1).Value, Rs.Fields(18).Value})
        ' A file that is no workbook (a text list saved as import.xls) imports nothing, and Karty opens.
        File.WriteAllText("C:\Zalvanix/Import/import.xls", "Nazwisko;Imie" & vbCrLf & "Sikora;Adam")
        Using d As New Dialogi(DialogResult.Yes)
            W_kartach(Sub(k)
                          ' Four rows show that the failed import added nothing and Karty still
                          ' opened.
                          Assert.Equal(4, k.TabelaZa.RowCount)
                      End Sub)
        End Using
    End Sub

    <Fact>
    Public Sub Drukowanie_drukuje_wykaz_na_drukarce_PDF()
        Dane()
        ' A surname unique to this run lets the output search find only this printout. Od, one
        ' second before the print, limits the search to output written after it.
        Dim Nazwisko As String = "Wykaz" & Environment.TickCount Mod 100000
        Dim Rs = Wiersz("zaloga", 2)
        Rs.Fields("Nazwisko").Value = Nazwisko : Rs.Update()
        Dim Od As Date = Now.AddSeconds(-1)
        Using d As New Dialogi()
            W_kartach(Sub(k)
                          ' The print dialog is modal, so its OK button is clicked from a
                          ' scheduled step. No message box is expected.
                          W_trakcie(Sub() Kliknij(Okno_dialogowe(), "OK"))
                          k.Klawisz_drukuj.PerformClick()
                      End Sub)
            Assert.Empty(d.Komunikaty)
        End Using
        Dim Miejsce = Miejsce_na_wydruku(Od, Nazwisko)
        ' The second row's surname at 30 mm, 29 mm: 85 pt, 82 pt (its letters start a little right and below).
        Assert.InRange(Miejsce(0), 85, 88)
        Assert.InRange(Miejsce(1), 82, 86)
        ' "Nazwisko" in 8-point Arial (Helvetica's widths) is 34.2 pt wide.
        Assert.InRange(Miejsce_na_wydruku(Od, "Nazwisko")(2), 32.5, 36)
    End Sub

    <Fact>
    Public Sub Drukowanie_karty_otwiera_druk_z_ta_osoba()
        Dane()
        Dim Pokazane As String = Nothing
        W_kartach(Sub(k)
                      Kliknij(k.TabelaZa, 1)
                      k.Klawisz_Edycja.PerformClick()
                      ' The card-printing form is modal. After 1000 ms its fields are read into
                      ' the captured variable and the form is closed, which lets the click below
                      ' return.
                      W_trakcie(Sub()
                                    Dim f = DS3000.My.MyProject.Forms.Drukowanie_karty
                                    Pokazane = String.Join(" ", {f.T9.Text, f.T10.Text, f.T11.Text, f.T12.Text, f.T13.Text, f.T15.Text})
                                    f.Klawisz_Koniec.PerformClick()
                                End Sub, 1000)
                      k.Klawisz_Druk_karty.PerformClick()
                      ' Leaving edit mode here keeps the closing of Karty from meeting an
                      ' unfinished edit.
                      k.Klawisz_Zrezygnuj.PerformClick()
                  End Sub)
        Assert.Equal("Nowak Anna Biuro Księgowa 11223344 S10002", Pokazane)
    End Sub

    <Theory>
    <InlineData("127.0.0.40", "C0", "BF")>
    <InlineData("127.0.0.41", "E4", "56")>
    Public Sub Wpisz_wykaz_wpisuje_wszystkie_karty_a_Sprawdz_wykaz_liczy_niezgodne(Adres As String, Typ As String, Zapis As String)
        ' The program is started once so its database exists before lines and people are added.
        NowyKatalog()
        Uruchom().Close()
        Using s As New Sterownik(Adres, Typ), d As New Dialogi(DialogResult.OK, DialogResult.OK, DialogResult.OK)
            ' Zapis names the group of controller queries counted below, one per card written. The
            ' same person list is used for both types.
            s.Linia(0, Typ)
            Osoba("Kowalski", "Jan", "Produkcja", "0A1B2C3D", "Tokarz")
            Osoba("Nowak", "Anna", "Biuro", "11223344", "Księgowa")
            Osoba("Lis", "Ewa", "Biuro", "A", "Kadrowa")
            Dim Rs = Wiersz("zaloga", 1)
            Rs.Fields("L0").Value = "3E081605" : Rs.Update()
            Dim Czerwony As Boolean
            W_kartach(Sub(k)
                          Kliknij(k.Parametr, 0)
                          k.Klawisz_Wpisz_wykaz.PerformClick()
                          Rs = Wiersz("zaloga", 2)
                          ' Changing the second person's stored permissions after writing makes
                          ' the check report one error for both types. Only the E4 run is expected
                          ' to colour that row red.
                          Rs.Fields("L0").Value = "7F0024FF" : Rs.Update()
                          k.Klawisz_Sprawdz_wykaz.PerformClick()
                          Czerwony = k.TabelaZa.Rows(1).DefaultCellStyle.BackColor = Drawing.Color.Red
                          ' With the database out of reach, writing the list ends with the
                          ' read-error message, which is the sixth message.
                          Bez_bazy(Sub() k.Klawisz_Wpisz_wykaz.PerformClick())
                      End Sub)
            Assert.Equal("Wpisywanie kart zostało zakończone " & vbCrLf & vbCrLf & "ilość kart wpisanych   3" & vbCrLf & "ilość błędów   0", d.Komunikaty(1))
            Assert.Equal("Sprawdzanie kart zostało zakończone " & vbCrLf & vbCrLf & "ilość kart sprawdzonych   3" & vbCrLf & "ilość błędów   1", d.Komunikaty(3))
            Assert.Equal("Błąd odczytu bazy danych", d.Komunikaty(5))
            ' Card "A" goes to the controller as FFFFFFFF, not as the card written before it.
            Assert.Equal(3, s.Zapytania(Zapis).Count)
            ' The third write is for the card "A" person, and it must not reuse the second
            ' person's card number.
            Assert.DoesNotContain("11223344", s.Zapytania(Zapis)(2))
            Assert.Equal("FFFFFFFF", Wiersz("zaloga", 3).Fields("NumKarty").Value)
            Assert.Equal(Typ = "E4", Czerwony)
        End Using
    End Sub

    <Theory>
    <InlineData("127.0.0.46", "C0", "1234abcd", "BF")>
    <InlineData("127.0.0.47", "E4", "0a1b2c3d4e5f60", "56")>
    Public Sub Wpisz_karte_przyjmuje_karte_pisana_malymi_literami_i_z_14_cyfr(Adres As String, Typ As String, Karta As String, Zapis As String)
        NowyKatalog()
        Uruchom().Close()
        Using s As New Sterownik(Adres, Typ), d As New Dialogi(DialogResult.OK)
            s.Linia(0, Typ)
            W_kartach(Sub(k)
                          k.Klawisz_Nowa_pozycja.PerformClick()
                          k.edycjaNazwisko.Text = "Nowak"
                          ' The card is typed in lowercase. The database and the single query sent
                          ' are both expected to hold it in capitals: 8 digits for C0, 14 for E4.
                          k.edycjaKarta.Text = Karta
                          k.Klawisz_Zapisz.PerformClick()
                          Kliknij(k.TabelaZa, 0)
                          Kliknij(k.Parametr, 0)
                          k.Klawisz_Wpisz_karte.PerformClick()
                      End Sub)
            Assert.Equal(UCase(Karta), Wiersz("zaloga", 1).Fields("NumKarty").Value)
            Assert.Contains(UCase(Karta), Assert.Single(s.Zapytania(Zapis)))
            Assert.Equal("Polecenie wykonane", d.Komunikaty.Last())
        End Using
    End Sub

    <Fact>
    Public Sub Identyczne_jak_Lp_kopiuje_uprawnienia_do_wszystkich_linii()
        NowyKatalog()
        Uruchom().Close()
        Using s0 As New Sterownik("127.0.0.42", "C0"), s1 As New Sterownik("127.0.0.43", "E4"), d As New Dialogi(DialogResult.OK)
            s0.Linia(0, "C0")
            s1.Linia(1, "E4", "Biurowiec")
            Osoba("Kowalski", "Jan", "Produkcja", "0A1B2C3D", "Tokarz")
            Osoba("Nowak", "Anna", "Biuro", "11223344", "Księgowa")
            Dim Rs = Wiersz("zaloga", 1)
            Rs.Fields("L0").Value = "3E081605" : Rs.Fields("L1").Value = "41071503" : Rs.Update()
            W_kartach(Sub(k)
                          Kliknij(k.TabelaZa, 1)
                          k.Klawisz_Edycja.PerformClick()
                          ' Lp 1 is the source person. Its values are copied into both line
                          ' columns of the second person, and each controller gets one write
                          ' carrying the second person's card and the copied value.
                          k.edycjaIdentyczneText.Text = "1"
                          k.Klawisz_Identyczne_Wpisz.PerformClick()
                          k.Klawisz_Zrezygnuj.PerformClick()
                      End Sub)
            Assert.Equal({"Czy chcesz wpisać takie same uprawnienia" & vbCrLf & "jakie posiada: Kowalski Jan", "polecenie wykonane"}, d.Komunikaty)
            Rs = Wiersz("zaloga", 2)
            Assert.Equal({"3E081605", "41071503"}, {Rs.Fields("L0").Value, Rs.Fields("L1").Value})
            Assert.StartsWith("EBBBBF00112233443E081605000001", Assert.Single(s0.Zapytania("BF")))
            Assert.StartsWith("EBBB5601000111223344" & "00000000" & "41071503", Assert.Single(s1.Zapytania("56")))
        End Using
    End Sub

    <Fact>
    Public Sub Zablokuj_niewazne_blokuje_przeterminowana_karte_w_obu_rodzinach()
        NowyKatalog()
        Uruchom().Close()
        Using s0 As New Sterownik("127.0.0.44", "C0"), s1 As New Sterownik("127.0.0.45", "E4"), d As New Dialogi()
            s0.Linia(0, "C0")
            s1.Linia(1, "E4", "Biurowiec")
            Osoba("Kowalski", "Jan", "Produkcja", "0A1B2C3D", "Tokarz")
            Osoba("Nowak", "Anna", "Biuro", "11223344", "Księgowa")
            For Each Lp In {1, 2}
                Dim Rs = Wiersz("zaloga", Lp)
                ' Lp 1 expired yesterday and Lp 2 expires today. Only Lp 1 is blocked, so a card
                ' dated today still counts as valid.
                Rs.Fields("Wazna").Value = Now.AddDays(If(Lp = 1, -1, 0)).ToString("yyyyMMdd")
                Rs.Fields("L0").Value = "3E081605" : Rs.Fields("L1").Value = "3E081605" : Rs.Update()
            Next
            W_kartach(Sub(k) k.Klawisz_Zablokuj_niewazne.PerformClick())
            Assert.Equal({"Polecenie wykonane"}, d.Komunikaty)
            ' Both line values of the blocked person are replaced with the same value, and one
            ' query goes to each controller. The other person is left as it was.
            Assert.Equal({"00002400", "00002400", "3E081605", "3E081605"}, {Wiersz("zaloga", 1).Fields("L0").Value, Wiersz("zaloga", 1).Fields("L1").Value, Wiersz("zaloga", 2).Fields("L0").Value, Wiersz("zaloga", 2).Fields("L1").Value})
            Assert.StartsWith("EBBBBF000A1B2C3D00002400", Assert.Single(s0.Zapytania("BF")))
            Assert.StartsWith("EBBB560100000A1B2C3D" & "00000000" & "00002400", Assert.Single(s1.Zapytania("56")))
        End Using
    End Sub

    ' The program's start on a new folder, then departments, lines and people as Konfiguracja and
    ' Karty leave them; the next start adds each line's column L<Num> to zaloga.
    Private Sub Dane()
        NowyKatalog()
        Uruchom().Close()
        For Each Nazwa In {"Produkcja", "Biuro"}
            Dim d = Zapytanie("dzial")
            d.AddNew() : d.Fields("Nazwa").Value = Nazwa : d.Update()
        Next
        ' Room names fill Ln0 upward, one field for each name.
        Linia("0", "Brama", "C0", "Hala", "Magazyn", "Biuro", "Kuchnia", "Szatnia", "Lab", "Serwer", "Dach")
        Linia("1", "Biurowiec", "E4", "Wejście", "Sekretariat", "Zarząd", "")
        ' The empty type keeps this line out of the Parametr grid.
        Linia("2", "centrala", "")
        Osoba("Kowalski", "Jan", "Produkcja", "0A1B2C3D", "Tokarz")
        Osoba("Nowak", "Anna", "Biuro", "11223344", "Księgowa")
    End Sub

    Private Sub Linia(Num As String, Nazwa As String, Typ As String, ParamArray Pomieszczenia() As String)
        Dim g = Zapytanie("gate")
        g.AddNew()
        g.Fields("Num").Value = Num : g.Fields("Nazwa").Value = Nazwa : g.Fields("Typ").Value = Typ : g.Fields("HI").Value = "0"
        g.Fields("Transmisja").Value = "LAN" : g.Fields("Adres").Value = "127.0.0.1"
        For i = 0 To Pomieszczenia.Length - 1
            g.Fields("Ln" & i).Value = Pomieszczenia(i)
        Next
        g.Update()
    End Sub

    Private Sub Osoba(Nazwisko As String, Imie As String, Dzial As String, Karta As String, Stanowisko As String)
        Dim Rs = Zapytanie("zaloga")
        Rs.AddNew()
        ' The tests find these rows as Lp 1 and Lp 2 in the order they are added. KD is set to
        ' "tak" for every person.
        Rs.Fields("Nazwisko").Value = Nazwisko : Rs.Fields("Imie").Value = Imie : Rs.Fields("Dzial").Value = Dzial
        Rs.Fields("NumKarty").Value = Karta : Rs.Fields("Stanow").Value = Stanowisko : Rs.Fields("KD").Value = "tak"
        Rs.Update()
    End Sub

    ''' <summary>Starts the program, opens Karty from the menu, runs the steps once Karty's opening
    ''' (its timer's tick) is over, inside its ShowDialog, closes it and reports a failed step.</summary>
    Private Sub W_kartach(Kroki As Action(Of DS3000.Karty))
        Dim f = Uruchom()
        Dim k = DS3000.My.MyProject.Forms.Karty
        Dim Otwarta As Boolean, Blad As Runtime.ExceptionServices.ExceptionDispatchInfo = Nothing
        ' The first tick of the opening timer marks Karty as ready. Steps run before it would find
        ' the form still loading.
        AddHandler k.Timer_otwieranie_formy.Tick, Sub() Otwarta = True
        Dim Czekaj_na_karty As Action = Nothing
        ' The lambda keeps rescheduling itself every 100 ms until the tick. It has to be declared
        ' first so it can refer to itself.
        Czekaj_na_karty = Sub()
                              If Not Otwarta Then
                                  W_trakcie(Czekaj_na_karty, 100)
                                  Return
                              End If
                              Try
                                  ' A failure is captured rather than thrown, so Karty and the
                                  ' main form still close. The exception is rethrown at the end,
                                  ' and ExceptionDispatchInfo keeps its original stack trace.
                                  Kroki(k)
                              Catch ex As Exception
                                  Blad = Runtime.ExceptionServices.ExceptionDispatchInfo.Capture(ex)
                              End Try
                              ' Closing Karty ends its ShowDialog, which lets the PerformClick
                              ' below return.
                              k.Close()
                          End Sub
        ' The check is scheduled before the click because the click blocks inside Karty's modal
        ' loop.
        W_trakcie(Czekaj_na_karty, 100)
        f.Klawisz_Karty.PerformClick()
        f.Close()
        If Blad IsNot Nothing Then Blad.Throw()
    End Sub

    ' The days, hours and rooms checked, as "Pn Wt 08-16 Hala".
    Private Function Uprawnienia(k As DS3000.Karty) As String
        ' Substring(4) removes "Dni_", leaving day names such as "Pn". Days come first, then the
        ' hours, then the checked rooms.
        Dim Pola = {k.Dni_Pn, k.Dni_Wt, k.Dni_Sr, k.Dni_Cz, k.Dni_Pt, k.Dni_Sb, k.Dni_Nd}.Where(Function(c) c.Checked).Select(Function(c) c.Name.Substring(4)).ToList()
        Pola.Add(k.Odgodz.Text & "-" & k.Dogodz.Text)
        ' Hidden rooms are skipped even when checked, so only rooms of the selected line count.
        Pola.AddRange({k.Pom_0, k.Pom_1, k.Pom_2, k.Pom_3, k.Pom_4, k.Pom_5, k.Pom_6, k.Pom_7}.Where(Function(c) c.Visible AndAlso c.Checked).Select(Function(c) c.Text))
        Return String.Join(" ", Pola)
    End Function

    ' The first sheet of a workbook, read as the program reads it.
    Private Function Arkusz(Plik As String) As ADODB.Recordset
        Dim Cn As New ADODB.Connection
        ' The file is opened as an Excel 8.0 workbook through the Jet OLE DB provider, which the
        ' program also uses to read it.
        Cn.Open("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Plik & ";Extended Properties=Excel 8.0;")
        Dim Rs As New ADODB.Recordset
        ' A static, optimistic cursor gives a correct RecordCount and allows AddNew and Update,
        ' which the import test uses. A file that is not a workbook fails here.
        Rs.Open("Select * from [Arkusz1$]", Cn, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockOptimistic)
        Return Rs
    End Function
End Class
