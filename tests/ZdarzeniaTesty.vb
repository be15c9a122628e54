''' <summary>Helpers for the forms Start opens modally (Zdarzenia, Lista_obecnosci).</summary>
Friend Module Okna
    ''' <summary>Adds one row to the table: field name, value, field name, value, ...</summary>
    Public Sub Dodaj(Tabela As String, ParamArray Pola() As String)
        Dim Rs = Zapytanie("SELECT * FROM " & Tabela)
        Rs.AddNew()
        For i = 0 To Pola.Length - 1 Step 2
            Rs.Fields(Pola(i)).Value = Pola(i + 1)
        Next
        Rs.Update()
        Rs.Close()
    End Sub

    ''' <summary>Clicks the control as the mouse does (its Click event).</summary>
    Public Sub Klik(c As Control)
        GetType(Control).GetMethod("OnClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(c, {EventArgs.Empty})
    End Sub

    ''' <summary>Presses Start's button and runs the action in the modal form it opens; closes that
    ''' form if the action left it open, and rethrows what the action threw.</summary>
    Public Sub W_oknie(Przycisk As Button, Akcja As Action)
        Dim Blad As Exception = Nothing
        W_trakcie(Sub()
                      Dim Okno = Application.OpenForms.Cast(Of Form).Last()
                      Try
                          Akcja()
                      Catch ex As Exception
                          Blad = ex
                      End Try
                      If Okno.Visible Then Okno.Close()
                  End Sub)
        Przycisk.PerformClick()
        If Blad IsNot Nothing Then Runtime.ExceptionServices.ExceptionDispatchInfo.Capture(Blad).Throw()
    End Sub
End Module

Public Class ZdarzeniaTesty
    Private Sub Info(ParamArray Pola() As String)
        Dim Rs = Zapytanie("SELECT * FROM info ORDER BY Lp")
        For i = 0 To Pola.Length - 1 Step 2
            Rs.Fields(Pola(i)).Value = Pola(i + 1)
        Next
        Rs.Update()
        Rs.Close()
    End Sub

    Private Function Z_info(Pole As String) As String
        Return "" & Zapytanie("SELECT * FROM info ORDER BY Lp").Fields(Pole).Value
    End Function

    <Fact>
    Public Sub Otwarcie_bierze_tryb_z_info_i_linie_z_gate_a_Zapamietaj_zapisuje_harmonogram()
        NowyKatalog()
        Dim f = Uruchom()
        Info("RodzajOdczytu", "1", "Odstepy", "15")
        Dodaj("gate", "Num", "0", "Nazwa", "Brama", "Status", "B")
        Dodaj("gate", "Nazwa", "bez numeru")
        Dodaj("gate", "Num", "1", "Nazwa", "Hala")
        W_oknie(f.Klawisz_Zdarzenia, Sub()
                                         Dim z = DS3000.My.MyProject.Forms.Zdarzenia
                                         Assert.Equal({"0|Brama|B", "1|Hala|"}, z.Parametr.Rows.Cast(Of DataGridViewRow).Select(Function(r) $"{r.Cells(0).Value}|{r.Cells(1).Value}|{r.Cells(2).Value}"))
                                         Assert.True(z.Kiedy_czytanie_1.Checked)
                                         Assert.Equal("15", z.cboOdstepy.Text)
                                         Assert.Equal("do odczytu pozostało: 15 min", z.Timer_info.Text)
                                         Assert.True(z.Timer_online.Enabled)
                                         z.Kiedy_czytanie_2.Checked = True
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
        Assert.True(f.Visible)
        f.Close()
    End Sub

    <Fact>
    Public Sub Forma_zablokowana_gdy_zdarzenia_czyta_inny_program()
        NowyKatalog()
        Dim f = Uruchom()
        For Each Program In {"RCP", "DS"}
            Info("CzytaProgram", Program)
            Using d As New Dialogi()
                W_oknie(f.Klawisz_Zdarzenia, Sub()
                                                 Dim z = DS3000.My.MyProject.Forms.Zdarzenia
                                                 Dim Zablokowana = Program = "RCP"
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
End Class
