' Tests the LAN link to a device by sending an 18-byte request over UDP port 1007 to AdresBR and
' waiting for a reply whose last fields match CRC_H and CRC_L. Test_linii_LAN builds the frame
' from S1..S16 and the CRC bytes, starts a background Receivedata thread, then polls Przyszlo_LAN
' for up to two seconds while the form stays responsive. The shared Od fields hold the decoded
' reply, and Tasma shows the retry count. Blad_Odczytu_Danych becomes "tak" only when the final
' retry also fails.
Imports System.Text
Imports System.Net
Imports System.Net.Sockets
Imports System.Threading

Partial Public Class Konfiguracja
    Inherits System.Windows.Forms.Form


    Private Sub Test_linii_LAN()
        ' Any runtime error is skipped and execution continues, so a failed socket call shows up
        ' only as a missing or mismatching reply.
        On Error Resume Next
        Client.Close()
        Client = New UdpClient(1007)
        Dim Send_Buffer As [Byte]()
        Przyszlo_LAN = ""
        Blad_Odczytu_Danych = "nie"
        Dim Y As Integer
        ' Y counts failed attempts; because Y >= 3 is checked before the increment, the request
        ' goes out at most four times.
        Y = "0"

        ' The range 0..3 matches the values Y can reach before giving up.
        Me.Tasma.Maximum = 3
        Me.Tasma.Value = 0

        While 1 = 1
            ' The decoded fields are cleared on every pass, so a reply from an earlier pass cannot
            ' satisfy the CRC check.
            Od1 = 0 : Od2 = 0 : Od3 = 0 : Od4 = 0 : Od5 = 0 : Od6 = 0 : Od7 = 0 : Od8 = 0
            Od9 = 0 : Od10 = 0 : Od11 = 0 : Od12 = 0 : Od13 = 0 : Od14 = 0 : Od15 = 0 : Od16 = 0 : Od17 = 0 : Od18 = 0
            Od1A = "" : Od2A = "" : Od3A = "" : Od4A = "" : Od5A = "" : Od6A = "" : Od7A = "" : Od8A = "" : Od9A = ""
            Od10A = "" : Od11A = "" : Od12A = "" : Od13A = "" : Od14A = "" : Od15A = "" : Od16A = "" : Od17A = "" : Od18A = ""
            Przyszlo_LAN = ""
            ' S16 is the sum of S1..S15 mod 256; for example, with Ktora = 1, 235+187+175+1 = 598,
            ' and 598 mod 256 = 86.
            S1 = 235 : S2 = 187 : S3 = 175 : S4 = Ktora : S5 = 0 : S6 = 0 : S7 = 0 : S8 = 0 : S9 = 0 : S10 = 0 : S11 = 0 : S12 = 0 : S13 = 0 : S14 = 0 : S15 = 0
            S16 = (S1 + S2 + S3 + S4 + S5 + S6 + S7 + S8 + S9 + S10 + S11 + S12 + S13 + S14 + S15) Mod 256
            ' CRC_H and CRC_L, as they stand after this call, form the frame's last two bytes.
            LICZENIE_CCITT()
            Przyszlo_LAN = ""

            Dim Wyslano As String
            Wyslano = Chr(S1) & Chr(S2) & Chr(S3) & Chr(S4) & Chr(S5) & Chr(S6) & Chr(S7) & Chr(S8) & Chr(S9) & Chr(S10) & Chr(S11) & Chr(S12) & Chr(S13) & Chr(S14) & Chr(S15) & Chr(S16) & Chr(CRC_H) & Chr(CRC_L)

            Dim PC As New IPEndPoint(IPAddress.Parse(AdresBR), 1007)
            Przyszlo_LAN = ""
            ' The background thread does not keep the process alive, and it is aborted once the
            ' wait below ends.
            Dim Odb As New Thread(AddressOf Receivedata)
            Odb.IsBackground = True
            Odb.Start()

            Send_Buffer = Encoding.Default.GetBytes(Wyslano)
            Client.Send(Send_Buffer, Send_Buffer.Length, PC)

            Dim Idx As Integer
            Idx = "0"
            CzasStart = DateAndTime.Timer
            Dim Zegar As System.Diagnostics.Stopwatch = System.Diagnostics.Stopwatch.StartNew()
            ' The reply window is two seconds, and DoEvents keeps the form painting during the
            ' wait.
            While Zegar.ElapsedMilliseconds < 2000
                Application.DoEvents()
                ' Decoding needs 36 characters starting at Idx+1, so the buffer must be longer
                ' than 35+Idx.
                If Len(Przyszlo_LAN) > 35 + Idx Then
                    ' On a header mismatch, Idx moves forward one character, scanning the growing
                    ' buffer for the start of the reply.
                    If Hex(Asc(Mid(Przyszlo_LAN, Idx + 1, 1))) + Hex(Asc(Mid(Przyszlo_LAN, Idx + 2, 1))) + Hex(Asc(Mid(Przyszlo_LAN, Idx + 3, 1))) = "EBC" Then
                        ' Each field joins the Hex of two consecutive characters, so 0xEB and 0xBB
                        ' give "EBBB" for Hex_Dec; Od17 and Od18 come from characters 33 to 36.
                        Od1A = Hex(Asc(Mid(Przyszlo_LAN, Idx + 1, 1))) + Hex(Asc(Mid(Przyszlo_LAN, Idx + 2, 1)))
                        Od2A = Hex(Asc(Mid(Przyszlo_LAN, Idx + 3, 1))) + Hex(Asc(Mid(Przyszlo_LAN, Idx + 4, 1)))
                        Od3A = Hex(Asc(Mid(Przyszlo_LAN, Idx + 5, 1))) + Hex(Asc(Mid(Przyszlo_LAN, Idx + 6, 1)))
                        Od4A = Hex(Asc(Mid(Przyszlo_LAN, Idx + 7, 1))) + Hex(Asc(Mid(Przyszlo_LAN, Idx + 8, 1)))
                        Od5A = Hex(Asc(Mid(Przyszlo_LAN, Idx + 9, 1))) + Hex(Asc(Mid(Przyszlo_LAN, Idx + 10, 1)))
                        Od6A = Hex(Asc(Mid(Przyszlo_LAN, Idx + 11, 1))) + Hex(Asc(Mid(Przyszlo_LAN, Idx + 12, 1)))
                        Od7A = Hex(Asc(Mid(Przyszlo_LAN, Idx + 13, 1))) + Hex(Asc(Mid(Przyszlo_LAN, Idx + 14, 1)))
                        Od8A = Hex(Asc(Mid(Przyszlo_LAN, Idx + 15, 1))) + Hex(Asc(Mid(Przyszlo_LAN, Idx + 16, 1)))
                        Od9A = Hex(Asc(Mid(Przyszlo_LAN, Idx + 17, 1))) + Hex(Asc(Mid(Przyszlo_LAN, Idx + 18, 1)))
                        Od10A = Hex(Asc(Mid(Przyszlo_LAN, Idx + 19, 1))) + Hex(Asc(Mid(Przyszlo_LAN, Idx + 20, 1)))
                        Od11A = Hex(Asc(Mid(Przyszlo_LAN, Idx + 21, 1))) + Hex(Asc(Mid(Przyszlo_LAN, Idx + 22, 1)))
                        Od12A = Hex(Asc(Mid(Przyszlo_LAN, Idx + 23, 1))) + Hex(Asc(Mid(Przyszlo_LAN, Idx + 24, 1)))
                        Od13A = Hex(Asc(Mid(Przyszlo_LAN, Idx + 25, 1))) + Hex(Asc(Mid(Przyszlo_LAN, Idx + 26, 1)))
                        Od14A = Hex(Asc(Mid(Przyszlo_LAN, Idx + 27, 1))) + Hex(Asc(Mid(Przyszlo_LAN, Idx + 28, 1)))
                        Od15A = Hex(Asc(Mid(Przyszlo_LAN, Idx + 29, 1))) + Hex(Asc(Mid(Przyszlo_LAN, Idx + 30, 1)))
                        Od16A = Hex(Asc(Mid(Przyszlo_LAN, Idx + 31, 1))) + Hex(Asc(Mid(Przyszlo_LAN, Idx + 32, 1)))
                        Od17A = Hex(Asc(Mid(Przyszlo_LAN, Idx + 33, 1))) + Hex(Asc(Mid(Przyszlo_LAN, Idx + 34, 1)))
                        Od18A = Hex(Asc(Mid(Przyszlo_LAN, Idx + 35, 1))) + Hex(Asc(Mid(Przyszlo_LAN, Idx + 36, 1)))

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

                        ' The check below compares Od17 and Od18 with CRC_H and CRC_L as they
                        ' stand after this call.
                        LICZENIE_CCITT_HEX()

                        Exit While
                    Else
                        Idx = Idx + 1
                    End If
                End If
            End While
            Odb.Abort()
            ' A match ends the test and resets Tasma to 0.
            If (Od17 = CRC_H) And (Od18 = CRC_L) Then
                Y = "0"
                Exit While
            Else
                ' On giving up, the socket is still rebound to port 1007, and Tasma keeps its last
                ' value because the sub exits before the reset.
                If Y >= 3 Then
                    Me.Blad_Odczytu_Danych = "tak"
                    Client.Close()
                    Client = New UdpClient(1007)
                    Exit Sub
                End If
                ' Between retries the socket is closed, the code pauses one second, and the socket
                ' is reopened on the same port.
                Client.Close()
                Sleep(1000)
                Client = New UdpClient(1007)
                Y = Y + 1
                Me.Tasma.Value = Y
            End If
        End While
        Me.Tasma.Value = 0
    End Sub

End Class
