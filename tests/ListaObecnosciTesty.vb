Public Class ListaObecnosciTesty
    Inherits Zamykanie_okien

    Private Sub Osoba(Nazwisko As String, Dzial As String, Karta As String)
        Dodaj("zaloga", "Nazwisko", Nazwisko, "Imie", "Jan", "Dzial", Dzial, "NumKarty", Karta, "Przepustki", "nie")
    End Sub

    ''' <summary>
    ''' The date defaults to today as yyyyMMdd, the day Z_lista selects, so an event without an
    ''' explicit date always falls on the listed day.
    ''' </summary>
    Private Sub Zdarzenie(Karta As String, Godzina As String, Zdarz As String, Optional Data As String = "")
        Dodaj("raport", "NrKarty", Karta, "Data", If(Data = "", Format(Today, "yyyyMMdd"), Data), "Godzina", Godzina, "Linia", "0C", "GS", "2", "Zdarz", Zdarz, "Typ", "C1")
    End Sub

    ''' <summary>
    ''' Only the first five cells of each row are joined with "|": number, name, date, time and
    ''' event.
    ''' </summary>
    Private Function Wiersze(l As DS3000.Lista_obecnosci) As String()
        Return l.TabelaLO.Rows.Cast(Of DataGridViewRow).Select(Function(r) String.Join("|", r.Cells.Cast(Of DataGridViewCell).Take(5).Select(Function(c) CStr(c.Value)))).ToArray()
    End Function

    ''' <summary>Starts the program, fills the tables and runs the action in Lista_obecnosci opened
    ''' from Start's button; Koniec closes it.</summary>
    Private Sub Z_lista(Akcja As Action(Of DS3000.Lista_obecnosci))
        NowyKatalog()
        Dim f = Uruchom()
        Dodaj("dzial", "Nazwa", "Biuro")
        Dodaj("dzial", "Nazwa", "Hala")
        Dodaj("gate", "Num", "12", "Nazwa", "Brama")
        Osoba("Kos", "Hala", "123")
        Osoba("Lis", "Biuro", "11111111")
        Osoba("Nowak", "Biuro", "0A0B0C0D")
        Osoba("Wrona", "Hala", "22222222")
        ' Nowak's 15:30 event is inserted before the 07:12 one, yet the list shows 15:30. The
        ' latest time of the day wins, not the last inserted row.
        Zdarzenie("0A0B0C0D", "1530", "01")
        Zdarzenie("0A0B0C0D", "0712", "00")
        ' Lis's only event is yesterday, so the list shows dashes for him.
        Zdarzenie("11111111", "0800", "01", Format(Today.AddDays(-1), "yyyyMMdd"))
        ' Wrona's event code WE shows as AKTYWNA, while Kos has no events at all.
        Zdarzenie("22222222", "0905", "WE")
        W_oknie(f.Klawisz_Lista_obecnosci, Sub()
                                                Dim l = DS3000.My.MyProject.Forms.Lista_obecnosci
                                                l.Data_Listy.Value = Today
                                                Akcja(l)
                                                l.Klawisz_Koniec.PerformClick()
                                            End Sub)
        Assert.True(f.Visible)
        f.Close()
    End Sub

    <Fact>
    Public Sub Szukaj_pokazuje_ostatnie_zdarzenie_dnia_i_nie_konczy_listy_na_osobie_bez_zdarzen()
        Z_lista(Sub(l)
                    Dim Dzis As String = Format(Today, "yyyy-MM-dd")
                    Assert.Equal({"Biuro", "Hala"}, l.TabelaDZ.Rows.Cast(Of DataGridViewRow).Select(Function(r) CStr(r.Cells(0).Value)))
                    l.Klawisz_Szukaj.PerformClick()
                    ' Kos has no events and comes first, yet all four people are listed.
                    Assert.Equal({"1|Kos Jan|-|-|-", "2|Lis Jan|-|-|-", $"3|Nowak Jan|{Dzis}|15:30|Brama - wejście", $"4|Wrona Jan|{Dzis}|09:05|AKTYWNA"}, Wiersze(l))
                    ' Selecting department row 0 (Biuro) limits the list to that department's two
                    ' people.
                    Kliknij(l.TabelaDZ, 0)
                    l.Klawisz_Szukaj.PerformClick()
                    Assert.Equal({"2|Lis Jan|-|-|-", $"3|Nowak Jan|{Dzis}|15:30|Brama - wejście"}, Wiersze(l))
                    ' With the database out of reach the list opens with no departments, and Szukaj says so.
                    Using d As New Dialogi(), l2 As New DS3000.Lista_obecnosci()
                        Bez_bazy(Sub()
                                     l2.Show()
                                     l2.Klawisz_Szukaj.PerformClick()
                                 End Sub)
                        Assert.Equal(0, l2.TabelaDZ.RowCount + l2.TabelaLO.RowCount)
                        Assert.Equal({"Błąd odczytu bazy danych"}, d.Komunikaty)
                    End Using
                End Sub)
    End Sub

    <Fact>
    Public Sub Drukuj_drukuje_liste_na_drukarce_PDF_w_milimetrach()
        ' Taking the time a second early makes sure printouts created during the test count as
        ' newer.
        Dim Od As Date = Now.AddSeconds(-1)
        Z_lista(Sub(l)
                    l.Klawisz_Szukaj.PerformClick()
                    W_trakcie(Sub() Kliknij(Okno_dialogowe(), "OK"))
                    l.Klawisz_Drukuj.PerformClick()
                End Sub)
        Dim Tekst As String = ""
        ' The print is asynchronous, so the output is polled for up to 30 seconds until the last
        ' person appears.
        Czekaj(Function()
                   Tekst = Wydrukowane(Od)
                   Return Tekst.Contains(">Wrona<")
               End Function, 30000)
        For Each Slowo In {"Lista", "Nowak", "AKTYWNA", "Brama", "wejście"}
            Assert.Contains(">" & Slowo & "<", Tekst)
        Next
        ' "Zdarzenie" stands at 140 mm from the left edge: 396.9 points; in 7-point Arial (Helvetica's
        ' widths) it is 31.1 pt wide.
        Dim Miejsce = Miejsce_na_wydruku(Od, "Zdarzenie")
        ' The ranges allow about a point either way around the expected position and width.
        Assert.InRange(Miejsce(0), 396, 399)
        Assert.InRange(Miejsce(2), 29.5, 32.7)
    End Sub

    <Fact>
    Public Sub Zdarzenie_odczytane_z_linii_C0_pokazuje_jej_nazwe_i_drzwi()
        NowyKatalog()
        Using d As New Dialogi(), s As New Sterownik("127.0.0.50", "C0", $"0A0B0C0D {Today:yyyy-MM-dd} 12:00 01 00")
            Dim f = Uruchom()
            s.Linia(0, "C0")
            Dim Brama = Zapytanie("gate")
            ' The door name is stored with a leading "&1", and the list shows it after the line
            ' name without that prefix.
            Brama.Fields("Ln1").Value = "&1Wejście boczne" : Brama.Update()
            Osoba("Nowak", "Biuro", "0A0B0C0D")
            W_oknie(f.Klawisz_Zdarzenia, Sub()
                                             Kliknij(DS3000.My.MyProject.Forms.Zdarzenia.Parametr, 0)
                                             DS3000.My.MyProject.Forms.Zdarzenia.Klawisz_Czytaj_wszystkie.PerformClick()
                                         End Sub)
            Dim Lista As String() = Nothing
            W_oknie(f.Klawisz_Lista_obecnosci, Sub()
                                                   Dim l = DS3000.My.MyProject.Forms.Lista_obecnosci
                                                   l.Data_Listy.Value = Today
                                                   l.Klawisz_Szukaj.PerformClick()
                                                   Lista = Wiersze(l)
                                               End Sub)
            Assert.Equal({$"1|Nowak Jan|{Today:yyyy-MM-dd}|12:00|Brama  Wejście boczne - wejście"}, Lista)
            f.Close()
        End Using
    End Sub
End Class
