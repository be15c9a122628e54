' Polls the devices listed in the gate database table and shows each one's status, clock and
' stored-event counts in the Parametr grid. Sprawdz_wszystkie walks every table record in Lp
' order. Czytaj_wybrana handles only the line chosen by Ktora, and also reads, analyses and
' deletes that line's events and sets its clock. Both load the record into shared form fields such
' as TransmBR, TypBR and StatusBR, and call a device routine chosen by the Typ field. They then
' judge the reply through the shared Od and OdA values and the Blad_Odczytu_Danych flag, which is
' set to "nie" on entry and checked afterwards.
Imports System.IO.Ports
Imports System.Globalization.CultureInfo
Imports System.Math

Partial Public Class Zdarzenia
    Inherits System.Windows.Forms.Form

#Region "Zmienne"

#End Region

#Region "Sprawdzenie wszystkich"

    ''' <summary>
    ''' Tests each configured line in turn without reading events, and writes OK, ERR or B with
    ''' date, time, event count and fill percentage into the grid.
    ''' </summary>
    Private Sub Sprawdz_wszystkie()
        ' With Resume Next, any failing statement is skipped and the next one runs. A field that
        ' cannot be read leaves its shared variable holding its previous value.
        On Error Resume Next
        Blad_Odczytu_Danych = "nie"
        Dim Polaczenie_bazy As ADODB.Connection
        Dim rekordy As ADODB.Recordset
        Dim Zapytanie As String
        Dim nr As Integer

        Zapytanie = "SELECT * FROM gate ORDER By Lp"

        Err.Clear()
        Polaczenie_bazy = New ADODB.Connection()
        Polaczenie_bazy.Open(string_bazy)
        rekordy = New ADODB.Recordset
        rekordy.ActiveConnection = Polaczenie_bazy
        rekordy.Open(Zapytanie, Polaczenie_bazy, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
        ' A failed open ends the scan: the loop test on a closed recordset would fail and run the
        ' body again on every pass.
        If Err.Number <> 0 Then
            Polaczenie_bazy.Close()
            Exit Sub
        End If
        nr = 0

        ' The yellow highlight follows the loop counter nr, but the results go to the row indexed
        ' by the record's Num field. The two rows are the same only when the Lp order matches the
        ' grid row order.
        Do While rekordy.EOF = False
            Parametr.Rows(nr).Selected = True
            Parametr.Rows(nr).DefaultCellStyle.BackColor = Color.Yellow
            Parametr.Rows(nr).Selected = False
            Parametr.Refresh()

            Ktora = rekordy.Fields("Num").Value
            TransmBR = rekordy.Fields("Transmisja").Value
            AdresBR = rekordy.Fields("Adres").Value
            NazwaBR = rekordy.Fields("Nazwa").Value
            StatusBR = rekordy.Fields("Status").Value
            TypBR = rekordy.Fields("Typ").Value

            ' Clearing every reply value before each device stops a silent or failed device from
            ' showing the previous device's date or counts as its own.
            Od1 = 0
            Od2 = 0
            Od3 = 0
            Od4 = 0
            Od5 = 0
            Od6 = 0
            Od7 = 0
            Od8 = 0
            Od9 = 0
            Od10 = 0
            Od11 = 0
            Od12 = 0
            Od13 = 0
            Od14 = 0
            Od15 = 0
            Od16 = 0

            Od1A = ""
            Od2A = ""
            Od3A = ""
            Od4A = ""
            Od5A = ""
            Od6A = ""
            Od7A = ""
            Od8A = ""
            Od9A = ""
            Od10A = ""
            Od11A = ""
            Od12A = ""
            Od13A = ""
            Od14A = ""
            Od15A = ""
            Od16A = ""

            ' A status of B marks a line with communication switched off. Its cells are blanked
            ' and the device is not contacted.
            If ("A" & rekordy.Fields("Status").Value) = "AB" Then
                Parametr.Rows(Ktora).Cells("Status").Value = "B"
                Parametr.Rows(Ktora).Cells("Data").Value = ""
                Parametr.Rows(Ktora).Cells("Godzina").Value = ""
                Parametr.Rows(Ktora).Cells("Zdarzen").Value = ""
                Parametr.Rows(Ktora).Cells("Zajeta").Value = ""
            Else

                If TransmBR = "LAN" Then

                    If TypBR = "E4" Then
                        Dim pamiec_demo As Integer
                        Dim pamiec_std As Integer

                        Test_linii_LAN_X()

                        ' A reply counts as valid only when its first byte text is EB and the test
                        ' routine left the error flag at "nie". Anything else blanks the row and
                        ' marks it ERR.
                        If Od1A = "EB" And Blad_Odczytu_Danych = "nie" Then
                            Parametr.Rows(Ktora).Cells("Status").Value = "OK"
                            ' The date is built as "20" followed by year, month and day texts
                            ' joined by dashes. The time is hours and minutes joined by a colon.
                            Parametr.Rows(Ktora).Cells("Data").Value = "20" & Od6A & "-" & Od7A & "-" & Od8A
                            Parametr.Rows(Ktora).Cells("Godzina").Value = Od9A & ":" & Od10A

                            pamiec_std = 0
                            ' The three bytes form one 24-bit number, which is divided by 16. For
                            ' example, bytes 0, 1, 0 give 256 / 16 = 16 events. Assigning the
                            ' Double result to an Integer rounds it.
                            pamiec_std = ((Od12 * 256 * 256 + Od13 * 256 + Od14) / 16)
                            pamiec_demo = 0
                            pamiec_demo = ((Od21 * 256 * 256 + Od22 * 256 + Od23) / 16)
                            Parametr.Rows(Ktora).Cells("Zdarzen").Value = pamiec_std + pamiec_demo

                            ' When Od5A is "00", the percentage uses only the standard count
                            ' against 8192. For example, 4096 events gives 409600 \ 8192 = 50 %.
                            ' Otherwise the sum of both counts is taken against 500000.
                            If Od5A = "00" Then
                                Parametr.Rows(Ktora).Cells("Zajeta").Value = (pamiec_std * 100) \ 8192 & " %"
                            Else
                                Parametr.Rows(Ktora).Cells("Zajeta").Value = ((pamiec_std + pamiec_demo) * 100) \ 500000 & " %"
                            End If
                        Else
                            Parametr.Rows(Ktora).Cells("Status").Value = "ERR"
                            Parametr.Rows(Ktora).Cells("Data").Value = ""
                            Parametr.Rows(Ktora).Cells("Godzina").Value = ""
                            Parametr.Rows(Ktora).Cells("Zdarzen").Value = ""
                            Parametr.Rows(Ktora).Cells("Zajeta").Value = ""
                        End If
                    Else ' E2
                        Test_linii_LAN()

                        If Od1A = "EB" And Blad_Odczytu_Danych = "nie" Then
                            Parametr.Rows(Ktora).Cells("Status").Value = "OK"
                            Parametr.Rows(Ktora).Cells("Data").Value = "20" & Od6A & "-" & Od7A & "-" & Od8A
                            Parametr.Rows(Ktora).Cells("Godzina").Value = Od9A & ":" & Od10A

                            ' Here the count is the two-byte value Od5*256+Od4 divided by 8, and
                            ' it is left as a Double. For example, Od5 = 2 and Od4 = 0 gives 64
                            ' events, and 6400 \ 4096 gives 1 %.
                            Parametr.Rows(Ktora).Cells("Zdarzen").Value = (Od5 * 256 + Od4) / 8
                            Parametr.Rows(Ktora).Cells("Zajeta").Value = (CLng((((Od5 * 256 + Od4) / 8) * 100)) \ 4096) & " %"
                        Else
                            Parametr.Rows(Ktora).Cells("Status").Value = "ERR"
                            Parametr.Rows(Ktora).Cells("Data").Value = ""
                            Parametr.Rows(Ktora).Cells("Godzina").Value = ""
                            Parametr.Rows(Ktora).Cells("Zdarzen").Value = ""
                            Parametr.Rows(Ktora).Cells("Zajeta").Value = ""
                        End If
                    End If
                End If
            End If

            ' The highlight is removed from row nr whatever the outcome, so only the record being
            ' processed stays yellow.
            Parametr.Rows(nr).DefaultCellStyle.BackColor = Color.White
            Parametr.Refresh()

            nr = nr + 1

            rekordy.MoveNext()
        Loop

        rekordy.Close()

        Polaczenie_bazy.Close()

    End Sub

#End Region

#Region "Sprawdzenie wybranego"

    ''' <summary>
    ''' Runs the full cycle for the selected line: test, read events, analyse, delete, set the
    ''' clock, and test again. The grid row is then updated from the last test's reply.
    ''' </summary>
    Private Sub Czytaj_wybrana()

        On Error Resume Next

        Blad_Odczytu_Danych = "nie"

        ' Ktora must be a grid row index from 0 to 250. Any other value stops the method before
        ' the database or the device is touched.
        If Ktora >= 0 And Ktora <= 250 Then
        Else
            MsgBox("Proszę wskazać linie", vbCritical, "Zalvanix")
            Exit Sub
        End If

        ' Kill errors, such as a missing file, are skipped under Resume Next. The existence check
        ' after the half-second wait is what decides whether to go on.
        Kill(FolderPlikow & "/tmp.txt")
        Sleep(500)

        If My.Computer.FileSystem.FileExists(FolderPlikow & "/tmp.txt") Then
            MsgBox("Nie został usunięty plik tymczasowy", vbCritical, "Zalvanix")
            Exit Sub
        End If

        Dim Polaczenie_bazy As ADODB.Connection
        Dim Rekordy As ADODB.Recordset
        Dim Zapytanie As String

        Dim teraz As DateTime
        teraz = DateTime.Now()
        ' Builds the date as yyyyMMdd. Adding 100 pads one-digit values: month 3 becomes 103, and
        ' Mid gives "03".
        DataDzisiejsza = teraz.Year & Mid(teraz.Month + 100, 2, 2) & Mid(teraz.Day + 100, 2, 2)

        TransmBR = "XX"
        AdresBR = "XX"

        ' LIKE with no wildcard matches only the record whose Num equals Ktora. The code reads
        ' only the first record returned.
        Zapytanie = "SELECT * FROM gate " & "WHERE [Num] LIKE '" & Ktora & "' "
        Polaczenie_bazy = New ADODB.Connection()
        Polaczenie_bazy.Open(string_bazy)
        Rekordy = New ADODB.Recordset
        Rekordy.ActiveConnection = Polaczenie_bazy
        Rekordy.Open(Zapytanie, Polaczenie_bazy, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)

        TransmBR = Rekordy.Fields("Transmisja").Value
        AdresBR = Rekordy.Fields("Adres").Value
        TypBR = Rekordy.Fields("Typ").Value
        StatusBR = "A" & Rekordy.Fields("Status").Value

        Par_Prz = Rekordy.Fields("Par1").Value
        Par_Max = Rekordy.Fields("Par2").Value
        Par_Rez = Rekordy.Fields("Par3").Value
        Par_Prg = Rekordy.Fields("Par4").Value
        Par_Blo = Rekordy.Fields("Par5").Value
        Par_Baj = Rekordy.Fields("Par6").Value

        ' The names are set to "x" first. If reading a field fails under Resume Next, the name
        ' holds "x" and not a value left from an earlier line.
        NazwaKontrolera = "x"
        NazwaGS0 = "x"
        NazwaGS1 = "x"
        NazwaGS2 = "x"
        NazwaGS3 = "x"
        NazwaGS4 = "x"
        NazwaGS5 = "x"
        NazwaGS6 = "x"
        NazwaGS7 = "x"
        RodzajGS = "x"

        NazwaKontrolera = Rekordy.Fields("Nazwa").Value
        NazwaGS0 = Rekordy.Fields("Ln0").Value
        NazwaGS1 = Rekordy.Fields("Ln1").Value
        NazwaGS2 = Rekordy.Fields("Ln2").Value
        NazwaGS3 = Rekordy.Fields("Ln3").Value
        NazwaGS4 = Rekordy.Fields("Ln4").Value
        NazwaGS5 = Rekordy.Fields("Ln5").Value
        NazwaGS6 = Rekordy.Fields("Ln6").Value
        NazwaGS7 = Rekordy.Fields("Ln7").Value
        RodzajGS = Rekordy.Fields("HI").Value

        Rekordy.Close()
        Polaczenie_bazy.Close()

        If StatusBR = "AB" Then
            ' urządzenie ma wyłączona komunikację
            Parametr.Rows(Ktora).Cells("Status").Value = "B"
            Parametr.Rows(Ktora).Cells("Data").Value = ""
            Parametr.Rows(Ktora).Cells("Godzina").Value = ""
            Parametr.Rows(Ktora).Cells("Zdarzen").Value = ""
            Parametr.Rows(Ktora).Cells("Zajeta").Value = ""

        Else

            If TransmBR = "LAN" Then
                txtRekord.Text = "test urządzenia"
                Me.Refresh()

                ' Every failed step jumps to Karta, so the grid always gets a final verdict even
                ' when the sequence stops partway.
                If TypBR = "E4" Then
                    Test_linii_LAN_X()
                    If Blad_Odczytu_Danych = "tak" Then GoTo Karta
                    ' The pending-event count uses the same 24-bit value divided by 16 as the full
                    ' scan. A count of "0" skips reading, analysis, deletion and clock setting.
                    DoOdczytania.Text = ((Od12 * 256 * 256 + Od13 * 256 + Od14) / 16)
                    DoOdczytania.Refresh()
                    If DoOdczytania.Text = "0" Then GoTo Karta

                    txtRekord.Text = "czytanie zdarzeń"
                    Me.Refresh()
                    ' This repeats the zero test above and also treats an empty count as nothing
                    ' to read.
                    If DoOdczytania.Text = "" Or DoOdczytania.Text = "0" Then
                    Else
                        Czytanie_linii_LAN_X()
                        If Blad_Odczytu_Danych = "tak" Then GoTo Karta
                        ' Events are deleted right after a successful read, and deleted again
                        ' below after the analysis.
                        Kasowanie_Zdarzen_LAN_X()
                    End If

                    Odczytanych.Text = ""
                    Odczytanych.Refresh()
                    DoOdczytania.Text = ""
                    DoOdczytania.Refresh()
                    Analiza_odczytanych_zdarzen()
                    txtRekord.Text = "kasowanie zdarzeń"
                    Me.Refresh()

                    Kasowanie_Zdarzen_LAN_X()

                    txtRekord.Text = "synchronizacja zegara"
                    Me.Refresh()
                    Ustaw_Czas_LAN_X()

                    txtRekord.Text = "test urządzenia"
                    Me.Refresh()
                    Test_linii_LAN_X()


                Else        ' E2

                    ' The E2 sequence waits 1.5 seconds before each command after the first test.
                    Test_linii_LAN()
                    If Blad_Odczytu_Danych = "tak" Then GoTo Karta
                    DoOdczytania.Text = ((Od5 * 256 + Od4) / 8)
                    DoOdczytania.Refresh()
                    If DoOdczytania.Text = "0" Then GoTo Karta

                    txtRekord.Text = "czytanie zdarzeń"
                    Me.Refresh()

                    Sleep(1500)
                    Czytanie_linii_LAN()
                    If Blad_Odczytu_Danych = "tak" Then GoTo Karta

                    Analiza_odczytanych_zdarzen()

                    txtRekord.Text = "kasowanie zdarzeń"
                    Me.Refresh()
                    Sleep(1500)
                    Kasowanie_Zdarzen_LAN()

                    txtRekord.Text = "synchronizacja zegara"
                    Me.Refresh()
                    Sleep(1500)
                    Ustaw_Czas_LAN()

                    txtRekord.Text = "test urządzenia"
                    Me.Refresh()
                    Sleep(1500)
                    Test_linii_LAN()

                End If
            End If

' The reply judged here comes from the last test run, so after a full cycle it shows the device's
' state after deletion and clock setting.
Karta:

            If Od1A = "EB" Then
                If TypBR = "E4" Then
                    Parametr.Rows(Ktora).Cells("Status").Value = "OK"
                    Parametr.Rows(Ktora).Cells("Data").Value = "20" & Od6A & "-" & Od7A & "-" & Od8A
                    Parametr.Rows(Ktora).Cells("Godzina").Value = Od9A & ":" & Od10A

                    Dim pamiec_std As Integer
                    pamiec_std = 0
                    ' Only the standard count is shown, taken against 8192, whatever Od5A holds.
                    ' This differs from the scan, which can add the second count.
                    pamiec_std = ((Od12 * 256 * 256 + Od13 * 256 + Od14) / 16)
                    Parametr.Rows(Ktora).Cells("Zdarzen").Value = pamiec_std
                    Parametr.Rows(Ktora).Cells("Zajeta").Value = (CLng((((Od12 * 256 * 256 + Od13 * 256 + Od14) / 16) * 100)) \ 8192) & " %"
                Else
                    Parametr.Rows(Ktora).Cells("Status").Value = "OK"
                    Parametr.Rows(Ktora).Cells("Data").Value = "20" & Od6A & "-" & Od7A & "-" & Od8A
                    Parametr.Rows(Ktora).Cells("Godzina").Value = Od9A & ":" & Od10A

                    Parametr.Rows(Ktora).Cells("Zdarzen").Value = (Od5 * 256 + Od4) / 8
                    Parametr.Rows(Ktora).Cells("Zajeta").Value = (CLng((((Od5 * 256 + Od4) / 8) * 100)) \ 4096) & " %"
                End If
            Else
                ' On failure only the Status cell changes, so the date, time and counts from an
                ' earlier check stay visible.
                Parametr.Rows(Ktora).Cells("Status").Value = "ERR"
            End If
        End If

        Parametr.Refresh()

        ' The progress boxes are cleared on every exit through this point. The early exits above
        ' leave them as they were.
        DoOdczytania.Text = ""
        DoOdczytania.Refresh()

        Odczytanych.Text = ""
        Odczytanych.Refresh()

        txtRekord.Text = ""
        txtRekord.Refresh()

    End Sub

#End Region

End Class
