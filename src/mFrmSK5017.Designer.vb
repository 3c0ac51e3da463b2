Partial Class mFrmSK5017
    Inherits System.Windows.Forms.Form

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.CntHP = New cntHaedPanel.cntHeadPanel
        Me.CntFP = New cntFkeyPanel.cntFkeyPanel
        Me.lbl品番 = New System.Windows.Forms.Label
        Me.txt品番From = New NnsTextBox.NnsTextBox
        Me.cbo品番From = New System.Windows.Forms.ComboBox
        Me.lbl品番From = New System.Windows.Forms.Label
        Me.txt品番To = New NnsTextBox.NnsTextBox
        Me.cbo品番To = New System.Windows.Forms.ComboBox
        Me.lbl品番To = New System.Windows.Forms.Label
        Me.lbl品番から = New System.Windows.Forms.Label
        Me.lbl商品から = New System.Windows.Forms.Label
        Me.lbl商品To = New System.Windows.Forms.Label
        Me.cbo商品To = New System.Windows.Forms.ComboBox
        Me.txt商品To = New NnsTextBox.NnsTextBox
        Me.lbl商品From = New System.Windows.Forms.Label
        Me.cbo商品From = New System.Windows.Forms.ComboBox
        Me.txt商品From = New NnsTextBox.NnsTextBox
        Me.lbl商品 = New System.Windows.Forms.Label
        Me.lblブランドから = New System.Windows.Forms.Label
        Me.lblブランドTo = New System.Windows.Forms.Label
        Me.cboブランドTo = New System.Windows.Forms.ComboBox
        Me.txtブランドTo = New NnsTextBox.NnsTextBox
        Me.lblブランドFrom = New System.Windows.Forms.Label
        Me.cboブランドFrom = New System.Windows.Forms.ComboBox
        Me.txtブランドFrom = New NnsTextBox.NnsTextBox
        Me.lblブランド = New System.Windows.Forms.Label
        Me.lbl季節から = New System.Windows.Forms.Label
        Me.lbl季節To = New System.Windows.Forms.Label
        Me.cbo季節To = New System.Windows.Forms.ComboBox
        Me.txt季節To = New NnsTextBox.NnsTextBox
        Me.lbl季節From = New System.Windows.Forms.Label
        Me.cbo季節From = New System.Windows.Forms.ComboBox
        Me.txt季節From = New NnsTextBox.NnsTextBox
        Me.lbl季節 = New System.Windows.Forms.Label
        Me.lblアイテムから = New System.Windows.Forms.Label
        Me.lblアイテムTo = New System.Windows.Forms.Label
        Me.cboアイテムTo = New System.Windows.Forms.ComboBox
        Me.txtアイテムTo = New NnsTextBox.NnsTextBox
        Me.lblアイテムFrom = New System.Windows.Forms.Label
        Me.cboアイテムFrom = New System.Windows.Forms.ComboBox
        Me.txtアイテムFrom = New NnsTextBox.NnsTextBox
        Me.lblアイテム = New System.Windows.Forms.Label
        Me.gbox_rbn_1 = New System.Windows.Forms.GroupBox
        Me.rbn1_3 = New System.Windows.Forms.RadioButton
        Me.rbn1_2 = New System.Windows.Forms.RadioButton
        Me.rbn1_1 = New System.Windows.Forms.RadioButton
        Me.lbl店舗から = New System.Windows.Forms.Label
        Me.lbl店舗To = New System.Windows.Forms.Label
        Me.cbo店舗To = New System.Windows.Forms.ComboBox
        Me.txt店舗To = New NnsTextBox.NnsTextBox
        Me.lbl店舗From = New System.Windows.Forms.Label
        Me.cbo店舗From = New System.Windows.Forms.ComboBox
        Me.txt店舗From = New NnsTextBox.NnsTextBox
        Me.lbl店舗 = New System.Windows.Forms.Label
        Me.lbl店舗名群 = New System.Windows.Forms.Label
        Me.lbl基準日 = New System.Windows.Forms.Label
        Me.txt基準日 = New NnsTextBox.NnsTextBox
        Me.gbox_rbn_1.SuspendLayout()
        Me.SuspendLayout()
        '
        'CntHP
        '
        Me.CntHP.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.CntHP.ForeColor = System.Drawing.Color.White
        Me.CntHP.Location = New System.Drawing.Point(0, -1)
        Me.CntHP.Name = "CntHP"
        Me.CntHP.Size = New System.Drawing.Size(1012, 96)
        Me.CntHP.TabIndex = 1
        Me.CntHP.TabStop = False
        '
        'CntFP
        '
        Me.CntFP.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.CntFP.ForeColor = System.Drawing.Color.White
        Me.CntFP.Location = New System.Drawing.Point(0, 616)
        Me.CntFP.Name = "CntFP"
        Me.CntFP.Size = New System.Drawing.Size(1009, 100)
        Me.CntFP.TabIndex = 2
        Me.CntFP.TabStop = False
        '
        'lbl品番
        '
        Me.lbl品番.BackColor = System.Drawing.Color.Transparent
        Me.lbl品番.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lbl品番.Font = New System.Drawing.Font("ＭＳ ゴシック", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lbl品番.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lbl品番.Location = New System.Drawing.Point(66, 308)
        Me.lbl品番.Name = "lbl品番"
        Me.lbl品番.Size = New System.Drawing.Size(150, 28)
        Me.lbl品番.TabIndex = 419
        Me.lbl品番.Tag = "3"
        Me.lbl品番.Text = "品番:"
        Me.lbl品番.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.lbl品番.Visible = False
        '
        'txt品番From
        '
        Me.txt品番From.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.txt品番From.BackColor = System.Drawing.Color.White
        Me.txt品番From.Font = New System.Drawing.Font("ＭＳ ゴシック", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txt品番From.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txt品番From.Location = New System.Drawing.Point(222, 308)
        Me.txt品番From.MaxLength = 15
        Me.txt品番From.Name = "txt品番From"
        Me.txt品番From.NnsCharMode = NnsTextBox.NnsTextBox.CHAR_MODE.NONE
        Me.txt品番From.NnsDecimal = CType(0, Short)
        Me.txt品番From.NnsDefault = ""
        Me.txt品番From.NnsErrValue = False
        Me.txt品番From.NnsExitCheck = True
        Me.txt品番From.NnsFormat = ""
        Me.txt品番From.NnsMaxByte = CType(0, Short)
        Me.txt品番From.NnsMaxValue = New Decimal(New Integer() {0, 0, 0, 0})
        Me.txt品番From.NnsMinValue = New Decimal(New Integer() {0, 0, 0, 0})
        Me.txt品番From.NnsMode = NnsTextBox.NnsTextBox.USE_MODE.NONE
        Me.txt品番From.NnsMsg = ""
        Me.txt品番From.NnsNextFocus = True
        Me.txt品番From.NnsOnlyChar = ""
        Me.txt品番From.NnsSelAll = True
        Me.txt品番From.Nnsﾏｲﾅｽ = False
        Me.txt品番From.Size = New System.Drawing.Size(183, 28)
        Me.txt品番From.TabIndex = 0
        Me.txt品番From.Tag = "29"
        Me.txt品番From.Text = "123456789012345"
        Me.txt品番From.Visible = False
        '
        'cbo品番From
        '
        Me.cbo品番From.DropDownWidth = 19
        Me.cbo品番From.Font = New System.Drawing.Font("MS UI Gothic", 15.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.cbo品番From.FormattingEnabled = True
        Me.cbo品番From.IntegralHeight = False
        Me.cbo品番From.Location = New System.Drawing.Point(411, 308)
        Me.cbo品番From.Name = "cbo品番From"
        Me.cbo品番From.Size = New System.Drawing.Size(20, 28)
        Me.cbo品番From.TabIndex = 423
        Me.cbo品番From.TabStop = False
        Me.cbo品番From.Tag = "21"
        Me.cbo品番From.Visible = False
        '
        'lbl品番From
        '
        Me.lbl品番From.AutoEllipsis = True
        Me.lbl品番From.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.lbl品番From.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lbl品番From.Font = New System.Drawing.Font("ＭＳ ゴシック", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lbl品番From.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lbl品番From.Location = New System.Drawing.Point(222, 339)
        Me.lbl品番From.Name = "lbl品番From"
        Me.lbl品番From.Size = New System.Drawing.Size(202, 20)
        Me.lbl品番From.TabIndex = 424
        Me.lbl品番From.Text = "Number of Goods"
        Me.lbl品番From.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lbl品番From.Visible = False
        '
        'txt品番To
        '
        Me.txt品番To.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.txt品番To.BackColor = System.Drawing.Color.White
        Me.txt品番To.Font = New System.Drawing.Font("ＭＳ ゴシック", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txt品番To.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txt品番To.Location = New System.Drawing.Point(473, 308)
        Me.txt品番To.MaxLength = 15
        Me.txt品番To.Name = "txt品番To"
        Me.txt品番To.NnsCharMode = NnsTextBox.NnsTextBox.CHAR_MODE.NONE
        Me.txt品番To.NnsDecimal = CType(0, Short)
        Me.txt品番To.NnsDefault = ""
        Me.txt品番To.NnsErrValue = False
        Me.txt品番To.NnsExitCheck = True
        Me.txt品番To.NnsFormat = ""
        Me.txt品番To.NnsMaxByte = CType(0, Short)
        Me.txt品番To.NnsMaxValue = New Decimal(New Integer() {0, 0, 0, 0})
        Me.txt品番To.NnsMinValue = New Decimal(New Integer() {0, 0, 0, 0})
        Me.txt品番To.NnsMode = NnsTextBox.NnsTextBox.USE_MODE.NONE
        Me.txt品番To.NnsMsg = ""
        Me.txt品番To.NnsNextFocus = True
        Me.txt品番To.NnsOnlyChar = ""
        Me.txt品番To.NnsSelAll = True
        Me.txt品番To.Nnsﾏｲﾅｽ = False
        Me.txt品番To.Size = New System.Drawing.Size(183, 28)
        Me.txt品番To.TabIndex = 0
        Me.txt品番To.Tag = "30"
        Me.txt品番To.Text = "123456789012345"
        Me.txt品番To.Visible = False
        '
        'cbo品番To
        '
        Me.cbo品番To.Font = New System.Drawing.Font("MS UI Gothic", 15.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.cbo品番To.FormattingEnabled = True
        Me.cbo品番To.IntegralHeight = False
        Me.cbo品番To.Location = New System.Drawing.Point(662, 310)
        Me.cbo品番To.Name = "cbo品番To"
        Me.cbo品番To.Size = New System.Drawing.Size(20, 28)
        Me.cbo品番To.TabIndex = 426
        Me.cbo品番To.TabStop = False
        Me.cbo品番To.Tag = "22"
        Me.cbo品番To.Visible = False
        '
        'lbl品番To
        '
        Me.lbl品番To.AutoEllipsis = True
        Me.lbl品番To.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.lbl品番To.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lbl品番To.Font = New System.Drawing.Font("ＭＳ ゴシック", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lbl品番To.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lbl品番To.Location = New System.Drawing.Point(473, 340)
        Me.lbl品番To.Name = "lbl品番To"
        Me.lbl品番To.Size = New System.Drawing.Size(202, 20)
        Me.lbl品番To.TabIndex = 427
        Me.lbl品番To.Text = "Number of Goods"
        Me.lbl品番To.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lbl品番To.Visible = False
        '
        'lbl品番から
        '
        Me.lbl品番から.BackColor = System.Drawing.Color.Transparent
        Me.lbl品番から.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lbl品番から.Enabled = False
        Me.lbl品番から.Font = New System.Drawing.Font("ＭＳ ゴシック", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lbl品番から.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lbl品番から.Location = New System.Drawing.Point(437, 308)
        Me.lbl品番から.Name = "lbl品番から"
        Me.lbl品番から.Size = New System.Drawing.Size(30, 28)
        Me.lbl品番から.TabIndex = 428
        Me.lbl品番から.Text = "～"
        Me.lbl品番から.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lbl品番から.Visible = False
        '
        'lbl商品から
        '
        Me.lbl商品から.BackColor = System.Drawing.Color.Transparent
        Me.lbl商品から.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lbl商品から.Enabled = False
        Me.lbl商品から.Font = New System.Drawing.Font("ＭＳ ゴシック", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lbl商品から.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lbl商品から.Location = New System.Drawing.Point(437, 182)
        Me.lbl商品から.Name = "lbl商品から"
        Me.lbl商品から.Size = New System.Drawing.Size(30, 28)
        Me.lbl商品から.TabIndex = 436
        Me.lbl商品から.Text = "～"
        Me.lbl商品から.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lbl商品から.Visible = False
        '
        'lbl商品To
        '
        Me.lbl商品To.AutoEllipsis = True
        Me.lbl商品To.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.lbl商品To.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lbl商品To.Font = New System.Drawing.Font("ＭＳ ゴシック", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lbl商品To.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lbl商品To.Location = New System.Drawing.Point(473, 214)
        Me.lbl商品To.Name = "lbl商品To"
        Me.lbl商品To.Size = New System.Drawing.Size(202, 20)
        Me.lbl商品To.TabIndex = 435
        Me.lbl商品To.Text = "Name of Goods"
        Me.lbl商品To.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lbl商品To.Visible = False
        '
        'cbo商品To
        '
        Me.cbo商品To.Font = New System.Drawing.Font("MS UI Gothic", 15.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.cbo商品To.FormattingEnabled = True
        Me.cbo商品To.IntegralHeight = False
        Me.cbo商品To.Location = New System.Drawing.Point(662, 184)
        Me.cbo商品To.Name = "cbo商品To"
        Me.cbo商品To.Size = New System.Drawing.Size(20, 28)
        Me.cbo商品To.TabIndex = 434
        Me.cbo商品To.TabStop = False
        Me.cbo商品To.Tag = "22"
        Me.cbo商品To.Visible = False
        '
        'txt商品To
        '
        Me.txt商品To.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.txt商品To.BackColor = System.Drawing.Color.White
        Me.txt商品To.Font = New System.Drawing.Font("ＭＳ ゴシック", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txt商品To.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txt商品To.Location = New System.Drawing.Point(473, 182)
        Me.txt商品To.MaxLength = 15
        Me.txt商品To.Name = "txt商品To"
        Me.txt商品To.NnsCharMode = NnsTextBox.NnsTextBox.CHAR_MODE.NONE
        Me.txt商品To.NnsDecimal = CType(0, Short)
        Me.txt商品To.NnsDefault = ""
        Me.txt商品To.NnsErrValue = False
        Me.txt商品To.NnsExitCheck = True
        Me.txt商品To.NnsFormat = ""
        Me.txt商品To.NnsMaxByte = CType(13, Short)
        Me.txt商品To.NnsMaxValue = New Decimal(New Integer() {276447231, 23283, 0, 0})
        Me.txt商品To.NnsMinValue = New Decimal(New Integer() {0, 0, 0, 0})
        Me.txt商品To.NnsMode = NnsTextBox.NnsTextBox.USE_MODE.INTEGER
        Me.txt商品To.NnsMsg = ""
        Me.txt商品To.NnsNextFocus = True
        Me.txt商品To.NnsOnlyChar = ""
        Me.txt商品To.NnsSelAll = True
        Me.txt商品To.Nnsﾏｲﾅｽ = False
        Me.txt商品To.Size = New System.Drawing.Size(183, 28)
        Me.txt商品To.TabIndex = 0
        Me.txt商品To.Tag = "30"
        Me.txt商品To.Text = "12345678901234"
        Me.txt商品To.Visible = False
        '
        'lbl商品From
        '
        Me.lbl商品From.AutoEllipsis = True
        Me.lbl商品From.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.lbl商品From.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lbl商品From.Font = New System.Drawing.Font("ＭＳ ゴシック", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lbl商品From.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lbl商品From.Location = New System.Drawing.Point(222, 213)
        Me.lbl商品From.Name = "lbl商品From"
        Me.lbl商品From.Size = New System.Drawing.Size(202, 20)
        Me.lbl商品From.TabIndex = 432
        Me.lbl商品From.Text = "Name of Goods"
        Me.lbl商品From.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lbl商品From.Visible = False
        '
        'cbo商品From
        '
        Me.cbo商品From.DropDownWidth = 19
        Me.cbo商品From.Font = New System.Drawing.Font("MS UI Gothic", 15.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.cbo商品From.FormattingEnabled = True
        Me.cbo商品From.IntegralHeight = False
        Me.cbo商品From.Location = New System.Drawing.Point(411, 182)
        Me.cbo商品From.Name = "cbo商品From"
        Me.cbo商品From.Size = New System.Drawing.Size(20, 28)
        Me.cbo商品From.TabIndex = 431
        Me.cbo商品From.TabStop = False
        Me.cbo商品From.Tag = "21"
        Me.cbo商品From.Visible = False
        '
        'txt商品From
        '
        Me.txt商品From.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.txt商品From.BackColor = System.Drawing.Color.White
        Me.txt商品From.Font = New System.Drawing.Font("ＭＳ ゴシック", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txt商品From.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txt商品From.Location = New System.Drawing.Point(222, 182)
        Me.txt商品From.MaxLength = 15
        Me.txt商品From.Name = "txt商品From"
        Me.txt商品From.NnsCharMode = NnsTextBox.NnsTextBox.CHAR_MODE.NONE
        Me.txt商品From.NnsDecimal = CType(0, Short)
        Me.txt商品From.NnsDefault = ""
        Me.txt商品From.NnsErrValue = False
        Me.txt商品From.NnsExitCheck = True
        Me.txt商品From.NnsFormat = "#0"
        Me.txt商品From.NnsMaxByte = CType(13, Short)
        Me.txt商品From.NnsMaxValue = New Decimal(New Integer() {276447231, 23283, 0, 0})
        Me.txt商品From.NnsMinValue = New Decimal(New Integer() {0, 0, 0, 0})
        Me.txt商品From.NnsMode = NnsTextBox.NnsTextBox.USE_MODE.INTEGER
        Me.txt商品From.NnsMsg = ""
        Me.txt商品From.NnsNextFocus = True
        Me.txt商品From.NnsOnlyChar = ""
        Me.txt商品From.NnsSelAll = True
        Me.txt商品From.Nnsﾏｲﾅｽ = False
        Me.txt商品From.Size = New System.Drawing.Size(183, 28)
        Me.txt商品From.TabIndex = 0
        Me.txt商品From.Tag = "29"
        Me.txt商品From.Text = "12345678901234"
        Me.txt商品From.Visible = False
        '
        'lbl商品
        '
        Me.lbl商品.BackColor = System.Drawing.Color.Transparent
        Me.lbl商品.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lbl商品.Font = New System.Drawing.Font("ＭＳ ゴシック", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lbl商品.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lbl商品.Location = New System.Drawing.Point(66, 182)
        Me.lbl商品.Name = "lbl商品"
        Me.lbl商品.Size = New System.Drawing.Size(150, 28)
        Me.lbl商品.TabIndex = 429
        Me.lbl商品.Tag = "3"
        Me.lbl商品.Text = "商品:"
        Me.lbl商品.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.lbl商品.Visible = False
        '
        'lblブランドから
        '
        Me.lblブランドから.BackColor = System.Drawing.Color.Transparent
        Me.lblブランドから.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblブランドから.Enabled = False
        Me.lblブランドから.Font = New System.Drawing.Font("ＭＳ ゴシック", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblブランドから.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblブランドから.Location = New System.Drawing.Point(437, 245)
        Me.lblブランドから.Name = "lblブランドから"
        Me.lblブランドから.Size = New System.Drawing.Size(30, 28)
        Me.lblブランドから.TabIndex = 444
        Me.lblブランドから.Text = "～"
        Me.lblブランドから.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lblブランドから.Visible = False
        '
        'lblブランドTo
        '
        Me.lblブランドTo.AutoEllipsis = True
        Me.lblブランドTo.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.lblブランドTo.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblブランドTo.Font = New System.Drawing.Font("ＭＳ ゴシック", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblブランドTo.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblブランドTo.Location = New System.Drawing.Point(473, 277)
        Me.lblブランドTo.Name = "lblブランドTo"
        Me.lblブランドTo.Size = New System.Drawing.Size(202, 20)
        Me.lblブランドTo.TabIndex = 443
        Me.lblブランドTo.Text = "Name of Burand"
        Me.lblブランドTo.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lblブランドTo.Visible = False
        '
        'cboブランドTo
        '
        Me.cboブランドTo.Font = New System.Drawing.Font("MS UI Gothic", 15.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.cboブランドTo.FormattingEnabled = True
        Me.cboブランドTo.IntegralHeight = False
        Me.cboブランドTo.Location = New System.Drawing.Point(662, 247)
        Me.cboブランドTo.Name = "cboブランドTo"
        Me.cboブランドTo.Size = New System.Drawing.Size(20, 28)
        Me.cboブランドTo.TabIndex = 442
        Me.cboブランドTo.TabStop = False
        Me.cboブランドTo.Tag = "22"
        Me.cboブランドTo.Visible = False
        '
        'txtブランドTo
        '
        Me.txtブランドTo.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.txtブランドTo.BackColor = System.Drawing.Color.White
        Me.txtブランドTo.Font = New System.Drawing.Font("ＭＳ ゴシック", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txtブランドTo.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtブランドTo.Location = New System.Drawing.Point(473, 245)
        Me.txtブランドTo.MaxLength = 9
        Me.txtブランドTo.Name = "txtブランドTo"
        Me.txtブランドTo.NnsCharMode = NnsTextBox.NnsTextBox.CHAR_MODE.NONE
        Me.txtブランドTo.NnsDecimal = CType(0, Short)
        Me.txtブランドTo.NnsDefault = ""
        Me.txtブランドTo.NnsErrValue = False
        Me.txtブランドTo.NnsExitCheck = True
        Me.txtブランドTo.NnsFormat = "#0"
        Me.txtブランドTo.NnsMaxByte = CType(9, Short)
        Me.txtブランドTo.NnsMaxValue = New Decimal(New Integer() {999999999, 0, 0, 0})
        Me.txtブランドTo.NnsMinValue = New Decimal(New Integer() {0, 0, 0, 0})
        Me.txtブランドTo.NnsMode = NnsTextBox.NnsTextBox.USE_MODE.INTEGER
        Me.txtブランドTo.NnsMsg = ""
        Me.txtブランドTo.NnsNextFocus = True
        Me.txtブランドTo.NnsOnlyChar = ""
        Me.txtブランドTo.NnsSelAll = True
        Me.txtブランドTo.Nnsﾏｲﾅｽ = False
        Me.txtブランドTo.Size = New System.Drawing.Size(183, 28)
        Me.txtブランドTo.TabIndex = 0
        Me.txtブランドTo.Tag = "30"
        Me.txtブランドTo.Text = "123456789"
        Me.txtブランドTo.Visible = False
        '
        'lblブランドFrom
        '
        Me.lblブランドFrom.AutoEllipsis = True
        Me.lblブランドFrom.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.lblブランドFrom.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblブランドFrom.Font = New System.Drawing.Font("ＭＳ ゴシック", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblブランドFrom.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblブランドFrom.Location = New System.Drawing.Point(222, 276)
        Me.lblブランドFrom.Name = "lblブランドFrom"
        Me.lblブランドFrom.Size = New System.Drawing.Size(202, 20)
        Me.lblブランドFrom.TabIndex = 440
        Me.lblブランドFrom.Text = "Name of Brand"
        Me.lblブランドFrom.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lblブランドFrom.Visible = False
        '
        'cboブランドFrom
        '
        Me.cboブランドFrom.DropDownWidth = 19
        Me.cboブランドFrom.Font = New System.Drawing.Font("MS UI Gothic", 15.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.cboブランドFrom.FormattingEnabled = True
        Me.cboブランドFrom.IntegralHeight = False
        Me.cboブランドFrom.Location = New System.Drawing.Point(411, 245)
        Me.cboブランドFrom.Name = "cboブランドFrom"
        Me.cboブランドFrom.Size = New System.Drawing.Size(20, 28)
        Me.cboブランドFrom.TabIndex = 439
        Me.cboブランドFrom.TabStop = False
        Me.cboブランドFrom.Tag = "21"
        Me.cboブランドFrom.Visible = False
        '
        'txtブランドFrom
        '
        Me.txtブランドFrom.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.txtブランドFrom.BackColor = System.Drawing.Color.White
        Me.txtブランドFrom.Font = New System.Drawing.Font("ＭＳ ゴシック", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txtブランドFrom.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtブランドFrom.Location = New System.Drawing.Point(222, 245)
        Me.txtブランドFrom.MaxLength = 9
        Me.txtブランドFrom.Name = "txtブランドFrom"
        Me.txtブランドFrom.NnsCharMode = NnsTextBox.NnsTextBox.CHAR_MODE.NONE
        Me.txtブランドFrom.NnsDecimal = CType(0, Short)
        Me.txtブランドFrom.NnsDefault = ""
        Me.txtブランドFrom.NnsErrValue = False
        Me.txtブランドFrom.NnsExitCheck = True
        Me.txtブランドFrom.NnsFormat = "#0"
        Me.txtブランドFrom.NnsMaxByte = CType(9, Short)
        Me.txtブランドFrom.NnsMaxValue = New Decimal(New Integer() {999999999, 0, 0, 0})
        Me.txtブランドFrom.NnsMinValue = New Decimal(New Integer() {0, 0, 0, 0})
        Me.txtブランドFrom.NnsMode = NnsTextBox.NnsTextBox.USE_MODE.INTEGER
        Me.txtブランドFrom.NnsMsg = ""
        Me.txtブランドFrom.NnsNextFocus = True
        Me.txtブランドFrom.NnsOnlyChar = ""
        Me.txtブランドFrom.NnsSelAll = True
        Me.txtブランドFrom.Nnsﾏｲﾅｽ = False
        Me.txtブランドFrom.Size = New System.Drawing.Size(183, 28)
        Me.txtブランドFrom.TabIndex = 0
        Me.txtブランドFrom.Tag = "29"
        Me.txtブランドFrom.Text = "123456789"
        Me.txtブランドFrom.Visible = False
        '
        'lblブランド
        '
        Me.lblブランド.BackColor = System.Drawing.Color.Transparent
        Me.lblブランド.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblブランド.Font = New System.Drawing.Font("ＭＳ ゴシック", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblブランド.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblブランド.Location = New System.Drawing.Point(66, 245)
        Me.lblブランド.Name = "lblブランド"
        Me.lblブランド.Size = New System.Drawing.Size(150, 28)
        Me.lblブランド.TabIndex = 437
        Me.lblブランド.Tag = "3"
        Me.lblブランド.Text = "ブランド:"
        Me.lblブランド.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.lblブランド.Visible = False
        '
        'lbl季節から
        '
        Me.lbl季節から.BackColor = System.Drawing.Color.Transparent
        Me.lbl季節から.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lbl季節から.Enabled = False
        Me.lbl季節から.Font = New System.Drawing.Font("ＭＳ ゴシック", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lbl季節から.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lbl季節から.Location = New System.Drawing.Point(437, 371)
        Me.lbl季節から.Name = "lbl季節から"
        Me.lbl季節から.Size = New System.Drawing.Size(30, 28)
        Me.lbl季節から.TabIndex = 452
        Me.lbl季節から.Text = "～"
        Me.lbl季節から.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lbl季節から.Visible = False
        '
        'lbl季節To
        '
        Me.lbl季節To.AutoEllipsis = True
        Me.lbl季節To.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.lbl季節To.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lbl季節To.Font = New System.Drawing.Font("ＭＳ ゴシック", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lbl季節To.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lbl季節To.Location = New System.Drawing.Point(473, 403)
        Me.lbl季節To.Name = "lbl季節To"
        Me.lbl季節To.Size = New System.Drawing.Size(202, 20)
        Me.lbl季節To.TabIndex = 451
        Me.lbl季節To.Text = "Season"
        Me.lbl季節To.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lbl季節To.Visible = False
        '
        'cbo季節To
        '
        Me.cbo季節To.Font = New System.Drawing.Font("MS UI Gothic", 15.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.cbo季節To.FormattingEnabled = True
        Me.cbo季節To.IntegralHeight = False
        Me.cbo季節To.Location = New System.Drawing.Point(662, 373)
        Me.cbo季節To.Name = "cbo季節To"
        Me.cbo季節To.Size = New System.Drawing.Size(20, 28)
        Me.cbo季節To.TabIndex = 450
        Me.cbo季節To.TabStop = False
        Me.cbo季節To.Tag = "22"
        Me.cbo季節To.Visible = False
        '
        'txt季節To
        '
        Me.txt季節To.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.txt季節To.BackColor = System.Drawing.Color.White
        Me.txt季節To.Font = New System.Drawing.Font("ＭＳ ゴシック", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txt季節To.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txt季節To.Location = New System.Drawing.Point(473, 371)
        Me.txt季節To.MaxLength = 1
        Me.txt季節To.Name = "txt季節To"
        Me.txt季節To.NnsCharMode = NnsTextBox.NnsTextBox.CHAR_MODE.NONE
        Me.txt季節To.NnsDecimal = CType(0, Short)
        Me.txt季節To.NnsDefault = ""
        Me.txt季節To.NnsErrValue = False
        Me.txt季節To.NnsExitCheck = True
        Me.txt季節To.NnsFormat = "0"
        Me.txt季節To.NnsMaxByte = CType(1, Short)
        Me.txt季節To.NnsMaxValue = New Decimal(New Integer() {9, 0, 0, 0})
        Me.txt季節To.NnsMinValue = New Decimal(New Integer() {0, 0, 0, 0})
        Me.txt季節To.NnsMode = NnsTextBox.NnsTextBox.USE_MODE.INTEGER
        Me.txt季節To.NnsMsg = ""
        Me.txt季節To.NnsNextFocus = True
        Me.txt季節To.NnsOnlyChar = ""
        Me.txt季節To.NnsSelAll = True
        Me.txt季節To.Nnsﾏｲﾅｽ = False
        Me.txt季節To.Size = New System.Drawing.Size(183, 28)
        Me.txt季節To.TabIndex = 0
        Me.txt季節To.Tag = "30"
        Me.txt季節To.Text = "1"
        Me.txt季節To.Visible = False
        '
        'lbl季節From
        '
        Me.lbl季節From.AutoEllipsis = True
        Me.lbl季節From.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.lbl季節From.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lbl季節From.Font = New System.Drawing.Font("ＭＳ ゴシック", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lbl季節From.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lbl季節From.Location = New System.Drawing.Point(222, 402)
        Me.lbl季節From.Name = "lbl季節From"
        Me.lbl季節From.Size = New System.Drawing.Size(202, 20)
        Me.lbl季節From.TabIndex = 448
        Me.lbl季節From.Text = "Season"
        Me.lbl季節From.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lbl季節From.Visible = False
        '
        'cbo季節From
        '
        Me.cbo季節From.DropDownWidth = 19
        Me.cbo季節From.Font = New System.Drawing.Font("MS UI Gothic", 15.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.cbo季節From.FormattingEnabled = True
        Me.cbo季節From.IntegralHeight = False
        Me.cbo季節From.Location = New System.Drawing.Point(411, 371)
        Me.cbo季節From.Name = "cbo季節From"
        Me.cbo季節From.Size = New System.Drawing.Size(20, 28)
        Me.cbo季節From.TabIndex = 447
        Me.cbo季節From.TabStop = False
        Me.cbo季節From.Tag = "21"
        Me.cbo季節From.Visible = False
        '
        'txt季節From
        '
        Me.txt季節From.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.txt季節From.BackColor = System.Drawing.Color.White
        Me.txt季節From.Font = New System.Drawing.Font("ＭＳ ゴシック", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txt季節From.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txt季節From.Location = New System.Drawing.Point(222, 371)
        Me.txt季節From.MaxLength = 1
        Me.txt季節From.Name = "txt季節From"
        Me.txt季節From.NnsCharMode = NnsTextBox.NnsTextBox.CHAR_MODE.NONE
        Me.txt季節From.NnsDecimal = CType(0, Short)
        Me.txt季節From.NnsDefault = ""
        Me.txt季節From.NnsErrValue = False
        Me.txt季節From.NnsExitCheck = True
        Me.txt季節From.NnsFormat = "0"
        Me.txt季節From.NnsMaxByte = CType(1, Short)
        Me.txt季節From.NnsMaxValue = New Decimal(New Integer() {9, 0, 0, 0})
        Me.txt季節From.NnsMinValue = New Decimal(New Integer() {0, 0, 0, 0})
        Me.txt季節From.NnsMode = NnsTextBox.NnsTextBox.USE_MODE.INTEGER
        Me.txt季節From.NnsMsg = ""
        Me.txt季節From.NnsNextFocus = True
        Me.txt季節From.NnsOnlyChar = ""
        Me.txt季節From.NnsSelAll = True
        Me.txt季節From.Nnsﾏｲﾅｽ = False
        Me.txt季節From.Size = New System.Drawing.Size(183, 28)
        Me.txt季節From.TabIndex = 0
        Me.txt季節From.Tag = "29"
        Me.txt季節From.Text = "1"
        Me.txt季節From.Visible = False
        '
        'lbl季節
        '
        Me.lbl季節.BackColor = System.Drawing.Color.Transparent
        Me.lbl季節.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lbl季節.Font = New System.Drawing.Font("ＭＳ ゴシック", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lbl季節.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lbl季節.Location = New System.Drawing.Point(66, 371)
        Me.lbl季節.Name = "lbl季節"
        Me.lbl季節.Size = New System.Drawing.Size(150, 28)
        Me.lbl季節.TabIndex = 445
        Me.lbl季節.Tag = "3"
        Me.lbl季節.Text = "季節:"
        Me.lbl季節.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.lbl季節.Visible = False
        '
        'lblアイテムから
        '
        Me.lblアイテムから.BackColor = System.Drawing.Color.Transparent
        Me.lblアイテムから.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblアイテムから.Enabled = False
        Me.lblアイテムから.Font = New System.Drawing.Font("ＭＳ ゴシック", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblアイテムから.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblアイテムから.Location = New System.Drawing.Point(437, 434)
        Me.lblアイテムから.Name = "lblアイテムから"
        Me.lblアイテムから.Size = New System.Drawing.Size(30, 28)
        Me.lblアイテムから.TabIndex = 460
        Me.lblアイテムから.Text = "～"
        Me.lblアイテムから.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lblアイテムから.Visible = False
        '
        'lblアイテムTo
        '
        Me.lblアイテムTo.AutoEllipsis = True
        Me.lblアイテムTo.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.lblアイテムTo.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblアイテムTo.Font = New System.Drawing.Font("ＭＳ ゴシック", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblアイテムTo.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblアイテムTo.Location = New System.Drawing.Point(473, 466)
        Me.lblアイテムTo.Name = "lblアイテムTo"
        Me.lblアイテムTo.Size = New System.Drawing.Size(202, 20)
        Me.lblアイテムTo.TabIndex = 459
        Me.lblアイテムTo.Text = "Items"
        Me.lblアイテムTo.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lblアイテムTo.Visible = False
        '
        'cboアイテムTo
        '
        Me.cboアイテムTo.Font = New System.Drawing.Font("MS UI Gothic", 15.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.cboアイテムTo.FormattingEnabled = True
        Me.cboアイテムTo.IntegralHeight = False
        Me.cboアイテムTo.Location = New System.Drawing.Point(662, 436)
        Me.cboアイテムTo.Name = "cboアイテムTo"
        Me.cboアイテムTo.Size = New System.Drawing.Size(20, 28)
        Me.cboアイテムTo.TabIndex = 458
        Me.cboアイテムTo.TabStop = False
        Me.cboアイテムTo.Tag = "22"
        Me.cboアイテムTo.Visible = False
        '
        'txtアイテムTo
        '
        Me.txtアイテムTo.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.txtアイテムTo.BackColor = System.Drawing.Color.White
        Me.txtアイテムTo.Font = New System.Drawing.Font("ＭＳ ゴシック", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txtアイテムTo.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtアイテムTo.Location = New System.Drawing.Point(473, 434)
        Me.txtアイテムTo.MaxLength = 4
        Me.txtアイテムTo.Name = "txtアイテムTo"
        Me.txtアイテムTo.NnsCharMode = NnsTextBox.NnsTextBox.CHAR_MODE.NONE
        Me.txtアイテムTo.NnsDecimal = CType(0, Short)
        Me.txtアイテムTo.NnsDefault = ""
        Me.txtアイテムTo.NnsErrValue = False
        Me.txtアイテムTo.NnsExitCheck = True
        Me.txtアイテムTo.NnsFormat = "#0"
        Me.txtアイテムTo.NnsMaxByte = CType(4, Short)
        Me.txtアイテムTo.NnsMaxValue = New Decimal(New Integer() {9999, 0, 0, 0})
        Me.txtアイテムTo.NnsMinValue = New Decimal(New Integer() {0, 0, 0, 0})
        Me.txtアイテムTo.NnsMode = NnsTextBox.NnsTextBox.USE_MODE.INTEGER
        Me.txtアイテムTo.NnsMsg = ""
        Me.txtアイテムTo.NnsNextFocus = True
        Me.txtアイテムTo.NnsOnlyChar = ""
        Me.txtアイテムTo.NnsSelAll = True
        Me.txtアイテムTo.Nnsﾏｲﾅｽ = False
        Me.txtアイテムTo.Size = New System.Drawing.Size(183, 28)
        Me.txtアイテムTo.TabIndex = 0
        Me.txtアイテムTo.Tag = "30"
        Me.txtアイテムTo.Text = "1234"
        Me.txtアイテムTo.Visible = False
        '
        'lblアイテムFrom
        '
        Me.lblアイテムFrom.AutoEllipsis = True
        Me.lblアイテムFrom.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.lblアイテムFrom.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblアイテムFrom.Font = New System.Drawing.Font("ＭＳ ゴシック", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblアイテムFrom.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblアイテムFrom.Location = New System.Drawing.Point(222, 465)
        Me.lblアイテムFrom.Name = "lblアイテムFrom"
        Me.lblアイテムFrom.Size = New System.Drawing.Size(202, 20)
        Me.lblアイテムFrom.TabIndex = 456
        Me.lblアイテムFrom.Text = "Items"
        Me.lblアイテムFrom.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lblアイテムFrom.Visible = False
        '
        'cboアイテムFrom
        '
        Me.cboアイテムFrom.DropDownWidth = 19
        Me.cboアイテムFrom.Font = New System.Drawing.Font("MS UI Gothic", 15.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.cboアイテムFrom.FormattingEnabled = True
        Me.cboアイテムFrom.IntegralHeight = False
        Me.cboアイテムFrom.Location = New System.Drawing.Point(411, 434)
        Me.cboアイテムFrom.Name = "cboアイテムFrom"
        Me.cboアイテムFrom.Size = New System.Drawing.Size(20, 28)
        Me.cboアイテムFrom.TabIndex = 455
        Me.cboアイテムFrom.TabStop = False
        Me.cboアイテムFrom.Tag = "21"
        Me.cboアイテムFrom.Visible = False
        '
        'txtアイテムFrom
        '
        Me.txtアイテムFrom.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.txtアイテムFrom.BackColor = System.Drawing.Color.White
        Me.txtアイテムFrom.Font = New System.Drawing.Font("ＭＳ ゴシック", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txtアイテムFrom.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtアイテムFrom.Location = New System.Drawing.Point(222, 434)
        Me.txtアイテムFrom.MaxLength = 4
        Me.txtアイテムFrom.Name = "txtアイテムFrom"
        Me.txtアイテムFrom.NnsCharMode = NnsTextBox.NnsTextBox.CHAR_MODE.NONE
        Me.txtアイテムFrom.NnsDecimal = CType(0, Short)
        Me.txtアイテムFrom.NnsDefault = ""
        Me.txtアイテムFrom.NnsErrValue = False
        Me.txtアイテムFrom.NnsExitCheck = True
        Me.txtアイテムFrom.NnsFormat = "#0"
        Me.txtアイテムFrom.NnsMaxByte = CType(4, Short)
        Me.txtアイテムFrom.NnsMaxValue = New Decimal(New Integer() {9999, 0, 0, 0})
        Me.txtアイテムFrom.NnsMinValue = New Decimal(New Integer() {0, 0, 0, 0})
        Me.txtアイテムFrom.NnsMode = NnsTextBox.NnsTextBox.USE_MODE.INTEGER
        Me.txtアイテムFrom.NnsMsg = ""
        Me.txtアイテムFrom.NnsNextFocus = True
        Me.txtアイテムFrom.NnsOnlyChar = ""
        Me.txtアイテムFrom.NnsSelAll = True
        Me.txtアイテムFrom.Nnsﾏｲﾅｽ = False
        Me.txtアイテムFrom.Size = New System.Drawing.Size(183, 28)
        Me.txtアイテムFrom.TabIndex = 0
        Me.txtアイテムFrom.Tag = "29"
        Me.txtアイテムFrom.Text = "1234"
        Me.txtアイテムFrom.Visible = False
        '
        'lblアイテム
        '
        Me.lblアイテム.BackColor = System.Drawing.Color.Transparent
        Me.lblアイテム.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblアイテム.Font = New System.Drawing.Font("ＭＳ ゴシック", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblアイテム.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblアイテム.Location = New System.Drawing.Point(66, 434)
        Me.lblアイテム.Name = "lblアイテム"
        Me.lblアイテム.Size = New System.Drawing.Size(150, 28)
        Me.lblアイテム.TabIndex = 453
        Me.lblアイテム.Tag = "3"
        Me.lblアイテム.Text = "アイテム:"
        Me.lblアイテム.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.lblアイテム.Visible = False
        '
        'gbox_rbn_1
        '
        Me.gbox_rbn_1.Controls.Add(Me.rbn1_3)
        Me.gbox_rbn_1.Controls.Add(Me.rbn1_2)
        Me.gbox_rbn_1.Controls.Add(Me.rbn1_1)
        Me.gbox_rbn_1.Font = New System.Drawing.Font("ＭＳ ゴシック", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.gbox_rbn_1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.gbox_rbn_1.Location = New System.Drawing.Point(66, 540)
        Me.gbox_rbn_1.Name = "gbox_rbn_1"
        Me.gbox_rbn_1.Size = New System.Drawing.Size(609, 70)
        Me.gbox_rbn_1.TabIndex = 461
        Me.gbox_rbn_1.TabStop = False
        Me.gbox_rbn_1.Tag = "0"
        Me.gbox_rbn_1.Text = "GroupBox_rbn1"
        Me.gbox_rbn_1.Visible = False
        '
        'rbn1_3
        '
        Me.rbn1_3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.rbn1_3.Location = New System.Drawing.Point(407, 29)
        Me.rbn1_3.Name = "rbn1_3"
        Me.rbn1_3.Size = New System.Drawing.Size(144, 25)
        Me.rbn1_3.TabIndex = 3
        Me.rbn1_3.TabStop = True
        Me.rbn1_3.Tag = "0"
        Me.rbn1_3.Text = "RadioButton3"
        Me.rbn1_3.UseVisualStyleBackColor = True
        Me.rbn1_3.Visible = False
        '
        'rbn1_2
        '
        Me.rbn1_2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.rbn1_2.Location = New System.Drawing.Point(233, 27)
        Me.rbn1_2.Name = "rbn1_2"
        Me.rbn1_2.Size = New System.Drawing.Size(144, 25)
        Me.rbn1_2.TabIndex = 2
        Me.rbn1_2.TabStop = True
        Me.rbn1_2.Tag = "0"
        Me.rbn1_2.Text = "RadioButton2"
        Me.rbn1_2.UseVisualStyleBackColor = True
        Me.rbn1_2.Visible = False
        '
        'rbn1_1
        '
        Me.rbn1_1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.rbn1_1.Location = New System.Drawing.Point(65, 27)
        Me.rbn1_1.Name = "rbn1_1"
        Me.rbn1_1.Size = New System.Drawing.Size(136, 28)
        Me.rbn1_1.TabIndex = 1
        Me.rbn1_1.TabStop = True
        Me.rbn1_1.Tag = "0"
        Me.rbn1_1.Text = "RadioButton1"
        Me.rbn1_1.UseVisualStyleBackColor = True
        Me.rbn1_1.Visible = False
        '
        'lbl店舗から
        '
        Me.lbl店舗から.BackColor = System.Drawing.Color.Transparent
        Me.lbl店舗から.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lbl店舗から.Enabled = False
        Me.lbl店舗から.Font = New System.Drawing.Font("ＭＳ ゴシック", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lbl店舗から.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lbl店舗から.Location = New System.Drawing.Point(437, 111)
        Me.lbl店舗から.Name = "lbl店舗から"
        Me.lbl店舗から.Size = New System.Drawing.Size(30, 28)
        Me.lbl店舗から.TabIndex = 469
        Me.lbl店舗から.Text = "～"
        Me.lbl店舗から.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lbl店舗から.Visible = False
        '
        'lbl店舗To
        '
        Me.lbl店舗To.AutoEllipsis = True
        Me.lbl店舗To.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.lbl店舗To.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lbl店舗To.Font = New System.Drawing.Font("ＭＳ ゴシック", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lbl店舗To.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lbl店舗To.Location = New System.Drawing.Point(473, 143)
        Me.lbl店舗To.Name = "lbl店舗To"
        Me.lbl店舗To.Size = New System.Drawing.Size(202, 20)
        Me.lbl店舗To.TabIndex = 468
        Me.lbl店舗To.Text = "Name of Store"
        Me.lbl店舗To.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lbl店舗To.Visible = False
        '
        'cbo店舗To
        '
        Me.cbo店舗To.Font = New System.Drawing.Font("MS UI Gothic", 15.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.cbo店舗To.FormattingEnabled = True
        Me.cbo店舗To.IntegralHeight = False
        Me.cbo店舗To.Location = New System.Drawing.Point(662, 113)
        Me.cbo店舗To.Name = "cbo店舗To"
        Me.cbo店舗To.Size = New System.Drawing.Size(20, 28)
        Me.cbo店舗To.TabIndex = 467
        Me.cbo店舗To.TabStop = False
        Me.cbo店舗To.Tag = "22"
        Me.cbo店舗To.Visible = False
        '
        'txt店舗To
        '
        Me.txt店舗To.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.txt店舗To.BackColor = System.Drawing.Color.White
        Me.txt店舗To.Font = New System.Drawing.Font("ＭＳ ゴシック", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txt店舗To.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txt店舗To.Location = New System.Drawing.Point(473, 111)
        Me.txt店舗To.MaxLength = 14
        Me.txt店舗To.Name = "txt店舗To"
        Me.txt店舗To.NnsCharMode = NnsTextBox.NnsTextBox.CHAR_MODE.NONE
        Me.txt店舗To.NnsDecimal = CType(0, Short)
        Me.txt店舗To.NnsDefault = ""
        Me.txt店舗To.NnsErrValue = False
        Me.txt店舗To.NnsExitCheck = True
        Me.txt店舗To.NnsFormat = ""
        Me.txt店舗To.NnsMaxByte = CType(13, Short)
        Me.txt店舗To.NnsMaxValue = New Decimal(New Integer() {1316134911, 2328, 0, 0})
        Me.txt店舗To.NnsMinValue = New Decimal(New Integer() {0, 0, 0, 0})
        Me.txt店舗To.NnsMode = NnsTextBox.NnsTextBox.USE_MODE.INTEGER
        Me.txt店舗To.NnsMsg = ""
        Me.txt店舗To.NnsNextFocus = True
        Me.txt店舗To.NnsOnlyChar = ""
        Me.txt店舗To.NnsSelAll = True
        Me.txt店舗To.Nnsﾏｲﾅｽ = False
        Me.txt店舗To.Size = New System.Drawing.Size(183, 28)
        Me.txt店舗To.TabIndex = 462
        Me.txt店舗To.Tag = "30"
        Me.txt店舗To.Text = "1234567890123"
        Me.txt店舗To.Visible = False
        '
        'lbl店舗From
        '
        Me.lbl店舗From.AutoEllipsis = True
        Me.lbl店舗From.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.lbl店舗From.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lbl店舗From.Font = New System.Drawing.Font("ＭＳ ゴシック", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lbl店舗From.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lbl店舗From.Location = New System.Drawing.Point(222, 142)
        Me.lbl店舗From.Name = "lbl店舗From"
        Me.lbl店舗From.Size = New System.Drawing.Size(202, 20)
        Me.lbl店舗From.TabIndex = 466
        Me.lbl店舗From.Text = "Name of Store"
        Me.lbl店舗From.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lbl店舗From.Visible = False
        '
        'cbo店舗From
        '
        Me.cbo店舗From.DropDownWidth = 19
        Me.cbo店舗From.Font = New System.Drawing.Font("MS UI Gothic", 15.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.cbo店舗From.FormattingEnabled = True
        Me.cbo店舗From.IntegralHeight = False
        Me.cbo店舗From.Location = New System.Drawing.Point(411, 111)
        Me.cbo店舗From.Name = "cbo店舗From"
        Me.cbo店舗From.Size = New System.Drawing.Size(20, 28)
        Me.cbo店舗From.TabIndex = 465
        Me.cbo店舗From.TabStop = False
        Me.cbo店舗From.Tag = "21"
        Me.cbo店舗From.Visible = False
        '
        'txt店舗From
        '
        Me.txt店舗From.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.txt店舗From.BackColor = System.Drawing.Color.White
        Me.txt店舗From.Font = New System.Drawing.Font("ＭＳ ゴシック", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txt店舗From.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txt店舗From.Location = New System.Drawing.Point(222, 111)
        Me.txt店舗From.MaxLength = 5
        Me.txt店舗From.Name = "txt店舗From"
        Me.txt店舗From.NnsCharMode = NnsTextBox.NnsTextBox.CHAR_MODE.NONE
        Me.txt店舗From.NnsDecimal = CType(0, Short)
        Me.txt店舗From.NnsDefault = ""
        Me.txt店舗From.NnsErrValue = False
        Me.txt店舗From.NnsExitCheck = True
        Me.txt店舗From.NnsFormat = "#0"
        Me.txt店舗From.NnsMaxByte = CType(5, Short)
        Me.txt店舗From.NnsMaxValue = New Decimal(New Integer() {99999, 0, 0, 0})
        Me.txt店舗From.NnsMinValue = New Decimal(New Integer() {0, 0, 0, 0})
        Me.txt店舗From.NnsMode = NnsTextBox.NnsTextBox.USE_MODE.INTEGER
        Me.txt店舗From.NnsMsg = ""
        Me.txt店舗From.NnsNextFocus = True
        Me.txt店舗From.NnsOnlyChar = ""
        Me.txt店舗From.NnsSelAll = True
        Me.txt店舗From.Nnsﾏｲﾅｽ = False
        Me.txt店舗From.Size = New System.Drawing.Size(183, 28)
        Me.txt店舗From.TabIndex = 463
        Me.txt店舗From.Tag = "29"
        Me.txt店舗From.Text = "12345"
        Me.txt店舗From.Visible = False
        '
        'lbl店舗
        '
        Me.lbl店舗.BackColor = System.Drawing.Color.Transparent
        Me.lbl店舗.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lbl店舗.Font = New System.Drawing.Font("ＭＳ ゴシック", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lbl店舗.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lbl店舗.Location = New System.Drawing.Point(66, 111)
        Me.lbl店舗.Name = "lbl店舗"
        Me.lbl店舗.Size = New System.Drawing.Size(150, 28)
        Me.lbl店舗.TabIndex = 464
        Me.lbl店舗.Tag = "3"
        Me.lbl店舗.Text = "店舗:"
        Me.lbl店舗.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.lbl店舗.Visible = False
        '
        'lbl店舗名群
        '
        Me.lbl店舗名群.AutoEllipsis = True
        Me.lbl店舗名群.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.lbl店舗名群.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lbl店舗名群.Font = New System.Drawing.Font("ＭＳ ゴシック", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lbl店舗名群.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lbl店舗名群.Location = New System.Drawing.Point(222, 126)
        Me.lbl店舗名群.Name = "lbl店舗名群"
        Me.lbl店舗名群.Size = New System.Drawing.Size(460, 53)
        Me.lbl店舗名群.TabIndex = 470
        Me.lbl店舗名群.Text = "Name of Store"
        Me.lbl店舗名群.Visible = False
        '
        'lbl基準日
        '
        Me.lbl基準日.BackColor = System.Drawing.Color.Transparent
        Me.lbl基準日.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lbl基準日.Font = New System.Drawing.Font("ＭＳ ゴシック", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lbl基準日.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lbl基準日.Location = New System.Drawing.Point(66, 494)
        Me.lbl基準日.Name = "lbl基準日"
        Me.lbl基準日.Size = New System.Drawing.Size(150, 28)
        Me.lbl基準日.TabIndex = 472
        Me.lbl基準日.Tag = "3"
        Me.lbl基準日.Text = "基準日:"
        Me.lbl基準日.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.lbl基準日.Visible = False
        '
        'txt基準日
        '
        Me.txt基準日.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.txt基準日.BackColor = System.Drawing.Color.White
        Me.txt基準日.Enabled = False
        Me.txt基準日.Font = New System.Drawing.Font("ＭＳ ゴシック", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txt基準日.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txt基準日.Location = New System.Drawing.Point(222, 494)
        Me.txt基準日.MaxLength = 10
        Me.txt基準日.Name = "txt基準日"
        Me.txt基準日.NnsCharMode = NnsTextBox.NnsTextBox.CHAR_MODE.NONE
        Me.txt基準日.NnsDecimal = CType(0, Short)
        Me.txt基準日.NnsDefault = ""
        Me.txt基準日.NnsErrValue = False
        Me.txt基準日.NnsExitCheck = True
        Me.txt基準日.NnsFormat = "0000/00/00"
        Me.txt基準日.NnsMaxByte = CType(10, Short)
        Me.txt基準日.NnsMaxValue = New Decimal(New Integer() {99999999, 0, 0, 0})
        Me.txt基準日.NnsMinValue = New Decimal(New Integer() {0, 0, 0, 0})
        Me.txt基準日.NnsMode = NnsTextBox.NnsTextBox.USE_MODE.DATE
        Me.txt基準日.NnsMsg = ""
        Me.txt基準日.NnsNextFocus = True
        Me.txt基準日.NnsOnlyChar = ""
        Me.txt基準日.NnsSelAll = True
        Me.txt基準日.Nnsﾏｲﾅｽ = False
        Me.txt基準日.Size = New System.Drawing.Size(183, 28)
        Me.txt基準日.TabIndex = 473
        Me.txt基準日.TabStop = False
        Me.txt基準日.Tag = "29"
        Me.txt基準日.Text = "9999/99/99"
        Me.txt基準日.Visible = False
        '
        'mFrmSK5017
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1013, 712)
        Me.ControlBox = False
        Me.Controls.Add(Me.txt基準日)
        Me.Controls.Add(Me.lbl基準日)
        Me.Controls.Add(Me.lbl店舗から)
        Me.Controls.Add(Me.lbl店舗To)
        Me.Controls.Add(Me.cbo店舗To)
        Me.Controls.Add(Me.txt店舗To)
        Me.Controls.Add(Me.lbl店舗From)
        Me.Controls.Add(Me.cbo店舗From)
        Me.Controls.Add(Me.txt店舗From)
        Me.Controls.Add(Me.lbl店舗)
        Me.Controls.Add(Me.gbox_rbn_1)
        Me.Controls.Add(Me.lblアイテムから)
        Me.Controls.Add(Me.lblアイテムTo)
        Me.Controls.Add(Me.cboアイテムTo)
        Me.Controls.Add(Me.txtアイテムTo)
        Me.Controls.Add(Me.lblアイテムFrom)
        Me.Controls.Add(Me.cboアイテムFrom)
        Me.Controls.Add(Me.txtアイテムFrom)
        Me.Controls.Add(Me.lblアイテム)
        Me.Controls.Add(Me.lbl季節から)
        Me.Controls.Add(Me.lbl季節To)
        Me.Controls.Add(Me.cbo季節To)
        Me.Controls.Add(Me.txt季節To)
        Me.Controls.Add(Me.lbl季節From)
        Me.Controls.Add(Me.cbo季節From)
        Me.Controls.Add(Me.txt季節From)
        Me.Controls.Add(Me.lbl季節)
        Me.Controls.Add(Me.lblブランドから)
        Me.Controls.Add(Me.lblブランドTo)
        Me.Controls.Add(Me.cboブランドTo)
        Me.Controls.Add(Me.txtブランドTo)
        Me.Controls.Add(Me.lblブランドFrom)
        Me.Controls.Add(Me.cboブランドFrom)
        Me.Controls.Add(Me.txtブランドFrom)
        Me.Controls.Add(Me.lblブランド)
        Me.Controls.Add(Me.lbl商品から)
        Me.Controls.Add(Me.lbl商品To)
        Me.Controls.Add(Me.cbo商品To)
        Me.Controls.Add(Me.txt商品To)
        Me.Controls.Add(Me.lbl商品From)
        Me.Controls.Add(Me.cbo商品From)
        Me.Controls.Add(Me.txt商品From)
        Me.Controls.Add(Me.lbl商品)
        Me.Controls.Add(Me.lbl品番から)
        Me.Controls.Add(Me.lbl品番To)
        Me.Controls.Add(Me.cbo品番To)
        Me.Controls.Add(Me.txt品番To)
        Me.Controls.Add(Me.lbl品番From)
        Me.Controls.Add(Me.cbo品番From)
        Me.Controls.Add(Me.txt品番From)
        Me.Controls.Add(Me.lbl品番)
        Me.Controls.Add(Me.CntFP)
        Me.Controls.Add(Me.CntHP)
        Me.Controls.Add(Me.lbl店舗名群)
        Me.ForeColor = System.Drawing.SystemColors.ControlText
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "mFrmSK5017"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "SK5017 品番在庫問合せ"
        Me.gbox_rbn_1.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
