' Runs the program's startup checks once, from a timer tick on the Start form. It decides where
' the data lives: a SQL Server instance named in the registry, or an Access file in C:\Zalvanix.
' It then builds the shared connection string, checks the template files and data folders, opens
' the database, creates missing tables and adds missing columns. Results are stored in
' Zmienne_publiczne fields and in form controls. Errors are skipped throughout, so each failure is
' read back from an object state or a field name, and the marker file tworzenie_baz.txt decides
' whether missing tables may be created.
Option Strict Off
Option Explicit On

Imports ADODB
Imports System
Imports System.Data.SqlClient
Imports System.Windows.Forms
Imports System.Drawing
Imports System.Drawing.Printing


Partial Public Class Start
    Inherits System.Windows.Forms.Form

#Region "Otwieranie forms"
    Private Sub Timer_otwieranie_formy_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer_otwieranie_formy.Tick
        ' Every failing statement below is skipped and execution continues with the next one. The
        ' code relies on this to probe tables and columns: instead of catching exceptions, it
        ' reads State or a field name afterwards.
        On Error Resume Next
        ' The timer is switched off first so the startup runs only once. The early Exit Sub paths
        ' below leave it off.
        Timer_otwieranie_formy.Enabled = False
        Dim CnA As ADODB.Connection
        ' These variables hold probed column names and are reused across probes. Each probe
        ' compares against a different name, so a value left over from an earlier probe never
        ' matches the current one.
        Dim CzyTabBazaA, CzyTabBazaB, CzyTabBazaC, CzyTabBazaD, CzyTabBazaE, CzyTabBazaF As String
        Dim nazwa_SQL As String = ""
        ' Wynik_A is reused both for ADO object states and for MsgBox answers.
        Dim Wynik_A As Integer = 0


        If RodzajBaz = "SQL" Then
            Zmienne_publiczne.Nazwa_serwera = ""
            ' GetSetting reads the value from the application's registry settings. A key that was
            ' never written gives no text, which the Len check below catches.
            Zmienne_publiczne.Nazwa_serwera = GetSetting("Zalvanix", "Properties", "zalvanixSerwer")

            nazwa_SQL = GetSetting("Zalvanix", "Properties", "zalvanixSQL")

            ' With no server configured, PIN entry is disabled and the server frame is shown so
            ' the user can type one in. The sub then returns without connecting, and because the
            ' timer is already off it does not run again from here.
            If Len(Nazwa_serwera) = 0 Then
                TextPin.Enabled = False
                Klawisz_Czytaj_Pin.Enabled = False
                TimerPinKod.Enabled = False
                txtNazwa_serwera.Focus()
                Ramka_Serwer.Location = New Point(0, 0)
                Dim Odpowiedz As Integer
                ' Answering Yes prefills this computer's name as the server, while No leaves the
                ' server box empty. Both answers prefill the instance name SQLEXPRESS.
                Odpowiedz = MsgBox("Czy bazy SQL mają być zainstalowane na tym komputerze?", MsgBoxStyle.YesNo, "SQL")
                If Odpowiedz = vbYes Then
                    Ramka_Serwer.Visible = True
                    txtNazwa_serwera.Text = My.Computer.Name
                    txtNazwa_SQL.Text = "SQLEXPRESS"
                    Me.Refresh()
                    Exit Sub
                Else
                    Ramka_Serwer.Visible = True
                    txtNazwa_serwera.Text = ""
                    txtNazwa_SQL.Text = "SQLEXPRESS"
                    Me.Refresh()
                    Exit Sub
                End If
            Else
                If Len(Zmienne_publiczne.Nazwa_serwera) > 0 Then
                    ' A remote server is reached through its Zalvanix share. Only the server
                    ' itself uses the local C:\Zalvanix.
                    If Zmienne_publiczne.Nazwa_serwera <> My.Computer.Name Then
                        ' For example, a server named SRV1 on another machine gives the folder
                        ' \\SRV1\Zalvanix.
                        Zmienne_publiczne.FolderPlikow = "\\" & Zmienne_publiczne.Nazwa_serwera & "\Zalvanix"
                    Else
                        Zmienne_publiczne.FolderPlikow = "C:\Zalvanix"
                    End If
                End If
            End If
        Else
            ' sprawdzenie rodzaju bazy czy SQL czy Microsoft Access
            Zmienne_publiczne.Nazwa_serwera = My.Computer.Name
            ' In Access mode the local computer counts as the server, and all files live in
            ' C:\Zalvanix.
            Zmienne_publiczne.FolderPlikow = "C:\Zalvanix"

        End If

        If RodzajBaz = "SQL" Then
            ' For example, server SRV1 and instance SQLEXPRESS give Data Source=SRV1\SQLEXPRESS.
            ' The connection uses Windows authentication and the zalvanix catalog.
            Zmienne_publiczne.string_bazy = "Provider=SQLOLEDB;Data Source=" & Zmienne_publiczne.nazwa_serwera & "\" & nazwa_SQL & ";Integrated Security=SSPI;Initial Catalog=" & "zalvanix"
        Else
            ' Jet opens zalvanix.mdb inside FolderPlikow with a database password. Windows accepts
            ' the mixed / and \ separators in this path.
            Zmienne_publiczne.string_bazy = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Zmienne_publiczne.FolderPlikow & "/zalvanix.mdb;Jet OLEDB:Database Password=DB_PASSWORD_PLACEHOLDER"
        End If

        ' Wz.mdb in the working directory is the template that is copied to zalvanix.mdb when a
        ' new Access database is made. End stops the whole program at once.
        If Not (My.Computer.FileSystem.FileExists(My.Computer.FileSystem.CurrentDirectory & "/Wz.mdb")) Then
            MsgBox("Brak pliku o nazwie Wz.mdb", MsgBoxStyle.Critical, "Zalvanix")
            End
        End If
        ' Wz.xls must also be present in the working directory, or the program ends.
        If Not (My.Computer.FileSystem.FileExists(My.Computer.FileSystem.CurrentDirectory & "/Wz.xls")) Then
            MsgBox("Brak pliku o nazwie Wz.xls", MsgBoxStyle.Critical, "Zalvanix")
            End
        End If

        ' Sprawdzenie folderów
        If Not (My.Computer.FileSystem.DirectoryExists(Zmienne_publiczne.FolderPlikow)) Then
            ' The first three characters tell a local path from a share: C:\Zalvanix gives C:\,
            ' while \\SRV1\Zalvanix gives \\S. Only a local folder is created; a folder missing on
            ' a share ends the program with a message.
            If Mid(FolderPlikow, 1, 3) = "C:\" Then
                My.Computer.FileSystem.CreateDirectory("C:\Zalvanix")
            Else
                MsgBox("Nie można odnaleźć katalogu C:\Zalvanix\lub nie został udostępniony  Proszę uruchomić program na serwerze i udostępnić katalog C:\Zalvanix", MsgBoxStyle.Critical, "Zalvanix")
                End
            End If
        End If

        If Not (My.Computer.FileSystem.DirectoryExists(Zmienne_publiczne.FolderPlikow & "/Foto")) Then
            If Mid(FolderPlikow, 1, 3) = "C:\" Then
                ' If the working directory already holds a Foto folder, it is moved into
                ' FolderPlikow; otherwise an empty folder is made.
                If Not (My.Computer.FileSystem.DirectoryExists(My.Computer.FileSystem.CurrentDirectory & "/Foto")) Then
                    My.Computer.FileSystem.CreateDirectory(Zmienne_publiczne.FolderPlikow & "/Foto")
                Else
                    My.Computer.FileSystem.MoveDirectory(My.Computer.FileSystem.CurrentDirectory & "/Foto", Zmienne_publiczne.FolderPlikow & "/Foto")
                End If
            Else
                MsgBox("Nie można odnaleźć katalogu C:\Zalvanix\Foto\Proszę sprawdzić na serwerze czy taki katalog istnieje", MsgBoxStyle.Critical, "Zalvanix")
                End
            End If
        End If

        If Not (My.Computer.FileSystem.DirectoryExists(Zmienne_publiczne.FolderPlikow & "/TLO")) Then
            If Mid(FolderPlikow, 1, 3) = "C:\" Then
                If Not (My.Computer.FileSystem.DirectoryExists(My.Computer.FileSystem.CurrentDirectory & "/TLO")) Then
                    My.Computer.FileSystem.CreateDirectory(Zmienne_publiczne.FolderPlikow & "/TLO")
                    ' Kopiowanie_plikow_demo runs only when TLO is made new, not when an existing
                    ' TLO folder is moved over from the working directory.
                    Kopiowanie_plikow_demo()

                Else
                    My.Computer.FileSystem.MoveDirectory(My.Computer.FileSystem.CurrentDirectory & "/TLO", Zmienne_publiczne.FolderPlikow & "/TLO")
                End If

            Else
                MsgBox("Nie można odnaleźć katalogu C:\Zalvanix\TLO\Proszę sprawdzić na serwerze czy taki katalog istnieje", MsgBoxStyle.Critical, "Zalvanix")
                End
            End If
        End If

        If Not (My.Computer.FileSystem.DirectoryExists(Zmienne_publiczne.FolderPlikow & "/DS3000")) Then
            If Mid(FolderPlikow, 1, 3) = "C:\" Then
                ' Creating DS3000 also creates an empty tworzenie_baz.txt through file number 1.
                ' This marker is what later allows a new database and missing tables to be
                ' created.
                My.Computer.FileSystem.CreateDirectory(Zmienne_publiczne.FolderPlikow & "/DS3000")
                FileOpen(1, Zmienne_publiczne.FolderPlikow & "/DS3000/tworzenie_baz.txt", OpenMode.Append)
                FileClose(1)
            Else
                MsgBox("Nie można odnaleźć katalogu C:\Zalvanix\DS3000\Proszę sprawdzić na serwerze czy taki katalog istnieje", MsgBoxStyle.Critical, "Zalvanix")
                End
            End If
        End If
        ' Rptxt, Fotorejestracja and Online follow the same rule: each is created when the path is
        ' local, and its absence is fatal when the path is a share.
        If Not (My.Computer.FileSystem.DirectoryExists(Zmienne_publiczne.FolderPlikow & "/Rptxt")) Then
            If Mid(FolderPlikow, 1, 3) = "C:\" Then
                My.Computer.FileSystem.CreateDirectory(Zmienne_publiczne.FolderPlikow & "/Rptxt")
            Else
                MsgBox("Nie można odnaleźć katalogu C:\Zalvanix\Rptxt\Proszę sprawdzić na serwerze czy taki katalog istnieje", MsgBoxStyle.Critical, "Zalvanix")
                End
            End If
        End If
        If Not (My.Computer.FileSystem.DirectoryExists(Zmienne_publiczne.FolderPlikow & "/Fotorejestracja")) Then
            If Mid(FolderPlikow, 1, 3) = "C:\" Then
                My.Computer.FileSystem.CreateDirectory(Zmienne_publiczne.FolderPlikow & "/Fotorejestracja")
            Else
                MsgBox("Nie można odnaleźć katalogu C:\Zalvanix\Fotorejestracja\Proszę sprawdzić na serwerze czy taki katalog istnieje", MsgBoxStyle.Critical, "Zalvanix")
                End
            End If
        End If
        If Not (My.Computer.FileSystem.DirectoryExists(Zmienne_publiczne.FolderPlikow & "/Online")) Then
            If Mid(FolderPlikow, 1, 3) = "C:\" Then
                My.Computer.FileSystem.CreateDirectory(Zmienne_publiczne.FolderPlikow & "/Online")
            Else
                MsgBox("Nie można odnaleźć katalogu C:\Zalvanix\Online\Proszę sprawdzić na serwerze czy taki katalog istnieje", MsgBoxStyle.Critical, "Zalvanix")
                End
            End If
        End If

        ' The port settings are read from the registry here without any check, so an unset key
        ' leaves them empty.
        Port = GetSetting("Zalvanix", "Properties", "Port")
        PortCz = GetSetting("Zalvanix", "Properties", "PortCz")

        Zmienne_publiczne.StatusPin = "0"
        ' Both PIN frames are moved to the form's top-left corner. Whether RamkaPIN is visible is
        ' decided at the end of this sub.
        Me.RamkaPIN.Location = New Point(0, 0)
        Me.RamkaNowyPin.Location = New Point(0, 0)
        Me.Refresh()
        Autonumer = "99999"

        ' In Access mode the label shows this computer's name, since that is what was stored as
        ' the server.
        NapisSerwer.Text = "serwer: " & Zmienne_publiczne.Nazwa_serwera
        ' Sprawdzenie czy można nawiązac połączenie z bazą danych

        CnA = New ADODB.Connection
        ' This one connection is used for every table check below. It is closed only at noconnect
        ' or at the end of the sub.
        CnA.Open(Zmienne_publiczne.string_bazy)
        ' A closed connection means Open failed and the error was skipped.
        Wynik_A = CnA.State
        If Wynik_A = ADODB.ObjectStateEnum.adStateClosed Then
            MsgBox("Brak dostępu do bazy danych", MsgBoxStyle.Critical, "Zalvanix")
            CnA.Close()
            ' The user may create a new database here; declining ends the program.
            Wynik_A = MsgBox("Program nie może odnaleźć pliku bazy danych" & vbNewLine & "Czy chcesz otworzyć nową bazę?", MsgBoxStyle.YesNo, "Zalvanix")

            If Wynik_A = vbYes Then
                If RodzajBaz = "MDB" Then
                    If My.Computer.FileSystem.FileExists(Zmienne_publiczne.FolderPlikow & "/DS3000/tworzenie_baz.txt") = True Then
                        ' For Access, the template Wz.mdb is copied as zalvanix.mdb, but only
                        ' while the marker file exists.
                        FileCopy(My.Computer.FileSystem.CurrentDirectory & "/Wz.mdb", Zmienne_publiczne.FolderPlikow & "/zalvanix.mdb")
                    Else
                        ' Without the marker no new database is made, and the program ends.
                        MsgBox("Brak pliku tworzenie_baz.txt", MsgBoxStyle.Critical, "Zalvanix")
                        End
                    End If
                Else
                    If RodzajBaz = "SQL" Then
                        If My.Computer.FileSystem.FileExists(Zmienne_publiczne.FolderPlikow & "/DS3000/tworzenie_baz.txt") = True Then

                            ' Tworzenie-bazy-SQL----------------------------------------------------
                            Dim sql_createdb As String
                            ' Any existing database named zalvanix on the instance is dropped
                            ' before the empty one is created. Its tables are built on the next
                            ' start, while tworzenie_baz.txt still exists.
                            sql_createdb = "IF EXISTS (SELECT * FROM  master..sysdatabases WHERE Name = 'zalvanix')" + vbNewLine _
                            + "DROP DATABASE zalvanix" + vbNewLine _
                            + "CREATE DATABASE zalvanix"

                            ' The new database is made on this computer's instance
                            ' (My.Computer.Name plus the instance name from the registry), not on
                            ' Nazwa_serwera. The connection does not open the zalvanix catalog,
                            ' because SQL Server will not drop a database that the connection is
                            ' using.
                            Dim myConnect As SqlClient.SqlConnection = New SqlClient.SqlConnection("Server=" & My.Computer.Name & "\" & nazwa_sql & ";DataBase=;Integrated Security=SSPI;")
                            Dim myCommand As New SqlClient.SqlCommand(sql_createdb, myConnect)
                            myConnect.Open()
                            myCommand.ExecuteNonQuery()
                            myConnect.Close()
                        Else
                            MsgBox("Brak pliku tworzenie_baz.txt", MsgBoxStyle.Critical, "Zalvanix")
                            End
                        End If
                    End If
                End If
            Else
                End
            End If

            ' After a database is made the program ends. The next start opens it and builds the
            ' tables while the marker is still present.
            MsgBox("Baza została utworzona, proszę ponownie uruchomić program", MsgBoxStyle.Information, "Zalvanix")
            End
        End If

        ' Sprawdzenie czy istnieje tabela gate jeżeli nie to stworzenie tabeli
        Dim RsA As ADODB.Recordset
        RsA = New ADODB.Recordset
        RsA.ActiveConnection = CnA
        ' A table is probed by opening it by name. An open state means it exists, and a closed
        ' one means the open failed.
        RsA.Open("gate", CnA, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
        ' The state is read before Close so that the result survives the close.
        Wynik_A = RsA.State
        RsA.Close()

        ' Without the marker, a missing gate table is fatal: noconnect closes the connection and
        ' ends the program.
        If Wynik_A = ADODB.ObjectStateEnum.adStateClosed Then
            If (My.Computer.FileSystem.FileExists(Zmienne_publiczne.FolderPlikow & "/DS3000/tworzenie_baz.txt") = False) Then
                MsgBox("Brak tabeli gate - nie można jej utworzyć ponieważ brakuje pliku tworzenie_baz.txt" & vbCrLf & "Jeżeli tabela istnieje proszę ją udostępnić dla tego użytkownika.", MsgBoxStyle.Critical, "Zalvanix")
                GoTo noconnect
            End If

            Dim sql_DodajTabeleA As Object
            ' Lp is an identity counter. Num holds the terminal number as text, and the last row's
            ' Num later decides how many L columns zaloga gets.
            sql_DodajTabeleA = "CREATE TABLE gate (" _
            & "Lp int IDENTITY," _
            & "Num NVarChar(3) NULL," _
            & "Nazwa NVarChar(20) NULL," _
            & "Status NVarChar(3) NULL," _
            & "Typ NVarChar(8) NULL," _
            & "Par1 NVarChar(3) NULL," _
            & "Par2 NVarChar(3) NULL," _
            & "Par3 NVarChar(3) NULL," _
            & "Par4 NVarChar(3) NULL," _
            & "Par5 NVarChar(3) NULL," _
            & "Par6 NVarChar(3) NULL," _
            & "HI NVarChar(3) NULL," _
            & "LO NVarChar(3) NULL," _
            & "Wjazd NVarChar(10) NULL," _
            & "Ln0 NVarChar(20) NULL," _
            & "Ln1 NVarChar(20) NULL," _
            & "Ln2 NVarChar(20) NULL," _
            & "Ln3 NVarChar(20) NULL," _
            & "Ln4 NVarChar(20) NULL," _
            & "Ln5 NVarChar(20) NULL," _
            & "Ln6 NVarChar(20) NULL," _
            & "Ln7 NVarChar(20) NULL," _
            & "Transmisja NVarChar(20) NULL," _
            & "Adres NVarChar(20) NULL," _
            & "Kamera NVarChar(20) NULL)"
            CnA.Execute(sql_DodajTabeleA)
        End If
        ' koniec
        Wynik_A = ADODB.ObjectStateEnum.adStateClosed
        ' Sprawdzenie czy istnieje tabela info jeżeli nie to stworzenie tabeli
        Dim RsD As ADODB.Recordset
        RsD = New ADODB.Recordset
        RsD.ActiveConnection = CnA
        RsD.Open("info", CnA, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
        ' Wynik_A keeps this state until the info check further down, which creates the table when
        ' the state is closed.
        Wynik_A = RsD.State
        ' Reading Name of a missing field raises an error that is skipped, so the variable keeps
        ' its earlier value. A match with the probed name therefore means the column exists. Rez1
        ' is dropped when present.
        CzyTabBazaA = RsD.Fields("Rez1").Name
        If CzyTabBazaA = "Rez1" Then
            ' The recordset is closed before each ALTER and reopened after it, so later probes see
            ' the new column list.
            RsD.Close()
            CnA.Execute("ALTER TABLE info DROP COLUMN Rez1")
            RsD.Open("info", CnA, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
        End If

        ' The remaining probes add each missing column as nullable text. CzyTabBazaE and
        ' CzyTabBazaF are reused for Opis_E and Opis_F, which works because their old values are
        ' other column names.
        CzyTabBazaA = RsD.Fields("CzytaProgram").Name
        If CzyTabBazaA <> "CzytaProgram" Then
            RsD.Close()
            CnA.Execute("ALTER TABLE info ADD CzytaProgram NVarChar(3) NULL")
            RsD.Open("info", CnA, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
        End If
        CzyTabBazaB = RsD.Fields("Opis").Name
        If CzyTabBazaB <> "Opis" Then
            RsD.Close()
            CnA.Execute("ALTER TABLE info ADD Opis NVarChar(50) NULL")
            RsD.Open("info", CnA, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
        End If
        CzyTabBazaC = RsD.Fields("Opis_A").Name
        If CzyTabBazaC <> "Opis_A" Then
            RsD.Close()
            CnA.Execute("ALTER TABLE info ADD Opis_A NVarChar(50) NULL")
            RsD.Open("info", CnA, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
        End If
        CzyTabBazaD = RsD.Fields("Opis_B").Name
        If CzyTabBazaD <> "Opis_B" Then
            RsD.Close()
            CnA.Execute("ALTER TABLE info ADD Opis_B NVarChar(50) NULL")
            RsD.Open("info", CnA, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
        End If
        CzyTabBazaE = RsD.Fields("Opis_C").Name
        If CzyTabBazaE <> "Opis_C" Then
            RsD.Close()
            CnA.Execute("ALTER TABLE info ADD Opis_C NVarChar(50) NULL")
            RsD.Open("info", CnA, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
        End If
        CzyTabBazaF = RsD.Fields("Opis_D").Name
        If CzyTabBazaF <> "Opis_D" Then
            RsD.Close()
            CnA.Execute("ALTER TABLE info ADD Opis_D NVarChar(50) NULL")
            RsD.Open("info", CnA, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
        End If
        CzyTabBazaE = RsD.Fields("Opis_E").Name
        If CzyTabBazaE <> "Opis_E" Then
            RsD.Close()
            CnA.Execute("ALTER TABLE info ADD Opis_E NVarChar(50) NULL")
            RsD.Open("info", CnA, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
        End If
        CzyTabBazaF = RsD.Fields("Opis_F").Name
        If CzyTabBazaF <> "Opis_F" Then
            RsD.Close()
            CnA.Execute("ALTER TABLE info ADD Opis_F NVarChar(50) NULL")
            RsD.Open("info", CnA, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
        End If
        RsD.Close()
        Dim RsE As ADODB.Recordset
        Dim sSql_A
        ' The login mode is kept in the info row whose Opis is Logowanie. LIKE has no wildcards
        ' here, so it selects that exact text.
        sSql_A = "SELECT * FROM info WHERE [Opis] LIKE 'Logowanie' ORDER BY Lp"
        RsE = New ADODB.Recordset
        RsE.ActiveConnection = CnA
        ' A static cursor gives a real RecordCount, which the next test uses.
        RsE.Open(sSql_A, CnA, CursorTypeEnum.adOpenStatic, LockTypeEnum.adLockOptimistic)

        If RsE.RecordCount > 0 Then
            ' Only the first matching row is read. tylkoPIN hides the surname box and starts at
            ' the PIN, while nazwiskoPIN shows the surname box and puts it first in tab order. Any
            ' other value leaves the controls and SposobLogowania unchanged here.
            If RsE.Fields("Opis_A").Value = "tylkoPIN" Then
                Napis_Nazwisko.Visible = False
                Text_Nazwisko.Visible = False
                SposobLogowania = "tylkoPIN"
                TextPin.Focus()
                TextPin.TabIndex = 1
                Klawisz_Czytaj_Pin.TabIndex = 2
            Else
                If RsE.Fields("Opis_A").Value = "nazwiskoPIN" Then
                    Napis_Nazwisko.Visible = True
                    Text_Nazwisko.Visible = True
                    SposobLogowania = "nazwiskoPIN"
                    Text_Nazwisko.Focus()
                    Text_Nazwisko.TabIndex = 1
                    TextPin.TabIndex = 2
                    Klawisz_Czytaj_Pin.TabIndex = 3
                End If
            End If
        End If
        RsE.Close()
        Me.Refresh()

        ' A missing info table is created without checking the marker, and one blank row is added
        ' to it right after.
        If Wynik_A = ADODB.ObjectStateEnum.adStateClosed Then
            Dim sql_utworz_info As Object
            sql_utworz_info = "CREATE TABLE info (" _
                  + "Lp int IDENTITY," _
                  + "RodzajOdczytu NVarChar(2) NULL," _
                  & "Odstepy NVarChar(10) NULL," _
                  & "Godzina NVarChar(10) NULL," _
                  & "CzytaProgram NVarChar(3) NULL," _
                    & "Opis NVarChar(50) NULL," _
                    & "Opis_A NVarChar(50) NULL," _
                    & "Opis_B NVarChar(50) NULL," _
                    & "Opis_C NVarChar(50) NULL," _
                    & "Opis_D NVarChar(50) NULL," _
                    & "Opis_E NVarChar(50) NULL," _
                    & "Opis_F NVarChar(50) NULL)"
            CnA.Execute(sql_utworz_info)
            Sleep(100)
            ' RsD is reopened on the new table only to add that blank row.
            RsD.Open("info", CnA, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockOptimistic)
            RsD.AddNew()
            RsD.Update()
            RsD.Close()
        End If

        Dim RsB As ADODB.Recordset

        RsB = New ADODB.Recordset
        RsB.ActiveConnection = CnA
        RsB.Open("zaloga", CnA, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
        Wynik_A = RsB.State
        ' The column upgrades run only when zaloga opened. A missing zaloga is created further
        ' down, using the state kept in Wynik_A.
        If RsB.State = ADODB.ObjectStateEnum.adStateOpen Then
            ' Sprawdzenie czy istnieje tabela zaloga pole Uwagi , jeżeli nie to stworzenie go
            CzyTabBazaB = RsB.Fields("Uwagi").Name
            If CzyTabBazaB <> "Uwagi" Then
                RsB.Close()
                CnA.Execute("ALTER TABLE zaloga ADD Uwagi NVarChar(50) NULL")
                RsB.Open("zaloga", CnA, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
            End If

            ' sprawdzenie czy istnieje kolumna karta dostepowa przy osobie i jeżeli nie to tworzymy ją i wpisujemy tak
            CzyTabBazaB = RsB.Fields("KD").Name
            If CzyTabBazaB <> "KD" Then
                RsB.Close()
                CnA.Execute("ALTER TABLE zaloga ADD KD NVarChar(3) NULL")
                RsB.Open("zaloga", CnA, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
                ' Existing rows get tak in the new KD column, and RCP and Przepustki below get
                ' nie. The reopened dynamic cursor starts at the first row, and the loop stops at
                ' EOF.
                While RsB.EOF = False
                    RsB.Fields("KD").Value = "tak"
                    RsB.Update()
                    RsB.MoveNext()
                End While
            End If
            ' sprawdzenie czy istnieje kolumna RCP i jeżeli nie to tworzymy ją i wpisujemy nie
            CzyTabBazaB = RsB.Fields("RCP").Name
            ' The same close, ALTER, reopen and fill pattern as for KD, with nie as the value
            ' written to every existing row.
            If CzyTabBazaB <> "RCP" Then
                RsB.Close()
                CnA.Execute("ALTER TABLE zaloga ADD RCP NVarChar(3) NULL")
                RsB.Open("zaloga", CnA, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
                While RsB.EOF = False
                    RsB.Fields("RCP").Value = "nie"
                    RsB.Update()
                    RsB.MoveNext()
                End While
            End If

            ' sprawdzenie czy istnieje kolumna Przepustki i jeżeli nie to tworzymy ją i wpisujemy nie
            CzyTabBazaB = RsB.Fields("Przepustki").Name
            If CzyTabBazaB <> "Przepustki" Then
                RsB.Close()
                CnA.Execute("ALTER TABLE zaloga ADD Przepustki NVarChar(3) NULL")
                RsB.Open("zaloga", CnA, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
                While RsB.EOF = False
                    RsB.Fields("Przepustki").Value = "nie"
                    RsB.Update()
                    RsB.MoveNext()
                End While
            End If

            ' Sprawdzanie czy istnieją kolumny L dla wszystkich końcówek z tabeli gate
            Dim LicznikKoncowki As Integer = 0

            Dim sSqlA As String
            ' The highest terminal number comes from the last gate row in Lp order, converted from
            ' text because Option Strict is off. For example, a last row with Num 4 makes the loop
            ' check L0 through L4. If gate has no rows the read fails, the count stays 0, and only
            ' L0 is checked.
            sSqlA = "SELECT * FROM gate ORDER BY Lp"
            Dim Rsc As ADODB.Recordset
            Rsc = New ADODB.Recordset
            Rsc.ActiveConnection = CnA
            Rsc.Open(sSqlA, CnA, CursorTypeEnum.adOpenStatic, LockTypeEnum.adLockOptimistic)
            Rsc.MoveLast()
            LicznikKoncowki = Rsc.Fields("Num").Value
            Rsc.Close()
            For nr As Integer = 0 To LicznikKoncowki
                ' A missing L column is added as nullable NVarChar(8). A value left over from the
                ' previous pass names the previous number's column, so it never matches the
                ' current one.
                CzyTabBazaC = RsB.Fields("L" & nr).Name
                If CzyTabBazaC <> "L" & nr Then
                    RsB.Close()
                    CnA.Execute("ALTER TABLE zaloga ADD L" & nr & " " & "NVarChar(8) NULL")
                    RsB.Open("zaloga", CnA, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)

                End If
            Next nr
        End If


        RsB.Close()
        ' A new zaloga already includes KD, RCP and Przepustki but has no L columns. Those are
        ' added by the loop above on a later start, once the table opens.
        If Wynik_A = ADODB.ObjectStateEnum.adStateClosed Then
            ' As with gate, a missing zaloga without the marker ends the program through
            ' noconnect.
            If (My.Computer.FileSystem.FileExists(Zmienne_publiczne.FolderPlikow & "/DS3000/tworzenie_baz.txt") = False) Then
                MsgBox("Brak tabeli zaloga - nie można jej utworzyć ponieważ brakuje pliku tworzenie_baz.txt" & vbCrLf & "Jeżeli tabela istnieje proszę ją udostępnić dla tego użytkownika.", MsgBoxStyle.Critical, "Zalvanix")
                GoTo noconnect
            End If
            Dim sql_DodajTabeleB As Object
            sql_DodajTabeleB = "CREATE TABLE zaloga (" _
             & "Lp int IDENTITY," _
             & "Nazwisko NVarChar(40) NULL," _
             & "Imie NVarChar(20) NULL," _
             & "Dzial NVarChar(20) NULL," _
             & "NumKarty NVarChar(14) NULL," _
             & "PopKarta NVarChar(14) NULL," _
             & "DataZatr NVarChar(10) NULL," _
             & "DataZwol NVarChar(10) NULL," _
             & "Szablon NVarChar(20) NULL," _
             & "Stanow NVarChar(20) NULL," _
             & "Zawod NVarChar(20) NULL," _
             & "NIP NVarChar(13) NULL," _
             & "Pesel NVarChar(11) NULL," _
             & "Poczta NVarChar(10) NULL," _
             & "Miasto NVarChar(20) NULL," _
             & "Adres NVarChar(50) NULL," _
             & "Urlop NVarChar(2) NULL," _
             & "Telefon NVarChar(20) NULL," _
             & "Mail NVarChar(40) NULL," _
             & "Uwagi NVarChar(50) NULL," _
             & "Error NVarChar(20) NULL," _
             & "Akt NVarChar(5) NULL," _
             & "Blk NVarChar(5) NULL," _
             & "Czas NVarChar(15) NULL," _
             & "Progr NVarChar(5) NULL," _
             & "Dane NVarChar(20) NULL," _
             & "LiniaWej NVarChar(3) NULL," _
             & "Przejscia NVarChar(20) NULL," _
             & "Wazna NVarChar(10) NULL," _
             & "PinStatus NVarChar(2) NULL," _
             & "PinKod NVarChar(30) NULL," _
             & "PinKarta NVarChar(14) NULL," _
             & "Uwagi1 NVarChar(50) NULL," _
             & "Uwagi2 NVarChar(50) NULL," _
             & "Uwagi3 NVarChar(50) NULL," _
             & "KodExportu NVarChar(20) NULL," _
             & "KD NVarChar(3) NULL," _
             & "RCP NVarChar(3) NULL," _
             & "Przepustki NVarChar(3) NULL)"
            CnA.Execute(sql_DodajTabeleB)
        End If
        ' Sprawdzenie czy istnieje tabela raport jeżeli nie to stworzenie tabeli
        Dim RsF As ADODB.Recordset
        RsF = New ADODB.Recordset
        RsF.ActiveConnection = CnA
        RsF.Open("raport", CnA, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
        ' raport is probed the same way and, with the marker present, created empty.
        Wynik_A = RsF.State
        RsF.Close()
        If Wynik_A = ADODB.ObjectStateEnum.adStateClosed Then
            If (My.Computer.FileSystem.FileExists(Zmienne_publiczne.FolderPlikow & "/DS3000/tworzenie_baz.txt") = False) Then
                MsgBox("Brak tabeli raport - nie można jej utworzyć ponieważ brakuje pliku tworzenie_baz.txt" & vbCrLf & "Jeżeli tabela istnieje proszę ją udostępnić dla tego użytkownika.", MsgBoxStyle.Critical, "Zalvanix")
                GoTo noconnect
            End If
            Dim sql_DodajTabeleF As Object
            sql_DodajTabeleF = "CREATE TABLE raport (" _
             & "Lp int IDENTITY," _
             & "NrKarty NVarChar(14) NULL," _
             & "Data NVarChar(8) NULL," _
             & "Godzina NVarChar(4) NULL," _
             & "Linia NVarChar(3) NULL," _
             & "GS NVarChar(2) NULL," _
             & "Zdarz NVarChar(2) NULL," _
             & "Typ NVarChar(2) NULL," _
             & "Uwagi NVarChar(5) NULL)"
            CnA.Execute(sql_DodajTabeleF)
        End If

        ' Sprawdzenie czy istnieje tabela dzial jeżeli nie to stworzenie tabeli
        Dim RsA1 As ADODB.Recordset
        RsA1 = New ADODB.Recordset
        RsA1.ActiveConnection = CnA
        RsA1.Open("dzial", CnA, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
        Wynik_A = RsA1.State
        RsA1.Close()
        ' Like info, dzial is created without checking the marker file.
        If Wynik_A = ADODB.ObjectStateEnum.adStateClosed Then
            Dim sql_DodajTabeleZ As Object
            sql_DodajTabeleZ = "CREATE TABLE dzial (" _
            + "Lp int IDENTITY," _
            + "Nazwa NVarChar(20) NULL)"
            CnA.Execute(sql_DodajTabeleZ)
        End If

        ' Sprawdzenie czy istnieje tabela foto jeżeli nie to stworzenie jej 
        Dim RsF1 As ADODB.Recordset
        RsF1 = New ADODB.Recordset
        RsF1.ActiveConnection = CnA
        RsF1.Open("foto", CnA, CursorTypeEnum.adOpenStatic, LockTypeEnum.adLockOptimistic)
        Wynik_A = RsF1.State
        RsF1.Close()
        ' A new foto table gets seventeen default rows, Num 0 through 16. X and Y are stored as
        ' text with a comma as the decimal separator, so any reader has to parse them that way.
        If Wynik_A = ADODB.ObjectStateEnum.adStateClosed Then
            If (My.Computer.FileSystem.FileExists(Zmienne_publiczne.FolderPlikow & "/DS3000/tworzenie_baz.txt") = False) Then
                MsgBox("Brak tabeli foto - nie można jej utworzyć ponieważ brakuje pliku tworzenie_baz.txt" & vbCrLf & "Jeżeli tabela istnieje proszę ją udostępnić dla tego użytkownika.", MsgBoxStyle.Critical, "Zalvanix")
                GoTo noconnect
            End If
            Dim sql_DodajTabeleZ As Object
            sql_DodajTabeleZ = "CREATE TABLE foto (" _
            & "Num NVarChar(3) NULL," _
            & "Stan NVarChar(15) NULL," _
            & "X NVarChar(10) NULL," _
            & "Y NVarChar(10) NULL," _
            & "Czcionka NVarChar(50) NULL," _
            & "Wielkosc NVarChar(5) NULL," _
            & "Styl NVarChar(20) NULL," _
            & "Tekst NVarChar(50) NULL)"
            CnA.Execute(sql_DodajTabeleZ)
            Sleep(300)

            ' The table is reopened with a static cursor after the CREATE so that AddNew can write
            ' to it.
            RsF1.Open("foto", CnA, CursorTypeEnum.adOpenStatic, LockTypeEnum.adLockOptimistic)
            RsF1.AddNew()
            ' Row 0 holds only Stan and a position; rows 9 to 11 set a font but no text.
            RsF1.Fields("Num").Value = "0"
            RsF1.Fields("Stan").Value = "1"
            RsF1.Fields("X").Value = "54,00"
            RsF1.Fields("Y").Value = "12,00"
            RsF1.Update()
            RsF1.AddNew()
            RsF1.Fields("Num").Value = "1"
            RsF1.Fields("Stan").Value = "1"
            RsF1.Fields("X").Value = "6,00"
            RsF1.Fields("Y").Value = "3,00"
            ' Rows 1 to 6 hold sample text lines at X 6,00, with Y stepping by 3,00 from 3,00 to
            ' 18,00.
            RsF1.Fields("Czcionka").Value = "Arial Bold"
            RsF1.Fields("Wielkosc").Value = "8"
            RsF1.Fields("Styl").Value = "Regular"
            RsF1.Fields("Tekst").Value = "ZALVANIX"
            RsF1.Update()
            RsF1.AddNew()
            RsF1.Fields("Num").Value = "2"
            RsF1.Fields("Stan").Value = "1"
            RsF1.Fields("X").Value = "6,00"
            RsF1.Fields("Y").Value = "6,00"
            RsF1.Fields("Czcionka").Value = "Arial Bold"
            RsF1.Fields("Wielkosc").Value = "8"
            RsF1.Fields("Styl").Value = "Regular"
            RsF1.Fields("Tekst").Value = "00-000 Miasto"
            RsF1.Update()
            RsF1.AddNew()
            RsF1.Fields("Num").Value = "3"
            RsF1.Fields("Stan").Value = "1"
            RsF1.Fields("X").Value = "6,00"
            RsF1.Fields("Y").Value = "9,00"
            RsF1.Fields("Czcionka").Value = "Arial Bold"
            RsF1.Fields("Wielkosc").Value = "8"
            RsF1.Fields("Styl").Value = "Regular"
            RsF1.Fields("Tekst").Value = "ul.Przykładowa 1"
            RsF1.Update()
            RsF1.AddNew()
            RsF1.Fields("Num").Value = "4"
            RsF1.Fields("Stan").Value = "1"
            RsF1.Fields("X").Value = "6,00"
            RsF1.Fields("Y").Value = "12,00"
            RsF1.Fields("Czcionka").Value = "Arial Bold"
            RsF1.Fields("Wielkosc").Value = "8"
            RsF1.Fields("Styl").Value = "Regular"
            RsF1.Fields("Tekst").Value = "tel/fax 00 000 00 00"
            RsF1.Update()
            RsF1.AddNew()
            RsF1.Fields("Num").Value = "5"
            RsF1.Fields("Stan").Value = "1"
            RsF1.Fields("X").Value = "6,00"
            RsF1.Fields("Y").Value = "15,00"
            RsF1.Fields("Czcionka").Value = "Arial Bold"
            RsF1.Fields("Wielkosc").Value = "8"
            RsF1.Fields("Styl").Value = "Regular"
            RsF1.Fields("Tekst").Value = "www.firma.example"
            RsF1.Update()
            RsF1.AddNew()
            RsF1.Fields("Num").Value = "6"
            RsF1.Fields("Stan").Value = "1"
            RsF1.Fields("X").Value = "6,00"
            RsF1.Fields("Y").Value = "18,00"
            RsF1.Fields("Czcionka").Value = "Arial Bold"
            RsF1.Fields("Wielkosc").Value = "8"
            RsF1.Fields("Styl").Value = "Regular"
            RsF1.Fields("Tekst").Value = "biuro@firma.example"
            RsF1.Update()
            RsF1.AddNew()
            RsF1.Fields("Num").Value = "7"
            ' Rows 7, 8, 12 and 14 to 16 have Stan 0 and the position 1,00 by 1,00, with Arial at
            ' size 7.
            RsF1.Fields("Stan").Value = "0"
            RsF1.Fields("X").Value = "1,00"
            RsF1.Fields("Y").Value = "1,00"
            RsF1.Fields("Czcionka").Value = "Arial"
            RsF1.Fields("Wielkosc").Value = "7"
            RsF1.Fields("Styl").Value = "Regular"
            RsF1.Update()
            RsF1.AddNew()
            RsF1.Fields("Num").Value = "8"
            RsF1.Fields("Stan").Value = "0"
            RsF1.Fields("X").Value = "1,00"
            RsF1.Fields("Y").Value = "1,00"
            RsF1.Fields("Czcionka").Value = "Arial"
            RsF1.Fields("Wielkosc").Value = "7"
            RsF1.Fields("Styl").Value = "Regular"
            RsF1.Update()
            RsF1.AddNew()
            RsF1.Fields("Num").Value = "9"
            RsF1.Fields("Stan").Value = "1"
            ' Rows 9 to 11 sit at X 53,00 with Y 42,00, 45,50 and 49,00, in Times Bold.
            RsF1.Fields("X").Value = "53,00"
            RsF1.Fields("Y").Value = "42,00"
            RsF1.Fields("Czcionka").Value = "Times Bold"
            RsF1.Fields("Wielkosc").Value = "10"
            RsF1.Fields("Styl").Value = "Regular"
            RsF1.Update()
            RsF1.AddNew()
            RsF1.Fields("Num").Value = "10"
            RsF1.Fields("Stan").Value = "1"
            RsF1.Fields("X").Value = "53,00"
            RsF1.Fields("Y").Value = "45,50"
            RsF1.Fields("Czcionka").Value = "Times Bold"
            RsF1.Fields("Wielkosc").Value = "10"
            RsF1.Fields("Styl").Value = "Regular"
            RsF1.Update()
            RsF1.AddNew()
            RsF1.Fields("Num").Value = "11"
            RsF1.Fields("Stan").Value = "1"
            RsF1.Fields("X").Value = "53,00"
            RsF1.Fields("Y").Value = "49,00"
            RsF1.Fields("Czcionka").Value = "Times Bold"
            RsF1.Fields("Wielkosc").Value = "9"
            RsF1.Fields("Styl").Value = "Regular"
            RsF1.Update()
            RsF1.AddNew()
            RsF1.Fields("Num").Value = "12"
            RsF1.Fields("Stan").Value = "0"
            RsF1.Fields("X").Value = "1,00"
            RsF1.Fields("Y").Value = "1,00"
            RsF1.Fields("Czcionka").Value = "Arial"
            RsF1.Fields("Wielkosc").Value = "7"
            RsF1.Fields("Styl").Value = "Regular"
            RsF1.Update()
            RsF1.AddNew()
            RsF1.Fields("Num").Value = "13"
            RsF1.Fields("Stan").Value = "1"
            RsF1.Fields("X").Value = "6,00"
            RsF1.Fields("Y").Value = "49,00"
            RsF1.Fields("Czcionka").Value = "Arial Bold"
            RsF1.Fields("Wielkosc").Value = "8"
            RsF1.Fields("Styl").Value = "Regular"
            RsF1.Update()
            RsF1.AddNew()
            RsF1.Fields("Num").Value = "14"
            RsF1.Fields("Stan").Value = "0"
            RsF1.Fields("X").Value = "1,00"
            RsF1.Fields("Y").Value = "1,00"
            RsF1.Fields("Czcionka").Value = "Arial"
            RsF1.Fields("Wielkosc").Value = "7"
            RsF1.Fields("Styl").Value = "Regular"
            RsF1.Update()
            RsF1.Update()
            RsF1.AddNew()
            RsF1.Fields("Num").Value = "15"
            RsF1.Fields("Stan").Value = "0"
            RsF1.Fields("X").Value = "1,00"
            RsF1.Fields("Y").Value = "1,00"
            RsF1.Fields("Czcionka").Value = "Arial"
            RsF1.Fields("Wielkosc").Value = "7"
            RsF1.Fields("Styl").Value = "Regular"
            RsF1.Update()
            RsF1.AddNew()
            RsF1.Fields("Num").Value = "16"
            RsF1.Fields("Stan").Value = "0"
            RsF1.Fields("X").Value = "1,00"
            RsF1.Fields("Y").Value = "1,00"
            RsF1.Fields("Czcionka").Value = "Arial"
            RsF1.Fields("Wielkosc").Value = "7"
            RsF1.Fields("Styl").Value = "Regular"
            RsF1.Update()
            RsF1.Close()
        End If

        ' usuwanie pliku
        If My.Computer.FileSystem.FileExists(Zmienne_publiczne.FolderPlikow & "/DS3000/tworzenie_baz.txt") = True Then
            ' The marker is removed only after every table check has passed. On later starts, a
            ' missing gate, zaloga, raport or foto table therefore ends the program instead of
            ' being created.
            Kill(Zmienne_publiczne.FolderPlikow & "/DS3000/tworzenie_baz.txt")
        End If

        ' This jump skips the noconnect block, which only the failed table checks reach.
        GoTo dalej
noconnect:
        ' noconnect closes the shared connection and ends the program.
        CnA.Close()
        CnA = Nothing
        End
dalej:

        If Zmienne_publiczne.Jaki_Rodzaj_programu = "DEMO" Then
            ' In DEMO mode the PIN frame is hidden here, but the query below sets its visibility
            ' again.
            RamkaPIN.Visible = False
        End If

        ' Any zaloga row with PinStatus '0' brings the PIN frame up over the secure frame, resets
        ' CzasPin to '0' and starts TimerPinKod.
        Dim sSqlA_1 = "SELECT * FROM zaloga WHERE [PinStatus] = '0' ORDER BY Lp"

        Dim Rs_1 As ADODB.Recordset
        Rs_1 = New ADODB.Recordset
        Rs_1.ActiveConnection = CnA
        ' With a forward-only cursor RecordCount is not reliable, so EOF is what tells whether any
        ' row matched.
        Rs_1.Open(sSqlA_1, CnA, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockOptimistic)

        If Rs_1.EOF = False Then
            CzasPin = "0"
            RamkaPIN.Visible = True
            RamkaSecure.Visible = False
            RamkaPIN.Location = New Drawing.Point(0, 0)
            TimerPinKod.Enabled = True
        Else
            RamkaPIN.Visible = False
            Me.Refresh()
        End If

        Rs_1.Close()



        ' The connection opened in this sub is closed here, while string_bazy stays set in
        ' Zmienne_publiczne.
        CnA.Close()
        CnA = Nothing

    End Sub
#End Region


End Class
