' Sends a 25-byte command frame over UDP to AdresBR, port 1007, and waits for a 25-byte reply
' whose CRC checks out, retrying when it does not. Each attempt builds the frame as hex pairs and
' has LICZENIE_CCITT_ZALVANIX fill CRC_H and CRC_L. It then turns the pairs into characters, sends
' them and polls Przyszlo_LAN for the reply taken in by a background Receivedata thread. The reply
' is split into the Od fields, its CRC is recomputed the same way and compared with its last two
' bytes. If the final attempt fails, Blad_Odczytu_Danych is set to "tak", and Tasma shows retry
' progress.
Partial Public Class Konfiguracja
    Inherits System.Windows.Forms.Form

    Private Sub X_Kasowanie_Zdarzen_RAM()
        ' A failing statement is skipped and the next one runs, so errors never leave this method
        ' as exceptions; the outcome shows only through Blad_Odczytu_Danych and the Od fields.
        On Error Resume Next
        ' Reset first, so "tak" afterwards always comes from this call running out of retries.
        Blad_Odczytu_Danych = "nie"
        ' Retries left after the first attempt: failures at ma = 4, 3, 2, 1 retry, and a failure
        ' at 0 gives up, so five attempts in all.
        Dim ma As Integer = 4
        Dim b As Byte()
        Tasma.Maximum = 4
        Tasma.Value = 0


        ' One pass per attempt; the reply fields are cleared so values from a previous attempt are
        ' not taken for a new reply.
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

            ' Frame layout: EB BB 54, then Ktora, then nineteen 00 bytes, then two CRC bytes
            ' (Komunikats21L and Komunikats22L).
            Dim KomunikatsfhL As String = "EB"
            Dim KomunikatsL As String = "BB"
            Dim Komunikats0L As String = "54"
            Dim Komunikats1L As String = Dec_Hex(Ktora)
            Dim Komunikats2L As String = "00"
            Dim Komunikats3L As String = "00"
            Dim Komunikats4L As String = "00"
            Dim Komunikats5L As String = "00"
            Dim Komunikats6L As String = "00"
            Dim Komunikats7L As String = "00"
            Dim Komunikats8L As String = "00"
            Dim Komunikats9L As String = "00"
            Dim Komunikats10L As String = "00"
            Dim Komunikats11L As String = "00"
            Dim Komunikats12L As String = "00"
            Dim Komunikats13L As String = "00"
            Dim Komunikats14L As String = "00"
            Dim Komunikats15L As String = "00"
            Dim Komunikats16L As String = "00"
            Dim Komunikats17L As String = "00"
            Dim Komunikats18L As String = "00"
            Dim Komunikats19L As String = "00"
            Dim Komunikats20L As String = "00"
            Dim Komunikats21L As String = "00"
            Dim Komunikats22L As String = "00"

            ' The CRC is computed over all 25 pairs with the two CRC positions still "00"; the
            ' reply check at the end uses the same convention.
            LiczbaCCITTdoPoliczenia = KomunikatsfhL & KomunikatsL & Komunikats0L & Komunikats1L & Komunikats2L & Komunikats3L & Komunikats4L & Komunikats5L & Komunikats6L & Komunikats7L & Komunikats8L & Komunikats9L & Komunikats10L & Komunikats11L & Komunikats12L & Komunikats13L & Komunikats14L & Komunikats15L & Komunikats16L & Komunikats17L & Komunikats18L & Komunikats19L & Komunikats20L & Komunikats21L & Komunikats22L

            LICZENIE_CCITT_ZALVANIX()
            ' LICZENIE_CCITT_ZALVANIX works on LiczbaCCITTdoPoliczenia, and its result is read back
            ' from CRC_H and CRC_L.
            Komunikats21L = Dec_Hex(CRC_H)
            Komunikats22L = Dec_Hex(CRC_L)
            Me.Refresh()

            Dim Komunikat As String

            Komunikat = Chr(Hex_Dec(KomunikatsfhL)) & Chr(Hex_Dec(KomunikatsL)) & Chr(Hex_Dec(Komunikats0L)) & Chr(Hex_Dec(Komunikats1L)) & Chr(Hex_Dec(Komunikats2L)) & Chr(Hex_Dec(Komunikats3L)) & Chr(Hex_Dec(Komunikats4L)) & Chr(Hex_Dec(Komunikats5L)) & Chr(Hex_Dec(Komunikats6L)) & Chr(Hex_Dec(Komunikats7L)) & Chr(Hex_Dec(Komunikats8L)) & Chr(Hex_Dec(Komunikats9L)) & Chr(Hex_Dec(Komunikats10L)) & Chr(Hex_Dec(Komunikats11L)) & Chr(Hex_Dec(Komunikats12L)) & Chr(Hex_Dec(Komunikats13L)) & Chr(Hex_Dec(Komunikats14L)) & Chr(Hex_Dec(Komunikats15L)) & Chr(Hex_Dec(Komunikats16L)) & Chr(Hex_Dec(Komunikats17L)) & Chr(Hex_Dec(Komunikats18L)) & Chr(Hex_Dec(Komunikats19L)) & Chr(Hex_Dec(Komunikats20L)) & Chr(Hex_Dec(Komunikats21L)) & Chr(Hex_Dec(Komunikats22L))

            Dim PunktIP As New System.Net.IPEndPoint(System.Net.IPAddress.Parse(AdresBR), 1007)

            ' The receiving thread starts before the send so that an early reply is not missed. A
            ' new thread is started on every attempt.
            ' Cleared before the thread starts, so data from an earlier exchange cannot satisfy
            ' the check below and a fast reply is kept.
            Przyszlo_LAN = ""
            Dim WatekOdbioru As New Threading.Thread(AddressOf Receivedata)
            WatekOdbioru.IsBackground = True
            WatekOdbioru.Start()


            b = System.Text.Encoding.Default.GetBytes(Komunikat)
            Client.Send(b, b.Length, PunktIP)

            CzasStart = DateAndTime.Timer
            ' DateAndTime.Timer counts seconds since midnight, so the wait ends after two seconds,
            ' or early if the timer wraps: started at 86399.5, it reads 0.3 after midnight, which
            ' is below CzasStart - 1, and the loop stops.
            Do While CzasStart + 2 > DateAndTime.Timer AndAlso DateAndTime.Timer >= CzasStart - 1
                ' Keeps the form responsive while this thread polls the shared Przyszlo_LAN.
                Application.DoEvents()
                ' More than 24 characters means the whole 25-byte reply is present.
                If Len(Przyszlo_LAN) > 24 Then
                    ' Asc reads only the first of the two characters Mid returns, so this tests
                    ' that the reply starts with byte EB.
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


                        ' Same rule as on sending: the CRC covers the first 23 reply bytes with
                        ' the last two taken as 00, so it can be compared with the received Od24A
                        ' and Od25A.
                        LiczbaCCITTdoPoliczenia = Od1A & Od2A & Od3A & Od4A & Od5A & Od6A & Od7A & Od8A & Od9A & Od10A & Od11A & Od12A & Od13A & Od14A & Od15A & Od16A & Od17A & Od18A & Od19A & Od20A & Od21A & Od22A & Od23A & "0000"

                        LICZENIE_CCITT_ZALVANIX()

                        ' Leaves only the wait loop; the outer attempt loop decides below whether
                        ' to retry.
                        Exit Do

                    End If
                End If
            Loop

            ' Closed and reopened on local port 1007 after every attempt, whether or not a reply
            ' came, so each attempt starts with a new socket.
            Client.Close()
            Client = New System.Net.Sockets.UdpClient(1007)


            ' The received CRC bytes must equal the computed CRC_H and CRC_L; a timeout also ends
            ' up here, and any mismatch counts as a failed attempt.
            If Od24A & Od25A = Dec_Hex(CRC_H) & Dec_Hex(CRC_L) Then

                Exit Do
            Else
                If ma = 0 Then
                    Blad_Odczytu_Danych = "tak"
                    Exit Do
                End If
                ma = ma - 1
                ' Progress equals failed attempts: after the first failure ma is 3 and Tasma shows
                ' 1 of 4, after the fourth it shows 4 of 4.
                Tasma.Value = Tasma.Maximum - ma
                Sleep(500)
            End If


        Loop

        ' The bar is cleared on success and on giving up alike.
        Tasma.Value = 0

    End Sub
End Class
