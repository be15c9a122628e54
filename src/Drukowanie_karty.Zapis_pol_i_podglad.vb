' Stores the card layout set on this form into the foto table and draws an on-screen preview of
' the printed card. Each save handler opens an ADO connection from string_bazy and selects one
' foto row by Num: 0 for the photo, or 9 to 16 for the text field in Otwarte_pole_danych. It
' overwrites Stan and the position, plus the font columns for text fields, then calls
' Wczytywanie_parametrow_drukowania. The font dialog handler only fills the Text boxes and writes
' nothing. Timer1 keeps calling Pokaz_jak_wyglada_karta, which places the photo box and Lab1 to
' Lab16 and sets their fonts through Ustaw_czcionke.
Imports ADODB
Partial Public Class Drukowanie_karty
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Saves the settings panel into the foto row of the one text field being edited: the one of
    ''' 9 to 16 opened last, whose settings the Dane boxes hold. Each click writes only one row.
    ''' </summary>
    Private Sub Klawisz_Dane_Zapisz_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Klawisz_Dane_Zapisz.Click
        ' Any failing step jumps to Blad, so the panel reset and reload below happen only when
        ' the write went through.
        On Error GoTo Blad
        ' A new connection and recordset are made on every click and closed after Update, so no
        ' database state outlives the handler.
        Dim DB As New ADODB.Connection
        Dim Zapytanie As String
        DB.Open(string_bazy)
        Dim RS As New ADODB.Recordset
        RS.ActiveConnection = DB
        '--------------------------9
        If Otwarte_pole_danych = 9 Then
            ' With no wildcard, LIKE '9' matches only rows whose Num is exactly 9. If no such row
            ' exists, the recordset opens at EOF, and the first field assignment raises an error
            ' that goes to Blad.
            Zapytanie = "SELECT * FROM foto WHERE [Num] LIKE '" & 9 & "'"
            ' A dynamic cursor with optimistic locking lets the open recordset be edited in place.
            ' The first row returned is the one changed.
            RS.Open(Zapytanie, DB, CursorTypeEnum.adOpenDynamic,  _
            LockTypeEnum.adLockOptimistic)
            ' Stan stores the check box as the text "1" or "0", so an unchecked field keeps its
            ' position and font row but is marked off.
            If ch9.Checked = True Then
                RS.Fields("Stan").Value = "1"
            Else
                RS.Fields("Stan").Value = "0"
            End If
            ' The Dane boxes go in as raw text. Any error from assigning a value the column cannot
            ' hold jumps to Blad before Update.
            RS.Fields("X").Value = DaneX.Text
            RS.Fields("Y").Value = DaneY.Text
            RS.Fields("Czcionka").Value = DaneFont.Text
            RS.Fields("Wielkosc").Value = DaneSize.Text
            RS.Fields("Styl").Value = DaneStyl.Text
        Else
            '--------------------------10
            If Otwarte_pole_danych = 10 Then
                ' Each branch from 10 to 16 repeats the branch for 9, changing only the Num in the
                ' query and the check box read for Stan.
                Zapytanie = "SELECT * FROM foto WHERE [Num] LIKE '" & 10 & "'"
                RS.Open(Zapytanie, DB, CursorTypeEnum.adOpenDynamic,  _
                LockTypeEnum.adLockOptimistic)
                If ch10.Checked = True Then
                    RS.Fields("Stan").Value = "1"
                Else
                    RS.Fields("Stan").Value = "0"
                End If
                RS.Fields("X").Value = DaneX.Text
                RS.Fields("Y").Value = DaneY.Text
                RS.Fields("Czcionka").Value = DaneFont.Text
                RS.Fields("Wielkosc").Value = DaneSize.Text
                RS.Fields("Styl").Value = DaneStyl.Text
            Else
                '--------------------------11
                If Otwarte_pole_danych = 11 Then
                    Zapytanie = "SELECT * FROM foto WHERE [Num] LIKE '" & 11 & "'"
                    RS.Open(Zapytanie, DB, CursorTypeEnum.adOpenDynamic,  _
                    LockTypeEnum.adLockOptimistic)
                    If ch11.Checked = True Then
                        RS.Fields("Stan").Value = "1"
                    Else
                        RS.Fields("Stan").Value = "0"
                    End If
                    RS.Fields("X").Value = DaneX.Text
                    RS.Fields("Y").Value = DaneY.Text
                    RS.Fields("Czcionka").Value = DaneFont.Text
                    RS.Fields("Wielkosc").Value = DaneSize.Text
                    RS.Fields("Styl").Value = DaneStyl.Text
                Else
                    '--------------------------12
                    If Otwarte_pole_danych = 12 Then
                        Zapytanie = "SELECT * FROM foto WHERE [Num] LIKE '" & 12 & "'"
                        RS.Open(Zapytanie, DB, CursorTypeEnum.adOpenDynamic,  _
                        LockTypeEnum.adLockOptimistic)
                        If ch12.Checked = True Then
                            RS.Fields("Stan").Value = "1"
                        Else
                            RS.Fields("Stan").Value = "0"
                        End If
                        RS.Fields("X").Value = DaneX.Text
                        RS.Fields("Y").Value = DaneY.Text
                        RS.Fields("Czcionka").Value = DaneFont.Text
                        RS.Fields("Wielkosc").Value = DaneSize.Text
                        RS.Fields("Styl").Value = DaneStyl.Text
                    Else
                        '--------------------------13
                        If Otwarte_pole_danych = 13 Then
                            Zapytanie = "SELECT * FROM foto WHERE [Num] LIKE '" & 13 & "'"
                            RS.Open(Zapytanie, DB, CursorTypeEnum.adOpenDynamic,  _
                            LockTypeEnum.adLockOptimistic)
                            If ch13.Checked = True Then
                                RS.Fields("Stan").Value = "1"
                            Else
                                RS.Fields("Stan").Value = "0"
                            End If
                            RS.Fields("X").Value = DaneX.Text
                            RS.Fields("Y").Value = DaneY.Text
                            RS.Fields("Czcionka").Value = DaneFont.Text
                            RS.Fields("Wielkosc").Value = DaneSize.Text
                            RS.Fields("Styl").Value = DaneStyl.Text
                        Else
                            '--------------------------14
                            If Otwarte_pole_danych = 14 Then
                                Zapytanie = "SELECT * FROM foto WHERE [Num] LIKE '" & 14 & "'"
                                RS.Open(Zapytanie, DB, CursorTypeEnum.adOpenDynamic,  _
                                LockTypeEnum.adLockOptimistic)
                                If ch14.Checked = True Then
                                    RS.Fields("Stan").Value = "1"
                                Else
                                    RS.Fields("Stan").Value = "0"
                                End If
                                RS.Fields("X").Value = DaneX.Text
                                RS.Fields("Y").Value = DaneY.Text
                                RS.Fields("Czcionka").Value = DaneFont.Text
                                RS.Fields("Wielkosc").Value = DaneSize.Text
                                RS.Fields("Styl").Value = DaneStyl.Text
                            Else
                                '--------------------------15
                                If Otwarte_pole_danych = 15 Then
                                    Zapytanie = "SELECT * FROM foto WHERE [Num] LIKE '" & 15 & "'"
                                    RS.Open(Zapytanie, DB, CursorTypeEnum.adOpenDynamic,  _
                                    LockTypeEnum.adLockOptimistic)
                                    If ch15.Checked = True Then
                                        RS.Fields("Stan").Value = "1"
                                    Else
                                        RS.Fields("Stan").Value = "0"
                                    End If
                                    RS.Fields("X").Value = DaneX.Text
                                    RS.Fields("Y").Value = DaneY.Text
                                    RS.Fields("Czcionka").Value = DaneFont.Text
                                    RS.Fields("Wielkosc").Value = DaneSize.Text
                                    RS.Fields("Styl").Value = DaneStyl.Text
                                Else
                                    '--------------------------16
                                    If Otwarte_pole_danych = 16 Then
                                        Zapytanie = "SELECT * FROM foto WHERE [Num] LIKE '" & 16 & "'"
                                        RS.Open(Zapytanie, DB, CursorTypeEnum.adOpenDynamic,  _
                                        LockTypeEnum.adLockOptimistic)
                                        If ch16.Checked = True Then
                                            RS.Fields("Stan").Value = "1"
                                        Else
                                            RS.Fields("Stan").Value = "0"
                                        End If
                                        RS.Fields("X").Value = DaneX.Text
                                        RS.Fields("Y").Value = DaneY.Text
                                        RS.Fields("Czcionka").Value = DaneFont.Text
                                        RS.Fields("Wielkosc").Value = DaneSize.Text
                                        RS.Fields("Styl").Value = DaneStyl.Text
                                    End If
                                End If
                            End If
                        End If
                    End If
                End If
            End If
        End If
        ' If Otwarte_pole_danych is outside 9 to 16, no branch opened RS. This Update then raises
        ' an error, Blad shows it, and the panel stays open.
        RS.Update()
        RS.Close()
        ' Closing the recordset before the connection frees the row before the connection goes
        ' away.
        DB.Close()
        '*************************************************************************
        T9.BackColor = SystemColors.Control
        ' All eight highlights are cleared, not just the saved one, so the handler does not need
        ' to track which box was coloured.
        T10.BackColor = SystemColors.Control
        T11.BackColor = SystemColors.Control
        T12.BackColor = SystemColors.Control
        T13.BackColor = SystemColors.Control
        T14.BackColor = SystemColors.Control
        T15.BackColor = SystemColors.Control
        T16.BackColor = SystemColors.Control
        ' Hiding the panel and disabling T9 to T16 returns the form to having no field under edit.
        frmDane.Visible = False
        T9.Enabled = False
        T9.ReadOnly = True
        T10.Enabled = False
        T10.ReadOnly = True
        T11.Enabled = False
        T11.ReadOnly = True
        T12.Enabled = False
        T12.ReadOnly = True
        T13.Enabled = False
        T13.ReadOnly = True
        T14.Enabled = False
        T14.ReadOnly = True
        T15.Enabled = False
        T15.ReadOnly = True
        T16.Enabled = False
        T16.ReadOnly = True
        ' This runs only after the row is written and the connection closed, so it reads the table
        ' with this save already in it.
        Wczytywanie_parametrow_drukowania()
        Exit Sub
