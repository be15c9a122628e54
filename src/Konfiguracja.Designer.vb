Partial Class Konfiguracja
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim DataGridViewCellStyle12 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle4 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle5 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle6 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle7 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle8 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle9 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Konfiguracja))
        Me.DS2400_kasowanie_kart = New System.Windows.Forms.Button
        Me.txt2400Ln7 = New System.Windows.Forms.Label
        Me.txt2400Ln6 = New System.Windows.Forms.Label
        Me.txt2400Ln5 = New System.Windows.Forms.Label
        Me.txt2400Ln4 = New System.Windows.Forms.Label
        Me.txt2400Ln3 = New System.Windows.Forms.Label
        Me.txt2400Ln2 = New System.Windows.Forms.Label
        Me.txt2400Ln1 = New System.Windows.Forms.Label
        Me.txt2400Ln0 = New System.Windows.Forms.Label
        Me.DS2400Ln7 = New System.Windows.Forms.TextBox
        Me.DS2400Ln6 = New System.Windows.Forms.TextBox
        Me.DS2400Ln5 = New System.Windows.Forms.TextBox
        Me.DS2400Ln4 = New System.Windows.Forms.TextBox
        Me.DS2400Ln3 = New System.Windows.Forms.TextBox
        Me.DS2400Ln2 = New System.Windows.Forms.TextBox
        Me.DS2400Ln1 = New System.Windows.Forms.TextBox
        Me.DS2400Ln0 = New System.Windows.Forms.TextBox
        Me.DS2400_apb = New System.Windows.Forms.CheckBox
        Me.DS2400_nieupr = New System.Windows.Forms.CheckBox
        Me.Frame2401 = New System.Windows.Forms.GroupBox
        Me.frmDS2401S = New System.Windows.Forms.GroupBox
        Me.DS2401_przekazniki = New System.Windows.Forms.CheckBox
        Me.Label4 = New System.Windows.Forms.Label
        Me.DS2401_wyswietlanie = New System.Windows.Forms.ComboBox
        Me.DS2401_kasowanie_kart = New System.Windows.Forms.Button
        Me.DS2401_kasowanie_zdarzen = New System.Windows.Forms.Button
        Me.DS2400_kasowanie_zdarzen = New System.Windows.Forms.Button
        Me.DS2400_przek = New System.Windows.Forms.ComboBox
        Me.Label9 = New System.Windows.Forms.Label
        Me.Frame2405 = New System.Windows.Forms.GroupBox
        Me.DS2405_kasowanie_kart = New System.Windows.Forms.Button
        Me.DS2405_apb = New System.Windows.Forms.CheckBox
        Me.DS2405_nieupr = New System.Windows.Forms.CheckBox
        Me.DS2405_kasowanie_zdarzen = New System.Windows.Forms.Button
        Me.DS2405_przek = New System.Windows.Forms.ComboBox
        Me.Label11 = New System.Windows.Forms.Label
        Me.Parametr = New System.Windows.Forms.DataGridView
        Me.Linia = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.Nazwa = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.Status = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.Data = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.Godzina = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.Urzadzenie = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.Pusty = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.Klawisz_Anuluj = New System.Windows.Forms.Button
        Me.Label1 = New System.Windows.Forms.Label
        Me.Klawisz_Zapisz = New System.Windows.Forms.Button
        Me.Tasma = New System.Windows.Forms.ProgressBar
        Me.Nazwa_urzadzenia = New System.Windows.Forms.TextBox
        Me.Klawisz_Zmien_IP = New System.Windows.Forms.Button
        Me.Label3 = New System.Windows.Forms.Label
        Me.Frame2400 = New System.Windows.Forms.GroupBox
        Me.Klawisz_Koniec = New System.Windows.Forms.Button
        Me.cboPortCz = New System.Windows.Forms.ComboBox
        Me.Informacja = New System.Windows.Forms.GroupBox
        Me.boxInformacja = New System.Windows.Forms.TextBox
        Me.Klawisz_Ustaw_czas = New System.Windows.Forms.Button
        Me.Button2 = New System.Windows.Forms.Button
        Me.CzKart_BRAK = New System.Windows.Forms.RadioButton
        Me.Pionowa1 = New System.Windows.Forms.Button
        Me.Fr_klawisze = New System.Windows.Forms.GroupBox
        Me.ramka_zdarzenia_odczytuje = New System.Windows.Forms.GroupBox
        Me.txt_zdarzenia_odczytuje = New System.Windows.Forms.Label
        Me.zdarzenia_RCP = New System.Windows.Forms.RadioButton
        Me.zdarzenia_Rcp_Txt = New System.Windows.Forms.RadioButton
        Me.zdarzenia_DS3000 = New System.Windows.Forms.RadioButton
        Me.Klawisz_usun_linie = New System.Windows.Forms.Button
        Me.Klawisz_Dodaj_linie = New System.Windows.Forms.Button
        Me.frmCzytniki = New System.Windows.Forms.GroupBox
        Me.CzKart_USB = New System.Windows.Forms.RadioButton
        Me.FrameTR = New System.Windows.Forms.GroupBox
        Me.Klawisz_usun_nazwe_serwera = New System.Windows.Forms.Button
        Me.KodIP = New System.Windows.Forms.TextBox
        Me.FrmParametry = New System.Windows.Forms.GroupBox
        Me.ch_Linia_zablokowana = New System.Windows.Forms.CheckBox
        Me.Timer_kasowanie_kart = New System.Windows.Forms.Timer(Me.components)
        Me.Pionowa = New System.Windows.Forms.Button
        Me.SerialPort1 = New System.IO.Ports.SerialPort(Me.components)
        Me.cboPort = New System.Windows.Forms.ComboBox
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.Do_dnia = New System.Windows.Forms.DateTimePicker
        Me.Klawisz_Usun_raporty = New System.Windows.Forms.Button
        Me.Klawisz_Export_XLS = New System.Windows.Forms.Button
        Me.cboWejscie = New System.Windows.Forms.ComboBox
        Me.cboWyjscie = New System.Windows.Forms.ComboBox
        Me.NapisWejscie = New System.Windows.Forms.Label
        Me.NapisWyjscie = New System.Windows.Forms.Label
        Me.AktywacjaUSB = New System.Windows.Forms.RadioButton
        Me.AktywacjaWyl = New System.Windows.Forms.RadioButton
        Me.Klawisz_Aktywuj = New System.Windows.Forms.Button
        Me.Ramka_aktywacja_kart = New System.Windows.Forms.GroupBox
        Me.Frame2440 = New System.Windows.Forms.GroupBox
        Me.ramka_PIN_2440 = New System.Windows.Forms.GroupBox
        Me.DS2440Ln3pin = New System.Windows.Forms.TextBox
        Me.DS2440Ln2pin = New System.Windows.Forms.TextBox
        Me.DS2440Ln1pin = New System.Windows.Forms.TextBox
        Me.DS2440Ln0pin = New System.Windows.Forms.TextBox
        Me.Label45 = New System.Windows.Forms.Label
        Me.DS2440_przek = New System.Windows.Forms.ComboBox
        Me.ramka_2440_przejscia = New System.Windows.Forms.GroupBox
        Me.Label36 = New System.Windows.Forms.Label
        Me.Label37 = New System.Windows.Forms.Label
        Me.Label38 = New System.Windows.Forms.Label
        Me.Label39 = New System.Windows.Forms.Label
        Me.DS2440Ln3 = New System.Windows.Forms.TextBox
        Me.DS2440Ln2 = New System.Windows.Forms.TextBox
        Me.DS2440Ln1 = New System.Windows.Forms.TextBox
        Me.DS2440Ln0 = New System.Windows.Forms.TextBox
        Me.DS2440_kasowanie_kart = New System.Windows.Forms.Button
        Me.DS2440_kasowanie_zdarzen = New System.Windows.Forms.Button
        Me.Frame2401.SuspendLayout()
        Me.frmDS2401S.SuspendLayout()
        Me.Frame2405.SuspendLayout()
        CType(Me.Parametr, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Frame2400.SuspendLayout()
        Me.Informacja.SuspendLayout()
        Me.Fr_klawisze.SuspendLayout()
        Me.ramka_zdarzenia_odczytuje.SuspendLayout()
        Me.frmCzytniki.SuspendLayout()
        Me.FrameTR.SuspendLayout()
        Me.FrmParametry.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.Ramka_aktywacja_kart.SuspendLayout()
        Me.Frame2440.SuspendLayout()
        Me.ramka_PIN_2440.SuspendLayout()
        Me.ramka_2440_przejscia.SuspendLayout()
        Me.SuspendLayout()
        '
        'DS2400_kasowanie_kart
        '
        Me.DS2400_kasowanie_kart.Location = New System.Drawing.Point(154, 79)
        Me.DS2400_kasowanie_kart.Name = "DS2400_kasowanie_kart"
        Me.DS2400_kasowanie_kart.Size = New System.Drawing.Size(140, 23)
        Me.DS2400_kasowanie_kart.TabIndex = 187
        Me.DS2400_kasowanie_kart.Text = "Kasowanie pamięci kart"
        Me.DS2400_kasowanie_kart.UseVisualStyleBackColor = True
        '
        'txt2400Ln7
        '
        Me.txt2400Ln7.AutoSize = True
        Me.txt2400Ln7.Location = New System.Drawing.Point(8, 288)
        Me.txt2400Ln7.Name = "txt2400Ln7"
        Me.txt2400Ln7.Size = New System.Drawing.Size(38, 13)
        Me.txt2400Ln7.TabIndex = 186
        Me.txt2400Ln7.Text = "Linia 7"
        '
        'txt2400Ln6
        '
        Me.txt2400Ln6.AutoSize = True
        Me.txt2400Ln6.Location = New System.Drawing.Point(8, 263)
        Me.txt2400Ln6.Name = "txt2400Ln6"
        Me.txt2400Ln6.Size = New System.Drawing.Size(38, 13)
        Me.txt2400Ln6.TabIndex = 185
        Me.txt2400Ln6.Text = "Linia 6"
        '
        'txt2400Ln5
        '
        Me.txt2400Ln5.AutoSize = True
        Me.txt2400Ln5.Location = New System.Drawing.Point(8, 238)
        Me.txt2400Ln5.Name = "txt2400Ln5"
        Me.txt2400Ln5.Size = New System.Drawing.Size(38, 13)
        Me.txt2400Ln5.TabIndex = 184
        Me.txt2400Ln5.Text = "Linia 5"
        '
        'txt2400Ln4
        '
        Me.txt2400Ln4.AutoSize = True
        Me.txt2400Ln4.Location = New System.Drawing.Point(8, 213)
        Me.txt2400Ln4.Name = "txt2400Ln4"
        Me.txt2400Ln4.Size = New System.Drawing.Size(38, 13)
        Me.txt2400Ln4.TabIndex = 183
        Me.txt2400Ln4.Text = "Linia 4"
        '
        'txt2400Ln3
        '
        Me.txt2400Ln3.AutoSize = True
        Me.txt2400Ln3.Location = New System.Drawing.Point(8, 188)
        Me.txt2400Ln3.Name = "txt2400Ln3"
        Me.txt2400Ln3.Size = New System.Drawing.Size(38, 13)
        Me.txt2400Ln3.TabIndex = 182
        Me.txt2400Ln3.Text = "Linia 3"
        '
        'txt2400Ln2
        '
        Me.txt2400Ln2.AutoSize = True
        Me.txt2400Ln2.Location = New System.Drawing.Point(8, 163)
        Me.txt2400Ln2.Name = "txt2400Ln2"
        Me.txt2400Ln2.Size = New System.Drawing.Size(38, 13)
        Me.txt2400Ln2.TabIndex = 181
        Me.txt2400Ln2.Text = "Linia 2"
        '
        'txt2400Ln1
        '
        Me.txt2400Ln1.AutoSize = True
        Me.txt2400Ln1.Location = New System.Drawing.Point(8, 138)
        Me.txt2400Ln1.Name = "txt2400Ln1"
        Me.txt2400Ln1.Size = New System.Drawing.Size(38, 13)
        Me.txt2400Ln1.TabIndex = 180
        Me.txt2400Ln1.Text = "Linia 1"
        '
        'txt2400Ln0
        '
        Me.txt2400Ln0.AutoSize = True
        Me.txt2400Ln0.Location = New System.Drawing.Point(8, 113)
        Me.txt2400Ln0.Name = "txt2400Ln0"
        Me.txt2400Ln0.Size = New System.Drawing.Size(38, 13)
        Me.txt2400Ln0.TabIndex = 179
        Me.txt2400Ln0.Text = "Linia 0"
        '
        'DS2400Ln7
        '
        Me.DS2400Ln7.Location = New System.Drawing.Point(51, 283)
        Me.DS2400Ln7.MaxLength = 20
        Me.DS2400Ln7.Name = "DS2400Ln7"
        Me.DS2400Ln7.Size = New System.Drawing.Size(241, 20)
        Me.DS2400Ln7.TabIndex = 178
        '
        'DS2400Ln6
        '
        Me.DS2400Ln6.Location = New System.Drawing.Point(51, 258)
        Me.DS2400Ln6.MaxLength = 20
        Me.DS2400Ln6.Name = "DS2400Ln6"
        Me.DS2400Ln6.Size = New System.Drawing.Size(241, 20)
        Me.DS2400Ln6.TabIndex = 177
        '
        'DS2400Ln5
        '
        Me.DS2400Ln5.Location = New System.Drawing.Point(51, 233)
        Me.DS2400Ln5.MaxLength = 20
        Me.DS2400Ln5.Name = "DS2400Ln5"
        Me.DS2400Ln5.Size = New System.Drawing.Size(241, 20)
        Me.DS2400Ln5.TabIndex = 176
        '
        'DS2400Ln4
        '
        Me.DS2400Ln4.Location = New System.Drawing.Point(51, 208)
        Me.DS2400Ln4.MaxLength = 20
        Me.DS2400Ln4.Name = "DS2400Ln4"
        Me.DS2400Ln4.Size = New System.Drawing.Size(241, 20)
        Me.DS2400Ln4.TabIndex = 175
        '
        'DS2400Ln3
        '
        Me.DS2400Ln3.Location = New System.Drawing.Point(51, 183)
        Me.DS2400Ln3.MaxLength = 20
        Me.DS2400Ln3.Name = "DS2400Ln3"
        Me.DS2400Ln3.Size = New System.Drawing.Size(241, 20)
        Me.DS2400Ln3.TabIndex = 174
        '
        'DS2400Ln2
        '
        Me.DS2400Ln2.Location = New System.Drawing.Point(51, 158)
        Me.DS2400Ln2.MaxLength = 20
        Me.DS2400Ln2.Name = "DS2400Ln2"
        Me.DS2400Ln2.Size = New System.Drawing.Size(241, 20)
        Me.DS2400Ln2.TabIndex = 173
        '
        'DS2400Ln1
        '
        Me.DS2400Ln1.Location = New System.Drawing.Point(51, 133)
        Me.DS2400Ln1.MaxLength = 20
        Me.DS2400Ln1.Name = "DS2400Ln1"
        Me.DS2400Ln1.Size = New System.Drawing.Size(241, 20)
        Me.DS2400Ln1.TabIndex = 172
        '
        'DS2400Ln0
        '
        Me.DS2400Ln0.Location = New System.Drawing.Point(51, 108)
        Me.DS2400Ln0.MaxLength = 20
        Me.DS2400Ln0.Name = "DS2400Ln0"
        Me.DS2400Ln0.Size = New System.Drawing.Size(241, 20)
        Me.DS2400Ln0.TabIndex = 171
        '
        'DS2400_apb
        '
        Me.DS2400_apb.AutoSize = True
        Me.DS2400_apb.Location = New System.Drawing.Point(72, 39)
        Me.DS2400_apb.Name = "DS2400_apb"
        Me.DS2400_apb.Size = New System.Drawing.Size(190, 17)
        Me.DS2400_apb.TabIndex = 78
        Me.DS2400_apb.Text = "anti-passback ( parzyste - wejście )"
        Me.DS2400_apb.UseVisualStyleBackColor = True
        '
        'DS2400_nieupr
        '
        Me.DS2400_nieupr.AutoSize = True
        Me.DS2400_nieupr.Location = New System.Drawing.Point(72, 58)
        Me.DS2400_nieupr.Name = "DS2400_nieupr"
        Me.DS2400_nieupr.Size = New System.Drawing.Size(166, 17)
        Me.DS2400_nieupr.TabIndex = 77
        Me.DS2400_nieupr.Text = "zapisywanie nieuprawnionych"
        Me.DS2400_nieupr.UseVisualStyleBackColor = True
        '
        'Frame2401
        '
        Me.Frame2401.Controls.Add(Me.frmDS2401S)
        Me.Frame2401.Controls.Add(Me.DS2401_kasowanie_zdarzen)
        Me.Frame2401.Location = New System.Drawing.Point(6, 444)
        Me.Frame2401.Name = "Frame2401"
        Me.Frame2401.Size = New System.Drawing.Size(299, 227)
        Me.Frame2401.TabIndex = 213
        Me.Frame2401.TabStop = False
        Me.Frame2401.Text = "DS-2401"
        Me.Frame2401.Visible = False
        '
        'frmDS2401S
        '
        Me.frmDS2401S.Controls.Add(Me.DS2401_przekazniki)
        Me.frmDS2401S.Controls.Add(Me.Label4)
        Me.frmDS2401S.Controls.Add(Me.DS2401_wyswietlanie)
        Me.frmDS2401S.Controls.Add(Me.DS2401_kasowanie_kart)
        Me.frmDS2401S.Location = New System.Drawing.Point(7, 64)
        Me.frmDS2401S.Name = "frmDS2401S"
        Me.frmDS2401S.Size = New System.Drawing.Size(286, 156)
        Me.frmDS2401S.TabIndex = 191
        Me.frmDS2401S.TabStop = False
        Me.frmDS2401S.Text = "Funkcje tylko dla rejestratora DS2401S"
        '
        'DS2401_przekazniki
        '
        Me.DS2401_przekazniki.AutoSize = True
        Me.DS2401_przekazniki.Location = New System.Drawing.Point(53, 80)
        Me.DS2401_przekazniki.Name = "DS2401_przekazniki"
        Me.DS2401_przekazniki.Size = New System.Drawing.Size(111, 17)
        Me.DS2401_przekazniki.TabIndex = 81
        Me.DS2401_przekazniki.Text = "włącz przekaźniki"
        Me.DS2401_przekazniki.UseVisualStyleBackColor = True
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(67, 129)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(171, 13)
        Me.Label4.TabIndex = 80
        Me.Label4.Text = "czas wyświetlania i zwarcia styków"
        '
        'DS2401_wyswietlanie
        '
        Me.DS2401_wyswietlanie.FormattingEnabled = True
        Me.DS2401_wyswietlanie.Location = New System.Drawing.Point(23, 126)
        Me.DS2401_wyswietlanie.Name = "DS2401_wyswietlanie"
        Me.DS2401_wyswietlanie.Size = New System.Drawing.Size(38, 21)
        Me.DS2401_wyswietlanie.TabIndex = 79
        '
        'DS2401_kasowanie_kart
        '
        Me.DS2401_kasowanie_kart.Location = New System.Drawing.Point(48, 29)
        Me.DS2401_kasowanie_kart.Name = "DS2401_kasowanie_kart"
        Me.DS2401_kasowanie_kart.Size = New System.Drawing.Size(140, 23)
        Me.DS2401_kasowanie_kart.TabIndex = 1
        Me.DS2401_kasowanie_kart.Text = "Kasowanie pamięci kart"
        Me.DS2401_kasowanie_kart.UseVisualStyleBackColor = True
        '
        'DS2401_kasowanie_zdarzen
        '
        Me.DS2401_kasowanie_zdarzen.Location = New System.Drawing.Point(60, 22)
        Me.DS2401_kasowanie_zdarzen.Name = "DS2401_kasowanie_zdarzen"
        Me.DS2401_kasowanie_zdarzen.Size = New System.Drawing.Size(135, 23)
        Me.DS2401_kasowanie_zdarzen.TabIndex = 0
        Me.DS2401_kasowanie_zdarzen.Text = "Kasowanie zdarzeń"
        Me.DS2401_kasowanie_zdarzen.UseVisualStyleBackColor = True
        '
        'DS2400_kasowanie_zdarzen
        '
        Me.DS2400_kasowanie_zdarzen.Location = New System.Drawing.Point(8, 79)
        Me.DS2400_kasowanie_zdarzen.Name = "DS2400_kasowanie_zdarzen"
        Me.DS2400_kasowanie_zdarzen.Size = New System.Drawing.Size(136, 23)
        Me.DS2400_kasowanie_zdarzen.TabIndex = 0
        Me.DS2400_kasowanie_zdarzen.Text = "Kasowanie zdarzeń"
        Me.DS2400_kasowanie_zdarzen.UseVisualStyleBackColor = True
        '
        'DS2400_przek
        '
        Me.DS2400_przek.FormattingEnabled = True
        Me.DS2400_przek.Location = New System.Drawing.Point(25, 18)
        Me.DS2400_przek.Name = "DS2400_przek"
        Me.DS2400_przek.Size = New System.Drawing.Size(38, 21)
        Me.DS2400_przek.TabIndex = 72
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(69, 18)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(164, 13)
        Me.Label9.TabIndex = 70
        Me.Label9.Text = "czas zwarcia styków przekaźnika"
        '
        'Frame2405
        '
        Me.Frame2405.Controls.Add(Me.DS2405_kasowanie_kart)
        Me.Frame2405.Controls.Add(Me.DS2405_apb)
        Me.Frame2405.Controls.Add(Me.DS2405_nieupr)
        Me.Frame2405.Controls.Add(Me.DS2405_kasowanie_zdarzen)
        Me.Frame2405.Controls.Add(Me.DS2405_przek)
        Me.Frame2405.Controls.Add(Me.Label11)
        Me.Frame2405.Location = New System.Drawing.Point(5, 152)
        Me.Frame2405.Name = "Frame2405"
        Me.Frame2405.Size = New System.Drawing.Size(300, 130)
        Me.Frame2405.TabIndex = 212
        Me.Frame2405.TabStop = False
        Me.Frame2405.Text = "DS-2405"
        Me.Frame2405.Visible = False
        '
        'DS2405_kasowanie_kart
        '
        Me.DS2405_kasowanie_kart.Location = New System.Drawing.Point(151, 94)
        Me.DS2405_kasowanie_kart.Name = "DS2405_kasowanie_kart"
        Me.DS2405_kasowanie_kart.Size = New System.Drawing.Size(140, 23)
        Me.DS2405_kasowanie_kart.TabIndex = 188
        Me.DS2405_kasowanie_kart.Text = "Kasowanie pamięci kart"
        Me.DS2405_kasowanie_kart.UseVisualStyleBackColor = True
        '
        'DS2405_apb
        '
        Me.DS2405_apb.AutoSize = True
        Me.DS2405_apb.Location = New System.Drawing.Point(77, 48)
        Me.DS2405_apb.Name = "DS2405_apb"
        Me.DS2405_apb.Size = New System.Drawing.Size(92, 17)
        Me.DS2405_apb.TabIndex = 78
        Me.DS2405_apb.Text = "anti-passback"
        Me.DS2405_apb.UseVisualStyleBackColor = True
        '
        'DS2405_nieupr
        '
        Me.DS2405_nieupr.AutoSize = True
        Me.DS2405_nieupr.Location = New System.Drawing.Point(77, 71)
        Me.DS2405_nieupr.Name = "DS2405_nieupr"
        Me.DS2405_nieupr.Size = New System.Drawing.Size(166, 17)
        Me.DS2405_nieupr.TabIndex = 77
        Me.DS2405_nieupr.Text = "zapisywanie nieuprawnionych"
        Me.DS2405_nieupr.UseVisualStyleBackColor = True
        '
        'DS2405_kasowanie_zdarzen
        '
        Me.DS2405_kasowanie_zdarzen.Location = New System.Drawing.Point(6, 94)
        Me.DS2405_kasowanie_zdarzen.Name = "DS2405_kasowanie_zdarzen"
        Me.DS2405_kasowanie_zdarzen.Size = New System.Drawing.Size(134, 23)
        Me.DS2405_kasowanie_zdarzen.TabIndex = 0
        Me.DS2405_kasowanie_zdarzen.Text = "Kasowanie zdarzeń"
        Me.DS2405_kasowanie_zdarzen.UseVisualStyleBackColor = True
        '
        'DS2405_przek
        '
        Me.DS2405_przek.FormattingEnabled = True
        Me.DS2405_przek.Location = New System.Drawing.Point(30, 22)
        Me.DS2405_przek.Name = "DS2405_przek"
        Me.DS2405_przek.Size = New System.Drawing.Size(38, 21)
        Me.DS2405_przek.TabIndex = 72
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(74, 25)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(164, 13)
        Me.Label11.TabIndex = 70
        Me.Label11.Text = "czas zwarcia styków przekaźnika"
        '
        'Parametr
        '
        Me.Parametr.AllowUserToAddRows = False
        Me.Parametr.AllowUserToDeleteRows = False
        Me.Parametr.AllowUserToResizeColumns = False
        Me.Parametr.AllowUserToResizeRows = False
        Me.Parametr.BackgroundColor = System.Drawing.SystemColors.Control
        Me.Parametr.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        DataGridViewCellStyle12.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle12.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle12.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        DataGridViewCellStyle12.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle12.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle12.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle12.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.Parametr.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle12
        Me.Parametr.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.Parametr.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.Linia, Me.Nazwa, Me.Status, Me.Data, Me.Godzina, Me.Urzadzenie, Me.Pusty})
        DataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle1.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        DataGridViewCellStyle1.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle1.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle1.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle1.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.Parametr.DefaultCellStyle = DataGridViewCellStyle1
        Me.Parametr.Location = New System.Drawing.Point(6, 129)
        Me.Parametr.MultiSelect = False
        Me.Parametr.Name = "Parametr"
        Me.Parametr.ReadOnly = True
        DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle2.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        DataGridViewCellStyle2.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle2.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle2.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle2.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.Parametr.RowHeadersDefaultCellStyle = DataGridViewCellStyle2
        Me.Parametr.RowHeadersVisible = False
        Me.Parametr.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        DataGridViewCellStyle4.SelectionBackColor = System.Drawing.Color.White
        DataGridViewCellStyle4.SelectionForeColor = System.Drawing.Color.Black
        Me.Parametr.RowsDefaultCellStyle = DataGridViewCellStyle4
        Me.Parametr.RowTemplate.Height = 18
        Me.Parametr.RowTemplate.ReadOnly = True
        Me.Parametr.RowTemplate.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.Parametr.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.Parametr.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.Parametr.ShowCellToolTips = False
        Me.Parametr.Size = New System.Drawing.Size(516, 630)
        Me.Parametr.TabIndex = 210
        '
        'Linia
        '
        DataGridViewCellStyle3.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        Me.Linia.DefaultCellStyle = DataGridViewCellStyle3
        Me.Linia.HeaderText = "Linia"
        Me.Linia.MaxInputLength = 3
        Me.Linia.Name = "Linia"
        Me.Linia.ReadOnly = True
        Me.Linia.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.Linia.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.Linia.Width = 35
        '
        'Nazwa
        '
        DataGridViewCellStyle5.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        Me.Nazwa.DefaultCellStyle = DataGridViewCellStyle5
        Me.Nazwa.HeaderText = "Nazwa"
        Me.Nazwa.Name = "Nazwa"
        Me.Nazwa.ReadOnly = True
        Me.Nazwa.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.Nazwa.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.Nazwa.Width = 220
        '
        'Status
        '
        DataGridViewCellStyle6.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        Me.Status.DefaultCellStyle = DataGridViewCellStyle6
        Me.Status.HeaderText = "Status"
        Me.Status.Name = "Status"
        Me.Status.ReadOnly = True
        Me.Status.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.Status.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.Status.Width = 40
        '
        'Data
        '
        DataGridViewCellStyle7.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        Me.Data.DefaultCellStyle = DataGridViewCellStyle7
        Me.Data.HeaderText = "Data"
        Me.Data.Name = "Data"
        Me.Data.ReadOnly = True
        Me.Data.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.Data.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.Data.Width = 70
        '
        'Godzina
        '
        DataGridViewCellStyle8.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        Me.Godzina.DefaultCellStyle = DataGridViewCellStyle8
        Me.Godzina.HeaderText = "Godzina"
        Me.Godzina.Name = "Godzina"
        Me.Godzina.ReadOnly = True
        Me.Godzina.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.Godzina.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.Godzina.Width = 60
        '
        'Urzadzenie
        '
        DataGridViewCellStyle9.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        Me.Urzadzenie.DefaultCellStyle = DataGridViewCellStyle9
        Me.Urzadzenie.HeaderText = "Urządzenie"
        Me.Urzadzenie.Name = "Urzadzenie"
        Me.Urzadzenie.ReadOnly = True
        Me.Urzadzenie.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.Urzadzenie.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.Urzadzenie.Width = 70
        '
        'Pusty
        '
        Me.Pusty.HeaderText = ""
        Me.Pusty.Name = "Pusty"
        Me.Pusty.ReadOnly = True
        '
        'Klawisz_Anuluj
        '
        Me.Klawisz_Anuluj.Location = New System.Drawing.Point(155, 14)
        Me.Klawisz_Anuluj.Name = "Klawisz_Anuluj"
        Me.Klawisz_Anuluj.Size = New System.Drawing.Size(140, 40)
        Me.Klawisz_Anuluj.TabIndex = 100
        Me.Klawisz_Anuluj.Text = "Anuluj"
        Me.Klawisz_Anuluj.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(6, 67)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(40, 13)
        Me.Label1.TabIndex = 70
        Me.Label1.Text = "Nazwa"
        '
        'Klawisz_Zapisz
        '
        Me.Klawisz_Zapisz.Location = New System.Drawing.Point(9, 14)
        Me.Klawisz_Zapisz.Name = "Klawisz_Zapisz"
        Me.Klawisz_Zapisz.Size = New System.Drawing.Size(140, 40)
        Me.Klawisz_Zapisz.TabIndex = 99
        Me.Klawisz_Zapisz.Text = "Zapisz"
        Me.Klawisz_Zapisz.UseVisualStyleBackColor = True
        '
        'Tasma
        '
        Me.Tasma.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.Tasma.Location = New System.Drawing.Point(6, 66)
        Me.Tasma.Name = "Tasma"
        Me.Tasma.Size = New System.Drawing.Size(516, 15)
        Me.Tasma.TabIndex = 201
        '
        'Nazwa_urzadzenia
        '
        Me.Nazwa_urzadzenia.Location = New System.Drawing.Point(54, 64)
        Me.Nazwa_urzadzenia.MaxLength = 20
        Me.Nazwa_urzadzenia.Name = "Nazwa_urzadzenia"
        Me.Nazwa_urzadzenia.Size = New System.Drawing.Size(241, 20)
        Me.Nazwa_urzadzenia.TabIndex = 2
        '
        'Klawisz_Zmien_IP
        '
        Me.Klawisz_Zmien_IP.Location = New System.Drawing.Point(438, 13)
        Me.Klawisz_Zmien_IP.Name = "Klawisz_Zmien_IP"
        Me.Klawisz_Zmien_IP.Size = New System.Drawing.Size(72, 30)
        Me.Klawisz_Zmien_IP.TabIndex = 71
        Me.Klawisz_Zmien_IP.Text = "Zmień IP"
        Me.Klawisz_Zmien_IP.UseVisualStyleBackColor = True
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(386, 22)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(46, 13)
        Me.Label3.TabIndex = 70
        Me.Label3.Text = "adres IP"
        '
        'Frame2400
        '
        Me.Frame2400.Controls.Add(Me.DS2400_kasowanie_kart)
        Me.Frame2400.Controls.Add(Me.txt2400Ln7)
        Me.Frame2400.Controls.Add(Me.txt2400Ln6)
        Me.Frame2400.Controls.Add(Me.txt2400Ln5)
        Me.Frame2400.Controls.Add(Me.txt2400Ln4)
        Me.Frame2400.Controls.Add(Me.txt2400Ln3)
        Me.Frame2400.Controls.Add(Me.txt2400Ln2)
        Me.Frame2400.Controls.Add(Me.txt2400Ln1)
        Me.Frame2400.Controls.Add(Me.txt2400Ln0)
        Me.Frame2400.Controls.Add(Me.DS2400Ln7)
        Me.Frame2400.Controls.Add(Me.DS2400Ln6)
        Me.Frame2400.Controls.Add(Me.DS2400Ln5)
        Me.Frame2400.Controls.Add(Me.DS2400Ln4)
        Me.Frame2400.Controls.Add(Me.DS2400Ln3)
        Me.Frame2400.Controls.Add(Me.DS2400Ln2)
        Me.Frame2400.Controls.Add(Me.DS2400Ln1)
        Me.Frame2400.Controls.Add(Me.DS2400Ln0)
        Me.Frame2400.Controls.Add(Me.DS2400_apb)
        Me.Frame2400.Controls.Add(Me.DS2400_nieupr)
        Me.Frame2400.Controls.Add(Me.DS2400_kasowanie_zdarzen)
        Me.Frame2400.Controls.Add(Me.DS2400_przek)
        Me.Frame2400.Controls.Add(Me.Label9)
        Me.Frame2400.Location = New System.Drawing.Point(305, 152)
        Me.Frame2400.Name = "Frame2400"
        Me.Frame2400.Size = New System.Drawing.Size(219, 310)
        Me.Frame2400.TabIndex = 211
        Me.Frame2400.TabStop = False
        Me.Frame2400.Text = "DS-2400"
        Me.Frame2400.Visible = False
        '
        'Klawisz_Koniec
        '
        Me.Klawisz_Koniec.Location = New System.Drawing.Point(715, 12)
        Me.Klawisz_Koniec.Name = "Klawisz_Koniec"
        Me.Klawisz_Koniec.Size = New System.Drawing.Size(100, 46)
        Me.Klawisz_Koniec.TabIndex = 60
        Me.Klawisz_Koniec.Text = "Koniec"
        Me.Klawisz_Koniec.UseVisualStyleBackColor = True
        '
        'cboPortCz
        '
        Me.cboPortCz.FormattingEnabled = True
        Me.cboPortCz.Location = New System.Drawing.Point(97, 16)
        Me.cboPortCz.Name = "cboPortCz"
        Me.cboPortCz.Size = New System.Drawing.Size(78, 21)
        Me.cboPortCz.TabIndex = 67
        '
        'Informacja
        '
        Me.Informacja.Controls.Add(Me.boxInformacja)
        Me.Informacja.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.Informacja.Location = New System.Drawing.Point(1086, 1)
        Me.Informacja.Name = "Informacja"
        Me.Informacja.Size = New System.Drawing.Size(304, 70)
        Me.Informacja.TabIndex = 207
        Me.Informacja.TabStop = False
        Me.Informacja.Text = "Info"
        Me.Informacja.Visible = False
        '
        'boxInformacja
        '
        Me.boxInformacja.BackColor = System.Drawing.SystemColors.Control
        Me.boxInformacja.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.boxInformacja.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.boxInformacja.Location = New System.Drawing.Point(6, 19)
        Me.boxInformacja.Multiline = True
        Me.boxInformacja.Name = "boxInformacja"
        Me.boxInformacja.Size = New System.Drawing.Size(292, 40)
        Me.boxInformacja.TabIndex = 0
        Me.boxInformacja.Text = "XXX"
        '
        'Klawisz_Ustaw_czas
        '
        Me.Klawisz_Ustaw_czas.Location = New System.Drawing.Point(212, 13)
        Me.Klawisz_Ustaw_czas.Name = "Klawisz_Ustaw_czas"
        Me.Klawisz_Ustaw_czas.Size = New System.Drawing.Size(100, 46)
        Me.Klawisz_Ustaw_czas.TabIndex = 74
        Me.Klawisz_Ustaw_czas.Text = "Ustaw czas"
        Me.Klawisz_Ustaw_czas.UseVisualStyleBackColor = True
        '
        'Button2
        '
        Me.Button2.Enabled = False
        Me.Button2.Location = New System.Drawing.Point(0, 765)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(1024, 41)
        Me.Button2.TabIndex = 206
        Me.Button2.Text = "0; 765"
        Me.Button2.UseVisualStyleBackColor = True
        Me.Button2.Visible = False
        '
        'CzKart_BRAK
        '
        Me.CzKart_BRAK.AutoSize = True
        Me.CzKart_BRAK.Checked = True
        Me.CzKart_BRAK.Location = New System.Drawing.Point(6, 36)
        Me.CzKart_BRAK.Name = "CzKart_BRAK"
        Me.CzKart_BRAK.Size = New System.Drawing.Size(88, 17)
        Me.CzKart_BRAK.TabIndex = 68
        Me.CzKart_BRAK.TabStop = True
        Me.CzKart_BRAK.Text = "brak czytnika"
        Me.CzKart_BRAK.UseVisualStyleBackColor = True
        '
        'Pionowa1
        '
        Me.Pionowa1.Enabled = False
        Me.Pionowa1.Location = New System.Drawing.Point(1022, 710)
        Me.Pionowa1.Name = "Pionowa1"
        Me.Pionowa1.Size = New System.Drawing.Size(58, 96)
        Me.Pionowa1.TabIndex = 205
        Me.Pionowa1.Text = "1022 ;710"
        Me.Pionowa1.UseVisualStyleBackColor = True
        Me.Pionowa1.Visible = False
        '
        'Fr_klawisze
        '
        Me.Fr_klawisze.Controls.Add(Me.ramka_zdarzenia_odczytuje)
        Me.Fr_klawisze.Controls.Add(Me.Klawisz_Ustaw_czas)
        Me.Fr_klawisze.Controls.Add(Me.Klawisz_usun_linie)
        Me.Fr_klawisze.Controls.Add(Me.Klawisz_Dodaj_linie)
        Me.Fr_klawisze.Controls.Add(Me.frmCzytniki)
        Me.Fr_klawisze.Controls.Add(Me.Klawisz_Koniec)
        Me.Fr_klawisze.Location = New System.Drawing.Point(6, 0)
        Me.Fr_klawisze.Name = "Fr_klawisze"
        Me.Fr_klawisze.Size = New System.Drawing.Size(822, 64)
        Me.Fr_klawisze.TabIndex = 200
        Me.Fr_klawisze.TabStop = False
        '
        'ramka_zdarzenia_odczytuje
        '
        Me.ramka_zdarzenia_odczytuje.Controls.Add(Me.txt_zdarzenia_odczytuje)
        Me.ramka_zdarzenia_odczytuje.Controls.Add(Me.zdarzenia_RCP)
        Me.ramka_zdarzenia_odczytuje.Controls.Add(Me.zdarzenia_Rcp_Txt)
        Me.ramka_zdarzenia_odczytuje.Controls.Add(Me.zdarzenia_DS3000)
        Me.ramka_zdarzenia_odczytuje.Location = New System.Drawing.Point(316, 1)
        Me.ramka_zdarzenia_odczytuje.Name = "ramka_zdarzenia_odczytuje"
        Me.ramka_zdarzenia_odczytuje.Size = New System.Drawing.Size(200, 59)
        Me.ramka_zdarzenia_odczytuje.TabIndex = 216
        Me.ramka_zdarzenia_odczytuje.TabStop = False
        '
        'txt_zdarzenia_odczytuje
        '
        Me.txt_zdarzenia_odczytuje.AutoSize = True
        Me.txt_zdarzenia_odczytuje.Location = New System.Drawing.Point(13, 27)
        Me.txt_zdarzenia_odczytuje.Name = "txt_zdarzenia_odczytuje"
        Me.txt_zdarzenia_odczytuje.Size = New System.Drawing.Size(103, 13)
        Me.txt_zdarzenia_odczytuje.TabIndex = 73
        Me.txt_zdarzenia_odczytuje.Text = "zdarzenia odczytuje:"
        '
        'zdarzenia_RCP
        '
        Me.zdarzenia_RCP.AutoSize = True
        Me.zdarzenia_RCP.Location = New System.Drawing.Point(122, 41)
        Me.zdarzenia_RCP.Name = "zdarzenia_RCP"
        Me.zdarzenia_RCP.Size = New System.Drawing.Size(47, 17)
        Me.zdarzenia_RCP.TabIndex = 72
        Me.zdarzenia_RCP.Text = "RCP"
        Me.zdarzenia_RCP.UseVisualStyleBackColor = True
        '
        'zdarzenia_Rcp_Txt
        '
        Me.zdarzenia_Rcp_Txt.AutoSize = True
        Me.zdarzenia_Rcp_Txt.Location = New System.Drawing.Point(122, 9)
        Me.zdarzenia_Rcp_Txt.Name = "zdarzenia_Rcp_Txt"
        Me.zdarzenia_Rcp_Txt.Size = New System.Drawing.Size(66, 17)
        Me.zdarzenia_Rcp_Txt.TabIndex = 71
        Me.zdarzenia_Rcp_Txt.Text = "Rcp_Trx"
        Me.zdarzenia_Rcp_Txt.UseVisualStyleBackColor = True
        '
        'zdarzenia_DS3000
        '
        Me.zdarzenia_DS3000.AutoSize = True
        Me.zdarzenia_DS3000.Location = New System.Drawing.Point(122, 25)
        Me.zdarzenia_DS3000.Name = "zdarzenia_DS3000"
        Me.zdarzenia_DS3000.Size = New System.Drawing.Size(67, 17)
        Me.zdarzenia_DS3000.TabIndex = 68
        Me.zdarzenia_DS3000.Text = "DS-3000"
        Me.zdarzenia_DS3000.UseVisualStyleBackColor = True
        '
        'Klawisz_usun_linie
        '
        Me.Klawisz_usun_linie.Location = New System.Drawing.Point(109, 13)
        Me.Klawisz_usun_linie.Name = "Klawisz_usun_linie"
        Me.Klawisz_usun_linie.Size = New System.Drawing.Size(100, 46)
        Me.Klawisz_usun_linie.TabIndex = 73
        Me.Klawisz_usun_linie.Text = "Usuń linię"
        Me.Klawisz_usun_linie.UseVisualStyleBackColor = True
        '
        'Klawisz_Dodaj_linie
        '
        Me.Klawisz_Dodaj_linie.Location = New System.Drawing.Point(6, 13)
        Me.Klawisz_Dodaj_linie.Name = "Klawisz_Dodaj_linie"
        Me.Klawisz_Dodaj_linie.Size = New System.Drawing.Size(100, 46)
        Me.Klawisz_Dodaj_linie.TabIndex = 72
        Me.Klawisz_Dodaj_linie.Text = "Dodaj linię"
        Me.Klawisz_Dodaj_linie.UseVisualStyleBackColor = True
        '
        'frmCzytniki
        '
        Me.frmCzytniki.Controls.Add(Me.CzKart_USB)
        Me.frmCzytniki.Controls.Add(Me.CzKart_BRAK)
        Me.frmCzytniki.Controls.Add(Me.cboPortCz)
        Me.frmCzytniki.Location = New System.Drawing.Point(522, 1)
        Me.frmCzytniki.Name = "frmCzytniki"
        Me.frmCzytniki.Size = New System.Drawing.Size(189, 59)
        Me.frmCzytniki.TabIndex = 67
        Me.frmCzytniki.TabStop = False
        '
        'CzKart_USB
        '
        Me.CzKart_USB.AutoSize = True
        Me.CzKart_USB.Location = New System.Drawing.Point(6, 14)
        Me.CzKart_USB.Name = "CzKart_USB"
        Me.CzKart_USB.Size = New System.Drawing.Size(84, 17)
        Me.CzKart_USB.TabIndex = 71
        Me.CzKart_USB.Text = "Czytnik USB"
        Me.CzKart_USB.UseVisualStyleBackColor = True
        '
        'FrameTR
        '
        Me.FrameTR.Controls.Add(Me.Klawisz_usun_nazwe_serwera)
        Me.FrameTR.Controls.Add(Me.Klawisz_Zmien_IP)
        Me.FrameTR.Controls.Add(Me.Label3)
        Me.FrameTR.Controls.Add(Me.KodIP)
        Me.FrameTR.Location = New System.Drawing.Point(6, 78)
        Me.FrameTR.Name = "FrameTR"
        Me.FrameTR.Size = New System.Drawing.Size(516, 49)
        Me.FrameTR.TabIndex = 203
        Me.FrameTR.TabStop = False
        '
        'Klawisz_usun_nazwe_serwera
        '
        Me.Klawisz_usun_nazwe_serwera.Location = New System.Drawing.Point(6, 16)
        Me.Klawisz_usun_nazwe_serwera.Name = "Klawisz_usun_nazwe_serwera"
        Me.Klawisz_usun_nazwe_serwera.Size = New System.Drawing.Size(114, 25)
        Me.Klawisz_usun_nazwe_serwera.TabIndex = 217
        Me.Klawisz_usun_nazwe_serwera.Text = "Usuń nazwę serwera"
        Me.Klawisz_usun_nazwe_serwera.UseVisualStyleBackColor = True
        '
        'KodIP
        '
        Me.KodIP.Location = New System.Drawing.Point(263, 17)
        Me.KodIP.MaxLength = 15
        Me.KodIP.Name = "KodIP"
        Me.KodIP.Size = New System.Drawing.Size(118, 20)
        Me.KodIP.TabIndex = 7
        Me.KodIP.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'FrmParametry
        '
        Me.FrmParametry.Controls.Add(Me.ch_Linia_zablokowana)
        Me.FrmParametry.Controls.Add(Me.Klawisz_Anuluj)
        Me.FrmParametry.Controls.Add(Me.Klawisz_Zapisz)
        Me.FrmParametry.Controls.Add(Me.Label1)
        Me.FrmParametry.Controls.Add(Me.Nazwa_urzadzenia)
        Me.FrmParametry.Location = New System.Drawing.Point(528, 64)
        Me.FrmParametry.Name = "FrmParametry"
        Me.FrmParametry.Size = New System.Drawing.Size(300, 107)
        Me.FrmParametry.TabIndex = 202
        Me.FrmParametry.TabStop = False
        '
        'ch_Linia_zablokowana
        '
        Me.ch_Linia_zablokowana.AutoSize = True
        Me.ch_Linia_zablokowana.Location = New System.Drawing.Point(143, 88)
        Me.ch_Linia_zablokowana.Name = "ch_Linia_zablokowana"
        Me.ch_Linia_zablokowana.Size = New System.Drawing.Size(110, 17)
        Me.ch_Linia_zablokowana.TabIndex = 101
        Me.ch_Linia_zablokowana.Text = "linia zablokowana"
        Me.ch_Linia_zablokowana.UseVisualStyleBackColor = True
        '
        'Timer_kasowanie_kart
        '
        Me.Timer_kasowanie_kart.Interval = 1000
        '
        'Pionowa
        '
        Me.Pionowa.Enabled = False
        Me.Pionowa.Location = New System.Drawing.Point(1022, 0)
        Me.Pionowa.Name = "Pionowa"
        Me.Pionowa.Size = New System.Drawing.Size(58, 807)
        Me.Pionowa.TabIndex = 204
        Me.Pionowa.Text = "1022; 0"
        Me.Pionowa.UseVisualStyleBackColor = True
        Me.Pionowa.Visible = False
        '
        'cboPort
        '
        Me.cboPort.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboPort.FormattingEnabled = True
        Me.cboPort.Location = New System.Drawing.Point(1028, 8)
        Me.cboPort.Name = "cboPort"
        Me.cboPort.Size = New System.Drawing.Size(47, 21)
        Me.cboPort.TabIndex = 215
        Me.cboPort.Visible = False
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.Do_dnia)
        Me.GroupBox1.Controls.Add(Me.Klawisz_Usun_raporty)
        Me.GroupBox1.Location = New System.Drawing.Point(838, 1)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(178, 80)
        Me.GroupBox1.TabIndex = 216
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Usuń raporty starsze niż"
        '
        'Do_dnia
        '
        Me.Do_dnia.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.Do_dnia.Location = New System.Drawing.Point(50, 16)
        Me.Do_dnia.Name = "Do_dnia"
        Me.Do_dnia.Size = New System.Drawing.Size(102, 20)
        Me.Do_dnia.TabIndex = 173
        '
        'Klawisz_Usun_raporty
        '
        Me.Klawisz_Usun_raporty.Location = New System.Drawing.Point(64, 40)
        Me.Klawisz_Usun_raporty.Name = "Klawisz_Usun_raporty"
        Me.Klawisz_Usun_raporty.Size = New System.Drawing.Size(106, 30)
        Me.Klawisz_Usun_raporty.TabIndex = 74
        Me.Klawisz_Usun_raporty.Text = "Usuń raporty"
        Me.Klawisz_Usun_raporty.UseVisualStyleBackColor = True
        '
        'Klawisz_Export_XLS
        '
        Me.Klawisz_Export_XLS.Location = New System.Drawing.Point(902, 192)
        Me.Klawisz_Export_XLS.Name = "Klawisz_Export_XLS"
        Me.Klawisz_Export_XLS.Size = New System.Drawing.Size(106, 27)
        Me.Klawisz_Export_XLS.TabIndex = 217
        Me.Klawisz_Export_XLS.Text = "Export jako *.xls"
        Me.Klawisz_Export_XLS.UseVisualStyleBackColor = True
        Me.Klawisz_Export_XLS.Visible = False
        '
        'cboWejscie
        '
        Me.cboWejscie.FormattingEnabled = True
        Me.cboWejscie.Location = New System.Drawing.Point(87, 35)
        Me.cboWejscie.Name = "cboWejscie"
        Me.cboWejscie.Size = New System.Drawing.Size(80, 21)
        Me.cboWejscie.TabIndex = 68
        '
        'cboWyjscie
        '
        Me.cboWyjscie.FormattingEnabled = True
        Me.cboWyjscie.Location = New System.Drawing.Point(87, 57)
        Me.cboWyjscie.Name = "cboWyjscie"
        Me.cboWyjscie.Size = New System.Drawing.Size(80, 21)
        Me.cboWyjscie.TabIndex = 69
        '
        'NapisWejscie
        '
        Me.NapisWejscie.AutoSize = True
        Me.NapisWejscie.Location = New System.Drawing.Point(28, 38)
        Me.NapisWejscie.Name = "NapisWejscie"
        Me.NapisWejscie.Size = New System.Drawing.Size(54, 13)
        Me.NapisWejscie.TabIndex = 70
        Me.NapisWejscie.Text = "WEJŚCIE"
        '
        'NapisWyjscie
        '
        Me.NapisWyjscie.AutoSize = True
        Me.NapisWyjscie.Location = New System.Drawing.Point(28, 60)
        Me.NapisWyjscie.Name = "NapisWyjscie"
        Me.NapisWyjscie.Size = New System.Drawing.Size(54, 13)
        Me.NapisWyjscie.TabIndex = 71
        Me.NapisWyjscie.Text = "WYJŚCIE"
        '
        'AktywacjaUSB
        '
        Me.AktywacjaUSB.AutoSize = True
        Me.AktywacjaUSB.Location = New System.Drawing.Point(77, 14)
        Me.AktywacjaUSB.Name = "AktywacjaUSB"
        Me.AktywacjaUSB.Size = New System.Drawing.Size(47, 17)
        Me.AktywacjaUSB.TabIndex = 72
        Me.AktywacjaUSB.Text = "USB"
        Me.AktywacjaUSB.UseVisualStyleBackColor = True
        '
        'AktywacjaWyl
        '
        Me.AktywacjaWyl.AutoSize = True
        Me.AktywacjaWyl.Checked = True
        Me.AktywacjaWyl.Location = New System.Drawing.Point(130, 13)
        Me.AktywacjaWyl.Name = "AktywacjaWyl"
        Me.AktywacjaWyl.Size = New System.Drawing.Size(42, 17)
        Me.AktywacjaWyl.TabIndex = 73
        Me.AktywacjaWyl.TabStop = True
        Me.AktywacjaWyl.Text = "wył"
        Me.AktywacjaWyl.UseVisualStyleBackColor = True
        '
        'Klawisz_Aktywuj
        '
        Me.Klawisz_Aktywuj.Location = New System.Drawing.Point(64, 82)
        Me.Klawisz_Aktywuj.Name = "Klawisz_Aktywuj"
        Me.Klawisz_Aktywuj.Size = New System.Drawing.Size(106, 23)
        Me.Klawisz_Aktywuj.TabIndex = 74
        Me.Klawisz_Aktywuj.Text = "Zapisz"
        Me.Klawisz_Aktywuj.UseVisualStyleBackColor = True
        '
        'Ramka_aktywacja_kart
        '
        Me.Ramka_aktywacja_kart.Controls.Add(Me.Klawisz_Aktywuj)
        Me.Ramka_aktywacja_kart.Controls.Add(Me.AktywacjaWyl)
        Me.Ramka_aktywacja_kart.Controls.Add(Me.AktywacjaUSB)
        Me.Ramka_aktywacja_kart.Controls.Add(Me.NapisWyjscie)
        Me.Ramka_aktywacja_kart.Controls.Add(Me.NapisWejscie)
        Me.Ramka_aktywacja_kart.Controls.Add(Me.cboWyjscie)
        Me.Ramka_aktywacja_kart.Controls.Add(Me.cboWejscie)
        Me.Ramka_aktywacja_kart.Location = New System.Drawing.Point(838, 77)
        Me.Ramka_aktywacja_kart.Name = "Ramka_aktywacja_kart"
        Me.Ramka_aktywacja_kart.Size = New System.Drawing.Size(178, 113)
        Me.Ramka_aktywacja_kart.TabIndex = 209
        Me.Ramka_aktywacja_kart.TabStop = False
        Me.Ramka_aktywacja_kart.Text = "Aktywacja kart"
        Me.Ramka_aktywacja_kart.Visible = False
        '
        'Frame2440
        '
        Me.Frame2440.Controls.Add(Me.ramka_PIN_2440)
        Me.Frame2440.Controls.Add(Me.Label45)
        Me.Frame2440.Controls.Add(Me.DS2440_przek)
        Me.Frame2440.Controls.Add(Me.ramka_2440_przejscia)
        Me.Frame2440.Controls.Add(Me.DS2440_kasowanie_kart)
        Me.Frame2440.Controls.Add(Me.DS2440_kasowanie_zdarzen)
        Me.Frame2440.Location = New System.Drawing.Point(528, 177)
        Me.Frame2440.Name = "Frame2440"
        Me.Frame2440.Size = New System.Drawing.Size(304, 173)
        Me.Frame2440.TabIndex = 227
        Me.Frame2440.TabStop = False
        Me.Frame2440.Text = "DS-2440"
        Me.Frame2440.Visible = False
        '
        'ramka_PIN_2440
        '
        Me.ramka_PIN_2440.Controls.Add(Me.DS2440Ln3pin)
        Me.ramka_PIN_2440.Controls.Add(Me.DS2440Ln2pin)
        Me.ramka_PIN_2440.Controls.Add(Me.DS2440Ln1pin)
        Me.ramka_PIN_2440.Controls.Add(Me.DS2440Ln0pin)
        Me.ramka_PIN_2440.Location = New System.Drawing.Point(248, 12)
        Me.ramka_PIN_2440.Name = "ramka_PIN_2440"
        Me.ramka_PIN_2440.Size = New System.Drawing.Size(48, 108)
        Me.ramka_PIN_2440.TabIndex = 226
        Me.ramka_PIN_2440.TabStop = False
        Me.ramka_PIN_2440.Text = "PIN"
        '
        'DS2440Ln3pin
        '
        Me.DS2440Ln3pin.Location = New System.Drawing.Point(5, 82)
        Me.DS2440Ln3pin.MaxLength = 4
        Me.DS2440Ln3pin.Name = "DS2440Ln3pin"
        Me.DS2440Ln3pin.Size = New System.Drawing.Size(38, 20)
        Me.DS2440Ln3pin.TabIndex = 190
        Me.DS2440Ln3pin.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'DS2440Ln2pin
        '
        Me.DS2440Ln2pin.Location = New System.Drawing.Point(5, 59)
        Me.DS2440Ln2pin.MaxLength = 4
        Me.DS2440Ln2pin.Name = "DS2440Ln2pin"
        Me.DS2440Ln2pin.Size = New System.Drawing.Size(38, 20)
        Me.DS2440Ln2pin.TabIndex = 189
        Me.DS2440Ln2pin.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'DS2440Ln1pin
        '
        Me.DS2440Ln1pin.Location = New System.Drawing.Point(5, 36)
        Me.DS2440Ln1pin.MaxLength = 4
        Me.DS2440Ln1pin.Name = "DS2440Ln1pin"
        Me.DS2440Ln1pin.Size = New System.Drawing.Size(38, 20)
        Me.DS2440Ln1pin.TabIndex = 188
        Me.DS2440Ln1pin.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'DS2440Ln0pin
        '
        Me.DS2440Ln0pin.Location = New System.Drawing.Point(5, 13)
        Me.DS2440Ln0pin.MaxLength = 4
        Me.DS2440Ln0pin.Name = "DS2440Ln0pin"
        Me.DS2440Ln0pin.Size = New System.Drawing.Size(38, 20)
        Me.DS2440Ln0pin.TabIndex = 187
        Me.DS2440Ln0pin.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label45
        '
        Me.Label45.AutoSize = True
        Me.Label45.Location = New System.Drawing.Point(50, 150)
        Me.Label45.Name = "Label45"
        Me.Label45.Size = New System.Drawing.Size(164, 13)
        Me.Label45.TabIndex = 70
        Me.Label45.Text = "czas zwarcia styków przekaźnika"
        '
        'DS2440_przek
        '
        Me.DS2440_przek.FormattingEnabled = True
        Me.DS2440_przek.Location = New System.Drawing.Point(6, 147)
        Me.DS2440_przek.Name = "DS2440_przek"
        Me.DS2440_przek.Size = New System.Drawing.Size(38, 21)
        Me.DS2440_przek.TabIndex = 72
        '
        'ramka_2440_przejscia
        '
        Me.ramka_2440_przejscia.Controls.Add(Me.Label36)
        Me.ramka_2440_przejscia.Controls.Add(Me.Label37)
        Me.ramka_2440_przejscia.Controls.Add(Me.Label38)
        Me.ramka_2440_przejscia.Controls.Add(Me.Label39)
        Me.ramka_2440_przejscia.Controls.Add(Me.DS2440Ln3)
        Me.ramka_2440_przejscia.Controls.Add(Me.DS2440Ln2)
        Me.ramka_2440_przejscia.Controls.Add(Me.DS2440Ln1)
        Me.ramka_2440_przejscia.Controls.Add(Me.DS2440Ln0)
        Me.ramka_2440_przejscia.Location = New System.Drawing.Point(6, 13)
        Me.ramka_2440_przejscia.Name = "ramka_2440_przejscia"
        Me.ramka_2440_przejscia.Size = New System.Drawing.Size(240, 107)
        Me.ramka_2440_przejscia.TabIndex = 204
        Me.ramka_2440_przejscia.TabStop = False
        '
        'Label36
        '
        Me.Label36.AutoSize = True
        Me.Label36.Location = New System.Drawing.Point(3, 84)
        Me.Label36.Name = "Label36"
        Me.Label36.Size = New System.Drawing.Size(28, 13)
        Me.Label36.TabIndex = 198
        Me.Label36.Text = "GS4"
        '
        'Label37
        '
        Me.Label37.AutoSize = True
        Me.Label37.Location = New System.Drawing.Point(3, 61)
        Me.Label37.Name = "Label37"
        Me.Label37.Size = New System.Drawing.Size(28, 13)
        Me.Label37.TabIndex = 197
        Me.Label37.Text = "GS3"
        '
        'Label38
        '
        Me.Label38.AutoSize = True
        Me.Label38.Location = New System.Drawing.Point(3, 39)
        Me.Label38.Name = "Label38"
        Me.Label38.Size = New System.Drawing.Size(28, 13)
        Me.Label38.TabIndex = 196
        Me.Label38.Text = "GS2"
        '
        'Label39
        '
        Me.Label39.AutoSize = True
        Me.Label39.Location = New System.Drawing.Point(3, 15)
        Me.Label39.Name = "Label39"
        Me.Label39.Size = New System.Drawing.Size(28, 13)
        Me.Label39.TabIndex = 195
        Me.Label39.Text = "GS1"
        '
        'DS2440Ln3
        '
        Me.DS2440Ln3.Location = New System.Drawing.Point(33, 80)
        Me.DS2440Ln3.MaxLength = 20
        Me.DS2440Ln3.Name = "DS2440Ln3"
        Me.DS2440Ln3.Size = New System.Drawing.Size(203, 20)
        Me.DS2440Ln3.TabIndex = 190
        '
        'DS2440Ln2
        '
        Me.DS2440Ln2.Location = New System.Drawing.Point(33, 58)
        Me.DS2440Ln2.MaxLength = 20
        Me.DS2440Ln2.Name = "DS2440Ln2"
        Me.DS2440Ln2.Size = New System.Drawing.Size(203, 20)
        Me.DS2440Ln2.TabIndex = 189
        '
        'DS2440Ln1
        '
        Me.DS2440Ln1.Location = New System.Drawing.Point(33, 35)
        Me.DS2440Ln1.MaxLength = 20
        Me.DS2440Ln1.Name = "DS2440Ln1"
        Me.DS2440Ln1.Size = New System.Drawing.Size(203, 20)
        Me.DS2440Ln1.TabIndex = 188
        '
        'DS2440Ln0
        '
        Me.DS2440Ln0.Location = New System.Drawing.Point(33, 12)
        Me.DS2440Ln0.MaxLength = 20
        Me.DS2440Ln0.Name = "DS2440Ln0"
        Me.DS2440Ln0.Size = New System.Drawing.Size(203, 20)
        Me.DS2440Ln0.TabIndex = 187
        '
        'DS2440_kasowanie_kart
        '
        Me.DS2440_kasowanie_kart.Location = New System.Drawing.Point(185, 123)
        Me.DS2440_kasowanie_kart.Name = "DS2440_kasowanie_kart"
        Me.DS2440_kasowanie_kart.Size = New System.Drawing.Size(112, 23)
        Me.DS2440_kasowanie_kart.TabIndex = 187
        Me.DS2440_kasowanie_kart.Text = "Kasowanie kart"
        Me.DS2440_kasowanie_kart.UseVisualStyleBackColor = True
        '
        'DS2440_kasowanie_zdarzen
        '
        Me.DS2440_kasowanie_zdarzen.Location = New System.Drawing.Point(68, 123)
        Me.DS2440_kasowanie_zdarzen.Name = "DS2440_kasowanie_zdarzen"
        Me.DS2440_kasowanie_zdarzen.Size = New System.Drawing.Size(113, 23)
        Me.DS2440_kasowanie_zdarzen.TabIndex = 0
        Me.DS2440_kasowanie_zdarzen.Text = "Kasowanie zdarzeń"
        Me.DS2440_kasowanie_zdarzen.UseVisualStyleBackColor = True
        '
        'Konfiguracja
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoScroll = True
        Me.ClientSize = New System.Drawing.Size(1756, 902)
        Me.Controls.Add(Me.Frame2440)
        Me.Controls.Add(Me.Frame2400)
        Me.Controls.Add(Me.Ramka_aktywacja_kart)
        Me.Controls.Add(Me.Klawisz_Export_XLS)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.cboPort)
        Me.Controls.Add(Me.Frame2401)
        Me.Controls.Add(Me.Frame2405)
        Me.Controls.Add(Me.Tasma)
        Me.Controls.Add(Me.Informacja)
        Me.Controls.Add(Me.Button2)
        Me.Controls.Add(Me.Pionowa1)
        Me.Controls.Add(Me.Fr_klawisze)
        Me.Controls.Add(Me.FrameTR)
        Me.Controls.Add(Me.FrmParametry)
        Me.Controls.Add(Me.Parametr)
        Me.Controls.Add(Me.Pionowa)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "Konfiguracja"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.Frame2401.ResumeLayout(False)
        Me.frmDS2401S.ResumeLayout(False)
        Me.frmDS2401S.PerformLayout()
        Me.Frame2405.ResumeLayout(False)
        Me.Frame2405.PerformLayout()
        CType(Me.Parametr, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Frame2400.ResumeLayout(False)
        Me.Frame2400.PerformLayout()
        Me.Informacja.ResumeLayout(False)
        Me.Informacja.PerformLayout()
        Me.Fr_klawisze.ResumeLayout(False)
        Me.ramka_zdarzenia_odczytuje.ResumeLayout(False)
        Me.ramka_zdarzenia_odczytuje.PerformLayout()
        Me.frmCzytniki.ResumeLayout(False)
        Me.frmCzytniki.PerformLayout()
        Me.FrameTR.ResumeLayout(False)
        Me.FrameTR.PerformLayout()
        Me.FrmParametry.ResumeLayout(False)
        Me.FrmParametry.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.Ramka_aktywacja_kart.ResumeLayout(False)
        Me.Ramka_aktywacja_kart.PerformLayout()
        Me.Frame2440.ResumeLayout(False)
        Me.Frame2440.PerformLayout()
        Me.ramka_PIN_2440.ResumeLayout(False)
        Me.ramka_PIN_2440.PerformLayout()
        Me.ramka_2440_przejscia.ResumeLayout(False)
        Me.ramka_2440_przejscia.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
End Class
