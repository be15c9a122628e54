' Walks through the records of the gate table by number, starting from 0, and keeps the Parametr
' grid row with the same index in step. For each device it loads the device's settings into shared
' form fields. For LAN devices it runs a fixed sequence: test, read events, analyse, delete
' events, set the clock, then test again, and writes the results into that grid row. Devices of
' type E4 go through the _X routines and count their events differently. The loop stops at the
' first number that does not match exactly one record. Two button handlers close the form and save
' the reading schedule.
Imports Microsoft.VisualBasic
Imports System
Imports Microsoft.Win32
Imports Microsoft.VisualBasic.FileIO.FileSystem
Imports System.Math
Imports ADODB

Partial Public Class Zdarzenia
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Ktora serves both as the gate Num and as the grid row index, so it assumes row n describes
    ''' Num n. Results come back through shared fields such as Od4, Od5, Od1A and
    ''' Blad_Odczytu_Danych, which the called routines set.
    ''' </summary>
    Private Sub Czytanie_wszystkich_linii()

        ' Any failing statement is skipped and execution continues with the next one. This covers
        ' a missing tmp.txt and a failed database open.
        On Error Resume Next
        Blad_Odczytu_Danych = "nie"
        ' The temporary file must be gone before reading starts. If it still exists after half a
        ' second, the whole pass is abandoned.
        Kill(FolderPlikow & "/tmp.txt")
        Sleep(500)
        If My.Computer.FileSystem.FileExists(FolderPlikow & "/tmp.txt") Then
            MsgBox("Nie został usunięty plik tymczasowy", MsgBoxStyle.Critical, "Zalvanix")
            Exit Sub
        End If

        Dim cn_zalvanix As ADODB.Connection
        Dim rs_zalvanix As ADODB.Recordset
        Dim sSQL As String

        Dim Czas As Date = Date.Now
        ' Builds a yyyymmdd string. Adding 100 pads the month: month 7 becomes 107, and Mid(…,2,2)
        ' takes "07" from it.
        DataDzisiejsza = Czas.Year & Mid(Czas.Month + 100, 2, 2) & Mid(Czas.Day + 100, 2, 2)

        Ktora = 0
        Dim Koniec As String = "NIE"

' Start of one pass for device Ktora. EndOfReader jumps back here after incrementing Ktora.
CzytajPonownie:

        Dim i As Integer

        Blad_Odczytu_Danych = "nie"
        Sleep(500)
        ' Returns the previous device's row to white before the current row is marked yellow.
        If Ktora > 0 Then
            Parametr.Rows(Ktora - 1).Selected = True
            Parametr.Rows(Ktora - 1).DefaultCellStyle.BackColor = Color.White
            Parametr.Rows(Ktora - 1).Selected = False
            Parametr.Refresh()
        End If

        Parametr.Rows(Ktora).Selected = True
        Parametr.Rows(Ktora).DefaultCellStyle.BackColor = Color.Yellow
        Parametr.Rows(Ktora).Selected = False
        Parametr.Refresh()

        ' Marks the transmission and address as unset before the record is looked up.
        TransmBR = "XX"
        AdresBR = "XX"
        DoOdczytania.Text = ""
        DoOdczytania.Refresh()
        Odczytanych.Text = ""
        Odczytanych.Refresh()
        txtRekord.Text = ""
        txtRekord.Refresh()

        ' LIKE has no wildcards here, so it matches Num against the number itself, for example
        ' '3'.
        sSQL = "SELECT * FROM gate WHERE [Num] LIKE '" & Ktora & "' "
        cn_zalvanix = New Connection
        cn_zalvanix.Open(string_bazy)
        rs_zalvanix = New Recordset
        rs_zalvanix.ActiveConnection = cn_zalvanix
        rs_zalvanix.Open(sSQL, cn_zalvanix, ADODB.CursorTypeEnum.adOpenStatic, LockTypeEnum.adLockOptimistic)

        With rs_zalvanix

            Dim Jeden_Rekord As Boolean
            Jeden_Rekord = False
            ' Exactly one matching record is required. Zero or several records end the whole loop
            ' through KoniecCzytania.
            Jeden_Rekord = (.RecordCount = 1)
            If Jeden_Rekord Then
                TransmBR = .Fields("Transmisja").Value
                AdresBR = .Fields("Adres").Value
                TypBR = .Fields("Typ").Value
                ' A prefix "A" is added, so a stored status of B becomes "AB", which the
                ' blocked-device check looks for.
                StatusBR = "A" & .Fields("Status").Value
                Par_Prz = .Fields("Par1").Value
                Par_Max = .Fields("Par2").Value
                Par_Rez = .Fields("Par3").Value
                Par_Prg = .Fields("Par4").Value
                Par_Blo = .Fields("Par5").Value
                Par_Baj = .Fields("Par6").Value
                ' dane o panelu GS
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
                NazwaKontrolera = .Fields("Nazwa").Value
                NazwaGS0 = .Fields("Ln0").Value
                NazwaGS1 = .Fields("Ln1").Value
                NazwaGS2 = .Fields("Ln2").Value
                NazwaGS3 = .Fields("Ln3").Value
                NazwaGS4 = .Fields("Ln4").Value
                NazwaGS5 = .Fields("Ln5").Value
                NazwaGS6 = .Fields("Ln6").Value
                NazwaGS7 = .Fields("Ln7").Value
                RodzajGS = .Fields("HI").Value
            Else
                Koniec = "TAK"
            End If

        End With

        ' A new connection and recordset are opened and closed for every device.
        rs_zalvanix.Close()
        cn_zalvanix.Close()

        If Koniec = "TAK" Then
            GoTo KoniecCzytania

        End If

        Sleep(500)
        ' The temporary file is removed again before each device is contacted.
        Kill(FolderPlikow & "/tmp.txt")
        Blad_Odczytu_Danych = "nie"

        ' A blocked device gets status B and empty result cells, and no communication takes place.
        If StatusBR = "AB" Then
            Parametr.Rows(Ktora).Cells("Status").Value = "B"
            Parametr.Rows(Ktora).Cells("Data").Value = ""
            Parametr.Rows(Ktora).Cells("Godzina").Value = ""
            Parametr.Rows(Ktora).Cells("Zdarzen").Value = ""
            Parametr.Rows(Ktora).Cells("Zajeta").Value = ""
            GoTo EndOfReader
        End If

        ' Devices whose transmission is not LAN are skipped, and their row is left unchanged.
        If TransmBR <> "LAN" Then
            GoTo EndOfReader
        End If

        txtRekord.Text = "test urządzenia"
        Me.Refresh()

        If TypBR = "E4" Then

            GoTo Urzadzenie_E4

        End If
        Call Test_linii_LAN()

        If Blad_Odczytu_Danych = "tak" Then
            GoTo EndOfReader
        End If

        ' Od5 is the high byte and Od4 the low byte, divided by 8. For example, Od5=1 and Od4=0
        ' give 256/8 = 32 events. A zero count skips reading.
        DoOdczytania.Text = (Od5 * 256 + Od4) / 8
        DoOdczytania.Refresh()
        If DoOdczytania.Text = "0" Then
            GoTo EndOfReader
        End If

        txtRekord.Text = "czytanie zdarzeń"
        Me.Refresh()

        Sleep(1500)
        ' Reads the events. They are analysed before the device is told to delete them.
        Call Czytanie_linii_LAN()

        If Blad_Odczytu_Danych = "tak" Then
            GoTo EndOfReader
        End If

        Call Analiza_odczytanych_zdarzen()

        txtRekord.Text = "kasowanie zdarzeń"
        Me.Refresh()

        Sleep(1500)
        ' Deletes the events and sets the clock. The device is then tested again so the row shows
        ' its state after the deletion.
        Call Kasowanie_Zdarzen_LAN()

        txtRekord.Text = "synchronizacja zegara"
        Me.Refresh()

        Sleep(1500)
        Call Ustaw_Czas_LAN()

        txtRekord.Text = "test urządzenia"
        Me.Refresh()

        Sleep(1500)
        Call Test_linii_LAN()

        ' The row counts as successful only when Od1A equals "EB" and the error flag is still
        ' "nie". Otherwise every result cell is cleared and the status is set to ERR.
        If Od1A = "EB" And Blad_Odczytu_Danych = "nie" Then
            Parametr.Rows(Ktora).Cells("Status").Value = "OK"
            ' The date is assembled as "20" followed by the two-character values Od6A-Od7A-Od8A.
            Parametr.Rows(Ktora).Cells("Data").Value = "20" & Od6A & "-" & Od7A & "-" & Od8A
            Parametr.Rows(Ktora).Cells("Godzina").Value = Od9A & ":" & Od10A
            Parametr.Rows(Ktora).Cells("Zdarzen").Value = (Od5 * 256 + Od4) / 8
            ' Shows the percentage of a 4096-event capacity. For example, 1024 events give
            ' 102400/4096 = 25, which appears as "25 %".
            Parametr.Rows(Ktora).Cells("Zajeta").Value = CLng((((Od5 * 256 + Od4) / 8) * 100)) / 4096 & " %"
        Else
            Parametr.Rows(Ktora).Cells("Status").Value = "ERR"
            Parametr.Rows(Ktora).Cells("Data").Value = ""
            Parametr.Rows(Ktora).Cells("Godzina").Value = ""
            Parametr.Rows(Ktora).Cells("Zdarzen").Value = ""
            Parametr.Rows(Ktora).Cells("Zajeta").Value = ""
            GoTo EndOfReader
        End If

        ' Skips the E4 section that follows.
        GoTo EndOfReader

Urzadzenie_E4:

        Call Test_linii_LAN_X()

        If Blad_Odczytu_Danych = "tak" Then
            GoTo EndOfReader
        End If

        ' The E4 count is a three-byte value, Od12 high to Od14 low, divided by 16. For example,
        ' 0,1,0 gives 256/16 = 16.
        DoOdczytania.Text = (Od12 * 256 * 256 + Od13 * 256 + Od14) / 16

        DoOdczytania.Refresh()

        If DoOdczytania.Text = "0" Then
            GoTo EndOfReader
        End If

        txtRekord.Text = "czytanie zdarzeń"
        Me.Refresh()

        If DoOdczytania.Text = "" Or DoOdczytania.Text = "0" Then
            GoTo Omijanie_czytania_GS
        End If

        Call Czytanie_linii_LAN_X()

        If Blad_Odczytu_Danych = "tak" Then
            GoTo EndOfReader
        End If

        ' On E4 devices, deletion runs right after the read and again after the analysis.
        Call Kasowanie_Zdarzen_LAN_X()

' Reached only when the count text is empty or "0". The analysis below still runs in that case.
Omijanie_czytania_GS:

        Odczytanych.Text = ""
        Odczytanych.Refresh()
        DoOdczytania.Text = ""
        DoOdczytania.Refresh()

        Call Analiza_odczytanych_zdarzen()

        txtRekord.Text = "kasowanie zdarzeń"
        Me.Refresh()

        Call Kasowanie_Zdarzen_LAN_X()

        txtRekord.Text = "synchronizacja zegara"
        Me.Refresh()

        Call Ustaw_Czas_LAN_X()

        txtRekord.Text = "test urządzenia"
        Me.Refresh()

        Call Test_linii_LAN_X()

        If Od1A = "EB" And Blad_Odczytu_Danych = "nie" Then
            Parametr.Rows(Ktora).Cells("Status").Value = "OK"

            Parametr.Rows(Ktora).Cells("Data").Value = "20" & Od6A & "-" & Od7A & "-" & Od8A
            Parametr.Rows(Ktora).Cells("Godzina").Value = Od9A & ":" & Od10A

            Dim Ilosc_Zdarzen_Zapalarm_GS As Integer = 0
            ' Assigning the Double quotient to an Integer rounds it. For example, 24/16 = 1.5
            ' becomes 2.
            Ilosc_Zdarzen_Zapalarm_GS = (Od12 * 256 * 256 + Od13 * 256 + Od14) / 16

            Dim Ilosc_Zdarzen_Nieucz_GS As Integer = 0
            ' A second count is taken from Od21 to Od23 in the same way, and the Zdarzen cell
            ' shows the sum of both counts.
            Ilosc_Zdarzen_Nieucz_GS = (Od21 * 256 * 256 + Od22 * 256 + Od23) / 16

            Parametr.Rows(Ktora).Cells("Zdarzen").Value = Ilosc_Zdarzen_Zapalarm_GS + Ilosc_Zdarzen_Nieucz_GS

            ' When Od5A is "00", the first count is measured against 8192 using integer division:
            ' 4096 events give 409600\8192 = 50 %. Otherwise the combined count is divided by
            ' 65000000.
            If Od5A = "00" Then
                Parametr.Rows(Ktora).Cells("Zajeta").Value = (Ilosc_Zdarzen_Zapalarm_GS * 100) \ 8192 & " %"
            Else
                Parametr.Rows(Ktora).Cells("Zajeta").Value = ((Ilosc_Zdarzen_Zapalarm_GS + Ilosc_Zdarzen_Nieucz_GS) * 100) \ 65000000 & " %"
            End If

        Else
            Parametr.Rows(Ktora).Cells("Status").Value = "ERR"
            Parametr.Rows(Ktora).Cells("Data").Value = ""
            Parametr.Rows(Ktora).Cells("Godzina").Value = ""
            Parametr.Rows(Ktora).Cells("Zdarzen").Value = ""
            Parametr.Rows(Ktora).Cells("Zajeta").Value = ""
        End If

        GoTo EndOfReader

EndOfReader:
        Parametr.Refresh()
        DoOdczytania.Text = ""
        DoOdczytania.Refresh()

        ' Moves on to the next gate number and grid row.
        Ktora = Ktora + 1
        GoTo CzytajPonownie

KoniecCzytania:

        ' After the last device, the highlight is removed from every row and the status boxes are
        ' cleared.
        For i = 0 To (Parametr.RowCount - 1)
            Parametr.Rows(i).DefaultCellStyle.BackColor = Color.White
        Next

        DoOdczytania.Text = ""
        DoOdczytania.Refresh()
        Odczytanych.Text = ""
        Odczytanych.Refresh()
        txtRekord.Text = ""
        txtRekord.Refresh()

    End Sub

    ''' <summary>
    ''' Sets the shared flag Wcisniety_Koniec to "tak" before closing the form.
    ''' </summary>
    Private Sub Klawisz_Koniec_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Klawisz_Koniec.Click

        On Error Resume Next
        Wcisniety_Koniec = "tak"
        Me.Refresh()
        Me.Close()
        Me.Refresh()

    End Sub

    Private Sub Klawisz_Zapamietaj_ustawienia_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Klawisz_Zapamietaj_ustawienia.Click

        On Error Resume Next
        ' Reads the Port value from the application's stored settings, using the application title
        ' as the key.
        Port = GetSetting(My.Application.Info.Title, "Properties", "Port")

        Dim sSQL As String
        Dim cn_zalvanix As ADODB.Connection
        Dim rs_zalvanix As ADODB.Recordset
        ' Only the record the recordset is positioned on, the first by Lp, is updated.
        sSQL = "SELECT * FROM Info ORDER By Lp"
        cn_zalvanix = New Connection
        cn_zalvanix.Open(string_bazy)
        rs_zalvanix = New Recordset
        rs_zalvanix.ActiveConnection = cn_zalvanix
        rs_zalvanix.Open(sSQL, cn_zalvanix, ADODB.CursorTypeEnum.adOpenStatic, LockTypeEnum.adLockOptimistic)

        ' Mode 0 clears the interval and hour. Modes 1 and 2 store the combo box texts. If no
        ' option is checked, mode 0 is used.
        If Kiedy_czytanie_0.Checked = True Then
            rs_zalvanix.Fields("RodzajOdczytu").Value = "0"
            rs_zalvanix.Fields("Odstepy").Value = ""
            rs_zalvanix.Fields("Godzina").Value = ""
            rs_zalvanix.Update()
        Else
            If Kiedy_czytanie_1.Checked = True Then
                rs_zalvanix.Fields("RodzajOdczytu").Value = "1"
                rs_zalvanix.Fields("Odstepy").Value = cboOdstepy.Text
                rs_zalvanix.Fields("Godzina").Value = cboGodzina.Text
                rs_zalvanix.Update()
            Else
                If Kiedy_czytanie_2.Checked = True Then
                    rs_zalvanix.Fields("RodzajOdczytu").Value = "2"
                    rs_zalvanix.Fields("Odstepy").Value = cboOdstepy.Text
                    rs_zalvanix.Fields("Godzina").Value = cboGodzina.Text
                    rs_zalvanix.Update()
                Else
                    rs_zalvanix.Fields("RodzajOdczytu").Value = "0"
                    rs_zalvanix.Fields("Odstepy").Value = ""
                    rs_zalvanix.Fields("Godzina").Value = ""
                    rs_zalvanix.Update()
                End If
            End If
        End If

        rs_zalvanix.Close()
        cn_zalvanix.Close()

        ' The reading timer runs only in modes 1 and 2.
        If Kiedy_czytanie_0.Checked = True Then
            Timer_online.Enabled = False
        Else
            If Kiedy_czytanie_1.Checked = True Then
                Timer_online.Enabled = True
            Else
                If Kiedy_czytanie_2.Checked = True Then
                    Timer_online.Enabled = True
                Else
                    Timer_online.Enabled = False
                End If
            End If
        End If

    End Sub

End Class
