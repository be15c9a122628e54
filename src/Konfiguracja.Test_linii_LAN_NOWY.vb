' Builds a fixed 25-byte request frame for the number held in Ktora, sends it over UDP to AdresBR
' port 1007, then polls for about two seconds while a background thread collects the reply into
' Przyszlo_LAN. Byte 16 of the frame is an additive checksum. Bytes 17–18 come from
' LICZENIE_CCITT. The last two bytes are a CRC from LICZENIE_CCITT_ZALVANIX over the hex text of
' the whole frame. A reply is decoded into the shared Od and OdA fields, either one character per
' byte or two characters per field, and handed to the matching CRC routine. Afterwards the shared
' Client is closed and rebound to local port 1007, and Tasma shows the stage reached.
Partial Public Class Konfiguracja
    Inherits Form

#Region "Parametry sterownika LOK - TESTOWANIE"
    Private Sub Test_linii_LAN_NOWY()
        ' Any runtime error skips only the failing statement and execution carries on. This covers
        ' a bad AdresBR in IPAddress.Parse or a short reply read by Mid and Asc, so the method
        ' never throws to its caller.
        On Error Resume Next
        Przyszlo_LAN = ""
        Blad_Odczytu_Danych = "nie"
        Dim Buffer() As Byte
        Dim Koniec As Integer = 0
        Tasma.Maximum = 3 'ustawiane na sztywno
        Tasma.Value = 0
        ' Reply fields are zeroed and emptied before sending, so a test that times out without a
        ' reply leaves blanks rather than values from an earlier run.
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
        ' S1–S3 hold the same values as the "EB", "BB" and "AF" header bytes, and S4 is the target
        ' number, so S16 sums the header the frame actually sends.
        S1 = 235
        S2 = 187
        S3 = 175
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
        ' For example, with Ktora = 5: 235 + 187 + 175 + 5 = 602, and 602 Mod 256 = 90 (hex 5A),
        ' which goes out as byte 16 through Crc1.
        S16 = (S1 + S2 + S3 + S4 + S5 + S6 + S7 + S8 + S9 + S10 + S11 + S12 + S13 + S14 + S15) Mod 256
        ' The frame's Crc2 and Crc3 bytes are read from CRC_H and CRC_L after this call, so it has
        ' to run before those lines.
        Call LICZENIE_CCITT()
        Przyszlo_LAN = ""
        Dim Wysylana_dana_String_EBHex As String = "EB"
        Dim Wysylana_dana_String_After1 As String
        Dim Wysylana_dana_String_After2 As String
        Dim Wysylana_dana_String_After3 As String
        Dim Wysylana_dana_String_After4 As String
        Dim Wysylana_dana_String_After5 As String
        Dim Wysylana_dana_String_After6 As String
        Dim Wysylana_dana_String_After7 As String

        Dim Wysylana_dana_String_AdresH As String = "BB"
        Dim Wysylana_dana_String_Z1Lok_H As String
        Dim Wysylana_dana_String_Z2Lok_H As String
        Dim Wysylana_dana_String_Z3Lok_H As String
        Dim Wysylana_dana_String_Z4Lok_H As String
        Dim Wysylana_dana_String_Z5Lok_H As String
        Dim Wysylana_dana_String_Z6Lok_H As String

        Dim Wysylana_dana_String_ModH As String = "AF"
        ' The target number appears twice, once here as byte 4 and once as S4 in the additive
        ' checksum, so both must take it from Ktora.
        Dim Wysylana_dana_String_numer_lokH As String = Dec_Hex(Ktora)
        Dim Wysylana_dana_String_After16bitH As String = "00"
        Dim Wysylana_dana_String_After17bitH As String = "00"
        Dim Wysylana_dana_String_After18bitH As String = "00"
        Dim Wysylana_dana_String_After19bitH As String = "00"
        Dim Wysylana_dana_String_After20bitH As String = "00"
        Wysylana_dana_String_Z1Lok_H = "00"
        Wysylana_dana_String_Z2Lok_H = "00"
        Wysylana_dana_String_Z3Lok_H = "00"
        Wysylana_dana_String_Z4Lok_H = "00"
        Wysylana_dana_String_Z5Lok_H = "00"
        Wysylana_dana_String_Z6Lok_H = "00"
        Dim Wysylana_dana_String_Crc1 As String = Dec_Hex(S16)
        Dim Wysylana_dana_String_Crc2 As String = Dec_Hex(CRC_H)
        Dim Wysylana_dana_String_Crc3 As String = Dec_Hex(CRC_L)
        Wysylana_dana_String_After1 = "00"
        Wysylana_dana_String_After2 = "00"
        Wysylana_dana_String_After3 = "00"
        Wysylana_dana_String_After4 = "00"
        Wysylana_dana_String_After5 = "00"
        Wysylana_dana_String_After6 = "00"
        Wysylana_dana_String_After7 = "00"
        ' The string is the hex text of all 25 bytes, two digits per byte: header 3, number 1,
        ' five zero bytes, six Z bytes, three check bytes and seven After bytes. After6 and After7
        ' are still "00" here, so the trailing CRC is computed over the frame with its own slot
        ' zeroed.
        LiczbaCCITTdoPoliczenia = Wysylana_dana_String_EBHex _
        + Wysylana_dana_String_AdresH + Wysylana_dana_String_ModH _
        + Wysylana_dana_String_numer_lokH + Wysylana_dana_String_After16bitH _
        + Wysylana_dana_String_After17bitH + Wysylana_dana_String_After18bitH _
        + Wysylana_dana_String_After19bitH + Wysylana_dana_String_After20bitH _
        + Wysylana_dana_String_Z1Lok_H _
        + Wysylana_dana_String_Z2Lok_H + Wysylana_dana_String_Z3Lok_H _
        + Wysylana_dana_String_Z4Lok_H + Wysylana_dana_String_Z5Lok_H _
        + Wysylana_dana_String_Z6Lok_H + Wysylana_dana_String_Crc1 _
        + Wysylana_dana_String_Crc2 + Wysylana_dana_String_Crc3 _
        + Wysylana_dana_String_After1 + Wysylana_dana_String_After2 _
        + Wysylana_dana_String_After3 + Wysylana_dana_String_After4 _
        + Wysylana_dana_String_After5 + Wysylana_dana_String_After6 _
        + Wysylana_dana_String_After7
        ' This second CRC overwrites CRC_H and CRC_L. Crc2 and Crc3 already hold the earlier
        ' values as text, so they are unaffected.
        Call LICZENIE_CCITT_ZALVANIX()
        Wysylana_dana_String_After6 = Dec_Hex(CRC_H)
        Wysylana_dana_String_After7 = Dec_Hex(CRC_L)

        Me.Refresh()
        Dim Wysylana_ramka_txt As String
        ' Each two-digit hex field is turned back into a number and then into one character,
        ' giving one character per frame byte in the same order as the hex text above.
        Wysylana_ramka_txt = Chr(Hex_Dec(Wysylana_dana_String_EBHex)) _
        + Chr(Hex_Dec(Wysylana_dana_String_AdresH)) + Chr(Hex_Dec(Wysylana_dana_String_ModH)) _
        + Chr(Hex_Dec(Wysylana_dana_String_numer_lokH)) + Chr(Hex_Dec(Wysylana_dana_String_After16bitH)) _
        + Chr(Hex_Dec(Wysylana_dana_String_After17bitH)) + Chr(Hex_Dec(Wysylana_dana_String_After18bitH)) _
        + Chr(Hex_Dec(Wysylana_dana_String_After19bitH)) + Chr(Hex_Dec(Wysylana_dana_String_After20bitH)) _
        + Chr(Hex_Dec(Wysylana_dana_String_Z1Lok_H)) _
        + Chr(Hex_Dec(Wysylana_dana_String_Z2Lok_H)) + Chr(Hex_Dec(Wysylana_dana_String_Z3Lok_H)) _
        + Chr(Hex_Dec(Wysylana_dana_String_Z4Lok_H)) + Chr(Hex_Dec(Wysylana_dana_String_Z5Lok_H)) _
        + Chr(Hex_Dec(Wysylana_dana_String_Z6Lok_H)) + Chr(Hex_Dec(Wysylana_dana_String_Crc1)) _
       + Chr(Hex_Dec(Wysylana_dana_String_Crc2)) + Chr(Hex_Dec(Wysylana_dana_String_Crc3)) _
       + Chr(Hex_Dec(Wysylana_dana_String_After1)) + Chr(Hex_Dec(Wysylana_dana_String_After2)) _
       + Chr(Hex_Dec(Wysylana_dana_String_After3)) + Chr(Hex_Dec(Wysylana_dana_String_After4)) _
       + Chr(Hex_Dec(Wysylana_dana_String_After5)) + Chr(Hex_Dec(Wysylana_dana_String_After6)) _
       + Chr(Hex_Dec(Wysylana_dana_String_After7))

        ' The request goes to port 1007 at AdresBR. Client is rebound to the same local port at
        ' the end, so both directions use port 1007.
        Dim remoteEP As New System.Net.IPEndPoint(System.Net.IPAddress.Parse(AdresBR), 1007)
        ' Started before Send so the listener is already running when the reply can arrive.
        ' Cleared first, so only text arriving from here on is decoded.
        Przyszlo_LAN = ""
        Dim ReceiveThread As New System.Threading.Thread(AddressOf Receivedata)
        ReceiveThread.IsBackground = True
        ReceiveThread.Start()
        ' Encoding.Default turns the one-character-per-byte string into the datagram bytes
        ' actually sent.
        Buffer = System.Text.Encoding.Default.GetBytes(Wysylana_ramka_txt)
        Client.Send(Buffer, Buffer.Length, remoteEP)
        ' DateAndTime.Timer counts seconds since midnight, and it is the reference for the wait
        ' loop below.
        CzasStart = DateAndTime.Timer


        ' Tasma's maximum is 3, but this method only moves it to 1 and later back to 0.
        Tasma.Value = 1
        Me.Refresh()
        ' With CzasStart = 100.5, the loop runs while Timer is in [99.5, 102.5). The lower bound
        ' ends the wait at once if Timer wraps to 0 at midnight, instead of waiting almost a whole
        ' day.
        Do While CzasStart + 2 > DateAndTime.Timer AndAlso DateAndTime.Timer >= CzasStart - 1
            ' DoEvents keeps the form responsive while Przyszlo_LAN is filled by the receive
            ' thread.
            Application.DoEvents()

            ' More than 24 characters means a full 25-byte frame, the same size as the request,
            ' has arrived.
            If Len(Przyszlo_LAN) > 24 Then
                ' Asc reads only the first character of the two-character Mid result, so this
                ' branch is taken when the first received byte is 0xEB.
                If Hex(Asc(Mid(Przyszlo_LAN, 1, 2))) = "EB" Then
                    ' Each received character becomes a hex field and then a number again, so
                    ' Od1–Od25 hold the 25 byte values in order.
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
                    ' The hex text of bytes 1–23 plus "0000" mirrors how the request's trailing
                    ' CRC was computed, with bytes 24–25 in the zeroed slot. The result lands in
                    ' CRC_H and CRC_L for comparison against Od24 and Od25.
                    LiczbaCCITTdoPoliczenia = Od1A & Od2A & Od3A _
                    & Od4A & Od5A & Od6A & Od7A & Od8A & Od9A _
                    & Od10A & Od11A & Od12A & Od13A & Od14A _
                    & Od15A & Od16A & Od17A & Od18A & Od19A _
                    & Od20A & Od21A & Od22A & Od23A + "0000"
                    Call LICZENIE_CCITT_ZALVANIX()
                    ' The wait ends as soon as one frame is decoded. Otherwise the loop runs out
                    ' after about two seconds with the fields still cleared.
                    Exit Do
                ElseIf Hex(Asc(Mid(Przyszlo_LAN, 1, 1))) & Hex(Asc(Mid(Przyszlo_LAN, 2, 1))) = "EB" Then
                    ' Characters 1–36 are paired into 18 fields, so this form decodes only
                    ' Od1–Od18.
                    Od1A = Hex(Asc(Mid(Przyszlo_LAN, 1, 1))) & Hex(Asc(Mid(Przyszlo_LAN, 2, 1)))
                    Od2A = Hex(Asc(Mid(Przyszlo_LAN, 3, 1))) & Hex(Asc(Mid(Przyszlo_LAN, 4, 1)))
                    Od3A = Hex(Asc(Mid(Przyszlo_LAN, 5, 1))) & Hex(Asc(Mid(Przyszlo_LAN, 6, 1)))
                    Od4A = Hex(Asc(Mid(Przyszlo_LAN, 7, 1))) & Hex(Asc(Mid(Przyszlo_LAN, 8, 1)))
                    Od5A = Hex(Asc(Mid(Przyszlo_LAN, 9, 1))) & Hex(Asc(Mid(Przyszlo_LAN, 10, 1)))
                    Od6A = Hex(Asc(Mid(Przyszlo_LAN, 11, 1))) & Hex(Asc(Mid(Przyszlo_LAN, 12, 1)))
                    Od7A = Hex(Asc(Mid(Przyszlo_LAN, 13, 1))) & Hex(Asc(Mid(Przyszlo_LAN, 14, 1)))
                    Od8A = Hex(Asc(Mid(Przyszlo_LAN, 15, 1))) & Hex(Asc(Mid(Przyszlo_LAN, 16, 1)))
                    Od9A = Hex(Asc(Mid(Przyszlo_LAN, 17, 1))) & Hex(Asc(Mid(Przyszlo_LAN, 18, 1)))
                    Od10A = Hex(Asc(Mid(Przyszlo_LAN, 19, 1))) & Hex(Asc(Mid(Przyszlo_LAN, 20, 1)))
                    Od11A = Hex(Asc(Mid(Przyszlo_LAN, 21, 1))) & Hex(Asc(Mid(Przyszlo_LAN, 22, 1)))
                    Od12A = Hex(Asc(Mid(Przyszlo_LAN, 23, 1))) & Hex(Asc(Mid(Przyszlo_LAN, 24, 1)))
                    Od13A = Hex(Asc(Mid(Przyszlo_LAN, 25, 1))) & Hex(Asc(Mid(Przyszlo_LAN, 26, 1)))
                    Od14A = Hex(Asc(Mid(Przyszlo_LAN, 27, 1))) & Hex(Asc(Mid(Przyszlo_LAN, 28, 1)))
                    Od15A = Hex(Asc(Mid(Przyszlo_LAN, 29, 1))) & Hex(Asc(Mid(Przyszlo_LAN, 30, 1)))
                    Od16A = Hex(Asc(Mid(Przyszlo_LAN, 31, 1))) & Hex(Asc(Mid(Przyszlo_LAN, 32, 1)))
                    Od17A = Hex(Asc(Mid(Przyszlo_LAN, 33, 1))) & Hex(Asc(Mid(Przyszlo_LAN, 34, 1)))
                    Od18A = Hex(Asc(Mid(Przyszlo_LAN, 35, 1))) & Hex(Asc(Mid(Przyszlo_LAN, 36, 1)))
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
                    ' The text-form reply is checked by LICZENIE_CCITT_HEX rather than the routine
                    ' used for the raw-byte form.
                    Call LICZENIE_CCITT_HEX()
                    Exit Do
                End If
            End If
        Loop
        ' Closing and rebinding Client to local port 1007 leaves a fresh socket on the same port
        ' for the next test. The wait loop has already ended by this point, whether or not a reply
        ' came.
        Client.Close()
        Client = New System.Net.Sockets.UdpClient(1007)
        Tasma.Value = 0
    End Sub
#End Region

End Class
