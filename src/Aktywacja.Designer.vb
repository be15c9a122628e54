<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Aktywacja
  Inherits System.Windows.Forms.Form

  'Form overrides dispose to clean up the component list.
  <System.Diagnostics.DebuggerNonUserCode()> _
  Protected Overrides Sub Dispose(ByVal disposing As Boolean)
    Try
      If disposing AndAlso components IsNot Nothing Then
        components.Dispose()
      End If
    Finally
      MyBase.Dispose(disposing)
    End Try
  End Sub

  'Required by the Windows Form Designer
  Private components As System.ComponentModel.IContainer

  'NOTE: The following procedure is required by the Windows Form Designer
  'It can be modified using the Windows Form Designer.  
  'Do not modify it using the code editor.
  <System.Diagnostics.DebuggerStepThrough()> _
  Private Sub InitializeComponent()
    Me.components = New System.ComponentModel.Container
    Me.Klawisz_Koniec = New System.Windows.Forms.Button
    Me.Pionowa1 = New System.Windows.Forms.Button
    Me.Button1 = New System.Windows.Forms.Button
    Me.Pionowa = New System.Windows.Forms.Button
    Me.Tasma = New System.Windows.Forms.ProgressBar
    Me.Timer_on_line = New System.Windows.Forms.Timer(Me.components)
    Me.PortWejscie = New System.IO.Ports.SerialPort(Me.components)
    Me.PortWyjscie = New System.IO.Ports.SerialPort(Me.components)
    Me.InfoWejscie = New System.Windows.Forms.TextBox
    Me.Image1 = New System.Windows.Forms.PictureBox
    Me.txtOsoba = New System.Windows.Forms.TextBox
    Me.InfoWyjscie = New System.Windows.Forms.TextBox
    Me.txtZablokowana = New System.Windows.Forms.Label
    Me.txtAktywna = New System.Windows.Forms.Label
    Me.Button3 = New System.Windows.Forms.Button()
    Me.Button2 = New System.Windows.Forms.Button()
    Me.txtInfo = New System.Windows.Forms.TextBox()
    Me.Klawisz_test_aktywacja = New System.Windows.Forms.Button()
    Me.Klawisz_test_dezaktywacja = New System.Windows.Forms.Button()
    CType(Me.Image1, System.ComponentModel.ISupportInitialize).BeginInit()
    Me.SuspendLayout()
    '
    'Klawisz_Koniec
    '
    Me.Klawisz_Koniec.Location = New System.Drawing.Point(564, 14)
    Me.Klawisz_Koniec.Name = "Klawisz_Koniec"
    Me.Klawisz_Koniec.Size = New System.Drawing.Size(126, 39)
    Me.Klawisz_Koniec.TabIndex = 0
    Me.Klawisz_Koniec.Text = "Koniec"
    Me.Klawisz_Koniec.UseVisualStyleBackColor = True
    '
    'Pionowa1
    '
    Me.Pionowa1.Enabled = False
    Me.Pionowa1.Location = New System.Drawing.Point(1022, 709)
    Me.Pionowa1.Name = "Pionowa1"
    Me.Pionowa1.Size = New System.Drawing.Size(58, 96)
    Me.Pionowa1.TabIndex = 167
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
    Me.Button1.TabIndex = 166
    Me.Button1.Text = "0; 765"
    Me.Button1.UseVisualStyleBackColor = True
    Me.Button1.Visible = False
    '
    'Pionowa
    '
    Me.Pionowa.Enabled = False
    Me.Pionowa.Location = New System.Drawing.Point(1022, 0)
    Me.Pionowa.Name = "Pionowa"
    Me.Pionowa.Size = New System.Drawing.Size(58, 807)
    Me.Pionowa.TabIndex = 165
    Me.Pionowa.Text = "1022; 0"
    Me.Pionowa.UseVisualStyleBackColor = True
    Me.Pionowa.Visible = False
    '
    'Tasma
    '
    Me.Tasma.Location = New System.Drawing.Point(112, 266)
    Me.Tasma.Name = "Tasma"
    Me.Tasma.Size = New System.Drawing.Size(578, 23)
    Me.Tasma.TabIndex = 168
    '
    'Timer_on_line
    '
    Me.Timer_on_line.Interval = 500
    '
    'PortWejscie
    '
    Me.PortWejscie.PortName = "COM2"
    '
    'InfoWejscie
    '
    Me.InfoWejscie.BackColor = System.Drawing.Color.Red
    Me.InfoWejscie.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
    Me.InfoWejscie.Location = New System.Drawing.Point(113, 17)
    Me.InfoWejscie.Name = "InfoWejscie"
    Me.InfoWejscie.Size = New System.Drawing.Size(100, 20)
    Me.InfoWejscie.TabIndex = 170
    Me.InfoWejscie.Text = "WEJŚCIE"
    Me.InfoWejscie.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
    '
    'Image1
    '
    Me.Image1.Location = New System.Drawing.Point(113, 113)
    Me.Image1.Name = "Image1"
    Me.Image1.Size = New System.Drawing.Size(112, 142)
    Me.Image1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
    Me.Image1.TabIndex = 171
    Me.Image1.TabStop = False
    '
    'txtOsoba
    '
    Me.txtOsoba.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
    Me.txtOsoba.Location = New System.Drawing.Point(113, 76)
    Me.txtOsoba.Name = "txtOsoba"
    Me.txtOsoba.Size = New System.Drawing.Size(432, 26)
    Me.txtOsoba.TabIndex = 172
    Me.txtOsoba.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
    Me.txtOsoba.Visible = False
    '
    'InfoWyjscie
    '
    Me.InfoWyjscie.BackColor = System.Drawing.Color.Red
    Me.InfoWyjscie.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
    Me.InfoWyjscie.Location = New System.Drawing.Point(445, 17)
    Me.InfoWyjscie.Name = "InfoWyjscie"
    Me.InfoWyjscie.Size = New System.Drawing.Size(100, 20)
    Me.InfoWyjscie.TabIndex = 173
    Me.InfoWyjscie.Text = "WYJŚCIE"
    Me.InfoWyjscie.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
    '
    'txtZablokowana
    '
    Me.txtZablokowana.AutoSize = True
    Me.txtZablokowana.Font = New System.Drawing.Font("Verdana", 24.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
    Me.txtZablokowana.ForeColor = System.Drawing.Color.Red
    Me.txtZablokowana.Location = New System.Drawing.Point(245, 162)
    Me.txtZablokowana.Name = "txtZablokowana"
    Me.txtZablokowana.Size = New System.Drawing.Size(300, 38)
    Me.txtZablokowana.TabIndex = 174
    Me.txtZablokowana.Text = "ZABLOKOWANA"
    Me.txtZablokowana.Visible = False
    '
    'txtAktywna
    '
    Me.txtAktywna.AutoSize = True
    Me.txtAktywna.Font = New System.Drawing.Font("Verdana", 24.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
    Me.txtAktywna.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer))
    Me.txtAktywna.Location = New System.Drawing.Point(265, 162)
    Me.txtAktywna.Name = "txtAktywna"
    Me.txtAktywna.Size = New System.Drawing.Size(201, 38)
    Me.txtAktywna.TabIndex = 175
    Me.txtAktywna.Text = "AKTYWNA"
    Me.txtAktywna.Visible = False
    '
    'Button3
    '
    Me.Button3.Enabled = False
    Me.Button3.Location = New System.Drawing.Point(0, 600)
    Me.Button3.Name = "Button3"
    Me.Button3.Size = New System.Drawing.Size(858, 41)
    Me.Button3.TabIndex = 229
    Me.Button3.Text = "0; 600"
    Me.Button3.UseVisualStyleBackColor = True
    Me.Button3.Visible = False
    '
    'Button2
    '
    Me.Button2.Enabled = False
    Me.Button2.Location = New System.Drawing.Point(800, 0)
    Me.Button2.Name = "Button2"
    Me.Button2.Size = New System.Drawing.Size(58, 603)
    Me.Button2.TabIndex = 228
    Me.Button2.Text = "800; 0"
    Me.Button2.UseVisualStyleBackColor = True
    Me.Button2.Visible = False
    '
    'txtInfo
    '
    Me.txtInfo.Enabled = False
    Me.txtInfo.Location = New System.Drawing.Point(112, 295)
    Me.txtInfo.Name = "txtInfo"
    Me.txtInfo.ReadOnly = True
    Me.txtInfo.Size = New System.Drawing.Size(578, 20)
    Me.txtInfo.TabIndex = 230
    Me.txtInfo.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
    '
    'Klawisz_test_aktywacja
    '
    Me.Klawisz_test_aktywacja.Location = New System.Drawing.Point(0, 10)
    Me.Klawisz_test_aktywacja.Name = "Klawisz_test_aktywacja"
    Me.Klawisz_test_aktywacja.Size = New System.Drawing.Size(87, 27)
    Me.Klawisz_test_aktywacja.TabIndex = 231
    Me.Klawisz_test_aktywacja.Text = "Aktywacja"
    Me.Klawisz_test_aktywacja.UseVisualStyleBackColor = True
    Me.Klawisz_test_aktywacja.Visible = False
    '
    'Klawisz_test_dezaktywacja
    '
    Me.Klawisz_test_dezaktywacja.Location = New System.Drawing.Point(0, 43)
    Me.Klawisz_test_dezaktywacja.Name = "Klawisz_test_dezaktywacja"
    Me.Klawisz_test_dezaktywacja.Size = New System.Drawing.Size(87, 27)
    Me.Klawisz_test_dezaktywacja.TabIndex = 232
    Me.Klawisz_test_dezaktywacja.Text = "Dezaktywacja"
    Me.Klawisz_test_dezaktywacja.UseVisualStyleBackColor = True
    Me.Klawisz_test_dezaktywacja.Visible = False
    '
    'Aktywacja
    '
    Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
    Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
    Me.ClientSize = New System.Drawing.Size(1856, 1092)
    Me.Controls.Add(Me.Klawisz_test_dezaktywacja)
    Me.Controls.Add(Me.Klawisz_test_aktywacja)
    Me.Controls.Add(Me.txtInfo)
    Me.Controls.Add(Me.txtZablokowana)
    Me.Controls.Add(Me.txtAktywna)
    Me.Controls.Add(Me.Button3)
    Me.Controls.Add(Me.Button2)
    Me.Controls.Add(Me.InfoWyjscie)
    Me.Controls.Add(Me.txtOsoba)
    Me.Controls.Add(Me.Image1)
    Me.Controls.Add(Me.InfoWejscie)
    Me.Controls.Add(Me.Tasma)
    Me.Controls.Add(Me.Pionowa1)
    Me.Controls.Add(Me.Button1)
    Me.Controls.Add(Me.Pionowa)
    Me.Controls.Add(Me.Klawisz_Koniec)
    Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
    Me.Name = "Aktywacja"
    Me.Text = "Aktywacja"
    Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
    CType(Me.Image1, System.ComponentModel.ISupportInitialize).EndInit()
    Me.ResumeLayout(False)
    Me.PerformLayout()

  End Sub
  Friend WithEvents Klawisz_Koniec As System.Windows.Forms.Button
  Friend WithEvents Pionowa1 As System.Windows.Forms.Button
  Friend WithEvents Button1 As System.Windows.Forms.Button
  Friend WithEvents Pionowa As System.Windows.Forms.Button
  Friend WithEvents Tasma As System.Windows.Forms.ProgressBar
  Friend WithEvents Timer_on_line As System.Windows.Forms.Timer
  Friend WithEvents PortWejscie As System.IO.Ports.SerialPort
  Friend WithEvents PortWyjscie As System.IO.Ports.SerialPort
  Friend WithEvents InfoWejscie As System.Windows.Forms.TextBox
  Friend WithEvents Image1 As System.Windows.Forms.PictureBox
  Friend WithEvents txtOsoba As System.Windows.Forms.TextBox
  Friend WithEvents InfoWyjscie As System.Windows.Forms.TextBox
  Friend WithEvents txtZablokowana As System.Windows.Forms.Label
  Friend WithEvents txtAktywna As System.Windows.Forms.Label
  Friend WithEvents Button3 As System.Windows.Forms.Button
  Friend WithEvents Button2 As System.Windows.Forms.Button
  Friend WithEvents txtInfo As TextBox
    Friend WithEvents Klawisz_test_aktywacja As System.Windows.Forms.Button
    Friend WithEvents Klawisz_test_dezaktywacja As System.Windows.Forms.Button
End Class
