Imports System.IO.Ports
Imports ADODB
Imports System.Data.OleDb

Partial Public Class Start
    Inherits System.Windows.Forms.Form
#Region "Czytnik_kart_USB_odczyt_karty"
    ''' <summary>
    ''' Sends a fixed 8-byte command to the card reader on serial port PortCz and builds the card
    ''' number KartaX from bytes three to six of its 8-byte reply. Because of On Error Resume Next,
    ''' a failed Open, Write or Read skips only that statement, so KartaX can still be built from
    ''' the "0" defaults. If fewer than 8 bytes arrive in time, nothing is read and the same default
    ''' result is produced.
    ''' </summary>
    Private Sub Czytnik_kart_USB_odczyt_karty()
        'Czytanie numeru karty
        On Error Resume Next
        Dim Bajt As Byte()
        Dim Rozkaz As String
        Dim b1 As String = "0"
        Dim b2 As String = "0"
        Dim b3 As String = "0"
        Dim b4 As String = "0"
        Dim bt1 As String = "0"
        Dim bt2 As String = "0"
        Dim bt3 As String = "0"
        Dim bt4 As String = "0"

        SerialPortCzytnik.PortName = PortCz
        SerialPortCzytnik.Open()
        ' The command is built as characters and then turned into bytes through the system default
        ' encoding, so the bytes actually sent for characters above 127 depend on that encoding.
        Rozkaz = Chr(235) & Chr(187) & Chr(155) & Chr(0) & Chr(0) & Chr(0) & Chr(0) & Chr(0)
        Bajt = System.Text.Encoding.Default.GetBytes(Rozkaz)
        SerialPortCzytnik.Write(Bajt, 0, Bajt.Length)
        ' Pauses before checking the receive buffer, so the reader has time to answer; a reply
        ' that arrives after this pause is not read.
        Sleep(20)
        ' The whole reply is read only when at least 8 bytes are waiting.
        If Not SerialPortCzytnik.BytesToRead < 8 Then

            ' ReadByte returns a number, which is stored as its decimal text (a byte of 171
            ' becomes "171"). All eight bytes are read to empty the reply, but only b3, b4, bt1
            ' and bt2 are used.
            b1 = SerialPortCzytnik.ReadByte
            b2 = SerialPortCzytnik.ReadByte
            b3 = SerialPortCzytnik.ReadByte
            b4 = SerialPortCzytnik.ReadByte
            bt1 = SerialPortCzytnik.ReadByte
            bt2 = SerialPortCzytnik.ReadByte
            bt3 = SerialPortCzytnik.ReadByte
            bt4 = SerialPortCzytnik.ReadByte
        End If
        SerialPortCzytnik.Close()
        ' The card number joins the four middle reply bytes in arrival order, each passed through
        ' Dec_Hex.
        KartaX = Dec_Hex(b3) & Dec_Hex(b4) & Dec_Hex(bt1) & Dec_Hex(bt2)


    End Sub
#End Region
#Region "Zabezpieczenie_elarminit"
    ''' <summary>
    ''' Checks the licence file elarminit.txt and sets Elarminit to "error", "czekaj" or "ok". On
    ''' "error" the reason is placed in Komunikat_int. If the file is not in FolderPlikow/DS3000,
    ''' drives A to R are searched and the first copy found is copied there. The file's first field
    ''' must be 36 characters: 32 data characters followed by a 4-character check value from
    ''' SZYFR_CCITT. Fixed positions then give the program type (5-6), version (7-14), expiry
    ''' (15-22) and the feature codes (23-32) that fill the Szyfr_* fields.
    ''' </summary>
    Private Sub Zabezpieczenie_elarminit()
        'test na zgodność
        'test na licznik Wersja pełna lub uproszczona
        'MDB lub SQL
        'ilość osób na trasie
        'ilość przejść / bramek wejściowych
        'dane o licencji
        On Error Resume Next
        Dim Plik As String
        Dim temp As String
        ' These defaults mean that every early Exit Sub leaves Elarminit as "error" and each
        ' Szyfr_* field (except Szyfr_Jezyk) as "0".
        Elarminit = "error"
        Szyfr_Bazy = "0"
        Szyfr_Wersja = "0"
        Szyfr_Stanowisk = "0"
        Szyfr_Osob = "0"
        Szyfr_Przejsc = "0"
        ' The drive search below runs only when the local copy is missing; an existing local file
        ' is never replaced from a drive.
        If Not My.Computer.FileSystem.FileExists(FolderPlikow & "/DS3000/elarminit.txt") Then
            Dim x As System.IO.DriveInfo
            x = My.Computer.FileSystem.GetDriveInfo("A:\")
            If x.IsReady Then
                If My.Computer.FileSystem.FileExists("A:\elarminit.txt") Then
                    ' After a successful copy, control drops past the whole If chain to the file
                    ' reading below. If the copy fails, Resume Next continues anyway, the open
                    ' then fails, temp stays empty and the length check reports the error.
                    FileCopy("A:\elarminit.txt", FolderPlikow & "/DS3000/elarminit.txt")
                Else
                    ' A ready drive without the file jumps to the next drive's check, the same
                    ' place a drive that is not ready reaches through its Else branch.
                    GoTo 1111
                End If
            Else
1111:
                x = My.Computer.FileSystem.GetDriveInfo("B:\")
                If x.IsReady Then
                    If My.Computer.FileSystem.FileExists("B:\elarminit.txt") Then
                        FileCopy("B:\elarminit.txt", FolderPlikow & "/DS3000/elarminit.txt")
                    Else
                        GoTo 2222
                    End If
                Else
2222:
                    x = My.Computer.FileSystem.GetDriveInfo("C:\")
                    If x.IsReady Then
                        If My.Computer.FileSystem.FileExists("C:\elarminit.txt") Then
                            FileCopy("C:\elarminit.txt", FolderPlikow & "/DS3000/elarminit.txt")
                        Else
                            GoTo 3333
                        End If
                    Else
3333:
                        x = My.Computer.FileSystem.GetDriveInfo("D:\")
                        If x.IsReady Then
                            If My.Computer.FileSystem.FileExists("D:\elarminit.txt") Then
                                FileCopy("D:\elarminit.txt", FolderPlikow & "/DS3000/elarminit.txt")
                            Else
                                GoTo 4444
                            End If
                        Else
4444:
                            x = My.Computer.FileSystem.GetDriveInfo("E:\")
                            If x.IsReady Then
                                If My.Computer.FileSystem.FileExists("E:\elarminit.txt") Then
                                    FileCopy("E:\elarminit.txt", FolderPlikow & "/DS3000/elarminit.txt")
                                Else
                                    GoTo 5555
                                End If
                            Else
5555:
                                x = My.Computer.FileSystem.GetDriveInfo("F:\")
                                If x.IsReady Then
                                    If My.Computer.FileSystem.FileExists("F:\elarminit.txt") Then
                                        FileCopy("F:\elarminit.txt", FolderPlikow & "/DS3000/elarminit.txt")
                                    Else
                                        GoTo 6666
                                    End If
                                Else
6666:
                                    x = My.Computer.FileSystem.GetDriveInfo("G:\")
                                    If x.IsReady Then
                                        If My.Computer.FileSystem.FileExists("G:\elarminit.txt") Then
                                            FileCopy("G:\elarminit.txt", FolderPlikow & "/DS3000/elarminit.txt")
                                        Else
                                            GoTo 7777
                                        End If
                                    Else
7777:
                                        x = My.Computer.FileSystem.GetDriveInfo("H:\")
                                        If x.IsReady Then
                                            If My.Computer.FileSystem.FileExists("H:\elarminit.txt") Then
                                                FileCopy("H:\elarminit.txt", FolderPlikow & "/DS3000/elarminit.txt")
                                            Else
                                                GoTo 8888
                                            End If
                                        Else
8888:
                                            x = My.Computer.FileSystem.GetDriveInfo("I:\")
                                            If x.IsReady Then
                                                If My.Computer.FileSystem.FileExists("I:\elarminit.txt") Then
                                                    FileCopy("I:\elarminit.txt", FolderPlikow & "/DS3000/elarminit.txt")
                                                Else
                                                    GoTo 9999
                                                End If
                                            Else
9999:
                                                x = My.Computer.FileSystem.GetDriveInfo("J:\")
                                                If x.IsReady Then
                                                    If My.Computer.FileSystem.FileExists("J:\elarminit.txt") Then
                                                        FileCopy("J:\elarminit.txt", FolderPlikow & "/DS3000/elarminit.txt")
                                                    Else
                                                        GoTo 10000
                                                    End If
                                                Else
10000:
                                                    x = My.Computer.FileSystem.GetDriveInfo("K:\")
                                                    If x.IsReady Then
                                                        If My.Computer.FileSystem.FileExists("K:\elarminit.txt") Then
                                                            FileCopy("K:\elarminit.txt", FolderPlikow & "/DS3000/elarminit.txt")
                                                        Else
                                                            GoTo 11111
                                                        End If
                                                    Else
11111:
                                                        x = My.Computer.FileSystem.GetDriveInfo("L:\")
                                                        If x.IsReady Then
                                                            If My.Computer.FileSystem.FileExists("L:\elarminit.txt") Then
                                                                FileCopy("L:\elarminit.txt", FolderPlikow & "/DS3000/elarminit.txt")
                                                            Else
                                                                GoTo 12222
                                                            End If
                                                        Else
12222:
                                                            x = My.Computer.FileSystem.GetDriveInfo("M:\")
                                                            If x.IsReady Then
                                                                If My.Computer.FileSystem.FileExists("M:\elarminit.txt") Then
                                                                    FileCopy("M:\elarminit.txt", FolderPlikow & "/DS3000/elarminit.txt")
                                                                Else
                                                                    GoTo 13333
                                                                End If
                                                            Else
13333:
                                                                x = My.Computer.FileSystem.GetDriveInfo("N:\")
                                                                If x.IsReady Then
                                                                    If My.Computer.FileSystem.FileExists("N:\elarminit.txt") Then
                                                                        FileCopy("N:\elarminit.txt", FolderPlikow & "/DS3000/elarminit.txt")
                                                                    Else
                                                                        GoTo 14444
                                                                    End If
                                                                Else
14444:
                                                                    x = My.Computer.FileSystem.GetDriveInfo("O:\")
                                                                    If x.IsReady Then
                                                                        If My.Computer.FileSystem.FileExists("O:\elarminit.txt") Then
                                                                            FileCopy("O:\elarminit.txt", FolderPlikow & "/DS3000/elarminit.txt")
                                                                        Else
                                                                            GoTo 15555
                                                                        End If
                                                                    Else
15555:
                                                                        x = My.Computer.FileSystem.GetDriveInfo("P:\")
                                                                        If x.IsReady Then
                                                                            If My.Computer.FileSystem.FileExists("P:\elarminit.txt") Then
                                                                                FileCopy("P:\elarminit.txt", FolderPlikow & "/DS3000/elarminit.txt")
                                                                            Else
                                                                                GoTo 16666
                                                                            End If
                                                                        Else
16666:
                                                                            ' The chain goes straight from P to R, so drive Q is
                                                                            ' never checked.
                                                                            x = My.Computer.FileSystem.GetDriveInfo("R:\")
                                                                            If x.IsReady Then
                                                                                If My.Computer.FileSystem.FileExists("R:\elarminit.txt") Then
                                                                                    FileCopy("R:\elarminit.txt", FolderPlikow & "/DS3000/elarminit.txt")
                                                                                Else
                                                                                    GoTo 17777
                                                                                End If
                                                                            Else
17777:
                                                                                ' Reached only when no drive from A to R is ready
                                                                                ' and holds the file; Elarminit stays "error".
                                                                                Komunikat_int = "Plik elarminit.txt który znajduje się na płycie instalacyjnej" & vbCrLf & "proszę skopiować do katalogu C:\Zalvanix\DS3000"
                                                                                Exit Sub
                                                                            End If
                                                                        End If
                                                                    End If
                                                                End If
                                                            End If
                                                        End If
                                                    End If
                                                End If
                                            End If
                                        End If
                                    End If
                                End If
                            End If
                        End If
                    End If
                End If
            End If
        End If
        ' File number 1 is fixed, so it must not be open elsewhere when this runs. Input reads
        ' only the first field, up to a comma or line end.
        FileOpen(1, FolderPlikow & "/DS3000/elarminit.txt", OpenMode.Input)
        temp = ""
        Input(1, temp)
        FileClose(1)
        ' An empty temp (an open or read that failed) also fails here.
        If Not Len(temp) = 36 Then
            Komunikat_int = "Błąd w pliku elarminit - niewłaściwa długośc pliku"
            Exit Sub
        End If
        Plik = Mid(temp, 1, 32)
        ' The last four characters must equal the check value computed over the first 32, so
        ' changing any of the 32 characters without recomputing it fails here.
        If Mid(temp, 33, 4) <> SZYFR_CCITT(Plik) Then
            Komunikat_int = "Błąd w pliku elarminit - dokonano zmian w liczbie kontrolnej"
            Exit Sub
        End If
        ' Characters 5-6 must match RodzajProgramu exactly as text.
        If Not Mid(temp, 5, 2) = RodzajProgramu Then
            Komunikat_int = "Błąd w pliku elarminit - rodzaj programu"
            Exit Sub
        End If
        ' Characters 7-14 are read as a number, and the fixed constant is subtracted. The
        ' whole-number result is turned back into text with no decimals and must equal
        ' WersjaProgramu.
        If Not CStr(CInt(Mid(temp, 7, 8)) - CDbl("11307050")) = WersjaProgramu Then
            Komunikat_int = "Błąd w pliku elarminit - wersja programu"
            Exit Sub
        End If
        ' This one value of the expiry field jumps to label 1, skipping the date check entirely.
        If Mid(temp, 15, 8) = "42997169" Then GoTo 1
        ' The expiry limit is the field minus a fixed constant, compared with today's date below
        ' as a single number.
        Dim Licznik As Integer = CInt(Mid(temp, 15, 8)) - CDbl("22406040")
        ' Today's date is cut at positions 1-4, 6-7 and 9-10, so a date string of the form
        ' yyyy-MM-dd becomes a yyyyMMdd number. Other date formats give different digits. A limit
        ' equal to today still passes.
        If CInt(Mid(Today, 1, 4) & Mid(Today, 6, 2) & Mid(Today, 9, 2)) > Licznik Then
            ' When the licence has expired, the RamkaSecure panel covers the form and shows a code
            ' in Text_blok.
            RamkaSecure.Location = New Point(0, 0)
            RamkaSecure.Visible = True
            Me.Refresh()


            ' The code comes from the seconds since midnight. The loop walks the text backwards
            ' and drops each comma, so "1234,56" becomes "654321". Only commas are removed.
            Text_blok.Text = DateAndTime.Timer
            Dim n As Integer = Len(Text_blok.Text)
            Dim cyfry As String = ""
            While n > 0
                If Mid(Text_blok.Text, n, 1) <> "," Then
                    cyfry = cyfry & Mid(Text_blok.Text, n, 1)
                End If
                n = n - 1
            End While
            ' Codes of 2 to 5 characters are padded to 6 with the tail of a fixed suffix ("654"
            ' becomes "654169"). Longer codes are cut to their first 6 characters. A 1-character
            ' code is left as is.
            If Len(cyfry) = 2 Then
                cyfry = cyfry & "5169"
            ElseIf Len(cyfry) = 3 Then
                cyfry = cyfry & "169"
            ElseIf Len(cyfry) = 4 Then
                cyfry = cyfry & "69"
            ElseIf Len(cyfry) = 5 Then
                cyfry = cyfry & "9"
            ElseIf Len(cyfry) > 6 Then
                cyfry = Mid(cyfry, 1, 6)
            End If
            Text_blok.Text = cyfry
            Text_blok.Refresh()
            ' Exits before the feature codes are read, so the Szyfr_* fields keep their "0"
            ' defaults in this state.
            Elarminit = "czekaj"
            Exit Sub

        End If
1:
        '******************************************************************
        '        zabezpieczenia ogólne w programie są odblokowana
        If Mid(temp, 23, 1) = "A" Then
            Szyfr_Bazy = "SQL"
        ElseIf Mid(temp, 23, 1) = "B" Then
            Szyfr_Bazy = "MDB"
        End If
        If Mid(temp, 24, 1) = "9" Then
            Szyfr_Wersja = "pelna"
        ElseIf Mid(temp, 24, 1) = "7" Then
            Szyfr_Wersja = "uproszczona"
        End If
        If Mid(temp, 25, 2) = "C1" Then
            Szyfr_Stanowisk = "jednostanowiskowy"
        ElseIf Mid(temp, 25, 2) = "CC" Then
            Szyfr_Stanowisk = "sieciowy"
        End If
        If Mid(temp, 27, 2) = "A0" Then
            Szyfr_Osob = "dowolna"
        ElseIf Mid(temp, 27, 2) = "A5" Then
            Szyfr_Osob = "50"
        End If
        If Mid(temp, 29, 2) = "C8" Then
            Szyfr_Przejsc = "dowolna"
        ElseIf Mid(temp, 29, 2) = "C1" Then
            Szyfr_Przejsc = "1"
        End If
        ' Szyfr_Jezyk is set only for "EE" and is not reset at the start, so otherwise it keeps
        ' whatever value it had before.
        If Mid(temp, 31, 2) = "EE" Then
            Szyfr_Jezyk = "238"
        End If
        ' Reached only after every check above has passed, or after the special expiry value
        ' jumped past the date check.
        Elarminit = "ok"
    End Sub
#End Region
#Region "Koduj"
    ''' <summary>
    ''' Replaces the single digit in Kd with another digit in Kdd using a fixed one-to-one table.
    ''' Rozkoduj holds the reverse table, so "2" becomes "9" here and "9" becomes "2" there. Any Kd
    ''' that is not a single digit leaves Kdd unchanged.
    ''' </summary>
    Private Sub Koduj()
        On Error Resume Next
        If Kd = "0" Then
            Kdd = "7"
        ElseIf Kd = "1" Then
            Kdd = "4"
        ElseIf Kd = "2" Then
            Kdd = "9"
        ElseIf Kd = "3" Then
            Kdd = "0"
        ElseIf Kd = "4" Then
            Kdd = "2"
        ElseIf Kd = "5" Then
            Kdd = "3"
        ElseIf Kd = "6" Then
            Kdd = "8"
        ElseIf Kd = "7" Then
            Kdd = "1"
        ElseIf Kd = "8" Then
            Kdd = "5"
        ElseIf Kd = "9" Then
            Kdd = "6"
        End If
    End Sub
