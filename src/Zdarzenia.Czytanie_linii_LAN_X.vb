' Reads a device's stored records over UDP one 25-byte frame at a time, showing each on the form
' and appending it to text files. Each pass builds a request frame whose last two bytes carry a
' CRC from LICZENIE_CCITT_ELARM, starts Receivedata on a background thread to fill the shared
' Przyszlo_LAN string, sends the frame to AdresBR port 1007, then polls for a reply starting with
' EC. The reply's CRC is recomputed the same way: a mismatch repeats the same request, a match
' logs the record and, when TypBR is E4, moves the read address on. Steps share data through
' form-level fields (Od…, CRC_H/CRC_L, Adres_…), and Blad_Odczytu_Danych is set to "tak" when the
' retries run out.
Imports Microsoft.VisualBasic
Imports System
Imports System.Data
Imports System.Diagnostics
Imports System.Text
Imports System.Runtime.InteropServices

Imports System.Math
Imports System.Threading
Imports System.Text.Encoding
Imports System.Net
Imports System.Net.Sockets
Imports ADODB
Partial Public Class Zdarzenia
    Inherits System.Windows.Forms.Form

    'Zmienne dla odpowiedzi LAN-NET-X

    '------------------------------------------------------------------------------------------


    Private Sub Czytanie_linii_LAN_X()

        ' Any runtime error, such as a bad AdresBR, a short reply or a file that cannot be opened,
        ' is skipped silently and execution continues at the next statement.
        On Error Resume Next
        Tasma.Maximum = 11 'Maksymalna wartość progressa
        Tasma.Value = 0 'Minimalna wartość progressa

        Dim iOstatni As Int16

        ' Counts records accepted in this call; it is shown in Odczytanych and also keeps the
        ' end-of-data test from firing before DoOdczytania records have been read.
        Dim iWypadlo As Int16 = 0 'liczba odczytanych rekordów
        iOstatni = 10
        ' Reset on every call so the caller only sees "tak" when this run used up its retries.
        Blad_Odczytu_Danych = "nie"

        ' Retry budget for one record; it is declared above the ponow label, so jumping back to
        ' retry does not restore it, only a good frame does.
        Dim Liczba_Powtorzen As Integer = 10
        Tasma.Maximum = 11 'Maksymalna wartość progressa
        Tasma.Value = 0 'Minimalna wartość progressa
        ' Every call starts reading from address 0; the three bytes form one address that is
        ' advanced further down.
        Adres_HHI = 0
        Adres_HI = 0
        Adres_LO = 0
