Partial Class Karty
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim DataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle4 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle5 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle6 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle7 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle8 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle9 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Karty))
        Me.Label29 = New System.Windows.Forms.Label
        Me.Image1 = New System.Windows.Forms.PictureBox
        Me.edycjaNIP = New System.Windows.Forms.TextBox
        Me.edycjaAdres = New System.Windows.Forms.TextBox
        Me.Label28 = New System.Windows.Forms.Label
        Me.Fr_klawisze = New System.Windows.Forms.GroupBox
        Me.Klawisz_Wpisz_karte = New System.Windows.Forms.Button
        Me.Klawisz_drukuj = New System.Windows.Forms.Button
        Me.Klawisz_Edycja = New System.Windows.Forms.Button
        Me.Klawisz_Sprawdz_wykaz = New System.Windows.Forms.Button
        Me.Klawisz_Wpisz_wykaz = New System.Windows.Forms.Button
        Me.Klawisz_Sprawdz_karte = New System.Windows.Forms.Button
        Me.Klawisz_Usun_karte = New System.Windows.Forms.Button
        Me.Klawisz_Nowa_pozycja = New System.Windows.Forms.Button
        Me.Label27 = New System.Windows.Forms.Label
        Me.edycjaMiasto = New System.Windows.Forms.TextBox
        Me.edycjaPoczta = New System.Windows.Forms.TextBox
        Me.Label23 = New System.Windows.Forms.Label
        Me.Parametr = New System.Windows.Forms.DataGridView
        Me.Num = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.Nazwa = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.Status = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.Wjazd = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.Label22 = New System.Windows.Forms.Label
        Me.Label21 = New System.Windows.Forms.Label
        Me.Label20 = New System.Windows.Forms.Label
        Me.Label19 = New System.Windows.Forms.Label
        Me.edycjaNazwisko = New System.Windows.Forms.TextBox
        Me.Label18 = New System.Windows.Forms.Label
        Me.Label17 = New System.Windows.Forms.Label
        Me.edycjaKod = New System.Windows.Forms.TextBox
        Me.edycjaKarta = New System.Windows.Forms.TextBox
        Me.edycjaMail = New System.Windows.Forms.TextBox
        Me.edycjaUwagi = New System.Windows.Forms.TextBox
        Me.edycjaTelefon = New System.Windows.Forms.TextBox
        Me.edycjaPesel = New System.Windows.Forms.TextBox
        Me.Klawisz_Czytaj_i_Szukaj = New System.Windows.Forms.Button
        Me.Ramka_edycja = New System.Windows.Forms.GroupBox
        Me.Klawisz_Identyczne_Wpisz = New System.Windows.Forms.Button
        Me.edycjaIdentyczneText = New System.Windows.Forms.TextBox
        Me.cboDzial = New System.Windows.Forms.ComboBox
        Me.cboWazna = New System.Windows.Forms.ComboBox
        Me.edycjaImie = New System.Windows.Forms.TextBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.edycjaKodExportu = New System.Windows.Forms.TextBox
        Me.edycjaPrzepustki = New System.Windows.Forms.CheckBox
        Me.edycjaRCP = New System.Windows.Forms.CheckBox
        Me.edycjaKD = New System.Windows.Forms.CheckBox
        Me.Imie = New System.Windows.Forms.Label
        Me.edycjaStanowisko = New System.Windows.Forms.TextBox
        Me.edycjaPoprzednia = New System.Windows.Forms.TextBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label33 = New System.Windows.Forms.Label
        Me.Label31 = New System.Windows.Forms.Label
        Me.Klawisz_Zapisz = New System.Windows.Forms.Button
        Me.Klawisz_Zrezygnuj = New System.Windows.Forms.Button
        Me.Klawisz_Czytaj = New System.Windows.Forms.Button
        Me.chJednakowe = New System.Windows.Forms.CheckBox
        Me.Ramka_tydzien = New System.Windows.Forms.GroupBox
        Me.Dni_Nd = New System.Windows.Forms.CheckBox
        Me.Dni_Sb = New System.Windows.Forms.CheckBox
        Me.Jednakowe1 = New System.Windows.Forms.Label
        Me.Jednakowe2 = New System.Windows.Forms.Label
        Me.Klawisz_Pelny_dostep = New System.Windows.Forms.Button
        Me.Dni_Pt = New System.Windows.Forms.CheckBox
        Me.Dni_Cz = New System.Windows.Forms.CheckBox
        Me.Dni_Sr = New System.Windows.Forms.CheckBox
        Me.Dni_Wt = New System.Windows.Forms.CheckBox
        Me.Dogodz = New System.Windows.Forms.ComboBox
        Me.Odgodz = New System.Windows.Forms.ComboBox
        Me.Dni_Pn = New System.Windows.Forms.CheckBox
        Me.Ramka_pomieszczenia = New System.Windows.Forms.GroupBox
        Me.chPIN_Zlota_Karta = New System.Windows.Forms.CheckBox
        Me.Pom_0 = New System.Windows.Forms.CheckBox
        Me.Pom_7 = New System.Windows.Forms.CheckBox
        Me.Pom_6 = New System.Windows.Forms.CheckBox
        Me.Pom_5 = New System.Windows.Forms.CheckBox
        Me.Pom_4 = New System.Windows.Forms.CheckBox
        Me.Pom_3 = New System.Windows.Forms.CheckBox
        Me.Pom_2 = New System.Windows.Forms.CheckBox
        Me.Pom_1 = New System.Windows.Forms.CheckBox
        Me.Wpisywany_blad = New System.Windows.Forms.TextBox
        Me.Wpisywany_rekord = New System.Windows.Forms.TextBox
        Me.szukajNazwisko = New System.Windows.Forms.TextBox
        Me.Klawisz_Szukaj = New System.Windows.Forms.Button
        Me.Tasma = New System.Windows.Forms.ProgressBar
        Me.TabelaZa = New System.Windows.Forms.DataGridView
        Me.Lp = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.Nazwisko = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.Firmmm = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.Ważna = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.NumKarty = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.Autonum = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.SerialPort1 = New System.IO.Ports.SerialPort(Me.components)
        Me.Klawisz_Koniec = New System.Windows.Forms.Button
        Me.Timer_otwieranie_formy = New System.Windows.Forms.Timer(Me.components)
        Me.Klawisz_Druk_karty = New System.Windows.Forms.Button
        Me.Pionowa1 = New System.Windows.Forms.Button
        Me.Button1 = New System.Windows.Forms.Button
        Me.Pionowa = New System.Windows.Forms.Button
        Me.PrintDialogTabela = New System.Windows.Forms.PrintDialog
        Me.PrintDocumentTabela = New System.Drawing.Printing.PrintDocument
        Me.Klawisz_Zablokuj_niewazne = New System.Windows.Forms.Button
        Me.Klawisz_Wyczysc = New System.Windows.Forms.Button
        Me.IloscRekordow = New System.Windows.Forms.Label
        Me.IloscBledow = New System.Windows.Forms.Label
        Me.Ramka_Wykaz = New System.Windows.Forms.GroupBox
        Me.Klawisz_4000_kart = New System.Windows.Forms.Button
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.Klawisz_8000_kart = New System.Windows.Forms.Button
        Me.Reko = New System.Windows.Forms.TextBox
        Me.Klawisz_16000_kart = New System.Windows.Forms.Button
        Me.Klawisz_Export_XLS = New System.Windows.Forms.Button
        Me.chRCP = New System.Windows.Forms.CheckBox
        Me.chPrzepustki = New System.Windows.Forms.CheckBox
        Me.Label4 = New System.Windows.Forms.Label
        Me.Licznik_wczytywania = New System.Windows.Forms.GroupBox
        Me.NR_REK = New System.Windows.Forms.Label
        CType(Me.Image1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Fr_klawisze.SuspendLayout()
        CType(Me.Parametr, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Ramka_edycja.SuspendLayout()
        Me.Ramka_tydzien.SuspendLayout()
        Me.Ramka_pomieszczenia.SuspendLayout()
        CType(Me.TabelaZa, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Ramka_Wykaz.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.Licznik_wczytywania.SuspendLayout()
        Me.SuspendLayout()
        '
        'Label29
        '
        Me.Label29.AutoSize = True
        Me.Label29.Font = New System.Drawing.Font("Arial", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.Label29.ForeColor = System.Drawing.SystemColors.ControlDarkDark
        Me.Label29.Location = New System.Drawing.Point(100, 200)
        Me.Label29.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label29.Name = "Label29"
        Me.Label29.Size = New System.Drawing.Size(30, 12)
        Me.Label29.TabIndex = 60
        Me.Label29.Text = "e-mail"
        '
        'Image1
        '
        Me.Image1.Location = New System.Drawing.Point(424, 11)
        Me.Image1.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.Image1.Name = "Image1"
        Me.Image1.Size = New System.Drawing.Size(112, 147)
        Me.Image1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.Image1.TabIndex = 54
        Me.Image1.TabStop = False
        '
        'edycjaNIP
        '
        Me.edycjaNIP.BackColor = System.Drawing.SystemColors.Window
        Me.edycjaNIP.Location = New System.Drawing.Point(224, 53)
        Me.edycjaNIP.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.edycjaNIP.MaxLength = 13
        Me.edycjaNIP.Name = "edycjaNIP"
        Me.edycjaNIP.ReadOnly = True
        Me.edycjaNIP.Size = New System.Drawing.Size(84, 20)
        Me.edycjaNIP.TabIndex = 22
        '
        'edycjaAdres
        '
        Me.edycjaAdres.BackColor = System.Drawing.SystemColors.Window
        Me.edycjaAdres.Location = New System.Drawing.Point(2, 180)
        Me.edycjaAdres.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.edycjaAdres.MaxLength = 50
        Me.edycjaAdres.Name = "edycjaAdres"
        Me.edycjaAdres.ReadOnly = True
        Me.edycjaAdres.Size = New System.Drawing.Size(312, 20)
        Me.edycjaAdres.TabIndex = 20
        '
        'Label28
        '
        Me.Label28.AutoSize = True
        Me.Label28.Font = New System.Drawing.Font("Arial", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.Label28.ForeColor = System.Drawing.SystemColors.ControlDarkDark
        Me.Label28.Location = New System.Drawing.Point(92, 136)
        Me.Label28.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label28.Name = "Label28"
        Me.Label28.Size = New System.Drawing.Size(32, 12)
        Me.Label28.TabIndex = 59
        Me.Label28.Text = "Miasto"
        '
        'Fr_klawisze
        '
        Me.Fr_klawisze.Controls.Add(Me.Klawisz_Wpisz_karte)
        Me.Fr_klawisze.Controls.Add(Me.Klawisz_drukuj)
        Me.Fr_klawisze.Controls.Add(Me.Klawisz_Edycja)
        Me.Fr_klawisze.Controls.Add(Me.Klawisz_Sprawdz_wykaz)
        Me.Fr_klawisze.Controls.Add(Me.Klawisz_Wpisz_wykaz)
        Me.Fr_klawisze.Controls.Add(Me.Klawisz_Sprawdz_karte)
        Me.Fr_klawisze.Controls.Add(Me.Klawisz_Usun_karte)
        Me.Fr_klawisze.Controls.Add(Me.Klawisz_Nowa_pozycja)
        Me.Fr_klawisze.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Fr_klawisze.Location = New System.Drawing.Point(2, -7)
        Me.Fr_klawisze.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.Fr_klawisze.Name = "Fr_klawisze"
        Me.Fr_klawisze.Padding = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.Fr_klawisze.Size = New System.Drawing.Size(816, 47)
        Me.Fr_klawisze.TabIndex = 59
        Me.Fr_klawisze.TabStop = False
        '
        'Klawisz_Wpisz_karte
        '
        Me.Klawisz_Wpisz_karte.Location = New System.Drawing.Point(106, 9)
        Me.Klawisz_Wpisz_karte.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.Klawisz_Wpisz_karte.Name = "Klawisz_Wpisz_karte"
        Me.Klawisz_Wpisz_karte.Size = New System.Drawing.Size(100, 29)
        Me.Klawisz_Wpisz_karte.TabIndex = 28
        Me.Klawisz_Wpisz_karte.Text = "Wpisz kartę"
        Me.Klawisz_Wpisz_karte.UseVisualStyleBackColor = True
        '
        'Klawisz_drukuj
        '
        Me.Klawisz_drukuj.Location = New System.Drawing.Point(611, 9)
        Me.Klawisz_drukuj.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.Klawisz_drukuj.Name = "Klawisz_drukuj"
        Me.Klawisz_drukuj.Size = New System.Drawing.Size(100, 29)
        Me.Klawisz_drukuj.TabIndex = 27
        Me.Klawisz_drukuj.Text = "Drukowanie"
        Me.Klawisz_drukuj.UseVisualStyleBackColor = True
        '
        'Klawisz_Edycja
        '
        Me.Klawisz_Edycja.Location = New System.Drawing.Point(712, 9)
        Me.Klawisz_Edycja.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.Klawisz_Edycja.Name = "Klawisz_Edycja"
        Me.Klawisz_Edycja.Size = New System.Drawing.Size(100, 29)
        Me.Klawisz_Edycja.TabIndex = 26
        Me.Klawisz_Edycja.Text = "Edycja"
        Me.Klawisz_Edycja.UseVisualStyleBackColor = True
        '
        'Klawisz_Sprawdz_wykaz
        '
        Me.Klawisz_Sprawdz_wykaz.Location = New System.Drawing.Point(510, 9)
        Me.Klawisz_Sprawdz_wykaz.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.Klawisz_Sprawdz_wykaz.Name = "Klawisz_Sprawdz_wykaz"
        Me.Klawisz_Sprawdz_wykaz.Size = New System.Drawing.Size(100, 29)
        Me.Klawisz_Sprawdz_wykaz.TabIndex = 22
        Me.Klawisz_Sprawdz_wykaz.Text = "Sprawdź wykaz"
        Me.Klawisz_Sprawdz_wykaz.UseVisualStyleBackColor = True
        '
        'Klawisz_Wpisz_wykaz
        '
        Me.Klawisz_Wpisz_wykaz.Location = New System.Drawing.Point(409, 9)
        Me.Klawisz_Wpisz_wykaz.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.Klawisz_Wpisz_wykaz.Name = "Klawisz_Wpisz_wykaz"
        Me.Klawisz_Wpisz_wykaz.Size = New System.Drawing.Size(100, 29)
        Me.Klawisz_Wpisz_wykaz.TabIndex = 21
        Me.Klawisz_Wpisz_wykaz.Text = "Wpisz wykaz"
        Me.Klawisz_Wpisz_wykaz.UseVisualStyleBackColor = True
        '
        'Klawisz_Sprawdz_karte
        '
        Me.Klawisz_Sprawdz_karte.Location = New System.Drawing.Point(207, 9)
        Me.Klawisz_Sprawdz_karte.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.Klawisz_Sprawdz_karte.Name = "Klawisz_Sprawdz_karte"
        Me.Klawisz_Sprawdz_karte.Size = New System.Drawing.Size(100, 29)
        Me.Klawisz_Sprawdz_karte.TabIndex = 20
        Me.Klawisz_Sprawdz_karte.Text = "Sprawdź kartę"
        Me.Klawisz_Sprawdz_karte.UseVisualStyleBackColor = True
        '
        'Klawisz_Usun_karte
        '
        Me.Klawisz_Usun_karte.Location = New System.Drawing.Point(308, 9)
        Me.Klawisz_Usun_karte.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.Klawisz_Usun_karte.Name = "Klawisz_Usun_karte"
        Me.Klawisz_Usun_karte.Size = New System.Drawing.Size(100, 29)
        Me.Klawisz_Usun_karte.TabIndex = 19
        Me.Klawisz_Usun_karte.Text = "Usuń kartę"
        Me.Klawisz_Usun_karte.UseVisualStyleBackColor = True
        '
        'Klawisz_Nowa_pozycja
        '
        Me.Klawisz_Nowa_pozycja.Location = New System.Drawing.Point(5, 9)
        Me.Klawisz_Nowa_pozycja.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.Klawisz_Nowa_pozycja.Name = "Klawisz_Nowa_pozycja"
        Me.Klawisz_Nowa_pozycja.Size = New System.Drawing.Size(100, 29)
        Me.Klawisz_Nowa_pozycja.TabIndex = 18
        Me.Klawisz_Nowa_pozycja.Text = "Nowa pozycja"
        Me.Klawisz_Nowa_pozycja.UseVisualStyleBackColor = True
        '
        'Label27
        '
        Me.Label27.AutoSize = True
        Me.Label27.Font = New System.Drawing.Font("Arial", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.Label27.ForeColor = System.Drawing.SystemColors.ControlDarkDark
        Me.Label27.Location = New System.Drawing.Point(8, 136)
        Me.Label27.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label27.Name = "Label27"
        Me.Label27.Size = New System.Drawing.Size(63, 12)
        Me.Label27.TabIndex = 58
        Me.Label27.Text = "Kod pocztowy"
        '
        'edycjaMiasto
        '
        Me.edycjaMiasto.BackColor = System.Drawing.SystemColors.Window
        Me.edycjaMiasto.Location = New System.Drawing.Point(74, 148)
        Me.edycjaMiasto.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.edycjaMiasto.MaxLength = 20
        Me.edycjaMiasto.Name = "edycjaMiasto"
        Me.edycjaMiasto.ReadOnly = True
        Me.edycjaMiasto.Size = New System.Drawing.Size(240, 20)
        Me.edycjaMiasto.TabIndex = 19
        '
        'edycjaPoczta
        '
        Me.edycjaPoczta.BackColor = System.Drawing.SystemColors.Window
        Me.edycjaPoczta.Location = New System.Drawing.Point(2, 148)
        Me.edycjaPoczta.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.edycjaPoczta.MaxLength = 10
        Me.edycjaPoczta.Name = "edycjaPoczta"
        Me.edycjaPoczta.ReadOnly = True
        Me.edycjaPoczta.Size = New System.Drawing.Size(68, 20)
        Me.edycjaPoczta.TabIndex = 18
        '
        'Label23
        '
        Me.Label23.AutoSize = True
        Me.Label23.Font = New System.Drawing.Font("Arial", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.Label23.ForeColor = System.Drawing.SystemColors.ControlDarkDark
        Me.Label23.Location = New System.Drawing.Point(10, 169)
        Me.Label23.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(29, 12)
        Me.Label23.TabIndex = 50
        Me.Label23.Text = "Adres"
        '
        'Parametr
        '
        Me.Parametr.AllowUserToAddRows = False
        Me.Parametr.AllowUserToDeleteRows = False
        Me.Parametr.AllowUserToResizeColumns = False
        Me.Parametr.AllowUserToResizeRows = False
        Me.Parametr.BackgroundColor = System.Drawing.SystemColors.Control
        Me.Parametr.DefaultCellStyle.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.Parametr.DefaultCellStyle.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Parametr.DefaultCellStyle.BackColor = System.Drawing.SystemColors.Window
        Me.Parametr.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Parametr.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.Parametr.ColumnHeadersVisible = False
        Me.Parametr.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.Num, Me.Nazwa, Me.Status, Me.Wjazd})
        Me.Parametr.Location = New System.Drawing.Point(478, 351)
        Me.Parametr.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.Parametr.MultiSelect = False
        Me.Parametr.Name = "Parametr"
        Me.Parametr.ReadOnly = True
        Me.Parametr.RowHeadersVisible = False
        Me.Parametr.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        DataGridViewCellStyle3.SelectionBackColor = System.Drawing.Color.White
        DataGridViewCellStyle3.SelectionForeColor = System.Drawing.Color.Black
        Me.Parametr.RowsDefaultCellStyle = DataGridViewCellStyle3
        Me.Parametr.RowTemplate.Height = 18
        Me.Parametr.RowTemplate.ReadOnly = True
        Me.Parametr.RowTemplate.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.Parametr.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.Parametr.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.Parametr.Size = New System.Drawing.Size(290, 409)
        Me.Parametr.TabIndex = 66
        '
        'Num
        '
        DataGridViewCellStyle4.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        Me.Num.DefaultCellStyle = DataGridViewCellStyle4
        Me.Num.HeaderText = "Num"
        Me.Num.Name = "Num"
        Me.Num.ReadOnly = True
        Me.Num.Width = 30
        '
        'Nazwa
        '
        Me.Nazwa.HeaderText = "Nazwa"
        Me.Nazwa.Name = "Nazwa"
        Me.Nazwa.ReadOnly = True
        Me.Nazwa.Width = 260
        '
        'Status
        '
        DataGridViewCellStyle5.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        Me.Status.DefaultCellStyle = DataGridViewCellStyle5
        Me.Status.HeaderText = "Status"
        Me.Status.Name = "Status"
        Me.Status.ReadOnly = True
        '
        'Wjazd
        '
        Me.Wjazd.HeaderText = "Wjazd"
        Me.Wjazd.Name = "Wjazd"
        Me.Wjazd.ReadOnly = True
        '
        'Label22
        '
        Me.Label22.AutoSize = True
        Me.Label22.Font = New System.Drawing.Font("Arial", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.Label22.ForeColor = System.Drawing.SystemColors.ControlDarkDark
        Me.Label22.Location = New System.Drawing.Point(234, 41)
        Me.Label22.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(21, 12)
        Me.Label22.TabIndex = 49
        Me.Label22.Text = "NIP"
        '
        'Label21
        '
        Me.Label21.AutoSize = True
        Me.Label21.Font = New System.Drawing.Font("Arial", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.Label21.ForeColor = System.Drawing.SystemColors.ControlDarkDark
        Me.Label21.Location = New System.Drawing.Point(328, 166)
        Me.Label21.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(49, 12)
        Me.Label21.TabIndex = 48
        Me.Label21.Text = "Ważna do:"
        '
        'Label20
        '
        Me.Label20.AutoSize = True
        Me.Label20.Font = New System.Drawing.Font("Arial", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.Label20.ForeColor = System.Drawing.SystemColors.ControlDarkDark
        Me.Label20.Location = New System.Drawing.Point(10, 200)
        Me.Label20.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(35, 12)
        Me.Label20.TabIndex = 47
        Me.Label20.Text = "Telefon"
        '
        'Label19
        '
        Me.Label19.AutoSize = True
        Me.Label19.Font = New System.Drawing.Font("Arial", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.Label19.ForeColor = System.Drawing.SystemColors.ControlDarkDark
        Me.Label19.Location = New System.Drawing.Point(136, 41)
        Me.Label19.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(28, 12)
        Me.Label19.TabIndex = 46
        Me.Label19.Text = "Pesel"
        '
        'edycjaNazwisko
        '
        Me.edycjaNazwisko.BackColor = System.Drawing.SystemColors.Window
        Me.edycjaNazwisko.Location = New System.Drawing.Point(2, 21)
        Me.edycjaNazwisko.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.edycjaNazwisko.MaxLength = 40
        Me.edycjaNazwisko.Name = "edycjaNazwisko"
        Me.edycjaNazwisko.ReadOnly = True
        Me.edycjaNazwisko.Size = New System.Drawing.Size(306, 20)
        Me.edycjaNazwisko.TabIndex = 14
        '
        'Label18
        '
        Me.Label18.AutoSize = True
        Me.Label18.Font = New System.Drawing.Font("Arial", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.Label18.ForeColor = System.Drawing.SystemColors.ControlDarkDark
        Me.Label18.Location = New System.Drawing.Point(10, 9)
        Me.Label18.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(44, 12)
        Me.Label18.TabIndex = 45
        Me.Label18.Text = "Nazwisko"
        '
        'Label17
        '
        Me.Label17.AutoSize = True
        Me.Label17.Font = New System.Drawing.Font("Arial", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.Label17.ForeColor = System.Drawing.SystemColors.ControlDarkDark
        Me.Label17.Location = New System.Drawing.Point(10, 72)
        Me.Label17.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(25, 12)
        Me.Label17.TabIndex = 44
        Me.Label17.Text = "Dział"
        '
        'edycjaKod
        '
        Me.edycjaKod.BackColor = System.Drawing.SystemColors.Window
        Me.edycjaKod.Enabled = False
        Me.edycjaKod.Location = New System.Drawing.Point(318, 147)
        Me.edycjaKod.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.edycjaKod.MaxLength = 10
        Me.edycjaKod.Name = "edycjaKod"
        Me.edycjaKod.ReadOnly = True
        Me.edycjaKod.Size = New System.Drawing.Size(96, 20)
        Me.edycjaKod.TabIndex = 40
        Me.edycjaKod.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'edycjaKarta
        '
        Me.edycjaKarta.BackColor = System.Drawing.SystemColors.Window
        Me.edycjaKarta.Location = New System.Drawing.Point(311, 21)
        Me.edycjaKarta.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.edycjaKarta.MaxLength = 14
        Me.edycjaKarta.Name = "edycjaKarta"
        Me.edycjaKarta.ReadOnly = True
        Me.edycjaKarta.Size = New System.Drawing.Size(110, 20)
        Me.edycjaKarta.TabIndex = 38
        Me.edycjaKarta.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'edycjaMail
        '
        Me.edycjaMail.BackColor = System.Drawing.SystemColors.Window
        Me.edycjaMail.Location = New System.Drawing.Point(98, 213)
        Me.edycjaMail.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.edycjaMail.MaxLength = 40
        Me.edycjaMail.Name = "edycjaMail"
        Me.edycjaMail.ReadOnly = True
        Me.edycjaMail.Size = New System.Drawing.Size(216, 20)
        Me.edycjaMail.TabIndex = 22
        '
        'edycjaUwagi
        '
        Me.edycjaUwagi.BackColor = System.Drawing.SystemColors.Window
        Me.edycjaUwagi.Location = New System.Drawing.Point(2, 245)
        Me.edycjaUwagi.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.edycjaUwagi.MaxLength = 50
        Me.edycjaUwagi.Name = "edycjaUwagi"
        Me.edycjaUwagi.ReadOnly = True
        Me.edycjaUwagi.Size = New System.Drawing.Size(410, 20)
        Me.edycjaUwagi.TabIndex = 24
        '
        'edycjaTelefon
        '
        Me.edycjaTelefon.BackColor = System.Drawing.SystemColors.Window
        Me.edycjaTelefon.Location = New System.Drawing.Point(2, 213)
        Me.edycjaTelefon.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.edycjaTelefon.MaxLength = 20
        Me.edycjaTelefon.Name = "edycjaTelefon"
        Me.edycjaTelefon.ReadOnly = True
        Me.edycjaTelefon.Size = New System.Drawing.Size(92, 20)
        Me.edycjaTelefon.TabIndex = 21
        '
        'edycjaPesel
        '
        Me.edycjaPesel.BackColor = System.Drawing.SystemColors.Window
        Me.edycjaPesel.Location = New System.Drawing.Point(131, 53)
        Me.edycjaPesel.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.edycjaPesel.MaxLength = 11
        Me.edycjaPesel.Name = "edycjaPesel"
        Me.edycjaPesel.ReadOnly = True
        Me.edycjaPesel.Size = New System.Drawing.Size(90, 20)
        Me.edycjaPesel.TabIndex = 16
        '
        'Klawisz_Czytaj_i_Szukaj
        '
        Me.Klawisz_Czytaj_i_Szukaj.Location = New System.Drawing.Point(772, 731)
        Me.Klawisz_Czytaj_i_Szukaj.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.Klawisz_Czytaj_i_Szukaj.Name = "Klawisz_Czytaj_i_Szukaj"
        Me.Klawisz_Czytaj_i_Szukaj.Size = New System.Drawing.Size(124, 29)
        Me.Klawisz_Czytaj_i_Szukaj.TabIndex = 66
        Me.Klawisz_Czytaj_i_Szukaj.Text = "Czytaj i szukaj"
        Me.Klawisz_Czytaj_i_Szukaj.UseVisualStyleBackColor = True
        '
        'Ramka_edycja
        '
        Me.Ramka_edycja.Controls.Add(Me.Klawisz_Identyczne_Wpisz)
        Me.Ramka_edycja.Controls.Add(Me.edycjaIdentyczneText)
        Me.Ramka_edycja.Controls.Add(Me.cboDzial)
        Me.Ramka_edycja.Controls.Add(Me.cboWazna)
        Me.Ramka_edycja.Controls.Add(Me.edycjaImie)
        Me.Ramka_edycja.Controls.Add(Me.edycjaNazwisko)
        Me.Ramka_edycja.Controls.Add(Me.edycjaKarta)
        Me.Ramka_edycja.Controls.Add(Me.Label3)
        Me.Ramka_edycja.Controls.Add(Me.edycjaKodExportu)
        Me.Ramka_edycja.Controls.Add(Me.edycjaPrzepustki)
        Me.Ramka_edycja.Controls.Add(Me.edycjaRCP)
        Me.Ramka_edycja.Controls.Add(Me.edycjaKD)
        Me.Ramka_edycja.Controls.Add(Me.Imie)
        Me.Ramka_edycja.Controls.Add(Me.edycjaMail)
        Me.Ramka_edycja.Controls.Add(Me.edycjaStanowisko)
        Me.Ramka_edycja.Controls.Add(Me.edycjaKod)
        Me.Ramka_edycja.Controls.Add(Me.edycjaPoczta)
        Me.Ramka_edycja.Controls.Add(Me.edycjaPoprzednia)
        Me.Ramka_edycja.Controls.Add(Me.Label2)
        Me.Ramka_edycja.Controls.Add(Me.Label1)
        Me.Ramka_edycja.Controls.Add(Me.edycjaUwagi)
        Me.Ramka_edycja.Controls.Add(Me.Label33)
        Me.Ramka_edycja.Controls.Add(Me.edycjaMiasto)
        Me.Ramka_edycja.Controls.Add(Me.Label31)
        Me.Ramka_edycja.Controls.Add(Me.edycjaAdres)
        Me.Ramka_edycja.Controls.Add(Me.edycjaPesel)
        Me.Ramka_edycja.Controls.Add(Me.edycjaTelefon)
        Me.Ramka_edycja.Controls.Add(Me.Klawisz_Zapisz)
        Me.Ramka_edycja.Controls.Add(Me.Klawisz_Zrezygnuj)
        Me.Ramka_edycja.Controls.Add(Me.Klawisz_Czytaj)
        Me.Ramka_edycja.Controls.Add(Me.Label29)
        Me.Ramka_edycja.Controls.Add(Me.Label28)
        Me.Ramka_edycja.Controls.Add(Me.Label27)
        Me.Ramka_edycja.Controls.Add(Me.Image1)
        Me.Ramka_edycja.Controls.Add(Me.edycjaNIP)
        Me.Ramka_edycja.Controls.Add(Me.Label23)
        Me.Ramka_edycja.Controls.Add(Me.Label22)
        Me.Ramka_edycja.Controls.Add(Me.Label21)
        Me.Ramka_edycja.Controls.Add(Me.Label20)
        Me.Ramka_edycja.Controls.Add(Me.Label19)
        Me.Ramka_edycja.Controls.Add(Me.Label18)
        Me.Ramka_edycja.Controls.Add(Me.Label17)
        Me.Ramka_edycja.Location = New System.Drawing.Point(478, 55)
        Me.Ramka_edycja.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.Ramka_edycja.Name = "Ramka_edycja"
        Me.Ramka_edycja.Padding = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.Ramka_edycja.Size = New System.Drawing.Size(540, 295)
        Me.Ramka_edycja.TabIndex = 65
        Me.Ramka_edycja.TabStop = False
        '
        'Klawisz_Identyczne_Wpisz
        '
        Me.Klawisz_Identyczne_Wpisz.Enabled = False
        Me.Klawisz_Identyczne_Wpisz.Location = New System.Drawing.Point(2, 267)
        Me.Klawisz_Identyczne_Wpisz.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.Klawisz_Identyczne_Wpisz.Name = "Klawisz_Identyczne_Wpisz"
        Me.Klawisz_Identyczne_Wpisz.Size = New System.Drawing.Size(254, 27)
        Me.Klawisz_Identyczne_Wpisz.TabIndex = 179
        Me.Klawisz_Identyczne_Wpisz.Text = "Wpisz uprawnienia dostępu identyczne jak Lp:"
        Me.Klawisz_Identyczne_Wpisz.UseVisualStyleBackColor = True
        '
        'edycjaIdentyczneText
        '
        Me.edycjaIdentyczneText.BackColor = System.Drawing.SystemColors.Window
        Me.edycjaIdentyczneText.Location = New System.Drawing.Point(260, 271)
        Me.edycjaIdentyczneText.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.edycjaIdentyczneText.MaxLength = 5
        Me.edycjaIdentyczneText.Name = "edycjaIdentyczneText"
        Me.edycjaIdentyczneText.ReadOnly = True
        Me.edycjaIdentyczneText.Size = New System.Drawing.Size(54, 20)
        Me.edycjaIdentyczneText.TabIndex = 178
        Me.edycjaIdentyczneText.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'cboDzial
        '
        Me.cboDzial.BackColor = System.Drawing.Color.White
        Me.cboDzial.Enabled = False
        Me.cboDzial.FormattingEnabled = True
        Me.cboDzial.Location = New System.Drawing.Point(2, 84)
        Me.cboDzial.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.cboDzial.Name = "cboDzial"
        Me.cboDzial.Size = New System.Drawing.Size(306, 22)
        Me.cboDzial.TabIndex = 176
        '
        'cboWazna
        '
        Me.cboWazna.Enabled = False
        Me.cboWazna.FormattingEnabled = True
        Me.cboWazna.Location = New System.Drawing.Point(320, 179)
        Me.cboWazna.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.cboWazna.Name = "cboWazna"
        Me.cboWazna.Size = New System.Drawing.Size(96, 22)
        Me.cboWazna.TabIndex = 152
        '
        'edycjaImie
        '
        Me.edycjaImie.BackColor = System.Drawing.SystemColors.Window
        Me.edycjaImie.Location = New System.Drawing.Point(2, 53)
        Me.edycjaImie.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.edycjaImie.MaxLength = 20
        Me.edycjaImie.Name = "edycjaImie"
        Me.edycjaImie.ReadOnly = True
        Me.edycjaImie.Size = New System.Drawing.Size(126, 20)
        Me.edycjaImie.TabIndex = 15
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("Arial", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.Label3.ForeColor = System.Drawing.SystemColors.ControlDarkDark
        Me.Label3.Location = New System.Drawing.Point(332, 201)
        Me.Label3.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(55, 12)
        Me.Label3.TabIndex = 174
        Me.Label3.Text = "Kod exportu"
        '
        'edycjaKodExportu
        '
        Me.edycjaKodExportu.BackColor = System.Drawing.SystemColors.Window
        Me.edycjaKodExportu.Location = New System.Drawing.Point(320, 214)
        Me.edycjaKodExportu.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.edycjaKodExportu.MaxLength = 20
        Me.edycjaKodExportu.Name = "edycjaKodExportu"
        Me.edycjaKodExportu.ReadOnly = True
        Me.edycjaKodExportu.Size = New System.Drawing.Size(96, 20)
        Me.edycjaKodExportu.TabIndex = 173
        Me.edycjaKodExportu.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'edycjaPrzepustki
        '
        Me.edycjaPrzepustki.AutoSize = True
        Me.edycjaPrzepustki.Enabled = False
        Me.edycjaPrzepustki.ForeColor = System.Drawing.SystemColors.ControlDarkDark
        Me.edycjaPrzepustki.Location = New System.Drawing.Point(328, 119)
        Me.edycjaPrzepustki.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.edycjaPrzepustki.Name = "edycjaPrzepustki"
        Me.edycjaPrzepustki.Size = New System.Drawing.Size(80, 18)
        Me.edycjaPrzepustki.TabIndex = 172
        Me.edycjaPrzepustki.Text = "Przepustka"
        Me.edycjaPrzepustki.UseVisualStyleBackColor = True
        '
        'edycjaRCP
        '
        Me.edycjaRCP.AutoSize = True
        Me.edycjaRCP.Enabled = False
        Me.edycjaRCP.ForeColor = System.Drawing.SystemColors.ControlDarkDark
        Me.edycjaRCP.Location = New System.Drawing.Point(328, 101)
        Me.edycjaRCP.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.edycjaRCP.Name = "edycjaRCP"
        Me.edycjaRCP.Size = New System.Drawing.Size(46, 18)
        Me.edycjaRCP.TabIndex = 171
        Me.edycjaRCP.Text = "RCP"
        Me.edycjaRCP.UseVisualStyleBackColor = True
        '
        'edycjaKD
        '
        Me.edycjaKD.AutoSize = True
        Me.edycjaKD.Checked = True
        Me.edycjaKD.CheckState = System.Windows.Forms.CheckState.Checked
        Me.edycjaKD.Enabled = False
        Me.edycjaKD.ForeColor = System.Drawing.SystemColors.ControlDarkDark
        Me.edycjaKD.Location = New System.Drawing.Point(328, 83)
        Me.edycjaKD.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.edycjaKD.Name = "edycjaKD"
        Me.edycjaKD.Size = New System.Drawing.Size(64, 18)
        Me.edycjaKD.TabIndex = 170
        Me.edycjaKD.Text = "DS3000"
        Me.edycjaKD.UseVisualStyleBackColor = True
        '
        'Imie
        '
        Me.Imie.AutoSize = True
        Me.Imie.Font = New System.Drawing.Font("Arial", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.Imie.ForeColor = System.Drawing.SystemColors.ControlDarkDark
        Me.Imie.Location = New System.Drawing.Point(10, 41)
        Me.Imie.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Imie.Name = "Imie"
        Me.Imie.Size = New System.Drawing.Size(23, 12)
        Me.Imie.TabIndex = 157
        Me.Imie.Text = "Imię"
        '
        'edycjaStanowisko
        '
        Me.edycjaStanowisko.BackColor = System.Drawing.SystemColors.Window
        Me.edycjaStanowisko.Location = New System.Drawing.Point(2, 117)
        Me.edycjaStanowisko.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.edycjaStanowisko.MaxLength = 20
        Me.edycjaStanowisko.Name = "edycjaStanowisko"
        Me.edycjaStanowisko.ReadOnly = True
        Me.edycjaStanowisko.Size = New System.Drawing.Size(306, 20)
        Me.edycjaStanowisko.TabIndex = 17
        '
        'edycjaPoprzednia
        '
        Me.edycjaPoprzednia.BackColor = System.Drawing.SystemColors.Window
        Me.edycjaPoprzednia.Location = New System.Drawing.Point(311, 53)
        Me.edycjaPoprzednia.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.edycjaPoprzednia.MaxLength = 14
        Me.edycjaPoprzednia.Name = "edycjaPoprzednia"
        Me.edycjaPoprzednia.ReadOnly = True
        Me.edycjaPoprzednia.Size = New System.Drawing.Size(110, 20)
        Me.edycjaPoprzednia.TabIndex = 153
        Me.edycjaPoprzednia.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Arial", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.Label2.ForeColor = System.Drawing.SystemColors.ControlDarkDark
        Me.Label2.Location = New System.Drawing.Point(328, 41)
        Me.Label2.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(50, 12)
        Me.Label2.TabIndex = 155
        Me.Label2.Text = "Poprzednia"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Arial", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.Label1.ForeColor = System.Drawing.SystemColors.ControlDarkDark
        Me.Label1.Location = New System.Drawing.Point(326, 9)
        Me.Label1.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(27, 12)
        Me.Label1.TabIndex = 154
        Me.Label1.Text = "Karta"
        '
        'Label33
        '
        Me.Label33.AutoSize = True
        Me.Label33.Font = New System.Drawing.Font("Arial", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.Label33.ForeColor = System.Drawing.SystemColors.ControlDarkDark
        Me.Label33.Location = New System.Drawing.Point(10, 233)
        Me.Label33.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label33.Name = "Label33"
        Me.Label33.Size = New System.Drawing.Size(30, 12)
        Me.Label33.TabIndex = 83
        Me.Label33.Text = "Uwagi"
        '
        'Label31
        '
        Me.Label31.AutoSize = True
        Me.Label31.Font = New System.Drawing.Font("Arial", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.Label31.ForeColor = System.Drawing.SystemColors.ControlDarkDark
        Me.Label31.Location = New System.Drawing.Point(8, 106)
        Me.Label31.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label31.Name = "Label31"
        Me.Label31.Size = New System.Drawing.Size(52, 12)
        Me.Label31.TabIndex = 82
        Me.Label31.Text = "Stanowisko"
        '
        'Klawisz_Zapisz
        '
        Me.Klawisz_Zapisz.Enabled = False
        Me.Klawisz_Zapisz.Location = New System.Drawing.Point(422, 253)
        Me.Klawisz_Zapisz.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.Klawisz_Zapisz.Name = "Klawisz_Zapisz"
        Me.Klawisz_Zapisz.Size = New System.Drawing.Size(116, 41)
        Me.Klawisz_Zapisz.TabIndex = 25
        Me.Klawisz_Zapisz.Text = "Zapisz"
        Me.Klawisz_Zapisz.UseVisualStyleBackColor = True
        '
        'Klawisz_Zrezygnuj
        '
        Me.Klawisz_Zrezygnuj.Enabled = False
        Me.Klawisz_Zrezygnuj.Location = New System.Drawing.Point(422, 209)
        Me.Klawisz_Zrezygnuj.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.Klawisz_Zrezygnuj.Name = "Klawisz_Zrezygnuj"
        Me.Klawisz_Zrezygnuj.Size = New System.Drawing.Size(116, 41)
        Me.Klawisz_Zrezygnuj.TabIndex = 67
        Me.Klawisz_Zrezygnuj.Text = "Zrezygnuj"
        Me.Klawisz_Zrezygnuj.UseVisualStyleBackColor = True
        '
        'Klawisz_Czytaj
        '
        Me.Klawisz_Czytaj.Enabled = False
        Me.Klawisz_Czytaj.Location = New System.Drawing.Point(422, 165)
        Me.Klawisz_Czytaj.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.Klawisz_Czytaj.Name = "Klawisz_Czytaj"
        Me.Klawisz_Czytaj.Size = New System.Drawing.Size(116, 41)
        Me.Klawisz_Czytaj.TabIndex = 63
        Me.Klawisz_Czytaj.Text = "Czytaj"
        Me.Klawisz_Czytaj.UseVisualStyleBackColor = True
        '
        'chJednakowe
        '
        Me.chJednakowe.AutoSize = True
        Me.chJednakowe.Location = New System.Drawing.Point(142, 45)
        Me.chJednakowe.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.chJednakowe.Name = "chJednakowe"
        Me.chJednakowe.Size = New System.Drawing.Size(77, 18)
        Me.chJednakowe.TabIndex = 156
        Me.chJednakowe.Text = "takie same"
        Me.chJednakowe.UseVisualStyleBackColor = True
        '
        'Ramka_tydzien
        '
        Me.Ramka_tydzien.Controls.Add(Me.Dni_Nd)
        Me.Ramka_tydzien.Controls.Add(Me.Dni_Sb)
        Me.Ramka_tydzien.Controls.Add(Me.Jednakowe1)
        Me.Ramka_tydzien.Controls.Add(Me.chJednakowe)
        Me.Ramka_tydzien.Controls.Add(Me.Jednakowe2)
        Me.Ramka_tydzien.Controls.Add(Me.Klawisz_Pelny_dostep)
        Me.Ramka_tydzien.Controls.Add(Me.Dni_Pt)
        Me.Ramka_tydzien.Controls.Add(Me.Dni_Cz)
        Me.Ramka_tydzien.Controls.Add(Me.Dni_Sr)
        Me.Ramka_tydzien.Controls.Add(Me.Dni_Wt)
        Me.Ramka_tydzien.Controls.Add(Me.Dogodz)
        Me.Ramka_tydzien.Controls.Add(Me.Odgodz)
        Me.Ramka_tydzien.Controls.Add(Me.Dni_Pn)
        Me.Ramka_tydzien.Location = New System.Drawing.Point(772, 349)
        Me.Ramka_tydzien.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.Ramka_tydzien.Name = "Ramka_tydzien"
        Me.Ramka_tydzien.Padding = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.Ramka_tydzien.Size = New System.Drawing.Size(244, 140)
        Me.Ramka_tydzien.TabIndex = 79
        Me.Ramka_tydzien.TabStop = False
        Me.Ramka_tydzien.Visible = False
        '
        'Dni_Nd
        '
        Me.Dni_Nd.AutoSize = True
        Me.Dni_Nd.Checked = True
        Me.Dni_Nd.CheckState = System.Windows.Forms.CheckState.Checked
        Me.Dni_Nd.Location = New System.Drawing.Point(8, 117)
        Me.Dni_Nd.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.Dni_Nd.Name = "Dni_Nd"
        Me.Dni_Nd.Size = New System.Drawing.Size(69, 18)
        Me.Dni_Nd.TabIndex = 14
        Me.Dni_Nd.Text = "Niedziela"
        Me.Dni_Nd.UseVisualStyleBackColor = True
        '
        'Dni_Sb
        '
        Me.Dni_Sb.AutoSize = True
        Me.Dni_Sb.Checked = True
        Me.Dni_Sb.CheckState = System.Windows.Forms.CheckState.Checked
        Me.Dni_Sb.Location = New System.Drawing.Point(8, 100)
        Me.Dni_Sb.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.Dni_Sb.Name = "Dni_Sb"
        Me.Dni_Sb.Size = New System.Drawing.Size(60, 18)
        Me.Dni_Sb.TabIndex = 13
        Me.Dni_Sb.Text = "Sobota"
        Me.Dni_Sb.UseVisualStyleBackColor = True
        '
        'Jednakowe1
        '
        Me.Jednakowe1.AutoSize = True
        Me.Jednakowe1.Location = New System.Drawing.Point(158, 61)
        Me.Jednakowe1.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Jednakowe1.Name = "Jednakowe1"
        Me.Jednakowe1.Size = New System.Drawing.Size(67, 14)
        Me.Jednakowe1.TabIndex = 158
        Me.Jednakowe1.Text = "uprawnienia"
        '
        'Jednakowe2
        '
        Me.Jednakowe2.AutoSize = True
        Me.Jednakowe2.Location = New System.Drawing.Point(158, 75)
        Me.Jednakowe2.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Jednakowe2.Name = "Jednakowe2"
        Me.Jednakowe2.Size = New System.Drawing.Size(80, 14)
        Me.Jednakowe2.TabIndex = 159
        Me.Jednakowe2.Text = "dla wszystkich"
        '
        'Klawisz_Pelny_dostep
        '
        Me.Klawisz_Pelny_dostep.Location = New System.Drawing.Point(132, 103)
        Me.Klawisz_Pelny_dostep.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.Klawisz_Pelny_dostep.Name = "Klawisz_Pelny_dostep"
        Me.Klawisz_Pelny_dostep.Size = New System.Drawing.Size(104, 25)
        Me.Klawisz_Pelny_dostep.TabIndex = 161
        Me.Klawisz_Pelny_dostep.Text = "Pełny dostęp"
        Me.Klawisz_Pelny_dostep.UseVisualStyleBackColor = True
        '
        'Dni_Pt
        '
        Me.Dni_Pt.AutoSize = True
        Me.Dni_Pt.Checked = True
        Me.Dni_Pt.CheckState = System.Windows.Forms.CheckState.Checked
        Me.Dni_Pt.Location = New System.Drawing.Point(8, 83)
        Me.Dni_Pt.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.Dni_Pt.Name = "Dni_Pt"
        Me.Dni_Pt.Size = New System.Drawing.Size(54, 18)
        Me.Dni_Pt.TabIndex = 12
        Me.Dni_Pt.Text = "Piątek"
        Me.Dni_Pt.UseVisualStyleBackColor = True
        '
        'Dni_Cz
        '
        Me.Dni_Cz.AutoSize = True
        Me.Dni_Cz.Checked = True
        Me.Dni_Cz.CheckState = System.Windows.Forms.CheckState.Checked
        Me.Dni_Cz.Location = New System.Drawing.Point(8, 66)
        Me.Dni_Cz.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.Dni_Cz.Name = "Dni_Cz"
        Me.Dni_Cz.Size = New System.Drawing.Size(73, 18)
        Me.Dni_Cz.TabIndex = 11
        Me.Dni_Cz.Text = "Czwartek"
        Me.Dni_Cz.UseVisualStyleBackColor = True
        '
        'Dni_Sr
        '
        Me.Dni_Sr.AutoSize = True
        Me.Dni_Sr.Checked = True
        Me.Dni_Sr.CheckState = System.Windows.Forms.CheckState.Checked
        Me.Dni_Sr.Location = New System.Drawing.Point(8, 49)
        Me.Dni_Sr.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.Dni_Sr.Name = "Dni_Sr"
        Me.Dni_Sr.Size = New System.Drawing.Size(55, 18)
        Me.Dni_Sr.TabIndex = 10
        Me.Dni_Sr.Text = "Środa"
        Me.Dni_Sr.UseVisualStyleBackColor = True
        '
        'Dni_Wt
        '
        Me.Dni_Wt.AutoSize = True
        Me.Dni_Wt.Checked = True
        Me.Dni_Wt.CheckState = System.Windows.Forms.CheckState.Checked
        Me.Dni_Wt.Location = New System.Drawing.Point(8, 32)
        Me.Dni_Wt.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.Dni_Wt.Name = "Dni_Wt"
        Me.Dni_Wt.Size = New System.Drawing.Size(60, 18)
        Me.Dni_Wt.TabIndex = 9
        Me.Dni_Wt.Text = "Wtorek"
        Me.Dni_Wt.UseVisualStyleBackColor = True
        '
        'Dogodz
        '
        Me.Dogodz.FormattingEnabled = True
        Me.Dogodz.Location = New System.Drawing.Point(194, 13)
        Me.Dogodz.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.Dogodz.Name = "Dogodz"
        Me.Dogodz.Size = New System.Drawing.Size(42, 22)
        Me.Dogodz.TabIndex = 8
        '
        'Odgodz
        '
        Me.Odgodz.FormattingEnabled = True
        Me.Odgodz.Location = New System.Drawing.Point(132, 13)
        Me.Odgodz.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.Odgodz.Name = "Odgodz"
        Me.Odgodz.Size = New System.Drawing.Size(42, 22)
        Me.Odgodz.TabIndex = 7
        '
        'Dni_Pn
        '
        Me.Dni_Pn.AutoSize = True
        Me.Dni_Pn.Checked = True
        Me.Dni_Pn.CheckState = System.Windows.Forms.CheckState.Checked
        Me.Dni_Pn.Location = New System.Drawing.Point(8, 15)
        Me.Dni_Pn.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.Dni_Pn.Name = "Dni_Pn"
        Me.Dni_Pn.Size = New System.Drawing.Size(85, 18)
        Me.Dni_Pn.TabIndex = 5
        Me.Dni_Pn.Text = "Poniedziałek"
        Me.Dni_Pn.UseVisualStyleBackColor = True
        '
        'Ramka_pomieszczenia
        '
        Me.Ramka_pomieszczenia.Controls.Add(Me.chPIN_Zlota_Karta)
        Me.Ramka_pomieszczenia.Controls.Add(Me.Pom_0)
        Me.Ramka_pomieszczenia.Controls.Add(Me.Pom_7)
        Me.Ramka_pomieszczenia.Controls.Add(Me.Pom_6)
        Me.Ramka_pomieszczenia.Controls.Add(Me.Pom_5)
        Me.Ramka_pomieszczenia.Controls.Add(Me.Pom_4)
        Me.Ramka_pomieszczenia.Controls.Add(Me.Pom_3)
        Me.Ramka_pomieszczenia.Controls.Add(Me.Pom_2)
        Me.Ramka_pomieszczenia.Controls.Add(Me.Pom_1)
        Me.Ramka_pomieszczenia.Location = New System.Drawing.Point(772, 490)
        Me.Ramka_pomieszczenia.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.Ramka_pomieszczenia.Name = "Ramka_pomieszczenia"
        Me.Ramka_pomieszczenia.Padding = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.Ramka_pomieszczenia.Size = New System.Drawing.Size(244, 175)
        Me.Ramka_pomieszczenia.TabIndex = 72
        Me.Ramka_pomieszczenia.TabStop = False
        Me.Ramka_pomieszczenia.Visible = False
        '
        'chPIN_Zlota_Karta
        '
        Me.chPIN_Zlota_Karta.AutoSize = True
        Me.chPIN_Zlota_Karta.ForeColor = System.Drawing.Color.Red
        Me.chPIN_Zlota_Karta.Location = New System.Drawing.Point(8, 147)
        Me.chPIN_Zlota_Karta.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.chPIN_Zlota_Karta.Name = "chPIN_Zlota_Karta"
        Me.chPIN_Zlota_Karta.Size = New System.Drawing.Size(77, 18)
        Me.chPIN_Zlota_Karta.TabIndex = 16
        Me.chPIN_Zlota_Karta.Text = "Złota karta"
        Me.chPIN_Zlota_Karta.UseVisualStyleBackColor = True
        '
        'Pom_0
        '
        Me.Pom_0.AutoSize = True
        Me.Pom_0.Checked = True
        Me.Pom_0.CheckState = System.Windows.Forms.CheckState.Checked
        Me.Pom_0.Location = New System.Drawing.Point(8, 14)
        Me.Pom_0.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.Pom_0.Name = "Pom_0"
        Me.Pom_0.Size = New System.Drawing.Size(15, 14)
        Me.Pom_0.TabIndex = 15
        Me.Pom_0.UseVisualStyleBackColor = True
        '
        'Pom_7
        '
        Me.Pom_7.AutoSize = True
        Me.Pom_7.Checked = True
        Me.Pom_7.CheckState = System.Windows.Forms.CheckState.Checked
        Me.Pom_7.Location = New System.Drawing.Point(8, 126)
        Me.Pom_7.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.Pom_7.Name = "Pom_7"
        Me.Pom_7.Size = New System.Drawing.Size(15, 14)
        Me.Pom_7.TabIndex = 14
        Me.Pom_7.UseVisualStyleBackColor = True
        '
        'Pom_6
        '
        Me.Pom_6.AutoSize = True
        Me.Pom_6.Checked = True
        Me.Pom_6.CheckState = System.Windows.Forms.CheckState.Checked
        Me.Pom_6.Location = New System.Drawing.Point(8, 110)
        Me.Pom_6.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.Pom_6.Name = "Pom_6"
        Me.Pom_6.Size = New System.Drawing.Size(15, 14)
        Me.Pom_6.TabIndex = 13
        Me.Pom_6.UseVisualStyleBackColor = True
        '
        'Pom_5
        '
        Me.Pom_5.AutoSize = True
        Me.Pom_5.Checked = True
        Me.Pom_5.CheckState = System.Windows.Forms.CheckState.Checked
        Me.Pom_5.Location = New System.Drawing.Point(8, 94)
        Me.Pom_5.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.Pom_5.Name = "Pom_5"
        Me.Pom_5.Size = New System.Drawing.Size(15, 14)
        Me.Pom_5.TabIndex = 12
        Me.Pom_5.UseVisualStyleBackColor = True
        '
        'Pom_4
        '
        Me.Pom_4.AutoSize = True
        Me.Pom_4.Checked = True
        Me.Pom_4.CheckState = System.Windows.Forms.CheckState.Checked
        Me.Pom_4.Location = New System.Drawing.Point(8, 78)
        Me.Pom_4.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.Pom_4.Name = "Pom_4"
        Me.Pom_4.Size = New System.Drawing.Size(15, 14)
        Me.Pom_4.TabIndex = 11
        Me.Pom_4.UseVisualStyleBackColor = True
        '
        'Pom_3
        '
        Me.Pom_3.AutoSize = True
        Me.Pom_3.Checked = True
        Me.Pom_3.CheckState = System.Windows.Forms.CheckState.Checked
        Me.Pom_3.Location = New System.Drawing.Point(8, 62)
        Me.Pom_3.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.Pom_3.Name = "Pom_3"
        Me.Pom_3.Size = New System.Drawing.Size(15, 14)
        Me.Pom_3.TabIndex = 10
        Me.Pom_3.UseVisualStyleBackColor = True
        '
        'Pom_2
        '
        Me.Pom_2.AutoSize = True
        Me.Pom_2.Checked = True
        Me.Pom_2.CheckState = System.Windows.Forms.CheckState.Checked
        Me.Pom_2.Location = New System.Drawing.Point(8, 46)
        Me.Pom_2.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.Pom_2.Name = "Pom_2"
        Me.Pom_2.Size = New System.Drawing.Size(15, 14)
        Me.Pom_2.TabIndex = 9
        Me.Pom_2.UseVisualStyleBackColor = True
        '
        'Pom_1
        '
        Me.Pom_1.AutoSize = True
        Me.Pom_1.Checked = True
        Me.Pom_1.CheckState = System.Windows.Forms.CheckState.Checked
        Me.Pom_1.Location = New System.Drawing.Point(8, 30)
        Me.Pom_1.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.Pom_1.Name = "Pom_1"
        Me.Pom_1.Size = New System.Drawing.Size(15, 14)
        Me.Pom_1.TabIndex = 5
        Me.Pom_1.UseVisualStyleBackColor = True
        '
        'Wpisywany_blad
        '
        Me.Wpisywany_blad.BackColor = System.Drawing.SystemColors.Window
        Me.Wpisywany_blad.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.Wpisywany_blad.Location = New System.Drawing.Point(14, 63)
        Me.Wpisywany_blad.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.Wpisywany_blad.MaxLength = 6
        Me.Wpisywany_blad.Name = "Wpisywany_blad"
        Me.Wpisywany_blad.Size = New System.Drawing.Size(86, 20)
        Me.Wpisywany_blad.TabIndex = 18
        Me.Wpisywany_blad.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.Wpisywany_blad.Visible = False
        '
        'Wpisywany_rekord
        '
        Me.Wpisywany_rekord.BackColor = System.Drawing.Color.Yellow
        Me.Wpisywany_rekord.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.Wpisywany_rekord.Location = New System.Drawing.Point(16, 21)
        Me.Wpisywany_rekord.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.Wpisywany_rekord.MaxLength = 6
        Me.Wpisywany_rekord.Name = "Wpisywany_rekord"
        Me.Wpisywany_rekord.Size = New System.Drawing.Size(86, 20)
        Me.Wpisywany_rekord.TabIndex = 17
        Me.Wpisywany_rekord.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.Wpisywany_rekord.Visible = False
        '
        'szukajNazwisko
        '
        Me.szukajNazwisko.Location = New System.Drawing.Point(2, 43)
        Me.szukajNazwisko.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.szukajNazwisko.MaxLength = 40
        Me.szukajNazwisko.Name = "szukajNazwisko"
        Me.szukajNazwisko.Size = New System.Drawing.Size(204, 20)
        Me.szukajNazwisko.TabIndex = 12
        '
        'Klawisz_Szukaj
        '
        Me.Klawisz_Szukaj.Location = New System.Drawing.Point(335, 43)
        Me.Klawisz_Szukaj.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.Klawisz_Szukaj.Name = "Klawisz_Szukaj"
        Me.Klawisz_Szukaj.Size = New System.Drawing.Size(68, 22)
        Me.Klawisz_Szukaj.TabIndex = 30
        Me.Klawisz_Szukaj.Text = "Szukaj"
        Me.Klawisz_Szukaj.UseVisualStyleBackColor = True
        '
        'Tasma
        '
        Me.Tasma.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.Tasma.Location = New System.Drawing.Point(478, 43)
        Me.Tasma.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.Tasma.Name = "Tasma"
        Me.Tasma.Size = New System.Drawing.Size(540, 15)
        Me.Tasma.TabIndex = 64
        '
        'TabelaZa
        '
        Me.TabelaZa.AllowUserToAddRows = False
        Me.TabelaZa.AllowUserToDeleteRows = False
        Me.TabelaZa.AllowUserToResizeColumns = False
        Me.TabelaZa.AllowUserToResizeRows = False
        Me.TabelaZa.BackgroundColor = System.Drawing.SystemColors.Control
        Me.TabelaZa.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        DataGridViewCellStyle7.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle7.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle7.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        DataGridViewCellStyle7.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle7.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle7.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle7.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.TabelaZa.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle7
        Me.TabelaZa.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.TabelaZa.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.Lp, Me.Nazwisko, Me.Firmmm, Me.Ważna, Me.NumKarty, Me.Autonum})
        Me.TabelaZa.Location = New System.Drawing.Point(2, 71)
        Me.TabelaZa.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.TabelaZa.MultiSelect = False
        Me.TabelaZa.Name = "TabelaZa"
        Me.TabelaZa.ReadOnly = True
        Me.TabelaZa.RowHeadersVisible = False
        Me.TabelaZa.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        DataGridViewCellStyle1.SelectionBackColor = System.Drawing.Color.White
        DataGridViewCellStyle1.SelectionForeColor = System.Drawing.Color.Black
        Me.TabelaZa.RowsDefaultCellStyle = DataGridViewCellStyle1
        Me.TabelaZa.RowTemplate.Height = 18
        Me.TabelaZa.RowTemplate.ReadOnly = True
        Me.TabelaZa.RowTemplate.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.TabelaZa.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.TabelaZa.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.TabelaZa.ShowCellToolTips = False
        Me.TabelaZa.Size = New System.Drawing.Size(470, 689)
        Me.TabelaZa.TabIndex = 61
        '
        'Lp
        '
        DataGridViewCellStyle6.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        Me.Lp.DefaultCellStyle = DataGridViewCellStyle6
        Me.Lp.HeaderText = "Lp"
        Me.Lp.MaxInputLength = 5
        Me.Lp.Name = "Lp"
        Me.Lp.ReadOnly = True
        Me.Lp.Width = 40
        '
        'Nazwisko
        '
        Me.Nazwisko.HeaderText = "Nazwisko"
        Me.Nazwisko.Name = "Nazwisko"
        Me.Nazwisko.ReadOnly = True
        Me.Nazwisko.Width = 190
        '
        'Firmmm
        '
        Me.Firmmm.HeaderText = "Dział"
        Me.Firmmm.MaxInputLength = 20
        Me.Firmmm.Name = "Firmmm"
        Me.Firmmm.ReadOnly = True
        Me.Firmmm.Width = 150
        '
        'Ważna
        '
        DataGridViewCellStyle8.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        Me.Ważna.DefaultCellStyle = DataGridViewCellStyle8
        Me.Ważna.HeaderText = "Ważna"
        Me.Ważna.MaxInputLength = 15
        Me.Ważna.Name = "Ważna"
        Me.Ważna.ReadOnly = True
        Me.Ważna.Width = 70
        '
        'NumKarty
        '
        DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        Me.NumKarty.DefaultCellStyle = DataGridViewCellStyle2
        Me.NumKarty.HeaderText = "NumKarty"
        Me.NumKarty.MaxInputLength = 14
        Me.NumKarty.Name = "NumKarty"
        Me.NumKarty.ReadOnly = True
        Me.NumKarty.Width = 300
        '
        'Autonum
        '
        DataGridViewCellStyle9.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        Me.Autonum.DefaultCellStyle = DataGridViewCellStyle9
        Me.Autonum.HeaderText = "Autonum"
        Me.Autonum.Name = "Autonum"
        Me.Autonum.ReadOnly = True
        '
        'Klawisz_Koniec
        '
        Me.Klawisz_Koniec.Location = New System.Drawing.Point(920, 2)
        Me.Klawisz_Koniec.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.Klawisz_Koniec.Name = "Klawisz_Koniec"
        Me.Klawisz_Koniec.Size = New System.Drawing.Size(100, 29)
        Me.Klawisz_Koniec.TabIndex = 74
        Me.Klawisz_Koniec.Text = "Koniec"
        Me.Klawisz_Koniec.UseVisualStyleBackColor = True
        '
        'Klawisz_Druk_karty
        '
        Me.Klawisz_Druk_karty.Enabled = False
        Me.Klawisz_Druk_karty.Location = New System.Drawing.Point(818, 2)
        Me.Klawisz_Druk_karty.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.Klawisz_Druk_karty.Name = "Klawisz_Druk_karty"
        Me.Klawisz_Druk_karty.Size = New System.Drawing.Size(100, 29)
        Me.Klawisz_Druk_karty.TabIndex = 76
        Me.Klawisz_Druk_karty.Text = "Drukowanie karty"
        Me.Klawisz_Druk_karty.UseVisualStyleBackColor = True
        '
        'Pionowa1
        '
        Me.Pionowa1.Enabled = False
        Me.Pionowa1.Location = New System.Drawing.Point(1022, 709)
        Me.Pionowa1.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.Pionowa1.Name = "Pionowa1"
        Me.Pionowa1.Size = New System.Drawing.Size(58, 97)
        Me.Pionowa1.TabIndex = 151
        Me.Pionowa1.Text = "1022 ;710"
        Me.Pionowa1.UseVisualStyleBackColor = True
        Me.Pionowa1.Visible = False
        '
        'Button1
        '
        Me.Button1.Enabled = False
        Me.Button1.Location = New System.Drawing.Point(0, 763)
        Me.Button1.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(1024, 41)
        Me.Button1.TabIndex = 150
        Me.Button1.Text = "0; 765"
        Me.Button1.UseVisualStyleBackColor = True
        Me.Button1.Visible = False
        '
        'Pionowa
        '
        Me.Pionowa.Enabled = False
        Me.Pionowa.Location = New System.Drawing.Point(1022, 0)
        Me.Pionowa.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.Pionowa.Name = "Pionowa"
        Me.Pionowa.Size = New System.Drawing.Size(58, 805)
        Me.Pionowa.TabIndex = 149
        Me.Pionowa.Text = "1022; 0"
        Me.Pionowa.UseVisualStyleBackColor = True
        Me.Pionowa.Visible = False
        '
        'PrintDialogTabela
        '
        Me.PrintDialogTabela.UseEXDialog = True
        '
        'Klawisz_Zablokuj_niewazne
        '
        Me.Klawisz_Zablokuj_niewazne.Location = New System.Drawing.Point(772, 700)
        Me.Klawisz_Zablokuj_niewazne.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.Klawisz_Zablokuj_niewazne.Name = "Klawisz_Zablokuj_niewazne"
        Me.Klawisz_Zablokuj_niewazne.Size = New System.Drawing.Size(124, 29)
        Me.Klawisz_Zablokuj_niewazne.TabIndex = 152
        Me.Klawisz_Zablokuj_niewazne.Text = "Zablokuj nieważne"
        Me.Klawisz_Zablokuj_niewazne.UseVisualStyleBackColor = True
        '
        'Klawisz_Wyczysc
        '
        Me.Klawisz_Wyczysc.Location = New System.Drawing.Point(406, 43)
        Me.Klawisz_Wyczysc.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.Klawisz_Wyczysc.Name = "Klawisz_Wyczysc"
        Me.Klawisz_Wyczysc.Size = New System.Drawing.Size(68, 21)
        Me.Klawisz_Wyczysc.TabIndex = 157
        Me.Klawisz_Wyczysc.Text = "Wyczyść"
        Me.Klawisz_Wyczysc.UseVisualStyleBackColor = True
        '
        'IloscRekordow
        '
        Me.IloscRekordow.AutoSize = True
        Me.IloscRekordow.Location = New System.Drawing.Point(20, 7)
        Me.IloscRekordow.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.IloscRekordow.Name = "IloscRekordow"
        Me.IloscRekordow.Size = New System.Drawing.Size(79, 14)
        Me.IloscRekordow.TabIndex = 162
        Me.IloscRekordow.Text = "Ilość rekordów"
        '
        'IloscBledow
        '
        Me.IloscBledow.AutoSize = True
        Me.IloscBledow.Location = New System.Drawing.Point(24, 49)
        Me.IloscBledow.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.IloscBledow.Name = "IloscBledow"
        Me.IloscBledow.Size = New System.Drawing.Size(68, 14)
        Me.IloscBledow.TabIndex = 163
        Me.IloscBledow.Text = "Ilość błędów"
        '
        'Ramka_Wykaz
        '
        Me.Ramka_Wykaz.Controls.Add(Me.IloscRekordow)
        Me.Ramka_Wykaz.Controls.Add(Me.IloscBledow)
        Me.Ramka_Wykaz.Controls.Add(Me.Wpisywany_rekord)
        Me.Ramka_Wykaz.Controls.Add(Me.Wpisywany_blad)
        Me.Ramka_Wykaz.Location = New System.Drawing.Point(906, 667)
        Me.Ramka_Wykaz.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.Ramka_Wykaz.Name = "Ramka_Wykaz"
        Me.Ramka_Wykaz.Padding = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.Ramka_Wykaz.Size = New System.Drawing.Size(112, 91)
        Me.Ramka_Wykaz.TabIndex = 164
        Me.Ramka_Wykaz.TabStop = False
        Me.Ramka_Wykaz.Visible = False
        '
        'Klawisz_4000_kart
        '
        Me.Klawisz_4000_kart.Location = New System.Drawing.Point(16, 21)
        Me.Klawisz_4000_kart.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.Klawisz_4000_kart.Name = "Klawisz_4000_kart"
        Me.Klawisz_4000_kart.Size = New System.Drawing.Size(74, 21)
        Me.Klawisz_4000_kart.TabIndex = 165
        Me.Klawisz_4000_kart.Text = "4.000"
        Me.Klawisz_4000_kart.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.Klawisz_8000_kart)
        Me.GroupBox1.Controls.Add(Me.Reko)
        Me.GroupBox1.Controls.Add(Me.Klawisz_16000_kart)
        Me.GroupBox1.Controls.Add(Me.Klawisz_4000_kart)
        Me.GroupBox1.Location = New System.Drawing.Point(1028, 119)
        Me.GroupBox1.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Padding = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.GroupBox1.Size = New System.Drawing.Size(106, 185)
        Me.GroupBox1.TabIndex = 166
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "GroupBox1"
        Me.GroupBox1.Visible = False
        '
        'Klawisz_8000_kart
        '
        Me.Klawisz_8000_kart.Location = New System.Drawing.Point(16, 55)
        Me.Klawisz_8000_kart.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.Klawisz_8000_kart.Name = "Klawisz_8000_kart"
        Me.Klawisz_8000_kart.Size = New System.Drawing.Size(74, 21)
        Me.Klawisz_8000_kart.TabIndex = 168
        Me.Klawisz_8000_kart.Text = "8.000"
        Me.Klawisz_8000_kart.UseVisualStyleBackColor = True
        '
        'Reko
        '
        Me.Reko.Location = New System.Drawing.Point(16, 133)
        Me.Reko.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.Reko.Name = "Reko"
        Me.Reko.Size = New System.Drawing.Size(74, 20)
        Me.Reko.TabIndex = 167
        '
        'Klawisz_16000_kart
        '
        Me.Klawisz_16000_kart.Location = New System.Drawing.Point(16, 91)
        Me.Klawisz_16000_kart.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.Klawisz_16000_kart.Name = "Klawisz_16000_kart"
        Me.Klawisz_16000_kart.Size = New System.Drawing.Size(74, 21)
        Me.Klawisz_16000_kart.TabIndex = 166
        Me.Klawisz_16000_kart.Text = "16.000"
        Me.Klawisz_16000_kart.UseVisualStyleBackColor = True
        '
        'Klawisz_Export_XLS
        '
        Me.Klawisz_Export_XLS.Location = New System.Drawing.Point(772, 669)
        Me.Klawisz_Export_XLS.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.Klawisz_Export_XLS.Name = "Klawisz_Export_XLS"
        Me.Klawisz_Export_XLS.Size = New System.Drawing.Size(124, 29)
        Me.Klawisz_Export_XLS.TabIndex = 167
        Me.Klawisz_Export_XLS.Text = "Export"
        Me.Klawisz_Export_XLS.UseVisualStyleBackColor = True
        '
        'chRCP
        '
        Me.chRCP.AutoSize = True
        Me.chRCP.Location = New System.Drawing.Point(210, 45)
        Me.chRCP.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.chRCP.Name = "chRCP"
        Me.chRCP.Size = New System.Drawing.Size(46, 18)
        Me.chRCP.TabIndex = 172
        Me.chRCP.Text = "RCP"
        Me.chRCP.UseVisualStyleBackColor = True
        '
        'chPrzepustki
        '
        Me.chPrzepustki.AutoSize = True
        Me.chPrzepustki.Location = New System.Drawing.Point(257, 45)
        Me.chPrzepustki.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.chPrzepustki.Name = "chPrzepustki"
        Me.chPrzepustki.Size = New System.Drawing.Size(76, 18)
        Me.chPrzepustki.TabIndex = 173
        Me.chPrzepustki.Text = "Przepustki"
        Me.chPrzepustki.UseVisualStyleBackColor = True
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.Label4.Location = New System.Drawing.Point(32, 21)
        Me.Label4.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(180, 19)
        Me.Label4.TabIndex = 172
        Me.Label4.Text = "Wczytywanie rekordu:"
        '
        'Licznik_wczytywania
        '
        Me.Licznik_wczytywania.Controls.Add(Me.NR_REK)
        Me.Licznik_wczytywania.Controls.Add(Me.Label4)
        Me.Licznik_wczytywania.Location = New System.Drawing.Point(1028, 0)
        Me.Licznik_wczytywania.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.Licznik_wczytywania.Name = "Licznik_wczytywania"
        Me.Licznik_wczytywania.Padding = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.Licznik_wczytywania.Size = New System.Drawing.Size(244, 113)
        Me.Licznik_wczytywania.TabIndex = 174
        Me.Licznik_wczytywania.TabStop = False
        Me.Licznik_wczytywania.Visible = False
        '
        'NR_REK
        '
        Me.NR_REK.AutoSize = True
        Me.NR_REK.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.NR_REK.Location = New System.Drawing.Point(112, 69)
        Me.NR_REK.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.NR_REK.Name = "NR_REK"
        Me.NR_REK.Size = New System.Drawing.Size(18, 19)
        Me.NR_REK.TabIndex = 173
        Me.NR_REK.Text = "0"
        '
        'Karty
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 14.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoScroll = True
        Me.ClientSize = New System.Drawing.Size(1920, 1027)
        Me.Controls.Add(Me.Licznik_wczytywania)
        Me.Controls.Add(Me.chPrzepustki)
        Me.Controls.Add(Me.chRCP)
        Me.Controls.Add(Me.Klawisz_Export_XLS)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.Ramka_Wykaz)
        Me.Controls.Add(Me.Klawisz_Wyczysc)
        Me.Controls.Add(Me.Klawisz_Zablokuj_niewazne)
        Me.Controls.Add(Me.Klawisz_Szukaj)
        Me.Controls.Add(Me.Pionowa1)
        Me.Controls.Add(Me.szukajNazwisko)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.Klawisz_Druk_karty)
        Me.Controls.Add(Me.Pionowa)
        Me.Controls.Add(Me.Klawisz_Koniec)
        Me.Controls.Add(Me.Tasma)
        Me.Controls.Add(Me.Fr_klawisze)
        Me.Controls.Add(Me.Klawisz_Czytaj_i_Szukaj)
        Me.Controls.Add(Me.Parametr)
        Me.Controls.Add(Me.Ramka_edycja)
        Me.Controls.Add(Me.TabelaZa)
        Me.Controls.Add(Me.Ramka_pomieszczenia)
        Me.Controls.Add(Me.Ramka_tydzien)
        Me.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.Name = "Karty"
        Me.Text = "Karty"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        CType(Me.Image1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Fr_klawisze.ResumeLayout(False)
        CType(Me.Parametr, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Ramka_edycja.ResumeLayout(False)
        Me.Ramka_edycja.PerformLayout()
        Me.Ramka_tydzien.ResumeLayout(False)
        Me.Ramka_tydzien.PerformLayout()
        Me.Ramka_pomieszczenia.ResumeLayout(False)
        Me.Ramka_pomieszczenia.PerformLayout()
        CType(Me.TabelaZa, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Ramka_Wykaz.ResumeLayout(False)
        Me.Ramka_Wykaz.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.Licznik_wczytywania.ResumeLayout(False)
        Me.Licznik_wczytywania.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
