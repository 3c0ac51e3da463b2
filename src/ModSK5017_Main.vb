' Shared constants and process-wide state for program SK5017: function-key numbers, screen item
' numbers, layout offsets, settings such as company, store, terminal and paths, key colours,
' lookup tables, service objects and the Oracle connection. Forms and classes read and write these
' module fields directly, so one value set in one place is seen everywhere in the process. The one
' routine, fnc移動連番取得, reads the company's system record, writes the sequence back one higher and
' returns the value it held before, or 0 when the read or the write fails.
Imports System.Data.OracleClient


Module ModSK5017_Main

#Region "　＜定数定義＞　"
    ''' <summary>
    ''' Function-key numbers. F店間移動 and F配分印字 share 11, and F実行 and F表示 share 12, so a check against
    ''' either name of a pair also matches the other.
    ''' </summary>
    Public Const F終了 As Integer = 1
    Public Const F中止 As Integer = 3
    Public Const F印刷 As Integer = 5
    Public Const F即印刷 As Integer = 6
    Public Const FuncPdf As Integer = 7
    Public Const FuncCsv As Integer = 8
    Public Const FuncStockFollow As Integer = 10
    Public Const F店間移動 As Integer = 11
    Public Const F配分印字 As Integer = 11
    Public Const F実行 As Integer = 12       '20050630  追加
    Public Const F表示 As Integer = 12       '20050630  追加
    Public Const F担当 As Integer = 13
    Public Const F設定 As Integer = 17

    ''' <summary>
    ''' Item number of the operator change (F13): beyond the screen items 1 to 33, it opens the
    ''' operator picker and fills header slots 8 and 9.
    ''' </summary>
    Public Const C_担当者変更 As Integer = 91       ' 4.0 20061128 追加


    ''' <summary>
    ''' Screen item numbers: 1 to 7 are the header criteria, and each later block belongs to one
    ''' table. Tables 3, 4, 7 and 8 have detail, sales and stock items (4 and 8 add a follow item).
    ''' Tables 5 and 9 carry before-stock, move-out, move-in and after-stock. The numbers run
    ''' unbroken from 1 to 33, so inserting one shifts every later block.
    ''' </summary>
    Public Const C_店舗 As Integer = 1
    Public Const C_商品 As Integer = 2
    Public Const C_ブランド As Integer = 3          '20050509 追加
    Public Const C_品番 As Integer = 4              '20050509 追加
    Public Const C_季節 As Integer = 5              '20050509 追加
    Public Const C_アイテム As Integer = 6          '20050509 追加
    Public Const C_基準日 As Integer = 7

    Public Const C_表3明細 As Integer = 8
    Public Const C_表3売上 As Integer = 9
    Public Const C_表3在庫 As Integer = 10

    Public Const C_表4明細 As Integer = 11
    Public Const C_表4売上 As Integer = 12
    Public Const C_表4在庫 As Integer = 13
    Public Const ColTable4Follow As Integer = 14

    Public Const C_表5明細 As Integer = 15
    Public Const C_表5売上 As Integer = 16
    Public Const C_表5前在 As Integer = 17
    Public Const C_表5移動出 As Integer = 18
    Public Const C_表5移動入 As Integer = 19
    Public Const C_表5後在 As Integer = 20

    Public Const C_表7明細 As Integer = 21
    Public Const C_表7売上 As Integer = 22
    Public Const C_表7在庫 As Integer = 23

    Public Const C_表8明細 As Integer = 24
    Public Const C_表8売上 As Integer = 25
    Public Const C_表8在庫 As Integer = 26
    Public Const ColTable8Follow As Integer = 27

    Public Const C_表9明細 As Integer = 28
    Public Const C_表9売上 As Integer = 29
    Public Const C_表9前在 As Integer = 30
    Public Const C_表9移動出 As Integer = 31
    Public Const C_表9移動入 As Integer = 32
    Public Const C_表9後在 As Integer = 33

    Public Const RadioOne As Integer = 1

    ''' <summary>
    ''' The two values C_基本 and C_バラ match the basic and loose print choices named in the comment on
    ''' gintPrintType.
    ''' </summary>
    Public Const C_基本 As Integer = 0
    Public Const C_バラ As Integer = 1

    Public Const C_AllTenpo As Integer = 99999

    ''' <summary>
    ''' Layout offsets. The left values rise from A to E (152, 277, 297, 320, 445), so items placed
    ''' with them run left to right. C_Gap is a one-unit spacing.
    ''' </summary>
    Public Const C_Top_A As Integer = 21
    Public Const C_Left_A As Integer = 152
    Public Const C_Left_B As Integer = 277
    Public Const C_Left_C As Integer = 297
    Public Const C_Left_D As Integer = 320
    Public Const C_Left_E As Integer = 445
    Public Const C_Gap As Integer = 1
