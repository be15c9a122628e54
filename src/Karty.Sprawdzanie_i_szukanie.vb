' Partial form code for the card screen covering four tasks: checking the card list against a
' controller's memory, searching staff records into the TabelaZa grid, reading a card number from
' a USB reader, and switching the edit frame in and out of edit mode. Every handler opens its own
' ADODB connection with string_bazy and closes it before leaving. The check loop and the Koniec
' button share the Koniec flag, so closing the form stops a running check. Klawisz_Edycja_Click
' and Klawisz_Zrezygnuj_Click are a pair: the first unlocks the edit fields and locks the grid and
' button frame, and the second reverses every one of those switches.
Imports ADODB
Partial Public Class Karty
    Inherits System.Windows.Forms.Form


    'sprawdzenie wykazu kart
    'sprawdzenie programowe

    Private Sub Klawisz_Sprawdz_wykaz_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Klawisz_Sprawdz_wykaz.Click

        ' Errors never stop this handler; after each recordset open, Err.Number is tested and a
        ' failure jumps to Blad_bazy.
        On Error Resume Next


        ' Reset the stop flag before the loop starts, because Klawisz_Koniec_Click sets it to
        ' "tak" and the loop reads it on every pass.
        Koniec = "nie"

        ' Ktora selects the line and must be in the range 0 to 250; anything else shows a message
        ' and leaves before any database work.
        If Ktora >= 0 And Ktora <= 250 Then
        Else
            MsgBox("Proszę wskazać linię", MsgBoxStyle.Critical, "Zalvanix")
            Exit Sub
        End If

        Dim odpowiedz As Integer
        odpowiedz = MsgBox("Czy chcesz sprawdzić zgodność zapisów w pamięci kontrolera i bazie programu?", MsgBoxStyle.OkCancel, "Zalvanix")

        ' Cancel leaves before the controller is read.
        If odpowiedz = MsgBoxResult.Ok Then GoTo odpowiedzTAK
        Exit Sub
