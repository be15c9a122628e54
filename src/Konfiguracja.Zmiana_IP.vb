' Sends a new IP address to the controller over UDP and, once the controller confirms it, stores
' the address in the database. The click handler splits the typed address into four octets and
' packs them into an 18-byte command with fixed leading bytes, a mod-256 sum and a CCITT checksum.
' It sends the command with the shared Client to the programming address from the saved settings.
' A background Receivedata thread runs during a two-second wait in which Przyszlo_LAN is polled
' and the reply checked. Ktora picks which gate row is updated and is reset to 999 at the end.
Imports System.Threading
Imports System.Net.Sockets
Imports System.Text
Imports System.Math
Imports System.IO.Ports
Imports System.Media
Imports System.Data.OleDb
Imports System.Runtime.InteropServices.Marshal
Partial Public Class Konfiguracja
    Inherits System.Windows.Forms.Form

    Private Sub Klawisz_Zmien_IP_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Klawisz_Zmien_IP.Click
        ' Any runtime error skips the failing statement and the handler carries on with the next
        ' one, so later steps still run when an earlier one failed.
        On Error Resume Next
        ' The reply fields and Przyszlo_LAN are cleared first so that nothing left from an earlier
        ' exchange is read as this reply.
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
        Przyszlo_LAN = ""


        Dim Wyslane As String
        Dim i As Integer

        ' Text of seven characters or more passes this check and goes on to the device exchange
        ' below.
        If Len(KodIP.Text) < 7 Then
            MsgBox("proszę wpisać Adres IP", MsgBoxStyle.Critical, "Zalvanix")
            Exit Sub
        End If
        Dim AdresArp As System.Net.IPAddress = Nothing
        ' The ARP entry for the typed address is deleted so that the next packets to it resolve
        ' the address again; text that doesn't parse as an address skips this.
        If System.Net.IPAddress.TryParse(KodIP.Text, AdresArp) Then
            Shell("arp -d " & AdresArp.ToString())
        End If

        If Len(KodIP.Text) >= 7 Then

            Dim iOdp As String
            iOdp = MsgBox("Czy zwora na płytce jest w pozycji PROG ?", MsgBoxStyle.OkCancel, "Zalvanix")
            ' Cancel skips both the device and the database steps but still resets Ktora at
            ' KONIEC.
            If iOdp = MsgBoxResult.Cancel Then
                GoTo KONIEC
            End If

            Dim NDS11, NDS12, NDS13, NDS14 As String
            NDS11 = ""
            NDS12 = ""
            NDS13 = ""
            NDS14 = ""
            i = 1
            Dim j As Integer
            j = 1
            Do While i < 16
                If j = 1 Then
                    If Mid(KodIP.Text, i, 1) = "." Then
                        j = j + 1
                    Else
                        NDS11 = NDS11 & Mid(KodIP.Text, i, 1)
                    End If
                Else
                    If j = 2 Then
                        If Mid(KodIP.Text, i, 1) = "." Then
                            j = j + 1
                        Else
                            NDS12 = NDS12 & Mid(KodIP.Text, i, 1)
                        End If
                    Else
                        If j = 3 Then
                            If Mid(KodIP.Text, i, 1) = "." Then
                                j = j + 1
                            Else
                                NDS13 = NDS13 & Mid(KodIP.Text, i, 1)
                            End If
                        Else
                            If j = 4 Then
                                If Mid(KodIP.Text, i, 1) = "." Then
                                    j = j + 1
                                Else
                                    NDS14 = NDS14 & Mid(KodIP.Text, i, 1)
                                End If
                            End If
                        End If
                    End If
                End If
                i = i + 1
            Loop

            ' The fixed fields S1–S9 and S14–S15 are sent as set here, and S10–S13 carry the four
            ' octets in order.
            S1 = 235
            S2 = 238
            S3 = 221
            S4 = 204
            S5 = 10
            S6 = 7
            S7 = 0
            S8 = 0
            S9 = 0
            S10 = NDS11
            S11 = NDS12
            S12 = NDS13
            S13 = NDS14
            S14 = 0
            S15 = 0
            ' S16 is the sum of the fifteen fields kept to one byte, e.g. a sum of 1000 gives 1000
            ' Mod 256 = 232.
            S16 = (S1 + S2 + S3 + S4 + S5 + S6 + S7 + S8 + S9 + S10 + S11 + S12 + S13 + S14 + S15) Mod 256
            ' CRC_H and CRC_L are used in Komenda2 right after this call, so it has to run once
            ' all of S1–S16 are set.
            LICZENIE_CCITT()

            Tasma.Value = 2

            Dim Komenda2 As String
            ' Eighteen characters, S1 to S16 followed by CRC_H and CRC_L, with Chr giving one
            ' character per byte value.
            Komenda2 = Chr(S1) & Chr(S2) & Chr(S3) & Chr(S4) & Chr(S5) & Chr(S6) & Chr(S7) & Chr(S8) & Chr(S9) & Chr(S10) & Chr(S11) & Chr(S12) & Chr(S13) & Chr(S14) & Chr(S15) & Chr(S16) & Chr(CRC_H) & Chr(CRC_L)


            Dim TheServerEndPoint As System.Net.IPEndPoint

            ' The command goes to port 1007 at the AdresPROG setting, not to the address being
            ' written, with a built-in default when no setting has been saved.
            TheServerEndPoint = New System.Net.IPEndPoint(Net.IPAddress.Parse(GetSetting("Zalvanix", "Properties", "AdresPROG", "192.168.0.100")), 1007)
            ' The listener is started before Send so that a fast reply isn't missed; as a
            ' background thread it won't keep the process alive.
            Dim ServerThread As New System.Threading.Thread(AddressOf Receivedata)
            ServerThread.IsBackground = True
            ServerThread.Start()

            Dim SendData2() As Byte = System.Text.Encoding.Default.GetBytes(Komenda2)
            Client.Send(SendData2, SendData2.Length, TheServerEndPoint)


            ' DateAndTime.Timer counts seconds since midnight, so the loop ends two seconds after
            ' the send, and the second test ends it at once if the count wraps past midnight.
            CzasStart = DateAndTime.Timer

            Wyslane = ""
            Do While CzasStart + 2 > DateAndTime.Timer AndAlso DateAndTime.Timer >= CzasStart - 1
                ' DoEvents keeps the form responsive while the reply is awaited.
                Application.DoEvents()


                ' Parsing starts only once more than 24 characters have arrived, and the first
                ' byte picks one of two reply layouts.
                If Len(Przyszlo_LAN) > 24 Then


                    ' A reply starting with byte EB is read as 25 bytes, each turned into hex text
                    ' in Od1A–Od25A and back into a number in Od1–Od25.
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

                        ' The checksum is taken over the first 23 bytes as hex text with 0000
                        ' appended, then compared with bytes 24 and 25 as its high and low parts.
                        LiczbaCCITTdoPoliczenia = Od1A & Od2A & Od3A & Od4A & Od5A & Od6A & Od7A & Od8A & Od9A & Od10A & Od11A & Od12A & Od13A & Od14A & Od15A & Od16A & Od17A & Od18A & Od19A & Od20A & Od21A & Od22A & Od23A & "0000"

                        LICZENIE_CCITT_ZALVANIX()

                        If Od24A & Od25A = Dec_Hex(CRC_H) & Dec_Hex(CRC_L) Then
                            Wyslane = "ok"
                        End If


                        ' Either layout leaves the loop after one parse, whether or not the check
                        ' passed, so a rejected reply doesn't hold the form for the rest of the
                        ' two seconds.
                        Exit Do

                    Else
                        ' Otherwise each pair of characters is joined as hex text into Od1A–Od18A,
                        ' covering the first 36 characters; Hex doesn't pad, so a byte below 16
                        ' gives a single digit.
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

                        ' Success in this layout needs the first 16 pairs to match the fixed
                        ' expected text exactly.
                        If Od1A & Od2A & Od3A & Od4A & Od5A & Od6A & Od7A & Od8A & Od9A & Od10A & Od11A & Od12A & Od13A & Od14A & Od15A & Od16A = "EB0102030405C0A80064060708091011" Then
                            Wyslane = "ok"
                        End If

                        Exit Do
                    End If

                End If

            Loop
            ' The listener is stopped here, so one left waiting can't take the next reply.
            ServerThread.Abort()

            Tasma.Value = 0

            ' Without ok, whether the reply failed its check or none came within two seconds, the
            ' handler jumps to KONIEC and the database is left unchanged.
            If Wyslane = "ok" Then
                MsgBox("Polecenie zostało wykonane", MsgBoxStyle.Information, "Zalvanix")

            Else
                MsgBox("Adres IP nie został wpisany do sterownika", MsgBoxStyle.Critical, "Zalvanix")
                GoTo KONIEC

            End If

        End If

        Dim sSQL As String
        sSQL = "SELECT * FROM gate WHERE [Nazwa] LIKE 'centrala' "
        ' With Ktora from 0 to 250 the row is picked by its exact Num;
        ' otherwise the row named centrala is used. Only the first matching row is updated.
        If Ktora >= 0 And Ktora <= 250 Then
            ' Ktora is placed into the text as a number, so e.g. Ktora = 12 selects the row where
            ' [Num] LIKE '12'.
            sSQL = "SELECT * FROM gate WHERE [Num] LIKE '" & Ktora & "' "
        End If

        Dim dbConnection = New ADODB.Connection
        dbConnection.Open(string_bazy)


        Dim oRS = New ADODB.Recordset
        oRS.ActiveConnection = dbConnection
        ' A static cursor with optimistic locking lets the first row be edited in place and
        ' written back with Update.
        oRS.Open(sSQL,
                 dbConnection,
                 ADODB.CursorTypeEnum.adOpenStatic,
                 ADODB.LockTypeEnum.adLockOptimistic)

        ' The transport and address are stored only after the device confirmed the change.
        oRS.Fields("Transmisja").Value = "LAN"
        oRS.Fields("Adres").Value = KodIP.Text
        oRS.Update()

        oRS.Close()
        dbConnection.Close()
        ' The ARP entry is cleared again after the change, so later traffic to the address
        ' resolves it afresh.
        If System.Net.IPAddress.TryParse(KodIP.Text, AdresArp) Then
            Shell("arp -d " & AdresArp.ToString())
        End If


KONIEC:

        ' Every path ends here, and 999 lies outside 0–250, so the next run updates the centrala
        ' row unless Ktora is set again first.
        Ktora = 999
    End Sub

End Class
