' Stand-in for one access controller on UDP port 1007, the device that Konfiguracja, Karty,
' Zdarzenia, Otworz and Aktywacja talk to at a line's gate.Adres. Started as
'   mono Sterownik.exe <address> <type> [events file]
' it binds <address>:1007 (a loopback address such as 127.0.0.2, ReuseAddress set before Bind, so
' the program's own socket on port 1007 stays) and plays <type>: C0, CD, C1, C4, C5, C9, E2 answer
' the older 18-byte frames (replies of 36 bytes, one hex digit each), E4, E0, E5 the DS-2440
' 25-byte frames. It keeps clock, parameters, cards by address and events in memory and computes
' each reply from the request and that state; the events come from the file, one a line:
' card (8 or 14 hex digits), date yyyy-MM-dd, time HH:mm, door (C0, CD: the status's last digit) or
' lane (DS-2440) and status as two hex digits. Each request and reply is printed as hex.
Module Sterownik
    Private Typ As Byte
    Private Dwa440 As Boolean
    ' The clock runs on from the value last set (a controller with a reset clock starts at 2000).
    Private Ustawiony As New Date(2000, 1, 1)
    Private Kiedy As Date = Now
    ' Older types: AA bytes S10..S15 (relay, display, flags, ...). DS-2440: 52 bytes Par2..Par20.
    Private Par() As Byte = {0, 0, 0, 0, 0, 0}
    Private Par2440() As Byte = {3, 0, 0, 0, 0, 0, &HFF, &HFF, &HFF, &HFF, &HFF, &HFF, &HFF, &HFF, 0, 0, 0, 0, 0}
    ' Card memory: address AdrHI*256+AdrLO -> 8 card bytes and 4 permission bytes.
    Private ReadOnly Karty As New Dictionary(Of Integer, Byte())
    Private ReadOnly Zdarzenia As New List(Of Byte())

    Sub Main(args() As String)
        Typ = Convert.ToByte(args(1), 16)
        Dwa440 = args(1) = "E4" Or args(1) = "E0" Or args(1) = "E5"
        If args.Length > 2 Then
            For Each Linia In File.ReadAllLines(args(2))
                Dim p = Linia.Split({" "c, ";"c, vbTab}, StringSplitOptions.RemoveEmptyEntries)
                If p.Length < 5 OrElse p(0).StartsWith("#") Then Continue For
                Dim d = Date.ParseExact(p(1) & " " & p(2), "yyyy-MM-dd HH:mm", Globalization.CultureInfo.InvariantCulture)
                Dim z = Bajty(p(0).PadRight(14, "0"c)).ToList()
                z.AddRange(New Byte() {Bcd(d.Year Mod 100), Bcd(d.Month), Bcd(d.Day), Bcd(d.Hour), Bcd(d.Minute), Convert.ToByte(p(3), 16), Convert.ToByte(p(4), 16)})
                Zdarzenia.Add(z.ToArray())
            Next
        End If
        Dim Gniazdo As New Socket(AddressFamily.InterNetwork, SocketType.Dgram, ProtocolType.Udp)
        Gniazdo.SetSocketOption(SocketOptionLevel.Socket, SocketOptionName.ReuseAddress, True)
        Gniazdo.Bind(New IPEndPoint(IPAddress.Parse(args(0)), 1007))
        Console.WriteLine("Sterownik " & args(1) & " na " & args(0) & ":1007, zdarzeń " & Zdarzenia.Count)
        Dim Bufor(1499) As Byte
        Do
            Dim Od As EndPoint = New IPEndPoint(IPAddress.Any, 0)
            Dim q = Bufor.Take(Gniazdo.ReceiveFrom(Bufor, Od)).ToArray()
            Dim r As Byte() = Nothing
            SyncLock Zdarzenia
                r = Odpowiedz(q)
            End SyncLock
            Console.WriteLine("<- " & Szesnastkowo(q))
            If r IsNot Nothing Then
                Gniazdo.SendTo(r, Od)
                Console.WriteLine("-> " & Szesnastkowo(r))
            End If
        Loop
    End Sub

    ''' <summary>The reply to one request, or Nothing when the frame is not for this controller
    ''' (wrong length, header or checksum) or needs none (B0).</summary>
    Private Function Odpowiedz(q As Byte()) As Byte()
        If q.Length < 18 OrElse q(0) <> &HEB Then Return Nothing
        If q(1) = &HEE AndAlso Suma_dobra(q) Then
            Console.WriteLine("nowy adres IP " & String.Join(".", q.Skip(9).Take(4)))
            If Dwa440 Then Return Ramka(Stan(q(3)))
            Return Cyfry(Ramka(New Byte() {&HEB, 1, 2, 3, 4, 5, 192, 168, 0, 100, 6, 7, 8, 9, &H10, &H11}))
        End If
        If q(1) <> &HBB Then Return Nothing
        If Dwa440 Then
            If q.Length <> 25 OrElse Crc(q, 23) <> q(23) * 256 + q(24) Then Return Nothing
            Select Case q(2)
                Case &H51
                    Ustaw(q(10), q(9), q(8), q(6), q(5), q(4))
                Case &H52
                    Array.Copy(q, 4, Par2440, 0, 19)
                Case &H53
                    Return Ramka(New Byte() {&HEB, &HAB, &HCD, q(3)}.Concat(Par2440).ToArray())
                Case &H54
                    Zdarzenia.Clear()
                Case &H55
                    Karty.Clear()
                Case &H56
                    Karty(q(4) * 256 + q(5)) = q.Skip(6).Take(12).ToArray()
                    Return Ramka_karty(q(3), q(4), q(5))
                Case &H57
                    Return Ramka_karty(q(3), q(4), q(5))
                Case &H58
                    Dim r(22) As Byte
                    r(0) = &HEC : r(1) = Typ
                    Dim i = (q(4) * 65536 + q(5) * 256 + q(6)) \ 16
                    If i < Zdarzenia.Count Then
                        Dim z = Zdarzenia(i)
                        r(4) = q(3) : r(5) = z(12)
                        Array.Copy(z, 0, r, 6, 7)
                        Array.Copy(z, 7, r, 13, 5)
                        r(19) = z(13)
                    End If
                    Return Ramka(r)
                Case &H50, &HAF, &H60
                Case Else
                    Return Nothing
            End Select
            Return Ramka(Stan(q(3)))
        End If
        If Not Suma_dobra(q) Then Return Nothing
        Dim Adres = q(13) * 256 + q(14)
        Select Case q(2)
            Case &HAA
                Ustaw(q(4), q(5) And &H1F, q(6), q(7), q(8), 0)
                Array.Copy(q, 9, Par, 0, 6)
            Case &HA1
                Zdarzenia.Clear()
            Case &HBC
                Karty.Clear()
            Case &HBF
                Karty(Adres) = q.Skip(4).Take(4).Concat(New Byte() {&HFF, &HFF, &HFF, &HFF}).Concat(q.Skip(8).Take(4)).ToArray()
                Return Cyfry(Ramka_karty(q(3), q(13), q(14)))
            Case &HB6
                Return Cyfry(Ramka_karty(q(3), q(13), q(14)))
            Case &HB1, &HAC
                ' Events are 8 bytes apart in the older memory (C9: one address each).
                Dim i = If(q(2) = &HAC, Adres, Adres \ 8)
                Dim r(15) As Byte
                r(0) = &HEB : r(1) = Typ
                If i < Zdarzenia.Count Then
                    Dim z = Zdarzenia(i)
                    ' Byte 2 is the line asked for; C0 and CD carry the door in the status's last digit.
                    r(2) = q(3)
                    Array.Copy(z, 0, r, 3, 4)
                    Array.Copy(z, 7, r, 7, 5)
                    r(12) = If(Typ = &HC0 Or Typ = &HCD, (z(13) And &HF0) Or (z(12) And &HF), z(13))
                End If
                Return Cyfry(Ramka(r))
            Case &HB0
                Console.WriteLine("otwarcie drzwi")
                Return Nothing
            Case &HAF
            Case Else
                Return Nothing
        End Select
        Return Cyfry(Ramka(Stan(q(3))))
    End Function

    ''' <summary>The state frame (test reply): type, line, event memory use, clock and parameters.
    ''' Older: EB type line ptrLO ptrHI yy MM dd hh mm relay display/flags flags; DS-2440: EB type
    ''' line 00 00 yy MM dd hh mm ss ptrHHI ptrHI ptrLO, 16 bytes per event.</summary>
    Private Function Stan(Ktora As Byte) As Byte()
        Dim c = Ustawiony + (Now - Kiedy)
        Dim Zegar = {Bcd(c.Year Mod 100), Bcd(c.Month), Bcd(c.Day), Bcd(c.Hour), Bcd(c.Minute)}
        If Dwa440 Then
            Dim w = Zdarzenia.Count * 16
            Dim r(22) As Byte
            r(0) = &HEB : r(1) = Typ : r(2) = Ktora
            Array.Copy(Zegar, 0, r, 5, 5)
            r(10) = Bcd(c.Second) : r(11) = CByte(w >> 16) : r(12) = CByte((w >> 8) And 255) : r(13) = CByte(w And 255)
            Return r
        End If
        Dim n = Zdarzenia.Count * 8
        Dim s(15) As Byte
        s(0) = &HEB : s(1) = Typ : s(2) = Ktora : s(3) = CByte(n And 255) : s(4) = CByte(n >> 8)
        Array.Copy(Zegar, 0, s, 5, 5)
        s(10) = Par(0)
        ' DS-2401S shows its display setting; the others flag "not authorised" as 35 and APB as 36.
        If Typ = &HC4 Then
            s(11) = Par(1)
        Else
            s(11) = If((Par(2) And 2) <> 0, &H35, 0) : s(12) = If((Par(2) And 1) <> 0, &H36, 0)
        End If
        Return s
    End Function

    ''' <summary>A card slot: EB type line AdrHI AdrLO card permissions (DS-2440: 7 card bytes, 4
    ''' permissions, APB state); older: EB type line card(4) permissions(4) AdrHI AdrLO.</summary>
    Private Function Ramka_karty(Ktora As Byte, Hi As Byte, Lo As Byte) As Byte()
        Dim k As Byte() = Nothing
        If Not Karty.TryGetValue(Hi * 256 + Lo, k) Then k = {255, 255, 255, 255, 255, 255, 255, 255, 0, 0, 0, 0}
        If Dwa440 Then
            Return Ramka(New Byte() {&HEB, Typ, Ktora, Hi, Lo}.Concat(k.Take(7)).Concat(k.Skip(8)).Concat(New Byte(6) {}).ToArray())
        End If
        Return Ramka(New Byte() {&HEB, Typ, Ktora}.Concat(k.Take(4)).Concat(k.Skip(8)).Concat(New Byte() {Hi, Lo, 0, 0, 0}).ToArray())
    End Function

    Private Sub Ustaw(Rok As Byte, Miesiac As Byte, Dzien As Byte, Godz As Byte, Min As Byte, Sek As Byte)
        Try
            Ustawiony = New Date(2000 + Dec(Rok), Dec(Miesiac), Dec(Dzien), Dec(Godz), Dec(Min), Dec(Sek))
            Kiedy = Now
            Console.WriteLine("zegar " & Ustawiony.ToString("yyyy-MM-dd HH:mm:ss"))
        Catch ex As ArgumentException
        End Try
    End Sub

    ''' <summary>Adds the CRC of all bytes given (16 or 23) as the last two.</summary>
    Private Function Ramka(r As Byte()) As Byte()
        Dim c = Crc(r, r.Length)
        Return r.Concat(New Byte() {CByte(c >> 8), CByte(c And 255)}).ToArray()
    End Function

    ''' <summary>An older reply: each byte as two bytes holding one hex digit each.</summary>
    Private Function Cyfry(r As Byte()) As Byte()
        Return r.SelectMany(Function(b) {CByte(b >> 4), CByte(b And 15)}).ToArray()
    End Function

    ''' <summary>Byte sum of the first 15 bytes in byte 16 and the CRC of the first 16 in 17-18.</summary>
    Private Function Suma_dobra(q As Byte()) As Boolean
        Return q.Take(15).Sum(Function(b) CInt(b)) Mod 256 = q(15) AndAlso Crc(q, 16) = q(16) * 256 + q(17)
    End Function

    ''' <summary>The project's CRC (LICZENIE_CCITT): CRC-16 polynomial 1021, register FFFF,
    ''' augmented by two zero bytes after the data.</summary>
    Private Function Crc(b As Byte(), n As Integer) As Integer
        Dim r = &HFFFF
        For i = 0 To n + 1
            Dim v = If(i < n, b(i), 0)
            For j = 7 To 0 Step -1
                Dim Gora = (r And &H8000) <> 0
                r = ((r << 1) Or ((v >> j) And 1)) And &HFFFF
                If Gora Then r = r Xor &H1021
            Next
        Next
        Return r
    End Function

    Private Function Bcd(v As Integer) As Byte
        Return CByte((v \ 10) * 16 + v Mod 10)
    End Function

    Private Function Dec(v As Byte) As Integer
        Return (v >> 4) * 10 + (v And 15)
    End Function

    Private Function Bajty(s As String) As Byte()
        Return Enumerable.Range(0, s.Length \ 2).Select(Function(i) Convert.ToByte(s.Substring(2 * i, 2), 16)).ToArray()
    End Function

    Private Function Szesnastkowo(b As Byte()) As String
        Return String.Concat(b.Select(Function(x) x.ToString("X2")))
    End Function
End Module
