''' <summary>
''' Card readers on serial lines (stand-in stubs/Czytnik): card login on F5, Karty's "Czytaj" and
''' "Czytaj i szukaj", Aktywacja's entry and exit readers and its controller on PortUSB.
''' </summary>
Public Class CzytnikTesty
    Private Const Karta As String = "0A1B2C3D"

    <Fact>
    Public Sub F5_loguje_osobe_z_przylozona_karta_a_obca_karta_nikogo()
        NowyKatalog()
        ' Sends the desk reader to COM3, the name the Czytnik below is opened with.
        SaveSetting("Zalvanix", "Properties", "PortCz", "COM3")
        Using c As New Czytnik("COM3"), d As New Dialogi()
            Z_osoba(Sub(f)
                        Assert.True(f.RamkaPIN.Visible)
                        ' 11223344 belongs to nobody, so F5 must leave the PIN frame shown and the
                        ' logged-in label without a name.
                        c.Przyloz("11223344")
                        Klawisz(f, Keys.F5)
                        Assert.True(f.RamkaPIN.Visible)
                        Assert.Equal("zalogowany:", f.NapisZalogowany.Text)
                        c.Przyloz(Karta)
                        Klawisz(f, Keys.F5)
                        Assert.False(f.RamkaPIN.Visible)
                        Assert.Equal("zalogowany: Nowak Jan", f.NapisZalogowany.Text)
                    End Sub)
        End Using
    End Sub

    <Fact>
    Public Sub Karty_Czytaj_wpisuje_przylozona_karte()
        NowyKatalog()
        SaveSetting("Zalvanix", "Properties", "RodzajCzytnika", "3")
        SaveSetting("Zalvanix", "Properties", "PortCz", "COM3")
        Using c As New Czytnik("COM3"), d As New Dialogi()
            Dim f = Uruchom()
            Dim Pole As String = Nothing
            Gdy(Function() Not DS3000.My.MyProject.Forms.Karty.Timer_otwieranie_formy.Enabled,
                Sub()
                    Dim k = DS3000.My.MyProject.Forms.Karty
                    k.Klawisz_Nowa_pozycja.PerformClick()
                    c.Przyloz(Karta)
                    k.Klawisz_Czytaj.PerformClick()
                    Pole = k.edycjaKarta.Text
                    k.Close()
                End Sub)
            f.Klawisz_Karty.PerformClick()
            Assert.Equal(Karta, Pole)
            f.Close()
        End Using
    End Sub

    <Fact>
    Public Sub Karty_Czytaj_i_szukaj_pokazuje_posiadacza_a_bez_karty_komunikat()
        NowyKatalog()
        SaveSetting("Zalvanix", "Properties", "RodzajCzytnika", "3")
        SaveSetting("Zalvanix", "Properties", "PortCz", "COM3")
        Using c As New Czytnik("COM3"), d As New Dialogi()
            Dim f = Uruchom()
            Osoba_z_karta()
            Dim Posiadacz As String = Nothing
            Gdy(Function() Not DS3000.My.MyProject.Forms.Karty.Timer_otwieranie_formy.Enabled,
                Sub()
                    Dim k = DS3000.My.MyProject.Forms.Karty
                    k.Klawisz_Czytaj_i_Szukaj.PerformClick()
                    c.Przyloz(Karta)
                    k.Klawisz_Czytaj_i_Szukaj.PerformClick()
                    Posiadacz = k.edycjaNazwisko.Text & " " & k.edycjaImie.Text & " " & k.edycjaKarta.Text
                    k.Close()
                End Sub)
            f.Klawisz_Karty.PerformClick()
            Assert.Equal("Nowak Jan " & Karta, Posiadacz)
            Assert.Equal({"Nie można odczytać karty"}, d.Komunikaty)
            f.Close()
        End Using
    End Sub

    <Fact>
    Public Sub Aktywacja_widzi_oba_czytniki_i_przylozona_karte_wpisuje_do_sterownika_USB()
        NowyKatalog()
        SaveSetting("Zalvanix", "Properties", "Aktywacja", "AktywacjaUSB")
        SaveSetting("Zalvanix", "Properties", "cboWejscie", "COM4")
        SaveSetting("Zalvanix", "Properties", "cboWyjscie", "COM5")
        SaveSetting("Zalvanix", "Properties", "PortUSB", "COM6")
        Using Wejscie As New Czytnik("COM4"), Wyjscie As New Czytnik("COM5"), Sterownik As New Czytnik("COM6"), d As New Dialogi()
            Z_osoba(Sub(f)
                        Dim g = Zapytanie("gate")
                        g.AddNew() : g.Fields("Num").Value = "0" : g.Fields("Transmisja").Value = "USB" : g.Fields("Par6").Value = "1" : g.Update()
                        Dim a = DS3000.My.MyProject.Forms.Aktywacja
                        ' True only when both reader indicators are GreenYellow; its value is
                        ' saved inside the wait because it is asserted only after the form has
                        ' closed.
                        Dim Zielone As Func(Of Boolean) = Function() a.InfoWejscie.BackColor = Drawing.Color.GreenYellow AndAlso a.InfoWyjscie.BackColor = Drawing.Color.GreenYellow
                        Dim Oba_zielone As Boolean, Pokazana As String = Nothing
                        ' Steps run between Aktywacja's polls (its timer is off during a pass).
                        Gdy(Function() a.Timer_on_line.Enabled AndAlso Zielone(),
                            Sub()
                                Oba_zielone = Zielone()
                                ' Presented on the entry reader, so the event expected in raport
                                ' is WE.
                                Wejscie.Przyloz(Karta)
                                Gdy(Function() a.Timer_on_line.Enabled AndAlso Sterownik.Wypisane.Count > 1,
                                    Sub()
                                        Pokazana = a.txtOsoba.Text
                                        a.Close()
                                    End Sub)
                            End Sub)
                        f.TextPin.Text = "aktywacja"
                        f.Klawisz_Czytaj_Pin.PerformClick()
                        ' Disposing the default instance makes the next My.Forms.Aktywacja access
                        ' build a new form.
                        a.Dispose()
                        Assert.True(Oba_zielone)
                        Assert.Equal("Nowak Jan", Pokazana)
                    End Sub)
            Dim rs = Zapytanie("raport")
            Assert.Equal({Karta, "WE"}, {rs.Fields("NrKarty").Value, rs.Fields("Zdarz").Value})
            Assert.Contains("zapisana linia 0 adres 0: karta " & Karta & " uprawnienia 00002400", Sterownik.Wypisane)
        End Using
    End Sub

    ''' <summary>Starts the program once to build the tables, adds Nowak (PIN status 0, the card as
    ''' NumKarty and PinKarta), starts it again (the PIN frame shows) and runs the checks while the
    ''' frame's 30-second timer can't end the test run.</summary>
    Private Sub Z_osoba(Sprawdz As Action(Of DS3000.Start))
        Uruchom().Close()
        Osoba_z_karta()
        Dim f = Uruchom()
        Try
            Sprawdz(f)
        Finally
            ' In Finally so a failed check still stops the PIN timer and closes the form before
            ' the next test.
            f.TimerPinKod.Enabled = False
            f.Close()
        End Try
    End Sub

    ''' <summary>
    ''' Used by Z_osoba and directly by the Czytaj i szukaj test; the card goes into both NumKarty
    ''' and PinKarta before Update saves the row.
    ''' </summary>
    Private Sub Osoba_z_karta()
        Dim Rs = Wiersz("zaloga", Osoba("Nowak", "0", ""))
        Rs.Fields("NumKarty").Value = Karta
        Rs.Fields("PinKarta").Value = Karta
        Rs.Update()
    End Sub
End Class
