' Sends an 18-byte UDP request for one address to port 1007 of AdresBR, then waits up to two
' seconds for a reply of 36 characters. Co_na_adresie_LAN builds the frame in S1 to S16 and adds
' CRC_H and CRC_L from LICZENIE_CCITT. It then starts Receivedata on a background thread and polls
' the shared string Przyszlo_LAN while pumping UI messages. A matching reply is split into
' character pairs in Od1 to Od18, and Od17 and Od18 are compared with CRC_H and CRC_L. On a
' mismatch the socket is recreated and the request repeated, with Tasma showing the retry count
' and Blad_Odczytu_Danych set after the last failure.
Partial Class Karty
    Inherits System.Windows.Forms.Form


    Private Sub Co_na_adresie_LAN()
        ' Any failing statement, including parsing, socket and Mid calls, is skipped and execution
        ' continues on the next line.
        On Error Resume Next
        Przyszlo_LAN = ""  'dla zadania
        Dim sendbytes1() As Byte

        Dim Licznik As Integer = 0
        ' Tasma shows retries, rising to 10 when every retry fails.
        Tasma.Maximum = 11
        Tasma.Value = 0
325:    Od1 = 0
        ' Retries jump back to label 325, so the fields are reset on each attempt; a timeout
        ' leaves Od17 and Od18 at 0 for the CRC comparison.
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
        ' Cleared again because retries re-enter at label 325 and skip the clearing at the top, so
        ' text from an earlier attempt is not parsed.
        Przyszlo_LAN = ""

        S1 = 235
        S2 = 187
        S3 = 182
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
        S14 = AdrHI
        S15 = AdrLO
        ' Additive checksum of the first fifteen values, e.g. Ktora 1, AdrHI 0, AdrLO 16 gives
        ' 235+187+182+1+16 = 621, and 621 Mod 256 = 109.
        S16 = (S1 + S2 + S3 + S4 + S5 + S6 + S7 + S8 + S9 + S10 + S11 + S12 + S13 + S14 + S15) Mod 256

        LICZENIE_CCITT()    'wylicza CRC

        ' Chr and Encoding.Default give one byte per value only when the default code page is
        ' single-byte.
        Dim Sciaga As String = Chr(S1) & Chr(S2) & Chr(S3) & Chr(S4) & Chr(S5) & Chr(S6) & Chr(S7) & Chr(S8) & Chr(S9) & Chr(S10) & Chr(S11) & Chr(S12) & Chr(S13) & Chr(S14) & Chr(S15) & Chr(S16) & Chr(CRC_H) & Chr(CRC_L)
        Dim target1 = New System.Net.IPEndPoint(System.Net.IPAddress.Parse(AdresBR), 1007)
        ' The receiver starts before the send and is aborted after the wait loop on every exit
        ' path.
        Dim MyThread As New System.Threading.Thread(AddressOf Receivedata)
        MyThread.IsBackground = True
        MyThread.Start()
        sendbytes1 = System.Text.Encoding.Default.GetBytes(Sciaga)
        Client.Send(sendbytes1, sendbytes1.Length, target1)

        Dim Licznik_znakow_karty As Integer = 0
        CzasStart = Microsoft.VisualBasic.Timer


