' Holds two jobs of the configuration form. Closing the form saves the chosen event-reading
' program into the info table and saves the card-reader and port choices to the registry.
' Ustaw_Czas_LAN sends an 18-byte clock frame over UDP port 1007 to AdresBR and waits for an
' 18-byte reply whose last two fields must match CRC_H and CRC_L. A Receivedata thread and the
' wait loop share Przyszlo_LAN, which is cleared before each send. Parsed reply fields go into the
' shared Od1–Od18 values, and failure is reported in Blad_Odczytu_Danych.
Imports ADODB
Imports System.Threading
Imports System.Net
Imports System.Text
Imports System.IO.Ports
Imports System.Data.OleDb
Partial Public Class Konfiguracja
    Inherits System.Windows.Forms.Form

    '------------------------------------------------------------------

    Private Sub Klawisz_Koniec_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Klawisz_Koniec.Click
        ' Errors are ignored, so a failed database or registry step is skipped and the form still
        ' closes.
        On Error Resume Next
        Dim SQL As String
        ' Only the record the recordset opens on, the one with the lowest Lp, is changed.
        SQL = "SELECT * FROM info ORDER By Lp"
        Dim Baza As New Connection
        Baza.Open(string_bazy)
        Dim Paczka As New Recordset
        Paczka.ActiveConnection = Baza : Paczka.Open(SQL, Baza, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockOptimistic)
        If zdarzenia_Rcp_Txt.Checked Then
            Paczka.Fields("CzytaProgram").Value = "TRX"
        ElseIf zdarzenia_DS3000.Checked Then
            Paczka.Fields("CzytaProgram").Value = "DS"
        ElseIf zdarzenia_RCP.Checked Then
            Paczka.Fields("CzytaProgram").Value = "RCP"
        Else
            ' When no program option is checked, the value falls back to DS.
            Paczka.Fields("CzytaProgram").Value = "DS"
        End If
        Paczka.Update() : Paczka.Close() : Baza.Close()

        ' Reader settings are written only for the none and USB choices; any other choice leaves
        ' the stored reader values untouched.
        If CzKart_BRAK.Checked Then
            SaveSetting("Zalvanix", "Properties", "RodzajCzytnika", "0")
            SaveSetting("Zalvanix", "Properties", "PortCz", "0")
            SaveSetting("Zalvanix", "Properties", "Czytnikkart", "")
        ElseIf CzKart_USB.Checked Then
            SaveSetting("Zalvanix", "Properties", "RodzajCzytnika", "3")
            SaveSetting("Zalvanix", "Properties", "PortCz", cboPortCz.Text)
            SaveSetting("Zalvanix", "Properties", "CzytnikKart", "")
        End If

        ' Port and PortUSB are saved whichever reader was picked.
        SaveSetting("Zalvanix", "Properties", "Port", cboPort.Text)
        SaveSetting("Zalvanix", "Properties", "PortUSB", PortUSB)

        Me.Close()
    End Sub

    Private Sub Ustaw_Czas_LAN()
        On Error Resume Next
        ' Client binds local port 1007. Every exit path rebinds it, so the socket is left open
        ' after the method returns.
        Client = New Sockets.UdpClient(1007)
        Dim Poprawny_odczyt As Integer
        Przyszlo_LAN = "" : Blad_Odczytu_Danych = "nie"
        Dim Bajty_zapytania As Byte()
        ' Counts retries, from 0 up to 3.
        Poprawny_odczyt = "0"

        ' Four progress steps: the first attempt plus three retries.
        Tasma.Maximum = 4
        Tasma.Value = 1

