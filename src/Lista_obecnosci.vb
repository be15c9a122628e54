' Builds a daily attendance list in a form with two grids. On load the department grid TabelaDZ is
' filled; a click on it stores the chosen name in NazwaDzialu, and the search button reads that
' name and the picked date to list the matching employees in TabelaLO. For each employee card, the
' search takes the last raport event of that day in Godzina order and turns its type, event code
' and line into text with the help of the gate table, all over one ADODB connection opened per
' call from Zmienne_publiczne.string_bazy. The print button resets three counters, and the
' PrintPage handler Wydruk_Pelny then advances them page by page as it prints the grid rows.
' Loading the form also replaces the shared UDP client in Zmienne_publiczne.
Option Strict Off
Option Explicit On

Imports ADODB

''' <summary>
''' The form relies on Option Strict Off: ADO field values, which are Object, go straight into
''' String variables and grid cells, and Mid is applied to a Date value, all by implicit conversion
''' at run time.
''' </summary>
Public Class Lista_obecnosci

#Region "Deklaracje zmiennych"

    Dim S1, S2, S3, S4, S5, S6, S7, S8, S9, S10, S11, S12 As Integer
    Dim Od1, Od2, Od3, Od4, Od5, Od6, Od7, Od8, Od9, Od10, Od11, Od12 As Integer
    Dim Od1A, Od2A, Od3A, Od4A, Od5A, Od6A, Od7A, Od8A, Od9A, Od10A, Od11A, Od12A As String
    Dim PortGuardUSB As String               ' port guard usb
    Dim DataDzisiejsza As String = ""        ' data 
    Dim CRC As Short                         ' crc przychodzacej ramki

    Dim Rok As String
    Dim Miesiac As String
    Dim Dzien As String
    Dim Godz As String
    Dim Min As String
    Dim Data_akt As String
    Dim Czas_akt As String

    Dim Rok_zegara As Integer
    Dim Mies_zegara As Integer
    Dim Dzien_zegara As Integer
    Dim Godz_zegara As Integer
    Dim Min_zegara As Integer

    Dim CzasStart As Integer

    Dim Adres_HHI As String = "0"
    Dim Adres_HI As String = "0"
    Dim Adres_LO As String = "0"

    Dim string_raportu As String = ""
    Dim SciezkaDoRaportu As String = ""
    Dim Wybrany_dzien As String = ""
    Dim Wybrany_punkt As String = ""
    Dim Wybrany_miesiac As String = ""

    ''' <summary>
    ''' Print state shared by Klawisz_Drukuj_Click, which resets it, and Wydruk_Pelny, which reads
    ''' and advances it on every PrintPage call. Strona_Wydruku only tells the first page from the
    ''' rest. Ilosc_rekordow_do_wydrukowania is the number of grid rows. WierszDrukowany is the
    ''' index of the next grid row to print.
    ''' </summary>
    Dim Strona_Wydruku As Integer
    Dim Ilosc_rekordow_do_wydrukowania As Integer
    Dim WierszDrukowany As Integer

    Dim Nazwa_czytnika As String
    Dim Numer_czytnika As String

    ''' <summary>
    ''' The department filter for the search. The literal "wszyscy pracownicy" is the value
    ''' Klawisz_Szukaj_Click tests for to drop the department condition, so the form starts by
    ''' listing everyone until a department row is clicked.
    ''' </summary>
    Dim NazwaDzialu As String = "wszyscy pracownicy"


#End Region

#Region "Przy załadowaniu formy"

    ''' <summary>
    ''' Places the form at the screen corner, sets the date picker to its short format, loads the
    ''' department names and then rebinds the UDP client.
    ''' </summary>
    Private Sub Lista_obecnosci_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        ' Under On Error Resume Next a failing statement is skipped and the next one runs, so none
        ' of the steps below can stop the form from opening.
        On Error Resume Next


        '############## poprawka #####################################################################################################################################
        Me.Location = New Point(0, 0)
        Data_Listy.Format = DateTimePickerFormat.Short
        '############## poprawka #####################################################################################################################################

        Wpisanie_nazwy_dzialow_LO()
        ' Repaints at once so the filled department grid shows before the socket work below.
        Me.Refresh()

        ' odbieranie danych operacyjnych po udp
        '###############################################################################################################################################
        Zmienne_publiczne.Client.Close()
        ' Binds a new socket to local UDP port 1007 and stores it in the shared
        ' Zmienne_publiczne.Client. The previous client is closed first, and a failure of either
        ' step is skipped without any message.
        Zmienne_publiczne.Client = New System.Net.Sockets.UdpClient(1007)
        '###############################################################################################################################################

    End Sub

#End Region

#Region "Opuszczenie wyboru działu "

    ''' <summary>
    ''' Records which department the next search uses. It does not search by itself; the list is
    ''' only rebuilt when the search button is pressed.
    ''' </summary>
    Private Sub TabelaDZ_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TabelaDZ.Click
        On Error Resume Next

        ' Empties the attendance grid so that rows found for the previous department are never
        ' shown under the newly chosen one.
        TabelaLO.Rows.Clear()

        TabelaDZ.RowsDefaultCellStyle.SelectionBackColor = System.Drawing.Color.Yellow
        TabelaDZ.RowsDefaultCellStyle.SelectionForeColor = System.Drawing.Color.Black

        ' Takes the name from the first cell of the clicked row. If there is no current row, the
        ' read fails, the error is skipped, and NazwaDzialu keeps its previous value.
        NazwaDzialu = TabelaDZ.CurrentRow.Cells(0).Value

    End Sub

