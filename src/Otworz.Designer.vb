<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Otworz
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
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Me.Button1 = New System.Windows.Forms.Button
        Me.Tasma = New System.Windows.Forms.ProgressBar
        Me.Pionowa1 = New System.Windows.Forms.Button
        Me.Pionowa = New System.Windows.Forms.Button
        Me.SerialPort1 = New System.IO.Ports.SerialPort(Me.components)
        Me.Timer_online = New System.Windows.Forms.Timer(Me.components)
        Me.Klawisz_Koniec = New System.Windows.Forms.Button
        Me.Informacja = New System.Windows.Forms.TextBox
        Me.Klawisz_Otworz = New System.Windows.Forms.Button
        Me.Tabela_Otwieranie = New System.Windows.Forms.DataGridView
        Me.Nazwa = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.Num = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.GS = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.Status = New System.Windows.Forms.DataGridViewTextBoxColumn
        CType(Me.Tabela_Otwieranie, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Button1
        '
        Me.Button1.Enabled = False
        Me.Button1.Location = New System.Drawing.Point(0, 765)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(1024, 41)
        Me.Button1.TabIndex = 768
        Me.Button1.Text = "0; 765"
        Me.Button1.UseVisualStyleBackColor = True
        Me.Button1.Visible = False
        '
        'Tasma
        '
        Me.Tasma.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.Tasma.Location = New System.Drawing.Point(341, 85)
        Me.Tasma.Name = "Tasma"
        Me.Tasma.Size = New System.Drawing.Size(306, 15)
        Me.Tasma.TabIndex = 197
        '
        'Pionowa1
        '
        Me.Pionowa1.Enabled = False
        Me.Pionowa1.Location = New System.Drawing.Point(1022, 710)
        Me.Pionowa1.Name = "Pionowa1"
        Me.Pionowa1.Size = New System.Drawing.Size(58, 96)
        Me.Pionowa1.TabIndex = 770
        Me.Pionowa1.Text = "1022 ;710"
        Me.Pionowa1.UseVisualStyleBackColor = True
        Me.Pionowa1.Visible = False
        '
        'Pionowa
        '
        Me.Pionowa.Enabled = False
        Me.Pionowa.Location = New System.Drawing.Point(1022, 0)
        Me.Pionowa.Name = "Pionowa"
        Me.Pionowa.Size = New System.Drawing.Size(58, 807)
        Me.Pionowa.TabIndex = 769
        Me.Pionowa.Text = "1022; 0"
        Me.Pionowa.UseVisualStyleBackColor = True
        Me.Pionowa.Visible = False
        '
        'Timer_online
        '
        Me.Timer_online.Interval = 1
        '
        'Klawisz_Koniec
        '
        Me.Klawisz_Koniec.Location = New System.Drawing.Point(497, 6)
        Me.Klawisz_Koniec.Name = "Klawisz_Koniec"
        Me.Klawisz_Koniec.Size = New System.Drawing.Size(150, 47)
        Me.Klawisz_Koniec.TabIndex = 766
        Me.Klawisz_Koniec.Text = "Koniec"
        Me.Klawisz_Koniec.UseVisualStyleBackColor = True
        '
        'Informacja
        '
        Me.Informacja.Enabled = False
        Me.Informacja.Location = New System.Drawing.Point(341, 59)
        Me.Informacja.MaxLength = 100
        Me.Informacja.Name = "Informacja"
        Me.Informacja.Size = New System.Drawing.Size(306, 20)
        Me.Informacja.TabIndex = 198
        '
        'Klawisz_Otworz
        '
        Me.Klawisz_Otworz.Location = New System.Drawing.Point(341, 6)
        Me.Klawisz_Otworz.Name = "Klawisz_Otworz"
        Me.Klawisz_Otworz.Size = New System.Drawing.Size(150, 47)
        Me.Klawisz_Otworz.TabIndex = 197
        Me.Klawisz_Otworz.Text = "Otwórz"
        Me.Klawisz_Otworz.UseVisualStyleBackColor = True
        '
        'Tabela_Otwieranie
        '
        Me.Tabela_Otwieranie.AllowUserToAddRows = False
        Me.Tabela_Otwieranie.AllowUserToDeleteRows = False
        Me.Tabela_Otwieranie.AllowUserToResizeColumns = False
        Me.Tabela_Otwieranie.AllowUserToResizeRows = False
        Me.Tabela_Otwieranie.BackgroundColor = System.Drawing.SystemColors.Control
        Me.Tabela_Otwieranie.DefaultCellStyle.Font = New System.Drawing.Font("Arial", 8.25!)
        Me.Tabela_Otwieranie.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Tabela_Otwieranie.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.Tabela_Otwieranie.ColumnHeadersVisible = False
        Me.Tabela_Otwieranie.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.Nazwa, Me.Num, Me.GS, Me.Status})
        Me.Tabela_Otwieranie.Location = New System.Drawing.Point(7, 6)
        Me.Tabela_Otwieranie.MultiSelect = False
        Me.Tabela_Otwieranie.Name = "Tabela_Otwieranie"
        Me.Tabela_Otwieranie.ReadOnly = True
        Me.Tabela_Otwieranie.RowHeadersVisible = False
        Me.Tabela_Otwieranie.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        DataGridViewCellStyle1.SelectionBackColor = System.Drawing.Color.White
        DataGridViewCellStyle1.SelectionForeColor = System.Drawing.Color.Black
        Me.Tabela_Otwieranie.RowsDefaultCellStyle = DataGridViewCellStyle1
        Me.Tabela_Otwieranie.RowTemplate.Height = 18
        Me.Tabela_Otwieranie.RowTemplate.ReadOnly = True
        Me.Tabela_Otwieranie.RowTemplate.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.Tabela_Otwieranie.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.Tabela_Otwieranie.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.Tabela_Otwieranie.Size = New System.Drawing.Size(328, 753)
        Me.Tabela_Otwieranie.TabIndex = 196
        '
        'Nazwa
        '
        Me.Nazwa.HeaderText = "Nazwa"
        Me.Nazwa.Name = "Nazwa"
        Me.Nazwa.ReadOnly = True
        Me.Nazwa.Width = 400
        '
        'Num
        '
        DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        Me.Num.DefaultCellStyle = DataGridViewCellStyle2
        Me.Num.HeaderText = "Num"
        Me.Num.Name = "Num"
        Me.Num.ReadOnly = True
        Me.Num.Width = 30
        '
        'GS
        '
        Me.GS.HeaderText = "GS"
        Me.GS.Name = "GS"
        Me.GS.ReadOnly = True
        '
        'Status
        '
        DataGridViewCellStyle3.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        Me.Status.DefaultCellStyle = DataGridViewCellStyle3
        Me.Status.HeaderText = "Status"
        Me.Status.Name = "Status"
        Me.Status.ReadOnly = True
        '
        'Otworz
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1811, 841)
        Me.Controls.Add(Me.Klawisz_Koniec)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.Tasma)
        Me.Controls.Add(Me.Pionowa1)
        Me.Controls.Add(Me.Informacja)
        Me.Controls.Add(Me.Pionowa)
        Me.Controls.Add(Me.Klawisz_Otworz)
        Me.Controls.Add(Me.Tabela_Otwieranie)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Name = "Otworz"
        Me.Text = "Otworz"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        CType(Me.Tabela_Otwieranie, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents Tasma As System.Windows.Forms.ProgressBar
    Friend WithEvents Pionowa1 As System.Windows.Forms.Button
    Friend WithEvents Pionowa As System.Windows.Forms.Button
    Friend WithEvents SerialPort1 As System.IO.Ports.SerialPort
    Private WithEvents Timer_online As System.Windows.Forms.Timer
    Friend WithEvents Klawisz_Koniec As System.Windows.Forms.Button
    Friend WithEvents Informacja As System.Windows.Forms.TextBox
    Friend WithEvents Klawisz_Otworz As System.Windows.Forms.Button
    Friend WithEvents Tabela_Otwieranie As System.Windows.Forms.DataGridView
    Friend WithEvents Nazwa As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Num As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents GS As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Status As System.Windows.Forms.DataGridViewTextBoxColumn
End Class
