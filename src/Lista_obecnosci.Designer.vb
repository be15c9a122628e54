<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Lista_obecnosci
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
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle8 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle9 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle10 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle11 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle12 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle13 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle4 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim Resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Lista_obecnosci))
        Me.Klawisz_Koniec = New System.Windows.Forms.Button()
        Me.TabelaLO = New System.Windows.Forms.DataGridView()
        Me.Lp = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Nazwisko = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Data = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Godzina = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Zdarzenie = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.NumKarty = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Pionowa1 = New System.Windows.Forms.Button()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.Pionowa = New System.Windows.Forms.Button()
        Me.Data_Listy = New System.Windows.Forms.DateTimePicker()
        Me.Klawisz_Szukaj = New System.Windows.Forms.Button()
        Me.Klawisz_Drukuj = New System.Windows.Forms.Button()
        Me.PrintDialogTabela = New System.Windows.Forms.PrintDialog()
        Me.PrintDocumentTabela = New System.Drawing.Printing.PrintDocument()
        Me.TabelaDZ = New System.Windows.Forms.DataGridView()
        Me.Dzial_T = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column1 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Klawisz_ExportXLS = New System.Windows.Forms.Button()
        CType(Me.TabelaLO, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TabelaDZ, System.ComponentModel.ISupportInitialize).BeginInit()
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
        'TabelaLO
        '
        Me.TabelaLO.AllowUserToAddRows = False
        Me.TabelaLO.AllowUserToDeleteRows = False
        Me.TabelaLO.AllowUserToResizeColumns = False
        Me.TabelaLO.AllowUserToResizeRows = False
        Me.TabelaLO.BackgroundColor = System.Drawing.SystemColors.Control
        Me.TabelaLO.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        DataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle1.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        DataGridViewCellStyle1.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle1.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle1.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle1.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.TabelaLO.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle1
        Me.TabelaLO.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.Lp, Me.Nazwisko, Me.Data, Me.Godzina, Me.Zdarzenie, Me.NumKarty})
        DataGridViewCellStyle8.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle8.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle8.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        DataGridViewCellStyle8.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle8.SelectionBackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle8.SelectionForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle8.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.TabelaLO.DefaultCellStyle = DataGridViewCellStyle8
        Me.TabelaLO.Location = New System.Drawing.Point(207, 8)
        Me.TabelaLO.MultiSelect = False
        Me.TabelaLO.Name = "TabelaLO"
        Me.TabelaLO.ReadOnly = True
        Me.TabelaLO.RowHeadersVisible = False
        Me.TabelaLO.RowTemplate.Height = 16
        Me.TabelaLO.RowTemplate.ReadOnly = True
        Me.TabelaLO.RowTemplate.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.TabelaLO.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.TabelaLO.Size = New System.Drawing.Size(664, 751)
        Me.TabelaLO.TabIndex = 190
        '
        'Lp
        '
        DataGridViewCellStyle9.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        Me.Lp.DefaultCellStyle = DataGridViewCellStyle9
        Me.Lp.HeaderText = "Lp"
        Me.Lp.Name = "Lp"
        Me.Lp.ReadOnly = True
        Me.Lp.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.Lp.Width = 40
        '
        'Nazwisko
        '
        DataGridViewCellStyle10.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        Me.Nazwisko.DefaultCellStyle = DataGridViewCellStyle10
        Me.Nazwisko.HeaderText = "Nazwisko"
        Me.Nazwisko.MaxInputLength = 50
        Me.Nazwisko.Name = "Nazwisko"
        Me.Nazwisko.ReadOnly = True
        Me.Nazwisko.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.Nazwisko.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.Nazwisko.Width = 220
        '
        'Data
        '
        DataGridViewCellStyle11.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        Me.Data.DefaultCellStyle = DataGridViewCellStyle11
        Me.Data.HeaderText = "Data"
        Me.Data.Name = "Data"
        Me.Data.ReadOnly = True
        Me.Data.Width = 80
        '
        'Godzina
        '
        DataGridViewCellStyle12.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        Me.Godzina.DefaultCellStyle = DataGridViewCellStyle12
        Me.Godzina.HeaderText = "Godzina"
        Me.Godzina.Name = "Godzina"
        Me.Godzina.ReadOnly = True
        Me.Godzina.Width = 60
        '
        'Zdarzenie
        '
        DataGridViewCellStyle13.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        Me.Zdarzenie.DefaultCellStyle = DataGridViewCellStyle13
        Me.Zdarzenie.HeaderText = "Zdarzenie"
        Me.Zdarzenie.Name = "Zdarzenie"
        Me.Zdarzenie.ReadOnly = True
        Me.Zdarzenie.Width = 240
        '
        'NumKarty
        '
        DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        Me.NumKarty.DefaultCellStyle = DataGridViewCellStyle2
        Me.NumKarty.HeaderText = "NumKarty"
        Me.NumKarty.MaxInputLength = 8
        Me.NumKarty.Name = "NumKarty"
        Me.NumKarty.ReadOnly = True
        Me.NumKarty.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.NumKarty.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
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
        'Button1
        '
        Me.Button1.Enabled = False
        Me.Button1.Location = New System.Drawing.Point(0, 765)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(1024, 41)
        Me.Button1.TabIndex = 192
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
        Me.Pionowa.TabIndex = 191
        Me.Pionowa.Text = "1022; 0"
        Me.Pionowa.UseVisualStyleBackColor = True
        Me.Pionowa.Visible = False
        '
        'Data_Listy
        '
        Me.Data_Listy.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.Data_Listy.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.Data_Listy.Location = New System.Drawing.Point(886, 59)
        Me.Data_Listy.Name = "Data_Listy"
        Me.Data_Listy.Size = New System.Drawing.Size(117, 22)
        Me.Data_Listy.TabIndex = 194
        '
        'Klawisz_Szukaj
        '
        Me.Klawisz_Szukaj.Location = New System.Drawing.Point(874, 90)
        Me.Klawisz_Szukaj.Name = "Klawisz_Szukaj"
        Me.Klawisz_Szukaj.Size = New System.Drawing.Size(143, 40)
        Me.Klawisz_Szukaj.TabIndex = 195
        Me.Klawisz_Szukaj.Text = "Szukaj"
        Me.Klawisz_Szukaj.UseVisualStyleBackColor = True
        '
        'Klawisz_Drukuj
        '
        Me.Klawisz_Drukuj.Location = New System.Drawing.Point(874, 136)
        Me.Klawisz_Drukuj.Name = "Klawisz_Drukuj"
        Me.Klawisz_Drukuj.Size = New System.Drawing.Size(143, 40)
        Me.Klawisz_Drukuj.TabIndex = 196
        Me.Klawisz_Drukuj.Text = "Drukuj"
        Me.Klawisz_Drukuj.UseVisualStyleBackColor = True
        '
        'PrintDialogTabela
        '
        Me.PrintDialogTabela.UseEXDialog = True
        '
        'TabelaDZ
        '
        Me.TabelaDZ.AllowUserToAddRows = False
        Me.TabelaDZ.AllowUserToDeleteRows = False
        Me.TabelaDZ.AllowUserToResizeColumns = False
        Me.TabelaDZ.AllowUserToResizeRows = False
        Me.TabelaDZ.BackgroundColor = System.Drawing.SystemColors.Control
        Me.TabelaDZ.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        DataGridViewCellStyle3.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle3.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        DataGridViewCellStyle3.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle3.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle3.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle3.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.TabelaDZ.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle3
        Me.TabelaDZ.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.TabelaDZ.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.Dzial_T, Me.Column1})
        DataGridViewCellStyle4.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle4.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle4.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        DataGridViewCellStyle4.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle4.SelectionBackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle4.SelectionForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle4.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.TabelaDZ.DefaultCellStyle = DataGridViewCellStyle4
        Me.TabelaDZ.Location = New System.Drawing.Point(2, 8)
        Me.TabelaDZ.MultiSelect = False
        Me.TabelaDZ.Name = "TabelaDZ"
        Me.TabelaDZ.ReadOnly = True
        Me.TabelaDZ.RowHeadersVisible = False
        Me.TabelaDZ.RowTemplate.Height = 17
        Me.TabelaDZ.RowTemplate.ReadOnly = True
        Me.TabelaDZ.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.TabelaDZ.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.TabelaDZ.ShowCellErrors = False
        Me.TabelaDZ.ShowCellToolTips = False
        Me.TabelaDZ.ShowEditingIcon = False
        Me.TabelaDZ.ShowRowErrors = False
        Me.TabelaDZ.Size = New System.Drawing.Size(199, 750)
        Me.TabelaDZ.TabIndex = 197
        '
        'Dzial_T
        '
        Me.Dzial_T.HeaderText = "Dział"
        Me.Dzial_T.Name = "Dzial_T"
        Me.Dzial_T.ReadOnly = True
        Me.Dzial_T.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.Dzial_T.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.Dzial_T.Width = 180
        '
        'Column1
        '
        Me.Column1.HeaderText = ""
        Me.Column1.Name = "Column1"
        Me.Column1.ReadOnly = True
        '
        'Klawisz_ExportXLS
        '
        Me.Klawisz_ExportXLS.Location = New System.Drawing.Point(1086, 8)
        Me.Klawisz_ExportXLS.Name = "Klawisz_ExportXLS"
        Me.Klawisz_ExportXLS.Size = New System.Drawing.Size(143, 30)
        Me.Klawisz_ExportXLS.TabIndex = 198
        Me.Klawisz_ExportXLS.Text = "Export XLS"
        Me.Klawisz_ExportXLS.UseVisualStyleBackColor = True
        Me.Klawisz_ExportXLS.Visible = False
        '
        'Lista_obecnosci
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoScroll = True
        Me.ClientSize = New System.Drawing.Size(1940, 1100)
        Me.Controls.Add(Me.Klawisz_Koniec)
        Me.Controls.Add(Me.Klawisz_ExportXLS)
        Me.Controls.Add(Me.TabelaDZ)
        Me.Controls.Add(Me.Klawisz_Drukuj)
        Me.Controls.Add(Me.Klawisz_Szukaj)
        Me.Controls.Add(Me.Data_Listy)
        Me.Controls.Add(Me.Pionowa1)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.Pionowa)
        Me.Controls.Add(Me.TabelaLO)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Icon = CType(Resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "Lista_obecnosci"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        CType(Me.TabelaLO, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TabelaDZ, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Klawisz_Koniec As System.Windows.Forms.Button
    Friend WithEvents TabelaLO As System.Windows.Forms.DataGridView
    Friend WithEvents Pionowa1 As System.Windows.Forms.Button
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents Pionowa As System.Windows.Forms.Button
    Friend WithEvents Data_Listy As System.Windows.Forms.DateTimePicker
    Friend WithEvents Klawisz_Szukaj As System.Windows.Forms.Button
    Friend WithEvents Klawisz_Drukuj As System.Windows.Forms.Button
    Friend WithEvents PrintDialogTabela As System.Windows.Forms.PrintDialog
    Friend WithEvents PrintDocumentTabela As System.Drawing.Printing.PrintDocument
    Friend WithEvents TabelaDZ As System.Windows.Forms.DataGridView
    Friend WithEvents Dzial_T As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column1 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Lp As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Nazwisko As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Data As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Godzina As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Zdarzenie As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents NumKarty As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Klawisz_ExportXLS As System.Windows.Forms.Button
End Class
