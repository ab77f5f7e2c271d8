Imports cls共通処理

''' <summary>
''' MT2361 共通変数・共通処理
''' </summary>
Module ModMT2361_Main
#Region " 共通オブジェクト "
    ''' <summary>
    ''' These instances are shared across the program. FrmMT2361_設定 reads and writes
    ''' gobjCommDB.Xml初期設定, and the name functions below reuse the key slots of gobjTenpo and
    ''' gobjSiire.
    ''' </summary>
    Public gobjCommDB As New clsCommDB.clsCommDB
    Public gobjTenpo As New clsTENPO.clsTENPO
    Public gobjBunri As New clsBUNRI.clsBUNRI
    Public gobjDBnri As New clsDBNRI.clsDBNRI
    Public gobjTanto As New clsTANTO.clsTANTO
    Public gobjSystm As New clsSYSTM.clsSYSTM
    Public gobjSiire As New clsSIIRE.clsSIIRE
    Public gobjSNAME As New clsSNAME.clsSNAME
    Public gFrmMs_Get As New FrmMs_Get
    ''' <summary>
    ''' The aggregation form is created once and reused, so its parameters stay from one call to the
    ''' next until subPara_new runs.
    ''' </summary>
    Public gFrm集計明細 As New Frm集計明細.Frm集計明細
    Public gFrmプリント範囲 As New Frmプリント範囲
    Public gobj日付管理 As New cls日付管理
    'Load時に未接続(Closed)ならばDB接続する
    Public mcnnMate As New Npgsql.NpgsqlConnection
#End Region
#Region " 初期設定値 "
    Public gintIni会社, gintIni店舗, gintIni端末, gintInt複数起動 As Integer
    Public gstrIni名称, gstrIni端末名称, gstrIniオラクル As String
    ''' <summary>
    ''' FrmMT2361_設定 refreshes this from the saved settings and copies it to the print-range form.
    ''' </summary>
    Public glngIni担当者 As Long
    Public gstrIniCSV_READ_PATH, gstrIniCSV_READ_PATHLast, gstrIniCSV_WRITE_PATH, gstrIniCSV_WRITE_PATHLast As String
    Public gintIniCSV_READ_Last, gintIniCSV_WRITE_Last As Integer
    Public gstrIniEXCEL_PATH, gstrIniPDF_PATH, gstrIniLOG_PATH, gstrIniLOG As String
    Public gintIni端末Level, gintIni担当Level, gintIniメンテMode As Integer
    Public gblnIni実行chk As Boolean
    Public gintIniSuperPassWord, gintIniPrintNo, gintIni検索, gintIni処理店舗 As Integer
    Public gstrIniプリンター As String
    Public gintIni週開始曜日, gintIni下代表示, gintIniTotalPage As Integer

    Public gstrAPL_PATH, gstrVER As String
    Public gstrPGMID As String = "MT2361"
    Public gHeaderTitle As String
    Public gstrPrinterNm As String
    Public gint期首, gint締日 As Integer
    Public gintSTART_Date, gintSTART_Time As Integer
    Public gintSyohnTenpoLock As Integer
    Public gint処理タイプ As Integer
#End Region
#Region " 画面定義 "
    ''' <summary>
    ''' Each size is the upper bound, so gudt項目Data has 24 entries, 0 to 23.
    ''' </summary>
    Public gudt項目Data(23) As udt項目Data
    Public gudtチェックボックス項目Data(2) As udtボックス項目Data
    Public gudtラジオボックス項目Data(3) As udtボックス項目Data
    Public gudt帳票ヘッダー項目Data(4) As udt帳票ヘッダー項目Data
    Public gudtCommandData(5) As udtCommandData
#End Region
#Region " 処理データ "
    Public Structure udtItemData
        Public intTenpo, intBusyo, intSiire, intItem As Integer
        Public decDkei As Decimal
    End Structure
    Public gdtbMain As New DataTable
    Public gdtbSub As New DataTable
    Public gdtbSNAME As New DataTable
    Public gdtbSyohn_H As New DataTable
    Public gItemData As udtItemData
    Public gintRbn1_Type, gintRbn2_Type, gintRbn3_Type As Integer
    Public gblnChk1_Flag1, gblnChk1_Flag2, gblnChk1_Flag3, gblnChk1_Flag4, gblnChk1_Flag5, gblnChk1_Flag6, gblnChk1_Flag7, gblnChk1_Flag8 As Boolean
    Public gblnChk2_Flag1, gblnChk2_Flag2, gblnChk2_Flag3, gblnChk2_Flag4, gblnChk2_Flag5, gblnChk2_Flag6, gblnChk2_Flag7, gblnChk2_Flag8 As Boolean
    Public gblnBusyo, gblnItemTenpo, gblnAllTenpo As Boolean
    Public glngDate_S, glngDate_E As Long
    Public gintPrintType As Integer
