<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Frm売掛請求
    Inherits System.Windows.Forms.Form

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Windows フォーム デザイナーで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim DataGridViewCellStyle11 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle12 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle16 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle13 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle14 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle15 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle10 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle9 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle6 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle7 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.dgv1 = New System.Windows.Forms.DataGridView()
        Me.請求番号 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.得意先 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.得意先名称 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.前残高 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.入金金額 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.返品額 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.お買上金額 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.繰越残高 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.CntFP = New cntFkeyPanel.cntFkeyPanel()
        Me.CntHP = New cntHaedPanel.cntHeadPanel()
        Me.lbl店舗NmTo = New System.Windows.Forms.Label()
        Me.lbl店舗NmFrom = New System.Windows.Forms.Label()
        Me.txt店舗To = New NnsTextBox.NnsTextBox()
        Me.lbl店舗から = New System.Windows.Forms.Label()
        Me.txt店舗From = New NnsTextBox.NnsTextBox()
        Me.lbl店舗 = New System.Windows.Forms.Label()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.lbl明細 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.txt基準日To = New NnsTextBox.NnsTextBox()
        Me.lbl仕入To = New System.Windows.Forms.Label()
        Me.lbl仕入 = New System.Windows.Forms.Label()
        Me.lbl仕入from = New System.Windows.Forms.Label()
        Me.txt仕入From = New NnsTextBox.NnsTextBox()
        Me.txt仕入To = New NnsTextBox.NnsTextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.lbl基準日 = New System.Windows.Forms.Label()
        Me.txt基準日From = New NnsTextBox.NnsTextBox()
        Me.lbl締日 = New System.Windows.Forms.Label()
        Me.txt締日 = New NnsTextBox.NnsTextBox()
        CType(Me.dgv1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'dgv1
        '
        Me.dgv1.AllowUserToAddRows = False
        Me.dgv1.AllowUserToDeleteRows = False
        Me.dgv1.AllowUserToResizeColumns = False
        Me.dgv1.AllowUserToResizeRows = False
        Me.dgv1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        DataGridViewCellStyle11.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle11.BackColor = System.Drawing.Color.Blue
        DataGridViewCellStyle11.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        DataGridViewCellStyle11.ForeColor = System.Drawing.SystemColors.Info
        DataGridViewCellStyle11.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle11.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle11.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dgv1.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle11
        Me.dgv1.ColumnHeadersHeight = 25
        Me.dgv1.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.DisableResizing
        Me.dgv1.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.請求番号, Me.得意先, Me.得意先名称, Me.前残高, Me.入金金額, Me.返品額, Me.お買上金額, Me.繰越残高})
        Me.dgv1.Location = New System.Drawing.Point(4, 200)
        Me.dgv1.MultiSelect = False
        Me.dgv1.Name = "dgv1"
        Me.dgv1.ReadOnly = True
        Me.dgv1.RowHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.None
        DataGridViewCellStyle12.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle12.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle12.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        DataGridViewCellStyle12.ForeColor = System.Drawing.SystemColors.InfoText
        DataGridViewCellStyle12.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle12.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle12.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dgv1.RowHeadersDefaultCellStyle = DataGridViewCellStyle12
        Me.dgv1.RowHeadersVisible = False
        Me.dgv1.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.dgv1.RowTemplate.Height = 21
        Me.dgv1.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgv1.Size = New System.Drawing.Size(1004, 384)
        Me.dgv1.TabIndex = 0
        '
        '請求番号
        '
        Me.請求番号.DataPropertyName = "SEIKYSEQ"
        DataGridViewCellStyle16.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        Me.請求番号.DefaultCellStyle = DataGridViewCellStyle16
        Me.請求番号.HeaderText = "請求番号"
        Me.請求番号.MinimumWidth = 2
        Me.請求番号.Name = "請求番号"
        Me.請求番号.ReadOnly = True
        Me.請求番号.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.請求番号.Visible = False
        Me.請求番号.Width = 2
        '
        '得意先
        '
        Me.得意先.DataPropertyName = "KYAKUCD"
        DataGridViewCellStyle13.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        Me.得意先.DefaultCellStyle = DataGridViewCellStyle13
        Me.得意先.HeaderText = "得意先*"
        Me.得意先.Name = "得意先"
        Me.得意先.ReadOnly = True
        Me.得意先.Width = 85
        '
        '得意先名称
        '
        Me.得意先名称.DataPropertyName = "KYAKUNM"
        DataGridViewCellStyle14.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        Me.得意先名称.DefaultCellStyle = DataGridViewCellStyle14
        Me.得意先名称.HeaderText = "得意先名称*"
        Me.得意先名称.Name = "得意先名称"
        Me.得意先名称.ReadOnly = True
        Me.得意先名称.Width = 296
        '
        '前残高
        '
        Me.前残高.DataPropertyName = "ZENZAN"
        DataGridViewCellStyle15.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle15.Format = "###,###,###,##0"
        Me.前残高.DefaultCellStyle = DataGridViewCellStyle15
        Me.前残高.HeaderText = "前回繰越額*"
        Me.前残高.Name = "前残高"
        Me.前残高.ReadOnly = True
        Me.前残高.Width = 120
        '
        '入金金額
        '
        Me.入金金額.DataPropertyName = "NYU"
        DataGridViewCellStyle10.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle10.Format = "###,###,###,##0"
        DataGridViewCellStyle10.NullValue = Nothing
        Me.入金金額.DefaultCellStyle = DataGridViewCellStyle10
        Me.入金金額.HeaderText = "ご入金金額*"
        Me.入金金額.Name = "入金金額"
        Me.入金金額.ReadOnly = True
        Me.入金金額.Width = 120
        '
        '返品額
        '
        Me.返品額.DataPropertyName = "KURI"
        DataGridViewCellStyle9.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle9.Format = "###,###,###,##0"
        Me.返品額.DefaultCellStyle = DataGridViewCellStyle9
        Me.返品額.HeaderText = "繰越金額*"
        Me.返品額.Name = "返品額"
        Me.返品額.ReadOnly = True
        Me.返品額.Width = 120
        '
        'お買上金額
        '
        Me.お買上金額.DataPropertyName = "URI"
        DataGridViewCellStyle6.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle6.Format = "###,###,##0"
        Me.お買上金額.DefaultCellStyle = DataGridViewCellStyle6
        Me.お買上金額.HeaderText = "お買上金額*"
        Me.お買上金額.Name = "お買上金額"
        Me.お買上金額.ReadOnly = True
        Me.お買上金額.Width = 120
        '
        '繰越残高
        '
        Me.繰越残高.DataPropertyName = "ZAN"
        DataGridViewCellStyle7.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle7.Format = "###,###,###,##0"
        Me.繰越残高.DefaultCellStyle = DataGridViewCellStyle7
        Me.繰越残高.HeaderText = "今回請求額*"
        Me.繰越残高.Name = "繰越残高"
        Me.繰越残高.ReadOnly = True
        Me.繰越残高.Width = 120
        '
        'CntFP
        '
        Me.CntFP.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.CntFP.Location = New System.Drawing.Point(0, 596)
        Me.CntFP.Name = "CntFP"
        Me.CntFP.Size = New System.Drawing.Size(1012, 100)
        Me.CntFP.TabIndex = 4
        Me.CntFP.TabStop = False
        '
        'CntHP
        '
        Me.CntHP.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.CntHP.Location = New System.Drawing.Point(0, 0)
        Me.CntHP.Name = "CntHP"
        Me.CntHP.Size = New System.Drawing.Size(1012, 96)
        Me.CntHP.TabIndex = 3
        Me.CntHP.TabStop = False
        '
        'lbl店舗NmTo
        '
        Me.lbl店舗NmTo.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.lbl店舗NmTo.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lbl店舗NmTo.Location = New System.Drawing.Point(396, 20)
        Me.lbl店舗NmTo.Name = "lbl店舗NmTo"
        Me.lbl店舗NmTo.Size = New System.Drawing.Size(120, 20)
        Me.lbl店舗NmTo.TabIndex = 15
        Me.lbl店舗NmTo.Text = "対象年月 :"
        Me.lbl店舗NmTo.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lbl店舗NmFrom
        '
        Me.lbl店舗NmFrom.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.lbl店舗NmFrom.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lbl店舗NmFrom.Location = New System.Drawing.Point(180, 20)
        Me.lbl店舗NmFrom.Name = "lbl店舗NmFrom"
        Me.lbl店舗NmFrom.Size = New System.Drawing.Size(120, 20)
        Me.lbl店舗NmFrom.TabIndex = 14
        Me.lbl店舗NmFrom.Text = "対象年月 :"
        Me.lbl店舗NmFrom.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txt店舗To
        '
        Me.txt店舗To.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txt店舗To.Location = New System.Drawing.Point(324, 18)
        Me.txt店舗To.Name = "txt店舗To"
        Me.txt店舗To.NnsCharMode = NnsTextBox.NnsTextBox.CHAR_MODE.全て
        Me.txt店舗To.NnsDecimal = 0
        Me.txt店舗To.NnsDefault = ""
        Me.txt店舗To.NnsErrValue = False
        Me.txt店舗To.NnsExitCheck = True
        Me.txt店舗To.NnsFormat = ""
        Me.txt店舗To.NnsMaxByte = 32767
        Me.txt店舗To.NnsMaxValue = New Decimal(New Integer() {99999999, 0, 0, 0})
        Me.txt店舗To.NnsMinValue = New Decimal(New Integer() {0, 0, 0, 0})
        Me.txt店舗To.NnsMode = NnsTextBox.NnsTextBox.USE_MODE.全角
        Me.txt店舗To.NnsMsg = ""
        Me.txt店舗To.NnsNextFocus = True
        Me.txt店舗To.NnsOnlyChar = ""
        Me.txt店舗To.NnsSelAll = True
        Me.txt店舗To.Nnsﾏｲﾅｽ = False
        Me.txt店舗To.ReadOnly = True
        Me.txt店舗To.Size = New System.Drawing.Size(72, 22)
        Me.txt店舗To.TabIndex = 13
        Me.txt店舗To.TabStop = False
        Me.txt店舗To.Text = "2007/04"
        Me.txt店舗To.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lbl店舗から
        '
        Me.lbl店舗から.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lbl店舗から.Location = New System.Drawing.Point(300, 20)
        Me.lbl店舗から.Name = "lbl店舗から"
        Me.lbl店舗から.Size = New System.Drawing.Size(24, 20)
        Me.lbl店舗から.TabIndex = 12
        Me.lbl店舗から.Text = "～"
        Me.lbl店舗から.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txt店舗From
        '
        Me.txt店舗From.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txt店舗From.Location = New System.Drawing.Point(108, 18)
        Me.txt店舗From.Name = "txt店舗From"
        Me.txt店舗From.NnsCharMode = NnsTextBox.NnsTextBox.CHAR_MODE.全て
        Me.txt店舗From.NnsDecimal = 0
        Me.txt店舗From.NnsDefault = ""
        Me.txt店舗From.NnsErrValue = False
        Me.txt店舗From.NnsExitCheck = True
        Me.txt店舗From.NnsFormat = ""
        Me.txt店舗From.NnsMaxByte = 32767
        Me.txt店舗From.NnsMaxValue = New Decimal(New Integer() {99999999, 0, 0, 0})
        Me.txt店舗From.NnsMinValue = New Decimal(New Integer() {0, 0, 0, 0})
        Me.txt店舗From.NnsMode = NnsTextBox.NnsTextBox.USE_MODE.全角
        Me.txt店舗From.NnsMsg = ""
        Me.txt店舗From.NnsNextFocus = True
        Me.txt店舗From.NnsOnlyChar = ""
        Me.txt店舗From.NnsSelAll = True
        Me.txt店舗From.Nnsﾏｲﾅｽ = False
        Me.txt店舗From.ReadOnly = True
        Me.txt店舗From.Size = New System.Drawing.Size(72, 22)
        Me.txt店舗From.TabIndex = 11
        Me.txt店舗From.TabStop = False
        Me.txt店舗From.Text = "2007/04"
        Me.txt店舗From.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lbl店舗
        '
        Me.lbl店舗.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lbl店舗.Location = New System.Drawing.Point(20, 18)
        Me.lbl店舗.Name = "lbl店舗"
        Me.lbl店舗.Size = New System.Drawing.Size(88, 20)
        Me.lbl店舗.TabIndex = 10
        Me.lbl店舗.Text = "店舗 :"
        Me.lbl店舗.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.lbl明細)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Controls.Add(Me.txt基準日To)
        Me.GroupBox1.Controls.Add(Me.lbl仕入To)
        Me.GroupBox1.Controls.Add(Me.lbl仕入)
        Me.GroupBox1.Controls.Add(Me.lbl仕入from)
        Me.GroupBox1.Controls.Add(Me.txt仕入From)
        Me.GroupBox1.Controls.Add(Me.txt仕入To)
        Me.GroupBox1.Controls.Add(Me.Label4)
        Me.GroupBox1.Controls.Add(Me.lbl基準日)
        Me.GroupBox1.Controls.Add(Me.txt基準日From)
        Me.GroupBox1.Controls.Add(Me.lbl締日)
        Me.GroupBox1.Controls.Add(Me.txt締日)
        Me.GroupBox1.Controls.Add(Me.lbl店舗NmTo)
        Me.GroupBox1.Controls.Add(Me.lbl店舗)
        Me.GroupBox1.Controls.Add(Me.lbl店舗NmFrom)
        Me.GroupBox1.Controls.Add(Me.txt店舗From)
        Me.GroupBox1.Controls.Add(Me.txt店舗To)
        Me.GroupBox1.Controls.Add(Me.lbl店舗から)
        Me.GroupBox1.Location = New System.Drawing.Point(0, 100)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(1008, 96)
        Me.GroupBox1.TabIndex = 16
        Me.GroupBox1.TabStop = False
        '
        'lbl明細
        '
        Me.lbl明細.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.lbl明細.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lbl明細.Location = New System.Drawing.Point(604, 20)
        Me.lbl明細.Name = "lbl明細"
        Me.lbl明細.Size = New System.Drawing.Size(128, 20)
        Me.lbl明細.TabIndex = 28
        Me.lbl明細.Text = "12345678901234567890"
        Me.lbl明細.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label1.Location = New System.Drawing.Point(368, 48)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(24, 20)
        Me.Label1.TabIndex = 27
        Me.Label1.Text = "～"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txt基準日To
        '
        Me.txt基準日To.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txt基準日To.Location = New System.Drawing.Point(392, 48)
        Me.txt基準日To.Name = "txt基準日To"
        Me.txt基準日To.NnsCharMode = NnsTextBox.NnsTextBox.CHAR_MODE.全て
        Me.txt基準日To.NnsDecimal = 0
        Me.txt基準日To.NnsDefault = ""
        Me.txt基準日To.NnsErrValue = False
        Me.txt基準日To.NnsExitCheck = True
        Me.txt基準日To.NnsFormat = ""
        Me.txt基準日To.NnsMaxByte = 32767
        Me.txt基準日To.NnsMaxValue = New Decimal(New Integer() {99999999, 0, 0, 0})
        Me.txt基準日To.NnsMinValue = New Decimal(New Integer() {0, 0, 0, 0})
        Me.txt基準日To.NnsMode = NnsTextBox.NnsTextBox.USE_MODE.全角
        Me.txt基準日To.NnsMsg = ""
        Me.txt基準日To.NnsNextFocus = True
        Me.txt基準日To.NnsOnlyChar = ""
        Me.txt基準日To.NnsSelAll = True
        Me.txt基準日To.Nnsﾏｲﾅｽ = False
        Me.txt基準日To.ReadOnly = True
        Me.txt基準日To.Size = New System.Drawing.Size(124, 22)
        Me.txt基準日To.TabIndex = 26
        Me.txt基準日To.TabStop = False
        Me.txt基準日To.Text = "2007/06/30"
        Me.txt基準日To.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'lbl仕入To
        '
        Me.lbl仕入To.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.lbl仕入To.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lbl仕入To.Location = New System.Drawing.Point(816, 68)
        Me.lbl仕入To.Name = "lbl仕入To"
        Me.lbl仕入To.Size = New System.Drawing.Size(188, 20)
        Me.lbl仕入To.TabIndex = 25
        Me.lbl仕入To.Text = "対象年月 :"
        Me.lbl仕入To.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lbl仕入
        '
        Me.lbl仕入.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lbl仕入.Location = New System.Drawing.Point(516, 46)
        Me.lbl仕入.Name = "lbl仕入"
        Me.lbl仕入.Size = New System.Drawing.Size(88, 20)
        Me.lbl仕入.TabIndex = 20
        Me.lbl仕入.Text = "得意先 :"
        Me.lbl仕入.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lbl仕入from
        '
        Me.lbl仕入from.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.lbl仕入from.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lbl仕入from.Location = New System.Drawing.Point(604, 68)
        Me.lbl仕入from.Name = "lbl仕入from"
        Me.lbl仕入from.Size = New System.Drawing.Size(188, 20)
        Me.lbl仕入from.TabIndex = 24
        Me.lbl仕入from.Text = "12345678901234567890"
        Me.lbl仕入from.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txt仕入From
        '
        Me.txt仕入From.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txt仕入From.Location = New System.Drawing.Point(604, 44)
        Me.txt仕入From.Name = "txt仕入From"
        Me.txt仕入From.NnsCharMode = NnsTextBox.NnsTextBox.CHAR_MODE.全て
        Me.txt仕入From.NnsDecimal = 0
        Me.txt仕入From.NnsDefault = ""
        Me.txt仕入From.NnsErrValue = False
        Me.txt仕入From.NnsExitCheck = True
        Me.txt仕入From.NnsFormat = ""
        Me.txt仕入From.NnsMaxByte = 32767
        Me.txt仕入From.NnsMaxValue = New Decimal(New Integer() {99999999, 0, 0, 0})
        Me.txt仕入From.NnsMinValue = New Decimal(New Integer() {0, 0, 0, 0})
        Me.txt仕入From.NnsMode = NnsTextBox.NnsTextBox.USE_MODE.全角
        Me.txt仕入From.NnsMsg = ""
        Me.txt仕入From.NnsNextFocus = True
        Me.txt仕入From.NnsOnlyChar = ""
        Me.txt仕入From.NnsSelAll = True
        Me.txt仕入From.Nnsﾏｲﾅｽ = False
        Me.txt仕入From.ReadOnly = True
        Me.txt仕入From.Size = New System.Drawing.Size(128, 22)
        Me.txt仕入From.TabIndex = 21
        Me.txt仕入From.TabStop = False
        Me.txt仕入From.Text = "1234567890123"
        Me.txt仕入From.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txt仕入To
        '
        Me.txt仕入To.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txt仕入To.Location = New System.Drawing.Point(816, 44)
        Me.txt仕入To.Name = "txt仕入To"
        Me.txt仕入To.NnsCharMode = NnsTextBox.NnsTextBox.CHAR_MODE.全て
        Me.txt仕入To.NnsDecimal = 0
        Me.txt仕入To.NnsDefault = ""
        Me.txt仕入To.NnsErrValue = False
        Me.txt仕入To.NnsExitCheck = True
        Me.txt仕入To.NnsFormat = ""
        Me.txt仕入To.NnsMaxByte = 32767
        Me.txt仕入To.NnsMaxValue = New Decimal(New Integer() {99999999, 0, 0, 0})
        Me.txt仕入To.NnsMinValue = New Decimal(New Integer() {0, 0, 0, 0})
        Me.txt仕入To.NnsMode = NnsTextBox.NnsTextBox.USE_MODE.全角
        Me.txt仕入To.NnsMsg = ""
        Me.txt仕入To.NnsNextFocus = True
        Me.txt仕入To.NnsOnlyChar = ""
        Me.txt仕入To.NnsSelAll = True
        Me.txt仕入To.Nnsﾏｲﾅｽ = False
        Me.txt仕入To.ReadOnly = True
        Me.txt仕入To.Size = New System.Drawing.Size(128, 22)
        Me.txt仕入To.TabIndex = 23
        Me.txt仕入To.TabStop = False
        Me.txt仕入To.Text = "2007/04"
        Me.txt仕入To.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label4
        '
        Me.Label4.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label4.Location = New System.Drawing.Point(792, 44)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(24, 20)
        Me.Label4.TabIndex = 22
        Me.Label4.Text = "～"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lbl基準日
        '
        Me.lbl基準日.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lbl基準日.Location = New System.Drawing.Point(152, 52)
        Me.lbl基準日.Name = "lbl基準日"
        Me.lbl基準日.Size = New System.Drawing.Size(88, 20)
        Me.lbl基準日.TabIndex = 18
        Me.lbl基準日.Text = "基準日 :"
        Me.lbl基準日.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txt基準日From
        '
        Me.txt基準日From.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txt基準日From.Location = New System.Drawing.Point(240, 48)
        Me.txt基準日From.Name = "txt基準日From"
        Me.txt基準日From.NnsCharMode = NnsTextBox.NnsTextBox.CHAR_MODE.全て
        Me.txt基準日From.NnsDecimal = 0
        Me.txt基準日From.NnsDefault = ""
        Me.txt基準日From.NnsErrValue = False
        Me.txt基準日From.NnsExitCheck = True
        Me.txt基準日From.NnsFormat = ""
        Me.txt基準日From.NnsMaxByte = 32767
        Me.txt基準日From.NnsMaxValue = New Decimal(New Integer() {99999999, 0, 0, 0})
        Me.txt基準日From.NnsMinValue = New Decimal(New Integer() {0, 0, 0, 0})
        Me.txt基準日From.NnsMode = NnsTextBox.NnsTextBox.USE_MODE.全角
        Me.txt基準日From.NnsMsg = ""
        Me.txt基準日From.NnsNextFocus = True
        Me.txt基準日From.NnsOnlyChar = ""
        Me.txt基準日From.NnsSelAll = True
        Me.txt基準日From.Nnsﾏｲﾅｽ = False
        Me.txt基準日From.ReadOnly = True
        Me.txt基準日From.Size = New System.Drawing.Size(124, 22)
        Me.txt基準日From.TabIndex = 19
        Me.txt基準日From.TabStop = False
        Me.txt基準日From.Text = "2007/04"
        Me.txt基準日From.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'lbl締日
        '
        Me.lbl締日.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lbl締日.Location = New System.Drawing.Point(20, 52)
        Me.lbl締日.Name = "lbl締日"
        Me.lbl締日.Size = New System.Drawing.Size(88, 20)
        Me.lbl締日.TabIndex = 16
        Me.lbl締日.Text = "締日 :"
        Me.lbl締日.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txt締日
        '
        Me.txt締日.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txt締日.Location = New System.Drawing.Point(108, 48)
        Me.txt締日.Name = "txt締日"
        Me.txt締日.NnsCharMode = NnsTextBox.NnsTextBox.CHAR_MODE.全て
        Me.txt締日.NnsDecimal = 0
        Me.txt締日.NnsDefault = ""
        Me.txt締日.NnsErrValue = False
        Me.txt締日.NnsExitCheck = True
        Me.txt締日.NnsFormat = ""
        Me.txt締日.NnsMaxByte = 32767
        Me.txt締日.NnsMaxValue = New Decimal(New Integer() {99999999, 0, 0, 0})
        Me.txt締日.NnsMinValue = New Decimal(New Integer() {0, 0, 0, 0})
        Me.txt締日.NnsMode = NnsTextBox.NnsTextBox.USE_MODE.全角
        Me.txt締日.NnsMsg = ""
        Me.txt締日.NnsNextFocus = True
        Me.txt締日.NnsOnlyChar = ""
        Me.txt締日.NnsSelAll = True
        Me.txt締日.Nnsﾏｲﾅｽ = False
        Me.txt締日.ReadOnly = True
        Me.txt締日.Size = New System.Drawing.Size(36, 22)
        Me.txt締日.TabIndex = 17
        Me.txt締日.TabStop = False
        Me.txt締日.Text = "2007/04"
        Me.txt締日.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Frm売掛請求
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1012, 694)
        Me.ControlBox = False
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.CntFP)
        Me.Controls.Add(Me.CntHP)
        Me.Controls.Add(Me.dgv1)
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "Frm売掛請求"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Frm売掛請求"
        CType(Me.dgv1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents CntFP As cntFkeyPanel.cntFkeyPanel
    Public WithEvents CntHP As cntHaedPanel.cntHeadPanel
    Friend WithEvents lbl店舗NmTo As System.Windows.Forms.Label
    Friend WithEvents lbl店舗NmFrom As System.Windows.Forms.Label
    Friend WithEvents txt店舗To As NnsTextBox.NnsTextBox
    Friend WithEvents lbl店舗から As System.Windows.Forms.Label
    Friend WithEvents txt店舗From As NnsTextBox.NnsTextBox
    Friend WithEvents lbl店舗 As System.Windows.Forms.Label
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents lbl締日 As System.Windows.Forms.Label
    Friend WithEvents txt締日 As NnsTextBox.NnsTextBox
    Friend WithEvents lbl基準日 As System.Windows.Forms.Label
    Friend WithEvents txt基準日From As NnsTextBox.NnsTextBox
    Friend WithEvents lbl仕入To As System.Windows.Forms.Label
    Friend WithEvents lbl仕入 As System.Windows.Forms.Label
    Friend WithEvents lbl仕入from As System.Windows.Forms.Label
    Friend WithEvents txt仕入From As NnsTextBox.NnsTextBox
    Friend WithEvents txt仕入To As NnsTextBox.NnsTextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txt基準日To As NnsTextBox.NnsTextBox
    Friend WithEvents lbl明細 As System.Windows.Forms.Label
    Public WithEvents dgv1 As System.Windows.Forms.DataGridView
    Friend WithEvents 請求番号 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents 得意先 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents 得意先名称 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents 前残高 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents 入金金額 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents 返品額 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents お買上金額 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents 繰越残高 As System.Windows.Forms.DataGridViewTextBoxColumn
End Class
