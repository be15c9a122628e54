' Defines the Start form's constructor, its disposal of designer components, and form-level
' fields, which start at their type defaults unless given an explicit starting value.
Imports System.Threading
Imports System.Runtime.InteropServices

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class Start
    Inherits System.Windows.Forms.Form

    Public Sub New()
        InitializeComponent()
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Finally makes the base Dispose run even if disposing the components throws.
        Try
            ' Components are released only on an explicit Dispose call, and only when the
            ' container was created.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer


    ''' <summary>
    ''' Starts as an empty string rather than Nothing.
    ''' </summary>
    Dim sxx As String = ""
    Dim CzasStart As Integer

    Dim KartaX As String
    Dim Port As String
    Dim PortCz As String
    Dim CzasPin As Integer
    Dim Czy_bazaSQL_otwarta As String
    Dim Czy_tabelaSQL_otwarta As String
    Dim Autonumer As String
    Dim KodTymczasowy As String

    ''' <summary>
    ''' These sixteen Integer fields all start at zero.
    ''' </summary>
    Dim S1 As Integer
    Dim S2 As Integer
    Dim S3 As Integer
    Dim S4 As Integer
    Dim S5 As Integer
    Dim S6 As Integer
    Dim S7 As Integer
    Dim S8 As Integer
    Dim S9 As Integer
    Dim S10 As Integer
    Dim S11 As Integer
    Dim S12 As Integer
    Dim S13 As Integer
    Dim S14 As Integer
    Dim S15 As Integer
    Dim S16 As Integer
    Dim CRC_H As Short
    Dim CRC_L As Short

    Dim Elarminit As String

    Dim RodzajProgramu As String
    Dim WersjaProgramu As String
    Dim WersjaProgramuOpcja As String = ""

    Dim Komunikat_int As String = ""

    ''' <summary>
    ''' In VB.NET the single As String applies to all four names.
    ''' </summary>
    Dim Dana, Znak, Kd, Kdd As String
    ''' <summary>
    ''' Holds "tylkoPIN" until something assigns another value.
    ''' </summary>
    Dim SposobLogowania As String = "tylkoPIN"

End Class