#End Region
#Region "Rozkoduj"
    ''' <summary>
    ''' Reverses Koduj digit by digit through Kd and Kdd. A non-digit Kd leaves Kdd as it was.
    ''' </summary>
    Private Sub Rozkoduj()
        On Error Resume Next
        If Kd = "0" Then
            Kdd = "3"
        ElseIf Kd = "1" Then
            Kdd = "7"
        ElseIf Kd = "2" Then
            Kdd = "4"
        ElseIf Kd = "3" Then
            Kdd = "5"
        ElseIf Kd = "4" Then
            Kdd = "1"
        ElseIf Kd = "5" Then
            Kdd = "8"
        ElseIf Kd = "6" Then
            Kdd = "9"
        ElseIf Kd = "7" Then
            Kdd = "0"
        ElseIf Kd = "8" Then
            Kdd = "6"
        ElseIf Kd = "9" Then
            Kdd = "2"
        End If
    End Sub
#End Region
#Region "SZYFR_CCITT"
    ''' <summary>
    ''' Computes a 4-character hex check value over a string of hex digit pairs, using two 8-bit
    ''' registers. Tdat2 is the low result byte and Top2 the high result byte. Each input byte is
    ''' fed in one bit at a time, high bit first. For the 32-character licence text, X is 36 after
    ''' padding, and Cnt2 steps 1, 3 … 35, so 18 bytes are processed.
    ''' </summary>
    Public Function SZYFR_CCITT(ByVal Kod_prog As String)
        On Error Resume Next

        Dim Cnt2 As Short
        Dim Tdat2 As Short = CShort("&H" & "81")
        Dim low As String
        Dim Top2 As Short = CShort("&H" & "38")
        ' Two zero bytes are added after the data and run through the same loop, so the registers
        ' are shifted a further 16 times before the result is taken.
        Kod_prog = Kod_prog & "0000"
        Dim Hig As String
        Dim X As Integer = Len(Kod_prog)
        Cnt2 = 1

' The next two characters are taken as one hex byte. Y2 is a string but holds a number, and the
' numeric comparisons below convert it implicitly.
L1:     Dim Y2 As String = Mid(Kod_prog, Cnt2, 2)
        Y2 = Hex_Dec(Y2)
        Dim IT2 As Short = CShort("&H" & "8")
        ' Runs eight times, once for each bit of Y2. The top bit of Y2 is tested each time and
        ' then shifted out at the bottom of the loop.
        While Not IT2 <= CShort("&H" & "0")
            ' When the top bit of Tdat2 is set, both registers are first XORed with fixed masks.
            ' Then Tdat2 shifts left, taking in the top bit of Top2, and Top2 shifts left, taking
            ' in the inverse of the data bit.
            If Tdat2 > CShort("&H" & "7F") Then
                Tdat2 = CShort(Tdat2 Xor CShort("&H" & "88"))
                Top2 = CShort(Top2 Xor CShort("&H" & "10"))
                If Top2 > CShort("&H" & "7F") Then
                    ' Mod 256 keeps each register within 8 bits after the left shift.
                    Tdat2 = CShort(((Tdat2 * 2) Mod 256))
                    Tdat2 = CShort(Tdat2 + 1)
                Else
                    Tdat2 = CShort(((Tdat2 * 2) Mod 256))
                End If
                If Y2 > CShort("&H" & "7F") Then
                    Top2 = CShort(((Top2 * 2) Mod 256))
                Else
                    Top2 = CShort(((Top2 * 2) Mod 256))
                    Top2 = CShort(Top2 + 1)
                End If
            Else
                ' With the top bit of Tdat2 clear, the XOR with zero changes nothing. The same
                ' shift happens, but Top2 takes in the data bit itself rather than its inverse.
                Tdat2 = CShort(Tdat2 Xor CShort("&H" & "00"))
                Top2 = CShort(Top2 Xor CShort("&H" & "00"))
                If Top2 > CShort("&H" & "7F") Then
                    Tdat2 = CShort(((Tdat2 * 2) Mod 256))
                    Tdat2 = CShort(Tdat2 + 1)
                Else
                    Tdat2 = CShort(((Tdat2 * 2) Mod 256))
                End If
                If Y2 > CShort("&H" & "7F") Then
                    Top2 = CShort(((Top2 * 2) Mod 256))
                    Top2 = CShort(Top2 + 1)
                Else
                    Top2 = CShort(((Top2 * 2) Mod 256))
                End If
            End If
            ' Shifts the byte left so the next bit down becomes the one tested on the next pass.
            Y2 = ((Y2 * 2) Mod 256)
            IT2 = CShort(IT2 - 1)
        End While

        ' Advances to the next character pair. Because the padded string always has an even
        ' length, the last pair is always complete.
        Cnt2 = CShort(Cnt2 + 2)
        If Cnt2 < X Then GoTo L1
        ' Hex returns uppercase digits without leading zeros, so each byte is padded to two
        ' characters. A Tdat2 of 0x0A and a Top2 of 0xF3 give "0AF3", the 4-character form
        ' compared with characters 33-36 of the licence.
        low = Hex(Tdat2)
        If Len(low) < 2 Then low = "0" & low
        Hig = Hex(Top2)
        If Len(Hig) < 2 Then Hig = "0" & Hig
        SZYFR_CCITT = low + Hig
    End Function
#End Region

End Class
