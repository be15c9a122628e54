''' <summary>
''' Otworz (menu "Otwórz"): the doors of table gate with their door codes, the open command sent to
''' the picked door's controller (stand-in stubs/Sterownik) and a line blocked in Konfiguracja.
''' </summary>
Public Class OtworzTesty
    <Fact>
    Public Sub Otworz_z_menu_wymienia_drzwi_z_kodami_otwiera_wybrane_a_odlaczonej_linii_odmawia()
        NowyKatalog()
        Using d As New Dialogi(), s As New Sterownik("127.0.0.31", "E0")
            Dim f = Uruchom()
            For Each l In {"0 C5 Brama", "1 E0 Kontroler", "2 E0 Kontroler2", "3 E0 Hala", "4 C0 Kasa", "5 E5 Wjazd"}
                Dim p = l.Split(" "c)
                s.Linia(CInt(p(0)), p(1), p(2))
            Next
            Ustaw_linie("1", "Par2", "31", "Ln0", "A", "Ln2", "C", "Ln3", "D")
            Ustaw_linie("2", "Par2", "32", "Ln1", "B", "Ln2", "C2", "Ln3", "D2")
            Ustaw_linie("3", "Par2", "33")
            Ustaw_linie("5", "Status", "B")
            Dim Drzwi As List(Of String) = Nothing
            W_trakcie(Sub()
                          Dim o = DS3000.My.MyProject.Forms.Otworz
                          Dim t = o.Tabela_Otwieranie
                          Drzwi = t.Rows.Cast(Of DataGridViewRow).Select(Function(w) String.Join(" ", w.Cells.Cast(Of DataGridViewCell).Select(Function(c) c.Value))).ToList()
                          Kliknij(t, 3)
                          o.Klawisz_Otworz.PerformClick()
                          Kliknij(t, 7)
                          o.Klawisz_Otworz.PerformClick()
                          o.Klawisz_Koniec.PerformClick()
                      End Sub)
            f.Klawisz_Otworz.PerformClick()
            Assert.Equal({"Brama 0 00 ", "A 1 10 ", "C 1 30 ", "D 1 40 ", "B 2 20 ", "C2 2 40 ", "Hala 3 20 ", "Wjazd 5 00 B"}, Drzwi)
            Assert.Equal({"EBBB600140"}, s.Zapytania("60").Select(Function(z) z.Substring(0, 10)))
            Assert.Equal({"Przejście jest odłączone", "Proszę wskazać linie"}, d.Komunikaty)
            f.Close()
        End Using
    End Sub
End Class

