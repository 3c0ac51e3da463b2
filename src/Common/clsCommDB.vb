Imports System.IO
Imports System.Text
Imports System.Xml.Serialization

Namespace clsCommDB

    ''' <summary>The settings file INI\初期設定.xml: one text field per setting.</summary>
    <Serializable()> Public Class Xml初期設定Data
        ''' <summary>
        ''' Every setting is held as text exactly as it appears in the XML; callers convert it where
        ''' a number or flag is meant.
        ''' </summary>
        Public Xml会社 As String
        Public Xml店舗 As String
        Public Xml名称 As String
        Public Xml端末 As String
        Public Xml端末名称 As String
        Public Xml担当者 As String
        Public Xml複数起動 As String
        Public Xmlオラクル As String
        Public XmlCSV_READ_PATH As String
        Public XmlCSV_READ_PATHLast As String
        Public XmlCSV_READ_Last As String
        Public XmlCSV_WRITE_PATH As String
        Public XmlCSV_WRITE_PATHLast As String
        Public XmlCSV_WRITE_Last As String
        Public XmlEXCEL_PATH As String
        Public XmlPDF_PATH As String
        Public XmlLOG_PATH As String
        Public XmlLOG As String
        Public Xml端末Level As String
        Public Xml担当Level As String
        Public XmlメンテMode As String
        Public Xml実行チェック As String
        Public XmlSuperPassWord As String
        Public XmlPrintNo As String
        Public Xml検索 As String
        Public Xml処理店舗 As String
        Public Xmlプリンター As String
        Public Xml週開始曜日 As String
    End Class

    ''' <summary>Settings, the database connection, the database clock and the message master.</summary>
    Public Class mclsCommDB
        ''' <summary>
        ''' Appended to mstrPATH directly, so mstrPATH is expected without a trailing backslash.
        ''' </summary>
        Private Const C_初期設定 As String = "\INI\初期設定.xml"

        Public mstrPATH As String
        ''' <summary>
        ''' Starts as an empty settings object, so every field reads Nothing until pfc共通開始 succeeds.
        ''' </summary>
        Public Xml初期設定 As New Xml初期設定Data
        ''' <summary>
        ''' pfcDBOpen replaces this object. Classes that copied the reference before opening still
        ''' hold the earlier connection, so copy it after opening.
        ''' </summary>
        Public mcnnMate As New OracleConnection
        Public mintSYSDATE As Integer
        Public mintSYSDATE_Time As Integer
        Public mstrMsg_1 As String
        Public mstrMsg_2 As String
        Public mbln起動終了No_Log As Boolean

        ''' <summary>
        ''' One serializer serves both reading and writing, so the file format is the same in both
        ''' directions.
        ''' </summary>
        Private ReadOnly mSerializer As New XmlSerializer(GetType(Xml初期設定Data))
        ''' <summary>
        ''' The settings file is read and written in Shift_JIS, so a save keeps the encoding it was
        ''' read with.
        ''' </summary>
        Private ReadOnly mShift_JIS As Encoding = Encoding.GetEncoding("Shift_JIS")

        ''' <summary>Reads the settings file; False when it is missing or unreadable.</summary>
        Public Function pfc共通開始(ByVal objForm As Object) As Boolean
            Dim strFile As String = mstrPATH & C_初期設定
            If Not File.Exists(strFile) Then Return False
            Try
                Using sr As New StreamReader(strFile, mShift_JIS)
                    ' Xml初期設定 is replaced only by a complete parse. On an error the previous
                    ' object stays and False is returned.
                    Xml初期設定 = CType(mSerializer.Deserialize(sr), Xml初期設定Data)
                End Using
                Return True
            Catch ex As Exception
                Return False
            End Try
        End Function

        ''' <summary>Writes the settings back to the settings file.</summary>
        Public Sub psb共通終了()
            ' False overwrites the whole file. There is no Try here, so an I/O error reaches the
            ' caller.
            Using sw As New StreamWriter(mstrPATH & C_初期設定, False, mShift_JIS)
                mSerializer.Serialize(sw, Xml初期設定)
            End Using
        End Sub

        ''' <summary>Opens mcnnMate with the connection string of the settings; False on failure.</summary>
        Public Function pfcDBOpen() As Boolean
            Try
                ' A new connection object is made on each call; the earlier one is not closed
                ' here.
                mcnnMate = New OracleConnection(Xml初期設定.Xmlオラクル)
                mcnnMate.Open()
                Return True
            Catch ex As Exception
                Return False
            End Try
        End Function

        ''' <summary>Sets mintSYSDATE (yyyymmdd) and mintSYSDATE_Time (hhmmss) from the database clock.</summary>
        Public Sub pfcGetSysdate()
            Dim cmd As New OracleCommand("SELECT to_char(localtimestamp, 'YYYYMMDDHH24MISS')", mcnnMate)
            Dim strNow As String = CStr(cmd.ExecuteScalar())
            ' The text has 14 digits: characters 0–7 are yyyymmdd and 8–13 are hhmmss. The time
            ' loses its leading zero as an integer, so "093005" becomes 93005.
            mintSYSDATE = CInt(strNow.Substring(0, 8))
            mintSYSDATE_Time = CInt(strNow.Substring(8, 6))
        End Sub

        ''' <summary>Loads message (intNo1, intNo2) into mstrMsg_1 / mstrMsg_2; True when found.</summary>
        Public Function FncGET_MSG(ByVal intNo1 As Integer, ByVal intNo2 As Integer) As Boolean
            Dim dt As New DataTable
            ' Cleared first, so a failed or empty lookup never leaves the previous message behind.
            mstrMsg_1 = ""
            mstrMsg_2 = ""
            Try
                Fill(mcnnMate, dt, "SELECT MSG1, MSG2 FROM MSG WHERE NO1 = :no1 AND NO2 = :no2", "no1", intNo1, "no2", intNo2)
            Catch ex As Exception
                Return False
            End Try
            If dt.Rows.Count = 0 Then Return False
            ' If several rows match, only the first is used.
            mstrMsg_1 = CStr(dt.Rows(0)("MSG1"))
            mstrMsg_2 = CStr(dt.Rows(0)("MSG2"))
            Return True
        End Function

        ''' <summary>Runs a query with parameters (name, value, name, value …) into dt.</summary>
        Friend Shared Function Fill(ByVal cnn As OracleConnection, ByVal dt As DataTable, ByVal strSQL As String, ByVal ParamArray objPara() As Object) As Integer
            Dim cmd As New OracleCommand(strSQL, cnn)
            ' Arguments are read as name, value pairs. With 5 arguments, i runs 0 and 2, using
            ' pairs (0,1) and (2,3); the odd fifth item is ignored.
            For i As Integer = 0 To objPara.Length - 2 Step 2
                cmd.Parameters.AddWithValue(CStr(objPara(i)), objPara(i + 1))
            Next
            ' Returns the number of rows added. dt is not cleared here, so callers that reuse a
            ' table clear it first, as the master classes do.
            Return New OracleDataAdapter(cmd).Fill(dt)
        End Function

        ''' <summary>Runs a statement with parameters (name, value, name, value …); the rows touched.</summary>
        Friend Shared Function Execute(ByVal cnn As OracleConnection, ByVal tran As OracleTransaction, ByVal strSQL As String, ByVal ParamArray objPara() As Object) As Integer
            ' tran may be Nothing for a statement outside any transaction.
            Dim cmd As New OracleCommand(strSQL, cnn, tran)
            For i As Integer = 0 To objPara.Length - 2 Step 2
                cmd.Parameters.AddWithValue(CStr(objPara(i)), objPara(i + 1))
            Next
            Return cmd.ExecuteNonQuery()
        End Function
    End Class

End Namespace
