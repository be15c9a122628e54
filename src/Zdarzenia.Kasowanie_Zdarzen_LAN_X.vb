' Sends a command frame to a device over UDP, checks the reply's checksum, and loads gate records
' into a grid. Kasowanie_Zdarzen_LAN_X builds a 25-byte frame with a checksum and sends it through
' the shared Client to AdresBR on port 1007. For each attempt it starts Receivedata on a
' background thread; that thread puts the reply into Przyszlo_LAN while the UI thread polls it. A
' reply is accepted only when its own checksum matches, and failed attempts are retried.
' LICZENIE_CCITT computes a 16-bit CRC over S1..S16 into CRC_H and CRC_L, and Wpisz_nazwy_bramek
' fills the Parametr grid from the gate table.
Partial Public Class Zdarzenia
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Makes up to five attempts. Blad_Odczytu_Danych stays "nie" on success and becomes "tak" when
    ''' every attempt fails, and the decoded reply bytes are left in Od1..Od25 and Od1A..Od25A.
    ''' </summary>
    Private Sub Kasowanie_Zdarzen_LAN_X()
        ' Any runtime error is skipped and execution continues at the next statement, so a bad
        ' AdresBR or a send failure falls through to the timeout path.
        On Error Resume Next
        Blad_Odczytu_Danych = "nie"
        Dim Ip As Byte()
        Dim PoraniaXX As String
        ' Counts the retries left: 4, 3, 2, 1, 0, and the attempt made with 0 is the last.
        Dim ile As Integer = 4
        Tasma.Maximum = 4
        Tasma.Value = 0
