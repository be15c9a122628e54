' Reads gate table rows through ADODB. For each LAN device it sends a time-set command, a line
' test, or both, and writes the outcome into the matching row of the Parametr grid: status, device
' date and time, event count and percent full. Each method first copies the row's columns into
' shared form fields (TransmBR, AdresBR, TypBR, the Par values) and only then calls the LAN
' routines. Those routines report back through the Od fields and Blad_Odczytu_Danych, which are
' read right after the calls. Type E4 devices go through the _X routines and use three-byte
' counters; other LAN types use a two-byte counter.
Imports ADODB

Partial Public Class Zdarzenia
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Walks every gate row and repeats the single-device logic for each one. Grid row i is
    ''' highlighted yellow while its device is handled and turned white afterwards. The result cells
    ''' go to row Ktora, which comes from the Num column.
    ''' </summary>
    Private Sub Ustaw_czas_wszystkie()
        ' Any error is skipped, such as a missing row, so the loop can end with cells left
        ' unchanged instead of stopping. A failed open ends the method: the loop test on a closed
        ' recordset would fail and run the body again on every pass.
        On Error Resume Next
        Dim sSQL As String = "SELECT * FROM gate ORDER By Lp"
        Err.Clear()
        Dim db As New ADODB.Connection
        db.Open(Zmienne_publiczne.string_bazy)
        Dim rs As New ADODB.Recordset
        rs.ActiveConnection = db
        rs.Open(sSQL, db, CursorTypeEnum.adOpenStatic, LockTypeEnum.adLockOptimistic)
        If Err.Number <> 0 Then
            db.Close()
            Exit Sub
        End If
        ' i counts recordset positions in Lp order and picks the grid row to highlight.
        Dim i As Integer
        i = 0
        Do While Not rs.EOF()
            Parametr.Rows(i).Selected = True
            Parametr.Rows(i).DefaultCellStyle.BackColor = Color.Yellow
            Parametr.Rows(i).Selected = False
            ' Refresh repaints at once, so the yellow row shows while the network calls below hold
            ' the UI thread.
            Parametr.Refresh()
            Ktora = rs.Fields("Num").Value
            TransmBR = rs.Fields("Transmisja").Value
            AdresBR = rs.Fields("Adres").Value
            NazwaBR = rs.Fields("Nazwa").Value
            StatusBR = rs.Fields("Status").Value
            TypBR = rs.Fields("Typ").Value
            Par_Prz = rs.Fields("Par1").Value
            Par_Max = rs.Fields("Par2").Value
            Par_Rez = rs.Fields("Par3").Value
            Par_Prg = rs.Fields("Par4").Value
            Par_Blo = rs.Fields("Par5").Value
            Par_Baj = rs.Fields("Par6").Value
            ' The read-error flag is cleared for each device, so an earlier device's failure
            ' cannot mark this one ERR.
            Blad_Odczytu_Danych = "nie"
            ' Only a Status of exactly "B" skips contact with the device. Its row shows "B" and
            ' its other cells are blanked.
            If "A" & rs.Fields("Status").Value = "AB" Then
                Parametr.Rows(Ktora).Cells("Status").Value = "B"
                Parametr.Rows(Ktora).Cells("Data").Value = ""
                Parametr.Rows(Ktora).Cells("Godzina").Value = ""
                Parametr.Rows(Ktora).Cells("Zdarzen").Value = ""
                Parametr.Rows(Ktora).Cells("Zajeta").Value = ""
            Else
                ' Rows whose transmission is not "LAN" match no branch, so their result cells keep
                ' whatever they held before.
                If TransmBR = "LAN" Then
                    If TypBR = "E4" Then

                        ' E4 devices get the time set and are tested straight away, with no pause
                        ' in between.
                        Ustaw_Czas_LAN_X()
                        Test_linii_LAN_X()
                        ' Success needs both a first reply byte of "EB" and no read error.
                        ' Anything else blanks the row and marks it ERR.
                        If Od1A = "EB" And Blad_Odczytu_Danych = "nie" Then
                            Parametr.Rows(Ktora).Cells("Status").Value = "OK"
                            ' "20" is put in front of the two-character year string from Od6A, so
                            ' the date reads as a four-digit year, then month and day.
                            Parametr.Rows(Ktora).Cells("Data").Value = "20" & Od6A & "-" & Od7A & "-" & Od8A
                            Parametr.Rows(Ktora).Cells("Godzina").Value = Od9A & ":" & Od10A
                            Dim ile_zaj As Integer
                            ile_zaj = 0
                            ' Od12..Od14 form one big-endian 24-bit number, which is divided by 16
                            ' and rounded by CInt. For example, Od12=1, Od13=0, Od14=0 gives
                            ' 65536/16 = 4096.
                            ile_zaj = CInt((Od12 * 256 * 256 + Od13 * 256 + Od14) / 16)
                            Dim ile_pam As Integer
                            ile_pam = 0
                            ile_pam = CInt((Od21 * 256 * 256 + Od22 * 256 + Od23) / 16)
                            ' Zdarzen shows the sum of both counters, built the same way from
                            ' Od12..Od14 and Od21..Od23.
                            Parametr.Rows(Ktora).Cells("Zdarzen").Value = ile_zaj + ile_pam
                            ' A percentage is shown only while the second counter is zero;
                            ' otherwise Zajeta is left blank. With the 4096 above, 4096*100 \ 8192
                            ' gives "50 %".
                            If ile_pam = 0 Then
                                Parametr.Rows(Ktora).Cells("Zajeta").Value = ((Od12 * 256 * 256 + Od13 * 256 + Od14) / 16 * 100) \ 8192 & " %"
                            Else
                                Parametr.Rows(Ktora).Cells("Zajeta").Value = ""
                            End If
                        Else
                            Parametr.Rows(Ktora).Cells("Status").Value = "ERR"
                            Parametr.Rows(Ktora).Cells("Data").Value = ""
                            Parametr.Rows(Ktora).Cells("Godzina").Value = ""
                            Parametr.Rows(Ktora).Cells("Zdarzen").Value = ""
                            Parametr.Rows(Ktora).Cells("Zajeta").Value = ""
                        End If
                    Else
                        Ustaw_Czas_LAN()
                        ' Non-E4 devices wait 1.5 seconds after the time-set command before the
                        ' line test runs.
                        Sleep(1500)
                        Test_linii_LAN()
                        If Od1A = "EB" And Blad_Odczytu_Danych = "nie" Then
                            Parametr.Rows(Ktora).Cells("Status").Value = "OK"
                            Parametr.Rows(Ktora).Cells("Data").Value = "20" & Od6A & "-" & Od7A & "-" & Od8A
                            Parametr.Rows(Ktora).Cells("Godzina").Value = Od9A & ":" & Od10A

                            ' A two-byte little-endian value (Od5 high, Od4 low) is divided by 8.
                            ' For Od5=16, Od4=0 that is 4096/8 = 512. Because "/" yields a Double,
                            ' a value not divisible by 8 shows a fraction.
                            Parametr.Rows(Ktora).Cells("Zdarzen").Value = (Od5 * 256 + Od4) / 8
                            ' 512*100 \ 4096 = 12, so the cell reads "12 %"; the "\" drops the
                            ' remainder.
                            Parametr.Rows(Ktora).Cells("Zajeta").Value = ((Od5 * 256 + Od4) / 8 * 100) \ 4096 & " %"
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
            Parametr.Rows(i).DefaultCellStyle.BackColor = Color.White
            Parametr.Refresh()
            i = i + 1
            rs.MoveNext()
        Loop
        ' The recordset and connection are closed only once the loop has passed the last row.
        rs.Close()
        db.Close()

    End Sub

    ''' <summary>
    ''' Does the same work as the loop, but for the single device whose Num equals Ktora, which the
    ''' caller must set first. It also loads the Ln0..Ln7 names into Nazwa0..Nazwa7. Unlike
    ''' Ustaw_czas_wszystkie, it has no early exit when the open fails.
    ''' </summary>
    Private Sub Ustaw_czas_jedna()
        On Error Resume Next
        ' LIKE with no wildcard matches the exact Num, so Ktora = 1 does not also match 10 to 19.
        Dim sSQL As String = "SELECT * FROM gate WHERE [Num] LIKE '" & Ktora & "' "
        Blad_Odczytu_Danych = "nie"
        Dim db As New ADODB.Connection
        db.Open(Zmienne_publiczne.string_bazy)
        Dim rs As New ADODB.Recordset
        rs.ActiveConnection = db
        rs.Open(sSQL, db, CursorTypeEnum.adOpenStatic, LockTypeEnum.adLockOptimistic)
        TransmBR = rs.Fields("Transmisja").Value
        AdresBR = rs.Fields("Adres").Value
        NazwaBR = rs.Fields("Nazwa").Value
        StatusBR = rs.Fields("Status").Value
        TypBR = rs.Fields("Typ").Value
        Par_Prz = rs.Fields("Par1").Value
        Par_Max = rs.Fields("Par2").Value
        Par_Rez = rs.Fields("Par3").Value
        Par_Prg = rs.Fields("Par4").Value
        Par_Blo = rs.Fields("Par5").Value
        Par_Baj = rs.Fields("Par6").Value
        Nazwa0 = rs.Fields("Ln0").Value
        Nazwa1 = rs.Fields("Ln1").Value
        Nazwa2 = rs.Fields("Ln2").Value
        Nazwa3 = rs.Fields("Ln3").Value
        Nazwa4 = rs.Fields("Ln4").Value
        Nazwa5 = rs.Fields("Ln5").Value
        Nazwa6 = rs.Fields("Ln6").Value
        Nazwa7 = rs.Fields("Ln7").Value
        ' Od1..Od16 and their string forms are cleared before the device is contacted. That way
        ' the "EB" check below can only pass on values written during this call.
        Od1 = 0 : Od2 = 0 : Od3 = 0 : Od4 = 0 : Od5 = 0 : Od6 = 0 : Od7 = 0 : Od8 = 0 : Od9 = 0 : Od10 = 0
        Od11 = 0 : Od12 = 0 : Od13 = 0 : Od14 = 0 : Od15 = 0 : Od16 = 0
        Od1A = "" : Od2A = "" : Od3A = "" : Od4A = "" : Od5A = "" : Od6A = "" : Od7A = "" : Od8A = "" : Od9A = "" : Od10A = ""
        Od11A = "" : Od12A = "" : Od13A = "" : Od14A = "" : Od15A = "" : Od16A = ""
        If "A" & rs.Fields("Status").Value = "AB" Then
            Parametr.Rows(Ktora).Cells("Status").Value = "B"
            Parametr.Rows(Ktora).Cells("Data").Value = ""
            Parametr.Rows(Ktora).Cells("Godzina").Value = ""
            Parametr.Rows(Ktora).Cells("Zdarzen").Value = ""
            Parametr.Rows(Ktora).Cells("Zajeta").Value = ""
        Else

            If TransmBR = "LAN" Then
                If TypBR = "E4" Then

                    Ustaw_Czas_LAN_X()
                    Test_linii_LAN_X()

                    If Od1A = "EB" And Blad_Odczytu_Danych = "nie" Then
                        Parametr.Rows(Ktora).Cells("Status").Value = "OK"
                        Parametr.Rows(Ktora).Cells("Data").Value = "20" & Od6A & "-" & Od7A & "-" & Od8A
                        Parametr.Rows(Ktora).Cells("Godzina").Value = Od9A & ":" & Od10A
                        Dim ile_zaj1 As Integer
                        ile_zaj1 = 0
                        ile_zaj1 = CInt((Od12 * 256 * 256 + Od13 * 256 + Od14) / 16)
                        Dim ile_pam As Integer
                        ile_pam = 0
                        ile_pam = CInt((Od21 * 256 * 256 + Od22 * 256 + Od23) / 16)
                        Parametr.Rows(Ktora).Cells("Zdarzen").Value = ile_zaj1 + ile_pam
                        If ile_pam = 0 Then
                            Parametr.Rows(Ktora).Cells("Zajeta").Value = ((Od12 * 256 * 256 + Od13 * 256 + Od14) / 16 * 100) \ 8192 & " %"
                        Else
                            Parametr.Rows(Ktora).Cells("Zajeta").Value = ""
                        End If
                    Else
                        Parametr.Rows(Ktora).Cells("Status").Value = "ERR"
                        Parametr.Rows(Ktora).Cells("Data").Value = ""
                        Parametr.Rows(Ktora).Cells("Godzina").Value = ""
                        Parametr.Rows(Ktora).Cells("Zdarzen").Value = ""
                        Parametr.Rows(Ktora).Cells("Zajeta").Value = ""
                    End If

                Else
                    ' Same 1.5-second pause between setting the time and testing the line as in
                    ' the loop version.
                    Ustaw_Czas_LAN()
                    Sleep(1500)
                    Test_linii_LAN()

                    If Od1A = "EB" And Blad_Odczytu_Danych = "nie" Then
                        Parametr.Rows(Ktora).Cells("Status").Value = "OK"
                        Parametr.Rows(Ktora).Cells("Data").Value = "20" & Od6A & "-" & Od7A & "-" & Od8A
                        Parametr.Rows(Ktora).Cells("Godzina").Value = Od9A & ":" & Od10A
                        Parametr.Rows(Ktora).Cells("Zdarzen").Value = (Od5 * 256 + Od4) / 8
                        Parametr.Rows(Ktora).Cells("Zajeta").Value = ((Od5 * 256 + Od4) / 8 * 100) \ 4096 & " %"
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
        ' The row background is reset to white whichever branch ran, including the "B" and ERR
        ' paths.
        Parametr.Rows(Ktora).DefaultCellStyle.BackColor = Color.White
        Parametr.Refresh()
        rs.Close()
        db.Close()
        ' Both ADODB objects are closed above and then dropped here.
        db = Nothing
        rs = Nothing

    End Sub
    ''' <summary>
    ''' Checks one device (Num = Ktora) without setting its time, so neither branch pauses. Only the
    ''' columns that choose the branch are loaded; the Par and Ln values are not.
    ''' </summary>
    Private Sub Sprawdz_jedna()
        On Error Resume Next
        Blad_Odczytu_Danych = "nie"
        Dim sSQL As String = "SELECT * FROM gate WHERE [Num] LIKE '" & Ktora & "' "
        Dim db As New ADODB.Connection
        db.Open(Zmienne_publiczne.string_bazy)
        Dim rs As New ADODB.Recordset
        rs.ActiveConnection = db
        rs.Open(sSQL, db, CursorTypeEnum.adOpenStatic, LockTypeEnum.adLockOptimistic)
        TransmBR = rs.Fields("Transmisja").Value
        AdresBR = rs.Fields("Adres").Value
        NazwaBR = rs.Fields("Nazwa").Value
        StatusBR = rs.Fields("Status").Value
        TypBR = rs.Fields("Typ").Value
        Od1 = 0 : Od2 = 0 : Od3 = 0 : Od4 = 0 : Od5 = 0 : Od6 = 0 : Od7 = 0 : Od8 = 0 : Od9 = 0 : Od10 = 0
        Od11 = 0 : Od12 = 0 : Od13 = 0 : Od14 = 0 : Od15 = 0 : Od16 = 0
        Od1A = "" : Od2A = "" : Od3A = "" : Od4A = "" : Od5A = "" : Od6A = "" : Od7A = "" : Od8A = "" : Od9A = "" : Od10A = ""
        Od11A = "" : Od12A = "" : Od13A = "" : Od14A = "" : Od15A = "" : Od16A = ""
        If "A" & rs.Fields("Status").Value = "AB" Then
            Parametr.Rows(Ktora).Cells("Status").Value = "B"
            Parametr.Rows(Ktora).Cells("Data").Value = ""
            Parametr.Rows(Ktora).Cells("Godzina").Value = ""
            Parametr.Rows(Ktora).Cells("Zdarzen").Value = ""
            Parametr.Rows(Ktora).Cells("Zajeta").Value = ""
        Else
            If TransmBR = "LAN" Then
                If TypBR = "E4" Then
                    Test_linii_LAN_X()
                    If Od1A = "EB" And Blad_Odczytu_Danych = "nie" Then
                        Parametr.Rows(Ktora).Cells("Status").Value = "OK"
                        Parametr.Rows(Ktora).Cells("Data").Value = "20" & Od6A & "-" & Od7A & "-" & Od8A
                        Parametr.Rows(Ktora).Cells("Godzina").Value = Od9A & ":" & Od10A
                        Dim ile_zaj As Integer
                        ile_zaj = 0
                        ile_zaj = CInt((Od12 * 256 * 256 + Od13 * 256 + Od14) / 16)
                        Dim ile_pam As Integer
                        ile_pam = 0
                        ile_pam = CInt((Od21 * 256 * 256 + Od22 * 256 + Od23) / 16)
                        Parametr.Rows(Ktora).Cells("Zdarzen").Value = ile_zaj + ile_pam

                        ' Od5A picks the percentage formula. With "00", only the first counter is
                        ' used against 8192: 4096*100 \ 8192 = 50 %. Otherwise, the sum of both
                        ' counters is used against 500000: 200000 + 50000 gives 25000000 \ 500000
                        ' = 50 %.
                        If Od5A = "00" Then
                            Parametr.Rows(Ktora).Cells("Zajeta").Value = (ile_zaj * 100) \ 8192 & " %"
                        Else
                            Parametr.Rows(Ktora).Cells("Zajeta").Value = ((ile_zaj + ile_pam) * 100) \ 500000 & " %"
                        End If
                    Else
                        Parametr.Rows(Ktora).Cells("Status").Value = "ERR"
                        Parametr.Rows(Ktora).Cells("Data").Value = ""
                        Parametr.Rows(Ktora).Cells("Godzina").Value = ""
                        Parametr.Rows(Ktora).Cells("Zdarzen").Value = ""
                        Parametr.Rows(Ktora).Cells("Zajeta").Value = ""
                    End If

                Else
                    ' The non-E4 test runs on its own, so Zdarzen and Zajeta come from the Od4/Od5
                    ' values that this test alone leaves behind.
                    Test_linii_LAN()
                    If Od1A = "EB" And Blad_Odczytu_Danych = "nie" Then
                        Parametr.Rows(Ktora).Cells("Status").Value = "OK"
                        Parametr.Rows(Ktora).Cells("Data").Value = "20" & Od6A & "-" & Od7A & "-" & Od8A
                        Parametr.Rows(Ktora).Cells("Godzina").Value = Od9A & ":" & Od10A
                        Parametr.Rows(Ktora).Cells("Zdarzen").Value = (Od5 * 256 + Od4) / 8
                        Parametr.Rows(Ktora).Cells("Zajeta").Value = ((Od5 * 256 + Od4) / 8 * 100) \ 4096 & " %"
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
        ' The row colour is not changed here; only the recordset and connection are closed.
        rs.Close()
        db.Close()

    End Sub

End Class
