' Sends the current PC clock as one 25-byte UDP frame and checks the device's reply. The frame is
' built as two-digit hex text, and a CCITT checksum is computed over that text. The text is then
' turned into bytes and sent to AdresBR on port 1007. The routine then polls the shared
' Przyszlo_LAN string for up to two seconds. A reply whose checksum does not match causes the
' frame to be sent again, up to four more times. The Tasma bar shows the retry count, and
' Blad_Odczytu_Danych is set when every attempt fails.
Imports System.Data.SqlClient
Imports System.IO.Ports
Imports System.Data.OleDb
Imports ADODB
Imports System.Net.Sockets

Partial Public Class Zdarzenia
    Inherits System.Windows.Forms.Form


    Private Sub Ustaw_Czas_LAN_X()
        ' Any runtime error skips to the next statement, so a failing step leaves its fields
        ' unchanged and the routine carries on.
        On Error Resume Next

        Dim i As Integer
        Dim ADR As Net.IPEndPoint
        Dim T As Threading.Thread
        Dim Buffer As Byte()

        Blad_Odczytu_Danych = "nie"
        ' The string is converted to the Integer 4, which is the number of resends after the first
        ' attempt. That makes five sends at most.
        i = "4"
        Tasma.Maximum = 4
        Tasma.Value = 0
Wyslij_Znowu:
        ' Every attempt clears the reply fields. After a timeout Od24A and Od25A therefore stay
        ' empty for the checksum comparison.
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
        Od19 = 0
        Od20 = 0
        Od21 = 0
        Od22 = 0
        Od23 = 0
        Od24 = 0
        Od25 = 0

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
        Od19A = ""
        Od20A = ""
        Od21A = ""
        Od22A = ""
        Od23A = ""
        Od24A = ""
        Od25A = ""

        Dim ElarmH As String  ' Kod elarmu 
        Dim Dni As String
        Dim CzasRTC As Date
        Dim DataH As String
        Dim MiesiacH As String
        Dim RokH As String
        CzasRTC = Now

        Dim Naglowek As String

        Naglowek = "EB"
        ElarmH = "BB"
        Dim PORTH As String
        Dim STACJAH As String
        Dim CZASD As String
        Dim MINUTYD As String
        Dim TRESCH As String


        PORTH = "51"
        STACJAH = Dec_Hex(Ktora)
        ' Adding 100 and taking characters 2–3 zero-pads the value. For example, 7 gives "107" and
        ' then "07". Because Hex_Dec later reads "45" as hex, the byte sent is 0x45, which holds
        ' one decimal digit per nibble.
        CZASD = Mid(CzasRTC.Second + 100, 2, 2)
        MINUTYD = Mid(CzasRTC.Minute + 100, 2, 2)
        TRESCH = Mid(CzasRTC.Hour + 100, 2, 2)
        ' DayOfWeek counts from Sunday = 0 to Saturday = 6.
        Dni = Mid(CzasRTC.DayOfWeek + 100, 2, 2)
        DataH = Mid(CzasRTC.Day + 100, 2, 2)
        MiesiacH = Mid(CzasRTC.Month + 100, 2, 2)
        ' Characters 3–4 of the four-digit year are its last two digits.
        RokH = Mid(CzasRTC.Year, 3, 2)

        Dim Karton As String  'Prveo K1,2; Druge S1,2 
        Dim Numer_Elarmu As String  'Bajt numeru elamu
        Dim SN As String
        Dim SP As String
        Dim Sekundy As String
        Dim Minuty As String
        Dim Godziny As String
        Dim RodzajT As String
        Karton = "00"
        Numer_Elarmu = "00"
        SN = "00"
        SP = "00"
        Sekundy = "00"
        Minuty = "00"
        Godziny = "00"
        RodzajT = "00"

        Dim CTT As String
        Dim Wyslacz As String
        Dim Rezerwa1 As String
        Dim Rezerwa2 As String
        Dim LAN_Chr As String
        Dim CRC_HH As String
        Dim CRC_LL As String

        CTT = "00"
        Wyslacz = "00"
        Rezerwa1 = "00"
        Rezerwa2 = "00"
        CRC_HH = "00"
        CRC_LL = "00"

        ' The checksum input is the hex text of all 25 fields, with the two checksum fields still
        ' set to "00". LICZENIE_CCITT_ELARM reads this string and leaves its result in CRC_H and
        ' CRC_L.
        LiczbaCCITTdoPoliczenia = Naglowek & ElarmH & PORTH & STACJAH & CZASD & MINUTYD & TRESCH & Dni & DataH & MiesiacH & RokH & Karton & Numer_Elarmu & SN & SP & Sekundy & Minuty & Godziny & RodzajT & CTT & Wyslacz & Rezerwa1 & Rezerwa2 & CRC_HH & CRC_LL

        LICZENIE_CCITT_ELARM()

        CRC_HH = Dec_Hex(CRC_H)
        CRC_LL = Dec_Hex(CRC_L)

        Refresh()

        ' Each two-character hex field becomes one character, giving the 25-character frame whose
        ' last two characters carry the checksum.
        LAN_Chr = Chr(Hex_Dec(Naglowek)) & Chr(Hex_Dec(ElarmH)) & Chr(Hex_Dec(PORTH)) & Chr(Hex_Dec(STACJAH)) & Chr(Hex_Dec(CZASD)) & Chr(Hex_Dec(MINUTYD)) & Chr(Hex_Dec(TRESCH)) & Chr(Hex_Dec(Dni)) & Chr(Hex_Dec(DataH)) & Chr(Hex_Dec(MiesiacH)) & Chr(Hex_Dec(RokH)) & Chr(Hex_Dec(Karton)) & Chr(Hex_Dec(Numer_Elarmu)) & Chr(Hex_Dec(SN)) & Chr(Hex_Dec(SP)) & Chr(Hex_Dec(Sekundy)) & Chr(Hex_Dec(Minuty)) & Chr(Hex_Dec(Godziny)) & Chr(Hex_Dec(RodzajT)) & Chr(Hex_Dec(CTT)) & Chr(Hex_Dec(Wyslacz)) & Chr(Hex_Dec(Rezerwa1)) & Chr(Hex_Dec(Rezerwa2)) & Chr(Hex_Dec(CRC_HH)) & Chr(Hex_Dec(CRC_LL))

        Przyszlo_LAN = ""
        ADR = New Net.IPEndPoint(Net.IPAddress.Parse(AdresBR), 1007)
        ' IsBackground keeps the receiving thread from holding the process open once the form
        ' closes.
        T = New Threading.Thread(AddressOf Receivedata)

        T.IsBackground = True
        T.Start()
        Buffer = System.Text.Encoding.Default.GetBytes(LAN_Chr)
        Client.Send(Buffer, Buffer.Length, ADR)
        ' CzasStart marks the start of the two-second wait, measured in seconds since midnight.
        CzasStart = DateAndTime.Timer
