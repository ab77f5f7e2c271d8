Imports Npgsql

Namespace Global.Frm集計明細
    ''' <summary>
    ''' 集計明細。仕入明細(sitzm)をパラメータの条件で抽出し、グループ指定の項目ごとに集計して gudtOutTable_1 に返す
    ''' </summary>
    Public Class Frm集計明細
        Inherits Form
#Region " 変数定義 "
        ''' <summary>
        ''' There is one entry per parameter number (see fnc列名). blnWhereFlag turns on a From–To
        ''' range condition on that column, and intGroup sets its place in the grouping.
        ''' </summary>
        Public Structure udtPara基本
            Public blnWhereFlag As Boolean
            Public lngFrom, lngTo As Long
            'グループ順(0から)。グループしない項目は -1
            Public intGroup As Integer
        End Structure
        Public Structure udtPara取得
            Public blnGetFlag As Boolean
        End Structure
        Public Structure udtParaヒント
            Public strHinto As String
        End Structure

        ''' <summary>
        ''' The command in sub集計 is built on this connection, so it must be open before the
        ''' aggregation runs.
        ''' </summary>
        Public gcnnMate As NpgsqlConnection
        Public gPara基本() As udtPara基本
        Public gPara取得() As udtPara取得
        Public gPara明細() As udtPara取得
        Public gParaヒント() As udtParaヒント
        ''' <summary>
        ''' These are the code lists for free selection. Only the first ..._Free_MAX entries of each
        ''' are used, and only when the matching ...Free flag is True.
        ''' </summary>
        Public mudtTENPO_SET(), mudtBUMON_SET(), mudtSIIRE_SET(), mudtMAKER_SET(), mudtKISETU_SET() As Long
        Public mintTENPO_Free_MAX, mintBUMON_Free_MAX, mintSIIRE_Free_MAX, mintMAKER_Free_MAX, mintKISETU_Free_MAX As Integer
        Public mblnTenpoFree, mblnBumonFree, mblnSiireFree, mblnMakerFree, mblnKisetuFree As Boolean
        Public gintDataTableNo, gintBaraType, gintTanaDate As Integer
        Public gblnFrmDisp As Boolean
        Public gblnCancel As Boolean
        ''' <summary>
        ''' A new table replaces this one at the start of every aggregation, so read it after
        ''' ShowDialog returns rather than keeping an earlier reference.
        ''' </summary>
        Public gudtOutTable_1 As New DataTable

        ''' <summary>
        ''' This holds the running command only during sub集計, so the Cancel button can stop it. At
        ''' other times it is Nothing.
        ''' </summary>
        Private mcmd As NpgsqlCommand
        Private WithEvents btnCancel As New Button
#End Region
#Region " 初期処理 "
        Public Sub New()
            Dim lblMsg As New Label
            Me.Text = "集計明細"
            Me.ClientSize = New Size(300, 100)
            Me.FormBorderStyle = FormBorderStyle.FixedDialog
            Me.ControlBox = False
            Me.StartPosition = FormStartPosition.CenterScreen
            lblMsg.Text = "集計中です。"
            lblMsg.SetBounds(20, 20, 260, 24)
            btnCancel.Text = "中止"
            btnCancel.SetBounds(110, 60, 80, 28)
            Me.Controls.Add(lblMsg)
            Me.Controls.Add(btnCancel)
            Call subPara_new()
        End Sub
        ''' <summary>
        ''' パラメータを新しくする(条件なし・グループなし)
        ''' </summary>
        Public Sub subPara_new()
            ' The index is the parameter number, so 40 allows numbers up to 40; 37 is the highest
            ' that fnc列名 names. sub集計 reads gPara取得(53) and gPara明細(2).
            ReDim gPara基本(40)
            ReDim gPara取得(60)
            ReDim gPara明細(5)
            ReDim gParaヒント(10)
            ' A new entry has intGroup 0, which would mean the first group, so every entry is
            ' reset to -1 (not grouped).
            For intI As Integer = 0 To gPara基本.Length - 1
                gPara基本(intI).intGroup = -1
            Next
            mblnTenpoFree = False
            mblnBumonFree = False
            mblnSiireFree = False
            mblnMakerFree = False
            mblnKisetuFree = False
        End Sub
