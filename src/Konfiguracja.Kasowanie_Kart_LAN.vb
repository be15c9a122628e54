Imports System.Threading.Thread
Imports System.IO.Ports
Imports System.Security.Cryptography
Imports System.Text
Imports System.Data
Imports ADODB
Partial Public Class Konfiguracja
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Sends one fixed request for the device selected by Ktora over UDP and waits for a
    ''' 36-character reply whose last two values match CRC_H and CRC_L. There are up to four
    ''' attempts: Licznik runs 0 to 3, and a failure at 3 ends the method. Callers read the result
    ''' from Blad_Odczytu_Danych, which is "nie" on success and "tak" after the last failure.
    ''' </summary>
    Private Sub Kasowanie_Kart_LAN()
        On Error Resume Next
        Przyszlo_LAN = ""
        Blad_Odczytu_Danych = "nie"
        Dim Pakiet_LAN_Out As Byte()
        Dim Licznik As Integer = 0 'ilość przekręceń

        Do
            ' All eighteen decoded reply values are reset at the start of each attempt, so an
            ' attempt that gets no reply compares zeros, not an earlier reply.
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
            ' The request frame is sixteen values: three fixed leading values, the target number
            ' in S4, eleven zeros, and a checksum in S16.
            S1 = 235
            S2 = 187
            S3 = 188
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
            ' S16 is the byte sum of S1 to S15. For example, with Ktora = 1 it is (235 + 187 + 188
            ' + 1) Mod 256 = 611 - 512 = 99.
            S16 = (S1 + S2 + S3 + S4 + S5 + S6 + S7 + S8 + S9 + S10 + S11 + S12 + S13 + S14 + S15) Mod 256
            ' CRC_H and CRC_L have to be computed from S1 to S16 before the packet string is
            ' built, because they are its final two characters.
            LICZENIE_CCITT()
            Dim LAN As String = Chr(S1) & Chr(S2) & Chr(S3) & Chr(S4) & Chr(S5) & Chr(S6) & Chr(S7) & Chr(S8) & Chr(S9) & Chr(S10) & Chr(S11) & Chr(S12) & Chr(S13) & Chr(S14) & Chr(S15) & Chr(S16) & Chr(CRC_H) & Chr(CRC_L)
            Dim IPEndPoint As New System.Net.IPEndPoint(System.Net.IPAddress.Parse(AdresBR), 1007)
            ' The receiver thread is started before Send, so a fast reply is not missed. It stores
            ' at most one datagram in Przyszlo_LAN.
            Dim RecThread As New Threading.Thread(AddressOf Receivedata)
            RecThread.IsBackground = True 'kończy wątek kiedy kończy się aplikacja
            RecThread.Start()
            Pakiet_LAN_Out = System.Text.Encoding.Default.GetBytes(LAN)
            Zmienne_publiczne.Client.Send(Pakiet_LAN_Out, Pakiet_LAN_Out.Length, IPEndPoint) 'wysłanie bajtów na w. w. ip i port 
            Dim j As Integer = 0
            CzasStart = DateAndTime.Timer
            ' The wait ends after 2 seconds. It also ends if Timer has dropped more than a second
            ' below the start, which happens when Timer, counting seconds since midnight, rolls
            ' over.
            Do Until CzasStart + 2 <= DateAndTime.Timer OrElse DateAndTime.Timer < CzasStart - 1
                ' DoEvents keeps the form responsive and gives the receiver thread time to fill
                ' Przyszlo_LAN.
                Application.DoEvents()
                ' 36 characters must be available from offset j before a frame is parsed there.
                ' Until then the loop keeps polling without advancing j.
                If Len(Przyszlo_LAN) > 35 + j Then
                    ' The frame start is tested on the unpadded hex text of three consecutive
                    ' characters joined together. On a mismatch, j moves forward one character and
                    ' the scan repeats.
                    If Hex(Asc(Mid(Przyszlo_LAN, j + 1, 1))) + Hex(Asc(Mid(Przyszlo_LAN, j + 2, 1))) + Hex(Asc(Mid(Przyszlo_LAN, j + 3, 1))) = "EBC" Then
                        ' Each decoded value joins the hex text of two consecutive characters.
                        ' Those two-character strings are then turned into numbers by Hex_Dec.
                        Od1A = Hex(Asc(Mid(Przyszlo_LAN, j + 1, 1))) + Hex(Asc(Mid(Przyszlo_LAN, j + 2, 1)))
                        Od2A = Hex(Asc(Mid(Przyszlo_LAN, j + 3, 1))) + Hex(Asc(Mid(Przyszlo_LAN, j + 4, 1)))
                        Od3A = Hex(Asc(Mid(Przyszlo_LAN, j + 5, 1))) + Hex(Asc(Mid(Przyszlo_LAN, j + 6, 1)))
                        Od4A = Hex(Asc(Mid(Przyszlo_LAN, j + 7, 1))) + Hex(Asc(Mid(Przyszlo_LAN, j + 8, 1)))
                        Od5A = Hex(Asc(Mid(Przyszlo_LAN, j + 9, 1))) + Hex(Asc(Mid(Przyszlo_LAN, j + 10, 1)))
                        Od6A = Hex(Asc(Mid(Przyszlo_LAN, j + 11, 1))) + Hex(Asc(Mid(Przyszlo_LAN, j + 12, 1)))
                        Od7A = Hex(Asc(Mid(Przyszlo_LAN, j + 13, 1))) + Hex(Asc(Mid(Przyszlo_LAN, j + 14, 1)))
                        Od8A = Hex(Asc(Mid(Przyszlo_LAN, j + 15, 1))) + Hex(Asc(Mid(Przyszlo_LAN, j + 16, 1)))
                        Od9A = Hex(Asc(Mid(Przyszlo_LAN, j + 17, 1))) + Hex(Asc(Mid(Przyszlo_LAN, j + 18, 1)))
                        Od10A = Hex(Asc(Mid(Przyszlo_LAN, j + 19, 1))) + Hex(Asc(Mid(Przyszlo_LAN, j + 20, 1)))
                        Od11A = Hex(Asc(Mid(Przyszlo_LAN, j + 21, 1))) + Hex(Asc(Mid(Przyszlo_LAN, j + 22, 1)))
                        Od12A = Hex(Asc(Mid(Przyszlo_LAN, j + 23, 1))) + Hex(Asc(Mid(Przyszlo_LAN, j + 24, 1)))
                        Od13A = Hex(Asc(Mid(Przyszlo_LAN, j + 25, 1))) + Hex(Asc(Mid(Przyszlo_LAN, j + 26, 1)))
                        Od14A = Hex(Asc(Mid(Przyszlo_LAN, j + 27, 1))) + Hex(Asc(Mid(Przyszlo_LAN, j + 28, 1)))
                        Od15A = Hex(Asc(Mid(Przyszlo_LAN, j + 29, 1))) + Hex(Asc(Mid(Przyszlo_LAN, j + 30, 1)))
                        Od16A = Hex(Asc(Mid(Przyszlo_LAN, j + 31, 1))) + Hex(Asc(Mid(Przyszlo_LAN, j + 32, 1)))
                        Od17A = Hex(Asc(Mid(Przyszlo_LAN, j + 33, 1))) + Hex(Asc(Mid(Przyszlo_LAN, j + 34, 1)))
                        Od18A = Hex(Asc(Mid(Przyszlo_LAN, j + 35, 1))) + Hex(Asc(Mid(Przyszlo_LAN, j + 36, 1)))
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

                        ' The comparison below uses CRC_H and CRC_L as they stand after this call.
                        LICZENIE_CCITT_HEX()
                        Exit Do
                    End If
                    j = j + 1
                End If
            Loop

            ' Abort ends the receiver if it is still blocked in Receive because no datagram
            ' arrived. The exception it raises is caught inside Receivedata.
            RecThread.Abort()
            ' The reply is accepted only when its seventeenth and eighteenth values equal the
            ' current CRC_H and CRC_L.
            If Od17 = CRC_H And Od18 = CRC_L Then
                ' The string "0" is converted to the integer 0 on assignment.
                Licznik = "0"
                Exit Do
            Else
                If Licznik >= 3 Then
                    ' Exit Sub below skips the final reset of Tasma, so the bar stays at 3 after a
                    ' failure.
                    Blad_Odczytu_Danych = "tak"

                    Zmienne_publiczne.Client.Close()
                    ' The shared client is rebound to local port 1007 so that later sends and
                    ' receives still have a socket.
                    Zmienne_publiczne.Client = New Net.Sockets.UdpClient(1007)

                    Exit Sub
                Else

                    ' Closing and recreating the shared client gives the next attempt a new
                    ' socket. The next receiver thread uses it because it reads
                    ' Zmienne_publiczne.Client when it starts.
                    Zmienne_publiczne.Client.Close()
                    Sleep(1000)
                    Zmienne_publiczne.Client = New Net.Sockets.UdpClient(1007)
                    Licznik = Licznik + 1
                    ' The progress bar shows the number of failed attempts so far, from 1 to 3.
                    Tasma.Value = Licznik

                End If
            End If
        Loop
        Tasma.Value = 0
    End Sub

    ''' <summary>
    ''' Returns Hex text padded to at least two digits. For example, 10 gives "A", which becomes
    ''' "0A". Values above 255 give three or more digits.
    ''' </summary>
    Public Function Dec_Hex(ByVal Znak) 'zmiana z dziesiętnego na hex
        On Error Resume Next
        Dec_Hex = Hex(Znak)
        If Len(Dec_Hex) < 2 Then
            Dec_Hex = "0" & Dec_Hex
        End If
    End Function

    ''' <summary>
    ''' Converts one or two uppercase hex digits to a number. Only the first two characters are
    ''' read, so "EB" gives 14 * 16 + 11 = 235 and "F" gives 15.
    ''' </summary>
    Public Function Hex_Dec(ByVal Znak) 'zmiana z szesnastkowego na dziesiętne
        On Error Resume Next
        Dim Znak1 As String
        Dim Znak2 As String
        Hex_Dec = 0
        If Len(Znak) > 1 Then
            Znak1 = Mid(Znak, 1, 1)
            ' Digits 0 to 9 are left as strings and converted by implicit numeric coercion in the
            ' CShort lines.
            If Znak1 = "A" Then : Znak1 = 10
            ElseIf Znak1 = "B" Then : Znak1 = 11
            ElseIf Znak1 = "C" Then : Znak1 = 12
            ElseIf Znak1 = "D" Then : Znak1 = 13
            ElseIf Znak1 = "E" Then : Znak1 = 14
            ElseIf Znak1 = "F" Then : Znak1 = 15
            End If
            Znak2 = Mid(Znak, 2, 1)
            If Znak2 = "A" Then : Znak2 = 10
            ElseIf Znak2 = "B" Then : Znak2 = 11
            ElseIf Znak2 = "C" Then : Znak2 = 12
            ElseIf Znak2 = "D" Then : Znak2 = 13
            ElseIf Znak2 = "E" Then : Znak2 = 14
            ElseIf Znak2 = "F" Then : Znak2 = 15
            End If
            ' If a digit is lowercase or not hex, CShort fails. Under On Error Resume Next the
            ' function then returns the 0 set earlier.
            Hex_Dec = CShort(Znak1 * 16 + Znak2)
        ElseIf Len(Znak) = 1 Then
            Znak2 = Znak
            If Znak2 = "A" Then : Znak2 = 10
            ElseIf Znak2 = "B" Then : Znak2 = 11
            ElseIf Znak2 = "C" Then : Znak2 = 12
            ElseIf Znak2 = "D" Then : Znak2 = 13
            ElseIf Znak2 = "E" Then : Znak2 = 14
            ElseIf Znak2 = "F" Then : Znak2 = 15
            End If
            Hex_Dec = CShort(Znak2)
        ElseIf Len(Znak) = 0 Then
            Hex_Dec = 0
        End If
    End Function

    ''' <summary>
    ''' Runs on the background thread. It blocks for one datagram and overwrites Przyszlo_LAN with
    ''' it. Any receive error, close or abort is caught and leaves Przyszlo_LAN unchanged.
    ''' </summary>
    Private Sub Receivedata()
        Try
            Dim UdpClientData As Net.Sockets.UdpClient = Zmienne_publiczne.Client
            Dim From As System.Net.IPEndPoint = Nothing
            Dim ReceiveBytes() As Byte = UdpClientData.Receive(From)
            Przyszlo_LAN = System.Text.Encoding.Default.GetString(ReceiveBytes, 0, ReceiveBytes.Length)

        Catch ex As Exception
        End Try
    End Sub

    Private Sub LICZENIE_CCITT()
        On Error Resume Next
        Dim bajt, I As Short
        Dim I_DL As Integer
        Dim PoleCRC, Dana_CCITT As String
        Dim SH, SL, SG, EL, EH, DF1, DF2, DF3, DF4 As String
        ' Each value is written as two-digit hex so that the string can be read back two
        ' characters per byte below.
        SH = Hex(S1) : If Len(SH) < 2 Then SH = "0" & SH
        SL = Hex(S2) : If Len(SL) < 2 Then SL = "0" & SL
        SG = Hex(S3) : If Len(SG) < 2 Then SG = "0" & SG
        EL = Hex(S4) : If Len(EL) < 2 Then EL = "0" & EL
        EH = Hex(S5) : If Len(EH) < 2 Then EH = "0" & EH
        DF1 = Hex(S6) : If Len(DF1) < 2 Then DF1 = "0" & DF1
        DF2 = Hex(S7) : If Len(DF2) < 2 Then DF2 = "0" & DF2
        DF3 = Hex(S8) : If Len(DF3) < 2 Then DF3 = "0" & DF3
        DF4 = Hex(S9) : If Len(DF4) < 2 Then DF4 = "0" & DF4
        Dim S201, S202, S203, S204, S205, S206, S207 As String
        S201 = Hex(S10) : If Len(S201) < 2 Then S201 = "0" & S201
        S202 = Hex(S11) : If Len(S202) < 2 Then S202 = "0" & S202
        S203 = Hex(S12) : If Len(S203) < 2 Then S203 = "0" & S203
        S204 = Hex(S13) : If Len(S204) < 2 Then S204 = "0" & S204
        S205 = Hex(S14) : If Len(S205) < 2 Then S205 = "0" & S205
        S206 = Hex(S15) : If Len(S206) < 2 Then S206 = "0" & S206
        S207 = Hex(S16) : If Len(S207) < 2 Then S207 = "0" & S207
        Dana_CCITT = SH & SL & SG & EL & EH & DF1 & DF2 & DF3 & DF4 & S201 & S202 & S203 & S204 & S205 & S206 & S207
        ' The 16-bit register CRC_H:CRC_L starts with both bytes at 255.
        CRC_H = 255
        CRC_L = 255
        ' Appending "0000" feeds two zero bytes after the data. The loop therefore handles 18
        ' bytes, with I_DL = 36 and bajt = 1, 3, … 35.
        Dana_CCITT = Dana_CCITT & "0000"
        I_DL = Len(Dana_CCITT)
        bajt = 1
