Imports Npgsql

Namespace Global.cls共通処理
    ''' <summary>
    ''' プリント範囲画面。画面定義(gudt項目Data 他)から項目を配置し、入力とファンクションキーを呼出元に通知する
    ''' </summary>
    Public Class Frmプリント範囲
        Inherits Form
#Region " 変数定義 "
        Public mcnnMate As NpgsqlConnection
        Public gobjCommDB As clsCommDB.clsCommDB
        Public mstr画面定義_File As String
        Public glngIni担当者 As Long
        Public gblnSNAME_Home_get As Boolean
        Public mblnChk_Cancel As Boolean
        Public mblnERR_On As Boolean
        Public gudtCommandData() As udtCommandData
        Public gudt項目Data() As udt項目Data
        Public gudtチェックボックス項目Data() As udtボックス項目Data
        Public gudtラジオボックス項目Data() As udtボックス項目Data
        Public gdtbBunri As New DataTable
        Public gdtbDbnri As New DataTable
        Public Fkey(24) As Boolean

        Public CntHP As New CntHP
        Public CntFP As New CntFP
        Public gFrm店舗選択 As New Frm店舗選択
        Public gFrm仕入選択 As New Frm仕入選択
        Public gFrm部門選択 As New Frm部門選択
        Public gFrmメーカー選択 As New Frmメーカー選択
        Public gFrm季節選択 As New Frm季節選択
#End Region
#Region " 画面項目 "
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
        Public cbo大分類From, cbo大分類To, cbo分類From, cbo分類To As ComboBox
        Public rbn1_1, rbn1_2, rbn1_3, rbn1_4, rbn1_5, rbn1_6, rbn1_7, rbn1_8 As RadioButton
        Public rbn2_1, rbn2_2, rbn2_3, rbn2_4, rbn2_5, rbn2_6, rbn2_7, rbn2_8 As RadioButton
        Public rbn3_1, rbn3_2, rbn3_3, rbn3_4, rbn3_5, rbn3_6, rbn3_7, rbn3_8 As RadioButton
        Public chk1_1, chk1_2, chk1_3, chk1_4, chk1_5, chk1_6, chk1_7, chk1_8 As CheckBox
        Public chk2_1, chk2_2, chk2_3, chk2_4, chk2_5, chk2_6, chk2_7, chk2_8 As CheckBox
#End Region
#Region " イベント "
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
        Public Sub New()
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
        End Sub
        Private Sub subItem_Create(ByVal intI As Integer, ByRef lbl As Label, ByRef txtFrom As NnsTextBox.NnsTextBox, ByRef txtTo As NnsTextBox.NnsTextBox, ByRef lblKara As Label, ByRef lblNmFrom As Label, ByRef lblNmTo As Label, ByRef lblNote As Label)
            'TODO
        End Sub
        Public Sub subFkey_Function()
            'TODO
        End Sub
#End Region
    End Class
End Namespace
