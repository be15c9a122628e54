' Saves, looks up and prints employee card records from the zaloga table of an ADODB database, as
' event handlers on the Karty form. Saving checks the card number, makes sure no other person
' holds it as a current or previous card, and then writes the form fields. For a new record it
' first inserts a blank row; for an edit it selects the row whose Lp is Autonumer. It then puts
' the form back into read-only browsing and reloads the table. The handlers share form-level state
' (Autonumer, Karta, Jaka_czynnosc, NumerKartyPrzedZmiana), which is read, updated and reset
' across calls. Reading a card finds a person and shows that one row, and printing passes the
' current fields and a photo file named from Autonumer to the Drukowanie_karty dialog.
Imports ADODB
Partial Public Class Karty
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Handles both a new record (Jaka_czynnosc = "nowa") and an edit of the row whose Lp is
    ''' Autonumer. Both a successful save and a duplicate-card conflict end in the reset at L1, but
    ''' only the successful path enables Klawisz_Edycja, Klawisz_Usun_karte and edycjaKod.
    ''' </summary>
    Private Sub Klawisz_Zapisz_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Klawisz_Zapisz.Click
        ' With On Error Resume Next, a statement that raises an error is skipped and the next one
        ' runs. The method therefore reaches the reset at L1 unless it exits at the character
        ' check or when the database cannot be read or written.
        On Error Resume Next
        Dim Wyraz As String
        cboWazna.Enabled = False
        Klawisz_Druk_karty.Enabled = False

        ' NIP is passed through Przekszatalcanie_w_liczbe and written back to the box before
        ' saving, so the stored NIP is the converted text shown on screen.
        edycjaNIP.Text = Przekszatalcanie_w_liczbe(edycjaNIP.Text)
        edycjaNIP.Refresh()

        Karta = edycjaKarta.Text

        Dim i, j As Integer
        Dim Znak As String
        Dim Zmienna As String

        Zmienna = Karta
        ' A card number is accepted at 8 or 14 characters when each one is a hex digit in either
        ' case. For example, "1a2b3c4d" passes and is saved as "1A2B3C4D", while "1234567G" shows
        ' the message and saves nothing.
        If Len(Zmienna) = 8 Then
            i = 1
            Wyraz = ("dd")
            While i < 9
                Znak = Mid(Zmienna, i, 1)
                ' Uppercase hex digits pass at once, lowercase a to f are accepted by the branches
                ' below, and any other character ends the method.
                If Znak = "0" Or Znak = "1" Or Znak = "2" Or Znak = "3" Or Znak = "4" Or Znak = "5" Or Znak = "6" Or Znak = "7" Or Znak = "8" Or Znak = "9" Or Znak = "A" Or Znak = "B" Or Znak = "C" Or Znak = "D" Or Znak = "E" Or Znak = "F" Then
                    Wyraz = ("xxd")
                Else
                    If Znak = "a" Then
                        If i > 1 Then
                            Karta = Mid(Zmienna, 1, i - 1) & "A" & Mid(Zmienna, i + 1, 8 - i)
                        Else
                            Karta = "A" & Mid(Zmienna, i + 1, 8 - i)
                        End If
                    Else
                        If Znak = "b" Then
                            If i > 1 Then
                                Karta = Mid(Zmienna, 1, i - 1) & "B" & Mid(Zmienna, i + 1, 8 - i)
                            Else
                                Karta = "B" & Mid(Zmienna, i + 1, 8 - i)
                            End If
                        Else
                            If Znak = "c" Then
                                If i > 1 Then
                                    Karta = Mid(Zmienna, 1, i - 1) & "C" & Mid(Zmienna, i + 1, 8 - i)
                                Else
                                    Karta = "C" & Mid(Zmienna, i + 1, 8 - i)
                                End If
                            Else
                                If Znak = "d" Then
                                    If i > 1 Then
                                        Karta = Mid(Zmienna, 1, i - 1) & "D" & Mid(Zmienna, i + 1, 8 - i)
                                    Else
                                        Karta = "D" & Mid(Zmienna, i + 1, 8 - i)
                                    End If
                                Else
                                    If Znak = "e" Then
                                        If i > 1 Then
                                            Karta = Mid(Zmienna, 1, i - 1) & "E" & Mid(Zmienna, i + 1, 8 - i)
                                        Else
                                            Karta = "E" & Mid(Zmienna, i + 1, 8 - i)
                                        End If
                                    Else
                                        If Znak = "f" Then
                                            If i > 1 Then
                                                Karta = Mid(Zmienna, 1, i - 1) & "F" & Mid(Zmienna, i + 1, 8 - i)
                                            Else
                                                Karta = "F" & Mid(Zmienna, i + 1, 8 - i)
                                            End If
                                        Else
                                            MsgBox("Dopuszczalne znaki 0,1,2,3,4,5,6,7,8,9,A,B,C,D,E,F", MsgBoxStyle.Critical, "Zalvanix")
                                            Exit Sub
                                        End If
                                    End If
                                End If
                            End If
                        End If
                    End If

                End If
                i = i + 1
            End While
            ' The accepted number is uppercased as a whole and shown back in the text box, so the
            ' text that is checked for duplicates and saved is UCase of what was typed.
            Karta = UCase(Zmienna)
            edycjaKarta.Text = Karta
        Else
            ' A 14-character number gets the same character check over all 14 positions and is
            ' uppercased in the same way.
            If Len(Zmienna) = 14 Then

                i = 1
                Wyraz = ("dd")
                While i < 15
                    Znak = Mid(Zmienna, i, 1)
                    If Znak = "0" Or Znak = "1" Or Znak = "2" Or Znak = "3" Or Znak = "4" Or Znak = "5" Or Znak = "6" Or Znak = "7" Or Znak = "8" Or Znak = "9" Or Znak = "A" Or Znak = "B" Or Znak = "C" Or Znak = "D" Or Znak = "E" Or Znak = "F" Then
                        Wyraz = ("xxd")
                    Else

                        If Znak = "a" Then
                            If i > 1 Then
                                Karta = Mid(Zmienna, 1, i - 1) & "A" & Mid(Zmienna, i + 1, 8 - i)
                            Else
                                Karta = "A" & Mid(Zmienna, i + 1, 8 - i)
                            End If
                        Else
                            If Znak = "b" Then
                                If i > 1 Then
                                    Karta = Mid(Zmienna, 1, i - 1) & "B" & Mid(Zmienna, i + 1, 8 - i)
                                Else
                                    Karta = "B" & Mid(Zmienna, i + 1, 8 - i)
                                End If
                            Else
                                If Znak = "c" Then
                                    If i > 1 Then
                                        Karta = Mid(Zmienna, 1, i - 1) & "C" & Mid(Zmienna, i + 1, 8 - i)
                                    Else
                                        Karta = "C" & Mid(Zmienna, i + 1, 8 - i)
                                    End If
                                Else
                                    If Znak = "d" Then
                                        If i > 1 Then
                                            Karta = Mid(Zmienna, 1, i - 1) & "D" & Mid(Zmienna, i + 1, 8 - i)
                                        Else
                                            Karta = "D" & Mid(Zmienna, i + 1, 8 - i)
                                        End If
                                    Else
                                        If Znak = "e" Then
                                            If i > 1 Then
                                                Karta = Mid(Zmienna, 1, i - 1) & "E" & Mid(Zmienna, i + 1, 8 - i)
                                            Else
                                                Karta = "E" & Mid(Zmienna, i + 1, 8 - i)
                                            End If
                                        Else
                                            If Znak = "f" Then
                                                If i > 1 Then
                                                    Karta = Mid(Zmienna, 1, i - 1) & "F" & Mid(Zmienna, i + 1, 8 - i)
                                                Else
                                                    Karta = "F" & Mid(Zmienna, i + 1, 8 - i)
                                                End If
                                            Else
                                                MsgBox("Dopuszczalne znaki 0,1,2,3,4,5,6,7,8,9,A,B,C,D,E,F", MsgBoxStyle.Critical, "Zalvanix")
                                                Exit Sub
                                            End If
                                        End If
                                    End If
                                End If
                            End If
                        End If

                    End If
                    i = i + 1
                End While
                Karta = UCase(Zmienna)
                edycjaKarta.Text = Karta

            Else
                ' Any other length, including empty, is replaced by "FFFFFFFF". The duplicate
                ' check below skips that value, so several records can carry it.
                edycjaKarta.Text = "FFFFFFFF"
                edycjaKarta.Refresh()
            End If
        End If
        Dim Recordset2 As ADODB.Recordset
        Dim Wyr As String
        Dim Connection2 As ADODB.Connection
        Dim Czy_takaKarta As String
        Dim Recordset1 As ADODB.Recordset
        Dim Wyrazenie As String
        Dim Connection1 As ADODB.Connection
        Dim Recordset As ADODB.Recordset
        Dim Wyrazenie1 As String

        ' Czy_takaKarta stays "nie" unless a conflicting owner is found. It then holds that
        ' person's name, the last one in Lp order if there are several.
        Czy_takaKarta = "nie"
        If edycjaKarta.Text = "FFFFFFFF" Then
        Else
            ' Searches both the current and the previous card column, so a number still recorded
            ' as someone's earlier card also counts as taken. Single quotes are doubled before the
            ' text is placed in the SQL.
            Wyr = "SELECT * FROM zaloga WHERE [NumKarty] LIKE '" & Replace(edycjaKarta.Text, "'", "''") & "' OR [PopKarta] LIKE '" & Replace(edycjaKarta.Text, "'", "''") & "' ORDER BY Lp"
            ' Cleared so that the check after Open sees only errors from this connection and
            ' query, not ones skipped earlier under On Error Resume Next.
            Err.Clear()
            Connection2 = New ADODB.Connection
            Connection2.Open(Zmienne_publiczne.string_bazy)
            Recordset2 = New ADODB.Recordset
            With Recordset2
                .ActiveConnection = Connection2
                .Open(Wyr, Connection2, CursorTypeEnum.adOpenStatic, LockTypeEnum.adLockOptimistic)
                ' Without the check, the failing tests on a closed recordset would enter the
                ' loop below, which would then never end.
                If Err.Number <> 0 Then MsgBox("Błąd odczytu bazy danych", MsgBoxStyle.Critical, "Zalvanix") : Exit Sub
                If .RecordCount > 0 Then
                    ' Every match is compared. A match on the record being
                    ' edited (Lp = Autonumer) is its own number and is not a conflict.
                    Do While Not .EOF
                        If .Fields("Lp").Value <> Autonumer Then
                            Czy_takaKarta = .Fields("Nazwisko").Value & " " & .Fields("Imie").Value
                        End If
                        .MoveNext()
                    Loop
                End If
                .Close()
            End With
            Connection2.Close()

            If Czy_takaKarta = "nie" Then
            Else
                MsgBox("W wykazie jest już karta o takim numerze, posiada ją " & Czy_takaKarta, MsgBoxStyle.Critical, "Zalvanix")
                ' A conflict skips the whole save, including the blank-row insert for a new
                ' record, but still resets the form at L1. The closing new-card message is then
                ' not shown, because Czy_takaKarta is no longer "nie".
                GoTo L1
            End If

        End If

        ' For a new record an empty row is appended and committed first; its values are filled in
        ' through the second recordset opened below.
        If Jaka_czynnosc = "nowa" Then
            Wyrazenie1 = "SELECT * FROM zaloga ORDER BY Lp"
            Connection1 = New ADODB.Connection
            Connection1.Open(Zmienne_publiczne.string_bazy)
            Recordset = New ADODB.Recordset
            With Recordset
                .ActiveConnection = Connection1
                .Open(Wyrazenie1, Connection1, CursorTypeEnum.adOpenStatic, LockTypeEnum.adLockOptimistic)
                .AddNew()
                .Update()
                .Close()
            End With
            Connection1.Close()

        End If
        Wyrazenie = "SELECT * FROM zaloga WHERE [Lp] LIKE '" & Autonumer & "' ORDER BY Lp"
        If Jaka_czynnosc = "nowa" Then
            ' A new record is reached by opening the whole table in Lp order and moving to the
            ' last row, which relies on the inserted row having the highest Lp.
            Wyrazenie = "SELECT * FROM zaloga ORDER BY Lp"
        Else
            ' When an edit changes the card number, the old number moves into edycjaPoprzednia and
            ' is saved as PopKarta, which the duplicate check above also searches.
            If edycjaKarta.Text <> NumerKartyPrzedZmiana Then
                edycjaPoprzednia.Text = NumerKartyPrzedZmiana
            End If
        End If

        Dim Connection3 As ADODB.Connection
        Connection3 = New ADODB.Connection
        Connection3.Open(Zmienne_publiczne.string_bazy)
        Dim Recordset3 As Recordset
        Recordset3 = New ADODB.Recordset
        With Recordset3
            .ActiveConnection = Connection3
            .Open(Wyrazenie, Connection3, CursorTypeEnum.adOpenStatic, LockTypeEnum.adLockOptimistic)
            If Jaka_czynnosc = "nowa" Then
                .MoveLast()
            End If
            .Fields("Nazwisko").Value = edycjaNazwisko.Text
            .Fields("Imie").Value = edycjaImie.Text
            .Fields("Dzial").Value = cboDzial.Text
            .Fields("Stanow").Value = edycjaStanowisko.Text
            .Fields("NumKarty").Value = UCase(edycjaKarta.Text)
            .Fields("PopKarta").Value = edycjaPoprzednia.Text
            .Fields("Pesel").Value = edycjaPesel.Text
            .Fields("Telefon").Value = edycjaTelefon.Text
            .Fields("Poczta").Value = edycjaPoczta.Text
            .Fields("Miasto").Value = edycjaMiasto.Text
            .Fields("Adres").Value = edycjaAdres.Text
            .Fields("Uwagi").Value = edycjaUwagi.Text
            .Fields("Mail").Value = edycjaMail.Text
            .Fields("NIP").Value = edycjaNIP.Text
            If Len(cboWazna.Text) > 0 Then
                ' The cboWazna text is stored without separators by keeping characters 1–4, 6–7
                ' and 9–10, so "1234-56-78" becomes "12345678". The search handler puts the dashes
                ' back when it reads the value.
                .Fields("Wazna").Value = Mid(cboWazna.Text, 1, 4) & Mid(cboWazna.Text, 6, 2) & Mid(cboWazna.Text, 9, 2)
            Else
                .Fields("Wazna").Value = ""
            End If
            ' Progr is written as an empty string whenever a record is saved.
            .Fields("Progr").Value = ""
            If edycjaKD.Checked = True Then
                .Fields("KD").Value = "tak"
            Else
                .Fields("KD").Value = "nie"
            End If
            If edycjaRCP.Checked = True Then
                .Fields("RCP").Value = "tak"
            Else
                .Fields("RCP").Value = "nie"
            End If
            If edycjaPrzepustki.Checked = True Then
                .Fields("Przepustki").Value = "tak"
            Else
                .Fields("Przepustki").Value = "nie"
            End If

            .Fields("KodExportu").Value = edycjaKodExportu.Text

            ' KodDni and KodPom are shared values, each stored through Hex_Dec right after its own
            ' preparation call, so those calls have to stay ahead of the field writes.
            KodDni_szyfruj_jako_Hex()
            .Fields("KodDni").Value = Hex_Dec(KodDni)
            .Fields("OdGodz").Value = Odgodz.Text
            .Fields("DoGodz").Value = Dogodz.Text

            KodPom_szyfruj_jako_Hex()
            .Fields("KodPom").Value = Hex_Dec(KodPom)
            ' Cleared so that only a failure of Update itself triggers the save-error message
            ' below.
            Err.Clear()
            .Update()
            ' A record that was not saved leaves the form in edit mode with the typed data.
            If Err.Number <> 0 Then MsgBox("Błąd zapisu do bazy danych", MsgBoxStyle.Critical, "Zalvanix") : Exit Sub
            ' Reading Lp and NumKarty back from the saved row gives a new record its assigned Lp,
            ' which later handlers such as printing use through Autonumer.
            Autonumer = .Fields("Lp").Value
            Karta = .Fields("NumKarty").Value

            .Close()
        End With
        Connection3.Close()

        ' Reached only after a successful save, because the conflict path jumps past these lines
        ' to L1.
        Klawisz_Edycja.Enabled = True
        Klawisz_Usun_karte.Enabled = True
        edycjaKod.Visible = True
L1:
        Klawisz_Czytaj_i_Szukaj.Enabled = True
        Klawisz_Zablokuj_niewazne.Enabled = True
        Klawisz_Export_XLS.Enabled = True

        ' Returns the form to browsing mode: edit fields become read-only, edit buttons are
        ' disabled, and the table and the main buttons are enabled again.
        Ramka_edycja.BackColor = SystemColors.Control
        edycjaNazwisko.ReadOnly = True
        edycjaImie.ReadOnly = True
        cboDzial.Enabled = False
        edycjaKarta.ReadOnly = True
        edycjaPesel.ReadOnly = True
        edycjaTelefon.ReadOnly = True
        edycjaAdres.ReadOnly = True
        edycjaStanowisko.ReadOnly = True
        edycjaUwagi.ReadOnly = True
        edycjaMail.ReadOnly = True
        edycjaNIP.ReadOnly = True
        edycjaPoczta.ReadOnly = True
        edycjaMiasto.ReadOnly = True
        Klawisz_Czytaj.Enabled = False
        Klawisz_Zrezygnuj.Enabled = False
        Klawisz_Zapisz.Enabled = False
        edycjaKD.Enabled = False
        edycjaRCP.Enabled = False
        edycjaPrzepustki.Enabled = False
        edycjaKodExportu.ReadOnly = True
        edycjaIdentyczneText.ReadOnly = True
        Klawisz_Identyczne_Wpisz.Enabled = False

        TabelaZa.Enabled = True
        Fr_klawisze.Enabled = True
        Parametr.Enabled = True

        ' The edit frame is cleared and the grid is rebuilt from the database, so it shows the
        ' data as saved.
        Czyszczenie_ramki_edycja()

        TabelaZa.Rows.Clear()
        TabelaZa.Refresh()

        Wpisywanie_tabeli_zaloga()

        ' Clearing NumerKartyPrzedZmiana here and Jaka_czynnosc at the end resets the shared
        ' state, so the next save starts without a stale operation or old card number.
        NumerKartyPrzedZmiana = ""

        TabelaZa.RowsDefaultCellStyle.SelectionBackColor = Color.White

        If Jaka_czynnosc = "nowa" AndAlso Czy_takaKarta = "nie" Then
            MsgBox("Karta została wpisana do bazy w komputerze, aby mogła otwierać drzwi konieczne jest wpisanie jej do pamięci urządzeń " & vbCrLf & "Prosze wskazać kolejno linie a nastepnie wcisnąć klawisz Wpisz kartę", MsgBoxStyle.Information, "Zalvanix")
        End If
        Jaka_czynnosc = ""
    End Sub

    ''' <summary>
    ''' Reads a card from the USB reader and shows the matching person as the only row of the table.
    ''' </summary>
    Private Sub Klawisz_Czytaj_i_Szukaj_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Klawisz_Czytaj_i_Szukaj.Click
        On Error Resume Next

        ' KartaX starts as 0, whose text has length 1. When no reader is installed or nothing is
        ' read, it is blanked below and the method stops with the read error.
        KartaX = 0

        Tasma.Maximum = 3
        Tasma.Value = 1

        If RodzajCzytnika = "3" Then
            Czytnik_kart_USB_odczyt_karty()
        Else
            MsgBox("Czytnik kart nie jest zainstalowany", MsgBoxStyle.Critical, "Zalvanix")
        End If
        ' Values shorter than 8 characters, or all zeros, count as no card. Only exactly 8
        ' characters continue, so a longer value is rejected as well.
        If Len(KartaX) < 8 Or KartaX = "00000000" Then
            KartaX = ""
        End If

        Tasma.Value = 0

        If Not Len(KartaX) = 8 Then
            MsgBox("Nie można odczytać karty", MsgBoxStyle.Information, "Zalvanix")
            Exit Sub
        End If
        Karta = KartaX
        ' The search starts from no person, as Wyczyść leaves it, so a card nobody has finds no one.
        Autonumer = 99999
        ' The query below uses Autonumer after this call, so the row shown is whatever Lp the call
        ' leaves there.
        Wypelnianie_rubryk_szukanie_numer_karty()

        TabelaZa.Rows.Clear()
        TabelaZa.Refresh()

        Dim Wyrazenie2 As String
        Dim Recordset2 As ADODB.Recordset
        Dim Czyjestkarta As String
        Dim Connection2 As ADODB.Connection

        Wyrazenie2 = "SELECT * FROM zaloga WHERE [Lp] LIKE '" & Autonumer & "' ORDER BY Lp"
        Connection2 = New ADODB.Connection
        Connection2.Open(Zmienne_publiczne.string_bazy)
        Recordset2 = New ADODB.Recordset
        With Recordset2
            .ActiveConnection = Connection2
            .Open(Wyrazenie2, Connection2, CursorTypeEnum.adOpenStatic, LockTypeEnum.adLockOptimistic)
            Czyjestkarta = "nie"
            If .RecordCount > 0 Then
                Czyjestkarta = "tak"
            End If

            Dim Data_Ważna As String
            ' Wazna is stored as 8 digits and the dashes are put back after positions 4 and 6, so
            ' "12345678" becomes "1234-56-78". An empty value gives "--", which is shown as blank.
            Data_Ważna = Mid(.Fields("Wazna").Value, 1, 4) & "-" & Mid(.Fields("Wazna").Value, 5, 2) & "-" & Mid(.Fields("Wazna").Value, 7, 2)
            If Data_Ważna = "--" Then
                Data_Ważna = ""
            End If

            ' Lp fills both the first and the last column of the row.
            TabelaZa.Rows.Add(.Fields("Lp").Value, .Fields("Nazwisko").Value & " " & .Fields("Imie").Value, .Fields("Dzial").Value, Data_Ważna, .Fields("NumKarty").Value, .Fields("Lp").Value)

            .Close()
        End With
        Connection2.Close()

        TabelaZa.RowsDefaultCellStyle.SelectionBackColor = Color.White
        If Czyjestkarta = "nie" Then
            MsgBox("Brak takiej karty w zestawieniu", MsgBoxStyle.Information, "Zalvanix")
        End If

    End Sub

    Private Sub Klawisz_Druk_karty_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Klawisz_Druk_karty.Click
        On Error Resume Next
        ' Image.FromFile keeps its file locked until the image is disposed. The photo is therefore
        ' released here while Drukowanie_karty is open and loaded again after it closes.
        If Image1.Image IsNot Nothing Then Image1.Image.Dispose()
        Image1.Image = Nothing
        Image1.Refresh()

        Druk_karty_Nazwisko = edycjaNazwisko.Text
        Druk_karty_Imie = edycjaImie.Text
        Druk_karty_Dzial = cboDzial.Text
        Druk_karty_Stanowisko = edycjaStanowisko.Text
        Druk_karty_Karta = edycjaKarta.Text
        Druk_karty_Wazna = cboWazna.Text
        Druk_karty_Kod = edycjaKod.Text
        Druk_karty_Uwagi = edycjaUwagi.Text
        ' + binds tighter than &, so the number is added first: Autonumer 5 gives "Z10005.jpg".
        NazwaZdjecia = "Z" & 10000 + Autonumer & ".jpg"


        Drukowanie_karty.Close()
        ' ShowDialog blocks until the print form closes, so the photo reload below runs only
        ' afterwards.
        Drukowanie_karty.ShowDialog()
        Drukowanie_karty.Close()

        Image1.Image = Image.FromFile(FolderPlikow & "/Foto/" & NazwaZdjecia)
        Image1.Refresh()

    End Sub


End Class
