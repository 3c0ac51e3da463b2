<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Frm店間移動表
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

    'Windows フォーム デザイナで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナで必要です。
    'Windows フォーム デザイナを使用して変更できます。  
    'コード エディタを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Frm店間移動表))
        Me.CntFP = New cntFkeyPanel.cntFkeyPanel()
        Me.mrs表5明細 = New GrapeCity.Win.ElTabelle.MultiRowSheet()
        Me.CntHP = New cntHaedPanel.cntHeadPanel()
        CType(Me.mrs表5明細, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'CntFP
        '
        Me.CntFP.Location = New System.Drawing.Point(0, 614)
        Me.CntFP.Name = "CntFP"
        Me.CntFP.Size = New System.Drawing.Size(1014, 99)
        Me.CntFP.TabIndex = 34
        Me.CntFP.TabStop = False
        '
        'mrs表5明細
        '
        Me.mrs表5明細.Data = CType(resources.GetObject("mrs表5明細.Data"), GrapeCity.Win.ElTabelle.TemplateData)
        Me.mrs表5明細.Location = New System.Drawing.Point(12, 125)
        Me.mrs表5明細.MaxMRows = 1
        Me.mrs表5明細.Name = "mrs表5明細"
        Me.mrs表5明細.RowFooters.MaxMFooters = 1
        Me.mrs表5明細.RowHeaders.AllowResize = GrapeCity.Win.ElTabelle.DirectionMode.None
        Me.mrs表5明細.RowHeaders.MaxMHeaders = 1
        Me.mrs表5明細.Size = New System.Drawing.Size(989, 482)
        Me.mrs表5明細.TabIndex = 33
        Me.mrs表5明細.Text = "MultiRowSheet1"
        '
        'CntHP
        '
        Me.CntHP.Location = New System.Drawing.Point(0, 0)
        Me.CntHP.Name = "CntHP"
        Me.CntHP.Size = New System.Drawing.Size(1014, 101)
        Me.CntHP.TabIndex = 32
        Me.CntHP.TabStop = False
        '
        'Frm店間移動表
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1013, 713)
        Me.ControlBox = False
        Me.Controls.Add(Me.CntFP)
        Me.Controls.Add(Me.mrs表5明細)
        Me.Controls.Add(Me.CntHP)
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "Frm店間移動表"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "SK5017 店間移動表"
        CType(Me.mrs表5明細, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents CntFP As cntFkeyPanel.cntFkeyPanel
    Friend WithEvents mrs表5明細 As GrapeCity.Win.ElTabelle.MultiRowSheet
    Friend WithEvents CntHP As cntHaedPanel.cntHeadPanel

End Class
