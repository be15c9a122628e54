' Helpers for a card form: a 16-bit CRC, hex/decimal/binary string conversions, a digit filter, a
' network receive, a photo crop and a print-page handler for the card list. LICZENIE_CCITT_HEX
' joins sixteen hex-string fields, turns each pair of characters into a number through Hex_Dec,
' and leaves the checksum in the shared fields CRC_H and CRC_L. Receivedata stores the latest
' incoming message in Przyszlo_LAN. DrukujKarty walks the rows of TabelaZa across pages. It keeps
' its place in Strona_Wydruku and NrRecDruk between calls.
Partial Public Class Karty
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Computes the CCITT CRC bit by bit with the register split into two bytes, CRC_H high and
    ''' CRC_L low. Each message bit is shifted into the low end, and the polynomial is applied
    ''' whenever a one leaves the top. The result is left in CRC_H and CRC_L rather than returned,
    ''' so callers read those fields after the call.
    ''' </summary>
    Private Sub LICZENIE_CCITT_HEX()
        On Error Resume Next
        Dim Ind3 As Int16
        Dim Dlu As Integer
        Dim Bajt1 As String
        Dim Bajt, Kod(15) As String
        Kod(0) = Od1A
        Kod(1) = Od2A
        Kod(2) = Od3A
        Kod(3) = Od4A
        Kod(4) = Od5A
        Kod(5) = Od6A
        Kod(6) = Od7A
        Kod(7) = Od8A
        Kod(8) = Od9A
        Kod(9) = Od10A
        Kod(10) = Od11A
        Kod(11) = Od12A
        Kod(12) = Od13A
        Kod(13) = Od14A
        Kod(14) = Od15A
        Kod(15) = Od16A
        ' The sixteen fields are joined in this fixed order, and changing the order changes the
        ' checksum.
        Bajt = Kod(0) + Kod(1) + Kod(2) + Kod(3) + Kod(4) + Kod(5) + Kod(6) + Kod(7) + Kod(8) + Kod(9) + Kod(10) + Kod(11) + Kod(12) + Kod(13) + Kod(14) + Kod(15)
        ' The register starts at 0xFFFF.
        CRC_H = 255                                 'Inicjacja wyrazów CRC
        CRC_L = 255
        ' Appending sixteen zero bits pushes every real message bit through the whole 16-bit
        ' register, so the final register holds the remainder. If each field holds two hex digits,
        ' the string is 32 + 4 = 36 characters.
        Bajt = Bajt & "0000"                        'Doklanie dwóch bajtów zerowych na końcu
        Dlu = Len(Bajt)                             'Dlugosc ciagu
        Ind3 = 1
        ' Ind3 steps by two over the string. With 36 characters the pairs start at 1, 3, … 35, and
        ' 35 < 36 lets the last pair run.
        Do                                          'Bajty wezeta parami
            Bajt1 = Mid(Bajt, Ind3, 2)
            ' Hex_Dec returns a number that is stored here as its decimal text. The comparisons
            ' and the multiplication below convert it back implicitly.
            Bajt1 = Hex_Dec(Bajt1)
            For Ind4 As Int16 = 8 To 1 Step -1
                ' A set top bit is about to be shifted out. XORing 0x88/0x10 before the shift
                ' equals XORing 0x1021 after it, and it also clears that top bit.
                If (CRC_H > 127) Then                                               'CRC_H ma "1" w kod MSB ?
                    CRC_H = CRC_H Xor 136                                           'TAK<-Załatwienie CRC_H
                    CRC_L = CRC_L Xor 16                                            'Zalatwienie CRC_L
                    ' CRC_L's top bit carries into CRC_H's low bit, which shifts the two bytes as
                    ' one 16-bit register.
                    If (CRC_L > 127) Then                                           'Teras mozna przesunac rejestr CRC
                        CRC_H = CRC_H * 2 Mod 256
                        CRC_H = CRC_H + 1
                    Else
                        CRC_H = CRC_H * 2 Mod 256
                    End If
                    ' The polynomial's lowest bit is 1, so in this branch the incoming message bit
                    ' enters inverted: a 1 gives 0 and a 0 gives 1.
                    If (Bajt1 > 127) Then                                           'Bajt1 ma "1" w kod MSB ?
                        CRC_L = CRC_L * 2 Mod 256
                    Else
                        CRC_L = CRC_L * 2 Mod 256
                        CRC_L = CRC_L + 1
                    End If
                Else                                                                   'NIE<-Załatwienie CRC_H  (Z tą różnicą iz te +1 są dodawane o bit wczesniej)
                    ' No polynomial here. The register shifts plainly and the message bit enters
                    ' unchanged.
                    CRC_H = CRC_H Xor 0
                    CRC_L = CRC_L Xor 0

                    If (CRC_L > 127) Then
                        CRC_H = CRC_H * 2 Mod 256
                        CRC_H = CRC_H + 1
                    Else
                        CRC_H = CRC_H * 2 Mod 256
                    End If
                    If (Bajt1 > 127) Then
                        CRC_L = CRC_L * 2 Mod 256
                        CRC_L = CRC_L + 1
                    Else
                        CRC_L = CRC_L * 2 Mod 256
                    End If
                End If
                ' Moves the next message bit into Bajt1's top position for the following pass.
                Bajt1 = (Bajt1 * 2) Mod 256
            Next
            Ind3 = Ind3 + 2
        Loop While (Ind3 < Dlu)
    End Sub
    ''' <summary>
    ''' Turns a two-character hex string into eight binary digits, first character first. For
    ''' example, "A5" gives "1010" followed by "0101". An empty input becomes "00" and a single
    ''' character gets a leading zero.
    ''' </summary>
    Public Function Przeksztalcenie_Hex_na_Bity(ByVal Bajt)
        On Error Resume Next
        Dim Dal1 As String = "00000000"
        If Len(Bajt) = 0 Then
            Bajt = "00"
        Else
            If Len(Bajt) = 1 Then Bajt = "0" & Bajt
        End If
        ' Only the digits 0-9 and uppercase A-F match. If the first character matches nothing, the
        ' eight-zero start value stays and the result runs to twelve characters. Characters after
        ' the second are ignored.
        If Mid(Bajt, 1, 1) = "0" Then Dal1 = "0000"
        If Mid(Bajt, 1, 1) = "1" Then Dal1 = "0001"
        If Mid(Bajt, 1, 1) = "2" Then Dal1 = "0010"
        If Mid(Bajt, 1, 1) = "3" Then Dal1 = "0011"
        If Mid(Bajt, 1, 1) = "4" Then Dal1 = "0100"
        If Mid(Bajt, 1, 1) = "5" Then Dal1 = "0101"
        If Mid(Bajt, 1, 1) = "6" Then Dal1 = "0110"
        If Mid(Bajt, 1, 1) = "7" Then Dal1 = "0111"
        If Mid(Bajt, 1, 1) = "8" Then Dal1 = "1000"
        If Mid(Bajt, 1, 1) = "9" Then Dal1 = "1001"
        If Mid(Bajt, 1, 1) = "A" Then Dal1 = "1010"
        If Mid(Bajt, 1, 1) = "B" Then Dal1 = "1011"
        If Mid(Bajt, 1, 1) = "C" Then Dal1 = "1100"
        If Mid(Bajt, 1, 1) = "D" Then Dal1 = "1101"
        If Mid(Bajt, 1, 1) = "E" Then Dal1 = "1110"
        If Mid(Bajt, 1, 1) = "F" Then Dal1 = "1111"

        If Mid(Bajt, 2, 1) = "0" Then Dal1 = Dal1 & "0000"
        If Mid(Bajt, 2, 1) = "1" Then Dal1 = Dal1 & "0001"
        If Mid(Bajt, 2, 1) = "2" Then Dal1 = Dal1 & "0010"
        If Mid(Bajt, 2, 1) = "3" Then Dal1 = Dal1 & "0011"
        If Mid(Bajt, 2, 1) = "4" Then Dal1 = Dal1 & "0100"
        If Mid(Bajt, 2, 1) = "5" Then Dal1 = Dal1 & "0101"
        If Mid(Bajt, 2, 1) = "6" Then Dal1 = Dal1 & "0110"
        If Mid(Bajt, 2, 1) = "7" Then Dal1 = Dal1 & "0111"
        If Mid(Bajt, 2, 1) = "8" Then Dal1 = Dal1 & "1000"
        If Mid(Bajt, 2, 1) = "9" Then Dal1 = Dal1 & "1001"
        If Mid(Bajt, 2, 1) = "A" Then Dal1 = Dal1 & "1010"
        If Mid(Bajt, 2, 1) = "B" Then Dal1 = Dal1 & "1011"
        If Mid(Bajt, 2, 1) = "C" Then Dal1 = Dal1 & "1100"
        If Mid(Bajt, 2, 1) = "D" Then Dal1 = Dal1 & "1101"
        If Mid(Bajt, 2, 1) = "E" Then Dal1 = Dal1 & "1110"
        If Mid(Bajt, 2, 1) = "F" Then Dal1 = Dal1 & "1111"

        Return Dal1
    End Function

    ''' <summary>
    ''' Formats a number as hex with at least two digits. For example, 10 gives "A", which is padded
    ''' to "0A". Values above 255 give more digits.
    ''' </summary>
    Public Function Dec_Hex(ByVal Znak)
        On Error Resume Next
        Dim Dal As String = Hex(Znak)
        If Len(Dal) < 2 Then Dal = "0" & Dal
        Return Dal
    End Function

    ''' <summary>
    ''' Turns one or two hex characters into a number; only the first two are read. A character that
    ''' is neither a digit nor uppercase A-F makes the conversion throw. On Error Resume Next then
    ''' skips the assignment, so the result stays 0.
    ''' </summary>
    Public Function Hex_Dec(ByVal Znak)
        On Error Resume Next
        Dim Dal As Int16 = 0
        Dim Znak1, Znak2 As String
        If Len(Znak) > 1 Then
            Znak1 = Mid(Znak, 1, 1)
            If Znak1 = "A" Then
                Znak1 = 10
            Else
                If Znak1 = "B" Then
                    Znak1 = 11
                Else
                    If Znak1 = "C" Then
                        Znak1 = 12
                    Else
                        If Znak1 = "D" Then
                            Znak1 = 13
                        Else
                            If Znak1 = "E" Then
                                Znak1 = 14
                            Else
                                If Znak1 = "F" Then
                                    Znak1 = 15
                                End If
                            End If
                        End If
                    End If
                End If
            End If
            Znak2 = Mid(Znak, 2, 1)
            If Znak2 = "A" Then
                Znak2 = 10
            Else
                If Znak2 = "B" Then
                    Znak2 = 11
                Else
                    If Znak2 = "C" Then
                        Znak2 = 12
                    Else
                        If Znak2 = "D" Then
                            Znak2 = 13
                        Else
                            If Znak2 = "E" Then
                                Znak2 = 14
                            Else
                                If Znak2 = "F" Then
                                    Znak2 = 15
                                End If
                            End If
                        End If
                    End If
                End If
            End If
            ' Letters have become numbers and digits are still text; both convert implicitly here.
            ' For example, "1F" gives 1*16 + 15 = 31.
            Dal = CStr(Znak1) * 16 + CStr(Znak2)
        Else
            If (Len(Znak) = 1) Then
                Znak2 = Znak
                If Znak2 = "A" Then
                    Znak2 = 10
                Else
                    If Znak2 = "B" Then
                        Znak2 = 11
                    Else
                        If Znak2 = "C" Then
                            Znak2 = 12
                        Else
                            If Znak2 = "D" Then
                                Znak2 = 13
                            Else
                                If Znak2 = "E" Then
                                    Znak2 = 14
                                Else
                                    If Znak2 = "F" Then
                                        Znak2 = 15
                                    End If
                                End If
                            End If
                        End If
                    End If
                End If
                ' A single character is one nibble. For example, "C" gives 12.
                Dal = CShort(Znak2)
            Else
                If (Len(Znak) = 0) Then
                    Dal = 0
                End If
            End If
        End If
        Return Dal
    End Function


    ''' <summary>
    ''' Keeps only the ASCII digits of the input, in order. For example, "12-3a4" gives "1234". An
    ''' empty input gives an empty string.
    ''' </summary>
    Public Function Przekszatalcanie_w_liczbe(ByVal Znak)
        On Error Resume Next
        Dim Dalej As String = ""
        Dim Dlugosc As Integer = 0
        Dim Bajt As String
        Bajt = ""
        Dlugosc = Len(Znak)
        For I As Integer = 1 To Dlugosc
            Bajt = Mid(Znak, I, 1)
            If (Bajt = "0" Or Bajt = "1" Or Bajt = "2" Or Bajt = "3" Or Bajt = "4" Or Bajt = "5" Or Bajt = "6" Or Bajt = "7" Or Bajt = "8" Or Bajt = "9") Then
                Dalej = Dalej & Bajt
            End If
        Next I
        Return Dalej
    End Function


    ''' <summary>
    ''' Waits on Client for one message and stores its bytes in Przyszlo_LAN, decoded with the
    ''' platform's default encoding. Any exception is swallowed, so Przyszlo_LAN then keeps its
    ''' previous value. The sender endpoint is not used.
    ''' </summary>
    Private Sub Receivedata()
        Try
            Dim RemoteIpEndPoint As System.Net.IPEndPoint = Nothing
            Dim receiveBytes As [Byte]() = Client.Receive(RemoteIpEndPoint)
            Przyszlo_LAN = System.Text.Encoding.Default.GetString(receiveBytes, 0, receiveBytes.Length)
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Reads the "K" photo named by nine characters of Zdjecie_poziome, starting at its second
    ''' character. It cuts out the middle 60% of the width and writes that as a 24-bit BMP under the
    ''' same name with a "Z" prefix.
    ''' </summary>
    Private Sub Przeksztalcanie_Zdjecia()
        On Error Resume Next
        Dim nazwa_pliku As String = Mid(Zdjecie_poziome, 2, 9)
        Dim MyBitmap As System.Drawing.Image = System.Drawing.Image.FromFile(FolderPlikow & "/Foto/K" & nazwa_pliku)
        Dim Nowa_wysokosc As Integer = MyBitmap.Height - 1
        ' For a 640x480 source, the new image is 384 pixels wide and 479 rows high, because the
        ' last source row is dropped.
        Dim Nowa_szerokosc As Integer = MyBitmap.Width * 0.6
        Dim Grafika As Bitmap
        Dim Format = Imaging.PixelFormat.Format24bppRgb
        Grafika = MyBitmap
        Dim Zdjecie As New Bitmap(Nowa_szerokosc, Nowa_wysokosc, Format)
        Dim I, J As Integer
        Dim Kolor_temp As System.Drawing.Color
        For I = 0 To Zdjecie.Height - 1
            For J = 0 To Zdjecie.Width - 1
                ' The source column is offset by 20% of the width, so the strip is centred. At
                ' width 640 that copies columns 128 to 511.
                Kolor_temp = Grafika.GetPixel(J + (Grafika.Width * 0.2), I)
                Zdjecie.SetPixel(J, I, Kolor_temp)
            Next J
        Next I
        Zdjecie.Save(FolderPlikow & "/Foto/Z" & nazwa_pliku, Imaging.ImageFormat.Bmp)
    End Sub

    ''' <summary>
    ''' Print-page handler for the card list. Strona_Wydruku and NrRecDruk carry over between calls,
    ''' so they must hold 1 and the first row index when a print job starts.
    ''' </summary>
    Private Sub DrukujKarty(ByVal sender As System.Object, ByVal ev As System.Drawing.Printing.PrintPageEventArgs)
        On Error Resume Next
        ' Positions below are in millimetres, times mm to give points, the page unit: Mono's
        ' printing places text in points whatever the page unit. Font sizes are in World units, the
        ' page's points: Mono prints a point-unit font 4/3 too big.
        ev.Graphics.PageUnit = GraphicsUnit.Point
        ' Points per millimetre: 72 / 25.4 ≈ 2.835.
        Dim mm As Single = 72 / 25.4
        Dim W As Integer = 0
        ' True by default, so the printing framework calls again for another page. It is cleared
        ' only once the last record is printed.
        ev.HasMorePages = True
        If (Strona_Wydruku = 1) Then
            W = 10
            ev.Graphics.DrawString("Zestawienie kart", New Drawing.Font("Arial", 8, FontStyle.Bold, GraphicsUnit.World), Brushes.Black, 20 * mm, W * mm)
            W = W + 9
            ev.Graphics.DrawString("Lp", New Drawing.Font("Arial", 8, FontStyle.Regular, GraphicsUnit.World), Brushes.Black, 20 * mm, W * mm)
            ev.Graphics.DrawString("Nazwisko", New Drawing.Font("Arial", 8, FontStyle.Regular, GraphicsUnit.World), Brushes.Black, 30 * mm, W * mm)
            ev.Graphics.DrawString("Dzial", New Drawing.Font("Arial", 8, FontStyle.Regular, GraphicsUnit.World), Brushes.Black, 90 * mm, W * mm)
            ev.Graphics.DrawString("Ważna", New Drawing.Font("Arial", 8, FontStyle.Regular, GraphicsUnit.World), Brushes.Black, 130 * mm, W * mm)
            ev.Graphics.DrawString("Karta", New Drawing.Font("Arial", 8, FontStyle.Regular, GraphicsUnit.World), Brushes.Black, 150 * mm, W * mm)
            W = W + 6
            Do
                ev.Graphics.DrawString(TabelaZa.Rows(NrRecDruk).Cells(0).Value, New Drawing.Font("Arial", 8, FontStyle.Regular, GraphicsUnit.World), Brushes.Black, 20 * mm, W * mm)
                ev.Graphics.DrawString(TabelaZa.Rows(NrRecDruk).Cells(1).Value, New Drawing.Font("Arial", 8, FontStyle.Regular, GraphicsUnit.World), Brushes.Black, 30 * mm, W * mm)
                ev.Graphics.DrawString(TabelaZa.Rows(NrRecDruk).Cells(2).Value, New Drawing.Font("Arial", 8, FontStyle.Regular, GraphicsUnit.World), Brushes.Black, 90 * mm, W * mm)
                ev.Graphics.DrawString(TabelaZa.Rows(NrRecDruk).Cells(3).Value, New Drawing.Font("Arial", 8, FontStyle.Regular, GraphicsUnit.World), Brushes.Black, 130 * mm, W * mm)
                ev.Graphics.DrawString(TabelaZa.Rows(NrRecDruk).Cells(4).Value, New Drawing.Font("Arial", 8, FontStyle.Regular, GraphicsUnit.World), Brushes.Black, 150 * mm, W * mm)
                NrRecDruk = NrRecDruk + 1
                W = W + 4
                ' Checking the count before the height means the final record ends the job even
                ' when it also fills the page.
                If (NrRecDruk >= Ilosc_rekordow_do_wydrukowania) Then
                    ev.HasMorePages = False
                    Exit Do
                End If
                ' Rows begin at 25 mm and step 4 mm, so the page breaks after 62 rows, when W
                ' reaches 273.
                If (W > 270) Then
                    Exit Do
                End If
            Loop
            ' Only page one advances Strona_Wydruku. Every later page takes the other branch,
            ' which has no header.
            Strona_Wydruku = Strona_Wydruku + 1
        Else
            ' Later pages start rows at 10 mm, giving 66 rows each. The last row sits at 270 mm.
            W = 10
            Do
                ev.Graphics.DrawString(TabelaZa.Rows(NrRecDruk).Cells(0).Value, New Drawing.Font("Arial", 8, FontStyle.Regular, GraphicsUnit.World), Brushes.Black, 20 * mm, W * mm)
                ev.Graphics.DrawString(TabelaZa.Rows(NrRecDruk).Cells(1).Value, New Drawing.Font("Arial", 8, FontStyle.Regular, GraphicsUnit.World), Brushes.Black, 30 * mm, W * mm)
                ev.Graphics.DrawString(TabelaZa.Rows(NrRecDruk).Cells(2).Value, New Drawing.Font("Arial", 8, FontStyle.Regular, GraphicsUnit.World), Brushes.Black, 90 * mm, W * mm)
                ev.Graphics.DrawString(TabelaZa.Rows(NrRecDruk).Cells(3).Value, New Drawing.Font("Arial", 8, FontStyle.Regular, GraphicsUnit.World), Brushes.Black, 130 * mm, W * mm)
                ev.Graphics.DrawString(TabelaZa.Rows(NrRecDruk).Cells(4).Value, New Drawing.Font("Arial", 8, FontStyle.Regular, GraphicsUnit.World), Brushes.Black, 150 * mm, W * mm)
                NrRecDruk = NrRecDruk + 1
                W = W + 4
                If (NrRecDruk >= Ilosc_rekordow_do_wydrukowania) Then
                    ev.HasMorePages = False
                    Exit Do
                End If
                If (W > 270) Then
                    ' Leaving with HasMorePages still True asks for the next page. NrRecDruk
                    ' already points at its first row.
                    Exit Sub
                End If
            Loop
        End If
    End Sub

End Class