#End Region
#Region " ファンクションキー色 "
    Public gcolB表示 As Color = Color.LightSkyBlue
    Public gcolF表示 As Color = Color.Black
    Public gcolB即印字 As Color = Color.LightGreen
    Public gcolF即印字 As Color = Color.Black
    Public gcolBＰＤＦ As Color = Color.Khaki
    Public gcolFＰＤＦ As Color = Color.Black
    Public gcolBＣＳＶ As Color = Color.Plum
    Public gcolFＣＳＶ As Color = Color.Black
#End Region
#Region " 名称取得 "
    ''' <summary>
    ''' 店舗グループ名(その他名 51、Fncデータ取得実行で gdtbSNAME に読込済)。無い時は空白
    ''' </summary>
    Public Function fncColor_Nm_Get(ByVal lngCd As Long) As String
        ' Rows.Find searches the primary key, so gdtbSNAME must have one on the code column or
        ' Find throws. A code that is not in the table gives "".
        Dim rowFind As DataRow = gdtbSNAME.Rows.Find(lngCd)
        If rowFind Is Nothing Then
            Return ""
        End If
        Return CStr(rowFind("NM"))
    End Function
    ''' <summary>
    ''' 店舗マスタの名称。無い時は空白
    ''' </summary>
    Public Function fncTenpo_Nm_Get(ByVal intCd As Integer) As String
        With gobjTenpo
            ' The lookup key is written into the shared slot mudtTENPO(0), replacing whatever
            ' another caller left there.
            .mudtTENPO(0).mintKAISYA = gintIni会社
            .mudtTENPO(0).mintTENPO = intCd
            If .fnc店舗_get() = True Then
                ' The name is returned only when found. Otherwise mstrNM may still hold an earlier
                ' name, so "" is returned instead.
                Return .mudtTENPO(0).mstrNM
            End If
        End With
        Return ""
    End Function
    ''' <summary>
    ''' 仕入先マスタの名称。無い時は空白
    ''' </summary>
    Public Function fncSiire_Nm_Get(ByVal intCd As Integer) As String
        With gobjSiire
            ' The slot mudtSIIRE(0) is reused in the same way as in fncTenpo_Nm_Get.
            .mudtSIIRE(0).mintKAISYA = gintIni会社
            .mudtSIIRE(0).mintSIIRE = intCd
            If .fnc仕入先_get() = True Then
                Return .mudtSIIRE(0).mstrNM
            End If
        End With
        Return ""
    End Function
#End Region
#Region " メッセージ表示 "
    ''' <summary>
    ''' メッセージをフッターに表示
    ''' </summary>
    Public Sub SubMSG_Display_1(ByVal intMsg1 As Integer, ByVal intMsg2 As Integer)
        With gobjCommDB
            ' When message intMsg1 is not found, the footer text stays as it was but is still
            ' shown again.
            If .FncGET_MSG(intMsg1, intMsg2) = True Then
                gFrmプリント範囲.CntFP.mcntFPstrMsg = .mstrMsg_1
            End If
        End With
        gFrmプリント範囲.CntFP.cntsubFP_Disp(5)
        ' Refresh repaints at once, so the message shows even while the caller keeps working
        ' before returning to the message loop.
        gFrmプリント範囲.CntFP.Refresh()
    End Sub
    ''' <summary>
    ''' メッセージをメッセージボックスとフッターに表示
    ''' </summary>
    Public Sub SubMSG_Display_2(ByVal intMsg1 As Integer, ByVal intMsg2 As Integer)
        Call SubMSG_Display_1(intMsg1, intMsg2)
        ' This shows mstrMsg_1 as looked up by SubMSG_Display_1, which is empty when the number
        ' has no row.
        MsgBox(gobjCommDB.mstrMsg_1)
    End Sub
#End Region
End Module
