Imports Npgsql

Namespace Global.cls共通処理
    ''' <summary>
    ''' プリント範囲画面。画面定義(gudt項目Data 他)から項目を配置し、入力とファンクションキーを呼出元に通知する
    ''' </summary>
    Public Class Frmプリント範囲
        Inherits Form
#Region " 変数定義 "
        ''' <summary>
        ''' The connection is handed to the master objects in Load and to the selection forms in
        ''' subSel_Click, so it must be set before the form loads.
        ''' </summary>
        Public mcnnMate As NpgsqlConnection
        ''' <summary>
        ''' Supplies the company code read in Load and the error message text used by subMsg_Disp.
        ''' It must be set before Load.
        ''' </summary>
        Public gobjCommDB As clsCommDB.clsCommDB
        Public mstr画面定義_File As String
        ''' <summary>
        ''' Shown zero-padded as the default in the staff prompt, and replaced when a code found in
        ''' the master is entered.
        ''' </summary>
        Public glngIni担当者 As Long
        Public gblnSNAME_Home_get As Boolean
        Public mblnChk_Cancel As Boolean
        ''' <summary>
        ''' True while any displayed item holds an invalid or reversed range. subERR_Check
        ''' recomputes it, and subMsg_Disp reads it.
        ''' </summary>
        Public mblnERR_On As Boolean
        Public gudtCommandData() As udtCommandData
        ''' <summary>
        ''' Screen definition for items 1 to 23. Load, layout, initial values, checks and messages
        ''' all index into it, so it must be filled before Load.
        ''' </summary>
        Public gudt項目Data() As udt項目Data
        ''' <summary>
        ''' Definitions for groups 4 and 5 (indexes 1 and 2), reached through fncBoxData.
        ''' </summary>
        Public gudtチェックボックス項目Data() As udtボックス項目Data
        ''' <summary>
        ''' Definitions for radio groups 1 to 3, at indexes 1 to 3.
        ''' </summary>
        Public gudtラジオボックス項目Data() As udtボックス項目Data
        ''' <summary>
        ''' Filled in Load. The rows feed the item 5 combo lists.
        ''' </summary>
        Public gdtbBunri As New DataTable
        ''' <summary>
        ''' Filled in Load. The rows feed the item 4 combo lists.
        ''' </summary>
        Public gdtbDbnri As New DataTable
        ''' <summary>
        ''' Marks which keys 1 to 24 are live. subKey_Go ignores a key whose flag is False, whether
        ''' the key came from the keyboard or a footer click.
        ''' </summary>
        Public Fkey(24) As Boolean

        ''' <summary>
        ''' Added in the constructor. Footer clicks are routed to subKey_Go.
        ''' </summary>
        Public CntHP As New CntHP
        Public CntFP As New CntFP
        ''' <summary>
        ''' fncList returns these selection forms for items 1, 7 and 6 when the item's Flag is 10 or
        ''' 11.
        ''' </summary>
        Public gFrm店舗選択 As New Frm店舗選択
        Public gFrm仕入選択 As New Frm仕入選択
        Public gFrm部門選択 As New Frm部門選択
        Public gFrmメーカー選択 As New Frmメーカー選択
        Public gFrm季節選択 As New Frm季節選択
        '項目番号(1〜23)毎のコントロール
        Private mlbl(23), mlblKara(23), mlblNmFrom(23), mlblNmTo(23), mlblNote(23) As Label
        ''' <summary>
        ''' The same objects as the named txt…From and txt…To fields, indexed by item number by
        ''' subItem_Create.
        ''' </summary>
        Private mtxtFrom(23), mtxtTo(23) As NnsTextBox.NnsTextBox
        ''' <summary>
        ''' Only slots 4 and 5 hold combos. The other slots stay Nothing, which the layout and
        ''' creation code test for.
        ''' </summary>
        Private mcboFrom(23), mcboTo(23) As ComboBox
        ''' <summary>
        ''' One select button per item. It is shown only when the item is laid out for list
        ''' selection.
        ''' </summary>
        Private mbtnSel(23) As Button
        '枠 1〜3 ラジオ、4〜5 チェック
        Private mgbxBox(5) As GroupBox
        ''' <summary>
        ''' Typed as Object so radio buttons and check boxes can share one late-bound path for
        ''' Location, Text, Visible and Checked. That path relies on Option Strict Off.
        ''' </summary>
        Private mctlBox(5, 8) As Object
        ''' <summary>
        ''' Master lookup objects. Load gives each one the connection and the company code in record
        ''' 0.
        ''' </summary>
        Private mobjTenpo As New clsTENPO.clsTENPO
        Private mobjSiire As New clsSIIRE.clsSIIRE
        Private mobjBunri As New clsBUNRI.clsBUNRI
        Private mobjDbnri As New clsDBNRI.clsDBNRI
        Private mobjTanto As New clsTANTO.clsTANTO
        ''' <summary>
        ''' mintKAISYA is the company code from the initial settings. mintItem is the item number of
        ''' the last text box entered, 0 until one gets focus.
        ''' </summary>
        Private mintKAISYA, mintItem As Integer
        ''' <summary>
        ''' mblnInit silences subTxt_Changed during resets. mblnOut1 makes sure Out(1) is raised
        ''' only once, whether it comes from F1 or from closing.
        ''' </summary>
        Private mblnInit, mblnOut1 As Boolean
