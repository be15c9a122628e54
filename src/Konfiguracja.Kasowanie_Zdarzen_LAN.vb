' Sends an 18-byte command frame over UDP to the device at AdresBR, port 1007, and waits for its
' reply in Przyszlo_LAN while a background Receivedata thread runs. Each attempt clears the shared
' Od fields, builds and sends the frame, then polls the text for up to two seconds and splits a
' found reply into eighteen hex-decoded fields. A reply is accepted when Od17 and Od18 equal CRC_H
' and CRC_L. Otherwise the socket is rebuilt and the exchange repeats, up to four sends, after
' which Blad_Odczytu_Danych becomes "tak".
Imports System.Net
Imports System
Imports System.Net.Sockets
Imports System.Threading
Imports System.Text

Partial Public Class Konfiguracja
    Inherits System.Windows.Forms.Form

    Private Sub Kasowanie_Zdarzen_LAN()
        ' Any runtime error, such as a bad AdresBR or Asc of an empty Mid result, is skipped, so
        ' failures show only as a missing or mismatched reply.
        On Error Resume Next
        Przyszlo_LAN = ""
        Blad_Odczytu_Danych = "nie"
        Dim sendBytes As [Byte]()
        Dim Licznik As Integer = 0
        ' Licznik runs from 0 to 3, so there are four sends, and the bar advances after each
        ' failed send except the last.
        Tasma.Maximum = 4
        Tasma.Value = 0
        Do

            ' Clearing the decoded fields on every attempt keeps an earlier reply from passing
            ' this attempt's CRC check.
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

            '       | HEADER |  RODZAJ OPERACJI |    |    | CRC |
            'WYSLANO EB BB A1 KT 00 00 00 00 00 00 00 00 00 00 AA CC

            S1 = 235 : S2 = 187 : S3 = 161 : S4 = Ktora : S5 = 0 : S6 = 0 : S7 = 0 : S8 = 0 : S9 = 0 : S10 = 0 : S11 = 0 : S12 = 0 : S13 = 0 : S14 = 0 : S15 = 0 : S16 = (S1 + S2 + S3 + S4 + S5 + S6 + S7 + S8 + S9 + S10 + S11 + S12 + S13 + S14 + S15) Mod 256
            ' S16 above is the sum of S1 to S15 modulo 256; with Ktora = 1 that is 584 Mod 256 =
            ' 72. LICZENIE_CCITT then supplies CRC_H and CRC_L, the last two frame bytes.
            Call LICZENIE_CCITT()
            Przyszlo_LAN = ""
            Dim Send_LAN As String
            Send_LAN = Chr(S1) & Chr(S2) & Chr(S3) & Chr(S4) & Chr(S5) & Chr(S6) & Chr(S7) & Chr(S8) & Chr(S9) & Chr(S10) & Chr(S11) & Chr(S12) & Chr(S13) & Chr(S14) & Chr(S15) & Chr(S16) & Chr(CRC_H) & Chr(CRC_L)
            Dim RemoteIpEndPoint As New IPEndPoint(IPAddress.Parse(AdresBR), 1007)
            ' The receiver is started before the send and is aborted after the wait; as a
            ' background thread it does not keep the process alive.
            Dim thdUDPServer As New Thread(AddressOf Receivedata)
            thdUDPServer.IsBackground = True
            thdUDPServer.Start()

            ' The frame stays 18 bytes only where Encoding.Default maps every Chr value to a
            ' single byte.
            sendBytes = Encoding.Default.GetBytes(Send_LAN)
            Client.Send(sendBytes, sendBytes.Length, RemoteIpEndPoint)
            Dim Licznik_1 As Integer
            Licznik_1 = "0"


            CzasStart = DateAndTime.Timer
            ' Waits at most two seconds. DateAndTime.Timer counts seconds since midnight, so the
            ' second test ends the wait if the timer wraps to zero.
            Do While CzasStart + 2 > DateAndTime.Timer AndAlso DateAndTime.Timer >= CzasStart - 1
                Application.DoEvents()
                ' Needs 36 characters past the offset Licznik_1. While no match is found, the
                ' offset moves one character per pass.
                If Len(Przyszlo_LAN) > 35 + Licznik_1 Then
                    ' Hex adds no leading zero, so this joins the digit strings of three
                    ' characters and compares the result with "EBC".
                    If Hex(Asc(Mid(Przyszlo_LAN, Licznik_1 + 1, 1))) & Hex(Asc(Mid(Przyszlo_LAN, Licznik_1 + 2, 1))) & Hex(Asc(Mid(Przyszlo_LAN, Licznik_1 + 3, 1))) = "EBC" Then
                        ' Each field joins the unpadded hex of two characters, so bytes 1 and &H23
                        ' give "123", not "0123".
                        Od1A = Hex(Asc(Mid(Przyszlo_LAN, Licznik_1 + 1, 1))) & Hex(Asc(Mid(Przyszlo_LAN, Licznik_1 + 2, 1)))
                        Od2A = Hex(Asc(Mid(Przyszlo_LAN, Licznik_1 + 3, 1))) & Hex(Asc(Mid(Przyszlo_LAN, Licznik_1 + 4, 1)))
                        Od3A = Hex(Asc(Mid(Przyszlo_LAN, Licznik_1 + 5, 1))) & Hex(Asc(Mid(Przyszlo_LAN, Licznik_1 + 6, 1)))
                        Od4A = Hex(Asc(Mid(Przyszlo_LAN, Licznik_1 + 7, 1))) & Hex(Asc(Mid(Przyszlo_LAN, Licznik_1 + 8, 1)))
                        Od5A = Hex(Asc(Mid(Przyszlo_LAN, Licznik_1 + 9, 1))) & Hex(Asc(Mid(Przyszlo_LAN, Licznik_1 + 10, 1)))
                        Od6A = Hex(Asc(Mid(Przyszlo_LAN, Licznik_1 + 11, 1))) & Hex(Asc(Mid(Przyszlo_LAN, Licznik_1 + 12, 1)))
                        Od7A = Hex(Asc(Mid(Przyszlo_LAN, Licznik_1 + 13, 1))) & Hex(Asc(Mid(Przyszlo_LAN, Licznik_1 + 14, 1)))
                        Od8A = Hex(Asc(Mid(Przyszlo_LAN, Licznik_1 + 15, 1))) & Hex(Asc(Mid(Przyszlo_LAN, Licznik_1 + 16, 1)))
                        Od9A = Hex(Asc(Mid(Przyszlo_LAN, Licznik_1 + 17, 1))) & Hex(Asc(Mid(Przyszlo_LAN, Licznik_1 + 18, 1)))
                        Od10A = Hex(Asc(Mid(Przyszlo_LAN, Licznik_1 + 19, 1))) & Hex(Asc(Mid(Przyszlo_LAN, Licznik_1 + 20, 1)))
                        Od11A = Hex(Asc(Mid(Przyszlo_LAN, Licznik_1 + 21, 1))) & Hex(Asc(Mid(Przyszlo_LAN, Licznik_1 + 22, 1)))
                        Od12A = Hex(Asc(Mid(Przyszlo_LAN, Licznik_1 + 23, 1))) & Hex(Asc(Mid(Przyszlo_LAN, Licznik_1 + 24, 1)))
                        Od13A = Hex(Asc(Mid(Przyszlo_LAN, Licznik_1 + 25, 1))) & Hex(Asc(Mid(Przyszlo_LAN, Licznik_1 + 26, 1)))
                        Od14A = Hex(Asc(Mid(Przyszlo_LAN, Licznik_1 + 27, 1))) & Hex(Asc(Mid(Przyszlo_LAN, Licznik_1 + 28, 1)))
                        Od15A = Hex(Asc(Mid(Przyszlo_LAN, Licznik_1 + 29, 1))) & Hex(Asc(Mid(Przyszlo_LAN, Licznik_1 + 30, 1)))
                        Od16A = Hex(Asc(Mid(Przyszlo_LAN, Licznik_1 + 31, 1))) & Hex(Asc(Mid(Przyszlo_LAN, Licznik_1 + 32, 1)))
                        Od17A = Hex(Asc(Mid(Przyszlo_LAN, Licznik_1 + 33, 1))) & Hex(Asc(Mid(Przyszlo_LAN, Licznik_1 + 34, 1)))
                        Od18A = Hex(Asc(Mid(Przyszlo_LAN, Licznik_1 + 35, 1))) & Hex(Asc(Mid(Przyszlo_LAN, Licznik_1 + 36, 1)))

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
                        ' This runs only after all eighteen fields are set; the check below
                        ' compares Od17 and Od18 with CRC_H and CRC_L.
                        Call LICZENIE_CCITT_HEX()
                        Exit Do
                    End If
                    Licznik_1 += 1
                End If
            Loop
            thdUDPServer.Abort()
            ' On success the retry count is reset and the loop ends, which reaches the progress
            ' reset.
            If Od17 = CRC_H And Od18 = CRC_L Then
                Licznik = "0"
                Exit Do
            End If
            ' After the fourth failed send, the error flag is set and port 1007 is rebound, then
            ' the method exits without resetting Tasma.
            If Licznik >= 3 Then
                Blad_Odczytu_Danych = "tak"
                Client.Close()
                Client = New System.Net.Sockets.UdpClient(1007)
                Exit Sub
            Else
                ' The client is closed and, after a one-second pause, rebuilt on local port 1007,
                ' so the next attempt uses a fresh socket.
                Client.Close()
                Sleep(1000)
                Client = New System.Net.Sockets.UdpClient(1007)
                Licznik = Licznik + 1
                Tasma.Value = Licznik
            End If
        Loop
        Tasma.Value = 0
    End Sub

End Class
