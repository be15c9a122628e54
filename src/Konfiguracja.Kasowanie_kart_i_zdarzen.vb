' Erases card and event memory on the controller and fills the gate list, with two CRC-CCITT
' routines that leave their result in the shared CRC_H and CRC_L fields. Erasing for the DS2400,
' DS2401 and DS2405 buttons goes through Kasowanie_kart or Kasowanie_zdarzen, which send the LAN
' commands only when TransmBR is "LAN". Card erasing starts Timer_kasowanie_kart, which advances
' the Tasma progress bar and reports completion when it reaches Maximum. The DS2440 buttons call
' the X_ routines directly. Wpisz_nazwy_bramek reloads the Parametr grid from the gate table.
Partial Public Class Konfiguracja
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Joins the sixteen Od*A fields into one hex string and runs it bit by bit through a CRC
    ''' register, leaving the high byte in CRC_H and the low byte in CRC_L; On Error Resume Next
    ''' lets a bad pair pass without stopping the loop.
    ''' </summary>
    Private Sub LICZENIE_CCITT_HEX() ' Liczenie sumy kontrolnej CCITT
        On Error Resume Next
        Dim ile As Integer, kk As Int16
        ' Tworzenie liczby CCITT
        Dim Tablica_Temp(15) As String
        Tablica_Temp(0) = Od1A
        Tablica_Temp(1) = Od2A
        Tablica_Temp(2) = Od3A
        Tablica_Temp(3) = Od4A
        Tablica_Temp(4) = Od5A
        Tablica_Temp(5) = Od6A
        Tablica_Temp(6) = Od7A
        Tablica_Temp(7) = Od8A
        Tablica_Temp(8) = Od9A
        Tablica_Temp(9) = Od10A
        Tablica_Temp(10) = Od11A
        Tablica_Temp(11) = Od12A
        Tablica_Temp(12) = Od13A
        Tablica_Temp(13) = Od14A
        Tablica_Temp(14) = Od15A
        Tablica_Temp(15) = Od16A
        Dim Ramka, bajt As String

        ' The fields are joined with no separator, so a field of odd length would shift every
        ' later byte boundary by one character.
        Ramka = Join(Tablica_Temp, "")

        ' Both bytes set to 255 give the register a starting value of 0xFFFF.
        CRC_H = 255
        CRC_L = 255
        ' Four zero characters add two zero bytes, which are shifted through the register after
        ' the data. LICZENIE_CCITT_ZALVANIX does not add these.
        Ramka = Ramka & "0000"
        ile = Len(Ramka)
        kk = 1
Znak:
        ' kk walks 1-based string positions in steps of two, one byte per step; bajt holds decimal
        ' text, so the later comparisons and arithmetic rely on implicit numeric conversion.
        bajt = Mid(Ramka, kk, 2)
        bajt = CStr(Hex_Dec(bajt))

        Dim jj As Int16

        jj = 8
Bit:
        ' XOR with 0x88 and 0x10 before the left shift has the same effect as XOR with 0x1021
        ' after it.
        If (CRC_H > 127) Then
            CRC_H = CRC_H Xor 136
            CRC_L = CRC_L Xor 16
            If (CRC_L > 127) Then
                CRC_H = CRC_H * 2 Mod 256
                CRC_H = CRC_H + 1
            Else
                CRC_H = CRC_H * 2 Mod 256
            End If
            ' In this branch the incoming data bit is stored inverted, which supplies the low 1 of
            ' 0x1021.
            If (bajt > 127) Then
                CRC_L = CRC_L * 2 Mod 256
            Else
                CRC_L = CRC_L * 2 Mod 256
                CRC_L = CRC_L + 1
            End If
        Else
            CRC_H = CRC_H Xor 0
            CRC_L = CRC_L Xor 0
            If (CRC_L > 127) Then
                CRC_H = CRC_H * 2 Mod 256
                CRC_H = CRC_H + 1
            Else
                CRC_H = CRC_H * 2 Mod 256
            End If
            If (bajt > 127) Then
                CRC_L = CRC_L * 2 Mod 256
                CRC_L = CRC_L + 1
            Else
                CRC_L = CRC_L * 2 Mod 256
            End If
        End If
        ' Moves the next data bit into position 7 for the following test; Mod 256 keeps it a
        ' single byte.
        bajt = (bajt * 2) Mod 256
        jj = jj - 1
        If (jj > 0) Then GoTo Bit
        kk = kk + 2
        ' With six characters, kk takes 1, 3 and 5, then 7 ends the loop; an odd length would
        ' leave a final single-character pair.
        If (kk < ile) Then GoTo Znak
    End Sub


    ''' <summary>
    ''' Runs the same register steps as LICZENIE_CCITT_HEX over LiczbaCCITTdoPoliczenia exactly as
    ''' given, with the result in CRC_H and CRC_L.
    ''' </summary>
    Private Sub LICZENIE_CCITT_ZALVANIX() ' Liczenie sumy kontrolnej CCITT
        On Error Resume Next
        Dim ile As Integer, kk As Int16
        Dim bajt As String
        CRC_H = 255 : CRC_L = 255
        ' The first pair is processed before the length check, so even an empty string runs one
        ' pass of eight bit steps.
        ile = Len(LiczbaCCITTdoPoliczenia)
        kk = 1
Znak:
        bajt = Mid(LiczbaCCITTdoPoliczenia, kk, 2)
        bajt = CStr(Hex_Dec(bajt))

        Dim jj As Int16

        jj = 8
Bit:
        If (CRC_H > 127) Then
            CRC_H = CRC_H Xor 136
            CRC_L = CRC_L Xor 16
            If (CRC_L > 127) Then
                CRC_H = CRC_H * 2 Mod 256
                CRC_H = CRC_H + 1
            Else
                CRC_H = CRC_H * 2 Mod 256
            End If
            If (bajt > 127) Then
                CRC_L = CRC_L * 2 Mod 256
            Else
                CRC_L = CRC_L * 2 Mod 256
                CRC_L = CRC_L + 1
            End If
        Else
            CRC_H = CRC_H Xor 0
            CRC_L = CRC_L Xor 0
            If (CRC_L > 127) Then
                CRC_H = CRC_H * 2 Mod 256
                CRC_H = CRC_H + 1
            Else
                CRC_H = CRC_H * 2 Mod 256
            End If
            If (bajt > 127) Then
                CRC_L = CRC_L * 2 Mod 256
                CRC_L = CRC_L + 1
            Else
                CRC_L = CRC_L * 2 Mod 256
            End If
        End If
        bajt = (bajt * 2) Mod 256
        jj = jj - 1
        If (jj > 0) Then GoTo Bit
        kk = kk + 2
        If (kk < ile) Then GoTo Znak
    End Sub

    ''' <summary>
    ''' Rebuilds the Parametr grid from the gate table in Lp order, one row per record that has a
    ''' number.
    ''' </summary>
    Private Sub Wpisz_nazwy_bramek()
        On Error GoTo Blad
        Parametr.Rows.Clear()

        Dim sql As String = "SELECT * FROM gate ORDER BY Lp"
        Dim cn As ADODB.Connection
        Dim RS As ADODB.Recordset
        cn = New ADODB.Connection
        cn.Open(string_bazy)
        RS = New ADODB.Recordset

        RS.ActiveConnection = cn
        RS.Open(sql, cn, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockOptimistic)

        'Czytanie
        While (RS.EOF = False)

            ' Prefixing "A" makes an empty Num compare equal to "A", so those records are skipped
            ' without being added.
            If ("A" & RS.Fields("Num").Value = "A") Then GoTo koniec

            ' A "B" status adds the status column too; the checkbox is rewritten on every row, so
            ' it ends up showing the last row added.
            If ("A" & RS.Fields("Status").Value = "AB") Then
                ch_Linia_zablokowana.Checked = True
                Parametr.Rows.Add(RS.Fields("Num").Value, RS.Fields("Nazwa").Value, RS.Fields("Status").Value)
            Else
                ch_Linia_zablokowana.Checked = False
                Parametr.Rows.Add(RS.Fields("Num").Value, RS.Fields("Nazwa").Value)
            End If

koniec:
            RS.MoveNext()
        End While

        RS.Close()
        cn.Close()
        Exit Sub
' Closes the connection if it is still open, then shows the error text.
Blad:
        If cn IsNot Nothing AndAlso cn.State <> ADODB.ObjectStateEnum.adStateClosed Then cn.Close()
        MsgBox(Err.Description, MsgBoxStyle.Critical, "Zalvanix")
    End Sub


    ''' <summary>
    ''' The DS2400, DS2401 and DS2405 event buttons all share Kasowanie_zdarzen.
    ''' </summary>
    Private Sub DS2400_kasowanie_zdarzen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DS2400_kasowanie_zdarzen.Click
        On Error Resume Next
        Kasowanie_zdarzen()
    End Sub

    Private Sub DS2401_kasowanie_zdarzen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DS2401_kasowanie_zdarzen.Click
        On Error Resume Next
        Kasowanie_zdarzen()
    End Sub

    Private Sub DS2405_kasowanie_zdarzen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DS2405_kasowanie_zdarzen.Click
        On Error Resume Next
        Kasowanie_zdarzen()
    End Sub

    ''' <summary>
    ''' The success message is shown even if the RAM erase raised an error, because On Error Resume
    ''' Next hides it.
    ''' </summary>
    Private Sub DS2440_kasowanie_zdarzen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DS2440_kasowanie_zdarzen.Click
        On Error Resume Next
        X_Kasowanie_Zdarzen_RAM()
        MsgBox("Pamięć zdarzeń została skasowana", MsgBoxStyle.Information, "Zalvanix")
    End Sub

    Private Sub DS2400_kasowanie_kart_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DS2400_kasowanie_kart.Click
        On Error Resume Next
        Kasowanie_kart()
    End Sub
    Private Sub DS2401_kasowanie_kart_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DS2401_kasowanie_kart.Click
        On Error Resume Next
        Kasowanie_kart()
    End Sub
    Private Sub DS2405_kasowanie_kart_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DS2405_kasowanie_kart.Click
        On Error Resume Next
        Kasowanie_kart()
    End Sub


    Private Sub DS2440_kasowanie_kart_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DS2440_kasowanie_kart.Click
        On Error Resume Next
        Dim ok As Int32 = 0
        ok = MsgBox("UWAGA:" & vbNewLine & "program skasuje pamięć kart kontrolera" & vbNewLine & _
                    "konieczne będzie ponowne wpisanie kart", MsgBoxStyle.OkCancel, "Zalvanix")
        ' Cancel leaves the card memory untouched.
        If ok = MsgBoxResult.Ok Then
            X_Kasowanie_Kart() ' Kasowanie kart 
        End If
    End Sub

    ''' <summary>
    ''' Each tick moves the bar one step; at Maximum the timer stops, the bar resets and completion
    ''' is reported.
    ''' </summary>
    Private Sub Timer_kasowanie_kart_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer_kasowanie_kart.Tick
        On Error Resume Next
        Application.DoEvents()
        Tasma.Value = Tasma.Value + 1
        If Tasma.Value = Tasma.Maximum Then
            Timer_kasowanie_kart.Enabled = False
            Tasma.Value = 0
            MsgBox("Polecenie wykonane", MsgBoxStyle.Information, "Zalvanix")
        End If
    End Sub

    Private Sub Kasowanie_kart()
        On Error Resume Next
        ' The button result is stored as text and converted back for the comparison with vbYes.
        Dim odpowiedz As String = MsgBox("Kasowanie pamięci będzie trwać 60 sekund. Czy chcesz kontynuować ?", MsgBoxStyle.YesNo, "Zalvanix")
        If odpowiedz <> vbYes Then Exit Sub
        ' Starting at 3 with a maximum of 120 gives 117 timer ticks before the completion message.
        Tasma.Maximum = 120
        Tasma.Value = 3
        ' The erase command is sent only over LAN, but the progress timer starts for any
        ' transport.
        If TransmBR = "LAN" Then Kasowanie_Kart_LAN() ' Kasowanie kart
        Timer_kasowanie_kart.Enabled = True
    End Sub

    Private Sub Kasowanie_zdarzen()
        On Error Resume Next
        ' The completion message appears whatever the transport, even when nothing was sent.
        If TransmBR = "LAN" Then Kasowanie_Zdarzen_LAN() ' Kasowanie zdarzeń 
        MsgBox("Polecenie wykonane", MsgBoxStyle.Information, "Zalvanix")
    End Sub

End Class
