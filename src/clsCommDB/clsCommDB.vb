Imports System.IO
Imports Npgsql

Namespace Global.clsCommDB
    ''' <summary>
    ''' 初期設定ファイル(INI\初期設定.xml)の内容
    ''' </summary>
    Public Class clsXml初期設定
        ''' <summary>
        ''' Every property is a string. XmlSerializer maps each public property to an element of the
        ''' same name, and FrmMT2361_設定 lists them by reflection, so a property added here appears
        ''' in both the file and the edit form.
        ''' </summary>
        Public Property Xml会社 As String
        Public Property Xml店舗 As String
        Public Property Xml名称 As String
        Public Property Xml端末 As String
        Public Property Xml端末名称 As String
        Public Property Xml担当者 As String
        Public Property Xml複数起動 As String
        Public Property Xmlオラクル As String
        Public Property XmlCSV_READ_PATH As String
        Public Property XmlCSV_READ_PATHLast As String
        Public Property XmlCSV_READ_Last As String
        Public Property XmlCSV_WRITE_PATH As String
        Public Property XmlCSV_WRITE_PATHLast As String
        Public Property XmlCSV_WRITE_Last As String
        Public Property XmlEXCEL_PATH As String
        Public Property XmlPDF_PATH As String
        Public Property XmlLOG_PATH As String
        Public Property XmlLOG As String
        Public Property Xml端末Level As String
        Public Property Xml担当Level As String
        Public Property XmlメンテMode As String
        Public Property Xml実行チェック As String
        Public Property XmlSuperPassWord As String
        Public Property XmlPrintNo As String
        Public Property Xml検索 As String
        Public Property Xml処理店舗 As String
        Public Property Xmlプリンター As String
        Public Property Xml週開始曜日 As String
        Public Property Xml下代表示 As String
        Public Property XmlTotalPage As String
    End Class

    ''' <summary>
    ''' マスタクラス共通(接続・共通オブジェクト、コードの名称と一覧の読込)
    ''' </summary>
    Public MustInherit Class clsマスタ
        ''' <summary>
        ''' Both must be set before any lookup. Each master object uses its own connection and does
        ''' not read the one in clsCommDB.
        ''' </summary>
        Public mcnnMate As NpgsqlConnection
        Public mobjcommDB As clsCommDB
        ''' <summary>
        ''' 会社・コードの名称を strNM に読む。無い時は False
        ''' </summary>
        Protected Function fnc名称_get(ByVal strTable As String, ByVal intKAISYA As Integer, ByVal lngCd As Long, ByRef strNM As String) As Boolean
            Dim dtb As New DataTable
            ' The table name is joined into the SQL text, so only the fixed names from the
            ' subclasses go here. Company and code are passed as the parameters @p0 and @p1.
            clsCommDB.psbSQL_Fill(mcnnMate, dtb, "SELECT nm FROM " & strTable & " WHERE kaisya = @p0 AND cd = @p1", intKAISYA, lngCd)
            If dtb.Rows.Count = 0 Then Return False
            ' strNM is written only when a row exists, so when False is returned the caller's
            ' variable keeps its earlier value.
            strNM = dtb.Rows(0)("nm")
            Return True
        End Function
        ''' <summary>
        ''' 会社の全件を CD, NM でコード順に dtb に読込む
        ''' </summary>
        Protected Function fnc一覧_get(ByVal strTable As String, ByVal intKAISYA As Integer, ByVal dtb As DataTable) As Boolean
            ' The quoted aliases keep the columns named CD and NM in the DataTable. Rows are added
            ' to whatever dtb already holds.
            clsCommDB.psbSQL_Fill(mcnnMate, dtb, "SELECT cd AS ""CD"", nm AS ""NM"" FROM " & strTable & " WHERE kaisya = @p0 ORDER BY cd", intKAISYA)
            Return dtb.Rows.Count > 0
        End Function
    End Class

    ''' <summary>
    ''' 共通処理(初期設定・DB接続・メッセージ・ファイル書出)
    ''' </summary>
    Public Class clsCommDB
