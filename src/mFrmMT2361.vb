' Sums an amount column (SIRALL_DKEI) from a query result into rows keyed by TENPO, BUSYO and
' SIIRE, with one column per category code, and sends the table to a report form, a PDF or a CSV
' file. Load opens or takes over the shared Oracle connection, copies the shared settings into
' globals and builds field layouts from a Shift_JIS XML screen definition, writing a default file
' when none exists. Shown wires the range dialog gFrmプリント範囲 to the Public handlers here, shows it
' modally and closes this form when it returns. Each output key runs the same chain: fnc実行条件チェック,
' then Fncデータ取得実行 numbering the categories into gdtbSub, then FncData_Get_期間 setting the query
' parameters and running gFrm集計明細, then subRowData_Syori adding each result row into gdtbMain,
' which is finally sorted by its key. Nearly all state is shared through globals and the common DB
' object, so the setup in Load must finish before Shown uses it.
Imports System.Data.OracleClient
Imports clsCommDB
Imports clsBUNRI
Imports clsDBNRI
Imports clsTENPO
Imports clsSIIRE
Imports clsSYSTM
Imports clsTANTO
Imports cls共通処理
Imports Frm集計明細
Imports clsSNAME

''' <summary>
''' The window of this form only hosts the flow; the handlers are Public because Shown attaches them
''' to the range dialog's events with AddHandler, and all user work happens inside that dialog.
''' </summary>
Public Class mFrmMT2361
#Region " 変数定義 "
    ''' <summary>
    ''' True only when Load opened the connection itself; FormClosed closes the connection only in
    ''' that case and leaves a connection it was handed open for its owner.
    ''' </summary>
    Private mblnDBOpen As Boolean
    ''' <summary>
    ''' Relative path of the screen definition; Load joins it to gstrAPL_PATH, and Shown passes the
    ''' same relative value on to the range dialog.
    ''' </summary>
    Private mstr画面定義_File As String = "\INI\MT2361_仕入先別分類仕入一覧表.xml"    '「mstrAPL_PATH」
    Private mstrXml画面定義_File As String
    ''' <summary>
    ''' Used both to read and to write the definition file, so a default file written by
    ''' subXML_NoFile reads back with the same encoding on the next start.
    ''' </summary>
    Private Shift_JIS As System.Text.Encoding = System.Text.Encoding.GetEncoding("Shift_JIS")
    ''' <summary>
    ''' XmlData is a Structure, so this field always holds an instance; assigning Nothing only
    ''' leaves every string field as Nothing until a file is read or the defaults are set.
    ''' </summary>
    Public mXml画面定義 As XmlData = Nothing
    ''' <summary>
    ''' Built once for XmlData; it maps each public field of the structure to an XML element of the
    ''' same name, so renaming a field changes the file format that existing files must follow.
    ''' </summary>
    Private serializer As System.Xml.Serialization.XmlSerializer = New System.Xml.Serialization.XmlSerializer(GetType(XmlData))
    ''' <summary>
    ''' mdecRec_Cnt receives the row count of gdtbMain after each fetch; a count of zero stops the
    ''' output and shows the empty-result message.
    ''' </summary>
    Private mdecRec_Cnt, mdecRec_Cnt_M, mdecRec_Cnt_T As Decimal
    Private mTxtBox As NnsTextBox.NnsTextBox
    Private mintTag As Integer
    Private mstrCommand As String
    ''' <summary>
    ''' Id of the last control reported by the dialog's Got event; a repeated event for the same id
    ''' is ignored by gFrmプリント範囲_Got.
    ''' </summary>
    Private mintBakGot_e As Integer
    Private mblnBumonFree_Get, mblnMakerFree_Get, mblnkisetFree_Get As Boolean
