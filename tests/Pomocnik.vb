''' <summary>
''' Test helpers: a working directory of its own per test, the program's culture, message pumping,
''' and a timer that answers MsgBox and InputBox the way a user would, keeping their texts.
''' </summary>
Public Module Pomocnik
    Private Kultura As Boolean

    ''' <summary>A fresh working directory with Wz.mdb and Wz.xls; with zBaza also C:\Zalvanix with an
    ''' empty zalvanix.mdb and tworzenie_baz.txt, so that the start-up builds the tables.</summary>
    Public Function NowyKatalog(Optional zBaza As Boolean = True) As String
        If Not Kultura Then
            Dim Aplikacja As New DS3000.My.MyApplication()
            Kultura = True
        End If
        Dim Katalog As String = Path.Combine(Path.GetTempPath(), "ds3000-testy", Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(Katalog)
        For Each Plik In {"Wz.mdb", "Wz.xls"}
            File.Copy(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, Plik), Path.Combine(Katalog, Plik))
        Next
        Directory.SetCurrentDirectory(Katalog)
        If zBaza Then
            Directory.CreateDirectory("C:\Zalvanix/DS3000")
            File.WriteAllText("C:\Zalvanix/DS3000/tworzenie_baz.txt", "")
            File.Copy("Wz.mdb", "C:\Zalvanix/zalvanix.mdb")
        End If
        Return Katalog
    End Function

    ''' <summary>Starts the Start form as the program does and waits for its start-up.</summary>
    Public Function Uruchom() As DS3000.Start
        Dim f As DS3000.Start = DS3000.My.MyProject.Forms.Start
        f.Show()
        Czekaj(Function() Not f.Timer_otwieranie_formy.Enabled AndAlso Zmienne_publiczne_gotowe())
        Czekaj(300)
        Return f
    End Function

    Private Function Zmienne_publiczne_gotowe() As Boolean
        Return DS3000.Zmienne_publiczne.string_bazy <> ""
    End Function

    ''' <summary>Lets timers and handlers run for the given time.</summary>
    Public Sub Czekaj(ms As Integer)
        Dim Koniec As Date = Now.AddMilliseconds(ms)
        While Now < Koniec
            Application.DoEvents()
            Threading.Thread.Sleep(10)
        End While
    End Sub

    ''' <summary>Lets timers and handlers run until the condition holds (at most 20 s).</summary>
    Public Sub Czekaj(Warunek As Func(Of Boolean), Optional ms As Integer = 20000)
        Dim Koniec As Date = Now.AddMilliseconds(ms)
        While Not Warunek() AndAlso Now < Koniec
            Application.DoEvents()
            Threading.Thread.Sleep(10)
        End While
        Assert.True(Warunek(), "warunek nie spełniony w czasie")
    End Sub

    ''' <summary>Runs the action at the next timer tick, also inside a modal dialog's loop.</summary>
    Public Sub W_trakcie(Akcja As Action, Optional ms As Integer = 300)
        Dim Zegar As New Timer With {.Interval = ms}
        AddHandler Zegar.Tick, Sub()
                                   Zegar.Stop()
                                   Zegar.Dispose()
                                   Akcja()
                               End Sub
        Zegar.Start()
    End Sub

    ''' <summary>Runs the action with the program's database out of reach (its file moved away, as a
    ''' database on a server that went down), then puts it back.</summary>
    Public Sub Bez_bazy(Akcja As Action)
        File.Move("C:\Zalvanix/zalvanix.mdb", "C:\Zalvanix/zalvanix.bak")
        Try
            Akcja()
        Finally
            File.Move("C:\Zalvanix/zalvanix.bak", "C:\Zalvanix/zalvanix.mdb")
        End Try
    End Sub

    ''' <summary>Opens an SQL query on the program's database (for checking what a job wrote).</summary>
    Public Function Zapytanie(Sql As String) As ADODB.Recordset
        Dim Cn As New ADODB.Connection
        Cn.Open(DS3000.Zmienne_publiczne.string_bazy)
        Dim Rs As New ADODB.Recordset
        Rs.Open(Sql, Cn, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockOptimistic)
        Return Rs
    End Function

    ''' <summary>Adds one row to the table: field name, value, field name, value, ...</summary>
    Public Sub Dodaj(Tabela As String, ParamArray Pola() As String)
        Dim Rs = Zapytanie("SELECT * FROM " & Tabela)
        Rs.AddNew()
        For i = 0 To Pola.Length - 1 Step 2
            Rs.Fields(Pola(i)).Value = Pola(i + 1)
        Next
        Rs.Update()
        Rs.Close()
    End Sub

    ''' <summary>The words, with their places in points, of the PDFs printed since Od in cups-pdf's
    ''' folder (~/PDF of the user in passwd).</summary>
    Public Function Wydrukowane(Od As Date) As String
        Dim Dom As String = File.ReadAllLines("/etc/passwd").Select(Function(l) l.Split(":"c)).First(Function(p) p(0) = Environment.UserName)(5)
        Dim Tekst As String = ""
        If Not Directory.Exists(Dom & "/PDF") Then Return Tekst
        For Each Pdf In Directory.GetFiles(Dom & "/PDF", "*.pdf").Where(Function(x) File.GetLastWriteTime(x) >= Od)
            Using p = Process.Start(New ProcessStartInfo("pdftotext", "-bbox """ & Pdf & """ -") With {.UseShellExecute = False, .RedirectStandardOutput = True, .RedirectStandardError = True, .StandardOutputEncoding = Text.Encoding.UTF8})
                Tekst &= p.StandardOutput.ReadToEnd()
                p.WaitForExit()
            End Using
        Next
        Return Tekst
    End Function
    ''' <summary>Where the word stands (x, y in points) and its width on a page printed since Od;
    ''' waits up to 30 s for the printer.</summary>
    Public Function Miejsce_na_wydruku(Od As Date, Slowo As String) As Double()
        Dim m As Text.RegularExpressions.Match = Nothing
        Czekaj(Function()
                   m = Text.RegularExpressions.Regex.Match(Wydrukowane(Od), "<word xMin=""([0-9.]+)"" yMin=""([0-9.]+)"" xMax=""([0-9.]+)""[^>]*>" & Slowo & "<")
                   Return m.Success
               End Function, 30000)
        Return {Val(m.Groups(1).Value), Val(m.Groups(2).Value), Val(m.Groups(3).Value) - Val(m.Groups(1).Value)}
    End Function
End Module

''' <summary>
''' Answers every MsgBox and InputBox that opens while it lives: a box with one button gets it, a
''' Yes/No box and an InputBox take the next answer given (DialogResult or text; none: No/Cancel).
''' </summary>
Public Class Dialogi
    Implements IDisposable
    Public ReadOnly Komunikaty As New List(Of String)
    Private ReadOnly Odpowiedzi As New Queue(Of Object)
    Private ReadOnly Zegar As New Timer With {.Interval = 100}

    Public Sub New(ParamArray Odp() As Object)
        For Each o In Odp
            Odpowiedzi.Enqueue(o)
        Next
        AddHandler Zegar.Tick, AddressOf Tik
        Zegar.Start()
    End Sub

    Private Sub Tik(sender As Object, e As EventArgs)
        For Each f As Form In Application.OpenForms.Cast(Of Form).ToList()
            If f.GetType().FullName = "System.Windows.Forms.MessageBox+MessageBoxForm" Then
                If f.Tag IsNot Nothing Then Continue For
                f.Tag = "odp"
                Komunikaty.Add(CStr(f.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(f)))
                Dim Przyciski = f.Controls.OfType(Of Button)().ToList()
                If Przyciski.Count = 1 Then
                    Przyciski(0).PerformClick()
                ElseIf Odpowiedzi.Count > 0 Then
                    f.DialogResult = CType(Odpowiedzi.Dequeue(), DialogResult)
                Else
                    f.DialogResult = DialogResult.No
                End If
            ElseIf f.GetType() Is GetType(Form) AndAlso f.Controls.OfType(Of TextBox)().Any() AndAlso f.Tag Is Nothing Then
                f.Tag = "odp"
                Komunikaty.Add(f.Text)
                If Odpowiedzi.Count > 0 Then
                    f.Controls.OfType(Of TextBox)().First().Text = CStr(Odpowiedzi.Dequeue())
                    f.DialogResult = DialogResult.OK
                Else
                    f.DialogResult = DialogResult.Cancel
                End If
            End If
        Next
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Zegar.Stop()
        Zegar.Dispose()
    End Sub
End Class

''' <summary>
''' A serial line named Nazwa ("COM3") in the working directory, made by socat, with the reader
''' stand-in (stubs/Czytnik) on its far end (Nazwa.dev): a card reader, or the controller that
''' Aktywacja programs on PortUSB. Przyloz presents a card to the next read; Wypisane holds the
''' stand-in's output lines (e.g. "zapisana linia 0 adres 0: karta ..."). Dispose stops both.
''' </summary>
Public Class Czytnik
    Implements IDisposable
    Public ReadOnly Wypisane As New List(Of String)
    Private ReadOnly Socat, Stanowisko As Process

    Public Sub New(Nazwa As String)
        Socat = Process.Start(New ProcessStartInfo("socat", $"pty,raw,echo=0,link={Nazwa} pty,raw,echo=0,link={Nazwa}.dev") With {.UseShellExecute = False})
        Czekaj(Function() File.Exists(Nazwa) AndAlso File.Exists(Nazwa & ".dev"), 5000)
        Stanowisko = Process.Start(New ProcessStartInfo("mono", $"""{Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Czytnik.exe")}"" {Nazwa}.dev") With {
            .UseShellExecute = False, .RedirectStandardInput = True, .RedirectStandardOutput = True})
        AddHandler Stanowisko.OutputDataReceived, Sub(s, e)
                                                      If e.Data IsNot Nothing Then SyncLock Wypisane : Wypisane.Add(e.Data) : End SyncLock
                                                  End Sub
        Stanowisko.BeginOutputReadLine()
        Czekaj(Function() Ile("gotowy") = 1, 10000)
    End Sub

    ''' <summary>Presents the card (8 hex digits) and returns once the stand-in holds it.</summary>
    Public Sub Przyloz(Karta As String)
        Dim Bylo As Integer = Ile("karta " & Karta.ToUpper())
        Stanowisko.StandardInput.WriteLine(Karta)
        Czekaj(Function() Ile("karta " & Karta.ToUpper()) > Bylo, 5000)
    End Sub

    Private Function Ile(Wiersz As String) As Integer
        SyncLock Wypisane
            Return Wypisane.Where(Function(w) w = Wiersz).Count()
        End SyncLock
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        For Each p In {Stanowisko, Socat}
            p.Kill()
            p.WaitForExit()
        Next
    End Sub
End Class

''' <summary>
''' The common dialogs (Open, Print, Font) that ShowDialog opens: found among the open forms and
''' answered through their own controls, e.g. from W_trakcie.
''' </summary>
Public Module Okna_dialogowe
    Public Function Okno_dialogowe() As Form
        Return Application.OpenForms.Cast(Of Form)().Last(Function(f) f.GetType().FullName = "System.Windows.Forms.CommonDialog+DialogForm")
    End Function

    ''' <summary>Clicks the button with the given text (e.g. "OK", "Open", "Cancel").</summary>
    Public Sub Kliknij(Okno As Form, Przycisk As String)
        Okno.Controls.OfType(Of Button)().First(Function(b) b.Text = Przycisk).PerformClick()
    End Sub

    ''' <summary>Selects row Wiersz of a grid and clicks it, as a user's click on that row does.</summary>
    Public Sub Kliknij(Siatka As DataGridView, Wiersz As Integer)
        Siatka.CurrentCell = Siatka.Rows(Wiersz).Cells(0)
        GetType(Control).GetMethod("OnClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(Siatka, {EventArgs.Empty})
    End Sub
End Module

''' <summary>
''' A controller stand-in (stubs/Sterownik) run as its own process for one test:
''' New Sterownik("127.0.0.2", "C0", events...) starts it on that address, port 1007, playing that
''' type, with the events given as lines of its events file ("card yyyy-MM-dd HH:mm door status");
''' Wydruk is what it printed ("&lt;- " request and "-&gt; " reply in hex, "zegar ..." after a clock
''' setting); Zapytania("B0") the requests with that command byte; Zatrzymaj stops it (so does
''' Dispose). Linia(...) adds the gate row that points a line at it.
''' </summary>
Public Class Sterownik
    Implements IDisposable
    Public ReadOnly Adres As String
    Private ReadOnly Proces As Process
    Private ReadOnly Tekst As New Text.StringBuilder
    Private Cisza As Net.Sockets.UdpClient

    Public Sub New(Adres As String, Typ As String, ParamArray Zdarzenia() As String)
        Me.Adres = Adres
        Dim Plik = Path.GetFullPath("zdarzenia-" & Adres & ".txt")
        File.WriteAllLines(Plik, Zdarzenia)
        Dim Exe = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Sterownik.exe")
        Proces = New Process With {.StartInfo = New ProcessStartInfo("mono", $"""{Exe}"" {Adres} {Typ} ""{Plik}""") With {.UseShellExecute = False, .RedirectStandardOutput = True}}
        AddHandler Proces.OutputDataReceived, Sub(s, e)
                                                  SyncLock Tekst
                                                      Tekst.AppendLine(e.Data)
                                                  End SyncLock
                                              End Sub
        Proces.Start()
        Proces.BeginOutputReadLine()
        Czekaj(Function() Wydruk.StartsWith("Sterownik"))
    End Sub

    Public ReadOnly Property Wydruk As String
        Get
            SyncLock Tekst
                Return Tekst.ToString()
            End SyncLock
        End Get
    End Property

    Public Function Zapytania(Polecenie As String) As List(Of String)
        Return Wydruk.Split({vbLf, vbCr}, StringSplitOptions.RemoveEmptyEntries).Where(Function(l) l.StartsWith("<- EB") AndAlso l.Substring(7, 2) = Polecenie).Select(Function(l) l.Substring(3)).ToList()
    End Function

    ''' <summary>Adds gate row Num with this stand-in's address (LAN, the given Typ) and the
    ''' person column L&lt;Num&gt; in zaloga, as Konfiguracja's "Dodaj linię" and test leave them.</summary>
    Public Sub Linia(Num As Integer, Typ As String, Optional Nazwa As String = "Brama")
        Dim Rs = Zapytanie("SELECT * FROM gate")
        Rs.AddNew()
        Rs.Fields("Num").Value = CStr(Num) : Rs.Fields("Nazwa").Value = Nazwa : Rs.Fields("Typ").Value = Typ
        Rs.Fields("Transmisja").Value = "LAN" : Rs.Fields("Adres").Value = Adres
        Rs.Update()
        Rs.ActiveConnection.Execute("ALTER TABLE zaloga ADD L" & Num & " NVarChar(8) NULL")
    End Sub

    Public Sub Zatrzymaj()
        If Not Proces.HasExited Then Proces.Kill()
        Proces.WaitForExit()
        ' A stopped controller answers nothing. On loopback the program's own socket would get its
        ' request back, so a silent socket keeps the address until Dispose.
        If Cisza Is Nothing Then
            Cisza = New Net.Sockets.UdpClient()
            Cisza.Client.SetSocketOption(Net.Sockets.SocketOptionLevel.Socket, Net.Sockets.SocketOptionName.ReuseAddress, True)
            Cisza.Client.Bind(New Net.IPEndPoint(Net.IPAddress.Parse(Adres), 1007))
        End If
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Zatrzymaj()
        Cisza.Close()
    End Sub
End Class

Public Module Warunki
    ''' <summary>Runs the action at the first timer tick (every 100 ms, also inside a modal dialog) at
    ''' which the condition holds, or after 20 s.</summary>
    Public Sub Gdy(Warunek As Func(Of Boolean), Akcja As Action, Optional Koniec As Date = Nothing)
        If Koniec = Nothing Then Koniec = Now.AddSeconds(20)
        W_trakcie(Sub()
                      If Warunek() OrElse Now > Koniec Then Akcja() Else Gdy(Warunek, Akcja, Koniec)
                  End Sub, 100)
    End Sub
End Module

''' <summary>Closes the forms a test left open (Start too, after a failure), so that the next
''' test's start-up runs afresh.</summary>
Public MustInherit Class Zamykanie_okien
    Implements IDisposable

    Public Sub Dispose() Implements IDisposable.Dispose
        For Each f In Application.OpenForms.Cast(Of Form).ToList()
            f.Close()
        Next
    End Sub
End Class
