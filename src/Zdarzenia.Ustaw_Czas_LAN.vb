' Sends the current date, time and weekday, with the Par_ settings and a device index, as an
' 18-byte frame to AdresBR on UDP port 1007, then waits for an 18-byte reply whose last two values
' must equal CRC_H and CRC_L. A background thread running Receivedata is started before each send,
' and the wait loop polls the shared Przyszlo_LAN text while keeping the form responsive. A failed
' check rebinds the shared UdpClient and retries, advancing Tasma, until ten retries have failed
' and Blad_Odczytu_Danych becomes "tak".
Imports VB = Microsoft.VisualBasic
Imports System.Windows.Forms
Imports System.Threading
Imports System.Net
Imports System.Net.Sockets
Imports System.Text
Imports System.Math
Imports System.Globalization.CultureInfo
Imports ADODB
Partial Public Class Zdarzenia
    Inherits System.Windows.Forms.Form


    Private Sub Ustaw_Czas_LAN()
        ' A runtime error, such as a bad AdresBR in IPAddress.Parse, is skipped and execution
        ' moves to the next statement, so no failure stops the routine.
        On Error Resume Next
        Przyszlo_LAN = ""
        Blad_Odczytu_Danych = "nie"
        Dim Licznik1 As Integer
        Licznik1 = "0"

        ' The retry count shown in Tasma reaches at most 10, within this maximum.
        Tasma.Maximum = 11
        Tasma.Value = 0

' Each attempt restarts here, so the received values are cleared and a previous reply cannot
' satisfy the CRC comparison.
ZnowuZnow:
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

        Dim Teraz As Date

        Teraz = DateTime.Now
        ' Adding 100 forces two digits: month 7 gives 107 and Mid gives "07"; year 2024 gives 2124
        ' and Mid from position 3 gives "24". That text goes to Hex_Dec.
        Rok_zegara = Hex_Dec(Mid(Teraz.Year + 100, 3, 2))
        Mies_zegara = Hex_Dec(Mid(Teraz.Month + 100, 2, 2))
        Dzien_zegara = Hex_Dec(Mid(Teraz.Day + 100, 2, 2))
        Godz_zegara = Hex_Dec(Mid(Teraz.Hour + 100, 2, 2))
        Min_zegara = Hex_Dec(Mid(Teraz.Minute + 100, 2, 2))

        ' The weekday goes into the month byte as multiples of 32, Monday 1 through Saturday 6.
        ' Sunday has DayOfWeek value 0, so no branch adds anything.
        If Teraz.DayOfWeek = DayOfWeek.Monday Then
            Mies_zegara = Mies_zegara + 32
        ElseIf Teraz.DayOfWeek = DayOfWeek.Tuesday Then
            Mies_zegara = Mies_zegara + 64
        ElseIf Teraz.DayOfWeek = DayOfWeek.Wednesday Then
            Mies_zegara = Mies_zegara + 96
        ElseIf Teraz.DayOfWeek = DayOfWeek.Thursday Then
            Mies_zegara = Mies_zegara + 128
        ElseIf Teraz.DayOfWeek = DayOfWeek.Friday Then
            Mies_zegara = Mies_zegara + 160
        ElseIf Teraz.DayOfWeek = DayOfWeek.Saturday Then
            Mies_zegara = Mies_zegara + 192
        ElseIf Teraz.DayOfWeek = 7 Then
            Mies_zegara = Mies_zegara
        End If

        ' Frame order is header EB BB AA, Ktora, year, month with weekday, day, hour, minute, then
        ' the Par_ settings with a zero byte thirteenth.
        S1 = CInt(&HEB)
        S2 = CInt(&HBB)
        S3 = CInt(&HAA)
        S4 = Ktora
        S5 = Rok_zegara
        S6 = Mies_zegara
        S7 = Dzien_zegara
        S8 = Godz_zegara
        S9 = Min_zegara
        S10 = Par_Prz
        S11 = Par_Max
        S12 = Par_Rez
        S13 = CInt(&H0)
        S14 = Par_Blo
        S15 = Par_Baj
        ' Byte 16 is the sum of the first fifteen modulo 256, so a total of 1000 gives 232.
        S16 = (S1 + S2 + S3 + S4 + S5 + S6 + S7 + S8 + S9 + S10 + S11 + S12 + S13 + S14 + S15) Mod 256

        ' CRC_H and CRC_L as left by this call become the last two frame bytes.
        LICZENIE_CCITT()

        Przyszlo_LAN = ""

        Dim IP As IPEndPoint
        Dim Wysyl As String
        Dim Watek As Thread
        Dim Bufor() As Byte
        Dim Licznik As Integer

        Wysyl = Chr(S1) & Chr(S2) & Chr(S3) & Chr(S4) & Chr(S5) & Chr(S6) & Chr(S7) & Chr(S8) & Chr(S9) & Chr(S10) & Chr(S11) & Chr(S12) & Chr(S13) & Chr(S14) & Chr(S15) & Chr(S16) & Chr(CRC_H) & Chr(CRC_L)
        IP = New IPEndPoint(IPAddress.Parse(AdresBR), 1007)
        ' The receiving thread is started before sending and is a background thread, so it cannot
        ' keep the process alive; it is aborted after the wait.
        Watek = New Thread(AddressOf Receivedata)
        Watek.IsBackground = True
        Watek.Start()

        Bufor = Encoding.Default.GetBytes(Wysyl)
        Zmienne_publiczne.Client.Send(Bufor, Bufor.Length, IP)

        Licznik = "0"

        CzasStart = DateAndTime.Timer

