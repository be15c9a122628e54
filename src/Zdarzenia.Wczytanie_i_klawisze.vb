' Loads the form's settings and handles its three action buttons. On load it reads the saved port
' settings, then takes the reading mode, interval, hour and reading-program fields from the
' current record of the info table. From these it sets the mode radio buttons and timers, and
' disables controls when another program is named. The button handlers share Ktora: 999 means act
' on every line, and any other value is the grid row picked by Parametr_Click. After each run the
' handlers reset row colours, button captions, Ktora and Tasma.
Imports System.IO.Ports
Imports ADODB

Partial Public Class Zdarzenia
    Inherits System.Windows.Forms.Form

    Private Sub Zdarzenia_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        ' With On Error Resume Next, a failed database open or a bad field value skips to the next
        ' statement, so controls can keep their designer defaults without any message.
        On Error Resume Next
        Me.Location = New Point(0, 0)
        Me.Refresh()

        Dim Program As String

        Dim dataTime As Date

        Dim Data As String

        dataTime = Date.Now
        ' Adding 100 before Mid pads to two digits, e.g. month 3 gives "103", and Mid from
        ' position 2 gives "03", producing yyyyMMdd such as "20240305".
        Data = Year(dataTime) & Mid(100 + Month(dataTime), 2, 2) & Mid(100 + DateAndTime.Day(dataTime), 2, 2)

        ' 999 is the "no row chosen" marker tested by all three button handlers.
        Ktora = 999

        ' GetSetting reads from the registry under the application title and the Properties
        ' section, returning "" when the key is absent.
        Port = GetSetting(My.Application.Info.Title, "Properties", "Port", "")
        PortUSB = GetSetting(My.Application.Info.Title, "Properties", "PortUSB", "")

        Program = ""

        Dim RSTrans As Recordset
        Dim RSTrans_Path As String
        Dim TransCon As Connection
        Dim Rodzaj_czytania As String

        RSTrans_Path = "SELECT * FROM info " & "ORDER By Lp"
        TransCon = New Connection
        TransCon.Open(string_bazy)
        RSTrans = New Recordset
        RSTrans.ActiveConnection = TransCon
        ' No MoveNext follows, so only the record current after opening, the first in Lp order, is
        ' read.
        RSTrans.Open(RSTrans_Path, TransCon, CursorTypeEnum.adOpenStatic, LockTypeEnum.adLockOptimistic)

        Rodzaj_czytania = "X"
        ' Prefixing "A" turns a Null field into plain "A", which matches no mode and falls to the
        ' clearing branch; if this line errors, the value stays "X" with the same result.
        Rodzaj_czytania = "A" & RSTrans.Fields("RodzajOdczytu").Value
        ' A0 runs no timer, A1 enables Timer_online and shows the countdown label with the
        ' interval in minutes, and A2 enables the timer with the label hidden.
        If Rodzaj_czytania = "A0" Then
            Kiedy_czytanie_0.Checked = True

            cboOdstepy.Text = RSTrans.Fields("Odstepy").Value
            cboGodzina.Text = RSTrans.Fields("Godzina").Value
            Timer_info.Visible = False
            Timer_online.Enabled = False
        Else
            If Rodzaj_czytania = "A1" Then

                Kiedy_czytanie_1.Checked = True
                cboOdstepy.Text = RSTrans.Fields("Odstepy").Value
                cboGodzina.Text = RSTrans.Fields("Godzina").Value
                Timer_info.Visible = True
                Timer_info.Text = "do odczytu pozostało: " & cboOdstepy.Text & " min"

                Timer_online.Enabled = True

            Else
                If Rodzaj_czytania = "A2" Then

                    Kiedy_czytanie_2.Checked = True
                    cboOdstepy.Text = RSTrans.Fields("Odstepy").Value
                    cboGodzina.Text = RSTrans.Fields("Godzina").Value
                    Timer_info.Visible = False
                    Timer_online.Enabled = True

                Else
                    cboOdstepy.Text = ""
                    cboGodzina.Text = ""
                    Timer_info.Visible = False
                    Timer_online.Enabled = False
                End If

            End If
        End If

        ' An empty or Null CzytaProgram gives "A" and changes nothing, as does "DS"; any other
        ' value locks the check, set-time, grid and mode controls and is kept in Program.
        If "A" & RSTrans.Fields("CzytaProgram").Value = "A" Then
            'nic
        Else
            If RSTrans.Fields("CzytaProgram").Value = "DS" Then
                'nic
            Else
                Klawisz_Sprawdz.Enabled = False
                Klawisz_Ustaw_czas.Enabled = False
                Parametr.Enabled = False
                frmTryb_pracy.Enabled = False
                Program = RSTrans.Fields("CzytaProgram").Value
            End If
        End If
        RSTrans.Close()
        TransCon.Close()
        TransCon = Nothing
        RSTrans = Nothing

        ' The grid rows are rebuilt on every load, so nothing from a previous fill remains.
        Parametr.Rows.Clear()
        Wpisz_nazwy_bramek()

        cboOdstepy.Items.Clear()

        cboOdstepy.Items.Add("5")
        cboOdstepy.Items.Add("15")
        cboOdstepy.Items.Add("30")
        cboOdstepy.Items.Add("60")
        cboOdstepy.Items.Add("120")

        cboGodzina.Items.Clear()
        cboGodzina.Items.Add("00:00")
        cboGodzina.Items.Add("01:00")
        cboGodzina.Items.Add("02:00")
        cboGodzina.Items.Add("03:00")
        cboGodzina.Items.Add("04:00")
        cboGodzina.Items.Add("05:00")
        cboGodzina.Items.Add("06:00")
        cboGodzina.Items.Add("07:00")
        cboGodzina.Items.Add("08:00")
        cboGodzina.Items.Add("09:00")
        cboGodzina.Items.Add("10:00")

        cboGodzina.Items.Add("11:00")
        cboGodzina.Items.Add("12:00")
        cboGodzina.Items.Add("13:00")
        cboGodzina.Items.Add("14:00")
        cboGodzina.Items.Add("15:00")
        cboGodzina.Items.Add("16:00")
        cboGodzina.Items.Add("17:00")
        cboGodzina.Items.Add("18:00")
        cboGodzina.Items.Add("19:00")
        cboGodzina.Items.Add("20:00")

        cboGodzina.Items.Add("21:00")
        cboGodzina.Items.Add("22:00")
        cboGodzina.Items.Add("23:00")

        Za_ile_odczyt = 0

        Me.Refresh()
        ' Only RCP and TRX show a message; by this point the controls were already disabled above.
        If Program = "RCP" Then
            MsgBox("Zdarzenia odczytuje program RCP", MsgBoxStyle.Critical, "Zalvanix")
            Exit Sub
        End If
        If Program = "DS" Then Exit Sub

        If Program = "TRX" Then
            MsgBox("Zdarzenia odczytuje program Rcp_Trx", MsgBoxStyle.Critical, "Zalvanix")
            Exit Sub
        End If

    End Sub

    Private Sub Parametr_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Parametr.Click
        On Error Resume Next
        Parametr.RowsDefaultCellStyle.SelectionBackColor = Color.Yellow
        Parametr.Refresh()
        ' The Linia cell value is later used directly as a Rows index, so it must equal the row's
        ' position; without a current row the error is skipped and Ktora keeps its old value.
        Ktora = Parametr.CurrentRow.Cells("Linia").Value
        Klawisz_Sprawdz.Text = "Sprawdź wybraną"
        Klawisz_Czytaj_wszystkie.text = "Czytaj wybraną"
        Klawisz_Ustaw_czas.text = "Ustaw czas"
    End Sub
    Private Sub Klawisz_Czytaj_wszystkie_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Klawisz_Czytaj_wszystkie.Click

        On Error Resume Next
        ' With no row picked, the grid names are refreshed before reading every line; otherwise
        ' only the chosen row is read and then unhighlighted.
        If Ktora = 999 Then
            Wpisz_nazwy_bramek()
            Czytanie_wszystkich_linii()
        Else
            Czytaj_wybrana()
            Parametr.Rows(Ktora).Selected = True
            Parametr.Rows(Ktora).DefaultCellStyle.BackColor = Color.White
            Parametr.Rows(Ktora).Selected = False
        End If
        Dim I As Integer
        ' Every row is whitened regardless of which branch ran, clearing highlights left by the
        ' reading routines.
        For I = 0 To Parametr.RowCount - 1
            Parametr.Rows(I).DefaultCellStyle.BackColor = Color.White
        Next I
        Parametr.Refresh()
        Klawisz_Sprawdz.Text = "Sprawdź wszystkie"
        Klawisz_Czytaj_wszystkie.text = "Czytaj wszystkie"
        Klawisz_Ustaw_czas.text = "Ustaw czas - wszystkie"

        ' Resetting to 999 means the next click acts on all lines unless a row is clicked again
        ' first.
        Ktora = 999

        Tasma.Value = 0

    End Sub

    ''' <summary>
    ''' Same all-or-one dispatch as the read handler, using the check routines.
    ''' </summary>
    Private Sub Klawisz_Sprawdz_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Klawisz_Sprawdz.Click
        On Error Resume Next
        If Ktora = 999 Then

            Wpisz_nazwy_bramek()
            Sprawdz_wszystkie()
        Else
            Sprawdz_jedna()
            Parametr.Rows(Ktora).Selected = True
            Parametr.Rows(Ktora).DefaultCellStyle.BackColor = Color.White
            Parametr.Rows(Ktora).Selected = False
        End If
        Dim I As Integer
        For I = 0 To Parametr.RowCount - 1
            Parametr.Rows(I).DefaultCellStyle.BackColor = Color.White

        Next I
        Parametr.Refresh()
        Klawisz_Sprawdz.Text = "Sprawdź wszystkie"
        Klawisz_Czytaj_wszystkie.text = "Czytaj wszystkie"
        Klawisz_Ustaw_czas.text = "Ustaw czas - wszystkie"
        Ktora = 999
        Tasma.Value = 0

    End Sub

    ''' <summary>
    ''' Same all-or-one dispatch, using the time-setting routines, ending with the same caption,
    ''' Ktora and Tasma reset.
    ''' </summary>
    Private Sub Klawisz_Ustaw_czas_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Klawisz_Ustaw_czas.Click
        On Error Resume Next
        If Ktora = 999 Then
            Wpisz_nazwy_bramek()
            Ustaw_czas_wszystkie()
        Else
            Ustaw_czas_jedna()
            Parametr.Rows(Ktora).Selected = True
            Parametr.Rows(Ktora).DefaultCellStyle.BackColor = Color.White
            Parametr.Rows(Ktora).Selected = False
        End If
        Dim I As Integer
        For I = 0 To Parametr.RowCount - 1
            Parametr.Rows(I).DefaultCellStyle.BackColor = Color.White

        Next I
        Parametr.Refresh()
        Klawisz_Sprawdz.Text = "Sprawdź wszystkie"
        Klawisz_Czytaj_wszystkie.text = "Czytaj wszystkie"
        Klawisz_Ustaw_czas.text = "Ustaw czas - wszystkie"
        Ktora = 999

        Tasma.Value = 0
    End Sub


End Class
