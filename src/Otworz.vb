' Lists the gates stored in the database table "gate" and sends an open command over UDP port 1007
' to the gate the user picks. Loading the form fills Tabela_Otwieranie, and a click on a row loads
' that gate's number, door code, IP address and type into fields. Klawisz_Otworz_Click then reads
' those fields, so a row must be clicked before the button. Gates of type E5 or E0 get a 25-byte
' frame whose last two bytes are a CRC-16, and the handler polls for up to about ten seconds for a
' reply. Every other type gets an 18-byte frame with a sum byte and a CRC, sent without waiting
' for a reply. A background thread running Receivedata writes the reply into Przyszlo_LAN, which
' the UI thread polls, and the shared UdpClient is rebound to port 1007 on load and around each
' send.
Imports System.Net.Sockets
Imports System.Net
Imports System.Text
Imports System.Threading
Imports System.Data
Imports System.IO.Ports


Public Class Otworz
    '-----------------
    '------------
    Private S1 As Integer                        'suma z zabezpiecznia
    Private S2 As Integer                        'suma z zabezpiecznia
    Private S3 As Integer                        'suma z zabezpiecznia
    Private S4 As Integer                       'suma z zabezpiecznia
    Private S5 As Integer                    'suma z zabezpiecznia
    Private S6 As Integer                    'suma z zabezpiecznia
    Private S7 As Integer                    'suma z zabezpiecznia
    Private S8 As Integer                       'suma z zabezpiecznia
    Private S9 As Integer                     'suma z zabezpiecznia
    Private S10 As Integer                   'suma z zabezpiecznia
    Private S11 As Integer                   'suma z zabezpiecznia
    Private S12 As Integer                    'suma z zabezpiecznia
    Private S13 As Integer                     'suma z zabezpiecznia
    Private S14 As Integer                    'suma z zabezpiecznia
    Private S15 As Integer                      'suma z zabezpiecznia
    Private S16 As Integer                       'suma z zabezpiecznia
    Private S17 As Integer                       'suma z zabezpiecznia
    Private S18 As Integer                       'suma z zabezpiecznia
    Private S19 As Integer                       'suma z zabezpiecznia
    Private S20 As Integer                       'suma z zabezpiecznia
    ''' <summary>
    ''' S21 to S25 have no type and are Object. In the shown code only the else branch of
    ''' Klawisz_Otworz_Click writes S1–S16, one byte value 0–255 each, and LICZENIE_CCITT reads
    ''' them. The E5/E0 branch declares block-local String S1–S25 that hide these fields.
    ''' </summary>
    Private S21                                 'suma CRC
    Private S22                                 'suma CRC
    Private S23                                 'suma z zabezpiecznia
    Private S24                                 'suma z zabezpiecznia
    Private S25                       'suma z zabezpiecznia
    '-----------------------------
    Private Od1A As String                          'odpowiedź na sprawdzenie
    ''' <summary>
    ''' Together with Od1A, these hold reply bytes as two-digit uppercase hex strings. The E5/E0
    ''' branch fills them from Przyszlo_LAN, and Przeliczanie_Od_na_HEX fills Od1A–Od16A from
    ''' Od1–Od16.
    ''' </summary>
    Private Od2A As String                          'odpowiedź na sprawdzenie
    Private Od3A As String                          'odpowiedź na sprawdzenie
    Private Od4A As String                          'odpowiedź na sprawdzenie
    Private Od5A As String                          'odpowiedź na sprawdzenie
    Private Od6A As String                          'odpowiedź na sprawdzenie
    Private Od7A As String                          'odpowiedź na sprawdzenie
    Private Od8A As String                          'odpowiedź na sprawdzenie
    Private Od9A As String                          'odpowiedź na sprawdzenie
    Private Od10A As String                          'odpowiedź na sprawdzenie
    Private Od11A As String                          'odpowiedź na sprawdzenie
    Private Od12A As String                          'odpowiedź na sprawdzenie
    Private Od13A As String                          'odpowiedź na sprawdzenie
    Private Od14A As String                          'odpowiedź na sprawdzenie
    Private Od15A As String                          'odpowiedź na sprawdzenie
    Private Od16A As String                          'odpowiedź na sprawdzenie
    Private Od17A As String                          'odpowiedź na sprawdzenie
    Private Od18A As String                          'odpowiedź na sprawdzenie
    Private Od19A As String                          'odpowiedź na sprawdzenie
    Private Od20A As String                          'odpowiedź na sprawdzenie
    Private Od21A As String                          'odpowiedź na sprawdzenie
    Private Od22A As String                          'odpowiedź na sprawdzenie
    Private Od23A As String                          'odpowiedź na sprawdzenie
    Private Od24A As String                          'odpowiedź na sprawdzenie
    Private Od25A As String                          'odpowiedź na sprawdzenie

    '---------
    Private Od1 As Integer                          'odpowiedź na sprawdzenie
    ''' <summary>
    ''' Together with Od1, these hold the numeric 0–255 values of the same reply bytes, decoded from
    ''' the OdNA strings by Hex_Dec.
    ''' </summary>
    Private Od2 As Integer                          'odpowiedź na sprawdzenie
    Private Od3 As Integer                          'odpowiedź na sprawdzenie
    Private Od4 As Integer                          'odpowiedź na sprawdzenie
    Private Od5 As Integer                          'odpowiedź na sprawdzenie
    Private Od6 As Integer                          'odpowiedź na sprawdzenie
    Private Od7 As Integer                          'odpowiedź na sprawdzenie
    Private Od8 As Integer                          'odpowiedź na sprawdzenie
    Private Od9 As Integer                          'odpowiedź na sprawdzenie
    Private Od10 As Integer                          'odpowiedź na sprawdzenie
    Private Od11 As Integer                          'odpowiedź na sprawdzenie
    Private Od12 As Integer                          'odpowiedź na sprawdzenie
    Private Od13 As Integer                          'odpowiedź na sprawdzenie
    Private Od14 As Integer                          'odpowiedź na sprawdzenie
    Private Od15 As Integer                          'odpowiedź na sprawdzenie
    Private Od16 As Integer                          'odpowiedź na sprawdzenie
    Private Od17 As Integer                          'odpowiedź na sprawdzenie
    Private Od18 As Integer                          'odpowiedź na sprawdzenie
    Private Od19 As Integer                          'odpowiedź na sprawdzenie
    Private Od20 As Integer                          'odpowiedź na sprawdzenie
    Private Od21 As Integer                          'odpowiedź na sprawdzenie
    Private Od22 As Integer                          'odpowiedź na sprawdzenie
    Private Od23 As Integer                          'odpowiedź na sprawdzenie
    Private Od24 As Integer                          'odpowiedź na sprawdzenie
    Private Od25 As Integer                          'odpowiedź na sprawdzenie

    '--------------------------------
    Private Przyszlo_LAN As String                   'co przyszło na LAN
    ''' <summary>
    ''' The BR fields are copied from the clicked gate record. AdresBR must be an IP address
    ''' literal, because the open handler passes it to IPAddress.Parse.
    ''' </summary>
    Private AdresBR As String
    Private TransmBR As String
    Private NazwaBR As String
    Private StatusBR As String
    ''' <summary>
    ''' Chooses the frame format in Klawisz_Otworz_Click: "E5" or "E0" gives the 25-byte hex-string
    ''' frame. Anything else, including the placeholder "xxx" and "", gives the 18-byte frame.
    ''' </summary>
    Private TypBR As String
    Private RodzajBR As String
    ''' <summary>
    ''' 999 means no gate is selected.
    ''' </summary>
    Private Ktora As Integer = 999
    Private Autonumer As Integer = 99999
    '--------CCITT-----------
    Private CRC_H As Short                           'pierwsza część kodu CCITT 0-255
    Private CRC_L As Short                           'druga część kodu CCITT 0-255
    ''' <summary>
    ''' Start of the reply wait in seconds since midnight from DateAndTime.Timer, rounded to a whole
    ''' second when stored in an Integer.
    ''' </summary>
    Private CzasStart As Integer
    Private Jaka_czynnosc As String = ""
    ''' <summary>
    ''' Input of LICZENIE_CCITT_ZALVANIX: a run of two-character uppercase hex byte pairs, which the
    ''' caller sets just before each call.
    ''' </summary>
    Private LiczbaCCITTdoPoliczenia As String = ""
    Private Blad_Odczytu_Danych As String = ""
    Private Wcisniety_Koniec As String = ""
    Private Kamera_IP As String = ""
    Private Kamera_Typ As String = ""
    Private ZnalezionaOsoba As String = "nie"
    Private Rodzaj_urzadz As String = ""
    ''' <summary>
    ''' Two-character code from the selected row's GS cell. It goes unchanged into byte 5 of the
    ''' E5/E0 frame string, so it must be two uppercase hex digits or the byte pairs after it shift.
    ''' </summary>
    Private Ktore_drzwi As String = ""
    '--------------------------------------------------------

    Private Sub Otworz_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        ' A failing step, such as a database or socket error, is skipped and loading goes on with
        ' the next line.
        On Error Resume Next

        Me.Location = New Point(0, 0)
        Me.Refresh()

        Call Wypelnianie_Tabeli_Otworz()

        ' Closing the old client first releases port 1007, so the new UdpClient can bind it.
        ' Binding a port that is still held would throw.
        Client.Close()
        Client = New UdpClient(1007)

        Przyszlo_LAN = ""
        Timer_online.Enabled = False
    End Sub
    '-----------liczenia cyklicznego CCITT dla transmisji na protokole ZALVANIX
    Private Sub LICZENIE_CCITT_ZALVANIX()
        ' Computes a 16-bit CRC bit by bit over the hex byte string in LiczbaCCITTdoPoliczenia.
        ' For each bit the register does (reg << 1 | data bit) XOR 0x1021 when the old top bit was
        ' set: the CCITT polynomial in its direct, augmented form. Callers append two zero bytes
        ' so the result can be placed in the frame's last two bytes.
        Dim WartoscPoliczenia As String
        On Error Resume Next

        ' The register starts at 0xFFFF, split into a high byte and a low byte.
        CRC_H = 255
        CRC_L = 255

        Dim i As Short
        Dim k As Short
        Dim j As Integer

        ' i walks the string two characters at a time. The loop keeps going while i < j, so a
        ' 50-character string (25 bytes) is read at positions 1, 3, …, 49. An empty string still
        ' feeds one zero byte, because Hex_Dec("") returns 0.
        j = Len(LiczbaCCITTdoPoliczenia)
        i = 1

Dalej_liczenie:
        WartoscPoliczenia = Mid(LiczbaCCITTdoPoliczenia, i, 2)                    'capisz nam licz
        ' Hex_Dec returns a number that is stored in a String. The later > 127 tests and * 2 Mod
        ' 256 convert it back to a number, so the byte value carries through the bit loop.
        WartoscPoliczenia = Hex_Dec(WartoscPoliczenia)

        ' Handles the data byte most significant bit first. Each pass moves the top data bit into
        ' the register's low end and shifts the data byte left.
        For k = 8 To 1 Step -1        '8 przesunieć bitowych w jednym bajcie
            If CRC_H > 127 Then                                                         ' srarszy bit =1
                ' XOR with 136 and 16 is 0x8810 over the register. Because the top bit was 1, this
                ' clears it, and after the shift it becomes 0x1020. The inverted data bit shifted
                ' in below supplies the final +1 of 0x1021.
                CRC_H = CRC_H Xor 136
                CRC_L = CRC_L Xor 16
                ' The high byte takes the low byte's top bit as its new lowest bit, which makes
                ' the two bytes behave as one 16-bit register.
                If CRC_L > 127 Then
                    CRC_H = CRC_H * 2 Mod 256
                    CRC_H = CRC_H + 1
                Else
                    CRC_H = CRC_H * 2 Mod 256
                End If
                ' With the old top bit set, the bit shifted in is the data bit inverted: 0 when
                ' the data bit is 1 (value > 127), else 1.
                If WartoscPoliczenia > 127 Then
                    CRC_L = CRC_L * 2 Mod 256
                Else
                    CRC_L = CRC_L * 2 Mod 256
                    CRC_L = CRC_L + 1
                End If
            Else                                                                        '(old bit=0 then
                ' With the old top bit clear, no polynomial is applied and the data bit enters
                ' unchanged.
                CRC_H = CRC_H Xor 0
                CRC_L = CRC_L Xor 0
                If CRC_L > 127 Then
                    CRC_H = CRC_H * 2 Mod 256
                    CRC_H = CRC_H + 1
                Else
                    CRC_H = CRC_H * 2 Mod 256
                End If
                If WartoscPoliczenia > 127 Then
                    CRC_L = CRC_L * 2 Mod 256
                    CRC_L = CRC_L + 1
                Else
                    CRC_L = CRC_L * 2 Mod 256
                End If
            End If                                                                  'end if
            ' Shifts the data byte left within 0–255, so the next pass tests its next lower bit.
            WartoscPoliczenia = WartoscPoliczenia * 2 Mod 256
        Next k

        ' Moves to the next byte pair. A string of odd length would have its last single character
        ' read as a one-digit byte.
        i = i + 2
        If i < j Then   'licz dalej
            GoTo Dalej_liczenie
        End If

    End Sub
    '-------------------
    Private Sub LICZENIE_CCITT()
        ' Same CRC as LICZENIE_CCITT_ZALVANIX, but built from the Integer fields S1–S16. The local
        ' LiczbaCCITTdoPoliczenia hides the field of that name, which is left untouched.
        Dim WartoscPoliczenia As String
        On Error Resume Next

        Dim i As Short
        Dim k As Short
        Dim j As Integer
        Dim LiczbaCCITTdoPoliczenia As String

        ' Hex() gives no leading zero, so each value is padded to two digits: 11 becomes "0B" and
        ' 235 stays "EB". This keeps the two-character pairs aligned for the CRC loop.
        Dim S1A As String = Hex(S1)
        Dim S2A As String = Hex(S2)
        Dim S3A As String = Hex(S3)
        Dim S4A As String = Hex(S4)
        Dim S5A As String = Hex(S5)
        Dim S6A As String = Hex(S6)
        Dim S7A As String = Hex(S7)
        Dim S8A As String = Hex(S8)
        Dim S9A As String = Hex(S9)
        Dim S10A As String = Hex(S10)
        Dim S11A As String = Hex(S11)
        Dim S12A As String = Hex(S12)
        Dim S13A As String = Hex(S13)
        Dim S14A As String = Hex(S14)
        Dim S15A As String = Hex(S15)
        Dim S16A As String = Hex(S16)
        If Len(S1A) < 2 Then S1A = "0" & S1A
        If Len(S2A) < 2 Then S2A = "0" & S2A
        If Len(S3A) < 2 Then S3A = "0" & S3A
        If Len(S4A) < 2 Then S4A = "0" & S4A
        If Len(S5A) < 2 Then S5A = "0" & S5A
        If Len(S6A) < 2 Then S6A = "0" & S6A
        If Len(S7A) < 2 Then S7A = "0" & S7A
        If Len(S8A) < 2 Then S8A = "0" & S8A
        If Len(S9A) < 2 Then S9A = "0" & S9A
        If Len(S10A) < 2 Then S10A = "0" & S10A
        If Len(S11A) < 2 Then S11A = "0" & S11A
        If Len(S12A) < 2 Then S12A = "0" & S12A
        If Len(S13A) < 2 Then S13A = "0" & S13A
        If Len(S14A) < 2 Then S14A = "0" & S14A
        If Len(S15A) < 2 Then S15A = "0" & S15A
        If Len(S16A) < 2 Then S16A = "0" & S16A

        LiczbaCCITTdoPoliczenia = S1A & S2A & S3A & S4A & S5A & S6A & S7A & S8A & S9A & S10A & S11A & S12A & S13A & S14A & S15A & S16A

        CRC_H = 255
        CRC_L = 255
        ' The two zero bytes augment the message, so the CRC of S1–S16 plus "0000" is the value to
        ' send after S16.
        LiczbaCCITTdoPoliczenia = LiczbaCCITTdoPoliczenia & "0000"
        j = Len(LiczbaCCITTdoPoliczenia)
        i = 1

Dalej_liczenie:
        WartoscPoliczenia = Mid(LiczbaCCITTdoPoliczenia, i, 2)                    'capisz nam licz
        WartoscPoliczenia = Hex_Dec(WartoscPoliczenia)

        For k = 8 To 1 Step -1        '8 przesunieć bitowych w jednym bajcie
            If CRC_H > 127 Then                                                         ' srarszy bit =1
                CRC_H = CRC_H Xor 136
                CRC_L = CRC_L Xor 16
                If CRC_L > 127 Then
                    CRC_H = CRC_H * 2 Mod 256
                    CRC_H = CRC_H + 1
                Else
                    CRC_H = CRC_H * 2 Mod 256
                End If
                If WartoscPoliczenia > 127 Then
                    CRC_L = CRC_L * 2 Mod 256
                Else
                    CRC_L = CRC_L * 2 Mod 256
                    CRC_L = CRC_L + 1
                End If
            Else                                                                        '(old bit=0 then
                CRC_H = CRC_H Xor 0
                CRC_L = CRC_L Xor 0
                If CRC_L > 127 Then
                    CRC_H = CRC_H * 2 Mod 256
                    CRC_H = CRC_H + 1
                Else
                    CRC_H = CRC_H * 2 Mod 256
                End If
                If WartoscPoliczenia > 127 Then
                    CRC_L = CRC_L * 2 Mod 256
                    CRC_L = CRC_L + 1
                Else
                    CRC_L = CRC_L * 2 Mod 256
                End If
            End If                                                                  'end if
            WartoscPoliczenia = WartoscPoliczenia * 2 Mod 256
        Next k

        i = i + 2
        If i < j Then   'licz dalej
            GoTo Dalej_liczenie
        End If

    End Sub

    '------------
    Private Sub Przeliczanie_Od_na_HEX()
        ' Turns Od1–Od16 into two-digit uppercase hex, padded the same way as in LICZENIE_CCITT: 5
        ' becomes "05". Od17–Od25 are not touched.
        On Error Resume Next

        Od1A = Hex(Od1)
        If Len(Od1A) < 2 Then Od1A = "0" & Od1A
        Od2A = Hex(Od2)
        If Len(Od2A) < 2 Then Od2A = "0" & Od2A
        Od3A = Hex(Od3)
        If Len(Od3A) < 2 Then Od3A = "0" & Od3A
        Od4A = Hex(Od4)
        If Len(Od4A) < 2 Then Od4A = "0" & Od4A
        Od5A = Hex(Od5)
        If Len(Od5A) < 2 Then Od5A = "0" & Od5A
        Od6A = Hex(Od6)
        If Len(Od6A) < 2 Then Od6A = "0" & Od6A
        Od7A = Hex(Od7)
        If Len(Od7A) < 2 Then Od7A = "0" & Od7A
        Od8A = Hex(Od8)
        If Len(Od8A) < 2 Then Od8A = "0" & Od8A
        Od9A = Hex(Od9)
        If Len(Od9A) < 2 Then Od9A = "0" & Od9A
        Od10A = Hex(Od10)
        If Len(Od10A) < 2 Then Od10A = "0" & Od10A
        Od11A = Hex(Od11)
        If Len(Od11A) < 2 Then Od11A = "0" & Od11A
        Od12A = Hex(Od12)
        If Len(Od12A) < 2 Then Od12A = "0" & Od12A
        Od13A = Hex(Od13)
        If Len(Od13A) < 2 Then Od13A = "0" & Od13A
        Od14A = Hex(Od14)
        If Len(Od14A) < 2 Then Od14A = "0" & Od14A
        Od15A = Hex(Od15)
        If Len(Od15A) < 2 Then Od15A = "0" & Od15A
        Od16A = Hex(Od16)
        If Len(Od16A) < 2 Then Od16A = "0" & Od16A

    End Sub
    ''' <summary>
    ''' Converts a number to uppercase hex with at least two digits: 7 gives "07" and 235 gives
    ''' "EB". Values above 255 keep all their digits, so 999 gives "3E7".
    ''' </summary>
    Public Function Dec_Hex(ByVal Znak)
        Dim Liczba As String
        On Error Resume Next

        Liczba = Hex(Znak)
        If Len(Liczba) < 2 Then Liczba = "0" & Liczba
        Dec_Hex = Liczba
    End Function

    ''' <summary>
    ''' Reads a hex string of up to two characters back into a number, e.g. "EB" → 14 * 16 + 11 =
    ''' 235. Only uppercase A–F are mapped. Digits 0–9 stay as strings and are converted by the
    ''' arithmetic. Characters after the second are ignored. An empty string gives 0.
    ''' </summary>
    Public Function Hex_Dec(ByVal Znak)
        Dim Nr1 As String
        Dim Liczba As Short
        Dim Liczba1 As String
        On Error Resume Next

        Liczba = 0
        If Len(Znak) > 1 Then

            Nr1 = Mid(Znak, 1, 1)
            If Nr1 = "A" Then
                Nr1 = 10
            ElseIf Nr1 = "B" Then
                Nr1 = 11
            ElseIf Nr1 = "C" Then
                Nr1 = 12
            ElseIf Nr1 = "D" Then
                Nr1 = 13
            ElseIf Nr1 = "E" Then
                Nr1 = 14
            ElseIf Nr1 = "F" Then
                Nr1 = 15
            End If

            Liczba1 = Mid(Znak, 2, 1)
            If Liczba1 = "A" Then
                Liczba1 = 10
            ElseIf Liczba1 = "B" Then
                Liczba1 = 11
            ElseIf Liczba1 = "C" Then
                Liczba1 = 12
            ElseIf Liczba1 = "D" Then
                Liczba1 = 13
            ElseIf Liczba1 = "E" Then
                Liczba1 = 14
            ElseIf Liczba1 = "F" Then
                Liczba1 = 15
            End If

            ' If a character cannot be converted, this line raises an error that Resume Next
            ' skips, and the result stays 0.
            Liczba = Nr1 * 16 + Liczba1

        ElseIf Len(Znak) = 1 Then
            Liczba1 = Znak
            If Liczba1 = "A" Then
                Liczba1 = 10
            ElseIf Liczba1 = "B" Then
                Liczba1 = 11
            ElseIf Liczba1 = "C" Then
                Liczba1 = 12
            ElseIf Liczba1 = "D" Then
                Liczba1 = 13
            ElseIf Liczba1 = "E" Then
                Liczba1 = 14
            ElseIf Liczba1 = "F" Then
                Liczba1 = 15
            End If

            Liczba = Liczba1

        ElseIf Len(Znak) = 0 Then
            Liczba = 0
        End If

        Hex_Dec = Liczba
    End Function
    ''' <summary>
    ''' Runs on a background thread and blocks on one Receive, so each thread picks up a single
    ''' datagram from any sender. The datagram is stored whole in Przyszlo_LAN for the UI thread to
    ''' parse.
    ''' </summary>
    Private Sub Receivedata()
        Dim data As Byte()

        Try
            Dim RemoteIpEndPoint As IPEndPoint = Nothing
            data = Client.Receive(RemoteIpEndPoint)
            ' Encoding.Default maps each byte to one character, the same way Asc reads them back,
            ' so character positions 1–25 match reply bytes 1–25.
            Przyszlo_LAN = Encoding.Default.GetString(data, 0, data.Length)

        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Rebuilds Tabela_Otwieranie from the gate table in Lp order. Each row added is the name, the
    ''' gate number Num, a two-digit code and the Status. A single record can add zero to four rows
    ''' depending on Typ and Par2.
    ''' </summary>
    Private Sub Wypelnianie_Tabeli_Otworz()
        On Error Resume Next

        Tabela_Otwieranie.Rows.Clear()

        Dim Sql_raport As String
        Dim Conn_raport As ADODB.Connection
        Dim Rsraport As ADODB.Recordset

        Sql_raport = "SELECT * FROM gate order by Lp"

        Conn_raport = New ADODB.Connection
        Conn_raport.Open(string_bazy)

        Rsraport = New ADODB.Recordset
        Rsraport.ActiveConnection = Conn_raport
        Rsraport.Open(Sql_raport, Conn_raport, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockOptimistic)

