' Reads a run of records from a networked device over UDP, one request/reply exchange per address,
' and appends each valid reply as a hex text line to a dated file and to tmp.txt.
' Czytanie_linii_LAN builds an 18-byte request from the form-level fields S1..S16, CRC_H and
' CRC_L, sends it to AdresBR on port 1007 and polls the shared Przyszlo_LAN string for a reply. A
' reply is split into the shared Od1A..Od18A texts and their Od1..Od18 values. The address fields
' Adres_HI and Adres_LO are then advanced and the exchange repeats until an end condition is met.
' Failed replies are retried up to ten times.
Imports System.Threading

Partial Public Class Zdarzenia
    Inherits System.Windows.Forms.Form

    ' bufor odczytanych danych

    ' dec odczytanych danych

#Region "Czytanie Linii LAN"

    ''' <summary>
    ''' Progress and counters are shown on the form (Tasma, Odczytanych, txtRekord), and the method
    ''' returns normally both on success and on giving up, so callers must check Blad_Odczytu_Danych
    ''' to tell them apart.
    ''' </summary>
    Private Sub Czytanie_linii_LAN()
        ' Any run-time error is skipped and execution carries on with the next statement, so a
        ' failed parse, short string or file write does not stop the loop.
        On Error Resume Next
        Przyszlo_LAN = ""
        Tasma.Maximum = 11
        Tasma.Value = 0
        Dim Danedo_Wyslania As Byte()
        Dim Ile_Pobrac As Int16
        Dim Ile_Prob_Odczytu_Jednej_linii As Integer = 0
        Dim Wskaznik_Ilosci_Odczytanych_linii As Int16
        'Będzie 10 sztuk w serii.

        Wskaznik_Ilosci_Odczytanych_linii = 0 : Ile_Pobrac = 10 '0-9

        '0 Ile przyszło
        Przyszlo_LAN = ""

        '1
        S1 = 235
        '2
        S2 = 187
        '3
        If TypBR = "C9" Then
            S3 = 172
        Else
            S3 = 177
        End If
        '4
        S4 = Ktora
        '5
        S5 = 0
        '6
        S6 = 0
        '7
        S7 = 0
        '8
        S8 = 0
        '9
        S9 = 0
        '10
        S10 = 0
        '11
        S11 = 0
        '12
        S12 = 0
        '13
        S13 = 0
        '14
        '15
        Adres_HI = 0
        Adres_LO = 0
' Each new address re-enters here; the header bytes S1..S13 set above stay the same for the whole
' run.
Zlicz_Sume_Kontrolna:

        S14 = Adres_HI '(adres od) 14
        S15 = Adres_LO    'adres do 15
        ' S16 is the byte sum of S1..S15 kept to 0..255, e.g. a total of 770 gives 770 Mod 256 =
        ' 2.
        S16 = (S1 + S2 + S3 + S4 + S5 + S6 + S7 + S8 + S9 + S10 + S11 + S12 + S13 + S14 + S15) Mod 256
        ' CRC_H and CRC_L, which become the frame's last two bytes, are read only after this call.
        LICZENIE_CCITT()

        ' Clearing the reply fields means that if no reply is found, Od17 and Od18 stay 0 for the
        ' CRC test below.
        Od1 = 0 : Od2 = 0 : Od3 = 0 : Od4 = 0 : Od5 = 0 : Od6 = 0 : Od7 = 0 : Od8 = 0 : Od9 = 0
        Od10 = 0 : Od11 = 0 : Od12 = 0 : Od13 = 0 : Od14 = 0 : Od15 = 0 : Od16 = 0 : Od17 = 0 : Od18 = 0
        Od1A = "" : Od2A = "" : Od3A = "" : Od4A = "" : Od5A = "" : Od6A = "" : Od7A = "" : Od8A = "" : Od9A = ""
        Od10A = "" : Od11A = "" : Od12A = "" : Od13A = "" : Od14A = "" : Od15A = "" : Od16A = "" : Od17A = "" : Od18A = ""
        Przyszlo_LAN = ""
        Dim Tekst_do_Wyslania As String = Chr(S1) & Chr(S2) & Chr(S3) & Chr(S4) & Chr(S5) & Chr(S6) & Chr(S7) & Chr(S8) & Chr(S9) & Chr(S10) & Chr(S11) & Chr(S12) & Chr(S13) & Chr(S14) & Chr(S15) & Chr(S16) & Chr(CRC_H) & Chr(CRC_L)
        ' The device is always addressed on UDP port 1007; Client is rebound to local port 1007 on
        ' every retry.
        Dim epLan As New Net.IPEndPoint(System.Net.IPAddress.Parse(AdresBR), 1007)
        Dim NowyWatek As New Threading.Thread(AddressOf Receivedata)
        NowyWatek.IsBackground = True
        NowyWatek.Start()
        Danedo_Wyslania = System.Text.Encoding.Default.GetBytes(Tekst_do_Wyslania)
        Client.Send(Danedo_Wyslania, Danedo_Wyslania.Length, epLan)

        Dim Odliczanie As Integer = 0
        CzasStart = DateAndTime.Timer
        ' Waits up to two seconds; DateAndTime.Timer counts seconds since midnight, so the second
        ' test ends the wait if the clock wraps past midnight.
        Do Until (CzasStart + 2) <= DateAndTime.Timer OrElse DateAndTime.Timer < CzasStart - 1
            System.Windows.Forms.Application.DoEvents()
            ' The wait loop only reads Przyszlo_LAN, so it advances only when other code, run
            ' during DoEvents or on the Receivedata thread, appends to it. A candidate start is
            ' tested only once more than 35 characters lie past the scan offset, enough for 36
            ' reply bytes.
            If Len(Przyszlo_LAN) > (35 + Odliczanie) Then
                '0xEB 0xBB anarazie milczenia
                If Hex(Asc(Mid(Przyszlo_LAN, (Odliczanie + 1), 1))) & Hex(Asc(Mid(Przyszlo_LAN, (Odliczanie + 2), 1))) & Hex(Asc(Mid(Przyszlo_LAN, (Odliczanie + 3), 1))) = "EBC" Then
                    ' Each Od?A is the hex text of two reply bytes. Hex does not pad, so bytes
                    ' 0x0A and 0x3F give "A3F".
                    Od1A = Hex(Asc(Mid(Przyszlo_LAN, (Odliczanie + 1), 1))) & Hex(Asc(Mid(Przyszlo_LAN, (Odliczanie + 2), 1)))
                    Od2A = Hex(Asc(Mid(Przyszlo_LAN, (Odliczanie + 3), 1))) & Hex(Asc(Mid(Przyszlo_LAN, (Odliczanie + 4), 1)))
                    Od3A = Hex(Asc(Mid(Przyszlo_LAN, (Odliczanie + 5), 1))) & Hex(Asc(Mid(Przyszlo_LAN, (Odliczanie + 6), 1)))
                    Od4A = Hex(Asc(Mid(Przyszlo_LAN, (Odliczanie + 7), 1))) & Hex(Asc(Mid(Przyszlo_LAN, (Odliczanie + 8), 1)))
                    Od5A = Hex(Asc(Mid(Przyszlo_LAN, (Odliczanie + 9), 1))) & Hex(Asc(Mid(Przyszlo_LAN, (Odliczanie + 10), 1)))
                    Od6A = Hex(Asc(Mid(Przyszlo_LAN, (Odliczanie + 11), 1))) & Hex(Asc(Mid(Przyszlo_LAN, (Odliczanie + 12), 1)))
                    Od7A = Hex(Asc(Mid(Przyszlo_LAN, (Odliczanie + 13), 1))) & Hex(Asc(Mid(Przyszlo_LAN, (Odliczanie + 14), 1)))
                    Od8A = Hex(Asc(Mid(Przyszlo_LAN, (Odliczanie + 15), 1))) & Hex(Asc(Mid(Przyszlo_LAN, (Odliczanie + 16), 1)))
                    Od9A = Hex(Asc(Mid(Przyszlo_LAN, (Odliczanie + 17), 1))) & Hex(Asc(Mid(Przyszlo_LAN, (Odliczanie + 18), 1)))
                    Od10A = Hex(Asc(Mid(Przyszlo_LAN, (Odliczanie + 19), 1))) & Hex(Asc(Mid(Przyszlo_LAN, (Odliczanie + 20), 1)))
                    Od11A = Hex(Asc(Mid(Przyszlo_LAN, (Odliczanie + 21), 1))) & Hex(Asc(Mid(Przyszlo_LAN, (Odliczanie + 22), 1)))
                    Od12A = Hex(Asc(Mid(Przyszlo_LAN, (Odliczanie + 23), 1))) & Hex(Asc(Mid(Przyszlo_LAN, (Odliczanie + 24), 1)))
                    Od13A = Hex(Asc(Mid(Przyszlo_LAN, (Odliczanie + 25), 1))) & Hex(Asc(Mid(Przyszlo_LAN, (Odliczanie + 26), 1)))
                    Od14A = Hex(Asc(Mid(Przyszlo_LAN, (Odliczanie + 27), 1))) & Hex(Asc(Mid(Przyszlo_LAN, (Odliczanie + 28), 1)))
                    Od15A = Hex(Asc(Mid(Przyszlo_LAN, (Odliczanie + 29), 1))) & Hex(Asc(Mid(Przyszlo_LAN, (Odliczanie + 30), 1)))
                    Od16A = Hex(Asc(Mid(Przyszlo_LAN, (Odliczanie + 31), 1))) & Hex(Asc(Mid(Przyszlo_LAN, (Odliczanie + 32), 1)))
                    Od17A = Hex(Asc(Mid(Przyszlo_LAN, (Odliczanie + 33), 1))) & Hex(Asc(Mid(Przyszlo_LAN, (Odliczanie + 34), 1)))
                    Od18A = Hex(Asc(Mid(Przyszlo_LAN, (Odliczanie + 35), 1))) & Hex(Asc(Mid(Przyszlo_LAN, (Odliczanie + 36), 1)))
                    Od1 = Hex_Dec(Od1A) : Od2 = Hex_Dec(Od2A) : Od3 = Hex_Dec(Od3A) : Od4 = Hex_Dec(Od4A) : Od5 = Hex_Dec(Od5A) : Od6 = Hex_Dec(Od6A) : Od7 = Hex_Dec(Od7A)
                    Od8 = Hex_Dec(Od8A) : Od9 = Hex_Dec(Od9A) : Od10 = Hex_Dec(Od10A) : Od11 = Hex_Dec(Od11A) : Od12 = Hex_Dec(Od12A) : Od13 = Hex_Dec(Od13A)
                    Od14 = Hex_Dec(Od14A) : Od15 = Hex_Dec(Od15A) : Od16 = Hex_Dec(Od16A) : Od17 = Hex_Dec(Od17A) : Od18 = Hex_Dec(Od18A)
                    LICZENIE_CCITT_HEX()
                    Exit Do
                End If
                ' On no match the scan moves one character on, so leading stray bytes are skipped
                ' one at a time.
                Odliczanie += 1
            End If
        Loop

        NowyWatek.Abort()

        ' A reply counts as valid only when its last two values equal CRC_H and CRC_L as they
        ' stand after LICZENIE_CCITT_HEX. The retry counter is reset on success.
        If Od17 = CRC_H And Od18 = CRC_L Then
            Ile_Prob_Odczytu_Jednej_linii = "0"
        Else
            ' Counts up to ten retries per address; Tasma.Maximum of 11 leaves room for the values
            ' 1..10 shown during retries.
            If Ile_Prob_Odczytu_Jednej_linii >= 10 Then
                Blad_Odczytu_Danych = "tak"
                Client.Close()
                Client = New Net.Sockets.UdpClient(1007)
                Exit Sub
            Else
                Client.Close()
                Sleep(1000)
                Client = New Net.Sockets.UdpClient(1007)
                Ile_Prob_Odczytu_Jednej_linii = Ile_Prob_Odczytu_Jednej_linii + 1
                Tasma.Value = Ile_Prob_Odczytu_Jednej_linii
                GoTo Zlicz_Sume_Kontrolna
            End If
        End If

        Tasma.Value = 0
        ' A reply whose Od4A..Od7A are all zeros ends the run, but only after at least the number
        ' of lines typed in DoOdczytania.
        If Od4A & Od5A & Od6A & Od7A = "00000000" And Wskaznik_Ilosci_Odczytanych_linii >= CInt(DoOdczytania.Text) Then Exit Sub
        Wskaznik_Ilosci_Odczytanych_linii = Wskaznik_Ilosci_Odczytanych_linii + 1
        Odczytanych.Text = Wskaznik_Ilosci_Odczytanych_linii : Odczytanych.Refresh()
        Dim TeraznajdziejszaData As Date
        TeraznajdziejszaData = Date.Now
        ' Month+100 gives a three-digit text, so January yields "101" and Mid takes "01". In
        ' January a record with Od9A "12" has Od8A lowered by one, e.g. "10" becomes "9" and is
        ' padded to "09".
        If Mid((TeraznajdziejszaData.Month + 100), 2, 2) = "01" Then
            If Od9A = "12" Then
                Od8A = CInt(Od8A) - 1
                If Len(Od8A) < 2 Then Od8A = "0" & Od8A
            End If
        End If
        txtRekord.Text = Od4A & Od5A & Od6A & Od7A & Od8A & Od9A & Od10A & Od11A & Od12A & Od13A & Od14A & Od15A & Od16A & Od17A & Od18A : txtRekord.Refresh()
        ' File number 1 is opened and closed around each write, so it is free again for the next
        ' line and for tmp.txt.
        FileOpen(1, FolderPlikow & "/Rptxt/" & DataDzisiejsza & ".txt", OpenMode.Append)
        PrintLine(1, Od1A & Od2A & Od3A & Od4A & Od5A & Od6A & Od7A & Od8A & Od9A & Od10A & Od11A & Od12A & Od13A & Od14A & Od15A & Od16A)
        FileClose(1)

        FileOpen(1, FolderPlikow & "/tmp.txt", OpenMode.Append)
        PrintLine(1, Od1A & Od2A & Od3A & Od4A & Od5A & Od6A & Od7A & Od8A & Od9A & Od10A & Od11A & Od12A & Od13A & Od14A & Od15A & Od16A)
        FileClose(1)


        ' For C9 the address steps by 1 and stops after Adres_HI reaches 16, so 16 × 256 = 4096
        ' requests. Other types step by 8: for example, Adres_LO 248 + 8 carries into Adres_HI,
        ' and the run ends at Adres_HI 127.
        If TypBR = "C9" Then
            Adres_LO += 1
            If Adres_LO = 256 Then Adres_HI = Adres_HI + 1 : Adres_LO = 0
            If Adres_HI = 16 And Adres_LO = 0 Then Exit Sub
        Else
            Adres_LO = Adres_LO + 8
            If Adres_LO = 256 Then Adres_HI += 1 : Adres_LO = 0
            If Adres_HI = 127 And Adres_LO = 0 Then Exit Sub
        End If
        GoTo Zlicz_Sume_Kontrolna
    End Sub
#End Region
End Class
