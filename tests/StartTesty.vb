''' <summary>
''' Runs the Start form's start-up on fresh directories and checks the folders and tables it builds.
''' It also checks how its login frame accepts a PIN or a surname with a PIN, how a default PIN must
''' be replaced, and which form each menu button opens. Most tests run Uruchom once so the tables
''' exist, add people through Osoba, and then start again through Z_logowaniem. That helper turns
''' the login timer off and closes the form even after a failed check. The Osoby module at the end
''' also serves PinKodTesty with Osoba, Wiersz and Klawisz.
''' </summary>
Public Class StartTesty
    <Fact>
    Public Sub Start_tworzy_foldery_i_tabele_i_otwiera_menu()
        NowyKatalog()
        Using d As New Dialogi()
            Dim f = Uruchom()
            For Each Folder In {"Foto", "TLO", "DS3000", "Rptxt", "Fotorejestracja", "Online"}
                Assert.True(Directory.Exists("C:\Zalvanix/" & Folder), Folder)
            Next
            ' The start-up fills foto with 17 rows.
            Assert.Equal(17, Zapytanie("SELECT * FROM foto").RecordCount)
            For Each Tabela In {"gate", "info", "zaloga", "raport", "dzial"}
                ' State 1 is ADO's adStateOpen, so each query on these tables opened.
                Assert.Equal(1, Zapytanie("SELECT * FROM " & Tabela).State)
            Next
            ' The start-up removes the marker file that NowyKatalog wrote.
            Assert.False(File.Exists("C:\Zalvanix/DS3000/tworzenie_baz.txt"))
            ' On an empty zaloga the login frame stays hidden, unlike the restarts below that
            ' follow Osoba calls.
            Assert.False(f.RamkaPIN.Visible)
            Assert.Empty(d.Komunikaty)
            f.Close()
        End Using
    End Sub

    <Fact>
    Public Sub Drugi_start_uzupelnia_tabele_i_pokazuje_ramke_logowania_z_nazwiskiem()
        NowyKatalog()
        Uruchom().Close()
        Dim Cn As New ADODB.Connection
        Cn.Open(DS3000.Zmienne_publiczne.string_bazy)
        ' With KD dropped, the second start-up must add it back, filled with "tak" (checked at
        ' 445).
        Cn.Execute("ALTER TABLE zaloga DROP COLUMN KD")
        Cn.Close()
        Osoba("Kowalski", "0", "8884")
        Dim Rs = Zapytanie("gate")
        ' A gate row with Num 2 makes the second start-up add a column L2 to zaloga.
        Rs.AddNew() : Rs.Fields("Num").Value = "2" : Rs.Update()
        Rs = Zapytanie("info")
        ' The Logowanie row set to nazwiskoPIN makes the frame show the surname box as well.
        Rs.AddNew() : Rs.Fields("Opis").Value = "Logowanie" : Rs.Fields("Opis_A").Value = "nazwiskoPIN" : Rs.Update()
        Z_logowaniem(Sub(f)
                         Rs = Zapytanie("zaloga")
                         Assert.Equal("tak", Rs.Fields("KD").Value)
                         Assert.Equal("L2", Rs.Fields("L2").Name)
                         Assert.True(f.RamkaPIN.Visible)
                         Assert.True(f.Text_Nazwisko.Visible)
                         Assert.True(f.TimerPinKod.Enabled)
                     End Sub)
    End Sub

    <Fact>
    Public Sub Logowanie_PIN_Enterem_blokuje_klawisze_wedlug_statusu()
        NowyKatalog()
        Uruchom().Close()
        Osoba("Kowalski", "0", "8884")
        Osoba("Nowak", "1", "8327")
        Z_logowaniem(Sub(f)
                         Using d As New Dialogi()
                             f.TextPin.Text = "123"
                             f.Klawisz_Czytaj_Pin.PerformClick()
                             Czekaj(Function() d.Komunikaty.Count = 1)
                             ' A three-character PIN is refused before any lookup.
                             Assert.Equal("Proszę wpisać PIN - minimum 4 znaki", d.Komunikaty(0))
                         End Using
                         f.TextPin.Text = "9999"
                         f.Klawisz_Czytaj_Pin.PerformClick()
                         ' 9999 matches no one, so the frame stays and the label shows no name.
                         Assert.True(f.RamkaPIN.Visible)
                         Assert.Equal("zalogowany:", f.NapisZalogowany.Text)
                         f.TextPin.Text = "8327"
                         ' Enter, raised through Klawisz, logs in like the button does. Nowak's
                         ' level 1 disables Konfiguracja but leaves Karty enabled.
                         Klawisz(f, Keys.Return)
                         Assert.Equal("zalogowany: Nowak Jan", f.NapisZalogowany.Text)
                         Assert.False(f.RamkaPIN.Visible)
                         Assert.False(f.TimerPinKod.Enabled)
                         Assert.False(f.Klawisz_Konfiguracja.Enabled)
                         Assert.True(f.Klawisz_Karty.Enabled)
                     End Sub)
    End Sub

    <Fact>
    Public Sub Logowanie_nazwiskiem_i_PIN_wymaga_trzech_liter_i_pasujacej_pary()
        NowyKatalog()
        Uruchom().Close()
        Osoba("Kowalski", "0", "8884")
        Osoba("Nowak", "4", "8327")
        Dim Rs = Zapytanie("info")
        Rs.AddNew() : Rs.Fields("Opis").Value = "Logowanie" : Rs.Fields("Opis_A").Value = "nazwiskoPIN" : Rs.Update()
        Z_logowaniem(Sub(f)
                         f.TextPin.Text = "8327"
                         Using d As New Dialogi()
                             f.Text_Nazwisko.Text = "No"
                             f.Klawisz_Czytaj_Pin.PerformClick()
                             Czekaj(Function() d.Komunikaty.Count = 1)
                             ' The two-letter surname "No" is refused.
                             Assert.Equal("Pole nazwisko musi zawierać minimum 3 znaki", d.Komunikaty(0))
                         End Using
                         f.Text_Nazwisko.Text = "Kow"
                         ' "Kow" with Nowak's PIN 8327 is not a matching pair, so the frame stays.
                         f.Klawisz_Czytaj_Pin.PerformClick()
                         Assert.True(f.RamkaPIN.Visible)
                         f.Text_Nazwisko.Text = "now"
                         ' Lowercase "now" with 8327 matches Nowak.
                         f.Klawisz_Czytaj_Pin.PerformClick()
                         Assert.Equal("zalogowany: Nowak Jan", f.NapisZalogowany.Text)
                         ' Level 4 also disables Pin and Karty, not only Konfiguracja.
                         Assert.False(f.Klawisz_Pin.Enabled)
                         Assert.False(f.Klawisz_Konfiguracja.Enabled)
                         Assert.False(f.Klawisz_Karty.Enabled)
                     End Sub)
    End Sub

    <Fact>
    Public Sub Domyslny_PIN_trzeba_zmienic_na_nowy_niepowtarzalny()
        NowyKatalog()
        Uruchom().Close()
        Osoba("Kowalski", "0", "8884")
        Dim Lp = Osoba("Nowak", "1", "")
        Dim Rs = Wiersz("zaloga", Lp)
        ' Nowak gets the hash of 1000 + Lp as PIN, e.g. 1002 for Lp 2, which the login treats as a
        ' default PIN to replace.
        Rs.Fields("PinKod").Value = DS3000.Zmienne_publiczne.SzyfrowaniePin(1000 + Lp) : Rs.Update()
        Z_logowaniem(Sub(f)
                         f.TextPin.Text = CStr(1000 + Lp)
                         f.Klawisz_Czytaj_Pin.PerformClick()
                         ' The default PIN opens the new-PIN frame instead of logging in.
                         Assert.True(f.RamkaNowyPin.Visible)
                         Assert.False(f.RamkaPIN.Visible)
                         Using d As New Dialogi()
                             ' The pairs give, in order: a mismatch, a PIN already used by
                             ' Kowalski, one too short, and then 4321, which saves without a
                             ' message.
                             For Each Para In {({"5555", "5556"}), ({"8884", "8884"}), ({"12", "12"}), ({"4321", "4321"})}
                                 f.TextNowyPin.Text = Para(0)
                                 f.TextPowtorzPin.Text = Para(1)
                                 f.Klawisz_Zapisz_Pin.PerformClick()
                             Next
                             Assert.Equal({"Kod i powtórzenie są różne", "Pin powtarza się, proszę wprowadzić inny", "Proszę wpisać PIN - minimum 4 znaki"}, d.Komunikaty)
                         End Using
                         Assert.Equal(DS3000.Zmienne_publiczne.SzyfrowaniePin("4321"), Wiersz("zaloga", Lp).Fields("PinKod").Value)
                         Assert.Equal("zalogowany: Nowak Jan", f.NapisZalogowany.Text)
                         Assert.False(f.RamkaNowyPin.Visible)
                         Assert.False(f.Klawisz_Konfiguracja.Enabled)
                     End Sub)
    End Sub

    <Fact>
    Public Sub Klawisze_menu_otwieraja_swoje_formy()
        NowyKatalog()
        Using d As New Dialogi()
            Dim f = Uruchom()
            Dim Formy As New Dictionary(Of Button, String) From {{f.Klawisz_Karty, "Karty"}, {f.Klawisz_Zdarzenia, "Zdarzenia"},
                {f.Klawisz_Lista_obecnosci, "Lista_obecnosci"}, {f.Klawisz_Otworz, "Otworz"}, {f.Klawisz_Archiwum, "Archiwum"},
                {f.Klawisz_Pin, "PinKod"}, {f.Klawisz_Konfiguracja, "Konfiguracja"}}
            For Each Para In Formy
                Dim Pokazana As String = ""
                ' The timer fires inside the modal loop that PerformClick enters. It records the
                ' last modal form's name, adding " (niewidoczna)" if that form is hidden, and
                ' closes it so the click returns. With no modal form open, Pokazana stays "" and
                ' the assertion fails.
                W_trakcie(Sub()
                              Dim Okno = Application.OpenForms.Cast(Of Form).LastOrDefault(Function(o) o.Modal)
                              If Okno Is Nothing Then Return
                              Pokazana = Okno.Name & If(Okno.Visible, "", " (niewidoczna)")
                              Okno.Close()
                          End Sub, 1500)
                Para.Key.PerformClick()
                Assert.Equal(Para.Value, Pokazana)
            Next
            f.Close()
        End Using
    End Sub

    ''' <summary>Starts the program on the test's database and runs the checks while the login
    ''' frame's 30-second timer can't end the test run.</summary>
    Private Sub Z_logowaniem(Sprawdz As Action(Of DS3000.Start))
        Dim f = Uruchom()
        Try
            Sprawdz(f)
        Finally
            ' Turned off before Close so its 30-second tick cannot fire during the test run.
            f.TimerPinKod.Enabled = False
            f.Close()
        End Try
    End Sub
