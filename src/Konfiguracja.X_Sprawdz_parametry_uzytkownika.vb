' Polls a device over UDP port 1007 for its user parameters and retries until it gets a valid
' reply or runs out of attempts. Each attempt builds a 25-byte request with a CCITT checksum and
' sends it to AdresBR. It then waits up to two seconds for a reply of at least 25 bytes that
' starts with EB AB CD. A reply whose bytes 24 and 25 match the checksum of its first 23 bytes is
' split into Par1 to Par20. Otherwise the request is repeated after a half-second pause, at most
' five sends in total, and Blad_Odczytu_Danych becomes "tak" only after the last attempt fails.
' Received data comes in through the form-level Przyszlo_LAN string, which the wait loop polls
' after starting a Receivedata thread.
Imports System
Imports System.Math
Imports System.Threading
Imports System.Data.OleDb
Imports System.Data
Imports System.Text
Imports System.Windows.Forms
Imports System.Net
Imports System.Net.Sockets
Imports Microsoft.Win32
Imports System.IO.Ports
Partial Public Class Konfiguracja
    Inherits System.Windows.Forms.Form


    Private Sub X_Sprawdz_parametry_uzytkownika()

        'Sprawdź parametry
        On Error Resume Next
        Client.Close()
        ' Closing the old client first releases local port 1007, so the new client can bind to it.
        Client = New UdpClient(1007)
        Blad_Odczytu_Danych = "nie"

        Dim Buffer As Byte()
        Dim Ile As Integer
        ' Ile counts the retries left, and it is checked before it is decremented. Starting at 4,
        ' this allows five sends in total, and a Tasma.Maximum of 4 lets the bar fill after the
        ' fourth failure.
        Ile = 4
        Tasma.Maximum = 4
        Tasma.Value = 0
        '-------------------------------------------------------------------------------------------
        While True
            ' Reply fields from the previous attempt are reset before each new request.
            Od1 = 0 : Od2 = 0 : Od3 = 0 : Od4 = 0 : Od5 = 0 : Od6 = 0 : Od7 = 0 : Od8 = 0 : Od9 = 0
            Od10 = 0 : Od11 = 0 : Od12 = 0 : Od13 = 0 : Od14 = 0 : Od15 = 0 : Od16 = 0 : Od17 = 0 : Od18 = 0
            Od1A = "" : Od2A = "" : Od3A = "" : Od4A = "" : Od5A = "" : Od6A = "" : Od7A = "" : Od8A = "" : Od9A = ""
            Od10A = "" : Od11A = "" : Od12A = "" : Od13A = "" : Od14A = "" : Od15A = "" : Od16A = "" : Od17A = "" : Od18A = ""

            Przyszlo_LAN = ""
            Dim Nau, Nau1, Nau2, Nau3, Nau4, Nau5 As String
            Dim Dane1, Dane2, Dane3, Dane4, Dane5, Dane6, Dane7, Dane8, Dane9, Dane10, Dane11, Dane12, Dane13, Dane14, Dane15, Dane16 As String
            Dim Watek_odbioru As Thread
            Dim EP As IPEndPoint
            Dim NrProduktu, Cont As String
            Dim Typ_sondy As String

            Typ_sondy = "EB"
            NrProduktu = "BB"
            Cont = "53"
            ' Ktora, converted by Dec_Hex, becomes the fourth byte of the request.
            Nau = Dec_Hex(Ktora)
            Nau1 = "00"
            Nau2 = "00"
            Nau3 = "00"
            Nau4 = "00"
            Nau5 = "00"

            Dane1 = "00"
            Dane2 = "00"
            Dane3 = "00"
            Dane4 = "00"
            Dane5 = "00"
            Dane6 = "00"
            Dane7 = "00"
            Dane8 = "00"
            Dane9 = "00"
            Dane10 = "00"
            Dane11 = "00"
            Dane12 = "00"
            Dane13 = "00"
            Dane14 = "00"
            Dane15 = "00"
            Dane16 = "00"
            ' The checksum input is the hex text of all 25 request bytes, with the last two still
            ' "00". LICZENIE_CCITT_ZALVANIX sets CRC_H and CRC_L from it, and those two values
            ' then replace Dane15 and Dane16.
            LiczbaCCITTdoPoliczenia = Typ_sondy + NrProduktu + Cont + Nau + Nau1 + Nau2 + Nau3 + Nau4 + Nau5 + Dane1 + Dane2 + Dane3 + Dane4 + Dane5 + Dane6 + Dane7 + Dane8 + Dane9 + Dane10 + Dane11 + Dane12 + Dane13 + Dane14 + Dane15 + Dane16
            LICZENIE_CCITT_ZALVANIX()
            Dane15 = Dec_Hex(CRC_H)
            Dane16 = Dec_Hex(CRC_L)
            Me.Refresh()

            Dim Pakiet_do_wyslania As String
            ' Each two-digit hex field becomes one character, giving a 25-character frame that
            ' Encoding.Default turns into the byte buffer.
            Pakiet_do_wyslania = Chr(Hex_Dec(Typ_sondy)) + Chr(Hex_Dec(NrProduktu)) + Chr(Hex_Dec(Cont)) + Chr(Hex_Dec(Nau)) + Chr(Hex_Dec(Nau1)) + Chr(Hex_Dec(Nau2)) + Chr(Hex_Dec(Nau3)) + Chr(Hex_Dec(Nau4)) + Chr(Hex_Dec(Nau5)) + Chr(Hex_Dec(Dane1)) + Chr(Hex_Dec(Dane2)) + Chr(Hex_Dec(Dane3)) + Chr(Hex_Dec(Dane4)) + Chr(Hex_Dec(Dane5)) + Chr(Hex_Dec(Dane6)) + Chr(Hex_Dec(Dane7)) + Chr(Hex_Dec(Dane8)) + Chr(Hex_Dec(Dane9)) + Chr(Hex_Dec(Dane10)) + Chr(Hex_Dec(Dane11)) + Chr(Hex_Dec(Dane12)) + Chr(Hex_Dec(Dane13)) + Chr(Hex_Dec(Dane14)) + Chr(Hex_Dec(Dane15)) + Chr(Hex_Dec(Dane16))
            EP = New IPEndPoint(IPAddress.Parse(AdresBR), 1007)
            Przyszlo_LAN = ""
            ' The receive thread is started before Send, so it is already running when the reply
            ' can arrive. It is a background thread, and a new one is created on every attempt.
            Watek_odbioru = New Thread(AddressOf Receivedata)
            Watek_odbioru.IsBackground = True
            Watek_odbioru.Start()
            Buffer = System.Text.Encoding.Default.GetBytes(Pakiet_do_wyslania)
            Client.[Send](Buffer, Buffer.Length, EP)

            CzasStart = DateAndTime.Timer
            ' DateAndTime.Timer counts seconds since midnight, and the wait lasts up to two
            ' seconds by it. The second condition ends the wait if the timer wraps past midnight
            ' and drops below the start. DoEvents keeps the form responsive while Przyszlo_LAN is
            ' polled.
            While CzasStart + 2 > DateAndTime.Timer AndAlso DateAndTime.Timer >= CzasStart - 1
                Application.DoEvents()
                ' A reply is parsed only when at least 25 characters are present and the first
                ' three are EB, AB and CD; anything else keeps the wait going.
                If Len(Przyszlo_LAN) > 24 Then
                    If (Hex(Asc(Mid(Przyszlo_LAN, 1, 1))) = "EB") And (Hex(Asc(Mid(Przyszlo_LAN, 2, 1))) = "AB") And (Hex(Asc(Mid(Przyszlo_LAN, 3, 1))) = "CD") Then
                        ' Each of the 25 received characters is kept both as hex text in OdNA and
                        ' as a number in OdN.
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

                        ' The reply checksum is computed the same way as the request's: bytes 1 to
                        ' 23 as hex text, followed by "0000" in place of the two checksum bytes.
                        LiczbaCCITTdoPoliczenia = Od1A + Od2A + Od3A + Od4A + Od5A + Od6A + Od7A + Od8A + Od9A + Od10A + Od11A + Od12A + Od13A + Od14A + Od15A + Od16A + Od17A + Od18A + Od19A + Od20A + Od21A + Od22A + Od23A + "0000"

                        LICZENIE_CCITT_ZALVANIX()
                        Exit While
                    End If
                End If
            End While

            ' The reply is accepted when bytes 24 and 25 equal the computed CRC_H and CRC_L. For
            ' example, a computed CRC_H of 0x12 and CRC_L of 0x34 must arrive as hex text 12 and
            ' 34.
            If (Od24A + Od25A) = Dec_Hex(CRC_H) & Dec_Hex(CRC_L) Then
                ' Bytes 4 to 23, the twenty fields after the three-byte header, are stored as hex
                ' strings in Par1 to Par20.
                Par1 = Od4A
                Par2 = Od5A
                Par3 = Od6A
                Par4 = Od7A
                Par5 = Od8A
                Par6 = Od9A
                Par7 = Od10A
                Par8 = Od11A
                Par9 = Od12A
                Par10 = Od13A
                Par11 = Od14A
                Par12 = Od15A
                Par13 = Od16A
                Par14 = Od17A
                Par15 = Od18A
                Par16 = Od19A
                Par17 = Od20A
                Par18 = Od21A
                Par19 = Od22A
                Par20 = Od23A


                Exit While
            Else
                ' The read is marked as failed only when Ile has already reached 0, that is, after
                ' the fifth failed attempt.
                If Ile = 0 Then
                    Blad_Odczytu_Danych = "tak"
                    Exit While
                End If
            End If
            '-------------------------------------------------------------------------------------------
            Ile = Ile - 1
            ' The bar shows attempts used: after the first failure Ile is 3 and the bar is at 1,
            ' and after the fourth it is full at 4.
            Tasma.Value = Tasma.Maximum - Ile
            Sleep(500)
        End While
        ' The bar is cleared both after a valid reply and after giving up.
        Tasma.Value = 0

    End Sub
End Class