Poczekaj:
        ' Timer restarts from 0 at midnight, so the start is moved back by one day when that happens.
        If DateAndTime.Timer + 43200 < CzasStart Then CzasStart = CzasStart - 86400
        ' While the two seconds have not passed, DoEvents keeps the form responsive between polls
        ' of Przyszlo_LAN.
        If (CzasStart + 2) > DateAndTime.Timer Then
            Application.DoEvents()

            ' More than 24 characters means a full frame has arrived. Only the first 25 are read,
            ' and the first must be 0xEB.
            If Len(Przyszlo_LAN) > 24 Then
                If Hex(Asc(Mid(Przyszlo_LAN, 1, 1))) = "EB" Then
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

                    ' The checksum is recomputed over the first 23 reply bytes plus "0000",
                    ' matching the layout used when sending. This overwrites CRC_H and CRC_L, so
                    ' the test after Dalej compares the reply's own last two bytes against this
                    ' result.
                    LiczbaCCITTdoPoliczenia = Od1A & Od2A & Od3A & Od4A & Od5A & Od6A & Od7A & Od8A & Od9A & Od10A & Od11A & Od12A & Od13A & Od14A & Od15A & Od16A & Od17A & Od18A & Od19A & Od20A & Od21A & Od22A & Od23A & "0000"

                    LICZENIE_CCITT_ELARM()

                    GoTo Dalej
                End If

            End If
            GoTo Poczekaj
        End If
Dalej:
        ' The client is closed and re-created on local port 1007 after every attempt, so the next
        ' send and later code start with a fresh socket.
        Client.Close()
        Client = New UdpClient(1007)
        ' A mismatch covers both a corrupt reply and a timeout where the last two fields were left
        ' empty.
        If (Od24A & Od25A) <> Dec_Hex(CRC_H) & Dec_Hex(CRC_L) Then
            If i = 0 Then
                Blad_Odczytu_Danych = "tak"
            Else
                i = i - 1
                ' The bar fills one step per retry. For example, i going from 4 to 3 shows 1 of 4,
                ' and the fourth retry shows 4 of 4. A fifth failure finds i = 0 and sets the
                ' error flag instead.
                Tasma.Value = Tasma.Maximum - i
                Sleep(500)
                GoTo Wyslij_Znowu
            End If
        End If
        ' The bar is reset whether the exchange succeeded or the error flag was set.
        Tasma.Value = 0
    End Sub

End Class
