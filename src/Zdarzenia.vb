' Declares the designer half of a Windows Forms form: the constructor builds the controls, Dispose
' frees the designer's component container before the base form cleans up, and the fields hold the
' controls and the form's working state. The controls include three radio buttons, a grid with
' seven text columns, a serial port, a timer, open and save dialogs, a progress bar and several
' buttons. Declaring them WithEvents lets handlers elsewhere in the partial class attach through
' Handles clauses. Option Strict Off permits late binding and implicit narrowing conversions,
' which the untyped and Short fields below rely on.
Option Explicit On
Option Strict Off

Imports System.Runtime.InteropServices
Imports ADODB.DataTypeEnum
Imports ADODB.enumOLE
Imports System.Net.Sockets

Imports Microsoft.VisualBasic
Imports System
Imports System.Data.SqlClient
Imports System.ComponentModel

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class Zdarzenia
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' InitializeComponent must run first, because until it assigns them every control field below
    ''' is still Nothing.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Finally block makes the base Dispose run even if disposing the component container
        ' throws.
        Try
            ' When disposing is False the call comes from finalization, so managed objects are
            ' left alone; components stays Nothing if the designer created no container.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents Kiedy_czytanie_2 As System.Windows.Forms.RadioButton
    Friend WithEvents Kiedy_czytanie_1 As System.Windows.Forms.RadioButton
    Friend WithEvents Kiedy_czytanie_0 As System.Windows.Forms.RadioButton
    Friend WithEvents Ramka_analiza As System.Windows.Forms.GroupBox
    Friend WithEvents Rekord_analizowany As System.Windows.Forms.TextBox
    Friend WithEvents Ile_do_analizy As System.Windows.Forms.TextBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    ''' <summary>
    ''' The columns declared just below are the ones placed in this grid.
    ''' </summary>
    Friend WithEvents Parametr As System.Windows.Forms.DataGridView
    Friend WithEvents Linia As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Nazwa As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Status As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Data As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Godzina As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Zdarzen As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Zajeta As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents SaveFileDialog1 As System.Windows.Forms.SaveFileDialog
    Friend WithEvents Timer_online As System.Windows.Forms.Timer
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Klawisz_Sprawdz As System.Windows.Forms.Button
    Friend WithEvents Klawisz_Ustaw_czas As System.Windows.Forms.Button
    Friend WithEvents DoOdczytania As System.Windows.Forms.TextBox
    ''' <summary>
    ''' Because the serial port is declared WithEvents, its events can be handled with Handles
    ''' clauses like those of the visual controls.
    ''' </summary>
    Friend WithEvents SerialPort1 As System.IO.Ports.SerialPort
    Friend WithEvents Odczytanych As System.Windows.Forms.TextBox
    Friend WithEvents txtRekord As System.Windows.Forms.TextBox
    Friend WithEvents Klawisz_Koniec As System.Windows.Forms.Button
    Friend WithEvents Fr_klawisze As System.Windows.Forms.GroupBox
    Friend WithEvents Tasma As System.Windows.Forms.ProgressBar
    Friend WithEvents Pionowa1 As System.Windows.Forms.Button
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents Pionowa As System.Windows.Forms.Button

