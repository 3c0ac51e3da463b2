' Declares the form's designer component container, its disposal, and the private fields and
' constants that the rest of this partial class works with.
Imports System.Runtime.InteropServices
Imports System.Text
Imports System.Xml.Serialization
Imports GrapeCity.Win.BaseGrid

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class mFrmSK5017
    Inherits System.Windows.Forms.Form

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            ' Components are released only when disposing is True and a container exists; when
            ' disposing is False, managed objects are left alone.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            ' Because this sits in Finally, the base form is still disposed even if disposing the
            ' components throws.
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Windows フォーム デザイナーで必要です。
    Private components As System.ComponentModel.IContainer

#Region " 定数/変数宣言 "

	Private mblnDBOpen As Boolean

	Private mstrXml画面定義_File As String
	''' <summary>
	''' A structure; its string fields stay Nothing until subXml_画面定義_Read loads or builds the
	''' definition.
	''' </summary>
	Public mXml画面定義 As XmlData
	Private mTxtBox As NnsTextBox.NnsTextBox
	Private mstrCommand As String

	Private Const C_Gap As Integer = 1
	Private Const C_Width As Integer = 400
	Private intSaveComboBoxWidth As Integer
	Private intSaveComboBoxHeight As Integer

#End Region

End Class
