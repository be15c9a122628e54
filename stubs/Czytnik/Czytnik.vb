' Stand-in for the card readers on serial lines (the desk reader on PortCz, Aktywacja's entry and
' exit readers on cboWejscie and cboWyjscie) and for the controller Aktywacja programs on PortUSB.
' It opens the far end of a socat line (mono Czytnik.exe COM3.dev [card]) and answers:
'   EB BB 7B 00 00 00 00 00 (is there a reader)  -> EA 00 01 02 03 04 00 00
'   EB BB 9B 00 00 00 00 00 (read a card)         -> EA 00 c1 c2 c3 c4 00 00: the card presented
'       since the last read, reported once; zeros when there is none
'   EB BB BF line c1..c4 r1..r4 00 hi lo sum (keep card c with rights r for the line at address
'       hi lo) -> the 16 bytes then kept there, starting EB
' A card (8 hex digits) is presented by the second argument or by typing it while it runs. It
' prints "gotowy" when the line is open, "karta ..." for a presented card and "zapisana ..." for a
' card kept. It reads and writes the line with SerialPort, which works on a pty under Mono once
' .ci/setup's System.dll.config turns the DTR/RTS call into a no-op (see README).
Module Czytnik
    Private Karta As Byte()
    Private ReadOnly Pamiec As New Dictionary(Of Integer, Byte())

    Sub Main(Argumenty As String())
        Dim Port As New SerialPort(Argumenty(0))
        Port.Open()
        Console.WriteLine("gotowy")
        If Argumenty.Length > 1 Then Przyloz(Argumenty(1))
        Dim Klawiatura As New Thread(
            Sub()
                Dim Wiersz As String = Console.ReadLine()
                While Wiersz IsNot Nothing
                    Przyloz(Wiersz)
                    Wiersz = Console.ReadLine()
                End While
            End Sub) With {.IsBackground = True}
        Klawiatura.Start()
        Dim Ramka As New List(Of Byte)
        Do
            Ramka.Add(CByte(Port.ReadByte()))
            ' A frame starts EB BB; a byte that starts none is dropped.
            If Ramka(0) <> &HEB OrElse (Ramka.Count > 1 AndAlso Ramka(1) <> &HBB) Then
                Ramka.RemoveAt(0)
            ElseIf Ramka.Count = If(Ramka.Count > 2 AndAlso Ramka(2) = &HBF, 16, 8) Then
                Dim Odp As Byte() = Odpowiedz(Ramka.ToArray())
                If Odp IsNot Nothing Then Port.Write(Odp, 0, Odp.Length)
                Ramka.Clear()
            End If
        Loop
    End Sub

    Private Sub Przyloz(Numer As String)
        Numer = Numer.Trim().ToUpper()
        If Not Numer Like "[0-9A-F][0-9A-F][0-9A-F][0-9A-F][0-9A-F][0-9A-F][0-9A-F][0-9A-F]" Then
            Console.WriteLine("numer karty: 8 cyfr szesnastkowych")
            Exit Sub
        End If
        SyncLock Pamiec
            Karta = Enumerable.Range(0, 4).Select(Function(i) Convert.ToByte(Numer.Substring(2 * i, 2), 16)).ToArray()
        End SyncLock
        Console.WriteLine("karta " & Numer)
    End Sub

    Private Function Odpowiedz(Ramka As Byte()) As Byte()
        Select Case Ramka(2)
            Case &H7B
                Return {&HEA, 0, 1, 2, 3, 4, 0, 0}
            Case &H9B
                Dim k As Byte()
                SyncLock Pamiec
                    k = If(Karta, New Byte(3) {})
                    Karta = Nothing
                End SyncLock
                Return {&HEA, 0, k(0), k(1), k(2), k(3), 0, 0}
            Case &HBF
                Dim Miejsce As Integer = Ramka(3) * 65536 + Ramka(13) * 256 + Ramka(14)
                Pamiec(Miejsce) = Ramka.Skip(4).Take(8).ToArray()
                Console.WriteLine("zapisana linia {0} adres {1}: karta {2} uprawnienia {3}", Ramka(3), Miejsce And &HFFFF,
                                  BitConverter.ToString(Pamiec(Miejsce), 0, 4).Replace("-", ""), BitConverter.ToString(Pamiec(Miejsce), 4).Replace("-", ""))
                Dim Odp As New List(Of Byte) From {&HEB, &HBB, &HBF, Ramka(3)}
                Odp.AddRange(Pamiec(Miejsce))
                Odp.AddRange({0, Ramka(13), Ramka(14)})
                Odp.Add(CByte(Odp.Sum(Function(b) CInt(b)) Mod 256))
                Return Odp.ToArray()
        End Select
        Return Nothing
    End Function
End Module
