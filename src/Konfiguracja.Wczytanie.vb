' Load handler for the configuration form. It pins the form to the top-left of the screen and
' restores the card-reader, port and card-activation choices from the per-user "Zalvanix" settings
' into the form's controls. It also fills the port and gate lists, then reads the info table to
' tick which program reads events.
Imports System.io
Imports VB = Microsoft.VisualBasic
Imports Microsoft.Win32
Imports System.IntPtr
Imports System.Data.SqlClient
Imports ADODB
Partial Public Class Konfiguracja
	Inherits System.Windows.Forms.Form

#Region "Windows Form Designer generated code "
#End Region

	Private Sub Konfiguracja_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
		' Any error below is skipped and execution continues; only the database open reports its
		' error, in a message box.
		On Error Resume Next
		Me.Location = New Point(0, 0)
		Me.Refresh()

		'konfiguracja aktywacje kart
		Ktora = 999
		' The card-activation frame appears only when this marker file exists under
		' FolderPlikow/DS3000.
		If My.Computer.FileSystem.FileExists(FolderPlikow & "/DS3000/" & "aktywacja_kart.txt") = True Then
			Ramka_aktywacja_kart.Visible = True
		End If

		RodzajCzytnika = GetSetting("Zalvanix", "Properties", "RodzajCzytnika", "")
		Port = GetSetting("Zalvanix", "Properties", "Port", "")
		cboPort.Text = Port
		PortUSB = GetSetting("Zalvanix", "Properties", "PortUSB", "")
		' Only "0" and "3" are handled; any other stored value, including the empty default,
		' leaves the reader controls as they were.
		If RodzajCzytnika = "0" Then
			CzKart_BRAK.Checked = True
			CzKart_USB.Checked = False
			CzytnikKart = vbNullString
			PortCz = ""
			cboPortCz.Text = ""
			cboPortCz.Enabled = False
		Else
			If RodzajCzytnika = "3" Then
				CzKart_BRAK.Checked = False
				CzKart_USB.Checked = True
				PortCz = GetSetting("Zalvanix", "Properties", "PortCz", "")
				CzytnikKart = ""
				cboPortCz.Text = PortCz
				cboPortCz.Enabled = True
			End If

		End If

		'sprawdza dostępnie porty com
		ListaDostepnychPortowCom()

		'Wpisuje nazwy bramek do pola combo
		Wpisz_nazwy_bramek()

		'czyta z bazy informację o programie czytacym (RCP/Rcp_txt/ds3000)
		Dim sql As String
		Dim cn As New ADODB.Connection
		Dim rs As New ADODB.Recordset

		' Only the current row, the first by Lp, is read.
		sql = "SELECT * FROM info ORDER By Lp"
		Err.Clear()
		cn.Open(string_bazy)
		rs.Open(sql, cn, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockOptimistic)
		If Err.Number <> 0 Then
			MsgBox(Err.Description, MsgBoxStyle.Critical)
			Err.Clear()
		End If
		' A stored value of "TRX", "DS" or "RCP" ticks the matching radio button; any other value
		' ticks none.
		If "A" & rs.Fields("CzytaProgram").Value = "ATRX" Then
			zdarzenia_Rcp_Txt.Checked = True
		End If
		If "A" & rs.Fields("CzytaProgram").Value = "ADS" Then
			zdarzenia_DS3000.Checked = True
		End If
		If "A" & rs.Fields("CzytaProgram").Value = "ARCP" Then
			zdarzenia_RCP.Checked = True
		End If
		rs.Close()
		cn.Close()

		' wczytuje wejścia/wyjścia do aktywacji kart
		cboWejscie.Text = GetSetting("Zalvanix", "Properties", "cboWejscie", "")
		cboWyjscie.Text = GetSetting("Zalvanix", "Properties", "cboWyjscie", "")
		Aktywacja = GetSetting("Zalvanix", "Properties", "Aktywacja", "")

		' Only these two values change the controls; any other value leaves them as they were.
		If Aktywacja = "AktywacjaUSB" Then
			AktywacjaUSB.Checked = True
			AktywacjaWyl.Checked = False
			cboWejscie.Enabled = True
			cboWyjscie.Enabled = True
			Klawisz_Aktywuj.Enabled = True
		ElseIf Aktywacja = "AktywacjaWyl" Then
			AktywacjaWyl.Checked = True
			AktywacjaUSB.Checked = False
			cboWejscie.Enabled = False
			cboWyjscie.Enabled = False
			Klawisz_Aktywuj.Enabled = False
		End If
	End Sub
End Class
