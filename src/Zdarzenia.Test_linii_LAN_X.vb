' Runs a link test against a LAN device. It builds a 25-byte request frame carrying the device
' number Ktora and a CCITT checksum, and sends it over UDP to AdresBR port 1007. It then polls for
' up to two seconds for a 25-byte reply, which the background Receivedata thread places in
' Przyszlo_LAN. A reply is accepted when its last two bytes equal the checksum recomputed over its
' first 23 bytes, using the same scheme as the request. Failed attempts are retried with the
' progress bar Tasma advancing, and after five failed attempts Blad_Odczytu_Danych becomes "tak";
' on success it stays "nie".
Option Strict Off
Option Explicit On
Partial Public Class Zdarzenia
    Inherits System.Windows.Forms.Form

    Private Sub Test_linii_LAN_X()
        ' Any runtime error, such as AdresBR not parsing as an IP address, is skipped and
        ' execution continues at the next statement, so a failed step shows up only as a missing
        ' or bad reply and a retry.
        On Error Resume Next
        Dim Send_Buffer() As Byte

        ' Set to "nie" at the start; only the branch where the retries run out sets it to "tak".
        Blad_Odczytu_Danych = "nie"


        ' Retries left.
        Dim i As Integer = 4
        ' The bar counts failed attempts, since Tasma.Value = 4 - i, so it reaches 4 after the
        ' fourth failure, before the fifth and last attempt.
        Tasma.Maximum = 4
        Tasma.Value = 0
        Do
            ' Reset the decoded reply values so that an attempt does not start with those of the
            ' previous one; only the first 18 numeric and text fields are cleared here.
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
            Dim t1 As Threading.Thread
            Dim ipFrom As System.Net.IPEndPoint


            Dim WYSLANA As String

            Dim BYTE_11 As String
            Dim BYTE_10 As String
            Dim BYTE_9 As String
            Dim BYTE_8 As String
            Dim BYTE_7 As String
            Dim BYTE_6 As String
            Dim BYTE_5 As String
            Dim BYTE_4 As String
            Dim BYTE_3 As String
            Dim BYTE_2 As String
            Dim BYTE_1 As String
            Dim BYTE_K As String
            Dim Out_13 As String
            Dim Out_12 As String
            Dim Out_11 As String
            Dim Out_10 As String
            Dim Out_9 As String
            Dim Out_8 As String
            Dim Out_7 As String
            Dim Out_6 As String
            Dim Out_5 As String
            Dim Out_4 As String
            Dim Out_3 As String
            Dim Out_2 As String
            Dim Out_1 As String
            BYTE_11 = "EB"
            BYTE_10 = "BB"
            BYTE_9 = "50"
            ' The device number goes into the fourth byte as hex text, which Hex_Dec turns back
            ' into a byte when the frame is built.
            BYTE_8 = Dec_Hex(Ktora)
            BYTE_7 = "00"
            BYTE_6 = "00"
            BYTE_5 = "00"
            BYTE_4 = "00"
            BYTE_3 = "00"
            BYTE_2 = "00"
            BYTE_1 = "00"
            BYTE_K = "00"
            Out_13 = "00"
            Out_12 = "00"
            Out_11 = "00"
            Out_10 = "00"
            Out_9 = "00"
            Out_8 = "00"
            Out_7 = "00"
            Out_6 = "00"
            Out_5 = "00"
            Out_4 = "00"
            Out_3 = "00"
            Out_2 = "00"
            Out_1 = "00"

            ' The checksum input is the whole frame as hex text with the two checksum bytes still
            ' "00", that is 23 bytes followed by "0000"; LICZENIE_CCITT_ELARM reads this shared
            ' field and leaves its result in CRC_H and CRC_L.
            LiczbaCCITTdoPoliczenia = BYTE_11 + BYTE_10 + BYTE_9 + BYTE_8 + BYTE_7 + BYTE_6 + BYTE_5 + BYTE_4 + BYTE_3 + BYTE_2 + BYTE_1 + BYTE_K + Out_13 + Out_12 + Out_11 + Out_10 + Out_9 + Out_8 + Out_7 + Out_6 + Out_5 + Out_4 + Out_3 + Out_2 + Out_1

            LICZENIE_CCITT_ELARM()

            Out_2 = Dec_Hex(CRC_H)

            Out_1 = Dec_Hex(CRC_L)


            Me.Refresh()
            ' Each hex pair becomes one character, for example "EB" becomes Chr(235), giving a
            ' 25-character string.
            WYSLANA = Chr(Hex_Dec(BYTE_11)) + Chr(Hex_Dec(BYTE_10)) + Chr(Hex_Dec(BYTE_9)) + Chr(Hex_Dec(BYTE_8)) + Chr(Hex_Dec(BYTE_7)) + Chr(Hex_Dec(BYTE_6)) + Chr(Hex_Dec(BYTE_5)) + Chr(Hex_Dec(BYTE_4)) + Chr(Hex_Dec(BYTE_3)) + Chr(Hex_Dec(BYTE_2)) + Chr(Hex_Dec(BYTE_1)) + Chr(Hex_Dec(BYTE_K)) + Chr(Hex_Dec(Out_13)) + Chr(Hex_Dec(Out_12)) + Chr(Hex_Dec(Out_11)) + Chr(Hex_Dec(Out_10)) + Chr(Hex_Dec(Out_9)) + Chr(Hex_Dec(Out_8)) + Chr(Hex_Dec(Out_7)) + Chr(Hex_Dec(Out_6)) + Chr(Hex_Dec(Out_5)) + Chr(Hex_Dec(Out_4)) + Chr(Hex_Dec(Out_3)) + Chr(Hex_Dec(Out_2)) + Chr(Hex_Dec(Out_1))
            ipFrom = New System.Net.IPEndPoint(System.Net.IPAddress.Parse(AdresBR), 1007)


            Przyszlo_LAN = ""
            ' The receiver thread is started before sending, so a fast reply is not missed; as a
            ' background thread it does not keep the process alive.
            t1 = New Threading.Thread(AddressOf Receivedata)
            t1.IsBackground = True
            t1.Start()
            ' Encoding.Default maps those characters back to bytes with the system code page.
            Send_Buffer = System.Text.Encoding.Default.GetBytes(WYSLANA)
            Client.Send(Send_Buffer, Send_Buffer.Length, ipFrom)


            CzasStart = DateAndTime.Timer

            ' Waits up to 2 seconds. DateAndTime.Timer counts seconds since midnight and drops
            ' back to 0 at midnight, so the second condition ends the wait if the clock wraps
            ' instead of looping until the next day.
            Do While CzasStart + 2 > DateAndTime.Timer AndAlso DateAndTime.Timer >= CzasStart - 1
                ' DoEvents keeps the form responsive while this loop runs and lets the loop see
                ' Przyszlo_LAN once the receiver fills it.
                System.Windows.Forms.Application.DoEvents()

                ' Only a reply longer than 24 characters whose first byte is 0xEB, like the
                ' request header, is decoded; anything else keeps the wait going.
                If Len(Przyszlo_LAN) > 24 Then
                    If Hex(Asc(Mid(Przyszlo_LAN, 1, 1))) = "EB" Then

                        ' Each of the first 25 characters is turned into its hex text (OdNA) and
                        ' then its numeric value (OdN); any characters after the 25th are ignored.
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


                        ' Same checksum scheme as the request: bytes 1 to 23 plus "0000", so CRC_H
                        ' and CRC_L now hold the values expected in reply bytes 24 and 25.
                        LiczbaCCITTdoPoliczenia = Od1A + Od2A + Od3A + Od4A + Od5A + Od6A + Od7A + Od8A + Od9A + Od10A + Od11A + Od12A + Od13A + Od14A + Od15A + Od16A + Od17A + Od18A + Od19A + Od20A + Od21A + Od22A + Od23A + "0000"

                        LICZENIE_CCITT_ELARM()

                        Exit Do
                    End If
                End If
            Loop

            ' The UDP client is replaced by a new one bound to local port 1007 after every
            ' attempt, whether or not a reply came.
            Client.Close()
            Client = New System.Net.Sockets.UdpClient(1007)


            ' Compares the received checksum bytes as hex text with the computed ones: the text of
            ' bytes 24 and 25 must equal Dec_Hex(CRC_H) joined to Dec_Hex(CRC_L).
            If (Od24A + Od25A = Dec_Hex(CRC_H) & Dec_Hex(CRC_L)) Then
                Exit Do
            Else
                ' i runs from 4 down to 0, so there are five attempts in all before giving up.
                If i = 0 Then
                    Blad_Odczytu_Danych = "tak"
                    Exit Do
                Else
                    i = i - 1
                End If
                Tasma.Value = Tasma.Maximum - i
                ' Pause before the next attempt is sent.
                Sleep(500)
            End If
        Loop
        ' Reset the bar whether the test passed or failed.
        Tasma.Value = 0
    End Sub
End Class
