' Moves the rows of the database table gate to and from Excel workbooks through ADO and the Jet
' provider. The export button asks for a target path and stores it in the shared field
' Scieszka_do_XLS. Eksport_danych_jako_XLS then reads that path, replaces the chosen file with a
' copy of the template Wz.xls, creates sheet Arkusz1 with the columns of gate, and copies the rows
' ordered by Lp. Importowanie_XLS goes the other way: it reads Import/gate.xls under FolderPlikow
' and appends each sheet row to gate, cutting each text to the column width the export declares.
Imports ADODB
Imports Microsoft.VisualBasic.FileSystem

Partial Public Class Konfiguracja
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Runs the export only when the dialog produced a path. Cancelling, or a failure to open the
    ''' chosen file, leaves the path empty, and nothing is exported.
    ''' </summary>
    Private Sub Klawisz_Export_XLS_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Klawisz_Export_XLS.Click

        ' Errors in this handler are swallowed. An error in the export it calls returns here and
        ' is reported after the call.
        On Error Resume Next

        Dim Plik As SaveFileDialog = New SaveFileDialog()
        Dim WriteStream As Object
        ' Cleared first so that a path left from an earlier export cannot start an export when
        ' this dialog is cancelled.
        Scieszka_do_XLS = ""

        Plik.Filter = "Excel (*.xls)|*.xls"
        Plik.FilterIndex = 1
        Plik.FileName = "gate"
        Plik.RestoreDirectory = True

        If Plik.ShowDialog() = Windows.Forms.DialogResult.OK Then
            ' OpenFile creates or truncates the chosen file, which confirms the location can be
            ' written. The file is closed straight away and only its name is kept, and the export
            ' later deletes it before copying the template into its place.
            WriteStream = Plik.OpenFile()
            If Not (WriteStream Is Nothing) Then
                ' Only one filter exists, so this check passes whenever a file was chosen.
                If Plik.FilterIndex = 1 Then
                    Scieszka_do_XLS = Plik.FileName
                End If
                WriteStream.Close()
            End If
        End If

        ' Repaints the form so the area under the closed dialog is redrawn before the export
        ' starts.
        Me.Refresh()

        If Len(Scieszka_do_XLS) > 0 Then
            ' Clears any error left by the dialog steps above so that only an error raised by the
            ' export is reported.
            Err.Clear()
            Eksport_danych_jako_XLS()
            If Err.Number <> 0 Then MsgBox(Err.Description, MsgBoxStyle.Critical, "Zalvanix")
        End If

    End Sub

    ''' <summary>
    ''' Precondition: Scieszka_do_XLS holds the path of an existing, writable file, as the click
    ''' handler leaves it. Errors are not handled here, so any failure ends the method early and
    ''' passes to the caller, with its connections still open. The success message at the end is
    ''' shown only when every step before it succeeded.
    ''' </summary>
    Private Sub Eksport_danych_jako_XLS()
        Dim MyConnection, MyConnection2 As ADODB.Connection
        ' Kill needs the file to exist, which the dialog's OpenFile ensures. Removing it lets
        ' FileCopy put the template in its place after a short pause.
        Kill(Scieszka_do_XLS)
        Sleep(300)
        ' The template is taken from the process's current directory, so the export depends on
        ' Wz.xls being there at run time.
        FileCopy(My.Computer.FileSystem.CurrentDirectory & "/Wz.xls", Scieszka_do_XLS)
        MyConnection = New ADODB.Connection
        MyConnection.Open("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Scieszka_do_XLS & ";Extended Properties=Excel 8.0;")
        Dim MyCommand, Query As String

        Dim rs2 As New ADODB.Recordset

        ' The 24 columns here are in the same order as the ordinal copy in the loop below, so
        ' Fields(0) is Lp and Fields(23) is Adres. A column added or moved here must be moved
        ' there too. The NVarChar widths are the same limits that the import truncates to.
        MyCommand = "CREATE TABLE [Arkusz1$] " & _
        "(Lp int IDENTITY" & _
        ",Num NVarChar(3) NULL" & _
        ",Nazwa NVarChar(20) NULL" & _
        ",Status NVarChar(3) NULL" & _
        ",Typ NVarChar(8) NULL" & _
        ",Par1 NVarChar(3) NULL" & _
        ",Par2 NVarChar(3) NULL" & _
        ",Par3 NVarChar(3) NULL" & _
        ",Par4 NVarChar(3) NULL" & _
        ",Par5 NVarChar(3) NULL" & _
        ",Par6 NVarChar(3) NULL" & _
        ",HI NVarChar(3) NULL" & _
        ",LO NVarChar(3) NULL" & _
        ",Wjazd NVarChar(10) NULL" & _
        ",Ln0 NVarChar(20) NULL" & _
        ",Ln1 NVarChar(20) NULL" & _
        ",Ln2 NVarChar(20) NULL" & _
        ",Ln3 NVarChar(20) NULL" & _
        ",Ln4 NVarChar(20) NULL" & _
        ",Ln5 NVarChar(20) NULL" & _
        ",Ln6 NVarChar(20) NULL" & _
        ",Ln7 NVarChar(20) NULL" & _
        ",Transmisja NVarChar(20) NULL" & _
        ",Adres NVarChar(20) NULL" & _
        ")"
        MyConnection.Execute(MyCommand)
        ' After the table is created, the workbook connection is closed and, after a one second
        ' wait, reopened before the new sheet is opened for writing.
        MyConnection.Close()
        Sleep(1000)
        MyConnection.Open("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Scieszka_do_XLS & ";Extended Properties=Excel 8.0;")

        Dim rsGlob As ADODB.Recordset
        MyConnection2 = New ADODB.Connection
        ' Source rows come from the database named by string_bazy, ordered by Lp so that the sheet
        ' rows follow the same order.
        Query = "SELECT * FROM gate ORDER BY Lp"
        MyConnection2.Open(string_bazy)
        rsGlob = New ADODB.Recordset
        rsGlob.ActiveConnection = MyConnection2
        rsGlob.Open(Query, MyConnection2, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)

        ' The sheet recordset is opened only when the source reports at least one row. ADO gives
        ' -1 when a cursor cannot count its rows, and that value also skips the copy.
        If rsGlob.RecordCount > 0 Then
            rs2.Open("Select * from [Arkusz1$]", MyConnection, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
            Do While Not rsGlob.EOF
                ' Each source row becomes one new sheet row, which Update writes before the source
                ' moves on.
                rs2.AddNew()
                rs2.Fields(0).Value = rsGlob.Fields("Lp").Value
                rs2.Fields(1).Value = rsGlob.Fields("Num").Value
                rs2.Fields(2).Value = rsGlob.Fields("Nazwa").Value
                rs2.Fields(3).Value = rsGlob.Fields("Status").Value
                rs2.Fields(4).Value = rsGlob.Fields("Typ").Value
                rs2.Fields(5).Value = rsGlob.Fields("Par1").Value
                rs2.Fields(6).Value = rsGlob.Fields("Par2").Value
                rs2.Fields(7).Value = rsGlob.Fields("Par3").Value
                rs2.Fields(8).Value = rsGlob.Fields("Par4").Value
                rs2.Fields(9).Value = rsGlob.Fields("Par5").Value
                rs2.Fields(10).Value = rsGlob.Fields("Par6").Value
                rs2.Fields(11).Value = rsGlob.Fields("HI").Value
                rs2.Fields(12).Value = rsGlob.Fields("LO").Value
                rs2.Fields(13).Value = rsGlob.Fields("Wjazd").Value
                rs2.Fields(14).Value = rsGlob.Fields("Ln0").Value
                rs2.Fields(15).Value = rsGlob.Fields("Ln1").Value
                rs2.Fields(16).Value = rsGlob.Fields("Ln2").Value
                rs2.Fields(17).Value = rsGlob.Fields("Ln3").Value
                rs2.Fields(18).Value = rsGlob.Fields("Ln4").Value
                rs2.Fields(19).Value = rsGlob.Fields("Ln5").Value
                rs2.Fields(20).Value = rsGlob.Fields("Ln6").Value
                rs2.Fields(21).Value = rsGlob.Fields("Ln7").Value
                rs2.Fields(22).Value = rsGlob.Fields("Transmisja").Value
                rs2.Fields(23).Value = rsGlob.Fields("Adres").Value
                rs2.Update()
                rsGlob.MoveNext()

            Loop
        End If

        ' rs2 is open only if the copy ran, so it is closed conditionally. Both connections are
        ' closed in either case.
        If rs2.State <> ADODB.ObjectStateEnum.adStateClosed Then rs2.Close()
        MyConnection.Close()
        rsGlob.Close()
        MyConnection2.Close()
        MsgBox("Dane zostały zapisane", MsgBoxStyle.Information, "Zalvanix")
    End Sub

    ''' <summary>
    ''' Appends the rows of sheet Arkusz1 to the table gate; nothing here removes or changes an
    ''' existing row. With On Error Resume Next, any failing step, including a failed open, is
    ''' skipped and the method carries on, so nothing is reported to the user.
    ''' </summary>
    Private Sub Importowanie_XLS()
        On Error Resume Next

        Dim Import_CNX As ADODB.Connection = New ADODB.Connection
        Dim Import_RS As ADODB.Recordset = New ADODB.Recordset
        Dim Import_CNX2 As ADODB.Connection
        Dim Import_RS2 As ADODB.Recordset
        Dim Zapytanie As String


        Import_CNX.Open(Zmienne_publiczne.string_bazy)
        Import_RS.ActiveConnection = Import_CNX
        Zapytanie = "SELECT * FROM gate ORDER BY Lp"
        ' The recordset is opened dynamic and optimistically locked so that AddNew and Update can
        ' insert rows. The rows it selects are never read.
        Import_RS.Open(Zapytanie, Import_CNX, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
        Import_CNX2 = New ADODB.Connection
        ' The workbook path is fixed: gate.xls in an Import subfolder of FolderPlikow, joined with
        ' a forward slash.
        Import_CNX2.Open("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & FolderPlikow & "/Import/gate.xls;Extended Properties=Excel 8.0;")
        Import_RS2 = New ADODB.Recordset
        Import_RS2.Open("Select * from [Arkusz1$]", Import_CNX2, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)


        ' The State test comes first, so a sheet that failed to open ends the loop at once.
        ' AndAlso keeps EOF from being read on a closed recordset.
        Do While Import_RS2.State <> ADODB.ObjectStateEnum.adStateClosed AndAlso Not Import_RS2.EOF

            Dim a1, a2, a3, a4, a5, a6, a7, a8, a9, a10, a11, a12, a13, a14, a15, a16, a17, a18, a19, a20, a21, a22, a23 As String


            ' Sheet column 0 (Lp) is never read, so this loop does not set Lp on the new record.
            Import_RS.AddNew()

            ' Prefixing "A" turns an empty cell into exactly "A", and in that case the field is
            ' left unset. Otherwise Mid(…, 2) strips the prefix off again. For example, Num cell
            ' 12345 gives "A12345", then "12345", and Mid(a1, 1, 3) stores "123".
            a1 = "A" & Import_RS2.Fields(1).Value
            If a1 <> "A" Then
                a1 = Mid(a1, 2)
                If Len(a1) > 3 Then
                    Import_RS.Fields("Num").Value = Mid(a1, 1, 3)
                Else
                    Import_RS.Fields("Num").Value = a1
                End If
            End If


            ' Same pattern with a 20 character limit: a 25 character name keeps only its first 20
            ' characters.
            a2 = "A" & Import_RS2.Fields(2).Value
            If a2 <> "A" Then
                a2 = Mid(a2, 2)
                If Len(a2) > 20 Then
                    Import_RS.Fields("Nazwa").Value = Mid(a2, 1, 20)
                Else
                    Import_RS.Fields("Nazwa").Value = a2
                End If
            End If


            a3 = "A" & Import_RS2.Fields(3).Value
            If a3 <> "A" Then
                a3 = Mid(a3, 2)
                If Len(a3) > 3 Then
                    Import_RS.Fields("Status").Value = Mid(a3, 1, 3)
                Else
                    Import_RS.Fields("Status").Value = a3
                End If
            End If


            ' Typ allows 8 characters, Wjazd below allows 10, and the Par, HI and LO fields allow
            ' 3. The Ln, Transmisja and Adres fields allow 20. These limits match the export's
            ' column widths.
            a4 = "A" & Import_RS2.Fields(4).Value
            If a4 <> "A" Then
                a4 = Mid(a4, 2)
                If Len(a4) > 8 Then
                    Import_RS.Fields("Typ").Value = Mid(a4, 1, 8)
                Else
                    Import_RS.Fields("Typ").Value = a4
                End If
            End If

            a5 = "A" & Import_RS2.Fields(5).Value
            If a5 <> "A" Then
                a5 = Mid(a5, 2)
                If Len(a5) > 3 Then
                    Import_RS.Fields("Par1").Value = Mid(a5, 1, 3)
                Else
                    Import_RS.Fields("Par1").Value = a5
                End If
            End If


            a6 = "A" & Import_RS2.Fields(6).Value
            If a6 <> "A" Then
                a6 = Mid(a6, 2)
                If Len(a6) > 3 Then
                    Import_RS.Fields("Par2").Value = Mid(a6, 1, 3)
                Else
                    Import_RS.Fields("Par2").Value = a6
                End If
            End If

            a7 = "A" & Import_RS2.Fields(7).Value
            If a7 <> "A" Then
                a7 = Mid(a7, 2)
                If Len(a7) > 3 Then
                    Import_RS.Fields("Par3").Value = Mid(a7, 1, 3)
                Else
                    Import_RS.Fields("Par3").Value = a7
                End If
            End If


            a8 = "A" & Import_RS2.Fields(8).Value
            If a8 <> "A" Then
                a8 = Mid(a8, 2)
                If Len(a8) > 3 Then
                    Import_RS.Fields("Par4").Value = Mid(a8, 1, 3)
                Else
                    Import_RS.Fields("Par4").Value = a8
                End If
            End If

            a9 = "A" & Import_RS2.Fields(9).Value
            If a9 <> "A" Then
                a9 = Mid(a9, 2)
                If Len(a9) > 3 Then
                    Import_RS.Fields("Par5").Value = Mid(a9, 1, 3)
                Else
                    Import_RS.Fields("Par5").Value = a9
                End If
            End If

            a10 = "A" & Import_RS2.Fields(10).Value
            If a10 <> "A" Then
                a10 = Mid(a10, 2)
                If Len(a10) > 3 Then
                    Import_RS.Fields("Par6").Value = Mid(a10, 1, 3)
                Else
                    Import_RS.Fields("Par6").Value = a10
                End If
            End If

            a11 = "A" & Import_RS2.Fields(11).Value
            If a11 <> "A" Then
                a11 = Mid(a11, 2)
                If Len(a11) > 3 Then
                    Import_RS.Fields("HI").Value = Mid(a11, 1, 3)
                Else
                    Import_RS.Fields("HI").Value = a11
                End If
            End If


            a12 = "A" & Import_RS2.Fields(12).Value
            If a12 <> "A" Then
                a12 = Mid(a12, 2)
                If Len(a12) > 3 Then
                    Import_RS.Fields("LO").Value = Mid(a12, 1, 3)
                Else
                    Import_RS.Fields("LO").Value = a12
                End If
            End If


            a13 = "A" & Import_RS2.Fields(13).Value
            If a13 <> "A" Then
                a13 = Mid(a13, 2)
                If Len(a13) > 10 Then
                    Import_RS.Fields("Wjazd").Value = Mid(a13, 1, 10)
                Else
                    Import_RS.Fields("Wjazd").Value = a13
                End If
            End If


            a14 = "A" & Import_RS2.Fields(14).Value
            If a14 <> "A" Then
                a14 = Mid(a14, 2)
                If Len(a14) > 20 Then
                    Import_RS.Fields("Ln0").Value = Mid(a14, 1, 20)
                Else
                    Import_RS.Fields("Ln0").Value = a14
                End If
            End If


            a15 = "A" & Import_RS2.Fields(15).Value
            If a15 <> "A" Then
                a15 = Mid(a15, 2)
                If Len(a15) > 20 Then
                    Import_RS.Fields("Ln1").Value = Mid(a15, 1, 20)
                Else
                    Import_RS.Fields("Ln1").Value = a15
                End If
            End If

            a16 = "A" & Import_RS2.Fields(16).Value
            If a16 <> "A" Then
                a16 = Mid(a16, 2)
                If Len(a16) > 20 Then
                    Import_RS.Fields("Ln2").Value = Mid(a16, 1, 20)
                Else
                    Import_RS.Fields("Ln2").Value = a16
                End If
            End If

            a17 = "A" & Import_RS2.Fields(17).Value
            If a17 <> "A" Then
                a17 = Mid(a17, 2)
                If Len(a17) > 20 Then
                    Import_RS.Fields("Ln3").Value = Mid(a17, 1, 20)
                Else
                    Import_RS.Fields("Ln3").Value = a17
                End If
            End If

            a18 = "A" & Import_RS2.Fields(18).Value
            If a18 <> "A" Then
                a18 = Mid(a18, 2)
                If Len(a18) > 20 Then
                    Import_RS.Fields("Ln4").Value = Mid(a18, 1, 20)
                Else
                    Import_RS.Fields("Ln4").Value = a18
                End If
            End If

            a19 = "A" & Import_RS2.Fields(19).Value
            If a19 <> "A" Then
                a19 = Mid(a19, 2)
                If Len(a19) > 20 Then
                    Import_RS.Fields("Ln5").Value = Mid(a19, 1, 20)
                Else
                    Import_RS.Fields("Ln5").Value = a19
                End If
            End If


            a20 = "A" & Import_RS2.Fields(20).Value
            If a20 <> "A" Then
                a20 = Mid(a20, 2)
                If Len(a20) > 20 Then
                    Import_RS.Fields("Ln6").Value = Mid(a20, 1, 20)
                Else
                    Import_RS.Fields("Ln6").Value = a20
                End If
            End If


            a21 = "A" & Import_RS2.Fields(21).Value
            If a21 <> "A" Then
                a21 = Mid(a21, 2)
                If Len(a21) > 20 Then
                    Import_RS.Fields("Ln7").Value = Mid(a21, 1, 20)
                Else
                    Import_RS.Fields("Ln7").Value = a21
                End If
            End If

            a22 = "A" & Import_RS2.Fields(22).Value
            If a22 <> "A" Then
                a22 = Mid(a22, 2)
                If Len(a22) > 20 Then
                    Import_RS.Fields("Transmisja").Value = Mid(a22, 1, 20)
                Else
                    Import_RS.Fields("Transmisja").Value = a22
                End If
            End If


            a23 = "A" & Import_RS2.Fields(23).Value
            If a23 <> "A" Then
                a23 = Mid(a23, 2)
                If Len(a23) > 20 Then
                    Import_RS.Fields("Adres").Value = Mid(a23, 1, 20)
                Else
                    Import_RS.Fields("Adres").Value = a23
                End If
            End If


            ' Writes the new record before the sheet advances. A sheet row whose cells are all
            ' empty still adds a record with none of these fields set.
            Import_RS.Update()
            Import_RS2.MoveNext()
        Loop

        ' Both recordsets and both connections are closed after the loop, and the form is then
        ' repainted.
        Import_RS.Close()
        Import_RS = Nothing
        Import_CNX.Close()

        Import_RS2.Close()
        Import_CNX2.Close()

        Me.Refresh()

    End Sub

End Class
