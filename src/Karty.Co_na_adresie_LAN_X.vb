' Talks to external devices over two links and checks the data with a 16-bit checksum kept in the
' shared CRC_H/CRC_L fields. Co_na_adresie_LAN_X builds a 25-byte request from Ktora, AdrHI and
' AdrLO, sends it by UDP to AdresBR, and polls Przyszlo_LAN, which a Receivedata thread fills. It
' unpacks the reply into the Od1..Od25 and Od1A..Od25A fields and retries until the reply checksum
' matches. Czytnik_kart_USB_odczyt_karty exchanges 8 bytes over SerialPort1 and builds KartaX from
' them. LICZENIE_CCITT computes the checksum of S1..S16 bit by bit.
Imports System.Net, System.Net.Sockets
Imports System.IO, System.Text
Imports System.Data.OleDb
Partial Public Class Karty
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Sets Blad_Odczytu_Danych to "tak" only after every attempt fails the checksum comparison,
    ''' and the Tasma bar shows how many attempts have been used.
    ''' </summary>
    Private Sub Co_na_adresie_LAN_X()
        ' Any runtime error moves on to the next statement, so a failed send or parse shows up
        ' only as a failed comparison at label 4.
        On Error Resume Next
        Blad_Odczytu_Danych = "nie"
        Dim sendbytes As [Byte]()
        ' Remaining retries: the first failure takes it 4→3, and the fifth failure finds it at 0,
        ' so there are five attempts at most.
        Dim Raz_jest_dobrze As Integer = 4
        Me.Tasma.Maximum = 4
        Me.Tasma.Value = 0
1:
        ' Clears every reply field on each attempt, so data from an earlier attempt can never be
        ' compared against a new checksum.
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
        Dim LAN_Thread As Threading.Thread
        Dim Endpoint As IPEndPoint
        Dim O1A, O2A, O3A, O4A, O5A, O6A, O7A, O8A, O9A, O10A, O11A, O12A As String
        Dim O13, O14, O15, O16, O17, O18, O19, O20, O21, O22, O23 As String
        Dim P_H, P_L As String
        Dim Transmisja_LAN As String
        O1A = "EB"
        O2A = "BB"
        O3A = "57"
        O4A = Dec_Hex(Ktora)
        O5A = Dec_Hex(AdrHI)
        O6A = Dec_Hex(AdrLO)
        O7A = "00"
        O8A = "00"
        O9A = "00"
        O10A = "00"
        O11A = "00"
        O12A = "00"
        O13 = "00"
        O14 = "00"
        O15 = "00"
        O16 = "00"
        O17 = "00"
        O18 = "00"
        O19 = "00"
        O20 = "00"
        O21 = "00"
        O22 = "00"
        O23 = "00"
        P_H = "00"
        P_L = "00"
        ' The checksum input is the 23 request bytes in hex plus P_H and P_L, which are still "00"
        ' here. The same layout is rebuilt for the reply below.
        LiczbaCCITTdoPoliczenia = O1A & O2A & O3A & O4A & O5A & O6A & O7A & O8A & O9A & O10A & O11A & O12A & O13 & O14 & O15 & O16 & O17 & O18 & O19 & O20 & O21 & O22 & O23 & P_H & P_L
        LICZENIE_CCITT_ZALVANIX()
        P_H = Dec_Hex(CRC_H)
        P_L = Dec_Hex(CRC_L)
        Me.Refresh()
        Me.Tasma.Value = 2
        ' Each hex pair becomes one character, giving a 25-character frame: EB BB 57, three
        ' address bytes, 17 zero bytes and the two checksum bytes.
        Transmisja_LAN = Chr(Hex_Dec(O1A)) & Chr(Hex_Dec(O2A)) & Chr(Hex_Dec(O3A)) & Chr(Hex_Dec(O4A)) & Chr(Hex_Dec(O5A)) & Chr(Hex_Dec(O6A)) & Chr(Hex_Dec(O7A)) & Chr(Hex_Dec(O8A)) & Chr(Hex_Dec(O9A)) & Chr(Hex_Dec(O10A)) & Chr(Hex_Dec(O11A)) & Chr(Hex_Dec(O12A)) & Chr(Hex_Dec(O13)) & Chr(Hex_Dec(O14)) & Chr(Hex_Dec(O15)) & Chr(Hex_Dec(O16)) & Chr(Hex_Dec(O17)) & Chr(Hex_Dec(O18)) & Chr(Hex_Dec(O19)) & Chr(Hex_Dec(O20)) & Chr(Hex_Dec(O21)) & Chr(Hex_Dec(O22)) & Chr(Hex_Dec(O23)) & Chr(Hex_Dec(P_H)) & Chr(Hex_Dec(P_L))
        ' Emptied before the send so the length test below sees only what arrives for this
        ' attempt.
        Przyszlo_LAN = ""
        Endpoint = New IPEndPoint(IPAddress.Parse(AdresBR), 1007)
        LAN_Thread = New Threading.Thread(AddressOf Receivedata)
        LAN_Thread.IsBackground = True
        LAN_Thread.Start()

        sendbytes = Encoding.Default.GetBytes(Transmisja_LAN)
        Client.Send(sendbytes, sendbytes.Length, Endpoint)
        CzasStart = DateAndTime.Timer
