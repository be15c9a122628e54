<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Archiwum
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
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim Resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Archiwum))
        Me.Klawisz_Koniec = New System.Windows.Forms.Button()
        Me.Klawisz_Szukaj = New System.Windows.Forms.Button()
        Me.Data_Listy = New System.Windows.Forms.DateTimePicker()
        Me.TabelaAR = New System.Windows.Forms.DataGridView()
        Me.Godzina = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.NrKarty = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Osoba = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Linia = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Typ = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.GS = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Zdarz = New System.Windows.Forms.DataGridViewTextBoxColumn()
        CType(Me.TabelaAR, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Klawisz_Koniec
        '
        Me.Klawisz_Koniec.Location = New System.Drawing.Point(873, 8)
        Me.Klawisz_Koniec.Name = "Klawisz_Koniec"
        Me.Klawisz_Koniec.Size = New System.Drawing.Size(143, 40)
        Me.Klawisz_Koniec.TabIndex = 1
        Me.Klawisz_Koniec.Text = "Koniec"
        Me.Klawisz_Koniec.UseVisualStyleBackColor = True
        '
        'Klawisz_Szukaj
        '
        Me.Klawisz_Szukaj.Location = New System.Drawing.Point(8, 36)
        Me.Klawisz_Szukaj.Name = "Klawisz_Szukaj"
        Me.Klawisz_Szukaj.Size = New System.Drawing.Size(193, 40)
        Me.Klawisz_Szukaj.TabIndex = 3
        Me.Klawisz_Szukaj.Text = "Szukaj"
        Me.Klawisz_Szukaj.UseVisualStyleBackColor = True
        '
        'Data_Listy
        '
        Me.Data_Listy.Location = New System.Drawing.Point(8, 8)
        Me.Data_Listy.Name = "Data_Listy"
        Me.Data_Listy.Size = New System.Drawing.Size(193, 20)
        Me.Data_Listy.TabIndex = 2
        '
        'TabelaAR
        '
        Me.TabelaAR.AllowUserToAddRows = False
        Me.TabelaAR.AllowUserToDeleteRows = False
        Me.TabelaAR.AllowUserToResizeRows = False
        Me.TabelaAR.BackgroundColor = System.Drawing.SystemColors.Control
        Me.TabelaAR.DefaultCellStyle.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.TabelaAR.DefaultCellStyle.ForeColor = System.Drawing.SystemColors.ControlText
        Me.TabelaAR.DefaultCellStyle.BackColor = System.Drawing.SystemColors.Window
        Me.TabelaAR.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.Godzina, Me.NrKarty, Me.Osoba, Me.Linia, Me.Typ, Me.GS, Me.Zdarz})
        Me.TabelaAR.Location = New System.Drawing.Point(207, 8)
        Me.TabelaAR.MultiSelect = False
        Me.TabelaAR.Name = "TabelaAR"
        Me.TabelaAR.ReadOnly = True
        Me.TabelaAR.RowHeadersVisible = False
        Me.TabelaAR.RowTemplate.Height = 16
        Me.TabelaAR.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.TabelaAR.Size = New System.Drawing.Size(664, 751)
        Me.TabelaAR.TabIndex = 190
        '
        'Godzina
        '
        Me.Godzina.HeaderText = "Godzina"
        Me.Godzina.Name = "Godzina"
        Me.Godzina.Width = 60
        '
        'NrKarty
        '
        Me.NrKarty.HeaderText = "Karta"
        Me.NrKarty.Name = "NrKarty"
        Me.NrKarty.Width = 110
        '
        'Osoba
        '
        Me.Osoba.HeaderText = "Nazwisko"
        Me.Osoba.Name = "Osoba"
        Me.Osoba.Width = 180
        '
        'Linia
        '
        Me.Linia.HeaderText = "Linia"
        Me.Linia.Name = "Linia"
        Me.Linia.Width = 140
        '
        'Typ
        '
        Me.Typ.HeaderText = "Typ"
        Me.Typ.Name = "Typ"
        Me.Typ.Width = 50
        '
        'GS
        '
        Me.GS.HeaderText = "GS"
        Me.GS.Name = "GS"
        Me.GS.Width = 50
        '
        'Zdarz
        '
        Me.Zdarz.HeaderText = "Zdarzenie"
        Me.Zdarz.Name = "Zdarz"
        Me.Zdarz.Width = 70
        '
        'Archiwum
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1024, 768)
        Me.Controls.Add(Me.Klawisz_Koniec)
        Me.Controls.Add(Me.Klawisz_Szukaj)
        Me.Controls.Add(Me.Data_Listy)
        Me.Controls.Add(Me.TabelaAR)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Icon = CType(Resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "Archiwum"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        CType(Me.TabelaAR, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Klawisz_Koniec As System.Windows.Forms.Button
    Friend WithEvents Klawisz_Szukaj As System.Windows.Forms.Button
    Friend WithEvents Data_Listy As System.Windows.Forms.DateTimePicker
    Friend WithEvents TabelaAR As System.Windows.Forms.DataGridView
    Friend WithEvents Godzina As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents NrKarty As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Osoba As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Linia As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Typ As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents GS As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Zdarz As System.Windows.Forms.DataGridViewTextBoxColumn
End Class
