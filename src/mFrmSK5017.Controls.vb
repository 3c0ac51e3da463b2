' Declares the controls of a Windows Forms form as public WithEvents fields, so event handlers
' elsewhere in the partial class can bind to them with Handles clauses. Besides a head panel and a
' function-key panel, the fields form groups for the criteria 品番, 商品, ブランド, 季節 and アイテム. Each
' group has a From side and a To side, and each side pairs an NnsTextBox with a ComboBox and a
' Label. Every field is Nothing until it is assigned, so no handler may touch a control before
' then.
Partial Public Class mFrmSK5017
    Inherits System.Windows.Forms.Form

#Region " Windows フォーム デザイナで生成されたコード "

    ''' <summary>
    ''' Because the field is WithEvents, reassigning CntHP moves any Handles-bound handlers to the
    ''' new panel.
    ''' </summary>
    Public WithEvents CntHP As cntHaedPanel.cntHeadPanel
    Public WithEvents CntFP As cntFkeyPanel.cntFkeyPanel
    Public WithEvents lbl品番 As System.Windows.Forms.Label
    ''' <summary>
    ''' The From fields and the To fields are separate objects, so each end of a range raises its
    ''' own events.
    ''' </summary>
    Public WithEvents txt品番From As NnsTextBox.NnsTextBox
    Public WithEvents cbo品番From As System.Windows.Forms.ComboBox
    Public WithEvents lbl品番From As System.Windows.Forms.Label
    Public WithEvents txt品番To As NnsTextBox.NnsTextBox
    Public WithEvents cbo品番To As System.Windows.Forms.ComboBox
    Public WithEvents lbl品番To As System.Windows.Forms.Label
    Public WithEvents lbl品番から As System.Windows.Forms.Label
    Public WithEvents lbl商品から As System.Windows.Forms.Label
    Public WithEvents lbl商品To As System.Windows.Forms.Label
    Public WithEvents cbo商品To As System.Windows.Forms.ComboBox
    Public WithEvents txt商品To As NnsTextBox.NnsTextBox
    Public WithEvents lbl商品From As System.Windows.Forms.Label
    Public WithEvents cbo商品From As System.Windows.Forms.ComboBox
    Public WithEvents txt商品From As NnsTextBox.NnsTextBox
    Public WithEvents lbl商品 As System.Windows.Forms.Label
    Public WithEvents lblブランドから As System.Windows.Forms.Label
    Public WithEvents lblブランドTo As System.Windows.Forms.Label
    Public WithEvents cboブランドTo As System.Windows.Forms.ComboBox
    Public WithEvents txtブランドTo As NnsTextBox.NnsTextBox
    Public WithEvents lblブランドFrom As System.Windows.Forms.Label
    Public WithEvents cboブランドFrom As System.Windows.Forms.ComboBox
    Public WithEvents txtブランドFrom As NnsTextBox.NnsTextBox
    Public WithEvents lblブランド As System.Windows.Forms.Label
    Public WithEvents lbl季節から As System.Windows.Forms.Label
    Public WithEvents lbl季節To As System.Windows.Forms.Label
    Public WithEvents cbo季節To As System.Windows.Forms.ComboBox
    Public WithEvents txt季節To As NnsTextBox.NnsTextBox
    Public WithEvents lbl季節From As System.Windows.Forms.Label
    Public WithEvents cbo季節From As System.Windows.Forms.ComboBox
    Public WithEvents txt季節From As NnsTextBox.NnsTextBox
    Public WithEvents lbl季節 As System.Windows.Forms.Label
    Public WithEvents lblアイテムから As System.Windows.Forms.Label
    Public WithEvents lblアイテムTo As System.Windows.Forms.Label
    Public WithEvents cboアイテムTo As System.Windows.Forms.ComboBox
    Public WithEvents txtアイテムTo As NnsTextBox.NnsTextBox
    Public WithEvents lblアイテムFrom As System.Windows.Forms.Label
    Public WithEvents cboアイテムFrom As System.Windows.Forms.ComboBox
#End Region
End Class
