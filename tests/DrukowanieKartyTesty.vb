''' <summary>
''' Drukowanie_karty opened as Karty's "Drukowanie karty" opens it (Karty.Zapisywanie.vb): the edited person's
''' fields in Druk_karty_*, the photo name Z&lt;10000+Lp&gt;.jpg, then ShowDialog on the default instance.
''' </summary>
Public Class DrukowanieKartyTesty
    Implements IDisposable

    ''' <summary>
    ''' xUnit makes a new instance for each test and calls Dispose after it, so each test ends by
    ''' closing the main form that Osoba's Uruchom left open.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        DS3000.My.MyProject.Forms.Start.Close()
    End Sub

    ' The program's start (tables, table foto's 17 rows), two backgrounds in TLO and person Lp 1.
    Private Sub Osoba(zFoto As Boolean, Optional Nazwisko As String = "Kowalski")
        NowyKatalog()
        Uruchom()
        Obraz(Color.SkyBlue, 330, 204).Save("C:\Zalvanix/TLO/niebieskie.jpg", Imaging.ImageFormat.Jpeg)
        Obraz(Color.Orange, 330, 204).Save("C:\Zalvanix/TLO/zolte.jpg", Imaging.ImageFormat.Jpeg)
        ' The photo file exists only when zFoto is set, named as NazwaZdjecia below: & binds
        ' looser than +, so 10000 + 1 is added first and the name is Z10001.jpg.
        If zFoto Then Obraz(Color.Gray, 90, 120).Save("C:\Zalvanix/Foto/Z10001.jpg", Imaging.ImageFormat.Jpeg)
        ' These are the values the form's edit boxes are expected to show; Stanowisko appears on
        ' the card only once field 12 is switched on.
        Druk_karty_Nazwisko = Nazwisko
        Druk_karty_Imie = "Jan"
        Druk_karty_Dzial = "Magazyn"
        Druk_karty_Stanowisko = "Magazynier"
        Druk_karty_Karta = "00123456"
        Druk_karty_Wazna = "2027-12-31"
        Druk_karty_Kod = "S10001"
        Druk_karty_Uwagi = ""
        NazwaZdjecia = "Z" & 10000 + 1 & ".jpg"
    End Sub

    Private Shared Function Obraz(Kolor As Color, w As Integer, h As Integer) As Bitmap
        Dim b As New Bitmap(w, h)
        Using g As Graphics = Graphics.FromImage(b)
            g.Clear(Kolor)
            g.FillEllipse(Brushes.Black, 0, 0, w \ 2, h \ 3)
        End Using
        Return b
    End Function

    ' Shows the form as Karty does; Akcja works it from a timer inside ShowDialog, Koniec closes it.
    Private Shared Sub Drukowanie(Akcja As Action(Of DS3000.Drukowanie_karty))
        ' Holds an exception raised by Akcja so it can be thrown after the dialog is closed, with
        ' its stack trace kept.
        Dim Blad As Runtime.ExceptionServices.ExceptionDispatchInfo = Nothing
        W_trakcie(Sub()
                      Dim f = DS3000.My.MyProject.Forms.Drukowanie_karty
                      Try
                          Akcja(f)
                      Catch ex As Exception
                          Blad = Runtime.ExceptionServices.ExceptionDispatchInfo.Capture(ex)
                      End Try
                      ' Runs even after a failed check, so ShowDialog returns and the test does
                      ' not hang.
                      f.Klawisz_Koniec.PerformClick()
                  End Sub)
        ' Closed first, since ShowDialog refuses a form that is already visible.
        DS3000.My.MyProject.Forms.Drukowanie_karty.Close()
        DS3000.My.MyProject.Forms.Drukowanie_karty.ShowDialog()
        DS3000.My.MyProject.Forms.Drukowanie_karty.Close()
        ' Rethrown only after the form is closed, so a failing check leaves no dialog open.
        If Blad IsNot Nothing Then Blad.Throw()
    End Sub

    ' A click on a control that has no PerformClick (the background grid).
    Private Shared Sub Klik(c As Control)
        ' OnClick is protected, so it is found with NonPublic and Instance and invoked by
        ' reflection; it raises the control's Click handlers as a real click would.
        GetType(Control).GetMethod("OnClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(c, {EventArgs.Empty})
    End Sub

    ' Answers the open dialog that opens next: the file name typed in, then Open.
    Private Shared Sub Wybierz_plik(Plik As String)
        W_trakcie(Sub()
                      Dim o = Okno_dialogowe()
                      ' The file-name box is taken to be the first ComboBox with DropDown style;
                      ' First throws if the dialog has none.
                      o.Controls.OfType(Of ComboBox)().First(Function(c) c.DropDownStyle = ComboBoxStyle.DropDown).Text = Plik
                      Kliknij(o, "Open")
                  End Sub)
    End Sub

    ' Answers the font dialog that opens next: font, style and size picked in its lists, then OK.
    Private Shared Sub Czcionka(ParamArray Wybor() As String)
        W_trakcie(Sub()
                      Dim o = Okno_dialogowe()
                      ' The ListBoxes are taken in reverse of their Controls order, so Wybor(0),
                      ' (1) and (2) go to font, style and size; FindStringExact gives -1 for an
                      ' entry it cannot find, which leaves that list unselected.
                      Dim Listy = o.Controls.OfType(Of ListBox)().Reverse().ToList()
                      For i = 0 To 2
                          Listy(i).SelectedIndex = Listy(i).FindStringExact(Wybor(i))
                      Next
                      Kliknij(o, "OK")
                  End Sub)
    End Sub

    <Fact>
    Public Sub Otwarcie_pokazuje_osobe_uklad_z_foto_tla_i_zdjecie()
        Osoba(zFoto:=True)
        Using d As New Dialogi()
            Drukowanie(Sub(f)
                           ' T9, T10, T11, T13 and T15 show surname, first name, department, card
                           ' and code from the Druk_karty_* values.
                           Assert.Equal({"Kowalski", "Jan", "Magazyn", "00123456", "S10001"}, {f.T9.Text, f.T10.Text, f.T11.Text, f.T13.Text, f.T15.Text})
                           ' Sorted, so the check does not depend on the grid's row order.
                           Assert.Equal({"niebieskie.jpg", "zolte.jpg"}, f.TabTlo.Rows.Cast(Of DataGridViewRow).Select(Function(r) CStr(r.Cells(0).Value)).OrderBy(Function(t) t))
                           Assert.True(f.Karta_pozioma.Checked)
                           Assert.Equal(New Size(427, 270), f.frmKarta.Size)
                           Assert.Equal("ZALVANIX", f.Lab1.Text)
                           ' Positions are five pixels per millimetre: field 1 at X 6, Y 3 (the
                           ' values kept in foto) is drawn at (30, 15).
                           Assert.Equal(New Point(30, 15), f.Lab1.Location)
                           Assert.Equal("Kowalski", f.Lab9.Text)
                           Assert.Equal(New Point(265, 228), f.Lab10.Location)
                           Assert.False(f.Lab12.Visible)
                           Assert.NotNull(f.Karta_foto.Image)
                           Assert.Equal(New Point(270, 60), f.Karta_foto.Location)
                           ' Both backgrounds are 330 by 204, so the size check holds whichever
                           ' file row 1 holds.
                           f.TabTlo.CurrentCell = f.TabTlo.Rows(1).Cells(0)
                           Klik(f.TabTlo)
                           Assert.Equal(New Size(330, 204), f.Karta_tlo.Image.Size)
                       End Sub)
            Assert.Empty(d.Komunikaty)
        End Using
    End Sub

    <Fact>
    Public Sub Kamera_pokazuje_podglad_w_oknie_i_zamyka_je()
        Osoba(zFoto:=False)
        Using d As New Dialogi()
            Drukowanie(Sub(f)
                           f.Klawisz_Kamera_Start.PerformClick()
                           Assert.Equal("Kamera zastępcza DS3000", f.lstDevices.Text)
                           Dim Okno = Assert.Single(f.Kamera.Controls.OfType(Of PictureBox)())
                           Assert.Equal(f.Kamera.Size, Okno.Size)
                           Dim Klatka = Okno.Image
                           Czekaj(300)
                           Assert.NotSame(Klatka, Okno.Image)
                           f.Klawisz_Zdjecie.PerformClick()
                           f.Klawisz_Kamera_Koniec.PerformClick()
                           Assert.Empty(f.Kamera.Controls)
                           Assert.False(f.frmKamera.Enabled)
                       End Sub)
            Assert.Empty(d.Komunikaty)
        End Using
    End Sub

    <Fact>
    Public Sub Zdjecie_z_pliku_obrocone_zapisuje_sie_jako_zdjecie_osoby()
        Osoba(zFoto:=True)
        Dim Plik As String = Path.GetFullPath("nowe.jpg")
        Obraz(Color.Green, 60, 80).Save(Plik, Imaging.ImageFormat.Jpeg)
        Using d As New Dialogi()
            Drukowanie(Sub(f)
                           ' Set up before Pobierz so that it answers the open dialog Pobierz
                           ' shows.
                           Wybierz_plik(Plik)
                           f.Klawisz_Pobierz.PerformClick()
                           Assert.Equal(New Size(60, 80), f.Zdjecie.Image.Size)
                           f.Klawisz_obracanie_zdjecia.PerformClick()
                           Assert.Equal(New Size(80, 60), f.Zdjecie.Image.Size)
                           f.Klawisz_Pobierz_Zapisz.PerformClick()
                           Assert.Equal(New Size(80, 60), f.Karta_foto.Image.Size)
                           f.Klawisz_Pobierz_Koniec.PerformClick()
                           Assert.Null(f.Zdjecie.Image)
                           Assert.False(f.frmPobierz.Enabled)
                       End Sub)
            Assert.Empty(d.Komunikaty)
        End Using
        ' The saved file replaces the 90 by 120 photo that Osoba wrote under the same name.
        Using z = Image.FromFile("C:\Zalvanix/Foto/Z10001.jpg")
            Assert.Equal(New Size(80, 60), z.Size)
        End Using
        ' The temporary copy that Pobierz makes is gone once the photo is saved.
        Assert.False(File.Exists("C:\Zalvanix/tmp.jpg"))
    End Sub

    <Fact>
    Public Sub Ustawienia_orientacja_i_widoczne_pola_zapisuja_sie_i_wracaja()
        Osoba(zFoto:=False)
        Using d As New Dialogi()
            Drukowanie(Sub(f)
                           f.Karta_pionowa.PerformClick()
                           Assert.Equal(New Size(270, 427), f.frmKarta.Size)
                           ' Field 3 is hidden and field 12 shown; both must still hold when the
                           ' form is opened again below.
                           f.ch3.Checked = False
                           f.ch12.Checked = True
                           f.Klawisz_Zapisz_ustawienia.PerformClick()
                       End Sub)
            Assert.Equal({"Ustawienia zostały zapisane"}, d.Komunikaty)
            Drukowanie(Sub(f)
                           Assert.True(f.Karta_pionowa.Checked)
                           Assert.Equal(New Size(270, 427), f.frmKarta.Size)
                           Assert.False(f.Lab3.Visible)
                           Assert.True(f.Lab12.Visible)
                           Assert.Equal("Magazynier", f.Lab12.Text)
                       End Sub)
        End Using
    End Sub

    <Fact>
    Public Sub Tekst_staly_pole_danych_i_miejsce_zdjecia_z_czcionkami_zapisuja_sie_w_foto()
        Osoba(zFoto:=True)
        Using d As New Dialogi()
            Drukowanie(Sub(f)
                           ' Field 1 opened first, then 2: Zapisz saves field 2, whose settings the boxes show.
                           f.K1.PerformClick()
                           f.K2.PerformClick()
                           Assert.Equal({"6", "6", "Arial Bold", "8", "Regular"}, {f.TextX.Text, f.TextY.Text, f.TextFont.Text, f.TextSize.Text, f.TextStyl.Text})
                           f.T2.Text = "00-950 Warszawa"
                           ' Written with a decimal comma, like the stored values read back at the
                           ' end; X 10,5 and Y 6 give (52, 30) at five pixels per millimetre.
                           f.TextX.Text = "10,5"
                           Czcionka("DejaVu Serif", "Bold", "12")
                           f.Klawisz_Tekst_Czcionka.PerformClick()
                           f.Klawisz_Teksty_Zapisz.PerformClick()
                           f.K9.PerformClick()
                           ' As with fields 1 and 2, field 10, opened after 9, is the one saved,
                           ' so field 9's row keeps 53, 42 and Times Bold.
                           f.K10.PerformClick()
                           ' Y 47 moves Lab10 from 228 to 235, which is 47 times 5.
                           f.DaneY.Text = "47"
                           Czcionka("DejaVu Sans", "Regular", "9")
                           f.Klawisz_Dane_Czcionka.PerformClick()
                           f.Klawisz_Dane_Zapisz.PerformClick()
                           f.K0.PerformClick()
                           f.ZdjecieX.Text = "40"
                           f.Klawisz_Zdjecie_Zapisz.PerformClick()
                           Assert.False(f.frmTekst.Visible OrElse f.frmDane.Visible OrElse f.frmZdjecie.Visible)
                       End Sub)
            Drukowanie(Sub(f)
                           Czekaj(600)
                           Assert.Equal("00-950 Warszawa", f.Lab2.Text)
                           Assert.Equal(New Point(52, 30), f.Lab2.Location)
                           Assert.Equal({"DejaVu Serif", "12", "True"}, {f.Lab2.Font.Name, CStr(f.Lab2.Font.Size), CStr(f.Lab2.Font.Bold)})
                           Assert.Equal(New Point(265, 235), f.Lab10.Location)
                           Assert.Equal({"DejaVu Sans", "9", "False"}, {f.Lab10.Font.Name, CStr(f.Lab10.Font.Size), CStr(f.Lab10.Font.Bold)})
                           Assert.Equal(New Point(200, 60), f.Karta_foto.Location)
                       End Sub)
            ' The foto rows of fields 1 and 9 stay as they were, because the saves went to fields
            ' 2 and 10; LIKE with no wildcard matches the number exactly.
            Assert.Equal({"6,00|3,00|Arial Bold", "53,00|42,00|Times Bold"}, {"1", "9"}.Select(Function(n)
                                                                                                 Dim Rs = Zapytanie("SELECT * FROM foto WHERE [Num] LIKE '" & n & "'")
                                                                                                 Return Rs.Fields("X").Value & "|" & Rs.Fields("Y").Value & "|" & Rs.Fields("Czcionka").Value
                                                                                             End Function))
            Assert.Empty(d.Komunikaty)
        End Using
    End Sub

    <Fact>
    Public Sub Drukuj_drukuje_karte_na_drukarce_PDF()
        ' A surname that is new for each run, Wydruk followed by the tick count's last digits, so
        ' this print can be told apart from earlier ones.
        Dim Nazwisko As String = "Wydruk" & Environment.TickCount Mod 100000
        Osoba(zFoto:=True, Nazwisko)
        Dim Pole = Zapytanie("SELECT * FROM foto WHERE Num = '9'")
        ' Field 9, the surname, is printed in plain Arial so that the width below can be computed
        ' from known letter widths.
        Pole.Fields("Czcionka").Value = "Arial" : Pole.Update()
        ' Taken a second early and passed with the surname to find this run's print.
        Dim Od As Date = Now.AddSeconds(-1)
        Using d As New Dialogi()
            Drukowanie(Sub(f)
                           f.TabTlo.CurrentCell = f.TabTlo.Rows(0).Cells(0)
                           Klik(f.TabTlo)
                           ' Answers OK in the print dialog that Drukuj opens.
                           W_trakcie(Sub() Kliknij(Okno_dialogowe(), "OK"))
                           f.Klawisz_Drukuj.PerformClick()
                       End Sub)
            Assert.Empty(d.Komunikaty)
        End Using
        Dim Miejsce = Miejsce_na_wydruku(Od, Nazwisko)
        ' Nazwisko (field 9) at 53 mm, 42 mm: 150 pt, 119 pt (its letters start a little right and below).
        Assert.InRange(Miejsce(0), 150, 153)
        Assert.InRange(Miejsce(1), 119, 125)
        ' In 10-point Arial (Helvetica's widths) "Wydruk" is 33.89 pt wide and each digit 5.56 pt.
        Dim Szerokosc = 33.89 + 5.56 * (Len(Nazwisko) - 6)
        ' For Wydruk12345, which is 11 letters long, the width is 33.89 + 5.56 × 5 = 61.69 pt, so
        ' anything from 58.61 to 64.77 is accepted.
        Assert.InRange(Miejsce(2), Szerokosc * 0.95, Szerokosc * 1.05)
    End Sub

    <Fact>
    Public Sub Bez_zdjecia_karta_jest_bez_niego_a_Koniec_usuwa_niezapisane()
        Osoba(zFoto:=False)
        Dim Plik As String = Path.GetFullPath("nowe.jpg")
        Obraz(Color.Green, 60, 80).Save(Plik, Imaging.ImageFormat.Jpeg)
        Using d As New Dialogi()
            Drukowanie(Sub(f)
                           Assert.Null(f.Karta_foto.Image)
                           Wybierz_plik(Plik)
                           f.Klawisz_Pobierz.PerformClick()
                           ' Pobierz leaves a tmp.jpg copy; closing without Zapisz must remove it
                           ' and create no photo file.
                           Assert.True(File.Exists("C:\Zalvanix/tmp.jpg"))
                       End Sub)
            Assert.Empty(d.Komunikaty)
        End Using
        Assert.False(File.Exists("C:\Zalvanix/tmp.jpg"))
        Assert.False(File.Exists("C:\Zalvanix/Foto/Z10001.jpg"))
    End Sub
End Class