X:
        ' Each attempt starts from cleared values, so an attempt that gets no reply leaves zeros
        ' and empty strings in Od1..Od18.
        Od1 = 0 : Od2 = 0 : Od3 = 0 : Od4 = 0 : Od5 = 0 : Od6 = 0 : Od7 = 0 : Od8 = 0 : Od9 = 0 : Od10 = 0 : Od11 = 0 : Od12 = 0 : Od13 = 0 : Od14 = 0 : Od15 = 0 : Od16 = 0 : Od17 = 0 : Od18 = 0
        Od1A = "" : Od2A = "" : Od3A = "" : Od4A = "" : Od5A = "" : Od6A = "" : Od7A = "" : Od8A = "" : Od9A = "" : Od10A = "" : Od11A = "" : Od12A = "" : Od13A = "" : Od14A = "" : Od15A = "" : Od16A = "" : Od17A = "" : Od18A = ""
        Przyszlo_LAN = ""
        Dim Odbieranie As System.Threading.Thread
        Dim EndPoint As System.Net.IPEndPoint
        Dim L11, L12, L13, L14, L15, L16, L17, L18, L19, L21, L22, L23, L24, L25, L26, L27, L28, L29, L30, L31, L32, L33, L34, L35 As String

        ' Frame layout as 25 hex pairs: EB BB 54, then the Ktora byte, then zeros, with PoraniaXX
        ' as the 15th pair and L34/L35 as the two checksum bytes.
        L11 = "EB"
        L12 = "BB"
        L13 = "54"
        L14 = Dec_Hex(Ktora)
        L15 = "00"
        L16 = "00"
        L17 = "00"
        L18 = "00"
        L19 = "00"
        L21 = "00"
        L22 = "00"
        L23 = "00"
        L24 = "00"
        L25 = "00"
        PoraniaXX = "00"
        L26 = "00"
        L27 = "00"
        L28 = "00"
        L29 = "00"
        L30 = "00"
        L31 = "00"
        L32 = "00"
        L33 = "00"
        L34 = "00"
        L35 = "00"
        ' The checksum is taken over the whole frame while its two CRC bytes are still 00 00. The
        ' result is read from CRC_H and CRC_L into L34/L35, and the reply check below follows the
        ' same rule.
        LiczbaCCITTdoPoliczenia = L11 & L12 & L13 & L14 & L15 & L16 & L17 & L18 & L19 & L21 & L22 & L23 & L24 & L25 & PoraniaXX & L26 & L27 & L28 & L29 & L30 & L31 & L32 & L33 & L34 & L35
        Call LICZENIE_CCITT_ELARM()
        L34 = Dec_Hex(CRC_H)
        L35 = Dec_Hex(CRC_L)
        Me.Refresh()
        'PROBA
        Dim L1, L2, L3, L4, L5, L6, L7, L8, L9, L10, L11X, L12X, L13X, L14X, L15X, L16X, L17X, L18X, L19X, L20X, L21X, L22X, L23X, L24X, L25X As String
        ' Each hex pair becomes a one-character string, so the 25-byte frame can be joined as text
        ' and encoded to bytes.
        L1 = Chr(Hex_Dec(L11))
        L2 = Chr(Hex_Dec(L12))
        L3 = Chr(Hex_Dec(L13))
        L4 = Chr(Hex_Dec(L14))
        L5 = Chr(Hex_Dec(L15))
        L6 = Chr(Hex_Dec(L16))
        L7 = Chr(Hex_Dec(L17))
        L8 = Chr(Hex_Dec(L18))
        L9 = Chr(Hex_Dec(L19))
        L10 = Chr(Hex_Dec(L21))
        L11X = Chr(Hex_Dec(L22))
        L12X = Chr(Hex_Dec(L23))
        L13X = Chr(Hex_Dec(L24))
        L14X = Chr(Hex_Dec(L25))
        L15X = Chr(Hex_Dec(PoraniaXX))
        L16X = Chr(Hex_Dec(L26))
        L17X = Chr(Hex_Dec(L27))
        L18X = Chr(Hex_Dec(L28))
        L19X = Chr(Hex_Dec(L29))
        L20X = Chr(Hex_Dec(L30))
        L21X = Chr(Hex_Dec(L31))
        L22X = Chr(Hex_Dec(L32))
        L23X = Chr(Hex_Dec(L33))
        L24X = Chr(Hex_Dec(L34))
        L25X = Chr(Hex_Dec(L35))
        PoraniaXX = L1 & L2 & L3 & L4 & L5 & L6 & L7 & L8 & L9 & L10 & L11X & L12X & L13X & L14X & L15X & L16X & L17X & L18X & L19X & L20X & L21X & L22X & L23X & L24X & L25X
        EndPoint = New System.Net.IPEndPoint(Net.IPAddress.Parse(AdresBR), 1007)
        Przyszlo_LAN = ""
        ' The receiver thread is started before the send, so a Receive is already pending when the
        ' reply arrives.
        Odbieranie = New System.Threading.Thread(AddressOf Receivedata) : Odbieranie.IsBackground = True : Odbieranie.Start()
        ' Encoding.Default turns the characters back into bytes. Receivedata decodes with the same
        ' encoding, so Asc on the reply gives back the received byte values.
        Ip = System.Text.Encoding.Default.GetBytes(PoraniaXX)
        Client.Send(Ip, Ip.Length, EndPoint)
        CzasStart = DateAndTime.Timer
        ' Waits up to 2 seconds while keeping the UI responsive. The second test ends the wait if
        ' Timer falls more than a second below the start, as when it restarts from zero at
        ' midnight.
        Do While CzasStart + 2 > DateAndTime.Timer AndAlso DateAndTime.Timer >= CzasStart - 1
            Application.DoEvents()
            ' Needs at least 25 characters. Asc uses only the first character of the two taken by
            ' Mid, so this tests that the first byte is EB.
            If Len(Przyszlo_LAN) > 24 Then
                If Hex(Asc(Mid(Przyszlo_LAN, 1, 2))) = "EB" Then

                    ' Each reply character becomes a hex string (OdNA) and a number (OdN), and the
                    ' hex strings feed the checksum below.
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
                    ' Checks the reply the same way as the send: the first 23 bytes plus two zero
                    ' bytes. The result is compared with reply bytes 24 and 25 after the loop.
                    LiczbaCCITTdoPoliczenia = Od1A & Od2A & Od3A & Od4A & Od5A & Od6A & Od7A & Od8A & Od9A & Od10A & Od11A & Od12A & Od13A & Od14A & Od15A & Od16A & Od17A & Od18A & Od19A & Od20A & Od21A & Od22A & Od23A & "0000"
                    Call LICZENIE_CCITT_ELARM()
                    Exit Do
                End If
            End If
        Loop
        ' Closing the socket ends a Receive still blocked in the background thread, whose
        ' exception is swallowed. The new client, bound to local port 1007, serves the next
        ' attempt or call.
        Client.Close()
        Client = New System.Net.Sockets.UdpClient(1007)
        ' A matching checksum ends the attempts successfully.
        If Od24A & Od25A = (Dec_Hex(CRC_H) & Dec_Hex(CRC_L)) Then
            GoTo Z
        End If
        If ile = 0 Then
            Blad_Odczytu_Danych = "tak"
            GoTo Z
        End If
        ile = ile - 1
        ' The progress bar advances 1, 2, 3, 4 as ile drops from 3 to 0.
        Tasma.Value = Tasma.Maximum - ile
        Call Sleep(500)
        GoTo X