#End Region
#Region " 画面項目 "
        ''' <summary>
        ''' These named fields hold the same instances as the item arrays, so the caller can reach
        ''' controls by name.
        ''' </summary>
        Public lbl店舗, lbl店舗から, lbl店舗NmFrom, lbl店舗NmTo, lbl店舗Note As Label
        Public txt店舗From, txt店舗To As NnsTextBox.NnsTextBox
        Public lbl年月, lbl年月から, lbl年月NmFrom, lbl年月NmTo, lbl年月Note As Label
        Public txt年月From, txt年月To As NnsTextBox.NnsTextBox
        Public lbl日付, lbl日付から, lbl日付NmFrom, lbl日付NmTo, lbl日付Note As Label
        Public txt日付From, txt日付To As NnsTextBox.NnsTextBox
        Public lbl大分類, lbl大分類から, lbl大分類NmFrom, lbl大分類NmTo, lbl大分類Note As Label
        Public txt大分類From, txt大分類To As NnsTextBox.NnsTextBox
        Public lbl分類, lbl分類から, lbl分類NmFrom, lbl分類NmTo, lbl分類Note As Label
        Public txt分類From, txt分類To As NnsTextBox.NnsTextBox
        Public lbl部門, lbl部門から, lbl部門NmFrom, lbl部門NmTo, lbl部門Note As Label
        Public txt部門From, txt部門To As NnsTextBox.NnsTextBox
        Public lbl仕入先, lbl仕入先から, lbl仕入先NmFrom, lbl仕入先NmTo, lbl仕入先Note As Label
        Public txt仕入先From, txt仕入先To As NnsTextBox.NnsTextBox
        Public lblメーカー, lblメーカーから, lblメーカーNmFrom, lblメーカーNmTo, lblメーカーNote As Label
        Public txtメーカーFrom, txtメーカーTo As NnsTextBox.NnsTextBox
        Public lbl商品, lbl商品から, lbl商品NmFrom, lbl商品NmTo, lbl商品Note As Label
        Public txt商品From, txt商品To As NnsTextBox.NnsTextBox
        Public lbl得意先, lbl得意先から, lbl得意先NmFrom, lbl得意先NmTo, lbl得意先Note As Label
        Public txt得意先From, txt得意先To As NnsTextBox.NnsTextBox
        Public lbl担当者, lbl担当者から, lbl担当者NmFrom, lbl担当者NmTo, lbl担当者Note As Label
        Public txt担当者From, txt担当者To As NnsTextBox.NnsTextBox
        Public lblクラス, lblクラスから, lblクラスNmFrom, lblクラスNmTo, lblクラスNote As Label
        Public txtクラスFrom, txtクラスTo As NnsTextBox.NnsTextBox
        Public lbl委託, lbl委託から, lbl委託NmFrom, lbl委託NmTo, lbl委託Note As Label
        Public txt委託From, txt委託To As NnsTextBox.NnsTextBox
        Public lblレポート, lblレポートから, lblレポートNmFrom, lblレポートNmTo, lblレポートNote As Label
        Public txtレポートFrom, txtレポートTo As NnsTextBox.NnsTextBox
        Public lblレジ, lblレジから, lblレジNmFrom, lblレジNmTo, lblレジNote As Label
        Public txtレジFrom, txtレジTo As NnsTextBox.NnsTextBox
        Public lbl品番, lbl品番から, lbl品番NmFrom, lbl品番NmTo, lbl品番Note As Label
        Public txt品番From, txt品番To As NnsTextBox.NnsTextBox
        Public lblカラー, lblカラーから, lblカラーNmFrom, lblカラーNmTo, lblカラーNote As Label
        Public txtカラーFrom, txtカラーTo As NnsTextBox.NnsTextBox
        Public lblサイズ, lblサイズから, lblサイズNmFrom, lblサイズNmTo, lblサイズNote As Label
        Public txtサイズFrom, txtサイズTo As NnsTextBox.NnsTextBox
        Public lbl季節, lbl季節から, lbl季節NmFrom, lbl季節NmTo, lbl季節Note As Label
        Public txt季節From, txt季節To As NnsTextBox.NnsTextBox
        Public lbl年月日, lbl年月日から, lbl年月日NmFrom, lbl年月日NmTo, lbl年月日Note As Label
        Public txt年月日From, txt年月日To As NnsTextBox.NnsTextBox
        Public lbl年月日２, lbl年月日２から, lbl年月日２NmFrom, lbl年月日２NmTo, lbl年月日２Note As Label
        Public txt年月日２From, txt年月日２To As NnsTextBox.NnsTextBox
        Public lbl年月日３, lbl年月日３から, lbl年月日３NmFrom, lbl年月日３NmTo, lbl年月日３Note As Label
        Public txt年月日３From, txt年月日３To As NnsTextBox.NnsTextBox
        Public lbl年月日４, lbl年月日４から, lbl年月日４NmFrom, lbl年月日４NmTo, lbl年月日４Note As Label
        Public txt年月日４From, txt年月日４To As NnsTextBox.NnsTextBox
        ''' <summary>
        ''' Set in the constructor to the item 4 and item 5 combos.
        ''' </summary>
        Public cbo大分類From, cbo大分類To, cbo分類From, cbo分類To As ComboBox
        ''' <summary>
        ''' These are assigned by reflection in the constructor using their exact names, so renaming
        ''' any of them breaks GetField.
        ''' </summary>
        Public rbn1_1, rbn1_2, rbn1_3, rbn1_4, rbn1_5, rbn1_6, rbn1_7, rbn1_8 As RadioButton
        Public rbn2_1, rbn2_2, rbn2_3, rbn2_4, rbn2_5, rbn2_6, rbn2_7, rbn2_8 As RadioButton
        Public rbn3_1, rbn3_2, rbn3_3, rbn3_4, rbn3_5, rbn3_6, rbn3_7, rbn3_8 As RadioButton
        Public chk1_1, chk1_2, chk1_3, chk1_4, chk1_5, chk1_6, chk1_7, chk1_8 As CheckBox
        Public chk2_1, chk2_2, chk2_3, chk2_4, chk2_5, chk2_6, chk2_7, chk2_8 As CheckBox
#End Region
#Region " イベント "
        ''' <summary>
        ''' Handlers receive item numbers (Got, Lost, Txtchg, TxtIn), key numbers (Out), or a
        ''' position 1 to 8 within a group (Rbn…, Chk…).
        ''' </summary>
        Public Event Frmプリント範囲_ShownGo()
        Public Event Frmプリント範囲_Disp_New_Go()
        Public Event Frmプリント範囲_Out(ByVal e As Integer)
        Public Event Frmプリント範囲_TxtIn(ByVal e As Integer)
        Public Event Frmプリント範囲_Lost(ByVal e As Integer)
        Public Event Frmプリント範囲_Got(ByVal e As Integer)
        Public Event Frmプリント範囲_Txtchg(ByVal e As Integer)
        Public Event Frmプリント範囲_Rbn1Chg(ByVal e As Integer)
        Public Event Frmプリント範囲_Rbn2Chg(ByVal e As Integer)
        Public Event Frmプリント範囲_Rbn3Chg(ByVal e As Integer)
        Public Event Frmプリント範囲_Chk1Chg(ByVal e As Integer)
        Public Event Frmプリント範囲_Chk2chg(ByVal e As Integer)
#End Region
#Region " 初期処理 "
        ''' <summary>
        ''' Only creates controls and keeps the item controls and boxes hidden. Position, size and
        ''' visibility come later in Load from the definition arrays.
        ''' </summary>
        Public Sub New()
            Me.KeyPreview = True
            Me.FormBorderStyle = FormBorderStyle.FixedSingle
            Me.MaximizeBox = False
            Me.StartPosition = FormStartPosition.CenterScreen
            Me.ClientSize = New Size(880, 700)
            Me.Controls.Add(CntHP)
            Me.Controls.Add(CntFP)
            ' Footer clicks and physical function keys both reach subKey_Go, so the Fkey check
            ' applies to both.
            AddHandler CntFP.CntFP_Click, AddressOf subKey_Go
            ' Each call creates the item's controls and stores them, through ByRef, both in the
            ' named public fields and in the arrays under item number intI.
            subItem_Create(1, lbl店舗, txt店舗From, txt店舗To, lbl店舗から, lbl店舗NmFrom, lbl店舗NmTo, lbl店舗Note)
            subItem_Create(2, lbl年月, txt年月From, txt年月To, lbl年月から, lbl年月NmFrom, lbl年月NmTo, lbl年月Note)
            subItem_Create(3, lbl日付, txt日付From, txt日付To, lbl日付から, lbl日付NmFrom, lbl日付NmTo, lbl日付Note)
            subItem_Create(4, lbl大分類, txt大分類From, txt大分類To, lbl大分類から, lbl大分類NmFrom, lbl大分類NmTo, lbl大分類Note)
            subItem_Create(5, lbl分類, txt分類From, txt分類To, lbl分類から, lbl分類NmFrom, lbl分類NmTo, lbl分類Note)
            subItem_Create(6, lbl部門, txt部門From, txt部門To, lbl部門から, lbl部門NmFrom, lbl部門NmTo, lbl部門Note)
            subItem_Create(7, lbl仕入先, txt仕入先From, txt仕入先To, lbl仕入先から, lbl仕入先NmFrom, lbl仕入先NmTo, lbl仕入先Note)
            subItem_Create(8, lblメーカー, txtメーカーFrom, txtメーカーTo, lblメーカーから, lblメーカーNmFrom, lblメーカーNmTo, lblメーカーNote)
            subItem_Create(9, lbl商品, txt商品From, txt商品To, lbl商品から, lbl商品NmFrom, lbl商品NmTo, lbl商品Note)
            subItem_Create(10, lbl得意先, txt得意先From, txt得意先To, lbl得意先から, lbl得意先NmFrom, lbl得意先NmTo, lbl得意先Note)
            subItem_Create(11, lbl担当者, txt担当者From, txt担当者To, lbl担当者から, lbl担当者NmFrom, lbl担当者NmTo, lbl担当者Note)
            subItem_Create(12, lblクラス, txtクラスFrom, txtクラスTo, lblクラスから, lblクラスNmFrom, lblクラスNmTo, lblクラスNote)
            subItem_Create(13, lbl委託, txt委託From, txt委託To, lbl委託から, lbl委託NmFrom, lbl委託NmTo, lbl委託Note)
            subItem_Create(14, lblレポート, txtレポートFrom, txtレポートTo, lblレポートから, lblレポートNmFrom, lblレポートNmTo, lblレポートNote)
            subItem_Create(15, lblレジ, txtレジFrom, txtレジTo, lblレジから, lblレジNmFrom, lblレジNmTo, lblレジNote)
            subItem_Create(16, lbl品番, txt品番From, txt品番To, lbl品番から, lbl品番NmFrom, lbl品番NmTo, lbl品番Note)
            subItem_Create(17, lblカラー, txtカラーFrom, txtカラーTo, lblカラーから, lblカラーNmFrom, lblカラーNmTo, lblカラーNote)
            subItem_Create(18, lblサイズ, txtサイズFrom, txtサイズTo, lblサイズから, lblサイズNmFrom, lblサイズNmTo, lblサイズNote)
            subItem_Create(19, lbl季節, txt季節From, txt季節To, lbl季節から, lbl季節NmFrom, lbl季節NmTo, lbl季節Note)
            subItem_Create(20, lbl年月日, txt年月日From, txt年月日To, lbl年月日から, lbl年月日NmFrom, lbl年月日NmTo, lbl年月日Note)
            subItem_Create(21, lbl年月日２, txt年月日２From, txt年月日２To, lbl年月日２から, lbl年月日２NmFrom, lbl年月日２NmTo, lbl年月日２Note)
            subItem_Create(22, lbl年月日３, txt年月日３From, txt年月日３To, lbl年月日３から, lbl年月日３NmFrom, lbl年月日３NmTo, lbl年月日３Note)
            subItem_Create(23, lbl年月日４, txt年月日４From, txt年月日４To, lbl年月日４から, lbl年月日４NmFrom, lbl年月日４NmTo, lbl年月日４Note)
            ' Valid only after items 4 and 5 have been created.
            cbo大分類From = mcboFrom(4)
            cbo大分類To = mcboTo(4)
            cbo分類From = mcboFrom(5)
            cbo分類To = mcboTo(5)
            'ラジオ・チェック(宣言名 rbn1_1〜rbn3_8, chk1_1〜chk2_8 にも入れる)
            For intG As Integer = 1 To 5
                ' A group stays hidden unless Load finds Flag 1 in its definition.
                mgbxBox(intG) = New GroupBox
                mgbxBox(intG).Visible = False
                ' TabIndex 1001 to 1005 puts the groups after item text boxes, whose TabIndex is
                ' mintIndex*4 or mintIndex*4+2, while those values stay below 1001.
                mgbxBox(intG).TabIndex = 1000 + intG
                Me.Controls.Add(mgbxBox(intG))
                For intN As Integer = 1 To 8
                    Dim ctl As Object
                    If intG <= 3 Then
                        ctl = New RadioButton
                        AddHandler CType(ctl, RadioButton).CheckedChanged, AddressOf subBox_Changed
                        ' The field name is built from group and position: group 2, position 5
                        ' gives "rbn2_5". The matching public field receives the new control.
                        Me.GetType.GetField("rbn" & intG & "_" & intN).SetValue(Me, ctl)
                    Else
                        ctl = New CheckBox
                        AddHandler CType(ctl, CheckBox).CheckedChanged, AddressOf subBox_Changed
                        ' Groups 4 and 5 map to the chk1_ and chk2_ field names through intG - 3.
                        Me.GetType.GetField("chk" & (intG - 3) & "_" & intN).SetValue(Me, ctl)
                    End If
                    ' Tag packs group and position. Group 2, position 5 gives 25, which
                    ' subBox_Changed splits into 25 \ 10 = 2 and 25 Mod 10 = 5. This works because
                    ' positions never exceed 8.
                    ctl.Tag = intG * 10 + intN
                    ctl.AutoSize = True
                    ' Each option shows only if its own flag in the definition is True,
                    ' independently of its group.
                    ctl.Visible = False
                    mgbxBox(intG).Controls.Add(ctl)
                    mctlBox(intG, intN) = ctl
                Next
            Next
        End Sub
        ''' <summary>
        ''' 1項目分のコントロールを作る(非表示)。配置は Load で行う
        ''' </summary>
        Private Sub subItem_Create(ByVal intI As Integer, ByRef lbl As Label, ByRef txtFrom As NnsTextBox.NnsTextBox, ByRef txtTo As NnsTextBox.NnsTextBox, ByRef lblKara As Label, ByRef lblNmFrom As Label, ByRef lblNmTo As Label, ByRef lblNote As Label)
            ' The ByRef parameters make the new instances visible through the caller's named
            ' fields, not just through the arrays.
            lbl = New Label
            txtFrom = New NnsTextBox.NnsTextBox
            txtTo = New NnsTextBox.NnsTextBox
            lblKara = New Label
            lblNmFrom = New Label
            lblNmTo = New Label
            lblNote = New Label
            lblKara.Text = "から"
            mlbl(intI) = lbl
            mtxtFrom(intI) = txtFrom
            mtxtTo(intI) = txtTo
            mlblKara(intI) = lblKara
            mlblNmFrom(intI) = lblNmFrom
            mlblNmTo(intI) = lblNmTo
            mlblNote(intI) = lblNote
            mbtnSel(intI) = New Button
            mbtnSel(intI).Text = "選択"
            AddHandler mbtnSel(intI).Click, AddressOf subSel_Click
            ' Both boxes share the same handlers, which find the item through Tag.
            For Each txt As NnsTextBox.NnsTextBox In New NnsTextBox.NnsTextBox() {txtFrom, txtTo}
                AddHandler txt.Enter, AddressOf subTxt_Enter
                AddHandler txt.Leave, AddressOf subTxt_Leave
                AddHandler txt.TextChanged, AddressOf subTxt_Changed
            Next
            '大分類・分類はコンボでも選べる
            If intI = 4 Or intI = 5 Then
                mcboFrom(intI) = New ComboBox
                mcboTo(intI) = New ComboBox
                For Each cbo As ComboBox In New ComboBox() {mcboFrom(intI), mcboTo(intI)}
                    cbo.DropDownStyle = ComboBoxStyle.DropDownList
                    cbo.DropDownWidth = 220
                    cbo.TabStop = False
                    AddHandler cbo.SelectedIndexChanged, AddressOf subCbo_Changed
                Next
            End If
            ' The combo slots are Nothing for items other than 4 and 5, so they are skipped. Every
            ' created control gets the item number in Tag and starts hidden.
            For Each ctl As Control In New Control() {lbl, txtFrom, txtTo, lblKara, lblNmFrom, lblNmTo, lblNote, mbtnSel(intI), mcboFrom(intI), mcboTo(intI)}
                If ctl IsNot Nothing Then
                    ctl.Tag = intI
                    ctl.Visible = False
                    Me.Controls.Add(ctl)
                End If
            Next
        End Sub
        ''' <summary>
        ''' 使えるファンクションキー(Fkey)をフッターのボタンに反映
        ''' </summary>
        Public Sub subFkey_Function()
            ' Copies the live keys to the footer and redraws the buttons. Call it after changing
            ' Fkey. A key still needs a non-empty bottom name in CntFP to be enabled.
            For intI As Integer = 1 To 24
                CntFP.mcntFPintF_FUNC(intI) = Fkey(intI)
            Next
            CntFP.cntsubFP_Disp(1)
        End Sub
        ''' <summary>
        ''' マスタを読み、画面定義から項目・枠を配置し、初期値とボックスの初期状態をセット
        ''' </summary>
        Private Sub Frmプリント範囲_Load(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Load
            ' Tracks the lowest edge of placed items and groups. The form height is derived from
            ' it.
            Dim intBottom As Integer = 0
            ' CInt throws if the company setting is not numeric.
            mintKAISYA = CInt(gobjCommDB.Xml初期設定.Xml会社)
            ' Each master object receives the connection, and the company code in record 0, before
            ' any query.
            mobjTenpo.mcnnMate = mcnnMate
            mobjTenpo.mudtTENPO(0).mintKAISYA = mintKAISYA
            mobjSiire.mcnnMate = mcnnMate
            mobjSiire.mudtSIIRE(0).mintKAISYA = mintKAISYA
            mobjBunri.mcnnMate = mcnnMate
            mobjBunri.mudtBUNRI(0).mintKAISYA = mintKAISYA
            mobjDbnri.mcnnMate = mcnnMate
            mobjDbnri.mudtDBNRI(0).mintKAISYA = mintKAISYA
            mobjTanto.mcnnMate = mcnnMate
            mobjTanto.mudtTANTO(0).mintKAISYA = mintKAISYA
            ' Rows from an earlier fill are removed before the table is filled again.
            gdtbBunri.Clear()
            mobjBunri.FncSQL_DataTable_Get(gdtbBunri)
            gdtbDbnri.Clear()
            mobjDbnri.FncSQL_DataTable_Get(gdtbDbnri)
            ' List entries read "CD NM". subCbo_Changed copies back the text before the first
            ' space, so CD 12 with NM X gives "12 X" and returns "12".
            For Each row As DataRow In gdtbDbnri.Rows
                mcboFrom(4).Items.Add(row("CD") & " " & row("NM"))
                mcboTo(4).Items.Add(row("CD") & " " & row("NM"))
            Next
            For Each row As DataRow In gdtbBunri.Rows
                mcboFrom(5).Items.Add(row("CD") & " " & row("NM"))
                mcboTo(5).Items.Add(row("CD") & " " & row("NM"))
            Next
            '項目
            For intI As Integer = 1 To 23
                ' An item counts toward intBottom only if subItem_Layout actually places it.
                subItem_Layout(intI, intBottom)
            Next
            '枠
            For intG As Integer = 1 To 5
                ' Groups whose Flag is not 1 stay hidden together with their options.
                With fncBoxData(intG)
                    If .mintFlag = 1 Then
                        mgbxBox(intG).SetBounds(.mintLocationX, .mintLocationY, .mintSizeWidth, .mintSizeHeight)
                        mgbxBox(intG).Text = .mstrGbxNm.Trim
                        mgbxBox(intG).Visible = True
                        intBottom = Math.Max(intBottom, .mintLocationY + .mintSizeHeight)
                        For intN As Integer = 1 To 8
                            ' fncBox reads fields by composed names such as mintchkNm3_X. The
                            ' values are applied late-bound to the control.
                            mctlBox(intG, intN).Location = New Point(fncBox(intG, "mintchkNm" & intN & "_X"), fncBox(intG, "mintchkNm" & intN & "_Y"))
                            mctlBox(intG, intN).Text = fncBox(intG, "mstrchkNm" & intN)
                            ' A visible group does not show its options by itself; each option
                            ' needs its own flag.
                            mctlBox(intG, intN).Visible = fncBox(intG, "mblnchkNm" & intN & "Flag")
                        Next
                    End If
                End With
            Next
            ' Width stays 880, and height is the lowest content edge plus a 10 px margin plus the
            ' footer. With content ending at 400 and a 98 px footer, the height is 508.
            Me.ClientSize = New Size(880, intBottom + 10 + CntFP.Height)
            subItem_Init()
            'ボックスの初期状態(項目配置の後: Rbn1Chg が分類/大分類を切替える)
            For intG As Integer = 1 To 5
                For intN As Integer = 1 To 8
                    ' Setting Checked raises subBox_Changed, so the caller already receives Rbn
                    ' and Chk events during Load. Checking a radio also unchecks the others in the
                    ' same group box.
                    mctlBox(intG, intN).Checked = fncBox(intG, "mblnchkNm" & intN & "_Chk")
                Next
            Next
        End Sub
        ''' <summary>
        ''' 1項目を配置(項目名・From・から・To・名称・注記)。Flag 10/11 は選択ボタン
        ''' </summary>
        Private Sub subItem_Layout(ByVal intI As Integer, ByRef intBottom As Integer)
            ' The item starts at the definition's position, and each placed control pushes intX to
            ' the right.
            With gudt項目Data(intI)
                Dim intX As Integer = .mintPosX
                Dim intY As Integer = .mintPosY
                ' Name labels are placed only for the items fncName_Get can look up: store, major
                ' category, category and supplier.
                Dim blnName As Boolean = (intI = 1 Or intI = 4 Or intI = 5 Or intI = 7)
                ' An item stays hidden unless it is a typed range (Flag 1) or has a selection
                ' form.
                If .mintFlag <> 1 And fncList(intI) Is Nothing Then Exit Sub
                mlbl(intI).Text = .mstrName.Trim
                ' After this call intX has advanced by 110 + 4, so the next control starts 114 px
                ' further right.
                subPlace(mlbl(intI), intX, intY + 3, 110)
                ' Each placed item reserves a 30 px row when sizing the form.
                intBottom = Math.Max(intBottom, intY + 30)
                If .mintFlag <> 1 Then
                    '一覧から選択
                    mbtnSel(intI).TabIndex = .mintIndex * 4
                    subPlace(mbtnSel(intI), intX, intY, 60)
                    ' This label shows the code chosen in the selection form, not a master name.
                    subPlace(mlblNmFrom(intI), intX, intY + 3, 300)
                    Exit Sub
                End If
                mtxtFrom(intI).NnsMaxByte = .mintNnsMaxByte
                mtxtTo(intI).NnsMaxByte = .mintNnsMaxByte
                mtxtFrom(intI).TabIndex = .mintIndex * 4
                mtxtTo(intI).TabIndex = .mintIndex * 4 + 2
                mtxtFrom(intI).TabStop = (.mintTabStop = 1)
                mtxtTo(intI).TabStop = (.mintTabStop = 1)
                ' Width comes from the byte limit, at 8 px per byte plus 14. A 5-byte field is 54
                ' px wide.
                subPlace(mtxtFrom(intI), intX, intY, .mintNnsMaxByte * 8 + 14)
                ' The 20 px combo sits just after the text box, so only its drop-down arrow shows.
                If mcboFrom(intI) IsNot Nothing Then subPlace(mcboFrom(intI), intX, intY, 20)
                If blnName Then subPlace(mlblNmFrom(intI), intX, intY + 3, 130)
                ' Without a To box the item is a single value, and fncItem_Err checks only From.
                If .mintToTxtFlag = 1 Then
                    subPlace(mlblKara(intI), intX, intY + 3, 36)
                    subPlace(mtxtTo(intI), intX, intY, .mintNnsMaxByte * 8 + 14)
                    If mcboTo(intI) IsNot Nothing Then subPlace(mcboTo(intI), intX, intY, 20)
                    If blnName Then subPlace(mlblNmTo(intI), intX, intY + 3, 130)
                End If
                ' NoteFlag 1 shows free note text. NoteFlag 2 marks a date item, and the same flag
                ' later drives today's initial value and date parsing.
                Select Case .mintNoteFlag
                    Case 1
                        mlblNote(intI).Text = .mstrNoteContents.Trim
                    Case 2
                        mlblNote(intI).Text = If(intI = 2, "(年/月)", "(年/月/日)")
                End Select
                ' The note label is placed even when its text is empty.
                subPlace(mlblNote(intI), intX, intY + 3, 160)
            End With
        End Sub
        ''' <summary>
        ''' intX is ByRef so each call returns the next free X, leaving a 4 px gap. Labels are
        ''' forced to 20 px high; other controls keep their own height.
        ''' </summary>
        Private Sub subPlace(ByVal ctl As Control, ByRef intX As Integer, ByVal intY As Integer, ByVal intW As Integer)
            ctl.SetBounds(intX, intY, intW, If(TypeOf ctl Is Label, 20, ctl.Height))
            ctl.Visible = True
            intX += intW + 4
        End Sub
        ''' <summary>
        ''' Groups 1 to 3 read radio definitions 1 to 3, and groups 4 and 5 read check box
        ''' definitions 1 and 2.
        ''' </summary>
        Private Function fncBoxData(ByVal intG As Integer) As udtボックス項目Data
            If intG <= 3 Then Return gudtラジオボックス項目Data(intG)
            Return gudtチェックボックス項目Data(intG - 3)
        End Function
        ''' <summary>
        ''' ボックス定義の項目を名前で読む(mintchkNm1_X など)
        ''' </summary>
        Private Function fncBox(ByVal intG As Integer, ByVal strName As String) As Object
            ' GetField returns Nothing for a name that does not exist, so a misspelt name throws
            ' on GetValue.
            Return GetType(udtボックス項目Data).GetField(strName).GetValue(fncBoxData(intG))
        End Function
        ''' <summary>
        ''' 一覧選択する項目の選択画面(店舗・部門・仕入先の Flag 10/11)。他は Nothing
        ''' </summary>
        Private Function fncList(ByVal intI As Integer) As Frm選択基本
            ' Both conditions must hold: Flag 10 or 11, and item 1, 6 or 7. Item 8 with Flag 10
            ' gets Nothing and is therefore never laid out.
            If gudt項目Data(intI).mintFlag <> 10 And gudt項目Data(intI).mintFlag <> 11 Then Return Nothing
            Select Case intI
                Case 1
                    Return gFrm店舗選択
                Case 6
                    Return gFrm部門選択
                Case 7
                    Return gFrm仕入選択
            End Select
            Return Nothing
        End Function
        ''' <summary>
        ''' 全項目を初期値に戻す(日付は当日)。選択・エラーも解除
        ''' </summary>
        Private Sub subItem_Init()
            Dim strFrom, strTo As String
            ' While mblnInit is set, the TextChanged handler does nothing. Names and error colours
            ' are refreshed once, after the loop.
            mblnInit = True
            For intI As Integer = 1 To 23
                With gudt項目Data(intI)
                    If .mintNoteFlag = 2 Then
                        ' Date items start at today. Item 2 uses year/month, and the other date
                        ' items use year/month/day.
                        strFrom = Format(Now, If(intI = 2, "yyyy/MM", "yyyy/MM/dd"))
                        strTo = strFrom
                    ElseIf intI = 16 Then
                        ' Item 16 takes its initial values as trimmed strings. The other items
                        ' convert their numeric initial values to text.
                        strFrom = Trim(.mstrInitFrom)
                        strTo = Trim(.mstrInitTo)
                    Else
                        strFrom = CStr(.mlngInitFrom)
                        strTo = CStr(.mlngInitTo)
                    End If
                End With
                mtxtFrom(intI).Text = strFrom
                mtxtTo(intI).Text = strTo
                ' List-selection items also clear their form's selection and the displayed code.
                If fncList(intI) IsNot Nothing Then
                    fncList(intI).subClear()
                    mlblNmFrom(intI).Text = ""
                End If
            Next
            mblnInit = False
            For intI As Integer = 1 To 23
                subName_Disp(intI)
            Next
            ' The reset values are checked again so the colours and mblnERR_On match them.
            subERR_Check()
        End Sub
#End Region
#Region " 項目イベント "
        Private Sub subTxt_Enter(ByVal sender As Object, ByVal e As EventArgs)
            ' The focused item is remembered so the footer can show its memo text.
            mintItem = CInt(sender.Tag)
            subMsg_Disp()
            RaiseEvent Frmプリント範囲_Got(mintItem)
        End Sub
        Private Sub subTxt_Leave(ByVal sender As Object, ByVal e As EventArgs)
            ' The error state is refreshed before the caller hears that focus left the item.
            subERR_Check()
            RaiseEvent Frmプリント範囲_Lost(CInt(sender.Tag))
        End Sub
        Private Sub subTxt_Changed(ByVal sender As Object, ByVal e As EventArgs)
            ' Ignored during subItem_Init, which refreshes names and errors itself after filling
            ' all boxes.
            If mblnInit Then Exit Sub
            subName_Disp(CInt(sender.Tag))
            subERR_Check()
            subMsg_Disp()
            RaiseEvent Frmプリント範囲_Txtchg(CInt(sender.Tag))
        End Sub
        ''' <summary>
        ''' ラジオはチェックされた時、チェックボックスは変わった時に番号を通知
        ''' </summary>
        Private Sub subBox_Changed(ByVal sender As Object, ByVal e As EventArgs)
            ' Tag splits into group (tens) and position (units), as packed in the constructor.
            Dim intN As Integer = sender.Tag Mod 10
            Select Case sender.Tag \ 10
                Case 1
                    ' A radio switch raises CheckedChanged on both the old and the new button.
                    ' Only the newly checked one is reported.
                    If sender.Checked Then RaiseEvent Frmプリント範囲_Rbn1Chg(intN)
                Case 2
                    If sender.Checked Then RaiseEvent Frmプリント範囲_Rbn2Chg(intN)
                Case 3
                    If sender.Checked Then RaiseEvent Frmプリント範囲_Rbn3Chg(intN)
                Case 4
                    RaiseEvent Frmプリント範囲_Chk1Chg(intN)
                Case 5
                    RaiseEvent Frmプリント範囲_Chk2chg(intN)
            End Select
        End Sub
        ''' <summary>
        ''' コンボで選んだコードをテキストへ
        ''' </summary>
        Private Sub subCbo_Changed(ByVal sender As Object, ByVal e As EventArgs)
            Dim intI As Integer = CInt(sender.Tag)
            ' The sender is compared with the item's From combo to choose the box to fill.
            Dim txt As NnsTextBox.NnsTextBox = If(sender Is mcboFrom(intI), mtxtFrom(intI), mtxtTo(intI))
            ' SelectedIndex is -1 when nothing is selected, and then nothing is copied.
            If sender.SelectedIndex < 0 Then Exit Sub
            ' Copying the code raises TextChanged, which refreshes the name, errors and message.
            txt.Text = Split(CStr(sender.SelectedItem), " ")(0)
            ' Moving focus to the box raises its Enter handler, so the footer shows that item's
            ' memo.
            txt.Focus()
        End Sub
        ''' <summary>
        ''' 選択ボタン: 一覧を開き、選んだコードを表示
        ''' </summary>
        Private Sub subSel_Click(ByVal sender As Object, ByVal e As EventArgs)
            Dim intI As Integer = CInt(sender.Tag)
            ' Reached only from a visible select button, and those are placed only when fncList
            ' returns a form.
            With fncList(intI)
                .mcnnMate = mcnnMate
                .mintKAISYA = mintKAISYA
                ' The chosen code goes to the name label. The item's text boxes are left
                ' unchanged.
                If .fnc選択() Then mlblNmFrom(intI).Text = .fnc選択コード()
            End With
        End Sub
        ''' <summary>
        ''' 入力したコードのマスタ名称(店舗・大分類・分類・仕入先)
        ''' </summary>
        Private Sub subName_Disp(ByVal intI As Integer)
            ' Only typed items (Flag 1) show names. List items keep the chosen code in the same
            ' label.
            If gudt項目Data(intI).mintFlag <> 1 Then Exit Sub
            mlblNmFrom(intI).Text = fncName_Get(intI, mtxtFrom(intI).Text)
            mlblNmTo(intI).Text = fncName_Get(intI, mtxtTo(intI).Text)
        End Sub
        Private Function fncName_Get(ByVal intI As Integer, ByVal strCd As String) As String
            Dim intCd As Integer
            ' Empty or non-numeric input gives a blank name without querying.
            If Not Integer.TryParse(strCd, intCd) Then Return ""
            Select Case intI
                Case 1
                    ' Each lookup writes the key into record 0 and, if the master call succeeds,
                    ' reads the name from that same record. Otherwise "" is returned.
                    mobjTenpo.mudtTENPO(0).mintTENPO = intCd
                    If mobjTenpo.fnc店舗_get() Then Return mobjTenpo.mudtTENPO(0).mstrNM
                Case 4
                    mobjDbnri.mudtDBNRI(0).mintDBNRI = intCd
                    If mobjDbnri.fnc大分類_get() Then Return mobjDbnri.mudtDBNRI(0).mstrNM
                Case 5
                    mobjBunri.mudtBUNRI(0).mintBUNRI = intCd
                    If mobjBunri.fnc分類_get() Then Return mobjBunri.mudtBUNRI(0).mstrNM
                Case 7
                    mobjSiire.mudtSIIRE(0).mintSIIRE = intCd
                    If mobjSiire.fnc仕入先_get() Then Return mobjSiire.mudtSIIRE(0).mstrNM
            End Select
            Return ""
        End Function
#End Region
#Region " 入力チェック "
        ''' <summary>
        ''' 表示中の全項目を調べ、誤りの欄を色付けして mblnERR_On をセット
        ''' </summary>
        Private Sub subERR_Check()
            ' Every item is checked, even after an error is found, so each box's colour is
            ' refreshed.
            mblnERR_On = False
            For intI As Integer = 1 To 23
                If fncItem_Err(intI) Then mblnERR_On = True
            Next
        End Sub
        ''' <summary>
        ''' 数値(日付項目は日付)でない、または From が To より大きい時 True
        ''' </summary>
        Private Function fncItem_Err(ByVal intI As Integer) As Boolean
            Dim objFrom, objTo As Object
            Dim blnErrFrom, blnErrTo As Boolean
            With gudt項目Data(intI)
                ' Items that are not typed, and item 16, never count as errors. Both flags stay
                ' False, so their boxes return to the window colour.
                If .mintFlag = 1 And intI <> 16 Then
                    objFrom = fncValue(intI, mtxtFrom(intI).Text)
                    blnErrFrom = objFrom Is Nothing
                    If .mintToTxtFlag = 1 Then
                        objTo = fncValue(intI, mtxtTo(intI).Text)
                        ' The comparison is late-bound on two Longs or two Dates. When From is
                        ' invalid, To is judged only on its own validity. From "5" with To "3"
                        ' turns the To box pink.
                        blnErrTo = objTo Is Nothing OrElse (Not blnErrFrom AndAlso objFrom > objTo)
                    End If
                End If
            End With
            mtxtFrom(intI).BackColor = If(blnErrFrom, Color.Pink, SystemColors.Window)
            mtxtTo(intI).BackColor = If(blnErrTo, Color.Pink, SystemColors.Window)
            Return blnErrFrom Or blnErrTo
        End Function
        ''' <summary>
        ''' 入力値(数値は Long、日付項目は Date)。誤りは Nothing
        ''' </summary>
        Private Function fncValue(ByVal intI As Integer, ByVal strText As String) As Object
            Dim lngValue As Long
            Dim dteValue As Date
            ' Date items must match yyyy/MM/dd exactly, with two-digit month and day. A year-month
            ' entry for item 2 gets "/01" appended so it parses as the first of the month.
            If gudt項目Data(intI).mintNoteFlag = 2 Then
                If intI = 2 Then strText &= "/01"
                If Date.TryParseExact(strText, "yyyy/MM/dd", Globalization.CultureInfo.InvariantCulture, Globalization.DateTimeStyles.None, dteValue) Then Return dteValue
            ElseIf Long.TryParse(strText, lngValue) Then
                Return lngValue
            End If
            Return Nothing
        End Function
        ''' <summary>
        ''' フッターのメッセージ: 誤りがあればその旨、無ければ項目の説明(Memo1)
        ''' </summary>
        Private Sub subMsg_Disp()
            ' An error overrides the item memo. If message 17 cannot be fetched, the previous
            ' footer text stays.
            If mblnERR_On Then
                If gobjCommDB.FncGET_MSG(17, 17) Then CntFP.mcntFPstrMsg = gobjCommDB.mstrMsg_1
            ElseIf mintItem > 0 Then
                ' Before any box has had focus, mintItem is 0 and the previous message stays.
                CntFP.mcntFPstrMsg = Trim(gudt項目Data(mintItem).mstrMemo1)
            End If
            CntFP.cntsubFP_Disp(5)
        End Sub
#End Region
#Region " ファンクションキー "
        ''' <summary>
        ''' Raised after the base call, so handlers run once the form is on screen.
        ''' </summary>
        Protected Overrides Sub OnShown(ByVal e As EventArgs)
            MyBase.OnShown(e)
            RaiseEvent Frmプリント範囲_ShownGo()
        End Sub
        ''' <summary>
        ''' F1〜F12 はキー1〜12、Shift+F1〜F12 は13〜24。Enter は次の項目へ
        ''' </summary>
        Protected Overrides Sub OnKeyDown(ByVal e As KeyEventArgs)
            Select Case e.KeyCode
                Case Keys.F1 To Keys.F12
                    ' F1 to F12 are consecutive key codes. F5 gives 5, and Shift+F5 gives 5 + 12 =
                    ' 17.
                    subKey_Go(e.KeyCode - Keys.F1 + 1 + If(e.Shift, 12, 0))
                    e.Handled = True
                Case Keys.Enter
                    ' Enter is handled only in an item text box. TxtIn fires before focus moves,
                    ' so the handler still sees the item just typed into.
                    If TypeOf Me.ActiveControl Is NnsTextBox.NnsTextBox Then
                        RaiseEvent Frmプリント範囲_TxtIn(CInt(Me.ActiveControl.Tag))
                        Me.SelectNextControl(Me.ActiveControl, True, True, False, True)
                        ' Stops the Enter character reaching the box after focus has moved.
                        e.SuppressKeyPress = True
                    End If
            End Select
            MyBase.OnKeyDown(e)
        End Sub
        ''' <summary>
        ''' 閉じるボタンは F1(終了)と同じ
        ''' </summary>
        Protected Overrides Sub OnFormClosing(ByVal e As FormClosingEventArgs)
            ' mblnOut1 keeps Out(1) from being raised again if the F1 handler closes the form.
            If Not mblnOut1 Then
                mblnOut1 = True
                RaiseEvent Frmプリント範囲_Out(1)
            End If
            MyBase.OnFormClosing(e)
        End Sub
        ''' <summary>
        ''' キーの処理。3 中止と 13 担当者はここで行い、他は呼出元へ
        ''' </summary>
        Private Sub subKey_Go(ByVal intKey As Integer)
            ' A key whose Fkey flag is False does nothing, whether it came from the keyboard or
            ' the footer.
            If Not Fkey(intKey) Then Exit Sub
            Select Case intKey
                Case 3
                    ' Key 3 resets all items to their initial values and tells the caller.
                    subItem_Init()
                    ' The error flag is cleared after the reset check, so the message shows the
                    ' item memo even if the initial values are invalid.
                    mblnERR_On = False
                    subMsg_Disp()
                    RaiseEvent Frmプリント範囲_Disp_New_Go()
                Case 13
                    ' Key 13 is Shift+F1.
                    sub担当者_Change()
                Case Else
                    ' The errors are recomputed so the caller sees a current mblnERR_On when
                    ' handling the key.
                    subERR_Check()
                    'クリック直後の欄がマウスを掴んだままだと、呼出先で開く画面が閉じられない(Mono)
                    If Me.ActiveControl IsNot Nothing Then Me.ActiveControl.Capture = False
                    ' The flag is set before raising the event, so closing the form from the
                    ' handler does not raise Out(1) a second time.
                    If intKey = 1 Then mblnOut1 = True
                    RaiseEvent Frmプリント範囲_Out(intKey)
            End Select
        End Sub
        ''' <summary>
        ''' 担当者コードを入力させ、マスタにあればヘッダーの担当者を変える
        ''' </summary>
        Private Sub sub担当者_Change()
            ' The current staff code is offered as the default, zero-padded to five digits.
            Dim strCd As String = InputBox("担当者コードを入力してください。", "担当者", Format(glngIni担当者, "00000"))
            Dim lngCd As Long
            ' A cancelled or empty entry changes nothing and shows no message.
            If strCd = "" Then Exit Sub
            If Long.TryParse(strCd, lngCd) Then
                mobjTanto.mudtTANTO(0).mlngTANTO = lngCd
                If mobjTanto.fnc担当者_get() Then
                    glngIni担当者 = lngCd
                    ' Header slot 8 holds the staff code and is redrawn at once.
                    CntHP.mcntHP_NAME(8) = Format(lngCd, "00000")
                    CntHP.mcntHP_Disp()
                    CntFP.mcntFPstrMsg = "担当者: " & mobjTanto.mudtTANTO(0).mstrNM
                    CntFP.cntsubFP_Disp(5)
                    Exit Sub
                End If
            End If
            ' Non-numeric codes and codes not found in the master share this message.
            CntFP.mcntFPstrMsg = "担当者コード " & strCd & " は登録されていません。"
            CntFP.cntsubFP_Disp(5)
        End Sub
#End Region
    End Class
End Namespace
