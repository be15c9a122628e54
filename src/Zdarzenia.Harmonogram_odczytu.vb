' Computes a 16-bit CRC over bytes written as hex text, and times automatic readings of all lines
' on the form. Both CRC routines run the same bit-by-bit shift register and leave the result in
' the shared fields CRC_H and CRC_L, so callers read those fields after the call. Hex_Dec feeds
' the register one byte at a time. Three radio buttons choose manual, every-N-minutes or
' once-an-hour reading. Timer_online_Tick then calls Czytanie_wszystkich_linii, with the timer
' switched off while each reading runs.
Imports System
Imports System.IO.Ports
Imports ADODB
Partial Public Class Zdarzenia
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Joins Od1A..Od16A into one hex string, two characters per byte, and runs it through the
    ''' register starting from 255/255. The checksum is whatever CRC_H and CRC_L hold when the loop
    ''' ends.
    ''' </summary>
    Private Sub LICZENIE_CCITT_HEX()
        On Error Resume Next
        Dim Licznik, Licznik1 As Short
        Dim LiczbaC As String
        Dim JeszczeIle As Integer
        Dim Wyraz3 As String
        Wyraz3 = Od1A & Od2A & Od3A & Od4A & Od5A & Od6A & Od7A & Od8A & Od9A & Od10A & Od11A & Od12A & Od13A & Od14A & Od15A & Od16A
        CRC_H = 255
        CRC_L = 255
        ' The four zero hex digits add two zero bytes, so 16 extra shifts push the message's last
        ' bits fully through the register.
        Wyraz3 = Wyraz3 & "0000"
        JeszczeIle = Len(Wyraz3)
        Licznik = 1
10:
        ' Licznik walks the string from 1 in steps of two. If the length is odd, the last pass
        ' reads a single character.
        LiczbaC = Mid(Wyraz3, Licznik, 2)
        LiczbaC = Hex_Dec(LiczbaC)
        Licznik1 = 8
20:
        ' XORing with 136 and 16 before the shift, together with the inverted incoming data bit
        ' below, equals shifting first and then XORing with hex 1021. Example from 255/255 with a
        ' 0 data bit: H goes 119 then 239, and L goes 239 then 223, giving hex EFDF.
        If CRC_H > 127 Then
            CRC_H = CRC_H Xor 136
            CRC_L = CRC_L Xor 16

            ' Each step is a 16-bit left shift. The top bit of CRC_L carries into the low bit of
            ' CRC_H, and the top data bit enters the low bit of CRC_L.
            If CRC_L > 127 Then
                CRC_H = CRC_H * 2 Mod 256
                CRC_H = CRC_H + 1
            Else
                CRC_H = CRC_H * 2 Mod 256
            End If
            If LiczbaC > 127 Then
                CRC_L = CRC_L * 2 Mod 256
            Else
                CRC_L = CRC_L * 2 Mod 256
                CRC_L = CRC_L + 1
            End If
        Else
            ' XOR with 0 changes nothing, so this branch is the plain shift without the
            ' polynomial.
            CRC_H = CRC_H Xor 0
            CRC_L = CRC_L Xor 0

            If CRC_L > 127 Then
                CRC_H = CRC_H * 2 Mod 256
                CRC_H = CRC_H + 1
            Else
                CRC_H = CRC_H * 2 Mod 256
            End If
            If LiczbaC > 127 Then
                CRC_L = CRC_L * 2 Mod 256
                CRC_L = CRC_L + 1
            Else
                CRC_L = CRC_L * 2 Mod 256
            End If
        End If
        ' Shifting the data byte left moves its next bit to position 7 for the next > 127 test.
        ' Eight passes use up the byte, most significant bit first.
        LiczbaC = LiczbaC * 2 Mod 256
        Licznik1 = Licznik1 - 1
        If Licznik1 > 0 Then GoTo 20
        Licznik = Licznik + 2
        If Licznik < JeszczeIle Then GoTo 10


    End Sub

    ''' <summary>
    ''' Uses the same register as LICZENIE_CCITT_HEX, but reads the caller-filled
    ''' LiczbaCCITTdoPoliczenia and appends no zero bytes. Any padding must already be in that
    ''' string.
    ''' </summary>
    Private Sub LICZENIE_CCITT_ELARM()
        On Error Resume Next
        CRC_H = 255
        CRC_L = 255
        Dim Licznik, Licznik1 As Short
        Dim JeszczeIle As Integer
        Dim LiczbaC As String
        JeszczeIle = Len(LiczbaCCITTdoPoliczenia)
        Licznik = 1