#End Region

#Region "Subprocedury wypełniania tabel"

    ''' <summary>
    ''' Fills TabelaDZ with every Nazwa from the dzial table in Lp order. It opens and closes its
    ''' own connection, so it can run again at any time without other state.
    ''' </summary>
    Private Sub Wpisanie_nazwy_dzialow_LO()
        ' ładowanie nazw działów do tabeli Działy 
        On Error Resume Next
        ' Clearing first keeps a repeated call from listing every department twice.
        TabelaDZ.Rows.Clear()


        Dim Zapytania_DZ As ADODB.Recordset
        Dim Zapytanie_str As String = ""
        Dim Nazwa_pracownika As String

        '###### ustawienia dostepu do bazy ###############################################
        Dim CN As ADODB.Connection
        ' Resets the error number so that the test after the query sees only errors from opening
        ' the connection and the recordset.
        Err.Clear()
        CN = New ADODB.Connection
        CN.Open(Zmienne_publiczne.string_bazy)
        '##################################################################################

        Zapytanie_str = "SELECT * FROM dzial ORDER By Lp"
        Zapytania_DZ = New ADODB.Recordset
        Zapytania_DZ.ActiveConnection = CN
        ' A static cursor is used because the RecordCount test below needs a real row count; a
        ' forward-only cursor reports -1 there.
        Zapytania_DZ.Open(Zapytanie_str, CN, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockOptimistic)
        ' A failed open leaves the grid empty: the tests below on a closed recordset would fail
        ' and enter the loop, which would then never end.
        If Err.Number <> 0 Then
            CN.Close()
            Exit Sub
        End If

        ' An empty dzial table still yields one selectable row, the all-employees value that
        ' NazwaDzialu starts with. When the table has rows, that entry appears only if the table
        ' holds it.
        If Zapytania_DZ.RecordCount > 0 Then
            Do While Zapytania_DZ.EOF = False
                Nazwa_pracownika = Zapytania_DZ.Fields("Nazwa").Value
                TabelaDZ.Rows.Add(Nazwa_pracownika)
                Zapytania_DZ.MoveNext()
            Loop
        Else
            ' Clicking this row sets NazwaDzialu back to the sentinel, which makes the search list
            ' all employees.
            TabelaDZ.Rows.Add("wszyscy pracownicy")
        End If

        Zapytania_DZ.Close()
        CN.Close()
    End Sub

#End Region

#Region "Kliknięcie klawisza KONIEC"

    Private Sub Klawisz_Koniec_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Klawisz_Koniec.Click
        Me.Close()
    End Sub

#End Region

