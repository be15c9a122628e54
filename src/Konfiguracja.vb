' Defines part of a Windows Forms form class, holding its control references, its per-instance
' state fields and its construction and disposal. The constructor runs InitializeComponent, and
' until something assigns them, every control field declared here stays Nothing. Field
' initialisers run before the constructor body, so the fields given starting values already hold
' them when InitializeComponent runs. Dispose releases the components container and then always
' defers to the base form's own disposal.
Option Explicit On
Imports System.Threading
Imports System.ComponentModel
Imports Microsoft.VisualBasic
Imports System.Runtime.InteropServices
Imports System.IO.Ports

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class Konfiguracja
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Try/Finally guarantees MyBase.Dispose still runs if disposing the container throws, so
        ' the form's own resources are released either way.
        Try
            ' When disposing is False the call comes from finalization, where other managed
            ' objects must not be touched. The Nothing check covers a form whose container was
            ' never created.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            ' Passes the same flag upward so the base form applies the same
            ' managed-versus-finalizer distinction.
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents fields let any handler declared with a Handles clause on them be wired
    ''' automatically when the field is assigned. Assigning a different control moves the handlers
    ''' to the new instance.
    ''' </summary>
    Friend WithEvents DS2401_przekazniki As System.Windows.Forms.CheckBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents DS2401_wyswietlanie As System.Windows.Forms.ComboBox
    Friend WithEvents DS2401_kasowanie_kart As System.Windows.Forms.Button
    Friend WithEvents cboPort As System.Windows.Forms.ComboBox
    Friend WithEvents ramka_zdarzenia_odczytuje As System.Windows.Forms.GroupBox
    Friend WithEvents zdarzenia_RCP As System.Windows.Forms.RadioButton
    Friend WithEvents zdarzenia_Rcp_Txt As System.Windows.Forms.RadioButton
    Friend WithEvents zdarzenia_DS3000 As System.Windows.Forms.RadioButton
    Friend WithEvents txt_zdarzenia_odczytuje As System.Windows.Forms.Label
    Friend WithEvents ch_Linia_zablokowana As System.Windows.Forms.CheckBox
    Friend WithEvents Klawisz_usun_nazwe_serwera As System.Windows.Forms.Button
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents Do_dnia As System.Windows.Forms.DateTimePicker
    Friend WithEvents Klawisz_Usun_raporty As System.Windows.Forms.Button
    Friend WithEvents Klawisz_Export_XLS As System.Windows.Forms.Button
    Friend WithEvents cboWejscie As System.Windows.Forms.ComboBox
    Friend WithEvents cboWyjscie As System.Windows.Forms.ComboBox
    Friend WithEvents NapisWejscie As System.Windows.Forms.Label
    Friend WithEvents NapisWyjscie As System.Windows.Forms.Label
    Friend WithEvents AktywacjaUSB As System.Windows.Forms.RadioButton
    Friend WithEvents AktywacjaWyl As System.Windows.Forms.RadioButton
    Friend WithEvents Klawisz_Aktywuj As System.Windows.Forms.Button
    Friend WithEvents Ramka_aktywacja_kart As System.Windows.Forms.GroupBox
    Friend WithEvents boxInformacja As System.Windows.Forms.TextBox
    Friend WithEvents Frame2440 As System.Windows.Forms.GroupBox
    Friend WithEvents ramka_PIN_2440 As System.Windows.Forms.GroupBox
    ''' <summary>
    ''' The four PIN text boxes, suffixed 0 to 3, pair by suffix with the DS2440Ln0 to DS2440Ln3
    ''' boxes declared below.
    ''' </summary>
    Friend WithEvents DS2440Ln3pin As System.Windows.Forms.TextBox
    Friend WithEvents DS2440Ln2pin As System.Windows.Forms.TextBox
    Friend WithEvents DS2440Ln1pin As System.Windows.Forms.TextBox
    Friend WithEvents DS2440Ln0pin As System.Windows.Forms.TextBox
    Friend WithEvents Label45 As System.Windows.Forms.Label
    Friend WithEvents DS2440_przek As System.Windows.Forms.ComboBox
    Friend WithEvents ramka_2440_przejscia As System.Windows.Forms.GroupBox
    Friend WithEvents Label36 As System.Windows.Forms.Label
    Friend WithEvents Label37 As System.Windows.Forms.Label
    Friend WithEvents Label38 As System.Windows.Forms.Label
    Friend WithEvents Label39 As System.Windows.Forms.Label
    Friend WithEvents DS2440Ln3 As System.Windows.Forms.TextBox
    Friend WithEvents DS2440Ln2 As System.Windows.Forms.TextBox
    Friend WithEvents DS2440Ln1 As System.Windows.Forms.TextBox
    Friend WithEvents DS2440Ln0 As System.Windows.Forms.TextBox
    Friend WithEvents DS2440_kasowanie_kart As System.Windows.Forms.Button
    Friend WithEvents DS2440_kasowanie_zdarzen As System.Windows.Forms.Button

    ''' <summary>
    ''' S1 to S16 are sixteen Integer fields with no initialiser, so each starts at 0 until
    ''' assigned.
    ''' </summary>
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
    ''' <summary>
    ''' Od1A to Od25A have no initialiser and start as Nothing, not "". VB's = operator treats
    ''' Nothing and "" as equal, but calling an instance member such as Length on Nothing throws
    ''' NullReferenceException.
    ''' </summary>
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
    ''' <summary>
    ''' Od1 to Od25 are twenty-five Integer fields, one per Od1A to Od25A string by number, each
    ''' starting at 0.
    ''' </summary>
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
    ''' <summary>
    ''' Par1 to Par20 likewise start as Nothing.
    ''' </summary>
    Private Par1 As String
    Private Par2 As String
    Private Par3 As String
    Private Par4 As String
    Private Par5 As String
    Private Par6 As String
    Private Par7 As String
    Private Par8 As String
    Private Par9 As String
    Private Par10 As String
    Private Par11 As String
    Private Par12 As String
    Private Par13 As String
    Private Par14 As String
    Private Par15 As String
    Private Par16 As String
    Private Par17 As String
    Private Par18 As String
    Private Par19 As String
    Private Par20 As String
    Private AdresBR As String
    Private TransmBR As String
    Private NazwaBR As String
    Private StatusBR As String
    Private TypBR As String
    Private Par_Prz As String
    Private Par_Max As String
    Private Par_Rez As String
    Private Par_Prg As String
    Private Par_Blo As String
    Private Par_Baj As String
    Private Nazwa0 As String
    Private Nazwa1 As String
    Private Nazwa2 As String
    Private Nazwa3 As String
    Private Nazwa4 As String
    Private Nazwa5 As String
    Private Nazwa6 As String
    Private Nazwa7 As String
    Private Aktywacja As String
    ''' <summary>
    ''' The field starts at 999. Any code that treats 999 as its starting state relies on this
    ''' initialiser.
    ''' </summary>
    Private Ktora As Integer = 999
    Private RodzajCzytnika As String
    ''' <summary>
    ''' Unlike most string fields here, this one starts as "", so its String members can be called
    ''' before any assignment.
    ''' </summary>
    Private CzytnikKart As String = ""
    Private PortUSB As String
    Private PortCz As String
    Private Port As String
    ''' <summary>
    ''' CRC, CRC_H and CRC_L are signed 16-bit. Assigning an Integer above 32767, for example 65535,
    ''' raises OverflowException under VB's default overflow checking instead of wrapping.
    ''' </summary>
    Private CRC As Short
    Private CRC_H As Short
    Private CRC_L As Short
    Private Rok As String
    Private Miesiac As String
    Private Dzien As String
    Private Godz As String
    Private Min As String
    Private Data_akt As String
    Private Czas_akt As String
    ''' <summary>
    ''' These clock fields are Integers, while Rok to Min above are Strings, so moving a value
    ''' between the two sets needs an explicit conversion.
    ''' </summary>
    Private Rok_zegara As Integer
    Private Mies_zegara As Integer
    Private Dzien_zegara As Integer
    Private Godz_zegara As Integer
    Private Min_zegara As Integer
    Private CzasStart As Integer
    Private Polecenie As String
    Private Przyszlo_LAN As String
    Private KartaX As String = ""
    ''' <summary>
    ''' Starts as "nie", so any comparison against this field before the first assignment sees that
    ''' text, not Nothing or "".
    ''' </summary>
    Private Blad_Odczytu_Danych As String = "nie"
    Private Scieszka_do_XLS As String = ""
    Private LiczbaCCITTdoPoliczenia As String = ""
    ''' <summary>
    ''' The explicit 0 matches the Integer default, so removing the initialiser would not change
    ''' behaviour.
    ''' </summary>
    Private Tydzien As Integer = 0


    ''' <summary>
    ''' VB runs the base Form constructor first and the field initialisers next, so fields such as
    ''' Ktora, CzytnikKart and Blad_Odczytu_Danych already hold their starting values when
    ''' InitializeComponent runs.
    ''' </summary>
    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

    End Sub

End Class