#End Region
#Region " 起動時の処理 "
    'キックオフモジュール
    <STAThread()> _
    Public Shared Sub Main()
        ' Application.Run keeps the message loop alive until this form closes, which happens in
        ' Shown once the range dialog returns, or in the exit key branch.
        Application.Run(New mFrmMT2361)
    End Sub
    ''' <summary>
    ''' Writes the operator number, operator level and last CSV folder back into the shared settings
    ''' object, ends the common object, closes the connection if this form owns it and releases
    ''' every shared object. The settings are assigned before psb共通終了 runs and before gobjCommDB is
    ''' set to Nothing, because after that the global no longer holds the object.
    ''' </summary>
    Private Sub mFrmMT2361_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        '初期設定
        gobjCommDB.Xml初期設定.Xml担当者 = Format(glngIni担当者, "00000")
        gobjCommDB.Xml初期設定.Xml担当Level = Format(gintIni担当Level, "0")
        gobjCommDB.Xml初期設定.XmlCSV_WRITE_PATHLast = gstrIniCSV_WRITE_PATHLast
        'commDBオブジェクトのファイナライズ処理
        gobjCommDB.psb共通終了()
        'DB切断
        If mblnDBOpen = True Then
            ' Closed only when this form opened it (see mblnDBOpen); a connection taken over from
            ' mcnnMate in Load is left open.
            gobjCommDB.mcnnMate.Close()
        End If

        ' The globals are released only after the finalize call and the connection close above, so
        ' both can still use them.
        gobjCommDB = Nothing

        gobjTenpo = Nothing
        gobjBunri = Nothing
        gobjDBnri = Nothing
        gobjTanto = Nothing
        gobjSystm = Nothing
        gobjSiire = Nothing

        gFrmMs_Get = Nothing

        gFrm集計明細 = Nothing
        gFrmプリント範囲 = Nothing
        gobjSNAME = Nothing

    End Sub
    ''' <summary>
    ''' メインフォームのLOAD時
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub mFrmMT2361_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' ProductVersion comes from the assembly; the resulting text is shown in header slot 2 of
        ' the dialog.
        gstrVER = "Ver " & Me.ProductVersion
        gstrAPL_PATH = Application.StartupPath
        gobjCommDB.mstrPATH = gstrAPL_PATH

        ' pfc共通開始 returns False on failure; End then terminates the process at once, so none of
        ' the remaining setup runs and no settings are written back.
        If gobjCommDB.pfc共通開始(Nothing) = False Then
            MsgBox("プログラム開始できませんでした。強制終了いたします。")
            End
        End If
        'commDBオブジェクトのコネクトチェック
        If mcnnMate.State = ConnectionState.Closed Then
            'DB接続
            If gobjCommDB.pfcDBOpen = False Then
                MsgBox("データベースに接続できませんでした。強制終了いたします。")
                End
                'フォームクローズイベントは発生しない
            End If
            'commDBオブジェクトのコネクトチェック(完了後オブジェクトにコネクトを渡す)
            mcnnMate = gobjCommDB.mcnnMate
            ' Marks this form as the owner of the new connection, so FormClosed will close it on
            ' exit.
            mblnDBOpen = True
        Else
            'オラクルのOLE DBプロバイダでは、DB接続の複数同時起動はエラーになる
            'commDBオブジェクトのコネクトを現在のコネクトに置き換える
            gobjCommDB.mcnnMate = mcnnMate
            ' The connection belongs to another owner; FormClosed must leave it open.
            mblnDBOpen = False
        End If
        ' Every helper object and sub form shares the single connection held by gobjCommDB; this
        ' block must follow the connect step, because only then does gobjCommDB.mcnnMate hold the
        ' connection chosen above.
        gobjTenpo.mcnnMate = gobjCommDB.mcnnMate
        gobjBunri.mcnnMate = gobjCommDB.mcnnMate
        gobjDBnri.mcnnMate = gobjCommDB.mcnnMate
        gobjTanto.mcnnMate = gobjCommDB.mcnnMate
        gobjSystm.mcnnMate = gobjCommDB.mcnnMate
        gobjSiire.mcnnMate = gobjCommDB.mcnnMate

        gFrmMs_Get.mcnnMate = gobjCommDB.mcnnMate
        gFrm集計明細.gcnnMate = gobjCommDB.mcnnMate
        gFrmプリント範囲.mcnnMate = gobjCommDB.mcnnMate
        gobjSNAME.mcnnMate = gobjCommDB.mcnnMate
        gobjTenpo.mobjcommDB = gobjCommDB
        gobjBunri.mobjcommDB = gobjCommDB
        gobjDBnri.mobjcommDB = gobjCommDB
        gobjTanto.mobjcommDB = gobjCommDB
        gobjSiire.mobjcommDB = gobjCommDB

        gFrmプリント範囲.gobjCommDB = gobjCommDB
        gobjSNAME.mobjcommDB = gobjCommDB
        ' The database date and time go into the start globals here; both are set again from the
        ' local clock further down, and those later values are the ones that remain.
        gobjCommDB.pfcGetSysdate()
        gintSTART_Date = gobjCommDB.mintSYSDATE
        gintSTART_Time = gobjCommDB.mintSYSDATE_Time
        '初期設定
        gintIni会社 = gobjCommDB.Xml初期設定.Xml会社
        gintIni店舗 = gobjCommDB.Xml初期設定.Xml店舗
        gstrIni名称 = gobjCommDB.Xml初期設定.Xml名称
        gintIni端末 = gobjCommDB.Xml初期設定.Xml端末
        gstrIni端末名称 = gobjCommDB.Xml初期設定.Xml端末名称
        glngIni担当者 = gobjCommDB.Xml初期設定.Xml担当者
        gintInt複数起動 = gobjCommDB.Xml初期設定.Xml複数起動
        gstrIniオラクル = gobjCommDB.Xml初期設定.Xmlオラクル
        gstrIniCSV_READ_PATH = gobjCommDB.Xml初期設定.XmlCSV_READ_PATH
        gstrIniCSV_READ_PATHLast = gobjCommDB.Xml初期設定.XmlCSV_READ_PATHLast
        gintIniCSV_READ_Last = gobjCommDB.Xml初期設定.XmlCSV_READ_Last
        gstrIniCSV_WRITE_PATH = gobjCommDB.Xml初期設定.XmlCSV_WRITE_PATH
        gstrIniCSV_WRITE_PATHLast = gobjCommDB.Xml初期設定.XmlCSV_WRITE_PATHLast
        gintIniCSV_WRITE_Last = gobjCommDB.Xml初期設定.XmlCSV_WRITE_Last
        gstrIniEXCEL_PATH = gobjCommDB.Xml初期設定.XmlEXCEL_PATH
        gstrIniPDF_PATH = gobjCommDB.Xml初期設定.XmlPDF_PATH
        gstrIniLOG_PATH = gobjCommDB.Xml初期設定.XmlLOG_PATH
        gstrIniLOG = gobjCommDB.Xml初期設定.XmlLOG
        gintIni端末Level = gobjCommDB.Xml初期設定.Xml端末Level
        gintIni担当Level = gobjCommDB.Xml初期設定.Xml担当Level
        gintIniメンテMode = gobjCommDB.Xml初期設定.XmlメンテMode
        gblnIni実行chk = gobjCommDB.Xml初期設定.Xml実行チェック
        gintIniSuperPassWord = gobjCommDB.Xml初期設定.XmlSuperPassWord
        gintIniPrintNo = gobjCommDB.Xml初期設定.XmlPrintNo
        gintIni検索 = gobjCommDB.Xml初期設定.Xml検索
        gintIni処理店舗 = gobjCommDB.Xml初期設定.Xml処理店舗
        gstrIniプリンター = gobjCommDB.Xml初期設定.Xmlプリンター
        gintIni週開始曜日 = gobjCommDB.Xml初期設定.Xml週開始曜日
        gintIni下代表示 = gobjCommDB.Xml初期設定.Xml下代表示
        gintIniTotalPage = gobjCommDB.Xml初期設定.XmlTotalPage
        '商品台帳店舗ロック
        gintSyohnTenpoLock = 0
        With gobjSNAME
            .mudtSNAME(0).mintKAISYA = gintIni会社
            .mudtSNAME(0).mintMAIN = 999
            .mudtSNAME(0).mlngSUB = 40
            If .fncその他名_get() = True Then
                gintSyohnTenpoLock = .mudtSNAME(0).mdecVALUE1
            End If
        End With
        '起動時引数取得
        mstrCommand = Command()
        ' Fills gudt項目Data, the check box and radio data, the report headers and the printer name;
        ' Shown copies these arrays into the dialog, so Shown depends on this call having run.
        subXml_画面定義_Read()
        'システムマスタから情報を取得
        gobjSystm.subシステム_Clear_All()
        gobjSystm.mudtSYSTM(0).mintKAISYA = gintIni会社
        gobjSystm.fncシステム_get()
        gint期首 = gobjSystm.mudtSYSTM(0).mintHAJIME
        gint締日 = gobjSystm.mudtSYSTM(0).mintSIME
        gobj日付管理.mint週開始 = gintIni週開始曜日
        gobj日付管理.mint期首 = gint期首
        gobj日付管理.mint締日 = gint締日
        ' The yyyyMMdd and HHmmss texts are converted implicitly to the integer globals, so a time
        ' text of 093005 becomes 93005.
        gintSTART_Date = Format(Now, "yyyyMMdd")
        gintSTART_Time = Format(Now, "HHmmss")
        ' DataTable.Clear removes rows but keeps columns, so each of these methods adds its
        ' columns to a table that must not have them yet; they run once here and later runs only
        ' clear rows.
        Call subMainDataTable_Set()
        Call subsubDataTable_Set()
        Call subSNAMEDataTable_Set()
        Call subSyohnDataTable_Set()


    End Sub
    ''' <summary>
    ''' Configures the range dialog from the data prepared in Load, attaches its events to the
    ''' handlers below and shows it modally; the main form closes as soon as the dialog returns.
    ''' </summary>
    Private Sub FrmMT2361_Shown(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Shown
        '初期設定
        With gFrmプリント範囲
            ' Each dialog event calls the matching Public handler in this form; the handlers and
            ' the dialog share state only through globals and the dialog's own members.
            AddHandler .Frmプリント範囲_ShownGo, AddressOf gFrmプリント範囲_ShownGo
            AddHandler .Frmプリント範囲_Disp_New_Go, AddressOf gFrmプリント範囲_Disp_New_Go
            AddHandler .Frmプリント範囲_Out, AddressOf gFrmプリント範囲_Out
            AddHandler .Frmプリント範囲_TxtIn, AddressOf gFrmプリント範囲_TxtIn
            AddHandler .Frmプリント範囲_Lost, AddressOf gFrmプリント範囲_Lost
            AddHandler .Frmプリント範囲_Got, AddressOf gFrmプリント範囲_Got
            AddHandler .Frmプリント範囲_Txtchg, AddressOf gFrmプリント範囲_TxtChg
            AddHandler .Frmプリント範囲_Rbn1Chg, AddressOf gFrmプリント範囲_Rbn1Chg
            AddHandler .Frmプリント範囲_Rbn2Chg, AddressOf gFrmプリント範囲_Rbn2Chg
            AddHandler .Frmプリント範囲_Rbn3Chg, AddressOf gFrmプリント範囲_Rbn3Chg
            AddHandler .Frmプリント範囲_Chk1Chg, AddressOf gFrmプリント範囲_Chk1Chg
            AddHandler .Frmプリント範囲_Chk2chg, AddressOf gFrmプリント範囲_Chk2Chg
            ' The dialog receives the same relative definition path as this form uses.
            .mstr画面定義_File = mstr画面定義_File
            ' Assigning the array right after the ReDim makes the dialog's field refer to the
            ' global array itself, so values set through either name, such as the default check
            ' marks below, are seen by both.
            ReDim .gudtCommandData(gudtCommandData.Length)
            .gudtCommandData = gudtCommandData
            ReDim .gudtチェックボックス項目Data(gudtチェックボックス項目Data.Length)
            .gudtチェックボックス項目Data = gudtチェックボックス項目Data
            ReDim .gudtラジオボックス項目Data(gudtラジオボックス項目Data.Length)
            .gudtラジオボックス項目Data = gudtラジオボックス項目Data
            ReDim .gudt項目Data(gudt項目Data.Length)
            .gudt項目Data = gudt項目Data
            '==== タイトル名をセット ====
            gHeaderTitle = gudt項目Data(0).mstrMemo1.TrimEnd
            ' The caption removes both full-width and half-width spaces from the title, the same
            ' way the CSV and PDF file names are built later.
            .Text = gstrPGMID & Replace(Replace(gHeaderTitle, "　", ""), " ", "") 'システム変数

            '==== ヘッダーの表示 ====
            .CntHP.mcntHP_Init()
            .CntHP.mcntHP_NAME(0) = gHeaderTitle
            .CntHP.mcntHP_NAME(1) = gstrIni名称
            .CntHP.mcntHP_NAME(2) = gstrVER
            .CntHP.mcntHP_NAME(3) = "店舗番号:"
            .CntHP.mcntHP_NAME(4) = Format(gintIni店舗, "####0")
            .CntHP.mcntHP_NAME(5) = "端末番号:"
            .CntHP.mcntHP_NAME(6) = Format(gintIni端末, "####0")
            .CntHP.mcntHP_NAME(7) = "担当者:"
            .CntHP.mcntHP_NAME(8) = Format(glngIni担当者, "####0")
            ' Slot 11 shows a printer only when the screen definition names one; the default
            ' definition leaves Xmlプリンター empty, so the slot stays as initialised.
            If Len(mXml画面定義.Xmlプリンター.Trim) > 0 Then
                .CntHP.mcntHP_NAME(11) = mXml画面定義.Xmlプリンター
            End If
            .CntHP.mcntHP_Disp()
            '==== フッターの表示 ====
            .CntFP.mcntFP_Init()

            ' F1〜F12のセットアップ
            .CntFP.mcntFPintF_FUNC(0) = True
            ' Keys 1 to 12 form the first row; entries 13 and 17 carry the labels "F1 " and "F5 "
            ' with a trailing space, and id 17 is the one gFrmプリント範囲_Out handles as the settings
            ' dialog.
            .CntFP.mcntFPintF_FUNC(1) = True
            .CntFP.mcntFPstrL_NAME(1) = "F1"
            .CntFP.mcntFPstrB_NAME(1) = "終了"
            .CntFP.mcntFPcolBColor(1) = Color.LightCoral
            .CntFP.mcntFPcolFColor(1) = Color.Black

            ' F3, F9, F12, F13 and F17 start disabled in this table; the Fkey assignments further
            ' down switch F3, F13 and F17 on again, while F9 and F12 stay off.
            .CntFP.mcntFPintF_FUNC(3) = False
            .CntFP.mcntFPstrL_NAME(3) = "F3"
            .CntFP.mcntFPstrB_NAME(3) = "中止"
            .CntFP.mcntFPcolBColor(3) = Color.LightPink
            .CntFP.mcntFPcolFColor(3) = Color.Red

            .CntFP.mcntFPintF_FUNC(5) = True
            .CntFP.mcntFPstrL_NAME(5) = "F5"
            .CntFP.mcntFPstrB_NAME(5) = "表示"
            .CntFP.mcntFPcolBColor(5) = gcolB表示
            .CntFP.mcntFPcolFColor(5) = gcolF表示

            .CntFP.mcntFPintF_FUNC(6) = True
            .CntFP.mcntFPstrL_NAME(6) = "F6"
            .CntFP.mcntFPstrB_NAME(6) = "即印字"
            .CntFP.mcntFPcolBColor(6) = gcolB即印字
            .CntFP.mcntFPcolFColor(6) = gcolF即印字

            .CntFP.mcntFPintF_FUNC(7) = True
            .CntFP.mcntFPstrL_NAME(7) = "F7"
            .CntFP.mcntFPstrB_NAME(7) = "ＰＤＦ"
            .CntFP.mcntFPcolBColor(7) = gcolBＰＤＦ
            .CntFP.mcntFPcolFColor(7) = gcolFＰＤＦ

            .CntFP.mcntFPintF_FUNC(8) = True
            .CntFP.mcntFPstrL_NAME(8) = "F8"
            .CntFP.mcntFPstrB_NAME(8) = "ＣＳＶ"
            .CntFP.mcntFPcolBColor(8) = gcolBＣＳＶ
            .CntFP.mcntFPcolFColor(8) = gcolFＣＳＶ

            .CntFP.mcntFPintF_FUNC(9) = False
            .CntFP.mcntFPstrL_NAME(9) = "F9"
            .CntFP.mcntFPstrB_NAME(9) = "再分析"
            .CntFP.mcntFPcolBColor(9) = gcolBＣＳＶ
            .CntFP.mcntFPcolFColor(9) = gcolFＣＳＶ

            .CntFP.mcntFPintF_FUNC(12) = False
            .CntFP.mcntFPstrL_NAME(12) = "F12"
            .CntFP.mcntFPstrB_NAME(12) = "実行"
            .CntFP.mcntFPcolBColor(12) = Color.White
            .CntFP.mcntFPcolFColor(12) = Color.Black

            .CntFP.mcntFPintF_FUNC(13) = False
            .CntFP.mcntFPstrL_NAME(13) = "F1 "
            .CntFP.mcntFPstrB_NAME(13) = "担当者"
            .CntFP.mcntFPcolBColor(13) = Color.LightGray
            .CntFP.mcntFPcolFColor(13) = Color.Black

            .CntFP.mcntFPintF_FUNC(17) = False
            .CntFP.mcntFPstrL_NAME(17) = "F5 "
            .CntFP.mcntFPstrB_NAME(17) = "設定"
            .CntFP.mcntFPcolBColor(17) = Color.LightGray
            .CntFP.mcntFPcolFColor(17) = Color.Black

            ' Copies the enable flags of all 24 slots into the dialog's key array; slots not set
            ' above keep the values mcntFP_Init gave them.
            For intI As Integer = 1 To 24
                .Fkey(intI) = .CntFP.mcntFPintF_FUNC(intI)
            Next
            .CntFP.cntsubFP_Disp(1)
            .mblnChk_Cancel = False

            ' The operator number is shown again padded to five digits, replacing the "####0" form
            ' written earlier, and the dialog gets its own copy to change; the exit key copies it
            ' back.
            .CntHP.mcntHP_NAME(8) = Format(glngIni担当者, "00000")
            .glngIni担当者 = glngIni担当者
            .CntHP.mcntHP_Disp()
            ' These assignments override the flags just copied from the footer table, and
            ' subFkey_Function then applies them to the keys.
            .Fkey(1) = True
            .Fkey(3) = True
            .Fkey(5) = True
            .Fkey(6) = True
            .Fkey(7) = True
            .Fkey(8) = True
            .Fkey(12) = False
            .Fkey(13) = True
            .Fkey(17) = True
            .subFkey_Function()
            ' Sets gint処理タイプ from the first command-line field before the dialog opens.
            Call subCommand_処理()
            ' Default selections: the first three boxes of check group 1, the first option of
            ' radio group 1 and the third of radio group 2; because the arrays are shared with the
            ' globals, these defaults reach the global data as well.
            .gudtチェックボックス項目Data(1).mblnchkNm1_Chk = True
            .gudtチェックボックス項目Data(1).mblnchkNm2_Chk = True
            .gudtチェックボックス項目Data(1).mblnchkNm3_Chk = True

            .gudtラジオボックス項目Data(1).mblnchkNm1_Chk = True
            .gudtラジオボックス項目Data(2).mblnchkNm3_Chk = True

            .gblnSNAME_Home_get = True
            ' ShowDialog blocks until the dialog closes. Close then ends the application; Mono ignores
            ' Close on a disabled form, so the form is enabled first.
            .ShowDialog()
            Enabled = True
            Close()
        End With

    End Sub
    ''' <summary>
    ''' An empty first field gives type 0; otherwise Val reads the leading number, so "2" gives 2
    ''' and a field without a leading number gives 0.
    ''' </summary>
    Private Sub subCommand_処理()
        If gudtCommandData(1).mstrConnand = "" Then
            gint処理タイプ = 0
        Else
            gint処理タイプ = Val(gudtCommandData(1).mstrConnand)
        End If
    End Sub
#End Region
#Region " Xmlデータ取得 "
    ''' <summary>
    ''' Loads the screen definition from the application folder, or writes and uses a default one
    ''' when the file is absent. Any exception while deserializing or converting shows message 90
    ''' and closes the form.
    ''' </summary>
    Private Sub subXml_画面定義_Read()

        mstrXml画面定義_File = gstrAPL_PATH & mstr画面定義_File
        'ファイル存在チェック
        If System.IO.File.Exists(mstrXml画面定義_File) = True Then
            ' Shift_JIS matches the encoding subXML_NoFile writes with.
            Dim sr As New System.IO.StreamReader(mstrXml画面定義_File, Shift_JIS)
            Try
                ' A failure inside subXml_to_項目Data, such as text CInt cannot convert or an entry
                ' with too few commas, also lands in the Catch below after the reader is already
                ' closed; StreamReader.Close may be called again there without error.
                mXml画面定義 = CType(serializer.Deserialize(sr), XmlData)
                sr.Close()
                subXml_to_項目Data()
            Catch ex As System.Exception
                With gobjCommDB
                    If .FncGET_MSG(90, 90) Then
                        MsgBox(.mstrMsg_1)
                    End If
                End With
                sr.Close()
                Me.Close()
            End Try
        Else
            '定義ファイル未検出の時
            subXML_NoFile()
            '念のため
            subXml_to_項目Data()
        End If

    End Sub
    ''' <summary>
    ''' Fills every definition string with built-in defaults and writes them to mstrXml画面定義_File, so
    ''' the next start finds a file. Each item entry holds comma-separated fixed-width fields in the
    ''' order that Xml名称 names, and the trailing comma leaves one extra empty element at the end of
    ''' every split.
    ''' </summary>
    Private Sub subXML_NoFile()
        '画面変数削除
        mXml画面定義.Xml名称 = "Dummy,Name           ,Flag,Key,PosX,PosY,Inde,Tabs,Home,Order,Note,NoteContents          ,ToTxtFlag,InitFrom,     InitTo       ,NnsMaxByte,CopyFlag,Memo1                                                      ,Meno2             ,"
        ' The title entry splits into Flag 0001, Home 0999, zero bounds and Memo1 holding the
        ' report title that Shown reads; CInt turns "0001" into 1.
        mXml画面定義.Xmlタイトル = "Dummy,           ,0001,000,0000,0000,0000,0000,0999,00000,0000,                      ,000000000,0000000000000,0000000000000,0000000000,00000000,仕入先分類仕入一覧表                                        ,                  ,"
        mXml画面定義.Xml店舗 = "Dummy,部署*: 　　　  ,0001,003,0220,0220,0004,0001,0003,00001,0000,部署                  ,000000001,0000000000000,0000000099999,0000000005,00000001,部署を設定してください。　０－９９９９９                   ,                  ,"
        mXml画面定義.Xml年月 = "Dummy,基準年月*:     ,0001,000,0220,0110,0001,0001,0900,00000,0002,年月                  ,000000001,0000000000000,0000000999999,0000000008,00000000,年月を設定してください。                                   ,                  ,"
        mXml画面定義.Xml日付 = "Dummy,基準日付*:     ,0001,001,0220,0140,0002,0001,0900,00000,0002,日付                  ,000000000,0000000000000,0000088888888,0000000010,00000000,基準日付を設定してください。                                   ,                  ,"
        mXml画面定義.Xml大分類 = "Dummy,大分類*:     ,0001,004,0220,0320,0006,0001,0007,00000,0000,大分類                ,000000001,0000000000000,0000000009999,0000000004,00000001,大分類を設定してください。　０－９９９９                   ,                  ,"
        mXml画面定義.Xml分類 = "Dummy,分類*:         ,0001,005,0220,0370,0007,0001,0006,00000,0000,分類                  ,000000001,0000000000000,0000000009999,0000000004,00000001,分類を設定してください。　０－９９９９                     ,                  ,"
        mXml画面定義.Xml部門 = "Dummy,部門*: 　　 　 ,0000,006,0220,0420,0000,0000,0005,00001,0000,部門                  ,000000001,0000000000000,0000000009999,0000000004,00000001,部門を設定してください。　０－９９９９                     ,                  ,"
        mXml画面定義.Xml仕入先 = "Dummy,仕入先*:     ,0001,007,0220,0270,0005,0001,0008,00001,0000,仕入先                ,000000001,0000000000000,0000000999999,0000000006,00000001,仕入先を設定してください。　０－９９９９９９               ,                  ,"
        mXml画面定義.Xmlメーカー = "Dummy,ブランド*: ,0000,008,0220,0260,0000,0000,0009,00001,0000,メーカー              ,000000001,0000000000000,0000999999999,0000000009,00000001,ブランドを設定してください。　０－９９９９９９９９９       ,                  ,"
        mXml画面定義.Xml商品 = "Dummy,商品*:         ,0000,010,0220,0260,0000,0000,0101,00001,0000,商品　　              ,000000001,0000000000000,9999999999999,0000000013,00000001,商品を設定してください。　０－９９９９９９９９９           ,                  ,"
        mXml画面定義.Xml得意先 = "Dummy,得意先*:     ,0000,012,0220,0554,0000,0000,0022,00001,0000,得意先　              ,000000001,0000000000000,0000000999999,0000000005,00000001,得意先を設定してください。　０－９９９９９９９９９         ,                  ,"
        mXml画面定義.Xml担当者 = "Dummy,担当者*:   　,0000,011,0220,0234,0000,0000,0014,00001,0000,担当者　　            ,000000001,0000000000000,0000000099999,0000000005,00000001,担当者を設定してください。　０－９９９９９９９９９         ,                  ,"
        mXml画面定義.Xmlクラス = "Dummy,クラス*:   　,0000,009,0220,0498,0000,0000,0023,00001,0000,クラス　　            ,000000001,0000000000000,0000000009999,0000000004,00000001,クラスを設定してください。　０－９９９９                   ,                  ,"
        ' Bounds are zero-padded digits: CLng turns "0000000000070" into 70 and "0000000000090"
        ' into 90.
        mXml画面定義.Xml委託 = "Dummy,ランク設定 :   ,0000,019,0220,0480,0000,0000,0999,00001,0001,　　                  ,000000001,0000000000070,0000000000090,0000000002,00000000,ＡＢランクの累積構成比を設定してください。　             　　　,                  ,"
        ' The lower bound here is a negative number padded with spaces; CLng still reads it as
        ' -100.
        mXml画面定義.Xmlレポート = "Dummy,対象在庫 : ,0000,015,0220,0400,0000,0000,0999,00001,0000,対象在庫　　          ,000000001,         -100,0000000099999,0000000005,00000000,対象在庫数を設定してください。　０－９９９９  　　       ,                  ,"
        mXml画面定義.Xmlレジ = "Dummy,レジ番号 :     ,0000,020,0220,0430,0000,0000,0999,00001,0000,レジ番号　            ,000000001,0000000000000,0000000009999,0000000004,00000001,レジ番号を設定してください。　０－９９９９  　　      　　 ,                  ,"
        ' Item 16 has a blank lower bound and a letter-filled upper bound, which CLng could not
        ' convert, so sub各項目定義変換処理 stores the bounds of index 16 as strings.
        mXml画面定義.Xml品番 = "Dummy,品番*: 　　　　,0000,021,0220,0436,0000,0000,0030,00001,0000,品番番号　            ,000000001,           ,zzzzzzzzzzzzzzz,0000000015,00000001,品番を設定してください。　　　　　　　　　　　　     　　  ,                  ,"
        ' Xmlカラー is item 17, labelled 店舗 in this default; its From box txtカラーFrom receives focus
        ' after radio changes and after an empty result, and its range goes to gPara基本(37).
        mXml画面定義.Xmlカラー = "Dummy,店舗*:     　,0001,021,0220,0170,0003,0001,1331,00001,0000,店舗　　              ,000000001,0000000000000,0000000099999,0000000005,00000001,店舗を設定してください。　　　　　　　　　　　　     ,                  ,"
        mXml画面定義.Xmlサイズ = "Dummy,サイズ*: 　　,0000,021,0220,0486,0000,0000,1306,00001,0000,サイズ                ,000000001,0000000000000,0000000000099,0000000003,00000001,サイズ番号を設定してください。　　　　　　　　　　　　     ,                  ,"
        mXml画面定義.Xml季節 = "Dummy,シーズン*: 　　,0000,021,0220,0160,0000,0000,1303,00001,0000,シーズン              ,000000001,0000000000000,0000000000009,0000000001,00000001,シーズン番号を設定してください。　　　　　　　　　　　　   ,                  ,"
        mXml画面定義.Xml年月日 = "Dummy,  仕入期間*: ,0000,001,0220,0215,0000,0000,0900,00001,0002,年月日                ,000000001,0000000000000,0000099999999,0000000008,00000000,仕入対象期間を設定してください。                                 ,                  ,"
        mXml画面定義.Xml年月日２ = "Dummy,売上期間*: ,0000,001,0220,0265,0000,0000,0900,00000,0002,年月日                ,000000001,0000000000000,0000099999999,0000000008,00000000,売上対象期間を設定してください。                                 ,                  ,"
        mXml画面定義.Xml年月日３ = "Dummy,年月日３*: ,0000,001,0220,0486,0000,0000,0900,00000,0002,年月日                ,000000001,0000000000000,0000099999999,0000000008,00000000,年月日を設定してください。                                 ,                  ,"
        mXml画面定義.Xml年月日４ = "Dummy,年月日４*: ,0000,001,0220,0536,0000,0000,0900,00000,0002,年月日                ,000000001,0000000000000,0000099999999,0000000008,00000000,年月日を設定してください。                                 ,                  ,"
        ' Check and radio entries use a different layout: flag, group caption, group X, Y, width
        ' and height, then eight boxes of flag, X, Y and caption. Check group 1 is on, with boxes
        ' 1 to 3 enabled as 部署別, 店舗別 and 全店合計, which Fncデータ取得実行 maps to the detail, store-total
        ' and all-store-total rows.
        mXml画面定義.Xmlチェック1 = "Dummy,1,プリント    ,220,520,600,062,1,100,024,部署別　,1,250,024,店舗別　,1,400,024,全店合計,0,788,024,box4    ,0,588,024,box5    ,0,588,024,box6            ,0,588,014,box7,0,588,014,box8,"
        mXml画面定義.Xmlチェック2 = "Dummy,0,０を印字する,220,500,590,050,1,152,024,数量０を印字する,0,388,024,店舗合計,0,588,024,box3    ,0,788,024,box4    ,0,588,024,box5    ,0,588,024,box6    ,0,588,014,box7,0,588,014,box8,"
        ' The radio entries start with a full-width space before Dummy; index 0 is never read, so
        ' it has no effect.
        mXml画面定義.Xmlラジオ1 = "　Dummy,1,レポート種別,220,450,600,062,1,100,024,分類別  ,1,250,024,大分類別,0,250,030,分類別  ,0,250,060,部門別  ,0,400,030,仕入先別,0,550,030,単品別(数量)    ,0,550,060,単品別(金額),0,040,205,粗利益額,"
        mXml画面定義.Xmlラジオ2 = "　Dummy,1,期間指定    ,010,100,200,300,1,040,040,日  次  ,1,040,080,週      ,1,040,120,月  次  ,1,040,160,４半期  ,1,040,200,年  次  ,1,040,240,期間指定        ,0,588,014,box7,0,588,014,box8,"
        ' Radio group 3 has group flag 0, so SubRBox_CBox_Set leaves gintRbn3_Type at 0.
        mXml画面定義.Xmlラジオ3 = "　Dummy,0,横軸項目    ,820,360,180,250,1,040,030,売上数  ,1,040,055,売上額  ,1,040,080,仕入数  ,1,040,105,仕入額  ,1,040,130,在庫数　,1,040,155,在庫額　        ,1,040,180,粗利益率,1,040,205,粗利益額,"

        mXml画面定義.Xml帳票ヘッダーA = "Dummy,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,"
        ' Header B supplies the CSV title row: names 1 to 6 go before the category columns and
        ' name 7 (合計) after them.
        mXml画面定義.Xml帳票ヘッダーB = "Dummy,店舗,店舗名称,部署,部署名称,仕入,仕入先名称,合計,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,"
        mXml画面定義.Xml帳票ヘッダーC = "Dummy,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,"
        mXml画面定義.Xml帳票ヘッダーD = "Dummy,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,"
        mXml画面定義.Xmlプリンター = ""
        ' The default is written with the same serializer and encoding the reader uses; the False
        ' argument overwrites any existing file of that name.
        Dim sw As New System.IO.StreamWriter(mstrXml画面定義_File, False, Shift_JIS)
        serializer.Serialize(sw, mXml画面定義)
        sw.Close()

    End Sub
    ''' <summary>
    ''' Splits each definition entry on commas and converts it into the shared arrays: items 0 to
    ''' 23, check groups 1 and 2, radio groups 1 to 3 and report headers 1 to 4, followed by the
    ''' printer name and the command-line fields.
    ''' </summary>
    Private Sub subXml_to_項目Data()
        gudt項目Data(0).mintHome = 14

        Dim strArray() As String
        strArray = Split(mXml画面定義.Xmlタイトル, ",")
        Call sub各項目定義変換処理(strArray, 0)
        strArray = Split(mXml画面定義.Xml店舗, ",")
        Call sub各項目定義変換処理(strArray, 1)
        strArray = Split(mXml画面定義.Xml年月, ",")
        Call sub各項目定義変換処理(strArray, 2)
        strArray = Split(mXml画面定義.Xml日付, ",")
        Call sub各項目定義変換処理(strArray, 3)
        strArray = Split(mXml画面定義.Xml大分類, ",")
        Call sub各項目定義変換処理(strArray, 4)
        strArray = Split(mXml画面定義.Xml分類, ",")
        Call sub各項目定義変換処理(strArray, 5)
        strArray = Split(mXml画面定義.Xml部門, ",")
        Call sub各項目定義変換処理(strArray, 6)
        strArray = Split(mXml画面定義.Xml仕入先, ",")
        Call sub各項目定義変換処理(strArray, 7)
        strArray = Split(mXml画面定義.Xmlメーカー, ",")
        Call sub各項目定義変換処理(strArray, 8)
        strArray = Split(mXml画面定義.Xml商品, ",")
        Call sub各項目定義変換処理(strArray, 9)
        strArray = Split(mXml画面定義.Xml得意先, ",")
        Call sub各項目定義変換処理(strArray, 10)
        strArray = Split(mXml画面定義.Xml担当者, ",")
        Call sub各項目定義変換処理(strArray, 11)
        strArray = Split(mXml画面定義.Xmlクラス, ",")
        Call sub各項目定義変換処理(strArray, 12)
        strArray = Split(mXml画面定義.Xml委託, ",")
        Call sub各項目定義変換処理(strArray, 13)
        strArray = Split(mXml画面定義.Xmlレポート, ",")
        Call sub各項目定義変換処理(strArray, 14)
        strArray = Split(mXml画面定義.Xmlレジ, ",")
        Call sub各項目定義変換処理(strArray, 15)
        strArray = Split(mXml画面定義.Xml品番, ",")
        Call sub各項目定義変換処理(strArray, 16)
        strArray = Split(mXml画面定義.Xmlカラー, ",")
        Call sub各項目定義変換処理(strArray, 17)
        strArray = Split(mXml画面定義.Xmlサイズ, ",")
        Call sub各項目定義変換処理(strArray, 18)
        strArray = Split(mXml画面定義.Xml季節, ",")
        Call sub各項目定義変換処理(strArray, 19)
        strArray = Split(mXml画面定義.Xml年月日, ",")
        Call sub各項目定義変換処理(strArray, 20)
        strArray = Split(mXml画面定義.Xml年月日２, ",")
        Call sub各項目定義変換処理(strArray, 21)
        strArray = Split(mXml画面定義.Xml年月日３, ",")
        Call sub各項目定義変換処理(strArray, 22)
        strArray = Split(mXml画面定義.Xml年月日４, ",")
        Call sub各項目定義変換処理(strArray, 23)

        strArray = Split(mXml画面定義.Xmlチェック1, ",")
        Call subチェックボックス定義変換処理(strArray, 1)
        strArray = Split(mXml画面定義.Xmlチェック2, ",")
        Call subチェックボックス定義変換処理(strArray, 2)

        strArray = Split(mXml画面定義.Xmlラジオ1, ",")
        Call subラジオボックス定義変換処理(strArray, 1)
        strArray = Split(mXml画面定義.Xmlラジオ2, ",")
        Call subラジオボックス定義変換処理(strArray, 2)
        strArray = Split(mXml画面定義.Xmlラジオ3, ",")
        Call subラジオボックス定義変換処理(strArray, 3)

        strArray = Split(mXml画面定義.Xml帳票ヘッダーA, ",")
        Call sub帳票ヘッダー項目定義変換処理(strArray, 1)
        strArray = Split(mXml画面定義.Xml帳票ヘッダーB, ",")
        Call sub帳票ヘッダー項目定義変換処理(strArray, 2)
        strArray = Split(mXml画面定義.Xml帳票ヘッダーC, ",")
        Call sub帳票ヘッダー項目定義変換処理(strArray, 3)
        strArray = Split(mXml画面定義.Xml帳票ヘッダーD, ",")
        Call sub帳票ヘッダー項目定義変換処理(strArray, 4)
        ' The printer name is taken unchanged, so an empty value in the file gives an empty name.
        gstrPrinterNm = mXml画面定義.Xmlプリンター

        ' mstrCommand was filled in Load before this method runs.
        strArray = Split(mstrCommand, ",")
        Call subＣｏｍｍａｎｄ項目定義変換処理(strArray)
    End Sub
    ''' <summary>
    ''' Each group entry must split into at least 39 elements, indices 0 to 38. CBool turns "1" into
    ''' True and "0" into False, and CInt accepts zero padding, so "062" becomes 62. The group
    ''' caption at index 2 keeps its padding, while box captions are trimmed.
    ''' </summary>
    Private Sub subチェックボックス定義変換処理(ByVal strData() As String, ByVal intI As Integer)
        With gudtチェックボックス項目Data(intI)
            .mintFlag = CInt(strData(1))
            .mstrGbxNm = strData(2)
            .mintLocationX = CInt(strData(3))
            .mintLocationY = CInt(strData(4))
            .mintSizeWidth = CInt(strData(5))
            .mintSizeHeight = CInt(strData(6))
            .mblnchkNm1Flag = CBool(strData(7))
            .mintchkNm1_X = CInt(strData(8))
            .mintchkNm1_Y = CInt(strData(9))
            .mstrchkNm1 = strData(10).Trim
            .mblnchkNm2Flag = CBool(strData(11))
            .mintchkNm2_X = CInt(strData(12))
            .mintchkNm2_Y = CInt(strData(13))
            .mstrchkNm2 = strData(14).Trim
            .mblnchkNm3Flag = CBool(strData(15))
            .mintchkNm3_X = CInt(strData(16))
            .mintchkNm3_Y = CInt(strData(17))
            .mstrchkNm3 = strData(18).Trim
            .mblnchkNm4Flag = CBool(strData(19))
            .mintchkNm4_X = CInt(strData(20))
            .mintchkNm4_Y = CInt(strData(21))
            .mstrchkNm4 = strData(22).Trim
            .mblnchkNm5Flag = CBool(strData(23))
            .mintchkNm5_X = CInt(strData(24))
            .mintchkNm5_Y = CInt(strData(25))
            .mstrchkNm5 = strData(26).Trim
            .mblnchkNm6Flag = CBool(strData(27))
            .mintchkNm6_X = CInt(strData(28))
            .mintchkNm6_Y = CInt(strData(29))
            .mstrchkNm6 = strData(30).Trim
            .mblnchkNm7Flag = CBool(strData(31))
            .mintchkNm7_X = CInt(strData(32))
            .mintchkNm7_Y = CInt(strData(33))
            .mstrchkNm7 = strData(34).Trim
            .mblnchkNm8Flag = CBool(strData(35))
            .mintchkNm8_X = CInt(strData(36))
            .mintchkNm8_Y = CInt(strData(37))
            .mstrchkNm8 = strData(38).Trim
        End With
    End Sub
    ''' <summary>
    ''' Uses the same layout and conversions as the check box version, writing into
    ''' gudtラジオボックス項目Data.
    ''' </summary>
    Private Sub subラジオボックス定義変換処理(ByVal strData() As String, ByVal intI As Integer)
        With gudtラジオボックス項目Data(intI)
            .mintFlag = CInt(strData(1))
            .mstrGbxNm = strData(2)
            .mintLocationX = CInt(strData(3))
            .mintLocationY = CInt(strData(4))
            .mintSizeWidth = CInt(strData(5))
            .mintSizeHeight = CInt(strData(6))
            .mblnchkNm1Flag = CBool(strData(7))
            .mintchkNm1_X = CInt(strData(8))
            .mintchkNm1_Y = CInt(strData(9))
            .mstrchkNm1 = strData(10).Trim
            .mblnchkNm2Flag = CBool(strData(11))
            .mintchkNm2_X = CInt(strData(12))
            .mintchkNm2_Y = CInt(strData(13))
            .mstrchkNm2 = strData(14).Trim
            .mblnchkNm3Flag = CBool(strData(15))
            .mintchkNm3_X = CInt(strData(16))
            .mintchkNm3_Y = CInt(strData(17))
            .mstrchkNm3 = strData(18).Trim
            .mblnchkNm4Flag = CBool(strData(19))
            .mintchkNm4_X = CInt(strData(20))
            .mintchkNm4_Y = CInt(strData(21))
            .mstrchkNm4 = strData(22).Trim
            .mblnchkNm5Flag = CBool(strData(23))
            .mintchkNm5_X = CInt(strData(24))
            .mintchkNm5_Y = CInt(strData(25))
            .mstrchkNm5 = strData(26).Trim
            .mblnchkNm6Flag = CBool(strData(27))
            .mintchkNm6_X = CInt(strData(28))
            .mintchkNm6_Y = CInt(strData(29))
            .mstrchkNm6 = strData(30).Trim
            .mblnchkNm7Flag = CBool(strData(31))
            .mintchkNm7_X = CInt(strData(32))
            .mintchkNm7_Y = CInt(strData(33))
            .mstrchkNm7 = strData(34).Trim
            .mblnchkNm8Flag = CBool(strData(35))
            .mintchkNm8_X = CInt(strData(36))
            .mintchkNm8_Y = CInt(strData(37))
            .mstrchkNm8 = strData(38).Trim
        End With
    End Sub
    ''' <summary>
    ''' Converts one item entry by position, following the column order named in Xml名称. The entry
    ''' must split into at least 19 elements, and a non-numeric value at a CInt or CLng position
    ''' raises an exception that subXml_画面定義_Read catches.
    ''' </summary>
    Private Sub sub各項目定義変換処理(ByVal strData() As String, ByVal intI As Integer)

        With gudt項目Data(intI)
            .mstrName = strData(1)
            .mintFlag = CInt(strData(2))
            .mintKey = CInt(strData(3))
            .mintPosX = CInt(strData(4))
            .mintPosY = CInt(strData(5))
            .mintIndex = CInt(strData(6))
            .mintTabStop = CInt(strData(7))
            .mintHome = CInt(strData(8))
            .mintOrder = CInt(strData(9))
            .mintNoteFlag = CInt(strData(10))
            .mstrNoteContents = strData(11)
            ' ToTxtFlag is read only for items whose Flag is 1 and is 0 otherwise; sub集計明細_共通項目作成
            ' uses it to choose a From–To range (1) or the single From value (0).
            If .mintFlag = 1 Then
                .mintToTxtFlag = CInt(strData(12))
            Else
                .mintToTxtFlag = 0
            End If
            ' Index 16 keeps its bounds as text, trimming only the upper one; every other item
            ' converts them with CLng.
            If intI = 16 Then
                .mstrInitFrom = strData(13)
                .mstrInitTo = strData(14).Trim
            Else
                .mlngInitFrom = CLng(strData(13))
                .mlngInitTo = CLng(strData(14))
            End If
            .mintNnsMaxByte = CInt(strData(15))
            .mintCopyFlag = CInt(strData(16))
            .mstrMemo1 = strData(17)
            .mstrMemo2 = strData(18)
        End With

    End Sub
    ''' <summary>
    ''' Copies up to the first five comma-separated command-line fields into gudtCommandData(1) to
    ''' (5); further fields are ignored. An empty command line splits into one empty string, so
    ''' gudtCommandData(1) becomes empty and subCommand_処理 chooses type 0.
    ''' </summary>
    Private Sub subＣｏｍｍａｎｄ項目定義変換処理(ByVal strData() As String)
        For intI As Integer = 0 To strData.GetUpperBound(0)
            Select Case intI
                Case 0
                    gudtCommandData(1).mstrConnand = strData(0)
                Case 1
                    gudtCommandData(2).mstrConnand = strData(1)
                Case 2
                    gudtCommandData(3).mstrConnand = strData(2)
                Case 3
                    gudtCommandData(4).mstrConnand = strData(3)
                Case 4
                    gudtCommandData(5).mstrConnand = strData(4)
            End Select
        Next
    End Sub
    ''' <summary>
    ''' Copies fields 1 to 30 of a header entry unchanged, without trimming; the entry must split
    ''' into at least 31 elements.
    ''' </summary>
    Private Sub sub帳票ヘッダー項目定義変換処理(ByVal strData() As String, ByVal intI As Integer)

        With gudt帳票ヘッダー項目Data(intI)
            .mstrHeaderNm1 = strData(1)
            .mstrHeaderNm2 = strData(2)
            .mstrHeaderNm3 = strData(3)
            .mstrHeaderNm4 = strData(4)
            .mstrHeaderNm5 = strData(5)
            .mstrHeaderNm6 = strData(6)
            .mstrHeaderNm7 = strData(7)
            .mstrHeaderNm8 = strData(8)
            .mstrHeaderNm9 = strData(9)
            .mstrHeaderNm10 = strData(10)
            .mstrHeaderNm11 = strData(11)
            .mstrHeaderNm12 = strData(12)
            .mstrHeaderNm13 = strData(13)
            .mstrHeaderNm14 = strData(14)
            .mstrHeaderNm15 = strData(15)
            .mstrHeaderNm16 = strData(16)
            .mstrHeaderNm17 = strData(17)
            .mstrHeaderNm18 = strData(18)
            .mstrHeaderNm19 = strData(19)
            .mstrHeaderNm20 = strData(20)
            .mstrHeaderNm21 = strData(21)
            .mstrHeaderNm22 = strData(22)
            .mstrHeaderNm23 = strData(23)
            .mstrHeaderNm24 = strData(24)
            .mstrHeaderNm25 = strData(25)
            .mstrHeaderNm26 = strData(26)
            .mstrHeaderNm27 = strData(27)
            .mstrHeaderNm28 = strData(28)
            .mstrHeaderNm29 = strData(29)
            .mstrHeaderNm30 = strData(30)
        End With

    End Sub
#End Region
#Region " プリント範囲 "
    Public Sub gFrmプリント範囲_TxtIn(ByVal e As Integer)

        Select Case e
            Case 10

            Case 11

        End Select

    End Sub
    ''' <summary>
    ''' Runs when the dialog appears: writes the title into the header again and puts focus on
    ''' txtカラーFrom.
    ''' </summary>
    Public Sub gFrmプリント範囲_ShownGo()

        With gFrmプリント範囲
            '==== ヘッダーの表示 ====
            .CntHP.mcntHP_NAME(0) = gHeaderTitle
            .CntHP.mcntHP_Disp()

            .txtカラーFrom.Focus()
        End With

    End Sub
    Public Sub gFrmプリント範囲_Disp_New_Go()

        With gFrmプリント範囲

        End With

    End Sub
    Public Sub gFrmプリント範囲_TxtChg(ByVal e As Integer)

        With gFrmプリント範囲

            Select Case e
                Case 5

                Case 6

            End Select

        End With

    End Sub
    ''' <summary>
    ''' mblnChk_Cancel is cleared after every lost-focus event, whichever branch ran, so a cancel
    ''' flag set by the dialog covers a single event only.
    ''' </summary>
    Public Sub gFrmプリント範囲_Lost(ByVal e As Integer)

        '☆Losフォーム初期化の場合は処理しない
        If gFrmプリント範囲 Is Nothing Then Exit Sub

        With gFrmプリント範囲
            If .mblnChk_Cancel = True Then

            Else
                Select Case e
                    Case 3

                    Case 4

                End Select
            End If
            .mblnChk_Cancel = False
        End With

    End Sub
    ''' <summary>
    ''' Switches the range inputs to match radio group 1: the 大分類 (item 4) and 分類 (item 5) rows are
    ''' both hidden and their flags set to 0, then e = 1 shows 分類 and e = 2 shows 大分類, while other
    ''' values leave both hidden. The item flags decide whether sub集計明細_共通項目作成 builds a filter for
    ''' the row, so only the visible range reaches the query.
    ''' </summary>
    Public Sub gFrmプリント範囲_Rbn1Chg(ByVal e As Integer)

        With gFrmプリント範囲
            gudt項目Data(4).mintFlag = 0
            .lbl大分類.Visible = False
            .txt大分類From.Visible = False
            .cbo大分類From.Visible = False
            .lbl大分類から.Visible = False
            .txt大分類To.Visible = False
            .cbo大分類To.Visible = False
            .lbl大分類NmFrom.Visible = False
            .lbl大分類NmTo.Visible = False
            .lbl大分類Note.Visible = False

            gudt項目Data(5).mintFlag = 0
            .lbl分類.Visible = False
            .txt分類From.Visible = False
            .cbo分類From.Visible = False
            .lbl分類から.Visible = False
            .txt分類To.Visible = False
            .cbo分類To.Visible = False
            .lbl分類NmFrom.Visible = False
            .lbl分類NmTo.Visible = False
            .lbl分類Note.Visible = False

            Select Case e
                Case 1
                    gudt項目Data(5).mintFlag = 1
                    .lbl分類.Visible = True
                    .txt分類From.Visible = True
                    .cbo分類From.Visible = True
                    .lbl分類から.Visible = True
                    .txt分類To.Visible = True
                    .cbo分類To.Visible = True
                    .lbl分類NmFrom.Visible = True
                    .lbl分類NmTo.Visible = True
                    .lbl分類Note.Visible = True
                Case 2
                    gudt項目Data(4).mintFlag = 1
                    .lbl大分類.Visible = True
                    .txt大分類From.Visible = True
                    .cbo大分類From.Visible = True
                    .lbl大分類から.Visible = True
                    .txt大分類To.Visible = True
                    .cbo大分類To.Visible = True
                    .lbl大分類NmFrom.Visible = True
                    .lbl大分類NmTo.Visible = True
                    .lbl大分類Note.Visible = True
                Case 3

                Case 4

                Case 5

                Case 6

            End Select

            ' Focus returns to the first range box after every change of report type.
            .txtカラーFrom.Focus()
        End With

    End Sub
    Public Sub gFrmプリント範囲_Rbn2Chg(ByVal e As Integer)

        With gFrmプリント範囲
            Select Case e
                Case 1

                Case 2

                Case 3

                Case 4

                Case 5

                Case 6

            End Select
            ' After a period change, focus also returns to txtカラーFrom.
            .txtカラーFrom.Focus()
        End With
    End Sub
    Public Sub gFrmプリント範囲_Rbn3Chg(ByVal e As Integer)

        Select Case e
            Case 1

            Case 2

            Case 3

            Case 4
            Case 5

        End Select

    End Sub
    Public Sub gFrmプリント範囲_Chk1Chg(ByVal e As Integer)

        Select Case e
            Case 1

            Case 2

            Case 3

            Case 4
            Case 5

        End Select

    End Sub
    Public Sub gFrmプリント範囲_Chk2Chg(ByVal e As Integer)

        Select Case e
            Case 1

            Case 2

            Case 3

            Case 4

            Case 5

        End Select

    End Sub
    Public Sub gFrmプリント範囲_Got(ByVal e As Integer)

        ' A repeated Got for the same control id returns at once; a new id is remembered for the
        ' next comparison.
        If mintBakGot_e = e Then
            Exit Sub
        Else
            mintBakGot_e = e
        End If

        With gFrmプリント範囲

            Select Case e
                Case 10

                Case 11


            End Select

        End With

    End Sub
#End Region
#Region " ＣＳＶ書出処理 "
    ''' <summary>
    ''' Asks gobjCommDB for a target file through pfcCSV_Write_Main and, on status 0, writes the
    ''' header lines and then one line per gdtbMain row. The folder offered is the last one used
    ''' when gintIniCSV_WRITE_Last is 1, otherwise the configured default. After a complete write
    ''' the chosen folder becomes the last one, which FormClosed saves.
    ''' </summary>
    Private Sub subＣＳＶ書出処理()

        Dim intERR_End_Status As Integer
        With gobjCommDB
            If .FncGET_MSG(26, 26) = True Then
                gFrmプリント範囲.CntFP.mcntFPstrMsg = .mstrMsg_1
            End If
        End With
        gFrmプリント範囲.CntFP.cntsubFP_Disp(5)

        ' Title and file name strip both kinds of space from the report title; the file name
        ' becomes the title, an underscore, the program id and ".csv".
        gobjCommDB.mstrCSV_Write_Title = Replace(Replace(gHeaderTitle, "　", ""), " ", "") & "ＣＳＶ書出し"
        If gintIniCSV_WRITE_Last = 1 Then
            gobjCommDB.mstrCSV_Write_Path = gstrIniCSV_WRITE_PATHLast
        Else
            gobjCommDB.mstrCSV_Write_Path = gstrIniCSV_WRITE_PATH
        End If

        gobjCommDB.mstrCSV_Write_Name = Replace(Replace(gHeaderTitle, "　", ""), " ", "") & "_" & gstrPGMID & ".csv"
        gobjCommDB.mstrCSV_Write_Filter = "CSVファイル(*.csv)|*.CSV"
        gobjCommDB.mstrCSV_Write_Filter_Chk = ".CSV"
        gobjCommDB.pfcCSV_Write_Main()
        intERR_End_Status = gobjCommDB.mintCSV_Write_Status
        ' Only status 0 writes anything; every other status only shows its numbered message in the
        ' footer.
        Select Case intERR_End_Status
            Case 0
                With gobjCommDB
                    If .FncGET_MSG(26, 26) = True Then
                        gFrmプリント範囲.CntFP.mcntFPstrMsg = .mstrMsg_1
                    End If
                End With
                gFrmプリント範囲.CntFP.cntsubFP_Disp(5)
                If fncCSV_Write_Head() = True Then
                    If fncCSV_Write_Item() = True Then
                        With gobjCommDB
                            If .FncGET_MSG(27, 27) = True Then
                                gFrmプリント範囲.CntFP.mcntFPstrMsg = .mstrMsg_1
                            End If
                        End With
                        gFrmプリント範囲.CntFP.cntsubFP_Disp(5)
                        ' Recorded only when both the header and all item lines were written.
                        gstrIniCSV_WRITE_PATHLast = gobjCommDB.mstrCSV_Write_Path
                    End If
                End If

            Case 1  'ファイルパスなし
                With gobjCommDB
                    If .FncGET_MSG(21, 21) = True Then
                        gFrmプリント範囲.CntFP.mcntFPstrMsg = .mstrMsg_1
                    End If
                End With
                gFrmプリント範囲.CntFP.cntsubFP_Disp(5)

            Case 2
                'キャンセル押下
                With gobjCommDB
                    If .FncGET_MSG(22, 22) = True Then
                        gFrmプリント範囲.CntFP.mcntFPstrMsg = .mstrMsg_1
                    End If
                End With
                gFrmプリント範囲.CntFP.cntsubFP_Disp(5)

            Case Else
                'エラー発生
                With gobjCommDB
                    If .FncGET_MSG(20, 20) = True Then
                        gFrmプリント範囲.CntFP.mcntFPstrMsg = .mstrMsg_1
                    End If
                End With
                gFrmプリント範囲.CntFP.cntsubFP_Disp(5)
        End Select


    End Sub
    ''' <summary>
    ''' Writes the first line, the title with the program id in parentheses and an explicit CRLF,
    ''' passing False as the second argument; every later write passes True. The column title line
    ''' follows, and any failed write shows message 20 and returns False.
    ''' </summary>
    Private Function fncCSV_Write_Head() As Boolean
        Dim strCsvData As String
        strCsvData = Replace(Replace(gHeaderTitle, "　", ""), " ", "") & "(" & gstrPGMID & ")" & vbCrLf
        If gobjCommDB.pfcCSV_Write_Item(gstrPGMID, False, strCsvData) = True Then
            If fncCSV_Write_Title() = True Then
                fncCSV_Write_Head = True
            Else
                fncCSV_Write_Head = False
            End If
        Else
            With gobjCommDB
                If .FncGET_MSG(20, 20) = True Then
                    MsgBox(.mstrMsg_1)
                End If
            End With
            fncCSV_Write_Head = False
        End If
    End Function
    ''' <summary>
    ''' Builds the column title line from the six fixed names of report header 2, one name per
    ''' gdtbSub row and header name 7, each followed by a comma. With three categories in range the
    ''' line holds 6 + 3 + 1 = 10 fields, matching the data lines of fncCSV_Write_Item.
    ''' </summary>
    Private Function fncCSV_Write_Title() As Boolean
        Dim intI As Integer

        Dim strCsvData As String

        Dim rowSub As DataRow

        Dim intCNT As Integer

        strCsvData = ""

        intI = 2
        strCsvData = strCsvData & gudt帳票ヘッダー項目Data(intI).mstrHeaderNm1 & ","
        strCsvData = strCsvData & gudt帳票ヘッダー項目Data(intI).mstrHeaderNm2 & ","
        strCsvData = strCsvData & gudt帳票ヘッダー項目Data(intI).mstrHeaderNm3 & ","
        strCsvData = strCsvData & gudt帳票ヘッダー項目Data(intI).mstrHeaderNm4 & ","
        strCsvData = strCsvData & gudt帳票ヘッダー項目Data(intI).mstrHeaderNm5 & ","
        strCsvData = strCsvData & gudt帳票ヘッダー項目Data(intI).mstrHeaderNm6 & ","

        ' gdtbSub rows were added with NO 1, 2, 3 in turn, so this order matches DKEI01, DKEI02
        ' and so on in the data lines.
        For intCNT = 0 To gdtbSub.Rows.Count - 1
            rowSub = gdtbSub.Rows(intCNT)
            strCsvData = strCsvData & CStr(rowSub("NAME")) & ","
        Next
        strCsvData = strCsvData & gudt帳票ヘッダー項目Data(intI).mstrHeaderNm7 & ","

        If gobjCommDB.pfcCSV_Write_Item(gstrPGMID, True, strCsvData) = True Then
            fncCSV_Write_Title = True
        Else
            With gobjCommDB
                If .FncGET_MSG(20, 20) = True Then
                    MsgBox(.mstrMsg_1)
                End If
            End With
            fncCSV_Write_Title = False
        End If

    End Function
    ''' <summary>
    ''' Writes one CSV line per gdtbMain row in its sorted order and moves the footer progress bar
    ''' with each row. The columns follow the title line: TENPO, its name, BUSYO, its name, SIIRE,
    ''' NAME, one DKEI value per category and TOTAL. A failed write stops the loop at once.
    ''' </summary>
    Private Function fncCSV_Write_Item() As Boolean
        Dim pblnCsv_Write_Chk As Boolean = True

        Dim rowData As DataRow
        Dim intBUSYO As Integer
        Dim strCsvData As String

        Dim pintMax As Integer = gdtbMain.Rows.Count

        Dim intTENPO As Integer

        Dim intCNT, intCNT2 As Integer

        Dim strNo As String

        With gFrmプリント範囲
            ' The bar runs from 0 to the last row index, so 200 rows give a maximum of 199.
            .CntFP.mcntFPintPbar(0) = pintMax - 1
            .CntFP.mcntFPintPbar(1) = 0
            For intCNT = 0 To pintMax - 1
                .CntFP.mcntFPintPbar(1) = intCNT
                .CntFP.cntsubFP_Disp(6)
                .CntFP.Refresh()

                rowData = gdtbMain.Rows(intCNT)

                intTENPO = rowData("TENPO")
                intBUSYO = rowData("BUSYO")

                strCsvData = ""
                strCsvData = strCsvData & Format(intTENPO, "#0") & ","
                ' 99999 is the TENPO key that subRowData_Syori gives the all-store total rows; it
                ' is written as 全店合計 instead of a looked-up name.
                If intTENPO = 99999 Then
                    strCsvData = strCsvData & "全店合計,"
                Else
                    strCsvData = strCsvData & fncColor_Nm_Get(intTENPO) & ","
                End If
                strCsvData = strCsvData & Format(intBUSYO, "#0") & ","
                ' BUSYO 99999 marks both the store-total and the all-store rows, written as 店舗合計.
                If intBUSYO = 99999 Then
                    strCsvData = strCsvData & "店舗合計,"
                Else
                    strCsvData = strCsvData & fncTenpo_Nm_Get(intBUSYO) & ","
                End If
                ' Format "#0" writes amounts without decimals or separators, so 12345.0 becomes
                ' 12345.
                strCsvData = strCsvData & Format(CDec(rowData("SIIRE")), "#0") & ","
                strCsvData = strCsvData & CStr(rowData("NAME")) & ","
                ' Reads DKEI01 up to the gdtbSub row count, which Fncデータ取得実行 keeps within
                ' the 50 DKEI columns defined in subMainDataTable_Set.
                For intCNT2 = 1 To gdtbSub.Rows.Count
                    strNo = "DKEI" & Format(intCNT2, "00")
                    strCsvData = strCsvData & Format(CDec(rowData(strNo)), "#0") & ","
                Next
                ' TOTAL closes the line, under header name 7 of the title line.
                strCsvData = strCsvData & Format(CDec(rowData("TOTAL")), "#0") & ","

                If FncCSV_Write(strCsvData) = False Then
                    pblnCsv_Write_Chk = False
                    ' Jumping past the Return leaves the function result at its default False,
                    ' which is what the caller tests.
                    GoTo PROC_EXIT
                End If
            Next
        End With

        Return pblnCsv_Write_Chk
        Exit Function

PROC_EXIT:
        Exit Function

    End Function
    ''' <summary>
    ''' Writes one line through gobjCommDB; on failure it shows message 20 and, by skipping the
    ''' Return, returns False.
    ''' </summary>
    Private Function FncCSV_Write(ByVal strData As String) As Boolean
        Dim pblnCsv_Write_Chk As Boolean = True

        If gobjCommDB.pfcCSV_Write_Item(gstrPGMID, True, strData) = True Then
        Else
            With gobjCommDB
                If .FncGET_MSG(20, 20) = True Then
                    MsgBox(.mstrMsg_1)
                End If
            End With
            pblnCsv_Write_Chk = False
            GoTo PROC_EXIT
        End If
        Return pblnCsv_Write_Chk
        Exit Function

PROC_EXIT:
        Exit Function

    End Function
#End Region
#Region " データテーブル制御処理 "
    ''' <summary>
    ''' Feeds every result row of gudtOutTable_1 in gFrm集計明細 into gdtbMain, in the order the rows
    ''' arrive.
    ''' </summary>
    Private Sub subdtbData_To_dtbMain_Syori(ByVal intType As Integer)

        Dim intCNT As Integer
        Dim pintMAX As Integer
        Dim rowDATA As DataRow

        With gFrm集計明細
            pintMAX = .gudtOutTable_1.Rows.Count
            For intCNT = 0 To pintMAX - 1
                rowDATA = .gudtOutTable_1.Rows(intCNT)

                Call subRowData_Syori(intType, rowDATA)
            Next
        End With

    End Sub
    ''' <summary>
    ''' Adds one result row to up to three gdtbMain rows chosen by the check flags: the detail row,
    ''' the store total with BUSYO 99999 and the all-store total with TENPO and BUSYO 99999. A row
    ''' of TENPO 3, BUSYO 12, SIIRE 500 and amount 1000 with all flags on adds 1000 to (3, 12, 500),
    ''' (3, 99999, 500) and (99999, 99999, 500). The keys are changed step by step in gItemData, so
    ''' the blocks must stay in this order.
    ''' </summary>
    Private Sub subRowData_Syori(ByVal intType As Integer, ByVal dROW As DataRow)

        Dim ObjKey(2) As Object

        ' gItemData is shared with subMain_Insert and subMain_Update, which read the keys and the
        ' amount from it rather than from dROW.
        With gItemData
            .intTenpo = 0
            .intBusyo = 0
            .intSiire = 0
            .intItem = 0
            .decDkei = 0
        End With

        ' The result column GTENGYO fills the TENPO key and GTENPO fills BUSYO.
        gItemData.intTenpo = dROW.Item("GTENGYO")
        gItemData.intBusyo = dROW.Item("GTENPO")
        gItemData.intSiire = dROW.Item("GSIIRE")
        ' The category code comes from GBUNRI for report type 1 and GDBNRI for type 2; for any
        ' other type it stays 0.
        Select Case gintRbn1_Type
            Case 1
                gItemData.intItem = dROW.Item("GBUNRI")
            Case 2
                gItemData.intItem = dROW.Item("GDBNRI")
        End Select
        gItemData.decDkei = dROW.Item("SIRALL_DKEI")

        Dim rowFind As DataRow
        If gblnBusyo = True Then
            '店舗計を加算
            ObjKey(0) = gItemData.intTenpo
            ObjKey(1) = gItemData.intBusyo
            ObjKey(2) = gItemData.intSiire
            ' Find searches the three-column primary key set in subMainDataTable_Set; the key
            ' array must list TENPO, BUSYO and SIIRE in that order.
            rowFind = gdtbMain.Rows.Find(ObjKey)
            If rowFind Is Nothing Then
                Call subMain_Insert(intType, dROW)
            Else
                Call subMain_Update(intType, rowFind, dROW)
            End If
        End If

        If gblnItemTenpo = True Then
            '商品計を加算
            gItemData.intBusyo = 99999
            ObjKey(0) = gItemData.intTenpo
            ObjKey(1) = gItemData.intBusyo
            ObjKey(2) = gItemData.intSiire
            rowFind = gdtbMain.Rows.Find(ObjKey)
            If rowFind Is Nothing Then
                Call subMain_Insert(intType, dROW)
            Else
                Call subMain_Update(intType, rowFind, dROW)
            End If
        End If

        If gblnAllTenpo = True Then
            '全店計を加算
            gItemData.intTenpo = 99999
            gItemData.intBusyo = 99999
            ObjKey(0) = gItemData.intTenpo
            ObjKey(1) = gItemData.intBusyo
            ObjKey(2) = gItemData.intSiire
            rowFind = gdtbMain.Rows.Find(ObjKey)
            If rowFind Is Nothing Then
                Call subMain_Insert(intType, dROW)
            Else
                Call subMain_Update(intType, rowFind, dROW)
            End If
        End If

    End Sub
    ''' <summary>
    ''' Creates the row for a new key, names it from the SIIRE code, adds the amount through
    ''' subMain_Update and only then adds it to the table. When the category is not in gdtbSub the
    ''' row is still added, with every amount at 0.
    ''' </summary>
    Private Sub subMain_Insert(ByVal intType As Integer, ByVal dROW As DataRow)
        ' NewRow applies the column defaults, so every DKEI and TOTAL starts at 0 and the CDec in
        ' subMain_Update_sub works on the first addition.
        Dim rowNEW As DataRow = gdtbMain.NewRow
        rowNEW("TENPO") = gItemData.intTenpo
        rowNEW("BUSYO") = gItemData.intBusyo
        rowNEW("SIIRE") = gItemData.intSiire
        ' The name is looked up once, when the key first appears; later additions keep it.
        rowNEW("NAME") = fncSiire_Nm_Get(gItemData.intSiire)
        Call subMain_Update(intType, rowNEW, dROW)
        gdtbMain.Rows.Add(rowNEW)

    End Sub
    ''' <summary>
    ''' gdtbSub maps a category code to its 1-based column number NO. A code outside the chosen
    ''' From–To range, or past the 50th code in it, is not found, and its amount goes into neither
    ''' a category column nor TOTAL.
    ''' </summary>
    Private Sub subMain_Update(ByVal intType As Integer, ByVal rowFind As DataRow, ByVal dROW As DataRow)

        Dim rowData As DataRow
        Dim intNo As Integer

        Dim ObjKey(0) As Object

        ' gdtbSub is keyed on CD alone, so a one-element key array finds the column for the
        ' category code.
        ObjKey(0) = gItemData.intItem
        rowData = gdtbSub.Rows.Find(ObjKey)
        If rowData Is Nothing Then
        Else
            intNo = rowData("NO")
            Call subMain_Update_sub(intType, rowFind, dROW, intNo)
        End If

    End Sub
    ''' <summary>
    ''' intItem is the NO from gdtbSub: 1 selects DKEI01 and so on up to 50 for DKEI50, the highest
    ''' NO that Fncデータ取得実行 gives. TOTAL is added after the Select.
    ''' </summary>
    Private Sub subMain_Update_sub(ByVal intType As Integer, ByVal rowFind As DataRow, ByVal dROW As DataRow, ByVal intItem As Integer)
        Select Case intItem
            Case 1
                rowFind("DKEI01") = CDec(rowFind("DKEI01")) + gItemData.decDkei
            Case 2
                rowFind("DKEI02") = CDec(rowFind("DKEI02")) + gItemData.decDkei
            Case 3
                rowFind("DKEI03") = CDec(rowFind("DKEI03")) + gItemData.decDkei
            Case 4
                rowFind("DKEI04") = CDec(rowFind("DKEI04")) + gItemData.decDkei
            Case 5
                rowFind("DKEI05") = CDec(rowFind("DKEI05")) + gItemData.decDkei
            Case 6
                rowFind("DKEI06") = CDec(rowFind("DKEI06")) + gItemData.decDkei
            Case 7
                rowFind("DKEI07") = CDec(rowFind("DKEI07")) + gItemData.decDkei
            Case 8
                rowFind("DKEI08") = CDec(rowFind("DKEI08")) + gItemData.decDkei
            Case 9
                rowFind("DKEI09") = CDec(rowFind("DKEI09")) + gItemData.decDkei
            Case 10
                rowFind("DKEI10") = CDec(rowFind("DKEI10")) + gItemData.decDkei
            Case 11
                rowFind("DKEI11") = CDec(rowFind("DKEI11")) + gItemData.decDkei
            Case 12
                rowFind("DKEI12") = CDec(rowFind("DKEI12")) + gItemData.decDkei
            Case 13
                rowFind("DKEI13") = CDec(rowFind("DKEI13")) + gItemData.decDkei
            Case 14
                rowFind("DKEI14") = CDec(rowFind("DKEI14")) + gItemData.decDkei
            Case 15
                rowFind("DKEI15") = CDec(rowFind("DKEI15")) + gItemData.decDkei
            Case 16
                rowFind("DKEI16") = CDec(rowFind("DKEI16")) + gItemData.decDkei
            Case 17
                rowFind("DKEI17") = CDec(rowFind("DKEI17")) + gItemData.decDkei
            Case 18
                rowFind("DKEI18") = CDec(rowFind("DKEI18")) + gItemData.decDkei
            Case 19
                rowFind("DKEI19") = CDec(rowFind("DKEI19")) + gItemData.decDkei
            Case 20
                rowFind("DKEI20") = CDec(rowFind("DKEI20")) + gItemData.decDkei
            Case 21
                rowFind("DKEI21") = CDec(rowFind("DKEI21")) + gItemData.decDkei
            Case 22
                rowFind("DKEI22") = CDec(rowFind("DKEI22")) + gItemData.decDkei
            Case 23
                rowFind("DKEI23") = CDec(rowFind("DKEI23")) + gItemData.decDkei
            Case 24
                rowFind("DKEI24") = CDec(rowFind("DKEI24")) + gItemData.decDkei
            Case 25
                rowFind("DKEI25") = CDec(rowFind("DKEI25")) + gItemData.decDkei
            Case 26
                rowFind("DKEI26") = CDec(rowFind("DKEI26")) + gItemData.decDkei
            Case 27
                rowFind("DKEI27") = CDec(rowFind("DKEI27")) + gItemData.decDkei
            Case 28
                rowFind("DKEI28") = CDec(rowFind("DKEI28")) + gItemData.decDkei
            Case 29
                rowFind("DKEI29") = CDec(rowFind("DKEI29")) + gItemData.decDkei
            Case 30
                rowFind("DKEI30") = CDec(rowFind("DKEI30")) + gItemData.decDkei
            Case 31
                rowFind("DKEI31") = CDec(rowFind("DKEI31")) + gItemData.decDkei
            Case 32
                rowFind("DKEI32") = CDec(rowFind("DKEI32")) + gItemData.decDkei
            Case 33
                rowFind("DKEI33") = CDec(rowFind("DKEI33")) + gItemData.decDkei
            Case 34
                rowFind("DKEI34") = CDec(rowFind("DKEI34")) + gItemData.decDkei
            Case 35
                rowFind("DKEI35") = CDec(rowFind("DKEI35")) + gItemData.decDkei
            Case 36
                rowFind("DKEI36") = CDec(rowFind("DKEI36")) + gItemData.decDkei
            Case 37
                rowFind("DKEI37") = CDec(rowFind("DKEI37")) + gItemData.decDkei
            Case 38
                rowFind("DKEI38") = CDec(rowFind("DKEI38")) + gItemData.decDkei
            Case 39
                rowFind("DKEI39") = CDec(rowFind("DKEI39")) + gItemData.decDkei
            Case 40
                rowFind("DKEI40") = CDec(rowFind("DKEI40")) + gItemData.decDkei
            Case 41
                rowFind("DKEI41") = CDec(rowFind("DKEI41")) + gItemData.decDkei
            Case 42
                rowFind("DKEI42") = CDec(rowFind("DKEI42")) + gItemData.decDkei
            Case 43
                rowFind("DKEI43") = CDec(rowFind("DKEI43")) + gItemData.decDkei
            Case 44
                rowFind("DKEI44") = CDec(rowFind("DKEI44")) + gItemData.decDkei
            Case 45
                rowFind("DKEI45") = CDec(rowFind("DKEI45")) + gItemData.decDkei
            Case 46
                rowFind("DKEI46") = CDec(rowFind("DKEI46")) + gItemData.decDkei
            Case 47
                rowFind("DKEI47") = CDec(rowFind("DKEI47")) + gItemData.decDkei
            Case 48
                rowFind("DKEI48") = CDec(rowFind("DKEI48")) + gItemData.decDkei
            Case 49
                rowFind("DKEI49") = CDec(rowFind("DKEI49")) + gItemData.decDkei
            Case 50
                rowFind("DKEI50") = CDec(rowFind("DKEI50")) + gItemData.decDkei
        End Select
        ' This runs only after a NO was found, so TOTAL stays equal to the sum of the DKEI columns
        ' of the row.
        rowFind("TOTAL") = CDec(rowFind("TOTAL")) + gItemData.decDkei

    End Sub
    ''' <summary>
    ''' Defines gdtbMain: key TENPO, BUSYO, SIIRE, the NAME text, fifty amount columns DKEI01 to
    ''' DKEI50 and TOTAL, every amount defaulting to 0. The fifty columns bound how many categories
    ''' one report can hold, which is why Fncデータ取得実行 stops numbering at 50.
    ''' </summary>
    Private Sub subMainDataTable_Set()

        gdtbMain.Clear()

        Dim dat(2) As System.Data.DataColumn
        dat(0) = gdtbMain.Columns.Add("TENPO", GetType(Integer))
        gdtbMain.Columns("TENPO").DefaultValue = 0
        dat(1) = gdtbMain.Columns.Add("BUSYO", GetType(Integer))
        gdtbMain.Columns("BUSYO").DefaultValue = 0
        dat(2) = gdtbMain.Columns.Add("SIIRE", GetType(Integer))
        gdtbMain.Columns("SIIRE").DefaultValue = 0
        ' The composite primary key is what Rows.Find in subRowData_Syori searches, and it rejects
        ' a second row with the same three values.
        gdtbMain.PrimaryKey = dat

        gdtbMain.Columns.Add("NAME", GetType(String))
        gdtbMain.Columns("NAME").DefaultValue = ""

        gdtbMain.Columns.Add("DKEI01", GetType(Decimal))
        gdtbMain.Columns("DKEI01").DefaultValue = 0
        gdtbMain.Columns.Add("DKEI02", GetType(Decimal))
        gdtbMain.Columns("DKEI02").DefaultValue = 0
        gdtbMain.Columns.Add("DKEI03", GetType(Decimal))
        gdtbMain.Columns("DKEI03").DefaultValue = 0
        gdtbMain.Columns.Add("DKEI04", GetType(Decimal))
        gdtbMain.Columns("DKEI04").DefaultValue = 0
        gdtbMain.Columns.Add("DKEI05", GetType(Decimal))
        gdtbMain.Columns("DKEI05").DefaultValue = 0
        gdtbMain.Columns.Add("DKEI06", GetType(Decimal))
        gdtbMain.Columns("DKEI06").DefaultValue = 0
        gdtbMain.Columns.Add("DKEI07", GetType(Decimal))
        gdtbMain.Columns("DKEI07").DefaultValue = 0
        gdtbMain.Columns.Add("DKEI08", GetType(Decimal))
        gdtbMain.Columns("DKEI08").DefaultValue = 0
        gdtbMain.Columns.Add("DKEI09", GetType(Decimal))
        gdtbMain.Columns("DKEI09").DefaultValue = 0
        gdtbMain.Columns.Add("DKEI10", GetType(Decimal))
        gdtbMain.Columns("DKEI10").DefaultValue = 0
        gdtbMain.Columns.Add("DKEI11", GetType(Decimal))
        gdtbMain.Columns("DKEI11").DefaultValue = 0
        gdtbMain.Columns.Add("DKEI12", GetType(Decimal))
        gdtbMain.Columns("DKEI12").DefaultValue = 0
        gdtbMain.Columns.Add("DKEI13", GetType(Decimal))
        gdtbMain.Columns("DKEI13").DefaultValue = 0
        gdtbMain.Columns.Add("DKEI14", GetType(Decimal))
        gdtbMain.Columns("DKEI14").DefaultValue = 0
        gdtbMain.Columns.Add("DKEI15", GetType(Decimal))
        gdtbMain.Columns("DKEI15").DefaultValue = 0
        gdtbMain.Columns.Add("DKEI16", GetType(Decimal))
        gdtbMain.Columns("DKEI16").DefaultValue = 0
        gdtbMain.Columns.Add("DKEI17", GetType(Decimal))
        gdtbMain.Columns("DKEI17").DefaultValue = 0
        gdtbMain.Columns.Add("DKEI18", GetType(Decimal))
        gdtbMain.Columns("DKEI18").DefaultValue = 0
        gdtbMain.Columns.Add("DKEI19", GetType(Decimal))
        gdtbMain.Columns("DKEI19").DefaultValue = 0
        gdtbMain.Columns.Add("DKEI20", GetType(Decimal))
        gdtbMain.Columns("DKEI20").DefaultValue = 0
        gdtbMain.Columns.Add("DKEI21", GetType(Decimal))
        gdtbMain.Columns("DKEI21").DefaultValue = 0
        gdtbMain.Columns.Add("DKEI22", GetType(Decimal))
        gdtbMain.Columns("DKEI22").DefaultValue = 0
        gdtbMain.Columns.Add("DKEI23", GetType(Decimal))
        gdtbMain.Columns("DKEI23").DefaultValue = 0
        gdtbMain.Columns.Add("DKEI24", GetType(Decimal))
        gdtbMain.Columns("DKEI24").DefaultValue = 0
        gdtbMain.Columns.Add("DKEI25", GetType(Decimal))
        gdtbMain.Columns("DKEI25").DefaultValue = 0
        gdtbMain.Columns.Add("DKEI26", GetType(Decimal))
        gdtbMain.Columns("DKEI26").DefaultValue = 0
        gdtbMain.Columns.Add("DKEI27", GetType(Decimal))
        gdtbMain.Columns("DKEI27").DefaultValue = 0
        gdtbMain.Columns.Add("DKEI28", GetType(Decimal))
        gdtbMain.Columns("DKEI28").DefaultValue = 0
        gdtbMain.Columns.Add("DKEI29", GetType(Decimal))
        gdtbMain.Columns("DKEI29").DefaultValue = 0
        gdtbMain.Columns.Add("DKEI30", GetType(Decimal))
        gdtbMain.Columns("DKEI30").DefaultValue = 0
        gdtbMain.Columns.Add("DKEI31", GetType(Decimal))
        gdtbMain.Columns("DKEI31").DefaultValue = 0
        gdtbMain.Columns.Add("DKEI32", GetType(Decimal))
        gdtbMain.Columns("DKEI32").DefaultValue = 0
        gdtbMain.Columns.Add("DKEI33", GetType(Decimal))
        gdtbMain.Columns("DKEI33").DefaultValue = 0
        gdtbMain.Columns.Add("DKEI34", GetType(Decimal))
        gdtbMain.Columns("DKEI34").DefaultValue = 0
        gdtbMain.Columns.Add("DKEI35", GetType(Decimal))
        gdtbMain.Columns("DKEI35").DefaultValue = 0
        gdtbMain.Columns.Add("DKEI36", GetType(Decimal))
        gdtbMain.Columns("DKEI36").DefaultValue = 0
        gdtbMain.Columns.Add("DKEI37", GetType(Decimal))
        gdtbMain.Columns("DKEI37").DefaultValue = 0
        gdtbMain.Columns.Add("DKEI38", GetType(Decimal))
        gdtbMain.Columns("DKEI38").DefaultValue = 0
        gdtbMain.Columns.Add("DKEI39", GetType(Decimal))
        gdtbMain.Columns("DKEI39").DefaultValue = 0
        gdtbMain.Columns.Add("DKEI40", GetType(Decimal))
        gdtbMain.Columns("DKEI40").DefaultValue = 0
        gdtbMain.Columns.Add("DKEI41", GetType(Decimal))
        gdtbMain.Columns("DKEI41").DefaultValue = 0
        gdtbMain.Columns.Add("DKEI42", GetType(Decimal))
        gdtbMain.Columns("DKEI42").DefaultValue = 0
        gdtbMain.Columns.Add("DKEI43", GetType(Decimal))
        gdtbMain.Columns("DKEI43").DefaultValue = 0
        gdtbMain.Columns.Add("DKEI44", GetType(Decimal))
        gdtbMain.Columns("DKEI44").DefaultValue = 0
        gdtbMain.Columns.Add("DKEI45", GetType(Decimal))
        gdtbMain.Columns("DKEI45").DefaultValue = 0
        gdtbMain.Columns.Add("DKEI46", GetType(Decimal))
        gdtbMain.Columns("DKEI46").DefaultValue = 0
        gdtbMain.Columns.Add("DKEI47", GetType(Decimal))
        gdtbMain.Columns("DKEI47").DefaultValue = 0
        gdtbMain.Columns.Add("DKEI48", GetType(Decimal))
        gdtbMain.Columns("DKEI48").DefaultValue = 0
        gdtbMain.Columns.Add("DKEI49", GetType(Decimal))
        gdtbMain.Columns("DKEI49").DefaultValue = 0
        gdtbMain.Columns.Add("DKEI50", GetType(Decimal))
        gdtbMain.Columns("DKEI50").DefaultValue = 0

        gdtbMain.Columns.Add("TOTAL", GetType(Decimal))
        gdtbMain.Columns("TOTAL").DefaultValue = 0

    End Sub
    ''' <summary>
    ''' Defines gdtbSub, the map from category code CD to its display NAME and its column number NO;
    ''' CD is the key used by subMain_Update.
    ''' </summary>
    Private Sub subsubDataTable_Set()

        gdtbSub.Clear()

        Dim dat(0) As System.Data.DataColumn
        dat(0) = gdtbSub.Columns.Add("CD", GetType(Integer))
        gdtbSub.Columns("CD").DefaultValue = 0
        gdtbSub.PrimaryKey = dat

        gdtbSub.Columns.Add("NAME", GetType(String))
        gdtbSub.Columns("NAME").DefaultValue = ""
        gdtbSub.Columns.Add("NO", GetType(Integer))
        gdtbSub.Columns("NO").DefaultValue = 0

    End Sub
    ''' <summary>
    ''' Defines gdtbSNAME keyed on SUB; Fncデータ取得実行 loads the entries of main 51 into it on each run.
    ''' </summary>
    Private Sub subSNAMEDataTable_Set()

        gdtbSNAME.Clear()

        Dim dat(0) As System.Data.DataColumn
        dat(0) = gdtbSNAME.Columns.Add("SUB", GetType(Long))
        gdtbSNAME.Columns("SUB").DefaultValue = 0
        gdtbSNAME.PrimaryKey = dat

        gdtbSNAME.Columns.Add("NM", GetType(String))
        gdtbSNAME.Columns("NM").DefaultValue = ""
        gdtbSNAME.Columns.Add("NM2", GetType(String))
        gdtbSNAME.Columns("NM2").DefaultValue = ""
        gdtbSNAME.Columns.Add("VALUE1", GetType(Long))
        gdtbSNAME.Columns("VALUE1").DefaultValue = 0
        gdtbSNAME.Columns.Add("VALUE2", GetType(Long))
        gdtbSNAME.Columns("VALUE2").DefaultValue = 0


    End Sub
    ''' <summary>
    ''' Defines gdtbSyohn_H keyed on TENPO and JAN, with NAME and the UKIN and DKIN amounts
    ''' defaulting to empty and 0.
    ''' </summary>
    Private Sub subSyohnDataTable_Set()

        gdtbSyohn_H.Clear()

        Dim dat(1) As System.Data.DataColumn
        dat(0) = gdtbSyohn_H.Columns.Add("TENPO", GetType(Integer))
        gdtbSyohn_H.Columns("TENPO").DefaultValue = 0
        dat(1) = gdtbSyohn_H.Columns.Add("JAN", GetType(Long))
        gdtbSyohn_H.Columns("JAN").DefaultValue = 0
        gdtbSyohn_H.PrimaryKey = dat

        gdtbSyohn_H.Columns.Add("NAME", GetType(String))
        gdtbSyohn_H.Columns("NAME").DefaultValue = ""
        gdtbSyohn_H.Columns.Add("UKIN", GetType(Decimal))
        gdtbSyohn_H.Columns("UKIN").DefaultValue = 0
        gdtbSyohn_H.Columns.Add("DKIN", GetType(Decimal))
        gdtbSyohn_H.Columns("DKIN").DefaultValue = 0


    End Sub

#End Region

#Region " 個別検索処理 "

    ''' <summary>
    ''' Dispatches the dialog's function keys by id: 17 opens the settings dialog, 1 exits, and 5,
    ''' 6, 7 and 8 output to screen, printer, PDF and CSV. Every output path first runs fnc実行条件チェック
    ''' and Fncデータ取得実行, and only a successful fetch continues; gintPrintType is set to 1, 2 or 3 for
    ''' keys 5, 6 and 7 before the report form is shown.
    ''' </summary>
    Private Sub gFrmプリント範囲_Out(ByVal e As Integer)

        ' One report form instance per key press; each branch shows it at most once.
        Dim objfrmRptPrint As New mFrmRptPrint
        Dim intINI_ERR_File As Integer

        With gFrmプリント範囲
            ' Resets the progress bar to a range of 20 and clears the footer message before any
            ' branch runs.
            .CntFP.mcntFPintPbar(0) = 20
            .CntFP.mcntFPintPbar(1) = 0
            .CntFP.cntsubFP_Disp(6)

            .CntFP.mcntFPstrMsg = ""
            .CntFP.cntsubFP_Disp(5)

            Select Case e
                Case 17 '初期起動用設定

                    Dim objFrm設定 As New FrmMT2361_設定
                    objFrm設定.ShowDialog()
                    objFrm設定 = Nothing
                    '担当者の入れ替えがあるかも知れないのでフレームに返す(Newフォーム呼び出し前に実行)

                    gFrmプリント範囲.CntFP.cntsubFP_Disp(1)
                Case 1  '終了
                    ' The operator may have been changed in the dialog; it is copied back before
                    ' Me.Close so that FormClosed saves the new value.
                    glngIni担当者 = .glngIni担当者
                    .Close()
                    Me.Close()
                Case 5  '表示
                    If fnc実行条件チェック() = True Then
                        If Fncデータ取得実行() = True Then
                            gintPrintType = 1

                            objfrmRptPrint.ShowDialog()
                            objfrmRptPrint = Nothing
                        End If
                    End If
                Case 6  '即印字
                    If fnc実行条件チェック() = True Then
                        If Fncデータ取得実行() = True Then
                            gintPrintType = 2

                            With gobjCommDB
                                If .FncGET_MSG(24, 24) = True Then
                                    gFrmプリント範囲.CntFP.mcntFPstrMsg = .mstrMsg_1
                                End If
                            End With
                            gFrmプリント範囲.CntFP.cntsubFP_Disp(5)
                            gFrmプリント範囲.CntFP.Refresh()
                            objfrmRptPrint.ShowDialog()
                            objfrmRptPrint = Nothing
                            With gobjCommDB
                                If .FncGET_MSG(25, 25) = True Then
                                    gFrmプリント範囲.CntFP.mcntFPstrMsg = .mstrMsg_1
                                End If
                            End With
                            gFrmプリント範囲.CntFP.cntsubFP_Disp(5)
                        End If
                    End If
                Case 7  'ＰＤＦ
                    If fnc実行条件チェック() = True Then
                        If Fncデータ取得実行() = True Then

                            With gobjCommDB
                                If .FncGET_MSG(28, 28) = True Then
                                    gFrmプリント範囲.CntFP.mcntFPstrMsg = .mstrMsg_1
                                End If
                            End With
                            gFrmプリント範囲.CntFP.cntsubFP_Disp(5)
                            ' The PDF target is chosen before the report form opens; the form is
                            ' shown with type 3 only when the chooser returned status 0.
                            intINI_ERR_File = fncPDFFile_Out()
                            If intINI_ERR_File = 0 Then
                                gintPrintType = 3

                                objfrmRptPrint.ShowDialog()
                                objfrmRptPrint = Nothing
                            End If
                        Else
                            With gobjCommDB
                                gFrmプリント範囲.CntFP.mcntFPstrMsg = ""

                            End With
                            .CntFP.cntsubFP_Disp(5)
                        End If
                    End If
                Case 8  'ＣＳＶ
                    If fnc実行条件チェック() = True Then
                        If Fncデータ取得実行() = True Then
                            Call subＣＳＶ書出処理()
                        End If
                    End If
            End Select

        End With

    End Sub
    ''' <summary>
    ''' Returns False, with message 17 in the footer, when the dialog reports an input error, or
    ''' when report type 3 to 7 is chosen with none of the first three check boxes set. Types 1 and
    ''' 2 skip the check box test; with all three unchecked no rows are built and the fetch ends
    ''' with the empty-result message instead.
    ''' </summary>
    Private Function fnc実行条件チェック() As Boolean
        Dim pblnOK As Boolean = True

        With gFrmプリント範囲
            If .mblnERR_On = True Then
                With gobjCommDB
                    If .FncGET_MSG(17, 17) = True Then
                        gFrmプリント範囲.CntFP.mcntFPstrMsg = .mstrMsg_1
                    End If
                End With
                .CntFP.cntsubFP_Disp(5)
                pblnOK = False
                GoTo PROC_EXIT
            End If

            ' Reads the current radio and check states into the globals before they are tested.
            Call SubRBox_CBox_Set()
            Select Case gintRbn1_Type
                Case 3, 4, 5, 6, 7
                    If (.chk1_1.Checked = False And .chk1_2.Checked = False And .chk1_3.Checked = False) Then
                        With gobjCommDB
                            If .FncGET_MSG(17, 17) = True Then
                                gFrmプリント範囲.CntFP.mcntFPstrMsg = .mstrMsg_1
                            End If
                        End With
                        .CntFP.cntsubFP_Disp(5)
                        pblnOK = False
                        GoTo PROC_EXIT
                    End If
            End Select

        End With

PROC_EXIT:
        fnc実行条件チェック = pblnOK
    End Function
    ''' <summary>
    ''' Turns the dialog's range boxes into the filters of gFrm集計明細: store into gPara基本(3), 大分類 (4),
    ''' 分類 (5), 部門 (6), 仕入先 (7) and item 17 into (37). A filter is set only when the item flag
    ''' allows it and the range is narrower than the full one. Flag 10 or 11 takes the codes chosen
    ''' in a selection dialog instead. The boxes must hold numbers, since CLng raises an exception
    ''' on empty or other text.
    ''' </summary>
    Private Sub sub集計明細_共通項目作成()
        With gFrm集計明細
            '店舗の振り分け
            If gudt項目Data(1).mintFlag <> 0 Then
                ' With a fixed processing store (any value but 99999) the screen is ignored and
                ' the filter is that one store; store 7 gives From 7 and To 7.
                If gintIni処理店舗 = 99999 Then
                    If gudt項目Data(1).mintFlag = 10 Or gudt項目Data(1).mintFlag = 11 Then
                        Call sub店舗_範囲_To_集計()
                    Else
                        ' From 0 with To 99999 or more counts as all stores and switches the store
                        ' filter off explicitly.
                        If CLng(gFrmプリント範囲.txt店舗From.Text) = 0 And CLng(gFrmプリント範囲.txt店舗To.Text) >= 99999 Then
                            .gPara基本(3).blnWhereFlag = False
                        Else
                            .gPara基本(3).blnWhereFlag = True
                            .gPara基本(3).lngFrom = CLng(gFrmプリント範囲.txt店舗From.Text)
                            .gPara基本(3).lngTo = CLng(gFrmプリント範囲.txt店舗To.Text)
                        End If
                    End If
                Else
                    .gPara基本(3).blnWhereFlag = True
                    .gPara基本(3).lngFrom = gintIni処理店舗
                    .gPara基本(3).lngTo = gintIni処理店舗
                End If
            End If
            '大分類
            If gudt項目Data(4).mintFlag = 1 Then
                ' The full range 0 to 9999 adds no filter. From 3 and To 7 give 3 to 7 when
                ' ToTxtFlag is 1, and 3 to 3 when it is 0.
                If CLng(gFrmプリント範囲.txt大分類From.Text) = 0 And CLng(gFrmプリント範囲.txt大分類To.Text) >= 9999 Then

                Else
                    .gPara基本(4).blnWhereFlag = True
                    If gudt項目Data(4).mintToTxtFlag = 1 Then
                        .gPara基本(4).lngFrom = CLng(gFrmプリント範囲.txt大分類From.Text)
                        .gPara基本(4).lngTo = CLng(gFrmプリント範囲.txt大分類To.Text)
                    Else
                        .gPara基本(4).lngFrom = CLng(gFrmプリント範囲.txt大分類From.Text)
                        .gPara基本(4).lngTo = CLng(gFrmプリント範囲.txt大分類From.Text)
                    End If
                End If
            End If
            '分類
            If gudt項目Data(5).mintFlag = 1 Then
                If CLng(gFrmプリント範囲.txt分類From.Text) = 0 And CLng(gFrmプリント範囲.txt分類To.Text) >= 9999 Then

                Else
                    .gPara基本(5).blnWhereFlag = True
                    If gudt項目Data(5).mintToTxtFlag = 1 Then
                        .gPara基本(5).lngFrom = CLng(gFrmプリント範囲.txt分類From.Text)
                        .gPara基本(5).lngTo = CLng(gFrmプリント範囲.txt分類To.Text)
                    Else
                        .gPara基本(5).lngFrom = CLng(gFrmプリント範囲.txt分類From.Text)
                        .gPara基本(5).lngTo = CLng(gFrmプリント範囲.txt分類From.Text)
                    End If
                End If
            End If
            '部門の振り分け
            If gudt項目Data(6).mintFlag <> 0 Then
                If gudt項目Data(6).mintFlag = 10 Or gudt項目Data(6).mintFlag = 11 Then
                    Call sub部門_範囲_To_集計()
                Else
                    If CLng(gFrmプリント範囲.txt部門From.Text) = 0 And CLng(gFrmプリント範囲.txt部門To.Text) >= 9999 Then
                    Else
                        .gPara基本(6).blnWhereFlag = True
                        If gudt項目Data(6).mintToTxtFlag = 1 Then
                            .gPara基本(6).lngFrom = CLng(gFrmプリント範囲.txt部門From.Text)
                            .gPara基本(6).lngTo = CLng(gFrmプリント範囲.txt部門To.Text)
                        Else
                            .gPara基本(6).lngFrom = CLng(gFrmプリント範囲.txt部門From.Text)
                            .gPara基本(6).lngTo = CLng(gFrmプリント範囲.txt部門From.Text)
                        End If
                    End If
                End If
            End If
            '仕入先の振り分け
            If gudt項目Data(7).mintFlag <> 0 Then
                If gudt項目Data(7).mintFlag = 10 Or gudt項目Data(7).mintFlag = 11 Then
                    Call sub仕入先_範囲_To_集計()
                Else
                    ' For 仕入先 the full range reaches 999999, one digit more than the category
                    ' fields.
                    If CLng(gFrmプリント範囲.txt仕入先From.Text) = 0 And CLng(gFrmプリント範囲.txt仕入先To.Text) >= 999999 Then
                    Else
                        .gPara基本(7).blnWhereFlag = True
                        If gudt項目Data(7).mintToTxtFlag = 1 Then
                            .gPara基本(7).lngFrom = CLng(gFrmプリント範囲.txt仕入先From.Text)
                            .gPara基本(7).lngTo = CLng(gFrmプリント範囲.txt仕入先To.Text)
                        Else
                            .gPara基本(7).lngFrom = CLng(gFrmプリント範囲.txt仕入先From.Text)
                            .gPara基本(7).lngTo = CLng(gFrmプリント範囲.txt仕入先From.Text)
                        End If
                    End If
                End If
            End If
            'カラー
            If gudt項目Data(17).mintFlag = 1 Then
                If CLng(gFrmプリント範囲.txtカラーFrom.Text) = 0 And CLng(gFrmプリント範囲.txtカラーTo.Text) >= 99999 Then

                Else
                    .gPara基本(37).blnWhereFlag = True
                    If gudt項目Data(17).mintToTxtFlag = 1 Then
                        .gPara基本(37).lngFrom = CLng(gFrmプリント範囲.txtカラーFrom.Text)
                        .gPara基本(37).lngTo = CLng(gFrmプリント範囲.txtカラーTo.Text)
                    Else
                        .gPara基本(37).lngFrom = CLng(gFrmプリント範囲.txtカラーFrom.Text)
                        .gPara基本(37).lngTo = CLng(gFrmプリント範囲.txtカラーFrom.Text)
                    End If
                End If
            End If

        End With
    End Sub
    ''' <summary>
    ''' Copies the codes ticked in the store selection dialog into mudtTENPO_SET of gFrm集計明細, packed
    ''' from index 0, and sets mintTENPO_Free_MAX to their count. With five entries of which the
    ''' second and fourth are ticked, the array holds those two codes and the count is 2. With none
    ''' ticked the array is empty and the count 0 while the filter flag stays on.
    ''' </summary>
    Private Sub sub店舗_範囲_To_集計()

        Dim intMAX As Integer = gFrmプリント範囲.gFrm店舗選択.mintTenpo_Max
        Dim intCNT, intCNT2 As Integer

        With gFrm集計明細
            intCNT2 = -1
            .gPara基本(3).blnWhereFlag = True
            ' ReDim to -1 gives an empty array, so each run starts the packed copy from nothing.
            ReDim .mudtTENPO_SET(-1)
            .mintTENPO_Free_MAX = 0
            .mblnTenpoFree = True

            For intCNT = 0 To intMAX - 1
                If gFrmプリント範囲.gFrm店舗選択.mudtTENPO_SET(intCNT).blnTSEL = True Then
                    intCNT2 = intCNT2 + 1
                    .mintTENPO_Free_MAX = intCNT2 + 1
                    ReDim Preserve .mudtTENPO_SET(intCNT2)
                    .mudtTENPO_SET(intCNT2) = gFrmプリント範囲.gFrm店舗選択.mudtTENPO_SET(intCNT).intCd
                End If
            Next
        End With

    End Sub
    ''' <summary>
    ''' Same packing for the department selection dialog, into mudtBUMON_SET and gPara基本(6).
    ''' </summary>
    Private Sub sub部門_範囲_To_集計()

        Dim intMAX As Integer = gFrmプリント範囲.gFrm部門選択.mintBumon_Max
        Dim intCNT, intCNT2 As Integer

        With gFrm集計明細

            intCNT2 = -1
            .gPara基本(6).blnWhereFlag = True
            ReDim .mudtBUMON_SET(-1)
            .mintBUMON_Free_MAX = 0
            .mblnBumonFree = True

            For intCNT = 0 To intMAX - 1
                If gFrmプリント範囲.gFrm部門選択.mudtBUMON_SET(intCNT).blnBSEL = True Then
                    intCNT2 = intCNT2 + 1
                    .mintBUMON_Free_MAX = intCNT2 + 1
                    ReDim Preserve .mudtBUMON_SET(intCNT2)
                    .mudtBUMON_SET(intCNT2) = gFrmプリント範囲.gFrm部門選択.mudtBUMON_SET(intCNT).intCd
                End If
            Next
        End With
    End Sub
    ''' <summary>
    ''' Same packing for the supplier selection dialog, into mudtSIIRE_SET and gPara基本(7).
    ''' </summary>
    Private Sub sub仕入先_範囲_To_集計()

        Dim intMAX As Integer = gFrmプリント範囲.gFrm仕入選択.mintSiire_Max
        Dim intCNT, intCNT2 As Integer

        With gFrm集計明細
            intCNT2 = -1
            .gPara基本(7).blnWhereFlag = True
            ReDim .mudtSIIRE_SET(-1)
            .mintSIIRE_Free_MAX = 0
            .mblnSiireFree = True

            For intCNT = 0 To intMAX - 1
                If gFrmプリント範囲.gFrm仕入選択.mudtSiire_SET(intCNT).blnSEL = True Then
                    intCNT2 = intCNT2 + 1
                    .mintSIIRE_Free_MAX = intCNT2 + 1
                    ReDim Preserve .mudtSIIRE_SET(intCNT2)
                    .mudtSIIRE_SET(intCNT2) = gFrmプリント範囲.gFrm仕入選択.mudtSiire_SET(intCNT).intCd
                End If
            Next

        End With
    End Sub
    ''' <summary>
    ''' Same packing for the maker selection dialog, into mudtMAKER_SET and gPara基本(8).
    ''' </summary>
    Private Sub subメーカー_範囲_To_集計()

        Dim intMAX As Integer = gFrmプリント範囲.gFrmメーカー選択.mintmaker_Max
        Dim intCNT, intCNT2 As Integer

        With gFrm集計明細

            intCNT2 = -1
            .gPara基本(8).blnWhereFlag = True
            ReDim .mudtMAKER_SET(-1)
            .mintMAKER_Free_MAX = 0
            .mblnMakerFree = True

            For intCNT = 0 To intMAX - 1
                If gFrmプリント範囲.gFrmメーカー選択.mudtmaker_SET(intCNT).blnSEL = True Then
                    intCNT2 = intCNT2 + 1
                    .mintMAKER_Free_MAX = intCNT2 + 1
                    ReDim Preserve .mudtMAKER_SET(intCNT2)
                    .mudtMAKER_SET(intCNT2) = gFrmプリント範囲.gFrmメーカー選択.mudtmaker_SET(intCNT).intCd
                End If
            Next

        End With
    End Sub
    ''' <summary>
    ''' Same packing for the season selection dialog, into mudtKISETU_SET and gPara基本(29).
    ''' </summary>
    Private Sub sub季節_範囲_To_集計()

        Dim intMAX As Integer = gFrmプリント範囲.gFrm季節選択.mintKisetu_Max
        Dim intCNT, intCNT2 As Integer

        With gFrm集計明細
            intCNT2 = -1
            .gPara基本(29).blnWhereFlag = True
            ReDim .mudtKISETU_SET(-1)
            .mintKISETU_Free_MAX = 0
            .mblnKisetuFree = True

            For intCNT = 0 To intMAX - 1
                If gFrmプリント範囲.gFrm季節選択.mudtKISETU_SET(intCNT).blnSEL = True Then
                    intCNT2 = intCNT2 + 1
                    .mintKISETU_Free_MAX = intCNT2 + 1
                    ReDim Preserve .mudtKISETU_SET(intCNT2)
                    .mudtKISETU_SET(intCNT2) = gFrmプリント範囲.gFrm季節選択.mudtKISETU_SET(intCNT).intCd
                End If
            Next

        End With
    End Sub
    ''' <summary>
    ''' Uses the CSV chooser fields of gobjCommDB for a PDF target: the folder always starts at
    ''' gstrIniPDF_PATH and the name is the title, an underscore, the program id and ".PDF". Returns
    ''' the chooser status so the caller continues only on 0; each status shows its own message.
    ''' </summary>
    Private Function fncPDFFile_Out() As Integer

        Dim intINI_Write_File As Integer

        gobjCommDB.mstrCSV_Write_Title = Replace(Replace(gHeaderTitle, "　", ""), " ", "") & "ＰＤＦ書出し"
        gobjCommDB.mstrCSV_Write_Path = gstrIniPDF_PATH
        gobjCommDB.mstrCSV_Write_Name = Replace(Replace(gHeaderTitle, "　", ""), " ", "") & "_" & gstrPGMID & ".PDF"
        gobjCommDB.mstrCSV_Write_Filter = "PDFファイル(*.pdf)|*.PDF"
        gobjCommDB.mstrCSV_Write_Filter_Chk = ".PDF"
        gobjCommDB.pfcCSV_Write_Main()
        intINI_Write_File = gobjCommDB.mintCSV_Write_Status
        Select Case intINI_Write_File
            Case 0
                With gobjCommDB
                    If .FncGET_MSG(29, 29) = True Then
                        gFrmプリント範囲.CntFP.mcntFPstrMsg = .mstrMsg_1
                    End If
                End With
                gFrmプリント範囲.CntFP.cntsubFP_Disp(5)
            Case 1
                'パスの指定なし
                With gobjCommDB
                    If .FncGET_MSG(21, 21) = True Then
                        gFrmプリント範囲.CntFP.mcntFPstrMsg = .mstrMsg_1
                    End If
                End With
                gFrmプリント範囲.CntFP.cntsubFP_Disp(5)
            Case 2
                'キャンセル
                With gobjCommDB
                    If .FncGET_MSG(22, 22) = True Then
                        gFrmプリント範囲.CntFP.mcntFPstrMsg = .mstrMsg_1
                    End If
                End With
                gFrmプリント範囲.CntFP.cntsubFP_Disp(5)
            Case Else
                'エラー発生
                With gobjCommDB
                    If .FncGET_MSG(20, 20) = True Then
                        gFrmプリント範囲.CntFP.mcntFPstrMsg = .mstrMsg_1
                    End If
                End With
                gFrmプリント範囲.CntFP.cntsubFP_Disp(5)
        End Select
        Return intINI_Write_File
    End Function
    ''' <summary>
    ''' Runs one data fetch: reads the selections, sets the date range, loads the main-51 name
    ''' table, numbers the categories into gdtbSub, runs the query through FncData_Get_期間, sorts
    ''' gdtbMain by its key and fails when no rows remain. The footer bar steps through 1 to 5 on
    ''' the way.
    ''' </summary>
    Private Function Fncデータ取得実行() As Boolean

        Dim pblnOK As Boolean = True
        Dim intI, intC, pintCnt, intCount As Integer

        Dim rowDATA_Temp, rowData As DataRow

        ' The sort columns match the primary key, so the sorted order is also key order.
        Dim strSORT As String = " TENPO , BUSYO , SIIRE "

        With gFrmプリント範囲
            .CntFP.mcntFPintPbar(0) = 5
            .CntFP.mcntFPintPbar(1) = 1
            .CntFP.cntsubFP_Disp(6)
            .CntFP.Refresh()
            Call SubMSG_Display_1(37, 37)
            Call SubRBox_CBox_Set()
            ' Box 1 of check group 1 switches on the detail rows, box 2 the store totals and box 3
            ' the all-store totals in subRowData_Syori.
            gblnBusyo = gblnChk1_Flag1
            gblnItemTenpo = gblnChk1_Flag2
            gblnAllTenpo = gblnChk1_Flag3

            Call subDate_SET()
            Dim strwhere As String
            strwhere = ""
            ' Reads the entries of main 51 with SUB 0 for this company into gdtbSNAME, through the
            ' WHERE text that fncSNAME_Select builds.
            With gobjSNAME
                Call .subその他名_Clear_All()
                .mudtSNAME(0).mintKAISYA = gintIni会社
                .mudtSNAME(0).mintMAIN = 51
                .mudtSNAME(0).mlngSUB = 0

                strwhere = .fncSNAME_Select
                .FncSQL_DataTable_Get(gdtbSNAME, strwhere)
            End With

            ' gdtbSub is rebuilt on every fetch, so the column numbers always match the current
            ' From–To range.
            gdtbSub.Clear()
            .CntFP.mcntFPintPbar(1) = 2
            .CntFP.cntsubFP_Disp(6)
            .CntFP.Refresh()
            intCount = 0
            Select Case gintRbn1_Type
                Case 1

                    ' The text boxes convert implicitly to Integer, and the range includes both
                    ' ends. NO is numbered in the master table's row order, and that same order
                    ' gives the CSV header columns. For example, master codes 5, 10, 15, 20, 25
                    ' with From 10 and To 20 give 10→NO 1, 15→NO 2, 20→NO 3. Only the first 50 codes
                    ' get a NO, one for each of the 50 DKEI columns; later codes get no column.
                    intI = .txt分類From.Text
                    intC = .txt分類To.Text
                    For pintCnt = 0 To .gdtbBunri.Rows.Count - 1

                        rowData = .gdtbBunri.Rows(pintCnt)
                        If CInt(rowData("CD")) < intI Or CInt(rowData("CD")) > intC Or intCount >= 50 Then

                        Else
                            intCount = intCount + 1
                            rowDATA_Temp = gdtbSub.NewRow

                            rowDATA_Temp("CD") = CInt(rowData("CD"))
                            rowDATA_Temp("NAME") = CStr(rowData("NM"))
                            rowDATA_Temp("NO") = intCount
                            gdtbSub.Rows.Add(rowDATA_Temp)
                        End If
                    Next
                Case 2

                    ' Report type 2 numbers the 大分類 master the same way, within its own From–To
                    ' range and the same limit of 50.
                    intI = .txt大分類From.Text
                    intC = .txt大分類To.Text
                    For pintCnt = 0 To .gdtbDbnri.Rows.Count - 1

                        rowData = .gdtbDbnri.Rows(pintCnt)
                        If CInt(rowData("CD")) < intI Or CInt(rowData("CD")) > intC Or intCount >= 50 Then

                        Else
                            intCount = intCount + 1
                            rowDATA_Temp = gdtbSub.NewRow

                            rowDATA_Temp("CD") = CInt(rowData("CD"))
                            rowDATA_Temp("NAME") = CStr(rowData("NM"))
                            rowDATA_Temp("NO") = intCount
                            gdtbSub.Rows.Add(rowDATA_Temp)
                        End If
                    Next
            End Select
        End With
        ' Emptied before the query so only this run's amounts are summed.
        gdtbMain.Clear()

        If pblnOK = True Then
            gFrmプリント範囲.CntFP.mcntFPintPbar(1) = 3
            gFrmプリント範囲.CntFP.cntsubFP_Disp(6)
            gFrmプリント範囲.CntFP.Refresh()

            pblnOK = FncData_Get_期間()

        End If

        Dim pdataview_Sort As DataView
        Dim data_table_Temp As DataTable
        Dim row_view_copy As DataRowView

        If pblnOK = True Then
            gFrmプリント範囲.CntFP.mcntFPintPbar(1) = 4
            gFrmプリント範囲.CntFP.cntsubFP_Disp(6)
            gFrmプリント範囲.CntFP.Refresh()

            ' Copies the rows into a clone in TENPO, BUSYO, SIIRE order and makes that the new
            ' gdtbMain; Clone keeps the columns and the primary key. Because 99999 sorts last, a
            ' store's total rows follow its detail rows and the all-store rows come at the end,
            ' for example (3, 12), (3, 99999), (4, 5), then (99999, 99999).
            pdataview_Sort = gdtbMain.DefaultView
            data_table_Temp = gdtbMain.Clone()
            pdataview_Sort.Sort = strSORT
            For Each row_view_copy In pdataview_Sort
                data_table_Temp.ImportRow(row_view_copy.Row)
            Next
            gdtbMain.Clear()
            ' gdtbMain now refers to the sorted table; the old one has just been emptied.
            gdtbMain = data_table_Temp

        End If

        '件数チェック
        If pblnOK = True Then
            gFrmプリント範囲.CntFP.mcntFPintPbar(1) = 5
            gFrmプリント範囲.CntFP.cntsubFP_Disp(6)
            gFrmプリント範囲.CntFP.mcntFPstrMsg = ""
            gFrmプリント範囲.CntFP.cntsubFP_Disp(5)

            mdecRec_Cnt = gdtbMain.Rows.Count
            ' An empty result shows message 15 and returns focus to the first range box.
            If mdecRec_Cnt = 0 Then
                pblnOK = False
                Call SubMSG_Display_2(15, 15)
                gFrmプリント範囲.txtカラーFrom.Focus()
            End If
        End If
        Return pblnOK
    End Function
    ''' <summary>
    ''' Resets the query parameters, applies the range filters, sets grouping and the date range,
    ''' and shows gFrm集計明細 modally to run the query. Unless the user cancels there, its result table
    ''' is summed into gdtbMain. Grouping puts item 17 first, then store, supplier, and 分類 for type
    ''' 1 or 大分類 for type 2.
    ''' </summary>
    Private Function FncData_Get_期間() As Boolean

        Dim pblnOK As Boolean = True
        With gFrm集計明細
            ' subPara_new must run first: sub集計明細_共通項目作成 only sets the filters it needs, so this
            ' reset decides the state of all the others.
            Call .subPara_new()

            .gintDataTableNo = 1
            .gintBaraType = 1
            .gblnFrmDisp = True
            .gintTanaDate = 0

            Call sub集計明細_共通項目作成()
            Select Case gintRbn1_Type
                Case 1
                    .gPara基本(37).intGroup = 0
                    .gPara基本(3).intGroup = 1
                    .gPara基本(7).intGroup = 2
                    .gPara基本(5).intGroup = 3
                Case 2
                    .gPara基本(37).intGroup = 0
                    .gPara基本(3).intGroup = 1
                    .gPara基本(7).intGroup = 2
                    .gPara基本(4).intGroup = 3
            End Select
            ' Oracle optimizer hint text, placed in hint slot 6 of gFrm集計明細.
            .gParaヒント(6).strHinto = " /*+ INDEX(sitzm sitzm_idx_3) */ "

            .gPara基本(1).blnWhereFlag = True
            ' The date filter always applies, from glngDate_S to glngDate_E as set by subDate_SET.
            .gPara基本(1).lngFrom = glngDate_S
            .gPara基本(1).lngTo = glngDate_E

            .gPara取得(53).blnGetFlag = True

            .gPara明細(2).blnGetFlag = True

            ' ShowDialog blocks until the query form closes; gblnCancel then tells whether its
            ' result table may be used.
            .ShowDialog()

            If .gblnCancel = False Then
                Call subdtbData_To_dtbMain_Syori(1)
            Else
                pblnOK = False
            End If
        End With

        Return pblnOK
    End Function
    ''' <summary>
    ''' Sets glngDate_S and glngDate_E from the period radio: 1 takes the single From date, 2 to 5
    ''' the week, month, quarter or year range that gobj日付管理 computes from the From date, and 6 the
    ''' From and To boxes. Slashes are removed, so a yyyy/MM/dd entry becomes the number yyyyMMdd.
    ''' With no period option chosen both values keep those of the previous run.
    ''' </summary>
    Private Sub subDate_SET()
        With gFrmプリント範囲
            gobj日付管理.mint週開始 = gintIni週開始曜日
            gobj日付管理.mint期首 = gint期首
            gobj日付管理.mint締日 = gint締日
            ' The date manager receives the From date as both start and end; its range results are
            ' read only for options 2 to 5.
            gobj日付管理.mintStartDate = Replace(.txt日付From.Text, "/", "")
            gobj日付管理.mintEndDate = Replace(.txt日付From.Text, "/", "")
            gobj日付管理.Fnc日付範囲取得()
            gobj日付管理.Fnc年月範囲取得()
        End With

        '期間別
        Select Case gintRbn2_Type
            Case 1
                glngDate_S = Replace(gFrmプリント範囲.txt日付From.Text, "/", "")
                glngDate_E = Replace(gFrmプリント範囲.txt日付From.Text, "/", "")
            Case 2
                glngDate_S = gobj日付管理.mintStart週日付
                glngDate_E = gobj日付管理.mintEnd週日付
            Case 3
                glngDate_S = gobj日付管理.mintStart月日付
                glngDate_E = gobj日付管理.mintEnd月日付
            Case 4
                glngDate_S = gobj日付管理.mintStart４半日付
                glngDate_E = gobj日付管理.mintEnd４半日付
            Case 5
                glngDate_S = gobj日付管理.mintStart年日付
                glngDate_E = gobj日付管理.mintEnd年日付
            Case 6
                glngDate_S = Replace(gFrmプリント範囲.txt日付From.Text, "/", "")
                glngDate_E = Replace(gFrmプリント範囲.txt日付To.Text, "/", "")

        End Select


    End Sub

    ''' <summary>
    ''' Clears every radio type and check flag, then reads the dialog. A radio group is read only
    ''' when its group flag is 1, and the first checked option from 1 to 8 wins; each check box of
    ''' an enabled group sets its own flag. A disabled group leaves its values at 0 or False.
    ''' </summary>
    Private Sub SubRBox_CBox_Set()

        gintRbn1_Type = 0
        gintRbn2_Type = 0
        gintRbn3_Type = 0
        gblnChk1_Flag1 = False
        gblnChk1_Flag2 = False
        gblnChk1_Flag3 = False
        gblnChk1_Flag4 = False
        gblnChk1_Flag5 = False
        gblnChk1_Flag6 = False
        gblnChk1_Flag7 = False
        gblnChk1_Flag8 = False
        gblnChk2_Flag1 = False
        gblnChk2_Flag2 = False
        gblnChk2_Flag3 = False
        gblnChk2_Flag4 = False
        gblnChk2_Flag5 = False
        gblnChk2_Flag6 = False
        gblnChk2_Flag7 = False
        gblnChk2_Flag8 = False

        With gFrmプリント範囲
            If .gudtラジオボックス項目Data(1).mintFlag = 1 Then
                If .rbn1_1.Checked = True Then
                    gintRbn1_Type = 1
                ElseIf .rbn1_2.Checked = True Then
                    gintRbn1_Type = 2
                ElseIf .rbn1_3.Checked = True Then
                    gintRbn1_Type = 3
                ElseIf .rbn1_4.Checked = True Then
                    gintRbn1_Type = 4
                ElseIf .rbn1_5.Checked = True Then
                    gintRbn1_Type = 5
                ElseIf .rbn1_6.Checked = True Then
                    gintRbn1_Type = 6
                ElseIf .rbn1_7.Checked = True Then
                    gintRbn1_Type = 7
                ElseIf .rbn1_8.Checked = True Then
                    gintRbn1_Type = 8
                End If
            End If
            If .gudtラジオボックス項目Data(2).mintFlag = 1 Then
                If .rbn2_1.Checked = True Then
                    gintRbn2_Type = 1
                ElseIf .rbn2_2.Checked = True Then
                    gintRbn2_Type = 2
                ElseIf .rbn2_3.Checked = True Then
                    gintRbn2_Type = 3
                ElseIf .rbn2_4.Checked = True Then
                    gintRbn2_Type = 4
                ElseIf .rbn2_5.Checked = True Then
                    gintRbn2_Type = 5
                ElseIf .rbn2_6.Checked = True Then
                    gintRbn2_Type = 6
                ElseIf .rbn2_7.Checked = True Then
                    gintRbn2_Type = 7
                ElseIf .rbn2_8.Checked = True Then
                    gintRbn2_Type = 8
                End If
            End If
            If .gudtラジオボックス項目Data(3).mintFlag = 1 Then
                If .rbn3_1.Checked = True Then
                    gintRbn3_Type = 1
                ElseIf .rbn3_2.Checked = True Then
                    gintRbn3_Type = 2
                ElseIf .rbn3_3.Checked = True Then
                    gintRbn3_Type = 3
                ElseIf .rbn3_4.Checked = True Then
                    gintRbn3_Type = 4
                ElseIf .rbn3_5.Checked = True Then
                    gintRbn3_Type = 5
                ElseIf .rbn3_6.Checked = True Then
                    gintRbn3_Type = 6
                ElseIf .rbn3_7.Checked = True Then
                    gintRbn3_Type = 7
                ElseIf .rbn3_8.Checked = True Then
                    gintRbn3_Type = 8
                End If
            End If
            If .gudtチェックボックス項目Data(1).mintFlag = 1 Then
                If .chk1_1.Checked = True Then
                    gblnChk1_Flag1 = True
                End If
                If .chk1_2.Checked = True Then
                    gblnChk1_Flag2 = True
                End If
                If .chk1_3.Checked = True Then
                    gblnChk1_Flag3 = True
                End If
                If .chk1_4.Checked = True Then
                    gblnChk1_Flag4 = True
                End If
                If .chk1_5.Checked = True Then
                    gblnChk1_Flag5 = True
                End If
                If .chk1_6.Checked = True Then
                    gblnChk1_Flag6 = True
                End If
                If .chk1_7.Checked = True Then
                    gblnChk1_Flag7 = True
                End If
                If .chk1_8.Checked = True Then
                    gblnChk1_Flag8 = True
                End If
            End If
            If .gudtチェックボックス項目Data(2).mintFlag = 1 Then
                If .chk2_1.Checked = True Then
                    gblnChk2_Flag1 = True
                End If
                If .chk2_2.Checked = True Then
                    gblnChk2_Flag2 = True
                End If
                If .chk2_3.Checked = True Then
                    gblnChk2_Flag3 = True
                End If
                If .chk2_4.Checked = True Then
                    gblnChk2_Flag4 = True
                End If
                If .chk2_5.Checked = True Then
                    gblnChk2_Flag5 = True
                End If
                If .chk2_6.Checked = True Then
                    gblnChk2_Flag6 = True
                End If
                If .chk2_7.Checked = True Then
                    gblnChk2_Flag7 = True
                End If
                If .chk2_8.Checked = True Then
                    gblnChk2_Flag8 = True
                End If
            End If

        End With

    End Sub

#End Region

#Region " 共通処理 "
    ''' <summary>
    ''' XmlSerializer writes one element per public field, named as the field, each holding one
    ''' comma-separated entry. A field absent from the file stays Nothing, which splits into too few
    ''' elements, so the conversion fails and subXml_画面定義_Read shows its error message.
    ''' </summary>
    Public Structure XmlData
        Public Xml名称 As String
        Public Xmlタイトル As String
        Public Xml店舗 As String
        Public Xml年月 As String
        Public Xml日付 As String
        Public Xml大分類 As String
        Public Xml分類 As String
        Public Xml部門 As String
        Public Xml仕入先 As String
        Public Xmlメーカー As String
        Public Xml商品 As String
        Public Xml得意先 As String
        Public Xml担当者 As String
        Public Xmlクラス As String
        Public Xml委託 As String
        Public Xmlレポート As String
        Public Xmlレジ As String
        Public Xml品番 As String
        Public Xmlカラー As String
        Public Xmlサイズ As String
        Public Xml季節 As String
        Public Xml年月日 As String
        Public Xml年月日２ As String
        Public Xml年月日３ As String
        Public Xml年月日４ As String
        Public Xmlチェック1 As String
        Public Xmlチェック2 As String
        Public Xmlラジオ1 As String
        Public Xmlラジオ2 As String
        Public Xmlラジオ3 As String
        Public Xml帳票ヘッダーA As String
        Public Xml帳票ヘッダーB As String
        Public Xml帳票ヘッダーC As String
        Public Xml帳票ヘッダーD As String
        ''' <summary>
        ''' Xmlプリンター is a plain name, not a comma-separated entry; an empty value leaves header slot
        ''' 11 as initialised.
        ''' </summary>
        Public Xmlプリンター As String
    End Structure
#End Region

End Class
