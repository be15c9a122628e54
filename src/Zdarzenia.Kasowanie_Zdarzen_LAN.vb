' Sends an 18-character command over UDP to AdresBR on port 1007 and waits for a 36-character
' reply, with up to ten retries. Each attempt clears the shared Od fields and Przyszlo_LAN, builds
' S1..S16 plus CRC_H and CRC_L, starts a background Receivedata thread, sends, then polls
' Przyszlo_LAN for up to two seconds. An attempt succeeds when Od17 and Od18 equal CRC_H and
' CRC_L. Otherwise the socket is recreated and the attempt repeated, with Tasma showing the retry
' count. After the last failed retry, Blad_Odczytu_Danych is set to "tak".
Imports System.Threading
Imports System.Net
Imports System.Net.Sockets
Imports System.Text
Partial Public Class Zdarzenia
    Inherits System.Windows.Forms.Form

    Private Sub Kasowanie_Zdarzen_LAN()
        ' Any runtime error, such as a failed address parse or a socket error, makes execution go
        ' on at the next statement instead of leaving the method.
        On Error Resume Next
        Dim Iii As Byte(), Ile_Prob As Integer
        Przyszlo_LAN = ""
        Blad_Odczytu_Danych = "nie"

        Ile_Prob = 0
        ' Maximum 11 leaves room for the retry count, which reaches at most 10 before the method
        ' gives up.
        Tasma.Maximum = 11
        Tasma.Value = 0
        Do
            ' The decoded fields are zeroed on every attempt, so a timeout with no frame leaves
            ' Od17 and Od18 at 0 for the CRC comparison below.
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

            S1 = &HEB
            S2 = &HBB
            S3 = &HA1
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
            ' S16 is a byte-sized sum of S1..S15. For example, with Ktora = 1 it is (0xEB + 0xBB +
            ' 0xA1 + 1) Mod 256 = 584 Mod 256 = 72.
            S16 = (S1 + S2 + S3 + S4 + S5 + S6 + S7 + S8 + S9 + S10 + S11 + S12 + S13 + S14 + S15) Mod 256

            LICZENIE_CCITT()

            Przyszlo_LAN = ""

            Dim Znaki_Rozkaz As String
            Znaki_Rozkaz = Chr(S1) & Chr(S2) & Chr(S3) & Chr(S4) & Chr(S5) & Chr(S6) & Chr(S7) & Chr(S8) & Chr(S9) & Chr(S10) & Chr(S11) & Chr(S12) & Chr(S13) & Chr(S14) & Chr(S15) & Chr(S16) & Chr(CRC_H) & Chr(CRC_L)
            Dim IP_ As IPEndPoint

            IP_ = New IPEndPoint(IPAddress.Parse(AdresBR), 1007)

            ' A new receive thread is started on each attempt and aborted once its two-second wait
            ' ends.
            Dim PTH_Odbior As New Thread(AddressOf Receivedata)
            PTH_Odbior.IsBackground = True
            PTH_Odbior.Start()

            Iii = Encoding.Default.GetBytes(Znaki_Rozkaz)
            Client.Send(Iii, Iii.Length, IP_)

            Dim III4 As Integer
            III4 = 0

            CzasStart = DateAndTime.Timer

            Do Until CzasStart + 2 <= DateAndTime.Timer
                ' Timer restarts from zero at midnight, so the start is moved back by one day.
                If DateAndTime.Timer < CzasStart - 1 Then CzasStart = CzasStart - 86400
                ' DoEvents keeps the form responsive while Przyszlo_LAN is polled.
                Application.DoEvents()
                ' III4 is the scan offset. A candidate frame needs 36 characters starting at
                ' III4+1, so the length must exceed 35+III4. Until it does, III4 stays put and the
                ' loop keeps waiting.
                If Len(Przyszlo_LAN) > 35 + III4 Then
                    ' Hex writes no leading zero, so the three joined texts read "EBC" only when
                    ' each is a single digit, for example codes 0x0E, 0x0B and 0x0C.
                    If (Hex(Asc(Mid(Przyszlo_LAN, III4 + 1, 1))) & Hex(Asc(Mid(Przyszlo_LAN, III4 + 2, 1))) & Hex(Asc(Mid(Przyszlo_LAN, III4 + 3, 1)))) = "EBC" Then
                        ' Each field joins the hex text of two consecutive characters before
                        ' Hex_Dec converts it. For example, codes 0x05 and 0x12 give "512".
                        Od1A = Hex(Asc(Mid(Przyszlo_LAN, III4 + 1, 1))) & Hex(Asc(Mid(Przyszlo_LAN, III4 + 2, 1)))
                        Od2A = Hex(Asc(Mid(Przyszlo_LAN, III4 + 3, 1))) & Hex(Asc(Mid(Przyszlo_LAN, III4 + 4, 1)))
                        Od3A = Hex(Asc(Mid(Przyszlo_LAN, III4 + 5, 1))) & Hex(Asc(Mid(Przyszlo_LAN, III4 + 6, 1)))
                        Od4A = Hex(Asc(Mid(Przyszlo_LAN, III4 + 7, 1))) & Hex(Asc(Mid(Przyszlo_LAN, III4 + 8, 1)))
                        Od5A = Hex(Asc(Mid(Przyszlo_LAN, III4 + 9, 1))) & Hex(Asc(Mid(Przyszlo_LAN, III4 + 10, 1)))
                        Od6A = Hex(Asc(Mid(Przyszlo_LAN, III4 + 11, 1))) & Hex(Asc(Mid(Przyszlo_LAN, III4 + 12, 1)))
                        Od7A = Hex(Asc(Mid(Przyszlo_LAN, III4 + 13, 1))) & Hex(Asc(Mid(Przyszlo_LAN, III4 + 14, 1)))
                        Od8A = Hex(Asc(Mid(Przyszlo_LAN, III4 + 15, 1))) & Hex(Asc(Mid(Przyszlo_LAN, III4 + 16, 1)))
                        Od9A = Hex(Asc(Mid(Przyszlo_LAN, III4 + 17, 1))) & Hex(Asc(Mid(Przyszlo_LAN, III4 + 18, 1)))
                        Od10A = Hex(Asc(Mid(Przyszlo_LAN, III4 + 19, 1))) & Hex(Asc(Mid(Przyszlo_LAN, III4 + 20, 1)))
                        Od11A = Hex(Asc(Mid(Przyszlo_LAN, III4 + 21, 1))) & Hex(Asc(Mid(Przyszlo_LAN, III4 + 22, 1)))
                        Od12A = Hex(Asc(Mid(Przyszlo_LAN, III4 + 23, 1))) & Hex(Asc(Mid(Przyszlo_LAN, III4 + 24, 1)))
                        Od13A = Hex(Asc(Mid(Przyszlo_LAN, III4 + 25, 1))) & Hex(Asc(Mid(Przyszlo_LAN, III4 + 26, 1)))
                        Od14A = Hex(Asc(Mid(Przyszlo_LAN, III4 + 27, 1))) & Hex(Asc(Mid(Przyszlo_LAN, III4 + 28, 1)))
                        Od15A = Hex(Asc(Mid(Przyszlo_LAN, III4 + 29, 1))) & Hex(Asc(Mid(Przyszlo_LAN, III4 + 30, 1)))
                        Od16A = Hex(Asc(Mid(Przyszlo_LAN, III4 + 31, 1))) & Hex(Asc(Mid(Przyszlo_LAN, III4 + 32, 1)))
                        Od17A = Hex(Asc(Mid(Przyszlo_LAN, III4 + 33, 1))) & Hex(Asc(Mid(Przyszlo_LAN, III4 + 34, 1)))
                        Od18A = Hex(Asc(Mid(Przyszlo_LAN, III4 + 35, 1))) & Hex(Asc(Mid(Przyszlo_LAN, III4 + 36, 1)))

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

                        LICZENIE_CCITT_HEX()
                        Exit Do
                    End If

                        ' With no header at this offset, the window slides one character and the
                        ' next pass tests again.
                        III4 = III4 + 1
                End If
            Loop

            PTH_Odbior.Abort()

            ' The comparison uses CRC_H and CRC_L as they stand after the CRC calls above.
            If Od17 = CRC_H And Od18 = CRC_L Then
                Ile_Prob = 0
                Exit Do
            Else
                ' Ile_Prob counts retries from 0, so eleven sends happen before the error flag is
                ' set.
                If Ile_Prob >= 10 Then
                    Blad_Odczytu_Danych = "tak"

                    Client.Close()
                    ' The client is rebound to local port 1007 before leaving, so later calls find
                    ' an open socket. Tasma keeps its last value on this path.
                    Client = New UdpClient(1007)
                    Exit Sub
                Else
                    Client.Close()
                    ' Closing, pausing one second and rebinding port 1007 gives each retry a fresh
                    ' socket.
                    Sleep(1000)
                    Client = New UdpClient(1007)
                    Ile_Prob = Ile_Prob + 1
                    Tasma.Value = Ile_Prob
                End If
            End If
        Loop
        ' The progress bar is reset only on the success path.
        Tasma.Value = 0
    End Sub

End Class