287:
        While CzasStart + 2 > Microsoft.VisualBasic.Timer

            Application.DoEvents()
            Application.DoEvents()
            ' Parsing waits until 36 characters are available from the current offset, e.g. offset
            ' 0 needs a length of at least 36.
            If Len(Przyszlo_LAN) > 35 + Licznik_znakow_karty Then    'max mozliwa ilosc danych
                ' The three characters at the offset are turned into unpadded hex and compared as
                ' text with the marker; on a mismatch the offset moves one character and the scan
                ' repeats.
                If Hex(Asc(Mid$(Przyszlo_LAN, Licznik_znakow_karty + 1, 1))) & Hex(Asc(Mid$(Przyszlo_LAN, Licznik_znakow_karty + 2, 1))) & Hex(Asc(Mid$(Przyszlo_LAN, Licznik_znakow_karty + 3, 1))) = "EBC" Then       'pierwsza cyfra
                    'pirwsze Hexy zostaly sprawdzone i ok -> przerzucenie danych do podstawowych zmiennych i sprawdzenie sumy kontrolnej
                    Od1A = Hex(Asc(Mid$(Przyszlo_LAN, Licznik_znakow_karty + 1, 1))) & Hex(Asc(Mid$(Przyszlo_LAN, Licznik_znakow_karty + 2, 1)))
                    ' Each field joins the unpadded hex of two consecutive characters, so 18
                    ' fields cover 36 characters.
                    Od2A = Hex(Asc(Mid$(Przyszlo_LAN, Licznik_znakow_karty + 3, 1))) & Hex(Asc(Mid$(Przyszlo_LAN, Licznik_znakow_karty + 4, 1)))
                    Od3A = Hex(Asc(Mid$(Przyszlo_LAN, Licznik_znakow_karty + 5, 1))) & Hex(Asc(Mid$(Przyszlo_LAN, Licznik_znakow_karty + 6, 1)))
                    Od4A = Hex(Asc(Mid$(Przyszlo_LAN, Licznik_znakow_karty + 7, 1))) & Hex(Asc(Mid$(Przyszlo_LAN, Licznik_znakow_karty + 8, 1)))
                    Od5A = Hex(Asc(Mid$(Przyszlo_LAN, Licznik_znakow_karty + 9, 1))) & Hex(Asc(Mid$(Przyszlo_LAN, Licznik_znakow_karty + 10, 1)))
                    Od6A = Hex(Asc(Mid$(Przyszlo_LAN, Licznik_znakow_karty + 11, 1))) & Hex(Asc(Mid$(Przyszlo_LAN, Licznik_znakow_karty + 12, 1)))
                    Od7A = Hex(Asc(Mid$(Przyszlo_LAN, Licznik_znakow_karty + 13, 1))) & Hex(Asc(Mid$(Przyszlo_LAN, Licznik_znakow_karty + 14, 1)))
                    Od8A = Hex(Asc(Mid$(Przyszlo_LAN, Licznik_znakow_karty + 15, 1))) & Hex(Asc(Mid$(Przyszlo_LAN, Licznik_znakow_karty + 16, 1)))
                    Od9A = Hex(Asc(Mid$(Przyszlo_LAN, Licznik_znakow_karty + 17, 1))) & Hex(Asc(Mid$(Przyszlo_LAN, Licznik_znakow_karty + 18, 1)))
                    Od10A = Hex(Asc(Mid$(Przyszlo_LAN, Licznik_znakow_karty + 19, 1))) & Hex(Asc(Mid$(Przyszlo_LAN, Licznik_znakow_karty + 20, 1)))
                    Od11A = Hex(Asc(Mid$(Przyszlo_LAN, Licznik_znakow_karty + 21, 1))) & Hex(Asc(Mid$(Przyszlo_LAN, Licznik_znakow_karty + 22, 1)))
                    Od12A = Hex(Asc(Mid$(Przyszlo_LAN, Licznik_znakow_karty + 23, 1))) & Hex(Asc(Mid$(Przyszlo_LAN, Licznik_znakow_karty + 24, 1)))
                    Od13A = Hex(Asc(Mid$(Przyszlo_LAN, Licznik_znakow_karty + 25, 1))) & Hex(Asc(Mid$(Przyszlo_LAN, Licznik_znakow_karty + 26, 1)))
                    Od14A = Hex(Asc(Mid$(Przyszlo_LAN, Licznik_znakow_karty + 27, 1))) & Hex(Asc(Mid$(Przyszlo_LAN, Licznik_znakow_karty + 28, 1)))
                    Od15A = Hex(Asc(Mid$(Przyszlo_LAN, Licznik_znakow_karty + 29, 1))) & Hex(Asc(Mid$(Przyszlo_LAN, Licznik_znakow_karty + 30, 1)))
                    Od16A = Hex(Asc(Mid$(Przyszlo_LAN, Licznik_znakow_karty + 31, 1))) & Hex(Asc(Mid$(Przyszlo_LAN, Licznik_znakow_karty + 32, 1)))
                    Od17A = Hex(Asc(Mid$(Przyszlo_LAN, Licznik_znakow_karty + 33, 1))) & Hex(Asc(Mid$(Przyszlo_LAN, Licznik_znakow_karty + 34, 1)))
                    Od18A = Hex(Asc(Mid$(Przyszlo_LAN, Licznik_znakow_karty + 35, 1))) & Hex(Asc(Mid$(Przyszlo_LAN, Licznik_znakow_karty + 36, 1)))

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
                    ' Leaves the wait loop at once; the other exit is the two-second timeout.
                    GoTo 288
                End If
                Licznik_znakow_karty = Licznik_znakow_karty + 1
                GoTo 287
            End If
        End While
288:
        MyThread.Abort()
        If Od17 = CRC_H And Od18 = CRC_L Then
            Licznik = "0"
        Else

            ' Licznik counts from 0, so up to 10 retries follow the first send before the read is
            ' declared failed.
            If Licznik < 10 Then
                Client.Close()
                Sleep(1000)
                ' Rebuilt on local port 1007 one second after the old client is closed.
                Client = New System.Net.Sockets.UdpClient(1007)
                Licznik = Licznik + 1
                Tasma.Value = Licznik
                GoTo 325
            Else
                ' This path jumps past the progress reset, leaving Tasma at 10.
                Blad_Odczytu_Danych = "tak"
                Client.Close()
                Client = New System.Net.Sockets.UdpClient(1007)
                GoTo 999
            End If
        End If
        ' Reached only when the CRC bytes match.
        Tasma.Value = 0
999:
    End Sub

End Class
