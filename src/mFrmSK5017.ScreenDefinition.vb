' Handles two jobs for this form: checking the staff code typed into the CntHP panel, and loading
' the screen layout definition. subTANTO_Get looks up the code in slot 8 through gobjTanto and may
' ask for a password. On success subTANTO_OK writes the code, name and level to the panel and to
' globals; the shared flag gblnErr_On is cleared only there. subXml_画面定義_Read deserializes the
' definition file into mXml画面定義, or has subXML_NoFile build and save defaults when no file exists.
' subXml_to_項目Data then splits each comma row and passes the pieces to a converter that fills a
' global array entry.
Imports System.IO
Imports System.Xml.Serialization
Imports System.Text

Partial Public Class mFrmSK5017
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Sets gblnErr_On to True before anything else, and only subTANTO_OK clears it. Every other
    ''' path leaves the flag set: an unknown code, a wrong password, or a call made while
    ''' gblnChk_Cancel is True. With blnCheck False, any registered code is accepted without a
    ''' password.
    ''' </summary>
    Private Sub subTANTO_Get(ByVal blnCheck As Boolean)


        'XXXX."NAME"をクリックした場合の処理
        'XXXXXに該当する値が入力された場合もこのサブを通過する
        Dim blnKENSAKU As Boolean
        ' Filled from panel slot 8 by converting that slot's value to Long.
        Dim lngTANTO As Long


        '2013/1/21-------------------------------------------------------------------
        gblnErr_On = True
        '-----------------------------------------------------------------------------

        If gblnChk_Cancel = False Then

            '1.画面入力チェック
            lngTANTO = CntHP.mcntHP_NAME(8)
            ' Company and code are both set on gobjTanto before fncTANTO_Check runs, because the
            ' check looks up that pair.
            gobjTanto.mintKAISYA = gintIni会社
            gobjTanto.mlngCD = lngTANTO

            '２．マスターチェック
            blnKENSAKU = gobjTanto.fncTANTO_Check()
            If blnKENSAKU = True Then '存在チェック

                ' blnCheck chooses whether an existing staff member must also pass the password
                ' step.
                If blnCheck = True Then

                    'ｼｽﾃﾑ管理者以外はﾊﾟｽﾜｰﾄﾞ入力
                    If gobjTanto.mintPassWord = 0 Then '管理者はパス無し
                        ' A stored password of 0 skips the dialog, so the staff member is accepted
                        ' at once.
                        subTANTO_OK(lngTANTO)
                    Else
                        ' ShowDialog is modal, so the comparison below only runs after the
                        ' password dialog closes.
                        gobjPassWord.ShowDialog()
                        ' Compares the stored number with the one entered in the dialog. For
                        ' example, a stored 1234 and an entered 1234 are accepted, while 1235
                        ' shows message 32.
                        If gobjTanto.mintPassWord = gobjPassWord.mintPassWord Then
                            subTANTO_OK(lngTANTO)
                        Else 'パスワード間違い
                            'メッセージ(ID:32)を表示
                            gobjCommDB.FncGET_MSG(32, 0)
                            ' MsgBoxでメッセージを表示する 
                            MsgBox(gobjCommDB.mstrMsg_1)
                            gblnErr_On = True
                            ' Keys.Control * 0 evaluates to 0, so subHome_Key_Down receives a key
                            ' value of zero, as it also does for an unknown code.
                            subHome_Key_Down(Keys.Control * 0) '入力不可
                        End If
                    End If
                Else
                    ' Without blnCheck, an existing code is accepted even when a password is
                    ' stored for it.
                    subTANTO_OK(lngTANTO)
                End If
            Else '存在しない場合
                ' Only the name slot changes, so slot 8 keeps the code the user typed next to the
                ' not-registered text.
                CntHP.mcntHP_NAME(9) = "担当者未登録"
                '入力不可とする
                gblnErr_On = True
                subHome_Key_Down(Keys.Control * 0) '入力不可
            End If

        End If


        ' Runs on every path, including the cancel path, so the panel always redraws after slots 8
        ' and 9 may have changed.
        CntHP.mcntHP_Disp()
        ' A True cancel flag skips validation for one call only, because it is reset here each
        ' time.
        gblnChk_Cancel = False


    End Sub

    ''' <summary>
    ''' Publishes a validated staff member: the panel slots, the global staff code and level, and a
    ''' cleared error flag. It relies on gobjTanto still holding the record that fncTANTO_Check just
    ''' found.
    ''' </summary>
    Private Sub subTANTO_OK(ByVal lngTANTO As Long)

        'グローバル変数に取得
        CntHP.mcntHP_NAME(8) = Format(lngTANTO, "#0")
        CntHP.mcntHP_NAME(9) = gobjTanto.mstrTANTO_Name
        glngIni担当者 = lngTANTO
        ' The level is copied from the same gobjTanto lookup, so it belongs to the code written to
        ' glngIni担当者 just above.
        gintIni担当Level = gobjTanto.mintLevel

        '2013/1/21-------------------------------------------------------------------
        gblnErr_On = False
        '-----------------------------------------------------------------------------

    End Sub

    ''' <summary>
    ''' Returns False only when reading, deserializing or converting an existing file fails, and it
    ''' closes the form in that case. A missing file still returns True, after defaults are written
    ''' and converted. Exceptions from writing the defaults are not caught here and go to the
    ''' caller.
    ''' </summary>
    Private Function subXml_画面定義_Read() As Boolean

        '-----------------------------------------------------------------------
        '機能：Xmlファイルを読込する
        '
        '引数：なし
        '
        '戻値：成功＝True、失敗=False
        '
        '備考：
        '-----------------------------------------------------------------------

        'ファイル存在チェック
        mstrXml画面定義_File = gstrAPL_PATH & mstr画面定義_File
        ' An existence check, rather than an exception, decides between reading the file and
        ' creating it.
        If System.IO.File.Exists(mstrXml画面定義_File) = True Then
            ' Reads with the same Shift_JIS encoding that subXML_NoFile uses to write the file, so
            ' the Japanese text round-trips.
            Dim sr As New StreamReader(mstrXml画面定義_File, Shift_JIS)
            Try
                ' Uses the shared serializer field that also writes the file. If the result is not
                ' an XmlData, CType throws and the Catch below handles it.
                mXml画面定義 = CType(serializer.Deserialize(sr), XmlData)
                ' Closed before conversion, so the file is not held open while the rows are
                ' parsed.
                sr.Close()
                ' Sits inside the Try, so a malformed row that fails during conversion also
                ' reaches the Catch and closes the form.
                Call subXml_to_項目Data()
            Catch ex As Exception
                With gobjCommDB
                    ' The message box appears only when FncGET_MSG reports that it loaded message
                    ' 90.
                    If .FncGET_MSG(90, 90) = True Then
                        ' MsgBoxでメッセージを表示する 
                        MsgBox(.mstrMsg_1)
                    End If
                End With
                ' Closes the reader on the failure path too, covering errors raised before the
                ' Close above.
                sr.Close()
                ' The form is closed before returning False, so a caller that gets False should
                ' not go on using the form.
                Me.Close()
                Return False
            End Try
        Else
            ' Builds and saves the defaults first, so the conversion below reads the same rows a
            ' later run would load from the file.
            Call subXML_NoFile()
            ' Both branches end in the same conversion, so the global arrays are filled the same
            ' way whether the file existed or not.
            Call subXml_to_項目Data()
        End If
        Return True
    End Function

    ''' <summary>
    ''' Builds the default definitions and saves them, so later runs read the file instead. Every
    ''' item row shares one layout: comma-separated, space-padded, with index 0 as the Dummy slot and a trailing comma.
    ''' Split therefore yields 20 elements, indices 0 to 19, in the order named by Xml名称.
    ''' </summary>
    Private Sub subXML_NoFile()

        'ダミー　（Xml項目：書き込む際の項目なので、定義時にコメントしてある項目名と前後逆にならないようにする事）
        mXml画面定義.Xml名称 = "Dummy,Name                     ,Flag,Key,PosX,PosY,Inde,Tabs,Home,Order,Note,NoteContents         ,ToTxtFlag,InitFrom,     InitTo       ,NnsMaxByte,CopyFlag,Memo1                                                  ,Meno2             ,"


        ' In the title row, Name (index 1) is blank and Memo1 (index 17) carries the screen title
        ' text.
        mXml画面定義.Xmlタイトル = "Dummy,                   ,0000,000,0000,0000,0000,0000,0999,00000,0000,                     ,000000000,0000000000000,0000000000000,0000000000,00000000,品番在庫問合せ                                           ,                  ,"
        ' Values line up with the Xml名称 header. Split of this row gives index 3 "001" under Key, 4
        ' "0100" under PosX, 5 "0120" under PosY and 15 "0000000005" under NnsMaxByte.
        mXml画面定義.Xml店舗 = "Dummy,店舗コード*:           ,0010,001,0100,0120,0001,0001,0003,00001,0000,店舗コード           ,000000000,0000000000000,0000000099999,0000000005,00000001,店舗コードを設定してください。　                         ,                  ,"
        mXml画面定義.Xml商品 = "Dummy,商品コード*:           ,0001,002,0100,0200,0002,0001,0101,00000,0000,商品コード           ,000000000,0000000000000,9999999999999,0000000013,00000001,商品コードを設定してください。　                         ,                  ,"
        mXml画面定義.Xmlブランド = "Dummy,ブランド*:         ,0001,003,0100,0250,0003,0001,0009,00000,0002,ブランド             ,000000000,0000000000000,0000999999999,0000000009,00000000,ブランドを設定してください。                             ,                  ,"
        ' Unlike the other input rows, InitFrom and InitTo (indices 13 and 14) hold only spaces
        ' here, so they trim to empty strings.
        mXml画面定義.Xml品番 = "Dummy,品番*:                 ,0001,004,0100,0300,0004,0001,0030,00000,0002,品番                 ,000000000,             ,             ,0000000015,00000000,品番を設定してください。                                 ,                  ,"
        mXml画面定義.Xml季節 = "Dummy,季節:                  ,0001,005,0100,0350,0000,0000,1303,00000,0000,季節                 ,000000000,0000000000000,0000000000009,0000000001,00000001,季節を設定してください。　                               ,                  ,"
        mXml画面定義.Xmlアイテム = "Dummy,アイテム:          ,0001,006,0100,0400,0000,0000,0005,00000,0000,アイテム             ,000000000,0000000000000,0000000009999,0000000004,00000001,アイテムを設定してください。　                           ,                  ,"
        mXml画面定義.Xml基準日 = "Dummy,基準日:              ,0001,007,0100,0450,0000,0000,0999,00000,0000,基準日               ,000000000,0000000000000,0000099999999,0000000010,00000001,基準日を設定してください。　                             ,                  ,"
        ' Each 明細 row holds PosX 0012, PosY 0125 and the table heading in Memo1. Each column row
        ' after it has PosX 0050, PosY 0000 and an empty Memo1.
        mXml画面定義.Xml表3明細 = "Dummy,明細MRS             ,0001,003,0012,0125,0000,0000,0000,00000,0000,明細MRS              ,000000000,0000000000000,0000000000000,0000000000,00000000,店別色別売上在庫数                                       ,                  ,"
        mXml画面定義.Xml表3売上 = "Dummy,売                  ,0001,011,0050,0000,0000,0000,0000,00000,0000,売                   ,000000000,0000000000000,0000000000000,0000000000,00000000,                                                         ,                  ,"
        mXml画面定義.Xml表3在庫 = "Dummy,在                  ,0001,012,0050,0000,0000,0000,0000,00000,0000,在                   ,000000000,0000000000000,0000000000000,0000000000,00000000,                                                         ,                  ,"
        mXml画面定義.Xml表4明細 = "Dummy,明細MRS             ,0001,002,0012,0125,0000,0000,0000,00000,0000,明細MRS              ,000000000,0000000000000,0000000000000,0000000000,00000000,本部在庫フォロー表                                       ,                  ,"
        mXml画面定義.Xml表4売上 = "Dummy,売                  ,0001,009,0050,0000,0000,0000,0000,00000,0000,売                   ,000000000,0000000000000,0000000000000,0000000000,00000000,                                                         ,                  ,"
        mXml画面定義.Xml表4在庫 = "Dummy,在                  ,0001,010,0050,0000,0000,0000,0000,00000,0000,在                   ,000000000,0000000000000,0000000000000,0000000000,00000000,                                                         ,                  ,"
        mXml画面定義.Xml表4フォロー = "Dummy,フォロー        ,0001,011,0050,0000,0000,0000,0000,00000,0000,フォロー             ,000000000,0000000000000,0000000000000,0000000000,00000000,                                                         ,                  ,"
        mXml画面定義.Xml表5明細 = "Dummy,明細MRS             ,0001,002,0012,0125,0000,0000,0000,00000,0000,明細MRS              ,000000000,0000000000000,0000000000000,0000000000,00000000,店間移動表                                               ,                  ,"
        mXml画面定義.Xml表5売上 = "Dummy,売                  ,0001,009,0050,0000,0000,0000,0000,00000,0000,売                   ,000000000,0000000000000,0000000000000,0000000000,00000000,                                                         ,                  ,"
        mXml画面定義.Xml表5前在 = "Dummy,前在                ,0001,010,0050,0000,0000,0000,0000,00000,0000,前在                 ,000000000,0000000000000,0000000000000,0000000000,00000000,                                                         ,                  ,"
        mXml画面定義.Xml表5移動出 = "Dummy,移動出            ,0001,011,0050,0000,0000,0000,0000,00000,0000,移動出               ,000000000,0000000000000,0000000000000,0000000000,00000000,                                                         ,                  ,"
        mXml画面定義.Xml表5移動入 = "Dummy,移動入            ,0001,012,0050,0000,0000,0000,0000,00000,0000,移動入               ,000000000,0000000000000,0000000000000,0000000000,00000000,                                                         ,                  ,"
        mXml画面定義.Xml表5後在 = "Dummy,後在                ,0001,013,0050,0000,0000,0000,0000,00000,0000,後在                 ,000000000,0000000000000,0000000000000,0000000000,00000000,                                                         ,                  ,"
        mXml画面定義.Xml表7明細 = "Dummy,明細MRS             ,0001,003,0012,0125,0000,0000,0000,00000,0000,明細MRS              ,000000000,0000000000000,0000000000000,0000000000,00000000,店別ＳＫＵ別売上在庫数                                   ,                  ,"
        mXml画面定義.Xml表7売上 = "Dummy,売                  ,0001,014,0050,0000,0000,0000,0000,00000,0000,売                   ,000000000,0000000000000,0000000000000,0000000000,00000000,                                                         ,                  ,"
        mXml画面定義.Xml表7在庫 = "Dummy,在                  ,0001,015,0050,0000,0000,0000,0000,00000,0000,在                   ,000000000,0000000000000,0000000000000,0000000000,00000000,                                                         ,                  ,"
        mXml画面定義.Xml表8明細 = "Dummy,明細MRS             ,0001,002,0012,0125,0000,0000,0000,00000,0000,明細MRS              ,000000000,0000000000000,0000000000000,0000000000,00000000,本部ＳＫＵ在庫フォロー表                                 ,                  ,"
        mXml画面定義.Xml表8売上 = "Dummy,売                  ,0001,012,0050,0000,0000,0000,0000,00000,0000,売                   ,000000000,0000000000000,0000000000000,0000000000,00000000,                                                         ,                  ,"
        mXml画面定義.Xml表8在庫 = "Dummy,在                  ,0001,013,0050,0000,0000,0000,0000,00000,0000,在                   ,000000000,0000000000000,0000000000000,0000000000,00000000,                                                         ,                  ,"
        mXml画面定義.Xml表8フォロー = "Dummy,フォロー        ,0001,014,0050,0000,0000,0000,0000,00000,0000,フォロー             ,000000000,0000000000000,0000000000000,0000000000,00000000,                                                         ,                  ,"
        mXml画面定義.Xml表9明細 = "Dummy,明細MRS             ,0001,002,0012,0125,0000,0000,0000,00000,0000,明細MRS              ,000000000,0000000000000,0000000000000,0000000000,00000000,店間ＳＫＵ移動表                                         ,                  ,"
        mXml画面定義.Xml表9売上 = "Dummy,売                  ,0001,012,0050,0000,0000,0000,0000,00000,0000,仕                   ,000000000,0000000000000,0000000000000,0000000000,00000000,                                                         ,                  ,"
        mXml画面定義.Xml表9前在 = "Dummy,前在                ,0001,013,0050,0000,0000,0000,0000,00000,0000,売                   ,000000000,0000000000000,0000000000000,0000000000,00000000,                                                         ,                  ,"
        mXml画面定義.Xml表9移動出 = "Dummy,移動出            ,0001,014,0050,0000,0000,0000,0000,00000,0000,在                   ,000000000,0000000000000,0000000000000,0000000000,00000000,                                                         ,                  ,"
        mXml画面定義.Xml表9移動入 = "Dummy,移動入            ,0001,015,0050,0000,0000,0000,0000,00000,0000,売                   ,000000000,0000000000000,0000000000000,0000000000,00000000,                                                         ,                  ,"
        mXml画面定義.Xml表9後在 = "Dummy,後在                ,0001,016,0050,0000,0000,0000,0000,00000,0000,在                   ,000000000,0000000000000,0000000000000,0000000000,00000000,                                                         ,                  ,"

        ' The radio row has its own layout, the one subラジオボックス定義変換処理 reads: 1 flag, 2 group
        ' name, 3 to 6 position and size, then six groups of flag, X, Y and label at 7 to 30. The
        ' three trailing commas add empty elements 31 to 33.
        mXml画面定義.Xmlラジオ1 = "　Use     ,1,売上期間,100,490,800,055,1,130,025,日,1,330,025,週,1,530,025,月,0,000,000,NotUse,0,000,000,NotUse,0,000,000,NotUse,,,"

        ' Copied unchanged into gstrPrinterNm by subXml_to_項目Data.
        mXml画面定義.Xmlプリンター = ""

        '新規作成
        Dim sw As New StreamWriter(mstrXml画面定義_File, False, Shift_JIS)
        ' False means overwrite, not append. Saving here means the next call to subXml_画面定義_Read
        ' finds the file and deserializes it.
        serializer.Serialize(sw, mXml画面定義)
        ' Closing flushes the written text to the file.
        sw.Close()

    End Sub

    ''' <summary>
    ''' Each row is split on commas, and the array goes to a converter together with the index of
    ''' the entry it fills. Rows in the item layout give 20 elements, 0 to 19. The radio row and the
    ''' command string use their own converters because their layouts differ.
    ''' </summary>
    Private Sub subXml_to_項目Data()

        '各項目の表示属性を設定していく
        Dim strData() As String

        ' Index 0 is the entry that the title row below is converted into. Its Home value is set
        ' here, before that conversion.
        gudt項目Data(0).mintHome = 14 'タイムスタンプのホームポジション


        'タイトル項目
        strData = Split(mXml画面定義.Xmlタイトル, ",")
        ' The title row targets index 0 directly, while the other rows use named index constants.
        Call sub各項目定義変換処理(strData, 0)

        '店舗コード
        strData = Split(mXml画面定義.Xml店舗, ",")
        Call sub各項目定義変換処理(strData, C_店舗)

        '商品コード
        strData = Split(mXml画面定義.Xml商品, ",")
        Call sub各項目定義変換処理(strData, C_商品)

        'ブランドコード
        strData = Split(mXml画面定義.Xmlブランド, ",")
        Call sub各項目定義変換処理(strData, C_ブランド)

        '品番
        strData = Split(mXml画面定義.Xml品番, ",")
        Call sub各項目定義変換処理(strData, C_品番)

        '季節
        strData = Split(mXml画面定義.Xml季節, ",")
        Call sub各項目定義変換処理(strData, C_季節)

        'アイテム
        strData = Split(mXml画面定義.Xmlアイテム, ",")
        Call sub各項目定義変換処理(strData, C_アイテム)

        '基準日
        strData = Split(mXml画面定義.Xml基準日, ",")
        Call sub各項目定義変換処理(strData, C_基準日)

        '表3明細
        strData = Split(mXml画面定義.Xml表3明細, ",")
        Call sub各項目定義変換処理(strData, C_表3明細)

        '表3売上
        strData = Split(mXml画面定義.Xml表3売上, ",")
        Call sub各項目定義変換処理(strData, C_表3売上)

        '表3在庫
        strData = Split(mXml画面定義.Xml表3在庫, ",")
        Call sub各項目定義変換処理(strData, C_表3在庫)

        '表4明細
        strData = Split(mXml画面定義.Xml表4明細, ",")
        Call sub各項目定義変換処理(strData, C_表4明細)

        '表4売上
        strData = Split(mXml画面定義.Xml表4売上, ",")
        Call sub各項目定義変換処理(strData, C_表4売上)

        '表4在庫
        strData = Split(mXml画面定義.Xml表4在庫, ",")
        Call sub各項目定義変換処理(strData, C_表4在庫)

        '表4フォロー
        strData = Split(mXml画面定義.Xml表4フォロー, ",")
        Call sub各項目定義変換処理(strData, ColTable4Follow)

        '表5明細
        strData = Split(mXml画面定義.Xml表5明細, ",")
        Call sub各項目定義変換処理(strData, C_表5明細)

        '表5売上
        strData = Split(mXml画面定義.Xml表5売上, ",")
        Call sub各項目定義変換処理(strData, C_表5売上)

        '表5前在
        strData = Split(mXml画面定義.Xml表5前在, ",")
        Call sub各項目定義変換処理(strData, C_表5前在)

        '表5移動出
        strData = Split(mXml画面定義.Xml表5移動出, ",")
        Call sub各項目定義変換処理(strData, C_表5移動出)

        '表5移動入
        strData = Split(mXml画面定義.Xml表5移動入, ",")
        Call sub各項目定義変換処理(strData, C_表5移動入)

        '表5後在
        strData = Split(mXml画面定義.Xml表5後在, ",")
        Call sub各項目定義変換処理(strData, C_表5後在)

        '表7明細
        strData = Split(mXml画面定義.Xml表7明細, ",")
        Call sub各項目定義変換処理(strData, C_表7明細)

        '表7売上
        strData = Split(mXml画面定義.Xml表7売上, ",")
        Call sub各項目定義変換処理(strData, C_表7売上)

        '表7在庫
        strData = Split(mXml画面定義.Xml表7在庫, ",")
        Call sub各項目定義変換処理(strData, C_表7在庫)

        '表8明細
        strData = Split(mXml画面定義.Xml表8明細, ",")
        Call sub各項目定義変換処理(strData, C_表8明細)

        '表8売上
        strData = Split(mXml画面定義.Xml表8売上, ",")
        Call sub各項目定義変換処理(strData, C_表8売上)

        '表8在庫
        strData = Split(mXml画面定義.Xml表8在庫, ",")
        Call sub各項目定義変換処理(strData, C_表8在庫)

        '表8フォロー
        strData = Split(mXml画面定義.Xml表8フォロー, ",")
        Call sub各項目定義変換処理(strData, ColTable8Follow)

        '表9明細
        strData = Split(mXml画面定義.Xml表9明細, ",")
        Call sub各項目定義変換処理(strData, C_表9明細)

        '表9売上
        strData = Split(mXml画面定義.Xml表9売上, ",")
        Call sub各項目定義変換処理(strData, C_表9売上)

        '表9前在
        strData = Split(mXml画面定義.Xml表9前在, ",")
        Call sub各項目定義変換処理(strData, C_表9前在)

        '表9移動出
        strData = Split(mXml画面定義.Xml表9移動出, ",")
        Call sub各項目定義変換処理(strData, C_表9移動出)

        '表9移動入
        strData = Split(mXml画面定義.Xml表9移動入, ",")
        Call sub各項目定義変換処理(strData, C_表9移動入)

        '表9後在
        strData = Split(mXml画面定義.Xml表9後在, ",")
        Call sub各項目定義変換処理(strData, C_表9後在)

        'ラジオボタン定義変換処理
        '売上期間
        strData = Split(mXml画面定義.Xmlラジオ1, ",")
        ' Xmlラジオ1 uses the longer radio layout, not the 20-element item layout, so it goes to its
        ' own converter with RadioOne as the target.
        Call subラジオボックス定義変換処理(strData, RadioOne)


        'プリンタ名設定
        gstrPrinterNm = mXml画面定義.Xmlプリンター

        ' The command string is split the same way. Its pieces fill the command entries rather
        ' than item entries.
        strData = Split(mstrCommand, ",")
        Call subCommand項目定義変換処理(strData)


    End Sub

    ''' <summary>
    ''' Element k is stored, trimmed, in gudtCommandData(k + 1), so entry 0 is never written and at
    ''' most entries 1 to 5 are. For example, "A , B" sets entry 1 to "A" and entry 2 to "B" and
    ''' leaves entries 3 to 5 unchanged. Elements past index 4 are ignored.
    ''' </summary>
    Private Sub subCommand項目定義変換処理(ByVal strData() As String)

        Dim i As Integer

        ' Bounded by the actual element count, so a short string never indexes past its end.
        For i = 0 To strData.GetUpperBound(0)
            Select Case i
                Case 0
                    gudtCommandData(1).mstrConnand = strData(0).Trim
                Case 1
                    gudtCommandData(2).mstrConnand = strData(1).Trim
                Case 2
                    gudtCommandData(3).mstrConnand = strData(2).Trim
                Case 3
                    gudtCommandData(4).mstrConnand = strData(3).Trim
                Case 4
                    gudtCommandData(5).mstrConnand = strData(4).Trim
            End Select
        Next

    End Sub

    ''' <summary>
    ''' Copies elements 1 to 30, trimmed, into header names 1 to 30 of the entry at intI; element 0
    ''' is skipped. The row needs at least 31 elements. A 20-element row fills names 1 to 19 and
    ''' then throws at strData(20), leaving that entry part-filled.
    ''' </summary>
    Private Sub sub帳票ヘッダー項目定義変換処理(ByVal strData() As String, ByVal intI As Integer)

        '表中の見出しデータを設定していく
        Dim i As Integer

        i = intI
        ReportHeaderDataArray(i).mstrHeaderNm1 = strData(1).Trim
        ReportHeaderDataArray(i).mstrHeaderNm2 = strData(2).Trim
        ReportHeaderDataArray(i).mstrHeaderNm3 = strData(3).Trim
        ReportHeaderDataArray(i).mstrHeaderNm4 = strData(4).Trim
        ReportHeaderDataArray(i).mstrHeaderNm5 = strData(5).Trim
        ReportHeaderDataArray(i).mstrHeaderNm6 = strData(6).Trim
        ReportHeaderDataArray(i).mstrHeaderNm7 = strData(7).Trim
        ReportHeaderDataArray(i).mstrHeaderNm8 = strData(8).Trim
        ReportHeaderDataArray(i).mstrHeaderNm9 = strData(9).Trim
        ReportHeaderDataArray(i).mstrHeaderNm10 = strData(10).Trim

        ReportHeaderDataArray(i).mstrHeaderNm11 = strData(11).Trim
        ReportHeaderDataArray(i).mstrHeaderNm12 = strData(12).Trim
        ReportHeaderDataArray(i).mstrHeaderNm13 = strData(13).Trim
        ReportHeaderDataArray(i).mstrHeaderNm14 = strData(14).Trim
        ReportHeaderDataArray(i).mstrHeaderNm15 = strData(15).Trim
        ReportHeaderDataArray(i).mstrHeaderNm16 = strData(16).Trim
        ReportHeaderDataArray(i).mstrHeaderNm17 = strData(17).Trim
        ReportHeaderDataArray(i).mstrHeaderNm18 = strData(18).Trim
        ReportHeaderDataArray(i).mstrHeaderNm19 = strData(19).Trim
        ReportHeaderDataArray(i).mstrHeaderNm20 = strData(20).Trim

        ReportHeaderDataArray(i).mstrHeaderNm21 = strData(21).Trim
        ReportHeaderDataArray(i).mstrHeaderNm22 = strData(22).Trim
        ReportHeaderDataArray(i).mstrHeaderNm23 = strData(23).Trim
        ReportHeaderDataArray(i).mstrHeaderNm24 = strData(24).Trim
        ReportHeaderDataArray(i).mstrHeaderNm25 = strData(25).Trim
        ReportHeaderDataArray(i).mstrHeaderNm26 = strData(26).Trim
        ReportHeaderDataArray(i).mstrHeaderNm27 = strData(27).Trim
        ReportHeaderDataArray(i).mstrHeaderNm28 = strData(28).Trim
        ReportHeaderDataArray(i).mstrHeaderNm29 = strData(29).Trim
        ReportHeaderDataArray(i).mstrHeaderNm30 = strData(30).Trim


    End Sub

    ''' <summary>
    ''' Reads the same layout as the radio row: 1 flag, 2 group name, 3 to 6 location and size, then
    ''' six groups of flag, X, Y and label at 7 to 30. For a row shaped like Xmlラジオ1, group 1 is
    ''' "1", "130", "025", "日". At least 31 elements are needed.
    ''' </summary>
    Private Sub subチェックボックス定義変換処理(ByVal strData() As String, ByVal intI As Integer)

        'チェックボックスの定義データを設定していく
        Dim i As Integer

        i = intI
        ' Only the group name and the six labels are trimmed. Every other field receives the raw
        ' element and depends on the conversion Visual Basic applies on assignment.
        gudtChkBox項目Data(i).mintFlag = strData(1)
        gudtChkBox項目Data(i).mstrGbxNm = strData(2).Trim
        gudtChkBox項目Data(i).mintLocationX = strData(3)
        gudtChkBox項目Data(i).mintLocationY = strData(4)
        gudtChkBox項目Data(i).mintSizeWidth = strData(5)
        gudtChkBox項目Data(i).mintSizeHeight = strData(6)

        gudtChkBox項目Data(i).mblnchkNm1Flag = strData(7)
        gudtChkBox項目Data(i).mintchkNm1_X = strData(8)
        gudtChkBox項目Data(i).mintchkNm1_Y = strData(9)
        gudtChkBox項目Data(i).mstrchkNm1 = strData(10).Trim
        gudtChkBox項目Data(i).mblnchkNm2Flag = strData(11)
        gudtChkBox項目Data(i).mintchkNm2_X = strData(12)
        gudtChkBox項目Data(i).mintchkNm2_Y = strData(13)
        gudtChkBox項目Data(i).mstrchkNm2 = strData(14).Trim

        gudtChkBox項目Data(i).mblnchkNm3Flag = strData(15)
        gudtChkBox項目Data(i).mintchkNm3_X = strData(16)
        gudtChkBox項目Data(i).mintchkNm3_Y = strData(17)
        gudtChkBox項目Data(i).mstrchkNm3 = strData(18).Trim
        gudtChkBox項目Data(i).mblnchkNm4Flag = strData(19)
        gudtChkBox項目Data(i).mintchkNm4_X = strData(20)
        gudtChkBox項目Data(i).mintchkNm4_Y = strData(21)
        gudtChkBox項目Data(i).mstrchkNm4 = strData(22).Trim

        gudtChkBox項目Data(i).mblnchkNm5Flag = strData(23)
        gudtChkBox項目Data(i).mintchkNm5_X = strData(24)
        gudtChkBox項目Data(i).mintchkNm5_Y = strData(25)
        gudtChkBox項目Data(i).mstrchkNm5 = strData(26).Trim
        gudtChkBox項目Data(i).mblnchkNm6Flag = strData(27)
        gudtChkBox項目Data(i).mintchkNm6_X = strData(28)
        gudtChkBox項目Data(i).mintchkNm6_Y = strData(29)
        gudtChkBox項目Data(i).mstrchkNm6 = strData(30).Trim

    End Sub



End Class
