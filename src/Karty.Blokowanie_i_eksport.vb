' Blocks cards whose validity date has passed and exports the staff table to an Excel workbook.
' The block handler reads zaloga rows and compares each Wazna value with today's date. For each
' expired row it writes a blocking code into the per-gate L columns and sends the card to the gate
' controllers. It does this through Wpisanie_jednej_karty_do_jednego_sterownika, which reads
' form-level fields the caller fills first (Autonumer, Karta, Uprawnienia, TypBR, TransmBR). The
' export handler gets a target path, then Eksport_danych_zbiorczych_jako_XLS builds a sheet from a
' template and copies the selected zaloga rows into it.
Imports ADODB
Partial Public Class Karty
    Inherits System.Windows.Forms.Form

    Private Sub Klawisz_Zablokuj_niewazne_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Klawisz_Zablokuj_niewazne.Click
        ' A failing open stops the work and its error is shown instead of the completion message.
        On Error GoTo Blad

        ' Only rows whose Wazna text begins with "20" are read; rows holding any other value are
        ' never checked for expiry.
        Dim wyraz1 As String = "SELECT * FROM zaloga WHERE [Wazna] LIKE '" & 20 & "%' ORDER BY Lp"
        Dim Baza0 As New ADODB.Connection
        Baza0.Open(string_bazy)
        Dim Ab0 As New ADODB.Recordset
        With Ab0
            .ActiveConnection = Baza0
            .Open(wyraz1, Baza0, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockOptimistic)
        End With
        ' From here a failing step is skipped and the loop carries on.
        On Error Resume Next
        If Ab0.RecordCount > 0 Then
            Do While Ab0.EOF = False
                Dim Atrybut_daty As DateTime = Date.Now
                ' Today's date is built as yyyymmdd text, rebuilt for each row; adding 100 pads
                ' the month and day, e.g. month 3 gives 103, and Mid from position 2 takes "03".
                Dim Data As String = Atrybut_daty.Year & Mid(Atrybut_daty.Month + 100, 2, 2) & Mid(Atrybut_daty.Day + 100, 2, 2)

                ' The numeric comparison needs Wazna to hold a yyyymmdd number; a card whose date
                ' equals today is not blocked, only one with an earlier date.
                If CDec(Data) > CDec(Ab0.Fields("Wazna").Value) Then
                    Autonumer = CInt(Ab0.Fields("Lp").Value)
                    Karta = CStr(Ab0.Fields("NumKarty").Value)
                    ' This permission code is both stored in the table and sent to each controller
                    ' for the card.
                    Uprawnienia = "00002400"
                    ' Gates are taken in order from 0 until a number has no single row in the gate
                    ' table or the gate type is B5, so gates after a gap in numbering are not
                    ' reached.
                    Dim Gate As Integer = 0
                    Do
                        Tasma.Value = 0
                        Dim Wyraz2 As String = "SELECT * FROM gate WHERE [Num] LIKE '" & Gate & "'"
                        Dim Ab1 As New ADODB.Recordset
                        With Ab1
                            .ActiveConnection = Baza0
                            .Open(Wyraz2, Baza0, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockOptimistic)
                        End With
                        If Ab1.RecordCount = 1 Then

                            ' These form fields carry the gate's settings to
                            ' Wpisanie_jednej_karty_do_jednego_sterownika, which reads them
                            ' instead of taking parameters.
                            Ktora = Gate
                            TypBR = CStr(Ab1.Fields("Typ").Value)
                            TransmBR = CStr(Ab1.Fields("Transmisja").Value)
                            AdresBR = CStr(Ab1.Fields("Adres").Value)
                            StatusBR = CStr(Ab1.Fields("Status").Value)
                            Dim Nazwa As String = "0"
                            ' The column name pairs a gate with its L column, e.g. gate 2 gives
                            ' "L2"; the export reads the same columns.
                            Nazwa = ("L" + CStr(Ktora))
                            ' The row is updated even for a B5 gate, whose loop then exits without
                            ' sending to it.
                            Ab0.Fields(Nazwa).Value = "00002400"
                            Ab0.Update()
                        Else
                            ' 999 marks a missing gate; TypBR keeps the previous gate's value in
                            ' that case.
                            Ktora = 999
                        End If
                        Ab1.Close()
                        If Ktora <> 999 And TypBR <> "B5" Then
                            Wpisanie_jednej_karty_do_jednego_sterownika()
                            Tasma.Value = 0
                        Else
                            Exit Do
                        End If
                        Gate = Gate + 1
                    Loop
                End If
                Ab0.MoveNext()
            Loop
        End If
        Ab0.Close()
        Baza0.Close()
        ' After both objects are closed there is a 300 ms pause before Wpisywanie_tabeli_zaloga
        ' runs.
        Sleep(300)
        Wpisywanie_tabeli_zaloga()
        MsgBox("Polecenie wykonane", MsgBoxStyle.Information, "Zalvanix")
        Exit Sub
