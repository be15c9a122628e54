' Builds a 25-byte command frame from the card number (Karta), the permissions (Uprawnienia),
' Ktora and the address bytes AdrHI/AdrLO, sends it by UDP to port 1007 of AdresBR, and waits up
' to two seconds for a 25-byte reply that starts with EB. A background thread running Receivedata
' is started before each send, while this UI-thread loop polls the shared Przyszlo_LAN with
' DoEvents. LICZENIE_CCITT_ZALVANIX is called after LiczbaCCITTdoPoliczenia is filled, and
' CRC_H/CRC_L are read after it, both for the outgoing frame and for checking the reply. When the
' reply's last two bytes do not match, the exchange is repeated up to four more times, and after
' that Blad_Odczytu_Danych is set to "tak".
Imports System.Threading

Partial Public Class Karty
    Inherits System.Windows.Forms.Form


    Private Sub Wpisz_na_adresie_LAN_X()
        ' Any runtime error moves on to the next statement, so a failing step falls through to the
        ' wait loop and the checksum comparison instead of leaving the method.
        On Error Resume Next
        Dim Tmp As Byte()
        Dim Ilosc_Retry As Integer
        Blad_Odczytu_Danych = "nie"
        Ilosc_Retry = 4
        Tasma.Maximum = 4
        Tasma.Value = 0
        Do
            ' The reply fields are cleared on every attempt so that the comparison at the end uses
            ' only bytes received in this attempt.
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
            Od19 = 0
            Od20 = 0
            Od21 = 0
            Od22 = 0
            Od23 = 0
            Od24 = 0
            Od25 = 0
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
            Od19A = ""
            Od20A = ""
            Od21A = ""
            Od22A = ""
            Od23A = ""
            Od24A = ""
            Od25A = ""
            Dim avThread As Thread
            Dim anRemoteEndPoint As System.Net.IPEndPoint
            Dim _Od1 As String = "EB"
            Dim _Od2 As String
            Dim _Od3 As String
            Dim _Od4 As String
            Dim _Od5 As String
            Dim _Od6 As String
            Dim _Od7 As String
            Dim _Od9 As String
            Dim _Od18 As String
            Dim _Od19 As String
            Dim _Od3_Cmd As String = "BB"
            Dim _Od4_Cmd As String = "56"
            Dim _Od5_Ktora As String = Dec_Hex(Ktora)
            Dim _Od6_AdrHI As String = Dec_Hex(AdrHI)
            Dim _Od7_AdrLO As String = Dec_Hex(AdrLO)
            Dim _Od8_Numer As String
            Dim _Od9_Numer As String
            Dim _Od10_Numer As String
            Dim _Od11_Numer As String
            ' An 8-character card gives four bytes (e.g. "12345678" becomes 12 34 56 78) and four
            ' zero extension bytes. A 14-character card also fills three extension bytes. Any
            ' other length turns all eight bytes into FF.
            If Len(Karta) = 8 Then
                _Od8_Numer = Mid(Karta, 1, 2)
                _Od9_Numer = Mid(Karta, 3, 2)
                _Od10_Numer = Mid(Karta, 5, 2)
                _Od11_Numer = Mid(Karta, 7, 2)
                _Od2 = "00"
                _Od3 = "00"
                _Od4 = "00"
                _Od5 = "00"
            Else
                If Len(Karta) = 14 Then
                    _Od8_Numer = Mid(Karta, 1, 2)
                    _Od9_Numer = Mid(Karta, 3, 2)
                    _Od10_Numer = Mid(Karta, 5, 2)
                    _Od11_Numer = Mid(Karta, 7, 2)
                    _Od2 = Mid(Karta, 9, 2)
                    _Od3 = Mid(Karta, 11, 2)
                    _Od4 = Mid(Karta, 13, 2)
                    _Od5 = "00"
                Else
                    _Od8_Numer = "FF"
                    _Od9_Numer = "FF"
                    _Od10_Numer = "FF"
                    _Od11_Numer = "FF"
                    _Od2 = "FF"
                    _Od3 = "FF"
                    _Od4 = "FF"
                    _Od5 = "FF"
                End If
            End If
            ' Uprawnienia is read as four hex pairs that become frame bytes 15 to 18.
            Dim _Od12_Uprawnienia As String = Mid(Uprawnienia, 1, 2)
            Dim _Od13_Uprawnienia As String = Mid(Uprawnienia, 3, 2)
            Dim _Od14_Uprawnienia As String = Mid(Uprawnienia, 5, 2)
            Dim _Od16_Uprawnienia As String = Mid(Uprawnienia, 7, 2)
            _Od9 = "00"
            _Od6 = "00"
            _Od7 = "00"
            _Od18 = "00"
            _Od19 = "00"
            Dim CCITT_Hi As String = "00"
            Dim CCITT_Lo As String = "00"
            ' The frame order is EB, BB, 56, Ktora, AdrHI, AdrLO, four card bytes, four extension
            ' bytes, four permission bytes and five zero bytes, which is 23 bytes. The CRC is
            ' computed over these with "0000" standing in for the two checksum bytes.
            LiczbaCCITTdoPoliczenia = _Od1 + _Od3_Cmd + _Od4_Cmd + _Od5_Ktora + _Od6_AdrHI + _Od7_AdrLO + _Od8_Numer + _Od9_Numer + _Od10_Numer + _Od11_Numer + _Od2 + _Od3 + _Od4 + _Od5 + _Od12_Uprawnienia + _Od13_Uprawnienia + _Od14_Uprawnienia + _Od16_Uprawnienia + _Od9 + _Od6 + _Od7 + _Od18 + _Od19 + CCITT_Hi + CCITT_Lo
            LICZENIE_CCITT_ZALVANIX()
            ' The computed checksum replaces the "00" placeholders and becomes frame bytes 24 and
            ' 25.
            CCITT_Hi = Dec_Hex(CRC_H)
            CCITT_Lo = Dec_Hex(CRC_L)
            Me.Refresh()
            Tasma.Value = 2
            ' Each hex pair becomes one character whose code is the byte value. These characters
            ' are turned back into bytes by Encoding.Default before sending.
            Dim _fs19 As String = Chr(Hex_Dec(_Od1)) + Chr(Hex_Dec(_Od3_Cmd)) + Chr(Hex_Dec(_Od4_Cmd)) + Chr(Hex_Dec(_Od5_Ktora)) + Chr(Hex_Dec(_Od6_AdrHI)) + Chr(Hex_Dec(_Od7_AdrLO)) + Chr(Hex_Dec(_Od8_Numer)) + Chr(Hex_Dec(_Od9_Numer)) + Chr(Hex_Dec(_Od10_Numer)) + Chr(Hex_Dec(_Od11_Numer)) + Chr(Hex_Dec(_Od2)) + Chr(Hex_Dec(_Od3)) + Chr(Hex_Dec(_Od4)) + Chr(Hex_Dec(_Od5)) + Chr(Hex_Dec(_Od12_Uprawnienia)) + Chr(Hex_Dec(_Od13_Uprawnienia)) + Chr(Hex_Dec(_Od14_Uprawnienia)) + Chr(Hex_Dec(_Od16_Uprawnienia)) + Chr(Hex_Dec(_Od9)) + Chr(Hex_Dec(_Od6)) + Chr(Hex_Dec(_Od7)) + Chr(Hex_Dec(_Od18)) + Chr(Hex_Dec(_Od19)) + Chr(Hex_Dec(CCITT_Hi)) + Chr(Hex_Dec(CCITT_Lo))
            ' The buffer is cleared before the receiver thread starts, so only data arriving after
            ' this send is parsed.
            Przyszlo_LAN = ""
            anRemoteEndPoint = New System.Net.IPEndPoint(System.Net.IPAddress.Parse(AdresBR), 1007)
            avThread = New Thread(AddressOf Receivedata)
            avThread.IsBackground = True
            avThread.Start()
            Tmp = System.Text.Encoding.Default.GetBytes(_fs19)
            Client.Send(Tmp, Tmp.Length, anRemoteEndPoint)
            CzasStart = DateAndTime.Timer
            ' DateAndTime.Timer counts seconds since midnight. Adding 86400 once Timer has dropped
            ' more than a second below CzasStart keeps the two-second limit across midnight. For
            ' example, CzasStart 86399.5 and Timer 0.3 gives 86401.5 > 86400.3, so the wait
            ' continues until Timer reaches 1.5.
            Do While CzasStart + 2 > DateAndTime.Timer + If(DateAndTime.Timer < CzasStart - 1, 86400, 0)
                Application.DoEvents()
                ' A reply is taken only once more than 24 characters have arrived and the first
                ' one is EB. Otherwise the loop keeps waiting until the time runs out.
                If Len(Przyszlo_LAN) > 24 Then
                    If Hex(Asc(Mid(Przyszlo_LAN, 1, 1))) = "EB" Then
                        ' Each of the 25 reply bytes is kept as a hex string (OdNA) and as an
                        ' integer (OdN) in shared fields.
                        Od1A = Dec_Hex(Asc(Mid(Przyszlo_LAN, 1, 1)))
                        Od2A = Dec_Hex(Asc(Mid(Przyszlo_LAN, 2, 1)))
                        Od3A = Dec_Hex(Asc(Mid(Przyszlo_LAN, 3, 1)))
                        Od4A = Dec_Hex(Asc(Mid(Przyszlo_LAN, 4, 1)))
                        Od5A = Dec_Hex(Asc(Mid(Przyszlo_LAN, 5, 1)))
                        Od6A = Dec_Hex(Asc(Mid(Przyszlo_LAN, 6, 1)))
                        Od7A = Dec_Hex(Asc(Mid(Przyszlo_LAN, 7, 1)))
                        Od8A = Dec_Hex(Asc(Mid(Przyszlo_LAN, 8, 1)))
                        Od9A = Dec_Hex(Asc(Mid(Przyszlo_LAN, 9, 1)))
                        Od10A = Dec_Hex(Asc(Mid(Przyszlo_LAN, 10, 1)))
                        Od11A = Dec_Hex(Asc(Mid(Przyszlo_LAN, 11, 1)))
                        Od12A = Dec_Hex(Asc(Mid(Przyszlo_LAN, 12, 1)))
                        Od13A = Dec_Hex(Asc(Mid(Przyszlo_LAN, 13, 1)))
                        Od14A = Dec_Hex(Asc(Mid(Przyszlo_LAN, 14, 1)))
                        Od15A = Dec_Hex(Asc(Mid(Przyszlo_LAN, 15, 1)))
                        Od16A = Dec_Hex(Asc(Mid(Przyszlo_LAN, 16, 1)))
                        Od17A = Dec_Hex(Asc(Mid(Przyszlo_LAN, 17, 1)))
                        Od18A = Dec_Hex(Asc(Mid(Przyszlo_LAN, 18, 1)))
                        Od19A = Dec_Hex(Asc(Mid(Przyszlo_LAN, 19, 1)))
                        Od20A = Dec_Hex(Asc(Mid(Przyszlo_LAN, 20, 1)))
                        Od21A = Dec_Hex(Asc(Mid(Przyszlo_LAN, 21, 1)))
                        Od22A = Dec_Hex(Asc(Mid(Przyszlo_LAN, 22, 1)))
                        Od23A = Dec_Hex(Asc(Mid(Przyszlo_LAN, 23, 1)))
                        Od24A = Dec_Hex(Asc(Mid(Przyszlo_LAN, 24, 1)))
                        Od25A = Dec_Hex(Asc(Mid(Przyszlo_LAN, 25, 1)))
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
                        Od19 = Hex_Dec(Od19A)
                        Od20 = Hex_Dec(Od20A)
                        Od21 = Hex_Dec(Od21A)
                        Od22 = Hex_Dec(Od22A)
                        Od23 = Hex_Dec(Od23A)
                        Od24 = Hex_Dec(Od24A)
                        Od25 = Hex_Dec(Od25A)
                        'obliczam samodzielnie
                        LiczbaCCITTdoPoliczenia = Od1A + Od2A + Od3A + Od4A + Od5A + Od6A + Od7A + Od8A + Od9A + Od10A + Od11A + Od12A + Od13A + Od14A + Od15A + Od16A + Od17A + Od18A + Od19A + Od20A + Od21A + Od22A + Od23A + "0000"
                        ' The reply checksum is recomputed like the sent one, over its first 23
                        ' bytes plus "0000", so CRC_H/CRC_L now hold the value the reply's last
                        ' two bytes should equal.
                        LICZENIE_CCITT_ZALVANIX()
                        Exit Do
                    End If
                End If
            Loop
            ' The client is closed and bound again to local port 1007 after every attempt, whether
            ' or not a reply came.
            Client.Close()
            Client = New System.Net.Sockets.UdpClient(1007)
            ' If no EB reply arrived in time, CRC_H/CRC_L still hold the sent frame's checksum and
            ' Od24A/Od25A are empty strings.
            If Od24A & Od25A = Dec_Hex(CRC_H) & Dec_Hex(CRC_L) Then
                Exit Do
            Else
                ' Ilosc_Retry goes 4, 3, 2, 1, 0 on successive failures, so the frame is sent at
                ' most five times before the error flag is set.
                If Ilosc_Retry = 0 Then
                    Blad_Odczytu_Danych = "tak"
                    Exit Do
                End If
                Ilosc_Retry = Ilosc_Retry - 1
                Tasma.Value = Tasma.Maximum - Ilosc_Retry
                ' The half-second pause gives the device time before the frame is sent again.
                Sleep(500)
            End If
        Loop
        ' The progress bar is reset whether the exchange succeeded or failed.
        Tasma.Value = 0
    End Sub
End Class
