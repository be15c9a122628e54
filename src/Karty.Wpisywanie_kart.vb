' Four button handlers on the Karty form write one person's access card to a controller line, read
' it back for checking, delete it, or write the whole card list in one pass. They share form-level
' state: Autonumer picks the person's row in zaloga and the device slot, and Ktora picks the line
' in gate and the permission column "L" & Ktora. Each handler reads the line's Typ, Transmisja and
' Adres and splits Autonumer into AdrLO/AdrHI. It then calls a LAN routine, using the _X variant
' for type "E4", and reads the Od…A values left by that call. Permission strings come from KodDni,
' the two hour boxes and KodPom, so the two *_szyfruj_jako_Hex routines must run before they are
' built.
Imports System.Windows.Forms

Imports ADODB
Imports System.Data.OleDb
Imports System.Drawing
Imports System


Partial Public Class Karty
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Writes one card: checks the selection, builds the permission string, stores it in the
    ''' person's database column, sends card and permissions to the device slot, then compares the
    ''' Od…A reply with what was sent.
    ''' </summary>
    Private Sub Klawisz_Wpisz_karte_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Klawisz_Wpisz_karte.Click


        ' After any failing statement execution moves on to the next line, so later steps run with
        ' whatever the shared fields already hold.
        On Error Resume Next

        ' Only person numbers 1 to 16000 are accepted here; zero or an unset value shows the
        ' "choose a person" message.
        Select Case Autonumer
            Case 1 To 16000
            Case Else
                MsgBox("Proszę wskazać osobę", MsgBoxStyle.Critical, "Zalvanix")
                Exit Sub
        End Select

        ' Ktora also names the database column, e.g. Ktora 3 gives column L3, so it must stay
        ' within 0..250.
        Select Case Ktora
            Case 0 To 250
            Case Else
                MsgBox("Proszę wskazać linię", MsgBoxStyle.Critical, "Zalvanix")
                Exit Sub


        End Select


        ' Empty hour boxes become "00" so the permission string keeps its fixed width.
        If Len(Odgodz.Text) = 0 Then
            Odgodz.Text = "00"
        End If

        If Len(Dogodz.Text) = 0 Then
            Dogodz.Text = "00"
        End If

        Me.Refresh()


        ' Both operands are strings, so this is a text comparison; it orders correctly only for
        ' two-digit values such as "08" and "17".
        If Odgodz.Text > Dogodz.Text Then
            MsgBox("Zły zakres godzin", MsgBoxStyle.Critical, "Zalvanix")
            Exit Sub
        End If
        'zaszyfrować kod dni w postać hex a później w ustepowanie 8 cyfr

        KodDni_szyfruj_jako_Hex()

        ' Both hex routines must run before the next line because it reads KodDni and KodPom.
        KodPom_szyfruj_jako_Hex()

        ' With two-character hours, KodDni and KodPom must together supply four characters to
        ' reach the eight checked below.
        Uprawnienia = KodDni & Odgodz.Text & Dogodz.Text & KodPom
        'wstawić uprawnienia do tabeli

        'wpisuje  do  bazy

        Karta = edycjaKarta.Text

        ' Only 8- or 14-character card numbers pass; anything else is replaced by "FFFFFFFF", the
        ' same value the delete handler sends.
        Select Case Len(Karta)
            Case 8, 14
            Case Else
                Karta = "FFFFFFFF"
        End Select

        ' A permission string of any length other than eight is replaced by this fixed default
        ' before storing and sending.
        Select Case Len(Uprawnienia)
            Case 8
            Case Else
                Uprawnienia = "7F0024FF"
        End Select

        Dim rs2 As Recordset
        Dim Zapytanie2 As String
        Dim db1 As Connection
        ' LIKE without wildcards matches the exact Lp text, e.g. Autonumer 12 gives '12'.
        Zapytanie2 = "SELECT * FROM zaloga WHERE [Lp] LIKE '" & Autonumer & "' ORDER BY Lp"


        db1 = New Connection

        db1.Open(string_bazy)

        rs2 = New Recordset

        rs2.ActiveConnection = db1

        rs2.Open(Zapytanie2, db1, CursorTypeEnum.adOpenStatic, LockTypeEnum.adLockOptimistic)

        ' The database is updated before the device is written, so the stored permissions change
        ' even if the device write later fails.
        rs2.Fields("L" & Ktora).Value = Uprawnienia


        rs2.Update()
        rs2.Close()

        Dim Zapytanie1 As String
        Dim rs1 As Recordset

        ' The gate row for the line supplies the type, transmission and address the device
        ' routines use.
        Zapytanie1 = "SELECT * FROM gate WHERE [Num] LIKE '" & Ktora & "'"


        rs1 = New Recordset

        rs1.ActiveConnection = db1

        rs1.Open(Zapytanie1, db1, CursorTypeEnum.adOpenStatic, LockTypeEnum.adLockOptimistic)
        TypBR = rs1.Fields("Typ").Value
        TransmBR = rs1.Fields("Transmisja").Value
        AdresBR = rs1.Fields("Adres").Value

        rs1.Close()
        db1.Close()

        ' MsgBox returns 6 for Yes, which keeps the permissions; any other answer sends "00000000"
        ' to the device only, since the database was already updated above.
        If edycjaPrzepustki.Checked = True Then
            Dim ustaw As Integer = 0
            ustaw = MsgBox("Wpisywana karta jest przepustką. Czy powinna być aktywna ?", MsgBoxStyle.YesNo, "Zalvanix")
            Select Case ustaw
                Case 6

                Case Else
                    Uprawnienia = "00000000"
            End Select
        End If

        ' The zero-based record index is split into low and high bytes, e.g. Autonumer 300 gives
        ' index 299, AdrLO 43 and AdrHI 1.
        AdrLO = (Autonumer - 1) Mod 256

        AdrHI = (Autonumer - 1) \ 256

        ' Unlike the check and delete handlers, this one calls the device routine without testing
        ' TransmBR for "LAN".
        If TypBR = "E4" Then
            Wpisz_na_adresie_LAN_X()
        Else
            Wpisz_na_adresie_LAN()
        End If

        ' Tasma is reset to zero once the transfer has finished.
        Tasma.Value = 0





        'sprawdzamy czy głos kontroler
        If Od2A = "E4" Then
            'mamy do czynienia z kontrolerem

            If (Od6A & Od7A & Od8A & Od9A = Karta Or Od6A & Od7A & Od8A & Od9A & Od10A & Od11A & Od12A = Karta) And Od13A & Od14A & Od15A & Od16A = Uprawnienia Then
                ' For an "E4" reply the card is compared in both its four-part (Od6A–Od9A) and
                ' seven-part (Od6A–Od12A) forms, and the permissions are compared against
                ' Od13A–Od16A.
                MsgBox("Polecenie wykonane", MsgBoxStyle.Information, "Zalvanix")
            Else
                MsgBox("Karta nie została wpisana do urządzenia", MsgBoxStyle.Critical, "Zalvanix")
            End If
        Else

            ' Other controller types return the card in Od4A–Od7A and the permissions in
            ' Od8A–Od11A.
            If Od4A & Od5A & Od6A & Od7A = Karta And Od8A & Od9A & Od10A & Od11A = Uprawnienia Then
                'jest ok

                MsgBox("Polecenie wykonane", MsgBoxStyle.Information, "Zalvanix")
            Else
                MsgBox("Karta nie została wpisana do urządzenia", MsgBoxStyle.Critical, "Zalvanix")
            End If

        End If



    End Sub




    ''' <summary>
    ''' Reads the device slot for the selected person and line and shows the computed card and
    ''' permissions beside the device's values; nothing is written to the database.
    ''' </summary>
    Private Sub Klawisz_Sprawdz_karte_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Klawisz_Sprawdz_karte.Click
        On Error Resume Next



        Select Case Autonumer
            Case 1 To 32000
            Case Else
                MsgBox("Proszę wskazać osobę", MsgBoxStyle.Critical, "Zalvanix")
                Exit Sub
        End Select


        Select Case Ktora
            Case 0 To 250
            Case Else
                MsgBox("Proszę wskazać linię", MsgBoxStyle.Critical, "Zalvanix")
                Exit Sub


        End Select


        Dim Zapytanie1 As String
        Dim rs1 As Recordset

        Zapytanie1 = "SELECT * FROM gate WHERE [Num] LIKE '" & Ktora & "'"


        Dim db1 As Connection = New Connection

        db1.Open(string_bazy)


        rs1 = New Recordset

        rs1.ActiveConnection = db1

        rs1.Open(Zapytanie1, db1, CursorTypeEnum.adOpenStatic, LockTypeEnum.adLockOptimistic)

        ' When the line does not match exactly one gate row, Ktora becomes 999, which is outside
        ' 0..250, so later clicks ask for a line again; the device fields keep their previous
        ' values.
        If rs1.RecordCount = 1 Then
            TypBR = rs1.Fields("Typ").Value
            TransmBR = rs1.Fields("Transmisja").Value
            AdresBR = rs1.Fields("Adres").Value
        Else

            Ktora = 999
        End If
        rs1.Close()
        db1.Close()


        'zaszyfrować kod dni w postać hex a później w ustepowanie 8 cyfr

        KodDni_szyfruj_jako_Hex()

        KodPom_szyfruj_jako_Hex()

        Uprawnienia = KodDni & Odgodz.Text & Dogodz.Text & KodPom

        ' For types "C3" and "CB" the last two characters are replaced by "04" when
        ' chPIN_Zlota_Karta is checked and "01" otherwise.
        If TypBR = "C3" Or TypBR = "CB" Then

            If chPIN_Zlota_Karta.Checked = True Then
                Uprawnienia = KodDni & Odgodz.Text & Dogodz.Text & "04"
            Else
                Uprawnienia = KodDni & Odgodz.Text & Dogodz.Text & "01"
            End If

        End If



        ' The card text is used unchanged here, without the length fallback the write handler
        ' applies.
        Karta = edycjaKarta.Text

        AdrLO = (Autonumer - 1) Mod 256


        AdrHI = (Autonumer - 1) \ 256

        ' The device is queried only for LAN lines; otherwise the Od…A values from the previous
        ' operation are the ones displayed.
        If TransmBR = "LAN" Then
            If TypBR = "E4" Then
                Co_na_adresie_LAN_X()
            Else
                Co_na_adresie_LAN()
            End If
        End If


        Tasma.Value = 0


        'sprawdzamy czy głos kontroler
        If Od2A = "E4" Then
            'mamy do czynienia z kontrolerem




            If Len(Karta) = 8 Then
                'sprawdza niezgodność uprawnień czyli po starej wersji sterownika jak to się wykrywało.

                If Od17A = "10" Then
                    ' For an 8-character card the four-part reading is shown; Od17A "10" or "20"
                    ' adds an anti-passback line for a recorded entry or exit.
                    MsgBox("Komputer  - Karta: " & Karta & "  Uprawnienia: " & Uprawnienia _
                      & vbNewLine & "Kontroler   - Karta: " & Od6A & Od7A & Od8A & Od9A & "  Uprawnienia: " & Od13A & Od14A & Od15A & Od16A _
                      & vbNewLine & "                      antypassback  -  zarejestrowane wejście")

                Else
                    If Od17A = "20" Then
                        MsgBox("Komputer  - Karta: " & Karta & "  Uprawnienia: " & Uprawnienia _
                          & vbNewLine & "Kontroler   - Karta: " & Od6A & Od7A & Od8A & Od9A & "  Uprawnienia: " & Od13A & Od14A & Od15A & Od16A _
                                                & vbNewLine & "                      antypassback  -  zarejestrowane wyjście")
                    Else
                        MsgBox("Komputer  - Karta: " & Karta & "  Uprawnienia: " & Uprawnienia _
                           & vbNewLine & "Kontroler   - Karta: " & Od6A & Od7A & Od8A & Od9A & "  Uprawnienia: " & Od13A & Od14A & Od15A & Od16A)
                    End If
                End If


            Else
                ' Other card lengths show the seven-part reading, with the same Od17A
                ' anti-passback lines.
                If Od17A = "10" Then
                    MsgBox("Komputer  - Karta: " & Karta & "  Uprawnienia: " & Uprawnienia _
                          & vbNewLine & "Kontroler   - Karta: " & Od6A & Od7A & Od8A & Od9A & Od10A & Od11A & Od12A & "  Uprawnienia: " & Od13A & Od14A & Od15A & Od16A _
                          & vbNewLine & "                      antypassback  -  zarejestrowane wejście")
                Else

                    If Od17A = "20" Then
                        MsgBox("Komputer  - Karta: " & Karta & "  Uprawnienia: " & Uprawnienia _
                                      & vbNewLine & "Kontroler   - Karta: " & Od6A & Od7A & Od8A & Od9A & Od10A & Od11A & Od12A & "  Uprawnienia: " & Od13A & Od14A & Od15A & Od16A _
                                       & vbNewLine & "                      antypassback  -  zarejestrowane wyjście")

                    Else
                        MsgBox("Komputer  - Karta: " & Karta & "  Uprawnienia: " & Uprawnienia _
                                & vbNewLine & "Kontroler   - Karta: " & Od6A & Od7A & Od8A & Od9A & Od10A & Od11A & Od12A & "  Uprawnienia: " & Od13A & Od14A & Od15A & Od16A)
                    End If
                End If
            End If
        Else

            ' Non-"E4" controllers show the Od4A–Od7A card and the Od8A–Od11A permissions.
            MsgBox("Komputer  - Karta: " & Karta & "  Uprawnienia: " & Uprawnienia _
             & vbNewLine & "Kontroler   - Karta: " & Od4A & Od5A & Od6A & Od7A & "  Uprawnienia: " & Od8A & Od9A & Od10A & Od11A)

        End If


    End Sub


    ''' <summary>
    ''' Deletes a card after OK: zeroes the person's permission column for the line and sends the
    ''' empty card "FFFFFFFF" with zero permissions to the device slot.
    ''' </summary>
    Private Sub Klawisz_Usun_karte_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Klawisz_Usun_karte.Click
        On Error Resume Next


        Select Case Autonumer
            Case 1 To 32000
            Case Else
                MsgBox("Proszę wskazać osobę", MsgBoxStyle.Critical, "Zalvanix")
                Exit Sub
        End Select


        Select Case Ktora
            Case 0 To 250
            Case Else
                MsgBox("Proszę wskazać linię", MsgBoxStyle.Critical, "Zalvanix")
                Exit Sub


        End Select


        Dim wynik As Integer

        wynik = MsgBox("Czy chcesz usunąć kartę z urządzenia", MsgBoxStyle.OkCancel, "Zalvanix")

        If wynik = MsgBoxResult.Ok Then

            'wstawić uprawnienia do tabeli

            'wpisuje  do  bazy

            Uprawnienia = "00000000"
            ' Only the permission column is changed in the database; the person's stored card
            ' number stays as it is.
            Karta = "FFFFFFFF"
            Dim rs2 As Recordset
            Dim Zapytanie2 As String
            Dim db1 As Connection
            Zapytanie2 = "SELECT * FROM zaloga WHERE [Lp] LIKE '" & Autonumer & "' ORDER BY Lp"

            db1 = New Connection

            db1.Open(string_bazy)

            rs2 = New Recordset

            rs2.ActiveConnection = db1

            rs2.Open(Zapytanie2, db1, CursorTypeEnum.adOpenStatic, LockTypeEnum.adLockOptimistic)

            rs2.Fields("L" & Ktora).Value = Uprawnienia


            rs2.Update()
            rs2.Close()

            Dim Zapytanie1 As String
            Dim rs1 As Recordset

            Zapytanie1 = "SELECT * FROM gate WHERE [Num] LIKE '" & Ktora & "'"


            rs1 = New Recordset

            rs1.ActiveConnection = db1

            rs1.Open(Zapytanie1, db1, CursorTypeEnum.adOpenStatic, LockTypeEnum.adLockOptimistic)
            TypBR = rs1.Fields("Typ").Value
            TransmBR = rs1.Fields("Transmisja").Value
            AdresBR = rs1.Fields("Adres").Value

            rs1.Close()
            db1.Close()

            AdrLO = (Autonumer - 1) Mod 256

            AdrHI = (Autonumer - 1) \ 256

            ' The device is written only for LAN lines, with the "E4" type using the _X routine.
            If TransmBR = "LAN" Then
                If TypBR = "E4" Then
                    Wpisz_na_adresie_LAN_X()
                Else
                    Wpisz_na_adresie_LAN()
                End If
            End If

            Tasma.Value = 0


            ' The reply is only displayed here, not compared with what was sent.
            If Od2A = "E4" Then

                MsgBox("Karta: " & Od6A & Od7A & Od8A & Od9A & Od10A & Od11A & Od12A & "  Uprawnienia: " & Od13A & Od14A & Od15A & Od16A)

            Else

                MsgBox("Karta: " & Od4A & Od5A & Od6A & Od7A & "  Uprawnienia: " & Od8A & Od9A & Od10A & Od11A)

            End If

        End If




    End Sub


    ''' <summary>
    ''' Writes every person's card to one line's controller: walks zaloga rows from Lp 1 upward,
    ''' sends each to the slot derived from its Lp, and counts mismatched read-backs.
    ''' </summary>
    Private Sub Klawisz_Wpisz_wykaz_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Klawisz_Wpisz_wykaz.Click
        On Error Resume Next


        ' Koniec is reset here and tested on each pass after DoEvents, so setting it to "tak"
        ' while the loop runs ends the transfer.
        Koniec = "nie"


        Select Case Ktora
            Case 0 To 250
            Case Else
                MsgBox("Proszę wskazać linię", MsgBoxStyle.Critical, "Zalvanix")
                Exit Sub


        End Select

        Dim wynik As Integer

        wynik = MsgBox("Czy chcesz wpisać karty i uprawnienia do pamięci kontrolera?", MsgBoxStyle.OkCancel, "Zalvanix")

        If wynik = MsgBoxResult.Ok Then

            ' Shows the progress panel; the record field shows the current Lp and the error count
            ' starts at "0" on white.
            Ramka_Wykaz.Visible = True
            Wpisywany_rekord.Enabled = True
            Wpisywany_rekord.Text = ""
            Wpisywany_rekord.Refresh()
            Wpisywany_rekord.Visible = True
            Wpisywany_blad.Enabled = True

            Wpisywany_blad.Text = "0"
            Wpisywany_blad.Refresh()
            Wpisywany_blad.Visible = True
            Wpisywany_blad.BackColor = Color.White

            Dim Zapytanie_2, Odpowiedz As String
            Dim db As Connection


            Dim Zapytanie As String
            Dim rs1 As Recordset

            Zapytanie = "SELECT * FROM gate WHERE [Num] LIKE '" & Ktora & "'"

            db = New Connection

            db.Open(string_bazy)


            rs1 = New Recordset

            rs1.ActiveConnection = db

            rs1.Open(Zapytanie, db, CursorTypeEnum.adOpenStatic, LockTypeEnum.adLockOptimistic)

            ' The gate values are taken only when exactly one row matches; otherwise the previous
            ' values stay in use.
            If rs1.RecordCount = 1 Then
                TypBR = rs1.Fields("Typ").Value
                TransmBR = rs1.Fields("Transmisja").Value
                AdresBR = rs1.Fields("Adres").Value
                StatusBR = rs1.Fields("Status").Value
                RodzajBR = rs1.Fields("Par2").Value

            End If

            rs1.Close()


            ' Numbering starts at 1 and the loop stops at the first Lp with no row, so a gap in Lp
            ' ends the transfer there.
            Autonumer = 1

            Odpowiedz = "tak"

            ' With chJednakowe checked, one permission string is built once and used for every
            ' person.
            If chJednakowe.Checked = True Then
                KodDni_szyfruj_jako_Hex()
                KodPom_szyfruj_jako_Hex()
                Uprawnienia = KodDni & Odgodz.Text & Dogodz.Text & KodPom
            End If


            Do


                ' DoEvents lets the form repaint and handle clicks during the long loop.
                System.Windows.Forms.Application.DoEvents()


                If Koniec = "tak" Then
                    Exit Sub
                End If

                'sprawdzamy czy jest osoba

                Zapytanie_2 = "SELECT * FROM zaloga WHERE [Lp] LIKE '" & Autonumer & "'"
                Dim rs2 As Recordset

                rs2 = New Recordset

                rs2.ActiveConnection = db

                Err.Clear()
                rs2.Open(Zapytanie_2, db, CursorTypeEnum.adOpenStatic, LockTypeEnum.adLockOptimistic)
                ' A row that cannot be read would make the test below fail into its branch and
                ' write the last card read to every following address.
                If Err.Number <> 0 Then MsgBox("Błąd odczytu bazy danych", MsgBoxStyle.Critical, "Zalvanix") : Exit Sub

                ' A missing row sets Autonumer to 99999, which acts as the end-of-list marker
                ' tested below.
                If rs2.RecordCount = 1 Then
                    ' A card number of "A" is replaced in the database and in the controller by
                    ' "FFFFFFFF" with zero permissions.
                    If rs2.Fields("NumKarty").Value = "A" Then
                        rs2.Fields("NumKarty").Value = "FFFFFFFF"
                        Karta = "FFFFFFFF"
                        Uprawnienia = "00000000"
                        rs2.Fields("L" & Ktora).Value = Uprawnienia
                        rs2.Update()
                    Else
                        ' For a normal card, the permissions are either the shared string, also
                        ' saved to the person's column, or the value already stored in that
                        ' column.
                        Karta = rs2.Fields("NumKarty").Value

                        If chJednakowe.Checked = True Then
                            Uprawnienia = KodDni & Odgodz.Text & Dogodz.Text & KodPom
                            rs2.Fields("L" & Ktora).Value = Uprawnienia
                            rs2.Update()
                        Else
                            ' Prefixing "A" makes an empty column yield exactly "A", which is then
                            ' stored as zeros; otherwise Mid from 2 removes the prefix, e.g.
                            ' "A12345678" gives "12345678".
                            Uprawnienia = "A" & rs2.Fields("L" & Ktora).Value
                            If Uprawnienia = "A" Then
                                Uprawnienia = "00000000"
                                rs2.Fields("L" & Ktora).Value = Uprawnienia
                                rs2.Update()
                            Else
                                Uprawnienia = Mid(Uprawnienia, 2)
                            End If
                        End If

                    End If
                Else
                    Autonumer = 99999
                End If

                rs2.Close()

                If Autonumer <> 99999 Then

                    Wpisywany_rekord.Text = Autonumer
                    Wpisywany_rekord.Refresh()

                    ' Same slot address split as in the single-card handlers.
                    AdrLO = (Autonumer - 1) Mod 256

                    AdrHI = (Autonumer - 1) \ 256

                    If TypBR = "E4" Then
                        Wpisz_na_adresie_LAN_X()
                    Else
                        Wpisz_na_adresie_LAN()
                    End If

                    'sprawdzamy co zapisaliśmy i dajemy czerwony kolor obok liczby rekordow


                    If TypBR = "E4" Then


                        ' An "E4" reply counts as correct if either the four-part or the
                        ' seven-part card reading, followed by the permissions, equals Karta &
                        ' Uprawnienia.
                        If Od6A & Od7A & Od8A & Od9A & Od13A & Od14A & Od15A & Od16A = Karta & Uprawnienia Then

                        Else

                            If Od6A & Od7A & Od8A & Od9A & Od10A & Od11A & Od12A & Od13A & Od14A & Od15A & Od16A = Karta & Uprawnienia Then

                            Else
                                ' The text "0" plus 1 is added numerically, so the counter goes 1,
                                ' 2, 3… and turns red at the first error.
                                Wpisywany_blad.Text = Wpisywany_blad.Text + 1
                                Wpisywany_blad.BackColor = Color.Red
                                Wpisywany_blad.Refresh()
                            End If

                        End If

                    Else

                        ' Other types compare the Od4A–Od11A reply against the card and
                        ' permissions in one step.
                        If Od4A & Od5A & Od6A & Od7A & Od8A & Od9A & Od10A & Od11A = Karta & Uprawnienia Then

                        Else
                            Wpisywany_blad.Text = Wpisywany_blad.Text + 1
                            Wpisywany_blad.BackColor = Color.Red
                            Wpisywany_blad.Refresh()
                        End If

                    End If


                    ' Moves to the next person and, through AdrLO/AdrHI, to the next device slot.
                    Autonumer += 1
                Else
                    ' Reached only at the end marker, after the last consecutive Lp.
                    Exit Do

                End If


            Loop

            ' The connection stays open for the whole loop and is closed once it ends.
            db.Close()

            If Odpowiedz = "nie" Then
                MsgBox("Błąd wpisywania - proszę sprawdzić czy urządzenie jest podłączone", MsgBoxStyle.Critical, "Zalvanix")
            Else
                ' The record count shows the last Lp written, which equals the number of cards
                ' when Lp runs without gaps from 1.
                MsgBox("Wpisywanie kart zostało zakończone " & vbCrLf & vbCrLf _
                     & "ilość kart wpisanych   " & Wpisywany_rekord.Text & vbCrLf _
                     & "ilość błędów   " & Wpisywany_blad.Text, MsgBoxStyle.Information, "Wpisywanie wykazu kart")
            End If

        End If


    End Sub


End Class