#Region "Obsługa klawisza SZUKAJ"

    ''' <summary>
    ''' Rebuilds TabelaLO for the chosen department and date in two passes. First it lists the
    ''' employees with "-" placeholders. Then, for each row, it queries that card's raport events
    ''' for the day and writes the date, time and event text of the last one. Both passes and the
    ''' gate lookups share one connection, which is closed at the end.
    ''' </summary>
    Private Sub Klawisz_Szukaj_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Klawisz_Szukaj.Click
        On Error Resume Next

        Dim Zapytania As ADODB.Recordset
        Dim Zapytania_ZA As ADODB.Recordset
        Dim Zapytania_GA As ADODB.Recordset
        Dim Zapytanie_dat_str As String = ""
        Dim Zapytanie_za_str As String = ""
        Dim Zapytanie_GA_str As String = ""
        Dim NrLini As String = ""
        Dim Zdarzenie As String = ""
        Dim GS As String = ""
        Dim Typ As String = ""
        Dim NumerKarty As String = ""
        Dim Godzina As String = ""
        Dim Data As String = ""
        Dim Datas As String = ""
        Dim Poslugiwacz As String = ""

        '############# zczytywanie daty z poslugiwacza ######################
        Datas = CStr(Data_Listy.Value.Year) & Mid(CStr(Data_Listy.Value.Month + 100), 2, 2) & Mid(CStr(Data_Listy.Value.Day + 100), 2, 2)
        '######################################################################

        ' ###### Tworzenie SQL listy obecności #################################:
        TabelaLO.RowsDefaultCellStyle.SelectionBackColor = System.Drawing.Color.White

        '#####################################################################################################################################
        TabelaLO.Rows.Clear()
        ' Repaints the emptied grid before the database work starts, so old rows do not stay on
        ' screen during the queries.
        TabelaLO.Refresh()

        ' The sentinel lists every employee whose Przepustki field equals 'nie'. Any other
        ' department name adds a condition on Dzial.
        If NazwaDzialu = "wszyscy pracownicy" Then
            ' wszyscy pracownicy
            Zapytanie_za_str = "SELECT * FROM zaloga WHERE [Przepustki] = 'nie' ORDER BY Lp"
        Else
            ' The department is matched as a prefix through LIKE 'name%', so a department whose
            ' name begins with the chosen one is listed too. Doubling each apostrophe keeps a
            ' quote in the name from ending the SQL string literal.
            Zapytanie_za_str = "SELECT * FROM zaloga WHERE [Dzial] LIKE '" + Replace(NazwaDzialu, "'", "''") + "%' AND [Przepustki] = 'nie' ORDER BY Lp"
        End If

        Dim CN As ADODB.Connection
        ' Clears any earlier error so that the check after the employee query reacts only to the
        ' connection and that query.
        Err.Clear()
        CN = New ADODB.Connection
        CN.Open(Zmienne_publiczne.string_bazy)

        Zapytania_ZA = New ADODB.Recordset
        Zapytania_ZA.ActiveConnection = CN
        ' The rows are only read once, front to back, so a forward-only cursor is enough here.
        Zapytania_ZA.Open(Zapytanie_za_str, CN, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockOptimistic)
        ' A failed open stops here: the loop test on a closed recordset would fail and run the
        ' body again on every pass.
        If Err.Number <> 0 Then
            CN.Close()
            MsgBox("Błąd odczytu bazy danych", MsgBoxStyle.Critical, "Zalvanix")
            Exit Sub
        End If


        ' Each employee becomes one row: Lp, "Nazwisko Imie", three "-" placeholders for date,
        ' time and event, then the card number. The second pass finds the card in the NumKarty
        ' cell and overwrites the placeholders through the Data, Godzina and Zdarzenie cells.
        While (Zapytania_ZA.EOF = False)
            TabelaLO.Rows.Add(CStr(Zapytania_ZA.Fields("Lp").Value), Zapytania_ZA.Fields("Nazwisko").Value & " " & Zapytania_ZA.Fields("Imie").Value, "-", "-", "-", Zapytania_ZA.Fields("NumKarty").Value)
            Zapytania_ZA.MoveNext()
        End While
        ' Only the recordset is closed. The connection stays open for the gate table and the
        ' per-card queries that follow.
        Zapytania_ZA.Close()

        '############## poprawka #####################################################################################################################################
        Me.Refresh()
        '############## poprawka #####################################################################################################################################

        Zapytania_GA = New ADODB.Recordset
        Zapytania_GA.ActiveConnection = CN
        Zapytanie_GA_str = "SELECT * FROM gate ORDER By Lp"
        ' The gate table is opened once with a static cursor, so MoveFirst can rewind it for every
        ' card instead of running the query again.
        Zapytania_GA.Open(Zapytanie_GA_str, CN, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockOptimistic)

        ' Row index into TabelaLO. It advances at Nastepny whether a row was filled or skipped.
        Dim i As Integer = 0

        ' Loops until the index passes the last grid row; the exit test sits after the Nastepny
        ' label so skipped rows are counted as well.
        While (1 = 1)

            Data = ""
            Godzina = ""
            Typ = ""
            NrLini = ""
            GS = ""
            Zdarzenie = ""
            Poslugiwacz = ""
            NumerKarty = ""

            ' A card number shorter than 8 characters is not looked up; the row keeps its "-" and
            ' the list goes on. Rows are visited in grid order, which is the Lp order of the
            ' employee query.
            If Len(TabelaLO.Rows.Item(i).Cells.Item("NumKarty").Value) < 8 Then
                GoTo Nastepny
            End If
            ' The card number is read back from the grid, not from the employee recordset, which
            ' is already closed.
            NumerKarty = TabelaLO.Rows.Item(i).Cells.Item("NumKarty").Value

            Zapytania = New ADODB.Recordset
            Zapytania.ActiveConnection = CN
            ' Datas holds the picked date as yyyymmdd. Month and day are padded by adding 100 and
            ' taking characters 2 and 3: month 7 gives "107", then "07". Both the date and the
            ' card are matched as prefixes, so a longer card number that starts with this one also
            ' matches.
            Zapytanie_dat_str = "SELECT * FROM raport WHERE [Data] LIKE '" + Datas + "%' AND [NrKarty] LIKE '" + Replace(NumerKarty, "'", "''") + "%' Order by Godzina"

            Zapytania.Open(Zapytanie_dat_str, CN, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockOptimistic)

            ' Every event of the day is visited, but each pass overwrites the same variables, so
            ' only the last row in Godzina order is kept.
            While (Zapytania.EOF = False)

                ' Rewrites the stored yyyymmdd text as yyyy-mm-dd by cutting characters 1 to 4, 5
                ' to 6 and 7 to 8.
                Data = (Mid(Zapytania.Fields("Data").Value, 1, 4)) + "-" + (Mid(Zapytania.Fields("Data").Value, 5, 2)) + "-" + (Mid(Zapytania.Fields("Data").Value, 7, 2))                        ' data
                ' Takes the first four characters as hhmm and puts a colon between them, so "0745"
                ' becomes "07:45".
                Godzina = Mid(Zapytania.Fields("Godzina").Value, 1, 2) + ":" + Mid(Zapytania.Fields("Godzina").Value, 3, 2)          ' godzina
                Typ = Zapytania.Fields("Typ").Value                                             ' typ
                ' The Linia value is passed through Zmienne_publiczne.Hex_Dec. The result is what
                ' the gate scan below compares with the Num field.
                NrLini = Zmienne_publiczne.Hex_Dec(Zapytania.Fields("Linia").Value)             ' nr lini
                GS = Zapytania.Fields("GS").Value                                               ' gs
                Zdarzenie = Zapytania.Fields("Zdarz").Value                                     ' zdarzenie

                Zapytania.MoveNext()
            End While
            Zapytania.Close()
            Zapytania = Nothing


            ' Godzina is still empty when the card has no event that day: that row keeps its "-"
            ' placeholders and the list goes on. A found time always has 5 characters ("07:45").
            If Len(Godzina) <= 4 Then GoTo Nastepny

            ' The codes "WE" and "WY" are turned into a fixed status text with no gate lookup and
            ' no check of Typ.
            If Zdarzenie = "WE" Then
                Poslugiwacz = "AKTYWNA"
            ElseIf Zdarzenie = "WY" Then
                Poslugiwacz = "ZABLOKOWANA"
            Else
                ' Rewinds the shared gate recordset, because the previous card's scan left it on a
                ' matched row or at EOF.
                Zapytania_GA.MoveFirst()                                                                                                'przywrócenie pierwszego rekordu

                While Zapytania_GA.EOF = False
                    ' Putting "A" in front of both sides makes this a text comparison even when
                    ' Num is numeric or Null. If no gate matches, the recordset stays at EOF; the
                    ' field reads below then fail, the error is skipped, and Poslugiwacz stays
                    ' empty.
                    If "A" & Zapytania_GA.Fields("Num").Value = "A" & NrLini Then
                        Exit While
                    End If
                    Zapytania_GA.MoveNext()
                End While

                ' For types C1 and C4, an event code ending in 1 gives the gate name plus " -
                ' wejście" and one ending in 0 gives " - wyjście". The first character must be one
                ' of 0, 2, 4, 6, 8, A, C or E. Any other code leaves Poslugiwacz empty, so the
                ' Zdarzenie cell is blanked.
                If Typ = "C1" Or Typ = "C4" Then
                    If Zdarzenie = "01" Then
                        Poslugiwacz = Zapytania_GA.Fields("Nazwa").Value & " - wejście"
                    Else
                        If Zdarzenie = "00" Then
                            Poslugiwacz = Zapytania_GA.Fields("Nazwa").Value & " - wyjście"
                        Else
                            If Zdarzenie = "21" Then
                                Poslugiwacz = Zapytania_GA.Fields("Nazwa").Value & " - wejście"
                            Else
                                If Zdarzenie = "41" Then
                                    Poslugiwacz = Zapytania_GA.Fields("Nazwa").Value & " - wejście"
                                Else
                                    If Zdarzenie = "61" Then
                                        Poslugiwacz = Zapytania_GA.Fields("Nazwa").Value & " - wejście"
                                    Else
                                        If Zdarzenie = "81" Then
                                            Poslugiwacz = Zapytania_GA.Fields("Nazwa").Value & " - wejście"
                                        Else
                                            If Zdarzenie = "A1" Then
                                                Poslugiwacz = Zapytania_GA.Fields("Nazwa").Value & " - wejście"
                                            Else
                                                If Zdarzenie = "C1" Then
                                                    Poslugiwacz = Zapytania_GA.Fields("Nazwa").Value & " - wejście"
                                                Else
                                                    If Zdarzenie = "E1" Then
                                                        Poslugiwacz = Zapytania_GA.Fields("Nazwa").Value & " - wejście"
                                                    Else
                                                        If Zdarzenie = "20" Then
                                                            Poslugiwacz = Zapytania_GA.Fields("Nazwa").Value & " - wyjście"
                                                        Else
                                                            If Zdarzenie = "40" Then
                                                                Poslugiwacz = Zapytania_GA.Fields("Nazwa").Value & " - wyjście"
                                                            Else
                                                                If Zdarzenie = "60" Then
                                                                    Poslugiwacz = Zapytania_GA.Fields("Nazwa").Value & " - wyjście"
                                                                Else
                                                                    If Zdarzenie = "80" Then
                                                                        Poslugiwacz = Zapytania_GA.Fields("Nazwa").Value & " - wyjście"
                                                                    Else
                                                                        If Zdarzenie = "A0" Then
                                                                            Poslugiwacz = Zapytania_GA.Fields("Nazwa").Value & " - wyjście"
                                                                        Else
                                                                            If Zdarzenie = "C0" Then
                                                                                Poslugiwacz = Zapytania_GA.Fields("Nazwa").Value & " - wyjście"
                                                                            Else
                                                                                If Zdarzenie = "E0" Then
                                                                                    Poslugiwacz = Zapytania_GA.Fields("Nazwa").Value & " - wyjście"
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
                Else
                    ' Type C5 knows only the codes "01" (entry) and "00" (exit). Other codes leave
                    ' the event text empty.
                    If Typ = "C5" Then
                        If Zdarzenie = "01" Then
                            Poslugiwacz = Zapytania_GA.Fields("Nazwa").Value & " - wejście"
                        Else
                            If Zdarzenie = "00" Then
                                Poslugiwacz = Zapytania_GA.Fields("Nazwa").Value & " - wyjście"
                            End If
                        End If
                    Else
                        ' Type C2 follows the same two-code rule as C5.
                        If Typ = "C2" Then
                            If Zdarzenie = "01" Then
                                Poslugiwacz = Zapytania_GA.Fields("Nazwa").Value & " - wejście"
                            Else
                                If Zdarzenie = "00" Then
                                    Poslugiwacz = Zapytania_GA.Fields("Nazwa").Value & " - wyjście"
                                End If
                            End If
                        Else
                            ' For type C0 the text comes from a per-line column of the gate row
                            ' rather than from the event code. Any other Typ leaves Poslugiwacz
                            ' empty.
                            If Typ = "C0" Then
                                ' GS selects the column: "0" reads Ln0, and so on up to "7"
                                ' reading Ln7. A GS outside 0 to 7 leaves the event text empty.
                                If GS = "0" Then
                                    ' A column value starting with "&1" or "&3" is shown as entry,
                                    ' and one starting with "&2" or "&4" as exit, with the
                                    ' two-character prefix cut off. Example: "&3Door" becomes
                                    ' "A&3Door", its first three characters match "A&3", and Mid
                                    ' from 4 gives "Door", so the text is gate name, two spaces,
                                    ' "Door - wejście".
                                    If Mid("A" & Zapytania_GA.Fields("Ln0").Value, 1, 3) = "A&1" Then
                                        Poslugiwacz = Zapytania_GA.Fields("Nazwa").Value & "  " & Mid("A" & Zapytania_GA.Fields("Ln0").Value, 4) & " - wejście"
                                    ElseIf Mid("A" & Zapytania_GA.Fields("Ln0").Value, 1, 3) = "A&2" Then
                                        Poslugiwacz = Zapytania_GA.Fields("Nazwa").Value & "  " & Mid("A" & Zapytania_GA.Fields("Ln0").Value, 4) & " - wyjście"
                                    ElseIf Mid("A" & Zapytania_GA.Fields("Ln0").Value, 1, 3) = "A&3" Then
                                        Poslugiwacz = Zapytania_GA.Fields("Nazwa").Value & "  " & Mid("A" & Zapytania_GA.Fields("Ln0").Value, 4) & " - wejście"
                                    ElseIf Mid("A" & Zapytania_GA.Fields("Ln0").Value, 1, 3) = "A&4" Then
                                        Poslugiwacz = Zapytania_GA.Fields("Nazwa").Value & "  " & Mid("A" & Zapytania_GA.Fields("Ln0").Value, 4) & " - wyjście"
                                    Else
                                        ' A value without one of the four prefixes is shown whole
                                        ' after the gate name, with no direction added.
                                        Poslugiwacz = Zapytania_GA.Fields("Nazwa").Value & "  " & Zapytania_GA.Fields("Ln0").Value
                                    End If
                                Else
                                    If GS = "1" Then
                                        If Mid("A" & Zapytania_GA.Fields("Ln1").Value, 1, 3) = "A&1" Then
                                            Poslugiwacz = Zapytania_GA.Fields("Nazwa").Value & "  " & Mid("A" & Zapytania_GA.Fields("Ln1").Value, 4) & " - wejście"
                                        ElseIf Mid("A" & Zapytania_GA.Fields("Ln1").Value, 1, 3) = "A&2" Then
                                            Poslugiwacz = Zapytania_GA.Fields("Nazwa").Value & "  " & Mid("A" & Zapytania_GA.Fields("Ln1").Value, 4) & " - wyjście"
                                        ElseIf Mid("A" & Zapytania_GA.Fields("Ln1").Value, 1, 3) = "A&3" Then
                                            Poslugiwacz = Zapytania_GA.Fields("Nazwa").Value & "  " & Mid("A" & Zapytania_GA.Fields("Ln1").Value, 4) & " - wejście"
                                        ElseIf Mid("A" & Zapytania_GA.Fields("Ln1").Value, 1, 3) = "A&4" Then
                                            Poslugiwacz = Zapytania_GA.Fields("Nazwa").Value & "  " & Mid("A" & Zapytania_GA.Fields("Ln1").Value, 4) & " - wyjście"
                                        Else
                                            Poslugiwacz = Zapytania_GA.Fields("Nazwa").Value & "  " & Zapytania_GA.Fields("Ln1").Value
                                        End If
                                    Else
                                        If GS = "2" Then
                                            If Mid("A" & Zapytania_GA.Fields("Ln2").Value, 1, 3) = "A&1" Then
                                                Poslugiwacz = Zapytania_GA.Fields("Nazwa").Value & "  " & Mid("A" & Zapytania_GA.Fields("Ln2").Value, 4) & " - wejście"
                                            ElseIf Mid("A" & Zapytania_GA.Fields("Ln2").Value, 1, 3) = "A&2" Then
                                                Poslugiwacz = Zapytania_GA.Fields("Nazwa").Value & "  " & Mid("A" & Zapytania_GA.Fields("Ln2").Value, 4) & " - wyjście"
                                            ElseIf Mid("A" & Zapytania_GA.Fields("Ln2").Value, 1, 3) = "A&3" Then
                                                Poslugiwacz = Zapytania_GA.Fields("Nazwa").Value & "  " & Mid("A" & Zapytania_GA.Fields("Ln2").Value, 4) & " - wejście"
                                            ElseIf Mid("A" & Zapytania_GA.Fields("Ln2").Value, 1, 3) = "A&4" Then
                                                Poslugiwacz = Zapytania_GA.Fields("Nazwa").Value & "  " & Mid("A" & Zapytania_GA.Fields("Ln2").Value, 4) & " - wyjście"
                                            Else
                                                Poslugiwacz = Zapytania_GA.Fields("Nazwa").Value & "  " & Zapytania_GA.Fields("Ln2").Value
                                            End If
                                        Else
                                            If GS = "3" Then
                                                If Mid("A" & Zapytania_GA.Fields("Ln3").Value, 1, 3) = "A&1" Then
                                                    Poslugiwacz = Zapytania_GA.Fields("Nazwa").Value & "  " & Mid("A" & Zapytania_GA.Fields("Ln3").Value, 4) & " - wejście"
                                                ElseIf Mid("A" & Zapytania_GA.Fields("Ln3").Value, 1, 3) = "A&2" Then
                                                    Poslugiwacz = Zapytania_GA.Fields("Nazwa").Value & "  " & Mid("A" & Zapytania_GA.Fields("Ln3").Value, 4) & " - wyjście"
                                                ElseIf Mid("A" & Zapytania_GA.Fields("Ln3").Value, 1, 3) = "A&3" Then
                                                    Poslugiwacz = Zapytania_GA.Fields("Nazwa").Value & "  " & Mid("A" & Zapytania_GA.Fields("Ln3").Value, 4) & " - wejście"
                                                ElseIf Mid("A" & Zapytania_GA.Fields("Ln3").Value, 1, 3) = "A&4" Then
                                                    Poslugiwacz = Zapytania_GA.Fields("Nazwa").Value & "  " & Mid("A" & Zapytania_GA.Fields("Ln3").Value, 4) & " - wyjście"
                                                Else
                                                    Poslugiwacz = Zapytania_GA.Fields("Nazwa").Value & "  " & Zapytania_GA.Fields("Ln3").Value
                                                End If
                                            Else
                                                If GS = "4" Then
                                                    If Mid("A" & Zapytania_GA.Fields("Ln4").Value, 1, 3) = "A&1" Then
                                                        Poslugiwacz = Zapytania_GA.Fields("Nazwa").Value & "  " & Mid("A" & Zapytania_GA.Fields("Ln4").Value, 4) & " - wejście"
                                                    ElseIf Mid("A" & Zapytania_GA.Fields("Ln4").Value, 1, 3) = "A&2" Then
                                                        Poslugiwacz = Zapytania_GA.Fields("Nazwa").Value & "  " & Mid("A" & Zapytania_GA.Fields("Ln4").Value, 4) & " - wyjście"
                                                    ElseIf Mid("A" & Zapytania_GA.Fields("Ln4").Value, 1, 3) = "A&3" Then
                                                        Poslugiwacz = Zapytania_GA.Fields("Nazwa").Value & "  " & Mid("A" & Zapytania_GA.Fields("Ln4").Value, 4) & " - wejście"
                                                    ElseIf Mid("A" & Zapytania_GA.Fields("Ln4").Value, 1, 3) = "A&4" Then
                                                        Poslugiwacz = Zapytania_GA.Fields("Nazwa").Value & "  " & Mid("A" & Zapytania_GA.Fields("Ln4").Value, 4) & " - wyjście"
                                                    Else
                                                        Poslugiwacz = Zapytania_GA.Fields("Nazwa").Value & "  " & Zapytania_GA.Fields("Ln4").Value
                                                    End If
                                                Else
                                                    If GS = "5" Then
                                                        If Mid("A" & Zapytania_GA.Fields("Ln5").Value, 1, 3) = "A&1" Then
                                                            Poslugiwacz = Zapytania_GA.Fields("Nazwa").Value & "  " & Mid("A" & Zapytania_GA.Fields("Ln5").Value, 4) & " - wejście"
                                                        ElseIf Mid("A" & Zapytania_GA.Fields("Ln5").Value, 1, 3) = "A&2" Then
                                                            Poslugiwacz = Zapytania_GA.Fields("Nazwa").Value & "  " & Mid("A" & Zapytania_GA.Fields("Ln5").Value, 4) & " - wyjście"
                                                        ElseIf Mid("A" & Zapytania_GA.Fields("Ln5").Value, 1, 3) = "A&3" Then
                                                            Poslugiwacz = Zapytania_GA.Fields("Nazwa").Value & "  " & Mid("A" & Zapytania_GA.Fields("Ln5").Value, 4) & " - wejście"
                                                        ElseIf Mid("A" & Zapytania_GA.Fields("Ln5").Value, 1, 3) = "A&4" Then
                                                            Poslugiwacz = Zapytania_GA.Fields("Nazwa").Value & "  " & Mid("A" & Zapytania_GA.Fields("Ln5").Value, 4) & " - wyjście"
                                                        Else
                                                            Poslugiwacz = Zapytania_GA.Fields("Nazwa").Value & "  " & Zapytania_GA.Fields("Ln5").Value
                                                        End If
                                                    Else
                                                        If GS = "6" Then
                                                            If Mid("A" & Zapytania_GA.Fields("Ln6").Value, 1, 3) = "A&1" Then
                                                                Poslugiwacz = Zapytania_GA.Fields("Nazwa").Value & "  " & Mid("A" & Zapytania_GA.Fields("Ln6").Value, 4) & " - wejście"
                                                            ElseIf Mid("A" & Zapytania_GA.Fields("Ln6").Value, 1, 3) = "A&2" Then
                                                                Poslugiwacz = Zapytania_GA.Fields("Nazwa").Value & "  " & Mid("A" & Zapytania_GA.Fields("Ln6").Value, 4) & " - wyjście"
                                                            ElseIf Mid("A" & Zapytania_GA.Fields("Ln6").Value, 1, 3) = "A&3" Then
                                                                Poslugiwacz = Zapytania_GA.Fields("Nazwa").Value & "  " & Mid("A" & Zapytania_GA.Fields("Ln6").Value, 4) & " - wejście"
                                                            ElseIf Mid("A" & Zapytania_GA.Fields("Ln6").Value, 1, 3) = "A&4" Then
                                                                Poslugiwacz = Zapytania_GA.Fields("Nazwa").Value & "  " & Mid("A" & Zapytania_GA.Fields("Ln6").Value, 4) & " - wyjście"
                                                            Else
                                                                Poslugiwacz = Zapytania_GA.Fields("Nazwa").Value & "  " & Zapytania_GA.Fields("Ln6").Value
                                                            End If
                                                        Else
                                                            If GS = "7" Then
                                                                If Mid("A" & Zapytania_GA.Fields("Ln7").Value, 1, 3) = "A&1" Then
                                                                    Poslugiwacz = Zapytania_GA.Fields("Nazwa").Value & "  " & Mid("A" & Zapytania_GA.Fields("Ln7").Value, 4) & " - wejście"
                                                                ElseIf Mid("A" & Zapytania_GA.Fields("Ln7").Value, 1, 3) = "A&2" Then
                                                                    Poslugiwacz = Zapytania_GA.Fields("Nazwa").Value & "  " & Mid("A" & Zapytania_GA.Fields("Ln7").Value, 4) & " - wyjście"
                                                                ElseIf Mid("A" & Zapytania_GA.Fields("Ln7").Value, 1, 3) = "A&3" Then
                                                                    Poslugiwacz = Zapytania_GA.Fields("Nazwa").Value & "  " & Mid("A" & Zapytania_GA.Fields("Ln7").Value, 4) & " - wejście"
                                                                ElseIf Mid("A" & Zapytania_GA.Fields("Ln7").Value, 1, 3) = "A&4" Then
                                                                    Poslugiwacz = Zapytania_GA.Fields("Nazwa").Value & "  " & Mid("A" & Zapytania_GA.Fields("Ln7").Value, 4) & " - wyjście"
                                                                Else
                                                                    Poslugiwacz = Zapytania_GA.Fields("Nazwa").Value & "  " & Zapytania_GA.Fields("Ln7").Value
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

            ' Overwrites the three "-" placeholders of this employee's row with the found date,
            ' time and event text.
            TabelaLO.Rows.Item(i).Cells.Item("Data").Value = Data
            TabelaLO.Rows.Item(i).Cells.Item("Godzina").Value = Godzina
            TabelaLO.Rows.Item(i).Cells.Item("Zdarzenie").Value = Poslugiwacz

            ' Repaints after each filled row so the list visibly fills in while the remaining
            ' cards are queried.
            Me.Refresh()
