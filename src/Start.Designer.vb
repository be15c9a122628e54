Partial Class Start
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Start))
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.Klawisz_Lista_obecnosci = New System.Windows.Forms.Button
        Me.Klawisz_Otworz = New System.Windows.Forms.Button
        Me.Klawisz_Pin = New System.Windows.Forms.Button
        Me.Button2 = New System.Windows.Forms.Button
        Me.Button3 = New System.Windows.Forms.Button
        Me.Pionowa1 = New System.Windows.Forms.Button
        Me.Button1 = New System.Windows.Forms.Button
        Me.Pionowa = New System.Windows.Forms.Button
        Me.Klawisz_Konfiguracja = New System.Windows.Forms.Button
        Me.Klawisz_Koniec = New System.Windows.Forms.Button
        Me.Klawisz_Archiwum = New System.Windows.Forms.Button
        Me.Klawisz_Zdarzenia = New System.Windows.Forms.Button
        Me.Klawisz_Karty = New System.Windows.Forms.Button
        Me.Klawisz_OnLine = New System.Windows.Forms.Button
        Me.Label4 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.RamkaSecure = New System.Windows.Forms.GroupBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.Klawisz_potwierdzenie = New System.Windows.Forms.Button
        Me.Text_info = New System.Windows.Forms.TextBox
        Me.Text_rozb = New System.Windows.Forms.TextBox
        Me.Text_blok = New System.Windows.Forms.TextBox
        Me.NiebieskaPlansza = New System.Windows.Forms.Label
        Me.NapisRodzaj = New System.Windows.Forms.Label
        Me.SerialPortCzytnik = New System.IO.Ports.SerialPort(Me.components)
        Me.NapisSerwer = New System.Windows.Forms.Label
        Me.Label7 = New System.Windows.Forms.Label
        Me.Label6 = New System.Windows.Forms.Label
        Me.TextPowtorzPin = New System.Windows.Forms.TextBox
        Me.RamkaNowyPin = New System.Windows.Forms.GroupBox
        Me.ZapiszPIN_prosze_czekac = New System.Windows.Forms.Label
        Me.Klawisz_Zapisz_Pin = New System.Windows.Forms.Button
        Me.TextNowyPin = New System.Windows.Forms.TextBox
        Me.Label5 = New System.Windows.Forms.Label
        Me.TimerPinKod = New System.Windows.Forms.Timer(Me.components)
        Me.NapisWersja = New System.Windows.Forms.Label
        Me.NapisZalogowany = New System.Windows.Forms.Label
        Me.Timer_otwieranie_formy = New System.Windows.Forms.Timer(Me.components)
        Me.Button5 = New System.Windows.Forms.Button
        Me.Button6 = New System.Windows.Forms.Button
        Me.Button7 = New System.Windows.Forms.Button
        Me.Otworz_plik = New System.Windows.Forms.OpenFileDialog
        Me.Klawisz_testowy_aktywacja = New System.Windows.Forms.Button
        Me.Ramka_Serwer = New System.Windows.Forms.GroupBox
        Me.txtNazwa_SQL = New System.Windows.Forms.TextBox
        Me.Label9 = New System.Windows.Forms.Label
        Me.Klawisz_zapisz_nazwe_serwera = New System.Windows.Forms.Button
        Me.txtNazwa_serwera = New System.Windows.Forms.TextBox
        Me.Label8 = New System.Windows.Forms.Label
        Me.Klawisz_test = New System.Windows.Forms.Button
        Me.RamkaPIN = New System.Windows.Forms.GroupBox
        Me.Label11 = New System.Windows.Forms.Label
        Me.Text_Nazwisko = New System.Windows.Forms.TextBox
        Me.Napis_Nazwisko = New System.Windows.Forms.Label
        Me.Klawisz_Czytaj_Pin = New System.Windows.Forms.Button
        Me.TextPin = New System.Windows.Forms.TextBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.GroupBox1.SuspendLayout()
        Me.RamkaSecure.SuspendLayout()
        Me.RamkaNowyPin.SuspendLayout()
        Me.Ramka_Serwer.SuspendLayout()
        Me.RamkaPIN.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.Klawisz_Lista_obecnosci)
        Me.GroupBox1.Controls.Add(Me.Klawisz_Otworz)
        Me.GroupBox1.Controls.Add(Me.Klawisz_Pin)
        Me.GroupBox1.Controls.Add(Me.Button2)
        Me.GroupBox1.Controls.Add(Me.Button3)
        Me.GroupBox1.Controls.Add(Me.Pionowa1)
        Me.GroupBox1.Controls.Add(Me.Button1)
        Me.GroupBox1.Controls.Add(Me.Pionowa)
        Me.GroupBox1.Controls.Add(Me.Klawisz_Konfiguracja)
        Me.GroupBox1.Controls.Add(Me.Klawisz_Koniec)
        Me.GroupBox1.Controls.Add(Me.Klawisz_Archiwum)
        Me.GroupBox1.Controls.Add(Me.Klawisz_Zdarzenia)
        Me.GroupBox1.Controls.Add(Me.Klawisz_Karty)
        Me.GroupBox1.Location = New System.Drawing.Point(6, -1)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(1010, 67)
        Me.GroupBox1.TabIndex = 170
        Me.GroupBox1.TabStop = False
        '
        'Klawisz_Lista_obecnosci
        '
        Me.Klawisz_Lista_obecnosci.Location = New System.Drawing.Point(258, 14)
        Me.Klawisz_Lista_obecnosci.Name = "Klawisz_Lista_obecnosci"
        Me.Klawisz_Lista_obecnosci.Size = New System.Drawing.Size(120, 45)
        Me.Klawisz_Lista_obecnosci.TabIndex = 156
        Me.Klawisz_Lista_obecnosci.Text = "Lista obecności"
        Me.Klawisz_Lista_obecnosci.UseVisualStyleBackColor = True
        '
        'Klawisz_Otworz
        '
        Me.Klawisz_Otworz.Location = New System.Drawing.Point(383, 14)
        Me.Klawisz_Otworz.Name = "Klawisz_Otworz"
        Me.Klawisz_Otworz.Size = New System.Drawing.Size(120, 45)
        Me.Klawisz_Otworz.TabIndex = 193
        Me.Klawisz_Otworz.Text = "Otwórz"
        Me.Klawisz_Otworz.UseVisualStyleBackColor = True
        '
        'Klawisz_Pin
        '
        Me.Klawisz_Pin.Location = New System.Drawing.Point(633, 14)
        Me.Klawisz_Pin.Name = "Klawisz_Pin"
        Me.Klawisz_Pin.Size = New System.Drawing.Size(120, 45)
        Me.Klawisz_Pin.TabIndex = 155
        Me.Klawisz_Pin.Text = "Pin"
        Me.Klawisz_Pin.UseVisualStyleBackColor = True
        '
        'Button2
        '
        Me.Button2.Enabled = False
        Me.Button2.Location = New System.Drawing.Point(903, 425)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(58, 96)
        Me.Button2.TabIndex = 154
        Me.Button2.Text = "1022 ;710"
        Me.Button2.UseVisualStyleBackColor = True
        '
        'Button3
        '
        Me.Button3.Enabled = False
        Me.Button3.Location = New System.Drawing.Point(-119, 480)
        Me.Button3.Name = "Button3"
        Me.Button3.Size = New System.Drawing.Size(1024, 41)
        Me.Button3.TabIndex = 153
        Me.Button3.Text = "0; 765"
        Me.Button3.UseVisualStyleBackColor = True
        '
        'Pionowa1
        '
        Me.Pionowa1.Enabled = False
        Me.Pionowa1.Location = New System.Drawing.Point(1083, 701)
        Me.Pionowa1.Name = "Pionowa1"
        Me.Pionowa1.Size = New System.Drawing.Size(58, 96)
        Me.Pionowa1.TabIndex = 151
        Me.Pionowa1.Text = "1022 ;710"
        Me.Pionowa1.UseVisualStyleBackColor = True
        '
        'Button1
        '
        Me.Button1.Enabled = False
        Me.Button1.Location = New System.Drawing.Point(61, 756)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(1024, 41)
        Me.Button1.TabIndex = 150
        Me.Button1.Text = "0; 765"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'Pionowa
        '
        Me.Pionowa.Enabled = False
        Me.Pionowa.Location = New System.Drawing.Point(1083, -9)
        Me.Pionowa.Name = "Pionowa"
        Me.Pionowa.Size = New System.Drawing.Size(58, 807)
        Me.Pionowa.TabIndex = 149
        Me.Pionowa.Text = "1022; 0"
        Me.Pionowa.UseVisualStyleBackColor = True
        '
        'Klawisz_Konfiguracja
        '
        Me.Klawisz_Konfiguracja.Location = New System.Drawing.Point(758, 14)
        Me.Klawisz_Konfiguracja.Name = "Klawisz_Konfiguracja"
        Me.Klawisz_Konfiguracja.Size = New System.Drawing.Size(120, 45)
        Me.Klawisz_Konfiguracja.TabIndex = 11
        Me.Klawisz_Konfiguracja.Text = "Konfiguracja"
        Me.Klawisz_Konfiguracja.UseVisualStyleBackColor = True
        '
        'Klawisz_Koniec
        '
        Me.Klawisz_Koniec.Location = New System.Drawing.Point(883, 14)
        Me.Klawisz_Koniec.Name = "Klawisz_Koniec"
        Me.Klawisz_Koniec.Size = New System.Drawing.Size(120, 45)
        Me.Klawisz_Koniec.TabIndex = 10
        Me.Klawisz_Koniec.Text = "Koniec"
        Me.Klawisz_Koniec.UseVisualStyleBackColor = True
        '
        'Klawisz_Archiwum
        '
        Me.Klawisz_Archiwum.Location = New System.Drawing.Point(508, 14)
        Me.Klawisz_Archiwum.Name = "Klawisz_Archiwum"
        Me.Klawisz_Archiwum.Size = New System.Drawing.Size(120, 45)
        Me.Klawisz_Archiwum.TabIndex = 8
        Me.Klawisz_Archiwum.Text = "Archiwum"
        Me.Klawisz_Archiwum.UseVisualStyleBackColor = True
        '
        'Klawisz_Zdarzenia
        '
        Me.Klawisz_Zdarzenia.Location = New System.Drawing.Point(133, 14)
        Me.Klawisz_Zdarzenia.Name = "Klawisz_Zdarzenia"
        Me.Klawisz_Zdarzenia.Size = New System.Drawing.Size(120, 45)
        Me.Klawisz_Zdarzenia.TabIndex = 8
        Me.Klawisz_Zdarzenia.Text = "Zdarzenia"
        Me.Klawisz_Zdarzenia.UseVisualStyleBackColor = True
        '
        'Klawisz_Karty
        '
        Me.Klawisz_Karty.Location = New System.Drawing.Point(8, 14)
        Me.Klawisz_Karty.Name = "Klawisz_Karty"
        Me.Klawisz_Karty.Size = New System.Drawing.Size(120, 45)
        Me.Klawisz_Karty.TabIndex = 8
        Me.Klawisz_Karty.Text = "Karty"
        Me.Klawisz_Karty.UseVisualStyleBackColor = True
        '
        'Klawisz_OnLine
        '
        Me.Klawisz_OnLine.Location = New System.Drawing.Point(1086, 139)
        Me.Klawisz_OnLine.Name = "Klawisz_OnLine"
        Me.Klawisz_OnLine.Size = New System.Drawing.Size(120, 45)
        Me.Klawisz_OnLine.TabIndex = 157
        Me.Klawisz_OnLine.Text = "ON - LINE"
        Me.Klawisz_OnLine.UseVisualStyleBackColor = True
        Me.Klawisz_OnLine.Visible = False
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.Label4.Location = New System.Drawing.Point(570, 34)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(247, 14)
        Me.Label4.TabIndex = 17
        Me.Label4.Text = "proszę skontaktować się telefonicznie"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.Label3.Location = New System.Drawing.Point(570, 53)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(204, 14)
        Me.Label3.TabIndex = 16
        Me.Label3.Text = "z firmą ""Zalvanix""  (12) 345-67-89"
        '
        'RamkaSecure
        '
        Me.RamkaSecure.BackColor = System.Drawing.SystemColors.Control
        Me.RamkaSecure.Controls.Add(Me.Label4)
        Me.RamkaSecure.Controls.Add(Me.Label3)
        Me.RamkaSecure.Controls.Add(Me.Label2)
        Me.RamkaSecure.Controls.Add(Me.Klawisz_potwierdzenie)
        Me.RamkaSecure.Controls.Add(Me.Text_info)
        Me.RamkaSecure.Controls.Add(Me.Text_rozb)
        Me.RamkaSecure.Controls.Add(Me.Text_blok)
        Me.RamkaSecure.ForeColor = System.Drawing.SystemColors.ControlText
        Me.RamkaSecure.Location = New System.Drawing.Point(35, 83)
        Me.RamkaSecure.Name = "RamkaSecure"
        Me.RamkaSecure.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.RamkaSecure.Size = New System.Drawing.Size(882, 73)
        Me.RamkaSecure.TabIndex = 177
        Me.RamkaSecure.TabStop = False
        Me.RamkaSecure.Visible = False
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.Label2.Location = New System.Drawing.Point(570, 16)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(300, 14)
        Me.Label2.TabIndex = 15
        Me.Label2.Text = "ta kopia programu nie została zarejestrowana"
        '
        'Klawisz_potwierdzenie
        '
        Me.Klawisz_potwierdzenie.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Klawisz_potwierdzenie.Cursor = System.Windows.Forms.Cursors.Default
        Me.Klawisz_potwierdzenie.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.Klawisz_potwierdzenie.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Klawisz_potwierdzenie.Location = New System.Drawing.Point(398, 21)
        Me.Klawisz_potwierdzenie.Name = "Klawisz_potwierdzenie"
        Me.Klawisz_potwierdzenie.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Klawisz_potwierdzenie.Size = New System.Drawing.Size(105, 40)
        Me.Klawisz_potwierdzenie.TabIndex = 14
        Me.Klawisz_potwierdzenie.Text = "OK"
        Me.Klawisz_potwierdzenie.UseVisualStyleBackColor = False
        '
        'Text_info
        '
        Me.Text_info.AcceptsReturn = True
        Me.Text_info.BackColor = System.Drawing.SystemColors.Control
        Me.Text_info.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.Text_info.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.Text_info.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Text_info.Location = New System.Drawing.Point(34, 98)
        Me.Text_info.MaxLength = 6
        Me.Text_info.Name = "Text_info"
        Me.Text_info.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Text_info.Size = New System.Drawing.Size(545, 13)
        Me.Text_info.TabIndex = 13
        Me.Text_info.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Text_rozb
        '
        Me.Text_rozb.AcceptsReturn = True
        Me.Text_rozb.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Text_rozb.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.Text_rozb.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.Text_rozb.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Text_rozb.Location = New System.Drawing.Point(200, 27)
        Me.Text_rozb.MaxLength = 6
        Me.Text_rozb.Name = "Text_rozb"
        Me.Text_rozb.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Text_rozb.Size = New System.Drawing.Size(157, 26)
        Me.Text_rozb.TabIndex = 12
        Me.Text_rozb.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Text_blok
        '
        Me.Text_blok.AcceptsReturn = True
        Me.Text_blok.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Text_blok.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.Text_blok.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.Text_blok.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Text_blok.Location = New System.Drawing.Point(11, 27)
        Me.Text_blok.MaxLength = 6
        Me.Text_blok.Name = "Text_blok"
        Me.Text_blok.ReadOnly = True
        Me.Text_blok.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Text_blok.Size = New System.Drawing.Size(157, 26)
        Me.Text_blok.TabIndex = 11
        Me.Text_blok.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'NiebieskaPlansza
        '
        Me.NiebieskaPlansza.BackColor = System.Drawing.Color.MediumSlateBlue
        Me.NiebieskaPlansza.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.NiebieskaPlansza.Cursor = System.Windows.Forms.Cursors.Default
        Me.NiebieskaPlansza.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.NiebieskaPlansza.ForeColor = System.Drawing.SystemColors.ControlText
        Me.NiebieskaPlansza.Location = New System.Drawing.Point(6, 78)
        Me.NiebieskaPlansza.Name = "NiebieskaPlansza"
        Me.NiebieskaPlansza.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.NiebieskaPlansza.Size = New System.Drawing.Size(1010, 632)
        Me.NiebieskaPlansza.TabIndex = 175
        '
        'NapisRodzaj
        '
        Me.NapisRodzaj.BackColor = System.Drawing.Color.MediumSlateBlue
        Me.NapisRodzaj.Cursor = System.Windows.Forms.Cursors.Default
        Me.NapisRodzaj.Font = New System.Drawing.Font("Verdana", 48.0!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.NapisRodzaj.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.NapisRodzaj.Location = New System.Drawing.Point(540, 521)
        Me.NapisRodzaj.Name = "NapisRodzaj"
        Me.NapisRodzaj.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.NapisRodzaj.Size = New System.Drawing.Size(441, 90)
        Me.NapisRodzaj.TabIndex = 179
        Me.NapisRodzaj.Text = "DS 3000"
        '
        'SerialPortCzytnik
        '
        '
        'NapisSerwer
        '
        Me.NapisSerwer.BackColor = System.Drawing.Color.MediumSlateBlue
        Me.NapisSerwer.Cursor = System.Windows.Forms.Cursors.Default
        Me.NapisSerwer.Font = New System.Drawing.Font("Arial", 12.0!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.NapisSerwer.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.NapisSerwer.Location = New System.Drawing.Point(12, 642)
        Me.NapisSerwer.Name = "NapisSerwer"
        Me.NapisSerwer.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.NapisSerwer.Size = New System.Drawing.Size(527, 25)
        Me.NapisSerwer.TabIndex = 181
        Me.NapisSerwer.Text = "serwer:"
        '
        'Label7
        '
        Me.Label7.BackColor = System.Drawing.SystemColors.Control
        Me.Label7.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label7.Enabled = False
        Me.Label7.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.Label7.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label7.Location = New System.Drawing.Point(8, 92)
        Me.Label7.Name = "Label7"
        Me.Label7.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label7.Size = New System.Drawing.Size(85, 17)
        Me.Label7.TabIndex = 23
        Me.Label7.Text = "Powtórz"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Enabled = False
        Me.Label6.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.Label6.Location = New System.Drawing.Point(8, 145)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(342, 14)
        Me.Label6.TabIndex = 22
        Me.Label6.Text = "PIN może mieć maksymalnie 10 znaków (cyfry i litery)"
        '
        'TextPowtorzPin
        '
        Me.TextPowtorzPin.AcceptsReturn = True
        Me.TextPowtorzPin.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.TextPowtorzPin.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TextPowtorzPin.Font = New System.Drawing.Font("Arial", 20.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.TextPowtorzPin.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TextPowtorzPin.Location = New System.Drawing.Point(96, 77)
        Me.TextPowtorzPin.MaxLength = 10
        Me.TextPowtorzPin.Name = "TextPowtorzPin"
        Me.TextPowtorzPin.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.TextPowtorzPin.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TextPowtorzPin.Size = New System.Drawing.Size(279, 39)
        Me.TextPowtorzPin.TabIndex = 21
        Me.TextPowtorzPin.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'RamkaNowyPin
        '
        Me.RamkaNowyPin.BackColor = System.Drawing.SystemColors.Control
        Me.RamkaNowyPin.Controls.Add(Me.ZapiszPIN_prosze_czekac)
        Me.RamkaNowyPin.Controls.Add(Me.Label7)
        Me.RamkaNowyPin.Controls.Add(Me.Label6)
        Me.RamkaNowyPin.Controls.Add(Me.TextPowtorzPin)
        Me.RamkaNowyPin.Controls.Add(Me.Klawisz_Zapisz_Pin)
        Me.RamkaNowyPin.Controls.Add(Me.TextNowyPin)
        Me.RamkaNowyPin.Controls.Add(Me.Label5)
        Me.RamkaNowyPin.ForeColor = System.Drawing.SystemColors.ControlText
        Me.RamkaNowyPin.Location = New System.Drawing.Point(35, 241)
        Me.RamkaNowyPin.Name = "RamkaNowyPin"
        Me.RamkaNowyPin.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.RamkaNowyPin.Size = New System.Drawing.Size(882, 175)
        Me.RamkaNowyPin.TabIndex = 178
        Me.RamkaNowyPin.TabStop = False
        Me.RamkaNowyPin.Visible = False
        '
        'ZapiszPIN_prosze_czekac
        '
        Me.ZapiszPIN_prosze_czekac.AutoSize = True
        Me.ZapiszPIN_prosze_czekac.Font = New System.Drawing.Font("Verdana", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.ZapiszPIN_prosze_czekac.ForeColor = System.Drawing.Color.Red
        Me.ZapiszPIN_prosze_czekac.Location = New System.Drawing.Point(395, 98)
        Me.ZapiszPIN_prosze_czekac.Name = "ZapiszPIN_prosze_czekac"
        Me.ZapiszPIN_prosze_czekac.Size = New System.Drawing.Size(162, 18)
        Me.ZapiszPIN_prosze_czekac.TabIndex = 26
        Me.ZapiszPIN_prosze_czekac.Text = "proszę czekać ...."
        Me.ZapiszPIN_prosze_czekac.Visible = False
        '
        'Klawisz_Zapisz_Pin
        '
        Me.Klawisz_Zapisz_Pin.BackColor = System.Drawing.SystemColors.Control
        Me.Klawisz_Zapisz_Pin.Cursor = System.Windows.Forms.Cursors.Default
        Me.Klawisz_Zapisz_Pin.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Klawisz_Zapisz_Pin.Location = New System.Drawing.Point(398, 22)
        Me.Klawisz_Zapisz_Pin.Name = "Klawisz_Zapisz_Pin"
        Me.Klawisz_Zapisz_Pin.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Klawisz_Zapisz_Pin.Size = New System.Drawing.Size(105, 40)
        Me.Klawisz_Zapisz_Pin.TabIndex = 20
        Me.Klawisz_Zapisz_Pin.Text = "Zapisz PIN"
        Me.Klawisz_Zapisz_Pin.UseVisualStyleBackColor = False
        '
        'TextNowyPin
        '
        Me.TextNowyPin.AcceptsReturn = True
        Me.TextNowyPin.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.TextNowyPin.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TextNowyPin.Font = New System.Drawing.Font("Arial", 20.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.TextNowyPin.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TextNowyPin.Location = New System.Drawing.Point(96, 22)
        Me.TextNowyPin.MaxLength = 10
        Me.TextNowyPin.Name = "TextNowyPin"
        Me.TextNowyPin.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.TextNowyPin.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TextNowyPin.Size = New System.Drawing.Size(279, 39)
        Me.TextNowyPin.TabIndex = 8
        Me.TextNowyPin.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label5
        '
        Me.Label5.BackColor = System.Drawing.SystemColors.Control
        Me.Label5.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label5.Enabled = False
        Me.Label5.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.Label5.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label5.Location = New System.Drawing.Point(8, 38)
        Me.Label5.Name = "Label5"
        Me.Label5.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label5.Size = New System.Drawing.Size(85, 17)
        Me.Label5.TabIndex = 7
        Me.Label5.Text = "Nowy PIN"
        '
        'TimerPinKod
        '
        Me.TimerPinKod.Interval = 1000
        '
        'NapisWersja
        '
        Me.NapisWersja.BackColor = System.Drawing.Color.MediumSlateBlue
        Me.NapisWersja.Cursor = System.Windows.Forms.Cursors.Default
        Me.NapisWersja.Font = New System.Drawing.Font("Arial", 12.0!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.NapisWersja.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.NapisWersja.Location = New System.Drawing.Point(757, 676)
        Me.NapisWersja.Name = "NapisWersja"
        Me.NapisWersja.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.NapisWersja.Size = New System.Drawing.Size(248, 25)
        Me.NapisWersja.TabIndex = 174
        Me.NapisWersja.Text = "wersja:"
        '
        'NapisZalogowany
        '
        Me.NapisZalogowany.BackColor = System.Drawing.Color.MediumSlateBlue
        Me.NapisZalogowany.Cursor = System.Windows.Forms.Cursors.Default
        Me.NapisZalogowany.Font = New System.Drawing.Font("Arial", 12.0!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.NapisZalogowany.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.NapisZalogowany.Location = New System.Drawing.Point(12, 676)
        Me.NapisZalogowany.Name = "NapisZalogowany"
        Me.NapisZalogowany.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.NapisZalogowany.Size = New System.Drawing.Size(527, 25)
        Me.NapisZalogowany.TabIndex = 182
        Me.NapisZalogowany.Text = "zalogowany:"
        '
        'Button5
        '
        Me.Button5.Enabled = False
        Me.Button5.Location = New System.Drawing.Point(1022, 710)
        Me.Button5.Name = "Button5"
        Me.Button5.Size = New System.Drawing.Size(58, 96)
        Me.Button5.TabIndex = 173
        Me.Button5.Text = "1022 ;710"
        Me.Button5.UseVisualStyleBackColor = True
        Me.Button5.Visible = False
        '
        'Button6
        '
        Me.Button6.Enabled = False
        Me.Button6.Location = New System.Drawing.Point(0, 765)
        Me.Button6.Name = "Button6"
        Me.Button6.Size = New System.Drawing.Size(1024, 41)
        Me.Button6.TabIndex = 172
        Me.Button6.Text = "0; 765"
        Me.Button6.UseVisualStyleBackColor = True
        Me.Button6.Visible = False
        '
        'Button7
        '
        Me.Button7.Enabled = False
        Me.Button7.Location = New System.Drawing.Point(1022, 0)
        Me.Button7.Name = "Button7"
        Me.Button7.Size = New System.Drawing.Size(58, 807)
        Me.Button7.TabIndex = 171
        Me.Button7.Text = "1022; 0"
        Me.Button7.UseVisualStyleBackColor = True
        Me.Button7.Visible = False
        '
        'Otworz_plik
        '
        '
        'Klawisz_testowy_aktywacja
        '
        Me.Klawisz_testowy_aktywacja.Location = New System.Drawing.Point(1086, 14)
        Me.Klawisz_testowy_aktywacja.Name = "Klawisz_testowy_aktywacja"
        Me.Klawisz_testowy_aktywacja.Size = New System.Drawing.Size(120, 45)
        Me.Klawisz_testowy_aktywacja.TabIndex = 183
        Me.Klawisz_testowy_aktywacja.Text = "aktywacja"
        Me.Klawisz_testowy_aktywacja.UseVisualStyleBackColor = True
        Me.Klawisz_testowy_aktywacja.Visible = False
        '
        'Ramka_Serwer
        '
        Me.Ramka_Serwer.BackColor = System.Drawing.SystemColors.Control
        Me.Ramka_Serwer.Controls.Add(Me.txtNazwa_SQL)
        Me.Ramka_Serwer.Controls.Add(Me.Label9)
        Me.Ramka_Serwer.Controls.Add(Me.Klawisz_zapisz_nazwe_serwera)
        Me.Ramka_Serwer.Controls.Add(Me.txtNazwa_serwera)
        Me.Ramka_Serwer.Controls.Add(Me.Label8)
        Me.Ramka_Serwer.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Ramka_Serwer.Location = New System.Drawing.Point(35, 422)
        Me.Ramka_Serwer.Name = "Ramka_Serwer"
        Me.Ramka_Serwer.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Ramka_Serwer.Size = New System.Drawing.Size(882, 169)
        Me.Ramka_Serwer.TabIndex = 185
        Me.Ramka_Serwer.TabStop = False
        Me.Ramka_Serwer.Visible = False
        '
        'txtNazwa_SQL
        '
        Me.txtNazwa_SQL.AcceptsReturn = True
        Me.txtNazwa_SQL.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.txtNazwa_SQL.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtNazwa_SQL.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.txtNazwa_SQL.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtNazwa_SQL.Location = New System.Drawing.Point(257, 90)
        Me.txtNazwa_SQL.MaxLength = 100
        Me.txtNazwa_SQL.Name = "txtNazwa_SQL"
        Me.txtNazwa_SQL.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtNazwa_SQL.Size = New System.Drawing.Size(350, 23)
        Me.txtNazwa_SQL.TabIndex = 22
        Me.txtNazwa_SQL.Text = "SQLEXPRESS"
        Me.txtNazwa_SQL.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label9
        '
        Me.Label9.BackColor = System.Drawing.SystemColors.Control
        Me.Label9.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label9.Enabled = False
        Me.Label9.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.Label9.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label9.Location = New System.Drawing.Point(48, 93)
        Me.Label9.Name = "Label9"
        Me.Label9.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label9.Size = New System.Drawing.Size(187, 17)
        Me.Label9.TabIndex = 21
        Me.Label9.Text = "nazwa SQL"
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Klawisz_zapisz_nazwe_serwera
        '
        Me.Klawisz_zapisz_nazwe_serwera.BackColor = System.Drawing.SystemColors.Control
        Me.Klawisz_zapisz_nazwe_serwera.Cursor = System.Windows.Forms.Cursors.Default
        Me.Klawisz_zapisz_nazwe_serwera.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Klawisz_zapisz_nazwe_serwera.Location = New System.Drawing.Point(635, 56)
        Me.Klawisz_zapisz_nazwe_serwera.Name = "Klawisz_zapisz_nazwe_serwera"
        Me.Klawisz_zapisz_nazwe_serwera.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Klawisz_zapisz_nazwe_serwera.Size = New System.Drawing.Size(124, 30)
        Me.Klawisz_zapisz_nazwe_serwera.TabIndex = 20
        Me.Klawisz_zapisz_nazwe_serwera.Text = "Zapisz"
        Me.Klawisz_zapisz_nazwe_serwera.UseVisualStyleBackColor = False
        '
        'txtNazwa_serwera
        '
        Me.txtNazwa_serwera.AcceptsReturn = True
        Me.txtNazwa_serwera.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.txtNazwa_serwera.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtNazwa_serwera.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.txtNazwa_serwera.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtNazwa_serwera.Location = New System.Drawing.Point(257, 30)
        Me.txtNazwa_serwera.MaxLength = 100
        Me.txtNazwa_serwera.Name = "txtNazwa_serwera"
        Me.txtNazwa_serwera.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtNazwa_serwera.Size = New System.Drawing.Size(350, 23)
        Me.txtNazwa_serwera.TabIndex = 8
        Me.txtNazwa_serwera.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label8
        '
        Me.Label8.BackColor = System.Drawing.SystemColors.Control
        Me.Label8.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label8.Enabled = False
        Me.Label8.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.Label8.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label8.Location = New System.Drawing.Point(48, 34)
        Me.Label8.Name = "Label8"
        Me.Label8.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label8.Size = New System.Drawing.Size(187, 17)
        Me.Label8.TabIndex = 7
        Me.Label8.Text = "nazwa serwera baz SQL"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Klawisz_test
        '
        Me.Klawisz_test.Location = New System.Drawing.Point(1086, 77)
        Me.Klawisz_test.Name = "Klawisz_test"
        Me.Klawisz_test.Size = New System.Drawing.Size(120, 45)
        Me.Klawisz_test.TabIndex = 186
        Me.Klawisz_test.Text = "TEST"
        Me.Klawisz_test.UseVisualStyleBackColor = True
        Me.Klawisz_test.Visible = False
        '
        'RamkaPIN
        '
        Me.RamkaPIN.BackColor = System.Drawing.SystemColors.Control
        Me.RamkaPIN.Controls.Add(Me.Label11)
        Me.RamkaPIN.Controls.Add(Me.Text_Nazwisko)
        Me.RamkaPIN.Controls.Add(Me.Napis_Nazwisko)
        Me.RamkaPIN.Controls.Add(Me.Klawisz_Czytaj_Pin)
        Me.RamkaPIN.Controls.Add(Me.TextPin)
        Me.RamkaPIN.Controls.Add(Me.Label1)
        Me.RamkaPIN.ForeColor = System.Drawing.SystemColors.ControlText
        Me.RamkaPIN.Location = New System.Drawing.Point(35, 162)
        Me.RamkaPIN.Name = "RamkaPIN"
        Me.RamkaPIN.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.RamkaPIN.Size = New System.Drawing.Size(882, 73)
        Me.RamkaPIN.TabIndex = 192
        Me.RamkaPIN.TabStop = False
        '
        'Label11
        '
        Me.Label11.BackColor = System.Drawing.SystemColors.Control
        Me.Label11.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label11.Enabled = False
        Me.Label11.Font = New System.Drawing.Font("Verdana", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.Label11.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label11.Location = New System.Drawing.Point(531, 34)
        Me.Label11.Name = "Label11"
        Me.Label11.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label11.Size = New System.Drawing.Size(300, 17)
        Me.Label11.TabIndex = 25
        Me.Label11.Text = "F5  - logowanie przy pomocy karty"
        Me.Label11.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Text_Nazwisko
        '
        Me.Text_Nazwisko.AcceptsReturn = True
        Me.Text_Nazwisko.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Text_Nazwisko.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.Text_Nazwisko.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Text_Nazwisko.Location = New System.Drawing.Point(92, 10)
        Me.Text_Nazwisko.MaxLength = 40
        Me.Text_Nazwisko.Name = "Text_Nazwisko"
        Me.Text_Nazwisko.Size = New System.Drawing.Size(280, 22)
        Me.Text_Nazwisko.TabIndex = 24
        Me.Text_Nazwisko.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.Text_Nazwisko.Visible = False
        '
        'Napis_Nazwisko
        '
        Me.Napis_Nazwisko.BackColor = System.Drawing.SystemColors.Control
        Me.Napis_Nazwisko.Cursor = System.Windows.Forms.Cursors.Default
        Me.Napis_Nazwisko.Enabled = False
        Me.Napis_Nazwisko.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.Napis_Nazwisko.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Napis_Nazwisko.Location = New System.Drawing.Point(5, 13)
        Me.Napis_Nazwisko.Name = "Napis_Nazwisko"
        Me.Napis_Nazwisko.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Napis_Nazwisko.Size = New System.Drawing.Size(87, 17)
        Me.Napis_Nazwisko.TabIndex = 22
        Me.Napis_Nazwisko.Text = "Nazwisko"
        Me.Napis_Nazwisko.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.Napis_Nazwisko.Visible = False
        '
        'Klawisz_Czytaj_Pin
        '
        Me.Klawisz_Czytaj_Pin.BackColor = System.Drawing.SystemColors.Control
        Me.Klawisz_Czytaj_Pin.Cursor = System.Windows.Forms.Cursors.Default
        Me.Klawisz_Czytaj_Pin.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.Klawisz_Czytaj_Pin.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Klawisz_Czytaj_Pin.Location = New System.Drawing.Point(397, 23)
        Me.Klawisz_Czytaj_Pin.Name = "Klawisz_Czytaj_Pin"
        Me.Klawisz_Czytaj_Pin.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Klawisz_Czytaj_Pin.Size = New System.Drawing.Size(105, 40)
        Me.Klawisz_Czytaj_Pin.TabIndex = 20
        Me.Klawisz_Czytaj_Pin.Text = "Enter"
        Me.Klawisz_Czytaj_Pin.UseVisualStyleBackColor = False
        '
        'TextPin
        '
        Me.TextPin.AcceptsReturn = True
        Me.TextPin.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.TextPin.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TextPin.Font = New System.Drawing.Font("Arial", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.TextPin.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TextPin.Location = New System.Drawing.Point(92, 34)
        Me.TextPin.MaxLength = 10
        Me.TextPin.Name = "TextPin"
        Me.TextPin.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.TextPin.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TextPin.Size = New System.Drawing.Size(280, 29)
        Me.TextPin.TabIndex = 2
        Me.TextPin.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.SystemColors.Control
        Me.Label1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label1.Enabled = False
        Me.Label1.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1.Location = New System.Drawing.Point(9, 41)
        Me.Label1.Name = "Label1"
        Me.Label1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label1.Size = New System.Drawing.Size(64, 17)
        Me.Label1.TabIndex = 7
        Me.Label1.Text = "PIN"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'Start
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoScroll = True
        Me.ClientSize = New System.Drawing.Size(1838, 1092)
        Me.Controls.Add(Me.Klawisz_OnLine)
        Me.Controls.Add(Me.Ramka_Serwer)
        Me.Controls.Add(Me.RamkaPIN)
        Me.Controls.Add(Me.Klawisz_test)
        Me.Controls.Add(Me.Klawisz_testowy_aktywacja)
        Me.Controls.Add(Me.RamkaSecure)
        Me.Controls.Add(Me.RamkaNowyPin)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.NapisRodzaj)
        Me.Controls.Add(Me.NapisSerwer)
        Me.Controls.Add(Me.NapisWersja)
        Me.Controls.Add(Me.NapisZalogowany)
        Me.Controls.Add(Me.Button5)
        Me.Controls.Add(Me.Button6)
        Me.Controls.Add(Me.Button7)
        Me.Controls.Add(Me.NiebieskaPlansza)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.Name = "Start"
        Me.Text = "DS3000"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.GroupBox1.ResumeLayout(False)
        Me.RamkaSecure.ResumeLayout(False)
        Me.RamkaSecure.PerformLayout()
        Me.RamkaNowyPin.ResumeLayout(False)
        Me.RamkaNowyPin.PerformLayout()
        Me.Ramka_Serwer.ResumeLayout(False)
        Me.Ramka_Serwer.PerformLayout()
        Me.RamkaPIN.ResumeLayout(False)
        Me.RamkaPIN.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
End Class