Blad:
        MsgBox(Err.Description, MsgBoxStyle.Critical, "Zalvanix")
    End Sub
    Private Sub Wpisanie_jednej_karty_do_jednego_sterownika()
        On Error Resume Next
        ' A card number that is not exactly 8 characters is sent as FFFFFFFF, and permissions of
        ' the wrong length as 7F0024FF.
        If Len(Karta) = 8 Then
        Else
            Karta = "FFFFFFFF"
        End If
        If Len(Uprawnienia) = 8 Then
        Else
            Uprawnienia = "7F0024FF"
        End If

        ' The slot address comes from Autonumer minus one split into bytes; for B1, B3, B4, B5 and
        ' B6 the high byte gets 64 added. For example Autonumer 300 gives 299, so AdrLO 43 and
        ' AdrHI 1 + 64 = 65. Any other type, E4 included, uses the plain high byte.
        If TypBR = "B1" Then
            AdrLO = (Autonumer - 1) Mod 256
            AdrHI = ((Autonumer - 1) \ 256) + 64
        ElseIf TypBR = "B3" Then
            AdrLO = (Autonumer - 1) Mod 256
            AdrHI = ((Autonumer - 1) \ 256) + 64
        ElseIf TypBR = "B4" Then
            AdrLO = (Autonumer - 1) Mod 256
            AdrHI = ((Autonumer - 1) \ 256) + 64
        ElseIf TypBR = "B5" Then
            AdrLO = (Autonumer - 1) Mod 256
            AdrHI = ((Autonumer - 1) \ 256) + 64
        ElseIf TypBR = "B6" Then
            AdrLO = (Autonumer - 1) Mod 256
            AdrHI = ((Autonumer - 1) \ 256) + 64
        Else
            AdrLO = (Autonumer - 1) Mod 256
            AdrHI = (Autonumer - 1) \ 256
        End If

        ' Only controllers with LAN transmission are written; for any other value nothing is sent.
        ' E4 controllers take the _X frame, as in the other writes.
        If TransmBR = "LAN" Then
            If TypBR = "E4" Then
                Wpisz_na_adresie_LAN_X()
            Else
                Wpisz_na_adresie_LAN()
            End If
        End If
        Tasma.Value = 0
    End Sub
    Private Sub Klawisz_Export_XLS_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Klawisz_Export_XLS.Click
        On Error Resume Next
        ' Clearing the path first means a cancelled dialog leaves it empty and the export is
        ' skipped.
        Scieszka_do_XLS = ""
        Dim Obiekt
        Dim Okienko As New SaveFileDialog
        Okienko.Filter = "Excel (*.xls)|*.xls"
        Okienko.FilterIndex = 1
        Okienko.FileName = "Wykaz pracowników"
        Okienko.RestoreDirectory = True
        If Okienko.ShowDialog() = DialogResult.OK Then
            ' OpenFile creates or truncates the chosen file; it is closed at once so the export
            ' can delete and replace it.
            Obiekt = Okienko.OpenFile()
            If Not (Obiekt Is Nothing) Then
                If Okienko.FilterIndex = 1 Then
                    Scieszka_do_XLS = Okienko.FileName
                End If
                Obiekt.Close()
            End If
        End If
        Me.Refresh()
        If Len(Scieszka_do_XLS) > 0 Then
            Eksport_danych_zbiorczych_jako_XLS()
        End If
    End Sub
    Private Sub Eksport_danych_zbiorczych_jako_XLS()
        On Error GoTo Blad

        ' The file made by the dialog is deleted and the Wz.xls template from the current
        ' directory is copied in its place.
        Kill(Scieszka_do_XLS)
        Sleep(300)
        FileCopy(My.Computer.FileSystem.CurrentDirectory & "/Wz.xls", Scieszka_do_XLS)

        Dim Baza1 As New ADODB.Connection
        ' The Jet provider with Excel 8.0 properties treats the workbook as a database and its
        ' sheet as a table.
        Baza1.Open("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Scieszka_do_XLS & ";Extended Properties=Excel 8.0;")
        Dim Ab As New Recordset
        Dim Rekord_licznik As Integer
        Dim x As String
        Dim y As String
        Dim Tabelka As String = ""
        Tabelka = "KodExportu NVarChar(20) NULL," & _
                  "KodPracownika NVarChar(6) NULL," & _
                  "Nazwisko NVarChar(40) NULL," & _
                  "Imie NVarChar(20) NULL," & _
                  "Dzial NVarChar(20) NULL," & _
                  "NumKarty NVarChar(8) NULL," & _
                  "Stanow NVarChar(20) NULL," & _
                  "Zawod NVarChar(20) NULL," & _
                  "Pesel NVarChar(11) NULL," & _
                  "NIP NVarChar(13) NULL," & _
                  "Poczta NVarChar(10) NULL," & _
                  "Miasto NVarChar(20) NULL," & _
                  "Adres NVarChar(50) NULL," & _
                  "Mail NVarChar(40) NULL," & _
                  "Telefon NVarChar(20) NULL," & _
                  "DataZatr NVarChar(10) NULL," & _
                  "DataZwol NVarChar(10) NULL," & _
                  "Urlop NVarChar(2) NULL," & _
                  "Wynik NVarChar(50) NULL," & _
                  "RCP NVarChar(3) NULL," & _
                  "Przepustki NVarChar(3) NULL"
        ' One L column is added per Parametr row, e.g. three rows give L0, L1 and L2; these must
        ' exist in zaloga, as they are read by name for each row.
        For i As Integer = 0 To (Parametr.RowCount - 1)
            Tabelka = Tabelka & ",L" & i & " NVarChar(8) NULL"
        Next
        x = "CREATE TABLE [Arkusz1$] (" & Tabelka & ")"
        ' The connection is closed and reopened after a second's wait before rows are added to the
        ' new sheet.
        Baza1.Execute(x)
        Baza1.Close()
        Sleep(1000)
        Baza1.Open("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Scieszka_do_XLS & ";Extended Properties=Excel 8.0;")
        Dim Obiekt = New ADODB.Connection
        y = ""
        ' The RCP filter wins when both boxes are checked; with neither checked every row is
        ' exported.
        If chRCP.Checked Then
            y = "SELECT * FROM zaloga WHERE [RCP] LIKE 'tak' ORDER BY Lp"
        ElseIf chPrzepustki.Checked Then
            y = "SELECT * FROM zaloga WHERE [Przepustki] LIKE 'tak' ORDER BY Lp"
        Else
            y = "SELECT * FROM zaloga ORDER BY Lp"
        End If
        Obiekt.Open(string_bazy)
        Dim Ab_pytanie As New ADODB.Recordset
        Ab_pytanie.ActiveConnection = Obiekt
        Ab_pytanie.Open(y, Obiekt, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockOptimistic)

        Rekord_licznik = 1
        If Ab_pytanie.RecordCount > 0 Then
            ' The sheet recordset is opened only when there are rows to copy, which is why its
            ' state is checked before closing.
            Ab.Open("Select * from [Arkusz1$]", Baza1, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockOptimistic)
            Do While (Ab_pytanie.EOF = False)
                Licznik_wczytywania.Location = New Point(475, 70)
                Licznik_wczytywania.Visible = True
                NR_REK.Text = Rekord_licznik
                Rekord_licznik = Rekord_licznik + 1
                Me.Refresh()
                Ab.AddNew()
                Ab.Fields(0).Value = Ab_pytanie.Fields("KodExportu").Value
                ' The employee code is derived from Lp, e.g. Lp 42 gives "S10042".
                Ab.Fields(1).Value = "S" & (10000 + CInt(Ab_pytanie.Fields("Lp").Value))
                Ab.Fields(2).Value = Ab_pytanie.Fields("Nazwisko").Value
                Ab.Fields(3).Value = Ab_pytanie.Fields("Imie").Value
                Ab.Fields(4).Value = Ab_pytanie.Fields("Dzial").Value
                Ab.Fields(5).Value = Ab_pytanie.Fields("NumKarty").Value
                Ab.Fields(6).Value = Ab_pytanie.Fields("Stanow").Value
                Ab.Fields(7).Value = Ab_pytanie.Fields("Zawod").Value
                Ab.Fields(8).Value = Ab_pytanie.Fields("Pesel").Value
                Ab.Fields(9).Value = Ab_pytanie.Fields("NIP").Value
                Ab.Fields(10).Value = Ab_pytanie.Fields("Poczta").Value
                Ab.Fields(11).Value = Ab_pytanie.Fields("Miasto").Value
                Ab.Fields(12).Value = Ab_pytanie.Fields("Adres").Value
                Ab.Fields(13).Value = Ab_pytanie.Fields("Mail").Value
                Ab.Fields(14).Value = Ab_pytanie.Fields("Telefon").Value
                Ab.Fields(15).Value = Ab_pytanie.Fields("DataZatr").Value
                Ab.Fields(16).Value = Ab_pytanie.Fields("DataZwol").Value
                Ab.Fields(17).Value = Ab_pytanie.Fields("Urlop").Value
                ' The Wynik column is always left empty.
                Ab.Fields(18).Value = ""
                Ab.Fields(19).Value = Ab_pytanie.Fields("RCP").Value
                Ab.Fields(20).Value = Ab_pytanie.Fields("Przepustki").Value
                For i As Integer = 0 To (Parametr.RowCount - 1)
                    ' Index 21 + i places each L value after the 21 fixed columns defined above.
                    Dim Pole As Object = (21 + i)
                    Ab.Fields(Pole).Value = Ab_pytanie.Fields("L" & i).Value
                Next
                Ab.Update()
                Ab_pytanie.MoveNext()
            Loop
        End If
        If Ab.State = ADODB.ObjectStateEnum.adStateOpen Then Ab.Close()
        Baza1.Close()
        Ab_pytanie.Close()
        Obiekt.Close()
        Licznik_wczytywania.Visible = False
        MsgBox("Dane zostały zapisane", MsgBoxStyle.Information, "Zalvanix")
        Exit Sub
Blad:
        Licznik_wczytywania.Visible = False
        MsgBox(Err.Description, MsgBoxStyle.Critical, "Zalvanix")
    End Sub
End Class