PONOW_WYSLANIE:
        ' Reply values are cleared on every attempt, so values from an earlier reply cannot pass
        ' the CRC check below.
        Od1 = 0 : Od2 = 0 : Od3 = 0 : Od4 = 0 : Od5 = 0 : Od6 = 0 : Od7 = 0 : Od8 = 0 : Od9 = 0 : Od10 = 0
        Od11 = 0 : Od12 = 0 : Od13 = 0 : Od14 = 0 : Od15 = 0 : Od16 = 0 : Od17 = 0 : Od18 = 0
        Od1A = "" : Od2A = "" : Od3A = "" : Od4A = "" : Od5A = "" : Od6A = "" : Od7A = "" : Od8A = "" : Od9A = "" : Od10A = ""
        Od11A = "" : Od12A = "" : Od13A = "" : Od14A = "" : Od15A = "" : Od16A = "" : Od17A = "" : Od18A = ""
        Przyszlo_LAN = ""

        Dim Teraz As New System.DateTime
        Teraz = System.DateTime.Now

        ' Adding 100 zero-pads the value before Mid takes two digits. For example, minute 5
        ' becomes 105 and gives "05", and year 2024 becomes 2124 and gives "24". That two-digit
        ' text is what Hex_Dec receives.
        Rok_zegara = Hex_Dec(Mid(Teraz.Year + 100, 3, 2))  'Rok
        Mies_zegara = Hex_Dec(Mid(Teraz.Month + 100, 2, 2))  'Miesiac
        Dzien_zegara = Hex_Dec(Mid(Teraz.Day + 100, 2, 2)) 'Dzien
        Godz_zegara = Hex_Dec(Mid((Teraz.Hour + 100), 2, 2))  'Godzina
        Min_zegara = Hex_Dec(Mid(Teraz.Minute + 100, 2, 2))  'Minuta

        ' The weekday number times 32 is added to the month, which stays below 32. Monday adds 32
        ' and Saturday adds 192. Sunday matches no branch and leaves the month unchanged.
        If Teraz.DayOfWeek = DayOfWeek.Monday Then
            Mies_zegara = Mies_zegara + 32
        ElseIf Teraz.DayOfWeek = DayOfWeek.Tuesday Then
            Mies_zegara = Mies_zegara + 64
        ElseIf Teraz.DayOfWeek = DayOfWeek.Wednesday Then
            Mies_zegara = Mies_zegara + 96
        ElseIf Teraz.DayOfWeek = DayOfWeek.Thursday Then
            Mies_zegara = Mies_zegara + 128
        ElseIf Teraz.DayOfWeek = DayOfWeek.Friday Then
            Mies_zegara = Mies_zegara + 160
        ElseIf Teraz.DayOfWeek = DayOfWeek.Saturday Then
            Mies_zegara = Mies_zegara + 192
        ElseIf Teraz.DayOfWeek = 7 Then
            Mies_zegara = Mies_zegara
        End If

        ' The frame is three fixed header bytes, then Ktora, then five clock bytes, then the Par_
        ' settings as S10–S15 with S13 fixed at 0.
        S1 = &HEB : S2 = &HBB : S3 = &HAA : S4 = Ktora : S5 = Rok_zegara : S6 = Mies_zegara : S7 = Dzien_zegara : S8 = Godz_zegara : S9 = Min_zegara
        S10 = CInt(Par_Prz) : S11 = CInt(Par_Max) : S12 = CInt(Par_Rez) : S13 = 0 : S14 = CInt(Par_Blo) : S15 = CInt(Par_Baj)

        ' The checksum is the byte sum of S1–S15 modulo 256; a sum of 600 gives 88.
        S16 = (S1 + S2 + S3 + S4 + S5 + S6 + S7 + S8 + S9 + S10 + S11 + S12 + S13 + S14 + S15) Mod 256

        ' This runs before the frame is built because the frame's last two bytes are CRC_H and
        ' CRC_L.
        LICZENIE_CCITT()
        Przyszlo_LAN = ""
        Dim Poczatek_zapytania As String
        Dim [Do] As Integer

        Poczatek_zapytania = Chr(S1) & Chr(S2) & Chr(S3) & Chr(S4) & Chr(S5) & Chr(S6) & Chr(S7) & Chr(S8) & Chr(S9) & Chr(S10) & Chr(S11) & Chr(S12) & Chr(S13) & Chr(S14) & Chr(S15) & Chr(S16) & Chr(CRC_H) & Chr(CRC_L)
        Dim endpoint As New Net.IPEndPoint(IPAddress.Parse(AdresBR), 1007)

        ' A fresh receiver thread starts before each send and is aborted after the wait.
        Dim ThrRecvBR As New Threading.Thread(AddressOf Receivedata)
        ThrRecvBR.IsBackground = True
        ThrRecvBR.Start()

        Bajty_zapytania = Encoding.Default.GetBytes(Poczatek_zapytania)
        Client.Send(Bajty_zapytania, Bajty_zapytania.Length, endpoint)
        [Do] = "0"
        CzasStart = DateAndTime.Timer
        ' The wait lasts at most 2 seconds. Timer counts seconds since midnight, so the second
        ' condition ends the wait if Timer wraps back to zero.
        Do While CzasStart + 2 > DateAndTime.Timer AndAlso DateAndTime.Timer >= CzasStart - 1
            ' DoEvents keeps the form responsive and lets the progress bar repaint.
            Application.DoEvents()

            ' Parsing needs 36 characters starting at offset Do. Until they arrive, Do stays put
            ' and the loop keeps waiting.
            If Len(Przyszlo_LAN) > 35 + [Do] Then
                ' The three characters at Do are turned into unpadded Hex text, joined, and
                ' compared with "EBC". On a mismatch Do moves one character ahead, so the search
                ' slides through the buffer.
                If (Hex(Asc(Mid(Przyszlo_LAN, [Do] + 1, 1))) & Hex(Asc(Mid(Przyszlo_LAN, [Do] + 2, 1))) & Hex(Asc(Mid(Przyszlo_LAN, [Do] + 3, 1)))) = "EBC" Then
                    ' The 36 characters are read in 18 pairs. Each pair's two Hex strings are
                    ' joined into one field text.
                    Od1A = Hex(Asc(Mid(Przyszlo_LAN, [Do] + 1, 1))) & Hex(Asc(Mid(Przyszlo_LAN, [Do] + 2, 1)))
                    Od2A = Hex(Asc(Mid(Przyszlo_LAN, [Do] + 3, 1))) & Hex(Asc(Mid(Przyszlo_LAN, [Do] + 4, 1)))
                    Od3A = Hex(Asc(Mid(Przyszlo_LAN, [Do] + 5, 1))) & Hex(Asc(Mid(Przyszlo_LAN, [Do] + 6, 1)))
                    Od4A = Hex(Asc(Mid(Przyszlo_LAN, [Do] + 7, 1))) & Hex(Asc(Mid(Przyszlo_LAN, [Do] + 8, 1)))
                    Od5A = Hex(Asc(Mid(Przyszlo_LAN, [Do] + 9, 1))) & Hex(Asc(Mid(Przyszlo_LAN, [Do] + 10, 1)))
                    Od6A = Hex(Asc(Mid(Przyszlo_LAN, [Do] + 11, 1))) & Hex(Asc(Mid(Przyszlo_LAN, [Do] + 12, 1)))
                    Od7A = Hex(Asc(Mid(Przyszlo_LAN, [Do] + 13, 1))) & Hex(Asc(Mid(Przyszlo_LAN, [Do] + 14, 1)))
                    Od8A = Hex(Asc(Mid(Przyszlo_LAN, [Do] + 15, 1))) & Hex(Asc(Mid(Przyszlo_LAN, [Do] + 16, 1)))
                    Od9A = Hex(Asc(Mid(Przyszlo_LAN, [Do] + 17, 1))) & Hex(Asc(Mid(Przyszlo_LAN, [Do] + 18, 1)))
                    Od10A = Hex(Asc(Mid(Przyszlo_LAN, [Do] + 19, 1))) & Hex(Asc(Mid(Przyszlo_LAN, [Do] + 20, 1)))

                    Od11A = Hex(Asc(Mid(Przyszlo_LAN, [Do] + 21, 1))) & Hex(Asc(Mid(Przyszlo_LAN, [Do] + 22, 1)))
                    Od12A = Hex(Asc(Mid(Przyszlo_LAN, [Do] + 23, 1))) & Hex(Asc(Mid(Przyszlo_LAN, [Do] + 24, 1)))
                    Od13A = Hex(Asc(Mid(Przyszlo_LAN, [Do] + 25, 1))) & Hex(Asc(Mid(Przyszlo_LAN, [Do] + 26, 1)))
                    Od14A = Hex(Asc(Mid(Przyszlo_LAN, [Do] + 27, 1))) & Hex(Asc(Mid(Przyszlo_LAN, [Do] + 28, 1)))
                    Od15A = Hex(Asc(Mid(Przyszlo_LAN, [Do] + 29, 1))) & Hex(Asc(Mid(Przyszlo_LAN, [Do] + 30, 1)))
                    Od16A = Hex(Asc(Mid(Przyszlo_LAN, [Do] + 31, 1))) & Hex(Asc(Mid(Przyszlo_LAN, [Do] + 32, 1)))
                    Od17A = Hex(Asc(Mid(Przyszlo_LAN, [Do] + 33, 1))) & Hex(Asc(Mid(Przyszlo_LAN, [Do] + 34, 1)))
                    Od18A = Hex(Asc(Mid(Przyszlo_LAN, [Do] + 35, 1))) & Hex(Asc(Mid(Przyszlo_LAN, [Do] + 36, 1)))

                    Od1 = Hex_Dec(Od1A) : Od2 = Hex_Dec(Od2A) : Od3 = Hex_Dec(Od3A) : Od4 = Hex_Dec(Od4A) : Od5 = Hex_Dec(Od5A) : Od6 = Hex_Dec(Od6A)
                    Od7 = Hex_Dec(Od7A) : Od8 = Hex_Dec(Od8A) : Od9 = Hex_Dec(Od9A) : Od10 = Hex_Dec(Od10A)
                    Od11 = Hex_Dec(Od11A) : Od12 = Hex_Dec(Od12A) : Od13 = Hex_Dec(Od13A) : Od14 = Hex_Dec(Od14A) : Od15 = Hex_Dec(Od15A) : Od16 = Hex_Dec(Od16A)
                    Od17 = Hex_Dec(Od17A) : Od18 = Hex_Dec(Od18A)

                    ' This is called before the comparison below, which reads CRC_H and CRC_L.
                    LICZENIE_CCITT_HEX()
                    Exit Do
                End If
                [Do] = [Do] + 1
            End If
        Loop
        ' The receiver is stopped before the result is judged, whether a frame was parsed or the
        ' wait timed out.
        ThrRecvBR.Abort()
        ' The attempt succeeds only if the last two reply fields equal CRC_H and CRC_L. With no
        ' reply, Od17 and Od18 stay 0 from the reset.
        If Od17 = CRC_H And Od18 = CRC_L Then
            Poprawny_odczyt = "0" : GoTo ODCZYT_OK
        Else
            ' Up to three retries are made, each after closing the socket and pausing one second.
            ' A fourth failure sets Blad_Odczytu_Danych to "tak".
            If Poprawny_odczyt < 3 Then
                Client.Close()
                Sleep(1000)
                Client = New Sockets.UdpClient(1007)
                Poprawny_odczyt = Poprawny_odczyt + 1 : Tasma.Value = Poprawny_odczyt
                GoTo PONOW_WYSLANIE
            Else
                Blad_Odczytu_Danych = "tak"
                Client.Close()
                Client = New Sockets.UdpClient(1007)
                Exit Sub
            End If
        End If

ODCZYT_OK:
        ' On success the progress bar returns to 0 and the socket is rebound.
        Tasma.Value = 0 : Client.Close()
        Client = New Sockets.UdpClient(1007) : Exit Sub

    End Sub
End Class
