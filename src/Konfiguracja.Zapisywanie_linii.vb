' Edits, adds and removes rows of the gate table through ADODB, and sends a time-setting request
' to the selected line. Klawisz_Dodaj_linie_Click only arms Polecenie with "dodaj linie" and shows
' instructions. The next Klawisz_Zapisz_Click then appends a row instead of editing one, and its
' shared tail after Jump2 resets Polecenie to "nic" and hides the four type frames. Editing picks
' the row by Ktora and branches on TypBR, writing name, status and, for the branches that set
' them, address and parameters read from that type's frame controls. Field writes start before
' validation ends, so every failed check goes through Zamknij_polaczenie to discard the pending
' edit before leaving.
Imports ADODB

Partial Public Class Konfiguracja
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Has two paths. In add mode it appends a row and jumps straight to the shared tail. Otherwise
    ''' it rewrites the row whose Num equals Ktora, using the branch chosen by TypBR.
    ''' </summary>
    Private Sub Klawisz_Zapisz_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Klawisz_Zapisz.Click

        ' Under On Error Resume Next a failing ADODB call or conversion lets the next line run.
        ' For that reason each numeric conversion below clears Err first and checks Err.Number
        ' right after it.
        On Error Resume Next
        Informacja.Visible = False
        ' Add mode is armed by Klawisz_Dodaj_linie_Click. Only empty name and IP boxes are
        ' rejected; their format is not checked.
        If Polecenie = "dodaj linie" Then
            If Len(Nazwa_urzadzenia.Text) = 0 Then
                MsgBox("Proszę wpisać nazwę linii.", vbCritical, "Zalvanix")
                Exit Sub
            End If
            If Len(KodIP.Text) = 0 Then
                MsgBox("Proszę wpisać Adres IP", vbCritical, "Zalvanix")
                Exit Sub
            End If

            ' Rows are read in Lp order, so MoveLast reaches the row with the highest Lp. The new
            ' Num is derived from that row, not from the largest Num in the table.
            Dim Rejestr_table As String = "SELECT * FROM gate ORDER By Lp"
            Dim Rejestr_cnt As ADODB.Connection = New Connection
            Rejestr_cnt.Open(string_bazy)
            Dim Rejestr_rst As ADODB.Recordset = New Recordset
            Rejestr_rst.ActiveConnection = Rejestr_cnt
            Rejestr_rst.Open(Rejestr_table, Rejestr_cnt, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockOptimistic)
            Dim NumerLinii As String = "0"
            ' An empty table starts numbering at "0". Otherwise a last row with Num 4, for
            ' example, gives NumerLinii 5.
            If Rejestr_rst.RecordCount = 0 Then
                NumerLinii = "0"
            Else
                Rejestr_rst.MoveLast()
                NumerLinii = Rejestr_rst.Fields.Item("Num").Value + 1
            End If

            ' The new row gets only name, Num, "LAN" transmission and the typed address; every
            ' other column keeps whatever the table supplies.
            Rejestr_rst.AddNew()
            Rejestr_rst.Fields.Item("Nazwa").Value = Nazwa_urzadzenia.Text
            Rejestr_rst.Fields.Item("Num").Value = NumerLinii
            Rejestr_rst.Fields.Item("Transmisja").Value = "LAN"
            Rejestr_rst.Fields.Item("Adres").Value = KodIP.Text
            Rejestr_rst.Update()
            Rejestr_rst.Close()
            Rejestr_cnt.Close()

            ' Clears the name box and reloads the line list, then jumps past every per-type branch
            ' to the shared tail.
            Nazwa_urzadzenia.Text = ""
            Nazwa_urzadzenia.Refresh()
            Wpisz_nazwy_bramek()
            Dodawanie_linii_do_pliku_zaloga()
            GoTo Jump2
        End If

        ' Sets the progress bar's scale to 10 and resets the six Par_ values to "0", so a branch
        ' that does not assign them leaves them at "0".
        Tasma.Maximum = 10 'pasek postępu
        Tasma.Value = 0
        Par_Prz = "0"
        Par_Max = "0"
        Par_Rez = "0"
        Par_Prg = "0"
        Par_Blo = "0"
        Par_Baj = "0"

        ' An E4 line is written only while Frame2440 is shown. Otherwise nothing is saved for it,
        ' but the tail still runs.
        If TypBR = "E4" Then
            If Frame2440.Visible = True Then
                ' The row is picked by its exact Num, so Ktora 1 does not also match Num 10, 11 and so
                ' on. Every field write and the Update below go to that row.
                Dim Table_Line As String = "SELECT * FROM gate WHERE [Num] LIKE '" & Ktora & "' "
                Dim Connection_Line As ADODB.Connection = New Connection
                Connection_Line.Open(string_bazy)
                Dim Record_Line As ADODB.Recordset = New Recordset
                Record_Line.ActiveConnection = Connection_Line
                Record_Line.Open(Table_Line, Connection_Line, CursorTypeEnum.adOpenStatic, LockTypeEnum.adLockOptimistic)

                ' The port is fixed at "1007" for this type.
                Record_Line.Fields.Item("Adres").Value = KodIP.Text
                Record_Line.Fields.Item("Port").Value = "1007"
                Record_Line.Fields.Item("Nazwa").Value = Nazwa_urzadzenia.Text
                ' Status holds "B" for a blocked line and an empty string otherwise. Every branch
                ' below follows the same rule.
                If ch_Linia_zablokowana.Checked = True Then
                    Record_Line.Fields.Item("Status").Value = "B"
                Else
                    Record_Line.Fields.Item("Status").Value = ""
                End If
                ' The frame caption is sliced into two-character pieces. For example "E4A1B2C3"
                ' gives Typ "E4", Par1 "A1", Par2 "B2", and "C3" for both Rodzaj and Par3, while
                ' Seria keeps the whole text.
                Record_Line.Fields.Item("Typ").Value = Mid(Frame2440.Text, 1, 2)
                Record_Line.Fields.Item("Rodzaj").Value = Mid(Frame2440.Text, 7, 2)
                Record_Line.Fields.Item("Seria").Value = Frame2440.Text
                Record_Line.Fields.Item("Par1").Value = Mid(Frame2440.Text, 3, 2)
                Record_Line.Fields.Item("Par2").Value = Mid(Frame2440.Text, 5, 2)
                Record_Line.Fields.Item("Par3").Value = Mid(Frame2440.Text, 7, 2)



                Record_Line.Fields.Item("Ln0").Value = DS2440Ln0.Text
                Record_Line.Fields.Item("Ln1").Value = DS2440Ln1.Text
                Record_Line.Fields.Item("Ln2").Value = DS2440Ln2.Text
                Record_Line.Fields.Item("Ln3").Value = DS2440Ln3.Text
                Record_Line.Fields.Item("Par4").Value = ""
                '-------------------DS2440
                Par1 = Dec_Hex(Ktora)
                Par2 = "00"
                If Len(DS2440_przek.Text) > 0 Then
                    Err.Clear()
                    ' Adding 100 and taking characters 2 and 3 yields a two-digit, zero-padded
                    ' number. For example "7" gives 107 and then "07", and "12" gives 112 and then
                    ' "12". An empty box leaves "00".
                    Par2 = Mid(100 + CDec(DS2440_przek.Text), 2, 2)
                    ' A non-numeric relay entry discards the field writes already made to the row
                    ' and leaves the handler.
                    If Err.Number <> 0 Then
                        MsgBox("Przekaźnik - error", vbCritical, "Zalvanix")
                        Zamknij_polaczenie(Record_Line, Connection_Line)
                        Exit Sub
                    End If
                End If

                ' Par3 to Par7 have no input here and are always "00".
                Par3 = "00"
                Par4 = "00"
                Par5 = "00"
                Par6 = "00"
                Par7 = "00"

                ' PIN rule: an empty box gives "FF" and "FF". Exactly four characters that
                ' Sprawdzanie_kodu reports as "ok" are split in two, so "12AB" gives "12" and
                ' "AB". Anything else cancels the edit. The same rule fills Par10/Par11,
                ' Par12/Par13 and Par14/Par15 from the L1 to L3 boxes.
                If Len(DS2440Ln0pin.Text) = 0 Then
                    Par8 = "FF"
                    Par9 = "FF"
                Else
                    If Len(DS2440Ln0pin.Text) = 4 Then
                        If Sprawdzanie_kodu(DS2440Ln0pin.Text) = "ok" Then
                            Par8 = Mid(DS2440Ln0pin.Text, 1, 2)
                            Par9 = Mid(DS2440Ln0pin.Text, 3, 2)
                        Else
                            MsgBox("L0 PIN - error", vbCritical, "Zalvanix")
                            Zamknij_polaczenie(Record_Line, Connection_Line)
                            Exit Sub
                        End If
                    Else
                        MsgBox("L0 PIN - error", vbCritical, "Zalvanix")
                        Zamknij_polaczenie(Record_Line, Connection_Line)
                        Exit Sub
                    End If
                End If

                ' Same PIN rule for L1, into Par10 and Par11.
                If Len(DS2440Ln1pin.Text) = 0 Then
                    Par10 = "FF"
                    Par11 = "FF"
                Else
                    If Len(DS2440Ln1pin.Text) = 4 Then
                        If Sprawdzanie_kodu(DS2440Ln1pin.Text) = "ok" Then
                            Par10 = Mid(DS2440Ln1pin.Text, 1, 2)
                            Par11 = Mid(DS2440Ln1pin.Text, 3, 2)
                        Else
                            MsgBox("L1 PIN - error", vbCritical, "Zalvanix")
                            Zamknij_polaczenie(Record_Line, Connection_Line)
                            Exit Sub
                        End If
                    Else
                        MsgBox("L1 PIN - error", vbCritical, "Zalvanix")
                        Zamknij_polaczenie(Record_Line, Connection_Line)
                        Exit Sub
                    End If
                End If

                ' Same PIN rule for L2, into Par12 and Par13.
                If Len(DS2440Ln2pin.Text) = 0 Then
                    Par12 = "FF"
                    Par13 = "FF"
                Else
                    If Len(DS2440Ln2pin.Text) = 4 Then
                        If Sprawdzanie_kodu(DS2440Ln2pin.Text) = "ok" Then
                            Par12 = Mid(DS2440Ln2pin.Text, 1, 2)
                            Par13 = Mid(DS2440Ln2pin.Text, 3, 2)
                        Else
                            MsgBox("L2 PIN - error", vbCritical, "Zalvanix")
                            Zamknij_polaczenie(Record_Line, Connection_Line)
                            Exit Sub
                        End If
                    Else
                        MsgBox("L2 PIN - error", vbCritical, "Zalvanix")
                        Zamknij_polaczenie(Record_Line, Connection_Line)
                        Exit Sub
                    End If
                End If
                ' Same PIN rule for L3, into Par14 and Par15.
                If Len(DS2440Ln3pin.Text) = 0 Then
                    Par14 = "FF"
                    Par15 = "FF"
                Else
                    If Len(DS2440Ln3pin.Text) = 4 Then
                        If Sprawdzanie_kodu(DS2440Ln3pin.Text) = "ok" Then
                            Par14 = Mid(DS2440Ln3pin.Text, 1, 2)
                            Par15 = Mid(DS2440Ln3pin.Text, 3, 2)
                        Else
                            MsgBox("L3 PIN - error", vbCritical, "Zalvanix")
                            Zamknij_polaczenie(Record_Line, Connection_Line)
                            Exit Sub
                        End If
                    Else
                        MsgBox("L3 PIN - error", vbCritical, "Zalvanix")
                        Zamknij_polaczenie(Record_Line, Connection_Line)
                        Exit Sub
                    End If
                End If
                ' Par16 to Par20 have no input here and are always "00".
                Par16 = "00"
                Par17 = "00"
                Par18 = "00"
                Par19 = "00"
                Par20 = "00"
                ' Update is reached only after the relay entry and all four PINs pass, so any
                ' rejected entry leaves the stored row as it was.
                Record_Line.Update()
                Record_Line.Close()
                Connection_Line.Close()

                ' Runs after the connection is closed. The frame is then hidden, so a second save
                ' without reselecting the line writes nothing for E4.
                X_Wpisz_parametry_uzytkownika()
                Frame2440.Visible = False

            End If

        ElseIf TypBR = "C0" Or TypBR = "CD" Then
            ' C0 and CD share this branch and read the DS2400 frame controls; Typ stores which of
            ' the two was saved.
            Dim Table_Line As String = "SELECT * FROM gate WHERE [Num] LIKE '" & Ktora & "' "
            Dim Connection_Line As ADODB.Connection = New Connection
            Connection_Line.Open(string_bazy)
            Dim Record_Line As ADODB.Recordset = New Recordset
            Record_Line.ActiveConnection = Connection_Line
            Record_Line.Open(Table_Line, Connection_Line, CursorTypeEnum.adOpenStatic, LockTypeEnum.adLockOptimistic)

            Record_Line.Fields.Item("Transmisja").Value = "LAN"
            Record_Line.Fields.Item("Adres").Value = KodIP.Text
            Record_Line.Fields.Item("Nazwa").Value = Nazwa_urzadzenia.Text
            If ch_Linia_zablokowana.Checked = True Then
                Record_Line.Fields.Item("Status").Value = "B"
            Else
                Record_Line.Fields.Item("Status").Value = ""
            End If


            Record_Line.Fields.Item("Typ").Value = TypBR

            Err.Clear()
            ' The relay number is entered one-based and stored zero-based, so "3" becomes 2. A
            ' non-numeric entry cancels the edit.
            Par_Prz = CDbl(DS2400_przek.Text) - 1
            If Err.Number <> 0 Then
                MsgBox("Przekaźnik - error", vbCritical, "Zalvanix")
                Zamknij_polaczenie(Record_Line, Connection_Line)
                Exit Sub
            End If
            Par_Max = 0
            Par_Rez = 0
            ' Par_Rez is a sum of flags: anti-passback adds 1 and the second checkbox adds 2. Both
            ' checked give 3, none gives 0.
            If DS2400_apb.Checked = True Then Par_Rez = CDbl(Par_Rez) + 1
            If DS2400_nieupr.Checked = True Then Par_Rez = CDbl(Par_Rez) + 2
            Par_Prg = 0
            Par_Blo = 0
            Par_Baj = 0

            Record_Line.Fields.Item("Par1").Value = Par_Prz
            Record_Line.Fields.Item("Par2").Value = Par_Max
            Record_Line.Fields.Item("Par3").Value = Par_Rez
            Record_Line.Fields.Item("Par4").Value = Par_Prg
            Record_Line.Fields.Item("Par5").Value = Par_Blo
            Record_Line.Fields.Item("Par6").Value = Par_Baj

            ' Eight label columns Ln0 to Ln7 come from the DS2400 text boxes, and LO is cleared.
            Record_Line.Fields.Item("Ln0").Value = DS2400Ln0.Text
            Record_Line.Fields.Item("Ln1").Value = DS2400Ln1.Text
            Record_Line.Fields.Item("Ln2").Value = DS2400Ln2.Text
            Record_Line.Fields.Item("Ln3").Value = DS2400Ln3.Text
            Record_Line.Fields.Item("Ln4").Value = DS2400Ln4.Text
            Record_Line.Fields.Item("Ln5").Value = DS2400Ln5.Text
            Record_Line.Fields.Item("Ln6").Value = DS2400Ln6.Text
            Record_Line.Fields.Item("Ln7").Value = DS2400Ln7.Text
            Record_Line.Fields.Item("LO").Value = ""
            Record_Line.Update()
            Record_Line.Close()
            Connection_Line.Close()

            ' The time is sent only after the row is saved and the connection closed.
            Ustaw_Czas_LAN()


        ElseIf TypBR = "C1" Then
            ' C1 has no parameter controls, so all six Par columns are written as "0".
            Dim Table_Line As String = "SELECT * FROM gate WHERE [Num] LIKE '" & Ktora & "' "
            Dim Connection_Line As ADODB.Connection = New Connection
            Connection_Line.Open(string_bazy)
            Dim Record_Line As ADODB.Recordset = New Recordset
            Record_Line.ActiveConnection = Connection_Line
            Record_Line.Open(Table_Line, Connection_Line, CursorTypeEnum.adOpenStatic, LockTypeEnum.adLockOptimistic)

            Record_Line.Fields.Item("Transmisja").Value = "LAN"
            Record_Line.Fields.Item("Adres").Value = KodIP.Text
            Record_Line.Fields.Item("Nazwa").Value = Nazwa_urzadzenia.Text
            If ch_Linia_zablokowana.Checked = True Then
                Record_Line.Fields.Item("Status").Value = "B"
            Else
                Record_Line.Fields.Item("Status").Value = ""
            End If

            Record_Line.Fields.Item("Typ").Value = "C1"

            Par_Prz = "0"
            Par_Max = "0"
            Par_Rez = "0"
            Par_Prg = "0"
            Par_Blo = "0"
            Par_Baj = "0"

            Record_Line.Fields.Item("Par1").Value = Par_Prz
            Record_Line.Fields.Item("Par2").Value = Par_Max
            Record_Line.Fields.Item("Par3").Value = Par_Rez
            Record_Line.Fields.Item("Par4").Value = Par_Prg
            Record_Line.Fields.Item("Par5").Value = Par_Blo
            Record_Line.Fields.Item("Par6").Value = Par_Baj

            Record_Line.Update()
            Record_Line.Close()
            Connection_Line.Close()

            Ustaw_Czas_LAN()
        ElseIf TypBR = "C4" Then 'DS2401
            ' For C4 the display entry is stored minus one, so "5" becomes "4". A non-numeric
            ' entry cancels the edit.
            Dim Table_Line As String = "SELECT * FROM gate WHERE [Num] LIKE '" & Ktora & "' "
            Dim Connection_Line As ADODB.Connection = New Connection
            Connection_Line.Open(string_bazy)
            Dim Record_Line As ADODB.Recordset = New Recordset
            Record_Line.ActiveConnection = Connection_Line
            Record_Line.Open(Table_Line, Connection_Line, CursorTypeEnum.adOpenStatic, LockTypeEnum.adLockOptimistic)

            Record_Line.Fields.Item("Transmisja").Value = "LAN"
            Record_Line.Fields.Item("Adres").Value = KodIP.Text
            Record_Line.Fields.Item("Nazwa").Value = Nazwa_urzadzenia.Text
            If ch_Linia_zablokowana.Checked = True Then
                Record_Line.Fields.Item("Status").Value = "B"
            Else
                Record_Line.Fields.Item("Status").Value = ""
            End If

            Record_Line.Fields.Item("Typ").Value = TypBR

            Par_Prz = "0"
            Err.Clear()
            Par_Max = CStr(CInt(DS2401_wyswietlanie.Text) - 1)
            If Err.Number <> 0 Then
                MsgBox("Wyświetlanie - error", vbCritical, "Zalvanix")
                Zamknij_polaczenie(Record_Line, Connection_Line)
                Exit Sub
            End If

            ' Here the relay checkbox sets Par_Rez to "3" or "0" directly, unlike the flag sum
            ' used by C0, CD and C5.
            If DS2401_przekazniki.Checked = True Then
                Par_Rez = "3"
            Else
                Par_Rez = "0"
            End If
            Par_Prg = "0"
            Par_Blo = "0"
            Par_Baj = "0"

            Record_Line.Fields.Item("Par1").Value = Par_Prz
            Record_Line.Fields.Item("Par2").Value = Par_Max
            Record_Line.Fields.Item("Par3").Value = Par_Rez
            Record_Line.Fields.Item("Par4").Value = Par_Prg
            Record_Line.Fields.Item("Par5").Value = Par_Blo
            Record_Line.Fields.Item("Par6").Value = Par_Baj

            Record_Line.Update()
            Record_Line.Close()
            Connection_Line.Close()

            Ustaw_Czas_LAN()

        ElseIf TypBR = "C5" Then 'DS2405
            ' Same parameter logic as C0/CD but read from the DS2405 controls. No Ln labels are
            ' written; only LO is cleared.
            Dim Table_Line As String = "SELECT * FROM gate WHERE [Num] LIKE '" & Ktora & "' "
            Dim Connection_Line As ADODB.Connection = New Connection
            Connection_Line.Open(string_bazy)
            Dim Record_Line As ADODB.Recordset = New Recordset
            Record_Line.ActiveConnection = Connection_Line
            Record_Line.Open(Table_Line, Connection_Line, CursorTypeEnum.adOpenStatic, LockTypeEnum.adLockOptimistic)

            Record_Line.Fields.Item("Transmisja").Value = "LAN"
            Record_Line.Fields.Item("Adres").Value = KodIP.Text
            Record_Line.Fields.Item("Nazwa").Value = Nazwa_urzadzenia.Text
            If ch_Linia_zablokowana.Checked = True Then
                Record_Line.Fields.Item("Status").Value = "B"
            Else
                Record_Line.Fields.Item("Status").Value = ""
            End If


            Record_Line.Fields.Item("Typ").Value = TypBR

            Err.Clear()
            Par_Prz = CDbl(DS2405_przek.Text) - 1
            If Err.Number <> 0 Then
                MsgBox("Przekaźnik - error", vbCritical, "Zalvanix")
                Zamknij_polaczenie(Record_Line, Connection_Line)
                Exit Sub
            End If
            Par_Max = 0
            Par_Rez = 0
            If DS2405_apb.Checked = True Then Par_Rez = CDbl(Par_Rez) + 1
            If DS2405_nieupr.Checked = True Then Par_Rez = CDbl(Par_Rez) + 2
            Par_Prg = 0
            Par_Blo = 0
            Par_Baj = 0

            Record_Line.Fields.Item("Par1").Value = Par_Prz
            Record_Line.Fields.Item("Par2").Value = Par_Max
            Record_Line.Fields.Item("Par3").Value = Par_Rez
            Record_Line.Fields.Item("Par4").Value = Par_Prg
            Record_Line.Fields.Item("Par5").Value = Par_Blo
            Record_Line.Fields.Item("Par6").Value = Par_Baj
            Record_Line.Fields.Item("LO").Value = ""
            Record_Line.Update()
            Record_Line.Close()
            Connection_Line.Close()

            Ustaw_Czas_LAN()


        Else

            ' Any other type gets only its name and status saved. Address, type and parameters are
            ' left untouched, and no time is sent.
            Dim Table_Line As String = "SELECT * FROM gate WHERE [Num] LIKE '" & Ktora & "' "
            Dim Connection_Line As ADODB.Connection = New Connection
            Connection_Line.Open(string_bazy)
            Dim Record_Line As ADODB.Recordset = New Recordset
            Record_Line.ActiveConnection = Connection_Line
            Record_Line.Open(Table_Line, Connection_Line, CursorTypeEnum.adOpenStatic, LockTypeEnum.adLockOptimistic)

            Record_Line.Fields.Item("Nazwa").Value = Nazwa_urzadzenia.Text
            If ch_Linia_zablokowana.Checked = True Then
                Record_Line.Fields.Item("Status").Value = "B"
            Else
                Record_Line.Fields.Item("Status").Value = ""
            End If
            Record_Line.Update()
            Record_Line.Close()
            Connection_Line.Close()

        End If
