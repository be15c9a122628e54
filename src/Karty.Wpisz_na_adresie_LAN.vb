' Writes one card's number and permission bytes to a controller over UDP, waits for a checksummed
' reply, and retries up to ten times. Each attempt builds an 18-byte frame from Ktora, Karta,
' Uprawnienia, AdrHI and AdrLO. It appends a mod-256 sum and the CRC_H and CRC_L bytes left by
' LICZENIE_CCITT, then sends the frame to AdresBR on port 1007. While a background Receivedata
' thread runs, a two-second loop scans Przyszlo_LAN for a reply. The result is left in
' Blad_Odczytu_Danych and on the progress bar Tasma.
Imports System.Net
Imports System.Net.Sockets
Imports System.Text
Imports System.Threading
Partial Public Class Karty
    Inherits System.Windows.Forms.Form


    Private Sub Wpisz_na_adresie_LAN()
        ' A failing statement is skipped, so fields reset at ponow stay 0 or empty when a read or
        ' parse fails.
        On Error Resume Next
        Przyszlo_LAN = ""
        Blad_Odczytu_Danych = "nie"

        Dim data As Byte() 'bufor nadawczy
        Dim Licznik As Integer = 0
        ' 11 covers the first attempt plus ten retries, because the bar is set to the retry count.
        Tasma.Maximum = 11
        Tasma.Value = 0

