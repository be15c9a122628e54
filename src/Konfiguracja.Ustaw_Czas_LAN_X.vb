' Synchronises a networked device's clock with the PC. Ustaw_Czas_LAN_X packs the current local
' time into a 25-byte frame, adds a CCITT checksum from LICZENIE_CCITT_ZALVANIX, and sends the
' frame by UDP to AdresBR on port 1007. It then polls the form-level Przyszlo_LAN string for a
' reply that starts with 0xEB. The exchange is accepted only when the reply's last two bytes equal
' the checksum recomputed over its first 23 bytes, and the outcome is left in Blad_Odczytu_Danych.
' The checksum routine works only through shared fields, so LiczbaCCITTdoPoliczenia must be set
' before each call and CRC_H and CRC_L read right after it.
Imports System.Text


Partial Public Class Konfiguracja
    Inherits System.Windows.Forms.Form


    Private Sub Ustaw_Czas_LAN_X()
        ' While this is in force, any runtime error, such as one from parsing AdresBR or from
        ' sending, skips to the next statement instead of ending the attempt loop.
        On Error Resume Next
        ' The flag defaults to "nie" and becomes "tak" only when every attempt has failed.
        Blad_Odczytu_Danych = "nie"
        ' Allows the first attempt plus four retries: on each failure Ile_prob drops 4, 3, 2, 1,
        ' 0, and a failure seen at 0 ends the loop with the error flag set.
        Dim Ile_prob As Integer
        Ile_prob = "4"
        ' The progress bar spans the four retries and is set to Maximum minus Ile_prob after each
        ' failure.
        Tasma.Maximum = 4
        Tasma.Value = 0
        ' Reply fields are cleared at the start of each attempt, so when no reply arrives Od24A
        ' and Od25A stay empty instead of holding the previous attempt's checksum bytes.
        Do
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
            ' The time is read once per attempt, so every field in a frame comes from the same
            ' instant and each retry sends a fresh time.
            Dim CzasSystemowy As Date = DateTime.Now
            Dim Rozkaz1, Rozkaz2, Rozkaz3, Numer_urzadzenia, Sekundy, Minuty, Godziny, DzienTygodnia, Dzien, Miesiac, Rok As String
            Dim Numer_modulu, Rozkaz5, Rozkaz6, Rozkaz7, Rozkaz8, Rozkaz9, Rozkaz10, Rozkaz11, Rozkaz12, Rozkaz15, Rozkaz16, Rozkaz17, Rozkaz13, Rozkaz14 As String
            Rozkaz1 = "EB"
            Rozkaz2 = "BB"
            Rozkaz3 = "51"
            Numer_urzadzenia = Dec_Hex(Ktora)
            ' Adding 100 and keeping two characters zero-pads each value, for example 7 minutes
            ' gives "107" and then "07"; DayOfWeek counts Sunday as 0.
            Sekundy = Mid((CzasSystemowy.Second + 100), 2, 2)
            Minuty = Mid((CzasSystemowy.Minute + 100), 2, 2)
            Godziny = Mid((CzasSystemowy.Hour + 100), 2, 2)
            DzienTygodnia = Mid((CzasSystemowy.DayOfWeek + 100), 2, 2)
            Dzien = Mid((CzasSystemowy.Day + 100), 2, 2)
            Miesiac = Mid((CzasSystemowy.Month + 100), 2, 2)
            ' Keeps the last two digits of the four-digit year.
            Rok = Mid((CzasSystemowy.Year), 3, 2)
            ' Fourteen filler bytes follow; with the three header bytes, the device number and the
            ' seven time fields, the frame has 25 bytes, and Rozkaz13 and Rozkaz14 come last.
            Numer_modulu = "00"
            Rozkaz5 = "00"
            Rozkaz6 = "00"
            Rozkaz7 = "00"
            Rozkaz8 = "00"
            Rozkaz9 = "00"
            Rozkaz10 = "00"
            Rozkaz11 = "00"
            Rozkaz12 = "00"
            Rozkaz15 = "00"
            Rozkaz16 = "00"
            Rozkaz17 = "00"
            Rozkaz13 = "00"
            Rozkaz14 = "00"

            ' The checksum input is the frame as a string of hex digits, with the two checksum
            ' positions still set to "00".
            LiczbaCCITTdoPoliczenia = Rozkaz1 & Rozkaz2 & Rozkaz3 & Numer_urzadzenia & Sekundy & Minuty & Godziny & DzienTygodnia & Dzien & Miesiac & Rok & Numer_modulu & Rozkaz5 & Rozkaz6 & Rozkaz7 & Rozkaz8 & Rozkaz9 & Rozkaz10 & Rozkaz11 & Rozkaz12 & Rozkaz15 & Rozkaz16 & Rozkaz17 & Rozkaz13 & Rozkaz14
            LICZENIE_CCITT_ZALVANIX()
            ' The result replaces the final two bytes, high byte first.
            Rozkaz13 = Dec_Hex(CRC_H)
            Rozkaz14 = Dec_Hex(CRC_L)
            Me.Refresh()
            Dim Wyslij As String
            ' Hex_Dec turns each two-character field into one character, so the decimal time
            ' digits travel as hex nibbles; for example, 45 seconds becomes byte 0x45.
            Wyslij = Chr(Hex_Dec(Rozkaz1)) & Chr(Hex_Dec(Rozkaz2)) & Chr(Hex_Dec(Rozkaz3)) & Chr(Hex_Dec(Numer_urzadzenia)) & Chr(Hex_Dec(Sekundy)) & Chr(Hex_Dec(Minuty)) & Chr(Hex_Dec(Godziny)) & Chr(Hex_Dec(DzienTygodnia)) & Chr(Hex_Dec(Dzien)) & Chr(Hex_Dec(Miesiac)) & Chr(Hex_Dec(Rok)) & Chr(Hex_Dec(Numer_modulu)) & Chr(Hex_Dec(Rozkaz5)) & Chr(Hex_Dec(Rozkaz6)) & Chr(Hex_Dec(Rozkaz7)) & Chr(Hex_Dec(Rozkaz8)) & Chr(Hex_Dec(Rozkaz9)) & Chr(Hex_Dec(Rozkaz10)) & Chr(Hex_Dec(Rozkaz11)) & Chr(Hex_Dec(Rozkaz12)) & Chr(Hex_Dec(Rozkaz15)) & Chr(Hex_Dec(Rozkaz16)) & Chr(Hex_Dec(Rozkaz17)) & Chr(Hex_Dec(Rozkaz13)) & Chr(Hex_Dec(Rozkaz14))
            ' Cleared before the receiver thread starts, so the polling loop sees only this
            ' attempt's reply.
            Przyszlo_LAN = ""
            Dim Endpoint As New System.Net.IPEndPoint(System.Net.IPAddress.Parse(AdresBR), 1007)
            ' A new background receiver thread starts on each attempt, and as a background thread
            ' it does not keep the process alive on exit.
            Dim Thread_Receivedata As New System.Threading.Thread(AddressOf Receivedata)
            Thread_Receivedata.IsBackground = True
            Thread_Receivedata.Start()
            Dim data As Byte() = System.Text.Encoding.Default.GetBytes(Wyslij)
            Client.Send(data, data.Length, Endpoint)
            CzasStart = DateAndTime.Timer
            ' Waits up to two seconds while DoEvents keeps the form responsive. Timer counts
            ' seconds since midnight, so the second condition also ends the wait if the count
            ' wraps back past midnight.
            While CzasStart + 2 > DateAndTime.Timer AndAlso DateAndTime.Timer >= CzasStart - 1
                Application.DoEvents()
                ' Decoding starts only once at least 25 characters have arrived and the first is
                ' 0xEB; any characters after the 25th are ignored.
                If Len(Przyszlo_LAN) > 24 Then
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
                        ' Recomputes the reply's checksum the same way as the outgoing one, using
                        ' the first 23 bytes followed by "0000", so CRC_H and CRC_L can be
                        ' compared with bytes 24 and 25.
                        LiczbaCCITTdoPoliczenia = Od1A & Od2A & Od3A & Od4A & Od5A & Od6A & Od7A & Od8A & Od9A & Od10A & Od11A & Od12A & Od13A & Od14A & Od15A & Od16A & Od17A & Od18A & Od19A & Od20A & Od21A & Od22A & Od23A & "0000"
                        LICZENIE_CCITT_ZALVANIX()
                        Exit While
                    End If
                End If
            End While
            ' The UDP client is closed and recreated on port 1007 after every attempt, whether it
            ' succeeded or not, so the next attempt finds a fresh Client.
            Client.Close()
            Client = New System.Net.Sockets.UdpClient(1007)
            ' If no matching reply was decoded, CRC_H and CRC_L still hold the outgoing frame's
            ' checksum and are compared against the empty Od24A and Od25A.
            If (Od24A & Od25A) = (Dec_Hex(CRC_H) & Dec_Hex(CRC_L)) Then
                Exit Do
            ElseIf Ile_prob = 0 Then
                Blad_Odczytu_Danych = "tak"
                Exit Do
            Else
                ' For example, after the second failure Ile_prob is 2 and the bar shows 2 of 4; a
                ' half-second pause comes before the resend.
                Ile_prob -= 1
                Tasma.Value = Tasma.Maximum - Ile_prob
                Sleep(500)
            End If
        Loop

        ' The bar resets whether the exchange succeeded or Blad_Odczytu_Danych was set.
        Tasma.Value = 0
    End Sub

End Class
