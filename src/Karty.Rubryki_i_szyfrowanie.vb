' Fills the form's card editing frame from the zaloga table, clears that frame, and packs or
' unpacks check boxes as bit masks of two hex digits. The lookup clears the frame first. It then
' reads the first row matching Karta and copies its columns into the controls. When the Odgodz
' code starts with 0 to 3, it turns the stored day code into bits through Rozszyfruj, which has
' HexNaBajt expand each hex digit into four bits. The encoders work the other way and write KodDni
' or KodPom. Values pass through shared fields (Pytanie, Dana, Odpow, KodDni, KodPom) rather than
' parameters, so each caller must set the input field before the call and read the output field
' after it.
Imports ADODB
Partial Public Class Karty
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Runs under On Error Resume Next, so a failing step is skipped and the control it would have
    ''' set keeps the empty value left by Czyszczenie_ramki_edycja.
    ''' </summary>
    Private Sub Wypelnianie_rubryk_szukanie_numer_karty()
        On Error Resume Next
        Czyszczenie_ramki_edycja()
        '------------- Operacje na bazie SQL --------------
        Dim sSQL2 As String
        ' Only single quotes in Karta are doubled, so % or _ in it still act as LIKE wildcards; if
        ' several rows match, ordering by Lp makes the lowest Lp the one shown.
        sSQL2 = "SELECT * FROM zaloga WHERE [NumKarty] LIKE '" & Replace(Karta, "'", "''") & "' ORDER BY Lp"
        Dim con2 As Connection
        con2 = New Connection
        con2.Open(Zmienne_publiczne.string_bazy)
        Dim rs2 As Recordset
        rs2 = New Recordset
        rs2.ActiveConnection = con2
        ' A static cursor is used so RecordCount returns the real row count; the recordset starts
        ' on the first row, and only that row is read below.
        rs2.Open(sSQL2, con2, CursorTypeEnum.adOpenStatic, LockTypeEnum.adLockOptimistic)
        '-------------------------------

        If rs2.RecordCount > 0 Then
            Autonumer = rs2.Fields("Lp").Value
            ' The displayed code is S followed by Lp plus 10000, e.g. Lp 42 gives S10042; the
            ' photo file names further down are built from this text.
            edycjaKod.Text = "S" & CStr(10000 + CInt(rs2.Fields("Lp").Value))
            edycjaKod.Refresh()
            Orientacja = ""
            cboDzial.Text = rs2.Fields("Dzial").Value
            edycjaNazwisko.Text = rs2.Fields("Nazwisko").Value
            edycjaNazwisko.Refresh()
            edycjaImie.Text = rs2.Fields("Imie").Value
            edycjaImie.Refresh()
            edycjaKarta.Text = rs2.Fields("NumKarty").Value
            edycjaKarta.Refresh()
            ' Keeps the card number as loaded so that a later edit of edycjaKarta can be compared
            ' against it.
            NumerKartyPrzedZmiana = rs2.Fields("NumKarty").Value
            edycjaPesel.Text = rs2.Fields("Pesel").Value
            edycjaPesel.Refresh()
            edycjaTelefon.Text = rs2.Fields("Telefon").Value
            edycjaTelefon.Refresh()
            edycjaPoczta.Text = rs2.Fields("Poczta").Value
            edycjaPoczta.Refresh()
            edycjaMiasto.Text = rs2.Fields("Miasto").Value
            edycjaMiasto.Refresh()
            edycjaAdres.Text = rs2.Fields("Adres").Value
            edycjaAdres.Refresh()
            edycjaStanowisko.Text = rs2.Fields("Stanow").Value
            edycjaStanowisko.Refresh()
            edycjaUwagi.Text = rs2.Fields("Uwagi").Value
            edycjaUwagi.Refresh()
            edycjaMail.Text = rs2.Fields("Mail").Value
            edycjaMail.Refresh()
            edycjaNIP.Text = rs2.Fields("NIP").Value
            edycjaNIP.Refresh()

            '----------------------- Data ważności karty
            Dim DataWaznosci As String
            DataWaznosci = ""
            DataWaznosci = rs2.Fields("Wazna").Value

            If Len(DataWaznosci) > 0 Then
                ' Wazna is read as yyyymmdd and shown with a dash after the fourth and after the
                ' sixth character; an empty value leaves the box empty.
                cboWazna.Text = Mid(DataWaznosci, 1, 4) & "-" & Mid(DataWaznosci, 5, 2) & "-" & Mid(DataWaznosci, 7, 2)
                cboWazna.Refresh()
            Else
                cboWazna.Text = DataWaznosci
            End If


            ' Prefixing A lets an empty field concatenate to just A, so only the exact value tak
            ' checks the box.
            If "A" & rs2.Fields("RCP").Value = "Atak" Then
                edycjaRCP.Checked = True
            Else
                edycjaRCP.Checked = False
            End If

            If "A" & rs2.Fields("Przepustki").Value = "Atak" Then
                edycjaPrzepustki.Checked = True
            Else
                edycjaPrzepustki.Checked = False
            End If


            edycjaKodExportu.Text = rs2.Fields("KodExportu").Value


            ' Day boxes and hours are loaded only when Odgodz starts with 0 to 3; otherwise they
            ' keep their earlier state, since Czyszczenie_ramki_edycja does not reset them.
            If Len(rs2.Fields("Odgodz").Value) <> 0 Then
                Dim KodCzasDostepu As String
                KodCzasDostepu = rs2.Fields("Odgodz").Value
                KodCzasDostepu = Mid(KodCzasDostepu, 1, 1)

                If KodCzasDostepu = "0" Or KodCzasDostepu = "1" Or KodCzasDostepu = "2" Or KodCzasDostepu = "3" Then
                    Pytanie = rs2.Fields("KodDni").Value
                    ' Rozszyfruj leaves an eight-character bit string in Odpow, most significant
                    ' bit first, so position 8 is value 1 and position 1 is value 128.
                    Rozszyfruj()

                    ' Positions mirror KodDni_szyfruj_jako_Hex: 8 sets Dni_Nd (1), 7 Dni_Pn (2),
                    ' down to 2 for Dni_Sb (64); position 1 (128) is not read here. For example 35
                    ' decodes to 00100011 and checks Dni_Nd, Dni_Pn and Dni_Pt.
                    If Mid(Odpow, 7, 1) = "1" Then
                        Dni_Pn.Checked = True
                    Else
                        Dni_Pn.Checked = False
                    End If
                    If Mid(Odpow, 6, 1) = "1" Then
                        Dni_Wt.Checked = True
                    Else
                        Dni_Wt.Checked = False
                    End If
                    If Mid(Odpow, 5, 1) = "1" Then
                        Dni_Sr.Checked = True
                    Else
                        Dni_Sr.Checked = False
                    End If
                    If Mid(Odpow, 4, 1) = "1" Then
                        Dni_Cz.Checked = True
                    Else
                        Dni_Cz.Checked = False
                    End If
                    If Mid(Odpow, 3, 1) = "1" Then
                        Dni_Pt.Checked = True
                    Else
                        Dni_Pt.Checked = False
                    End If
                    If Mid(Odpow, 2, 1) = "1" Then
                        Dni_Sb.Checked = True
                    Else
                        Dni_Sb.Checked = False
                    End If
                    If Mid(Odpow, 8, 1) = "1" Then
                        Dni_Nd.Checked = True
                    Else
                        Dni_Nd.Checked = False
                    End If

                    Odgodz.Text = rs2.Fields("Odgodz").Value
                    Dogodz.Text = rs2.Fields("Dogodz").Value
                End If
            End If

            ' Photo names are Z or K followed by the code's digits after the leading S, e.g.
            ' S10042 gives Z10042.jpg and K10042.jpg in the Foto folder under FolderPlikow.
            Zdjecie_poziome = "K" & Mid(edycjaKod.Text, 2) & ".jpg"
            Zdjecie_pionowe = "Z" & Mid(edycjaKod.Text, 2) & ".jpg"
            Zdjecie_poziomeD = "K" & Mid(edycjaKod.Text, 2) & ".JPG"
            Zdjecie_pionoweD = "Z" & Mid(edycjaKod.Text, 2) & ".JPG"
            ' A Z file is shown first, and any K file for the same code is deleted. A K file alone
            ' is shown, Przeksztalcanie_Zdjecia is called, and after a pause the loop checks
            ' again. The loop ends only when a Z file is found or neither file exists.
            While True
                If Dir(Zmienne_publiczne.FolderPlikow & "/Foto/" & Zdjecie_pionowe, FileAttribute.Normal) = Zdjecie_pionowe Then
                    Image1.Image = Image.FromFile(Zmienne_publiczne.FolderPlikow & "/Foto/" & Zdjecie_pionowe)
                    Image1.Refresh()
                    Orientacja = "Z"
                    If Len(Dir(Zmienne_publiczne.FolderPlikow & "/Foto/" & Zdjecie_poziome, FileAttribute.Normal)) > 0 Then
                        Kill(Zmienne_publiczne.FolderPlikow & "/Foto/" & Zdjecie_poziome)
                        Sleep(1000)
                    End If

                    Exit While
                ElseIf Dir(Zmienne_publiczne.FolderPlikow & "/Foto/" & Zdjecie_poziome, FileAttribute.Normal) = Zdjecie_poziome Then
                    Image1.Image = Image.FromFile(Zmienne_publiczne.FolderPlikow & "/Foto/" & Zdjecie_poziome)
                    Image1.Refresh()
                    Orientacja = "K"
                    Przeksztalcanie_Zdjecia()
                    Sleep(500)

                Else
                    Image1.Image = Nothing
                    Image1.Refresh()
                    Exit While
                End If
            End While
        End If
        ' Runs whether or not a row was found, closing both the recordset and the connection
        ' opened above.
        rs2.Close()
        con2.Close()
    End Sub
    ''' <summary>
    ''' Turns Pytanie into an eight-character bit string in Odpow. Hex gives its digits, and a
    ''' single digit gets a leading 0. Each of the first two digits is then expanded by HexNaBajt,
    ''' high digit first. For example 35 gives hex 23, then 0010 and 0011, joined as 00100011.
    ''' </summary>
    Private Sub Rozszyfruj()
        On Error Resume Next
        Dim HexPytanie As String
        Dim Starsza As String
        Dim Mlodsza As String
        Dana = 0
        HexPytanie = 0
        Starsza = 0
        Mlodsza = 0
        ' Odpow is reset before each HexNaBajt call because HexNaBajt leaves Odpow unchanged for a
        ' character it does not match, so such a digit reads as 0000.
        Odpow = "0000"

        HexPytanie = Hex(Pytanie)
        If Len(HexPytanie) < 2 Then HexPytanie = "0" & HexPytanie

        Starsza = Mid(HexPytanie, 1, 1)


        Dana = Starsza
        HexNaBajt()

        ' Saves the high digit's bits in Starsza before Odpow is reused for the low digit.
        Starsza = Odpow
        '----------------------------------------------

        Odpow = "0000"
        Dana = 0
        Mlodsza = 0

        Mlodsza = Mid(HexPytanie, 2, 1)

        Dana = Mlodsza
        HexNaBajt()


        Mlodsza = Odpow
        '-------- Operacje łączenia odpowiedzi do jednej pełnej

        Odpow = Starsza & Mlodsza


    End Sub
    ''' <summary>
    ''' Maps the single hex character in Dana to its four-bit text in Odpow; only 0 to 9 and
    ''' uppercase A to F are matched, which is the form Hex produces.
    ''' </summary>
    Private Sub HexNaBajt()
        On Error Resume Next
        If Dana = "0" Then
            Odpow = "0000"
        Else : If Dana = "1" Then
                Odpow = "0001"
            Else : If Dana = "2" Then
                    Odpow = "0010"
                Else : If Dana = "3" Then
                        Odpow = "0011"
                    Else : If Dana = "4" Then
                            Odpow = "0100"
                        Else : If Dana = "5" Then
                                Odpow = "0101"
                            Else : If Dana = "6" Then
                                    Odpow = "0110"
                                Else : If Dana = "7" Then
                                        Odpow = "0111"
                                    Else : If Dana = "8" Then
                                            Odpow = "1000"
                                        Else : If Dana = "9" Then
                                                Odpow = "1001"
                                            Else : If Dana = "A" Then
                                                    Odpow = "1010"
                                                Else : If Dana = "B" Then
                                                        Odpow = "1011"
                                                    Else : If Dana = "C" Then
                                                            Odpow = "1100"
                                                        Else : If Dana = "D" Then
                                                                Odpow = "1101"
                                                            Else : If Dana = "E" Then
                                                                    Odpow = "1110"
                                                                Else : If Dana = "F" Then
                                                                        Odpow = "1111"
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
    End Sub
    ''' <summary>
    ''' Empties every text field, the photo and the stored previous card number, unchecks edycjaRCP
    ''' and edycjaPrzepustki and checks edycjaKD; the day boxes, Odgodz and Dogodz are left as they
    ''' are.
    ''' </summary>
    Private Sub Czyszczenie_ramki_edycja()
        On Error Resume Next

        NumerKartyPrzedZmiana = ""
        cboDzial.Text = ""
        cboDzial.Refresh()
        edycjaNazwisko.Text = ""
        edycjaNazwisko.Refresh()
        edycjaImie.Text = ""
        edycjaImie.Refresh()
        edycjaKod.Text = ""
        edycjaKod.Refresh()
        edycjaKarta.Text = ""
        edycjaKarta.Refresh()
        edycjaPoprzednia.Text = ""
        edycjaPoprzednia.Refresh()
        edycjaPesel.Text = ""
        edycjaPesel.Refresh()
        edycjaTelefon.Text = ""
        edycjaTelefon.Refresh()
        edycjaPoczta.Text = ""
        edycjaPoczta.Refresh()
        edycjaMiasto.Text = ""
        edycjaMiasto.Refresh()
        edycjaAdres.Text = ""
        edycjaAdres.Refresh()
        edycjaStanowisko.Text = ""
        edycjaStanowisko.Refresh()
        edycjaUwagi.Text = ""
        edycjaUwagi.Refresh()
        edycjaMail.Text = ""
        edycjaMail.Refresh()
        edycjaNIP.Text = ""
        edycjaNIP.Refresh()
        cboWazna.Text = ""
        cboWazna.Refresh()

        edycjaKodExportu.Text = ""
        edycjaKodExportu.Refresh()

        edycjaKD.Checked = True
        edycjaRCP.Checked = False
        edycjaPrzepustki.Checked = False
        edycjaIdentyczneText.Text = ""
        edycjaIdentyczneText.Refresh()
        Image1.Image = Nothing
        Image1.Refresh()



    End Sub
    ''' <summary>
    ''' Builds the day mask from Dni_Nd 1, Dni_Pn 2, Dni_Wt 4, Dni_Sr 8, Dni_Cz 16, Dni_Pt 32,
    ''' Dni_Sb 64 and chPIN_Zlota_Karta 128, and writes it to KodDni as two hex digits. For example
    ''' Dni_Pn with Dni_Nd gives 3, stored as 03; all eight boxes give FF.
    ''' </summary>
    Private Sub KodDni_szyfruj_jako_Hex()
        On Error Resume Next
        Dim SumaDni As Integer
        SumaDni = 0
        KodDni = "00"

        If Dni_Nd.Checked = True Then
            ' Assigned rather than added, since this is the first bit and the sum is still 0.
            SumaDni = 1
        End If

        If Dni_Pn.Checked = True Then
            SumaDni = SumaDni + 2
        End If

        If Dni_Wt.Checked = True Then
            SumaDni = SumaDni + 4
        End If

        If Dni_Sr.Checked = True Then
            SumaDni = SumaDni + 8
        End If

        If Dni_Cz.Checked = True Then
            SumaDni = SumaDni + 16
        End If

        If Dni_Pt.Checked = True Then
            SumaDni = SumaDni + 32
        End If

        If Dni_Sb.Checked = True Then
            SumaDni = SumaDni + 64
        End If

        If chPIN_Zlota_Karta.Checked = True Then
            SumaDni = SumaDni + 128
        End If
        KodDni = Hex(SumaDni)

        ' Hex drops leading zeros, so values below 16 are padded to keep exactly two digits.
        If Len(KodDni) < 2 Then KodDni = "0" & KodDni
    End Sub
    ''' <summary>
    ''' Packs Pom_0 to Pom_7 as bit values 1 to 128 into KodPom, e.g. Pom_0 with Pom_3 gives 9,
    ''' stored as 09. The sum is kept in a String, so each + converts it to a number before adding.
    ''' </summary>
    Private Sub KodPom_szyfruj_jako_Hex()
        On Error Resume Next
        Dim SumaPom As String
        SumaPom = 0
        KodPom = "00"

        If Pom_0.Checked = True Then
            SumaPom = 1
        End If

        If Pom_1.Checked = True Then
            SumaPom = SumaPom + 2
        End If

        If Pom_2.Checked = True Then
            SumaPom = SumaPom + 4
        End If

        If Pom_3.Checked = True Then
            SumaPom = SumaPom + 8
        End If

        If Pom_4.Checked = True Then
            SumaPom = SumaPom + 16
        End If

        If Pom_5.Checked = True Then
            SumaPom = SumaPom + 32
        End If

        If Pom_6.Checked = True Then
            SumaPom = SumaPom + 64
        End If

        If Pom_7.Checked = True Then
            SumaPom = SumaPom + 128
        End If

        KodPom = Hex(SumaPom)
        ' Same two-digit padding as for KodDni; with no box checked the result is 00.
        If Len(KodPom) < 2 Then KodPom = "0" & KodPom
    End Sub

End Class
