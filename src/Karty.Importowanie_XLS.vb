' Imports employee rows from the sheet Arkusz1 of an Excel workbook into the zaloga table of the
' database opened with string_bazy, one row at a time. A row needs a value in column 2 or column 3
' and must not be marked wykonane in column 18. If column 1 is empty, the row is inserted as a new
' zaloga record. If column 1 starts with S, the row is written over the record that code points
' to. Any other column 1 value leaves the row untouched. After an insert, the row gets an S code
' built from the new Lp, so a later import updates that record instead of adding it again. Both
' branches mark the row wykonane and save it to the sheet. Unknown department names are added to
' dzial, and at the end the TabelaZa grid is cleared and Wpisywanie_tabeli_zaloga is called.
Imports System.Data.OleDb
Imports VB = Microsoft.VisualBasic
Partial Public Class Karty
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Sheet columns are read by position: 0 to 20 have fixed meanings and 21 onward feed the L
    ''' fields. The sheet's column order must match the mapping below; the sheet's own column names
    ''' play no part.
    ''' </summary>
    Private Sub Importowanie_XLS()
        ' Any failing statement is skipped and execution goes on with the next one. A missing
        ' column or a rejected Update does not stop the loop, and later steps still run for that
        ' row. A sheet that cannot be opened ends the import before the loop.
        On Error Resume Next
        ' Counts the sheet rows that passed the empty-name check, and is shown in NR_REK as the
        ' import goes.
        Dim i As Integer = 0
        ' One connection serves every recordset on the gate, dzial and zaloga tables. It is closed
        ' at the end of the method, or early when the sheet cannot be opened.
        Dim Baza As New ADODB.Connection
        Baza.Open(string_bazy)


        Dim Count As Integer = 0

        Dim WyszukiwanieSql As String = "SELECT * FROM gate ORDER BY Lp"
        Dim vadiGate As New ADODB.Recordset
        vadiGate.ActiveConnection = Baza
        vadiGate.Open(WyszukiwanieSql, Baza, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
        ' MoveLast goes to the gate row with the highest Lp, and Num is read from it. On an empty
        ' table the read raises an error, which is skipped, and Count stays 0.
        vadiGate.MoveLast()
        Count = vadiGate.Fields("Num").Value
        vadiGate.Close()

        Dim ExcelDB As New ADODB.Connection()
        ' Jet 4.0 opens import.xls in the Import folder under FolderPlikow as a database. With no
        ' HDR setting given, Jet takes the first sheet row as column names, so data starts on the
        ' second row.
        ExcelDB.Open("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & FolderPlikow & "/Import/import.xls;Extended Properties=Excel 8.0;")
        Dim ExcelTable As New ADODB.Recordset()
        ' The optimistic lock lets the loop write codes and marks back into the sheet's cells
        ' through ExcelTable.Update.
        ExcelTable.Open("Select * from [Arkusz1$]", ExcelDB, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
        ' On a closed sheet the loop test would fail and run the body again on every pass.
        If ExcelTable.State = ADODB.ObjectStateEnum.adStateClosed Then
            ' Both connections are closed before leaving, so neither stays open when the sheet
            ' could not be read.
            Baza.Close()
            ExcelDB.Close()
            Exit Sub
        End If

        Dim SQL1 As String = ""
        Do Until ExcelTable.EOF
            ' A row whose columns 2 and 3 are both empty or Null is passed over without being
            ' counted. Prefixing "A" turns Null and empty cells into plain "A", so one comparison
            ' tests for both: a Null surname gives "A", while "Nowak" gives "ANowak".
            If "A" & ExcelTable.Fields(2).Value = "A" And "A" & ExcelTable.Fields(3).Value = "A" Then
            Else
                ' The counter is shown at a fixed place. The number displayed is taken before i
                ' grows, so the first counted row shows 0.
                Licznik_wczytywania.Location = New Point(475, 70)
                Licznik_wczytywania.Visible = True
                NR_REK.Text = i
                i = i + 1
                ' Refresh repaints the form inside the loop, so the counter visibly changes while
                ' rows are read.
                Me.Refresh()
                ' Rows marked wykonane by an earlier run are skipped here, although they have
                ' already been counted on screen.
                If "A" & ExcelTable.Fields(18).Value = "Awykonane" Then
                Else
                    ' An empty column 1 means the person has no record yet, so a new zaloga record
                    ' is added.
                    If "A" & ExcelTable.Fields(1).Value = "A" Then
                        Dim vad As New ADODB.Recordset
                        vad.ActiveConnection = Baza
                        ' The department from column 4 is looked up by name through like. Each
                        ' single quote is doubled so the name stays inside the SQL string; O'Brien
                        ' becomes O''Brien.
                        SQL1 = "SELECT * FROM dzial WHERE [Nazwa] like '" & Replace("" & ExcelTable.Fields(4).Value, "'", "''") & "' ORDER BY Lp"
                        vad.Open(SQL1, Baza, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
                        ' A department with no match is added with only Nazwa set, before the
                        ' employee record that names it is written.
                        If vad.RecordCount > 0 Then
                        Else
                            vad.AddNew()
                            ' The name is stored whole here, while the employee record below keeps
                            ' only the first 20 characters in Dzial.
                            vad.Fields("Nazwa").Value = ExcelTable.Fields(4).Value
                            vad.Update()
                        End If
                        vad.Close()
                        vad = Nothing
                        Dim S2 As String
                        Dim vadi1 As New ADODB.Recordset
                        vadi1.ActiveConnection = Baza
                        S2 = "SELECT * FROM zaloga ORDER BY Lp"
                        ' The table is opened only to add a record. AddNew starts an empty row
                        ' whose fields are filled below and sent to the database by the Update
                        ' after the L loop.
                        vadi1.Open(S2, Baza, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
                        vadi1.AddNew()
                        Dim TX As String
                        ' Every column below follows one pattern. The "A" prefix detects an empty
                        ' or Null cell, which leaves the field unset. Otherwise Mid from position
                        ' 2 removes the prefix and the text is cut to the field's width. For
                        ' example, a code cell "K-01" becomes "AK-01", then "K-01", which at 4
                        ' characters is stored whole; a 25-character code keeps its first 20.
                        TX = "A" & ExcelTable.Fields(0).Value
                        If TX = "A" Then
                        Else
                            TX = Mid(TX, 2)
                            If Len(TX) > 20 Then
                                vadi1.Fields("KodExportu").Value = Mid(TX, 1, 20)
                            Else : vadi1.Fields("KodExportu").Value = TX
                            End If
                        End If

                        Dim TTX As String
                        TTX = "A" & ExcelTable.Fields(2).Value
                        If TTX = "A" Then
                        Else
                            TTX = Mid(TTX, 2)
                            ' Surnames keep up to 40 characters, and first names below up to 20.
                            If Len(TTX) > 40 Then
                                vadi1.Fields("Nazwisko").Value = Mid(TTX, 1, 40)
                            Else : vadi1.Fields("Nazwisko").Value = TTX
                            End If
                        End If
                        Dim TTTX As String
                        TTTX = "A" & ExcelTable.Fields(3).Value
                        If TTTX = "A" Then
                        Else
                            TTTX = Mid(TTTX, 2)
                            If Len(TTTX) > 20 Then
                                vadi1.Fields("Imie").Value = Mid(TTTX, 1, 20)
                            Else : vadi1.Fields("Imie").Value = TTTX
                            End If
                        End If


                        Dim A8 As String = ""
                        A8 = "A" & ExcelTable.Fields(4).Value
                        If A8 = "A" Then
                        Else
                            A8 = Mid(A8, 2)
                            If Len(A8) > 20 Then
                                vadi1.Fields("Dzial").Value = Mid(A8, 1, 20)
                            Else : vadi1.Fields("Dzial").Value = A8
                            End If
                        End If
                        Dim B As String = ""
                        B = "A" & ExcelTable.Fields(5).Value
                        If B = "A" Then
                        Else
                            B = Mid(B, 2)
                            ' Card numbers longer than 8 characters keep their first 8, so
                            ' "123456789" is stored as "12345678".
                            If Len(B) > 8 Then
                                vadi1.Fields("NumKarty").Value = Mid(B, 1, 8)
                            Else : vadi1.Fields("NumKarty").Value = B
                            End If
                        End If


                        Dim D As String = ""
                        D = "A" & ExcelTable.Fields(6).Value
                        If D = "A" Then
                        Else
                            D = Mid(D, 2)
                            If Len(D) > 20 Then
                                vadi1.Fields("Stanow").Value = Mid(D, 1, 20)
                            Else : vadi1.Fields("Stanow").Value = D
                            End If
                        End If
                        Dim E As String = ""
                        E = "A" & ExcelTable.Fields(7).Value
                        If E = "A" Then
                        Else
                            E = Mid(E, 2)
                            If Len(E) > 20 Then
                                vadi1.Fields("Zawod").Value = Mid(E, 1, 20)
                            Else : vadi1.Fields("Zawod").Value = E
                            End If
                        End If
                        Dim P As String = ""
                        P = "A" & ExcelTable.Fields(8).Value
                        If P = "A" Then
                        Else
                            P = Mid(P, 2)
                            ' Pesel keeps at most 11 characters and NIP below at most 13, so a
                            ' 12-character Pesel entry loses its last character.
                            If Len(P) > 11 Then
                                vadi1.Fields("Pesel").Value = Mid(P, 1, 11)
                            Else : vadi1.Fields("Pesel").Value = P
                            End If
                        End If
                        Dim N As String = ""
                        N = "A" & ExcelTable.Fields(9).Value
                        If N = "A" Then
                        Else
                            N = Mid(N, 2)
                            If Len(N) > 13 Then
                                vadi1.Fields("NIP").Value = Mid(N, 1, 13)
                            Else : vadi1.Fields("NIP").Value = N
                            End If
                        End If
                        Dim I1 As String = ""
                        I1 = "A" & ExcelTable.Fields(10).Value
                        If I1 = "A" Then
                        Else
                            I1 = Mid(I1, 2)
                            If Len(I1) > 10 Then
                                vadi1.Fields("Poczta").Value = Mid(I1, 1, 10)
                            Else : vadi1.Fields("Poczta").Value = I1
                            End If
                        End If
                        Dim J As String = ""
                        J = "A" & ExcelTable.Fields(11).Value
                        If J = "A" Then
                        Else
                            J = Mid(J, 2)
                            If Len(J) > 20 Then
                                vadi1.Fields("Miasto").Value = Mid(J, 1, 20)
                            Else : vadi1.Fields("Miasto").Value = J
                            End If
                        End If
                        Dim K As String = ""
                        K = "A" & ExcelTable.Fields(12).Value
                        If K = "A" Then
                        Else
                            K = Mid(K, 2)
                            ' Addresses keep 50 characters and mail below 40, the widest limits in
                            ' this mapping.
                            If Len(K) > 50 Then
                                vadi1.Fields("Adres").Value = Mid(K, 1, 50)
                            Else : vadi1.Fields("Adres").Value = K
                            End If
                        End If
                        Dim L As String = ""
                        L = "A" & ExcelTable.Fields(13).Value
                        If L = "A" Then
                        Else
                            L = Mid(L, 2)
                            If Len(L) > 40 Then
                                vadi1.Fields("Mail").Value = Mid(L, 1, 40)
                            Else : vadi1.Fields("Mail").Value = L
                            End If
                        End If
                        Dim M As String = ""
                        M = "A" & ExcelTable.Fields(14).Value
                        If M = "A" Then
                        Else
                            M = Mid(M, 2)
                            If Len(M) > 20 Then
                                vadi1.Fields("Telefon").Value = Mid(M, 1, 20)
                            Else : vadi1.Fields("Telefon").Value = M
                            End If
                        End If
                        Dim S As String = ""
                        S = "A" & ExcelTable.Fields(15).Value
                        If S = "A" Then
                        Else
                            S = Mid(S, 2)
                            ' Dates are copied as the text form of the cell value, cut to its
                            ' first 10 characters. The same holds for DataZwol below.
                            If Len(S) > 10 Then
                                vadi1.Fields("DataZatr").Value = Mid(S, 1, 10)
                            Else : vadi1.Fields("DataZatr").Value = S
                            End If
                        End If
                        Dim R As String = ""
                        R = "A" & ExcelTable.Fields(16).Value
                        If R = "A" Then
                        Else
                            R = Mid(R, 2)
                            If Len(R) > 10 Then
                                vadi1.Fields("DataZwol").Value = Mid(R, 1, 10)
                            Else : vadi1.Fields("DataZwol").Value = R
                            End If
                        End If
                        Dim O As String = ""
                        O = "A" & ExcelTable.Fields(17).Value
                        If O = "A" Then
                        Else
                            O = Mid(O, 2)
                            ' Urlop keeps two characters: "26" stays as it is, while "260" becomes
                            ' "26".
                            If Len(O) > 2 Then
                                vadi1.Fields("Urlop").Value = Mid(O, 1, 2)
                            Else : vadi1.Fields("Urlop").Value = O
                            End If
                        End If

                        ' KD is set to "tak" on every record this import adds, whatever the sheet
                        ' holds.
                        vadi1.Fields("KD").Value = "tak"

                        Dim T As String = ""
                        T = "A" & ExcelTable.Fields(19).Value
                        If T = "A" Then
                        Else
                            T = Mid(T, 2)
                            ' The test is for more than two characters, but the cut keeps three.
                            ' So "AB" and "ABC" are stored whole, and "ABCD" becomes "ABC".
                            ' Przepustki below follows the same rule.
                            If Len(T) > 2 Then
                                vadi1.Fields("RCP").Value = Mid(T, 1, 3)
                            Else : vadi1.Fields("RCP").Value = T
                            End If
                        End If
                        Dim U As String = ""
                        U = "A" & ExcelTable.Fields(20).Value
                        If U = "A" Then
                        Else
                            U = Mid(U, 2)
                            If Len(U) > 2 Then
                                vadi1.Fields("Przepustki").Value = Mid(U, 1, 3)
                            Else : vadi1.Fields("Przepustki").Value = U
                            End If
                        End If


                        ' The loop runs from 0 to Parametr.RowCount inclusive, so RowCount + 1
                        ' sheet columns starting at column 21 go into fields L0, L1 and so on.
                        ' With RowCount 3, columns 21 to 24 fill L0 to L3. A missing sheet column
                        ' or field raises an error, which is skipped.
                        For i2 = 0 To Parametr.RowCount
                            Dim Le As String = ""
                            Le = "A" & ExcelTable.Fields(21 + i2).Value
                            If Le = "A" Then
                            Else
                                Le = Mid(Le, 2)
                                ' Values longer than two characters keep their first eight, and
                                ' shorter ones go in whole: "12345678901" becomes "12345678" and
                                ' "12" stays "12".
                                If Len(Le) > 2 Then
                                    vadi1.Fields("L" & i2).Value = Mid(Le, 1, 8)
                                Else : vadi1.Fields("L" & i2).Value = Le
                                End If
                            End If
                        Next

                        ' Update sends the new record to the database; until this point its fields
                        ' exist only in the recordset.
                        vadi1.Update()
                        ' The new record's Lp, as the database gave it; Null when the insert
                        ' failed, so that no code is written back for this row.
                        Dim NowyLp As Object = DBNull.Value
                        NowyLp = vadi1.Fields("Lp").Value
                        Me.Refresh()
                        ' The recordset is closed only after NowyLp has been copied out of it.
                        vadi1.Close()
                        vadi1 = Nothing

                        Sleep(100)
                        Dim S11 As String
                        Dim vadi As New ADODB.Recordset
                        vadi.ActiveConnection = Baza
                        ' The table is reopened after the insert. The code written back below
                        ' comes from the inserted record itself, not from the last row here,
                        ' which may be another user's.
                        S11 = "SELECT * FROM zaloga ORDER BY Lp"
                        vadi.Open(S11, Baza, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
                        vadi.MoveLast()
                        ' Marking column 18 makes the wykonane check skip this row on later
                        ' imports. The mark and the code only reach the workbook through
                        ' ExcelTable.Update.
                        ExcelTable.Fields(18).Value = "wykonane"
                        ' The sheet code is "S" followed by 10000 + Lp. For example, Lp 57 gives
                        ' 10057 and the code "S10057". The update branch reads this back as the
                        ' number after "S" less 10000: "S10057" becomes 57, "S20001" 10001.
                        ExcelTable.Fields(1).Value = "S" & 10000 + CDec(NowyLp)
                        ' Saves the row to the sheet. If NowyLp is Null, CDec fails, the code
                        ' assignment is skipped, and only the wykonane mark is saved.
                        ExcelTable.Update()
                        vadi.Close()
                        vadi = Nothing

                    ElseIf Mid("A" & ExcelTable.Fields(1).Value, 1, 2) = "AS" Then
                        ' A column 1 value starting with S names an existing record; the Mid on
                        ' the prefixed text checks only its first character.
                        Dim S11 As String
                        Dim vadi As New ADODB.Recordset
                        vadi.ActiveConnection = Baza
                        ' The Lp value is the number after "S" in column 1 less 10000, then
                        ' compared as text through like.
                        S11 = "SELECT * FROM zaloga WHERE [Lp] like '" & CDec(Mid(ExcelTable.Fields(1).Value, 2)) - 10000 & "' ORDER BY Lp"
                        ' The record may not be found: no zaloga record has that Lp, or the text
                        ' after S is not a number. Then the field writes and the Update below
                        ' raise errors, which are skipped, but the row is still marked wykonane
                        ' and saved to the sheet.
                        vadi.Open(S11, Baza, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)

                        ' Fields are filled with the same widths and rules as in the insert
                        ' branch. An empty cell leaves the stored value unchanged rather than
                        ' clearing it.
                        Dim TX As String
                        TX = "A" & ExcelTable.Fields(0).Value
                        If TX = "A" Then
                        Else
                            TX = Mid(TX, 2)
                            If Len(TX) > 20 Then
                                vadi.Fields("KodExportu").Value = Mid(TX, 1, 20)
                            Else : vadi.Fields("KodExportu").Value = TX
                            End If
                        End If

                        Dim TTX As String
                        TTX = "A" & ExcelTable.Fields(2).Value
                        If TTX = "A" Then
                        Else
                            TTX = Mid(TTX, 2)
                            If Len(TTX) > 40 Then
                                vadi.Fields("Nazwisko").Value = Mid(TTX, 1, 40)
                            Else : vadi.Fields("Nazwisko").Value = TTX
                            End If
                        End If
                        Dim TTTX As String
                        TTTX = "A" & ExcelTable.Fields(3).Value
                        If TTTX = "A" Then
                        Else
                            TTTX = Mid(TTTX, 2)
                            If Len(TTTX) > 20 Then
                                vadi.Fields("Imie").Value = Mid(TTTX, 1, 20)
                            Else : vadi.Fields("Imie").Value = TTTX
                            End If
                        End If


                        Dim A8 As String = ""
                        A8 = "A" & ExcelTable.Fields(4).Value
                        If A8 = "A" Then
                        Else
                            A8 = Mid(A8, 2)
                            If Len(A8) > 20 Then
                                vadi.Fields("Dzial").Value = Mid(A8, 1, 20)
                            Else : vadi.Fields("Dzial").Value = A8
                            End If
                        End If
                        Dim B As String = ""
                        B = "A" & ExcelTable.Fields(5).Value
                        If B = "A" Then
                        Else
                            B = Mid(B, 2)
                            If Len(B) > 8 Then
                                vadi.Fields("NumKarty").Value = Mid(B, 1, 8)
                            Else : vadi.Fields("NumKarty").Value = B
                            End If
                        End If


                        Dim D As String = ""
                        D = "A" & ExcelTable.Fields(6).Value
                        If D = "A" Then
                        Else
                            D = Mid(D, 2)
                            If Len(D) > 20 Then
                                vadi.Fields("Stanow").Value = Mid(D, 1, 20)
                            Else : vadi.Fields("Stanow").Value = D
                            End If
                        End If
                        Dim E As String = ""
                        E = "A" & ExcelTable.Fields(7).Value
                        If E = "A" Then
                        Else
                            E = Mid(E, 2)
                            If Len(E) > 20 Then
                                vadi.Fields("Zawod").Value = Mid(E, 1, 20)
                            Else : vadi.Fields("Zawod").Value = E
                            End If
                        End If
                        Dim P As String = ""
                        P = "A" & ExcelTable.Fields(8).Value
                        If P = "A" Then
                        Else
                            P = Mid(P, 2)
                            If Len(P) > 11 Then
                                vadi.Fields("Pesel").Value = Mid(P, 1, 11)
                            Else : vadi.Fields("Pesel").Value = P
                            End If
                        End If
                        Dim N As String = ""
                        N = "A" & ExcelTable.Fields(9).Value
                        If N = "A" Then
                        Else
                            N = Mid(N, 2)
                            If Len(N) > 13 Then
                                vadi.Fields("NIP").Value = Mid(N, 1, 13)
                            Else : vadi.Fields("NIP").Value = N
                            End If
                        End If
                        Dim I1 As String = ""
                        I1 = "A" & ExcelTable.Fields(10).Value
                        If I1 = "A" Then
                        Else
                            I1 = Mid(I1, 2)
                            If Len(I1) > 10 Then
                                vadi.Fields("Poczta").Value = Mid(I1, 1, 10)
                            Else : vadi.Fields("Poczta").Value = I1
                            End If
                        End If
                        Dim J As String = ""
                        J = "A" & ExcelTable.Fields(11).Value
                        If J = "A" Then
                        Else
                            J = Mid(J, 2)
                            If Len(J) > 20 Then
                                vadi.Fields("Miasto").Value = Mid(J, 1, 20)
                            Else : vadi.Fields("Miasto").Value = J
                            End If
                        End If
                        Dim K As String = ""
                        K = "A" & ExcelTable.Fields(12).Value
                        If K = "A" Then
                        Else
                            K = Mid(K, 2)
                            If Len(K) > 50 Then
                                vadi.Fields("Adres").Value = Mid(K, 1, 50)
                            Else : vadi.Fields("Adres").Value = K
                            End If
                        End If
                        Dim L As String = ""
                        L = "A" & ExcelTable.Fields(13).Value
                        If L = "A" Then
                        Else
                            L = Mid(L, 2)
                            If Len(L) > 40 Then
                                vadi.Fields("Mail").Value = Mid(L, 1, 40)
                            Else : vadi.Fields("Mail").Value = L
                            End If
                        End If
                        Dim M As String = ""
                        M = "A" & ExcelTable.Fields(14).Value
                        If M = "A" Then
                        Else
                            M = Mid(M, 2)
                            If Len(M) > 20 Then
                                vadi.Fields("Telefon").Value = Mid(M, 1, 20)
                            Else : vadi.Fields("Telefon").Value = M
                            End If
                        End If
                        Dim S As String = ""
                        S = "A" & ExcelTable.Fields(15).Value
                        If S = "A" Then
                        Else
                            S = Mid(S, 2)
                            If Len(S) > 10 Then
                                vadi.Fields("DataZatr").Value = Mid(S, 1, 10)
                            Else : vadi.Fields("DataZatr").Value = S
                            End If
                        End If
                        Dim R As String = ""
                        R = "A" & ExcelTable.Fields(16).Value
                        If R = "A" Then
                        Else
                            R = Mid(R, 2)
                            If Len(R) > 10 Then
                                vadi.Fields("DataZwol").Value = Mid(R, 1, 10)
                            Else : vadi.Fields("DataZwol").Value = R
                            End If
                        End If
                        Dim O As String = ""
                        O = "A" & ExcelTable.Fields(17).Value
                        If O = "A" Then
                        Else
                            O = Mid(O, 2)
                            If Len(O) > 2 Then
                                vadi.Fields("Urlop").Value = Mid(O, 1, 2)
                            Else : vadi.Fields("Urlop").Value = O
                            End If
                        End If
                        ' The mark is set before the record's fields, but both take effect only
                        ' after the L loop: vadi.Update saves to the database and
                        ' ExcelTable.Update saves to the sheet.
                        ExcelTable.Fields(18).Value = "wykonane"

                        ' KD is set to "tak" on update as well, replacing any earlier value.
                        vadi.Fields("KD").Value = "tak"

                        Dim T As String = ""
                        T = "A" & ExcelTable.Fields(19).Value
                        If T = "A" Then
                        Else
                            T = Mid(T, 2)
                            If Len(T) > 2 Then
                                vadi.Fields("RCP").Value = Mid(T, 1, 3)
                            Else : vadi.Fields("RCP").Value = T
                            End If
                        End If
                        Dim U As String = ""
                        U = "A" & ExcelTable.Fields(20).Value
                        If U = "A" Then
                        Else
                            U = Mid(U, 2)
                            If Len(U) > 2 Then
                                vadi.Fields("Przepustki").Value = Mid(U, 1, 3)
                            Else : vadi.Fields("Przepustki").Value = U
                            End If
                        End If


                        ' Same mapping as in the insert branch: sheet column 21 + i2 feeds field L
                        ' & i2, for i2 from 0 to RowCount.
                        For i2 = 0 To Parametr.RowCount
                            Dim Le As String = ""
                            Le = "A" & ExcelTable.Fields(21 + i2).Value
                            If Le = "A" Then
                            Else
                                Le = Mid(Le, 2)
                                If Len(Le) > 2 Then
                                    vadi.Fields("L" & i2).Value = Mid(Le, 1, 8)
                                Else : vadi.Fields("L" & i2).Value = Le
                                End If
                            End If
                        Next

                        ' The database record is saved first and the sheet row second. The S code
                        ' in column 1 stays as it was, so the row keeps pointing at the same Lp.
                        vadi.Update()
                        ExcelTable.Update()
                        vadi.Close()
                        vadi = Nothing

                    End If
                    ' Repaints after each row that reached either branch or neither.
                    Me.Refresh()
                End If

            End If
            ' MoveNext runs for every row, skipped ones included, so each pass moves one row
            ' closer to EOF.
            ExcelTable.MoveNext()


        Loop

        ' Closes the database, the sheet and the workbook connection. Written cells were already
        ' saved row by row through ExcelTable.Update.
        Baza.Close()
        ExcelTable.Close()
        ExcelDB.Close()
        ' Hides the counter that the loop showed for the first counted row.
        Licznik_wczytywania.Visible = False
        ' The TabelaZa rows are removed and Wpisywanie_tabeli_zaloga is then called, after every
        ' connection of the import has been closed.
        TabelaZa.Rows.Clear()
        Wpisywanie_tabeli_zaloga()
        Me.Refresh()

    End Sub

End Class
