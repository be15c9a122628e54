' Handles a click in the Parametr grid of the configuration form. It reads the chosen line number
' from the row and loads that line's record from the gate table through ADODB into class-level
' fields. For a LAN line it then runs Test_linii_LAN_NOWY with the stored address. The shared Od
' reply fields then decide what happens next. A reply starting with EB marks the row OK with its
' date and time and writes the reported device code back to the table, and the code in Od2A picks
' which device frame is shown and filled, or which not-supported message appears. All state passes
' through class-level variables, so resetting them at the start keeps one line's values from
' carrying over into the next selection.
Imports ADODB

Partial Public Class Konfiguracja
    Inherits System.Windows.Forms.Form

    'nadanie wartości OLD

    Private Sub Parametr_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Parametr.Click

        ' Every error is skipped and execution moves to the next statement. A missing record, a
        ' null field or an absent current row therefore leaves the affected variables at their
        ' reset values instead of stopping the handler, and the grid is still re-enabled at the
        ' end.
        On Error Resume Next
        Polecenie = "nic"

        Frame2400.Visible = False           'ramka dla DS-2400A
        Frame2401.Visible = False           'ramka dla DS-2401
        Frame2405.Visible = False           'ramka dla DS-2405
        Frame2440.Visible = False           'ramka dla DS-2440
        ' 999 lies outside the accepted range of 0 to 250, so if reading the Linia cell below
        ' fails, Ktora keeps 999 and the whole test is skipped.
        Ktora = 999
        Tasma.Value = 0
        ' The grid stays disabled for the whole test, so further clicks cannot start a second run
        ' while the shared fields are in use. It is enabled again only after the pause at the end.
        Parametr.Enabled = False
        Parametr.RowsDefaultCellStyle.SelectionBackColor = Color.Yellow
        Parametr.RowsDefaultCellStyle.SelectionForeColor = Color.Black

        ' The yellow selection marks the row under test, and Refresh repaints it before the
        ' database and line work holds up the form.
        Parametr.Refresh()

        ' Clearing every reply field matters because the checks below read Od1A, Od2A, Od5A, Od11
        ' to Od13 and others. Without this, a reply left from a previously selected line would be
        ' judged as this line's reply.
        Od1 = 0 : Od2 = 0 : Od3 = 0 : Od4 = 0 : Od5 = 0 : Od6 = 0 : Od7 = 0 : Od8 = 0 : Od9 = 0 : Od10 = 0
        Od11 = 0 : Od12 = 0 : Od13 = 0 : Od14 = 0 : Od15 = 0 : Od16 = 0
        Od1A = "" : Od2A = "" : Od3A = "" : Od4A = "" : Od5A = "" : Od6A = "" : Od7A = "" : Od8A = "" : Od9A = "" : Od10A = ""
        Od11A = "" : Od12A = "" : Od13A = "" : Od14A = "" : Od15A = "" : Od16A = "" : Od17A = "" : Od18A = ""

        Klawisz_Zmien_IP.Visible = True
        Ktora = 999

        ' XX marks values not yet read from the database. They keep XX if the record cannot be
        ' read.
        AdresBR = "XX" : TransmBR = "XX" : NazwaBR = "XX" : StatusBR = "XX" : TypBR = "XX"
        Dim Zajete As Integer = 0
        Par_Prz = "0" : Par_Max = "0" : Par_Blo = "0" : Par_Baj = "0"
        Par_Rez = "0" : Nazwa0 = "" : Nazwa1 = "" : Nazwa2 = "" : Nazwa3 = "" : Nazwa4 = "" : Nazwa5 = "" : Nazwa6 = "" : Nazwa7 = ""
        Frame2400.Visible = False           'ramka dla DS-2400A
        Frame2401.Visible = False           'ramka dla DS-2401
        Frame2405.Visible = False           'ramka dla DS-2405
        Frame2440.Visible = False           'ramka dla DS-2440
        Refresh()

        Ktora = Parametr.CurrentRow.Cells("Linia").Value               ' Pole tekstowe 00, 01, 02....

        If Ktora >= 0 And Ktora <= 250 Then
            ' A row whose Status is B is treated as blocked. Its name is shown and the blocked box
            ' is ticked, but no database read or line test is done.
            If Parametr.CurrentRow.Cells("Status").Value = ("B") Then
                Nazwa_urzadzenia.Text = Parametr.CurrentRow.Cells("Nazwa").Value
                ch_Linia_zablokowana.Checked = True
                MsgBox("ta linia jest zablokowana")
            Else
                Nazwa_urzadzenia.Text = Parametr.CurrentRow.Cells("Nazwa").Value
                ch_Linia_zablokowana.Checked = False
                Refresh()

                Dim Connek As New ADODB.Connection                       ' Połaczenie z bazą danych 
                ' One connection serves both the read here and the later update, and it is closed
                ' only after both.
                Connek.Open(string_bazy)
                Dim Zapyt As String
                Dim Rec As ADODB.Recordset
                ' A LIKE pattern with no wildcard matches only the line's own Num, so line 1 does not
                ' also pick 10 to 19.
                Zapyt = "SELECT * FROM gate WHERE [Num] LIKE '" & Ktora & "' "
                Rec = New ADODB.Recordset
                Rec.ActiveConnection = Connek
                Rec.Open(Zapyt, Connek, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockOptimistic)
                ' Each field is copied into a class-level variable. Par1 to Par6 go to Par_Prz,
                ' Par_Max, Par_Rez, Par_Prg, Par_Blo and Par_Baj in that order, which is not the
                ' order of the names.
                TransmBR = Rec.Fields("Transmisja").Value                 ' Transmisja
                AdresBR = Rec.Fields("Adres").Value                       ' Adres
                NazwaBR = Rec.Fields("Nazwa").Value                             ' Nazwa linii
                TypBR = Rec.Fields("Typ").Value                             ' Typ
                Par_Prz = Rec.Fields("Par1").Value                             ' Par1
                Par_Max = Rec.Fields("Par2").Value                             ' Par2
                Par_Rez = Rec.Fields("Par3").Value                             ' Par3
                Par_Prg = Rec.Fields("Par4").Value                             ' Par4
                Par_Blo = Rec.Fields("Par5").Value                             ' Par5
                Par_Baj = Rec.Fields("Par6").Value                             ' Par6

                ' The Ln0 to Ln7 texts are shown later: the first four in the DS-2440 frame and
                ' all eight in the DS-2400 frame.
                Nazwa0 = Rec.Fields("Ln0").Value                             ' Nazwa0
                Nazwa1 = Rec.Fields("Ln1").Value                             ' Nazwa1
                Nazwa2 = Rec.Fields("Ln2").Value                             ' Nazwa2
                Nazwa3 = Rec.Fields("Ln3").Value                             ' Nazwa3
                Nazwa4 = Rec.Fields("Ln4").Value                             ' Nazwa4
                Nazwa5 = Rec.Fields("Ln5").Value                             ' Nazwa5
                Nazwa6 = Rec.Fields("Ln6").Value                             ' Nazwa6
                Nazwa7 = Rec.Fields("Ln7").Value                             ' Nazwa7 
                Zajete = Rec.Fields("HI").Value                             ' Zajete  
                Aktywacja = Rec.Fields("LO").Value                             ' Aktywacja

                ' This recordset is closed here because the update below opens a fresh one on the
                ' same query.
                Rec.Close()
                Rec = Nothing

                Nazwa_urzadzenia.Text = NazwaBR : Nazwa_urzadzenia.Refresh()
                ' Od2A is set to XX before the test. Unless the LAN test replaces it, none of the
                ' device codes below match and the row ends up cleared.
                Od2A = "XX"
                ' Only LAN lines are tested. For any other transmission value Od1A stays empty
                ' from the reset above, so the row's cells are emptied below.
                If TransmBR = "LAN" Then

                    ' The stored address is placed in KodIP before the call to
                    ' Test_linii_LAN_NOWY, which takes no arguments.
                    KodIP.Text = AdresBR
                    Test_linii_LAN_NOWY()

                End If

                If Od1A = "EB" Then                                         'jesli ramka prawidłowa
                    Parametr.CurrentRow.Cells("Status").Value = "OK"            ' Pole tekstowe status OK 
                    ' The date is 20 followed by the two-digit pieces Od6A, Od7A and Od8A joined
                    ' by hyphens. The time joins Od9A and Od10A, so 08 and 30 give 08:30.
                    Parametr.CurrentRow.Cells("Data").Value = "20" & Od6A & "-" & Od7A & "-" & Od8A                   ' Pole tekstowe data
                    Parametr.CurrentRow.Cells("Godzina").Value = Od9A & ":" & Od10A                   ' Pole tekstowe godzina 
                    ' The record is opened again with an optimistic lock so that Status can be
                    ' emptied and Typ set to the reply's device code from Od2A.
                    Zapyt = "SELECT * FROM gate WHERE [Num] LIKE '" & Ktora & "' "
                    Rec = New ADODB.Recordset
                    Rec.ActiveConnection = Connek
                    Rec.Open(Zapyt, Connek, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockOptimistic)
                    Rec.Fields("Status").Value = ""
                    Rec.Fields("Typ").Value = Od2A                 ' co to jest za urządzenie 
                    Rec.Update()
                    Rec.Close()
                    Rec = Nothing
                Else
                    ' With no valid frame, the row's status, date, time and device cells are
                    ' emptied so that no earlier result stays visible.
                    Parametr.CurrentRow.Cells("Status").Value = "" : Parametr.CurrentRow.Cells("Data").Value = ""            'do czyszczenia 
                    Parametr.CurrentRow.Cells("Godzina").Value = "" : Parametr.CurrentRow.Cells("Urzadzenie").Value = ""
                End If
                Connek.Close()
                Connek = Nothing
                Nazwa_urzadzenia.Text = NazwaBR : Nazwa_urzadzenia.Refresh()
                ' TypBR is reset to XX, and only a recognised device code below replaces it.
                ' Unsupported or unknown devices therefore leave XX.
                TypBR = "XX"

                If Od2A = "E4" Then                                             'jesli jest to ramka sprawdzenia parametrów

                    TypBR = "E4"

                    ' Only sub-code 00 in Od5A is handled, shown as DS-2440. Any other E4 sub-code
                    ' leaves every frame hidden, since all were hidden at the start.
                    Select Case Od5A
                        Case "00"
                            ' The frame title joins the reply pieces Od2A to Od5A, a hyphen, then
                            ' Od15A to Od20A.
                            Frame2440.Text = Od2A & Od3A & Od4A & Od5A & "-" & Od15A & Od16A & Od17A & Od18A & Od19A & Od20A 'ramka DS-2440
                            ' This call comes before the controls below are filled from Par2 and
                            ' Par8 to Par15.
                            X_Sprawdz_parametry_uzytkownika()
                            Frame2440.Visible = True
                            Frame2440.Size = (New Point(300, 580))
                            Frame2440.Location = (New Point(528, 180))
                            Frame2440.Visible = True
                            Klawisz_Zmien_IP.Visible = True
                            Parametr.CurrentRow.Cells("Urzadzenie").Value = "DS-2440"
                            ' The list is cleared and refilled with 1 to 9 on each click, so
                            ' repeated selections do not pile up duplicate entries.
                            DS2440_przek.Items.Clear()
                            Dim I As Integer
                            For I = 1 To 9
                                DS2440_przek.Items.Add(I)
                            Next

                            DS2440_przek.Text = Hex_Dec(Par2)
                            If Par5 = "AA" Then
                            Else
                            End If

                            ' FF in the first piece of a pin pair shows an empty pin box.
                            ' Otherwise the two pieces are joined, so Par8 of 12 and Par9 of 34
                            ' show 1234. The same rule applies to the next three pairs.
                            If Par8 = "FF" Then
                                DS2440Ln0pin.Text = ""
                            Else
                                DS2440Ln0pin.Text = Par8 & Par9
                            End If

                            If Par10 = "FF" Then
                                DS2440Ln1pin.Text = ""
                            Else
                                DS2440Ln1pin.Text = Par10 & Par11
                            End If

                            If Par12 = "FF" Then
                                DS2440Ln2pin.Text = ""
                            Else
                                DS2440Ln2pin.Text = Par12 & Par13
                            End If

                            If Par14 = "FF" Then
                                DS2440Ln3pin.Text = ""
                            Else
                                DS2440Ln3pin.Text = Par14 & Par15
                            End If

                            If Par16 = "AA" Then
                            Else
                            End If

                            ' The DS-2440 frame shows only the first four names, Nazwa0 to Nazwa3.
                            DS2440Ln0.Text = Nazwa0 : DS2440Ln0.Visible = True
                            DS2440Ln1.Text = Nazwa1 : DS2440Ln1.Visible = True
                            DS2440Ln2.Text = Nazwa2 : DS2440Ln2.Visible = True
                            DS2440Ln3.Text = Nazwa3 : DS2440Ln3.Visible = True

                    End Select

                Else
                    ' C0 and CD share one frame and differ only in the type code, the caption and
                    ' the device cell text.
                    If Od2A = "C0" Or Od2A = "CD" Then          'jesli jest to ramka sprawdzenia parametrów
                        Frame2400.Visible = True           'ramka dla DS-2400A
                        Frame2400.Size = (New Point(300, 580))
                        Frame2400.Location = (New Point(528, 180))
                        If Od2A = "C0" Then                                     'C0  Dla DS-2400
                            TypBR = "C0"
                            Parametr.CurrentRow.Cells("Urzadzenie").Value = "DS-2400"
                            Frame2400.Text = ("DS-2400")
                        Else
                            If Od2A = "CD" Then                     'CD  Dla DS-2400A
                                TypBR = "CD"
                                Parametr.CurrentRow.Cells("Urzadzenie").Value = "DS-2400A"
                                Frame2400.Text = ("DS-2400A")
                            End If
                        End If

                        DS2400_przek.Items.Clear()
                        Dim I As Integer
                        For I = 1 To 9
                            DS2400_przek.Items.Add(I)
                        Next
                        ' Od11 counts from zero while the list runs from 1 to 9, so an Od11 of 0
                        ' shows 1 and an Od11 of 8 shows 9.
                        DS2400_przek.Text = Od11 + 1

                        DS2400Ln0.Text = Nazwa0 : DS2400Ln0.Refresh()
                        DS2400Ln1.Text = Nazwa1 : DS2400Ln1.Refresh()
                        DS2400Ln2.Text = Nazwa2 : DS2400Ln2.Refresh()
                        DS2400Ln3.Text = Nazwa3 : DS2400Ln3.Refresh()
                        DS2400Ln4.Text = Nazwa4 : DS2400Ln4.Refresh()
                        DS2400Ln5.Text = Nazwa5 : DS2400Ln5.Refresh()
                        DS2400Ln6.Text = Nazwa6 : DS2400Ln6.Refresh()
                        DS2400Ln7.Text = Nazwa7 : DS2400Ln7.Refresh()
                        ' Hex gives uppercase hex with no leading zeros. The box is therefore
                        ' ticked only when Od12 equals 53 (hex 35), and the APB box below only
                        ' when Od13 equals 54 (hex 36).
                        If Hex(Od12) = "35" Then            ' nie uprawniony
                            DS2400_nieupr.Checked = True
                        Else                                        ' nie upoważniony
                            DS2400_nieupr.Checked = False
                        End If
                        If Hex(Od13) = "36" Then          '  APB
                            DS2400_apb.Checked = True
                        Else
                            DS2400_apb.Checked = False
                        End If

                    Else
                        If Od2A = "C1" Then                                 ' Dla DS-2401
                            TypBR = "C1"
                            Frame2401.Visible = True           'ramka dla DS-2401
                            Frame2401.Size = (New Point(300, 580))
                            Frame2401.Location = (New Point(528, 180))
                            Parametr.CurrentRow.Cells("Urzadzenie").Value = "DS-2401"
                            ' The DS-2401S part inside Frame2401 is hidden for a plain DS-2401 and
                            ' shown for code C4.
                            frmDS2401S.Visible = False
                        Else
                            If Od2A = "C4" Then                                 'lub 2401S
                                TypBR = "C4"
                                Frame2401.Visible = True           'ramka dla DS-2401
                                Frame2401.Size = (New Point(300, 580))             'rozmiary
                                Frame2401.Location = (New Point(528, 180))
                                Parametr.CurrentRow.Cells("Urzadzenie").Value = "DS-2401S"
                                frmDS2401S.Visible = True
                                ' The list is rebuilt with 1 to 6 each time. Od12 counts from zero
                                ' against it, so 0 shows 1 and 5 shows 6.
                                DS2401_wyswietlanie.Items.Clear()
                                Dim I As Integer
                                For I = 1 To 6
                                    DS2401_wyswietlanie.Items.Add(I)
                                Next

                                DS2401_wyswietlanie.Text = Od12 + 1

                                ' Par_Rez, read from field Par3, ticks the box only for the exact
                                ' text 3.
                                If Par_Rez = "3" Then
                                    DS2401_przekazniki.Checked = True
                                Else
                                    DS2401_przekazniki.Checked = False
                                End If
                            Else
                                If Od2A = "C5" Then                                 ' Dla DS-2405
                                    TypBR = "C5"
                                    Frame2405.Visible = True           'ramka dla DS-2405
                                    Frame2405.Size = (New Point(300, 580))
                                    Frame2405.Location = (New Point(528, 180))
                                    Parametr.CurrentRow.Cells("Urzadzenie").Value = "DS-2405"
                                    DS2405_przek.Items.Clear()
                                    Dim I As Integer
                                    For I = 1 To 9
                                        DS2405_przek.Items.Add(I)
                                    Next
                                    ' As for DS-2400, the list value is Od11 plus one, and the two
                                    ' boxes test Od12 against 53 and Od13 against 54.
                                    DS2405_przek.Text = Od11 + 1
                                    If Hex(Od12) = "35" Then            ' nie uprawniony
                                        DS2405_nieupr.Checked = True
                                    Else                                        ' nie upoważniony
                                        DS2405_nieupr.Checked = False
                                    End If
                                    If Hex(Od13) = "36" Then          '  APB
                                        DS2405_apb.Checked = True
                                    Else
                                        DS2405_apb.Checked = False
                                    End If
                                Else
                                    If Od2A = "D0" Then                                 '  DS-2500 i DS-2501
                                        ' Recognised but unsupported codes only show a message.
                                        ' The row keeps any OK status, date and time already
                                        ' written, and TypBR stays XX.
                                        MsgBox("Program nie obsługuje urządzeń DS-2500", MsgBoxStyle.Critical, "Zalvanix")
                                    Else
                                        If Od2A = "B8" Then                                 ' DS-2100
                                            MsgBox("Program nie obsługuje urządzeń DS-2100", MsgBoxStyle.Critical, "Zalvanix")

                                        Else
                                            If Od2A = "B3" Then                                 ' DS-1700
                                                MsgBox("Program nie obsługuje urządzeń DS-1700", MsgBoxStyle.Critical, "Zalvanix")

                                            Else
                                                If Od2A = "B0" Then                                 '  CP-4000
                                                    MsgBox("Program nie obsługuje urządzeń CP-4000", MsgBoxStyle.Critical, "Zalvanix")

                                                Else
                                                    If Od2A = "B6" Then                                 'DS-1600
                                                        MsgBox("Program nie obsługuje urządzeń DS-1600", MsgBoxStyle.Critical, "Zalvanix")

                                                    Else
                                                        If Od2A = "B1" Then                                 'DS-2000
                                                            MsgBox("Program nie obsługuje urządzeń DS-2000", MsgBoxStyle.Critical, "Zalvanix")

                                                        Else
                                                            If Od2A = "B5" Then                                 'DS-1000
                                                                MsgBox("Czytnik DS-1000 nie jest obsługiwany przez program", MsgBoxStyle.Critical, "Zalvanix")

                                                            Else
                                                                If Od2A = "C3" Then                                 'DS-2402
                                                                    MsgBox("Program nie obsługuje urządzeń DS-2402", MsgBoxStyle.Critical, "Zalvanix")

                                                                Else
                                                                    If Od2A = "CA" Then                                 'DS-2402A
                                                                        MsgBox("Program nie obsługuje urządzeń DS-2402A", MsgBoxStyle.Critical, "Zalvanix")

                                                                    Else
                                                                        If Od2A = "CB" Then                                 'DS-2402B
                                                                            MsgBox("Program nie obsługuje urządzeń DS-2402B", MsgBoxStyle.Critical, "Zalvanix")

                                                                        Else
                                                                            ' An unknown code clears the row's cells, including
                                                                            ' an OK status already written above for an EB
                                                                            ' frame.
                                                                            Parametr.CurrentRow.Cells("Status").Value = "" : Parametr.CurrentRow.Cells("Data").Value = ""            'do czyszczenia komórek
                                                                            Parametr.CurrentRow.Cells("Godzina").Value = "" : Parametr.CurrentRow.Cells("Urzadzenie").Value = ""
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

        ' The progress bar is reset and, after a one-second pause, the grid is enabled again.
        ' Because errors are skipped, this step is reached on every path, including blocked and
        ' out-of-range lines.
        Tasma.Value = 0
        Refresh()
        Sleep(1000) : Parametr.Enabled = True
    End Sub

End Class
