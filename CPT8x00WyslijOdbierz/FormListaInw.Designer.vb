<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormListaInw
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FormListaInw))
        Me.DataGridViewListaInw = New System.Windows.Forms.DataGridView()
        Me.IDDataGridViewTextBoxColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ZaznaczDataGridViewCheckBoxColumn = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.NazwaKolDataGridViewTextBoxColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataDataGridViewTextBoxColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.GodzinaDataGridViewTextBoxColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.PlikDataGridViewTextBoxColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.SprawdzonyDataGridViewCheckBoxColumn = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.ZrealizowanyDataGridViewCheckBoxColumn = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.UwagiDataGridViewTextBoxColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataSetLista = New System.Data.DataSet()
        Me.DataTableListaInw = New System.Data.DataTable()
        Me.DataColumn1 = New System.Data.DataColumn()
        Me.DataColumn2 = New System.Data.DataColumn()
        Me.DataColumn3 = New System.Data.DataColumn()
        Me.DataColumn4 = New System.Data.DataColumn()
        Me.DataColumn5 = New System.Data.DataColumn()
        Me.DataColumn6 = New System.Data.DataColumn()
        Me.DataColumn7 = New System.Data.DataColumn()
        Me.DataColumn8 = New System.Data.DataColumn()
        Me.DataColumn9 = New System.Data.DataColumn()
        Me.ButtonAnuluj = New System.Windows.Forms.Button()
        Me.ButUsunZaznacz = New System.Windows.Forms.Button()
        Me.ButOK = New System.Windows.Forms.Button()
        Me.ButUsunWszystkie = New System.Windows.Forms.Button()
        Me.Button1 = New System.Windows.Forms.Button()
        CType(Me.DataGridViewListaInw, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DataSetLista, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DataTableListaInw, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'DataGridViewListaInw
        '
        Me.DataGridViewListaInw.AllowUserToAddRows = False
        DataGridViewCellStyle1.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.DataGridViewListaInw.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle1
        Me.DataGridViewListaInw.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DataGridViewListaInw.AutoGenerateColumns = False
        Me.DataGridViewListaInw.BackgroundColor = System.Drawing.SystemColors.Window
        Me.DataGridViewListaInw.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.DataGridViewListaInw.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DataGridViewListaInw.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.IDDataGridViewTextBoxColumn, Me.ZaznaczDataGridViewCheckBoxColumn, Me.NazwaKolDataGridViewTextBoxColumn, Me.DataDataGridViewTextBoxColumn, Me.GodzinaDataGridViewTextBoxColumn, Me.PlikDataGridViewTextBoxColumn, Me.SprawdzonyDataGridViewCheckBoxColumn, Me.ZrealizowanyDataGridViewCheckBoxColumn, Me.UwagiDataGridViewTextBoxColumn})
        Me.DataGridViewListaInw.DataMember = "TableListaInw"
        Me.DataGridViewListaInw.DataSource = Me.DataSetLista
        Me.DataGridViewListaInw.Location = New System.Drawing.Point(12, 12)
        Me.DataGridViewListaInw.Name = "DataGridViewListaInw"
        Me.DataGridViewListaInw.RowHeadersVisible = False
        Me.DataGridViewListaInw.Size = New System.Drawing.Size(793, 436)
        Me.DataGridViewListaInw.TabIndex = 0
        '
        'IDDataGridViewTextBoxColumn
        '
        Me.IDDataGridViewTextBoxColumn.DataPropertyName = "ID"
        Me.IDDataGridViewTextBoxColumn.HeaderText = "ID"
        Me.IDDataGridViewTextBoxColumn.Name = "IDDataGridViewTextBoxColumn"
        Me.IDDataGridViewTextBoxColumn.Visible = False
        Me.IDDataGridViewTextBoxColumn.Width = 60
        '
        'ZaznaczDataGridViewCheckBoxColumn
        '
        Me.ZaznaczDataGridViewCheckBoxColumn.DataPropertyName = "Zaznacz"
        Me.ZaznaczDataGridViewCheckBoxColumn.HeaderText = "Zaznacz"
        Me.ZaznaczDataGridViewCheckBoxColumn.Name = "ZaznaczDataGridViewCheckBoxColumn"
        Me.ZaznaczDataGridViewCheckBoxColumn.ToolTipText = "Zaznacz do usunięcia z listy"
        Me.ZaznaczDataGridViewCheckBoxColumn.Width = 60
        '
        'NazwaKolDataGridViewTextBoxColumn
        '
        Me.NazwaKolDataGridViewTextBoxColumn.DataPropertyName = "NazwaKol"
        Me.NazwaKolDataGridViewTextBoxColumn.HeaderText = "Nazwa z kolektora"
        Me.NazwaKolDataGridViewTextBoxColumn.Name = "NazwaKolDataGridViewTextBoxColumn"
        Me.NazwaKolDataGridViewTextBoxColumn.Width = 120
        '
        'DataDataGridViewTextBoxColumn
        '
        Me.DataDataGridViewTextBoxColumn.DataPropertyName = "Data"
        Me.DataDataGridViewTextBoxColumn.HeaderText = "Data"
        Me.DataDataGridViewTextBoxColumn.Name = "DataDataGridViewTextBoxColumn"
        '
        'GodzinaDataGridViewTextBoxColumn
        '
        Me.GodzinaDataGridViewTextBoxColumn.DataPropertyName = "Godzina"
        Me.GodzinaDataGridViewTextBoxColumn.HeaderText = "Godzina"
        Me.GodzinaDataGridViewTextBoxColumn.Name = "GodzinaDataGridViewTextBoxColumn"
        '
        'PlikDataGridViewTextBoxColumn
        '
        Me.PlikDataGridViewTextBoxColumn.DataPropertyName = "Plik"
        Me.PlikDataGridViewTextBoxColumn.HeaderText = "Plik"
        Me.PlikDataGridViewTextBoxColumn.Name = "PlikDataGridViewTextBoxColumn"
        Me.PlikDataGridViewTextBoxColumn.Width = 120
        '
        'SprawdzonyDataGridViewCheckBoxColumn
        '
        Me.SprawdzonyDataGridViewCheckBoxColumn.DataPropertyName = "Sprawdzony"
        Me.SprawdzonyDataGridViewCheckBoxColumn.HeaderText = "Sprawdzony"
        Me.SprawdzonyDataGridViewCheckBoxColumn.Name = "SprawdzonyDataGridViewCheckBoxColumn"
        Me.SprawdzonyDataGridViewCheckBoxColumn.Width = 70
        '
        'ZrealizowanyDataGridViewCheckBoxColumn
        '
        Me.ZrealizowanyDataGridViewCheckBoxColumn.DataPropertyName = "Zrealizowany"
        Me.ZrealizowanyDataGridViewCheckBoxColumn.HeaderText = "Zrealizowany"
        Me.ZrealizowanyDataGridViewCheckBoxColumn.Name = "ZrealizowanyDataGridViewCheckBoxColumn"
        Me.ZrealizowanyDataGridViewCheckBoxColumn.Width = 70
        '
        'UwagiDataGridViewTextBoxColumn
        '
        Me.UwagiDataGridViewTextBoxColumn.DataPropertyName = "Uwagi"
        Me.UwagiDataGridViewTextBoxColumn.HeaderText = "Uwagi"
        Me.UwagiDataGridViewTextBoxColumn.Name = "UwagiDataGridViewTextBoxColumn"
        Me.UwagiDataGridViewTextBoxColumn.Width = 150
        '
        'DataSetLista
        '
        Me.DataSetLista.DataSetName = "NewDataSet"
        Me.DataSetLista.Tables.AddRange(New System.Data.DataTable() {Me.DataTableListaInw})
        '
        'DataTableListaInw
        '
        Me.DataTableListaInw.Columns.AddRange(New System.Data.DataColumn() {Me.DataColumn1, Me.DataColumn2, Me.DataColumn3, Me.DataColumn4, Me.DataColumn5, Me.DataColumn6, Me.DataColumn7, Me.DataColumn8, Me.DataColumn9})
        Me.DataTableListaInw.TableName = "TableListaInw"
        '
        'DataColumn1
        '
        Me.DataColumn1.ColumnName = "ID"
        '
        'DataColumn2
        '
        Me.DataColumn2.ColumnName = "Zaznacz"
        Me.DataColumn2.DataType = GetType(Boolean)
        '
        'DataColumn3
        '
        Me.DataColumn3.ColumnName = "NazwaKol"
        '
        'DataColumn4
        '
        Me.DataColumn4.ColumnName = "Data"
        '
        'DataColumn5
        '
        Me.DataColumn5.ColumnName = "Godzina"
        '
        'DataColumn6
        '
        Me.DataColumn6.ColumnName = "Plik"
        '
        'DataColumn7
        '
        Me.DataColumn7.ColumnName = "Sprawdzony"
        Me.DataColumn7.DataType = GetType(Boolean)
        '
        'DataColumn8
        '
        Me.DataColumn8.ColumnName = "Zrealizowany"
        Me.DataColumn8.DataType = GetType(Boolean)
        '
        'DataColumn9
        '
        Me.DataColumn9.ColumnName = "Uwagi"
        '
        'ButtonAnuluj
        '
        Me.ButtonAnuluj.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ButtonAnuluj.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.ButtonAnuluj.Location = New System.Drawing.Point(694, 464)
        Me.ButtonAnuluj.Name = "ButtonAnuluj"
        Me.ButtonAnuluj.Size = New System.Drawing.Size(61, 23)
        Me.ButtonAnuluj.TabIndex = 1
        Me.ButtonAnuluj.Text = "Anuluj"
        Me.ButtonAnuluj.UseVisualStyleBackColor = True
        '
        'ButUsunZaznacz
        '
        Me.ButUsunZaznacz.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.ButUsunZaznacz.Location = New System.Drawing.Point(42, 464)
        Me.ButUsunZaznacz.Name = "ButUsunZaznacz"
        Me.ButUsunZaznacz.Size = New System.Drawing.Size(121, 23)
        Me.ButUsunZaznacz.TabIndex = 2
        Me.ButUsunZaznacz.Text = "Usuń zaznaczone"
        Me.ButUsunZaznacz.UseVisualStyleBackColor = True
        '
        'ButOK
        '
        Me.ButOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ButOK.Location = New System.Drawing.Point(627, 464)
        Me.ButOK.Name = "ButOK"
        Me.ButOK.Size = New System.Drawing.Size(61, 23)
        Me.ButOK.TabIndex = 1
        Me.ButOK.Text = "OK"
        Me.ButOK.UseVisualStyleBackColor = True
        '
        'ButUsunWszystkie
        '
        Me.ButUsunWszystkie.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.ButUsunWszystkie.Location = New System.Drawing.Point(169, 464)
        Me.ButUsunWszystkie.Name = "ButUsunWszystkie"
        Me.ButUsunWszystkie.Size = New System.Drawing.Size(175, 23)
        Me.ButUsunWszystkie.TabIndex = 2
        Me.ButUsunWszystkie.Text = "Wyczyścić całą listę plików"
        Me.ButUsunWszystkie.UseVisualStyleBackColor = True
        '
        'Button1
        '
        Me.Button1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Button1.Location = New System.Drawing.Point(383, 464)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(75, 23)
        Me.Button1.TabIndex = 3
        Me.Button1.Text = "Drukuj"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'FormListaInw
        '
        Me.AcceptButton = Me.ButOK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.ButtonAnuluj
        Me.ClientSize = New System.Drawing.Size(817, 499)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.ButUsunWszystkie)
        Me.Controls.Add(Me.ButUsunZaznacz)
        Me.Controls.Add(Me.ButOK)
        Me.Controls.Add(Me.ButtonAnuluj)
        Me.Controls.Add(Me.DataGridViewListaInw)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MinimumSize = New System.Drawing.Size(700, 400)
        Me.Name = "FormListaInw"
        Me.Text = "Lista plików inwentaryzacji "
        CType(Me.DataGridViewListaInw, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DataSetLista, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DataTableListaInw, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents DataGridViewListaInw As System.Windows.Forms.DataGridView
    Friend WithEvents DataSetLista As System.Data.DataSet
    Friend WithEvents DataTableListaInw As System.Data.DataTable
    Friend WithEvents DataColumn1 As System.Data.DataColumn
    Friend WithEvents DataColumn2 As System.Data.DataColumn
    Friend WithEvents DataColumn3 As System.Data.DataColumn
    Friend WithEvents DataColumn4 As System.Data.DataColumn
    Friend WithEvents DataColumn5 As System.Data.DataColumn
    Friend WithEvents DataColumn6 As System.Data.DataColumn
    Friend WithEvents DataColumn7 As System.Data.DataColumn
    Friend WithEvents DataColumn8 As System.Data.DataColumn
    Friend WithEvents DataColumn9 As System.Data.DataColumn
    Friend WithEvents ButtonAnuluj As System.Windows.Forms.Button
    Friend WithEvents ButUsunZaznacz As System.Windows.Forms.Button
    Friend WithEvents ButOK As System.Windows.Forms.Button
    Friend WithEvents ButUsunWszystkie As System.Windows.Forms.Button
    Friend WithEvents IDDataGridViewTextBoxColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents ZaznaczDataGridViewCheckBoxColumn As System.Windows.Forms.DataGridViewCheckBoxColumn
    Friend WithEvents NazwaKolDataGridViewTextBoxColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataDataGridViewTextBoxColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents GodzinaDataGridViewTextBoxColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents PlikDataGridViewTextBoxColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents SprawdzonyDataGridViewCheckBoxColumn As System.Windows.Forms.DataGridViewCheckBoxColumn
    Friend WithEvents ZrealizowanyDataGridViewCheckBoxColumn As System.Windows.Forms.DataGridViewCheckBoxColumn
    Friend WithEvents UwagiDataGridViewTextBoxColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Private WithEvents PrintDocument1 As System.Drawing.Printing.PrintDocument
    Private WithEvents PrintPreviewDialog1 As System.Windows.Forms.PrintPreviewDialog
End Class