Blad:
        MsgBox(Err.Description, MsgBoxStyle.Exclamation)
    End Sub

    ''' <summary>
    ''' Opens the photo settings panel. Its values are saved by Klawisz_Zdjecie_Zapisz_Click.
    ''' </summary>
    Private Sub K0_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles K0.Click
        On Error Resume Next
        frmZdjecie.Visible = True
    End Sub

    ''' <summary>
    ''' Saves the photo panel into the foto row whose Num is 0. Only Stan and the position are
    ''' written, because the photo has no font.
    ''' </summary>
    Private Sub Klawisz_Zdjecie_Zapisz_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Klawisz_Zdjecie_Zapisz.Click
        On Error GoTo Blad
        ' The panel is hidden before the database is touched. If the write fails, it stays hidden
        ' and only the message box reports the error.
        frmZdjecie.Visible = False
        Dim DB As New ADODB.Connection
        Dim Zapytanie As String
        DB.Open(string_bazy)
        Dim RS As New ADODB.Recordset
        RS.ActiveConnection = DB
        ' Num 0 is the photo row, kept apart from the text rows 9 to 16 written by
        ' Klawisz_Dane_Zapisz_Click.
        Zapytanie = "SELECT * FROM foto WHERE [Num] LIKE '" & 0 & "'"
        RS.Open(Zapytanie, DB, CursorTypeEnum.adOpenDynamic,  _
        LockTypeEnum.adLockOptimistic)
        If ch0.Checked = True Then
            RS.Fields("Stan").Value = "1"
        Else
            RS.Fields("Stan").Value = "0"
        End If
        ' ZdjecieX and ZdjecieY are written as text, as in the text-field save. A failing
        ' assignment or Update goes to Blad.
        RS.Fields("X").Value = ZdjecieX.Text
        RS.Fields("Y").Value = ZdjecieY.Text
        RS.Update()
        RS.Close()
        DB.Close()
        ' Reloading after the write keeps the preview position in line with what is stored.
        Wczytywanie_parametrow_drukowania()
        Exit Sub
Blad:
        MsgBox(Err.Description, MsgBoxStyle.Exclamation)
    End Sub

    ''' <summary>
    ''' Copies the font chosen in the Czcionka dialog into the TextFont, TextSize and TextStyl boxes
    ''' of the text panel. Nothing is saved here.
    ''' </summary>
    Private Sub Klawisz_Tekst_Czcionka_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Klawisz_Tekst_Czcionka.Click
        On Error Resume Next
        If Czcionka.ShowDialog() = Windows.Forms.DialogResult.OK Then
            TextFont.Text = Czcionka.Font.Name
            ' CStr formats with the current culture, so a 10.5 point size can appear as "10.5" or
            ' "10,5" depending on the system settings.
            TextSize.Text = CStr(Czcionka.Font.Size)
            ' Only boldness is kept. A Bold Italic choice becomes "Bold", and Italic alone becomes
            ' "Regular".
            If Czcionka.Font.Bold = True Then
                TextStyl.Text = "Bold"
            Else
                TextStyl.Text = "Regular"
            End If
        Else
            ' Cancelling the dialog also closes the text panel and clears the highlight on T1 to
            ' T8, leaving no field under edit.
            T1.BackColor = SystemColors.Control
            T2.BackColor = SystemColors.Control
            T3.BackColor = SystemColors.Control
            T4.BackColor = SystemColors.Control
            T5.BackColor = SystemColors.Control
            T6.BackColor = SystemColors.Control
            T7.BackColor = SystemColors.Control
            T8.BackColor = SystemColors.Control
            frmTekst.Visible = False
        End If
    End Sub

    ''' <summary>
    ''' Rebuilds the preview of the card from the check boxes and stored layout values. Each element
    ''' is shown only when its own check box and Karta_Wszystko are both ticked.
    ''' </summary>
    Private Sub Pokaz_jak_wyglada_karta()
        On Error Resume Next
        ' With Karta_Wszystko unticked, the Else branch hides every preview element, whatever its
        ' own check box says.
        If Karta_Wszystko.Checked = True Then
            If ch0.Checked = True Then
                Karta_foto.Visible = True
                ' Stored coordinates are scaled by 5 to give pixels. CInt rounds halves to even,
                ' so X0 = 3 and Y0 = 4.5 give Point(15, 22), because 22.5 rounds to 22.
                Karta_foto.Location = New Point(CInt(X0 * 5), CInt(Y0 * 5))
                ' The photo box always gets a fixed 105 by 140 pixel size. Only its position comes
                ' from the stored values.
                Karta_foto.Size = New Size(105, 140)
            Else
                Karta_foto.Visible = False
            End If
            If ch1.Checked = True Then
                Lab1.Visible = True
                Lab1.Location = New Point(CInt(X1 * 5), CInt(Y1 * 5))
                ' Errors here, such as a zero size, return to this procedure's Resume Next. The
                ' label then keeps its previous font, and the text below is still set.
                Ustaw_czcionke(Lab1, Font1, Size1, Styl1)
                ' The label shows the current text of T1 rather than a stored value, so typing in
                ' T1 appears on the next pass.
                Lab1.Text = T1.Text
            Else
                Lab1.Visible = False
            End If
            If ch2.Checked = True Then
                Lab2.Visible = True
                Lab2.Location = New Point(CInt(X2 * 5), CInt(Y2 * 5))
                Ustaw_czcionke(Lab2, Font2, Size2, Styl2)
                Lab2.Text = T2.Text
            Else
                Lab2.Visible = False
            End If
            If ch3.Checked = True Then
                Lab3.Visible = True
                Lab3.Location = New Point(CInt(X3 * 5), CInt(Y3 * 5))
                Ustaw_czcionke(Lab3, Font3, Size3, Styl3)
                Lab3.Text = T3.Text
            Else
                Lab3.Visible = False
            End If
            If ch4.Checked = True Then
                Lab4.Visible = True
                Lab4.Location = New Point(CInt(X4 * 5), CInt(Y4 * 5))
                Ustaw_czcionke(Lab4, Font4, Size4, Styl4)
                Lab4.Text = T4.Text
            Else
                Lab4.Visible = False
            End If
            If ch5.Checked = True Then
                Lab5.Visible = True
                Lab5.Location = New Point(CInt(X5 * 5), CInt(Y5 * 5))
                Ustaw_czcionke(Lab5, Font5, Size5, Styl5)
                Lab5.Text = T5.Text
            Else
                Lab5.Visible = False
            End If
            If ch6.Checked = True Then
                Lab6.Visible = True
                Lab6.Location = New Point(CInt(X6 * 5), CInt(Y6 * 5))
                Ustaw_czcionke(Lab6, Font6, Size6, Styl6)
                Lab6.Text = T6.Text
            Else
                Lab6.Visible = False
            End If
            If ch7.Checked = True Then
                Lab7.Visible = True
                Lab7.Location = New Point(CInt(X7 * 5), CInt(Y7 * 5))
                Ustaw_czcionke(Lab7, Font7, Size7, Styl7)
                Lab7.Text = T7.Text
            Else
                Lab7.Visible = False
            End If
            If ch8.Checked = True Then
                Lab8.Visible = True
                Lab8.Location = New Point(CInt(X8 * 5), CInt(Y8 * 5))
                Ustaw_czcionke(Lab8, Font8, Size8, Styl8)
                Lab8.Text = T8.Text
            Else
                Lab8.Visible = False
            End If
            If ch9.Checked = True Then
                Lab9.Visible = True
                Lab9.Location = New Point(CInt(X9 * 5), CInt(Y9 * 5))
                Ustaw_czcionke(Lab9, Font9, Size9, Styl9)
                Lab9.Text = T9.Text
            Else
                Lab9.Visible = False
            End If
            If ch10.Checked = True Then
                Lab10.Visible = True
                Lab10.Location = New Point(CInt(X10 * 5), CInt(Y10 * 5))
                Ustaw_czcionke(Lab10, Font10, Size10, Styl10)
                Lab10.Text = T10.Text
            Else
                Lab10.Visible = False
            End If
            If ch11.Checked = True Then
                Lab11.Visible = True
                Lab11.Location = New Point(CInt(X11 * 5), CInt(Y11 * 5))
                Ustaw_czcionke(Lab11, Font11, Size11, Styl11)
                Lab11.Text = T11.Text
            Else
                Lab11.Visible = False
            End If
            If ch12.Checked = True Then
                Lab12.Visible = True
                Lab12.Location = New Point(CInt(X12 * 5), CInt(Y12 * 5))
                Ustaw_czcionke(Lab12, Font12, Size12, Styl12)
                Lab12.Text = T12.Text
            Else
                Lab12.Visible = False
            End If
            If ch13.Checked = True Then
                Lab13.Visible = True
                Lab13.Location = New Point(CInt(X13 * 5), CInt(Y13 * 5))
                Ustaw_czcionke(Lab13, Font13, Size13, Styl13)
                Lab13.Text = T13.Text
            Else
                Lab13.Visible = False
            End If
            If ch14.Checked = True Then
                Lab14.Visible = True
                Lab14.Location = New Point(CInt(X14 * 5), CInt(Y14 * 5))
                Ustaw_czcionke(Lab14, Font14, Size14, Styl14)
                Lab14.Text = T14.Text
            Else
                Lab14.Visible = False
            End If
            If ch15.Checked = True Then
                Lab15.Visible = True
                Lab15.Location = New Point(CInt(X15 * 5), CInt(Y15 * 5))
                Ustaw_czcionke(Lab15, Font15, Size15, Styl15)
                Lab15.Text = T15.Text
            Else
                Lab15.Visible = False
            End If
            If ch16.Checked = True Then
                Lab16.Visible = True
                Lab16.Location = New Point(CInt(X16 * 5), CInt(Y16 * 5))
                Ustaw_czcionke(Lab16, Font16, Size16, Styl16)
                Lab16.Text = T16.Text
            Else
                Lab16.Visible = False
            End If
        Else
            Karta_foto.Visible = False
            Lab1.Visible = False
            Lab2.Visible = False
            Lab3.Visible = False
            Lab4.Visible = False
            Lab5.Visible = False
            Lab6.Visible = False
            Lab7.Visible = False
            Lab8.Visible = False
            Lab9.Visible = False
            Lab10.Visible = False
            Lab11.Visible = False
            Lab12.Visible = False
            Lab13.Visible = False
            Lab14.Visible = False
            Lab15.Visible = False
            Lab16.Visible = False
        End If
        ' Refresh repaints at once, so moved or resized labels do not leave their old images on
        ' screen.
        Refresh()
    End Sub

    ''' <summary>
    ''' Applies a font to a preview label, built from the name, size and style text kept for that
    ''' field. It does nothing when the label already shows that exact font.
    ''' </summary>
    Private Sub Ustaw_czcionke(ByVal Etykieta As Label, ByVal Nazwa As String, ByVal Wielkosc As Single, ByVal Styl As String)
        Dim Styl_czcionki As FontStyle = FontStyle.Regular
        ' The comparison is case-sensitive, so only the exact text "Bold" gives bold. "bold" or an
        ' empty string gives Regular.
        If Styl = "Bold" Then Styl_czcionki = FontStyle.Bold
        Dim Stara As Font = Etykieta.Font
        ' Leaving early when nothing changed matters because the timer calls this for every
        ' visible label on each tick. Without it, a new Font would be created and the old one
        ' disposed every time.
        If Stara.Name = Nazwa AndAlso Stara.Size = Wielkosc AndAlso Stara.Style = Styl_czcionki Then Exit Sub
        ' A size of zero or less, or a null name, makes the Font constructor throw. Since there is
        ' no handler here, the error passes to the caller's Resume Next.
        Etykieta.Font = New Font(Nazwa, Wielkosc, Styl_czcionki)
        ' A label with no font of its own reports its parent's font. Disposing that would break
        ' the form's own font, so only a font this procedure set earlier is disposed.
        If Stara IsNot Etykieta.Parent.Font Then Stara.Dispose()
    End Sub

    ''' <summary>
    ''' Each tick rebuilds the preview from the current check boxes and T box texts, so edits show
    ''' within one timer interval.
    ''' </summary>
    Private Sub Timer1_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        On Error Resume Next
        Pokaz_jak_wyglada_karta()
        Refresh()
    End Sub

End Class