CzekajCzekaj:
        ' This survives the midnight wrap of Timer: start 86399.5 with Timer at 0.5 gives (0.5 -
        ' 86399.5 + 86401) mod 86400 = 2. The extra second means the wait ends after about two
        ' seconds.
        Do While ((DateAndTime.Timer - CzasStart + 86401) Mod 86400) < 3
            Application.DoEvents()

            ' Licznik is the offset of the candidate frame start, and 36 characters must follow it
            ' before the header is tested.
            If Len(Przyszlo_LAN) > 35 + Licznik Then
                If Hex(Asc(Mid(Przyszlo_LAN, Licznik + 1, 1))) & Hex(Asc(Mid(Przyszlo_LAN, Licznik + 2, 1))) & Hex(Asc(Mid(Przyszlo_LAN, Licznik + 3, 1))) = "EBC" Then
                    ' Each pair joins two unpadded Hex texts before Hex_Dec, so bytes 0x12 and
                    ' 0x05 give "125".
                    Od1A = Hex(Asc(Mid(Przyszlo_LAN, Licznik + 1, 1))) & Hex(Asc(Mid(Przyszlo_LAN, Licznik + 2, 1)))
                    Od2A = Hex(Asc(Mid(Przyszlo_LAN, Licznik + 3, 1))) & Hex(Asc(Mid(Przyszlo_LAN, Licznik + 4, 1)))
                    Od3A = Hex(Asc(Mid(Przyszlo_LAN, Licznik + 5, 1))) & Hex(Asc(Mid(Przyszlo_LAN, Licznik + 6, 1)))
                    Od4A = Hex(Asc(Mid(Przyszlo_LAN, Licznik + 7, 1))) & Hex(Asc(Mid(Przyszlo_LAN, Licznik + 8, 1)))
                    Od5A = Hex(Asc(Mid(Przyszlo_LAN, Licznik + 9, 1))) & Hex(Asc(Mid(Przyszlo_LAN, Licznik + 10, 1)))
                    Od6A = Hex(Asc(Mid(Przyszlo_LAN, Licznik + 11, 1))) & Hex(Asc(Mid(Przyszlo_LAN, Licznik + 12, 1)))
                    Od7A = Hex(Asc(Mid(Przyszlo_LAN, Licznik + 13, 1))) & Hex(Asc(Mid(Przyszlo_LAN, Licznik + 14, 1)))
                    Od8A = Hex(Asc(Mid(Przyszlo_LAN, Licznik + 15, 1))) & Hex(Asc(Mid(Przyszlo_LAN, Licznik + 16, 1)))
                    Od9A = Hex(Asc(Mid(Przyszlo_LAN, Licznik + 17, 1))) & Hex(Asc(Mid(Przyszlo_LAN, Licznik + 18, 1)))
                    Od10A = Hex(Asc(Mid(Przyszlo_LAN, Licznik + 19, 1))) & Hex(Asc(Mid(Przyszlo_LAN, Licznik + 20, 1)))
                    Od11A = Hex(Asc(Mid(Przyszlo_LAN, Licznik + 21, 1))) & Hex(Asc(Mid(Przyszlo_LAN, Licznik + 22, 1)))
                    Od12A = Hex(Asc(Mid(Przyszlo_LAN, Licznik + 23, 1))) & Hex(Asc(Mid(Przyszlo_LAN, Licznik + 24, 1)))
                    Od13A = Hex(Asc(Mid(Przyszlo_LAN, Licznik + 25, 1))) & Hex(Asc(Mid(Przyszlo_LAN, Licznik + 26, 1)))
                    Od14A = Hex(Asc(Mid(Przyszlo_LAN, Licznik + 27, 1))) & Hex(Asc(Mid(Przyszlo_LAN, Licznik + 28, 1)))
                    Od15A = Hex(Asc(Mid(Przyszlo_LAN, Licznik + 29, 1))) & Hex(Asc(Mid(Przyszlo_LAN, Licznik + 30, 1)))
                    Od16A = Hex(Asc(Mid(Przyszlo_LAN, Licznik + 31, 1))) & Hex(Asc(Mid(Przyszlo_LAN, Licznik + 32, 1)))
                    Od17A = Hex(Asc(Mid(Przyszlo_LAN, Licznik + 33, 1))) & Hex(Asc(Mid(Przyszlo_LAN, Licznik + 34, 1)))
                    Od18A = Hex(Asc(Mid(Przyszlo_LAN, Licznik + 35, 1))) & Hex(Asc(Mid(Przyszlo_LAN, Licznik + 36, 1)))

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
                Else
                    ' Move one character on and re-enter the wait; its time limit still counts
                    ' from the original CzasStart.
                    Licznik = Licznik + 1
                    GoTo CzekajCzekaj
                End If
            End If
        Loop

        Watek.Abort()

        ' A timeout leaves Od17 and Od18 at 0, compared with CRC_H and CRC_L as left by
        ' LICZENIE_CCITT_HEX.
        If Od17 = CRC_H And Od18 = CRC_L Then
            Licznik1 = "0"
        Else
            ' The first send plus ten retries are made; after the eleventh failure the flag is set
            ' and the socket is rebound to port 1007 before returning.
            If Licznik1 >= 10 Then
                Blad_Odczytu_Danych = "tak"
                Zmienne_publiczne.Client.Close()
                Zmienne_publiczne.Client = New UdpClient(1007)
                Exit Sub
            Else
                ' The socket is closed and recreated on port 1007 after a one-second pause before
                ' the next attempt.
                Zmienne_publiczne.Client.Close()
                Sleep(1000)
                Zmienne_publiczne.Client = New UdpClient(1007)
                Licznik1 = Licznik1 + 1
                Tasma.Value = Licznik1
                GoTo ZnowuZnow
            End If
        End If

        ' Reached only on a CRC match, so the early return leaves Tasma at its last value.
        Tasma.Value = 0
    End Sub

End Class
