' Prepares the start form on load: places both frames at the corner, fixes the program kind and
' version, fills the shared settings in Zmienne_publiczne for that kind, and warns when Windows
' text scaling is enlarged. Enabling Timer_otwieranie_formy is the final step.
Imports Microsoft.Win32
Partial Public Class Start
    Inherits System.Windows.Forms.Form

    Private Sub Start_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        ' Any failing step, such as a missing Desktop registry key leaving Klucz as Nothing, is
        ' skipped and loading goes on, so the timer still gets enabled.
        On Error Resume Next
        RamkaSecure.Location = New Point(0, 0)
        RamkaPIN.Location = New Point(0, 0)
        Zmienne_publiczne.Jaki_Rodzaj_programu = "DEMO"
        ' This overwrites the previous value, so the kind is "MDB" and the MDB branch below runs.
        Zmienne_publiczne.Jaki_Rodzaj_programu = "MDB"
        Zmienne_publiczne.Nazwa_programu = "DS3000"
        WersjaProgramu = "20170101"
        NapisWersja.Text = "wersja: " + WersjaProgramu + WersjaProgramuOpcja

        ' Only the SQL branch changes the NapisRodzaj label, and the DEMO branch sets just
        ' RodzajBaz.
        If Zmienne_publiczne.Jaki_Rodzaj_programu = "DEMO" Then
            Zmienne_publiczne.RodzajBaz = "MDB"
        ElseIf Zmienne_publiczne.Jaki_Rodzaj_programu = "MDB" Then
            RodzajProgramu = "44"
            Zmienne_publiczne.RodzajBaz = "MDB"
            Zmienne_publiczne.RodzajWersja = "pelna"
            Zmienne_publiczne.RodzajStanowisk = "jednostanowiskowy"
            Zmienne_publiczne.RodzajOsob = "dowolna"
            Zmienne_publiczne.RodzajPrzejsc = "dowolna"
        ElseIf Zmienne_publiczne.Jaki_Rodzaj_programu = "SQL" Then
            RodzajProgramu = "51"
            Zmienne_publiczne.RodzajBaz = "SQL"
            Zmienne_publiczne.RodzajWersja = "pelna"
            Zmienne_publiczne.RodzajStanowisk = "sieciowy"
            Zmienne_publiczne.RodzajOsob = "dowolna"
            Zmienne_publiczne.RodzajPrzejsc = "dowolna"
            NapisRodzaj.Text = "DS3000_SQL"
            NapisRodzaj.Location = New Point(450, 520)
            NapisRodzaj.Size = New Point(550, 105)
        End If

        'Pod Win7 - tradycyjne Windows - na podzespoły Windows.Klient-URUCHAMIANIE-Ustawienia ekranu zmienić na małe czcionki
        Dim Klucz As RegistryKey
        Dim Wartosc As String
        Klucz = Registry.CurrentUser.OpenSubKey("Control Panel\Desktop\", False)
        Wartosc = Klucz.GetValue("LogPixels")
        Klucz.Close()
        ' A value of 96 means 100% scaling and shows nothing, while 120 or 144 (125% or 150%)
        ' shows the warning. Any other value also passes silently.
        If Wartosc = "96" Then
        ElseIf Wartosc = "120" Or Wartosc = "144" Then
            MsgBox("Komputer ma ustawioną funkcję wyświetlania powiększonych znaków" & vbCrLf & "dane w tabelach nie będą prawidłowo wyświetlane" & vbCrLf & vbCrLf & "   1.  Proszę zamknąć program" & vbCrLf & "   2.  Wcisnąć prawy przycisk myszy" & vbCrLf & "   3.  Wybrać funkcję Personalizuj" & vbCrLf & "   4.  Następnie funkcję Ekran" & vbCrLf & "   5.  Zaznaczyć 100%", MsgBoxStyle.Information, "Zalvanix")
        End If

        ' Enabled last, after every shared setting above is filled in.
        Timer_otwieranie_formy.Enabled = True
    End Sub
End Class
