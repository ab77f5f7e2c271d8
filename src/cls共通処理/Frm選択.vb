Imports Npgsql

Namespace Global.cls共通処理
    ''' <summary>
    ''' Value type holding one store row's state: blnTSEL is whether that row was checked and intCd
    ''' is the row's CD. The index in mudtTENPO_SET matches the row index of the list table.
    ''' </summary>
    Public Structure udtTENPO_SET
        Public blnTSEL As Boolean
        Public intCd As Integer
    End Structure
    ''' <summary>
    ''' Same row-indexed shape as udtTENPO_SET, used by the department selection. It has its own
    ''' flag name, blnBSEL.
    ''' </summary>
    Public Structure udtBUMON_SET
        Public blnBSEL As Boolean
        Public intCd As Integer
    End Structure
    ''' <summary>
    ''' Generic row-indexed selection entry. Supplier selection uses it, and so do the maker and
    ''' season field arrays.
    ''' </summary>
    Public Structure udtSEL_SET
        Public blnSEL As Boolean
        Public intCd As Integer
    End Structure
    ''' <summary>
    ''' 選択画面の共通部。マスタのコード・名称をチェック付で一覧し、OKで選択を格納する
    ''' </summary>
    Public Class Frm選択基本
        Inherits Form
        ''' <summary>
        ''' Set this and mintKAISYA before the first fnc選択 call. subList_Get reads the master
        ''' through them only then.
        ''' </summary>
        Public mcnnMate As NpgsqlConnection
        Public mintKAISYA As Integer
        ''' <summary>
        ''' Stays Nothing until the first fnc選択. After that it holds the CD and NM rows and is never
        ''' reloaded, so later calls reuse the first read.
        ''' </summary>
        Private mdtbList As DataTable
        ''' <summary>
        ''' Items are added in row order, so an item's index equals its row index in mdtbList. Both
        ''' loops in fnc選択 rely on this.
        ''' </summary>
        Private mclbList As New CheckedListBox

        ''' <summary>
        ''' Each button sets DialogResult, so clicking it closes the modal dialog and ShowDialog
        ''' returns that value. AcceptButton and CancelButton map Enter and Esc to the same buttons.
        ''' </summary>
        Public Sub New()
            Dim btnOK As New Button, btnCancel As New Button
            Me.ClientSize = New Size(320, 400)
            Me.FormBorderStyle = FormBorderStyle.FixedDialog
            Me.MaximizeBox = False
            Me.MinimizeBox = False
            Me.ShowInTaskbar = False
            Me.StartPosition = FormStartPosition.CenterScreen
            mclbList.SetBounds(8, 8, 304, 344)
            mclbList.CheckOnClick = True
            btnOK.SetBounds(140, 360, 80, 30)
            btnOK.Text = "OK"
            btnOK.DialogResult = DialogResult.OK
            btnCancel.SetBounds(230, 360, 80, 30)
            btnCancel.Text = "キャンセル"
            btnCancel.DialogResult = DialogResult.Cancel
            Me.AcceptButton = btnOK
            Me.CancelButton = btnCancel
            Me.Controls.AddRange(New Control() {mclbList, btnOK, btnCancel})
        End Sub
        ''' <summary>
        ''' 一覧(CD, NM)を読み、選択配列を件数分に確保する
        ''' </summary>
        Protected Overridable Sub subList_Get(ByVal dtb As DataTable)
        End Sub
        ''' <summary>
        ''' The base versions hold no state. Each subclass overrides all three methods so that
        ''' selection lives in its own array, indexed by row.
        ''' </summary>
        Protected Overridable Function fncSel_Get(ByVal intI As Integer) As Boolean
            Return False
        End Function
        Protected Overridable Sub subSel_Set(ByVal intI As Integer, ByVal blnSel As Boolean, ByVal intCd As Integer)
        End Sub
        ''' <summary>
        ''' 一覧を表示し、OKの時は選択を格納して True(初回にマスタを読む)
        ''' </summary>
        Public Function fnc選択() As Boolean
            ' subClear must run after subList_Get. subList_Get sizes the array to the row count;
            ' subClear then writes each row's CD into its slot with the check off.
            If mdtbList Is Nothing Then
                mdtbList = New DataTable
                subList_Get(mdtbList)
                subClear()
            End If
            mclbList.Items.Clear()
            For intI As Integer = 0 To mdtbList.Rows.Count - 1
                With mdtbList.Rows(intI)
                    ' CD is padded to six characters, two spaces follow, then NM. For example, CD
                    ' 12 with NM 本店 shows as "    12  本店". The check state comes from the stored
                    ' selection, so reopening the dialog keeps earlier choices.
                    mclbList.Items.Add(CStr(.Item("CD")).PadLeft(6) & "  " & CStr(.Item("NM")), fncSel_Get(intI))
                End With
            Next
            ' On Cancel or close, the stored selection is left untouched. Checks changed in the
            ' dialog are dropped, and the next call rebuilds the list from the stored state.
            If Me.ShowDialog() <> DialogResult.OK Then Return False
            For intI As Integer = 0 To mdtbList.Rows.Count - 1
                ' CInt requires every CD to convert to Integer. A non-numeric CD throws here,
                ' after the dialog has already closed with OK.
                subSel_Set(intI, mclbList.GetItemChecked(intI), CInt(mdtbList.Rows(intI)("CD")))
            Next
            Return True
        End Function
        ''' <summary>
        ''' 選択を全て外す
        ''' </summary>
        Public Sub subClear()
            ' Before the first fnc選択 there are no rows, so there is nothing to clear.
            If mdtbList Is Nothing Then Exit Sub
            For intI As Integer = 0 To mdtbList.Rows.Count - 1
                subSel_Set(intI, False, CInt(mdtbList.Rows(intI)("CD")))
            Next
        End Sub
        ''' <summary>
        ''' 選択中のコード(カンマ区切り)
        ''' </summary>
        Public Function fnc選択コード() As String
            Dim strCd As String = ""
            If mdtbList Is Nothing Then Return ""
            For intI As Integer = 0 To mdtbList.Rows.Count - 1
                ' Codes appear in row order, joined by commas with no leading comma. For example,
                ' rows with CD 3, 5 and 8 where 3 and 8 are checked give "3,8"; if none is checked
                ' the result is "".
                If fncSel_Get(intI) Then strCd &= If(strCd = "", "", ",") & CStr(mdtbList.Rows(intI)("CD"))
            Next
            Return strCd
        End Function
    End Class
    ''' <summary>
    ''' 店舗選択(店舗マスタ)
    ''' </summary>
    Public Class Frm店舗選択
        Inherits Frm選択基本
        Public mintTenpo_Max As Integer
        Public mudtTENPO_SET() As udtTENPO_SET
        Public Sub New()
            Me.Text = "店舗選択"
        End Sub
        Protected Overrides Sub subList_Get(ByVal dtb As DataTable)
            ' fnc選択 reads the columns CD and NM by name, so the table filled here must contain
            ' both.
            Dim objTenpo As New clsTENPO.clsTENPO
            objTenpo.mcnnMate = mcnnMate
            objTenpo.mudtTENPO(0).mintKAISYA = mintKAISYA
            objTenpo.FncSQL_DataTable_Get(dtb)
            mintTenpo_Max = dtb.Rows.Count
            ' With zero rows this is ReDim (-1), which gives an empty array, and every loop in the
            ' base class does nothing.
            ReDim mudtTENPO_SET(mintTenpo_Max - 1)
        End Sub
        Protected Overrides Function fncSel_Get(ByVal intI As Integer) As Boolean
            Return mudtTENPO_SET(intI).blnTSEL
        End Function
        Protected Overrides Sub subSel_Set(ByVal intI As Integer, ByVal blnSel As Boolean, ByVal intCd As Integer)
            mudtTENPO_SET(intI).blnTSEL = blnSel
            mudtTENPO_SET(intI).intCd = intCd
        End Sub
    End Class
    ''' <summary>
    ''' 仕入先選択(仕入先マスタ)
    ''' </summary>
    Public Class Frm仕入選択
        Inherits Frm選択基本
        Public mintSiire_Max As Integer
        Public mudtSiire_SET() As udtSEL_SET
        Public Sub New()
            Me.Text = "仕入先選択"
        End Sub
        Protected Overrides Sub subList_Get(ByVal dtb As DataTable)
            Dim objSiire As New clsSIIRE.clsSIIRE
            objSiire.mcnnMate = mcnnMate
            objSiire.mudtSIIRE(0).mintKAISYA = mintKAISYA
            objSiire.FncSQL_DataTable_Get(dtb)
            mintSiire_Max = dtb.Rows.Count
            ReDim mudtSiire_SET(mintSiire_Max - 1)
        End Sub
        Protected Overrides Function fncSel_Get(ByVal intI As Integer) As Boolean
            Return mudtSiire_SET(intI).blnSEL
        End Function
        Protected Overrides Sub subSel_Set(ByVal intI As Integer, ByVal blnSel As Boolean, ByVal intCd As Integer)
            mudtSiire_SET(intI).blnSEL = blnSel
            mudtSiire_SET(intI).intCd = intCd
        End Sub
    End Class
    ''' <summary>
    ''' 部門選択(部門マスタ bumonm)
    ''' </summary>
    Public Class Frm部門選択
        Inherits Frm選択基本
        Public mintBumon_Max As Integer
        Public mudtBUMON_SET() As udtBUMON_SET
        Public Sub New()
            Me.Text = "部門選択"
        End Sub
        Protected Overrides Sub subList_Get(ByVal dtb As DataTable)
            ' The columns are aliased to quoted upper-case CD and NM because PostgreSQL folds
            ' unquoted names to lower case, and the base class looks these columns up by name.
            clsCommDB.clsCommDB.psbSQL_Fill(mcnnMate, dtb, "SELECT cd AS ""CD"", nm AS ""NM"" FROM bumonm WHERE kaisya = @p0 ORDER BY cd", mintKAISYA)
            mintBumon_Max = dtb.Rows.Count
            ReDim mudtBUMON_SET(mintBumon_Max - 1)
        End Sub
        Protected Overrides Function fncSel_Get(ByVal intI As Integer) As Boolean
            Return mudtBUMON_SET(intI).blnBSEL
        End Function
        Protected Overrides Sub subSel_Set(ByVal intI As Integer, ByVal blnSel As Boolean, ByVal intCd As Integer)
            mudtBUMON_SET(intI).blnBSEL = blnSel
            mudtBUMON_SET(intI).intCd = intCd
        End Sub
    End Class
    Public Class Frmメーカー選択
        Public mintmaker_Max As Integer
        Public mudtmaker_SET() As udtSEL_SET
    End Class
    Public Class Frm季節選択
        Public mintKisetu_Max As Integer
        Public mudtKISETU_SET() As udtSEL_SET
    End Class
End Namespace
