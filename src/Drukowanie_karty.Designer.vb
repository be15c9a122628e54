Partial Class Drukowanie_karty
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Drukowanie_karty))
        Me.ZdjecieX = New System.Windows.Forms.TextBox
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.Karta_pionowa = New System.Windows.Forms.RadioButton
        Me.Karta_pozioma = New System.Windows.Forms.RadioButton
        Me.Klawisz_Kamera_Koniec = New System.Windows.Forms.Button
        Me.K12 = New System.Windows.Forms.Button
        Me.K11 = New System.Windows.Forms.Button
        Me.T13 = New System.Windows.Forms.TextBox
        Me.frmKamera = New System.Windows.Forms.GroupBox
        Me.Klawisz_Kamera_Zapisz = New System.Windows.Forms.Button
        Me.Klawisz_Zdjecie = New System.Windows.Forms.Button
        Me.T10 = New System.Windows.Forms.TextBox
        Me.ch14 = New System.Windows.Forms.CheckBox
        Me.ch12 = New System.Windows.Forms.CheckBox
        Me.ch9 = New System.Windows.Forms.CheckBox
        Me.K5 = New System.Windows.Forms.Button
        Me.T7 = New System.Windows.Forms.TextBox
        Me.T5 = New System.Windows.Forms.TextBox
        Me.T4 = New System.Windows.Forms.TextBox
        Me.Otworz_zdjecia = New System.Windows.Forms.OpenFileDialog
        Me.K2 = New System.Windows.Forms.Button
        Me.DaneSize = New System.Windows.Forms.TextBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.T9 = New System.Windows.Forms.TextBox
        Me.ch11 = New System.Windows.Forms.CheckBox
        Me.Lab6 = New System.Windows.Forms.Label
        Me.Klawisz_Dane_Czcionka = New System.Windows.Forms.Button
        Me.ch15 = New System.Windows.Forms.CheckBox
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.TextStyl = New System.Windows.Forms.TextBox
        Me.Kamera = New System.Windows.Forms.PictureBox
        Me.T12 = New System.Windows.Forms.TextBox
        Me.Label12 = New System.Windows.Forms.Label
        Me.Tlo = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.ch16 = New System.Windows.Forms.CheckBox
        Me.Klawisz_Tekst_Czcionka = New System.Windows.Forms.Button
        Me.K1 = New System.Windows.Forms.Button
        Me.Klawisz_Pobierz = New System.Windows.Forms.Button
        Me.Label11 = New System.Windows.Forms.Label
        Me.Karta_tlo = New System.Windows.Forms.PictureBox
        Me.Klawisz_Zdjecie_Zapisz = New System.Windows.Forms.Button
        Me.Label10 = New System.Windows.Forms.Label
        Me.Klawisz_Drukuj = New System.Windows.Forms.Button
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.T14 = New System.Windows.Forms.TextBox
        Me.frmKarta = New System.Windows.Forms.GroupBox
        Me.Lab16 = New System.Windows.Forms.Label
        Me.Lab15 = New System.Windows.Forms.Label
        Me.Lab14 = New System.Windows.Forms.Label
        Me.Lab13 = New System.Windows.Forms.Label
        Me.Lab12 = New System.Windows.Forms.Label
        Me.Lab11 = New System.Windows.Forms.Label
        Me.Lab10 = New System.Windows.Forms.Label
        Me.Lab9 = New System.Windows.Forms.Label
        Me.Lab8 = New System.Windows.Forms.Label
        Me.Lab7 = New System.Windows.Forms.Label
        Me.Lab5 = New System.Windows.Forms.Label
        Me.Lab4 = New System.Windows.Forms.Label
        Me.Lab3 = New System.Windows.Forms.Label
        Me.Lab2 = New System.Windows.Forms.Label
        Me.Lab1 = New System.Windows.Forms.Label
        Me.Karta_foto = New System.Windows.Forms.PictureBox
        Me.K14 = New System.Windows.Forms.Button
        Me.T16 = New System.Windows.Forms.TextBox
        Me.Klawisz_Pobierz_Zapisz = New System.Windows.Forms.Button
        Me.K10 = New System.Windows.Forms.Button
        Me.ch13 = New System.Windows.Forms.CheckBox
        Me.K6 = New System.Windows.Forms.Button
        Me.K4 = New System.Windows.Forms.Button
        Me.ch7 = New System.Windows.Forms.CheckBox
        Me.ch6 = New System.Windows.Forms.CheckBox
        Me.T8 = New System.Windows.Forms.TextBox
        Me.Pionowo = New System.Windows.Forms.Button
        Me.ch4 = New System.Windows.Forms.CheckBox
        Me.Pionowa = New System.Windows.Forms.Button
        Me.Label4 = New System.Windows.Forms.Label
        Me.Label8 = New System.Windows.Forms.Label
        Me.Klawisz_Dane_Zapisz = New System.Windows.Forms.Button
        Me.Klawisz_Koniec = New System.Windows.Forms.Button
        Me.Karta_Tylko_tlo = New System.Windows.Forms.RadioButton
        Me.TextY = New System.Windows.Forms.TextBox
        Me.Label14 = New System.Windows.Forms.Label
        Me.Label9 = New System.Windows.Forms.Label
        Me.TextX = New System.Windows.Forms.TextBox
        Me.PrintDocumentKarta = New System.Drawing.Printing.PrintDocument
        Me.Label15 = New System.Windows.Forms.Label
        Me.Label7 = New System.Windows.Forms.Label
        Me.frmZdjecie = New System.Windows.Forms.GroupBox
        Me.ZdjecieY = New System.Windows.Forms.TextBox
        Me.Label5 = New System.Windows.Forms.Label
        Me.frmPobierz = New System.Windows.Forms.GroupBox
        Me.Klawisz_Pobierz_Koniec = New System.Windows.Forms.Button
        Me.Klawisz_obracanie_zdjecia = New System.Windows.Forms.Button
        Me.K16 = New System.Windows.Forms.Button
        Me.Klawisz_Zapisz_ustawienia = New System.Windows.Forms.Button
        Me.K15 = New System.Windows.Forms.Button
        Me.Zdjecie = New System.Windows.Forms.PictureBox
        Me.K9 = New System.Windows.Forms.Button
        Me.T2 = New System.Windows.Forms.TextBox
        Me.ch8 = New System.Windows.Forms.CheckBox
        Me.TabTlo = New System.Windows.Forms.DataGridView
        Me.DaneStyl = New System.Windows.Forms.TextBox
        Me.Karta_Wszystko = New System.Windows.Forms.RadioButton
        Me.DaneY = New System.Windows.Forms.TextBox
        Me.DaneX = New System.Windows.Forms.TextBox
        Me.ch10 = New System.Windows.Forms.CheckBox
        Me.ch5 = New System.Windows.Forms.CheckBox
        Me.ch3 = New System.Windows.Forms.CheckBox
        Me.T11 = New System.Windows.Forms.TextBox
        Me.Klawisz_Teksty_Zapisz = New System.Windows.Forms.Button
        Me.K7 = New System.Windows.Forms.Button
        Me.ch0 = New System.Windows.Forms.CheckBox
        Me.Klawisz_Kamera_Start = New System.Windows.Forms.Button
        Me.TextSize = New System.Windows.Forms.TextBox
        Me.Label16 = New System.Windows.Forms.Label
        Me.Label13 = New System.Windows.Forms.Label
        Me.K13 = New System.Windows.Forms.Button
        Me.K8 = New System.Windows.Forms.Button
        Me.T6 = New System.Windows.Forms.TextBox
        Me.T15 = New System.Windows.Forms.TextBox
        Me.K3 = New System.Windows.Forms.Button
        Me.Label6 = New System.Windows.Forms.Label
        Me.frmTekst = New System.Windows.Forms.GroupBox
        Me.TextFont = New System.Windows.Forms.TextBox
        Me.frmTlo = New System.Windows.Forms.GroupBox
        Me.T3 = New System.Windows.Forms.TextBox
        Me.T1 = New System.Windows.Forms.TextBox
        Me.K0 = New System.Windows.Forms.Button
        Me.ch2 = New System.Windows.Forms.CheckBox
        Me.ch1 = New System.Windows.Forms.CheckBox
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog
        Me.PrintDialogKarta = New System.Windows.Forms.PrintDialog
        Me.lstDevices = New System.Windows.Forms.ComboBox
        Me.DaneFont = New System.Windows.Forms.TextBox
        Me.frmDane = New System.Windows.Forms.GroupBox
        Me.Pionowa1 = New System.Windows.Forms.Button
        Me.Czcionka = New System.Windows.Forms.FontDialog
        Me.GroupBox1.SuspendLayout()
        Me.frmKamera.SuspendLayout()
        CType(Me.Kamera, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Karta_tlo, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.frmKarta.SuspendLayout()
        CType(Me.Karta_foto, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.frmZdjecie.SuspendLayout()
        Me.frmPobierz.SuspendLayout()
        CType(Me.Zdjecie, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TabTlo, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.frmTekst.SuspendLayout()
        Me.frmTlo.SuspendLayout()
        Me.frmDane.SuspendLayout()
        Me.SuspendLayout()
        '
        'ZdjecieX
        '
        Me.ZdjecieX.Location = New System.Drawing.Point(51, 20)
        Me.ZdjecieX.MaxLength = 5
        Me.ZdjecieX.Name = "ZdjecieX"
        Me.ZdjecieX.Size = New System.Drawing.Size(48, 20)
        Me.ZdjecieX.TabIndex = 172
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.Karta_pionowa)
        Me.GroupBox1.Controls.Add(Me.Karta_pozioma)
        Me.GroupBox1.Location = New System.Drawing.Point(4, 6)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(140, 72)
        Me.GroupBox1.TabIndex = 183
        Me.GroupBox1.TabStop = False
        '
        'Karta_pionowa
        '
        Me.Karta_pionowa.AutoSize = True
        Me.Karta_pionowa.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.Karta_pionowa.Location = New System.Drawing.Point(20, 40)
        Me.Karta_pionowa.Name = "Karta_pionowa"
        Me.Karta_pionowa.Size = New System.Drawing.Size(80, 20)
        Me.Karta_pionowa.TabIndex = 68
        Me.Karta_pionowa.Text = "pionowa"
        Me.Karta_pionowa.UseVisualStyleBackColor = True
        '
        'Karta_pozioma
        '
        Me.Karta_pozioma.AutoSize = True
        Me.Karta_pozioma.Checked = True
        Me.Karta_pozioma.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.Karta_pozioma.Location = New System.Drawing.Point(20, 11)
        Me.Karta_pozioma.Name = "Karta_pozioma"
        Me.Karta_pozioma.Size = New System.Drawing.Size(79, 20)
        Me.Karta_pozioma.TabIndex = 67
        Me.Karta_pozioma.TabStop = True
        Me.Karta_pozioma.Text = "pozioma"
        Me.Karta_pozioma.UseVisualStyleBackColor = True
        '
        'Klawisz_Kamera_Koniec
        '
        Me.Klawisz_Kamera_Koniec.Location = New System.Drawing.Point(5, 92)
        Me.Klawisz_Kamera_Koniec.Name = "Klawisz_Kamera_Koniec"
        Me.Klawisz_Kamera_Koniec.Size = New System.Drawing.Size(85, 25)
        Me.Klawisz_Kamera_Koniec.TabIndex = 162
        Me.Klawisz_Kamera_Koniec.Text = "Anuluj"
        Me.Klawisz_Kamera_Koniec.UseVisualStyleBackColor = True
        '
        'K12
        '
        Me.K12.Location = New System.Drawing.Point(419, 566)
        Me.K12.Name = "K12"
        Me.K12.Size = New System.Drawing.Size(27, 21)
        Me.K12.TabIndex = 106
        Me.K12.Text = "?"
        Me.K12.UseVisualStyleBackColor = True
        '
        'K11
        '
        Me.K11.Location = New System.Drawing.Point(419, 532)
        Me.K11.Name = "K11"
        Me.K11.Size = New System.Drawing.Size(27, 21)
        Me.K11.TabIndex = 105
        Me.K11.Text = "?"
        Me.K11.UseVisualStyleBackColor = True
        '
        'T13
        '
        Me.T13.Enabled = False
        Me.T13.Location = New System.Drawing.Point(224, 600)
        Me.T13.Name = "T13"
        Me.T13.ReadOnly = True
        Me.T13.Size = New System.Drawing.Size(192, 20)
        Me.T13.TabIndex = 101
        '
        'frmKamera
        '
        Me.frmKamera.Controls.Add(Me.Klawisz_Kamera_Zapisz)
        Me.frmKamera.Controls.Add(Me.Klawisz_Kamera_Koniec)
        Me.frmKamera.Controls.Add(Me.Klawisz_Zdjecie)
        Me.frmKamera.Enabled = False
        Me.frmKamera.Location = New System.Drawing.Point(234, 604)
        Me.frmKamera.Name = "frmKamera"
        Me.frmKamera.Size = New System.Drawing.Size(96, 128)
        Me.frmKamera.TabIndex = 197
        Me.frmKamera.TabStop = False
        '
        'Klawisz_Kamera_Zapisz
        '
        Me.Klawisz_Kamera_Zapisz.Location = New System.Drawing.Point(5, 52)
        Me.Klawisz_Kamera_Zapisz.Name = "Klawisz_Kamera_Zapisz"
        Me.Klawisz_Kamera_Zapisz.Size = New System.Drawing.Size(85, 25)
        Me.Klawisz_Kamera_Zapisz.TabIndex = 163
        Me.Klawisz_Kamera_Zapisz.Text = "Zapisz"
        Me.Klawisz_Kamera_Zapisz.UseVisualStyleBackColor = True
        '
        'Klawisz_Zdjecie
        '
        Me.Klawisz_Zdjecie.Location = New System.Drawing.Point(5, 12)
        Me.Klawisz_Zdjecie.Name = "Klawisz_Zdjecie"
        Me.Klawisz_Zdjecie.Size = New System.Drawing.Size(85, 25)
        Me.Klawisz_Zdjecie.TabIndex = 161
        Me.Klawisz_Zdjecie.Text = "Zdjęcie"
        Me.Klawisz_Zdjecie.UseVisualStyleBackColor = True
        '
        'T10
        '
        Me.T10.Enabled = False
        Me.T10.Location = New System.Drawing.Point(224, 498)
        Me.T10.MaxLength = 20
        Me.T10.Name = "T10"
        Me.T10.ReadOnly = True
        Me.T10.Size = New System.Drawing.Size(192, 20)
        Me.T10.TabIndex = 96
        '
        'ch14
        '
        Me.ch14.AutoSize = True
        Me.ch14.Location = New System.Drawing.Point(148, 639)
        Me.ch14.Name = "ch14"
        Me.ch14.Size = New System.Drawing.Size(15, 14)
        Me.ch14.TabIndex = 92
        Me.ch14.UseVisualStyleBackColor = True
        '
        'ch12
        '
        Me.ch12.AutoSize = True
        Me.ch12.Location = New System.Drawing.Point(148, 569)
        Me.ch12.Name = "ch12"
        Me.ch12.Size = New System.Drawing.Size(15, 14)
        Me.ch12.TabIndex = 90
        Me.ch12.UseVisualStyleBackColor = True
        '
        'ch9
        '
        Me.ch9.AutoSize = True
        Me.ch9.Location = New System.Drawing.Point(148, 467)
        Me.ch9.Name = "ch9"
        Me.ch9.Size = New System.Drawing.Size(15, 14)
        Me.ch9.TabIndex = 87
        Me.ch9.UseVisualStyleBackColor = True
        '
        'K5
        '
        Me.K5.Location = New System.Drawing.Point(419, 275)
        Me.K5.Name = "K5"
        Me.K5.Size = New System.Drawing.Size(27, 21)
        Me.K5.TabIndex = 83
        Me.K5.Text = "?"
        Me.K5.UseVisualStyleBackColor = True
        '
        'T7
        '
        Me.T7.Enabled = False
        Me.T7.Location = New System.Drawing.Point(168, 343)
        Me.T7.MaxLength = 50
        Me.T7.Name = "T7"
        Me.T7.ReadOnly = True
        Me.T7.Size = New System.Drawing.Size(248, 20)
        Me.T7.TabIndex = 79
        '
        'T5
        '
        Me.T5.Enabled = False
        Me.T5.Location = New System.Drawing.Point(168, 275)
        Me.T5.MaxLength = 50
        Me.T5.Name = "T5"
        Me.T5.ReadOnly = True
        Me.T5.Size = New System.Drawing.Size(248, 20)
        Me.T5.TabIndex = 77
        '
        'T4
        '
        Me.T4.Enabled = False
        Me.T4.Location = New System.Drawing.Point(168, 241)
        Me.T4.MaxLength = 50
        Me.T4.Name = "T4"
        Me.T4.ReadOnly = True
        Me.T4.Size = New System.Drawing.Size(248, 20)
        Me.T4.TabIndex = 76
        '
        'Otworz_zdjecia
        '
        Me.Otworz_zdjecia.FileName = "Nazwa_zdjecia"
        '
        'K2
        '
        Me.K2.Location = New System.Drawing.Point(419, 173)
        Me.K2.Name = "K2"
        Me.K2.Size = New System.Drawing.Size(27, 21)
        Me.K2.TabIndex = 74
        Me.K2.Text = "?"
        Me.K2.UseVisualStyleBackColor = True
        '
        'DaneSize
        '
        Me.DaneSize.Enabled = False
        Me.DaneSize.Location = New System.Drawing.Point(6, 154)
        Me.DaneSize.Name = "DaneSize"
        Me.DaneSize.Size = New System.Drawing.Size(95, 20)
        Me.DaneSize.TabIndex = 181
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(6, 24)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(39, 13)
        Me.Label3.TabIndex = 170
        Me.Label3.Text = "X (mm)"
        '
        'T9
        '
        Me.T9.Enabled = False
        Me.T9.Location = New System.Drawing.Point(224, 464)
        Me.T9.MaxLength = 40
        Me.T9.Name = "T9"
        Me.T9.ReadOnly = True
        Me.T9.Size = New System.Drawing.Size(192, 20)
        Me.T9.TabIndex = 95
        '
        'ch11
        '
        Me.ch11.AutoSize = True
        Me.ch11.Location = New System.Drawing.Point(148, 535)
        Me.ch11.Name = "ch11"
        Me.ch11.Size = New System.Drawing.Size(15, 14)
        Me.ch11.TabIndex = 89
        Me.ch11.UseVisualStyleBackColor = True
        '
        'Lab6
        '
        Me.Lab6.AutoSize = True
        Me.Lab6.Location = New System.Drawing.Point(6, 80)
        Me.Lab6.Name = "Lab6"
        Me.Lab6.Size = New System.Drawing.Size(31, 13)
        Me.Lab6.TabIndex = 172
        Me.Lab6.Text = "Lab6"
        Me.Lab6.Visible = False
        '
        'Klawisz_Dane_Czcionka
        '
        Me.Klawisz_Dane_Czcionka.Location = New System.Drawing.Point(6, 218)
        Me.Klawisz_Dane_Czcionka.Name = "Klawisz_Dane_Czcionka"
        Me.Klawisz_Dane_Czcionka.Size = New System.Drawing.Size(97, 23)
        Me.Klawisz_Dane_Czcionka.TabIndex = 183
        Me.Klawisz_Dane_Czcionka.Text = "Czcionka"
        Me.Klawisz_Dane_Czcionka.UseVisualStyleBackColor = True
        '
        'ch15
        '
        Me.ch15.AutoSize = True
        Me.ch15.Location = New System.Drawing.Point(148, 673)
        Me.ch15.Name = "ch15"
        Me.ch15.Size = New System.Drawing.Size(15, 14)
        Me.ch15.TabIndex = 93
        Me.ch15.UseVisualStyleBackColor = True
        '
        'Timer1
        '
        Me.Timer1.Interval = 500
        '
        'TextStyl
        '
        Me.TextStyl.Enabled = False
        Me.TextStyl.Location = New System.Drawing.Point(5, 162)
        Me.TextStyl.Name = "TextStyl"
        Me.TextStyl.Size = New System.Drawing.Size(98, 20)
        Me.TextStyl.TabIndex = 181
        '
        'Kamera
        '
        Me.Kamera.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Kamera.Location = New System.Drawing.Point(5, 565)
        Me.Kamera.Name = "Kamera"
        Me.Kamera.Size = New System.Drawing.Size(223, 167)
        Me.Kamera.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.Kamera.TabIndex = 195
        Me.Kamera.TabStop = False
        '
        'T12
        '
        Me.T12.Enabled = False
        Me.T12.Location = New System.Drawing.Point(224, 566)
        Me.T12.Name = "T12"
        Me.T12.ReadOnly = True
        Me.T12.Size = New System.Drawing.Size(192, 20)
        Me.T12.TabIndex = 100
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Location = New System.Drawing.Point(161, 569)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(62, 13)
        Me.Label12.TabIndex = 178
        Me.Label12.Text = "Stanowisko"
        '
        'Tlo
        '
        DataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        Me.Tlo.DefaultCellStyle = DataGridViewCellStyle1
        Me.Tlo.HeaderText = "Tlo"
        Me.Tlo.Name = "Tlo"
        Me.Tlo.ReadOnly = True
        Me.Tlo.Width = 150
        '
        'ch16
        '
        Me.ch16.AutoSize = True
        Me.ch16.Location = New System.Drawing.Point(148, 707)
        Me.ch16.Name = "ch16"
        Me.ch16.Size = New System.Drawing.Size(15, 14)
        Me.ch16.TabIndex = 94
        Me.ch16.UseVisualStyleBackColor = True
        '
        'Klawisz_Tekst_Czcionka
        '
        Me.Klawisz_Tekst_Czcionka.Location = New System.Drawing.Point(5, 197)
        Me.Klawisz_Tekst_Czcionka.Name = "Klawisz_Tekst_Czcionka"
        Me.Klawisz_Tekst_Czcionka.Size = New System.Drawing.Size(97, 23)
        Me.Klawisz_Tekst_Czcionka.TabIndex = 178
        Me.Klawisz_Tekst_Czcionka.Text = "Czcionka"
        Me.Klawisz_Tekst_Czcionka.UseVisualStyleBackColor = True
        '
        'K1
        '
        Me.K1.Location = New System.Drawing.Point(419, 139)
        Me.K1.Name = "K1"
        Me.K1.Size = New System.Drawing.Size(27, 21)
        Me.K1.TabIndex = 73
        Me.K1.Text = "?"
        Me.K1.UseVisualStyleBackColor = True
        '
        'Klawisz_Pobierz
        '
        Me.Klawisz_Pobierz.Location = New System.Drawing.Point(354, 565)
        Me.Klawisz_Pobierz.Name = "Klawisz_Pobierz"
        Me.Klawisz_Pobierz.Size = New System.Drawing.Size(96, 40)
        Me.Klawisz_Pobierz.TabIndex = 199
        Me.Klawisz_Pobierz.Text = "Pobierz z pliku"
        Me.Klawisz_Pobierz.UseVisualStyleBackColor = True
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(161, 536)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(32, 13)
        Me.Label11.TabIndex = 177
        Me.Label11.Text = "Dział"
        '
        'Karta_tlo
        '
        Me.Karta_tlo.Location = New System.Drawing.Point(6, 10)
        Me.Karta_tlo.Name = "Karta_tlo"
        Me.Karta_tlo.Size = New System.Drawing.Size(415, 251)
        Me.Karta_tlo.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.Karta_tlo.TabIndex = 161
        Me.Karta_tlo.TabStop = False
        '
        'Klawisz_Zdjecie_Zapisz
        '
        Me.Klawisz_Zdjecie_Zapisz.Location = New System.Drawing.Point(6, 92)
        Me.Klawisz_Zdjecie_Zapisz.Name = "Klawisz_Zdjecie_Zapisz"
        Me.Klawisz_Zdjecie_Zapisz.Size = New System.Drawing.Size(97, 23)
        Me.Klawisz_Zdjecie_Zapisz.TabIndex = 169
        Me.Klawisz_Zdjecie_Zapisz.Text = "Zapisz"
        Me.Klawisz_Zdjecie_Zapisz.UseVisualStyleBackColor = True
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(161, 501)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(26, 13)
        Me.Label10.TabIndex = 176
        Me.Label10.Text = "Imię"
        '
        'Klawisz_Drukuj
        '
        Me.Klawisz_Drukuj.Location = New System.Drawing.Point(910, 50)
        Me.Klawisz_Drukuj.Name = "Klawisz_Drukuj"
        Me.Klawisz_Drukuj.Size = New System.Drawing.Size(109, 38)
        Me.Klawisz_Drukuj.TabIndex = 188
        Me.Klawisz_Drukuj.Text = "Drukuj"
        Me.Klawisz_Drukuj.UseVisualStyleBackColor = True
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.Label2.Location = New System.Drawing.Point(165, 433)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(153, 14)
        Me.Label2.TabIndex = 168
        Me.Label2.Text = "Dane pobierane z bazy"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.Label1.Location = New System.Drawing.Point(165, 118)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(83, 14)
        Me.Label1.TabIndex = 167
        Me.Label1.Text = "Teksty stałe"
        '
        'T14
        '
        Me.T14.Enabled = False
        Me.T14.Location = New System.Drawing.Point(224, 636)
        Me.T14.Name = "T14"
        Me.T14.ReadOnly = True
        Me.T14.Size = New System.Drawing.Size(192, 20)
        Me.T14.TabIndex = 102
        '
        'frmKarta
        '
        Me.frmKarta.BackColor = System.Drawing.Color.White
        Me.frmKarta.Controls.Add(Me.Lab16)
        Me.frmKarta.Controls.Add(Me.Lab15)
        Me.frmKarta.Controls.Add(Me.Lab14)
        Me.frmKarta.Controls.Add(Me.Lab13)
        Me.frmKarta.Controls.Add(Me.Lab12)
        Me.frmKarta.Controls.Add(Me.Lab11)
        Me.frmKarta.Controls.Add(Me.Lab10)
        Me.frmKarta.Controls.Add(Me.Lab9)
        Me.frmKarta.Controls.Add(Me.Lab8)
        Me.frmKarta.Controls.Add(Me.Lab7)
        Me.frmKarta.Controls.Add(Me.Lab6)
        Me.frmKarta.Controls.Add(Me.Lab5)
        Me.frmKarta.Controls.Add(Me.Lab4)
        Me.frmKarta.Controls.Add(Me.Lab3)
        Me.frmKarta.Controls.Add(Me.Lab2)
        Me.frmKarta.Controls.Add(Me.Lab1)
        Me.frmKarta.Controls.Add(Me.Karta_foto)
        Me.frmKarta.Controls.Add(Me.Karta_tlo)
        Me.frmKarta.Location = New System.Drawing.Point(0, 0)
        Me.frmKarta.Name = "frmKarta"
        Me.frmKarta.Size = New System.Drawing.Size(427, 270)
        Me.frmKarta.TabIndex = 201
        Me.frmKarta.TabStop = False
        '
        'Lab16
        '
        Me.Lab16.AutoSize = True
        Me.Lab16.Location = New System.Drawing.Point(7, 211)
        Me.Lab16.Name = "Lab16"
        Me.Lab16.Size = New System.Drawing.Size(37, 13)
        Me.Lab16.TabIndex = 182
        Me.Lab16.Text = "Lab16"
        Me.Lab16.Visible = False
        '
        'Lab15
        '
        Me.Lab15.AutoSize = True
        Me.Lab15.Location = New System.Drawing.Point(6, 197)
        Me.Lab15.Name = "Lab15"
        Me.Lab15.Size = New System.Drawing.Size(37, 13)
        Me.Lab15.TabIndex = 181
        Me.Lab15.Text = "Lab15"
        Me.Lab15.Visible = False
        '
        'Lab14
        '
        Me.Lab14.AutoSize = True
        Me.Lab14.Location = New System.Drawing.Point(6, 184)
        Me.Lab14.Name = "Lab14"
        Me.Lab14.Size = New System.Drawing.Size(37, 13)
        Me.Lab14.TabIndex = 180
        Me.Lab14.Text = "Lab14"
        Me.Lab14.Visible = False
        '
        'Lab13
        '
        Me.Lab13.AutoSize = True
        Me.Lab13.Location = New System.Drawing.Point(6, 171)
        Me.Lab13.Name = "Lab13"
        Me.Lab13.Size = New System.Drawing.Size(37, 13)
        Me.Lab13.TabIndex = 179
        Me.Lab13.Text = "Lab13"
        Me.Lab13.Visible = False
        '
        'Lab12
        '
        Me.Lab12.AutoSize = True
        Me.Lab12.Location = New System.Drawing.Point(6, 158)
        Me.Lab12.Name = "Lab12"
        Me.Lab12.Size = New System.Drawing.Size(37, 13)
        Me.Lab12.TabIndex = 178
        Me.Lab12.Text = "Lab12"
        Me.Lab12.Visible = False
        '
        'Lab11
        '
        Me.Lab11.AutoSize = True
        Me.Lab11.Location = New System.Drawing.Point(6, 145)
        Me.Lab11.Name = "Lab11"
        Me.Lab11.Size = New System.Drawing.Size(37, 13)
        Me.Lab11.TabIndex = 177
        Me.Lab11.Text = "Lab11"
        Me.Lab11.Visible = False
        '
        'Lab10
        '
        Me.Lab10.AutoSize = True
        Me.Lab10.Location = New System.Drawing.Point(6, 132)
        Me.Lab10.Name = "Lab10"
        Me.Lab10.Size = New System.Drawing.Size(37, 13)
        Me.Lab10.TabIndex = 176
        Me.Lab10.Text = "Lab10"
        Me.Lab10.Visible = False
        '
        'Lab9
        '
        Me.Lab9.AutoSize = True
        Me.Lab9.Location = New System.Drawing.Point(6, 119)
        Me.Lab9.Name = "Lab9"
        Me.Lab9.Size = New System.Drawing.Size(31, 13)
        Me.Lab9.TabIndex = 175
        Me.Lab9.Text = "Lab9"
        Me.Lab9.Visible = False
        '
        'Lab8
        '
        Me.Lab8.AutoSize = True
        Me.Lab8.Location = New System.Drawing.Point(6, 106)
        Me.Lab8.Name = "Lab8"
        Me.Lab8.Size = New System.Drawing.Size(31, 13)
        Me.Lab8.TabIndex = 174
        Me.Lab8.Text = "Lab8"
        Me.Lab8.Visible = False
        '
        'Lab7
        '
        Me.Lab7.AutoSize = True
        Me.Lab7.Location = New System.Drawing.Point(6, 93)
        Me.Lab7.Name = "Lab7"
        Me.Lab7.Size = New System.Drawing.Size(31, 13)
        Me.Lab7.TabIndex = 173
        Me.Lab7.Text = "Lab7"
        Me.Lab7.Visible = False
        '
        'Lab5
        '
        Me.Lab5.AutoSize = True
        Me.Lab5.Location = New System.Drawing.Point(6, 67)
        Me.Lab5.Name = "Lab5"
        Me.Lab5.Size = New System.Drawing.Size(31, 13)
        Me.Lab5.TabIndex = 171
        Me.Lab5.Text = "Lab5"
        Me.Lab5.Visible = False
        '
        'Lab4
        '
        Me.Lab4.AutoSize = True
        Me.Lab4.Location = New System.Drawing.Point(6, 54)
        Me.Lab4.Name = "Lab4"
        Me.Lab4.Size = New System.Drawing.Size(31, 13)
        Me.Lab4.TabIndex = 170
        Me.Lab4.Text = "Lab4"
        Me.Lab4.Visible = False
        '
        'Lab3
        '
        Me.Lab3.AutoSize = True
        Me.Lab3.Location = New System.Drawing.Point(6, 39)
        Me.Lab3.Name = "Lab3"
        Me.Lab3.Size = New System.Drawing.Size(31, 13)
        Me.Lab3.TabIndex = 169
        Me.Lab3.Text = "Lab3"
        Me.Lab3.Visible = False
        '
        'Lab2
        '
        Me.Lab2.AutoSize = True
        Me.Lab2.Location = New System.Drawing.Point(6, 26)
        Me.Lab2.Name = "Lab2"
        Me.Lab2.Size = New System.Drawing.Size(31, 13)
        Me.Lab2.TabIndex = 168
        Me.Lab2.Text = "Lab2"
        Me.Lab2.Visible = False
        '
        'Lab1
        '
        Me.Lab1.AutoSize = True
        Me.Lab1.BackColor = System.Drawing.Color.White
        Me.Lab1.Location = New System.Drawing.Point(6, 11)
        Me.Lab1.Name = "Lab1"
        Me.Lab1.Size = New System.Drawing.Size(31, 13)
        Me.Lab1.TabIndex = 167
        Me.Lab1.Text = "Lab1"
        Me.Lab1.Visible = False
        '
        'Karta_foto
        '
        Me.Karta_foto.Location = New System.Drawing.Point(269, 54)
        Me.Karta_foto.Name = "Karta_foto"
        Me.Karta_foto.Size = New System.Drawing.Size(127, 169)
        Me.Karta_foto.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.Karta_foto.TabIndex = 162
        Me.Karta_foto.TabStop = False
        Me.Karta_foto.Visible = False
        '
        'K14
        '
        Me.K14.Location = New System.Drawing.Point(419, 636)
        Me.K14.Name = "K14"
        Me.K14.Size = New System.Drawing.Size(27, 21)
        Me.K14.TabIndex = 108
        Me.K14.Text = "?"
        Me.K14.UseVisualStyleBackColor = True
        '
        'T16
        '
        Me.T16.Enabled = False
        Me.T16.Location = New System.Drawing.Point(224, 704)
        Me.T16.Name = "T16"
        Me.T16.ReadOnly = True
        Me.T16.Size = New System.Drawing.Size(192, 20)
        Me.T16.TabIndex = 104
        '
        'Klawisz_Pobierz_Zapisz
        '
        Me.Klawisz_Pobierz_Zapisz.Location = New System.Drawing.Point(6, 52)
        Me.Klawisz_Pobierz_Zapisz.Name = "Klawisz_Pobierz_Zapisz"
        Me.Klawisz_Pobierz_Zapisz.Size = New System.Drawing.Size(85, 25)
        Me.Klawisz_Pobierz_Zapisz.TabIndex = 165
        Me.Klawisz_Pobierz_Zapisz.Text = "Zapisz"
        Me.Klawisz_Pobierz_Zapisz.UseVisualStyleBackColor = True
        '
        'K10
        '
        Me.K10.Location = New System.Drawing.Point(419, 498)
        Me.K10.Name = "K10"
        Me.K10.Size = New System.Drawing.Size(27, 21)
        Me.K10.TabIndex = 98
        Me.K10.Text = "?"
        Me.K10.UseVisualStyleBackColor = True
        '
        'ch13
        '
        Me.ch13.AutoSize = True
        Me.ch13.Location = New System.Drawing.Point(148, 603)
        Me.ch13.Name = "ch13"
        Me.ch13.Size = New System.Drawing.Size(15, 14)
        Me.ch13.TabIndex = 91
        Me.ch13.UseVisualStyleBackColor = True
        '
        'K6
        '
        Me.K6.Location = New System.Drawing.Point(419, 309)
        Me.K6.Name = "K6"
        Me.K6.Size = New System.Drawing.Size(27, 21)
        Me.K6.TabIndex = 84
        Me.K6.Text = "?"
        Me.K6.UseVisualStyleBackColor = True
        '
        'K4
        '
        Me.K4.Location = New System.Drawing.Point(419, 241)
        Me.K4.Name = "K4"
        Me.K4.Size = New System.Drawing.Size(27, 21)
        Me.K4.TabIndex = 82
        Me.K4.Text = "?"
        Me.K4.UseVisualStyleBackColor = True
        '
        'ch7
        '
        Me.ch7.AutoSize = True
        Me.ch7.Location = New System.Drawing.Point(148, 346)
        Me.ch7.Name = "ch7"
        Me.ch7.Size = New System.Drawing.Size(15, 14)
        Me.ch7.TabIndex = 68
        Me.ch7.UseVisualStyleBackColor = True
        '
        'ch6
        '
        Me.ch6.AutoSize = True
        Me.ch6.Location = New System.Drawing.Point(148, 312)
        Me.ch6.Name = "ch6"
        Me.ch6.Size = New System.Drawing.Size(15, 14)
        Me.ch6.TabIndex = 67
        Me.ch6.UseVisualStyleBackColor = True
        '
        'T8
        '
        Me.T8.Enabled = False
        Me.T8.Location = New System.Drawing.Point(168, 377)
        Me.T8.MaxLength = 50
        Me.T8.Name = "T8"
        Me.T8.ReadOnly = True
        Me.T8.Size = New System.Drawing.Size(248, 20)
        Me.T8.TabIndex = 80
        '
        'Pionowo
        '
        Me.Pionowo.Enabled = False
        Me.Pionowo.Location = New System.Drawing.Point(0, 765)
        Me.Pionowo.Name = "Pionowo"
        Me.Pionowo.Size = New System.Drawing.Size(1024, 41)
        Me.Pionowo.TabIndex = 192
        Me.Pionowo.Text = "0; 765"
        Me.Pionowo.UseVisualStyleBackColor = True
        Me.Pionowo.Visible = False
        '
        'ch4
        '
        Me.ch4.AutoSize = True
        Me.ch4.Location = New System.Drawing.Point(148, 243)
        Me.ch4.Name = "ch4"
        Me.ch4.Size = New System.Drawing.Size(15, 14)
        Me.ch4.TabIndex = 7
        Me.ch4.UseVisualStyleBackColor = True
        '
        'Pionowa
        '
        Me.Pionowa.Enabled = False
        Me.Pionowa.Location = New System.Drawing.Point(1022, 0)
        Me.Pionowa.Name = "Pionowa"
        Me.Pionowa.Size = New System.Drawing.Size(58, 807)
        Me.Pionowa.TabIndex = 191
        Me.Pionowa.Text = "1022; 0"
        Me.Pionowa.UseVisualStyleBackColor = True
        Me.Pionowa.Visible = False
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(8, 53)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(39, 13)
        Me.Label4.TabIndex = 175
        Me.Label4.Text = "Y (mm)"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(8, 22)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(39, 13)
        Me.Label8.TabIndex = 174
        Me.Label8.Text = "X (mm)"
        '
        'Klawisz_Dane_Zapisz
        '
        Me.Klawisz_Dane_Zapisz.Location = New System.Drawing.Point(6, 258)
        Me.Klawisz_Dane_Zapisz.Name = "Klawisz_Dane_Zapisz"
        Me.Klawisz_Dane_Zapisz.Size = New System.Drawing.Size(97, 23)
        Me.Klawisz_Dane_Zapisz.TabIndex = 0
        Me.Klawisz_Dane_Zapisz.Text = "Zapisz"
        Me.Klawisz_Dane_Zapisz.UseVisualStyleBackColor = True
        '
        'Klawisz_Koniec
        '
        Me.Klawisz_Koniec.Location = New System.Drawing.Point(910, 7)
        Me.Klawisz_Koniec.Name = "Klawisz_Koniec"
        Me.Klawisz_Koniec.Size = New System.Drawing.Size(109, 37)
        Me.Klawisz_Koniec.TabIndex = 189
        Me.Klawisz_Koniec.Text = "Koniec"
        Me.Klawisz_Koniec.UseVisualStyleBackColor = True
        '
        'Karta_Tylko_tlo
        '
        Me.Karta_Tylko_tlo.AutoSize = True
        Me.Karta_Tylko_tlo.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.Karta_Tylko_tlo.Location = New System.Drawing.Point(183, 39)
        Me.Karta_Tylko_tlo.Name = "Karta_Tylko_tlo"
        Me.Karta_Tylko_tlo.Size = New System.Drawing.Size(83, 20)
        Me.Karta_Tylko_tlo.TabIndex = 66
        Me.Karta_Tylko_tlo.Text = "Tylko tło"
        Me.Karta_Tylko_tlo.UseVisualStyleBackColor = True
        '
        'TextY
        '
        Me.TextY.Location = New System.Drawing.Point(53, 50)
        Me.TextY.MaxLength = 5
        Me.TextY.Name = "TextY"
        Me.TextY.Size = New System.Drawing.Size(48, 20)
        Me.TextY.TabIndex = 177
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Location = New System.Drawing.Point(162, 639)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(41, 13)
        Me.Label14.TabIndex = 180
        Me.Label14.Text = "Ważna"
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(161, 467)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(53, 13)
        Me.Label9.TabIndex = 175
        Me.Label9.Text = "Nazwisko"
        '
        'TextX
        '
        Me.TextX.Location = New System.Drawing.Point(53, 18)
        Me.TextX.MaxLength = 5
        Me.TextX.Name = "TextX"
        Me.TextX.Size = New System.Drawing.Size(48, 20)
        Me.TextX.TabIndex = 176
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.Location = New System.Drawing.Point(162, 673)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(26, 13)
        Me.Label15.TabIndex = 181
        Me.Label15.Text = "Kod"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(8, 53)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(39, 13)
        Me.Label7.TabIndex = 175
        Me.Label7.Text = "Y (mm)"
        '
        'frmZdjecie
        '
        Me.frmZdjecie.Controls.Add(Me.ZdjecieY)
        Me.frmZdjecie.Controls.Add(Me.ZdjecieX)
        Me.frmZdjecie.Controls.Add(Me.Label5)
        Me.frmZdjecie.Controls.Add(Me.Label3)
        Me.frmZdjecie.Controls.Add(Me.Klawisz_Zdjecie_Zapisz)
        Me.frmZdjecie.Location = New System.Drawing.Point(285, 11)
        Me.frmZdjecie.Name = "frmZdjecie"
        Me.frmZdjecie.Size = New System.Drawing.Size(109, 122)
        Me.frmZdjecie.TabIndex = 167
        Me.frmZdjecie.TabStop = False
        Me.frmZdjecie.Text = "Zdjęcie"
        Me.frmZdjecie.Visible = False
        '
        'ZdjecieY
        '
        Me.ZdjecieY.Location = New System.Drawing.Point(51, 52)
        Me.ZdjecieY.MaxLength = 5
        Me.ZdjecieY.Name = "ZdjecieY"
        Me.ZdjecieY.Size = New System.Drawing.Size(48, 20)
        Me.ZdjecieY.TabIndex = 173
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(6, 55)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(39, 13)
        Me.Label5.TabIndex = 171
        Me.Label5.Text = "Y (mm)"
        '
        'frmPobierz
        '
        Me.frmPobierz.Controls.Add(Me.Klawisz_Pobierz_Koniec)
        Me.frmPobierz.Controls.Add(Me.Klawisz_Pobierz_Zapisz)
        Me.frmPobierz.Controls.Add(Me.Klawisz_obracanie_zdjecia)
        Me.frmPobierz.Enabled = False
        Me.frmPobierz.Location = New System.Drawing.Point(354, 604)
        Me.frmPobierz.Name = "frmPobierz"
        Me.frmPobierz.Size = New System.Drawing.Size(96, 128)
        Me.frmPobierz.TabIndex = 200
        Me.frmPobierz.TabStop = False
        '
        'Klawisz_Pobierz_Koniec
        '
        Me.Klawisz_Pobierz_Koniec.Location = New System.Drawing.Point(6, 92)
        Me.Klawisz_Pobierz_Koniec.Name = "Klawisz_Pobierz_Koniec"
        Me.Klawisz_Pobierz_Koniec.Size = New System.Drawing.Size(85, 25)
        Me.Klawisz_Pobierz_Koniec.TabIndex = 162
        Me.Klawisz_Pobierz_Koniec.Text = "Anuluj"
        Me.Klawisz_Pobierz_Koniec.UseVisualStyleBackColor = True
        '
        'Klawisz_obracanie_zdjecia
        '
        Me.Klawisz_obracanie_zdjecia.Location = New System.Drawing.Point(6, 12)
        Me.Klawisz_obracanie_zdjecia.Name = "Klawisz_obracanie_zdjecia"
        Me.Klawisz_obracanie_zdjecia.Size = New System.Drawing.Size(85, 25)
        Me.Klawisz_obracanie_zdjecia.TabIndex = 163
        Me.Klawisz_obracanie_zdjecia.Text = "Obróć"
        Me.Klawisz_obracanie_zdjecia.UseVisualStyleBackColor = True
        '
        'K16
        '
        Me.K16.Location = New System.Drawing.Point(419, 704)
        Me.K16.Name = "K16"
        Me.K16.Size = New System.Drawing.Size(27, 21)
        Me.K16.TabIndex = 110
        Me.K16.Text = "?"
        Me.K16.UseVisualStyleBackColor = True
        '
        'Klawisz_Zapisz_ustawienia
        '
        Me.Klawisz_Zapisz_ustawienia.Location = New System.Drawing.Point(910, 96)
        Me.Klawisz_Zapisz_ustawienia.Name = "Klawisz_Zapisz_ustawienia"
        Me.Klawisz_Zapisz_ustawienia.Size = New System.Drawing.Size(109, 38)
        Me.Klawisz_Zapisz_ustawienia.TabIndex = 204
        Me.Klawisz_Zapisz_ustawienia.Text = "Zapisz ustawienia"
        Me.Klawisz_Zapisz_ustawienia.UseVisualStyleBackColor = True
        '
        'K15
        '
        Me.K15.Location = New System.Drawing.Point(419, 670)
        Me.K15.Name = "K15"
        Me.K15.Size = New System.Drawing.Size(27, 21)
        Me.K15.TabIndex = 109
        Me.K15.Text = "?"
        Me.K15.UseVisualStyleBackColor = True
        '
        'Zdjecie
        '
        Me.Zdjecie.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Zdjecie.Location = New System.Drawing.Point(276, 327)
        Me.Zdjecie.Name = "Zdjecie"
        Me.Zdjecie.Size = New System.Drawing.Size(174, 232)
        Me.Zdjecie.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.Zdjecie.TabIndex = 196
        Me.Zdjecie.TabStop = False
        '
        'K9
        '
        Me.K9.Location = New System.Drawing.Point(419, 464)
        Me.K9.Name = "K9"
        Me.K9.Size = New System.Drawing.Size(27, 21)
        Me.K9.TabIndex = 97
        Me.K9.Text = "?"
        Me.K9.UseVisualStyleBackColor = True
        '
        'T2
        '
        Me.T2.Enabled = False
        Me.T2.Location = New System.Drawing.Point(168, 173)
        Me.T2.MaxLength = 50
        Me.T2.Name = "T2"
        Me.T2.ReadOnly = True
        Me.T2.Size = New System.Drawing.Size(248, 20)
        Me.T2.TabIndex = 72
        '
        'ch8
        '
        Me.ch8.AutoSize = True
        Me.ch8.Location = New System.Drawing.Point(148, 380)
        Me.ch8.Name = "ch8"
        Me.ch8.Size = New System.Drawing.Size(15, 14)
        Me.ch8.TabIndex = 69
        Me.ch8.UseVisualStyleBackColor = True
        '
        'TabTlo
        '
        Me.TabTlo.AllowUserToAddRows = False
        Me.TabTlo.AllowUserToDeleteRows = False
        Me.TabTlo.AllowUserToResizeColumns = False
        Me.TabTlo.AllowUserToResizeRows = False
        Me.TabTlo.BackgroundColor = System.Drawing.SystemColors.Control
        Me.TabTlo.DefaultCellStyle.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.TabTlo.DefaultCellStyle.ForeColor = System.Drawing.SystemColors.ControlText
        Me.TabTlo.DefaultCellStyle.BackColor = System.Drawing.SystemColors.Window
        Me.TabTlo.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.TabTlo.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.TabTlo.ColumnHeadersVisible = False
        Me.TabTlo.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.Tlo})
        Me.TabTlo.Location = New System.Drawing.Point(4, 83)
        Me.TabTlo.MultiSelect = False
        Me.TabTlo.Name = "TabTlo"
        Me.TabTlo.ReadOnly = True
        Me.TabTlo.RowHeadersVisible = False
        Me.TabTlo.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        DataGridViewCellStyle2.SelectionBackColor = System.Drawing.Color.White
        DataGridViewCellStyle2.SelectionForeColor = System.Drawing.Color.Black
        Me.TabTlo.RowsDefaultCellStyle = DataGridViewCellStyle2
        Me.TabTlo.RowTemplate.Height = 18
        Me.TabTlo.RowTemplate.ReadOnly = True
        Me.TabTlo.RowTemplate.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.TabTlo.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.TabTlo.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.TabTlo.Size = New System.Drawing.Size(140, 668)
        Me.TabTlo.TabIndex = 56
        '
        'DaneStyl
        '
        Me.DaneStyl.Enabled = False
        Me.DaneStyl.Location = New System.Drawing.Point(6, 188)
        Me.DaneStyl.Name = "DaneStyl"
        Me.DaneStyl.Size = New System.Drawing.Size(95, 20)
        Me.DaneStyl.TabIndex = 182
        '
        'Karta_Wszystko
        '
        Me.Karta_Wszystko.AutoSize = True
        Me.Karta_Wszystko.Checked = True
        Me.Karta_Wszystko.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.Karta_Wszystko.Location = New System.Drawing.Point(182, 13)
        Me.Karta_Wszystko.Name = "Karta_Wszystko"
        Me.Karta_Wszystko.Size = New System.Drawing.Size(89, 20)
        Me.Karta_Wszystko.TabIndex = 65
        Me.Karta_Wszystko.TabStop = True
        Me.Karta_Wszystko.Text = "Wszystko"
        Me.Karta_Wszystko.UseVisualStyleBackColor = True
        '
        'DaneY
        '
        Me.DaneY.Location = New System.Drawing.Point(53, 50)
        Me.DaneY.MaxLength = 5
        Me.DaneY.Name = "DaneY"
        Me.DaneY.Size = New System.Drawing.Size(48, 20)
        Me.DaneY.TabIndex = 177
        '
        'DaneX
        '
        Me.DaneX.Location = New System.Drawing.Point(53, 18)
        Me.DaneX.MaxLength = 5
        Me.DaneX.Name = "DaneX"
        Me.DaneX.Size = New System.Drawing.Size(48, 20)
        Me.DaneX.TabIndex = 176
        '
        'ch10
        '
        Me.ch10.AutoSize = True
        Me.ch10.Location = New System.Drawing.Point(148, 501)
        Me.ch10.Name = "ch10"
        Me.ch10.Size = New System.Drawing.Size(15, 14)
        Me.ch10.TabIndex = 88
        Me.ch10.UseVisualStyleBackColor = True
        '
        'ch5
        '
        Me.ch5.AutoSize = True
        Me.ch5.Location = New System.Drawing.Point(148, 278)
        Me.ch5.Name = "ch5"
        Me.ch5.Size = New System.Drawing.Size(15, 14)
        Me.ch5.TabIndex = 8
        Me.ch5.UseVisualStyleBackColor = True
        '
        'ch3
        '
        Me.ch3.AutoSize = True
        Me.ch3.Location = New System.Drawing.Point(148, 209)
        Me.ch3.Name = "ch3"
        Me.ch3.Size = New System.Drawing.Size(15, 14)
        Me.ch3.TabIndex = 6
        Me.ch3.UseVisualStyleBackColor = True
        '
        'T11
        '
        Me.T11.Enabled = False
        Me.T11.Location = New System.Drawing.Point(224, 532)
        Me.T11.Name = "T11"
        Me.T11.ReadOnly = True
        Me.T11.Size = New System.Drawing.Size(192, 20)
        Me.T11.TabIndex = 99
        '
        'Klawisz_Teksty_Zapisz
        '
        Me.Klawisz_Teksty_Zapisz.Location = New System.Drawing.Point(6, 234)
        Me.Klawisz_Teksty_Zapisz.Name = "Klawisz_Teksty_Zapisz"
        Me.Klawisz_Teksty_Zapisz.Size = New System.Drawing.Size(97, 23)
        Me.Klawisz_Teksty_Zapisz.TabIndex = 0
        Me.Klawisz_Teksty_Zapisz.Text = "Zapisz"
        Me.Klawisz_Teksty_Zapisz.UseVisualStyleBackColor = True
        '
        'K7
        '
        Me.K7.Location = New System.Drawing.Point(419, 343)
        Me.K7.Name = "K7"
        Me.K7.Size = New System.Drawing.Size(27, 21)
        Me.K7.TabIndex = 85
        Me.K7.Text = "?"
        Me.K7.UseVisualStyleBackColor = True
        '
        'ch0
        '
        Me.ch0.AutoSize = True
        Me.ch0.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.ch0.Location = New System.Drawing.Point(148, 91)
        Me.ch0.Name = "ch0"
        Me.ch0.Size = New System.Drawing.Size(71, 18)
        Me.ch0.TabIndex = 63
        Me.ch0.Text = "Zdjecie"
        Me.ch0.UseVisualStyleBackColor = True
        '
        'Klawisz_Kamera_Start
        '
        Me.Klawisz_Kamera_Start.Location = New System.Drawing.Point(234, 565)
        Me.Klawisz_Kamera_Start.Name = "Klawisz_Kamera_Start"
        Me.Klawisz_Kamera_Start.Size = New System.Drawing.Size(96, 40)
        Me.Klawisz_Kamera_Start.TabIndex = 198
        Me.Klawisz_Kamera_Start.Text = "Włącz kamerę"
        Me.Klawisz_Kamera_Start.UseVisualStyleBackColor = True
        '
        'TextSize
        '
        Me.TextSize.Enabled = False
        Me.TextSize.Location = New System.Drawing.Point(5, 125)
        Me.TextSize.Name = "TextSize"
        Me.TextSize.Size = New System.Drawing.Size(98, 20)
        Me.TextSize.TabIndex = 180
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.Location = New System.Drawing.Point(161, 707)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(37, 13)
        Me.Label16.TabIndex = 182
        Me.Label16.Text = "Uwagi"
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Location = New System.Drawing.Point(161, 604)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(32, 13)
        Me.Label13.TabIndex = 179
        Me.Label13.Text = "Karta"
        '
        'K13
        '
        Me.K13.Location = New System.Drawing.Point(419, 600)
        Me.K13.Name = "K13"
        Me.K13.Size = New System.Drawing.Size(27, 21)
        Me.K13.TabIndex = 107
        Me.K13.Text = "?"
        Me.K13.UseVisualStyleBackColor = True
        '
        'K8
        '
        Me.K8.Location = New System.Drawing.Point(419, 377)
        Me.K8.Name = "K8"
        Me.K8.Size = New System.Drawing.Size(27, 21)
        Me.K8.TabIndex = 86
        Me.K8.Text = "?"
        Me.K8.UseVisualStyleBackColor = True
        '
        'T6
        '
        Me.T6.Enabled = False
        Me.T6.Location = New System.Drawing.Point(168, 309)
        Me.T6.MaxLength = 50
        Me.T6.Name = "T6"
        Me.T6.ReadOnly = True
        Me.T6.Size = New System.Drawing.Size(248, 20)
        Me.T6.TabIndex = 78
        '
        'T15
        '
        Me.T15.Enabled = False
        Me.T15.Location = New System.Drawing.Point(224, 670)
        Me.T15.Name = "T15"
        Me.T15.ReadOnly = True
        Me.T15.Size = New System.Drawing.Size(192, 20)
        Me.T15.TabIndex = 103
        '
        'K3
        '
        Me.K3.Location = New System.Drawing.Point(419, 207)
        Me.K3.Name = "K3"
        Me.K3.Size = New System.Drawing.Size(27, 21)
        Me.K3.TabIndex = 81
        Me.K3.Text = "?"
        Me.K3.UseVisualStyleBackColor = True
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(8, 21)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(39, 13)
        Me.Label6.TabIndex = 174
        Me.Label6.Text = "X (mm)"
        '
        'frmTekst
        '
        Me.frmTekst.Controls.Add(Me.TextStyl)
        Me.frmTekst.Controls.Add(Me.TextSize)
        Me.frmTekst.Controls.Add(Me.TextFont)
        Me.frmTekst.Controls.Add(Me.Klawisz_Tekst_Czcionka)
        Me.frmTekst.Controls.Add(Me.TextY)
        Me.frmTekst.Controls.Add(Me.TextX)
        Me.frmTekst.Controls.Add(Me.Label4)
        Me.frmTekst.Controls.Add(Me.Label6)
        Me.frmTekst.Controls.Add(Me.Klawisz_Teksty_Zapisz)
        Me.frmTekst.Location = New System.Drawing.Point(910, 141)
        Me.frmTekst.Name = "frmTekst"
        Me.frmTekst.Size = New System.Drawing.Size(109, 267)
        Me.frmTekst.TabIndex = 202
        Me.frmTekst.TabStop = False
        Me.frmTekst.Text = "Tekst stały"
        Me.frmTekst.Visible = False
        '
        'TextFont
        '
        Me.TextFont.Enabled = False
        Me.TextFont.Location = New System.Drawing.Point(5, 89)
        Me.TextFont.Name = "TextFont"
        Me.TextFont.Size = New System.Drawing.Size(98, 20)
        Me.TextFont.TabIndex = 179
        '
        'frmTlo
        '
        Me.frmTlo.Controls.Add(Me.GroupBox1)
        Me.frmTlo.Controls.Add(Me.T12)
        Me.frmTlo.Controls.Add(Me.Label16)
        Me.frmTlo.Controls.Add(Me.Label15)
        Me.frmTlo.Controls.Add(Me.Label14)
        Me.frmTlo.Controls.Add(Me.Label13)
        Me.frmTlo.Controls.Add(Me.Label12)
        Me.frmTlo.Controls.Add(Me.Label11)
        Me.frmTlo.Controls.Add(Me.Label10)
        Me.frmTlo.Controls.Add(Me.Label9)
        Me.frmTlo.Controls.Add(Me.Label2)
        Me.frmTlo.Controls.Add(Me.Label1)
        Me.frmTlo.Controls.Add(Me.frmZdjecie)
        Me.frmTlo.Controls.Add(Me.K16)
        Me.frmTlo.Controls.Add(Me.K15)
        Me.frmTlo.Controls.Add(Me.K14)
        Me.frmTlo.Controls.Add(Me.K13)
        Me.frmTlo.Controls.Add(Me.K12)
        Me.frmTlo.Controls.Add(Me.K11)
        Me.frmTlo.Controls.Add(Me.T16)
        Me.frmTlo.Controls.Add(Me.T15)
        Me.frmTlo.Controls.Add(Me.T14)
        Me.frmTlo.Controls.Add(Me.T13)
        Me.frmTlo.Controls.Add(Me.T11)
        Me.frmTlo.Controls.Add(Me.K10)
        Me.frmTlo.Controls.Add(Me.K9)
        Me.frmTlo.Controls.Add(Me.T10)
        Me.frmTlo.Controls.Add(Me.T9)
        Me.frmTlo.Controls.Add(Me.ch16)
        Me.frmTlo.Controls.Add(Me.ch15)
        Me.frmTlo.Controls.Add(Me.ch14)
        Me.frmTlo.Controls.Add(Me.ch13)
        Me.frmTlo.Controls.Add(Me.ch12)
        Me.frmTlo.Controls.Add(Me.ch11)
        Me.frmTlo.Controls.Add(Me.ch10)
        Me.frmTlo.Controls.Add(Me.ch9)
        Me.frmTlo.Controls.Add(Me.K8)
        Me.frmTlo.Controls.Add(Me.K7)
        Me.frmTlo.Controls.Add(Me.K6)
        Me.frmTlo.Controls.Add(Me.K5)
        Me.frmTlo.Controls.Add(Me.K4)
        Me.frmTlo.Controls.Add(Me.K3)
        Me.frmTlo.Controls.Add(Me.T8)
        Me.frmTlo.Controls.Add(Me.T7)
        Me.frmTlo.Controls.Add(Me.T6)
        Me.frmTlo.Controls.Add(Me.T5)
        Me.frmTlo.Controls.Add(Me.T4)
        Me.frmTlo.Controls.Add(Me.T3)
        Me.frmTlo.Controls.Add(Me.K2)
        Me.frmTlo.Controls.Add(Me.K1)
        Me.frmTlo.Controls.Add(Me.T2)
        Me.frmTlo.Controls.Add(Me.T1)
        Me.frmTlo.Controls.Add(Me.K0)
        Me.frmTlo.Controls.Add(Me.ch8)
        Me.frmTlo.Controls.Add(Me.ch7)
        Me.frmTlo.Controls.Add(Me.ch6)
        Me.frmTlo.Controls.Add(Me.Karta_Tylko_tlo)
        Me.frmTlo.Controls.Add(Me.Karta_Wszystko)
        Me.frmTlo.Controls.Add(Me.ch0)
        Me.frmTlo.Controls.Add(Me.TabTlo)
        Me.frmTlo.Controls.Add(Me.ch5)
        Me.frmTlo.Controls.Add(Me.ch4)
        Me.frmTlo.Controls.Add(Me.ch3)
        Me.frmTlo.Controls.Add(Me.ch2)
        Me.frmTlo.Controls.Add(Me.ch1)
        Me.frmTlo.Location = New System.Drawing.Point(456, 0)
        Me.frmTlo.Name = "frmTlo"
        Me.frmTlo.Size = New System.Drawing.Size(450, 758)
        Me.frmTlo.TabIndex = 190
        Me.frmTlo.TabStop = False
        '
        'T3
        '
        Me.T3.Enabled = False
        Me.T3.Location = New System.Drawing.Point(168, 207)
        Me.T3.MaxLength = 50
        Me.T3.Name = "T3"
        Me.T3.ReadOnly = True
        Me.T3.Size = New System.Drawing.Size(248, 20)
        Me.T3.TabIndex = 75
        '
        'T1
        '
        Me.T1.Enabled = False
        Me.T1.Location = New System.Drawing.Point(168, 139)
        Me.T1.MaxLength = 50
        Me.T1.Name = "T1"
        Me.T1.ReadOnly = True
        Me.T1.Size = New System.Drawing.Size(248, 20)
        Me.T1.TabIndex = 71
        '
        'K0
        '
        Me.K0.Location = New System.Drawing.Point(419, 91)
        Me.K0.Name = "K0"
        Me.K0.Size = New System.Drawing.Size(27, 21)
        Me.K0.TabIndex = 70
        Me.K0.Text = "?"
        Me.K0.UseVisualStyleBackColor = True
        '
        'ch2
        '
        Me.ch2.AutoSize = True
        Me.ch2.Location = New System.Drawing.Point(148, 176)
        Me.ch2.Name = "ch2"
        Me.ch2.Size = New System.Drawing.Size(15, 14)
        Me.ch2.TabIndex = 5
        Me.ch2.UseVisualStyleBackColor = True
        '
        'ch1
        '
        Me.ch1.AutoSize = True
        Me.ch1.Location = New System.Drawing.Point(148, 141)
        Me.ch1.Name = "ch1"
        Me.ch1.Size = New System.Drawing.Size(15, 14)
        Me.ch1.TabIndex = 4
        Me.ch1.UseVisualStyleBackColor = True
        '
        'OpenFileDialog1
        '
        Me.OpenFileDialog1.FileName = "OpenFileDialog1"
        '
        'PrintDialogKarta
        '
        Me.PrintDialogKarta.UseEXDialog = True
        '
        'lstDevices
        '
        Me.lstDevices.FormattingEnabled = True
        Me.lstDevices.Location = New System.Drawing.Point(5, 738)
        Me.lstDevices.Name = "lstDevices"
        Me.lstDevices.Size = New System.Drawing.Size(414, 21)
        Me.lstDevices.TabIndex = 194
        '
        'DaneFont
        '
        Me.DaneFont.Enabled = False
        Me.DaneFont.Location = New System.Drawing.Point(6, 120)
        Me.DaneFont.Name = "DaneFont"
        Me.DaneFont.Size = New System.Drawing.Size(95, 20)
        Me.DaneFont.TabIndex = 180
        '
        'frmDane
        '
        Me.frmDane.Controls.Add(Me.Klawisz_Dane_Czcionka)
        Me.frmDane.Controls.Add(Me.DaneStyl)
        Me.frmDane.Controls.Add(Me.DaneSize)
        Me.frmDane.Controls.Add(Me.DaneFont)
        Me.frmDane.Controls.Add(Me.DaneY)
        Me.frmDane.Controls.Add(Me.DaneX)
        Me.frmDane.Controls.Add(Me.Label7)
        Me.frmDane.Controls.Add(Me.Label8)
        Me.frmDane.Controls.Add(Me.Klawisz_Dane_Zapisz)
        Me.frmDane.Location = New System.Drawing.Point(910, 450)
        Me.frmDane.Name = "frmDane"
        Me.frmDane.Size = New System.Drawing.Size(109, 309)
        Me.frmDane.TabIndex = 203
        Me.frmDane.TabStop = False
        Me.frmDane.Text = "Dane z bazy"
        Me.frmDane.Visible = False
        '
        'Pionowa1
        '
        Me.Pionowa1.Enabled = False
        Me.Pionowa1.Location = New System.Drawing.Point(1022, 710)
        Me.Pionowa1.Name = "Pionowa1"
        Me.Pionowa1.Size = New System.Drawing.Size(58, 96)
        Me.Pionowa1.TabIndex = 193
        Me.Pionowa1.Text = "1022 ;710"
        Me.Pionowa1.UseVisualStyleBackColor = True
        Me.Pionowa1.Visible = False
        '
        'Drukowanie_karty
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoScroll = True
        Me.ClientSize = New System.Drawing.Size(1940, 1100)
        Me.Controls.Add(Me.frmKamera)
        Me.Controls.Add(Me.Kamera)
        Me.Controls.Add(Me.Klawisz_Pobierz)
        Me.Controls.Add(Me.Klawisz_Drukuj)
        Me.Controls.Add(Me.frmKarta)
        Me.Controls.Add(Me.Pionowo)
        Me.Controls.Add(Me.Pionowa)
        Me.Controls.Add(Me.Klawisz_Koniec)
        Me.Controls.Add(Me.frmPobierz)
        Me.Controls.Add(Me.Klawisz_Zapisz_ustawienia)
        Me.Controls.Add(Me.Zdjecie)
        Me.Controls.Add(Me.Klawisz_Kamera_Start)
        Me.Controls.Add(Me.frmTekst)
        Me.Controls.Add(Me.frmTlo)
        Me.Controls.Add(Me.lstDevices)
        Me.Controls.Add(Me.frmDane)
        Me.Controls.Add(Me.Pionowa1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "Drukowanie_karty"
        Me.Text = "Drukowanie karty"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.frmKamera.ResumeLayout(False)
        CType(Me.Kamera, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Karta_tlo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.frmKarta.ResumeLayout(False)
        Me.frmKarta.PerformLayout()
        CType(Me.Karta_foto, System.ComponentModel.ISupportInitialize).EndInit()
        Me.frmZdjecie.ResumeLayout(False)
        Me.frmZdjecie.PerformLayout()
        Me.frmPobierz.ResumeLayout(False)
        CType(Me.Zdjecie, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TabTlo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.frmTekst.ResumeLayout(False)
        Me.frmTekst.PerformLayout()
        Me.frmTlo.ResumeLayout(False)
        Me.frmTlo.PerformLayout()
        Me.frmDane.ResumeLayout(False)
        Me.frmDane.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
End Class
