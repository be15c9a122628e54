<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Karty
    Inherits System.Windows.Forms.Form

    Public Sub New()
        InitializeComponent()
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents Label29 As System.Windows.Forms.Label
    Friend WithEvents Image1 As System.Windows.Forms.PictureBox
    Friend WithEvents edycjaNIP As System.Windows.Forms.TextBox
    Friend WithEvents edycjaAdres As System.Windows.Forms.TextBox
    Friend WithEvents Label28 As System.Windows.Forms.Label
    Friend WithEvents Fr_klawisze As System.Windows.Forms.GroupBox
    Friend WithEvents Label27 As System.Windows.Forms.Label
    Friend WithEvents edycjaMiasto As System.Windows.Forms.TextBox
    Friend WithEvents edycjaPoczta As System.Windows.Forms.TextBox
    Friend WithEvents Label23 As System.Windows.Forms.Label
    Friend WithEvents Parametr As System.Windows.Forms.DataGridView
    Friend WithEvents Label22 As System.Windows.Forms.Label
    Friend WithEvents Label21 As System.Windows.Forms.Label
    Friend WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents edycjaNazwisko As System.Windows.Forms.TextBox
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents edycjaKod As System.Windows.Forms.TextBox
    Friend WithEvents edycjaKarta As System.Windows.Forms.TextBox
    Friend WithEvents edycjaMail As System.Windows.Forms.TextBox
    Friend WithEvents edycjaUwagi As System.Windows.Forms.TextBox
    Friend WithEvents edycjaTelefon As System.Windows.Forms.TextBox
    Friend WithEvents edycjaPesel As System.Windows.Forms.TextBox
    Friend WithEvents Ramka_edycja As System.Windows.Forms.GroupBox
    Friend WithEvents Wpisywany_blad As System.Windows.Forms.TextBox
    Friend WithEvents Wpisywany_rekord As System.Windows.Forms.TextBox
    Friend WithEvents szukajNazwisko As System.Windows.Forms.TextBox
    Friend WithEvents Tasma As System.Windows.Forms.ProgressBar
    Friend WithEvents TabelaZa As System.Windows.Forms.DataGridView
    Friend WithEvents SerialPort1 As System.IO.Ports.SerialPort
    Friend WithEvents Ramka_pomieszczenia As System.Windows.Forms.GroupBox
    Friend WithEvents Pom_7 As System.Windows.Forms.CheckBox
    Friend WithEvents Pom_6 As System.Windows.Forms.CheckBox
    Friend WithEvents Pom_5 As System.Windows.Forms.CheckBox
    Friend WithEvents Pom_4 As System.Windows.Forms.CheckBox
    Friend WithEvents Pom_3 As System.Windows.Forms.CheckBox
    Friend WithEvents Pom_2 As System.Windows.Forms.CheckBox
    Friend WithEvents Pom_1 As System.Windows.Forms.CheckBox
    Friend WithEvents Pom_0 As System.Windows.Forms.CheckBox
    Friend WithEvents Klawisz_Czytaj As System.Windows.Forms.Button
    Friend WithEvents Klawisz_Czytaj_i_Szukaj As System.Windows.Forms.Button
    Friend WithEvents Klawisz_Nowa_pozycja As System.Windows.Forms.Button
    Friend WithEvents Klawisz_Usun_karte As System.Windows.Forms.Button
    Friend WithEvents Klawisz_Sprawdz_karte As System.Windows.Forms.Button
    Friend WithEvents Klawisz_Sprawdz_wykaz As System.Windows.Forms.Button
    Friend WithEvents Klawisz_Wpisz_wykaz As System.Windows.Forms.Button
    Friend WithEvents Klawisz_Edycja As System.Windows.Forms.Button
    Friend WithEvents Klawisz_Koniec As System.Windows.Forms.Button
    Friend WithEvents Klawisz_Szukaj As System.Windows.Forms.Button
    Friend WithEvents Klawisz_Zrezygnuj As System.Windows.Forms.Button
    Friend WithEvents Klawisz_Zapisz As System.Windows.Forms.Button
    Friend WithEvents Timer_otwieranie_formy As System.Windows.Forms.Timer
    Friend WithEvents Klawisz_Druk_karty As System.Windows.Forms.Button
    Friend WithEvents Ramka_tydzien As System.Windows.Forms.GroupBox
    Friend WithEvents Dni_Nd As System.Windows.Forms.CheckBox
    Friend WithEvents Dni_Sb As System.Windows.Forms.CheckBox
    Friend WithEvents Dni_Pt As System.Windows.Forms.CheckBox
    Friend WithEvents Dni_Cz As System.Windows.Forms.CheckBox
    Friend WithEvents Dni_Sr As System.Windows.Forms.CheckBox
    Friend WithEvents Dni_Wt As System.Windows.Forms.CheckBox
    Friend WithEvents Dogodz As System.Windows.Forms.ComboBox
    Friend WithEvents Odgodz As System.Windows.Forms.ComboBox
    Friend WithEvents Dni_Pn As System.Windows.Forms.CheckBox
    Friend WithEvents Pionowa1 As System.Windows.Forms.Button
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents Pionowa As System.Windows.Forms.Button
    Friend WithEvents Klawisz_drukuj As System.Windows.Forms.Button
    Friend WithEvents Label31 As System.Windows.Forms.Label
    Friend WithEvents edycjaStanowisko As System.Windows.Forms.TextBox
    Friend WithEvents Label33 As System.Windows.Forms.Label
    Friend WithEvents PrintDialogTabela As System.Windows.Forms.PrintDialog
    Friend WithEvents PrintDocumentTabela As System.Drawing.Printing.PrintDocument
    Friend WithEvents cboWazna As System.Windows.Forms.ComboBox
    Friend WithEvents edycjaPoprzednia As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Klawisz_Zablokuj_niewazne As System.Windows.Forms.Button
    Friend WithEvents chJednakowe As System.Windows.Forms.CheckBox
    Friend WithEvents Klawisz_Wpisz_karte As System.Windows.Forms.Button
    Friend WithEvents Klawisz_Wyczysc As System.Windows.Forms.Button
    Friend WithEvents edycjaImie As System.Windows.Forms.TextBox
    Friend WithEvents Imie As System.Windows.Forms.Label
    Friend WithEvents Jednakowe1 As System.Windows.Forms.Label
    Friend WithEvents Jednakowe2 As System.Windows.Forms.Label
    Friend WithEvents Klawisz_Pelny_dostep As System.Windows.Forms.Button
    Friend WithEvents Num As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Nazwa As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Status As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Wjazd As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents IloscRekordow As System.Windows.Forms.Label
    Friend WithEvents IloscBledow As System.Windows.Forms.Label
    Friend WithEvents Ramka_Wykaz As GroupBox
    Friend WithEvents Klawisz_4000_kart As Button
    Friend WithEvents GroupBox1 As GroupBox
    Friend WithEvents Klawisz_16000_kart As Button
    Friend WithEvents Reko As TextBox
    Friend WithEvents Klawisz_Export_XLS As Button
    Friend WithEvents edycjaPrzepustki As CheckBox
    Friend WithEvents edycjaRCP As CheckBox
    Friend WithEvents edycjaKD As CheckBox
    Friend WithEvents Label3 As Label
    Friend WithEvents edycjaKodExportu As TextBox
    Friend WithEvents chRCP As CheckBox
    Friend WithEvents chPrzepustki As CheckBox
    Friend WithEvents cboDzial As ComboBox
    Friend WithEvents Label4 As Label
    Friend WithEvents Licznik_wczytywania As GroupBox
    Friend WithEvents NR_REK As Label
    Friend WithEvents Klawisz_8000_kart As Button
    Friend WithEvents Lp As DataGridViewTextBoxColumn
    Friend WithEvents Nazwisko As DataGridViewTextBoxColumn
    Friend WithEvents Firmmm As DataGridViewTextBoxColumn
    Friend WithEvents Ważna As DataGridViewTextBoxColumn
    Friend WithEvents NumKarty As DataGridViewTextBoxColumn
    Friend WithEvents Autonum As DataGridViewTextBoxColumn
    Friend WithEvents chPIN_Zlota_Karta As CheckBox
    Friend WithEvents edycjaIdentyczneText As TextBox
    Friend WithEvents Klawisz_Identyczne_Wpisz As Button
    Private S1 As Integer
    Private S2 As Integer
    Private S3 As Integer
    Private S4 As Integer
    Private S5 As Integer
    Private S6 As Integer
    Private S7 As Integer
    Private S8 As Integer
    Private S9 As Integer
    Private S10 As Integer
    Private S11 As Integer
    Private S12 As Integer
    Private S13 As Integer
    Private S14 As Integer
    Private S15 As Integer
    Private S16 As Integer

    'Zmienne globalne modułu Karty
    Private Od1A As String
    Private Od2A As String
    Private Od3A As String
    Private Od4A As String
    Private Od5A As String
    Private Od6A As String
    Private Od7A As String
    Private Od8A As String
    Private Od9A As String
    Private Od10A As String
    Private Od11A As String
    Private Od12A As String
    Private Od13A As String
    Private Od14A As String
    Private Od15A As String
    Private Od16A As String
    Private Od17A As String
    Private Od18A As String
    Private Od19A As String
    Private Od20A As String
    Private Od21A As String
    Private Od22A As String
    Private Od23A As String
    Private Od24A As String
    Private Od25A As String

    Private Od1 As Integer
    Private Od2 As Integer
    Private Od3 As Integer
    Private Od4 As Integer
    Private Od5 As Integer
    Private Od6 As Integer
    Private Od7 As Integer
    Private Od8 As Integer
    Private Od9 As Integer
    Private Od10 As Integer
    Private Od11 As Integer
    Private Od12 As Integer
    Private Od13 As Integer
    Private Od14 As Integer
    Private Od15 As Integer
    Private Od16 As Integer
    Private Od17 As Integer
    Private Od18 As Integer
    Private Od19 As Integer
    Private Od20 As Integer
    Private Od21 As Integer
    Private Od22 As Integer
    Private Od23 As Integer
    Private Od24 As Integer
    Private Od25 As Integer


    'Dane przesyłane z czytnika
    Private Przyszlo_LAN As String
    Private AdresBR As String
    Private TransmBR As String
    Private NazwaBR As String
    Private StatusBR As String
    Private TypBR As String
    Private RodzajBR As String
    Private Ktora As Integer = 999
    Private Autonumer As Integer = 99999
    Private Karta As String
    Private Uprawnienia As String
    Private AdrHI As Integer
    Private AdrLO As Integer
    Private KodDni As String
    Private KodPom As String
    Private Koniec As String
    Private KartaX
    Private CRC_H As Int16
    Private CRC_L As Int16
    Private Rok As String
    Private Miesiac As String
    Private Dzien As String
    Private Godz As String
    Private Min As String

    'Parametry przesyłane z czytnika
    Private Par_Prz As String
    Private Par_Max As String
    Private Par_Rez As String
    Private Par_Prg As String
    Private Par_Blo As String
    Private Par_Baj As String

    'Nazwy funkcji czytnika
    Private Nazwa0 As String
    Private Nazwa1 As String
    Private Nazwa2 As String
    Private Nazwa3 As String
    Private Nazwa4 As String
    Private Nazwa5 As String
    Private Nazwa6 As String
    Private Nazwa7 As String

    'Rodzaj i port czytnika
    Private RodzajCzytnika As String
    Private CzytnikKart As String
    Private PortCz As String
    Private Port As String              'Port szeregowy COM
    Private PortUSB As String           'Port szeregowy USB
    Private Data_akt As String
    Private Czas_akt As String
    Private Rok_zegara As Integer
    Private Mies_zegara As Integer
    Private Dzien_zegara As Integer
    Private Godz_zegara As Integer
    Private Min_zegara As Integer
    Private CzasStart As Integer

    Private Jaka_czynnosc As String = ""
    Private DataDzisiejsza As String
    Private Zdjecie_pionowe As String
    Private Zdjecie_poziome As String
    Private Zdjecie_pionoweD As String
    Private Zdjecie_poziomeD As String
    Private Orientacja As String
    Private Pytanie As String
    Private Odpow As String
    Private Dana As String
    Private Strona_Wydruku As Integer = 1
    Private Ilosc_rekordow_do_wydrukowania As Integer = 0
    Private NrRecDruk As Integer = 0
    Private Scieszka_do_XLS As String
    Private Blad_Odczytu_Danych As String = ""
    Private Wcisniety_Koniec As String = ""
    Private NumerKartyPrzedZmiana As String = ""
    Private LiczbaCCITTdoPoliczenia As String = ""

End Class