Ponownie1:
        ' Manual loop over the recordset that repeats through GoTo until EOF. Records whose Typ
        ' matches none of the branches are skipped.
        If Rsraport.EOF = False Then
            If (Rsraport.Fields("Typ").Value = "C5") Then
                ' Prefixing "A" makes an empty field compare equal to "A", so rows with a blank
                ' name are not added.
                If ("A" & Rsraport.Fields("Nazwa").Value) <> "A" Then
                    Tabela_Otwieranie.Rows.Add(Rsraport.Fields("Nazwa").Value, Rsraport.Fields("Num").Value, "00", Rsraport.Fields("Status").Value)
                End If
            ElseIf (Rsraport.Fields("Typ").Value = "E5") Then
                If ("A" & Rsraport.Fields("Nazwa").Value) <> "A" Then
                    Tabela_Otwieranie.Rows.Add(Rsraport.Fields("Nazwa").Value, Rsraport.Fields("Num").Value, "00", Rsraport.Fields("Status").Value)
                End If
            ElseIf (Rsraport.Fields("Typ").Value = "E0" And ("A" & Rsraport.Fields("Par2").Value) = "A31") Then
                If ("A" & Rsraport.Fields("Ln0").Value) <> "A" Then
                    Tabela_Otwieranie.Rows.Add(Rsraport.Fields("Ln0").Value, Rsraport.Fields("Num").Value, "10", Rsraport.Fields("Status").Value)
                End If
                If ("A" & Rsraport.Fields("Ln1").Value) <> "A" Then
                    Tabela_Otwieranie.Rows.Add(Rsraport.Fields("Ln1").Value, Rsraport.Fields("Num").Value, "20", Rsraport.Fields("Status").Value)
                End If
                If ("A" & Rsraport.Fields("Ln2").Value) <> "A" Then
                    Tabela_Otwieranie.Rows.Add(Rsraport.Fields("Ln2").Value, Rsraport.Fields("Num").Value, "30", Rsraport.Fields("Status").Value)
                End If
                If ("A" & Rsraport.Fields("Ln3").Value) <> "A" Then
                    Tabela_Otwieranie.Rows.Add(Rsraport.Fields("Ln3").Value, Rsraport.Fields("Num").Value, "40", Rsraport.Fields("Status").Value)
                End If

            ElseIf (Rsraport.Fields("Typ").Value = "E0" And ("A" & Rsraport.Fields("Par2").Value) = "A32") Then
                ' For Par2 "32" each pair Ln0/Ln1 and Ln2/Ln3 adds at most one row: the first
                ' non-blank name of the pair, with code "20" for the first pair and "40" for the
                ' second.
                If ("A" & Rsraport.Fields("Ln0").Value) <> "A" Then
                    Tabela_Otwieranie.Rows.Add(Rsraport.Fields("Ln0").Value, Rsraport.Fields("Num").Value, "20", Rsraport.Fields("Status").Value)
                ElseIf ("A" & Rsraport.Fields("Ln1").Value) <> "A" Then
                    Tabela_Otwieranie.Rows.Add(Rsraport.Fields("Ln1").Value, Rsraport.Fields("Num").Value, "20", Rsraport.Fields("Status").Value)
                End If
                If ("A" & Rsraport.Fields("Ln2").Value) <> "A" Then
                    Tabela_Otwieranie.Rows.Add(Rsraport.Fields("Ln2").Value, Rsraport.Fields("Num").Value, "40", Rsraport.Fields("Status").Value)
                ElseIf ("A" & Rsraport.Fields("Ln3").Value) <> "A" Then
                    Tabela_Otwieranie.Rows.Add(Rsraport.Fields("Ln3").Value, Rsraport.Fields("Num").Value, "40", Rsraport.Fields("Status").Value)
                End If
            ElseIf (Rsraport.Fields("Typ").Value = "E0" And ("A" & Rsraport.Fields("Par2").Value) = "A33") Then
                ' For Par2 "33" only Nazwa is used, with code "20"; for types C5 and E5 the code
                ' is "00".
                If ("A" & Rsraport.Fields("Nazwa").Value) <> "A" Then
                    Tabela_Otwieranie.Rows.Add(Rsraport.Fields("Nazwa").Value, Rsraport.Fields("Num").Value, "20", Rsraport.Fields("Status").Value)
                End If
            End If

            Rsraport.MoveNext()
            GoTo Ponownie1
        End If
        ' The recordset and connection are opened per call and closed here, once the table has
        ' been filled.
        Rsraport.Close()
        Conn_raport.Close()

    End Sub

    Private Sub Klawisz_Koniec_Otwieranie_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Klawisz_Koniec.Click
        On Error Resume Next

        Me.Close()
    End Sub

    Private Sub Tabela_Otwieranie_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Tabela_Otwieranie.Click
        On Error Resume Next

        ' "xxx" stays in place if the lookup below fails, because Resume Next skips the field
        ' reads. The open handler then takes the non-E5/E0 path.
        TypBR = "xxx"
        ' Ktora and Ktore_drzwi come from the grid row itself. The other gate details are reloaded
        ' from the database by Num.
        Ktora = Tabela_Otwieranie.CurrentRow.Cells("Num").Value
        Ktore_drzwi = Tabela_Otwieranie.CurrentRow.Cells("GS").Value

        Tabela_Otwieranie.RowsDefaultCellStyle.SelectionBackColor = Color.Yellow
        Tabela_Otwieranie.RowsDefaultCellStyle.SelectionForeColor = Color.Black

        ' Matches the whole Num with LIKE and no wildcards. The shown code reads only the first
        ' record returned.
        Dim Sql_BR As String = "SELECT * FROM gate WHERE [Num] LIKE '" & Ktora & "'"
        Dim Conn_BR As New ADODB.Connection
        Dim RsBR As New ADODB.Recordset

        Conn_BR.Open(string_bazy)
        RsBR.ActiveConnection = Conn_BR
        RsBR.Open(Sql_BR, Conn_BR, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockOptimistic)

        TypBR = RsBR.Fields("Typ").Value
        TransmBR = RsBR.Fields("Transmisja").Value
        AdresBR = RsBR.Fields("Adres").Value
        StatusBR = RsBR.Fields("Status").Value
        Kamera_IP = RsBR.Fields("KameraIP").Value
        Kamera_Typ = RsBR.Fields("KameraTyp").Value
        Rodzaj_urzadz = RsBR.Fields("Par2").Value

        RsBR.Close()
        Conn_BR.Close()

        ' A gate with Status "B" is treated as disconnected. All selection fields are cleared and
        ' Ktora goes back to 999, so the open handler refuses to send until another row is chosen.
        If StatusBR = "B" Then
            Ktora = 999
            TypBR = ""
            TransmBR = ""
            AdresBR = ""
            StatusBR = ""
            Kamera_IP = ""
            Kamera_Typ = ""
            Rodzaj_urzadz = ""
            Ktore_drzwi = ""
            MsgBox("Przejście jest odłączone", MsgBoxStyle.Critical, "Zalvanix")

            Tabela_Otwieranie.RowsDefaultCellStyle.SelectionBackColor = Color.White
            Tabela_Otwieranie.RowsDefaultCellStyle.SelectionForeColor = Color.Black
        End If

    End Sub

    ''' <summary>
    ''' Builds and sends one open command for the gate chosen by the last row click, using the
    ''' fields that click filled in.
    ''' </summary>
    Private Sub Klawisz_Otworz_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Klawisz_Otworz.Click
        Dim Ramka_do_wyslania As String
        On Error Resume Next


        ' Rebinding clears any datagram still queued on the old socket and ends a listener thread
        ' left from an earlier send, so a late reply cannot be read as the answer to this command.
        Client.Close()
        Client = New UdpClient(1007)

        Przyszlo_LAN = ""

        '----------------------- szykujemy LAN -------------------------------------------
        If TypBR = "E5" Or TypBR = "E0" Then
            Informacja.Text = "proszę czekać"
            Informacja.Refresh()

            ' The reply fields are reset so values from an earlier command are not read as this
            ' one's reply.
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

            ' These locals exist only inside this If block. They hide the Integer fields of the
            ' same names, which the else branch uses instead.
            Dim S1 As String
            Dim S2 As String
            Dim S3 As String
            Dim S4 As String
            Dim S5 As String
            Dim S6 As String
            Dim S7 As String
            Dim S8 As String
            Dim S9 As String
            Dim S10 As String
            Dim S11 As String
            Dim S12 As String
            Dim S13 As String
            Dim S14 As String
            Dim S15 As String
            Dim S16 As String
            Dim S17 As String
            Dim S18 As String
            Dim S19 As String
            Dim S20 As String
            Dim S21 As String
            Dim S22 As String
            Dim S23 As String
            Dim S24 As String
            Dim S25 As String

            ' Frame as 25 hex byte strings: EB BB 60, the gate number, the door code, 19 zero
            ' bytes, then two bytes for the CRC. Ktora 5 with door "10" starts "EBBB600510".
            S1 = "EB"
            S2 = "BB"
            S3 = "60"
            S4 = Dec_Hex(Ktora)
            S5 = Ktore_drzwi
            S6 = "00"
            S7 = "00"
            S8 = "00"
            S9 = "00"
            S10 = "00"
            S11 = "00"
            S12 = "00"
            S13 = "00"
            S14 = "00"
            S15 = "00"
            S16 = "00"
            S17 = "00"
            S18 = "00"
            S19 = "00"
            S20 = "00"
            S21 = "00"
            S22 = "00"
            S23 = "00"
            S24 = "00"
            S25 = "00"

            ' The CRC is taken over all 25 bytes while S24 and S25 are still "00". These two zero
            ' bytes are the augmentation, so the CRC computed can then replace them.
            LiczbaCCITTdoPoliczenia = S1 & S2 & S3 & S4 & S5 & S6 & S7 & S8 & S9 & S10 & S11 & S12 & S13 & S14 & S15 & S16 & S17 & S18 & S19 & S20 & S21 & S22 & S23 & S24 & S25
            Call LICZENIE_CCITT_ZALVANIX()

            S24 = Dec_Hex(CRC_H)
            S25 = Dec_Hex(CRC_L)
            Me.Refresh()

            ' Each hex pair becomes one character through Chr. Encoding.Default turns the
            ' characters back into the same byte values for sending.
            Ramka_do_wyslania = Chr(Hex_Dec(S1)) & Chr(Hex_Dec(S2)) & Chr(Hex_Dec(S3)) & Chr(Hex_Dec(S4)) & Chr(Hex_Dec(S5)) & Chr(Hex_Dec(S6)) & Chr(Hex_Dec(S7)) & Chr(Hex_Dec(S8)) & Chr(Hex_Dec(S9)) & Chr(Hex_Dec(S10)) & Chr(Hex_Dec(S11)) & Chr(Hex_Dec(S12)) & Chr(Hex_Dec(S13)) & Chr(Hex_Dec(S14)) & Chr(Hex_Dec(S15)) & Chr(Hex_Dec(S16)) & Chr(Hex_Dec(S17)) & Chr(Hex_Dec(S18)) & Chr(Hex_Dec(S19)) & Chr(Hex_Dec(S20)) & Chr(Hex_Dec(S21)) & Chr(Hex_Dec(S22)) & Chr(Hex_Dec(S23)) & Chr(Hex_Dec(S24)) & Chr(Hex_Dec(S25))

            Przyszlo_LAN = ""
            Dim RemoteIpEndPoint As New IPEndPoint(IPAddress.Parse(AdresBR), 1007)
            ' The listener thread is started before Send, so its Receive is already waiting when
            ' the gate answers.
            Dim listenThread As New Thread(AddressOf Receivedata)
            listenThread.IsBackground = True
            listenThread.Start()

            Dim send_buffer As [Byte]() = Encoding.Default.GetBytes(Ramka_do_wyslania)
            Client.Send(send_buffer, send_buffer.Length, RemoteIpEndPoint)
            CzasStart = DateAndTime.Timer
