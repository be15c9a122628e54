' Sends a command (code 55) addressed to card number Ktora as a 25-byte UDP packet to AdresBR,
' then waits for a checksummed reply and retries until the reply checks out or the attempts run
' out. The command is built as two-digit hex strings and checksummed by LICZENIE_CCITT_ZALVANIX
' through the shared LiczbaCCITTdoPoliczenia and CRC_H/CRC_L fields. It is then converted to raw
' characters and sent through the shared Client socket. While a background Receivedata thread
' runs, the reply is read from the shared Przyszlo_LAN string, split into the form's Od fields,
' and its last two bytes are compared with a checksum recomputed over the first 23. Success shows
' a message box, failure sets Blad_Odczytu_Danych to "tak", and the Tasma progress bar tracks the
' retries.
Imports System.Net
Imports System.Net.Sockets
Imports System.Threading
Imports System.Text
Imports System.IO.Ports
Imports System.Math
Imports System.Runtime.InteropServices

Partial Public Class Konfiguracja
    Inherits System.Windows.Forms.Form

    ' Lokalne zmienne uzywane wewnatrz formy Konfiguracja.vb

    ' adres karty bez radiolinii
    ' ktora pozycja z listy adresow karty



    Private Sub X_Kasowanie_Kart()
        ' With On Error Resume Next a failing statement, such as IPAddress.Parse on a malformed
        ' AdresBR, is skipped silently and execution goes on with the next line, so an error never
        ' ends the retry loop.
        On Error Resume Next
        Dim Quantity As Integer
        ' Reset to "nie" on every call; only the path where all attempts fail sets it to "tak", so
        ' the value can be read after the call returns.
        Blad_Odczytu_Danych = "nie"
        Dim myByte() As Byte
        Dim EndPoint As IPEndPoint
        Dim Odbieranie As System.Threading.Thread

        ' Quantity counts the retries left: starting at 4 gives five sends in all (4→3→2→1→0, and
        ' the fifth failure sees 0 and gives up), while Tasma, capped at 4, steps 1, 2, 3, 4 after
        ' each of the first four failures.
        Quantity = 4
        Tasma.Maximum = 4
        Tasma.Value = 0

        'kasowanie
        Do

            ' The reply fields are cleared at the start of every attempt, so values parsed in an
            ' earlier attempt are not checked again when this attempt gets no reply.
            Od1 = 0 'EB
            Od2 = 0 'BB
            Od3 = 0 '55 Komenda
            Od4 = 0 'A
            Od5 = 0 'Dane
            Od6 = 0
            Od7 = 0
            Od8 = 0
            Od9 = 0
            Od10 = 0 'lic. plomby
            Od11 = 0
            Od12 = 0
            Od13 = 0 'lic. grupy
            Od14 = 0
            Od15 = 0
            Od16 = 0 'lic. alarmow
            Od17 = 0
            Od18 = 0
            Od1A = "" 'EB
            Od2A = "" 'BB
            Od3A = "" '55 Komenda
            Od4A = "" ' wartosc zmiennej Ktora z formy Konfiguracja
            Od5A = "" 'Dane
            Od6A = "" 'adres urzadzenia do ktorego chcemy sie dostac
            Od7A = "" 'adres hosta, z radiolinia lub bez radiolinii
            Od8A = "" 'adres hosta, z radiolinia lub bez radiolinii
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
            Przyszlo_LAN = ""


            ' polecenie - wyslanie pakietu dla wykonania polecenia
            ' zeerowanie - PROLOG
            Dim Prolog As String = "EB"
            Dim Bajt1 As String
            Dim Bajt2 As String
            ' zeerowanie - CRC
            Dim Bajt20 As String ' to jest CRC_H
            Dim Bajt21 As String ' to jest CRC_L
            ' zeerowanie - CPU
            Dim CPU As String = "BB"
            Dim Rozkaz As String = "55"
            Dim Ktora_Karta As String = Dec_Hex(Ktora)
            ' zeerowanie - BB55XX - dalej - parametry potrzebne - tablica Od9A -> Od(L)A pozostale dane = 00
            Dim Bajt3 As String
            Dim Bajt4 As String
            Dim Bajt5 As String
            Dim Bajt6 As String
            Dim Bajt7 As String
            Dim Bajt8 As String
            Dim Bajt9 As String
            Dim Bajt10 As String
            Dim Bajt11 As String
            Dim Bajt12 As String
            Dim Bajt13 As String
            Dim Bajt14 As String
            Dim Bajt15 As String
            Dim Bajt16 As String
            Dim Bajt17 As String
            Dim Bajt18 As String
            Dim Bajt19 As String
            Dim Polecenie As String

            ' Every byte after the card number is zero: the packet is Prolog, CPU, Rozkaz, card
            ' number, Bajt1–Bajt19 and two CRC bytes, 25 in all, and Bajt20/Bajt21 stay "00" while
            ' the checksum is taken, so the CRC covers the first 23 bytes followed by two zero
            ' bytes.
            Bajt1 = "00"
            Bajt2 = "00"
            Bajt3 = "00"
            Bajt4 = "00"
            Bajt5 = "00"
            Bajt6 = "00"
            Bajt7 = "00"
            Bajt8 = "00"
            Bajt9 = "00"
            Bajt10 = "00"
            Bajt11 = "00"
            Bajt12 = "00"
            Bajt13 = "00"
            Bajt14 = "00"
            Bajt15 = "00"
            Bajt16 = "00"
            Bajt17 = "00"
            Bajt18 = "00"
            Bajt19 = "00"
            Bajt20 = "00"
            Bajt21 = "00"


            ' PROLOG
            LiczbaCCITTdoPoliczenia = Prolog & CPU & Rozkaz & Ktora_Karta & Bajt1 & Bajt2 & Bajt3 & Bajt4 & Bajt5 & Bajt6 & Bajt7 & Bajt8 & Bajt9 & Bajt10 & Bajt11 & Bajt12 & Bajt13 & Bajt14 & Bajt15 & Bajt16 & Bajt17 & Bajt18 & Bajt19 & Bajt20 & Bajt21
            'liczba pozycji sumy CCITT - LICZBA BAJTOW bez CRCH i CRCL
            LICZENIE_CCITT_ZALVANIX()
            ' powstaly parametry CRCcH dla polecen
            Bajt20 = Dec_Hex(CRC_H)
            ' CRC_H and CRC_L are set by LICZENIE_CCITT_ZALVANIX from LiczbaCCITTdoPoliczenia; the
            ' two CRC bytes replace their zero placeholders only after the checksum has been
            ' computed.
            Bajt21 = Dec_Hex(CRC_L)

            ' Repaints the form before the send and the wait, so the current progress bar value is
            ' visible.
            Me.Refresh()

            ' Each two-digit hex string is turned back into a number and then into one character,
            ' giving a 25-character string that Encoding.Default converts to bytes just before
            ' sending.
            Polecenie = Chr(Hex_Dec(Prolog)) & Chr(Hex_Dec(CPU)) & Chr(Hex_Dec(Rozkaz)) & _
            Chr(Hex_Dec(Ktora_Karta)) & Chr(Hex_Dec(Bajt1)) & Chr(Hex_Dec(Bajt2)) & Chr(Hex_Dec(Bajt3)) & _
            Chr(Hex_Dec(Bajt4)) & Chr(Hex_Dec(Bajt5)) & Chr(Hex_Dec(Bajt6)) & Chr(Hex_Dec(Bajt7)) & _
            Chr(Hex_Dec(Bajt8)) & Chr(Hex_Dec(Bajt9)) & Chr(Hex_Dec(Bajt10)) & Chr(Hex_Dec(Bajt11)) & _
            Chr(Hex_Dec(Bajt12)) & Chr(Hex_Dec(Bajt13)) & Chr(Hex_Dec(Bajt14)) & Chr(Hex_Dec(Bajt15)) & _
            Chr(Hex_Dec(Bajt16)) & Chr(Hex_Dec(Bajt17)) & _
            Chr(Hex_Dec(Bajt18)) & Chr(Hex_Dec(Bajt19)) & Chr(Hex_Dec(Bajt20)) & _
            Chr(Hex_Dec(Bajt21))

            ' The device is addressed on UDP port 1007, the same port number the local socket is
            ' rebound to after each attempt.
            EndPoint = New IPEndPoint(IPAddress.Parse(AdresBR), 1007)
            Przyszlo_LAN = ""
            ' Przyszlo_LAN is cleared and the receiving thread started before the packet goes out,
            ' so the wait loop only inspects data that arrives after this point; as a background
            ' thread it does not keep the process alive.
            Odbieranie = New System.Threading.Thread(AddressOf Receivedata)
            Odbieranie.IsBackground = True
            Odbieranie.Start()

            ' wyslanie paczki z LAN
            myByte = System.Text.Encoding.Default.GetBytes(Polecenie)
            Client.Send(myByte, myByte.Length, EndPoint)

            ' DateAndTime.Timer counts seconds since midnight; the loop waits at most 2 seconds,
            ' and its second condition ends the wait early if Timer wraps to zero at midnight
            ' instead of waiting for a time that never comes.
            CzasStart = DateAndTime.Timer
            Do While CzasStart + 2 > DateAndTime.Timer AndAlso DateAndTime.Timer > CzasStart - 1
                ' DoEvents keeps the form responsive while Przyszlo_LAN is polled.
                System.Windows.Forms.Application.DoEvents()
                ' obsluga paczki z LAN
                If Len(Przyszlo_LAN) > 24 Then
                    ' A reply is taken only once at least 25 characters have arrived and the first
                    ' has code EB, the same prolog byte the command starts with; anything else is
                    ' ignored and polling goes on until the time limit.
                    If Hex(Asc(Mid(Przyszlo_LAN, 1, 2))) = "EB" Then
                        ' Each of the first 25 characters becomes a hex string in the OdNA fields
                        ' and, further down, a number in the OdN fields; characters beyond the
                        ' 25th are ignored.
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

                        ' liczenie sumy kontrolnej CCITT dla pakietu
                        LiczbaCCITTdoPoliczenia = Od1A & Od2A & Od3A & Od4A & Od5A & Od6A & Od7A & Od8A & Od9A & Od10A _
                        & Od11A & Od12A & Od13A & Od14A & Od15A & Od16A & Od17A & Od18A & Od19A & Od20A & Od21A & Od22A & Od23A & "0000"

                        ' The reply checksum is recomputed the same way as the command's: bytes
                        ' 1–23 followed by "0000" standing in for the two CRC bytes, leaving the
                        ' expected value in CRC_H and CRC_L.
                        LICZENIE_CCITT_ZALVANIX()

                        ' Leaves only the wait loop; the retry loop carries on with closing the
                        ' socket and comparing checksums.
                        Exit Do
                    End If
                End If
            Loop

            ' ZAMKNIECIE POLACZENIA
            Client.Close()
            ' After every attempt, with or without a reply, the shared socket is closed and
            ' replaced by a new UdpClient bound to local port 1007, so Client is open again for
            ' the next send.
            Client = New System.Net.Sockets.UdpClient(1007)
            ' koniec LAN

            ' sprawdzenie czy odebrana suma kontrolna zgadza sie z wyliczona
            If Od24A & Od25A = Dec_Hex(CRC_H) & Dec_Hex(CRC_L) Then
                ' Success depends only on the string comparison above of the received last two
                ' bytes against the recomputed checksum; after the message box is dismissed the
                ' retry loop ends.
                MsgBox("Polecenie wykonane", vbInformation, "Zalvanix")
                Exit Do
            End If

            ' Reached only after a failed attempt; once Quantity is already 0 the error flag is
            ' set and no further packet is sent.
            If Quantity = 0 Then
                Blad_Odczytu_Danych = "tak"
                Exit Do
            End If

            ' For example, after the second failure Quantity drops from 3 to 2 and Tasma shows 4 −
            ' 2 = 2.
            Quantity = Quantity - 1
            Tasma.Value = Tasma.Maximum - Quantity
            Sleep(500)

        Loop
        ' clear na koncu i aktualizacja

        Tasma.Value = 0
    End Sub


End Class
