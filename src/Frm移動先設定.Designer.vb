<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Frm移動先設定
    Inherits System.Windows.Forms.Form

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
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

    'Windows フォーム デザイナーで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim DataGridViewCellStyle9 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle7 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle8 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle10 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle11 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.dgv移動先店舗 = New System.Windows.Forms.DataGridView()
        Me.移動先店舗名 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.移動先店舗CD = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.個数 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.pnlFoot = New System.Windows.Forms.Panel()
        Me.cmdSearch = New System.Windows.Forms.Button()
        Me.lblSearch = New System.Windows.Forms.Label()
        Me.cmdExec = New System.Windows.Forms.Button()
        Me.lblExec = New System.Windows.Forms.Label()
        Me.cmdCancel = New System.Windows.Forms.Button()
        Me.lblCancel = New System.Windows.Forms.Label()
        Me.cmdExit = New System.Windows.Forms.Button()
        Me.lblExit = New System.Windows.Forms.Label()
        Me.pnlHead = New System.Windows.Forms.Panel()
        Me.lblサイズ = New System.Windows.Forms.Label()
        Me.lblカラー = New System.Windows.Forms.Label()
        Me.txt移動先合計 = New NnsTextBox.NnsTextBox()
        Me.txt移動元在庫 = New NnsTextBox.NnsTextBox()
        Me.txt移動元店舗 = New NnsTextBox.NnsTextBox()
        Me.lbl移動先合計 = New System.Windows.Forms.Label()
        Me.lbl移動元在庫 = New System.Windows.Forms.Label()
        Me.lbl移動元店舗名 = New System.Windows.Forms.Label()
        Me.lbl移動元店舗 = New System.Windows.Forms.Label()
        Me.lblTITLE = New System.Windows.Forms.Label()
        CType(Me.dgv移動先店舗, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlFoot.SuspendLayout()
        Me.pnlHead.SuspendLayout()
        Me.SuspendLayout()
        '
        'dgv移動先店舗
        '
        Me.dgv移動先店舗.AllowDrop = True
        Me.dgv移動先店舗.AllowUserToAddRows = False
        Me.dgv移動先店舗.AllowUserToDeleteRows = False
        DataGridViewCellStyle9.BackColor = System.Drawing.Color.LightCyan
        Me.dgv移動先店舗.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle9
        DataGridViewCellStyle7.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle7.BackColor = System.Drawing.Color.RoyalBlue
        DataGridViewCellStyle7.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        DataGridViewCellStyle7.ForeColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle7.Format = "#,##0"
        DataGridViewCellStyle7.NullValue = "0"
        DataGridViewCellStyle7.SelectionBackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle7.SelectionForeColor = System.Drawing.Color.RoyalBlue
        DataGridViewCellStyle7.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dgv移動先店舗.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle7
        Me.dgv移動先店舗.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgv移動先店舗.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.移動先店舗名, Me.移動先店舗CD, Me.個数})
        Me.dgv移動先店舗.ImeMode = System.Windows.Forms.ImeMode.Close
        Me.dgv移動先店舗.Location = New System.Drawing.Point(7, 105)
        Me.dgv移動先店舗.Name = "dgv移動先店舗"
        Me.dgv移動先店舗.RowHeadersVisible = False
        Me.dgv移動先店舗.RowTemplate.DefaultCellStyle.Format = "N0"
        Me.dgv移動先店舗.RowTemplate.DefaultCellStyle.NullValue = "0"
        Me.dgv移動先店舗.RowTemplate.Height = 21
        Me.dgv移動先店舗.Size = New System.Drawing.Size(413, 273)
        Me.dgv移動先店舗.TabIndex = 7
        '
        '移動先店舗名
        '
        DataGridViewCellStyle8.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle8.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.移動先店舗名.DefaultCellStyle = DataGridViewCellStyle8
        Me.移動先店舗名.HeaderText = "移動先店舗名"
        Me.移動先店舗名.Name = "移動先店舗名"
        Me.移動先店舗名.ReadOnly = True
        Me.移動先店舗名.Width = 200
        '
        '移動先店舗CD
        '
        DataGridViewCellStyle10.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle10.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        DataGridViewCellStyle10.Format = "N0"
        DataGridViewCellStyle10.NullValue = "0"
        Me.移動先店舗CD.DefaultCellStyle = DataGridViewCellStyle10
        Me.移動先店舗CD.HeaderText = "店舗コード"
        Me.移動先店舗CD.Name = "移動先店舗CD"
        Me.移動先店舗CD.ReadOnly = True
        '
        '個数
        '
        DataGridViewCellStyle11.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle11.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        DataGridViewCellStyle11.Format = "N0"
        DataGridViewCellStyle11.NullValue = "0"
        Me.個数.DefaultCellStyle = DataGridViewCellStyle11
        Me.個数.HeaderText = "個数"
        Me.個数.Name = "個数"
        Me.個数.Width = 93
        '
        'pnlFoot
        '
        Me.pnlFoot.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.pnlFoot.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.pnlFoot.Controls.Add(Me.cmdSearch)
        Me.pnlFoot.Controls.Add(Me.lblSearch)
        Me.pnlFoot.Controls.Add(Me.cmdExec)
        Me.pnlFoot.Controls.Add(Me.lblExec)
        Me.pnlFoot.Controls.Add(Me.cmdCancel)
        Me.pnlFoot.Controls.Add(Me.lblCancel)
        Me.pnlFoot.Controls.Add(Me.cmdExit)
        Me.pnlFoot.Controls.Add(Me.lblExit)
        Me.pnlFoot.Location = New System.Drawing.Point(7, 384)
        Me.pnlFoot.Name = "pnlFoot"
        Me.pnlFoot.Size = New System.Drawing.Size(413, 60)
        Me.pnlFoot.TabIndex = 83
        '
        'cmdSearch
        '
        Me.cmdSearch.BackColor = System.Drawing.Color.LightGreen
        Me.cmdSearch.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.cmdSearch.ForeColor = System.Drawing.Color.Black
        Me.cmdSearch.Location = New System.Drawing.Point(232, 24)
        Me.cmdSearch.Name = "cmdSearch"
        Me.cmdSearch.Size = New System.Drawing.Size(80, 30)
        Me.cmdSearch.TabIndex = 11
        Me.cmdSearch.TabStop = False
        Me.cmdSearch.Tag = "1"
        Me.cmdSearch.Text = "検索"
        Me.cmdSearch.UseVisualStyleBackColor = False
        Me.cmdSearch.Visible = False
        '
        'lblSearch
        '
        Me.lblSearch.AccessibleRole = System.Windows.Forms.AccessibleRole.TitleBar
        Me.lblSearch.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.lblSearch.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblSearch.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblSearch.Location = New System.Drawing.Point(232, 8)
        Me.lblSearch.Name = "lblSearch"
        Me.lblSearch.Size = New System.Drawing.Size(78, 16)
        Me.lblSearch.TabIndex = 12
        Me.lblSearch.Text = "F11"
        Me.lblSearch.Visible = False
        '
        'cmdExec
        '
        Me.cmdExec.BackColor = System.Drawing.Color.WhiteSmoke
        Me.cmdExec.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.cmdExec.ForeColor = System.Drawing.Color.DarkGreen
        Me.cmdExec.Location = New System.Drawing.Point(324, 24)
        Me.cmdExec.Name = "cmdExec"
        Me.cmdExec.Size = New System.Drawing.Size(80, 30)
        Me.cmdExec.TabIndex = 9
        Me.cmdExec.TabStop = False
        Me.cmdExec.Tag = "1"
        Me.cmdExec.Text = "実行"
        Me.cmdExec.UseVisualStyleBackColor = False
        '
        'lblExec
        '
        Me.lblExec.AccessibleRole = System.Windows.Forms.AccessibleRole.TitleBar
        Me.lblExec.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.lblExec.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblExec.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblExec.Location = New System.Drawing.Point(324, 8)
        Me.lblExec.Name = "lblExec"
        Me.lblExec.Size = New System.Drawing.Size(78, 16)
        Me.lblExec.TabIndex = 10
        Me.lblExec.Text = "F12"
        '
        'cmdCancel
        '
        Me.cmdCancel.BackColor = System.Drawing.Color.LightPink
        Me.cmdCancel.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.cmdCancel.ForeColor = System.Drawing.Color.Red
        Me.cmdCancel.Location = New System.Drawing.Point(92, 24)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Size = New System.Drawing.Size(80, 30)
        Me.cmdCancel.TabIndex = 7
        Me.cmdCancel.TabStop = False
        Me.cmdCancel.Tag = "1"
        Me.cmdCancel.Text = "中止"
        Me.cmdCancel.UseVisualStyleBackColor = False
        '
        'lblCancel
        '
        Me.lblCancel.AccessibleRole = System.Windows.Forms.AccessibleRole.TitleBar
        Me.lblCancel.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.lblCancel.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblCancel.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblCancel.Location = New System.Drawing.Point(92, 8)
        Me.lblCancel.Name = "lblCancel"
        Me.lblCancel.Size = New System.Drawing.Size(78, 16)
        Me.lblCancel.TabIndex = 8
        Me.lblCancel.Text = "F3"
        '
        'cmdExit
        '
        Me.cmdExit.BackColor = System.Drawing.Color.LightCoral
        Me.cmdExit.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.cmdExit.ForeColor = System.Drawing.Color.Black
        Me.cmdExit.Location = New System.Drawing.Point(4, 24)
        Me.cmdExit.Name = "cmdExit"
        Me.cmdExit.Size = New System.Drawing.Size(80, 30)
        Me.cmdExit.TabIndex = 5
        Me.cmdExit.TabStop = False
        Me.cmdExit.Tag = "1"
        Me.cmdExit.Text = "戻る"
        Me.cmdExit.UseVisualStyleBackColor = False
        '
        'lblExit
        '
        Me.lblExit.AccessibleRole = System.Windows.Forms.AccessibleRole.TitleBar
        Me.lblExit.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.lblExit.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblExit.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblExit.Location = New System.Drawing.Point(4, 8)
        Me.lblExit.Name = "lblExit"
        Me.lblExit.Size = New System.Drawing.Size(78, 16)
        Me.lblExit.TabIndex = 6
        Me.lblExit.Text = "F1"
        '
        'pnlHead
        '
        Me.pnlHead.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.pnlHead.Controls.Add(Me.lblサイズ)
        Me.pnlHead.Controls.Add(Me.lblカラー)
        Me.pnlHead.Controls.Add(Me.txt移動先合計)
        Me.pnlHead.Controls.Add(Me.txt移動元在庫)
        Me.pnlHead.Controls.Add(Me.txt移動元店舗)
        Me.pnlHead.Controls.Add(Me.lbl移動先合計)
        Me.pnlHead.Controls.Add(Me.lbl移動元在庫)
        Me.pnlHead.Controls.Add(Me.lbl移動元店舗名)
        Me.pnlHead.Controls.Add(Me.lbl移動元店舗)
        Me.pnlHead.Location = New System.Drawing.Point(7, 38)
        Me.pnlHead.Name = "pnlHead"
        Me.pnlHead.Size = New System.Drawing.Size(413, 61)
        Me.pnlHead.TabIndex = 95
        '
        'lblサイズ
        '
        Me.lblサイズ.BackColor = System.Drawing.Color.RoyalBlue
        Me.lblサイズ.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblサイズ.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblサイズ.ForeColor = System.Drawing.SystemColors.Window
        Me.lblサイズ.Location = New System.Drawing.Point(309, 31)
        Me.lblサイズ.Name = "lblサイズ"
        Me.lblサイズ.Size = New System.Drawing.Size(95, 22)
        Me.lblサイズ.TabIndex = 8
        Me.lblサイズ.Text = "サイズ"
        Me.lblサイズ.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblカラー
        '
        Me.lblカラー.BackColor = System.Drawing.Color.RoyalBlue
        Me.lblカラー.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblカラー.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblカラー.ForeColor = System.Drawing.SystemColors.Window
        Me.lblカラー.Location = New System.Drawing.Point(309, 9)
        Me.lblカラー.Name = "lblカラー"
        Me.lblカラー.Size = New System.Drawing.Size(95, 22)
        Me.lblカラー.TabIndex = 7
        Me.lblカラー.Text = "カラー"
        Me.lblカラー.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txt移動先合計
        '
        Me.txt移動先合計.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txt移動先合計.Location = New System.Drawing.Point(250, 31)
        Me.txt移動先合計.MaxLength = 6
        Me.txt移動先合計.Name = "txt移動先合計"
        Me.txt移動先合計.NnsCharMode = NnsTextBox.NnsTextBox.CHAR_MODE.なし
        Me.txt移動先合計.NnsDecimal = 0
        Me.txt移動先合計.NnsDefault = ""
        Me.txt移動先合計.NnsErrValue = False
        Me.txt移動先合計.NnsExitCheck = True
        Me.txt移動先合計.NnsFormat = "#,##0"
        Me.txt移動先合計.NnsMaxByte = 5
        Me.txt移動先合計.NnsMaxValue = New Decimal(New Integer() {99999, 0, 0, 0})
        Me.txt移動先合計.NnsMinValue = New Decimal(New Integer() {0, 0, 0, 0})
        Me.txt移動先合計.NnsMode = NnsTextBox.NnsTextBox.USE_MODE.半角
        Me.txt移動先合計.NnsMsg = ""
        Me.txt移動先合計.NnsNextFocus = True
        Me.txt移動先合計.NnsOnlyChar = ""
        Me.txt移動先合計.NnsSelAll = True
        Me.txt移動先合計.Nnsﾏｲﾅｽ = False
        Me.txt移動先合計.Size = New System.Drawing.Size(53, 22)
        Me.txt移動先合計.TabIndex = 6
        Me.txt移動先合計.TabStop = False
        Me.txt移動先合計.Text = "99,999"
        Me.txt移動先合計.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txt移動元在庫
        '
        Me.txt移動元在庫.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txt移動元在庫.Location = New System.Drawing.Point(97, 32)
        Me.txt移動元在庫.MaxLength = 6
        Me.txt移動元在庫.Name = "txt移動元在庫"
        Me.txt移動元在庫.NnsCharMode = NnsTextBox.NnsTextBox.CHAR_MODE.なし
        Me.txt移動元在庫.NnsDecimal = 0
        Me.txt移動元在庫.NnsDefault = ""
        Me.txt移動元在庫.NnsErrValue = False
        Me.txt移動元在庫.NnsExitCheck = True
        Me.txt移動元在庫.NnsFormat = "#,##0"
        Me.txt移動元在庫.NnsMaxByte = 5
        Me.txt移動元在庫.NnsMaxValue = New Decimal(New Integer() {99999, 0, 0, 0})
        Me.txt移動元在庫.NnsMinValue = New Decimal(New Integer() {0, 0, 0, 0})
        Me.txt移動元在庫.NnsMode = NnsTextBox.NnsTextBox.USE_MODE.半角
        Me.txt移動元在庫.NnsMsg = ""
        Me.txt移動元在庫.NnsNextFocus = True
        Me.txt移動元在庫.NnsOnlyChar = ""
        Me.txt移動元在庫.NnsSelAll = True
        Me.txt移動元在庫.Nnsﾏｲﾅｽ = False
        Me.txt移動元在庫.Size = New System.Drawing.Size(53, 22)
        Me.txt移動元在庫.TabIndex = 4
        Me.txt移動元在庫.TabStop = False
        Me.txt移動元在庫.Text = "99,999"
        Me.txt移動元在庫.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txt移動元店舗
        '
        Me.txt移動元店舗.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txt移動元店舗.Location = New System.Drawing.Point(97, 9)
        Me.txt移動元店舗.MaxLength = 5
        Me.txt移動元店舗.Name = "txt移動元店舗"
        Me.txt移動元店舗.NnsCharMode = NnsTextBox.NnsTextBox.CHAR_MODE.なし
        Me.txt移動元店舗.NnsDecimal = 0
        Me.txt移動元店舗.NnsDefault = ""
        Me.txt移動元店舗.NnsErrValue = False
        Me.txt移動元店舗.NnsExitCheck = True
        Me.txt移動元店舗.NnsFormat = ""
        Me.txt移動元店舗.NnsMaxByte = 5
        Me.txt移動元店舗.NnsMaxValue = New Decimal(New Integer() {99999, 0, 0, 0})
        Me.txt移動元店舗.NnsMinValue = New Decimal(New Integer() {0, 0, 0, 0})
        Me.txt移動元店舗.NnsMode = NnsTextBox.NnsTextBox.USE_MODE.半角
        Me.txt移動元店舗.NnsMsg = ""
        Me.txt移動元店舗.NnsNextFocus = True
        Me.txt移動元店舗.NnsOnlyChar = ""
        Me.txt移動元店舗.NnsSelAll = True
        Me.txt移動元店舗.Nnsﾏｲﾅｽ = False
        Me.txt移動元店舗.Size = New System.Drawing.Size(53, 22)
        Me.txt移動元店舗.TabIndex = 1
        Me.txt移動元店舗.TabStop = False
        Me.txt移動元店舗.Text = "99999"
        Me.txt移動元店舗.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lbl移動先合計
        '
        Me.lbl移動先合計.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lbl移動先合計.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lbl移動先合計.Location = New System.Drawing.Point(151, 31)
        Me.lbl移動先合計.Name = "lbl移動先合計"
        Me.lbl移動先合計.Size = New System.Drawing.Size(92, 22)
        Me.lbl移動先合計.TabIndex = 5
        Me.lbl移動先合計.Text = "移動先合計："
        Me.lbl移動先合計.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lbl移動元在庫
        '
        Me.lbl移動元在庫.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lbl移動元在庫.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lbl移動元在庫.Location = New System.Drawing.Point(4, 32)
        Me.lbl移動元在庫.Name = "lbl移動元在庫"
        Me.lbl移動元在庫.Size = New System.Drawing.Size(92, 22)
        Me.lbl移動元在庫.TabIndex = 3
        Me.lbl移動元在庫.Text = "移動元在庫："
        Me.lbl移動元在庫.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lbl移動元店舗名
        '
        Me.lbl移動元店舗名.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.lbl移動元店舗名.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lbl移動元店舗名.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lbl移動元店舗名.Location = New System.Drawing.Point(151, 9)
        Me.lbl移動元店舗名.Name = "lbl移動元店舗名"
        Me.lbl移動元店舗名.Size = New System.Drawing.Size(152, 22)
        Me.lbl移動元店舗名.TabIndex = 2
        Me.lbl移動元店舗名.Text = "ＮＮＮＮＮＮＮＮＮＮ"
        Me.lbl移動元店舗名.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lbl移動元店舗
        '
        Me.lbl移動元店舗.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lbl移動元店舗.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lbl移動元店舗.Location = New System.Drawing.Point(4, 9)
        Me.lbl移動元店舗.Name = "lbl移動元店舗"
        Me.lbl移動元店舗.Size = New System.Drawing.Size(92, 22)
        Me.lbl移動元店舗.TabIndex = 0
        Me.lbl移動元店舗.Text = "移動元店舗："
        Me.lbl移動元店舗.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblTITLE
        '
        Me.lblTITLE.BackColor = System.Drawing.Color.Blue
        Me.lblTITLE.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 15.75!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblTITLE.ForeColor = System.Drawing.Color.FloralWhite
        Me.lblTITLE.Location = New System.Drawing.Point(8, 4)
        Me.lblTITLE.Name = "lblTITLE"
        Me.lblTITLE.Size = New System.Drawing.Size(412, 28)
        Me.lblTITLE.TabIndex = 96
        Me.lblTITLE.Text = "移動先店舗設定"
        Me.lblTITLE.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Frm移動先設定
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(425, 445)
        Me.ControlBox = False
        Me.Controls.Add(Me.lblTITLE)
        Me.Controls.Add(Me.pnlHead)
        Me.Controls.Add(Me.pnlFoot)
        Me.Controls.Add(Me.dgv移動先店舗)
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "Frm移動先設定"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "移動先店舗設定"
        CType(Me.dgv移動先店舗, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlFoot.ResumeLayout(False)
        Me.pnlHead.ResumeLayout(False)
        Me.pnlHead.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents dgv移動先店舗 As System.Windows.Forms.DataGridView
    Friend WithEvents pnlFoot As System.Windows.Forms.Panel
    Friend WithEvents cmdSearch As System.Windows.Forms.Button
    Friend WithEvents lblSearch As System.Windows.Forms.Label
    Friend WithEvents cmdExec As System.Windows.Forms.Button
    Friend WithEvents lblExec As System.Windows.Forms.Label
    Friend WithEvents cmdCancel As System.Windows.Forms.Button
    Friend WithEvents lblCancel As System.Windows.Forms.Label
    Friend WithEvents cmdExit As System.Windows.Forms.Button
    Friend WithEvents lblExit As System.Windows.Forms.Label
    Friend WithEvents pnlHead As System.Windows.Forms.Panel
    Friend WithEvents lbl移動先合計 As System.Windows.Forms.Label
    Friend WithEvents lbl移動元在庫 As System.Windows.Forms.Label
    Friend WithEvents lbl移動元店舗名 As System.Windows.Forms.Label
    Friend WithEvents lbl移動元店舗 As System.Windows.Forms.Label
    Friend WithEvents lblTITLE As System.Windows.Forms.Label
    Friend WithEvents txt移動元店舗 As NnsTextBox.NnsTextBox
    Friend WithEvents txt移動元在庫 As NnsTextBox.NnsTextBox
    Friend WithEvents txt移動先合計 As NnsTextBox.NnsTextBox
    Friend WithEvents lblサイズ As System.Windows.Forms.Label
    Friend WithEvents lblカラー As System.Windows.Forms.Label
    Friend WithEvents 移動先店舗名 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents 移動先店舗CD As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents 個数 As System.Windows.Forms.DataGridViewTextBoxColumn

End Class
