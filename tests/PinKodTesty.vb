''' <summary>
''' Exercises the PIN screen on a fresh database: its list, search and function keys, then editing
''' one person's access level, PIN and card login, and saving the login method. Otworz runs the
''' start-up once so the tables and connection string exist, and adds three people through Osoba. It
''' then shows the form and pumps messages until the grid holds three rows; both tests start from
''' there. Results are read back from the grid through Nazwiska and from the database through
''' Wiersz.
''' </summary>
Public Class PinKodTesty
    ''' <summary>The start-up on a fresh database with three people, then the PIN screen as the
    ''' menu's "Pin" opens it, once its list is loaded.</summary>
    Private Function Otworz() As DS3000.PinKod
        NowyKatalog()
        Uruchom().Close()
        Osoba("Kowalski", "", "")
        Osoba("Nowak", "1", "8327")
        Osoba("Nowakowski", "4", "8544")
        Dim f As DS3000.PinKod = DS3000.My.MyProject.Forms.PinKod
        f.Show()
        ' Fails after 20 s if the grid never reaches three rows.
        Czekaj(Function() f.TabelaZA.Rows.Count = 3)
        Return f
    End Function

    Private Function Nazwiska(f As DS3000.PinKod) As String
        Return String.Join(",", f.TabelaZA.Rows.Cast(Of DataGridViewRow).Select(Function(r) r.Cells("Nazwisko").Value))
    End Function

    <Fact>
    Public Sub Lista_szukanie_i_klawisze_F1_F2_F5()
        Dim f = Otworz()
        ' On the first load the Nazwisko cell holds the surname and first name, while the search
        ' and F1/F2 results below show only the surname.
        Assert.Equal("Kowalski Jan,Nowak Jan,Nowakowski Jan", Nazwiska(f))
        f.SzukajNazwisko.Text = "nowak"
        f.Klawisz_Szukaj.PerformClick()
        Assert.Equal("Nowak,Nowakowski", Nazwiska(f))
        f.Klawisz_Wyczysc.PerformClick()
        Assert.Equal("", f.SzukajNazwisko.Text)
        Klawisz(f, Keys.F5)
        Assert.Equal(0, f.TabelaZA.Rows.Count)
        Osoba("Lis", "6", "7777")
        Klawisz(f, Keys.F2)
        ' F2 reads the table again, so Lis, added after F5, appears. It leaves out Kowalski, the
        ' one person saved without a level or PIN, and F1 lists all four.
        Assert.Equal("Nowak,Nowakowski,Lis", Nazwiska(f))
        Klawisz(f, Keys.F1)
        Assert.Equal("Kowalski,Nowak,Nowakowski,Lis", Nazwiska(f))
        f.Close()
    End Sub

    <Fact>
    Public Sub Poziom_dostepu_tymczasowy_PIN_karta_i_sposob_logowania_zapisane()
        Dim f = Otworz()
        Using d As New Dialogi()
            f.Klawisz_Zmiany.PerformClick()
            f.TabelaZA.CurrentCell = f.TabelaZA.Rows(0).Cells(1)
            ' DataGridView has no PerformClick, so the protected OnClick is invoked to load the
            ' selected row into the edit fields.
            f.TabelaZA.GetType().GetMethod("OnClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(f.TabelaZA, {EventArgs.Empty})
            Assert.Equal("Kowalski Jan", f.txtNazwisko.Text)
            Assert.True(f.StatusPinBrakDostepu.Checked)
            f.Klawisz_Zmiany.PerformClick()
            f.StatusPin0.Checked = True
            f.Klawisz_Zapisz.PerformClick()
            Czekaj(Function() d.Komunikaty.Count = 2)
            Assert.Equal({"Proszę wskazać osobę", "Proszę nacisnąć klawisz >>Tymczasowy pin<<"}, d.Komunikaty)
        End Using
        f.Klawisz_Tymczasowy.PerformClick()
        Dim Pin As String = f.txtPin.Text
        Assert.Matches("^[1-9][0-9]{3}$", Pin)
        f.Logowanie_karta.Checked = True
        f.Klawisz_Zapisz.PerformClick()
        Dim Rs = Wiersz("zaloga", 1)
        ' Card login stores the person's NumKarty, which Osoba built from Lp 1 as "00000001"; the
        ' PIN is compared as SzyfrowaniePin's output.
        Assert.Equal({"0", DS3000.Zmienne_publiczne.SzyfrowaniePin(Pin), "00000001"}, {Rs.Fields("PinStatus").Value, Rs.Fields("PinKod").Value, Rs.Fields("PinKarta").Value})
        Assert.Equal("0", f.TabelaZA.Rows(0).Cells("Status_ZA").Value)
        Assert.False(f.frmPin.Enabled)
        f.nazwiskoPIN.Checked = True
        f.Klawisz_Koniec.PerformClick()
        Assert.True(f.IsDisposed)
        ' Closing with nazwiskoPIN checked writes that login method to Opis_A of the info row with
        ' Lp 2.
        Assert.Equal("nazwiskoPIN", Wiersz("info", 2).Fields("Opis_A").Value)
    End Sub
End Class