Nastepny:
            ' Every row, filled or skipped, reaches this step, so the index always moves on and
            ' the loop cannot stay on one row.
            i = i + 1

            ' Stops after the last grid row; Rows.Count - 1 is the index of that row.
            If i > TabelaLO.Rows.Count - 1 Then
                Exit While
            End If

        End While

        '###################################################################################################
        Zapytania_GA.Close()
        Zapytania_GA = Nothing
        ' Closing the connection ends the session that all queries of this search shared.
        CN.Close()
 
    End Sub

#End Region

#Region "Obsługa klawisza DRUKUJ"

    ''' <summary>
    ''' Prints TabelaLO as it currently stands. The three counters are reset here on every click
    ''' because Wydruk_Pelny only advances them, and a second print would otherwise start past the
    ''' last row.
    ''' </summary>
    Private Sub Klawisz_Drukuj_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Klawisz_Drukuj.Click
        ' S1 - Ustwaienia wydruku -licznik
        Strona_Wydruku = 1
        ' S2 - Ustawienia wydruku - licznik
        Ilosc_rekordow_do_wydrukowania = TabelaLO.Rows.Count
        ' S3 - Ustawienia wydruku - licznik
        WierszDrukowany = 0


        '###################################################################################################################
        ' Ustawienia wydruku
        PrintDialogTabela.PrinterSettings.DefaultPageSettings.Landscape = False           'potrzebne żeby nie drukowało okna dialogowego drukowania
        ' Only whole-document printing is offered, because Wydruk_Pelny always prints from the
        ' first row to the last.
        PrintDialogTabela.AllowCurrentPage = False
        PrintDialogTabela.AllowPrintToFile = False
        PrintDialogTabela.AllowSelection = False
        PrintDialogTabela.AllowSomePages = False
        PrintDialogTabela.PrinterSettings.Copies = 1

        PrintDocumentTabela.DefaultPageSettings.Landscape = False
        '###################################################################################################################

        Try
            ' Removing before adding keeps exactly one Wydruk_Pelny subscription however often the
            ' button is pressed; removing a handler that is not attached has no effect.
            RemoveHandler Me.PrintDocumentTabela.PrintPage, AddressOf Me.Wydruk_Pelny
            AddHandler Me.PrintDocumentTabela.PrintPage, AddressOf Me.Wydruk_Pelny

            If PrintDialogTabela.ShowDialog() = Windows.Forms.DialogResult.OK Then
                ' The printer, copies and other choices made in the dialog are passed to the
                ' document before Print starts raising PrintPage events.
                PrintDocumentTabela.PrinterSettings = PrintDialogTabela.PrinterSettings

                PrintDocumentTabela.Print()

            Else
                Exit Sub
            End If
        Catch
            ' Any exception from the dialog or from printing ends here with one message, and no
            ' page state is reset.
            MsgBox("Błąd drukowania", MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "Zalvanix")
        End Try
    End Sub

#End Region

#Region "Wydruk pelny"

    ''' <summary>
    ''' Draws one page per call, continuing from WierszDrukowany. The first page gets a title, the
    ''' date and column headings; every page prints columns 0 to 4 of each row, 4 mm apart, until
    ''' the page is full or the rows run out.
    ''' </summary>
    Private Sub Wydruk_Pelny(ByVal sender As Object, ByVal ev As System.Drawing.Printing.PrintPageEventArgs)
        On Error Resume Next

        Dim i As Integer

        ' Positions below are in millimetres, times mm to give points, the page unit: Mono's
        ' printing places text in points whatever the page unit. Font sizes are in World units, the
        ' page's points: Mono prints a point-unit font 4/3 too big.
        ev.Graphics.PageUnit = GraphicsUnit.Point
        ' Points per millimetre: 72 points per inch divided by 25.4 mm per inch, about 2.835. So
        ' 20 * mm puts text 20 mm from the page edge.
        Dim mm As Single = 72 / 25.4

        i = 0

        ' Starts by assuming another page follows; it is turned off only when the last row has
        ' been drawn.
        ev.HasMorePages = True
        ' Page 1: title at 10 mm, headings at 15 mm, first row at 19 mm.
        If Strona_Wydruku = 1 Then
            i = 10
            ev.Graphics.DrawString("Lista obecności", New Font("Arial", 8, FontStyle.Bold, GraphicsUnit.World), Brushes.Black, 20 * mm, i * mm)
            ' Takes characters 9 to 10, 6 to 7 and 1 to 4 of the picker value converted to text.
            ' For text laid out year-month-day, this prints the date as day-month-year.
            ev.Graphics.DrawString(Mid(Data_Listy.Value, 9, 2) + "-" + Mid(Data_Listy.Value, 6, 2) + "-" + Mid(Data_Listy.Value, 1, 4), New Font("Arial", 7, FontStyle.Regular, GraphicsUnit.World), Brushes.Black, 100 * mm, i * mm)
            i = i + 5
            ev.Graphics.DrawString("Lp", New Font("Arial", 7, FontStyle.Regular, GraphicsUnit.World), Brushes.Black, 20 * mm, i * mm)
            ev.Graphics.DrawString("Nazwisko", New Font("Arial", 7, FontStyle.Regular, GraphicsUnit.World), Brushes.Black, 30 * mm, i * mm)
            ev.Graphics.DrawString("Data", New Font("Arial", 7, FontStyle.Regular, GraphicsUnit.World), Brushes.Black, 100 * mm, i * mm)
            ev.Graphics.DrawString("Godzina", New Font("Arial", 7, FontStyle.Regular, GraphicsUnit.World), Brushes.Black, 120 * mm, i * mm)
            ev.Graphics.DrawString("Zdarzenie", New Font("Arial", 7, FontStyle.Regular, GraphicsUnit.World), Brushes.Black, 140 * mm, i * mm)

            i = i + 4

            While (1 = 1)
                ' Columns 0 to 4 are Lp, name, date, time and event. The card number in column 5
                ' is not printed.
                ev.Graphics.DrawString(TabelaLO.Rows.Item(WierszDrukowany).Cells(0).Value, New Font("Arial", 7, FontStyle.Regular, GraphicsUnit.World), Brushes.Black, 20 * mm, i * mm)
                ev.Graphics.DrawString(TabelaLO.Rows.Item(WierszDrukowany).Cells(1).Value, New Font("Arial", 7, FontStyle.Regular, GraphicsUnit.World), Brushes.Black, 30 * mm, i * mm)
                ev.Graphics.DrawString(TabelaLO.Rows.Item(WierszDrukowany).Cells(2).Value, New Font("Arial", 7, FontStyle.Regular, GraphicsUnit.World), Brushes.Black, 100 * mm, i * mm)
                ev.Graphics.DrawString(TabelaLO.Rows.Item(WierszDrukowany).Cells(3).Value, New Font("Arial", 7, FontStyle.Regular, GraphicsUnit.World), Brushes.Black, 120 * mm, i * mm)
                ev.Graphics.DrawString(TabelaLO.Rows.Item(WierszDrukowany).Cells(4).Value, New Font("Arial", 7, FontStyle.Regular, GraphicsUnit.World), Brushes.Black, 140 * mm, i * mm)
                WierszDrukowany = WierszDrukowany + 1

                i = i + 4
                ' Ends the document once every counted row is drawn. With no rows, the draws fail
                ' and are skipped, the counter still reaches 1, and the single page carries only
                ' the title and headings.
                If WierszDrukowany >= Ilosc_rekordow_do_wydrukowania Then
                    ev.HasMorePages = False
                    Exit While
                End If
                ' The page is full once the next line would start below 270 mm. Rows start at 19
                ' mm, so the first page holds rows at 19, 23 and so on up to 267 mm, which is 63
                ' rows.
                If i > 270 Then Exit While

            End While

            ' The page number only needs to leave 1; later pages do not advance it, since the else
            ' branch needs no count.
            Strona_Wydruku = Strona_Wydruku + 1
        Else
            ' Later pages have no headings, so rows start at 10 mm.
            i = 10
            While (1 = 1)

                ev.Graphics.DrawString(TabelaLO.Rows.Item(WierszDrukowany).Cells(0).Value, New Font("Arial", 7, FontStyle.Regular, GraphicsUnit.World), Brushes.Black, 20 * mm, i * mm)
                ev.Graphics.DrawString(TabelaLO.Rows.Item(WierszDrukowany).Cells(1).Value, New Font("Arial", 7, FontStyle.Regular, GraphicsUnit.World), Brushes.Black, 30 * mm, i * mm)
                ev.Graphics.DrawString(TabelaLO.Rows.Item(WierszDrukowany).Cells(2).Value, New Font("Arial", 7, FontStyle.Regular, GraphicsUnit.World), Brushes.Black, 100 * mm, i * mm)
                ev.Graphics.DrawString(TabelaLO.Rows.Item(WierszDrukowany).Cells(3).Value, New Font("Arial", 7, FontStyle.Regular, GraphicsUnit.World), Brushes.Black, 120 * mm, i * mm)
                ev.Graphics.DrawString(TabelaLO.Rows.Item(WierszDrukowany).Cells(4).Value, New Font("Arial", 7, FontStyle.Regular, GraphicsUnit.World), Brushes.Black, 140 * mm, i * mm)
                WierszDrukowany = WierszDrukowany + 1

                i = i + 4
                If WierszDrukowany >= Ilosc_rekordow_do_wydrukowania Then
                    ev.HasMorePages = False
                    Exit While
                End If
                ' With rows at 10, 14 and so on up to 270 mm, each later page holds 66 rows before
                ' the next call continues from WierszDrukowany.
                If i > 270 Then Exit While
            End While
        End If

    End Sub

#End Region
   
End Class