odpowiedzTAK:


        ' Multi-selection lets the loop select and deselect rows while painting them red; the
        ' counter fields start at blank and "0" with a white background.
        TabelaZa.MultiSelect = True
        Ramka_Wykaz.Visible = True
        Wpisywany_rekord.Enabled = True
        Wpisywany_rekord.Text = ""
        Wpisywany_rekord.Refresh()
        Wpisywany_rekord.Visible = True
        Wpisywany_blad.Enabled = True
        Wpisywany_blad.Text = "0"
        Wpisywany_blad.Visible = True
        Wpisywany_blad.BackColor = Color.White
        Wpisywany_blad.Refresh()

        'odczyt Transmisji i Adaresu BR
        Dim SQLzapytanie As String
        ' Read the gate row for the chosen line. Its type, transmission, address, status and Par2
        ' go into shared fields; if there is not exactly one row, the values already in those
        ' fields stay in use.
        SQLzapytanie = "SELECT * FROM gate WHERE [Num] LIKE '" & Ktora & "'"
        Dim Conn As New ADODB.Connection  'BR
        Conn.Open(string_bazy)
        Dim RS_BR As New ADODB.Recordset
        RS_BR.ActiveConnection = Conn
        RS_BR.Open(SQLzapytanie, Conn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
        If Err.Number <> 0 Then GoTo Blad_bazy
        If RS_BR.RecordCount = 1 Then
            TypBR = RS_BR.Fields("Typ").Value
            TransmBR = RS_BR.Fields("Transmisja").Value
            AdresBR = RS_BR.Fields("Adres").Value
            StatusBR = RS_BR.Fields("Status").Value
            RodzajBR = RS_BR.Fields("Par2").Value
        End If
        RS_BR.Close()

        ' Autonumer walks the Lp numbers of zaloga from 1 upward; Zmienna stays "tak" unless the
        ' device stops answering.
        Autonumer = 1
        Dim Zmienna As String
        Zmienna = "tak"
        Do
            ' DoEvents keeps the form responsive and lets a click on Klawisz_Koniec set Koniec to
            ' "tak", which closes the connection and leaves at once.
            Application.DoEvents()

            If Koniec = "tak" Then
                Conn.Close()
                Exit Sub
            End If

            ' Clearing Err here keeps an error ignored earlier in the pass from being taken as a
            ' database failure at the next check.
            Err.Clear()

            Dim SQLzapytanieZmiana As String
            SQLzapytanieZmiana = "SELECT * FROM zaloga WHERE [Lp] LIKE '" & Autonumer & "'"
            Dim RS_Zmiana As New ADODB.Recordset
            RS_Zmiana.ActiveConnection = Conn
            RS_Zmiana.Open(SQLzapytanieZmiana, Conn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
            If Err.Number <> 0 Then GoTo Blad_bazy
            If RS_Zmiana.RecordCount = 1 Then
                Karta = RS_Zmiana.Fields("NumKarty").Value
                Uprawnienia = RS_Zmiana.Fields("L" & Ktora).Value
            Else
                ' No single row for this Lp marks the end of the list, and the value 99999 is used
                ' as the sign to jump to Koniec.
                Autonumer = 99999
            End If
            RS_Zmiana.Close()

            If Autonumer = 99999 Then
                GoTo Koniec
            End If

            Wpisywany_rekord.Text = Autonumer
            Wpisywany_rekord.Refresh()

            ' Split the zero-based record index into a low byte and a high byte; for Autonumer 300
            ' the index is 299, giving AdrLO 43 and AdrHI 1.
            AdrLO = (Autonumer - 1) Mod 256
            AdrHI = (Autonumer - 1) \ 256

            ' Type "E4" uses the _X variant of the address read; every other type uses the plain
            ' one.
            If TypBR = "E4" Then
                Co_na_adresie_LAN_X()
            Else
                Co_na_adresie_LAN()
            End If


            If TypBR = "E4" Then
                ' For "E4" the record counts as correct when either of two joined groups of Od
                ' values equals Karta followed by Uprawnienia: the shorter group without Od10A to
                ' Od12A, or the longer group with them.
                If Od6A & Od7A & Od8A & Od9A & Od13A & Od14A & Od15A & Od16A = Karta & Uprawnienia Then

                Else
                    If Od6A & Od7A & Od8A & Od9A & Od10A & Od11A & Od12A & Od13A & Od14A & Od15A & Od16A = Karta & Uprawnienia Then
                    Else


                        ' The counter text is converted to a number before adding, so "0" becomes
                        ' 1, then 2, and the field turns red after the first mismatch.
                        Wpisywany_blad.Text = Wpisywany_blad.Text + 1
                        Wpisywany_blad.BackColor = Color.Red
                        Wpisywany_blad.Refresh()

                        ' The grid row at Autonumer - 1 is painted red, which relies on the grid
                        ' rows being in Lp order starting at 1, as Klawisz_Szukaj_Click fills
                        ' them.
                        TabelaZa.Rows(Autonumer - 1).Selected = True
                        TabelaZa.Rows(Autonumer - 1).DefaultCellStyle.BackColor = Color.Red
                        TabelaZa.Rows(Autonumer - 1).Selected = False
                        TabelaZa.Refresh()

                    End If
                End If

            Else
                ' Other controller types compare Od4A to Od11A with the card and permissions; a
                ' mismatch is counted but no grid row is painted.
                If Od4A & Od5A & Od6A & Od7A & Od8A & Od9A & Od10A & Od11A = Karta & Uprawnienia Then

                Else

                    Wpisywany_blad.Text = Wpisywany_blad.Text + 1
                    Wpisywany_blad.BackColor = Color.Red
                    Wpisywany_blad.Refresh()

                End If


            End If


            ' Od1A equal to "0" is taken as no answer from the device; the loop ends and the
            ' connection error message is shown instead of the summary.
            If Od1A = "0" Then

                Zmienna = "nie"
                GoTo Koniec

            End If

            Autonumer = Autonumer + 1

        Loop


Koniec:


        Conn.Close()

        ' The summary reports the last record number shown and the error count, both taken from
        ' the on-screen fields.
        If Zmienna = "nie" Then
            MsgBox("Błąd wpisywania - proszę sprawdzić czy urządzenie jest podłączone", MsgBoxStyle.Critical, "Zalvanix")

        Else
            MsgBox("Sprawdzanie kart zostało zakończone " & vbCrLf & vbCrLf & "ilość kart sprawdzonych   " & Wpisywany_rekord.Text & vbCrLf & "ilość błędów   " & Wpisywany_blad.Text, MsgBoxStyle.Information, "Sprawdzanie wykazu kart")

        End If
        Exit Sub

' Reached from either recordset open when an error is set; the connection opened above is closed
' before the message.
Blad_bazy:
        Conn.Close()
        MsgBox("Błąd odczytu bazy danych", MsgBoxStyle.Critical, "Zalvanix")

    End Sub

    ''' <summary>
    ''' Switches the edit frame into edit mode for the person in edycjaKod; an empty code only shows
    ''' a message.
    ''' </summary>
    Private Sub Klawisz_Edycja_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Klawisz_Edycja.Click
        On Error Resume Next

        'sprawdzenie pustych i wartości
        If Len(edycjaKod.Text) < 1 Then
            MsgBox("Proszę wskazać osobę", MsgBoxStyle.Critical, "Zalvanix")
            Exit Sub
        End If

        Ramka_tydzien.Visible = False
        Ramka_pomieszczenia.Visible = False
        Parametr.RowsDefaultCellStyle.SelectionBackColor = Color.White
        Parametr.RowsDefaultCellStyle.SelectionForeColor = Color.Black

        cboWazna.Enabled = True
        Klawisz_Druk_karty.Enabled = True

        ' Jaka_czynnosc marks the form as being in edit mode.
        Jaka_czynnosc = "edycja"

        Klawisz_Czytaj_i_Szukaj.Enabled = False
        Klawisz_Zablokuj_niewazne.Enabled = False
        Klawisz_Export_XLS.Enabled = False
        Ramka_edycja.BackColor = Color.LightGreen
        cboDzial.Enabled = True
        edycjaNazwisko.ReadOnly = False
        edycjaImie.ReadOnly = False
        edycjaPesel.ReadOnly = False
        edycjaKarta.ReadOnly = False
        edycjaTelefon.ReadOnly = False
        edycjaAdres.ReadOnly = False

        edycjaStanowisko.ReadOnly = False
        edycjaUwagi.ReadOnly = False
        edycjaMail.ReadOnly = False
        edycjaNIP.ReadOnly = False
        edycjaPoczta.ReadOnly = False
        edycjaMiasto.ReadOnly = False
        ' edycjaKD stays disabled in edit mode, while the RCP and pass options become editable.
        edycjaKD.Enabled = False
        edycjaRCP.Enabled = True
        edycjaPrzepustki.Enabled = True
        edycjaKodExportu.ReadOnly = False

        Klawisz_Czytaj.Enabled = True
        Klawisz_Zrezygnuj.Enabled = True
        Klawisz_Zapisz.Enabled = True

        edycjaIdentyczneText.ReadOnly = False
        Klawisz_Identyczne_Wpisz.Enabled = True

        ' The grid, the button frame and Parametr are locked so the selection cannot change during
        ' editing; Klawisz_Zrezygnuj_Click unlocks them.
        TabelaZa.Enabled = False
        Fr_klawisze.Enabled = False
        Parametr.Enabled = False

    End Sub

    Private Sub Klawisz_Koniec_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Klawisz_Koniec.Click

        On Error Resume Next

        ' Set the flag first so a running card check stops and closes its connection before the
        ' form closes.
        Koniec = "tak"
        Me.Close()

    End Sub

    Private Sub Klawisz_Szukaj_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Klawisz_Szukaj.Click

        On Error Resume Next

        'Na wypadek uaktualniania listy
        Czyszczenie_ramki_edycja()
        ' Clear the edit frame and the grid before loading, because each search replaces the whole
        ' list.
        TabelaZa.RowsDefaultCellStyle.SelectionBackColor = Color.White
        TabelaZa.Rows.Clear()
        TabelaZa.Refresh()

        ' Filters are tried in a fixed order: search text first, then the RCP box, then the passes
        ' box, and with none of these the full list.
        If Len(szukajNazwisko.Text) > 0 Then

            Dim SQLzapytanie As String
            ' The text matches the start of either surname or department, with single quotes
            ' doubled so a name with an apostrophe stays valid SQL.
            SQLzapytanie = "SELECT * FROM zaloga WHERE " & _
                           "[Nazwisko] LIKE '" & Replace(szukajNazwisko.Text, "'", "''") & "%'" & _
                           " OR " & _
                           "[Dzial] LIKE '" & Replace(szukajNazwisko.Text, "'", "''") & "%'" & _
                           " ORDER BY Lp"
            Dim Conn As New ADODB.Connection 'Zaloga
            Conn.Open(string_bazy)
            Dim RS As New ADODB.Recordset
            RS.ActiveConnection = Conn
            RS.Open(SQLzapytanie, Conn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)

            While Not RS.EOF
                Dim Wazna As String
                ' The stored value is split into 4, 2 and 2 characters joined by hyphens, so eight
                ' characters become a yyyy-mm-dd style text; an empty value gives "--", which is
                ' blanked.
                Wazna = Mid(RS.Fields("Wazna").Value, 1, 4) _
                & "-" & Mid(RS.Fields("Wazna").Value, 5, 2) _
                & "-" & Mid(RS.Fields("Wazna").Value, 7, 2)
                If Wazna = "--" Then Wazna = ""

                ' Lp fills both the first and the last grid column; rows arrive in Lp order
                ' because of ORDER BY Lp.
                TabelaZa.Rows.Add(RS.Fields("Lp").Value, _
                                  RS.Fields("Nazwisko").Value & " " & RS.Fields("Imie").Value, _
                                  RS.Fields("Dzial").Value, _
                                  Wazna, _
                                  RS.Fields("NumKarty").Value,
                                  RS.Fields("Lp").Value)

                RS.MoveNext()

            End While

            RS.Close()
            Conn.Close()

        Else

            If chRCP.Checked Then


                Dim SQLzapytanie As String
                ' Only records whose RCP field is "tak".
                SQLzapytanie = "SELECT * FROM zaloga WHERE " _
                               & "[RCP] LIKE 'tak' ORDER BY Lp"
                Dim Conn As New ADODB.Connection 'Zaloga
                Conn.Open(string_bazy)
                Dim RS As New ADODB.Recordset
                RS.ActiveConnection = Conn
                RS.Open(SQLzapytanie, Conn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)

                While Not RS.EOF
                    Dim Wazna As String
                    Wazna = Mid(RS.Fields("Wazna").Value, 1, 4) _
                    & "-" & Mid(RS.Fields("Wazna").Value, 5, 2) _
                    & "-" & Mid(RS.Fields("Wazna").Value, 7, 2)
                    If Wazna = "--" Then Wazna = ""

                    TabelaZa.Rows.Add(RS.Fields("Lp").Value, _
                                      RS.Fields("Nazwisko").Value & " " & RS.Fields("Imie").Value, _
                                      RS.Fields("Dzial").Value, _
                                      Wazna, _
                                      RS.Fields("NumKarty").Value,
                                      RS.Fields("Lp").Value)

                    RS.MoveNext()

                End While

                RS.Close()
                Conn.Close()


            Else

                If chPrzepustki.Checked Then


                    Dim SQLzapytanie As String
                    ' Only records whose Przepustki field is "tak".
                    SQLzapytanie = "SELECT * FROM zaloga WHERE " _
                                   & "[Przepustki] LIKE 'tak' ORDER BY Lp"
                    Dim Conn As New ADODB.Connection 'Zaloga
                    Conn.Open(string_bazy)
                    Dim RS As New ADODB.Recordset
                    RS.ActiveConnection = Conn
                    RS.Open(SQLzapytanie, Conn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)

                    While Not RS.EOF
                        Dim Wazna As String
                        Wazna = Mid(RS.Fields("Wazna").Value, 1, 4) _
                        & "-" & Mid(RS.Fields("Wazna").Value, 5, 2) _
                        & "-" & Mid(RS.Fields("Wazna").Value, 7, 2)
                        If Wazna = "--" Then Wazna = ""

                        TabelaZa.Rows.Add(RS.Fields("Lp").Value, _
                                          RS.Fields("Nazwisko").Value & " " & RS.Fields("Imie").Value, _
                                          RS.Fields("Dzial").Value, _
                                          Wazna, _
                                          RS.Fields("NumKarty").Value,
                                          RS.Fields("Lp").Value)

                        RS.MoveNext()

                    End While

                    RS.Close()
                    Conn.Close()

                Else


                    Dim SQLzapytanie As String
                    SQLzapytanie = "SELECT * FROM zaloga ORDER BY Lp"
                    Dim Conn As New ADODB.Connection 'Zaloga
                    Conn.Open(string_bazy)
                    Dim RS As New ADODB.Recordset
                    RS.ActiveConnection = Conn
                    RS.Open(SQLzapytanie, Conn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)

                    While Not RS.EOF
                        Dim Wazna As String
                        Wazna = Mid(RS.Fields("Wazna").Value, 1, 4) _
                        & "-" & Mid(RS.Fields("Wazna").Value, 5, 2) _
                        & "-" & Mid(RS.Fields("Wazna").Value, 7, 2)
                        If Wazna = "--" Then Wazna = ""

                        TabelaZa.Rows.Add(RS.Fields("Lp").Value, _
                                          RS.Fields("Nazwisko").Value & " " & RS.Fields("Imie").Value, _
                                          RS.Fields("Dzial").Value, _
                                          Wazna, _
                                          RS.Fields("NumKarty").Value,
                                          RS.Fields("Lp").Value)

                        RS.MoveNext()

                    End While

                    RS.Close()
                    Conn.Close()

                End If
            End If
        End If

    End Sub

    Private Sub Klawisz_Czytaj_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Klawisz_Czytaj.Click

        On Error Resume Next

        ' Start from 0 so a failed or skipped read ends in the empty-card branch below.
        KartaX = 0

        ' The progress bar shows step 1 of 3 while the reader is used and drops to 0 afterwards.
        Tasma.Maximum = 3
        Tasma.Value = 1

        ' Only reader type "3", the USB reader, is handled; any other setting just reports that no
        ' reader is installed.
        If RodzajCzytnika = "3" Then '---------------------USB---------------
            Czytnik_kart_USB_odczyt_karty()
        Else
            MsgBox("Czytnik kart nie jest zainstalowany", MsgBoxStyle.Critical, "Zalvanix")
        End If

        ' A result shorter than eight characters, including the starting 0, or a result of eight
        ' zeros, counts as no card.
        If Len(KartaX) < 8 Or KartaX = "00000000" Then
            KartaX = ""
        End If

        Tasma.Value = 0

        ' Only an exact eight-character number goes into the card field; anything else, including
        ' a longer value, empties it.
        If Len(KartaX) = 8 Then
            edycjaKarta.Text = KartaX
            edycjaKarta.Refresh()
        Else
            edycjaKarta.Text = ""
            edycjaKarta.Refresh()

        End If


    End Sub

    ''' <summary>
    ''' Leaves edit mode without saving, undoing every switch made by Klawisz_Edycja_Click.
    ''' </summary>
    Private Sub Klawisz_Zrezygnuj_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Klawisz_Zrezygnuj.Click

        On Error Resume Next
        ' Drop the remembered card number from before the change so it cannot carry into a later
        ' edit.
        NumerKartyPrzedZmiana = ""
        Klawisz_Druk_karty.Enabled = False

        cboWazna.Enabled = False

        Klawisz_Czytaj_i_Szukaj.Enabled = True
        Klawisz_Zablokuj_niewazne.Enabled = True
        Klawisz_Export_XLS.Enabled = True
        Ramka_edycja.BackColor = SystemColors.Control
        cboDzial.Enabled = False
        edycjaNazwisko.ReadOnly = True
        edycjaImie.ReadOnly = True
        edycjaPesel.ReadOnly = True
        edycjaTelefon.ReadOnly = True

        edycjaKarta.ReadOnly = True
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

        ' Clear the fields and reload the staff table, so changes typed into the frame are thrown
        ' away.
        Czyszczenie_ramki_edycja()
        Wpisywanie_tabeli_zaloga()

    End Sub

End Class