ponow:
        'czyszczenie zmiennej
        Od1 = 0 : Od2 = 0 : Od3 = 0 : Od4 = 0 : Od5 = 0 : Od6 = 0 : Od7 = 0 : Od8 = 0 : Od9 = 0 : Od10 = 0 'czyszcze
        ' Only Od1–Od18 and their hex strings are cleared here; Od19 to Od25 keep their previous
        ' values until a new reply overwrites them.
        Od11 = 0 : Od12 = 0 : Od13 = 0 : Od14 = 0 : Od15 = 0 : Od16 = 0 : Od17 = 0 : Od18 = 0
        Od1A = "" : Od2A = "" : Od3A = "" : Od4A = "" : Od5A = "" : Od6A = "" : Od7A = "" : Od8A = "" : Od9A = "" : Od10A = "" 'czyszcze
        Od11A = "" : Od12A = "" : Od13A = "" : Od14A = "" : Od15A = "" : Od16A = "" : Od17A = "" : Od18A = ""
        Przyszlo_LAN = ""


        Dim ReadFormCanStruct As Net.IPEndPoint

        Dim ReceiveThread As Thread

        Dim sendBytes As [Byte]()

        Dim Dg As String
        Dim Od, Do_, Dec, Loko_Adres_HI, Loko_Adres_LO, Loko_Serce_HI As String
        Dim Loko_Serce_LO, Krok_predkosci, Kierunek_Swiatlo, Funkcja_1_2_3_4 As String
        Dim Funkcje_5_6_7, Funkcje_9_10_11 As String
        Dim Funkcje_13_14_15, Funkcje_17_18_20, Funkcje_21_22_24, Funkcje_25_26_27 As String
        Dim Funkcje_28_29_30, Funkcje_31_32 As String
        Dim Rezerwa_1, Rezerwa_2, Rezerwa_3, Rezerwa_4 As String
        Dim CRC As String
        Dim CRC_Dziesietny As String
        Dim Suma As String

        '################LICZENIE CRC#####################################################################################
        'wysłanie testu
        Dg = "EB" 'OK
        Od = "BB" ' Typ loko
        Dec = "58" 'Operacja - Wysłanie 8 rekordów
        ' The three address bytes fill the fifth, sixth and seventh bytes of the request, from the
        ' highest byte to the lowest.
        Do_ = Dec_Hex(Ktora) 'OK
        Loko_Adres_HI = Dec_Hex(Adres_HHI)
        Loko_Adres_LO = Dec_Hex(Adres_HI)
        Loko_Serce_HI = Dec_Hex(Adres_LO)
        Loko_Serce_LO = "00" 'OK
        Krok_predkosci = "00" 'OK
        Kierunek_Swiatlo = "00"
        Funkcja_1_2_3_4 = "00" 'OK  Jeżeli 0 loko jest zblokowane
        Funkcje_5_6_7 = "00" 'OK
        Funkcje_9_10_11 = "00" 'OK
        Funkcje_13_14_15 = "00" 'OK
        Funkcje_17_18_20 = "00" 'OK
        Funkcje_21_22_24 = "00" 'OK
        Funkcje_25_26_27 = "00"
        Funkcje_28_29_30 = "00"
        Funkcje_31_32 = "00"
        Rezerwa_1 = "00"
        Rezerwa_2 = "00"
        Rezerwa_3 = "00"
        Rezerwa_4 = "00"
        ' Both CRC bytes are zero while the CRC is computed, and the result then replaces them, so
        ' the frame is checked as if its last two bytes were zero.
        CRC = "00" 'dodaję nieistniejący znak  - dlatego dana wartonisć CRC
        CRC_Dziesietny = "00"
        LiczbaCCITTdoPoliczenia = Dg & Od & Dec & Do_ & Loko_Adres_HI & Loko_Adres_LO & Loko_Serce_HI & Loko_Serce_LO & Krok_predkosci _
            & Kierunek_Swiatlo & Funkcja_1_2_3_4 & Funkcje_5_6_7 & Funkcje_9_10_11 & Funkcje_13_14_15 _
            & Funkcje_17_18_20 & Funkcje_21_22_24 & Funkcje_25_26_27 & Funkcje_28_29_30 & Funkcje_31_32 _
            & Rezerwa_1 & Rezerwa_2 & Rezerwa_3 & Rezerwa_4 & CRC & CRC_Dziesietny
        ' LICZENIE_CCITT_ELARM works on the hex string in LiczbaCCITTdoPoliczenia, and the code
        ' reads its result from CRC_H and CRC_L.
        LICZENIE_CCITT_ELARM()
        CRC = Dec_Hex(CRC_H)
        CRC_Dziesietny = Dec_Hex(CRC_L)
        '#################################################################################################################


        Refresh()
        ' Each two-digit hex field becomes one character, giving 25 characters that
        ' Encoding.Default turns into the bytes sent; values above 127 keep their value only if
        ' Chr and the default encoding use the same code page.
        Suma = Chr(Hex_Dec(Dg)) & Chr(Hex_Dec(Od)) & Chr(Hex_Dec(Dec)) & Chr(Hex_Dec(Do_)) & Chr(Hex_Dec(Loko_Adres_HI)) & Chr(Hex_Dec(Loko_Adres_LO)) & Chr(Hex_Dec(Loko_Serce_HI)) & Chr(Hex_Dec(Loko_Serce_LO)) & Chr(Hex_Dec(Krok_predkosci)) _
            & Chr(Hex_Dec(Kierunek_Swiatlo)) & Chr(Hex_Dec(Funkcja_1_2_3_4)) & Chr(Hex_Dec(Funkcje_5_6_7)) & Chr(Hex_Dec(Funkcje_9_10_11)) & Chr(Hex_Dec(Funkcje_13_14_15)) _
            & Chr(Hex_Dec(Funkcje_17_18_20)) & Chr(Hex_Dec(Funkcje_21_22_24)) & Chr(Hex_Dec(Funkcje_25_26_27)) & Chr(Hex_Dec(Funkcje_28_29_30)) & Chr(Hex_Dec(Funkcje_31_32)) _
            & Chr(Hex_Dec(Rezerwa_1)) & Chr(Hex_Dec(Rezerwa_2)) & Chr(Hex_Dec(Rezerwa_3)) & Chr(Hex_Dec(Rezerwa_4)) & Chr(Hex_Dec(CRC)) & Chr(Hex_Dec(CRC_Dziesietny))
        ReadFormCanStruct = New IPEndPoint(IPAddress.Parse(AdresBR), 1007)
        ' The listener starts and Przyszlo_LAN is cleared before the send, so a fast reply is not
        ' lost and no earlier data is mistaken for it.
        ReceiveThread = New Thread(New ThreadStart(AddressOf Receivedata))
        ReceiveThread.IsBackground = True
        Przyszlo_LAN = ""
        ReceiveThread.Start()

        sendBytes = System.Text.Encoding.Default.GetBytes(Suma)

        Client.Send(sendBytes, sendBytes.Length, ReadFormCanStruct)


        CzasStart = DateAndTime.Timer
        ' Polls for up to 2 seconds; the second test ends the wait if Timer jumps back at midnight
        ' and would otherwise never reach CzasStart + 2.
        While (CzasStart + 2) > DateAndTime.Timer AndAlso DateAndTime.Timer >= CzasStart - 1
            ' Lets the form repaint and handle events while the receive thread fills Przyszlo_LAN.
            Application.DoEvents()
            ' At least 25 characters are needed before the frame is parsed, and Asc looks only at
            ' the first character, so the test is that the first byte equals EC.
            If Len(Przyszlo_LAN) > 24 Then
                If Hex(Asc(Mid(Przyszlo_LAN, 1, 2))) = "EC" Then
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


                    '################LICZENIE CRC#####################################################################################

                    LiczbaCCITTdoPoliczenia = Od1A & Od2A & Od3A & Od4A & Od5A & Od6A & Od7A & Od8A & Od9A & Od10A _
                        & Od11A & Od12A & Od13A & Od14A & Od15A & Od16A & Od17A & Od18A & Od19A & Od20A _
                        & Od21A & Od22A & Od23A & "0000"

                    LICZENIE_CCITT_ELARM()

                    Exit While
                End If
            End If
        End While
        Client.Close()

        ' Client is replaced by a new UdpClient bound to local port 1007 before the next request
        ' is sent.
        Client = New UdpClient(1007)

        If (Od24A & Od25A) = Dec_Hex(CRC_H) & Dec_Hex(CRC_L) Then

        Else
            ' The budget of 10 gives 11 attempts in all; after the first failure 10 becomes 9 and
            ' the bar shows 11 - 9 = 2, and a failure at 0 gives up.
            If Liczba_Powtorzen = 0 Then
                Blad_Odczytu_Danych = "tak"
                Exit Sub
            End If
            Liczba_Powtorzen = Liczba_Powtorzen - 1
            Tasma.Value = Tasma.Maximum - Liczba_Powtorzen

            Sleep(1000)
            GoTo ponow
        End If
        ' A good frame resets the progress bar and the retry budget, so each record gets its own
        ' 10 retries.
        Tasma.Value = 0
        Liczba_Powtorzen = 10


        ' Stops when the second byte's first hex digit is E and bytes 7–13 are all zero, but only
        ' once at least DoOdczytania records have been counted.
        If (Mid(Od2A, 1, 1)) = "E" And Od7A & Od8A & Od9A & Od10A & Od11A & Od12A & Od13A = "00000000000000" And iWypadlo >= CInt(DoOdczytania.Text) Then
            Exit Sub
        End If
        iWypadlo = iWypadlo + 1
        Odczytanych.Text = iWypadlo
        Odczytanych.Refresh()

        txtRekord.Text = Od1A & Od2A & Od3A & Od4A & Od5A & Od6A & Od7A & Od8A & Od9A & Od10A & Od11A & Od12A & Od13A & Od14A & Od15A & Od16A & Od17A & Od18A & Od19A & Od20A & Od21A & Od22A & Od23A & Od24A & Od25A
        txtRekord.Refresh()

        'zapis odczytanych rekordw trace do pliku txt
        FileOpen(1, FolderPlikow & "/Rptxt/" & DataDzisiejsza & ".txt", OpenMode.Append)

        ' The trace line holds EB followed by only some of the reply's bytes, a fixed 00 and byte
        ' 6, with the reply's two CRC bytes at the end.
        PrintLine(1, "EB" & Od2A & Od5A & Od7A & Od8A & Od9A & Od10A & Od14A & Od15A & Od16A & Od17A & Od18A & "00" & Od6A & Od24A & Od25A)

        FileClose(1)
        'zapis tmp.txt
        FileOpen(2, FolderPlikow & "/tmp.txt", OpenMode.Append)

        ' tmp.txt gets all 25 reply bytes as hex, one record per line.
        PrintLine(2, Od1A & Od2A & Od3A & Od4A & Od5A & Od6A & Od7A & Od8A & Od9A & Od10A & Od11A & Od12A & Od13A & Od14A & Od15A & Od16A & Od17A & Od18A & Od19A & Od20A & Od21A & Od22A & Od23A & Od24A & Od25A)

        FileClose(2)


        ' Only for type E4 does the address move on; for other types the same address is requested
        ' again and only the test above can end the loop.
        If TypBR = "E4" Then
            ' Steps of 16 carry into the higher bytes: low byte 240 + 16 = 256 becomes 0 and the
            ' middle byte goes up by one.
            Adres_LO = Adres_LO + 16
            If Adres_LO = 256 Then
                Adres_HI = Adres_HI + 1
                Adres_LO = 0
                If Adres_HI = 256 Then
                    Adres_HHI = Adres_HHI + 1
                    Adres_HI = 0
                End If
            End If
            ' Stops at the combined address 2 × 65536 = 131072, after 131072 / 16 = 8192 records
            ' read from address 0.
            If Adres_HHI = 2 And Adres_HI = 0 And Adres_LO = 0 Then
                Exit Sub
            End If
        End If

        GoTo ponow

    End Sub

End Class