Jeszcze_raz:
            ' Polls for about ten seconds. CzasStart is rounded, so a start at 100.6 s stores 101,
            ' and the loop runs until Timer reaches 111. The lower bound of CzasStart − 1 absorbs
            ' that rounding, and it ends the wait if Timer wraps back to 0 at midnight.
            If (CzasStart + 10) > DateAndTime.Timer AndAlso DateAndTime.Timer >= CzasStart - 1 Then
                ' DoEvents keeps the form responsive while the UI thread spins here waiting for
                ' the background thread.
                Application.DoEvents()
                ' A reply counts only if it has at least 25 characters and its first byte is 0xEB.
                ' Anything else keeps the loop polling until the time runs out.
                If Len(Przyszlo_LAN) > 24 Then
                    If (Hex(Asc(Mid(Przyszlo_LAN, 1, 1))) = "EB") Then
                        ' Each reply byte goes to two-digit hex through Asc and Dec_Hex, then back
                        ' to a number through Hex_Dec, giving the Od*A and Od* pairs.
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

                        ' Recomputes the CRC over reply bytes 1–23 plus two zero bytes, the same
                        ' way the sent frame's CRC was made. The result is left in CRC_H and
                        ' CRC_L, next to the received Od24 and Od25.
                        LiczbaCCITTdoPoliczenia = Od1A & Od2A & Od3A & Od4A & Od5A & Od6A & Od7A & Od8A & Od9A & Od10A & Od11A & Od12A & Od13A & Od14A & Od15A & Od16A & Od17A & Od18A & Od19A & Od20A & Od21A & Od22A & Od23A & "0000"
                        Call LICZENIE_CCITT_ZALVANIX()

                    Else
                        GoTo Jeszcze_raz
                    End If
                Else
                    GoTo Jeszcze_raz
                End If

            End If

            ' This text is reached both after a valid reply and after the ten-second wait runs
            ' out.
            Informacja.Text = "polecenie wykonane"
            Informacja.Refresh()
            Application.DoEvents()

            ' Sleep blocks the UI thread for one second. The Refresh and DoEvents above are what make
            ' the text visible during that time.
            Sleep(1000)
            Informacja.Text = ""
            Informacja.Refresh()

        Else
            ' This path has no other check for a selection, so the 999 placeholder stops a frame
            ' from being sent for no gate.
            If Ktora = 999 Then
                MsgBox("Proszę wskazać linie", MsgBoxStyle.Critical, "Zalvanix")
                Exit Sub
            End If

            ' Only Od1–Od18 are reset, matching the 18-byte length of this branch's frame.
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

            ' Short frame: 235, 187, 176 (0xEB 0xBB 0xB0), the gate number, eleven zero bytes,
            ' then the sum byte S16. These are the Integer fields, not the block-local strings of
            ' the E5/E0 branch.
            S1 = 235      'suma z zabezpiecznia
            S2 = 187      'suma z zabezpiecznia
            S3 = 176                'suma z zabezpiecznia
            S4 = Ktora           'suma z zabezpiecznia
            S5 = 0       'suma z zabezpiecznia
            S6 = 0       'suma z zabezpiecznia
            S7 = 0       'suma z zabezpiecznia
            S8 = 0       'suma z zabezpiecznia
            S9 = 0     'suma z zabezpiecznia
            S10 = 0   'suma z zabezpiecznia
            S11 = 0   'suma z zabezpiecznia
            S12 = 0    'suma z zabezpiecznia
            S13 = 0     'suma z zabezpiecznia
            S14 = 0    'suma z zabezpiecznia
            S15 = 0      'suma z zabezpiecznia
            ' S16 is the byte sum of S1–S15 modulo 256. For Ktora 5: 235 + 187 + 176 + 5 = 603,
            ' and 603 Mod 256 = 91 (0x5B).
            S16 = (S1 + S2 + S3 + S4 + S5 + S6 + S7 + S8 + S9 + S10 + S11 + S12 + S13 + S14 + S15) Mod 256       'suma z zabezpiecznia

            ' LICZENIE_CCITT turns S1–S16 into hex, appends two zero bytes, and leaves the CRC in
            ' CRC_H and CRC_L for the frame's final two bytes.
            Call LICZENIE_CCITT()


            ' 16 data bytes plus the CRC high and low bytes make an 18-byte frame. Chr needs every
            ' S value in 0–255.
            Ramka_do_wyslania = Chr(S1) & Chr(S2) & Chr(S3) & Chr(S4) & Chr(S5) & Chr(S6) & Chr(S7) & Chr(S8) & Chr(S9) & Chr(S10) & Chr(S11) & Chr(S12) & Chr(S13) & Chr(S14) & Chr(S15) & Chr(S16) & Chr(CRC_H) & Chr(CRC_L)

            Dim RemoteIpEndPoint As New IPEndPoint(IPAddress.Parse(AdresBR), 1007)
            ' A listener is started, but this branch does not wait for a reply. The Client.Close
            ' at the end of the handler makes its pending Receive throw, which ends that thread.
            Dim listenThread As New Thread(AddressOf Receivedata)
            listenThread.IsBackground = True
            listenThread.Start()

            Dim send_buffer As [Byte]() = Encoding.Default.GetBytes(Ramka_do_wyslania)
            Client.Send(send_buffer, send_buffer.Length, RemoteIpEndPoint)


            Informacja.Text = "polecenie wykonane"
            Informacja.Refresh()
            Application.DoEvents()

            Sleep(1000)
            Informacja.Text = ""
            Informacja.Refresh()
            ' Resetting Ktora to 999 means another row click is needed before the next command on
            ' this path.
            Ktora = 999

        End If


        ' Releases and rebinds port 1007 after either path and clears Przyszlo_LAN, so a reply
        ' that arrives after this point is discarded.
        Client.Close()
        Client = New UdpClient(1007)

        Przyszlo_LAN = ""
    End Sub

End Class