2:
        ' Polls for up to 2 seconds. DoEvents keeps the form responsive, and more than 24
        ' characters means a full 25-byte frame is present.
        If CzasStart + 2 <= DateAndTime.Timer Then GoTo 4
        Application.DoEvents()
        If Len(Przyszlo_LAN) > 24 Then GoTo 3
        GoTo 2
3:
        ' A frame that does not start with EB sends control back to waiting. Przyszlo_LAN is not
        ' cleared, so the same text is tested again until it changes or the timeout hits.
        If Hex(Asc(Mid(Przyszlo_LAN, 1, 1))) = "EB" Then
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
            ' Recomputes the checksum over the first 23 received bytes with "0000" standing where
            ' the checksum sits, for comparison with bytes 24 and 25 at label 4.
            LiczbaCCITTdoPoliczenia = Od1A & Od2A & Od3A & Od4A & Od5A & Od6A & Od7A & Od8A & Od9A & Od10A & Od11A & Od12A & Od13A & Od14A & Od15A & Od16A & Od17A & Od18A & Od19A & Od20A & Od21A & Od22A & Od23A & "0000"
            LICZENIE_CCITT_ZALVANIX()

            GoTo 4
        End If
        GoTo 2
4:
        ' The shared Client is closed and reopened on port 1007 after every attempt, whether or
        ' not a reply came.
        Client.Close()
        Client = New UdpClient(1007)
        ' On a timeout Od24A and Od25A are still empty, and they are compared against the
        ' CRC_H/CRC_L values left from building the request.
        If Od24A & Od25A = Dec_Hex(CRC_H) & Dec_Hex(CRC_L) Then GoTo 6
        If Raz_jest_dobrze = 0 Then
            Blad_Odczytu_Danych = "tak"
            GoTo 6
        End If
        Raz_jest_dobrze = Raz_jest_dobrze - 1
        ' Progress after failures: 1, 2, 3, 4 on the first four failures, with a 500 ms pause
        ' before the next attempt.
        Me.Tasma.Value = Me.Tasma.Maximum - Raz_jest_dobrze
        Sleep(500)
        GoTo 1
6:
        Me.Tasma.Value = 0
    End Sub
    ''' <summary>
    ''' Needs PortCz set first. The port is opened and closed within this one call.
    ''' </summary>
    Private Sub Czytnik_kart_USB_odczyt_karty()
        On Error Resume Next
        Od1 = "0"
        Od2 = "0"
        Od3 = "0"
        Od4 = "0"
        Od5 = "0"
        Od6 = "0"
        Od7 = "0"
        Od8 = "0"
        Me.SerialPort1.PortName = PortCz
        Me.SerialPort1.Open()
        Dim sendbytes As [Byte]()
        Dim Transmisja As String
        ' An 8-byte command: 235, 187, 155 and five zero bytes.
        Transmisja = Chr(235) & Chr(187) & Chr(155) & Chr(0) & Chr(0) & Chr(0) & Chr(0) & Chr(0)
        sendbytes = Encoding.Default.GetBytes(Transmisja)
        SerialPort1.Write(sendbytes, 0, sendbytes.Length)
        Sleep(20)
        ' After a fixed 20 ms wait, fewer than 8 waiting bytes means nothing is read, so Od1..Od8
        ' keep their "0" values and KartaX is built from zeros.
        If SerialPort1.BytesToRead < 8 Then GoTo 1
        Od1 = SerialPort1.ReadByte()
        Od2 = SerialPort1.ReadByte()
        Od3 = SerialPort1.ReadByte()
        Od4 = SerialPort1.ReadByte()
        Od5 = SerialPort1.ReadByte()
        Od6 = SerialPort1.ReadByte()
        Od7 = SerialPort1.ReadByte()
        Od8 = SerialPort1.ReadByte()
1:
        SerialPort1.Close()
        ' Only reply bytes 3 to 6 make up KartaX. Bytes 1, 2, 7 and 8 are read only to consume
        ' them.
        KartaX = Dec_Hex(Od3) & Dec_Hex(Od4) & Dec_Hex(Od5) & Dec_Hex(Od6)
    End Sub
    ''' <summary>
    ''' Leaves its result in CRC_H and CRC_L, overwriting any value another method left there.
    ''' </summary>
    Private Sub LICZENIE_CCITT()
        On Error Resume Next
        Dim S21 As String
        ' This local hides the class-level LiczbaCCITTdoPoliczenia, so the shared one used by
        ' Co_na_adresie_LAN_X is not changed here.
        Dim LiczbaCCITTdoPoliczenia As String
        ' Each of S1..S16 is padded to two hex digits so that every byte takes exactly two
        ' characters, which the two-character stepping below relies on.
        S21 = Hex(S1)
        If Len(S21) < 2 Then
            S21 = "0" & S21
        End If
        Dim S221, S231, S241, S251, S261, S271, S281, S291, S2101, S2111, S2121, S2131, S2141, S2151, S2161 As String
        S221 = Hex(S2)
        If Len(S221) < 2 Then
            S221 = "0" & S221
        End If
        S231 = Hex(S3)
        If Len(S231) < 2 Then
            S231 = "0" & S231
        End If
        S241 = Hex(S4)
        If Len(S241) < 2 Then
            S241 = "0" & S241
        End If
        S251 = Hex(S5)
        If Len(S251) < 2 Then
            S251 = "0" & S251
        End If
        S261 = Hex(S6)
        If Len(S261) < 2 Then
            S261 = "0" & S261
        End If
        S271 = Hex(S7)
        If Len(S271) < 2 Then
            S271 = "0" & S271
        End If
        S281 = Hex(S8)
        If Len(S281) < 2 Then
            S281 = "0" & S281
        End If
        S291 = Hex(S9)
        If Len(S291) < 2 Then
            S291 = "0" & S291
        End If
        S2101 = Hex(S10)
        If Len(S2101) < 2 Then
            S2101 = "0" & S2101
        End If
        S2111 = Hex(S11)
        If Len(S2111) < 2 Then
            S2111 = "0" & S2111
        End If
        S2121 = Hex(S12)
        If Len(S2121) < 2 Then
            S2121 = "0" & S2121
        End If
        S2131 = Hex(S13)
        If Len(S2131) < 2 Then
            S2131 = "0" & S2131
        End If
        S2141 = Hex(S14)
        If Len(S2141) < 2 Then
            S2141 = "0" & S2141
        End If
        S2151 = Hex(S15)
        If Len(S2151) < 2 Then
            S2151 = "0" & S2151
        End If
        S2161 = Hex(S16)
        If Len(S2161) < 2 Then
            S2161 = "0" & S2161
        End If
        LiczbaCCITTdoPoliczenia = S21 & S221 & S231 & S241 & S251 & S261 & S271 & S281 & S291 & S2101 & S2111 & S2121 & S2131 & S2141 & S2151 & S2161
        ' Starts the register at 255/255.
        CRC_H = 255
        CRC_L = 255
