' A partial form holding several handlers. One pair keeps two edit checkboxes mutually exclusive.
' One routine runs a two-byte shift-and-XOR checksum over a hex string held in
' LiczbaCCITTdoPoliczenia, leaving it in CRC_H and CRC_L. The copy button reads the per-gate
' permission columns of one crew row and stores them into the row numbered Autonumer, setting
' Ktora, Karta, Uprawnienia, AdrLO and AdrHI before each LAN write call. Three buttons fill the
' zaloga table with generated test rows.
Partial Public Class Karty
    Inherits System.Windows.Forms.Form

    Private Sub edycjaPrzepustki_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles edycjaPrzepustki.CheckedChanged
        ' Checking this box clears edycjaRCP; clearing it leaves edycjaRCP as it is.
        On Error Resume Next
        If edycjaPrzepustki.Checked Then edycjaRCP.Checked = False
    End Sub

    ''' <summary>
    ''' Mirror of the handler above. Setting the other box to False raises its handler, but that
    ''' handler acts only when its box is checked, so the two never loop.
    ''' </summary>
    Private Sub edycjaRCP_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles edycjaRCP.CheckedChanged
        On Error Resume Next
        If edycjaRCP.Checked Then edycjaPrzepustki.Checked = False
    End Sub

    ''' <summary>
    ''' The data string is read as two-character hex bytes, most significant bit first, eight bits
    ''' per byte, with both halves of the checksum starting at FF.
    ''' </summary>
    Private Sub LICZENIE_CCITT_ZALVANIX()
        On Error Resume Next
        CRC_H = &HFF
        CRC_L = &HFF
        Dim iloscZnakow As Integer
        ' The loop stops once i reaches this length, so with an odd length the trailing single
        ' character is never processed; for "1A2B" i takes 1 and 3 and both bytes are used.
        iloscZnakow = Len(LiczbaCCITTdoPoliczenia)
        Dim i As Short
        i = 1
        Dim z As String
        Dim j As Short
        Do
            z = Mid(LiczbaCCITTdoPoliczenia, i, 2)
            z = Hex_Dec(z)
            j = 8
            Do While j > 0
                ' When the top bit of CRC_H is set, both halves are XORed before the shift. Then
                ' CRC_H shifts left taking the top bit of CRC_L, and CRC_L shifts left taking a
                ' bit chosen from the top bit of z.
                If CRC_H > &H7F Then
                    CRC_H = CRC_H Xor &H88
                    CRC_L = CRC_L Xor &H10
                    If CRC_L > &H7F Then
                        CRC_H = (CRC_H * 2) Mod 256
                        CRC_H = CRC_H + 1
                    Else
                        CRC_H = (CRC_H * 2) Mod 256
                    End If
                    If (z > &H7F) Then
                        CRC_L = (CRC_L * 2) Mod 256
                    Else
                        CRC_L = (CRC_L * 2) Mod 256
                        CRC_L = CRC_L + 1
                    End If
                Else
                    CRC_H = CRC_H Xor 0
                    CRC_L = CRC_L Xor 0
                    If CRC_L > &H7F Then
                        CRC_H = (CRC_H * 2) Mod 256
                        CRC_H = CRC_H + 1
                    Else
                        CRC_H = (CRC_H * 2) Mod 256
                    End If
                    If (z > &H7F) Then
                        CRC_L = (CRC_L * 2) Mod 256
                        CRC_L = CRC_L + 1
                    Else
                        CRC_L = (CRC_L * 2) Mod 256
                    End If
                End If
                ' Shifting z left moves the next data bit into bit 7, which is the bit tested
                ' above; Mod 256 keeps it a byte.
                z = (z * 2) Mod 256
                j = j - 1
            Loop
            i = i + 2
        Loop Until i >= iloscZnakow


    End Sub
 
    ''' <summary>
    ''' Copies permissions from the crew row whose Lp the user typed into the row numbered
    ''' Autonumer. Each gate listed in the gate table gets one column "L" plus its Num, and LAN
    ''' gates are written as the loop goes. Any error jumps to Blad_Identyczne.
    ''' </summary>
    Private Sub Klawisz_Identyczne_Wpisz_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Klawisz_Identyczne_Wpisz.Click
        On Error GoTo Blad_Identyczne
        If Len(edycjaIdentyczneText.Text) = 0 Then
            MsgBox("Proszę wpisać Lp z tabeli po lewej stronie.", MsgBoxStyle.Critical, "Zalvanix")
            Exit Sub
        End If

        Dim connection As New ADODB.Connection

        connection.Open(string_bazy)


        Dim czyta As String
        Dim czyta_Nazwisko_Imie As ADODB.Recordset
        czyta_Nazwisko_Imie = New ADODB.Recordset
        czyta_Nazwisko_Imie.ActiveConnection = connection


        ' Single quotes are doubled so the typed text stays inside the SQL literal. LIKE still
        ' treats % and _ typed by the user as wildcards.
        Dim sqlZapytanieNazwiskoImie As String = "SELECT * FROM zaloga WHERE [Lp] LIKE '" & Replace(edycjaIdentyczneText.Text, "'", "''") & "' ORDER BY Lp"
        czyta_Nazwisko_Imie.Open(sqlZapytanieNazwiskoImie, connection, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockOptimistic)
        czyta = ""
        ' If no row matches, reading a field at EOF raises an ADO error and control goes to the
        ' handler before the question is asked.
        czyta = (czyta_Nazwisko_Imie.Fields("Nazwisko").Value & " ") & czyta_Nazwisko_Imie.Fields("Imie").Value
        czyta_Nazwisko_Imie.Close()

        Dim CIS As Integer
        CIS = MsgBox("Czy chcesz wpisać takie same uprawnienia" & Chr(13) & Chr(10) & "jakie posiada: " & czyta, MsgBoxStyle.OkCancel, "Zalvanix")
        ' Cancel or closing the box leaves before any change.
        If CIS <> MsgBoxResult.Ok Then
            connection.Close()
            Exit Sub
        End If

        Dim Lp As ADODB.Recordset
        Lp = New ADODB.Recordset
        Lp.ActiveConnection = connection
        Dim sqlZapytanieLp As String

        ' The same row is opened again in its own recordset, used below only for reading the
        ' per-gate columns.
        sqlZapytanieLp = "SELECT * FROM zaloga WHERE [Lp] LIKE '" & Replace(edycjaIdentyczneText.Text, "'", "''") & "' ORDER BY Lp"
        Lp.Open(sqlZapytanieLp, connection, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockOptimistic)

        Dim NUMrekord As ADODB.Recordset
        NUMrekord = New ADODB.Recordset
        NUMrekord.ActiveConnection = connection

        Dim sqlZapytanieNUM As String
        ' This is the target row. Its per-gate columns are overwritten and saved by the single
        ' Update after the loop.
        sqlZapytanieNUM = "SELECT * FROM zaloga WHERE [Lp] LIKE '" & Autonumer & "' ORDER BY Lp"
        NUMrekord.Open(sqlZapytanieNUM, connection, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockOptimistic)


        Dim NumeracjaBR As ADODB.Recordset
        NumeracjaBR = New ADODB.Recordset
        NumeracjaBR.ActiveConnection = connection

        Dim sqlZapytanieNumeracjaBR As String
        sqlZapytanieNumeracjaBR = "SELECT * FROM gate ORDER BY Lp"

        NumeracjaBR.Open(sqlZapytanieNumeracjaBR, connection, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockOptimistic)

        ' The bar is stepped by gate number rather than by a counter. A Num outside
        ' 0..RecordCount+1 makes setting Value throw, which lands in the error handler.
        Tasma.Maximum = NumeracjaBR.RecordCount + 1
        Tasma.Value = 0

        Do While Not NumeracjaBR.EOF
            Ktora = NumeracjaBR.Fields("Num").Value
            TypBR = NumeracjaBR.Fields("Typ").Value
            TransmBR = NumeracjaBR.Fields("Transmisja").Value
            AdresBR = NumeracjaBR.Fields("Adres").Value
            ' Prefixing "A" turns a Null Status into "A", so the test below compares against "AB"
            ' to skip gates whose status is "B".
            StatusBR = "A" & NumeracjaBR.Fields("Status").Value

            Tasma.Value = Ktora
            ' Grid rows are indexed by gate number, so Num must also be a valid row index in
            ' Parametr.
            Parametr.Rows(Ktora).Selected = True
            Parametr.Rows(Ktora).DefaultCellStyle.BackColor = Color.Yellow
            Parametr.Rows(Ktora).Selected = False
            Me.Refresh()
            Dim czyta2 As String = ""
            ' The "A" prefix turns a Null or empty source column into exactly "A", which selects
            ' the all-zero default below.
            czyta2 = "A" & Lp.Fields("L" & Ktora).Value
            Karta = NUMrekord.Fields("NumKarty").Value

            If czyta2 = "A" Then
                Uprawnienia = "00000000"
            Else
                Uprawnienia = Mid(czyta2, 2)
            End If

            NUMrekord.Fields("L" & Ktora).Value = Uprawnienia
            ' Splits Autonumer-1 into low and high bytes; Autonumer 300 gives 299, so AdrLO is 43
            ' and AdrHI is 1.
            AdrLO = (Autonumer - 1) Mod 256
            AdrHI = (Autonumer - 1) \ 256

            ' Only LAN gates are written here; type E4 takes the _X variant.
            If TransmBR = "LAN" And StatusBR <> "AB" Then
                If TypBR = "E4" Then
                    Wpisz_na_adresie_LAN_X()
                Else
                    Wpisz_na_adresie_LAN()

                End If
            End If
            Dim i As Integer
            ' Every row is reset, not just the highlighted one, before moving to the next gate.
            For i = 0 To (Parametr.RowCount - 1)
                Parametr.Rows(i).DefaultCellStyle.BackColor = Color.White
            Next
            NumeracjaBR.MoveNext()
        Loop
        NumeracjaBR.Close()

        ' The database changes only here. If an error stops the loop earlier, gates already
        ' written over LAN keep the new permissions while the stored row does not.
        NUMrekord.Update()
        NUMrekord.Close()
        Lp.Close()
        connection.Close()
        MsgBox("polecenie wykonane", MsgBoxStyle.Information, "Zalvanix")
        Exit Sub
Blad_Identyczne:
        ' The connection may not be open yet if the error came from Open itself, hence the state
        ' check.
        If connection.State = ADODB.ObjectStateEnum.adStateOpen Then connection.Close()
        MsgBox(Err.Description, MsgBoxStyle.Critical, "Zalvanix")
    End Sub


    ''' <summary>
    ''' Appends 4001 rows, indexes 0 to 4000, with card numbers 10000000 to 10004000. Errors are
    ''' skipped one by one, so the closing message appears even when rows failed. Each button starts
    ''' its numbers at 10000000, so pressing more than one repeats card numbers.
    ''' </summary>
    Private Sub Klawisz_4000_kart_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Klawisz_4000_kart.Click
        On Error Resume Next
        Dim ADOind As Integer
        ADOind = 0
        Dim connection As New ADODB.Connection
        connection.Open(string_bazy)
        Dim czyta As ADODB.Recordset
        Dim sqlZapytanieMaster As String
        sqlZapytanieMaster = "zaloga"
        czyta = New ADODB.Recordset
        czyta.ActiveConnection = connection
        ' The table name alone opens every row of zaloga; AddNew followed by Update saves each row
        ' immediately.
        czyta.Open(sqlZapytanieMaster, connection, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockOptimistic)

        Do While ADOind < 4001
            czyta.AddNew()
            czyta.Fields("Nazwisko").Value = "Kowalski " & ADOind
            czyta.Fields("Imie").Value = "Jan"
            czyta.Fields("Dzial").Value = "produkcja"
            czyta.Fields("Stanow").Value = "monter "
            czyta.Fields("NumKarty").Value = CStr(10000000 + ADOind)
            czyta.Update()
            ADOind = ADOind + 1
            Reko.Text = ADOind
            Reko.Refresh()

        Loop
        czyta.Close()
        connection.Close()
        MsgBox("Baza została utworzona")
    End Sub


    ''' <summary>
    ''' Same as the 4000 button, but loops 8001 times, for card numbers 10000000 to 10008000.
    ''' </summary>
    Private Sub Klawisz_8000_kart_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Klawisz_8000_kart.Click
        On Error Resume Next
        Dim ADOind As Integer
        ADOind = 0

        Dim connection As New ADODB.Connection
        connection.Open(string_bazy)
        Dim czyta As ADODB.Recordset
        Dim sqlZapytanieMaster As String
        sqlZapytanieMaster = "zaloga"
        czyta = New ADODB.Recordset
        czyta.ActiveConnection = connection
        czyta.Open(sqlZapytanieMaster, connection, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockOptimistic)

        Do While ADOind < 8001
            czyta.AddNew()
            czyta.Fields("Nazwisko").Value = "Kowalski " & ADOind
            czyta.Fields("Imie").Value = "Jan"
            czyta.Fields("Dzial").Value = "produkcja"
            czyta.Fields("Stanow").Value = "monter "
            czyta.Fields("NumKarty").Value = CStr(10000000 + ADOind)
            czyta.Update()
            ADOind = ADOind + 1
            Reko.Text = ADOind
            Reko.Refresh()

        Loop
        czyta.Close()
        connection.Close()
        MsgBox("Baza została utworzona")
    End Sub

    ''' <summary>
    ''' Same again with 16001 rows, card numbers 10000000 to 10016000; Reko shows the running count.
    ''' </summary>
    Private Sub Klawisz_16000_kart_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Klawisz_16000_kart.Click
        On Error Resume Next
        Dim ADOind As Integer
        ADOind = 0
        Dim connection As New ADODB.Connection
        connection.Open(string_bazy)
        Dim czyta As ADODB.Recordset
        Dim sqlZapytanieMaster As String
        sqlZapytanieMaster = "zaloga"
        czyta = New ADODB.Recordset
        czyta.ActiveConnection = connection
        czyta.Open(sqlZapytanieMaster, connection, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockOptimistic)

        Do While ADOind < 16001
            czyta.AddNew()
            czyta.Fields("Nazwisko").Value = "Kowalski " & ADOind
            czyta.Fields("Imie").Value = "Jan"
            czyta.Fields("Dzial").Value = "produkcja"
            czyta.Fields("Stanow").Value = "monter "
            czyta.Fields("NumKarty").Value = CStr(10000000 + ADOind)
            czyta.Update()
            ADOind = ADOind + 1
            Reko.Text = ADOind
            Reko.Refresh()
        Loop
        czyta.Close()
        connection.Close()
        MsgBox("Baza została utworzona")
    End Sub

End Class
