Option Strict Off
Option Explicit On
Partial Public Class Start
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Enter and F5 are the two ways to log in from the keyboard. Enter opens activation when the
    ''' PIN box holds the word aktywacja and the saved Aktywacja setting is AktywacjaUSB. Otherwise
    ''' Enter checks the typed PIN. F5 reads a card.
    ''' </summary>
    Private Sub Start_prog_KeyDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        Dim KeyCode As Short = eventArgs.KeyCode

        Select Case KeyCode
            Case System.Windows.Forms.Keys.Return
                ' And does not short-circuit, so GetSetting is read on every Enter, even when the
                ' PIN box holds something else.
                If TextPin.Text = "aktywacja" And GetSetting("Zalvanix", "Properties", "Aktywacja") = "AktywacjaUSB" Then
                    TimerPinKod.Enabled = False
                    ' TimerPinKod is stopped first because its tick ends the program after 31
                    ' ticks, and the timer keeps running while the modal dialog is open.
                    My.Forms.Aktywacja.ShowDialog()
                    Exit Sub
                Else
                    Logowanie_PIN_odczytaj_sprawdz()
                End If
            Case System.Windows.Forms.Keys.F5
                Logowanie_karta_odczytaj_sprawdz_kod()
        End Select
    End Sub
    ''' <summary>
    ''' A card login looks up the one staff row whose PinKarta equals the code that was read. If
    ''' exactly one row matches, it fills the shared login variables and disables buttons by
    ''' PinStatus, the same way the PIN path does.
    ''' </summary>
    Private Sub Logowanie_karta_odczytaj_sprawdz_kod()
        On Error Resume Next
        ' KartaX is preset before reading, so if the reader call fails and its error is skipped,
        ' the lookup searches for the placeholder rather than a stale code.
        KartaX = "XXXXXXXX"
        Czytnik_kart_USB_odczyt_karty()
        ' A read shorter than 8 characters, or all zeros, becomes the literal XXXXXXXX, so only a
        ' row whose PinKarta holds exactly that text could match.
        If Len(KartaX) < 8 Or KartaX = "00000000" Then KartaX = "XXXXXXXX"
        Dim cn As New ADODB.Connection
        Dim rs As ADODB.Recordset
        cn.Open(string_bazy)
        Dim sql As String = "SELECT * FROM zaloga WHERE [PinKarta] = '" & Replace(KartaX, "'", "''") & "' ORDER BY Lp"
        rs = New ADODB.Recordset
        rs.ActiveConnection = cn
        rs.Open(sql, cn, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockOptimistic)
        ' The static cursor makes RecordCount exact. No match or several matches log nobody in,
        ' and no message is shown.
        If rs.RecordCount = 1 Then
            ' Prefixing "A" turns a Null or empty PinStatus into just "A", so such a row is found
            ' but never logged in.
            If ("A" & rs.Fields("PinStatus").Value) = "A" Then
            Else
                Osoba_zalogowana_nazwisko = rs.Fields("Nazwisko").Value & " " & rs.Fields("Imie").Value
                Osoba_zalogowana_kod = rs.Fields("Lp").Value
                Osoba_zalogowana_dzial = rs.Fields("Dzial").Value
                StatusPin = rs.Fields("PinStatus").Value
                Autonumer = rs.Fields("Lp").Value
                ' Status "0" disables nothing. Each other listed status only disables buttons and
                ' never re-enables one. Here status "4" leaves Klawisz_OnLine enabled, while the
                ' PIN path at the matching branch disables it.
                If StatusPin = "0" Then
                ElseIf StatusPin = "1" Then
                    Klawisz_Konfiguracja.Enabled = False
                ElseIf StatusPin = "4" Then
                    Klawisz_Karty.Enabled = False
                    Klawisz_Archiwum.Enabled = False
                    Klawisz_Pin.Enabled = False
                    Klawisz_Konfiguracja.Enabled = False
                ElseIf StatusPin = "7" Then
                    Klawisz_Karty.Enabled = False
                    Klawisz_Zdarzenia.Enabled = False
                    Klawisz_Lista_obecnosci.Enabled = False
                    Klawisz_Archiwum.Enabled = False
                    Klawisz_Pin.Enabled = False
                    Klawisz_Konfiguracja.Enabled = False
                ElseIf StatusPin = "2" Then
                    Klawisz_Karty.Enabled = False
                    Klawisz_OnLine.Enabled = False
                    Klawisz_Zdarzenia.Enabled = False
                    Klawisz_Lista_obecnosci.Enabled = False
                    Klawisz_Archiwum.Enabled = False
                    Klawisz_Pin.Enabled = False
                    Klawisz_Konfiguracja.Enabled = False
                ElseIf StatusPin = "3" Then
                    Klawisz_Karty.Enabled = False
                    Klawisz_OnLine.Enabled = False
                    Klawisz_Zdarzenia.Enabled = False
                    Klawisz_Lista_obecnosci.Enabled = False
                    Klawisz_Archiwum.Enabled = False
                    Klawisz_Pin.Enabled = False
                    Klawisz_Konfiguracja.Enabled = False
                ElseIf StatusPin = "5" Then
                    Klawisz_Karty.Enabled = False
                    Klawisz_OnLine.Enabled = False
                    Klawisz_Zdarzenia.Enabled = False
                    Klawisz_Lista_obecnosci.Enabled = False
                    Klawisz_Archiwum.Enabled = False
                    Klawisz_Pin.Enabled = False
                    Klawisz_Konfiguracja.Enabled = False
                ElseIf StatusPin = "6" Then
                    Klawisz_Karty.Enabled = False
                    Klawisz_OnLine.Enabled = False
                    Klawisz_Zdarzenia.Enabled = False
                    Klawisz_Lista_obecnosci.Enabled = False
                    Klawisz_Archiwum.Enabled = False
                    Klawisz_Pin.Enabled = False
                    Klawisz_Konfiguracja.Enabled = False
                ElseIf StatusPin = "8" Then
                    Klawisz_Karty.Enabled = False
                    Klawisz_Zdarzenia.Enabled = False
                    Klawisz_Lista_obecnosci.Enabled = False
                    Klawisz_Archiwum.Enabled = False
                    Klawisz_Pin.Enabled = False
                    Klawisz_Konfiguracja.Enabled = False
                ElseIf StatusPin = "9" Then
                    Klawisz_Karty.Enabled = False
                    Klawisz_Zdarzenia.Enabled = False
                    Klawisz_Lista_obecnosci.Enabled = False
                    Klawisz_Archiwum.Enabled = False
                    Klawisz_Pin.Enabled = False
                    Klawisz_Konfiguracja.Enabled = False
                End If
                ' Hiding RamkaPIN and stopping the timer is what ends the login screen. Both
                ' happen only for a row with a non-empty PinStatus.
                NapisZalogowany.Text = "zalogowany: " & Osoba_zalogowana_nazwisko
                RamkaPIN.Visible = False
                TimerPinKod.Enabled = False
            End If
        End If
        rs.Close()
        cn.Close()
    End Sub
    ''' <summary>
    ''' PIN login needs at least 4 typed characters. In tylkoPIN mode the PIN alone finds the row.
    ''' In any other mode, including an unset one, the surname prefix must also match.
    ''' </summary>
    Private Sub Logowanie_PIN_odczytaj_sprawdz()
        On Error Resume Next
        Dim sday As String = ""
        If Len(TextPin.Text) > 3 Then
            Dim cn As New ADODB.Connection
            cn.Open(string_bazy)
            If SposobLogowania = "tylkoPIN" Then
                ' The typed PIN goes through SzyfrowaniePin before comparison, so PinKod holds the
                ' transformed form. Single quotes are doubled for the SQL literal.
                sday = "SELECT * FROM zaloga WHERE [PinKod] = '" & Replace(SzyfrowaniePin(TextPin.Text), "'", "''") & "'"
            Else
                If Len(Text_Nazwisko.Text) > 2 Then
                    ' DoslownyWzorzec makes the typed surname a literal prefix. For example, Kow_
                    ' becomes Kow[_]%, so the underscore is not a wildcard.
                    sday = "SELECT * FROM zaloga WHERE [PinKod] = '" & Replace(SzyfrowaniePin(TextPin.Text), "'", "''") & "' AND [Nazwisko] LIKE '" & Replace(DoslownyWzorzec(Text_Nazwisko.Text), "'", "''") & "%' "
                Else
                    MsgBox("Pole nazwisko musi zawierać minimum 3 znaki", MsgBoxStyle.Critical, "Zalvanix")
                    cn.Close()
                    Exit Sub
                End If
            End If
            Dim rs As New ADODB.Recordset
            rs.ActiveConnection = cn
            rs.Open(sday, cn, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockOptimistic)
            If rs.RecordCount = 1 Then
                ' This matches the PIN equal to 1000 plus Lp. The "+" of a string and an integer
                ' is numeric addition here, so Lp 23 gives 1023. A user still on that PIN is sent
                ' to the new-PIN frame instead of being logged in.
                If ("A" & rs.Fields("PinKod").Value) = ("A" & SzyfrowaniePin("1000" + CInt(rs.Fields("Lp").Value))) Then
                    TimerPinKod.Enabled = False
                    RamkaPIN.Visible = False
                    RamkaNowyPin.Visible = True
                    RamkaNowyPin.Location = New Point(0, 0)
                    TextNowyPin.Focus()
                    ' Autonumer carries this Lp to Klawisz_Zapisz_Pin_Click, which reloads the row
                    ' by it.
                    Autonumer = rs.Fields("Lp").Value
                    TextNowyPin.Focus()
                    TextNowyPin.TabIndex = 1
                    TextPowtorzPin.TabIndex = 2
                    Klawisz_Zapisz_Pin.TabIndex = 3
                    ' The connection is closed here and again after the If. On Error Resume Next
                    ' skips the error from the second Close.
                    rs.Close()
                    cn.Close()
                Else
                    ' These shared variables are the login state read by the rest of the form.
                    Osoba_zalogowana_nazwisko = rs.Fields("Nazwisko").Value & " " & rs.Fields("Imie").Value
                    Osoba_zalogowana_kod = rs.Fields("Lp").Value
                    Osoba_zalogowana_dzial = rs.Fields("Dzial").Value
                    StatusPin = rs.Fields("PinStatus").Value
                    Autonumer = rs.Fields("Lp").Value
                    rs.Close()
                    cn.Close()
                    If StatusPin = "0" Then
                    ElseIf StatusPin = "1" Then
                        Klawisz_Konfiguracja.Enabled = False
                    ElseIf StatusPin = "4" Then
                        Klawisz_Karty.Enabled = False
                        Klawisz_Archiwum.Enabled = False
                        Klawisz_OnLine.Enabled = False
                        Klawisz_Pin.Enabled = False
                        Klawisz_Konfiguracja.Enabled = False
                    ElseIf StatusPin = "2" Then
                        Klawisz_Karty.Enabled = False
                        Klawisz_OnLine.Enabled = False
                        Klawisz_Zdarzenia.Enabled = False
                        Klawisz_Lista_obecnosci.Enabled = False
                        Klawisz_Archiwum.Enabled = False
                        Klawisz_Pin.Enabled = False
                        Klawisz_Konfiguracja.Enabled = False
                    ElseIf StatusPin = "3" Then
                        Klawisz_Karty.Enabled = False
                        Klawisz_OnLine.Enabled = False
                        Klawisz_Zdarzenia.Enabled = False
                        Klawisz_Lista_obecnosci.Enabled = False
                        Klawisz_Archiwum.Enabled = False
                        Klawisz_Pin.Enabled = False
                        Klawisz_Konfiguracja.Enabled = False
                    ElseIf StatusPin = "5" Then
                        Klawisz_Karty.Enabled = False
                        Klawisz_OnLine.Enabled = False
                        Klawisz_Zdarzenia.Enabled = False
                        Klawisz_Lista_obecnosci.Enabled = False
                        Klawisz_Archiwum.Enabled = False
                        Klawisz_Pin.Enabled = False
                        Klawisz_Konfiguracja.Enabled = False
                    ElseIf StatusPin = "6" Then
                        Klawisz_Karty.Enabled = False
                        Klawisz_OnLine.Enabled = False
                        Klawisz_Zdarzenia.Enabled = False
                        Klawisz_Lista_obecnosci.Enabled = False
                        Klawisz_Archiwum.Enabled = False
                        Klawisz_Pin.Enabled = False
                        Klawisz_Konfiguracja.Enabled = False
                    ElseIf StatusPin = "7" Then
                        Klawisz_Karty.Enabled = False
                        Klawisz_Zdarzenia.Enabled = False
                        Klawisz_Lista_obecnosci.Enabled = False
                        Klawisz_Archiwum.Enabled = False
                        Klawisz_Pin.Enabled = False
                        Klawisz_Konfiguracja.Enabled = False
                    ElseIf StatusPin = "8" Then
                        Klawisz_Karty.Enabled = False
                        Klawisz_Zdarzenia.Enabled = False
                        Klawisz_Lista_obecnosci.Enabled = False
                        Klawisz_Archiwum.Enabled = False
                        Klawisz_Pin.Enabled = False
                        Klawisz_Konfiguracja.Enabled = False
                    ElseIf StatusPin = "9" Then
                        Klawisz_Karty.Enabled = False
                        Klawisz_Zdarzenia.Enabled = False
                        Klawisz_Lista_obecnosci.Enabled = False
                        Klawisz_Archiwum.Enabled = False
                        Klawisz_Pin.Enabled = False
                        Klawisz_Konfiguracja.Enabled = False
                    End If
                    NapisZalogowany.Text = "zalogowany: " & Osoba_zalogowana_nazwisko
                    RamkaPIN.Visible = False
                    TimerPinKod.Enabled = False
                End If
            End If
            rs.Close()
            cn.Close()
        Else
            MsgBox("Proszę wpisać PIN - minimum 4 znaki")
        End If
    End Sub
    ''' <summary>
    ''' [ is escaped first, so the brackets added for % and _ are not escaped again. For example,
    ''' 50%_a becomes 50[%][_]a.
    ''' </summary>
    Private Function DoslownyWzorzec(ByVal tekst As String) As String
        Return Replace(Replace(Replace(tekst, "[", "[[]"), "%", "[%]"), "_", "[_]")
    End Function

    ''' <summary>
    ''' The button gives the same choice as Enter in Start_prog_KeyDown.
    ''' </summary>
    Private Sub Klawisz_Czytaj_Pin_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Klawisz_Czytaj_Pin.Click
        On Error Resume Next
        If TextPin.Text = "aktywacja" And GetSetting("Zalvanix", "Properties", "Aktywacja") = "AktywacjaUSB" Then
            TimerPinKod.Enabled = False
            My.Forms.Aktywacja.ShowDialog()
            Exit Sub
        Else
            Logowanie_PIN_odczytaj_sprawdz()
        End If
    End Sub

    ''' <summary>
    ''' Saving a new PIN needs both boxes to match and at least 4 characters. In tylkoPIN mode the
    ''' transformed PIN must be unique across all rows, because the PIN alone identifies the user
    ''' there. The row found by Autonumer is then logged in and its PinKod replaced.
    ''' </summary>
    Private Sub Klawisz_Zapisz_Pin_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Klawisz_Zapisz_Pin.Click
        ' Refresh paints the wait label before the database work blocks the UI thread.
        ZapiszPIN_prosze_czekac.Visible = True
        Me.Refresh()
        Dim cn As ADODB.Connection
        Dim PowtarzaPin As String = "0"
        Dim rs As ADODB.Recordset
        If TextNowyPin.Text <> TextPowtorzPin.Text Then
            MsgBox("Kod i powtórzenie są różne", MsgBoxStyle.Critical, "Zalvanix")
            TextNowyPin.Text = ""
            TextNowyPin.Refresh()
            TextPowtorzPin.Text = ""
            TextPowtorzPin.Refresh()
            ZapiszPIN_prosze_czekac.Visible = False
            Exit Sub
        End If
        If Len(TextNowyPin.Text) < 4 Then
            MsgBox("Proszę wpisać PIN - minimum 4 znaki", MsgBoxStyle.Critical, "Zalvanix")
            ZapiszPIN_prosze_czekac.Visible = False
            Exit Sub
        End If
        cn = New ADODB.Connection
        cn.Open(string_bazy)
        Dim sday As String
        If SposobLogowania = "tylkoPIN" Then
            sday = "SELECT * FROM zaloga ORDER BY Lp"
            rs = New ADODB.Recordset
            rs.ActiveConnection = cn
            rs.Open(sday, cn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockOptimistic)
            Do Until rs.EOF = True
                ' The "P" prefix lets a Null PinKod compare as plain "P" instead of raising an
                ' error. Every row is scanned even after a duplicate is found.
                If "P" & rs.Fields("PinKod").Value = "P" & SzyfrowaniePin(TextNowyPin.Text) Then
                    PowtarzaPin = "powtarza"
                End If
                rs.MoveNext()
            Loop
            rs.Close()
            If PowtarzaPin = "powtarza" Then
                TextNowyPin.Text = ""
                TextNowyPin.Refresh()
                TextPowtorzPin.Text = ""
                TextPowtorzPin.Refresh()
                MsgBox("Pin powtarza się, proszę wprowadzić inny", MsgBoxStyle.Critical, "Zalvanix")
            End If
        End If

        ' After a duplicate, nothing is written and the new-PIN frame stays open for another try.
        If PowtarzaPin <> "powtarza" Then
            ' Autonumer is the Lp stored by Logowanie_PIN_odczytaj_sprawdz. LIKE with no wildcards
            ' matches that exact value.
            sday = "SELECT * FROM zaloga WHERE [Lp] LIKE '" & Autonumer & "' ORDER BY Lp"
            rs = New ADODB.Recordset
            rs.ActiveConnection = cn
            rs.Open(sday, cn, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockOptimistic)
            Osoba_zalogowana_nazwisko = rs.Fields("Nazwisko").Value & " " & rs.Fields("Imie").Value
            Osoba_zalogowana_kod = rs.Fields("Lp").Value
            Osoba_zalogowana_dzial = rs.Fields("Dzial").Value
            StatusPin = rs.Fields("PinStatus").Value
            Autonumer = rs.Fields("Lp").Value
            If StatusPin = "0" Then
                RamkaPIN.Visible = False
                RamkaNowyPin.Visible = False
                TimerPinKod.Enabled = False
                NapisZalogowany.Text = "zalogowany: " & Osoba_zalogowana_nazwisko
            ElseIf StatusPin = "1" Then
                Klawisz_Konfiguracja.Enabled = False
                RamkaPIN.Visible = False
                RamkaNowyPin.Visible = False
                TimerPinKod.Enabled = False
                NapisZalogowany.Text = "zalogowany: " & Osoba_zalogowana_nazwisko
            ElseIf StatusPin = "4" Then
                Klawisz_Karty.Enabled = False
                Klawisz_Archiwum.Enabled = False
                Klawisz_Pin.Enabled = False
                Klawisz_Konfiguracja.Enabled = False
                RamkaPIN.Visible = False
                RamkaNowyPin.Visible = False
                TimerPinKod.Enabled = False
                NapisZalogowany.Text = "zalogowany: " & Osoba_zalogowana_nazwisko
            ElseIf StatusPin = "2" Or StatusPin = "3" Or StatusPin = "5" Or StatusPin = "6" Then
                Klawisz_Karty.Enabled = False
                Klawisz_OnLine.Enabled = False
                Klawisz_Zdarzenia.Enabled = False
                Klawisz_Lista_obecnosci.Enabled = False
                Klawisz_Archiwum.Enabled = False
                Klawisz_Pin.Enabled = False
                Klawisz_Konfiguracja.Enabled = False
                RamkaPIN.Visible = False
                RamkaNowyPin.Visible = False
                TimerPinKod.Enabled = False
                NapisZalogowany.Text = "zalogowany: " & Osoba_zalogowana_nazwisko
            ElseIf StatusPin = "7" Or StatusPin = "8" Or StatusPin = "9" Then
                Klawisz_Karty.Enabled = False
                Klawisz_Zdarzenia.Enabled = False
                Klawisz_Lista_obecnosci.Enabled = False
                Klawisz_Archiwum.Enabled = False
                Klawisz_Pin.Enabled = False
                Klawisz_Konfiguracja.Enabled = False
                RamkaPIN.Visible = False
                RamkaNowyPin.Visible = False
                TimerPinKod.Enabled = False
                NapisZalogowany.Text = "zalogowany: " & Osoba_zalogowana_nazwisko
            End If
            ' The PIN is written after the status branch, so it is saved whatever the status.
            rs.Fields("PinKod").Value = SzyfrowaniePin(TextNowyPin.Text)
            rs.Update()
            rs.Close()
            ' Autonumer is overwritten after the update, so the Lp it carried is gone for any
            ' later save.
            Autonumer = "999999"
        End If
        cn.Close()
        ZapiszPIN_prosze_czekac.Visible = False
    End Sub

    ''' <summary>
    ''' The whole application ends immediately, with no cleanup.
    ''' </summary>
    Private Sub Klawisz_Koniec_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Klawisz_Koniec.Click
        On Error Resume Next
        End
    End Sub

    ''' <summary>
    ''' Each of the first six characters of Text_blok is passed through Koduj one at a time through
    ''' shared variables, and the results are joined into Znak. Mid returns an empty string past the
    ''' end of shorter input.
    ''' </summary>
    Private Sub Klawisz_potwierdzenie_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Klawisz_potwierdzenie.Click

        On Error Resume Next
        Dana = Text_blok.Text
        Znak = ""
        Kd = Mid(Dana, 1, 1)
        Koduj()
        Znak = Znak + Kdd
        Kd = Mid(Dana, 2, 1)
        Koduj()
        Znak = Znak + Kdd
        Kd = Mid(Dana, 3, 1)
        Koduj()
        Znak = Znak + Kdd
        Kd = Mid(Dana, 4, 1)
        Koduj()
        Znak = Znak + Kdd
        Kd = Mid(Dana, 5, 1)
        Koduj()
        Znak = Znak + Kdd
        Kd = Mid(Dana, 6, 1)
        Koduj()
        Znak = Znak + Kdd
        ' Only an exact match with Text_rozb rewrites the init file. Any other result ends the
        ' program after an error box.
        If Znak = Text_rozb.Text Then
            FileOpen(1, FolderPlikow & "/DS3000/elarminit.txt", OpenMode.Input)
            Dim kod As String = ""
            Input(1, kod)
            FileClose(1)
            Dim kod2 As String
            ' The line keeps characters 1 to 14, puts the fixed 8-character text at 15 to 22, and
            ' keeps 23 to 32. A 40-character line gives 14 + 8 + 10 = 32 characters, and anything
            ' past position 32 is dropped.
            kod2 = Mid(kod, 1, 14) & "42997169" & Mid(kod, 23, 10)
            Sleep(100)
            ' The SZYFR_CCITT result over the rebuilt 32 characters is appended as a check value
            ' for the same text.
            Dim kod_json As String = kod2 & SZYFR_CCITT(kod2)
            ' Output mode replaces the whole file with the single new line.
            FileOpen(1, FolderPlikow & "/DS3000/elarminit.txt", OpenMode.Output)
            PrintLine(1, kod_json)
            FileClose(1)
            ' The program ends so that the new init file is read on the next start.
            MsgBox("Prosze ponownie uruchomić program", MsgBoxStyle.Information, "Zalvanix")
            End
        Else
            MsgBox("ERROR", MsgBoxStyle.Critical, "Zalvanix")
            End
        End If
    End Sub

    ''' <summary>
    ''' CzasPin counts ticks from the "0" set at startup. The 31st tick ends the application, unless
    ''' a login or activation path has disabled the timer first.
    ''' </summary>
    Private Sub TimerPinKod_Tick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles TimerPinKod.Tick
        On Error Resume Next
        CzasPin = CzasPin + 1
        If CzasPin > 30 Then
            TimerPinKod.Enabled = False
            End
        End If
    End Sub

End Class
