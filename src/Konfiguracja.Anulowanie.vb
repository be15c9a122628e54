Partial Public Class Konfiguracja
	Inherits System.Windows.Forms.Form

    ' Zdefiniowanie zmiennej

    '*************************************************************************************
    Private Sub Klawisz_Anuluj_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Klawisz_Anuluj.Click
        ' powrót do menu głównego
        On Error Resume Next

        ' Under On Error Resume Next, a step that fails is skipped and the remaining steps still
        ' run, so the screen is reset as far as possible.
        Informacja.Visible = False 'nie pokazuje informacji

        ' Polecenie is form-level and keeps its value between clicks, so it is set back to "nic"
        ' here.
        Polecenie = "nic"

        ' Odznaczenie nazwy aktywnego urzadzenia
        Nazwa_urzadzenia.Text = ""
        ' Refresh repaints the cleared name at once instead of on a later paint.
        Nazwa_urzadzenia.Refresh()
        'Odznaczenie adresu IP aktywnego urzadzenia
        KodIP.Text = ""

        ' Ukrycie pozostałych sekcji
        Frame2400.Visible = False ' Sekcja przycisków ról
        Frame2401.Visible = False ' Nazwy zaprogramowanych urządzeń
        Frame2405.Visible = False ' Parametry konfiguracji
        Frame2440.Visible = False ' Sekcja przycisku pragramowania
        ' Odmalowanie sekcji uzywając koloru białego
        Parametr.RowsDefaultCellStyle.SelectionBackColor = Color.White

    End Sub
    '*************************************************************************************
End Class
