Partial Class Zdarzenia
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle8 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle4 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle5 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle6 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle7 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle9 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Zdarzenia))
        Me.frmTryb_pracy = New System.Windows.Forms.GroupBox()
        Me.Timer_info = New System.Windows.Forms.TextBox()
        Me.Klawisz_Zapamietaj_ustawienia = New System.Windows.Forms.Button()
        Me.cboGodzina = New System.Windows.Forms.ComboBox()
        Me.cboOdstepy = New System.Windows.Forms.ComboBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Klawisz_Czytaj_wszystkie = New System.Windows.Forms.Button()
        Me.Kiedy_czytanie_2 = New System.Windows.Forms.RadioButton()
        Me.Kiedy_czytanie_1 = New System.Windows.Forms.RadioButton()
        Me.Kiedy_czytanie_0 = New System.Windows.Forms.RadioButton()
        Me.Ramka_analiza = New System.Windows.Forms.GroupBox()
        Me.Rekord_analizowany = New System.Windows.Forms.TextBox()
        Me.Ile_do_analizy = New System.Windows.Forms.TextBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Parametr = New System.Windows.Forms.DataGridView()
        Me.Linia = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Nazwa = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Status = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Data = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Godzina = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Zdarzen = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Zajeta = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.SaveFileDialog1 = New System.Windows.Forms.SaveFileDialog()
        Me.Timer_online = New System.Windows.Forms.Timer(Me.components)
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Klawisz_Sprawdz = New System.Windows.Forms.Button()
        Me.Klawisz_Ustaw_czas = New System.Windows.Forms.Button()
        Me.DoOdczytania = New System.Windows.Forms.TextBox()
        Me.SerialPort1 = New System.IO.Ports.SerialPort(Me.components)
        Me.Odczytanych = New System.Windows.Forms.TextBox()
        Me.txtRekord = New System.Windows.Forms.TextBox()
        Me.Klawisz_Koniec = New System.Windows.Forms.Button()
        Me.Fr_klawisze = New System.Windows.Forms.GroupBox()
        Me.Tasma = New System.Windows.Forms.ProgressBar()
        Me.Pionowa1 = New System.Windows.Forms.Button()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog()
        Me.Pionowa = New System.Windows.Forms.Button()
        Me.frmTryb_pracy.SuspendLayout()
        Me.Ramka_analiza.SuspendLayout()
        CType(Me.Parametr, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Fr_klawisze.SuspendLayout()
        Me.SuspendLayout()
        '
        'frmTryb_pracy
        '
        Me.frmTryb_pracy.Controls.Add(Me.Timer_info)
        Me.frmTryb_pracy.Controls.Add(Me.Klawisz_Zapamietaj_ustawienia)
        Me.frmTryb_pracy.Controls.Add(Me.cboGodzina)
        Me.frmTryb_pracy.Controls.Add(Me.cboOdstepy)
        Me.frmTryb_pracy.Controls.Add(Me.Label1)
        Me.frmTryb_pracy.Controls.Add(Me.Klawisz_Czytaj_wszystkie)
        Me.frmTryb_pracy.Controls.Add(Me.Kiedy_czytanie_2)
        Me.frmTryb_pracy.Controls.Add(Me.Kiedy_czytanie_1)
        Me.frmTryb_pracy.Controls.Add(Me.Kiedy_czytanie_0)
        Me.frmTryb_pracy.Location = New System.Drawing.Point(3, 0)
        Me.frmTryb_pracy.Name = "frmTryb_pracy"
        Me.frmTryb_pracy.Size = New System.Drawing.Size(260, 217)
        Me.frmTryb_pracy.TabIndex = 167
        Me.frmTryb_pracy.TabStop = False
        Me.frmTryb_pracy.Text = "Tryb pracy"
        '
        'Timer_info
        '
        Me.Timer_info.Enabled = False
        Me.Timer_info.Location = New System.Drawing.Point(60, 106)
        Me.Timer_info.Name = "Timer_info"
        Me.Timer_info.ReadOnly = True
        Me.Timer_info.Size = New System.Drawing.Size(179, 20)
        Me.Timer_info.TabIndex = 92
        Me.Timer_info.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.Timer_info.Visible = False
        '
        'Klawisz_Zapamietaj_ustawienia
        '
        Me.Klawisz_Zapamietaj_ustawienia.Location = New System.Drawing.Point(131, 174)
        Me.Klawisz_Zapamietaj_ustawienia.Name = "Klawisz_Zapamietaj_ustawienia"
        Me.Klawisz_Zapamietaj_ustawienia.Size = New System.Drawing.Size(123, 35)
        Me.Klawisz_Zapamietaj_ustawienia.TabIndex = 91
        Me.Klawisz_Zapamietaj_ustawienia.Text = "Zapamiętaj ustawienia"
        Me.Klawisz_Zapamietaj_ustawienia.UseVisualStyleBackColor = True
        '
        'cboGodzina
        '
        Me.cboGodzina.FormattingEnabled = True
        Me.cboGodzina.Location = New System.Drawing.Point(141, 144)
        Me.cboGodzina.Name = "cboGodzina"
        Me.cboGodzina.Size = New System.Drawing.Size(58, 21)
        Me.cboGodzina.TabIndex = 90
        '
        'cboOdstepy
        '
        Me.cboOdstepy.FormattingEnabled = True
        Me.cboOdstepy.Location = New System.Drawing.Point(146, 82)
        Me.cboOdstepy.Name = "cboOdstepy"
        Me.cboOdstepy.Size = New System.Drawing.Size(53, 21)
        Me.cboOdstepy.TabIndex = 89
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(207, 85)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(32, 13)
        Me.Label1.TabIndex = 87
        Me.Label1.Text = "minut"
        '
        'Klawisz_Czytaj_wszystkie
        '
        Me.Klawisz_Czytaj_wszystkie.Location = New System.Drawing.Point(128, 15)
        Me.Klawisz_Czytaj_wszystkie.Name = "Klawisz_Czytaj_wszystkie"
        Me.Klawisz_Czytaj_wszystkie.Size = New System.Drawing.Size(123, 35)
        Me.Klawisz_Czytaj_wszystkie.TabIndex = 86
        Me.Klawisz_Czytaj_wszystkie.Text = "Czytaj wszystkie"
        Me.Klawisz_Czytaj_wszystkie.UseVisualStyleBackColor = True
        '
        'Kiedy_czytanie_2
        '
        Me.Kiedy_czytanie_2.AutoSize = True
        Me.Kiedy_czytanie_2.Location = New System.Drawing.Point(10, 145)
        Me.Kiedy_czytanie_2.Name = "Kiedy_czytanie_2"
        Me.Kiedy_czytanie_2.Size = New System.Drawing.Size(104, 17)
        Me.Kiedy_czytanie_2.TabIndex = 83
        Me.Kiedy_czytanie_2.TabStop = True
        Me.Kiedy_czytanie_2.Text = "Czytaj o godzinie"
        Me.Kiedy_czytanie_2.UseVisualStyleBackColor = True
        '
        'Kiedy_czytanie_1
        '
        Me.Kiedy_czytanie_1.AutoSize = True
        Me.Kiedy_czytanie_1.Location = New System.Drawing.Point(10, 85)
        Me.Kiedy_czytanie_1.Name = "Kiedy_czytanie_1"
        Me.Kiedy_czytanie_1.Size = New System.Drawing.Size(132, 17)
        Me.Kiedy_czytanie_1.TabIndex = 82
        Me.Kiedy_czytanie_1.TabStop = True
        Me.Kiedy_czytanie_1.Text = "Czytaj w odstępach co"
        Me.Kiedy_czytanie_1.UseVisualStyleBackColor = True
        '
        'Kiedy_czytanie_0
        '
        Me.Kiedy_czytanie_0.AutoSize = True
        Me.Kiedy_czytanie_0.Location = New System.Drawing.Point(10, 25)
        Me.Kiedy_czytanie_0.Name = "Kiedy_czytanie_0"
        Me.Kiedy_czytanie_0.Size = New System.Drawing.Size(79, 17)
        Me.Kiedy_czytanie_0.TabIndex = 81
        Me.Kiedy_czytanie_0.TabStop = True
        Me.Kiedy_czytanie_0.Text = "Czytaj teraz"
        Me.Kiedy_czytanie_0.UseVisualStyleBackColor = True
        '
        'Ramka_analiza
        '
        Me.Ramka_analiza.Controls.Add(Me.Rekord_analizowany)
        Me.Ramka_analiza.Controls.Add(Me.Ile_do_analizy)
        Me.Ramka_analiza.Controls.Add(Me.Label6)
        Me.Ramka_analiza.Location = New System.Drawing.Point(3, 221)
        Me.Ramka_analiza.Name = "Ramka_analiza"
        Me.Ramka_analiza.Size = New System.Drawing.Size(260, 75)
        Me.Ramka_analiza.TabIndex = 165
        Me.Ramka_analiza.TabStop = False
        Me.Ramka_analiza.Text = "Analiza"
        Me.Ramka_analiza.Visible = False
        '
        'Rekord_analizowany
        '
        Me.Rekord_analizowany.Enabled = False
        Me.Rekord_analizowany.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.Rekord_analizowany.Location = New System.Drawing.Point(138, 41)
        Me.Rekord_analizowany.Name = "Rekord_analizowany"
        Me.Rekord_analizowany.ReadOnly = True
        Me.Rekord_analizowany.Size = New System.Drawing.Size(115, 26)
        Me.Rekord_analizowany.TabIndex = 98
        Me.Rekord_analizowany.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Ile_do_analizy
        '
        Me.Ile_do_analizy.Enabled = False
        Me.Ile_do_analizy.Location = New System.Drawing.Point(181, 15)
        Me.Ile_do_analizy.Name = "Ile_do_analizy"
        Me.Ile_do_analizy.ReadOnly = True
        Me.Ile_do_analizy.Size = New System.Drawing.Size(72, 20)
        Me.Ile_do_analizy.TabIndex = 97
        Me.Ile_do_analizy.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(12, 18)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(129, 13)
        Me.Label6.TabIndex = 95
        Me.Label6.Text = "Ilość rekordów do analizy:"
        '
        'Parametr
        '
        Me.Parametr.AllowUserToAddRows = False
        Me.Parametr.AllowUserToDeleteRows = False
        Me.Parametr.AllowUserToResizeColumns = False
        Me.Parametr.AllowUserToResizeRows = False
        Me.Parametr.BackgroundColor = System.Drawing.SystemColors.Control
        Me.Parametr.BorderStyle = System.Windows.Forms.BorderStyle.None
        DataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle1.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        DataGridViewCellStyle1.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle1.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle1.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle1.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.Parametr.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle1
        Me.Parametr.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.Parametr.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.Linia, Me.Nazwa, Me.Status, Me.Data, Me.Godzina, Me.Zdarzen, Me.Zajeta})
        Me.Parametr.Location = New System.Drawing.Point(273, 109)
        Me.Parametr.MultiSelect = False
        Me.Parametr.Name = "Parametr"
        Me.Parametr.ReadOnly = True
        Me.Parametr.RowHeadersVisible = False
        Me.Parametr.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        DataGridViewCellStyle8.SelectionBackColor = System.Drawing.Color.White
        DataGridViewCellStyle8.SelectionForeColor = System.Drawing.Color.Black
        Me.Parametr.RowsDefaultCellStyle = DataGridViewCellStyle8
        Me.Parametr.RowTemplate.Height = 18
        Me.Parametr.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.Parametr.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.Parametr.ShowCellToolTips = False
        Me.Parametr.Size = New System.Drawing.Size(751, 650)
        Me.Parametr.TabIndex = 161
        '
        'Linia
        '
        DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        Me.Linia.DefaultCellStyle = DataGridViewCellStyle2
        Me.Linia.HeaderText = "Linia"
        Me.Linia.Name = "Linia"
        Me.Linia.ReadOnly = True
        Me.Linia.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.Linia.Width = 60
        '
        'Nazwa
        '
        DataGridViewCellStyle3.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        Me.Nazwa.DefaultCellStyle = DataGridViewCellStyle3
        Me.Nazwa.HeaderText = "Nazwa"
        Me.Nazwa.Name = "Nazwa"
        Me.Nazwa.ReadOnly = True
        Me.Nazwa.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.Nazwa.Width = 240
        '
        'Status
        '
        DataGridViewCellStyle4.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        Me.Status.DefaultCellStyle = DataGridViewCellStyle4
        Me.Status.HeaderText = "Status"
        Me.Status.Name = "Status"
        Me.Status.ReadOnly = True
        Me.Status.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.Status.Width = 70
        '
        'Data
        '
        DataGridViewCellStyle5.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        Me.Data.DefaultCellStyle = DataGridViewCellStyle5
        Me.Data.HeaderText = "Data"
        Me.Data.Name = "Data"
        Me.Data.ReadOnly = True
        Me.Data.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.Data.Width = 90
        '
        'Godzina
        '
        DataGridViewCellStyle6.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        Me.Godzina.DefaultCellStyle = DataGridViewCellStyle6
        Me.Godzina.HeaderText = "Godzina"
        Me.Godzina.Name = "Godzina"
        Me.Godzina.ReadOnly = True
        Me.Godzina.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.Godzina.Width = 90
        '
        'Zdarzen
        '
        DataGridViewCellStyle7.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        Me.Zdarzen.DefaultCellStyle = DataGridViewCellStyle7
        Me.Zdarzen.HeaderText = "Zdarzeń"
        Me.Zdarzen.Name = "Zdarzen"
        Me.Zdarzen.ReadOnly = True
        Me.Zdarzen.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.Zdarzen.Width = 90
        '
        'Zajeta
        '
        DataGridViewCellStyle9.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        Me.Zajeta.DefaultCellStyle = DataGridViewCellStyle9
        Me.Zajeta.HeaderText = "Zajętość"
        Me.Zajeta.Name = "Zajeta"
        Me.Zajeta.ReadOnly = True
        Me.Zajeta.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.Zajeta.Width = 110
        '
        'Timer_online
        '
        Me.Timer_online.Interval = 60000
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(102, 44)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(109, 13)
        Me.Label3.TabIndex = 83
        Me.Label3.Text = "Odczytanych zdarzeń"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(117, 67)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(69, 13)
        Me.Label2.TabIndex = 82
        Me.Label2.Text = "Ilość zdarzeń"
        '
        'Klawisz_Sprawdz
        '
        Me.Klawisz_Sprawdz.Location = New System.Drawing.Point(317, 17)
        Me.Klawisz_Sprawdz.Name = "Klawisz_Sprawdz"
        Me.Klawisz_Sprawdz.Size = New System.Drawing.Size(140, 40)
        Me.Klawisz_Sprawdz.TabIndex = 81
        Me.Klawisz_Sprawdz.Text = "Sprawdź wszystkie"
        Me.Klawisz_Sprawdz.UseVisualStyleBackColor = True
        '
        'Klawisz_Ustaw_czas
        '
        Me.Klawisz_Ustaw_czas.Location = New System.Drawing.Point(460, 17)
        Me.Klawisz_Ustaw_czas.Name = "Klawisz_Ustaw_czas"
        Me.Klawisz_Ustaw_czas.Size = New System.Drawing.Size(140, 40)
        Me.Klawisz_Ustaw_czas.TabIndex = 80
        Me.Klawisz_Ustaw_czas.Text = "Ustaw czas - wszystkie"
        Me.Klawisz_Ustaw_czas.UseVisualStyleBackColor = True
        '
        'DoOdczytania
        '
        Me.DoOdczytania.Location = New System.Drawing.Point(6, 64)
        Me.DoOdczytania.Name = "DoOdczytania"
        Me.DoOdczytania.ReadOnly = True
        Me.DoOdczytania.Size = New System.Drawing.Size(62, 20)
        Me.DoOdczytania.TabIndex = 79
        Me.DoOdczytania.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Odczytanych
        '
        Me.Odczytanych.Location = New System.Drawing.Point(6, 40)
        Me.Odczytanych.MaxLength = 5
        Me.Odczytanych.Name = "Odczytanych"
        Me.Odczytanych.ReadOnly = True
        Me.Odczytanych.Size = New System.Drawing.Size(62, 20)
        Me.Odczytanych.TabIndex = 78
        Me.Odczytanych.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txtRekord
        '
        Me.txtRekord.Location = New System.Drawing.Point(6, 16)
        Me.txtRekord.Name = "txtRekord"
        Me.txtRekord.ReadOnly = True
        Me.txtRekord.Size = New System.Drawing.Size(305, 20)
        Me.txtRekord.TabIndex = 77
        Me.txtRekord.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Klawisz_Koniec
        '
        Me.Klawisz_Koniec.Location = New System.Drawing.Point(603, 17)
        Me.Klawisz_Koniec.Name = "Klawisz_Koniec"
        Me.Klawisz_Koniec.Size = New System.Drawing.Size(140, 40)
        Me.Klawisz_Koniec.TabIndex = 60
        Me.Klawisz_Koniec.Text = "Koniec"
        Me.Klawisz_Koniec.UseVisualStyleBackColor = True
        '
        'Fr_klawisze
        '
        Me.Fr_klawisze.Controls.Add(Me.Label3)
        Me.Fr_klawisze.Controls.Add(Me.Label2)
        Me.Fr_klawisze.Controls.Add(Me.Klawisz_Sprawdz)
        Me.Fr_klawisze.Controls.Add(Me.Klawisz_Ustaw_czas)
        Me.Fr_klawisze.Controls.Add(Me.DoOdczytania)
        Me.Fr_klawisze.Controls.Add(Me.Odczytanych)
        Me.Fr_klawisze.Controls.Add(Me.txtRekord)
        Me.Fr_klawisze.Controls.Add(Me.Klawisz_Koniec)
        Me.Fr_klawisze.Controls.Add(Me.Tasma)
        Me.Fr_klawisze.Location = New System.Drawing.Point(267, 0)
        Me.Fr_klawisze.Name = "Fr_klawisze"
        Me.Fr_klawisze.Size = New System.Drawing.Size(751, 103)
        Me.Fr_klawisze.TabIndex = 160
        Me.Fr_klawisze.TabStop = False
        '
        'Tasma
        '
        Me.Tasma.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.Tasma.Location = New System.Drawing.Point(317, 74)
        Me.Tasma.Name = "Tasma"
        Me.Tasma.Size = New System.Drawing.Size(426, 14)
        Me.Tasma.TabIndex = 75
        '
        'Pionowa1
        '
        Me.Pionowa1.Enabled = False
        Me.Pionowa1.Location = New System.Drawing.Point(1022, 710)
        Me.Pionowa1.Name = "Pionowa1"
        Me.Pionowa1.Size = New System.Drawing.Size(58, 96)
        Me.Pionowa1.TabIndex = 164
        Me.Pionowa1.Text = "1022 ;710"
        Me.Pionowa1.UseVisualStyleBackColor = True
        Me.Pionowa1.Visible = False
        '
        'Button1
        '
        Me.Button1.Enabled = False
        Me.Button1.Location = New System.Drawing.Point(0, 765)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(1024, 41)
        Me.Button1.TabIndex = 163
        Me.Button1.Text = "0; 765"
        Me.Button1.UseVisualStyleBackColor = True
        Me.Button1.Visible = False
        '
        'OpenFileDialog1
        '
        Me.OpenFileDialog1.FileName = "OpenFileDialog1"
        '
        'Pionowa
        '
        Me.Pionowa.Enabled = False
        Me.Pionowa.Location = New System.Drawing.Point(1022, 0)
        Me.Pionowa.Name = "Pionowa"
        Me.Pionowa.Size = New System.Drawing.Size(58, 807)
        Me.Pionowa.TabIndex = 162
        Me.Pionowa.Text = "1022; 0"
        Me.Pionowa.UseVisualStyleBackColor = True
        Me.Pionowa.Visible = False
        '
        'Zdarzenia
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoScroll = True
        Me.ClientSize = New System.Drawing.Size(1932, 1092)
        Me.Controls.Add(Me.frmTryb_pracy)
        Me.Controls.Add(Me.Ramka_analiza)
        Me.Controls.Add(Me.Parametr)
        Me.Controls.Add(Me.Fr_klawisze)
        Me.Controls.Add(Me.Pionowa1)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.Pionowa)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "Zdarzenia"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.frmTryb_pracy.ResumeLayout(False)
        Me.frmTryb_pracy.PerformLayout()
        Me.Ramka_analiza.ResumeLayout(False)
        Me.Ramka_analiza.PerformLayout()
        CType(Me.Parametr, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Fr_klawisze.ResumeLayout(False)
        Me.Fr_klawisze.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents frmTryb_pracy As System.Windows.Forms.GroupBox
    Friend WithEvents Timer_info As System.Windows.Forms.TextBox
    Friend WithEvents Klawisz_Zapamietaj_ustawienia As System.Windows.Forms.Button
    Friend WithEvents cboGodzina As System.Windows.Forms.ComboBox
    Friend WithEvents cboOdstepy As System.Windows.Forms.ComboBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Klawisz_Czytaj_wszystkie As System.Windows.Forms.Button
End Class