#Region " 変数定義 "
        ''' <summary>
        ''' This is the base folder for the settings file, and it must be set before pfc共通開始 or
        ''' psb共通終了 is called.
        ''' </summary>
        Public mstrPATH As String
        Public Xml初期設定 As New clsXml初期設定
        Public mcnnMate As NpgsqlConnection
        Public mintSYSDATE, mintSYSDATE_Time As Integer
        Public mstrMsg_1, mstrMsg_2 As String
        Public mstrCSV_Write_Title, mstrCSV_Write_Path, mstrCSV_Write_Name As String
        Public mstrCSV_Write_Filter, mstrCSV_Write_Filter_Chk, mstrCSV_Write_File_Name As String
        Public mintCSV_Write_Status As Integer
        Private mstr初期設定_File As String = "INI\初期設定.xml"
        Private serializer As New System.Xml.Serialization.XmlSerializer(GetType(clsXml初期設定))
#End Region
#Region " 開始・終了 "
        ''' <summary>
        ''' 初期設定ファイルを読込む。無い・読めない時は False
        ''' </summary>
        Public Function pfc共通開始(ByVal objForm As Object) As Boolean
            Try
                Using fs As New FileStream(Path.Combine(mstrPATH, mstr初期設定_File), FileMode.Open, FileAccess.Read)
                    ' Deserialize replaces the whole object. If reading fails, the previous object
                    ' stays and False is returned.
                    Xml初期設定 = CType(serializer.Deserialize(fs), clsXml初期設定)
                End Using
            Catch ex As Exception
                Return False
            End Try
            Return True
        End Function
        ''' <summary>
        ''' 初期設定を同じファイルに書戻す
        ''' </summary>
        Public Sub psb共通終了()
            ' The file is overwritten in UTF-8. Write errors are not caught and reach the caller.
            Using sw As New StreamWriter(Path.Combine(mstrPATH, mstr初期設定_File), False, System.Text.Encoding.UTF8)
                serializer.Serialize(sw, Xml初期設定)
            End Using
        End Sub
        ''' <summary>
        ''' 初期設定の接続文字列(Xmlオラクル)で接続
        ''' </summary>
        Public Function pfcDBOpen() As Boolean
            Try
                ' The connection string comes from the settings file, so pfc共通開始 must succeed
                ' first. Each call makes a new connection and replaces mcnnMate.
                mcnnMate = New NpgsqlConnection(Xml初期設定.Xmlオラクル)
                mcnnMate.Open()
            Catch ex As Exception
                Return False
            End Try
            Return True
        End Function
#End Region
#Region " DB参照 "
        ''' <summary>
        ''' SQL(値は @p0, @p1 … の順にパラメータで渡す)の結果を dtb に読込む
        ''' </summary>
        Public Shared Sub psbSQL_Fill(ByVal cnnMate As NpgsqlConnection, ByVal dtb As DataTable, ByVal strSQL As String, ByVal ParamArray objPara() As Object)
            Using cmd As New NpgsqlCommand(strSQL, cnnMate)
                For intI As Integer = 0 To objPara.Length - 1
                    ' Names follow position: the first value is @p0, the second @p1, and so on.
                    ' Fill adds rows to dtb.
                    cmd.Parameters.AddWithValue("p" & intI, objPara(intI))
                Next
                Using dap As New NpgsqlDataAdapter(cmd)
                    dap.Fill(dtb)
                End Using
            End Using
        End Sub
        ''' <summary>
        ''' DBの現在日付(yyyyMMdd)・時刻(HHmmss)
        ''' </summary>
        Public Sub pfcGetSysdate()
            Dim dtb As New DataTable
            ' The date and time come from the database clock. The strings convert to Integer, so a
            ' leading zero is lost: the time 093015 becomes 93015.
            psbSQL_Fill(mcnnMate, dtb, "SELECT to_char(localtimestamp, 'YYYYMMDD') AS d, to_char(localtimestamp, 'HH24MISS') AS t")
            mintSYSDATE = dtb.Rows(0)("d")
            mintSYSDATE_Time = dtb.Rows(0)("t")
        End Sub
        ''' <summary>
        ''' メッセージ番号の文言を mstrMsg_1・mstrMsg_2 に取得。n1 が無い時は False
        ''' </summary>
        Public Function FncGET_MSG(ByVal intMsg1 As Integer, ByVal intMsg2 As Integer) As Boolean
            mstrMsg_1 = fncMsg(intMsg1)
            mstrMsg_2 = fncMsg(intMsg2)
            ' Only the first number decides the result. mstrMsg_2 is "" when intMsg2 has no row.
            Return mstrMsg_1 <> ""
        End Function
        Private Function fncMsg(ByVal intMsg As Integer) As String
            Dim dtb As New DataTable
            psbSQL_Fill(mcnnMate, dtb, "SELECT msg FROM msgm WHERE msgno = @p0", intMsg)
            If dtb.Rows.Count = 0 Then Return ""
            Return CStr(dtb.Rows(0)("msg"))
        End Function
        ''' <summary>
        ''' 帳票の印字連番(印字のたびに採番)
        ''' </summary>
        Public ReadOnly Property mintPrintSEQ_999 As Integer
            Get
                ' Each read moves the sequence on, so read this once per print and keep the value,
                ' because every read uses up a number.
                Using cmd As New NpgsqlCommand("SELECT nextval('prtseq_999')", mcnnMate)
                    Return CInt(cmd.ExecuteScalar())
                End Using
            End Get
        End Property
#End Region
#Region " ファイル書出 "
        ''' <summary>
        ''' 保存ファイル選択。mintCSV_Write_Status 0:選択 1:パスなし 2:キャンセル 9:エラー
        ''' </summary>
        Public Sub pfcCSV_Write_Main()
            mstrCSV_Write_File_Name = ""
            Try
                Using dlg As New SaveFileDialog
                    dlg.Title = mstrCSV_Write_Title
                    dlg.InitialDirectory = mstrCSV_Write_Path
                    dlg.FileName = mstrCSV_Write_Name
                    dlg.Filter = mstrCSV_Write_Filter
                    ' The mstrCSV_Write_ title, path, name, filter and extension fields must be
                    ' set before this is called.
                    If dlg.ShowDialog() <> DialogResult.OK Then
                        mintCSV_Write_Status = 2
                        Exit Sub
                    End If
                    If dlg.FileName.Trim = "" Then
                        mintCSV_Write_Status = 1
                        Exit Sub
                    End If
                    mstrCSV_Write_File_Name = dlg.FileName
                End Using
                '拡張子がなければ付加
                If Not UCase(mstrCSV_Write_File_Name).EndsWith(UCase(mstrCSV_Write_Filter_Chk)) Then
                    mstrCSV_Write_File_Name = mstrCSV_Write_File_Name & mstrCSV_Write_Filter_Chk
                End If
                ' The next call opens the dialog in the folder that was chosen.
                mstrCSV_Write_Path = Path.GetDirectoryName(mstrCSV_Write_File_Name)
                mintCSV_Write_Status = 0
            Catch ex As Exception
                mintCSV_Write_Status = 9
            End Try
        End Sub
        ''' <summary>
        ''' 1行を Shift_JIS で書出す(blnAppend False で新規)。失敗時は False
        ''' </summary>
        Public Function pfcCSV_Write_Item(ByVal strPGMID As String, ByVal blnAppend As Boolean, ByVal strData As String) As Boolean
            Try
                ' The file named by pfcCSV_Write_Main is opened and closed for every line. Pass
                ' blnAppend False on the first call to start a new file, and True afterwards to
                ' add lines.
                Using sw As New StreamWriter(mstrCSV_Write_File_Name, blnAppend, System.Text.Encoding.GetEncoding("Shift_JIS"))
                    ' Every line ends with CR LF.
                    sw.NewLine = vbCrLf
                    sw.WriteLine(strData)
                End Using
            Catch ex As Exception
                Return False
            End Try
            Return True
        End Function
#End Region
    End Class
End Namespace
