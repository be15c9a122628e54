''' <summary>Helpers for the forms Start opens modally (Zdarzenia, Lista_obecnosci).</summary>
Friend Module Okna
    ''' <summary>Presses Start's button and runs the action in the modal form it opens; closes that
    ''' form if the action left it open, and rethrows what the action threw.</summary>
    Public Sub W_oknie(Przycisk As Button, Akcja As Action)
        ' The action runs while the modal form's dialog loop holds the click, so its exception is
        ' kept here and thrown only after PerformClick returns.
        Dim Blad As Exception = Nothing
        W_trakcie(Sub()
                      ' The last open form is taken to be the modal one the button has just
                      ' opened.
                      Dim Okno = Application.OpenForms.Cast(Of Form).Last()
                      Try
                          Akcja()
                      Catch ex As Exception
                          Blad = ex
                      End Try
                      ' The form is closed only if the action left it visible, as at 213, where
                      ' Klawisz_Koniec closes it itself. Closing it lets the click return.
                      If Okno.Visible Then Okno.Close()
                  End Sub)
        Przycisk.PerformClick()
        ' ExceptionDispatchInfo rethrows with the original stack trace, so a failed assertion
        ' points into the action rather than here.
        If Blad IsNot Nothing Then Runtime.ExceptionServices.ExceptionDispatchInfo.Capture(Blad).Throw()
    End Sub
End Module

Public Class ZdarzeniaTesty
    Inherits Zamykanie_okien

    ''' <summary>
    ''' Pola holds name/value pairs, with names at even indexes and values at odd ones. They are
    ''' written into the first info record by Lp. For example, Info("Odstepy", "15") sets one field.
    ''' </summary>
    Private Sub Info(ParamArray Pola() As String)
        Dim Rs = Zapytanie("SELECT * FROM info ORDER BY Lp")
        For i = 0 To Pola.Length - 1 Step 2
            Rs.Fields(Pola(i)).Value = Pola(i + 1)
        Next
        Rs.Update()
        Rs.Close()
    End Sub

    Private Function Z_info(Pole As String) As String
        ' Prefixing "" turns an empty field into "", which is why the cleared fields compare as
        ' "||" at 211.
        Return "" & Zapytanie("SELECT * FROM info ORDER BY Lp").Fields(Pole).Value
    End Function

    <Fact>
    Public Sub Otwarcie_bierze_tryb_z_info_i_linie_z_gate_a_Zapamietaj_zapisuje_harmonogram()
        NowyKatalog()
        Dim f = Uruchom()
        Info("RodzajOdczytu", "1", "Odstepy", "15")
        Dodaj("gate", "Num", "0", "Nazwa", "Brama", "Status", "B")
        ' A gate row with no Num is not listed, and Status B appears only for Brama, so the grid
        ' expects just 0|Brama|B and 1|Hala|.
        Dodaj("gate", "Nazwa", "bez numeru")
        Dodaj("gate", "Num", "1", "Nazwa", "Hala")
        W_oknie(f.Klawisz_Zdarzenia, Sub()
                                         Dim z = DS3000.My.MyProject.Forms.Zdarzenia
                                         Assert.Equal({"0|Brama|B", "1|Hala|"}, z.Parametr.Rows.Cast(Of DataGridViewRow).Select(Function(r) $"{r.Cells(0).Value}|{r.Cells(1).Value}|{r.Cells(2).Value}"))
                                         ' RodzajOdczytu 1 selects Kiedy_czytanie_1, and Odstepy
                                         ' 15 sets both the combo box and the countdown text, with
                                         ' the timer running.
                                         Assert.True(z.Kiedy_czytanie_1.Checked)
                                         Assert.Equal("15", z.cboOdstepy.Text)
                                         Assert.Equal("do odczytu pozostało: 15 min", z.Timer_info.Text)
                                         Assert.True(z.Timer_online.Enabled)
                                         z.Kiedy_czytanie_2.Checked = True
                                         ' Index 7 in cboGodzina is saved as Godzina 07:00. Mode 2
                                         ' keeps the timer on, while mode 0 below clears Odstepy
                                         ' and Godzina and stops it.
                                         z.cboGodzina.SelectedIndex = 7
                                         z.Klawisz_Zapamietaj_ustawienia.PerformClick()
                                         Assert.Equal("2|07:00", Z_info("RodzajOdczytu") & "|" & Z_info("Godzina"))
                                         Assert.True(z.Timer_online.Enabled)
                                         z.Kiedy_czytanie_0.Checked = True
                                         z.Klawisz_Zapamietaj_ustawienia.PerformClick()
                                         Assert.Equal("0||", Z_info("RodzajOdczytu") & "|" & Z_info("Odstepy") & "|" & Z_info("Godzina"))
                                         Assert.False(z.Timer_online.Enabled)
                                         z.Klawisz_Koniec.PerformClick()
                                     End Sub)
        ' Start must stay open after Zdarzenia closes.
        Assert.True(f.Visible)
        f.Close()
    End Sub

    <Fact>
    Public Sub Forma_zablokowana_gdy_zdarzenia_czyta_inny_program()
        NowyKatalog()
        Dim f = Uruchom()
        ' RCP blocks the form and DS does not. Each pass has its own Dialogi, so its message list
        ' starts empty.
        For Each Program In {"RCP", "DS"}
            Info("CzytaProgram", Program)
            Using d As New Dialogi()
                W_oknie(f.Klawisz_Zdarzenia, Sub()
                                                 Dim z = DS3000.My.MyProject.Forms.Zdarzenia
                                                 Dim Zablokowana = Program = "RCP"
                                                 ' Waits for the warning before the controls are
                                                 ' checked, so they are read after the form has
                                                 ' reacted to CzytaProgram.
                                                 If Zablokowana Then Czekaj(Function() d.Komunikaty.Count = 1)
                                                 For Each c As Control In {z.Klawisz_Sprawdz, z.Klawisz_Ustaw_czas, z.Parametr, z.frmTryb_pracy}
                                                     Assert.Equal(Not Zablokowana, c.Enabled)
                                                 Next
                                             End Sub)
                Assert.Equal(If(Program = "RCP", {"Zdarzenia odczytuje program RCP"}, {}), d.Komunikaty)
            End Using
        Next
        f.Close()
    End Sub

    Private Function Wiersz(z As DS3000.Zdarzenia, i As Integer) As String
        ' The first two cells (number and name) are skipped and the rest joined with "|". Empty
        ' cells become "", so an untouched row reads "||||".
        Return String.Join("|", z.Parametr.Rows(i).Cells.Cast(Of DataGridViewCell).Skip(2).Select(Function(c) "" & c.Value))
    End Function

    ''' <summary>
    ''' GS is stored as 1 for C0 and as 01 for E4.
    ''' </summary>
    <Theory>
    <InlineData("127.0.0.20", "127.0.0.21", "C0", "1")>
    <InlineData("127.0.0.22", "127.0.0.23", "E4", "01")>
    Public Sub Czytaj_wybrana_linie_przenosi_jej_zdarzenia_do_raportu_i_Rptxt(Adres0 As String, Adres1 As String, Typ As String, GS As String)
        NowyKatalog()
        Dim Dzien = Today.AddDays(-1).ToString("yyyy-MM-dd")
        Using d As New Dialogi(), s0 As New Sterownik(Adres0, Typ, $"11111111 {Dzien} 07:00 00 01"), s1 As New Sterownik(Adres1, Typ, $"0A0B0C0D {Dzien} 07:12 01 01", $"0A0B0C0D {Dzien} 15:30 01 00")
            Dim f = Uruchom()
            s0.Linia(0, Typ)
            s1.Linia(1, Typ, "Hala")
            W_oknie(f.Klawisz_Zdarzenia, Sub()
                                             Dim z = DS3000.My.MyProject.Forms.Zdarzenia
                                             ' Selecting a row renames the read button. After the
                                             ' read it reverts, as checked at 261.
                                             Kliknij(z.Parametr, 1)
                                             Assert.Equal("Czytaj wybraną", z.Klawisz_Czytaj_wszystkie.Text)
                                             z.Klawisz_Czytaj_wszystkie.PerformClick()
                                             ' The read line shows OK, today's date, a time, and 0
                                             ' events left, while row 0 stays empty.
                                             Assert.Matches($"^OK\|{Today:yyyy-MM-dd}\|[0-9]{{2}}:[0-9]{{2}}\|0\|0 %$", Wiersz(z, 1))
                                             Assert.Equal("||||", Wiersz(z, 0))
                                             Assert.Equal("Czytaj wszystkie", z.Klawisz_Czytaj_wszystkie.Text)
                                         End Sub)
            Dim Raport = Zapytanie("SELECT * FROM raport ORDER BY Lp")
            Dim Wiersze As New List(Of String)
            While Not Raport.EOF
                Wiersze.Add(String.Join("|", {"NrKarty", "Data", "Godzina", "Linia", "GS", "Typ"}.Select(Function(p) CStr(Raport.Fields(p).Value))))
                Raport.MoveNext()
            End While
            Dim Data = Today.AddDays(-1).ToString("yyyyMMdd")
            Assert.Equal({$"0A0B0C0D|{Data}|0712|01|{GS}|{Typ}", $"0A0B0C0D|{Data}|1530|01|{GS}|{Typ}"}, Wiersze)
            Assert.Equal(2, File.ReadAllLines("C:\Zalvanix/Rptxt/" & Now.ToString("yyyyMMdd") & ".txt").Length)
            ' Reading sets the clock of s1 only. s0 gets no clock and no request with code B1 (C0)
            ' or 58 (E4).
            Assert.Contains("zegar " & Now.ToString("yyyy-MM-dd"), s1.Wydruk)
            Assert.DoesNotContain("zegar", s0.Wydruk)
            Assert.Empty(s0.Zapytania(If(Typ = "C0", "B1", "58")))
            f.Close()
        End Using
    End Sub

    <Fact>
    Public Sub Ustaw_czas_i_Sprawdz_dla_wszystkich_linii_i_dla_wybranej()
        NowyKatalog()
        Using d As New Dialogi(), s0 As New Sterownik("127.0.0.24", "C0"), s1 As New Sterownik("127.0.0.25", "E4", "0A0B0C0D 2024-05-06 08:30 00 01")
            Dim f = Uruchom()
            s0.Linia(0, "C0")
            s1.Linia(1, "E4")
            W_oknie(f.Klawisz_Zdarzenia, Sub()
                                             Dim z = DS3000.My.MyProject.Forms.Zdarzenia
                                             Dim Dzis = Today.ToString("yyyy-MM-dd")
                                             ' With no row selected, Ustaw czas acts on every
                                             ' line. Row 1 shows 1 event, the one preloaded in s1.
                                             z.Klawisz_Ustaw_czas.PerformClick()
                                             Assert.Matches($"^OK\|{Dzis}\|[0-9:]{{5}}\|0\|0 %$", Wiersz(z, 0))
                                             Assert.Matches($"^OK\|{Dzis}\|[0-9:]{{5}}\|1\|0 %$", Wiersz(z, 1))
                                             ' With row 0 selected the clock is set on s0 alone,
                                             ' so s0 ends with two clock entries and s1 with one.
                                             Kliknij(z.Parametr, 0)
                                             Assert.Equal("Ustaw czas", z.Klawisz_Ustaw_czas.Text)
                                             z.Klawisz_Ustaw_czas.PerformClick()
                                             Kliknij(z.Parametr, 1)
                                             Assert.Equal("Sprawdź wybraną", z.Klawisz_Sprawdz.Text)
                                             z.Klawisz_Sprawdz.PerformClick()
                                             Assert.Equal("Sprawdź wszystkie", z.Klawisz_Sprawdz.Text)
                                             ' With the database out of reach both end, with no lines listed.
                                             Bez_bazy(Sub()
                                                          z.Klawisz_Ustaw_czas.PerformClick()
                                                          z.Klawisz_Sprawdz.PerformClick()
                                                      End Sub)
                                             Assert.Equal(0, z.Parametr.RowCount)
                                         End Sub)
            ' Splitting on the marker gives one more piece than there are occurrences: two entries
            ' give three pieces, so 2.
            Assert.Equal(2, s0.Wydruk.Split({"zegar " & Today.ToString("yyyy-MM-dd")}, StringSplitOptions.None).Length - 1)
            Assert.Equal(1, s1.Wydruk.Split({"zegar " & Today.ToString("yyyy-MM-dd")}, StringSplitOptions.None).Length - 1)
            Assert.Equal({2, 2}, {s0.Zapytania("AF").Count, s1.Zapytania("50").Count})
            f.Close()
        End Using
    End Sub

    <Fact>
    Public Sub Czytaj_wybrana_linie_ze_sterownikiem_zatrzymanym_pokazuje_ERR()
        NowyKatalog()
        Using d As New Dialogi(), s As New Sterownik("127.0.0.26", "C0", "0A0B0C0D 2024-05-06 08:30 00 01")
            Dim f = Uruchom()
            s.Linia(0, "C0")
            ' s is stopped before the form opens. Reading the selected line then shows ERR and
            ' adds nothing to raport.
            s.Zatrzymaj()
            W_oknie(f.Klawisz_Zdarzenia, Sub()
                                             Dim z = DS3000.My.MyProject.Forms.Zdarzenia
                                             Kliknij(z.Parametr, 0)
                                             z.Klawisz_Czytaj_wszystkie.PerformClick()
                                             Assert.Equal("ERR", z.Parametr.Rows(0).Cells("Status").Value)
                                         End Sub)
            Assert.Equal(0, Zapytanie("SELECT * FROM raport").RecordCount)
            f.Close()
        End Using
    End Sub

    <Fact>
    Public Sub Timer_online_czyta_wszystkie_linie_co_ustawiona_liczbe_minut()
        NowyKatalog()
        Using d As New Dialogi(), s As New Sterownik("127.0.0.27", "C0", "0A0B0C0D 2024-05-06 08:30 00 01")
            Dim f = Uruchom()
            s.Linia(0, "C0")
            ' Mode 1 with a 5-minute interval starts the countdown at 5.
            Info("RodzajOdczytu", "1", "Odstepy", "5")
            W_oknie(f.Klawisz_Zdarzenia, Sub()
                                             Dim z = DS3000.My.MyProject.Forms.Zdarzenia
                                             ' OnTick is protected, so it is called through
                                             ' reflection to simulate each minute without waiting.
                                             Dim Tik = Sub() GetType(Timer).GetMethod("OnTick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(z.Timer_online, {EventArgs.Empty})
                                             ' Four ticks bring the countdown from 5 to 1 with
                                             ' nothing read yet.
                                             For i = 1 To 4
                                                 Tik()
                                             Next
                                             Assert.Equal("do odczytu pozostało: 1 min", z.Timer_info.Text)
                                             Assert.Equal(0, Zapytanie("SELECT * FROM raport").RecordCount)
                                             ' The fifth tick reads all lines and resets the
                                             ' countdown to 5 with the timer still on. The event
                                             ' and the clock setting are checked after the form
                                             ' closes.
                                             Tik()
                                             Assert.Equal("do odczytu pozostało: 5 min", z.Timer_info.Text)
                                             Assert.True(z.Timer_online.Enabled)
                                         End Sub)
            Assert.Equal("0A0B0C0D", Zapytanie("SELECT * FROM raport").Fields("NrKarty").Value)
            Assert.Contains("zegar " & Today.ToString("yyyy-MM-dd"), s.Wydruk)
            f.Close()
        End Using
    End Sub
End Class