#End Region

    ''' <summary>
    ''' Application name, version label and program ID, kept as strings so they can be shown or
    ''' logged as they stand.
    ''' </summary>
    Public gstrName As String = "WELVOLOR_MATE"
    Public VersionText As String = "Ver 1.00 "
    Public gstrPGMID As String = "SK5017"

    Public gintIni会社 As Integer               'INIｺﾝﾄﾛｰﾙ_会社
    Public gintIni店舗 As Integer               'INIｺﾝﾄﾛｰﾙ_店舗
    Public gstrIni名称 As String                'INIｺﾝﾄﾛｰﾙ_端末名
    Public gintIni端末 As Integer               'INIｺﾝﾄﾛｰﾙ_端末    
    Public gstrIni端末名称 As String             'INIｺﾝﾄﾛｰﾙ_端末名
    Public glngIni担当者 As Long                'INIｺﾝﾄﾛｰﾙ_担当者

    Public gintIni複数起動 As Integer            'INIｺﾝﾄﾛｰﾙ_起動ﾌｧｲﾙ指定

    Public gstrIniオラクル As String

    Public gstrIniCSV_READ_PATH As String
    Public gstrIniCSV_READ_PATHLast As String
    Public gintIniCSV_READ_Last As Integer

    Public gstrIniCSV_WRITE_PATH As String
    Public gstrIniCSV_WRITE_PATHLast As String
    Public gintIniCSV_WRITE_Last As Integer
    Public gstrIniEXCEL_PATH As String
    Public gstrIniPDF_PATH As String
    Public gstrIniLOG_PATH As String
    Public gstrIniLOG As String
    Public gintIni端末Level As Integer          ' INIｺﾝﾄﾛｰﾙ_端末用PassWord ﾚﾍﾞﾙ
    Public gintIni担当Level As Integer          ' INIｺﾝﾄﾛｰﾙ_担当用PassWord ﾚﾍﾞﾙ
    Public gintIniメンテMode As Integer         ' INIｺﾝﾄﾛｰﾙ_ﾒﾝﾃﾅﾝｽﾓｰﾄﾞ使用可否
    Public gblnIni実行chk As Boolean            ' 90/11/05 m_FrmPassWord用に追加
    Public gintIniSuperPassWord As Integer      ' 95/11/06 Super用に追加
    Public gintIniPrintNo As Integer            ' 95/12/05 プリンターナンバー
    Public gintIni検索 As Integer               ' INIｺﾝﾄﾛｰﾙ_検索方法(振分の検索における)

    Public gintIni処理店舗 As Integer           ' 99/01/28 処理店舗(添字で持つ)

    Public gstrIniプリンター As String

    Public gintIni週開始曜日 As Integer

    Public gstrAPL_PATH As String               ' 97.05.01 暫定使用

    ''' <summary>
    ''' Start date and time are held as integers. Per its comment, gint締日 is YYYYMMDD-shaped, but
    ''' only the year and month carry meaning.
    ''' </summary>
    Public gintSTART_Date As Integer            ' APL_start時の日付(ENV_master登録)
    Public gintSTART_Time As Integer            ' APL_start時の時間(ENV_master登録)
    Public gint期首 As Integer
    Public gint締日 As Integer                  ' YYYYMMDD 年月まで
    Public gblnErr_On As Boolean

    Public gblnFromTo As Boolean                ' TRUE : FROM-TO   FALSE : 繰返しあり

    ''' <summary>
    ''' With no As clause this field is typed Object. It can hold any control, and member calls on
    ''' it bind at run time.
    ''' </summary>
    Public gconCONTROL                          ' コントロール
    Public gintPrintType As Integer             ' 基本・バラ印字ラジオボタン

    ''' <summary>
    ''' One report header record with thirty separate string slots instead of an array. Code must
    ''' name each slot, for example mstrHeaderNm8, rather than index into it.
    ''' </summary>
    Public Structure ReportHeaderItem
        Dim mstrHeaderNm1 As String
        Dim mstrHeaderNm2 As String
        Dim mstrHeaderNm3 As String
        Dim mstrHeaderNm4 As String
        Dim mstrHeaderNm5 As String
        Dim mstrHeaderNm6 As String
        Dim mstrHeaderNm7 As String
        Dim mstrHeaderNm8 As String
        Dim mstrHeaderNm9 As String
        Dim mstrHeaderNm10 As String
        Dim mstrHeaderNm11 As String
        Dim mstrHeaderNm12 As String
        Dim mstrHeaderNm13 As String
        Dim mstrHeaderNm14 As String
        Dim mstrHeaderNm15 As String
        Dim mstrHeaderNm16 As String
        Dim mstrHeaderNm17 As String
        Dim mstrHeaderNm18 As String
        Dim mstrHeaderNm19 As String
        Dim mstrHeaderNm20 As String
        Dim mstrHeaderNm21 As String
        Dim mstrHeaderNm22 As String
        Dim mstrHeaderNm23 As String
        Dim mstrHeaderNm24 As String
        Dim mstrHeaderNm25 As String
        Dim mstrHeaderNm26 As String
        Dim mstrHeaderNm27 As String
        Dim mstrHeaderNm28 As String
        Dim mstrHeaderNm29 As String
        Dim mstrHeaderNm30 As String

    End Structure

    Public gintTag As Integer
    Public gSizeNo As Integer                   '1:ｙｿｰﾄｶﾗｰ 2:ｻｲｽﾞ順
    '20050531 ADD START
    Public gintRbnFlag As Integer               ' 99/03/22 ﾗｼﾞｵﾎﾞﾀﾝの選択状況をFlag化
    '20090910ADD START
    Public gHeaderTitle As String               '帳票ヘッダタイトル
    ''' <summary>
    ''' VB arrays are declared by upper bound, so (4) gives five header records, indexed 0 to 4.
    ''' </summary>
    Public ReportHeaderDataArray(4) As ReportHeaderItem
    '20090910ADD END

    '20160802 ADD START
    Public gstrPrinterNm As String               'プリンタ名
    '20160802 ADD END


    '20050531 ADD END

    '20070418 ADD START
    Public gudtCommandData(5) As Frmプリント範囲.mFrmプリント範囲.Command項目
    '20070418 ADD END

    '20070522 ADD START
    Public gudtChkBox項目Data(2) As Frmプリント範囲.mFrmプリント範囲.チェックボックス項目
    Public gudtRadioB項目Data(3) As Frmプリント範囲.mFrmプリント範囲.チェックボックス項目
    ''' <summary>
    ''' These arrays are also sized by upper bound: gudtRadioB項目Data(3) holds 4 entries and
    ''' gudt項目Data(172) holds 173.
    ''' </summary>
    Public gudt項目Data(172) As Frmプリント範囲.mFrmプリント範囲.項目
    '20070522 ADD END


    Public gHandle As IntPtr                    '３．コントロールパネル非表示処理    '97.01.21

    ''' <summary>
    ''' Their comments say true means print and false means preview, but the fields are typed
    ''' Integer.
    ''' </summary>
    Public gintRbnFlag1 As Integer              '99/03/22 印刷:true プレビュー:false
    Public gintRbnFlag2 As Integer              '99/03/22 印刷:true プレビュー:false
    ''' <summary>
    ''' Starts True, so anything that reads it before another assignment sees the cancel state as
    ''' set.
    ''' </summary>
    Public gblnChk_Cancel As Boolean = True

    ''' <summary>
    ''' Foreground colours for the function keys, each paired with a background colour further down.
    ''' gcolF即印字 and gcolF配分印字 use the same RGB (255, 130, 0), so those two keys look alike.
    ''' </summary>
    Public gcolF表示 As System.Drawing.Color = System.Drawing.Color.FromArgb(CType(40, Byte), CType(255, Byte), CType(40, Byte))
    Public gcolF即印字 As System.Drawing.Color = System.Drawing.Color.FromArgb(CType(255, Byte), CType(130, Byte), CType(0, Byte))
    Public ColorFPdf As System.Drawing.Color = System.Drawing.Color.FromArgb(CType(255, Byte), CType(0, Byte), CType(130, Byte))
    Public ColorFCsv As System.Drawing.Color = System.Drawing.Color.FromArgb(CType(0, Byte), CType(130, Byte), CType(255, Byte))
    Public ColorFStockFollow As System.Drawing.Color = System.Drawing.Color.DarkGreen
    Public gcolF店間移動 As System.Drawing.Color = System.Drawing.Color.DarkBlue
    Public gcolF配分印字 As System.Drawing.Color = System.Drawing.Color.FromArgb(CType(255, Byte), CType(130, Byte), CType(0, Byte))
    Public gcolF実行 As System.Drawing.Color = System.Drawing.SystemColors.ControlText

    ''' <summary>
    ''' Backgrounds pair with the foregrounds above. The immediate-print and distribution-print
    ''' backgrounds share RGB (255, 255, 190).
    ''' </summary>
    Public gcolB表示 As System.Drawing.Color = System.Drawing.Color.FromArgb(CType(190, Byte), CType(255, Byte), CType(190, Byte))
    Public gcolB即印字 As System.Drawing.Color = System.Drawing.Color.FromArgb(CType(255, Byte), CType(255, Byte), CType(190, Byte))
    Public ColorBPdf As System.Drawing.Color = System.Drawing.Color.FromArgb(CType(255, Byte), CType(190, Byte), CType(255, Byte))
    Public ColorBCsv As System.Drawing.Color = System.Drawing.Color.FromArgb(CType(190, Byte), CType(255, Byte), CType(255, Byte))
    Public ColorBStockFollow As System.Drawing.Color = System.Drawing.Color.LightGreen
    Public gcolB店間移動 As System.Drawing.Color = System.Drawing.Color.LightBlue
    Public gcolB配分印字 As System.Drawing.Color = System.Drawing.Color.FromArgb(CType(255, Byte), CType(255, Byte), CType(190, Byte))

    Public gcolB実行 As System.Drawing.Color = System.Drawing.SystemColors.Control
    Public gColBTTL As Color = Color.PaleGreen
    Public gColB本店 As Color = Color.Cyan

    ''' <summary>
    ''' These arrays are also sized by upper bound: 25 key flags (0 to 24), and 11 text box slots
    ''' and 11 flags (0 to 10).
    ''' </summary>
    Public gFkey(24) As Boolean
    Public gcntTextBox(10) As TextBox
    Public gblnFlag(10) As Boolean


    '20050513 ADD START
    Public FunctionKeyPanelObj As New cntFkeyPanel.cntFkeyPanel

    'Frmコードガイダンス
    Public gdtbTenpo As New DataTable
    ''' <summary>
    ''' Lookup tables start empty and are shared by every form in the process, so rows loaded once
    ''' are visible to all code that reads them.
    ''' </summary>
    Public DbManagementTable As New DataTable
    Public SegmentTable As New DataTable
    Public gdtbBumon As New DataTable
    Public gdtbSiire As New DataTable
    Public gdtbMaker As New DataTable
    Public gdtbTanto As New DataTable
    Public ProductTable As New DataTable
    Public KmfTable As New DataTable
    Public gdtbClass As New DataTable
    Public SeasonTable As New DataTable
    'Frmコードガイダンス

    '<共通処理>
    Public mcnnMate As New OracleConnection     'コネクション
    ''' <summary>
    ''' Module fields are created once per process, so every form works with the same print-range
    ''' form and service objects.
    ''' </summary>
    Public PrintRangeFormObj As New Frmプリント範囲.mFrmプリント範囲
    Public g日付管理 As New cls共通.mCls日付管理


    Public gobjCommDB As New clsCommDB.mclsCommDB
    Public gobjSystm As New clsSYSTM.mclsSYSTM
    Public gobjTenpo As New clsTENPO.mclsTENPO
    Public gobjBumon As New clsBUMON.mclsBUMON
    Public gobjTanto As New clsTANTO.mclsTANTO
    Public ProductObj As New clsSYOHN.ProductService
    Public gobjMaker As New clsMAKER.mclsMAKER
    Public gobjSName As New clsSNAME.mclsSNAME
    Public gobjHinban As New clsHINBAN.mclsHINBAN
    Public gobjPassWord As New cls共通.mFrmPassWord   'パスワードコントロール
    ''' <summary>
    ''' A second, separate instance of the same date class as g日付管理. State set on one is not seen
    ''' through the other.
    ''' </summary>
    Public gobj日付管理 As New cls共通.mCls日付管理
    Public gFrmMs_Get As New frmMASTER_GET.mfrmMASTER_GET   'マスタ参照画面

    Public gFrm店舗選択 As New Frm店舗選択.mFrm店舗選択

    Public gFrm集計明細 As New Frm集計明細.mFrm集計明細

    Public gdtbカラー As New DataTable
    Public gdtbサイズ As New DataTable

    ''' <summary>
    ''' Returns the current sequence number from the company's system record and stores that number
    ''' plus one. Example: if the stored value is 57, the record is written back as 58 and the
    ''' caller gets 57. If the read fails, or the write-back fails, the result is 0.
    ''' </summary>
    Public Function fnc移動連番取得() As Integer
        '------------------------------------------------------------------------------
        '   処理概要：発注仮伝票用の移動連番発行ファンクション
        '     機能　：
        '   　パラメータ：
        '       Input()：'
        '       Output()：'
        '   　 機能説明：
        '   　　　_
        '   　　　_
        '     備考　：
        '------------------------------------------------------------------------------

        Dim intREN As Integer = 0

        ' Set before the read so the system fetch runs with the company from the INI settings.
        gobjSystm.mintKaisya = gintIni会社
        If (gobjSystm.fncシステム_get = True) Then
            ' Only the first returned record, index 0, is used. Its value is kept here before the
            ' field is overwritten with the next number.
            intREN = gobjSystm.mudtSYSTM(0).mintIDBAN '変更されるために一時的に格納する
            gobjSystm.mudtSYSTM(0).mintIDBAN = intREN + 1
            '                       '連番をUPDATEする

            If gobjSystm.fncシステム_変更 = False Then
                ' After a failed update the in-memory record still holds the incremented value,
                ' but the caller gets 0, so no number is handed out that was not stored.
                intREN = 0
            End If
        End If

        fnc移動連番取得 = intREN
    End Function


End Module
