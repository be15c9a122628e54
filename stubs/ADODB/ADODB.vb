' Stands in for ADODB (COM ADO) with the Jet OLE DB 4.0 provider, which exists only on Windows.
' A .mdb data source is an SQLite database, used through Mono.Data.Sqlite (Mono's GAC), and an
' Excel 8.0 .xls data source is a workbook, used through NPOI. Only what DS3000 calls is here.
' A recordset reads its rows when it is opened and writes a row back on Update, or when it moves
' off an edited row, as ADO does. Rows of a table are found again by SQLite's rowid (Lp is
' INTEGER PRIMARY KEY, so rowid = Lp), rows of a sheet by their row number.

Public Enum CursorTypeEnum
    adOpenUnspecified = -1
    adOpenForwardOnly = 0
    adOpenKeyset = 1
    adOpenDynamic = 2
    adOpenStatic = 3
End Enum

Public Enum LockTypeEnum
    adLockUnspecified = -1
    adLockReadOnly = 1
    adLockPessimistic = 2
    adLockOptimistic = 3
    adLockBatchOptimistic = 4
End Enum

Public Enum ObjectStateEnum
    adStateClosed = 0
    adStateOpen = 1
End Enum

Public Enum AffectEnum
    adAffectCurrent = 1
    adAffectGroup = 2
    adAffectAll = 3
    adAffectAllChapters = 4
End Enum

Public Enum DataTypeEnum
    adEmpty = 0
    adSmallInt = 2
    adInteger = 3
    adDouble = 5
    adDate = 7
    adBoolean = 11
    adVarChar = 200
    adVarWChar = 202
End Enum

Friend Module Ado
    ' ADO's own errors carry HRESULT 800A#### so that Err.Number reads ####, as under ADO.
    Friend Function Fail(number As Integer, message As String) As Exception
        Return New Runtime.InteropServices.COMException(message, &H800A0000 Or number)
    End Function

    Friend Function NoCurrentRecord() As Exception
        Return Fail(3021, "Either BOF or EOF is True, or the current record has been deleted. Requested operation requires a current record.")
    End Function

    Friend Function Closed() As Exception
        Return Fail(3704, "Operation is not allowed when the object is closed.")
    End Function
End Module

Public Class Connection
    Friend Db As SqliteConnection          ' set for a .mdb
    Friend Book As IWorkbook               ' set for an Excel .xls
    Friend BookPath As String
    Friend OpenSets As New List(Of Recordset)   ' closed along with the connection, as in ADO

    Shared Sub New()
        SqliteFunction.RegisterFunction(GetType(JetLike))
        SqliteFunction.RegisterFunction(GetType(JetCollation))
    End Sub

    Public ReadOnly Property State As Integer
        Get
            Return If(Db IsNot Nothing OrElse Book IsNot Nothing, 1, 0)
        End Get
    End Property

    Public Sub Open(ConnectionString As String)
        If State = 1 Then Throw Fail(3705, "Operation is not allowed when the object is open.")
        Dim parts As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
        For Each m As Match In Regex.Matches(ConnectionString, "\s*([^=;]+?)\s*=\s*(""[^""]*""|'[^']*'|[^;]*)")
            parts(m.Groups(1).Value) = m.Groups(2).Value.Trim().Trim(""""c, "'"c)
        Next
        Dim provider As String = Nothing, path As String = Nothing, extended As String = Nothing
        parts.TryGetValue("Provider", provider)
        parts.TryGetValue("Data Source", path)
        parts.TryGetValue("Extended Properties", extended)
        If provider Is Nothing OrElse Not provider.StartsWith("Microsoft.Jet.OLEDB", StringComparison.OrdinalIgnoreCase) Then
            Throw Fail(3706, "Provider cannot be found. It may not be properly installed.")
        End If
        ' The Data Source is used as written: under Mono "\" is an ordinary file-name character.
        If extended IsNot Nothing AndAlso extended.IndexOf("Excel", StringComparison.OrdinalIgnoreCase) >= 0 Then
            ' Jet makes a missing workbook when a sheet is first created in it.
            If File.Exists(path) Then
                Using f As New FileStream(path, FileMode.Open, FileAccess.Read)
                    Book = New HSSFWorkbook(f)
                End Using
            Else
                Book = New HSSFWorkbook()
            End If
            BookPath = path
        Else
            If Not File.Exists(path) Then
                Throw New Runtime.InteropServices.COMException("Could not find file '" & path & "'.", &H80004005)
            End If
            Dim c As New SqliteConnection("Data Source=" & path & ";FailIfMissing=True")
            c.Open()
            Db = c
        End If
    End Sub

    Public Sub Close()
        For Each rs As Recordset In OpenSets.ToArray()
            rs.Close()
        Next
        If Db IsNot Nothing Then Db.Close()
        Db = Nothing
        Book = Nothing
    End Sub

    ' Runs Jet DDL: CREATE TABLE, ALTER TABLE ... ADD / DROP COLUMN, DROP TABLE.
    Public Function Execute(CommandText As String) As Recordset
        If State = 0 Then Throw Closed()
        If Book IsNot Nothing Then
            CreateSheet(CommandText)
        Else
            ' Jet's autonumber becomes SQLite's; text columns take NOCASE, which JetCollation
            ' replaces in these connections (other SQLite tools still read the file).
            Dim sql As String = Regex.Replace(CommandText, "\bint(eger)?\s+identity\b(\s*\(\s*\d+\s*,\s*\d+\s*\))?",
                                              "INTEGER PRIMARY KEY AUTOINCREMENT", RegexOptions.IgnoreCase)
            sql = Regex.Replace(sql, "\bn?(var)?char\s*\(\s*\d+\s*\)", "$0 COLLATE NOCASE", RegexOptions.IgnoreCase)
            Using cmd As New SqliteCommand(sql, Db)
                cmd.ExecuteNonQuery()
            End Using
        End If
        Return New Recordset
    End Function

    ' CREATE TABLE [Arkusz1$] (a ..., b ...) writes the column names as the header row of sheet Arkusz1.
    Private Sub CreateSheet(sql As String)
        Dim m As Match = Regex.Match(sql, "^\s*create\s+table\s+(\[[^\]]+\]|\S+)\s*\((.*)\)\s*$",
                                     RegexOptions.IgnoreCase Or RegexOptions.Singleline)
        If Not m.Success Then Throw New NotSupportedException("Excel: only CREATE TABLE is supported: " & sql)
        Dim name As String = m.Groups(1).Value.Trim("["c, "]"c).TrimEnd("$"c)
        Dim sheet As ISheet = If(Book.GetSheet(name), Book.CreateSheet(name))
        Dim head As IRow = sheet.GetRow(0)
        If head IsNot Nothing AndAlso head.PhysicalNumberOfCells > 0 Then
            Throw New Runtime.InteropServices.COMException("Table '" & name & "$' already exists.", &H80040E14)
        End If
        If head Is Nothing Then head = sheet.CreateRow(0)
        Dim col As Integer = 0
        For Each part As String In Regex.Split(m.Groups(2).Value, ",(?![^(]*\))")
            Dim colName As String = Regex.Match(part, "^\s*(\[[^\]]+\]|\S+)").Groups(1).Value.Trim("["c, "]"c)
            head.CreateCell(col).SetCellValue(colName)
            col += 1
        Next
        SaveBook()
    End Sub

    Friend Sub SaveBook()
        Using f As New FileStream(BookPath, FileMode.Create, FileAccess.Write)
            Book.Write(f)
        End Using
    End Sub
End Class

Public Class Recordset
    Private Class Row
        Public Values() As Object
        Public Key As Long = -1                   ' rowid or sheet row number; -1 until an added row is saved
        Public Changed As New HashSet(Of Integer) ' fields set since the row was last written
        Public Read As New Dictionary(Of Integer, Object) ' their values before that
        Public Deleted As Boolean
    End Class

    Private Conn As Connection
    Private Table As String                       ' Nothing when the rows can't be written back
    Private Sheet As ISheet
    Private Cursor As CursorTypeEnum
    Private Lock As LockTypeEnum
    Private IsOpen As Boolean
    Private Names As New List(Of String)
    Private Sizes As New List(Of Integer)         ' NVarChar(n) width, 0 when not limited
    Private IsText As New List(Of Boolean)
    Private Rows As New List(Of Row)
    Private Pos As Integer

    ' The Connection that Open uses when it is given none.
    Public Property ActiveConnection As Object

    ' Only stored: the rows come from the query whatever index is named.
    Public Property Index As String

    Public ReadOnly Property State As Integer
        Get
            Return If(IsOpen, 1, 0)
        End Get
    End Property

    ' Source is "SELECT * FROM t ..." or a bare table name; for a workbook "Select * from [Arkusz1$]".
    Public Sub Open(Optional Source As Object = Nothing, Optional ActiveConnection As Object = Nothing,
                    Optional CursorType As CursorTypeEnum = CursorTypeEnum.adOpenUnspecified,
                    Optional LockType As LockTypeEnum = LockTypeEnum.adLockUnspecified)
        If IsOpen Then Throw Fail(3705, "Operation is not allowed when the object is open.")
        If ActiveConnection IsNot Nothing Then Me.ActiveConnection = ActiveConnection
        Conn = TryCast(Me.ActiveConnection, Connection)
        If Conn Is Nothing OrElse Conn.State = 0 Then
            Throw Fail(3709, "The connection cannot be used to perform this operation. It is either closed or invalid in this context.")
        End If
        Dim sql As String = CStr(Source).Trim()
        Table = Nothing
        Sheet = Nothing
        Dim m As Match = Regex.Match(sql, "^select\s+\*\s+from\s+(\[[^\]]+\]|[\w$]+)(.*)$", RegexOptions.IgnoreCase Or RegexOptions.Singleline)
        If m.Success Then
            Table = m.Groups(1).Value.Trim("["c, "]"c)
        ElseIf Regex.IsMatch(sql, "^(\[[^\]]+\]|[\w$]+)$") Then
            Table = sql.Trim("["c, "]"c)
            sql = "SELECT * FROM [" & Table & "]"
        End If
        Names.Clear() : Sizes.Clear() : IsText.Clear() : Rows.Clear()
        If Conn.Book IsNot Nothing Then
            If Not m.Success OrElse m.Groups(2).Value.Trim() <> "" Then Throw New NotSupportedException("Excel: only SELECT * FROM [sheet$] is supported: " & sql)
            ReadSheet()
        Else
            ReadTable(sql)
        End If
        Cursor = If(CursorType = CursorTypeEnum.adOpenUnspecified, CursorTypeEnum.adOpenForwardOnly, CursorType)
        Lock = If(LockType = LockTypeEnum.adLockUnspecified, LockTypeEnum.adLockReadOnly, LockType)
        Pos = 0
        IsOpen = True
        Conn.OpenSets.Add(Me)
    End Sub

    Private Sub ReadTable(sql As String)
        Dim types As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
        If Table IsNot Nothing Then
            Using cmd As New SqliteCommand("PRAGMA table_info([" & Table & "])", Conn.Db), r As SqliteDataReader = cmd.ExecuteReader()
                While r.Read()
                    types(r.GetString(1)) = If(r.IsDBNull(2), "", r.GetString(2))
                End While
            End Using
            ' The rowid comes first, ahead of the table's own columns.
            sql = Regex.Replace(sql, "^select\s+\*", "SELECT _rowid_ AS [_rowid_], *", RegexOptions.IgnoreCase)
        End If
        Dim first As Integer = If(Table Is Nothing, 0, 1)
        Using cmd As New SqliteCommand(sql, Conn.Db), r As SqliteDataReader = cmd.ExecuteReader()
            For i As Integer = first To r.FieldCount - 1
                Dim declared As String = ""
                types.TryGetValue(r.GetName(i), declared)
                Dim size As Match = Regex.Match("" & declared, "\(\s*(\d+)\s*\)")
                Names.Add(r.GetName(i))
                Sizes.Add(If(size.Success, CInt(size.Groups(1).Value), 0))
                IsText.Add(Regex.IsMatch("" & declared, "char|text|clob|memo", RegexOptions.IgnoreCase))
            Next
            While r.Read()
                Dim row As New Row With {.Values = New Object(Names.Count - 1) {}}
                If Table IsNot Nothing Then row.Key = r.GetInt64(0)
                For i As Integer = first To r.FieldCount - 1
                    row.Values(i - first) = Norm(r.GetValue(i))
                Next
                Rows.Add(row)
            End While
        End Using
    End Sub

    ' The first row of the sheet names the columns; the rows under it are the records.
    Private Sub ReadSheet()
        Sheet = Conn.Book.GetSheet(Table.TrimEnd("$"c))
        If Sheet Is Nothing Then
            Throw New Runtime.InteropServices.COMException("The Microsoft Jet database engine could not find the object '" & Table & "'.", &H80040E37)
        End If
        Dim head As IRow = Sheet.GetRow(0)
        If head IsNot Nothing Then
            For i As Integer = 0 To head.LastCellNum - 1
                Dim name As String = "" & CellValue(head.GetCell(i))
                Names.Add(If(name = "", "F" & (i + 1), name))
                Sizes.Add(0)
                IsText.Add(True)
            Next
        End If
        For n As Integer = 1 To Sheet.LastRowNum
            Dim cells As IRow = Sheet.GetRow(n)
            Dim row As New Row With {.Key = n, .Values = New Object(Names.Count - 1) {}}
            For i As Integer = 0 To Names.Count - 1
                row.Values(i) = CellValue(If(cells Is Nothing, Nothing, cells.GetCell(i)))
            Next
            Rows.Add(row)
        Next
    End Sub

    Private Shared Function CellValue(c As ICell) As Object
        If c Is Nothing Then Return DBNull.Value
        Dim t As CellType = If(c.CellType = CellType.Formula, c.CachedFormulaResultType, c.CellType)
        Select Case t
            Case CellType.String : Return c.StringCellValue
            Case CellType.Numeric
                If DateUtil.IsCellDateFormatted(c) AndAlso c.DateCellValue.HasValue Then Return c.DateCellValue.Value
                Return c.NumericCellValue
            Case CellType.Boolean : Return c.BooleanCellValue
            Case Else : Return DBNull.Value
        End Select
    End Function

    Private Shared Function Norm(v As Object) As Object
        If TypeOf v Is Long AndAlso CLng(v) >= Integer.MinValue AndAlso CLng(v) <= Integer.MaxValue Then Return CInt(v)
        Return v
    End Function

    ' Pending edits are dropped, as ADO leaves them unwritten on Close.
    Public Sub Close()
        If Conn IsNot Nothing Then Conn.OpenSets.Remove(Me)
        IsOpen = False
        Rows.Clear()
        Sheet = Nothing
    End Sub

    Public ReadOnly Property EOF As Boolean
        Get
            If Not IsOpen Then Throw Closed()
            Return Pos >= Rows.Count
        End Get
    End Property

    Public ReadOnly Property BOF As Boolean
        Get
            If Not IsOpen Then Throw Closed()
            Return Pos < 0 OrElse Rows.Count = 0
        End Get
    End Property

    ' As Jet gives it: the number of rows for static, keyset and dynamic cursors, -1 for forward-only.
    Public ReadOnly Property RecordCount As Integer
        Get
            If Not IsOpen Then Throw Closed()
            If Cursor = CursorTypeEnum.adOpenForwardOnly Then Return -1
            Dim n As Integer = 0
            For Each r As Row In Rows
                If Not r.Deleted Then n += 1
            Next
            Return n
        End Get
    End Property

    Public ReadOnly Property Fields As Fields
        Get
            Return New Fields(Me)
        End Get
    End Property

    ' rs("name") is rs.Fields("name").
    Default Public ReadOnly Property Item(Index As Object) As Field
        Get
            Return Fields(Index)
        End Get
    End Property

    Public Sub MoveNext()
        If EOF Then Throw NoCurrentRecord()
        SaveCurrent()
        Do
            Pos += 1
        Loop While Pos < Rows.Count AndAlso Rows(Pos).Deleted
    End Sub

    Public Sub MoveFirst()
        If Not IsOpen Then Throw Closed()
        SaveCurrent()
        MoveTo(Rows.FindIndex(Function(r) Not r.Deleted))
    End Sub

    Public Sub MoveLast()
        If Not IsOpen Then Throw Closed()
        SaveCurrent()
        MoveTo(Rows.FindLastIndex(Function(r) Not r.Deleted))
    End Sub

    ' An empty recordset has no first or last row to move to.
    Private Sub MoveTo(target As Integer)
        If target < 0 Then Throw NoCurrentRecord()
        Pos = target
    End Sub

    Public Sub AddNew()
        CheckUpdatable()
        SaveCurrent()
        Dim row As New Row With {.Values = New Object(Names.Count - 1) {}}
        For i As Integer = 0 To Names.Count - 1
            row.Values(i) = DBNull.Value
        Next
        Rows.Add(row)
        Pos = Rows.Count - 1
    End Sub

    ' Writes the current row: inserts a row begun by AddNew (Lp then holds its autonumber), or
    ' writes the fields set on an existing row.
    Public Sub Update()
        CheckUpdatable()
        Dim row As Row = Current()
        If row.Key = -1 OrElse row.Changed.Count > 0 Then Write(row)
    End Sub

    ' Drops the current row's pending edits; a row begun by AddNew and not yet saved goes away.
    Public Sub CancelUpdate()
        Dim row As Row = Current()
        If row.Key = -1 Then
            Rows.RemoveAt(Pos)
            Pos = Rows.Count
            Return
        End If
        For Each i As Integer In row.Changed
            row.Values(i) = row.Read(i)
        Next
        row.Changed.Clear()
    End Sub

    Public Sub Delete(Optional AffectRecords As AffectEnum = AffectEnum.adAffectCurrent)
        CheckUpdatable()
        Dim row As Row = Current()
        If Sheet IsNot Nothing Then Throw New NotSupportedException("Deleting data in a linked table is not supported by this ISAM.")
        If row.Key <> -1 Then
            Using cmd As New SqliteCommand("DELETE FROM [" & Table & "] WHERE _rowid_ = " & row.Key, Conn.Db)
                cmd.ExecuteNonQuery()
            End Using
        End If
        ' The deleted row stays current until the next move, as in ADO.
        row.Deleted = True
    End Sub

    ' Moving off a row writes its pending edits; a row added with no field set is dropped.
    Private Sub SaveCurrent()
        If Pos < 0 OrElse Pos >= Rows.Count OrElse Rows(Pos).Deleted Then Return
        Dim row As Row = Rows(Pos)
        If row.Changed.Count > 0 Then
            Write(row)
        ElseIf row.Key = -1 Then
            row.Deleted = True
        End If
    End Sub

    Private Function Current() As Row
        If Not IsOpen Then Throw Closed()
        If Pos < 0 OrElse Pos >= Rows.Count OrElse Rows(Pos).Deleted Then Throw NoCurrentRecord()
        Return Rows(Pos)
    End Function

    Private Sub CheckUpdatable()
        If Not IsOpen Then Throw Closed()
        If Lock = LockTypeEnum.adLockReadOnly OrElse Table Is Nothing Then
            Throw Fail(3251, "Current Recordset does not support updating. This may be a limitation of the provider, or of the selected locktype.")
        End If
    End Sub

    Private Sub Write(row As Row)
        If Sheet IsNot Nothing Then
            If row.Key = -1 Then row.Key = Sheet.LastRowNum + 1
            Dim cells As IRow = If(Sheet.GetRow(CInt(row.Key)), Sheet.CreateRow(CInt(row.Key)))
            For Each i As Integer In row.Changed
                Dim c As ICell = cells.GetCell(i)
                If IsDBNull(row.Values(i)) Then
                    If c IsNot Nothing Then cells.RemoveCell(c)
                Else
                    If c Is Nothing Then c = cells.CreateCell(i)
                    c.SetCellValue(CStr(row.Values(i)))
                End If
            Next
            Conn.SaveBook()
        Else
            Using cmd As New SqliteCommand("", Conn.Db)
                Dim cols As New List(Of String), params As New List(Of String)
                For Each i As Integer In row.Changed
                    cols.Add("[" & Names(i) & "]")
                    params.Add("@p" & i)
                    cmd.Parameters.AddWithValue("@p" & i, row.Values(i))
                Next
                If row.Key <> -1 Then
                    Dim sets As New List(Of String)
                    For n As Integer = 0 To cols.Count - 1
                        sets.Add(cols(n) & " = " & params(n))
                    Next
                    cmd.CommandText = "UPDATE [" & Table & "] SET " & String.Join(", ", sets) & " WHERE _rowid_ = " & row.Key
                    If cmd.ExecuteNonQuery() = 0 Then
                        Throw New Runtime.InteropServices.COMException("Row cannot be located for updating. Some values may have been changed since it was last read.", &H80040E38)
                    End If
                Else
                    If cols.Count = 0 Then
                        cmd.CommandText = "INSERT INTO [" & Table & "] DEFAULT VALUES"
                    Else
                        cmd.CommandText = "INSERT INTO [" & Table & "] (" & String.Join(", ", cols) & ") VALUES (" & String.Join(", ", params) & ")"
                    End If
                    cmd.ExecuteNonQuery()
                    cmd.Parameters.Clear()
                    cmd.CommandText = "SELECT last_insert_rowid()"
                    row.Key = CLng(cmd.ExecuteScalar())
                    ' Read the row back for the values the database gave it (the autonumber Lp).
                    cmd.CommandText = "SELECT * FROM [" & Table & "] WHERE _rowid_ = " & row.Key
                    Using r As SqliteDataReader = cmd.ExecuteReader()
                        If r.Read() Then
                            For i As Integer = 0 To Math.Min(r.FieldCount, Names.Count) - 1
                                row.Values(i) = Norm(r.GetValue(i))
                            Next
                        End If
                    End Using
                End If
            End Using
        End If
        row.Changed.Clear()
    End Sub

    Friend Function FieldIndex(Index As Object) As Integer
        If Not IsOpen Then Throw Closed()
        If TypeOf Index Is String Then
            For i As Integer = 0 To Names.Count - 1
                If String.Equals(Names(i), CStr(Index), StringComparison.OrdinalIgnoreCase) Then Return i
            Next
        ElseIf Index IsNot Nothing AndAlso CInt(Index) >= 0 AndAlso CInt(Index) < Names.Count Then
            Return CInt(Index)
        End If
        Throw Fail(3265, "Item cannot be found in the collection corresponding to the requested name or ordinal.")
    End Function

    Friend ReadOnly Property FieldName(i As Integer) As String
        Get
            Return Names(i)
        End Get
    End Property

    Friend ReadOnly Property FieldCount As Integer
        Get
            Return Names.Count
        End Get
    End Property

    Friend Function GetValue(i As Integer) As Object
        Return Current().Values(i)
    End Function

    ' Text columns store text (a number set on one is stored as its text), within their NVarChar width.
    Friend Sub SetValue(i As Integer, v As Object)
        CheckUpdatable()
        Dim row As Row = Current()
        If v Is Nothing Then v = DBNull.Value
        If IsText(i) AndAlso Not IsDBNull(v) Then
            v = CStr(v)
            If Sizes(i) > 0 AndAlso Len(v) > Sizes(i) Then
                Throw New Runtime.InteropServices.COMException("Multiple-step operation generated errors. Check each status value.", &H80040E21)
            End If
        End If
        If row.Changed.Add(i) Then row.Read(i) = row.Values(i)
        row.Values(i) = v
    End Sub
End Class

Public Class Fields
    Private ReadOnly Rs As Recordset

    Friend Sub New(rs As Recordset)
        Me.Rs = rs
    End Sub

    ' By name (any case) or by position from 0; a field that isn't there is an error.
    Default Public ReadOnly Property Item(Index As Object) As Field
        Get
            Return New Field(Rs, Rs.FieldIndex(Index))
        End Get
    End Property

    Public ReadOnly Property Count As Integer
        Get
            Return Rs.FieldCount
        End Get
    End Property
End Class

Public Class Field
    Private ReadOnly Rs As Recordset
    Private ReadOnly Ordinal As Integer

    Friend Sub New(rs As Recordset, ordinal As Integer)
        Me.Rs = rs
        Me.Ordinal = ordinal
    End Sub

    Public ReadOnly Property Name As String
        Get
            Return Rs.FieldName(Ordinal)
        End Get
    End Property

    ' NULL reads as DBNull.Value.
    Public Property Value As Object
        Get
            Return Rs.GetValue(Ordinal)
        End Get
        Set(v As Object)
            Rs.SetValue(Ordinal, v)
        End Set
    End Property
End Class

' Jet compares text regardless of case, Polish letters too: this replaces SQLite's NOCASE (ASCII only).
<SqliteFunction(Name:="NOCASE", FuncType:=FunctionType.Collation)>
Friend Class JetCollation
    Inherits SqliteFunction

    Public Overrides Function Compare(param1 As String, param2 As String) As Integer
        Return String.Compare(param1, param2, Globalization.CultureInfo.CurrentCulture, Globalization.CompareOptions.IgnoreCase)
    End Function
End Class

' Jet's LIKE (ANSI-92, as through OLE DB): % any run, _ one character, [abc] [a-z] [!abc] one
' character of a set, so [%] is a literal %. Case is ignored; a number is compared as its text.
<SqliteFunction(Name:="like", Arguments:=2, FuncType:=FunctionType.Scalar)>
Friend Class JetLike
    Inherits SqliteFunction

    Private Shared ReadOnly Cache As New Dictionary(Of String, Regex)

    ' SQLite calls like(pattern, text) for "text LIKE pattern".
    Public Overrides Function Invoke(args() As Object) As Object
        If IsDBNull(args(0)) OrElse IsDBNull(args(1)) Then Return DBNull.Value
        Dim text As String = Convert.ToString(args(1), Globalization.CultureInfo.InvariantCulture)
        Return If(Pattern(Convert.ToString(args(0), Globalization.CultureInfo.InvariantCulture)).IsMatch(text), 1, 0)
    End Function

    Private Shared Function Pattern(p As String) As Regex
        SyncLock Cache
            Dim re As Regex = Nothing
            If Cache.TryGetValue(p, re) Then Return re
            Dim sb As New Text.StringBuilder("^")
            Dim i As Integer = 0
            While i < p.Length
                Dim ch As Char = p(i)
                Dim close As Integer = If(ch = "["c AndAlso i + 2 < p.Length, p.IndexOf("]"c, i + 2), -1)
                If ch = "%"c Then
                    sb.Append(".*")
                ElseIf ch = "_"c Then
                    sb.Append(".")
                ElseIf close > 0 Then
                    Dim members As String = p.Substring(i + 1, close - i - 1)
                    sb.Append("[")
                    If members.Length > 1 AndAlso (members(0) = "!"c OrElse members(0) = "^"c) Then
                        sb.Append("^")
                        members = members.Substring(1)
                    End If
                    For Each m As Char In members
                        sb.Append(If("\[]^".IndexOf(m) >= 0, "\" & m, m))
                    Next
                    sb.Append("]")
                    i = close
                Else
                    sb.Append(Regex.Escape(ch))
                End If
                i += 1
            End While
            re = New Regex(sb.Append("$").ToString(), RegexOptions.IgnoreCase Or RegexOptions.Singleline Or RegexOptions.CultureInvariant)
            Cache(p) = re
            Return re
        End SyncLock
    End Function
End Class
