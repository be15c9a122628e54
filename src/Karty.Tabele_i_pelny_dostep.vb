' Partial form class that manages staff cards: it reads the zaloga and gate tables through ADODB
' connections opened from string_bazy, fills the TabelaZa and Parametr grids, and loads one staff
' record, chosen by the shared Autonumer field, into the edit controls and photo box. Another
' handler marks cards whose validity date has passed as blocked, with progress shown on Tasma,
' while the clear and full-access buttons only reset or fill the hour, day and Pom controls on the
' form. Printing resets shared page and record counters and hands page drawing to DrukujKarty.
' Each database method opens and closes its own connection.
Partial Public Class Karty
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Asks for confirmation, then walks every zaloga row whose validity date begins with "20" and
    ''' sets Akt to "B" on each row whose date is before today, writing each change at once.
    ''' </summary>
    Private Sub Klawisz_Nieważne_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        On Error Resume Next
        Dim Pytanie1 As Integer
        Pytanie1 = MsgBox("Czy zablokować wszystkie karty, którym upłynął termin ważności", MsgBoxStyle.YesNo, "Zalvanix")
        ' Answering No leaves every card unchanged.
        If Pytanie1 = MsgBoxResult.No Then Exit Sub

        Dim Baza_Zaloga As New ADODB.Connection
        Dim Tab_Zaloga As ADODB.Recordset
        Dim Sql_Zaloga As String

        ' The LIKE '20%' filter keeps empty or other-format validity values out of the numeric
        ' comparison below.
        Sql_Zaloga = "SELECT * FROM zaloga" & _
              " WHERE [Wazna] LIKE '20%'" & _
              " ORDER BY Lp"

        Baza_Zaloga.Open(string_bazy)
        Tab_Zaloga = New ADODB.Recordset
        Tab_Zaloga.ActiveConnection = Baza_Zaloga
        ' A static cursor makes RecordCount available to size the progress bar, and optimistic
        ' locking allows the Update on each row.
        Tab_Zaloga.Open(Sql_Zaloga, Baza_Zaloga, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockOptimistic)
        Tasma.Maximum = Tab_Zaloga.RecordCount
        Tasma.Value = 0

        Dim Mies As Date = Date.Now()
        ' Adding 100 before taking two characters zero-pads month and day, so 7 March 2024 gives
        ' month "03", day "07" and the number 20240307.
        Dim Mies1 As Integer = CInt(Mies.Year & Mid((Mies.Month + 100), 2, 2) & Mid((Mies.Day + 100), 2, 2))
        While Not Tab_Zaloga.EOF
            Autonumer = CInt("")
            Karta = ""

            ' The comparison is strict, so with today 20240307 a card valid to 20240306 is blocked
            ' while one valid to 20240307 stays active.
            If Mies1 > CInt(Tab_Zaloga.Fields("Wazna").Value) Then
                Autonumer = Tab_Zaloga.Fields("Lp").Value
                Karta = Tab_Zaloga.Fields("NumKarty").Value
                Uprawnienia = "7F0024FF"
                Tab_Zaloga.Fields("Akt").Value = "B"
                Tab_Zaloga.Update()
            End If

            ' The bar advances for every row read, blocked or not, and is reset to 0 after the
            ' loop.
            Tasma.Value = Tasma.Value + 1
            Tab_Zaloga.MoveNext()
        End While
        Tab_Zaloga.Close()
        Baza_Zaloga.Close()
        Tasma.Value = 0
    End Sub

    ''' <summary>
    ''' The page number and record counters are reset before each run, and the record total is taken
    ''' from the rows currently shown in TabelaZa.
    ''' </summary>
    Private Sub Klawisz_drukuj_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Klawisz_drukuj.Click
        Strona_Wydruku = 1
        Ilosc_rekordow_do_wydrukowania = TabelaZa.Rows.Count()
        NrRecDruk = 0
        PrintDialogTabela.PrinterSettings.DefaultPageSettings.Landscape = False
        PrintDialogTabela.AllowCurrentPage = False
        PrintDialogTabela.AllowPrintToFile = False
        PrintDialogTabela.AllowSelection = False
        PrintDialogTabela.AllowSomePages = False
        PrintDialogTabela.PrinterSettings.Copies = 1
        PrintDocumentTabela.DefaultPageSettings.Landscape = False

        Try
            ' Removing the handler before adding it leaves exactly one PrintPage subscription, so
            ' repeated prints do not draw each page more than once.
            RemoveHandler PrintDocumentTabela.PrintPage, AddressOf DrukujKarty
            AddHandler PrintDocumentTabela.PrintPage, AddressOf DrukujKarty
            If PrintDialogTabela.ShowDialog() = Windows.Forms.DialogResult.OK Then
                PrintDocumentTabela.PrinterSettings = PrintDialogTabela.PrinterSettings

                PrintDocumentTabela.Print()
            Else
                Exit Sub
            End If

        Catch
            ' Any exception from the dialog or from printing ends here with one error message.
            MsgBox("Błąd drukowania", MsgBoxStyle.Critical, "Zalvanix")
            Exit Sub
        End Try
    End Sub

    ''' <summary>
    ''' If the list frame is visible, the full staff grid is reloaded and the frame hidden before
    ''' the selection and schedule controls are reset.
    ''' </summary>
    Private Sub Klawisz_Wyczysc_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Klawisz_Wyczysc.Click
        On Error Resume Next
        If Ramka_Wykaz.Visible = True Then
            TabelaZa.MultiSelect = False
            Wpisywanie_tabeli_zaloga()
            Ramka_Wykaz.Visible = False
        End If

        ' A white selection colour hides the highlight of the selected row.
        TabelaZa.RowsDefaultCellStyle.SelectionBackColor = Color.White()
        TabelaZa.Refresh()
        ' Autonumer and Ktora are set to 99999 and 999 rather than emptied.
        Autonumer = 99999

        Parametr.RowsDefaultCellStyle.SelectionBackColor = Color.White()
        Parametr.Refresh()
        Ktora = 999
        szukajNazwisko.Text = ""
        ' The default hour window is 00 to 24 with no days and no Pom boxes checked.
        Odgodz.Text = "00"
        Dogodz.Text = "24"
        Dni_Pn.Checked = False
        Dni_Wt.Checked = False
        Dni_Sr.Checked = False
        Dni_Cz.Checked = False
        Dni_Pt.Checked = False
        Dni_Sb.Checked = False
        Dni_Nd.Checked = False
        Pom_0.Checked = False
        Pom_1.Checked = False
        Pom_2.Checked = False
        Pom_3.Checked = False
        Pom_4.Checked = False
        Pom_5.Checked = False
        Pom_6.Checked = False
        Pom_7.Checked = False
        Czyszczenie_ramki_edycja()

        chRCP.Checked = False
        chPrzepustki.Checked = False
    End Sub

    ''' <summary>
    ''' Sets the widest schedule on the form only: hours 00 to 24, all seven days and all eight Pom
    ''' boxes; nothing is written to the database here.
    ''' </summary>
    Private Sub Klawisz_Pelny_dostep_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Klawisz_Pelny_dostep.Click
        On Error Resume Next
        Odgodz.Text = "00"
        Dogodz.Text = "24"
        Dni_Pn.Checked = True
        Dni_Wt.Checked = True
        Dni_Sr.Checked = True
        Dni_Cz.Checked = True
        Dni_Pt.Checked = True
        Dni_Sb.Checked = True
        Dni_Nd.Checked = True
        Pom_0.Checked = True
        Pom_1.Checked = True
        Pom_2.Checked = True
        Pom_3.Checked = True
        Pom_4.Checked = True
        Pom_5.Checked = True
        Pom_6.Checked = True
        Pom_7.Checked = True
    End Sub

    ''' <summary>
    ''' Rebuilds TabelaZa from every zaloga row in Lp order; each grid row holds Lp, surname and
    ''' first name, Dzial, formatted validity date, card number and Lp again.
    ''' </summary>
    Private Sub Wpisywanie_tabeli_zaloga()
        On Error Resume Next
        Klawisz_Wpisz_wykaz.Enabled = True
        Klawisz_Sprawdz_karte.Enabled = True
        Klawisz_Nowa_pozycja.Enabled = True
        TabelaZa.RowsDefaultCellStyle.SelectionBackColor = Color.White()
        Czyszczenie_ramki_edycja()
        TabelaZa.Rows.Clear()
        TabelaZa.Refresh()

        Dim Tab_Zaloga As ADODB.Recordset
        Dim Sql_Zaloga As String
        Dim Baza_Zaloga As New ADODB.Connection

        Dim daty As String
        Dim Liczenie_wykazow As String

        Sql_Zaloga = "SELECT * FROM zaloga" & _
              " ORDER BY Lp"
        Baza_Zaloga.Open(string_bazy)
        ' Rows are read only when the connection really opened, since On Error Resume Next would
        ' otherwise carry on past the failure.
        If Baza_Zaloga.State = ADODB.ObjectStateEnum.adStateOpen Then
            Tab_Zaloga = New ADODB.Recordset
            Tab_Zaloga.ActiveConnection = Baza_Zaloga
            Tab_Zaloga.Open(Sql_Zaloga, Baza_Zaloga, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockOptimistic)
            If Tab_Zaloga.State = ADODB.ObjectStateEnum.adStateOpen Then
                While Not Tab_Zaloga.EOF
                    daty = ""
                    Liczenie_wykazow = ""

                    ' The "A" prefix turns a null Wazna into a plain string; "A20241231" passes
                    ' the length check and becomes "2024-12-31".
                    Liczenie_wykazow = "A" & Tab_Zaloga.Fields("Wazna").Value
                    If Len(Liczenie_wykazow) > 7 Then
                        daty = Mid(Liczenie_wykazow, 2, 4) & "-" & Mid(Liczenie_wykazow, 6, 2) & "-" & Mid(Liczenie_wykazow, 8, 2)
                    End If
                    Dim Wiersz1 As Object() = {Tab_Zaloga.Fields("Lp").Value, Tab_Zaloga.Fields("Nazwisko").Value & " " & Tab_Zaloga.Fields("Imie").Value, Tab_Zaloga.Fields("Dzial").Value, daty, Tab_Zaloga.Fields("NumKarty").Value, Tab_Zaloga.Fields("Lp").Value}
                    TabelaZa.Rows.Add(Wiersz1)
                    Tab_Zaloga.MoveNext()
                End While
            End If
            Tab_Zaloga.Close()
        End If
        Baza_Zaloga.Close()

    End Sub

    ''' <summary>
    ''' Fills Parametr with Num and Nazwa from the gate table in Lp order.
    ''' </summary>
    Private Sub Wpisywanie_tabeli_przejscia()
        On Error Resume Next
        Parametr.Rows.Clear()

        Dim Tab_Przejscia As ADODB.Recordset
        Dim Sql_Przejscia As String
        Dim Baza_Przejscia As New ADODB.Connection

        Sql_Przejscia = "SELECT * FROM gate ORDER By Lp"
        Baza_Przejscia.Open(string_bazy)
        Tab_Przejscia = New ADODB.Recordset
        Tab_Przejscia.ActiveConnection = Baza_Przejscia
        Tab_Przejscia.Open(Sql_Przejscia, Baza_Przejscia, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockOptimistic)
        While Not Tab_Przejscia.EOF
            ' The empty Then branch skips the rows named "bez centrali" and "centrala".
            If Tab_Przejscia.Fields("Nazwa").Value = "bez centrali" Or Tab_Przejscia.Fields("Nazwa").Value = "centrala" Then
            Else
                Dim Row As Object() = New Object() {Tab_Przejscia.Fields("Num").Value, Tab_Przejscia.Fields("Nazwa").Value}
                Parametr.Rows.Add(Row)
            End If
            Tab_Przejscia.MoveNext()
        End While
        Tab_Przejscia.Close()
        Baza_Przejscia.Close()

    End Sub

    ''' <summary>
    ''' Loads the zaloga record whose Lp equals Autonumer into the edit controls, the day schedule
    ''' and the photo box.
    ''' </summary>
    Private Sub Wypelnianie_rubryk_szukanie_Lp()
        On Error Resume Next
        Dim Tab_Zaloga As ADODB.Recordset
        Dim Sql_Zaloga As String
        Dim Baza_Zaloga As New ADODB.Connection
        Sql_Zaloga = "SELECT * FROM zaloga" & _
               " WHERE [Lp] LIKE " & "'" & Autonumer & "' ORDER BY Lp"

        Baza_Zaloga.Open(string_bazy)
        Tab_Zaloga = New ADODB.Recordset
        Tab_Zaloga.ActiveConnection = Baza_Zaloga
        Tab_Zaloga.Open(Sql_Zaloga, Baza_Zaloga, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockOptimistic)

        Czyszczenie_ramki_edycja()

        ' The edit code is "S" followed by 10000 plus Autonumer, so Autonumer 42 gives "S10042";
        ' the photo file names below are built from it.
        edycjaKod.Text = "S" & CInt(10000 + Autonumer)
        edycjaKod.Refresh()
        Orientacja = ""
        cboDzial.Text = Tab_Zaloga.Fields("Dzial").Value
        edycjaNazwisko.Text = Tab_Zaloga.Fields("Nazwisko").Value
        edycjaNazwisko.Refresh()
        edycjaImie.Text = Tab_Zaloga.Fields("Imie").Value
        edycjaImie.Refresh()
        edycjaKarta.Text = Tab_Zaloga.Fields("NumKarty").Value
        edycjaKarta.Refresh()
        ' The card number as loaded is kept separately from the editable text box.
        NumerKartyPrzedZmiana = Tab_Zaloga.Fields("NumKarty").Value
        edycjaPoprzednia.Text = Tab_Zaloga.Fields("PopKarta").Value
        edycjaPoprzednia.Refresh()
        edycjaPesel.Text = Tab_Zaloga.Fields("Pesel").Value
        edycjaPesel.Refresh()
        edycjaTelefon.Text = Tab_Zaloga.Fields("Telefon").Value
        edycjaTelefon.Refresh()
        edycjaPoczta.Text = Tab_Zaloga.Fields("Poczta").Value
        edycjaPoczta.Refresh()
        edycjaMiasto.Text = Tab_Zaloga.Fields("Miasto").Value
        edycjaMiasto.Refresh()
        edycjaAdres.Text = Tab_Zaloga.Fields("Adres").Value
        edycjaAdres.Refresh()
        edycjaStanowisko.Text = Tab_Zaloga.Fields("Stanow").Value
        edycjaStanowisko.Refresh()
        edycjaUwagi.Text = Tab_Zaloga.Fields("Uwagi").Value
        edycjaUwagi.Refresh()
        edycjaMail.Text = Tab_Zaloga.Fields("Mail").Value
        edycjaMail.Refresh()
        edycjaNIP.Text = Tab_Zaloga.Fields("NIP").Value
        edycjaNIP.Refresh()

        Dim Pom As String = ""
        Pom = Tab_Zaloga.Fields("Wazna").Value()
        If Len(Pom) > 0 Then
            ' A stored value such as 20241231 is shown as 2024-12-31; an empty value passes
            ' through unchanged.
            cboWazna.Text = Mid(Pom, 1, 4) & "-" & Mid(Pom, 5, 2) & "-" & Mid(Pom, 7, 2)
            cboWazna.Refresh()
        Else
            cboWazna.Text = Pom
        End If

        ' The "A" prefix makes a null field compare as "A", so only the exact value "tak" checks
        ' the box.
        If "A" & Tab_Zaloga.Fields("RCP").Value = "Atak" Then
            edycjaRCP.Checked = True
        Else
            edycjaRCP.Checked = False
        End If
        If "A" & Tab_Zaloga.Fields("Przepustki").Value = "Atak" Then
            edycjaPrzepustki.Checked = True
        Else
            edycjaPrzepustki.Checked = False
        End If

        edycjaKodExportu.Text = Tab_Zaloga.Fields("KodExportu").Value

        Dim pom1 As String
        ' The day schedule is loaded only when Odgodz starts with 0 to 3; otherwise the values
        ' left by Czyszczenie_ramki_edycja stay.
        If Not Len(Tab_Zaloga.Fields("Odgodz").Value) = 0 Then

            pom1 = Tab_Zaloga.Fields("Odgodz").Value
            pom1 = Mid(pom1, 1, 1)

            If pom1 = "0" Or pom1 = "1" Or pom1 = "2" Or pom1 = "3" Then

                ' KodDni is handed to Rozszyfruj through Pytanie and read back from Odpow, where
                ' characters 7 to 2 are Monday to Saturday and character 8 is Sunday.
                Pytanie = Tab_Zaloga.Fields("KodDni").Value
                Rozszyfruj()
                If Mid(Odpow, 7, 1) = "1" Then Dni_Pn.Checked = True Else Dni_Pn.Checked = False
                If Mid(Odpow, 6, 1) = "1" Then Dni_Wt.Checked = True Else Dni_Wt.Checked = False
                If Mid(Odpow, 5, 1) = "1" Then Dni_Sr.Checked = True Else Dni_Sr.Checked = False
                If Mid(Odpow, 4, 1) = "1" Then Dni_Cz.Checked = True Else Dni_Cz.Checked = False
                If Mid(Odpow, 3, 1) = "1" Then Dni_Pt.Checked = True Else Dni_Pt.Checked = False
                If Mid(Odpow, 2, 1) = "1" Then Dni_Sb.Checked = True Else Dni_Sb.Checked = False
                If Mid(Odpow, 8, 1) = "1" Then Dni_Nd.Checked = True Else Dni_Nd.Checked = False

                Odgodz.Text = Tab_Zaloga.Fields("Odgodz").Value
                Dogodz.Text = Tab_Zaloga.Fields("Dogodz").Value
            End If
        End If

        ' The three candidate names drop the leading "S", so "S10042" gives K10042.jpg, Z10042.jpg
        ' and Z10042.JPG.
        Zdjecie_poziome = "K" & Mid(edycjaKod.Text, 2) & ".jpg"
        Zdjecie_pionowe = "Z" & Mid(edycjaKod.Text, 2) & ".jpg"
        Zdjecie_pionoweD = "Z" & Mid(edycjaKod.Text, 2) & ".JPG"

        ' When the upper-case .JPG name is found, the file goes through Foto/Foto/tmp.jpg and
        ' comes back under the lower-case .jpg name.
        If Dir(FolderPlikow & "/Foto/" & Zdjecie_pionoweD) = Zdjecie_pionoweD Then
            FileCopy(FolderPlikow & "/Foto/" & Zdjecie_pionoweD, FolderPlikow & "/Foto/Foto/tmp.jpg")
            Sleep(300)
            Kill(FolderPlikow & "/Foto/" & Zdjecie_pionoweD)
            Sleep(300)
            FileCopy(FolderPlikow & "/Foto/Foto/tmp.jpg", FolderPlikow & "/Foto/" & Zdjecie_pionowe)
            Kill(FolderPlikow & "/Foto/Foto/tmp.jpg")
        End If
        ' A Z photo is shown and any K photo deleted; a K photo alone is shown and passed to
        ' Przeksztalcanie_Zdjecia, and the loop repeats until a Z file appears or neither file
        ' exists.
        Do
            If Dir(FolderPlikow & "/Foto/" & Zdjecie_pionowe) = Zdjecie_pionowe Then
                Image1.Image = Image.FromFile(FolderPlikow & "/Foto/" & Zdjecie_pionowe)
                Image1.Refresh()
                Orientacja = "Z"
                If Len(Dir(FolderPlikow & "/Foto/" & Zdjecie_poziome)) > 0 Then
                    Kill(FolderPlikow & "/Foto/" & Zdjecie_poziome)
                    Sleep(1000)
                End If
                Exit Do
            ElseIf Dir(FolderPlikow & "/Foto/" & Zdjecie_poziome) = Zdjecie_poziome Then
                Image1.Image = Image.FromFile(FolderPlikow & "/Foto/" & Zdjecie_poziome)
                Image1.Refresh()
                Orientacja = "K"
                Przeksztalcanie_Zdjecia()
                Sleep(500)
            Else
                ' With no photo file the picture box is emptied.
                Image1.Image = Nothing
                Image1.Refresh()
                Exit Do
            End If
        Loop

        Tab_Zaloga.Close()
        Baza_Zaloga.Close()
    End Sub

End Class