1:      PoleCRC = Mid(Dana_CCITT, bajt, 2)
        PoleCRC = Hex_Dec(PoleCRC)

        I = 8
        ' Eight steps per byte. Each step shifts the register left by one, carries the top bit of
        ' CRC_L into CRC_H, and shifts the top bit of the data byte into CRC_L.
        While I > 0
            ' When the top bit of CRC_H is set, the register is first XORed with 136 and 16. In
            ' that case the bit shifted into CRC_L is the inverse of the data bit.
            If CRC_H > 127 Then
                CRC_H = CRC_H Xor 136
                CRC_L = CRC_L Xor 16
                If CRC_L > 127 Then
                    CRC_H = CRC_H * 2 Mod 256
                    CRC_H = CRC_H + 1
                Else
                    CRC_H = CRC_H * 2 Mod 256
                End If
                If PoleCRC > 127 Then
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
                If PoleCRC > 127 Then
                    CRC_L = CRC_L * 2 Mod 256
                    CRC_L = CRC_L + 1
                Else
                    CRC_L = CRC_L * 2 Mod 256
                End If
            End If
            ' This moves the next data bit into the top position for the following step.
            PoleCRC = PoleCRC * 2 Mod 256
            I = I - 1
        End While
        bajt = bajt + 2
        ' The loop continues while the two-character cursor is still inside the string. When bajt
        ' reaches 37, the last byte has been processed.
        If bajt < I_DL Then GoTo 1
    End Sub

End Class