#End Region
#Region " 集計処理 "
        ''' <summary>
        ''' Shadows applies only when this is called through a Frm集計明細 reference. Through a Form
        ''' reference the base dialog is shown, and the aggregation then runs from VisibleChanged
        ''' instead. With gblnFrmDisp False the aggregation runs directly and no window appears.
        ''' </summary>
        Public Shadows Function ShowDialog() As DialogResult
            If gblnFrmDisp = True Then
                Return MyBase.ShowDialog()
            End If
            Call sub集計()
            Return DialogResult.OK
        End Function
        ''' <summary>
        ''' 表示のたびに集計して閉じる(Shown は初回しか起きない)
        ''' </summary>
        Private Sub Frm集計明細_VisibleChanged(ByVal sender As Object, ByVal e As EventArgs) Handles Me.VisibleChanged
            If Me.Visible = False Then Exit Sub
            ' BeginInvoke waits until the show has finished, so the form paints its message before
            ' the blocking aggregation starts.
            Me.BeginInvoke(New MethodInvoker(AddressOf sub集計_表示))
        End Sub
        Private Sub sub集計_表示()
            Me.Refresh()
            Call sub集計()
            '他の画面が前面でも閉じるように DialogResult で終える
            Me.DialogResult = DialogResult.OK
        End Sub
        Private Sub btnCancel_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnCancel.Click
            gblnCancel = True
            ' Cancelling the command makes the background Fill fail. sub集計 then finds gblnCancel
            ' already True and skips the error message.
            If mcmd IsNot Nothing Then mcmd.Cancel()
        End Sub
        ''' <summary>
        ''' パラメータ番号の列名(1 仕入日, 3 店舗, 4 大分類, 5 分類, 6 部門, 7 仕入先, 8 メーカー, 29 季節, 37 店舗グループ)
        ''' </summary>
        Private Function fnc列名(ByVal intNo As Integer) As String
            ' A number not listed here returns "", and sub集計 then skips that entry for both
            ' grouping and conditions.
            Select Case intNo
                Case 1 : Return "SDATE"
                Case 3 : Return "TENPO"
                Case 4 : Return "DBNRI"
                Case 5 : Return "BUNRI"
                Case 6 : Return "BUMON"
                Case 7 : Return "SIIRE"
                Case 8 : Return "MAKER"
                Case 29 : Return "KISETU"
                Case 37 : Return "TENGYO"
            End Select
            Return ""
        End Function
        ''' <summary>
        ''' 自由選択のコード(自由選択でない時は Nothing)
        ''' </summary>
        Private Function fnc自由選択(ByVal intNo As Integer) As Long()
            ' When the flag is off this returns Nothing, and sub集計 uses the From–To range instead.
            Select Case intNo
                Case 3 : If mblnTenpoFree Then Return fncコード(mudtTENPO_SET, mintTENPO_Free_MAX)
                Case 6 : If mblnBumonFree Then Return fncコード(mudtBUMON_SET, mintBUMON_Free_MAX)
                Case 7 : If mblnSiireFree Then Return fncコード(mudtSIIRE_SET, mintSIIRE_Free_MAX)
                Case 8 : If mblnMakerFree Then Return fncコード(mudtMAKER_SET, mintMAKER_Free_MAX)
                Case 29 : If mblnKisetuFree Then Return fncコード(mudtKISETU_SET, mintKISETU_Free_MAX)
            End Select
            Return Nothing
        End Function
        Private Function fncコード(ByVal lngSET() As Long, ByVal intMAX As Integer) As Long()
            ' With intMAX 0 this declares lngCd(-1), an empty array, so the = ANY condition built
            ' from it matches no rows. intMAX must not be larger than lngSET, or Array.Copy
            ' throws.
            Dim lngCd(intMAX - 1) As Long
            If intMAX > 0 Then Array.Copy(lngSET, lngCd, intMAX)
            Return lngCd
        End Function
        ''' <summary>
        ''' SQLを組立てて集計する。中止・エラー時は gblnCancel = True
        ''' </summary>
        Private Sub sub集計()
            Dim strCol, strSelect, strGroup, strWhere As String
            Dim lngCd() As Long
            Dim intG, intNo As Integer

            ' The flag is reset first so an earlier cancel does not carry over. Callers check it
            ' after ShowDialog.
            gblnCancel = False
            gudtOutTable_1 = New DataTable
            ' Without this flag the result is an empty table and gblnCancel stays False.
            If gPara明細(2).blnGetFlag = False Then Exit Sub
            mcmd = New NpgsqlCommand("", gcnnMate)
            strSelect = ""
            strGroup = ""
            strWhere = ""
            'グループ項目(intGroup 順)
            For intG = 0 To gPara基本.Length - 1
                For intNo = 1 To gPara基本.Length - 1
                    strCol = fnc列名(intNo)
                    If gPara基本(intNo).intGroup = intG And strCol <> "" Then
                        ' The quoted aliases keep the upper-case names with the G prefix as
                        ' DataTable column names, because PostgreSQL folds unquoted names to lower
                        ' case.
                        strSelect = strSelect & strCol & " AS ""G" & strCol & """, "
                        strGroup = strGroup & IIf(strGroup = "", "", ", ") & strCol
                    End If
                Next
            Next
            '抽出条件
            For intNo = 1 To gPara基本.Length - 1
                strCol = fnc列名(intNo)
                If gPara基本(intNo).blnWhereFlag = True And strCol <> "" Then
                    lngCd = fnc自由選択(intNo)
                    If lngCd Is Nothing Then
                        ' BETWEEN includes both ends. Each parameter name carries the number, so
                        ' every condition has its own pair.
                        strWhere = strWhere & " AND " & strCol & " BETWEEN @f" & intNo & " AND @t" & intNo
                        mcmd.Parameters.AddWithValue("f" & intNo, gPara基本(intNo).lngFrom)
                        mcmd.Parameters.AddWithValue("t" & intNo, gPara基本(intNo).lngTo)
                    Else
                        strWhere = strWhere & " AND " & strCol & " = ANY(@c" & intNo & ")"
                        mcmd.Parameters.AddWithValue("c" & intNo, lngCd)
                    End If
                End If
            Next
            ' Parameter 53 adds the total of DKEI as the column SIRALL_DKEI.
            If gPara取得(53).blnGetFlag = True Then
                strSelect = strSelect & "SUM(DKEI) AS ""SIRALL_DKEI"", "
            End If
            ' The hint text goes in as it is, before the select list. TrimEnd removes the ", "
            ' left after the last item. WHERE 1 = 1 lets every condition begin with AND.
            mcmd.CommandText = "SELECT " & gParaヒント(6).strHinto & strSelect.TrimEnd(" "c, ","c) & " FROM sitzm WHERE 1 = 1" & strWhere
            If strGroup <> "" Then
                mcmd.CommandText = mcmd.CommandText & " GROUP BY " & strGroup & " ORDER BY " & strGroup
            End If

            Dim dap As New NpgsqlDataAdapter(mcmd)
            ' Fill runs on a worker thread while DoEvents keeps this window responsive, so a click
            ' on Cancel can be handled.
            Dim tsk As Task = Task.Run(Sub() dap.Fill(gudtOutTable_1))
            Do Until tsk.IsCompleted
                Application.DoEvents()
                Threading.Thread.Sleep(10)
            Loop
            If tsk.IsFaulted Then
                If gblnCancel = False Then
                    ' The task wraps the error, so InnerException holds the database message.
                    MsgBox(tsk.Exception.InnerException.Message)
                End If
                gblnCancel = True
            End If
            ' This is cleared so that a later click on Cancel has no command to cancel.
            mcmd = Nothing
        End Sub
#End Region
    End Class
End Namespace