''' <summary>
''' Aktywacja (PIN "aktywacja" with the setting Aktywacja=AktywacjaUSB): a card at the entry or the
''' exit reader (stubs/Czytnik) shows its owner and is written into each line whose Par6 is "1",
''' here over UDP to the controller stand-ins (stubs/Sterownik) of both families.
''' </summary>
Public Class AktywacjaTesty
    Private Const Karta As String = "0A1B2C3D"

    <Fact>
    Public Sub Karta_przy_wejsciu_pokazuje_osobe_ze_zdjeciem_i_AKTYWNA_i_trafia_do_linii_LAN_obu_rodzin()
        NowyKatalog()
        SaveSetting("Zalvanix", "Properties", "cboWejscie", "COM4")
        SaveSetting("Zalvanix", "Properties", "cboWyjscie", "")
        Using Wejscie As New Czytnik("COM4"), E5 As New Sterownik("127.0.0.32", "E5"), C5 As New Sterownik("127.0.0.33", "C5"), d As New Dialogi()
            Dim Widok = Przejscie(Wejscie, Sub()
                                               E5.Linia(0, "E5") : C5.Linia(1, "C5") : C5.Linia(2, "C5")
                                               Ustaw_linie("0", "Par6", "1") : Ustaw_linie("1", "Par6", "1")
                                           End Sub)
            Assert.Equal({"Nowak Jan", "zdjęcie", "AKTYWNA"}, Widok)
            Assert.Equal({"EBBB560000000A1B2C3D0000000000002400"}, E5.Zapytania("56").Select(Function(z) z.Substring(0, 36)))
            Assert.Equal({"EBBBBF010A1B2C3D00002400"}, C5.Zapytania("BF").Select(Function(z) z.Substring(0, 24)))
        End Using
    End Sub

    <Fact>
    Public Sub Karta_przy_wyjsciu_pokazuje_ZABLOKOWANA_zapisuje_WY_i_wpisuje_FFFFFFFF_z_uprawnieniami_linii()
        NowyKatalog()
        SaveSetting("Zalvanix", "Properties", "cboWejscie", "")
        SaveSetting("Zalvanix", "Properties", "cboWyjscie", "COM5")
        Using Wyjscie As New Czytnik("COM5"), E5 As New Sterownik("127.0.0.34", "E5"), d As New Dialogi()
            Dim Widok = Przejscie(Wyjscie, Sub()
                                               E5.Linia(0, "E5") : E5.Linia(1, "E5")
                                               Ustaw_linie("0", "Par6", "1") : Ustaw_linie("1", "Par6", "1")
                                           End Sub, "11223344")
            Assert.Equal({"Nowak Jan", "zdjęcie", "ZABLOKOWANA"}, Widok)
            Dim Raport = Zapytanie("raport")
            Assert.Equal({Karta, "00", "WY"}, {Raport.Fields("NrKarty").Value, Raport.Fields("GS").Value, Raport.Fields("Zdarz").Value})
            ' Line 1 has no rights of its own (L1 is NULL): the default, not line 0's.
            Assert.Equal({"EBBB56000000FFFFFFFF0000000011223344", "EBBB56010000FFFFFFFF0000000000002400"}, E5.Zapytania("56").Select(Function(z) z.Substring(0, 36)))
        End Using
    End Sub

    ''' <summary>Starts the program once to build the tables, adds the lines, Nowak (PIN status 0,
    ''' the card, rights L0, a photo) and starts it again; then opens Aktywacja with the PIN
    ''' "aktywacja", presents the card once the reader's indicator is green and returns what the
    ''' screen shows while the result is held: person, photo and the label shown.</summary>
    Private Function Przejscie(Czytnik As Czytnik, Linie As Action, Optional L0 As String = Nothing) As String()
        SaveSetting("Zalvanix", "Properties", "Aktywacja", "AktywacjaUSB")
        Uruchom().Close()
        Linie()
        Dim Lp = Osoba("Nowak", "0", "")
        Dim Rs = Wiersz("zaloga", Lp)
        Rs.Fields("NumKarty").Value = Karta : Rs.Fields("L0").Value = L0 : Rs.Update()
        Using b As New Drawing.Bitmap(20, 20)
            b.Save("C:\Zalvanix/Foto/Z" & (10000 + Lp) & ".jpg", Drawing.Imaging.ImageFormat.Jpeg)
        End Using
        Dim f = Uruchom()
        Dim a = DS3000.My.MyProject.Forms.Aktywacja
        Dim Widok As String() = Nothing
        Gdy(Function() a.Timer_on_line.Enabled AndAlso {a.InfoWejscie, a.InfoWyjscie}.Any(Function(i) i.BackColor = Drawing.Color.GreenYellow),
            Sub()
                Czytnik.Przyloz(Karta)
                Gdy(Function() a.txtAktywna.Visible OrElse a.txtZablokowana.Visible,
                    Sub()
                        Widok = {a.txtOsoba.Text, If(a.Image1.Image Is Nothing, "", "zdjęcie"), {a.txtAktywna, a.txtZablokowana}.Where(Function(n) n.Visible).Select(Function(n) n.Text).FirstOrDefault()}
                        Gdy(Function() a.Timer_on_line.Enabled, Sub() a.Close())
                    End Sub)
            End Sub)
        Try
            f.TextPin.Text = "aktywacja"
            f.Klawisz_Czytaj_Pin.PerformClick()
        Finally
            a.Dispose()
            f.TimerPinKod.Enabled = False
            f.Close()
        End Try
        Return Widok
    End Function
End Class

Friend Module Linie
    ''' <summary>Sets fields (name, value, ...) of the gate row of line Num.</summary>
    Friend Sub Ustaw_linie(Num As String, ParamArray Pola() As String)
        Dim Rs = Zapytanie("SELECT * FROM gate")
        While Rs.Fields("Num").Value <> Num
            Rs.MoveNext()
        End While
        For i = 0 To Pola.Length - 2 Step 2
            Rs.Fields(Pola(i)).Value = Pola(i + 1)
        Next
        Rs.Update()
    End Sub
End Module
