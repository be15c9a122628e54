' Declares the designer half of a Windows Forms form, with disposal of its component container,
' window-message and window-style constants and the state that the form's editing code shares. The
' constants are fixed offsets and bit flags. The fields hold one colour string, the numbers of the
' text field and data field opened last, and sixteen numbered slots each for font name, size and
' style, plus seventeen X and Y positions. Construction runs InitializeComponent once, and Dispose
' releases the container before the base form.
Option Strict Off
Option Explicit On
Imports ADODB
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class Drukowanie_karty
    Inherits System.Windows.Forms.Form

    'Form przersłania metodę dispose, aby wyczyścić listę składników.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Try/Finally makes the base Dispose run even if disposing the container throws.
        Try
            ' When disposing is False the call comes from finalization, so managed components are
            ' left alone; components is Nothing when no container was created.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Wymagane przez Projektanta formularzy systemu Windows
    Private components As System.ComponentModel.IContainer


    ''' <summary>
    ''' The capture messages are offsets from 0x400 (1024), so WM_CAP_DRIVER_CONNECT is 1024 + 10 =
    ''' 1034. Adding the Short to an Integer literal widens the result to Integer.
    ''' </summary>
    Private Const WM_CAP As Short = &H400S
    Private Const WM_CAP_DRIVER_CONNECT As Integer = WM_CAP + 10
    Private Const WM_CAP_DRIVER_DISCONNECT As Integer = WM_CAP + 11
    Private Const WM_CAP_EDIT_COPY As Integer = WM_CAP + 30

    Private Const WM_CAP_SET_PREVIEWRATE As Integer = WM_CAP + 52

    Private Const WM_CAP_SET_PREVIEW As Integer = WM_CAP + 50
    Private Const WM_CAP_SET_SCALE As Integer = WM_CAP + 53
    ''' <summary>
    ''' The window style flags are separate bits, so they combine with Or into one style value.
    ''' </summary>
    Private Const WS_CHILD As Integer = &H40000000
    Private Const WS_VISIBLE As Integer = &H10000000
    ''' <summary>
    ''' SWP_NOSIZE (1), SWP_NOMOVE (2) and SWP_NOZORDER (4) are distinct bits, so they can be Or-ed
    ''' together without clashing.
    ''' </summary>
    Private Const SWP_NOMOVE As Short = &H2S
    Private Const SWP_NOSIZE As Short = 1
    Private Const SWP_NOZORDER As Short = &H4S
    Private Const HWND_BOTTOM As Short = 1

    ''' <summary>
    ''' Both fields default to 0 until assigned.
    ''' </summary>
    Dim iDevice As Integer = 0
    Dim hHwnd As Integer

#Region " Zmienne "

    Dim KolorTla As String

    ''' <summary>
    ''' The text field (1 to 8) and the data field (9 to 16) opened last: the shared edit boxes
    ''' hold its settings, so the Zapisz buttons save that field.
    ''' </summary>
    Dim Otwarte_pole_tekstu As Integer
    Dim Otwarte_pole_danych As Integer

    ''' <summary>
    ''' The suffixes run 1 to 16, the same range as the field numbers kept in the two fields above.
    ''' </summary>
    Dim Font1 As String
    Dim Font2 As String
    Dim Font3 As String
    Dim Font4 As String
    Dim Font5 As String
    Dim Font6 As String
    Dim Font7 As String
    Dim Font8 As String
    Dim Font9 As String
    Dim Font10 As String
    Dim Font11 As String
    Dim Font12 As String
    Dim Font13 As String
    Dim Font14 As String
    Dim Font15 As String
    Dim Font16 As String

    Dim Size1 As Single
    Dim Size2 As Single
    Dim Size3 As Single
    Dim Size4 As Single
    Dim Size5 As Single
    Dim Size6 As Single
    Dim Size7 As Single
    Dim Size8 As Single
    Dim Size9 As Single
    Dim Size10 As Single
    Dim Size11 As Single
    Dim Size12 As Single
    Dim Size13 As Single
    Dim Size14 As Single
    Dim Size15 As Single
    Dim Size16 As Single

    Dim Styl1 As String
    Dim Styl2 As String
    Dim Styl3 As String
    Dim Styl4 As String
    Dim Styl5 As String
    Dim Styl6 As String
    Dim Styl7 As String
    Dim Styl8 As String
    Dim Styl9 As String
    Dim Styl10 As String
    Dim Styl11 As String
    Dim Styl12 As String
    Dim Styl13 As String
    Dim Styl14 As String
    Dim Styl15 As String
    Dim Styl16 As String

    ''' <summary>
    ''' Positions start at suffix 0, so there are seventeen X and Y pairs against sixteen fonts,
    ''' sizes and styles.
    ''' </summary>
    Dim X0 As Single
    Dim X1 As Single
    Dim X2 As Single
    Dim X3 As Single
    Dim X4 As Single
    Dim X5 As Single
    Dim X6 As Single
    Dim X7 As Single
    Dim X8 As Single
    Dim X9 As Single
    Dim X10 As Single
    Dim X11 As Single
    Dim X12 As Single
    Dim X13 As Single
    Dim X14 As Single
    Dim X15 As Single
    Dim X16 As Single

    Dim Y0 As Single
    Dim Y1 As Single
    Dim Y2 As Single
    Dim Y3 As Single
    Dim Y4 As Single
    Dim Y5 As Single
    Dim Y6 As Single
    Dim Y7 As Single
    Dim Y8 As Single
    Dim Y9 As Single
    Dim Y10 As Single
    Dim Y11 As Single
    Dim Y12 As Single
    Dim Y13 As Single
    Dim Y14 As Single
    Dim Y15 As Single
    Dim Y16 As Single


#End Region

    ''' <summary>
    ''' InitializeComponent builds the controls, so anything that reads them must come after this
    ''' call.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

End Class
