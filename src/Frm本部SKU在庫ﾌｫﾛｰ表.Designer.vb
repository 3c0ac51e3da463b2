<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Frm本部SKU在庫ﾌｫﾛｰ表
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Frm本部SKU在庫ﾌｫﾛｰ表))
        Me.mrs表8明細 = New GrapeCity.Win.ElTabelle.MultiRowSheet()
        Me.CntFP = New cntFkeyPanel.cntFkeyPanel()
        Me.CntHP = New cntHaedPanel.cntHeadPanel()
        CType(Me.mrs表8明細, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'mrs表8明細
        '
        Me.mrs表8明細.Data = CType(resources.GetObject("mrs表8明細.Data"), GrapeCity.Win.ElTabelle.TemplateData)
        Me.mrs表8明細.Location = New System.Drawing.Point(12, 125)
        Me.mrs表8明細.MaxMRows = 1
        Me.mrs表8明細.Name = "mrs表8明細"
        Me.mrs表8明細.RowFooters.MaxMFooters = 1
        Me.mrs表8明細.RowHeaders.AllowResize = GrapeCity.Win.ElTabelle.DirectionMode.Horizontal
        Me.mrs表8明細.RowHeaders.MaxMHeaders = 1
        Me.mrs表8明細.Size = New System.Drawing.Size(989, 482)
        Me.mrs表8明細.TabIndex = 38
        Me.mrs表8明細.Text = "MultiRowSheet1"
        '
        'CntFP
        '
        Me.CntFP.Location = New System.Drawing.Point(0, 614)
        Me.CntFP.Name = "CntFP"
        Me.CntFP.Size = New System.Drawing.Size(1014, 99)
        Me.CntFP.TabIndex = 36
        Me.CntFP.TabStop = False
        '
        'CntHP
        '
        Me.CntHP.Location = New System.Drawing.Point(0, 0)
        Me.CntHP.Name = "CntHP"
        Me.CntHP.Size = New System.Drawing.Size(1014, 101)
        Me.CntHP.TabIndex = 35
        Me.CntHP.TabStop = False
        '
        'Frm本部SKU在庫ﾌｫﾛｰ表
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1013, 713)
        Me.ControlBox = False
        Me.Controls.Add(Me.mrs表8明細)
        Me.Controls.Add(Me.CntFP)
        Me.Controls.Add(Me.CntHP)
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "Frm本部SKU在庫ﾌｫﾛｰ表"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "SK5017 本部ＳＫＵ在庫フォロー表"
        CType(Me.mrs表8明細, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents mrs表8明細 As GrapeCity.Win.ElTabelle.MultiRowSheet
    Friend WithEvents CntFP As cntFkeyPanel.cntFkeyPanel
    Friend WithEvents CntHP As cntHaedPanel.cntHeadPanel
End Class
