' Imports a batch of reader events from tmp.txt in FolderPlikow into the database and derives
' pass, time-attendance and export data from each one. Analiza_odczytanych_zdarzen reads the file
' twice. The first pass counts fields longer than ten characters to size the progress bar. The
' second pass splits each such field by its EB or EC prefix into fixed-width parts and appends a
' row to the raport table. For cards outside a fixed list, up to three stages follow, each
' switched on by a marker file or folder: closing open passes, filling the day's Zdarz slots in
' Fil2010, and appending a line to a daily export file. The stages share one ADO connection and
' the class-level Autonumer, which each staff lookup resets to 99999 before a match can overwrite
' it.
Partial Public Class Zdarzenia
    Inherits Form

    ''' <summary>
    ''' Runs entirely on the UI thread, so the Refresh calls inside the loop are what keep the label
    ''' and bar repainting while records are processed. Nothing is returned. The results are rows
    ''' written through the connection string string_bazy and lines appended under FolderPlikow. If
    ''' the first field of tmp.txt is ten characters or shorter, the method returns before the
    ''' analysis frame is ever shown or the database is opened.
    ''' </summary>
    Private Sub Analiza_odczytanych_zdarzen()
        ' Every runtime error in the method is skipped and execution resumes at the following
        ' statement. This covers a missing file, a missing field, a Null assigned to a String or a
        ' field read on an empty recordset. Much of the flow below depends on this: a variable
        ' keeps whatever value it held before a failed read or assignment, so defaults such as
        ' "nie", "" and 99999 decide the outcome when a lookup finds nothing.
        On Error Resume Next
        Dim lpNumber As Integer
        lpNumber = 0
        ' File number 5 is used only for counting. Input reads one comma- or line-delimited field
        ' per call, so a line containing commas yields several fields, and each field is judged on
        ' its own length.
        FileOpen(5, FolderPlikow & "/tmp.txt", OpenMode.Input)
        Do While 0 < 1
            ' Declared inside the loop so it is empty again on every pass. When Input fails at end
            ' of file, the error is skipped and s stays empty, so the length test ends the loop
            ' rather than repeating the last value.
            Dim s As String = ""
            Input(5, s)
            ' Only fields longer than ten characters count as records. The first shorter field
            ' stops counting, so anything in the file after a blank or short entry is neither
            ' counted nor analysed by the second pass.
            If Len(s) > 10 Then
                lpNumber += 1
            Else
                Exit Do
            End If
        Loop
        ' The counting handle is closed before the database work starts, so the second pass opens
        ' the same file again under its own number.
        FileClose(5)
        ' With nothing to analyse the method leaves here, before any form change and before a
        ' connection is opened, so an empty or missing tmp.txt leaves everything untouched.
        If lpNumber = 0 Then
            Exit Sub
        End If
        ' The frame is made visible only once there is at least one record, and it is hidden again
        ' after the loop.
        Ramka_analiza.Visible = True
        ' Shows the total found by the counting pass. The second pass applies the same length test
        ' to the same fields, so it processes exactly this many records and the bar finishes at
        ' its maximum.
        Ile_do_analizy.Text = lpNumber
        Rekord_analizowany.Text = ""

        ' Forces an immediate repaint so that the frame and the total appear before the long loop
        ' below keeps the message queue from being serviced.
        Me.Refresh()
        ' The bar runs from 0 to the record count and advances by one at the end of each analysed
        ' record, independent of which later stages actually did any work.
        Tasma.Minimum = 0
        Tasma.Maximum = lpNumber
        Tasma.Value = 0
        ' A single connection serves every recordset opened in the loop and is closed only after
        ' the loop ends. Each recordset below is opened and closed within the processing of one
        ' record, so at most one cursor is open at a time besides the connection.
        Dim cn As New ADODB.Connection
        cn.Open(string_bazy)
        ' Reopened under a second file number so reading starts again from the first field, with
        ' the counting handle already closed.
        FileOpen(6, FolderPlikow & "/tmp.txt", OpenMode.Input)

        Dim count As Integer = 0

        Do While 0 < 1
            ' Shows the zero-based index of the record about to be processed before incrementing.
            ' The label therefore trails the progress bar by one, and the following Refresh
            ' repaints it immediately despite the busy loop.
            Rekord_analizowany.Text = count
            count += 1
            Rekord_analizowany.Refresh()
            Dim readies As String = ""
            Input(6, readies)
            ' Same ten-character test as the counting pass, so both passes stop on the same field.
            ' The Else branch at the bottom of the loop exits when the test fails.
            If Len(readies) > 10 Then
                ' All parsed parts start empty. A line whose prefix is neither EB nor EC still
                ' reaches the raport insert below with empty type, line, card, date, hour and
                ' status values.
                Dim d_type, d_line, d_card, d_trial, d_date, d_hour, d_status, d_g As String
                d_type = ""
                d_line = ""
                d_card = ""
                d_trial = ""
                d_date = ""
                d_hour = ""
                d_status = ""
                d_g = ""
                '- typ zdarzenia: C0 = otwarcie normalne, C1 = dost. odrzucony, C2 = talon, C3 = alarm,...

                If Mid(readies, 1, 2) = "EB" Then
                    d_type = Mid(readies, 3, 2)
                    'numer drzwi
                    d_line = Mid(readies, 5, 2)
                    ' d_g takes characters 25–26 and d_trial only character 26. So d_trial is the
                    ' second digit of d_g, and d_status set below holds the same two characters as
                    ' d_g for every EB line.
                    d_g = Mid(readies, 25, 2)
                    d_trial = Mid(readies, 26, 1)
                    '- numer karty
                    d_card = Mid(readies, 7, 8)
                    'data
                    d_date = "20" & Mid(readies, 15, 6)
                    'godzina
                    d_hour = Mid(readies, 21, 4)
                    'zdarzenie
                    d_status = Mid(readies, 25, 2)
                Else
                    If Mid(readies, 1, 2) = "EC" Then
                        d_type = Mid(readies, 3, 2)
                        'numer drzwi
                        d_line = Mid(readies, 9, 2)
                        ' As in the EB branch, d_trial is the last character of d_g. Here, though,
                        ' d_status comes from separate characters 39–40, so it can differ from
                        ' d_g.
                        d_g = Mid(readies, 11, 2)
                        d_trial = Mid(readies, 12, 1)
                        '- numer karty
                        d_card = Mid(readies, 13, 8)
                        'data
                        d_date = "20" & Mid(readies, 27, 6)
                        'godzina
                        d_hour = Mid(readies, 33, 4)
                        'zdarzenie
                        d_status = Mid(readies, 39, 2)

                    End If
                End If

                'zapisanie danych
                'otworzenie tabeli raportu


                Dim rc As New ADODB.Recordset
                ' The raport table is reopened for every record and closed straight after its
                ' single insert, so no cursor on it is held across records or while the later
                ' stages run.
                rc.ActiveConnection = cn

                rc.Open("raport", cn, _
                    ADODB.CursorTypeEnum.adOpenForwardOnly, _
                    ADODB.LockTypeEnum.adLockOptimistic)

                'dodawanie rekordu

                If d_type = "E4" Then
                    rc.AddNew()
                    rc.Fields("Typ").Value = d_type
                    rc.Fields("Linia").Value = d_line
                    rc.Fields("NrKarty").Value = d_card
                    rc.Fields("Data").Value = d_date
                    rc.Fields("Godzina").Value = d_hour
                    rc.Fields("GS").Value = d_g
                    ' Uwagi is set to "0" on both insert paths.
                    rc.Fields("Uwagi").Value = "0"
                    ' Each branch writes its own row with AddNew and Update, so every analysed
                    ' line produces exactly one raport row whatever happens in the stages below.
                    rc.Update()
                Else
                    rc.AddNew()
                    rc.Fields("Typ").Value = d_type
                    rc.Fields("Linia").Value = d_line
                    rc.Fields("NrKarty").Value = d_card
                    rc.Fields("Data").Value = d_date
                    rc.Fields("Godzina").Value = d_hour

                    ' GS selection for non-E4 events works as follows. C0, CD, CA and CB store
                    ' d_trial. C3 stores d_trial unless the card is one of eight listed numbers,
                    ' which get "X". Every other type, including an empty type, gets "X".
                    If d_type = "C0" Or d_type = "CD" Then
                        rc.Fields("GS").Value = d_trial
                    Else
                            If d_type = "C3" Then
                            ' These are the eight-character forms of the card values that the
                            ' three stages below skip altogether.
                            If d_card = "00000001" _
                            Or d_card = "00000002" _
                            Or d_card = "00000003" _
                            Or d_card = "00000004" _
                            Or d_card = "00000005" _
                            Or d_card = "00000006" _
                            Or d_card = "00000007" _
                            Or d_card = "00000008" Then
                                rc.Fields("GS").Value = "X"
                            Else
                                rc.Fields("GS").Value = d_trial
                            End If
                        Else
                            If d_type = "CA" Then
                                rc.Fields("GS").Value = d_trial
                            Else
                                If d_type = "CB" Then
                                    rc.Fields("GS").Value = d_trial
                                Else
                                    rc.Fields("GS").Value = "X"
                                End If
                            End If
                        End If
                    End If
                    ' For EB lines d_status holds the same two characters already used for d_g, so
                    ' Zdarz and the source of GS overlap in that layout.
                    rc.Fields("Zdarz").Value = d_status
                    rc.Fields("Uwagi").Value = "0"
                    rc.Update()
                End If
                ' The recordset is closed and released before the pass stage opens its own lookups
                ' on the same connection.
                rc.Close()
                rc = Nothing

                'przepustki
                If d_card = "00000001" _
                Or d_card = "00000001000000" _
                Or d_card = "00000002" _
                Or d_card = "00000002000000" _
                Or d_card = "00000003" _
                Or d_card = "00000003000000" _
                Or d_card = "00000004" _
                Or d_card = "00000004000000" _
                Or d_card = "00000005" _
                Or d_card = "00000005000000" _
                Or d_card = "00000006" _
                Or d_card = "00000006000000" _
                Or d_card = "00000007" _
                Or d_card = "00000007000000" _
                Or d_card = "00000008" _
                Or d_card = "00000008000000" Then

                Else
                    ' Reached only for cards outside the listed values. Those cards already have
                    ' their raport row but skip the pass, RCP and export stages, each of which
                    ' repeats the same card test.
                    Dim czy_rcp As String
                    If My.Computer.FileSystem.FileExists(FolderPlikow & "/Przepustki/elarminit.txt") Then
                        ' Defaults to "nie", so a card absent from zaloga, or a Null Przepustki
                        ' value whose assignment fails, leaves pass handling off for this record.
                        czy_rcp = "nie"
                        Dim stara2 As ADODB.Recordset
                        Dim sql As String
                        ' Looks up staff by the card and by its first eight characters. LIKE
                        ' without wildcards acts as an equality test here, and doubling any quote
                        ' keeps the card text inside the SQL literal.
                        sql = "SELECT * FROM zaloga WHERE [NumKarty] LIKE '" & Replace(d_card, "'", "''") & "' OR [NumKarty] LIKE '" & Replace(Mid(d_card, 1, 8), "'", "''") & "'"

                        stara2 = New ADODB.Recordset()
                        stara2.ActiveConnection = cn
                        stara2.Open(sql, cn, _
                        ADODB.CursorTypeEnum.adOpenForwardOnly, _
                        ADODB.LockTypeEnum.adLockOptimistic)

                        ' Only the first matching staff row is consulted when several rows share
                        ' the card.
                        If Not stara2.EOF Then
                            czy_rcp = stara2.Fields("Przepustki").Value
                        End If
                        stara2.Close()
                        stara2 = Nothing

                        ' Only the exact string "tak" enables pass handling; any other stored
                        ' value skips it.
                        If czy_rcp = "tak" Then 'sprawdzanie czy przepustki
                            If d_type = "E4" Then
                                'jesi to niewidzialny czytnik
                                'sprawdzamy bramki przy zasobach osobowych
                                Dim nowa As ADODB.Recordset
                                Dim nowai As String
                                Dim sqli As String
                                Dim czy As String
                                Dim zegar As Date

                                ' czy becomes "tak" only when the gate allows pass handling on the
                                ' reader line numbered by d_trial.
                                czy = "nie"

                                ' The gate row is found by converting the two-character line field
                                ' with Hex_Dec, so the gate table is matched on the converted
                                ' value, not on the raw characters.
                                nowai = "SELECT * FROM gate WHERE [Num] LIKE '" & Hex_Dec(d_line) & "'"
                                nowa = New ADODB.Recordset()
                                nowa.ActiveConnection = cn
                                nowa.Open(nowai, cn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockOptimistic)
                                If Not nowa.EOF Then
                                    ' A reader line qualifies when its L field starts with "&5".
                                    ' Prefixing "A" lets a three-character Mid comparison work
                                    ' even for a short, empty or Null field, which concatenates as
                                    ' nothing. Only d_trial 0 to 3 are tested, so E4 events on
                                    ' higher reader lines never close passes.
                                    If d_trial = "0" And (Mid("A" & nowa.Fields("L0").Value, 1, 3) = "A&5") Then czy = "tak"
                                    If d_trial = "1" And (Mid("A" & nowa.Fields("L1").Value, 1, 3) = "A&5") Then czy = "tak"
                                    If d_trial = "2" And (Mid("A" & nowa.Fields("L2").Value, 1, 3) = "A&5") Then czy = "tak"
                                    If d_trial = "3" And (Mid("A" & nowa.Fields("L3").Value, 1, 3) = "A&5") Then czy = "tak"
                                End If
                                ' The gate recordset is closed in every case, found or not, before
                                ' the pass table is opened with the same variable.
                                nowa.Close()
                                nowa = Nothing

                                ' Only a qualifying gate leads to closing the card's open passes;
                                ' otherwise the pass table is not touched.
                                If czy = "tak" Then
                                    'jest przepustka i ktoś może przejść przez bramkę
                                    sqli = "SELECT * FROM przepustki WHERE [Karta] like '" & Replace(d_card, "'", "''") & "' and [Nowy] = '1'" & " ORDER BY Lp"
                                    nowa = New ADODB.Recordset()
                                    nowa.ActiveConnection = cn
                                    ' Selects this card's passes with Nowy equal to '1', in Lp
                                    ' order, and updates each one in turn as the cursor moves
                                    ' forward.
                                    nowa.Open(sqli, cn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockOptimistic)
                                    ' The exit stamp is the moment of analysis, not the event's
                                    ' own date and hour, so importing an older batch marks passes
                                    ' with the import time.
                                    zegar = System.DateTime.Now
                                    Do While Not nowa.EOF
                                        ' Zero-pads by adding 100 and dropping the first digit.
                                        ' Month 3 gives 103, and Mid from position 2 gives "03".
                                        ' The stored text is year-month-day joined by dashes.
                                        nowa.Fields("Wyjdata").Value = zegar.Year & "-" & Mid(zegar.Month + 100, 2, 2) & "-" & Mid(zegar.Day + 100, 2, 2)
                                        ' Same padding for hours and minutes, giving hh:mm. For
                                        ' example, 9 hours and 5 minutes become "09:05".
                                        nowa.Fields("Wyjgodz").Value = Mid(zegar.Hour + 100, 2, 2) & ":" & Mid(zegar.Minute + 100, 2, 2)
                                        ' Setting Nowy to "X" takes the pass out of the '1'
                                        ' filter, so a later event for the same card in this batch
                                        ' does not close it again.
                                        nowa.Fields("Nowy").Value = "X"
                                        nowa.Update()
                                        nowa.MoveNext()
                                    Loop
                                    nowa.Close()
                                    nowa = Nothing
                                End If
                            Else
                                'sprawdzanie czy przepustki
                                'sprawdzamy bramki
                                Dim czy As String
                                Dim nowa As ADODB.Recordset
                                Dim nowai As String
                                Dim sqli As String
                                Dim zegar As Date
                                czy = "nie"

                                ' For non-E4 events this branch reads the raw line at EB positions
                                ' rather than the parsed fields. It takes the door from 5–6, type
                                ' from 3–4, reader from 26 and card from 7–14, so for an EC line
                                ' these characters come from different columns than d_line,
                                ' d_type, d_trial and d_card.
                                nowai = "SELECT * FROM gate WHERE [Num] LIKE '" & Hex_Dec(Mid(readies, 5, 2)) & "'"
                                nowa = New ADODB.Recordset()
                                nowa.ActiveConnection = cn
                                nowa.Open(nowai, cn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockOptimistic)
                                If Not nowa.EOF Then
                                    If Mid(readies, 3, 2) = "C0" Or Mid(readies, 3, 2) = "CD" Then
                                        If Mid(readies, 26, 1) = "0" And (Mid("A" & nowa.Fields("L0").Value, 1, 3) = "A&5") Then czy = "tak"
                                        If Mid(readies, 26, 1) = "1" And (Mid("A" & nowa.Fields("L1").Value, 1, 3) = "A&5") Then czy = "tak"
                                        If Mid(readies, 26, 1) = "2" And (Mid("A" & nowa.Fields("L2").Value, 1, 3) = "A&5") Then czy = "tak"
                                        If Mid(readies, 26, 1) = "3" And (Mid("A" & nowa.Fields("L3").Value, 1, 3) = "A&5") Then czy = "tak"
                                        If Mid(readies, 26, 1) = "4" And (Mid("A" & nowa.Fields("L4").Value, 1, 3) = "A&5") Then czy = "tak"
                                        If Mid(readies, 26, 1) = "5" And (Mid("A" & nowa.Fields("L5").Value, 1, 3) = "A&5") Then czy = "tak"
                                        If Mid(readies, 26, 1) = "6" And (Mid("A" & nowa.Fields("L6").Value, 1, 3) = "A&5") Then czy = "tak"
                                        If Mid(readies, 26, 1) = "7" And (Mid("A" & nowa.Fields("L7").Value, 1, 3) = "A&5") Then czy = "tak"
                                    End If
                                End If
                                ' Closed unconditionally. With no gate row, czy stays "nie" and
                                ' the pass table is skipped.
                                nowa.Close()
                                nowa = Nothing

                                If czy = "tak" Then
                                    'jest przepustka i ktoś może przejść przez bramkę
                                    sqli = "SELECT * FROM przepustki WHERE [Karta] like '" & Replace(Mid(readies, 7, 8), "'", "''") & "' and [Nowy] = '1'" & " ORDER BY Lp"
                                    nowa = New ADODB.Recordset()
                                    nowa.ActiveConnection = cn
                                    ' The card filter comes from characters 7–14 of the raw line,
                                    ' which equals d_card for an EB line.
                                    nowa.Open(sqli, cn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockOptimistic)
                                    ' Passes are stamped with the current time exactly as in the
                                    ' E4 branch, and Nowy is changed to "X" in the same way.
                                    zegar = System.DateTime.Now
                                    Do While Not nowa.EOF
                                        nowa.Fields("Wyjdata").Value = zegar.Year & "-" & Mid(zegar.Month + 100, 2, 2) & "-" & Mid(zegar.Day + 100, 2, 2)
                                        nowa.Fields("Wyjgodz").Value = Mid(zegar.Hour + 100, 2, 2) & ":" & Mid(zegar.Minute + 100, 2, 2)
                                        nowa.Fields("Nowy").Value = "X"
                                        nowa.Update()
                                        nowa.MoveNext()
                                    Loop
                                    nowa.Close()
                                    nowa = Nothing
                                End If
                            End If
                        End If
                    End If
                End If

                'sprawdzanie eliminacji
                If d_card = "00000001" _
                Or d_card = "00000001000000" _
                Or d_card = "00000002" _
                Or d_card = "00000002000000" _
                Or d_card = "00000003" _
                Or d_card = "00000003000000" _
                Or d_card = "00000004" _
                Or d_card = "00000004000000" _
                Or d_card = "00000005" _
                Or d_card = "00000005000000" _
                Or d_card = "00000006" _
                Or d_card = "00000006000000" _
                Or d_card = "00000007" _
                Or d_card = "00000007000000" _
                Or d_card = "00000008" _
                Or d_card = "00000008000000" Then

                Else
                    ' The RCP stage needs the marker file RCP/elarminit.txt under FolderPlikow. It
                    ' records the event in the staff member's Fil2010 row for the event day.
                    If My.Computer.FileSystem.FileExists(FolderPlikow & "/RCP/elarminit.txt") Then
                        Dim kod_przejscia, kod_pomoc, pom, czy_2010 As String

                        'sprawdzenie czy karta należy do RCP
                        kod_przejscia = ""
                        ' kod_pomoc starts as "00" and keeps that value when kod_przejscia matches
                        ' none of the mapped codes in the suffix table below.
                        kod_pomoc = "00"
                        ' pom decides whether the card belongs to RCP and stays "nie" when no
                        ' staff row matches or the RCP value cannot be assigned.
                        pom = "nie"
                        czy_2010 = "nie"

                        ' Autonumer is a class-level field. Resetting it here stops a card that is
                        ' absent from zaloga from reusing the number found for a previous record.
                        Autonumer = 99999

                        Dim stara2 As ADODB.Recordset
                        Dim sql As String
                        ' Matches either the current card (NumKarty) or a previous one (PopKarta),
                        ' each in full and by its first eight characters, so events from a
                        ' replaced card still find the same person.
                        sql = "SELECT * FROM zaloga WHERE [NumKarty] LIKE '" & Replace(d_card, "'", "''") & "' OR [PopKarta] LIKE '" & Replace(d_card, "'", "''") & "' OR [NumKarty] LIKE '" & Replace(Mid(d_card, 1, 8), "'", "''") & "' OR [PopKarta] LIKE '" & Replace(Mid(d_card, 1, 8), "'", "''") & "' "
                        stara2 = New ADODB.Recordset()
                        stara2.ActiveConnection = cn
                        ' A static cursor is used because RecordCount on a forward-only ADO
                        ' recordset returns -1, which would make the count test below fail even
                        ' when rows exist.
                        stara2.Open(sql, cn, _
                        ADODB.CursorTypeEnum.adOpenStatic, _
                        ADODB.LockTypeEnum.adLockOptimistic)
                        If stara2.RecordCount > 0 Then
                            ' Lp of the first matching row becomes Autonumer, the key used to find
                            ' the person's Fil2010 row.
                            Autonumer = stara2.Fields("Lp").Value
                            pom = stara2.Fields("RCP").Value
                        End If
                        stara2.Close()
                        stara2 = Nothing
                        ' Only "tak" in the RCP field lets the event into Fil2010.
                        If pom = "tak" Then 'sprawdzanie czy RCP

                            'sprawdzanie bramki pod ktorą przechodzi osoba
                            Dim nowai, sqli As String
                            ' One recordset variable serves the gate lookup in whichever branch
                            ' runs.
                            Dim nowa As ADODB.Recordset
                            '- sprawdza na której bramce stoi czytnik

                            If d_type = "E4" Then
                                'jesi to niewidzialny czytnik
                                'sprawdzamy bramki przy zasobach osobowych
                                nowai = "SELECT * FROM gate WHERE [Num] LIKE '" & Hex_Dec(d_line) & "' "
                                nowa = New ADODB.Recordset()
                                nowa.ActiveConnection = cn
                                ' Unlike the export stage, this lookup is not followed by an EOF
                                ' test. With no gate row, each field read below fails and is
                                ' skipped.
                                nowa.Open(nowai, cn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockOptimistic)

                                'IN
                                If d_g = "00" Then
                                    ' d_g 00 to 03 select gate fields Ln0 to Ln3, and the prefixes
                                    ' &1 to &4 map to codes 01, 00, 21 and 20. With no gate row,
                                    ' every comparison fails silently, kod_przejscia stays empty
                                    ' and the last line of the block turns it into "XX".
                                    If Mid("A" & nowa.Fields("Ln0").Value, 1, 3) = "A&1" Then kod_przejscia = "01"     'wejscie
                                    If Mid("A" & nowa.Fields("Ln0").Value, 1, 3) = "A&2" Then kod_przejscia = "00"     'wyjscie
                                    If Mid("A" & nowa.Fields("Ln0").Value, 1, 3) = "A&3" Then kod_przejscia = "21"     'sluzbowe
                                    If Mid("A" & nowa.Fields("Ln0").Value, 1, 3) = "A&4" Then kod_przejscia = "20"     'nieszczafiorow
                                    ' The fallback sits inside each d_g block. A d_g outside 00–03
                                    ' therefore leaves kod_przejscia empty rather than "XX", and
                                    ' the Fil2010 step still runs with kod_pomoc at its initial
                                    ' "00".
                                    If kod_przejscia = "" Then kod_przejscia = "XX"     'inne niz powyzej
                                End If

                                'OUT
                                If d_g = "01" Then
                                    ' Same mapping for d_g 01, read from Ln1.
                                    If Mid("A" & nowa.Fields("Ln1").Value, 1, 3) = "A&1" Then kod_przejscia = "01"     'wejscie
                                    If Mid("A" & nowa.Fields("Ln1").Value, 1, 3) = "A&2" Then kod_przejscia = "00"     'wyjscie
                                    If Mid("A" & nowa.Fields("Ln1").Value, 1, 3) = "A&3" Then kod_przejscia = "21"     'sluzbowe
                                    If Mid("A" & nowa.Fields("Ln1").Value, 1, 3) = "A&4" Then kod_przejscia = "20"     'nieszczafiorow
                                    If kod_przejscia = "" Then kod_przejscia = "XX"     'inne niz powyzej
                                End If

                                'IN2
                                If d_g = "02" Then
                                    ' Same mapping for d_g 02, read from Ln2.
                                    If Mid("A" & nowa.Fields("Ln2").Value, 1, 3) = "A&1" Then kod_przejscia = "01"     'wejscie
                                    If Mid("A" & nowa.Fields("Ln2").Value, 1, 3) = "A&2" Then kod_przejscia = "00"     'wyjscie
                                    If Mid("A" & nowa.Fields("Ln2").Value, 1, 3) = "A&3" Then kod_przejscia = "21"     'sluzbowe
                                    If Mid("A" & nowa.Fields("Ln2").Value, 1, 3) = "A&4" Then kod_przejscia = "20"     'nieszczafiorow
                                    If kod_przejscia = "" Then kod_przejscia = "XX"     'inne niz powyzej
                                End If

                                'OUT1
                                If d_g = "03" Then
                                    ' Same mapping for d_g 03, read from Ln3. E4 events have no
                                    ' blocks for higher values.
                                    If Mid("A" & nowa.Fields("Ln3").Value, 1, 3) = "A&1" Then kod_przejscia = "01"     'wejscie
                                    If Mid("A" & nowa.Fields("Ln3").Value, 1, 3) = "A&2" Then kod_przejscia = "00"     'wyjscie
                                    If Mid("A" & nowa.Fields("Ln3").Value, 1, 3) = "A&3" Then kod_przejscia = "21"     'sluzbowe
                                    If Mid("A" & nowa.Fields("Ln3").Value, 1, 3) = "A&4" Then kod_przejscia = "20"     'nieszczafiorow
                                    If kod_przejscia = "" Then kod_przejscia = "XX"     'inne niz powyzej
                                End If
                                ' The gate row is released before Fil2010 is opened.
                                nowa.Close()
                                nowa = Nothing

                                ' "XX" means the gate field had no recognised prefix or no gate
                                ' row was found, and in that case Fil2010 is left untouched.
                                If kod_przejscia = "XX" Then
                                Else	'kod_przejscia inny niz "XX"
                                    'sprawdzanie eliminacji

                                    'zadzierzanie danych do transferu
                                    Dim sql2 As String
                                    ' Selects the person's row for the event day. The
                                    ' eight-character d_date is split 4-2-2 into a dashed date to
                                    ' match the Data column, and Autonumer is compared as text. If
                                    ' no row exists for that person and day nothing is written,
                                    ' because rows are only edited here, never added.
                                    sql2 = "SELECT * FROM Fil2010 WHERE [Autonumer] LIKE '" & CStr(Autonumer) & "' AND [Data] LIKE '" & Replace(Mid(d_date, 1, 4), "'", "''") & "-" & Replace(Mid(d_date, 5, 2), "'", "''") & "-" & Replace(Mid(d_date, 7, 2), "'", "''") & "' "

                                    Dim rs As ADODB.Recordset
                                    rs = New ADODB.Recordset()
                                    rs.ActiveConnection = cn
                                    rs.Index = "Fil2010AutonumerData"
                                    ' A keyset cursor with optimistic locking lets the Zdarz
                                    ' fields of the fetched row be changed and saved through
                                    ' Update.
                                    rs.Open(sql2, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockOptimistic)
                                    ' Only the first row returned is examined and edited.
                                    If Not rs.EOF Then
                                        ' kod_pomoc is the four-character time followed by a
                                        ' two-digit suffix chosen from the code. For example, hour
                                        ' 0830 with code 01 gives "083010", and with 00 gives
                                        ' "083020". From the gate mapping above only 01, 00, 21
                                        ' and 20 can arise; the remaining entries cover codes that
                                        ' come from d_status in the non-E4 branch.
                                        If kod_przejscia = "01" Then kod_pomoc = d_hour & "10"
                                        If kod_przejscia = "00" Then kod_pomoc = d_hour & "20"
                                        If kod_przejscia = "21" Then kod_pomoc = d_hour & "11"
                                        If kod_przejscia = "20" Then kod_pomoc = d_hour & "21"
                                        If kod_przejscia = "41" Then kod_pomoc = d_hour & "12"
                                        If kod_przejscia = "40" Then kod_pomoc = d_hour & "22"
                                        If kod_przejscia = "61" Then kod_pomoc = d_hour & "13"
                                        If kod_przejscia = "60" Then kod_pomoc = d_hour & "23"
                                        If kod_przejscia = "81" Then kod_pomoc = d_hour & "14"
                                        If kod_przejscia = "80" Then kod_pomoc = d_hour & "24"
                                        If kod_przejscia = "A1" Then kod_pomoc = d_hour & "15"
                                        If kod_przejscia = "A0" Then kod_pomoc = d_hour & "25"
                                        If kod_przejscia = "C1" Then kod_pomoc = d_hour & "16"
                                        ' C0 and CD share suffix 26.
                                        If kod_przejscia = "C0" Or kod_przejscia = "CD" Then kod_pomoc = d_hour & "26"
                                        If kod_przejscia = "E1" Then kod_pomoc = d_hour & "17"
                                        If kod_przejscia = "E0" Then kod_pomoc = d_hour & "27"

                                        ' Skips the event when any of the eight slots already
                                        ' holds exactly this value, so importing the same event
                                        ' twice does not add it twice. The "A" prefix on both
                                        ' sides lets a Null slot compare as plain "A" instead of
                                        ' raising an error.
                                        If "A" & rs.Fields("Zdarz1").Value = "A" & kod_pomoc Or "A" & rs.Fields("Zdarz2").Value = "A" & kod_pomoc _
Or "A" & rs.Fields("Zdarz3").Value = "A" & kod_pomoc Or "A" & rs.Fields("Zdarz4").Value = "A" & kod_pomoc Or "A" & rs.Fields("Zdarz5").Value = "A" & kod_pomoc _
Or "A" & rs.Fields("Zdarz6").Value = "A" & kod_pomoc Or "A" & rs.Fields("Zdarz7").Value = "A" & kod_pomoc Or "A" & rs.Fields("Zdarz8").Value = "A" & kod_pomoc Then
                                            'taki rekord już jest w bazie - nie dodajemy

                                        Else 'dodawanie eliminacji
                                            ' Slot filling walks Zdarz1 to Zdarz7 in order. For
                                            ' each slot, an empty value is taken, a value with the
                                            ' same hhmm is overwritten, and a value one minute
                                            ' earlier by numeric value is overwritten too;
                                            ' otherwise the next slot is tried. If none of the
                                            ' seven qualifies, Zdarz8 is written unconditionally.
                                            If "A" & rs.Fields("Zdarz1").Value = "A" Then
                                                rs.Fields("Zdarz1").Value = kod_pomoc
                                                rs.Update()
                                            Else
                                                ' Compares only the first four characters, the hhmm
                                                ' part, so a different code at the same minute
                                                ' replaces the stored one. For example, "083020"
                                                ' replaces "083010".
                                                If Mid(kod_pomoc, 1, 4) = Mid(rs.Fields("Zdarz1").Value, 1, 4) Then
                                                    rs.Fields("Zdarz1").Value = kod_pomoc
                                                    rs.Update()
                                                Else
                                                    ' Mid returns text, and adding 1 converts it to a
                                                    ' number, so the comparison is numeric. A stored
                                                    ' "083010" gives 830 + 1 = 831, which equals a new
                                                    ' "0831" converted to 831, so the slot is
                                                    ' overwritten.
                                                    If Mid(kod_pomoc, 1, 4) = Mid(rs.Fields("Zdarz1").Value, 1, 4) + 1 Then
                                                        rs.Fields("Zdarz1").Value = kod_pomoc
                                                        rs.Update()
                                                    Else
                                                        ' Second slot, reached only when Zdarz1 is occupied
                                                        ' by a time that is neither the same minute nor one
                                                        ' minute earlier.
                                                        If "A" & rs.Fields("Zdarz2").Value = "A" Then
                                                            rs.Fields("Zdarz2").Value = kod_pomoc
                                                            rs.Update()
                                                        Else
                                                            If Mid(kod_pomoc, 1, 4) = Mid(rs.Fields("Zdarz2").Value, 1, 4) Then
                                                                rs.Fields("Zdarz2").Value = kod_pomoc
                                                                rs.Update()
                                                            Else
                                                                If Mid(kod_pomoc, 1, 4) = Mid(rs.Fields("Zdarz2").Value, 1, 4) + 1 Then
                                                                    rs.Fields("Zdarz2").Value = kod_pomoc
                                                                    rs.Update()
                                                                Else
                                                                    ' Third slot, with the same three tests in the same
                                                                    ' order.
                                                                    If "A" & rs.Fields("Zdarz3").Value = "A" Then
                                                                        rs.Fields("Zdarz3").Value = kod_pomoc
                                                                        rs.Update()
                                                                    Else
                                                                        If Mid(kod_pomoc, 1, 4) = Mid(rs.Fields("Zdarz3").Value, 1, 4) Then
                                                                            rs.Fields("Zdarz3").Value = kod_pomoc
                                                                            rs.Update()
                                                                        Else
                                                                            If Mid(kod_pomoc, 1, 4) = Mid(rs.Fields("Zdarz3").Value, 1, 4) + 1 Then
                                                                                rs.Fields("Zdarz3").Value = kod_pomoc
                                                                                rs.Update()
                                                                            Else
                                                                                ' Fourth slot, with the same tests.
                                                                                If "A" & rs.Fields("Zdarz4").Value = "A" Then
                                                                                    rs.Fields("Zdarz4").Value = kod_pomoc
                                                                                    rs.Update()
                                                                                Else
                                                                                    If Mid(kod_pomoc, 1, 4) = Mid(rs.Fields("Zdarz4").Value, 1, 4) Then
                                                                                        rs.Fields("Zdarz4").Value = kod_pomoc
                                                                                        rs.Update()
                                                                                    Else
                                                                                        If Mid(kod_pomoc, 1, 4) = Mid(rs.Fields("Zdarz4").Value, 1, 4) + 1 Then
                                                                                            rs.Fields("Zdarz4").Value = kod_pomoc
                                                                                            rs.Update()
                                                                                        Else
                                                                                            ' Fifth slot, with the same tests.
                                                                                            If "A" & rs.Fields("Zdarz5").Value = "A" Then
                                                                                                rs.Fields("Zdarz5").Value = kod_pomoc
                                                                                                rs.Update()
                                                                                            Else
                                                                                                If Mid(kod_pomoc, 1, 4) = Mid(rs.Fields("Zdarz5").Value, 1, 4) Then
                                                                                                    rs.Fields("Zdarz5").Value = kod_pomoc
                                                                                                    rs.Update()
                                                                                                Else
                                                                                                    If Mid(kod_pomoc, 1, 4) = Mid(rs.Fields("Zdarz5").Value, 1, 4) + 1 Then
                                                                                                        rs.Fields("Zdarz5").Value = kod_pomoc
                                                                                                        rs.Update()
                                                                                                    Else
                                                                                                        ' Sixth slot, with the same tests.
                                                                                                        If "A" & rs.Fields("Zdarz6").Value = "A" Then
                                                                                                            rs.Fields("Zdarz6").Value = kod_pomoc
                                                                                                            rs.Update()
                                                                                                        Else
                                                                                                            If Mid(kod_pomoc, 1, 4) = Mid(rs.Fields("Zdarz6").Value, 1, 4) Then
                                                                                                                rs.Fields("Zdarz6").Value = kod_pomoc
                                                                                                                rs.Update()
                                                                                                            Else
                                                                                                                If Mid(kod_pomoc, 1, 4) = Mid(rs.Fields("Zdarz6").Value, 1, 4) + 1 Then
                                                                                                                    rs.Fields("Zdarz6").Value = kod_pomoc
                                                                                                                    rs.Update()
                                                                                                                Else
                                                                                                                    ' Seventh slot, the last one that is tested before
                                                                                                                    ' falling through.
                                                                                                                    If "A" & rs.Fields("Zdarz7").Value = "A" Then
                                                                                                                        rs.Fields("Zdarz7").Value = kod_pomoc
                                                                                                                        rs.Update()
                                                                                                                    Else
                                                                                                                        If Mid(kod_pomoc, 1, 4) = Mid(rs.Fields("Zdarz7").Value, 1, 4) Then
                                                                                                                            rs.Fields("Zdarz7").Value = kod_pomoc
                                                                                                                            rs.Update()
                                                                                                                        Else
                                                                                                                            If Mid(kod_pomoc, 1, 4) = Mid(rs.Fields("Zdarz7").Value, 1, 4) + 1 Then
                                                                                                                                rs.Fields("Zdarz7").Value = kod_pomoc
                                                                                                                                rs.Update()
                                                                                                                            Else
                                                                                                                                ' All seven earlier slots hold other times, so the
                                                                                                                                ' eighth slot takes the new value and replaces
                                                                                                                                ' whatever it already held.
                                                                                                                                rs.Fields("Zdarz8").Value = kod_pomoc
                                                                                                                                rs.Update()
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
                                                        End If
                                                    End If
                                                End If
                                            End If
                                        End If

                                    End If
                                    ' Each change was already saved by its own Update, so closing
                                    ' here only releases the cursor.
                                    rs.Close()
                                    rs = Nothing

                                End If

                            Else
                                ' For every other event type, the gate row is fetched by the
                                ' parsed door field d_line, whichever layout the line used.
                                sqli = "SELECT * FROM gate WHERE [Num] LIKE '" & Hex_Dec(d_line) & "' "
                                nowa = New ADODB.Recordset()
                                nowa.ActiveConnection = cn
                                nowa.Open(sqli, cn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockOptimistic)
                                ' C1 and C4 take the event's status characters as the code
                                ' directly, without consulting the gate row.
                                If d_type = "C1" Or d_type = "C4" Then

                                    ' For EB lines these are the same characters as d_g, and for
                                    ' EC lines they are characters 39–40.
                                    kod_przejscia = d_status

                                Else
                                    If d_type = "C5" Then
                                        ' C5 takes d_status only when the gate's Nazwa starts with
                                        ' "&0", otherwise "XX". If no gate row exists, the field
                                        ' read fails, the whole statement is skipped and
                                        ' kod_przejscia stays empty.
                                        If Mid("A" & nowa.Fields("Nazwa").Value, 1, 3) = "A&0" Then kod_przejscia = d_status Else kod_przejscia = "XX"
                                    Else
                                        If d_type = "C2" Then
                                            ' C2 follows the same Nazwa rule as C5.
                                            If Mid("A" & nowa.Fields("Nazwa").Value, 1, 3) = "A&0" Then kod_przejscia = d_status Else kod_przejscia = "XX"
                                        Else
                                            ' C0 and CD map d_g 00 to 07 through Ln0 to Ln7 with
                                            ' the same prefixes as the E4 branch. Any type not
                                            ' named in this chain leaves kod_przejscia empty,
                                            ' which is not "XX", so the Fil2010 step below still
                                            ' runs for it.
                                            If d_type = "C0" Or d_type = "CD" Then
                                                'sprawdzanie procedur_najazdowych dla bramek

                                                If d_g = "00" Then
                                                    If Mid("A" & nowa.Fields("Ln0").Value, 1, 3) = "A&1" Then kod_przejscia = "01"     'wejscie
                                                    If Mid("A" & nowa.Fields("Ln0").Value, 1, 3) = "A&2" Then kod_przejscia = "00"     'wyjscie
                                                    If Mid("A" & nowa.Fields("Ln0").Value, 1, 3) = "A&3" Then kod_przejscia = "21"     'sluzbowe
                                                    If Mid("A" & nowa.Fields("Ln0").Value, 1, 3) = "A&4" Then kod_przejscia = "20"     'nieszczafiorow
                                                    If kod_przejscia = "" Then kod_przejscia = "XX"     'inne niz powyzej
                                                End If
                                                If d_g = "01" Then
                                                    If Mid("A" & nowa.Fields("Ln1").Value, 1, 3) = "A&1" Then kod_przejscia = "01"     'wejscie
                                                    If Mid("A" & nowa.Fields("Ln1").Value, 1, 3) = "A&2" Then kod_przejscia = "00"     'wyjscie
                                                    If Mid("A" & nowa.Fields("Ln1").Value, 1, 3) = "A&3" Then kod_przejscia = "21"     'sluzbowe
                                                    If Mid("A" & nowa.Fields("Ln1").Value, 1, 3) = "A&4" Then kod_przejscia = "20"     'nieszczafiorow
                                                    If kod_przejscia = "" Then kod_przejscia = "XX"     'inne niz powyzej
                                                End If
                                                If d_g = "02" Then
                                                    If Mid("A" & nowa.Fields("Ln2").Value, 1, 3) = "A&1" Then kod_przejscia = "01"     'wejscie
                                                    If Mid("A" & nowa.Fields("Ln2").Value, 1, 3) = "A&2" Then kod_przejscia = "00"     'wyjscie
                                                    If Mid("A" & nowa.Fields("Ln2").Value, 1, 3) = "A&3" Then kod_przejscia = "21"     'sluzbowe
                                                    If Mid("A" & nowa.Fields("Ln2").Value, 1, 3) = "A&4" Then kod_przejscia = "20"     'nieszczafiorow
                                                    If kod_przejscia = "" Then kod_przejscia = "XX"     'inne niz powyzej
                                                End If
                                                If d_g = "03" Then
                                                    If Mid("A" & nowa.Fields("Ln3").Value, 1, 3) = "A&1" Then kod_przejscia = "01"     'wejscie
                                                    If Mid("A" & nowa.Fields("Ln3").Value, 1, 3) = "A&2" Then kod_przejscia = "00"     'wyjscie
                                                    If Mid("A" & nowa.Fields("Ln3").Value, 1, 3) = "A&3" Then kod_przejscia = "21"     'sluzbowe
                                                    If Mid("A" & nowa.Fields("Ln3").Value, 1, 3) = "A&4" Then kod_przejscia = "20"     'nieszczafiorow
                                                    If kod_przejscia = "" Then kod_przejscia = "XX"     'inne niz powyzej
                                                End If
                                                If d_g = "04" Then
                                                    If Mid("A" & nowa.Fields("Ln4").Value, 1, 3) = "A&1" Then kod_przejscia = "01"     'wejscie
                                                    If Mid("A" & nowa.Fields("Ln4").Value, 1, 3) = "A&2" Then kod_przejscia = "00"     'wyjscie
                                                    If Mid("A" & nowa.Fields("Ln4").Value, 1, 3) = "A&3" Then kod_przejscia = "21"     'sluzbowe
                                                    If Mid("A" & nowa.Fields("Ln4").Value, 1, 3) = "A&4" Then kod_przejscia = "20"     'nieszczafiorow
                                                    If kod_przejscia = "" Then kod_przejscia = "XX"     'inne niz powyzej
                                                End If
                                                If d_g = "05" Then
                                                    If Mid("A" & nowa.Fields("Ln5").Value, 1, 3) = "A&1" Then kod_przejscia = "01"     'wejscie
                                                    If Mid("A" & nowa.Fields("Ln5").Value, 1, 3) = "A&2" Then kod_przejscia = "00"     'wyjscie
                                                    If Mid("A" & nowa.Fields("Ln5").Value, 1, 3) = "A&3" Then kod_przejscia = "21"     'sluzbowe
                                                    If Mid("A" & nowa.Fields("Ln5").Value, 1, 3) = "A&4" Then kod_przejscia = "20"     'nieszczafiorow
                                                    If kod_przejscia = "" Then kod_przejscia = "XX"     'inne niz powyzej
                                                End If
                                                If d_g = "06" Then
                                                    If Mid("A" & nowa.Fields("Ln6").Value, 1, 3) = "A&1" Then kod_przejscia = "01"     'wejscie
                                                    If Mid("A" & nowa.Fields("Ln6").Value, 1, 3) = "A&2" Then kod_przejscia = "00"     'wyjscie
                                                    If Mid("A" & nowa.Fields("Ln6").Value, 1, 3) = "A&3" Then kod_przejscia = "21"     'sluzbowe
                                                    If Mid("A" & nowa.Fields("Ln6").Value, 1, 3) = "A&4" Then kod_przejscia = "20"     'nieszczafiorow
                                                    If kod_przejscia = "" Then kod_przejscia = "XX"     'inne niz powyzej
                                                End If
                                                If d_g = "07" Then
                                                    If Mid("A" & nowa.Fields("Ln7").Value, 1, 3) = "A&1" Then kod_przejscia = "01"     'wejscie
                                                    If Mid("A" & nowa.Fields("Ln7").Value, 1, 3) = "A&2" Then kod_przejscia = "00"     'wyjscie
                                                    If Mid("A" & nowa.Fields("Ln7").Value, 1, 3) = "A&3" Then kod_przejscia = "21"     'sluzbowe
                                                    If Mid("A" & nowa.Fields("Ln7").Value, 1, 3) = "A&4" Then kod_przejscia = "20"     'nieszczafiorow
                                                    If kod_przejscia = "" Then kod_przejscia = "XX"     'inne niz powyzej
                                                End If
                                            End If
                                        End If
                                    End If
                                End If
                                ' The gate row is closed before Fil2010 is opened.
                                nowa.Close()
                                nowa = Nothing

                                ' Uses the same skip rule as the E4 branch. Codes taken from
                                ' d_status can be any two characters, and only those listed in the
                                ' table below change kod_pomoc from "00".
                                If kod_przejscia = "XX" Then
                                Else
                                    'zadzierzanie danych do transferu
                                    Dim sql2 As String
                                    ' Same day lookup as the E4 branch, keyed by Autonumer and the
                                    ' event date as year-month-day.
                                    sql2 = "SELECT * FROM Fil2010 WHERE [Autonumer] LIKE '" & CStr(Autonumer) & "' AND [Data] LIKE '" & Replace(Mid(d_date, 1, 4), "'", "''") & "-" & Replace(Mid(d_date, 5, 2), "'", "''") & "-" & Replace(Mid(d_date, 7, 2), "'", "''") & "' "
                                    Dim rs As ADODB.Recordset
                                    rs = New ADODB.Recordset()
                                    rs.ActiveConnection = cn
                                    rs.Index = "Fil2010AutonumerData"
                                    rs.Open(sql2, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockOptimistic)
                                    ' As before, only the first returned row is edited, and a
                                    ' missing row means nothing is recorded for this event.
                                    If Not rs.EOF Then
                                        ' Same time-plus-suffix table. Here codes such as 41, 61
                                        ' or A1 can arrive from d_status and select suffixes 12 to
                                        ' 17 and 22 to 27.
                                        If kod_przejscia = "01" Then kod_pomoc = d_hour & "10"
                                        If kod_przejscia = "00" Then kod_pomoc = d_hour & "20"
                                        If kod_przejscia = "21" Then kod_pomoc = d_hour & "11"
                                        If kod_przejscia = "20" Then kod_pomoc = d_hour & "21"
                                        If kod_przejscia = "41" Then kod_pomoc = d_hour & "12"
                                        If kod_przejscia = "40" Then kod_pomoc = d_hour & "22"
                                        If kod_przejscia = "61" Then kod_pomoc = d_hour & "13"
                                        If kod_przejscia = "60" Then kod_pomoc = d_hour & "23"
                                        If kod_przejscia = "81" Then kod_pomoc = d_hour & "14"
                                        If kod_przejscia = "80" Then kod_pomoc = d_hour & "24"
                                        If kod_przejscia = "A1" Then kod_pomoc = d_hour & "15"
                                        If kod_przejscia = "A0" Then kod_pomoc = d_hour & "25"
                                        If kod_przejscia = "C1" Then kod_pomoc = d_hour & "16"
                                        If kod_przejscia = "C0" Or kod_przejscia = "CD" Then kod_pomoc = d_hour & "26"
                                        If kod_przejscia = "E1" Then kod_pomoc = d_hour & "17"
                                        If kod_przejscia = "E0" Then kod_pomoc = d_hour & "27"

                                        ' Exact duplicates in any of the eight slots are skipped,
                                        ' with the "A" prefix again covering Null slots.
                                        If "A" & rs.Fields("Zdarz1").Value = "A" & kod_pomoc Or "A" & rs.Fields("Zdarz2").Value = "A" & kod_pomoc _
    Or "A" & rs.Fields("Zdarz3").Value = "A" & kod_pomoc Or "A" & rs.Fields("Zdarz4").Value = "A" & kod_pomoc Or "A" & rs.Fields("Zdarz5").Value = "A" & kod_pomoc _
    Or "A" & rs.Fields("Zdarz6").Value = "A" & kod_pomoc Or "A" & rs.Fields("Zdarz7").Value = "A" & kod_pomoc Or "A" & rs.Fields("Zdarz8").Value = "A" & kod_pomoc Then
                                            'taki rekord już jest w bazie - nie dodajemy

                                        Else 'dodawanie eliminacji
                                            ' Slot filling follows the same order and the same
                                            ' three tests per slot as the E4 branch, ending with
                                            ' Zdarz8 taking the value unconditionally.
                                            If "A" & rs.Fields("Zdarz1").Value = "A" Then
                                                rs.Fields("Zdarz1").Value = kod_pomoc
                                                rs.Update()
                                            Else
                                                If Mid(kod_pomoc, 1, 4) = Mid(rs.Fields("Zdarz1").Value, 1, 4) Then
                                                    rs.Fields("Zdarz1").Value = kod_pomoc
                                                    rs.Update()
                                                Else
                                                    ' Numeric one-minute test as before: text "0915"
                                                    ' plus 1 is 916, which matches a new time "0916".
                                                    If Mid(kod_pomoc, 1, 4) = Mid(rs.Fields("Zdarz1").Value, 1, 4) + 1 Then
                                                        rs.Fields("Zdarz1").Value = kod_pomoc
                                                        rs.Update()
                                                    Else
                                                        If "A" & rs.Fields("Zdarz2").Value = "A" Then
                                                            rs.Fields("Zdarz2").Value = kod_pomoc
                                                            rs.Update()
                                                        Else
                                                            If Mid(kod_pomoc, 1, 4) = Mid(rs.Fields("Zdarz2").Value, 1, 4) Then
                                                                rs.Fields("Zdarz2").Value = kod_pomoc
                                                                rs.Update()
                                                            Else
                                                                If Mid(kod_pomoc, 1, 4) = Mid(rs.Fields("Zdarz2").Value, 1, 4) + 1 Then
                                                                    rs.Fields("Zdarz2").Value = kod_pomoc
                                                                    rs.Update()
                                                                Else
                                                                    If "A" & rs.Fields("Zdarz3").Value = "A" Then
                                                                        rs.Fields("Zdarz3").Value = kod_pomoc
                                                                        rs.Update()
                                                                    Else
                                                                        If Mid(kod_pomoc, 1, 4) = Mid(rs.Fields("Zdarz3").Value, 1, 4) Then
                                                                            rs.Fields("Zdarz3").Value = kod_pomoc
                                                                            rs.Update()
                                                                        Else
                                                                            If Mid(kod_pomoc, 1, 4) = Mid(rs.Fields("Zdarz3").Value, 1, 4) + 1 Then
                                                                                rs.Fields("Zdarz3").Value = kod_pomoc
                                                                                rs.Update()
                                                                            Else
                                                                                If "A" & rs.Fields("Zdarz4").Value = "A" Then
                                                                                    rs.Fields("Zdarz4").Value = kod_pomoc
                                                                                    rs.Update()
                                                                                Else
                                                                                    If Mid(kod_pomoc, 1, 4) = Mid(rs.Fields("Zdarz4").Value, 1, 4) Then
                                                                                        rs.Fields("Zdarz4").Value = kod_pomoc
                                                                                        rs.Update()
                                                                                    Else
                                                                                        If Mid(kod_pomoc, 1, 4) = Mid(rs.Fields("Zdarz4").Value, 1, 4) + 1 Then
                                                                                            rs.Fields("Zdarz4").Value = kod_pomoc
                                                                                            rs.Update()
                                                                                        Else
                                                                                            If "A" & rs.Fields("Zdarz5").Value = "A" Then
                                                                                                rs.Fields("Zdarz5").Value = kod_pomoc
                                                                                                rs.Update()
                                                                                            Else
                                                                                                If Mid(kod_pomoc, 1, 4) = Mid(rs.Fields("Zdarz5").Value, 1, 4) Then
                                                                                                    rs.Fields("Zdarz5").Value = kod_pomoc
                                                                                                    rs.Update()
                                                                                                Else
                                                                                                    If Mid(kod_pomoc, 1, 4) = Mid(rs.Fields("Zdarz5").Value, 1, 4) + 1 Then
                                                                                                        rs.Fields("Zdarz5").Value = kod_pomoc
                                                                                                        rs.Update()
                                                                                                    Else
                                                                                                        If "A" & rs.Fields("Zdarz6").Value = "A" Then
                                                                                                            rs.Fields("Zdarz6").Value = kod_pomoc
                                                                                                            rs.Update()
                                                                                                        Else
                                                                                                            If Mid(kod_pomoc, 1, 4) = Mid(rs.Fields("Zdarz6").Value, 1, 4) Then
                                                                                                                rs.Fields("Zdarz6").Value = kod_pomoc
                                                                                                                rs.Update()
                                                                                                            Else
                                                                                                                If Mid(kod_pomoc, 1, 4) = Mid(rs.Fields("Zdarz6").Value, 1, 4) + 1 Then
                                                                                                                    rs.Fields("Zdarz6").Value = kod_pomoc
                                                                                                                    rs.Update()
                                                                                                                Else
                                                                                                                    If "A" & rs.Fields("Zdarz7").Value = "A" Then
                                                                                                                        rs.Fields("Zdarz7").Value = kod_pomoc
                                                                                                                        rs.Update()
                                                                                                                    Else
                                                                                                                        If Mid(kod_pomoc, 1, 4) = Mid(rs.Fields("Zdarz7").Value, 1, 4) Then
                                                                                                                            rs.Fields("Zdarz7").Value = kod_pomoc
                                                                                                                            rs.Update()
                                                                                                                        Else
                                                                                                                            If Mid(kod_pomoc, 1, 4) = Mid(rs.Fields("Zdarz7").Value, 1, 4) + 1 Then
                                                                                                                                rs.Fields("Zdarz7").Value = kod_pomoc
                                                                                                                                rs.Update()
                                                                                                                            Else
                                                                                                                                ' Eighth slot overwritten when the first seven are
                                                                                                                                ' all taken by other times.
                                                                                                                                rs.Fields("Zdarz8").Value = kod_pomoc
                                                                                                                                rs.Update()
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
                                                        End If
                                                    End If
                                                End If
                                            End If

                                        End If

                                    End If
                                    ' Updates were saved as they happened; closing only releases
                                    ' the cursor.
                                    rs.Close()
                                    rs = Nothing
                                End If
                            End If
                        End If
                    End If
                End If
                'koniec sprawdzania RCP

                'sprawdzenie czy jest w eksporcie
                If d_card = "00000001" _
                Or d_card = "00000001000000" _
                Or d_card = "00000002" _
                Or d_card = "00000002000000" _
                Or d_card = "00000003" _
                Or d_card = "00000003000000" _
                Or d_card = "00000004" _
                Or d_card = "00000004000000" _
                Or d_card = "00000005" _
                Or d_card = "00000005000000" _
                Or d_card = "00000006" _
                Or d_card = "00000006000000" _
                Or d_card = "00000007" _
                Or d_card = "00000007000000" _
                Or d_card = "00000008" _
                Or d_card = "00000008000000" Then

                Else
                    ' The export stage runs for cards outside the listed values whenever the
                    ' Export folder exists under FolderPlikow. It appends one line per qualifying
                    ' event to a file named for the current day.
                    Dim czy_ela As String
                    If My.Computer.FileSystem.DirectoryExists(FolderPlikow & "/Export") Then
                        Dim kod_przejscia, zegar As String
                        Dim czy_ela2 As String
                        'sprawdzenie czy karta zalogi zsynchronizowanej
                        kod_przejscia = ""
                        zegar = "00"
                        czy_ela = "nie"
                        ' czy_ela2 receives KodExportu and stays empty when the lookup fails, in
                        ' which case it is written as an empty field.
                        czy_ela2 = ""
                        ' Reset so that a card missing from zaloga keeps 99999 and is recognised
                        ' by the skip test below, producing no export line.
                        Autonumer = 99999
                        Dim stara2 As ADODB.Recordset
                        Dim sql As String
                        ' Same four-way staff lookup as the RCP stage, covering current and
                        ' previous card numbers, full and first eight characters.
                        sql = "SELECT * FROM zaloga WHERE [NumKarty] LIKE '" & Replace(d_card, "'", "''") & "' OR [PopKarta] LIKE '" & Replace(d_card, "'", "''") & "' OR [NumKarty] LIKE '" & Replace(Mid(d_card, 1, 8), "'", "''") & "' OR [PopKarta] LIKE '" & Replace(Mid(d_card, 1, 8), "'", "''") & "' "
                        stara2 = New ADODB.Recordset()
                        stara2.ActiveConnection = cn
                        ' Static cursor again, so that RecordCount reports the real number of
                        ' matches.
                        stara2.Open(sql, cn, _
                        ADODB.CursorTypeEnum.adOpenStatic, _
                        ADODB.LockTypeEnum.adLockOptimistic)
                        If stara2.RecordCount > 0 Then
                            ' Reads RCP, Lp and KodExportu from the first match. A Null in any of
                            ' them makes that assignment fail silently and keeps its default.
                            czy_ela = stara2.Fields("RCP").Value
                            Autonumer = stara2.Fields("Lp").Value
                            czy_ela2 = stara2.Fields("KodExportu").Value
                        End If
                        stara2.Close()
                        stara2 = Nothing
                        ' Export is also gated on the RCP flag, so only staff enabled for RCP are
                        ' exported.
                        If czy_ela = "tak" Then 'sprawdzanie czy Export
                            'sprawdzanie bramki pod ktorą przechodzi osoba
                            If d_type = "E4" Then
                                'jesi to niewidzialny czytnik
                                'sprawdzamy bramki przy zasobach osobowych
                                Dim nowa As ADODB.Recordset
                                Dim nowai As String

                                ' E4 gate lookup by Hex_Dec of d_line. Here the mapping runs only
                                ' when a gate row exists, so a missing gate leaves kod_przejscia
                                ' empty rather than "XX".
                                nowai = "SELECT * FROM gate WHERE [Num] LIKE '" & Hex_Dec(d_line) & "'"
                                nowa = New ADODB.Recordset()
                                nowa.ActiveConnection = cn
                                nowa.Open(nowai, cn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockOptimistic)

                                If Not nowa.EOF Then
                                    ' d_g 00 to 03 map through Ln0 to Ln3 to codes 01, 00, 21 and
                                    ' 20, as in the RCP stage.
                                    If d_g = "00" Then
                                        If Mid("A" & nowa.Fields("Ln0").Value, 1, 3) = "A&1" Then kod_przejscia = "01"
                                        If Mid("A" & nowa.Fields("Ln0").Value, 1, 3) = "A&2" Then kod_przejscia = "00"
                                        If Mid("A" & nowa.Fields("Ln0").Value, 1, 3) = "A&3" Then kod_przejscia = "21"
                                        If Mid("A" & nowa.Fields("Ln0").Value, 1, 3) = "A&4" Then kod_przejscia = "20"
                                        If kod_przejscia = "" Then kod_przejscia = "XX"     'inne niz powyzej
                                    End If
                                    If d_g = "01" Then
                                        If Mid("A" & nowa.Fields("Ln1").Value, 1, 3) = "A&1" Then kod_przejscia = "01"
                                        If Mid("A" & nowa.Fields("Ln1").Value, 1, 3) = "A&2" Then kod_przejscia = "00"
                                        If Mid("A" & nowa.Fields("Ln1").Value, 1, 3) = "A&3" Then kod_przejscia = "21"
                                        If Mid("A" & nowa.Fields("Ln1").Value, 1, 3) = "A&4" Then kod_przejscia = "20"
                                        If kod_przejscia = "" Then kod_przejscia = "XX"     'inne niz powyzej
                                    End If
                                    If d_g = "02" Then
                                        If Mid("A" & nowa.Fields("Ln2").Value, 1, 3) = "A&1" Then kod_przejscia = "01"
                                        If Mid("A" & nowa.Fields("Ln2").Value, 1, 3) = "A&2" Then kod_przejscia = "00"
                                        If Mid("A" & nowa.Fields("Ln2").Value, 1, 3) = "A&3" Then kod_przejscia = "21"
                                        If Mid("A" & nowa.Fields("Ln2").Value, 1, 3) = "A&4" Then kod_przejscia = "20"
                                        If kod_przejscia = "" Then kod_przejscia = "XX"     'inne niz powyzej
                                    End If
                                    If d_g = "03" Then
                                        If Mid("A" & nowa.Fields("Ln3").Value, 1, 3) = "A&1" Then kod_przejscia = "01"
                                        If Mid("A" & nowa.Fields("Ln3").Value, 1, 3) = "A&2" Then kod_przejscia = "00"
                                        If Mid("A" & nowa.Fields("Ln3").Value, 1, 3) = "A&3" Then kod_przejscia = "21"
                                        If Mid("A" & nowa.Fields("Ln3").Value, 1, 3) = "A&4" Then kod_przejscia = "20"
                                        If kod_przejscia = "" Then kod_przejscia = "XX"     'inne niz powyzej
                                    End If
                                End If
                                ' The gate row is closed before any file is touched.
                                nowa.Close()
                                nowa = Nothing

                                ' Skips the line when the gate gave no recognised prefix or the
                                ' card matched no staff row. An empty kod_przejscia passes this
                                ' test and is written as an empty last field.
                                If kod_przejscia = "XX" Or Autonumer = 99999 Then
                                Else
                                    'dane lokacji numer
                                    Dim ziomek As DateTime
                                    Dim transfer As String
                                    Dim ziomka As String
                                    ' The file name uses today's date, and the line carries the
                                    ' event's own date, so every event imported in one run goes to
                                    ' the same file regardless of when it happened.
                                    ziomek = System.DateTime.Now
                                    ' Month and day are zero-padded by the add-100 method, giving
                                    ' an eight-digit name plus .txt, for example month 7 and day 4
                                    ' become "07" and "04".
                                    ziomka = ziomek.Year & Mid(ziomek.Month + 100, 2, 2) & Mid(ziomek.Day + 100, 2, 2) & ".txt"
                                    '- kod rekordu wg protokołu eksportu
                                    transfer = "S" & CStr(10000 + Autonumer)
                                    ' Append mode creates the file when it does not exist. The
                                    ' file is opened and closed for each line, so no handle stays
                                    ' open across records.
                                    FileOpen(2, FolderPlikow & "/Export/" & ziomka, OpenMode.Append)
                                    ' Writes six comma-separated fields: "S" followed by 10000 +
                                    ' Autonumer, KodExportu, card, eight-character date,
                                    ' four-character time and code. For example, Lp 42 gives
                                    ' "S10042".
                                    PrintLine(2, transfer & "," & czy_ela2 & "," & d_card & "," & d_date & "," & d_hour & "," & kod_przejscia)
                                    FileClose(2)
                                End If
                            Else
                                Dim nowa As ADODB.Recordset
                                Dim sqli As String
                                ' Non-E4 export reads door, type and status from the raw line at
                                ' EB positions 5–6, 3–4 and 25–26, not from the parsed fields used
                                ' by the RCP stage.
                                sqli = "SELECT * FROM gate WHERE [Num] LIKE '" & Hex_Dec(Mid(readies, 5, 2)) & "'"
                                nowa = New ADODB.Recordset()
                                nowa.ActiveConnection = cn
                                nowa.Open(sqli, cn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockOptimistic)
                                If Not nowa.EOF Then
                                    ' C1 and C4 export characters 25–26 directly. C5 and C2,
                                    ' below, do so only for a gate whose Nazwa begins with "&0",
                                    ' otherwise "XX".
                                    If Mid(readies, 3, 2) = "C1" Or Mid(readies, 3, 2) = "C4" Then
                                        kod_przejscia = Mid(readies, 25, 2)
                                    Else
                                        If Mid(readies, 3, 2) = "C5" Then
                                            If Mid("A" & nowa.Fields("Nazwa").Value, 1, 3) = "A&0" Then kod_przejscia = Mid(readies, 25, 2) Else kod_przejscia = "XX"
                                        Else
                                            If Mid(readies, 3, 2) = "C2" Then
                                                If Mid("A" & nowa.Fields("Nazwa").Value, 1, 3) = "A&0" Then kod_przejscia = Mid(readies, 25, 2) Else kod_przejscia = "XX"
                                            Else
                                                ' C0 and CD map characters 25–26, values 00 to 07,
                                                ' through Ln0 to Ln7. Other types keep kod_przejscia
                                                ' empty and, since that is not "XX", still produce a
                                                ' line when the staff match succeeded.
                                                If Mid(readies, 3, 2) = "C0" Or Mid(readies, 3, 2) = "CD" Then
                                                    'sprawdzanie procedur_najazdowych dla bramek
                                                    If Mid(readies, 25, 2) = "00" Then
                                                        If Mid("A" & nowa.Fields("Ln0").Value, 1, 3) = "A&1" Then kod_przejscia = "01"
                                                        If Mid("A" & nowa.Fields("Ln0").Value, 1, 3) = "A&2" Then kod_przejscia = "00"
                                                        If Mid("A" & nowa.Fields("Ln0").Value, 1, 3) = "A&3" Then kod_przejscia = "21"
                                                        If Mid("A" & nowa.Fields("Ln0").Value, 1, 3) = "A&4" Then kod_przejscia = "20"
                                                        If kod_przejscia = "" Then kod_przejscia = "XX"     'inne niz powyzej
                                                    End If
                                                    If Mid(readies, 25, 2) = "01" Then
                                                        If Mid("A" & nowa.Fields("Ln1").Value, 1, 3) = "A&1" Then kod_przejscia = "01"
                                                        If Mid("A" & nowa.Fields("Ln1").Value, 1, 3) = "A&2" Then kod_przejscia = "00"
                                                        If Mid("A" & nowa.Fields("Ln1").Value, 1, 3) = "A&3" Then kod_przejscia = "21"
                                                        If Mid("A" & nowa.Fields("Ln1").Value, 1, 3) = "A&4" Then kod_przejscia = "20"
                                                        If kod_przejscia = "" Then kod_przejscia = "XX"     'inne niz powyzej
                                                    End If
                                                    If Mid(readies, 25, 2) = "02" Then
                                                        If Mid("A" & nowa.Fields("Ln2").Value, 1, 3) = "A&1" Then kod_przejscia = "01"
                                                        If Mid("A" & nowa.Fields("Ln2").Value, 1, 3) = "A&2" Then kod_przejscia = "00"
                                                        If Mid("A" & nowa.Fields("Ln2").Value, 1, 3) = "A&3" Then kod_przejscia = "21"
                                                        If Mid("A" & nowa.Fields("Ln2").Value, 1, 3) = "A&4" Then kod_przejscia = "20"
                                                        If kod_przejscia = "" Then kod_przejscia = "XX"     'inne niz powyzej
                                                    End If
                                                    If Mid(readies, 25, 2) = "03" Then
                                                        If Mid("A" & nowa.Fields("Ln3").Value, 1, 3) = "A&1" Then kod_przejscia = "01"
                                                        If Mid("A" & nowa.Fields("Ln3").Value, 1, 3) = "A&2" Then kod_przejscia = "00"
                                                        If Mid("A" & nowa.Fields("Ln3").Value, 1, 3) = "A&3" Then kod_przejscia = "21"
                                                        If Mid("A" & nowa.Fields("Ln3").Value, 1, 3) = "A&4" Then kod_przejscia = "20"
                                                        If kod_przejscia = "" Then kod_przejscia = "XX"     'inne niz powyzej
                                                    End If
                                                    If Mid(readies, 25, 2) = "04" Then
                                                        If Mid("A" & nowa.Fields("Ln4").Value, 1, 3) = "A&1" Then kod_przejscia = "01"
                                                        If Mid("A" & nowa.Fields("Ln4").Value, 1, 3) = "A&2" Then kod_przejscia = "00"
                                                        If Mid("A" & nowa.Fields("Ln4").Value, 1, 3) = "A&3" Then kod_przejscia = "21"
                                                        If Mid("A" & nowa.Fields("Ln4").Value, 1, 3) = "A&4" Then kod_przejscia = "20"
                                                        If kod_przejscia = "" Then kod_przejscia = "XX"     'inne niz powyzej
                                                    End If
                                                    If Mid(readies, 25, 2) = "05" Then
                                                        If Mid("A" & nowa.Fields("Ln5").Value, 1, 3) = "A&1" Then kod_przejscia = "01"
                                                        If Mid("A" & nowa.Fields("Ln5").Value, 1, 3) = "A&2" Then kod_przejscia = "00"
                                                        If Mid("A" & nowa.Fields("Ln5").Value, 1, 3) = "A&3" Then kod_przejscia = "21"
                                                        If Mid("A" & nowa.Fields("Ln5").Value, 1, 3) = "A&4" Then kod_przejscia = "20"
                                                        If kod_przejscia = "" Then kod_przejscia = "XX"     'inne niz powyzej
                                                    End If
                                                    If Mid(readies, 25, 2) = "06" Then
                                                        If Mid("A" & nowa.Fields("Ln6").Value, 1, 3) = "A&1" Then kod_przejscia = "01"
                                                        If Mid("A" & nowa.Fields("Ln6").Value, 1, 3) = "A&2" Then kod_przejscia = "00"
                                                        If Mid("A" & nowa.Fields("Ln6").Value, 1, 3) = "A&3" Then kod_przejscia = "21"
                                                        If Mid("A" & nowa.Fields("Ln6").Value, 1, 3) = "A&4" Then kod_przejscia = "20"
                                                        If kod_przejscia = "" Then kod_przejscia = "XX"     'inne niz powyzej
                                                    End If
                                                    If Mid(readies, 25, 2) = "07" Then
                                                        If Mid("A" & nowa.Fields("Ln7").Value, 1, 3) = "A&1" Then kod_przejscia = "01"
                                                        If Mid("A" & nowa.Fields("Ln7").Value, 1, 3) = "A&2" Then kod_przejscia = "00"
                                                        If Mid("A" & nowa.Fields("Ln7").Value, 1, 3) = "A&3" Then kod_przejscia = "21"
                                                        If Mid("A" & nowa.Fields("Ln7").Value, 1, 3) = "A&4" Then kod_przejscia = "20"
                                                        If kod_przejscia = "" Then kod_przejscia = "XX"     'inne niz powyzej
                                                    End If
                                                End If
                                            End If
                                        End If
                                    End If
                                End If
                                ' Closed whether or not a gate row was found.
                                nowa.Close()
                                nowa = Nothing
                                ' Uses the same skip test as the E4 branch: an unrecognised gate
                                ' prefix or an unmatched card writes nothing.
                                If kod_przejscia = "XX" Or Autonumer = 99999 Then
                                Else

                                    'dane lokacji numer
                                    Dim ziomek As DateTime
                                    Dim transfer As String
                                    Dim ziomka As String
                                    ziomek = System.DateTime.Now
                                    ' Same daily file name as the E4 branch, built from the
                                    ' current date.
                                    ziomka = ziomek.Year & Mid(ziomek.Month + 100, 2, 2) & Mid(ziomek.Day + 100, 2, 2) & ".txt"
                                    '- kod rekordu wg protokołu eksportu
                                    transfer = "S" & CStr(10000 + Autonumer)
                                    FileOpen(2, FolderPlikow & "/Export/" & ziomka, OpenMode.Append)
                                    ' Same line format. Card, date and hour come from the parsed
                                    ' fields even though the type and code were read at raw EB
                                    ' positions.
                                    PrintLine(2, transfer & "," & czy_ela2 & "," & d_card & "," & d_date & "," & d_hour & "," & kod_przejscia)

                                    ' Closed per line, as in the E4 branch.
                                    FileClose(2)
                                End If
                            End If
                        End If
                    End If

                End If

                ' Advances once per analysed record, whichever stages ran. An error inside a stage
                ' is skipped and does not prevent this step.
                Tasma.Value += 1


            Else
                ' The first field of ten characters or fewer ends the analysis. This includes the
                ' empty value left when Input fails at end of file.
                Exit Do
            End If
        Loop

        ' The connection is closed once, after all records.
        cn.Close()

        ' tmp.txt is only read, never emptied or deleted, so running the analysis again over the
        ' same file repeats the raport inserts and the export lines.
        FileClose(6)
        ' Resets the bar and hides the frame, returning the form to its state before the analysis
        ' started.
        Tasma.Value = 0
        Ramka_analiza.Visible = False
    End Sub

End Class