ponow:
        ' Clearing the parsed reply before every attempt stops a stale match from passing the CRC
        ' test below.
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

        'obliczenia

        S1 = &HEB
        S2 = &HBB
        S3 = &HBF
        S4 = Ktora                               'adres karty
        ' Karta and Uprawnienia are each cut into four two-character slices, so "0A1B2C3D" becomes
        ' "0A", "1B", "2C" and "3D", and Hex_Dec converts each slice.
        S5 = Hex_Dec(Mid$(Karta, 1, 2))          'NR KARTY
        S6 = Hex_Dec(Mid$(Karta, 3, 2))
        S7 = Hex_Dec(Mid$(Karta, 5, 2))
        S8 = Hex_Dec(Mid$(Karta, 7, 2))
        S9 = Hex_Dec(Mid$(Uprawnienia, 1, 2))
        S10 = Hex_Dec(Mid$(Uprawnienia, 3, 2))
        S11 = Hex_Dec(Mid$(Uprawnienia, 5, 2))
        S12 = Hex_Dec(Mid$(Uprawnienia, 7, 2))
        S13 = &H0
        S14 = AdrHI
        S15 = AdrLO

        ' A total of 700 gives 188.
        S16 = (S1 + S2 + S3 + S4 + S5 + S6 + S7 + S8 + S9 + S10 + S11 + S12 + S13 + S14 + S15) Mod 256                                'SUMA KONTROLNA
        LICZENIE_CCITT()
        Tasma.Value = 2

        Dim SendString, KomunikatZwrotny As String

        ' Chr yields one character per byte value, and Encoding.Default turns them back into
        ' bytes, so values must stay within 0-255.
        SendString = Chr(S1) + Chr(S2) + Chr(S3) + Chr(S4) + Chr(S5) + Chr(S6) + Chr(S7) + Chr(S8) + Chr(S9) + Chr(S10) + Chr(S11) + Chr(S12) + Chr(S13) + Chr(S14) + Chr(S15) + Chr(S16) + Chr(CRC_H) + Chr(CRC_L)

        Dim iep As New IPEndPoint(IPAddress.Parse(AdresBR), 1007) 'wystapienie IPEndPoint


        'Inicjowanie obiektu Thread z podaniem wskazowki do funkcji ReceiveData. 
        Dim ReceiveThread As New Thread(AddressOf Receivedata)

        'Ustawienie watku jako tla. 
        ReceiveThread.IsBackground = True

        'Uruchomienie watku 
        ReceiveThread.Start()


        data = Encoding.Default.GetBytes(SendString) 'zamiana na tablice bajtow

        Client.Send(data, data.Length, iep)   'wysylanie do klienta 
        Dim IleZnakow As Integer = 0

        CzasStart = DateAndTime.Timer
        ' Timer counts seconds since midnight, so the second condition ends the wait if the clock
        ' wraps past midnight.
        Do Until CzasStart + 2 <= DateAndTime.Timer OrElse DateAndTime.Timer < CzasStart - 1
            Application.DoEvents()
            ' A candidate needs 36 characters from offset IleZnakow, so the length must exceed 35
            ' plus that offset.
            If Len(Przyszlo_LAN) > 35 + IleZnakow Then

                ' Hex does not pad, so this matches only when each character gives a single digit,
                ' that is, codes 14, 11 and 12.
                If Hex(Asc(Mid(Przyszlo_LAN, IleZnakow + 1, 1))) & Hex(Asc(Mid(Przyszlo_LAN, IleZnakow + 2, 1))) & Hex(Asc(Mid(Przyszlo_LAN, IleZnakow + 3, 1))) = "EBC" Then

                    ' Each field joins the unpadded hex of two characters, so codes 14 and 11
                    ' yield "EB".
                    Od1A = Hex(Asc(Mid(Przyszlo_LAN, IleZnakow + 1, 1))) & Hex(Asc(Mid(Przyszlo_LAN, IleZnakow + 2, 1)))
                    Od2A = Hex(Asc(Mid(Przyszlo_LAN, IleZnakow + 3, 1))) & Hex(Asc(Mid(Przyszlo_LAN, IleZnakow + 4, 1)))
                    Od3A = Hex(Asc(Mid(Przyszlo_LAN, IleZnakow + 5, 1))) & Hex(Asc(Mid(Przyszlo_LAN, IleZnakow + 6, 1)))
                    Od4A = Hex(Asc(Mid(Przyszlo_LAN, IleZnakow + 7, 1))) & Hex(Asc(Mid(Przyszlo_LAN, IleZnakow + 8, 1)))
                    Od5A = Hex(Asc(Mid(Przyszlo_LAN, IleZnakow + 9, 1))) & Hex(Asc(Mid(Przyszlo_LAN, IleZnakow + 10, 1)))
                    Od6A = Hex(Asc(Mid(Przyszlo_LAN, IleZnakow + 11, 1))) & Hex(Asc(Mid(Przyszlo_LAN, IleZnakow + 12, 1)))
                    Od7A = Hex(Asc(Mid(Przyszlo_LAN, IleZnakow + 13, 1))) & Hex(Asc(Mid(Przyszlo_LAN, IleZnakow + 14, 1)))
                    Od8A = Hex(Asc(Mid(Przyszlo_LAN, IleZnakow + 15, 1))) & Hex(Asc(Mid(Przyszlo_LAN, IleZnakow + 16, 1)))
                    Od9A = Hex(Asc(Mid(Przyszlo_LAN, IleZnakow + 17, 1))) & Hex(Asc(Mid(Przyszlo_LAN, IleZnakow + 18, 1)))
                    Od10A = Hex(Asc(Mid(Przyszlo_LAN, IleZnakow + 19, 1))) & Hex(Asc(Mid(Przyszlo_LAN, IleZnakow + 20, 1)))
                    Od11A = Hex(Asc(Mid(Przyszlo_LAN, IleZnakow + 21, 1))) & Hex(Asc(Mid(Przyszlo_LAN, IleZnakow + 22, 1)))
                    Od12A = Hex(Asc(Mid(Przyszlo_LAN, IleZnakow + 23, 1))) & Hex(Asc(Mid(Przyszlo_LAN, IleZnakow + 24, 1)))
                    Od13A = Hex(Asc(Mid(Przyszlo_LAN, IleZnakow + 25, 1))) & Hex(Asc(Mid(Przyszlo_LAN, IleZnakow + 26, 1)))
                    Od14A = Hex(Asc(Mid(Przyszlo_LAN, IleZnakow + 27, 1))) & Hex(Asc(Mid(Przyszlo_LAN, IleZnakow + 28, 1)))
                    Od15A = Hex(Asc(Mid(Przyszlo_LAN, IleZnakow + 29, 1))) & Hex(Asc(Mid(Przyszlo_LAN, IleZnakow + 30, 1)))
                    Od16A = Hex(Asc(Mid(Przyszlo_LAN, IleZnakow + 31, 1))) & Hex(Asc(Mid(Przyszlo_LAN, IleZnakow + 32, 1)))
                    Od17A = Hex(Asc(Mid(Przyszlo_LAN, IleZnakow + 33, 1))) & Hex(Asc(Mid(Przyszlo_LAN, IleZnakow + 34, 1)))
                    Od18A = Hex(Asc(Mid(Przyszlo_LAN, IleZnakow + 35, 1))) & Hex(Asc(Mid(Przyszlo_LAN, IleZnakow + 36, 1)))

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

                    ' This runs before the comparison, so Od17 and Od18 are checked against CRC_H
                    ' and CRC_L as it leaves them.
                    LICZENIE_CCITT_HEX()
                    Exit Do
                End If
                ' If the header does not match, the scan moves forward one character per pass.
                IleZnakow = IleZnakow + 1
            End If
        Loop
        ' A new receive thread starts on each pass through ponow.
        ReceiveThread.Abort()
        If Od17 = CRC_H And Od18 = CRC_L Then

            Licznik = "0"
            GoTo WYJSCIE 'tak jest ok

        Else
            ' After ten failed retries the flag is set and the method returns without resetting
            ' Tasma.
            If Licznik >= 10 Then
                Blad_Odczytu_Danych = "tak"
                Client.Close()
                ' The socket is rebound to local port 1007, so later calls start with a fresh
                ' client.
                Client = New UdpClient(1007)
                Exit Sub
            Else
                Client.Close()
                Sleep(1000)
                Client = New UdpClient(1007)
                Licznik = Licznik + 1
                Tasma.Value = Licznik
            End If

            GoTo ponow
        End If
WYJSCIE:
        Tasma.Value = 0
    End Sub
End Class
