' Lets the user choose which fields appear on a printed card and edit each field's position, font,
' size, style and text, storing every setting as a row of the foto table. The save-settings
' handler walks the table's rows in the order they are returned and writes one checkbox state per
' row, plus the card orientation on the first row. The K1–K8 handlers open one text field and
' K9–K16 one data field: each records the open field's number in Otwarte_pole_tekstu or
' Otwarte_pole_danych and copies that field's stored values into edit boxes shared by all fields
' of its group. The text-save handler writes those boxes back to the row whose Num matches the
' open field, then resets every text box and calls Wczytywanie_parametrow_drukowania. Every
' handler runs under On Error Resume Next, so a failing statement is skipped silently and the next
' one runs.
Partial Public Class Drukowanie_karty
    Inherits System.Windows.Forms.Form

    Private Sub Klawisz_Zapisz_ustawienia_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Klawisz_Zapisz_ustawienia.Click
        ' Under Resume Next a failed open, a missing column or running past the last row only
        ' skips the failing statements, so the method carries on to the confirmation message
        ' whatever happened.
        On Error Resume Next
        Dim con3 As New ADODB.Connection    'zapisanie do bazy
        con3.Open(string_bazy)
        Dim rs3 As New ADODB.Recordset
        rs3.ActiveConnection = con3
        Dim zap As String
        ' There is no WHERE or ORDER BY, so the mapping of checkboxes to rows depends entirely on
        ' the order the rows come back. The first row goes to ch0, the second to ch1, and so on up
        ' to ch16, which is 17 rows in all.
        zap = "SELECT * FROM foto"
        ' A static cursor with optimistic locking gives an updatable recordset that can be stepped
        ' through with MoveNext.
        rs3.Open(zap, con3, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockOptimistic)

        ' Only the first row also gets the card orientation in Styl: "pozioma" when Karta_pozioma
        ' is checked, otherwise "pionowa". On the rows edited by the text-save handler, the same
        ' Styl column holds a text style instead.
        If ch0.Checked = True Then
            ' Stan is stored as the text "1" or "0", not as a boolean.
            rs3("Stan").Value = "1"
        Else
            rs3("Stan").Value = "0"
        End If
        If Karta_pozioma.Checked = True Then
            rs3("Styl").Value = "pozioma"
        Else
            rs3("Styl").Value = "pionowa"
        End If

        ' In ADO, moving off a row that has pending edits makes the recordset save those edits
        ' first. Each MoveNext therefore commits the previous checkbox's value before the next one
        ' is written.
        rs3.MoveNext()
        If ch1.Checked = True Then
            rs3("Stan").Value = "1"
        Else
            rs3("Stan").Value = "0"
        End If
        rs3.MoveNext()
        If ch2.Checked = True Then
            rs3("Stan").Value = "1"
        Else
            rs3("Stan").Value = "0"
        End If
        rs3.MoveNext()
        If ch3.Checked = True Then
            rs3("Stan").Value = "1"
        Else
            rs3("Stan").Value = "0"
        End If
        rs3.MoveNext()
        If ch4.Checked = True Then
            rs3("Stan").Value = "1"
        Else
            rs3("Stan").Value = "0"
        End If
        rs3.MoveNext()
        If ch5.Checked = True Then
            rs3("Stan").Value = "1"
        Else
            rs3("Stan").Value = "0"
        End If
        rs3.MoveNext()
        If ch6.Checked = True Then
            rs3("Stan").Value = "1"
        Else
            rs3("Stan").Value = "0"
        End If
        rs3.MoveNext()
        If ch7.Checked = True Then
            rs3("Stan").Value = "1"
        Else
            rs3("Stan").Value = "0"
        End If
        rs3.MoveNext()
        If ch8.Checked = True Then
            rs3("Stan").Value = "1"
        Else
            rs3("Stan").Value = "0"
        End If
        rs3.MoveNext()
        If ch9.Checked = True Then
            rs3("Stan").Value = "1"
        Else
            rs3("Stan").Value = "0"
        End If
        rs3.MoveNext()
        If ch10.Checked = True Then
            rs3("Stan").Value = "1"
        Else
            rs3("Stan").Value = "0"
        End If
        rs3.MoveNext()
        If ch11.Checked = True Then
            rs3("Stan").Value = "1"
        Else
            rs3("Stan").Value = "0"
        End If
        rs3.MoveNext()
        If ch12.Checked = True Then
            rs3("Stan").Value = "1"
        Else
            rs3("Stan").Value = "0"
        End If
        rs3.MoveNext()
        If ch13.Checked = True Then
            rs3("Stan").Value = "1"
        Else
            rs3("Stan").Value = "0"
        End If
        rs3.MoveNext()
        If ch14.Checked = True Then
            rs3("Stan").Value = "1"
        Else
            rs3("Stan").Value = "0"
        End If

        ' If the table has fewer rows than checkboxes, MoveNext reaches EOF. The remaining field
        ' writes then fail and are skipped, and those states are lost without any warning.
        rs3.MoveNext()
        If ch15.Checked = True Then
            rs3("Stan").Value = "1"
        Else
            rs3("Stan").Value = "0"
        End If
        rs3.MoveNext()
        If ch16.Checked = True Then
            rs3("Stan").Value = "1"
        Else
            rs3("Stan").Value = "0"
        End If

        ' This explicit Update is needed only for the last row (ch16), because no later MoveNext
        ' commits it.
        rs3.Update()
        rs3.Close()
        con3.Close()
        ' The message appears even when the open or some of the writes failed, because errors are
        ' suppressed.
        MsgBox("Ustawienia zostały zapisane", MsgBoxStyle.OkOnly + MsgBoxStyle.Information, "Zalvanix")
    End Sub
    Private Sub TabTlo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TabTlo.Click
        On Error Resume Next
        TabTlo.Enabled = True
        TabTlo.RowsDefaultCellStyle.SelectionBackColor = Color.Yellow
        TabTlo.RowsDefaultCellStyle.SelectionForeColor = Color.Black
        ' The background file name comes from the Tlo column of the clicked row and is kept in
        ' KolorTla. If there is no current row, the statement fails and the previous value stays.
        KolorTla = TabTlo.CurrentRow.Cells("Tlo").Value
        ' The image path is FolderPlikow & "/TLO/" & name. If the file does not exist, FromFile
        ' throws, the error is skipped and the old background remains on screen.
        Karta_tlo.Image = Image.FromFile(FolderPlikow & "/TLO/" & KolorTla)

        'wyświetlenie zdjecia ###########################################
        If Karta_Wszystko.Checked = True Then
            Karta_foto.Visible = True
            ' Dir returns a non-empty name only when the file exists, so the photo is loaded only
            ' if it is present. Otherwise the previous image stays in Karta_foto.
            If Len(Dir(FolderPlikow & "/Foto/" & NazwaZdjecia)) > 0 Then
                Karta_foto.Image = Image.FromFile(FolderPlikow & "/Foto/" & NazwaZdjecia)
            End If
        Else
            ' With Karta_Wszystko unchecked, the photo is hidden and its image cleared, so the
            ' preview shows the background only.
            Karta_foto.Visible = False
            Karta_foto.Image = Nothing
        End If
        '###################################################################
        Pokaz_jak_wyglada_karta()
        Me.Refresh()
    End Sub
    Private Sub K1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles K1.Click
        On Error Resume Next
        ' Storing 1 here tells Klawisz_Teksty_Zapisz to save the row with Num 1 and to take the
        ' text from T1. Clicking another K button replaces this number, so only the most recently
        ' opened field is saved.
        Otwarte_pole_tekstu = 1
        T1.BackColor = Color.Yellow
        frmTekst.Visible = True
        T1.ReadOnly = False
        T1.Enabled = True
        ' TextX, TextY, TextFont, TextSize and TextStyl are shared by all eight text fields.
        ' Opening another field overwrites them with that field's stored values.
        TextX.Text = CStr(X1)
        TextY.Text = CStr(Y1)
        TextFont.Text = Font1
        TextSize.Text = CStr(Size1)
        TextStyl.Text = Styl1
    End Sub
    Private Sub K2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles K2.Click
        On Error Resume Next
        ' Same as K1_Click, but for field 2: it opens T2 and loads X2..Styl2 into the shared
        ' boxes.
        Otwarte_pole_tekstu = 2
        T2.BackColor = Color.Yellow
        frmTekst.Visible = True
        T2.ReadOnly = False
        T2.Enabled = True
        TextX.Text = CStr(X2)
        TextY.Text = CStr(Y2)
        TextFont.Text = Font2
        TextSize.Text = CStr(Size2)
        TextStyl.Text = Styl2
    End Sub
    Private Sub K3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles K3.Click
        On Error Resume Next
        Otwarte_pole_tekstu = 3
        T3.BackColor = Color.Yellow
        frmTekst.Visible = True
        T3.ReadOnly = False
        T3.Enabled = True
        TextX.Text = CStr(X3)
        TextY.Text = CStr(Y3)
        TextFont.Text = Font3
        TextSize.Text = CStr(Size3)
        TextStyl.Text = Styl3
    End Sub
    Private Sub K4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles K4.Click
        On Error Resume Next
        Otwarte_pole_tekstu = 4
        T4.BackColor = Color.Yellow
        frmTekst.Visible = True
        T4.ReadOnly = False
        T4.Enabled = True
        TextX.Text = CStr(X4)
        TextY.Text = CStr(Y4)
        TextFont.Text = Font4
        TextSize.Text = CStr(Size4)
        TextStyl.Text = Styl4
    End Sub
    Private Sub K5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles K5.Click
        On Error Resume Next
        Otwarte_pole_tekstu = 5
        T5.BackColor = Color.Yellow
        frmTekst.Visible = True
        T5.ReadOnly = False
        T5.Enabled = True
        TextX.Text = CStr(X5)
        TextY.Text = CStr(Y5)
        TextFont.Text = Font5
        TextSize.Text = CStr(Size5)
        TextStyl.Text = Styl5
    End Sub
    Private Sub K6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles K6.Click
        On Error Resume Next
        ' Same pattern for field 6: the save handler will write the row with Num 6 from T6 and the
        ' shared boxes.
        Otwarte_pole_tekstu = 6
        T6.BackColor = Color.Yellow
        frmTekst.Visible = True
        T6.ReadOnly = False
        T6.Enabled = True
        TextX.Text = CStr(X6)
        TextY.Text = CStr(Y6)
        TextFont.Text = Font6
        TextSize.Text = CStr(Size6)
        TextStyl.Text = Styl6
    End Sub
    Private Sub K7_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles K7.Click
        On Error Resume Next
        Otwarte_pole_tekstu = 7
        T7.BackColor = Color.Yellow
        frmTekst.Visible = True
        T7.ReadOnly = False
        T7.Enabled = True
        TextX.Text = CStr(X7)
        TextY.Text = CStr(Y7)
        TextFont.Text = Font7
        TextSize.Text = CStr(Size7)
        TextStyl.Text = Styl7
    End Sub
    Private Sub K8_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles K8.Click
        On Error Resume Next
        ' Same pattern for the last text field: the save handler will use the row with Num 8 and
        ' T8.
        Otwarte_pole_tekstu = 8
        T8.BackColor = Color.Yellow
        frmTekst.Visible = True
        T8.ReadOnly = False
        T8.Enabled = True
        TextX.Text = CStr(X8)
        TextY.Text = CStr(Y8)
        TextFont.Text = Font8
        TextSize.Text = CStr(Size8)
        TextStyl.Text = Styl8
    End Sub
    Private Sub Klawisz_Teksty_Zapisz_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Klawisz_Teksty_Zapisz.Click
        On Error Resume Next
        '******************* Zapisanie wpisanego tekstu do bazy
        Dim con3 As New ADODB.Connection    'zapisanie do bazy
        con3.Open(string_bazy)
        Dim rs3 As New ADODB.Recordset
        rs3.ActiveConnection = con3
        Dim zap As String
        ' Only one field is saved per click: the one opened last, whose settings the edit boxes
        ' hold. Other fields opened before it are closed below without being saved.
        If Otwarte_pole_tekstu = 1 Then
            ' The number is concatenated into a quoted string. Because LIKE '1' contains no
            ' wildcards, it matches only a Num equal to 1. If no row matches, the recordset is
            ' empty, the field writes fail and nothing is saved.
            zap = "SELECT * FROM foto WHERE [Num] LIKE '" & 1 & "'"
            rs3.Open(zap, con3, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockOptimistic)
            ' The checkbox state is saved together with the field settings. Stan for this row is
            ' therefore written both here and by the save-settings handler, and the most recent
            ' save wins.
            If ch1.Checked = True Then
                rs3("Stan").Value = "1"
            Else
                rs3("Stan").Value = "0"
            End If
            ' X, Y and the size are written as the raw text of the boxes, with no numeric check in
            ' this method. The database decides whether the values are accepted.
            rs3("X").Value = TextX.Text
            rs3("Y").Value = TextY.Text
            rs3("Czcionka").Value = TextFont.Text
            rs3("Wielkosc").Value = TextSize.Text
            rs3("Styl").Value = TextStyl.Text
            ' The field's visible text is taken from its own box, T1, not from the shared edit
            ' boxes.
            rs3("Tekst").Value = T1.Text
        ElseIf Otwarte_pole_tekstu = 2 Then
            zap = "SELECT * FROM foto WHERE [Num] LIKE '" & 2 & "'"
            rs3.Open(zap, con3, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockOptimistic)
            If ch2.Checked = True Then
                rs3("Stan").Value = "1"
            Else
                rs3("Stan").Value = "0"
            End If
            rs3("X").Value = TextX.Text
            rs3("Y").Value = TextY.Text
            rs3("Czcionka").Value = TextFont.Text
            rs3("Wielkosc").Value = TextSize.Text
            rs3("Styl").Value = TextStyl.Text
            rs3("Tekst").Value = T2.Text
        ElseIf Otwarte_pole_tekstu = 3 Then
            zap = "SELECT * FROM foto WHERE [Num] LIKE '" & 3 & "'"
            rs3.Open(zap, con3, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockOptimistic)
            If ch3.Checked = True Then
                rs3("Stan").Value = "1"
            Else
                rs3("Stan").Value = "0"
            End If
            rs3("X").Value = TextX.Text
            rs3("Y").Value = TextY.Text
            rs3("Czcionka").Value = TextFont.Text
            rs3("Wielkosc").Value = TextSize.Text
            rs3("Styl").Value = TextStyl.Text
            rs3("Tekst").Value = T3.Text
        ElseIf Otwarte_pole_tekstu = 4 Then
            zap = "SELECT * FROM foto WHERE [Num] LIKE '" & 4 & "'"
            rs3.Open(zap, con3, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockOptimistic)
            If ch4.Checked = True Then
                rs3("Stan").Value = "1"
            Else
                rs3("Stan").Value = "0"
            End If
            rs3("X").Value = TextX.Text
            rs3("Y").Value = TextY.Text
            rs3("Czcionka").Value = TextFont.Text
            rs3("Wielkosc").Value = TextSize.Text
            rs3("Styl").Value = TextStyl.Text
            rs3("Tekst").Value = T4.Text
        ElseIf Otwarte_pole_tekstu = 5 Then
            zap = "SELECT * FROM foto WHERE [Num] LIKE '" & 5 & "'"
            rs3.Open(zap, con3, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockOptimistic)
            If ch5.Checked = True Then
                rs3("Stan").Value = "1"
            Else
                rs3("Stan").Value = "0"
            End If
            rs3("X").Value = TextX.Text
            rs3("Y").Value = TextY.Text
            rs3("Czcionka").Value = TextFont.Text
            rs3("Wielkosc").Value = TextSize.Text
            rs3("Styl").Value = TextStyl.Text
            rs3("Tekst").Value = T5.Text
        ElseIf Otwarte_pole_tekstu = 6 Then
            zap = "SELECT * FROM foto WHERE [Num] LIKE '" & 6 & "'"
            rs3.Open(zap, con3, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockOptimistic)
            If ch6.Checked = True Then
                rs3("Stan").Value = "1"
            Else
                rs3("Stan").Value = "0"
            End If
            rs3("X").Value = TextX.Text
            rs3("Y").Value = TextY.Text
            rs3("Czcionka").Value = TextFont.Text
            rs3("Wielkosc").Value = TextSize.Text
            rs3("Styl").Value = TextStyl.Text
            rs3("Tekst").Value = T6.Text
        ElseIf Otwarte_pole_tekstu = 7 Then
            zap = "SELECT * FROM foto WHERE [Num] LIKE '" & 7 & "'"
            rs3.Open(zap, con3, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockOptimistic)
            If ch7.Checked = True Then
                rs3("Stan").Value = "1"
            Else
                rs3("Stan").Value = "0"
            End If
            rs3("X").Value = TextX.Text
            rs3("Y").Value = TextY.Text
            rs3("Czcionka").Value = TextFont.Text
            rs3("Wielkosc").Value = TextSize.Text
            rs3("Styl").Value = TextStyl.Text
            rs3("Tekst").Value = T7.Text
        ElseIf Otwarte_pole_tekstu = 8 Then
            zap = "SELECT * FROM foto WHERE [Num] LIKE '" & 8 & "'"
            rs3.Open(zap, con3, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockOptimistic)
            If ch8.Checked = True Then
                rs3("Stan").Value = "1"
            Else
                rs3("Stan").Value = "0"
            End If
            rs3("X").Value = TextX.Text
            rs3("Y").Value = TextY.Text
            rs3("Czcionka").Value = TextFont.Text
            rs3("Wielkosc").Value = TextSize.Text
            rs3("Styl").Value = TextStyl.Text
            rs3("Tekst").Value = T8.Text
        End If
        ' If no field was opened, rs3 was never opened, so this Update and the Close after it
        ' fail and are skipped under On Error Resume Next.
        rs3.Update()
        rs3.Close()
        con3.Close()
        ' All eight boxes are reset, not just the saved one. Any field opened earlier and not
        ' saved also loses its yellow highlight and, below, its editability.
        T1.BackColor = SystemColors.Control
        T2.BackColor = SystemColors.Control
        T3.BackColor = SystemColors.Control
        T4.BackColor = SystemColors.Control
        T5.BackColor = SystemColors.Control
        T6.BackColor = SystemColors.Control
        T7.BackColor = SystemColors.Control
        T8.BackColor = SystemColors.Control
        T1.Enabled = False
        T1.ReadOnly = True
        T2.Enabled = False
        T2.ReadOnly = True
        T3.Enabled = False
        T3.ReadOnly = True
        T4.Enabled = False
        T4.ReadOnly = True
        T5.Enabled = False
        T5.ReadOnly = True
        T6.Enabled = False
        T6.ReadOnly = True
        T7.Enabled = False
        T7.ReadOnly = True
        T8.Enabled = False
        T8.ReadOnly = True
        ' The panel is hidden only after the database has been closed. After that,
        ' Wczytywanie_parametrow_drukowania is called.
        frmTekst.Visible = False
        '********* Wczytanie ustawień
        Wczytywanie_parametrow_drukowania()
    End Sub
    Private Sub K9_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles K9.Click
        On Error Resume Next
        ' Data fields use their own marker, Otwarte_pole_danych, and their own panel, frmDane,
        ' kept separate from the text-field state. Unlike the text fields, T9 is only enabled and
        ' highlighted; its ReadOnly setting is left unchanged.
        Otwarte_pole_danych = 9
        frmDane.Visible = True
        T9.Enabled = True
        T9.BackColor = Color.Yellow
        ' The panel's shared boxes DaneX, DaneY, DaneFont, DaneSize and DaneStyl are filled from
        ' X9..Styl9, replacing whatever the previously opened data field left there.
        DaneX.Text = CStr(X9)
        DaneY.Text = CStr(Y9)
        DaneFont.Text = Font9
        DaneSize.Text = CStr(Size9)
        DaneStyl.Text = Styl9
    End Sub
    Private Sub K10_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles K10.Click
        On Error Resume Next
        ' Same as K9_Click for data field 10: it enables T10 and loads X10..Styl10.
        Otwarte_pole_danych = 10
        frmDane.Visible = True
        T10.Enabled = True
        T10.BackColor = Color.Yellow
        DaneX.Text = CStr(X10)
        DaneY.Text = CStr(Y10)
        DaneFont.Text = Font10
        DaneSize.Text = CStr(Size10)
        DaneStyl.Text = Styl10
    End Sub
    Private Sub K11_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles K11.Click
        On Error Resume Next
        Otwarte_pole_danych = 11
        frmDane.Visible = True
        T11.Enabled = True
        T11.BackColor = Color.Yellow
        DaneX.Text = CStr(X11)
        DaneY.Text = CStr(Y11)
        DaneFont.Text = Font11
        DaneSize.Text = CStr(Size11)
        DaneStyl.Text = Styl11
    End Sub
    Private Sub K12_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles K12.Click
        On Error Resume Next
        Otwarte_pole_danych = 12
        frmDane.Visible = True
        T12.Enabled = True
        T12.BackColor = Color.Yellow
        DaneX.Text = CStr(X12)
        DaneY.Text = CStr(Y12)
        DaneFont.Text = Font12
        DaneSize.Text = CStr(Size12)
        DaneStyl.Text = Styl12
    End Sub
    Private Sub K13_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles K13.Click
        On Error Resume Next
        ' Same pattern for data field 13, using the values X13..Styl13.
        Otwarte_pole_danych = 13
        frmDane.Visible = True
        T13.Enabled = True
        T13.BackColor = Color.Yellow
        DaneX.Text = CStr(X13)
        DaneY.Text = CStr(Y13)
        DaneFont.Text = Font13
        DaneSize.Text = CStr(Size13)
        DaneStyl.Text = Styl13
    End Sub
    Private Sub K14_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles K14.Click
        On Error Resume Next
        Otwarte_pole_danych = 14
        frmDane.Visible = True
        T14.Enabled = True
        T14.BackColor = Color.Yellow
        DaneX.Text = CStr(X14)
        DaneY.Text = CStr(Y14)
        DaneFont.Text = Font14
        DaneSize.Text = CStr(Size14)
        DaneStyl.Text = Styl14
    End Sub
    Private Sub K15_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles K15.Click
        On Error Resume Next
        Otwarte_pole_danych = 15
        frmDane.Visible = True
        T15.Enabled = True
        T15.BackColor = Color.Yellow
        DaneX.Text = CStr(X15)
        DaneY.Text = CStr(Y15)
        DaneFont.Text = Font15
        DaneSize.Text = CStr(Size15)
        DaneStyl.Text = Styl15
    End Sub
    Private Sub K16_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles K16.Click
        On Error Resume Next
        ' Same pattern for the last data field, 16. As with the others, the stored position is
        ' converted to text with CStr before being shown.
        Otwarte_pole_danych = 16
        frmDane.Visible = True
        T16.Enabled = True
        T16.BackColor = Color.Yellow
        DaneX.Text = CStr(X16)
        DaneY.Text = CStr(Y16)
        DaneFont.Text = Font16
        DaneSize.Text = CStr(Size16)
        DaneStyl.Text = Styl16
    End Sub

End Class
