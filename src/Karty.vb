' On load, places the form at the top-left, empties both grids, reads card-reader settings from
' the registry, builds today's date as a yyyyMMdd string, and starts a timer for the rest of the
' opening work.
Imports System.Windows.Forms
Imports ADODB
Imports System.Data.SqlClient
Imports System.Drawing
Imports System.Runtime.InteropServices.Marshal
Imports System.Drawing.Printing

Partial Public Class Karty
    Inherits System.Windows.Forms.Form

    Private Sub Karty_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load

        ' Any failing step below is skipped silently, so the form still opens.
        On Error Resume Next

        Me.Location = New Point(0, 0)
        Me.Refresh()

        TabelaZa.Rows.Clear()
        Parametr.Rows.Clear()

        Parametr.RowsDefaultCellStyle.SelectionBackColor = Color.White

        RodzajCzytnika = GetSetting("Zalvanix", "Properties", "RodzajCzytnika", "")
        Port = GetSetting("Zalvanix", "Properties", "Port", "")
        PortUSB = GetSetting("Zalvanix", "Properties", "PortUSB", "")

        If RodzajCzytnika = "0" Then            'Czytnik jest wirtualny
            CzytnikKart = Nothing
            PortCz = ""
        ElseIf RodzajCzytnika = "3" Then                    'PC_PROX
            PortCz = GetSetting("Zalvanix", "Properties", "PortCz", "")
            CzytnikKart = ""
        End If

        With System.DateTime.Now
            Rok = .Year
            ' Adding 100 and taking two characters pads to two digits, e.g. month 3 gives 103,
            ' then "03".
            Miesiac = Mid(.Month + 100, 2, 2)
            Dzien = Mid(.Day + 100, 2, 2)
            DataDzisiejsza = Rok & Miesiac & Dzien
        End With

        Timer_otwieranie_formy.Enabled = True

    End Sub

End Class
