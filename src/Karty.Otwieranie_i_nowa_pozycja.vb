' Sets up and drives the card-management form: the startup, the crew grid, the gate grid and the
' button that starts a new entry. A one-shot timer fills the department, gate, hour and validity
' lists and loads the crew grid. It then prepares or offers an Excel import. Clicking a crew row
' stores its Lp in Autonumer. Clicking a gate row then stores the gate Num in Ktora, shows the
' room checkboxes that fit the gate's Typ, and decodes that crew member's permission string from
' column "L" & Ktora into day, hour and room controls. Each handler opens and closes its own ADODB
' connection from Zmienne_publiczne.string_bazy.
Option Explicit On
Imports ADODB
Imports System.Data.OleDb


Partial Public Class Karty
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Startup work runs from a timer tick rather than in the constructor. The timer disables
    ''' itself first, so this body runs once. With On Error Resume Next, any failing step, such as a
    ''' database or file error, is skipped and the rest still runs.
    ''' </summary>
    Private Sub Timer_otwieranie_formy_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles Timer_otwieranie_formy.Tick
        On Error Resume Next
        Timer_otwieranie_formy.Enabled = False

        Wpisanie_nazwy_dzialow()
        Wpisywanie_tabeli_przejscia()

        Odgodz.Items.Add("00")
        Odgodz.Items.Add("01")
        Odgodz.Items.Add("02")
        Odgodz.Items.Add("03")
        Odgodz.Items.Add("04")
        Odgodz.Items.Add("05")
        Odgodz.Items.Add("06")
        Odgodz.Items.Add("07")
        Odgodz.Items.Add("08")
        Odgodz.Items.Add("09")
        Odgodz.Items.Add("10")
        Odgodz.Items.Add("11")
        Odgodz.Items.Add("12")
        Odgodz.Items.Add("13")
        Odgodz.Items.Add("14")
        Odgodz.Items.Add("15")
        Odgodz.Items.Add("16")
        Odgodz.Items.Add("17")
        Odgodz.Items.Add("18")
        Odgodz.Items.Add("19")
        Odgodz.Items.Add("20")
        Odgodz.Items.Add("21")
        Odgodz.Items.Add("22")
        Odgodz.Items.Add("23")
        Odgodz.Items.Add("24")
        Odgodz.Text = "00"

        Dogodz.Items.Add("24")
        Dogodz.Items.Add("23")
        Dogodz.Items.Add("22")
        Dogodz.Items.Add("21")
        Dogodz.Items.Add("20")
        Dogodz.Items.Add("19")
        Dogodz.Items.Add("18")
        Dogodz.Items.Add("17")
        Dogodz.Items.Add("16")
        Dogodz.Items.Add("15")
        Dogodz.Items.Add("14")
        Dogodz.Items.Add("13")
        Dogodz.Items.Add("12")
        Dogodz.Items.Add("11")
        Dogodz.Items.Add("10")
        Dogodz.Items.Add("09")
        Dogodz.Items.Add("08")
        Dogodz.Items.Add("07")
        Dogodz.Items.Add("06")
        Dogodz.Items.Add("05")
        Dogodz.Items.Add("04")
        Dogodz.Items.Add("03")
        Dogodz.Items.Add("02")
        Dogodz.Items.Add("01")
        Dogodz.Items.Add("00")
        Dogodz.Text = "24"

        Dim Pomoc As New Date
        Pomoc = Date.Now
        ' A blank first entry comes first, then 366 dates: Ktory goes from 0 to 365 inclusive, so
        ' the list runs from today to today plus 365 days. The entries come from Date.Now, so each
        ' one also carries the current time of day.
        cboWazna.Items.Add("")
        For Ktory As Integer = 0 To 365 Step 1
            cboWazna.Items.Add(DateAdd(DateInterval.Day, Ktory, Pomoc))
        Next

        Wpisywanie_tabeli_zaloga()

        ' The template step and the import question run only when the Import folder exists. A
        ' missing wzor.xls is created from Wz.xls in the current directory. The user is asked
        ' about import.xls only when wzor.xls was already there, so one startup never does both.
        If My.Computer.FileSystem.DirectoryExists(Zmienne_publiczne.FolderPlikow & "/Import") = True Then
            If My.Computer.FileSystem.FileExists(Zmienne_publiczne.FolderPlikow & "/Import/wzor.xls") = False Then
                FileCopy(My.Computer.FileSystem.CurrentDirectory & "/Wz.xls", Zmienne_publiczne.FolderPlikow & "/Import/wzor.xls")
                ' Waits one second after the copy before the file is opened through Jet.
                Sleep(1000)

                Dim POLACZENIE As New ADODB.Connection
                ' Jet with Excel 8.0 treats the workbook as a database, so the CREATE TABLE below
                ' adds the sheet Arkusz1 and writes the column names as its header row.
                POLACZENIE.Open("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Zmienne_publiczne.FolderPlikow & "/Import/wzor.xls;Extended Properties=Excel 8.0;")
                Dim rsADODB As New ADODB.Recordset
                Dim SQL As String
                ' Defines 21 text columns in a fixed order. Any import that reads this layout
                ' relies on these names and widths.
                SQL = "CREATE TABLE [Arkusz1$] (KodExportu NVarChar(20) NULL,KodPracownika NVarChar(6) NULL,Nazwisko NVarChar(40) NULL,Imie NVarChar(20) NULL,Dzial NVarChar(20) NULL,NumKarty NVarChar(8) NULL,Stanowisko NVarChar(20) NULL,Zawod NVarChar(20) NULL,Pesel NVarChar(11) NULL,NIP NVarChar(13) NULL,Poczta NVarChar(10) NULL,Miasto NVarChar(20) NULL,Adres NVarChar(50) NULL,Mail NVarChar(40) NULL,Telefon NVarChar(20) NULL,DataZatr NVarChar(10) NULL,DataZwol NVarChar(10) NULL,Urlop NVarChar(2) NULL,Wynik NVarChar(50) NULL,RCP NVarChar(3) NULL,Przepustki NVarChar(3) NULL)"
                POLACZENIE.Execute(SQL)
                POLACZENIE.Close()
            Else
                If My.Computer.FileSystem.FileExists(Zmienne_publiczne.FolderPlikow & "/Import/import.xls") = True Then
                    Dim Odpowiedz As Integer = 0
                    Odpowiedz = MsgBox("Czy chcesz importować dane z pliku C:\Zalvanix\Import\import.xls", MsgBoxStyle.YesNo, "Zalvanix")
                    If Odpowiedz = MsgBoxResult.Yes Then
                        ' Runs only on an explicit Yes; No or closing the box leaves the data
                        ' unchanged.
                        Importowanie_XLS()
                    Else
                    End If
                Else
                End If
            End If
        End If

        ' Moves the form to the top-left corner of the screen after all loading is done.
        Me.Location = New Point(0, 0)
    End Sub

    ''' <summary>
    ''' Selecting a crew row makes it the current person for the gate handler below. Autonumer holds
    ''' that row's Lp, which TabelaPrzejscia_Click uses to pick the crew record.
    ''' </summary>
    Private Sub TabelaZaloga_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles TabelaZa.Click
        On Error Resume Next

        TabelaZa.RowsDefaultCellStyle.SelectionBackColor = Color.Yellow
        TabelaZa.RowsDefaultCellStyle.SelectionForeColor = Color.Black

        ' If no row is current, this line raises an error and On Error Resume Next skips it, so
        ' Autonumer keeps its previous value.
        Autonumer = TabelaZa.CurrentRow.Cells("Lp").Value
        Wypelnianie_rubryk_szukanie_Lp()

        Ramka_Wykaz.Visible = False
        Wpisywany_rekord.Enabled = False
        Wpisywany_rekord.Text = ""
        Wpisywany_rekord.Refresh()
        Wpisywany_rekord.Visible = False
        Wpisywany_blad.Enabled = False
        Wpisywany_blad.Text = ""
        Wpisywany_blad.Refresh()
        Wpisywany_blad.Visible = False
        Parametr.RowsDefaultCellStyle.SelectionBackColor = Color.White
        Parametr.Refresh()
        Ramka_tydzien.Visible = False
        Ramka_pomieszczenia.Visible = False
        ' 999 resets the selected gate, so a new gate row must be clicked before any permissions
        ' are shown for this person.
        Ktora = 999
        ' When chJednakowe is checked, the day, room and hour controls keep their current state
        ' and carry over to the newly selected person. Otherwise they are all cleared, and the
        ' hours are reset to the full 00–24 range.
        If chJednakowe.Checked = False Then
            Dni_Pn.Checked = False
            Dni_Wt.Checked = False
            Dni_Sr.Checked = False
            Dni_Cz.Checked = False
            Dni_Pt.Checked = False
            Dni_Sb.Checked = False
            Dni_Nd.Checked = False
            Pom_0.Checked = False
            Pom_1.Checked = False
            Pom_2.Checked = False
            Pom_3.Checked = False
            Pom_4.Checked = False
            Pom_5.Checked = False
            Pom_6.Checked = False
            Pom_7.Checked = False
            Odgodz.Text = "00"
            Dogodz.Text = "24"
        Else
        End If
    End Sub

    ''' <summary>
    ''' Clicking a gate row does three things. It shows the room checkboxes that fit the gate's
    ''' type. It then reads the current person's permission string for that gate. Finally it decodes
    ''' that string into the day, PIN, hour and room controls. The person comes from Autonumer, so a
    ''' crew row must have been clicked first.
    ''' </summary>
    Private Sub TabelaPrzejscia_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Parametr.Click
        On Error Resume Next

        Ramka_pomieszczenia.Visible = False
        Ramka_tydzien.Visible = True
        TypBR = "xxx"

        Ktora = Parametr.CurrentRow.Cells("Num").Value
        Parametr.RowsDefaultCellStyle.SelectionBackColor = Color.Yellow
        Parametr.RowsDefaultCellStyle.SelectionForeColor = Color.Black
        Ramka_Wykaz.Visible = False
        Wpisywany_rekord.Enabled = False
        Wpisywany_rekord.Text = ""
        Wpisywany_rekord.Refresh()
        Wpisywany_rekord.Visible = False
        Wpisywany_blad.Enabled = False
        Wpisywany_blad.Text = ""
        Wpisywany_blad.Refresh()
        Wpisywany_blad.Visible = False

        'Sprawdzanie typu linii
        Dim SQL As String
        ' LIKE with no wildcard matches the Num value exactly as text.
        SQL = "SELECT * FROM gate WHERE [Num] LIKE '" & Ktora & "'"
        Dim POLACZENIE As New ADODB.Connection
        POLACZENIE.Open(Zmienne_publiczne.string_bazy)
        Dim polecenie3 As New ADODB.Recordset
        polecenie3.ActiveConnection = POLACZENIE
        polecenie3.Open(SQL, POLACZENIE, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockOptimistic)

        TypBR = polecenie3.Fields("Typ").Value
        RodzajBR = polecenie3.Fields("Par2").Value
        ' Type E4 uses four rooms: Ln0 to Ln3 become the labels of Pom_0 to Pom_3, and a box is
        ' hidden when its label is empty. Pom_4 to Pom_7 and the PIN checkbox are hidden for this
        ' type.
        If TypBR = "E4" Then
            Ramka_pomieszczenia.Visible = True
            Pom_0.Text = polecenie3.Fields("Ln0").Value
            If Len(Pom_0.Text) = 0 Then
                Pom_0.Visible = False
            Else
                Pom_0.Visible = True
            End If
            Pom_1.Text = polecenie3.Fields("Ln1").Value
            If Len(Pom_1.Text) = 0 Then
                Pom_1.Visible = False
            Else
                Pom_1.Visible = True
            End If
            Pom_2.Text = polecenie3.Fields("Ln2").Value
            If Len(Pom_2.Text) = 0 Then
                Pom_2.Visible = False
            Else
                Pom_2.Visible = True
            End If
            Pom_3.Text = polecenie3.Fields("Ln3").Value
            If Len(Pom_3.Text) = 0 Then
                Pom_3.Visible = False
            Else
                Pom_3.Visible = True
            End If
            Pom_4.Visible = False
            Pom_5.Visible = False
            Pom_6.Visible = False
            Pom_7.Visible = False
            chPIN_Zlota_Karta.Visible = False
        Else
            ' Types C0 and CD read labels for all eight rooms, Ln0 to Ln7. The lines after that
            ' make every box visible again, so at this point visibility depends only on the HI
            ' field.
            If TypBR = "C0" Or TypBR = "CD" Then
                Ramka_pomieszczenia.Visible = True
                Pom_0.Text = polecenie3.Fields("Ln0").Value
                If Len(Pom_0.Text) = 0 Then
                    Pom_0.Visible = False
                Else
                    Pom_0.Visible = True
                End If
                Pom_1.Text = polecenie3.Fields("Ln1").Value
                If Len(Pom_1.Text) = 0 Then
                    Pom_1.Visible = False
                Else
                    Pom_1.Visible = True
                End If
                Pom_2.Text = polecenie3.Fields("Ln2").Value
                If Len(Pom_2.Text) = 0 Then
                    Pom_2.Visible = False
                Else
                    Pom_2.Visible = True
                End If
                Pom_3.Text = polecenie3.Fields("Ln3").Value
                If Len(Pom_3.Text) = 0 Then
                    Pom_3.Visible = False
                Else
                    Pom_3.Visible = True
                End If
                Pom_4.Text = polecenie3.Fields("Ln4").Value
                If Len(Pom_4.Text) = 0 Then
                    Pom_4.Visible = False
                Else
                    Pom_4.Visible = True
                End If
                Pom_5.Text = polecenie3.Fields("Ln5").Value
                If Len(Pom_5.Text) = 0 Then
                    Pom_5.Visible = False
                Else
                    Pom_5.Visible = True
                End If
                Pom_6.Text = polecenie3.Fields("Ln6").Value
                If Len(Pom_6.Text) = 0 Then
                    Pom_6.Visible = False
                Else
                    Pom_6.Visible = True
                End If
                Pom_7.Text = polecenie3.Fields("Ln7").Value
                If Len(Pom_7.Text) = 0 Then
                    Pom_7.Visible = False
                Else
                    Pom_7.Visible = True
                End If

                Pom_0.Visible = True
                Pom_1.Visible = True
                Pom_2.Visible = True
                Pom_3.Visible = True
                Pom_4.Visible = True
                Pom_5.Visible = True
                Pom_6.Visible = True
                Pom_7.Visible = True

                Dim Ktora As Integer = 0
                Ktora = polecenie3.Fields("HI").Value

                ' An HI of 0 or 1 leaves all eight rooms visible. An HI of 2 hides the
                ' odd-numbered boxes, leaving Pom_0, Pom_2, Pom_4 and Pom_6.
                Select Case Ktora
                    Case "0"
                    Case "1"
                    Case "2"
                        Pom_1.Visible = False
                        Pom_3.Visible = False
                        Pom_5.Visible = False
                        Pom_7.Visible = False
                End Select
            Else
                ' Types C5 and C2 have no room selection, so the room frame is hidden. Their
                ' checkboxes keep whatever state they had before.
                If TypBR = "C5" Then
                    Ramka_pomieszczenia.Visible = False
                Else
                    If TypBR = "C2" Then
                        Ramka_pomieszczenia.Visible = False
                    Else
                        ' Any other type also hides the frame, but it first marks all eight rooms
                        ' checked. These gates therefore end up with every room allowed, unless
                        ' the stored permissions below overwrite the boxes.
                        Pom_0.Visible = True
                        Pom_1.Visible = True
                        Pom_2.Visible = True
                        Pom_3.Visible = True
                        Pom_4.Visible = True
                        Pom_5.Visible = True
                        Pom_6.Visible = True
                        Pom_7.Visible = True
                        Ramka_pomieszczenia.Visible = False
                        Pom_0.Checked = True
                        Pom_1.Checked = True
                        Pom_2.Checked = True
                        Pom_3.Checked = True
                        Pom_4.Checked = True
                        Pom_5.Checked = True
                        Pom_6.Checked = True
                        Pom_7.Checked = True
                    End If

                End If
            End If
        End If

        polecenie3.Close()

        Uprawnienia = ""
        Dim SQL2 As String
        ' The person's permissions for this gate are held in a column named from the gate number.
        ' For example, with Ktora = 3 the value is read from column L3 of that person's zaloga
        ' row.
        SQL2 = "SELECT * FROM zaloga WHERE [Lp] LIKE '" & Autonumer & "' ORDER BY Lp"
        Dim polecenie2 As New ADODB.Recordset
        polecenie2.ActiveConnection = POLACZENIE
        polecenie2.Open(SQL2, POLACZENIE, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockOptimistic)
        Uprawnienia = polecenie2.Fields("L" & Ktora).Value
        polecenie2.Close()

        POLACZENIE.Close()

        ' The room frame has already been set up for the new gate. With chJednakowe checked, the
        ' stored permissions are not decoded, so the controls keep the values already on screen.
        If chJednakowe.Checked = True Then
            Exit Sub
        End If
        Dim Bity As String
        Bity = ""
        ' The first two characters of Uprawnienia are converted to a bit string that is read by
        ' position. Position 1 is the PIN checkbox, position 8 is Sunday, and positions 7 down to
        ' 2 are Monday through Saturday. For example, the bits "01111100" give no PIN, Tuesday to
        ' Saturday checked, and Monday and Sunday unchecked.
        Bity = Przeksztalcenie_Hex_na_Bity(Mid(Uprawnienia, 1, 2))

        If Mid(Bity, 7, 1) = "1" Then Dni_Pn.Checked = True Else Dni_Pn.Checked = False
        If Mid(Bity, 6, 1) = "1" Then Dni_Wt.Checked = True Else Dni_Wt.Checked = False
        If Mid(Bity, 5, 1) = "1" Then Dni_Sr.Checked = True Else Dni_Sr.Checked = False
        If Mid(Bity, 4, 1) = "1" Then Dni_Cz.Checked = True Else Dni_Cz.Checked = False
        If Mid(Bity, 3, 1) = "1" Then Dni_Pt.Checked = True Else Dni_Pt.Checked = False
        If Mid(Bity, 2, 1) = "1" Then Dni_Sb.Checked = True Else Dni_Sb.Checked = False
        If Mid(Bity, 8, 1) = "1" Then Dni_Nd.Checked = True Else Dni_Nd.Checked = False
        If Mid(Bity, 1, 1) = "1" Then chPIN_Zlota_Karta.Checked = True Else chPIN_Zlota_Karta.Checked = False

        ' Characters 3–4 of the permission string are the start hour and characters 5–6 the end
        ' hour. They are written into the combos as text, so they show as stored even if they are
        ' not in the list.
        Odgodz.Text = Mid(Uprawnienia, 3, 2)
        Dogodz.Text = Mid(Uprawnienia, 5, 2)

        Dim Bity2 As String
        ' Characters 7–8 are converted the same way for rooms, with the bit order reversed
        ' relative to the box numbers: position 1 is Pom_7 and position 8 is Pom_0.
        Bity2 = Przeksztalcenie_Hex_na_Bity(Mid(Uprawnienia, 7, 2))
        If Mid(Bity2, 1, 1) = "1" Then Pom_7.Checked = True Else Pom_7.Checked = False
        If Mid(Bity2, 2, 1) = "1" Then Pom_6.Checked = True Else Pom_6.Checked = False
        If Mid(Bity2, 3, 1) = "1" Then Pom_5.Checked = True Else Pom_5.Checked = False
        If Mid(Bity2, 4, 1) = "1" Then Pom_4.Checked = True Else Pom_4.Checked = False
        If Mid(Bity2, 5, 1) = "1" Then Pom_3.Checked = True Else Pom_3.Checked = False
        If Mid(Bity2, 6, 1) = "1" Then Pom_2.Checked = True Else Pom_2.Checked = False
        If Mid(Bity2, 7, 1) = "1" Then Pom_1.Checked = True Else Pom_1.Checked = False
        If Mid(Bity2, 8, 1) = "1" Then Pom_0.Checked = True Else Pom_0.Checked = False
    End Sub

    ''' <summary>
    ''' Refills the department combo with the Nazwa of each dzial row, in Lp order. The combo is
    ''' cleared first, so calling this again gives no duplicates. An empty table leaves the combo
    ''' empty.
    ''' </summary>
    Private Sub Wpisanie_nazwy_dzialow()
        On Error Resume Next
        cboDzial.Items.Clear()

        Dim SQL As String
        SQL = "SELECT * FROM dzial ORDER By Lp"
        Dim POLACZENIE As New ADODB.Connection
        POLACZENIE.Open(Zmienne_publiczne.string_bazy)
        Dim polecenie As New ADODB.Recordset
        polecenie.ActiveConnection = POLACZENIE
        polecenie.Open(SQL, POLACZENIE, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockOptimistic)

        ' The static cursor gives a real RecordCount, so an empty result skips the loop entirely.
        If polecenie.RecordCount > 0 Then
            Do While Not polecenie.EOF
                Dim Nazwa_dzialu As String = polecenie.Fields("Nazwa").Value
                cboDzial.Items.Add(Nazwa_dzialu)
                polecenie.MoveNext()
            Loop
        End If

        polecenie.Close()
        POLACZENIE.Close()
    End Sub

    ''' <summary>
    ''' Puts the form into new-entry mode. Jaka_czynnosc is set to "nowa", the crew grid is emptied,
    ''' and the edit fields become writable. Search, blocking, export, the Fr_klawisze buttons and
    ''' the gate grid are disabled, so no other row or gate can be selected while the entry is open.
    ''' Only read, cancel and save stay available to end it.
    ''' </summary>
    Private Sub Klawisz_Nowa_pozycja_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Klawisz_Nowa_pozycja.Click
        On Error Resume Next
        Jaka_czynnosc = "nowa"
        Klawisz_Druk_karty.Enabled = True
        Czyszczenie_ramki_edycja()

        TabelaZa.RowsDefaultCellStyle.SelectionBackColor = Color.White
        ' The grid is cleared rather than just deselected, so no earlier crew row stays visible
        ' while a new person is entered.
        TabelaZa.Rows.Clear()
        TabelaZa.Refresh()

        Klawisz_Czytaj_i_Szukaj.Enabled = False
        Klawisz_Zablokuj_niewazne.Enabled = False
        Klawisz_Export_XLS.Enabled = False
        Ramka_edycja.BackColor = Color.LightGreen
        cboDzial.Enabled = True
        edycjaNazwisko.ReadOnly = False
        edycjaImie.ReadOnly = False
        edycjaKarta.ReadOnly = False
        edycjaPesel.ReadOnly = False
        edycjaTelefon.ReadOnly = False
        edycjaAdres.ReadOnly = False
        edycjaStanowisko.ReadOnly = False
        edycjaUwagi.ReadOnly = False
        edycjaMail.ReadOnly = False
        edycjaNIP.ReadOnly = False
        edycjaPoczta.ReadOnly = False
        edycjaMiasto.ReadOnly = False
        Klawisz_Czytaj.Enabled = True
        Klawisz_Zrezygnuj.Enabled = True
        Klawisz_Zapisz.Enabled = True
        ' edycjaKD stays disabled even in new-entry mode, while the RCP and pass fields are
        ' enabled. The light-green background marks that the edit frame is in new-entry mode.
        edycjaKD.Enabled = False
        edycjaRCP.Enabled = True
        edycjaPrzepustki.Enabled = True
        edycjaKodExportu.ReadOnly = False
        Fr_klawisze.Enabled = False
        Parametr.Enabled = False
        cboWazna.Enabled = True
    End Sub

End Class