4:
        ' Two zero bytes are added. With 16 input bytes the string has 36 characters, and licznik
        ' takes the values 1, 3, …, 35, so 18 bytes are shifted through.
        LiczbaCCITTdoPoliczenia = LiczbaCCITTdoPoliczenia & "0000"
        Dim licznik As Int16
        Dim Ilosc As Integer
        Ilosc = Len(LiczbaCCITTdoPoliczenia)
        licznik = 1
1:
        Dim B1 As String = Mid(LiczbaCCITTdoPoliczenia, licznik, 2)
        B1 = Hex_Dec(B1)
2:
        Dim licznik1 As Int16
        licznik1 = 8
3:
        ' Example: with H=255, L=255 and B1=0, the XOR gives H=119 and L=239. L>127 makes
        ' H=238+1=239, and because B1 is not >127, L=222+1=223, so H/L become 239/223.
        If CRC_H > 127 Then
            CRC_H = CRC_H Xor 136
            CRC_L = CRC_L Xor 16

            If CRC_L > 127 Then
                CRC_H = (CRC_H * 2) Mod 256
                CRC_H = CRC_H + 1
            Else
                CRC_H = (CRC_H * 2) Mod 256
            End If
            ' In the feedback branch the incoming data bit enters the low bit inverted, so a 0 bit
            ' shifts in a 1. The other branch shifts it in unchanged.
            If B1 > 127 Then
                CRC_L = (CRC_L * 2) Mod 256
            Else
                CRC_L = (CRC_L * 2) Mod 256
                CRC_L = CRC_L + 1
            End If
        Else
            CRC_H = CRC_H Xor 0
            CRC_L = CRC_L Xor 0

            If CRC_L > 127 Then
                CRC_H = (CRC_H * 2) Mod 256
                CRC_H = CRC_H + 1
            Else
                CRC_H = (CRC_H * 2) Mod 256
            End If
            If B1 > 127 Then
                CRC_L = (CRC_L * 2) Mod 256
                CRC_L = CRC_L + 1
            Else
                CRC_L = (CRC_L * 2) Mod 256
            End If
        End If

        ' Moves B1's next bit into the 128 position for the following pass. licznik1 counts the 8
        ' passes per byte.
        B1 = (B1 * 2) Mod 256
5:
        licznik1 = licznik1 - 1
        If licznik1 > 0 Then GoTo 3
6:
        licznik = licznik + 2
        ' Moves to the next two-character byte while any characters remain.
        If licznik < Ilosc Then GoTo 1
    End Sub

End Class
