''' <summary>
''' Lets an operator give each staff member a PIN access level, a PIN and an optional card login,
''' and pick the login mode for the whole system. On opening, a timer reads the saved login mode
''' from the info table and fills the grid with staff whose Przepustki is 'nie'. F1, F2 and the
''' surname search refill the same grid from the zaloga table. Clicking a row stores its key in
''' Autonumer and shows that person's level and card setting; Klawisz_Zmiany then unlocks the edit
''' panel, Klawisz_Tymczasowy makes a random PIN, and Klawisz_Zapisz writes PIN, card and level back
''' to that record. Saving, cancelling and closing all reset Autonumer to 99999, and each handler
''' opens and closes its own ADODB connection from string_bazy.
''' </summary>
Public Class PinKod
    Dim PozycjaBazy As Integer = 0
    ''' <summary>
    ''' Key of the selected person, matched against Lp in the zaloga queries. 99999 is the "nobody
    ''' selected" mark: Klawisz_Zmiany refuses to unlock editing while it holds that value, and
    ''' save, cancel and close all put it back.
    ''' </summary>
    Dim Autonumer As Integer = 99999
    Dim RodzajCzytnika As String
    Dim CzytnikKart As String
    Dim PortCz As String
    Dim Port As String
    Dim PortUSB As String

    Private Sub PinKod_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        ' With On Error Resume Next, a failing statement is skipped and the next one runs, so no
        ' error here stops the form from opening.
        On Error Resume Next
        Me.Location = New System.Drawing.Point(0, 0)
        Me.Refresh()
        TabelaZA.Rows.Clear()
        ' In DS3000 the levels 2, 3 and 6 cannot be picked. A record that already has one of them
        ' still shows it, because TabelaZA_Click only sets Checked and does not look at Enabled.
        If Nazwa_programu = "DS3000" Then
            StatusPin2.Enabled = False
            StatusPin3.Enabled = False
            StatusPin6.Enabled = False
        End If
        ' The database work is left to the timer so the form can show itself before the queries
        ' run.
        Timer_otwieranie_formy.Enabled = True
    End Sub
    Private Sub Timer_otwieranie_formy_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer_otwieranie_formy.Tick
        On Error Resume Next
        ' The timer is switched off first so this loading runs once per opening.
        Timer_otwieranie_formy.Enabled = False
        TabelaZA.RowsDefaultCellStyle.SelectionBackColor = Color.White
        TabelaZA.Rows.Clear()
        TabelaZA.Refresh()
        Dim CONN1 As New ADODB.Connection
        CONN1.Open(string_bazy)
        Dim SQL0TXT As String = "SELECT * FROM info WHERE [Opis] LIKE 'Logowanie' ORDER BY Lp"
        Dim RSSQLSTR0 As New ADODB.Recordset
        RSSQLSTR0.ActiveConnection = CONN1
        RSSQLSTR0.Open(SQL0TXT, CONN1, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockOptimistic)
        ' The login mode comes from the info row whose Opis is 'Logowanie'. Any Opis_A value other
        ' than the two known ones, or a missing row, leaves both options as the designer set them.
        If RSSQLSTR0.RecordCount > 0 Then
            If RSSQLSTR0.Fields("Opis_A").Value = "tylkoPIN" Then
                tylkoPIN.Checked = True
                nazwiskoPIN.Checked = False
            Else
                If RSSQLSTR0.Fields("Opis_A").Value = "nazwiskoPIN" Then
                    tylkoPIN.Checked = False
                    nazwiskoPIN.Checked = True
                End If
            End If
        End If
        RSSQLSTR0.Close()
        Me.Refresh()
        Dim SQL1TXT As String = "SELECT * FROM zaloga WHERE [Przepustki] = 'nie' ORDER BY Lp"
        Dim RSSQLSTR1 As New ADODB.Recordset
        RSSQLSTR1.ActiveConnection = CONN1
        RSSQLSTR1.Open(SQL1TXT, CONN1, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockOptimistic)
        ' The State check ends the loop when the recordset failed to open. Under Resume Next, EOF
        ' on an unopened recordset would otherwise raise an error that gets skipped, and the loop
        ' would never end.
        While RSSQLSTR1.State = ADODB.ObjectStateEnum.adStateOpen AndAlso Not RSSQLSTR1.EOF
            ' Here the name column gets surname and first name; the F1, F2 and search lists put
            ' only the surname in it.
            TabelaZA.Rows.Add(RSSQLSTR1.Fields("Lp").Value, RSSQLSTR1.Fields("Nazwisko").Value & " " & RSSQLSTR1.Fields("Imie").Value, RSSQLSTR1.Fields("Dzial").Value, RSSQLSTR1.Fields("PinStatus").Value, RSSQLSTR1.Fields("Lp").Value)
            RSSQLSTR1.MoveNext()
        End While
        RSSQLSTR1.Close()
        CONN1.Close()
    End Sub
    Private Sub TabelaZA_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TabelaZA.Click
        On Error Resume Next
        TabelaZA.RowsDefaultCellStyle.SelectionBackColor = Color.Yellow
        TabelaZA.RowsDefaultCellStyle.SelectionForeColor = Color.Black
        ' If a read here fails, Resume Next skips the assignment, so Autonumer keeps its previous
        ' value, which may be 99999.
        Autonumer = TabelaZA.CurrentRow.Cells("KodPrac").Value
        txtNazwisko.Text = TabelaZA.CurrentRow.Cells("Nazwisko").Value
        txtPin.Text = ""
        txtPin.Refresh()
        ' No access is preselected so that a record that cannot be read leaves the panel at no
        ' access rather than at the previous person's level.
        StatusPinBrakDostepu.Checked = True
        ' Matching uses Autonumer and the Przepustki filter, so a person whose Przepustki has
        ' changed since the grid was filled is not found and the panel stays at no access.
        Dim SQL1TXT As String = "SELECT * FROM zaloga WHERE [Lp] LIKE " & Autonumer & " AND [Przepustki] = 'nie' ORDER BY Lp"
        Dim CONN1 As New ADODB.Connection
        CONN1.Open(string_bazy)
        If CONN1.State = ADODB.ObjectStateEnum.adStateOpen Then
            Dim RSSQLSTR1 As New ADODB.Recordset
            RSSQLSTR1.ActiveConnection = CONN1
            RSSQLSTR1.Open(SQL1TXT, CONN1, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockOptimistic)
            If RSSQLSTR1.State = ADODB.ObjectStateEnum.adStateOpen Then
                If RSSQLSTR1.RecordCount > 0 Then
                    Dim PinStatus As String = "X"
                    PinStatus = RSSQLSTR1.Fields("PinStatus").Value
                    ' Statuses "0" to "6" map to their radio buttons. Anything else, including an
                    ' empty status, shows as no access.
                    If PinStatus = "0" Then
                        StatusPin0.Checked = True
                    Else
                        If PinStatus = "1" Then
                            StatusPin1.Checked = True
                        Else
                            If PinStatus = "2" Then
                                StatusPin2.Checked = True
                            Else
                                If PinStatus = "3" Then
                                    StatusPin3.Checked = True
                                Else
                                    If PinStatus = "4" Then
                                        StatusPin4.Checked = True
                                    Else
                                        If PinStatus = "5" Then
                                            StatusPin5.Checked = True
                                        Else
                                            If PinStatus = "6" Then
                                                StatusPin6.Checked = True
                                            Else
                                                StatusPinBrakDostepu.Checked = True
                                            End If
                                        End If
                                    End If
                                End If
                            End If
                        End If
                    End If
                    ' Prefixing "A" turns an empty or Null PinKarta into a string whose length can
                    ' be taken. Only a card value of exactly eight characters ticks card login:
                    ' "12345678" becomes "A12345678", length 9, while an empty value gives length
                    ' 1.
                    If Len("A" & RSSQLSTR1.Fields("PinKarta").Value) = "9" Then
                        Logowanie_karta.Checked = True
                    Else
                        Logowanie_karta.Checked = False
                    End If
                End If
            End If
            RSSQLSTR1.Close()
        End If
        CONN1.Close()
    End Sub
    Private Sub PinKod_KeyDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        On Error Resume Next
        Dim KeyCode As Short = eventArgs.KeyCode
        Dim Shift As Short = eventArgs.KeyData \ &H10000

        ' KeyPreview is on, so these keys work from any control. F1 lists everyone, F2 lists
        ' people with a level, and F5 empties the grid.
        If KeyCode = Keys.F1 Then
            TabelaZA.RowsDefaultCellStyle.SelectionBackColor = Color.White
            TabelaZA.Rows.Clear()
            TabelaZA.Refresh()
            Dim SQL1TXT As String = "SELECT * FROM zaloga WHERE [Przepustki] = 'nie' ORDER BY Lp"
            Dim CONN1 As New ADODB.Connection
            CONN1.Open(string_bazy)
            Dim RSSQLSTR1 As New ADODB.Recordset
            RSSQLSTR1.ActiveConnection = CONN1
            RSSQLSTR1.Open(SQL1TXT, CONN1, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockOptimistic)
            While RSSQLSTR1.State = ADODB.ObjectStateEnum.adStateOpen AndAlso Not RSSQLSTR1.EOF
                TabelaZA.Rows.Add(RSSQLSTR1.Fields("Lp").Value, RSSQLSTR1.Fields("Nazwisko").Value, RSSQLSTR1.Fields("Dzial").Value, RSSQLSTR1.Fields("PinStatus").Value, RSSQLSTR1.Fields("Lp").Value)
                RSSQLSTR1.MoveNext()
            End While
            RSSQLSTR1.Close()
            CONN1.Close()
        ElseIf KeyCode = Keys.F2 Then
            TabelaZA.RowsDefaultCellStyle.SelectionBackColor = Color.White
            TabelaZA.Rows.Clear()
            TabelaZA.Refresh()
            ' The digits go in unquoted, giving "[PinStatus] LIKE 0 or ... LIKE 6". The list keeps
            ' people whose status is one of the seven levels and leaves out those with an empty
            ' status.
            Dim SQL1TXT As String = "SELECT * FROM zaloga WHERE ([PinStatus] LIKE " & 0 &
            "  or [PinStatus] LIKE " & 1 &
            "  or [PinStatus] LIKE " & 2 &
            " or [PinStatus] LIKE " & 3 &
            " or [PinStatus] LIKE " & 4 &
            " or [PinStatus] LIKE " & 5 &
            " or [PinStatus] LIKE " & 6 &
            ") AND [Przepustki] = 'nie' ORDER BY Lp"
            Dim CONN1 As New ADODB.Connection
            CONN1.Open(string_bazy)
            Dim RSSQLSTR1 As New ADODB.Recordset
            RSSQLSTR1.ActiveConnection = CONN1
            RSSQLSTR1.Open(SQL1TXT, CONN1, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockOptimistic)
            If RSSQLSTR1.RecordCount > 0 Then
                While Not RSSQLSTR1.EOF
                    TabelaZA.Rows.Add(RSSQLSTR1.Fields("Lp").Value, RSSQLSTR1.Fields("Nazwisko").Value, RSSQLSTR1.Fields("Dzial").Value, RSSQLSTR1.Fields("PinStatus").Value, RSSQLSTR1.Fields("Lp").Value)
                    RSSQLSTR1.MoveNext()
                End While
            End If
            RSSQLSTR1.Close()
            CONN1.Close()
            CONN1 = Nothing
            RSSQLSTR1 = Nothing
        ElseIf KeyCode = Keys.F5 Then
            TabelaZA.RowsDefaultCellStyle.SelectionBackColor = Color.White
            TabelaZA.Rows.Clear()
            TabelaZA.Refresh()
        ElseIf KeyCode = Keys.PageUp Then
            ' Page keys only move focus to the grid and drop the yellow highlight that a click had
            ' set.
            TabelaZA.Focus()
            TabelaZA.RowsDefaultCellStyle.SelectionBackColor = Color.White
        ElseIf KeyCode = Keys.PageDown Then
            TabelaZA.Focus()
            TabelaZA.RowsDefaultCellStyle.SelectionBackColor = Color.White
        ElseIf KeyCode = Keys.Down Then
            TabelaZA.RowsDefaultCellStyle.SelectionBackColor = Color.White
        ElseIf KeyCode = Keys.Up Then
            TabelaZA.RowsDefaultCellStyle.SelectionBackColor = Color.White
        End If
    End Sub
    Private Sub Klawisz_Wyczysc_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Klawisz_Wyczysc.Click
        On Error Resume Next
        SzukajNazwisko.Text = ""
        SzukajNazwisko.Refresh()
    End Sub
    Private Sub Klawisz_Szukaj_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Klawisz_Szukaj.Click
        On Error Resume Next
        TabelaZA.Rows.Clear()
        TabelaZA.RowsDefaultCellStyle.SelectionBackColor = Color.White
        Dim RSSQLSTR1 As ADODB.Recordset
        ' Doubling single quotes keeps a surname such as one with an apostrophe inside the SQL
        ' literal. The trailing % makes this a prefix match, so an empty search box lists everyone
        ' with Przepustki 'nie'.
        Dim SQL1TXT As String = "SELECT * FROM zaloga WHERE [Nazwisko] LIKE '" & Replace(SzukajNazwisko.Text, "'", "''") & "%'  AND [Przepustki] = 'nie' ORDER BY Lp"
        Dim CONN1 As New ADODB.Connection
        CONN1.Open(string_bazy)

        If CONN1.State = ADODB.ObjectStateEnum.adStateOpen Then
            RSSQLSTR1 = New ADODB.Recordset
            RSSQLSTR1.ActiveConnection = CONN1
            RSSQLSTR1.Open(SQL1TXT, CONN1, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockOptimistic)
            If RSSQLSTR1.State = ADODB.ObjectStateEnum.adStateOpen Then
                If RSSQLSTR1.RecordCount > 0 Then
                    While Not RSSQLSTR1.EOF
                        TabelaZA.Rows.Add(RSSQLSTR1.Fields("Lp").Value, RSSQLSTR1.Fields("Nazwisko").Value, RSSQLSTR1.Fields("Dzial").Value, RSSQLSTR1.Fields("PinStatus").Value, RSSQLSTR1.Fields("Lp").Value)
                        RSSQLSTR1.MoveNext()
                    End While
                End If
            End If
            RSSQLSTR1.Close()
        End If
        CONN1.Close()
        RSSQLSTR1 = Nothing
        CONN1 = Nothing
    End Sub
    Private Sub Klawisz_Zmiany_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Klawisz_Zmiany.Click
        On Error Resume Next
        ' Unlocking requires a prior row click, which is the only shown place that sets Autonumer
        ' to a real key.
        If Autonumer = 99999 Then
            MsgBox("Proszę wskazać osobę", vbCritical, "Zalvanix")
            Exit Sub
        End If
        ' The grid is locked while editing so the selected row, which Klawisz_Zapisz writes the
        ' new status into, cannot change.
        TabelaZA.Enabled = False
        frmPin.Enabled = True
        frmPin.BackColor = Color.LightGreen
    End Sub
    Private Sub Klawisz_Zapisz_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Klawisz_Zapisz.Click
        On Error Resume Next
        ' A real level needs a PIN first. Only no access may be saved with an empty PIN box.
        If Len(txtPin.Text) = 0 And StatusPinBrakDostepu.Checked = False Then
            MsgBox("Proszę nacisnąć klawisz >>Tymczasowy pin<<", vbCritical, "Zalvanix")
            Exit Sub
        End If
        TabelaZA.RowsDefaultCellStyle.SelectionBackColor = Color.White
        Dim SQL1TXT As String = "SELECT * FROM zaloga WHERE [Lp] LIKE " & Autonumer & " ORDER BY Lp"
        Dim CONN1 As New ADODB.Connection
        CONN1.Open(string_bazy)
        Dim RSSQLSTR1 As New ADODB.Recordset
        RSSQLSTR1.ActiveConnection = CONN1
        RSSQLSTR1.Open(SQL1TXT, CONN1, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockOptimistic)
        If RSSQLSTR1.RecordCount > 0 Then
            ' Only PINs longer than three characters are stored, passed through SzyfrowaniePin. A
            ' shorter entry clears the stored PIN. LosowyPin always gives four digits, so its
            ' output passes.
            If Len(txtPin.Text) > 3 Then
                RSSQLSTR1.Fields("PinKod").Value = SzyfrowaniePin(txtPin.Text)
            Else
                RSSQLSTR1.Fields("PinKod").Value = ""
            End If
            Dim kartaBnr As String = ""
            ' PinKarta ends up holding the record's NumKarty only when card login is ticked, and
            ' is emptied otherwise.
            kartaBnr = RSSQLSTR1.Fields("NumKarty").Value
            RSSQLSTR1.Fields("PinKarta").Value = kartaBnr
            If Logowanie_karta.Checked = True Then
                RSSQLSTR1.Fields("PinKarta").Value = kartaBnr
            Else
                RSSQLSTR1.Fields("PinKarta").Value = ""
            End If
            ' The chosen level goes both to the record and to the grid's Status_ZA cell, so the
            ' list is current without a reload.
            If StatusPin0.Checked = True Then
                RSSQLSTR1.Fields("PinStatus").Value = "0"
                TabelaZA.CurrentRow.Cells("Status_ZA").Value = "0"
            Else
                If StatusPin1.Checked = True Then
                    RSSQLSTR1.Fields("PinStatus").Value = "1"
                    TabelaZA.CurrentRow.Cells("Status_ZA").Value = "1"
                Else
                    If StatusPin2.Checked = True Then
                        RSSQLSTR1.Fields("PinStatus").Value = "2"
                        TabelaZA.CurrentRow.Cells("Status_ZA").Value = "2"
                    Else
                        If StatusPin3.Checked = True Then
                            RSSQLSTR1.Fields("PinStatus").Value = "3"
                            TabelaZA.CurrentRow.Cells("Status_ZA").Value = "3"
                        Else
                            If StatusPin4.Checked = True Then
                                RSSQLSTR1.Fields("PinStatus").Value = "4"
                                TabelaZA.CurrentRow.Cells("Status_ZA").Value = "4"
                            Else
                                If StatusPin5.Checked = True Then
                                    RSSQLSTR1.Fields("PinStatus").Value = "5"
                                    TabelaZA.CurrentRow.Cells("Status_ZA").Value = "5"
                                Else
                                    If StatusPin6.Checked = True Then
                                        RSSQLSTR1.Fields("PinStatus").Value = "6"
                                        TabelaZA.CurrentRow.Cells("Status_ZA").Value = "6"
                                    Else
                                        ' No access wipes status, PIN and card together, so such a
                                        ' person keeps no way to log in.
                                        RSSQLSTR1.Fields("PinStatus").Value = ""
                                        RSSQLSTR1.Fields("PinKod").Value = ""
                                        RSSQLSTR1.Fields("PinKarta").Value = ""
                                        TabelaZA.CurrentRow.Cells("Status_ZA").Value = ""
                                        Logowanie_karta.Checked = False
                                    End If
                                End If
                            End If
                        End If
                    End If
                End If
            End If
        End If
        RSSQLSTR1.Update()
        RSSQLSTR1.Close()
        CONN1.Close()
        CONN1 = Nothing
        RSSQLSTR1 = Nothing
        ' Editing ends here: the grid unlocks, the panel greys out and the selection mark is
        ' reset, so the next change needs a new row click.
        TabelaZA.Enabled = True
        frmPin.Enabled = False
        frmPin.BackColor = SystemColors.Control
        Autonumer = 99999
    End Sub
    ''' <summary>
    ''' Leaves the record untouched and puts the panel back to its no-access, no-card defaults.
    ''' </summary>
    Private Sub Klawisz_Anuluj_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Klawisz_Anuluj.Click
        On Error Resume Next
        TabelaZA.Enabled = True
        frmPin.Enabled = False
        frmPin.BackColor = SystemColors.Control
        txtNazwisko.Text = ""
        txtNazwisko.Refresh()
        txtPin.Text = ""
        txtPin.Refresh()
        StatusPinBrakDostepu.Checked = True
        StatusPinBrakDostepu.Refresh()
        Logowanie_karta.Checked = False
        Logowanie_karta.Refresh()
        Autonumer = 99999
        TabelaZA.RowsDefaultCellStyle.SelectionBackColor = Color.White
        TabelaZA.RowsDefaultCellStyle.SelectionForeColor = Color.Black
    End Sub
    ''' <summary>
    ''' Saves the login mode before closing, so the next opening's timer reads back what is set now.
    ''' </summary>
    Private Sub Klawisz_Koniec_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Klawisz_Koniec.Click
        On Error Resume Next
        Dim CONN1 As New ADODB.Connection
        CONN1.Open(string_bazy)
        Dim SQL0TXT As String = "SELECT * FROM info WHERE [Opis] LIKE 'Logowanie' ORDER BY Lp"
        Dim RSSQLSTR0 As New ADODB.Recordset
        RSSQLSTR0.ActiveConnection = CONN1
        RSSQLSTR0.Open(SQL0TXT, CONN1, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockOptimistic)
        ' The existing 'Logowanie' row is updated, and a new one is added only when none exists.
        ' If neither option is ticked, Opis_A is not assigned in either branch.
        If RSSQLSTR0.RecordCount > 0 Then
            If tylkoPIN.Checked = True Then
                RSSQLSTR0.Fields("Opis_A").Value = "tylkoPIN"
            Else
                If nazwiskoPIN.Checked = True Then
                    RSSQLSTR0.Fields("Opis_A").Value = "nazwiskoPIN"
                End If
            End If
            RSSQLSTR0.Update()
        Else
            RSSQLSTR0.AddNew()
            RSSQLSTR0.Fields("Opis").Value = "Logowanie"
            If tylkoPIN.Checked = True Then
                RSSQLSTR0.Fields("Opis_A").Value = "tylkoPIN"
            Else
                If nazwiskoPIN.Checked = True Then
                    RSSQLSTR0.Fields("Opis_A").Value = "nazwiskoPIN"
                End If
            End If
            RSSQLSTR0.Update()
        End If
        RSSQLSTR0.Close()
        CONN1.Close()
        TabelaZA.Enabled = True
        frmPin.Enabled = False
        frmPin.BackColor = SystemColors.Control
        txtNazwisko.Text = ""
        txtNazwisko.Refresh()
        txtPin.Text = ""
        txtPin.Refresh()
        StatusPinBrakDostepu.Checked = True
        StatusPinBrakDostepu.Refresh()
        Logowanie_karta.Checked = False
        Logowanie_karta.Refresh()
        TabelaZA.Rows.Clear()
        Autonumer = 99999
        Me.Close()
    End Sub
    Private Sub Klawisz_Tymczasowy_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Klawisz_Tymczasowy.Click
        On Error Resume Next
        txtPin.Text = LosowyPin()
        txtPin.Refresh()
    End Sub
    Private Function LosowyPin() As String
        ' Draws from a cryptographic generator, so the PIN cannot be predicted from earlier ones.
        Using rng As New System.Security.Cryptography.RNGCryptoServiceProvider()
            Dim bufor(3) As Byte
            Dim liczba As UInteger
            ' granica is the largest multiple of 9000 that fits: MaxValue mod 9000 is 5295, giving
            ' 4294962000, which is 9000 × 477218. Drawing again when liczba is at or above it
            ' makes every remainder 0–8999 equally likely.
            Dim granica As UInteger = UInteger.MaxValue - (UInteger.MaxValue Mod 9000UI)
            Do
                rng.GetBytes(bufor)
                liczba = BitConverter.ToUInt32(bufor, 0)
            Loop While liczba >= granica
            ' Adding 1000 gives 1000–9999, always four digits with no leading zero. For example,
            ' liczba 123456789 leaves remainder 3789 and gives PIN "4789".
            Return (1000UI + (liczba Mod 9000UI)).ToString()
        End Using
    End Function
End Class