End Class

Friend Module Osoby
    ''' <summary>Adds a person as the card screen leaves one (first name Jan, no department, card
    ''' number from Lp, Przepustki "nie") with the given access level and PIN; returns the Lp.</summary>
    Friend Function Osoba(Nazwisko As String, Status As String, Pin As String) As Integer
        Dim Rs = Zapytanie("zaloga")
        Rs.AddNew()
        Rs.Fields("Nazwisko").Value = Nazwisko
        Rs.Fields("Imie").Value = "Jan"
        Rs.Fields("Dzial").Value = ""
        Rs.Fields("Przepustki").Value = "nie"
        Rs.Fields("PinStatus").Value = Status
        ' An empty Pin leaves PinKod unset, as for Kowalski in PinKodTesty.
        If Pin <> "" Then Rs.Fields("PinKod").Value = DS3000.Zmienne_publiczne.SzyfrowaniePin(Pin)
        ' The first Update assigns the Lp that the card number is built from, e.g. Lp 1 gives
        ' NumKarty "00000001". A second Update then saves that number.
        Rs.Update()
        Dim Lp As Integer = Rs.Fields("Lp").Value
        Rs.Fields("NumKarty").Value = "0000000" & Lp
        Rs.Update()
        Return Lp
    End Function

    ''' <summary>The row of a table with the given Lp.</summary>
    Friend Function Wiersz(Tabela As String, Lp As Integer) As ADODB.Recordset
        Dim Rs = Zapytanie(Tabela)
        ' Walks forward from the first row and leaves the recordset on the match, so callers can
        ' edit it and call Update.
        While Rs.Fields("Lp").Value <> Lp
            Rs.MoveNext()
        End While
        Return Rs
    End Function

    ''' <summary>A key pressed on a form (KeyPreview forms get it before their controls).</summary>
    Friend Sub Klawisz(f As Form, k As Keys)
        ' Invokes the protected OnKeyDown, which raises KeyDown as a real key press would.
        f.GetType().GetMethod("OnKeyDown", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(f, {New KeyEventArgs(k)})
    End Sub
End Module
