' Polls a device over UDP by sending an 18-byte command frame to AdresBR on port 1007, then
' waiting up to two seconds for a 36-character reply in Przyszlo_LAN. Each attempt starts a
' background thread running Receivedata and aborts it after the wait. The reply's last two decoded
' values are then checked against CRC_H and CRC_L. On a mismatch or timeout the socket is reopened
' and the attempt repeated, with the progress bar Tasma counting retries. After the eleventh
' failed attempt, Blad_Odczytu_Danych becomes "tak" and the method returns.
Imports System.Data
Imports System.Windows.Forms
Imports System.Drawing.Printing
Imports System.Net
Imports System.Net.Sockets
Imports System.Text
Imports System.Threading


Partial Public Class Zdarzenia
    Inherits System.Windows.Forms.Form


    Private Sub Test_linii_LAN()
        ' Runtime errors are skipped silently, so a failing address parse or send still falls
        ' through to the wait loop and the retry logic.
        On Error Resume Next
        Dim Licznik As Integer
        Przyszlo_LAN = ""
        Blad_Odczytu_Danych = "nie"
        Licznik = "0"
        ' Licznik shows on the bar only from 1 to 10, so 11 is never reached.
        Tasma.Maximum = 11
        Tasma.Value = 0
' Every retry jumps back here, so all decoded values and the command frame are rebuilt from
' scratch.
TEST:
        ' Zeroing matters: if no reply is decoded before the timeout, Od17 and Od18 stay 0 for the
        ' comparison after the loop.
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
        Od17 = 0
        Od18 = 0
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
        Od17A = ""
        Od18A = ""

        Przyszlo_LAN = ""

        S1 = 235
        S2 = 187
        S3 = 175
        S4 = Ktora
        S5 = 0
        S6 = 0
        S7 = 0
        S8 = 0
        S9 = 0
        S10 = 0
        S11 = 0
        S12 = 0
        S13 = 0
        S14 = 0
        S15 = 0
        ' Byte-sum checksum. With Ktora = 3: 235 + 187 + 175 + 3 = 600, and 600 Mod 256 = 88.
        S16 = (S1 + S2 + S3 + S4 + S5 + S6 + S7 + S8 + S9 + S10 + S11 + S12 + S13 + S14 + S15) Mod 256
        ' Must run before the frame is built, since CRC_H and CRC_L become its last two bytes.
        LICZENIE_CCITT()

        'Wysylanie rozkazu
        Dim ClientReceiveThread As System.Threading.Thread

        Przyszlo_LAN = ""

        Dim tekst As String
        tekst = Chr(S1) & Chr(S2) & Chr(S3) & Chr(S4) & Chr(S5) & Chr(S6) & Chr(S7) & Chr(S8) & Chr(S9) & Chr(S10) & Chr(S11) & Chr(S12) & Chr(S13) & Chr(S14) & Chr(S15) & Chr(S16) & Chr(CRC_H) & Chr(CRC_L)
        Dim RemoteIpEndPoint As New System.Net.IPEndPoint(System.Net.IPAddress.Parse(AdresBR), 1007)
        ' Started before Send so it is already running when a reply can arrive.
        ClientReceiveThread = New System.Threading.Thread(New ThreadStart(AddressOf Receivedata))
        ClientReceiveThread.IsBackground = True
        ClientReceiveThread.Start()
        Dim SendBuffer As [Byte]() = Encoding.Default.GetBytes(tekst)
        ' Drops anything stored before the command goes out.
        Przyszlo_LAN = ""
        Client.Send(SendBuffer, SendBuffer.Length, RemoteIpEndPoint)


        Dim KTORA_POZYCJA As Integer
        KTORA_POZYCJA = "0"
        CzasStart = DateAndTime.Timer
        Dim Zegar As Stopwatch = Stopwatch.StartNew()
        ' DoEvents keeps the form responsive. Przyszlo_LAN is only read here, so it has to grow
        ' from elsewhere during the wait.
        Do While Zegar.ElapsedMilliseconds < 2000
            Application.DoEvents()
            ' The scan advances only once 36 characters are available past the current position;
            ' otherwise it just waits.
            If Len(Przyszlo_LAN) > 35 + KTORA_POZYCJA Then
                ' The hex strings are joined without padding, so this matches only when each of
                ' the three values gives one digit, as 14, 11, 12 giving E, B, C.
                If Hex(Asc(Mid(Przyszlo_LAN, KTORA_POZYCJA + 1, 1))) & Hex(Asc(Mid(Przyszlo_LAN, KTORA_POZYCJA + 2, 1))) & Hex(Asc(Mid(Przyszlo_LAN, KTORA_POZYCJA + 3, 1))) = "EBC" Then
                    ' Each field joins two unpadded hex strings, so bytes 1 and 10 give "1A".
                    Od1A = Hex(Asc(Mid(Przyszlo_LAN, KTORA_POZYCJA + 1, 1))) & Hex(Asc(Mid(Przyszlo_LAN, KTORA_POZYCJA + 2, 1)))
                    Od2A = Hex(Asc(Mid(Przyszlo_LAN, KTORA_POZYCJA + 3, 1))) & Hex(Asc(Mid(Przyszlo_LAN, KTORA_POZYCJA + 4, 1)))
                    Od3A = Hex(Asc(Mid(Przyszlo_LAN, KTORA_POZYCJA + 5, 1))) & Hex(Asc(Mid(Przyszlo_LAN, KTORA_POZYCJA + 6, 1)))
                    Od4A = Hex(Asc(Mid(Przyszlo_LAN, KTORA_POZYCJA + 7, 1))) & Hex(Asc(Mid(Przyszlo_LAN, KTORA_POZYCJA + 8, 1)))
                    Od5A = Hex(Asc(Mid(Przyszlo_LAN, KTORA_POZYCJA + 9, 1))) & Hex(Asc(Mid(Przyszlo_LAN, KTORA_POZYCJA + 10, 1)))
                    Od6A = Hex(Asc(Mid(Przyszlo_LAN, KTORA_POZYCJA + 11, 1))) & Hex(Asc(Mid(Przyszlo_LAN, KTORA_POZYCJA + 12, 1)))
                    Od7A = Hex(Asc(Mid(Przyszlo_LAN, KTORA_POZYCJA + 13, 1))) & Hex(Asc(Mid(Przyszlo_LAN, KTORA_POZYCJA + 14, 1)))
                    Od8A = Hex(Asc(Mid(Przyszlo_LAN, KTORA_POZYCJA + 15, 1))) & Hex(Asc(Mid(Przyszlo_LAN, KTORA_POZYCJA + 16, 1)))
                    Od9A = Hex(Asc(Mid(Przyszlo_LAN, KTORA_POZYCJA + 17, 1))) & Hex(Asc(Mid(Przyszlo_LAN, KTORA_POZYCJA + 18, 1)))
                    Od10A = Hex(Asc(Mid(Przyszlo_LAN, KTORA_POZYCJA + 19, 1))) & Hex(Asc(Mid(Przyszlo_LAN, KTORA_POZYCJA + 20, 1)))
                    Od11A = Hex(Asc(Mid(Przyszlo_LAN, KTORA_POZYCJA + 21, 1))) & Hex(Asc(Mid(Przyszlo_LAN, KTORA_POZYCJA + 22, 1)))
                    Od12A = Hex(Asc(Mid(Przyszlo_LAN, KTORA_POZYCJA + 23, 1))) & Hex(Asc(Mid(Przyszlo_LAN, KTORA_POZYCJA + 24, 1)))
                    Od13A = Hex(Asc(Mid(Przyszlo_LAN, KTORA_POZYCJA + 25, 1))) & Hex(Asc(Mid(Przyszlo_LAN, KTORA_POZYCJA + 26, 1)))
                    Od14A = Hex(Asc(Mid(Przyszlo_LAN, KTORA_POZYCJA + 27, 1))) & Hex(Asc(Mid(Przyszlo_LAN, KTORA_POZYCJA + 28, 1)))
                    Od15A = Hex(Asc(Mid(Przyszlo_LAN, KTORA_POZYCJA + 29, 1))) & Hex(Asc(Mid(Przyszlo_LAN, KTORA_POZYCJA + 30, 1)))
                    Od16A = Hex(Asc(Mid(Przyszlo_LAN, KTORA_POZYCJA + 31, 1))) & Hex(Asc(Mid(Przyszlo_LAN, KTORA_POZYCJA + 32, 1)))
                    Od17A = Hex(Asc(Mid(Przyszlo_LAN, KTORA_POZYCJA + 33, 1))) & Hex(Asc(Mid(Przyszlo_LAN, KTORA_POZYCJA + 34, 1)))
                    Od18A = Hex(Asc(Mid(Przyszlo_LAN, KTORA_POZYCJA + 35, 1))) & Hex(Asc(Mid(Przyszlo_LAN, KTORA_POZYCJA + 36, 1)))
                    Od1 = Hex_Dec(Od1A)
                    Od2 = Hex_Dec(Od2A)
                    Od3 = Hex_Dec(Od3A)
                    Od4 = Hex_Dec(Od4A)
                    Od5 = Hex_Dec(Od5A)
                    Od6 = Hex_Dec(Od6A)
                    Od7 = Hex_Dec(Od7A)
                    Od8 = Hex_Dec(Od8A)
                    Od9 = Hex_Dec(Od9A)
                    Od10 = Hex_Dec(Od10A)
                    Od11 = Hex_Dec(Od11A)
                    Od12 = Hex_Dec(Od12A)
                    Od13 = Hex_Dec(Od13A)
                    Od14 = Hex_Dec(Od14A)
                    Od15 = Hex_Dec(Od15A)
                    Od16 = Hex_Dec(Od16A)
                    Od17 = Hex_Dec(Od17A)
                    Od18 = Hex_Dec(Od18A)
                    ' Has to follow the Od assignments and precede the check after the loop.
                    LICZENIE_CCITT_HEX()
                    Exit Do
                End If
                KTORA_POZYCJA = KTORA_POZYCJA + 1
            End If
        Loop

        ' Runs after both success and timeout, so no receive thread outlives the attempt.
        ClientReceiveThread.Abort()

        If Od17 = CRC_H And Od18 = CRC_L Then
            Licznik = "0"
        Else
            ' Licznik counts earlier failures, so the give-up happens on the eleventh failed
            ' attempt. This path skips the one-second pause and leaves Tasma at 10.
            If Licznik >= 10 Then
                Blad_Odczytu_Danych = "tak"
                Client.Close()
                Client = New UdpClient(1007)
                Exit Sub
            End If
            ' Rebinding local port 1007 gives the next attempt a fresh socket, and the one-second
            ' pause spaces out the retries.
            Client.Close()
            Sleep(1000)
            Client = New UdpClient(1007)
            Licznik = Licznik + 1
            Tasma.Value = Licznik
            GoTo TEST
        End If

        ' Only the success path reaches this reset.
        Tasma.Value = 0

    End Sub


End Class
