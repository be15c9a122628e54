' Sends a 25-byte test frame over UDP to the address in AdresBR on port 1007, waits for a 25-byte
' reply whose CRC matches, and retries if it does not. LICZENIE_CCITT_ZALVANIX is used for both
' the outgoing frame and the reply. It reads the hex text in LiczbaCCITTdoPoliczenia and leaves
' its result in CRC_H and CRC_L, so that field is set right before each call. On each attempt a
' background Receivedata thread is started, and the wait loop polls Przyszlo_LAN. The result is
' left in Blad_Odczytu_Danych, the decoded reply bytes in Od1..Od25, and Tasma shows retry
' progress.
Imports System.Threading
Imports System.Net
Imports System.Net.Sockets
Imports System.Text
Imports System.Runtime.InteropServices
Partial Public Class Konfiguracja
    Inherits System.Windows.Forms.Form


    Private Sub Test_linii_LAN_X()
        'czasami odpowiedz przychodzi dopiero przy nastepnej proba dlatego powtarzamy juz teraz
        On Error Resume Next
        Dim Proby As Integer, A As Byte()
        Blad_Odczytu_Danych = "nie"
        ' The string "4" becomes Integer 4. The zero check comes before the decrement, so up to
        ' five frames are sent: failures at Proby 4, 3, 2 and 1 each decrement, and a fifth
        ' failure at 0 sets the error.
        Proby = "4"
        ' A maximum of 4 matches the four decrements, so the bar is full at the last retry.
        Tasma.Maximum = 4
        Tasma.Value = 0
        Do
            ' Only the first 18 reply bytes and their hex forms are reset at the start of each
            ' attempt.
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
            Dim Nasluch As System.Threading.Thread
            Dim EP As IPEndPoint
            Dim Ponad1 As String = "EB"
            Dim Mo11, Mo12, Mo13, Mo14, Mo15, Mo16, Mo17, Mo18 As String
            Dim Ponad2 As String = "BB"
            Dim Mo21, Mo22, Mo23, Mo24, Mo25, Mo26, Mo27, Mo28 As String
            Dim Typ As String = "50"
            Dim Ktory As String = Dec_Hex(Ktora)
            Dim Ponad3 As String = "00"
            Dim Ponad4 As String = "00"
            Dim Ponad5 As String = "00"
            Dim Ponad6 As String = "00"
            Dim Ponad7 As String = "00"
            Mo11 = "00"
            Mo12 = "00"
            Mo13 = "00"
            Mo14 = "00"
            Mo15 = "00"
            Mo16 = "00"
            Mo17 = "00"
            Mo18 = "00"
            Mo21 = "00"
            Mo22 = "00"
            Mo23 = "00"
            Mo24 = "00"
            Mo25 = "00"
            Mo26 = "00"
            Mo27 = "00"
            Mo28 = "00"

            ' The CRC is computed over all 25 bytes as hex text while Mo27 and Mo28 are still
            ' "00". The reply is checked the same way, with its last two bytes replaced by "0000".
            LiczbaCCITTdoPoliczenia = Ponad1 & _
            Ponad2 & Typ & Ktory & _
            Ponad3 & Ponad4 & Ponad5 & Ponad6 & Ponad7 & Mo11 & Mo12 & Mo13 & Mo14 & Mo15 & Mo16 & Mo17 & Mo18 & _
            Mo21 & Mo22 & Mo23 & Mo24 & Mo25 & Mo26 & Mo27 & Mo28

            LICZENIE_CCITT_ZALVANIX()
            ' The CRC high byte becomes frame byte 24 and the low byte frame byte 25.
            Mo27 = Dec_Hex(CRC_H) 'R stare
            Mo28 = Dec_Hex(CRC_L) 'J stare
            Me.Refresh()
            ' Each two-digit hex field becomes one character, giving 25 in all: EB, BB, 50, the
            ' Ktora byte, five zero bytes, fourteen zero bytes, CRC high and CRC low.
            Dim Ramka_do_wyslania As String = Chr(Hex_Dec(Ponad1)) & Chr(Hex_Dec(Ponad2)) & Chr(Hex_Dec(Typ)) & Chr(Hex_Dec(Ktory)) & _
            Chr(Hex_Dec(Ponad3)) & Chr(Hex_Dec(Ponad4)) & Chr(Hex_Dec(Ponad5)) & Chr(Hex_Dec(Ponad6)) & Chr(Hex_Dec(Ponad7)) & Chr(Hex_Dec(Mo11)) & Chr(Hex_Dec(Mo12)) & Chr(Hex_Dec(Mo13)) & Chr(Hex_Dec(Mo14)) & Chr(Hex_Dec(Mo15)) & Chr(Hex_Dec(Mo16)) & Chr(Hex_Dec(Mo17)) & Chr(Hex_Dec(Mo18)) & _
            Chr(Hex_Dec(Mo21)) & Chr(Hex_Dec(Mo22)) & Chr(Hex_Dec(Mo23)) & Chr(Hex_Dec(Mo24)) & Chr(Hex_Dec(Mo25)) & Chr(Hex_Dec(Mo26)) & Chr(Hex_Dec(Mo27)) & Chr(Hex_Dec(Mo28))
            EP = New IPEndPoint(IPAddress.Parse(AdresBR), 1007)
            Przyszlo_LAN = ""
            ' Przyszlo_LAN is cleared and the listener started before the send, so the wait loop
            ' only looks at text gathered during this attempt.
            Nasluch = New Thread(AddressOf Receivedata)
            Nasluch.IsBackground = True
            Nasluch.Start()
            ' Encoding.Default uses the same ANSI code page as Chr, so on a single-byte code page
            ' each character turns back into its original byte value.
            A = Encoding.Default.GetBytes(Ramka_do_wyslania)
            Client.Send(A, A.Length, EP)
            'wyslano dane czekamy na odpowiedz
            CzasStart = DateAndTime.Timer
            ' DateAndTime.Timer counts seconds since midnight, and the loop waits up to 2 seconds.
            ' The second condition stops it if Timer wraps at midnight: with CzasStart 86399.5 and
            ' Timer then reading 0.3, 0.3 is below CzasStart - 1, so the wait ends.
            Do While CzasStart + 2 > DateAndTime.Timer AndAlso DateAndTime.Timer >= CzasStart - 1
                ' DoEvents keeps the form responsive during the busy wait.
                Application.DoEvents()
                ' A reply is only decoded once more than 24 characters have arrived and the first
                ' is 0xEB. Asc reads only the first of the two characters Mid returns.
                If Len(Przyszlo_LAN) > 24 Then
                    If Hex(Asc(Mid(Przyszlo_LAN, 1, 2))) = "EB" Then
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
                        ' Bytes 1-23 plus "0000" repeat the way the sent CRC was computed, so the
                        ' new CRC_H and CRC_L can be compared with reply bytes 24 and 25.
                        LiczbaCCITTdoPoliczenia = Od1A & Od2A & Od3A & Od4A & Od5A & Od6A & Od7A & Od8A & Od9A & Od10A & Od11A & Od12A & Od13A & Od14A & Od15A & Od16A & Od17A & Od18A & Od19A & Od20A & Od21A & Od22A & Od23A & "0000"
                        LICZENIE_CCITT_ZALVANIX()
                        Exit Do
                    End If
                End If
            Loop
            ' The shared Client is closed and re-created on local port 1007 after every attempt,
            ' so the next attempt starts on a new socket.
            Client.Close()
            Client = New UdpClient(1007)
            ' A match of the reply's last two bytes with the computed CRC ends the retries, and
            ' Blad_Odczytu_Danych stays "nie".
            If Od24A & Od25A = Dec_Hex(CRC_H) & Dec_Hex(CRC_L) Then
                Exit Do
            End If
            If Proby = 0 Then
                Blad_Odczytu_Danych = "tak"
                Exit Do
            End If
            Proby = Proby - 1
            ' After the first failure Proby is 3, so the bar shows 1 of 4.
            Tasma.Value = Tasma.Maximum - Proby
            Sleep(500)
        Loop
        ' The bar is cleared whether the loop ended in success or error.
        Tasma.Value = 0
    End Sub
End Class