10:     LiczbaC = Mid(LiczbaCCITTdoPoliczenia, Licznik, 2)
        LiczbaC = Hex_Dec(LiczbaC)
        Licznik1 = 8
20:
        If CRC_H > 127 Then
            CRC_H = CRC_H Xor 136
            CRC_L = CRC_L Xor 16
            If CRC_L > 127 Then
                CRC_H = CRC_H * 2 Mod 256
                CRC_H = CRC_H + 1
            Else
                CRC_H = CRC_H * 2 Mod 256
            End If
            If LiczbaC > 127 Then
                CRC_L = CRC_L * 2 Mod 256
            Else
                CRC_L = CRC_L * 2 Mod 256
                CRC_L = CRC_L + 1
            End If
        Else
            CRC_H = CRC_H Xor 0
            CRC_L = CRC_L Xor 0

            If CRC_L > 127 Then
                CRC_H = CRC_H * 2 Mod 256
                CRC_H = CRC_H + 1
            Else
                CRC_H = CRC_H * 2 Mod 256
            End If
            If LiczbaC > 127 Then
                CRC_L = CRC_L * 2 Mod 256
                CRC_L = CRC_L + 1
            Else
                CRC_L = CRC_L * 2 Mod 256
            End If
        End If
        LiczbaC = LiczbaC * 2 Mod 256
        Licznik1 = Licznik1 - 1
        If Licznik1 > 0 Then GoTo 20
        Licznik = Licznik + 2
        If Licznik < JeszczeIle Then GoTo 10

    End Sub

    ''' <summary>
    ''' Returns the uppercase hex text of a number, padded to at least two characters; for example,
    ''' 10 gives "0A". Values over 255 give more than two characters.
    ''' </summary>
    Public Function Dec_Hex(ByVal Znak)
        On Error Resume Next
        Dim Liczba As String
        Liczba = Hex(Znak)
        If Len(Liczba) < 2 Then Liczba = "0" & Liczba
        Dec_Hex = Liczba
    End Function

    ''' <summary>
    ''' Converts one or two hex characters to a number. Only the first two characters of a longer
    ''' string are read, and empty text gives 0. Only uppercase A–F are mapped; digits 0–9 are
    ''' converted implicitly by the arithmetic.
    ''' </summary>
    Public Function Hex_Dec(ByVal Znak)
        On Error Resume Next
        Dim Liczba_Q As Short = 0
        Dim Liczba_H, Liczba_L As String
        If Len(Znak) > 1 Then
            Liczba_H = Mid(Znak, 1, 1)
            Select Case Liczba_H
                Case "A"
                    Liczba_H = 10
                Case "B"
                    Liczba_H = 11
                Case "C"
                    Liczba_H = 12
                Case "D"
                    Liczba_H = 13
                Case "E"
                    Liczba_H = 14
                Case "F"
                    Liczba_H = 15
            End Select
            Liczba_L = Mid(Znak, 2, 1)
            Select Case Liczba_L
                Case "A"
                    Liczba_L = 10
                Case "B"
                    Liczba_L = 11
                Case "C"
                    Liczba_L = 12
                Case "D"
                    Liczba_L = 13
                Case "E"
                    Liczba_L = 14
                Case "F"
                    Liczba_L = 15
            End Select
            ' Example: "1F" gives 1 * 16 + 15 = 31.
            Liczba_Q = Liczba_H * 16 + Liczba_L
        ElseIf Len(Znak) = 1 Then
            Liczba_L = Znak
            Select Case Liczba_L
                Case "A"
                    Liczba_L = 10
                Case "B"
                    Liczba_L = 11
                Case "C"
                    Liczba_L = 12
                Case "D"
                    Liczba_L = 13
                Case "E"
                    Liczba_L = 14
                Case "F"
                    Liczba_L = 15
            End Select
            Liczba_Q = Liczba_L
        ElseIf Len(Znak) = 0 Then
            Liczba_Q = 0
        End If
        Hex_Dec = Liczba_Q

    End Function

    ''' <summary>
    ''' Manual mode: only the read-all button is active, and the timer is stopped.
    ''' </summary>
    Private Sub Kiedy_czytanie_0_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Kiedy_czytanie_0.CheckedChanged
        On Error Resume Next
        cboOdstepy.Enabled = False
        cboOdstepy.Refresh()
        cboGodzina.Enabled = False
        cboGodzina.Refresh()
        Klawisz_Czytaj_wszystkie.Enabled = True
        Klawisz_Czytaj_wszystkie.Refresh()
        Timer_online.Enabled = False
        Timer_info.Visible = False
    End Sub
    ''' <summary>
    ''' Interval mode: the minutes combo is active, and the timer counts ticks toward the next
    ''' reading.
    ''' </summary>
    Private Sub Kiedy_czytanie_1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Kiedy_czytanie_1.CheckedChanged
        On Error Resume Next
        cboOdstepy.Enabled = True
        cboOdstepy.Refresh()
        cboGodzina.Enabled = False
        cboGodzina.Refresh()
        Klawisz_Czytaj_wszystkie.Enabled = False
        Klawisz_Czytaj_wszystkie.Refresh()
        Timer_online.Enabled = True
        Timer_info.Visible = True
        Timer_info.Text = "do odczytu pozostało: " + cboOdstepy.Text + " min"
        Me.Refresh()
    End Sub
    ''' <summary>
    ''' Fixed-hour mode: the hour combo is active, and the timer checks the clock on each tick.
    ''' </summary>
    Private Sub Kiedy_czytanie_2_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Kiedy_czytanie_2.CheckedChanged
        On Error Resume Next
        cboOdstepy.Enabled = False
        cboOdstepy.Refresh()
        cboGodzina.Enabled = True
        cboGodzina.Refresh()
        Klawisz_Czytaj_wszystkie.Enabled = False
        Klawisz_Czytaj_wszystkie.Refresh()
        Timer_online.Enabled = True
        Timer_info.Visible = False
    End Sub


    ''' <summary>
    ''' Holds the yyyyMMddHH stamp of the last fixed-hour reading, so each hour triggers a reading
    ''' only once.
    ''' </summary>
    Private Ostatni_odczyt_godz As String = ""
    Private Sub Timer_online_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer_online.Tick
        On Error Resume Next
        If Kiedy_czytanie_0.Checked Then
            cboOdstepy.Text = ""
        ElseIf Kiedy_czytanie_1.Checked Then
            If Len(cboOdstepy.Text) > 0 Then
                ' Each tick adds one to Za_ile_odczyt. When the count reaches the chosen interval,
                ' the reading runs with the timer off so no tick re-enters it, and the count then
                ' restarts at 0.
                Za_ile_odczyt = Za_ile_odczyt + 1
                If Int(Za_ile_odczyt) >= CInt(cboOdstepy.Text) Then
                    Timer_online.Enabled = False
                    Czytanie_wszystkich_linii()
                    Timer_online.Enabled = True
                    Za_ile_odczyt = "0"
                End If
            End If
            Timer_info.Visible = True
            ' Remaining time is the interval minus the count; for example, an interval of 15 after
            ' 4 ticks shows 11.
            Timer_info.Text = "do odczytu pozostało: " & (CInt(cboOdstepy.Text) - Za_ile_odczyt) & " min"

        ElseIf Kiedy_czytanie_2.Checked Then
            cboOdstepy.Text = ""
            If Len(cboGodzina.Text) > 0 Then
                ' Hour and minute are zero-padded so they can match the first two characters of
                ' cboGodzina; for example, 7 becomes "07".
                If Hour(TimeOfDay) < 10 Then Godz = "0" & Hour(TimeOfDay) Else Godz = Hour(TimeOfDay)
                If Minute(TimeOfDay) < 10 Then Min = "0" & Minute(TimeOfDay) Else Min = Minute(TimeOfDay)
                If Godz = Mid(cboGodzina.Text, 1, 2) Then
                    ' The first tick in minutes 00 and 01 of the chosen hour starts a reading, and
                    ' later ticks in that window for the same date and hour are skipped.
                    If (Min = "00" Or Min = "01") And Ostatni_odczyt_godz <> Now.ToString("yyyyMMddHH") Then
                        Ostatni_odczyt_godz = Now.ToString("yyyyMMddHH")
                        Timer_online.Enabled = False
                        Czytanie_wszystkich_linii()
                        Timer_online.Enabled = True
                    End If
                End If
            End If

        End If
    End Sub
    ''' <summary>
    ''' Changing the interval only refreshes the label. Za_ile_odczyt keeps its current count.
    ''' </summary>
    Private Sub cboOdstepy_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboOdstepy.SelectedIndexChanged
        Timer_info.Text = "do odczytu pozostało: " + cboOdstepy.Text + " min"
        Me.Refresh()
    End Sub
End Class