#Region "Zmienne - i tu sa zdefiniowane a nie w Modul1"
    ''' <summary>
    ''' In VB.NET the As clause applies to every name in the list, so all sixteen are Integer and
    ''' start at 0, and the String lists that follow start as Nothing.
    ''' </summary>
    Private S1, S2, S3, S4, S5, S6, S7, S8, S9, S10, S11, S12, S13, S14, S15, S16 As Integer
    Private Od1A, Od2A, Od3A, Od4A, Od5A, Od6A, Od7A, Od8A, Od9A, Od10A, Od11A, Od12A, Od13A, Od14A, Od15A, Od16A As String
    Private Od17A, Od18A, Od19A, Od20A, Od21A, Od22A, Od23A, Od24A, Od25A As String
    Private Od1, Od2, Od3, Od4, Od5, Od6, Od7, Od8, Od9, Od10, Od11, Od12, Od13, Od14, Od15, Od16 As Integer
    Private Od17, Od18, Od19, Od20, Od21, Od22, Od23, Od24, Od25 As Integer

    ''' <summary>
    ''' Dim at class level declares a Private field, the same as the Private lines around it.
    ''' </summary>
    Dim Przyszlo_LAN As String
    Dim AdresBR, TransmBR, NazwaBR, StatusBR, TypBR, RodzajBR As String
    ''' <summary>
    ''' 999 means no line is selected.
    ''' </summary>
    Dim Ktora As Integer = 999
    ''' <summary>
    ''' 99999 means no record is selected.
    ''' </summary>
    Dim Autonumer As Integer = 99999
    Private Karta, Uprawnienia, Uprawnienia_wjazd As String
    Private AdrHI, AdrLO As Integer
    Private KodDni, KodPom, Koniec As String
    ''' <summary>
    ''' With no As clause this field is Object, so calls on it are late-bound and are resolved only
    ''' at run time.
    ''' </summary>
    Private KartaX
    ''' <summary>
    ''' With default overflow checking, assigning a value outside -32768 to 32767 to these Short
    ''' fields throws an OverflowException.
    ''' </summary>
    Dim Adres_HHI, Adres_HI, Adres_LO, CRC_H, CRC_L, CRC As Short
    Dim Rok, Miesiac, Dzien, Godz, Min As String
    Dim Par_Prz As String
    Dim Par_Max As String ' max
    Dim Par_Rez As String
    Dim Par_Prg As String ' program
    Dim Par_Blo As String ' blokada
    Dim Par_Baj As String ' bajpas
    Dim Nazwa0, Nazwa1, Nazwa2, Nazwa3, Nazwa4, Nazwa5, Nazwa6, Nazwa7 As String
    Dim RodzajCzytnika As String
    Dim CzytnikKart As String
    Dim PortCz As String
    Dim Port As String
    Private PortUSB As String
    Dim Data_akt As String
    Dim Czas_akt As String
    Dim Rok_zegara, Mies_zegara, Dzien_zegara, Godz_zegara, Min_zegara As Integer
    Dim Tydzien As Integer = 0
    Dim CzasStart As Integer
    ''' <summary>
    ''' Unlike Port or Dana, which start as Nothing, this starts as ""; VB's = operator treats the
    ''' two as equal, but calling .Length on Nothing throws.
    ''' </summary>
    Dim Jaka_czynnosc As String = ""
    Dim DataDzisiejsza As String
    Dim RaportZmian As String
    Dim PozycjaBazy As Integer = 0
    Dim PozycjaImpulsowe As Integer = 0
    Dim PozycjaTerminowe As Integer = 0
    Dim PozycjaZablokowane As Integer = 0
    Dim Zdjecie_pionowe, Zdjecie_poziome As String
    Dim Orientacja As String
    Dim Pytanie As String
    Dim Odpow As String
    Dim Dana As String
    Dim Za_ile_odczyt As Integer

    Private NazwaKontrolera As String
    ''' <summary>
    ''' These nine fields start as "x" rather than empty, so a check for an empty name is False
    ''' until they are reassigned.
    ''' </summary>
    Private NazwaGS0 As String = "x"
    Private NazwaGS1 As String = "x"
    Private NazwaGS2 As String = "x"
    Private NazwaGS3 As String = "x"
    Private NazwaGS4 As String = "x"
    Private NazwaGS5 As String = "x"
    Private NazwaGS6 As String = "x"
    Private NazwaGS7 As String = "x"
    Private RodzajGS As String = "x"
    ''' <summary>
    ''' These start as "", so string methods can be called on them before any assignment without
    ''' throwing.
    ''' </summary>
    Private Scieszka_Pliku_do_pobrania As String = ""
    Private Blad_Odczytu_Danych As String = ""
    Private Wcisniety_Koniec As String = ""
    Private LiczbaCCITTdoPoliczenia As String = ""
#End Region


End Class
