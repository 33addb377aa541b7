<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class Form1
    Inherits System.Windows.Forms.Form

    'Форма переопределяет dispose для очистки списка компонентов.
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Является обязательной для конструктора форм Windows Forms
    Private components As System.ComponentModel.IContainer

    'Примечание: следующая процедура является обязательной для конструктора форм Windows Forms
    'Для ее изменения используйте конструктор форм Windows Form.  
    'Не изменяйте ее в редакторе исходного кода.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Dim DataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle4 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form1))
        Me.DGExcel = New System.Windows.Forms.DataGridView()
        Me.Id = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column1 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column2 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column3 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column4 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column5 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column6 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Hoz = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.FIO = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Tetap = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.BNext = New System.Windows.Forms.Button()
        Me.BExit = New System.Windows.Forms.Button()
        Me.HozjainTableAdapter = New XLSXtoBD.SYTEVODataSetTableAdapters.HozjainTableAdapter()
        Me.UcastkiTableAdapter = New XLSXtoBD.SYTEVODataSetTableAdapters.UcastkiTableAdapter()
        Me.NumList = New System.Windows.Forms.NumericUpDown()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.NumericUc = New System.Windows.Forms.NumericUpDown()
        Me.NumericFIO = New System.Windows.Forms.NumericUpDown()
        CType(Me.DGExcel, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NumList, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NumericUc, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NumericFIO, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'DGExcel
        '
        Me.DGExcel.AllowUserToAddRows = False
        Me.DGExcel.AutoSizeRowsMode = System.Windows.Forms.DataGridViewAutoSizeRowsMode.AllCells
        DataGridViewCellStyle3.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle3.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle3.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        DataGridViewCellStyle3.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle3.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle3.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle3.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DGExcel.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle3
        Me.DGExcel.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DGExcel.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.Id, Me.Column1, Me.Column2, Me.Column3, Me.Column4, Me.Column5, Me.Column6, Me.Hoz, Me.FIO})
        DataGridViewCellStyle4.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle4.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        DataGridViewCellStyle4.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle4.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle4.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle4.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DGExcel.DefaultCellStyle = DataGridViewCellStyle4
        Me.DGExcel.Location = New System.Drawing.Point(0, 0)
        Me.DGExcel.Margin = New System.Windows.Forms.Padding(2)
        Me.DGExcel.Name = "DGExcel"
        Me.DGExcel.RowHeadersWidth = 21
        Me.DGExcel.RowTemplate.Height = 24
        Me.DGExcel.Size = New System.Drawing.Size(1003, 464)
        Me.DGExcel.TabIndex = 0
        '
        'Id
        '
        Me.Id.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
        Me.Id.HeaderText = "Id"
        Me.Id.Name = "Id"
        Me.Id.ReadOnly = True
        Me.Id.Visible = False
        Me.Id.Width = 40
        '
        'Column1
        '
        Me.Column1.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.Column1.HeaderText = "1"
        Me.Column1.Name = "Column1"
        '
        'Column2
        '
        Me.Column2.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.Column2.HeaderText = "2"
        Me.Column2.Name = "Column2"
        '
        'Column3
        '
        Me.Column3.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.Column3.HeaderText = "3"
        Me.Column3.Name = "Column3"
        '
        'Column4
        '
        Me.Column4.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.Column4.HeaderText = "4"
        Me.Column4.Name = "Column4"
        '
        'Column5
        '
        Me.Column5.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.Column5.HeaderText = "5"
        Me.Column5.Name = "Column5"
        '
        'Column6
        '
        Me.Column6.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.Column6.HeaderText = "6"
        Me.Column6.Name = "Column6"
        '
        'Hoz
        '
        Me.Hoz.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        Me.Hoz.HeaderText = "Hoz"
        Me.Hoz.Name = "Hoz"
        Me.Hoz.ReadOnly = True
        Me.Hoz.Visible = False
        '
        'FIO
        '
        Me.FIO.HeaderText = "FIO"
        Me.FIO.Name = "FIO"
        Me.FIO.Visible = False
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.2!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Underline), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.Label1.Location = New System.Drawing.Point(293, 485)
        Me.Label1.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(123, 17)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "Этапы импорта"
        '
        'Tetap
        '
        Me.Tetap.BackColor = System.Drawing.SystemColors.Menu
        Me.Tetap.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.2!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.Tetap.Location = New System.Drawing.Point(230, 508)
        Me.Tetap.Margin = New System.Windows.Forms.Padding(2)
        Me.Tetap.Multiline = True
        Me.Tetap.Name = "Tetap"
        Me.Tetap.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.Tetap.Size = New System.Drawing.Size(258, 158)
        Me.Tetap.TabIndex = 2
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.2!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.Label2.Location = New System.Drawing.Point(553, 506)
        Me.Label2.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(149, 17)
        Me.Label2.TabIndex = 5
        Me.Label2.Text = "Участок в колонке №"
        Me.Label2.Visible = False
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.2!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.Label3.Location = New System.Drawing.Point(574, 533)
        Me.Label3.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(129, 17)
        Me.Label3.TabIndex = 6
        Me.Label3.Text = "ФИО в колонке №"
        Me.Label3.Visible = False
        '
        'BNext
        '
        Me.BNext.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.2!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.BNext.Location = New System.Drawing.Point(544, 568)
        Me.BNext.Margin = New System.Windows.Forms.Padding(2)
        Me.BNext.Name = "BNext"
        Me.BNext.Size = New System.Drawing.Size(248, 28)
        Me.BNext.TabIndex = 7
        Me.BNext.Text = "Дальше"
        Me.BNext.UseVisualStyleBackColor = True
        '
        'BExit
        '
        Me.BExit.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.2!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.BExit.Location = New System.Drawing.Point(544, 631)
        Me.BExit.Margin = New System.Windows.Forms.Padding(2)
        Me.BExit.Name = "BExit"
        Me.BExit.Size = New System.Drawing.Size(248, 28)
        Me.BExit.TabIndex = 8
        Me.BExit.Text = "Отмена"
        Me.BExit.UseVisualStyleBackColor = True
        '
        'HozjainTableAdapter
        '
        Me.HozjainTableAdapter.ClearBeforeFill = True
        '
        'UcastkiTableAdapter
        '
        Me.UcastkiTableAdapter.ClearBeforeFill = True
        '
        'NumList
        '
        Me.NumList.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.NumList.Location = New System.Drawing.Point(16, 501)
        Me.NumList.Margin = New System.Windows.Forms.Padding(2)
        Me.NumList.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.NumList.Name = "NumList"
        Me.NumList.Size = New System.Drawing.Size(39, 23)
        Me.NumList.TabIndex = 9
        Me.NumList.Value = New Decimal(New Integer() {3, 0, 0, 0})
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.Label4.Location = New System.Drawing.Point(59, 503)
        Me.Label4.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(130, 17)
        Me.Label4.TabIndex = 10
        Me.Label4.Text = "Номер листа Excel"
        '
        'NumericUc
        '
        Me.NumericUc.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.2!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.NumericUc.Location = New System.Drawing.Point(727, 504)
        Me.NumericUc.Margin = New System.Windows.Forms.Padding(2)
        Me.NumericUc.Maximum = New Decimal(New Integer() {6, 0, 0, 0})
        Me.NumericUc.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.NumericUc.Name = "NumericUc"
        Me.NumericUc.Size = New System.Drawing.Size(56, 23)
        Me.NumericUc.TabIndex = 11
        Me.NumericUc.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'NumericFIO
        '
        Me.NumericFIO.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.2!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.NumericFIO.Location = New System.Drawing.Point(727, 530)
        Me.NumericFIO.Margin = New System.Windows.Forms.Padding(2)
        Me.NumericFIO.Maximum = New Decimal(New Integer() {6, 0, 0, 0})
        Me.NumericFIO.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.NumericFIO.Name = "NumericFIO"
        Me.NumericFIO.Size = New System.Drawing.Size(56, 23)
        Me.NumericFIO.TabIndex = 12
        Me.NumericFIO.Value = New Decimal(New Integer() {2, 0, 0, 0})
        '
        'Form1
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoScroll = True
        Me.ClientSize = New System.Drawing.Size(1048, 744)
        Me.Controls.Add(Me.NumericFIO)
        Me.Controls.Add(Me.NumericUc)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.NumList)
        Me.Controls.Add(Me.BExit)
        Me.Controls.Add(Me.BNext)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Tetap)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.DGExcel)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Margin = New System.Windows.Forms.Padding(2)
        Me.Name = "Form1"
        Me.Text = "Ввод данных из файла Excel"
        CType(Me.DGExcel, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NumList, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NumericUc, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NumericFIO, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents DGExcel As DataGridView
    Friend WithEvents Label1 As Label
    Friend WithEvents Tetap As TextBox
    Friend WithEvents Label2 As Label
    Friend WithEvents Label3 As Label
    Friend WithEvents BNext As Button
    Friend WithEvents BExit As Button
    Friend WithEvents HozjainTableAdapter As SYTEVODataSetTableAdapters.HozjainTableAdapter
    Friend WithEvents UcastkiTableAdapter As SYTEVODataSetTableAdapters.UcastkiTableAdapter
    Friend WithEvents NumList As NumericUpDown
    Friend WithEvents Label4 As Label
    Friend WithEvents Id As DataGridViewTextBoxColumn
    Friend WithEvents Column1 As DataGridViewTextBoxColumn
    Friend WithEvents Column2 As DataGridViewTextBoxColumn
    Friend WithEvents Column3 As DataGridViewTextBoxColumn
    Friend WithEvents Column4 As DataGridViewTextBoxColumn
    Friend WithEvents Column5 As DataGridViewTextBoxColumn
    Friend WithEvents Column6 As DataGridViewTextBoxColumn
    Friend WithEvents Hoz As DataGridViewTextBoxColumn
    Friend WithEvents FIO As DataGridViewTextBoxColumn
    Friend WithEvents NumericUc As NumericUpDown
    Friend WithEvents NumericFIO As NumericUpDown
End Class