' Reached on both success and final failure, so the bar is always reset.
Z:      Tasma.Value = 0
    End Sub

    Private Sub Wpisz_nazwy_bramek()
        On Error Resume Next
        ' The grid is cleared first, so an open error leaves it empty.
        Parametr.Rows.Clear()
        Dim sql As String
        Dim connection As ADODB.Connection
        Dim recordset As ADODB.Recordset
        sql = "SELECT * FROM gate ORDER BY Lp"
        Err.Clear()
        connection = New ADODB.Connection
        connection.Open(string_bazy)
        recordset = New ADODB.Recordset
        recordset.ActiveConnection = connection
        recordset.Open(sql, connection, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockOptimistic)
        ' Err is tested only after the open, because On Error Resume Next suppresses the exception
        ' itself.
        If Err.Number <> 0 Then
            connection.Close()
            Exit Sub
        End If
        Do Until recordset.EOF = True
            ' Records whose Num adds nothing to the string, such as an empty value, are skipped.
            If "A" & recordset.Fields("Num").Value = "A" Then

            Else
                Me.Parametr.Rows.Add(recordset.Fields("Num").Value, recordset.Fields("Nazwa").Value, recordset.Fields("Status").Value)
            End If
            recordset.MoveNext()
        Loop
        recordset.Close()
        connection.Close()
    End Sub

    ''' <summary>
    ''' Handles one datagram per call and blocks until it arrives. The sender's address is not
    ''' checked.
    ''' </summary>
    Private Sub Receivedata()
        Dim byData() As Byte
        Try
            Dim sender As System.Net.IPEndPoint = Nothing
            byData = Client.Receive(sender)
            ' Przyszlo_LAN is shared with the polling loop in Kasowanie_Zdarzen_LAN_X, which reads
            ' it once it is longer than 24 characters.
            Przyszlo_LAN = System.Text.Encoding.Default.GetString(byData, 0, byData.Length)
        Catch ex As Exception
        End Try
    End Sub

    Private Sub LICZENIE_CCITT()
        On Error Resume Next
        Dim L1, L2, L3, L4, L5, L6, L7, L8, L9, L10, L11, L12, L13, L14, L15, L16, PoraniaXX As String
        Dim Ciag As String
        Dim Licznik As Short
        Dim Ile As Integer
        Dim Bajt As Short
        ' Pads to two hex digits, e.g. 5 gives "5" and then "05", so each value takes exactly two
        ' characters of Ciag.
        L1 = Hex(S1) : If Len(L1) < 2 Then L1 = "0" & L1
        L2 = Hex(S2) : If Len(L2) < 2 Then L2 = "0" & L2
        L3 = Hex(S3) : If Len(L3) < 2 Then L3 = "0" & L3
        L4 = Hex(S4) : If Len(L4) < 2 Then L4 = "0" & L4
        L5 = Hex(S5) : If Len(L5) < 2 Then L5 = "0" & L5
        L6 = Hex(S6) : If Len(L6) < 2 Then L6 = "0" & L6
        L7 = Hex(S7) : If Len(L7) < 2 Then L7 = "0" & L7
        L8 = Hex(S8) : If Len(L8) < 2 Then L8 = "0" & L8
        L9 = Hex(S9) : If Len(L9) < 2 Then L9 = "0" & L9
        L10 = Hex(S10) : If Len(L10) < 2 Then L10 = "0" & L10
        L11 = Hex(S11) : If Len(L11) < 2 Then L11 = "0" & L11
        L12 = Hex(S12) : If Len(L12) < 2 Then L12 = "0" & L12
        L13 = Hex(S13) : If Len(L13) < 2 Then L13 = "0" & L13
        L14 = Hex(S14) : If Len(L14) < 2 Then L14 = "0" & L14
        L15 = Hex(S15) : If Len(L15) < 2 Then L15 = "0" & L15
        L16 = Hex(S16) : If Len(L16) < 2 Then L16 = "0" & L16
        Ciag = L1 & L2 & L3 & L4 & L5 & L6 & L7 & L8 & L9 & L10 & L11 & L12 & L13 & L14 & L15 & L16
        ' The 16-bit register starts at FFFF, with CRC_H as its high byte and CRC_L as its low
        ' byte.
        CRC_H = &HFF
        CRC_L = &HFF
        ' Two zero bytes are appended so the last data bits are shifted through the whole
        ' register. Ile becomes 36 characters, so 18 bytes are processed.
        Ciag = Ciag & "0000"
        Ile = Len(Ciag)
        Licznik = 1
        Do
            PoraniaXX = Mid(Ciag, Licznik, 2) : PoraniaXX = Hex_Dec(PoraniaXX)
            For Bajt = 8 To 1 Step -1
                ' When the register's top bit is set, it is XORed with 8810 and then shifted left.
                ' The shift turns 8810 into 1020, and the inverted input bit below adds the 1,
                ' which gives the CCITT polynomial 1021.
                If CRC_H > 127 Then 'jezeli H=1
                    CRC_H = CRC_H Xor &H88
                    CRC_L = CRC_L Xor &H10
                    If CRC_L > 127 Then 'jezeli L=1
                        CRC_H = ((CRC_H * 2) Mod &H100)
                        CRC_H = CRC_H + 1
                    Else
                        CRC_H = ((CRC_H * 2) Mod &H100)
                    End If
                    ' In this branch the incoming data bit enters inverted, which is the same as
                    ' XORing bit 0 with 1 after a plain shift.
                    If PoraniaXX > 127 Then  'czy bit "Bajt" =1
                        CRC_L = ((CRC_L * 2) Mod &H100)
                    Else
                        CRC_L = ((CRC_L * 2) Mod &H100)
                        CRC_L = CRC_L + 1
                    End If
                Else 'jezeli H=0
                    ' With the top bit clear, XOR with zero leaves the register as it is, and it
                    ' is only shifted with the data bit entering unchanged.
                    CRC_H = CRC_H Xor &H0
                    CRC_L = CRC_L Xor &H0
                    If CRC_L > 127 Then 'Jezeli L=1
                        CRC_H = ((CRC_H * 2) Mod &H100)
                        CRC_H = CRC_H + 1
                    Else
                        CRC_H = ((CRC_H * 2) Mod &H100)
                    End If
                    If PoraniaXX > 127 Then 'Gdy J1=1
                        CRC_L = ((CRC_L * 2) Mod &H100)
                        CRC_L = CRC_L + 1
                    Else
                        CRC_L = ((CRC_L * 2) Mod &H100)
                    End If
                End If
                ' Moves the next data bit, from most significant to least, into bit 7 for the test
                ' above.
                PoraniaXX = ((PoraniaXX * 2) Mod &H100)
            Next
            Licznik = Licznik + 2
        Loop While Licznik < Ile
    End Sub
End Class