' Reached by every save that is not cancelled, including add mode. It reloads the line list, ends
' add mode and hides all four type frames.
Jump2:

        Wpisz_nazwy_bramek()
        Polecenie = "nic"
        Frame2400.Visible = False
        Frame2401.Visible = False
        Frame2405.Visible = False
        Frame2440.Visible = False
        ' Row selection highlight is set to white.
        Parametr.RowsDefaultCellStyle.SelectionBackColor = Color.White
    End Sub

    ''' <summary>
    ''' Resets Polecenie to "nic" first, clears the name and IP boxes, hides the type frames and
    ''' shows the instruction panel. Only then does it arm add mode for the next Zapisz click.
    ''' </summary>
    Private Sub Klawisz_Dodaj_linie_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Klawisz_Dodaj_linie.Click
        On Error Resume Next
        Polecenie = "nic"
        KodIP.Text = ""

        Frame2400.Visible = False
        Frame2401.Visible = False
        Frame2405.Visible = False
        Frame2440.Visible = False


        Nazwa_urzadzenia.Text = ""
        Me.Refresh()

        Informacja.Visible = True
        Informacja.Size = New Point(304, 524)
        Informacja.Location = New Point(528, 155)

        boxInformacja.Text = "Proszę:" & Chr(13) & Chr(10) & Chr(13) & Chr(10) _
                             & "  - wpisać nazwę linii " & Chr(13) & Chr(10) _
                             & Chr(13) & Chr(10) & "  - wpisać adres IP" _
                              & Chr(13) & Chr(10) & Chr(13) & Chr(10) _
                            & "  - nacisnąć klawisz Zapisz"
        Polecenie = "dodaj linie"
    End Sub


    ''' <summary>
    ''' Removes the row with the highest Lp after a confirmation, whichever line is currently
    ''' selected, then reloads the line list.
    ''' </summary>
    Private Sub Klawisz_usun_linie_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Klawisz_usun_linie.Click
        On Error Resume Next
        Frame2400.Visible = False
        Frame2401.Visible = False
        Frame2405.Visible = False
        Frame2440.Visible = False

        Dim Odpowiedz As Integer = 0
        ' The returned MsgBoxResult is compared as an Integer.
        Odpowiedz = MsgBox("Czy chcesz usunąc ostatnią linię", vbOKCancel, "Zalvanix")
        ' Cancel leaves the table unchanged.
        If Odpowiedz = MsgBoxResult.Ok Then
            '-------------------------------------------------------------------
            Dim Rejestr_table As String = "SELECT * FROM gate ORDER By Lp"
            Dim Rejestr_cnt As ADODB.Connection = New Connection
            Rejestr_cnt.Open(string_bazy)
            Dim Rejestr_rst As ADODB.Recordset = New Recordset
            Rejestr_rst.ActiveConnection = Rejestr_cnt
            Rejestr_rst.Open(Rejestr_table, Rejestr_cnt, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockOptimistic)
            ' In Lp order the last record is the highest Lp, and only that current record is
            ' deleted.
            Rejestr_rst.MoveLast()
            Rejestr_rst.Delete(AffectEnum.adAffectCurrent)
            Rejestr_rst.Close()
            Rejestr_cnt.Close()
            Wpisz_nazwy_bramek()
        End If

    End Sub

    ''' <summary>
    ''' Sends the time to the selected line, tests it and writes the reply into the selected grid
    ''' row.
    ''' </summary>
    Private Sub Klawisz_Ustaw_czas_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Klawisz_Ustaw_czas.Click
        On Error Resume Next
        ' Ktora must be 0 to 250 to count as a chosen line. The 999 set at the end falls outside
        ' that range, so the next click needs a new selection.
        If Ktora >= 0 And Ktora <= 250 Then
        Else
            MsgBox("Proszę wskazać linie", vbCritical, "Zalvanix")
            Exit Sub
        End If

        ' E4 lines use the _X variants back to back. Other types pause 1500 ms between setting the
        ' time and testing the line.
        If TypBR = "E4" Then
            Ustaw_Czas_LAN_X()
            Test_linii_LAN_X()
            Tasma.Value = 0 'pasek postępu 
        Else
            Ustaw_Czas_LAN()
            Sleep(1500)
            Test_linii_LAN()
            Tasma.Value = 0 'pasek postępu 
        End If

        ' Od1A equal to "EB" is taken as a good reply. Data is built as "20" followed by Od6A,
        ' Od7A and Od8A joined with dashes, and Godzina as Od9A:Od10A.
        If Od1A = "EB" Then
            Parametr.CurrentRow.Cells("Status").Value = "OK"
            Parametr.CurrentRow.Cells("Data").Value = "20" & Od6A & "-" & Od7A & "-" & Od8A
            Parametr.CurrentRow.Cells("Godzina").Value = Od9A & ":" & Od10A
        Else
            ' A failed reply blanks the three cells and leaves early, keeping Ktora and the frames
            ' as they are.
            Parametr.CurrentRow.Cells("Status").Value = ""
            Parametr.CurrentRow.Cells("Data").Value = ""
            Parametr.CurrentRow.Cells("Godzina").Value = ""
            Exit Sub
        End If
        Frame2400.Visible = False
        Frame2401.Visible = False
        Frame2405.Visible = False
        Frame2440.Visible = False

        ' The value 999 is outside the 0 to 250 range and marks that a new test is wanted.
        Ktora = 999 'żądanie nowego testu
        Exit Sub
    End Sub

    ''' <summary>
    ''' CancelUpdate discards field writes pending on the current row before both objects are
    ''' closed, so an aborted save changes nothing in the table. Its own On Error Resume Next lets
    ''' each of the three steps run even if an earlier one fails.
    ''' </summary>
    Private Sub Zamknij_polaczenie(ByVal Record_Line As ADODB.Recordset, ByVal Connection_Line As ADODB.Connection)
        On Error Resume Next
        Record_Line.CancelUpdate()
        Record_Line.Close()
        Connection_Line.Close()
    End Sub

End Class
