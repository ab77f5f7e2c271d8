Imports System.Reflection

''' <summary>
''' 初期起動用設定(Shift+F5)。初期設定ファイルの各値を編集し、OK で保存する。担当者は即時反映、他は次回起動から
''' </summary>
Public Class FrmMT2361_設定
    Inherits Form
#Region " 変数定義 "
    ''' <summary>
    ''' Each property of clsXml初期設定 is paired with its input box here, and btnOK_Click walks these
    ''' keys to write the texts back, so a setting without a box is never saved.
    ''' </summary>
    Private mtxt設定 As New Dictionary(Of PropertyInfo, TextBox)
    Private WithEvents btnOK As New Button
    Private WithEvents btnCancel As New Button
#End Region
#Region " 初期処理 "
    Public Sub New()
        Dim pnl As New TableLayoutPanel
        Dim txt As TextBox
        Me.Text = gstrPGMID & " 初期起動用設定"
        Me.ClientSize = New Size(640, 560)
        Me.StartPosition = FormStartPosition.CenterScreen
        ' Enter runs OK, which saves. Esc runs Cancel, which closes without copying any box back,
        ' so the edits are dropped.
        Me.AcceptButton = btnOK
        Me.CancelButton = btnCancel
        With pnl
            .SetBounds(8, 8, 624, 500)
            .AutoScroll = True
            ' A label and a box are added as a pair, so with two columns each setting fills one
            ' row, with its name on the left and its value on the right.
            .ColumnCount = 2
            .ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, 180))
            .ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 100))
        End With
        '設定項目ごとに名称と入力欄
        For Each prp As PropertyInfo In GetType(clsCommDB.clsXml初期設定).GetProperties()
            txt = New TextBox
            txt.Dock = DockStyle.Fill
            txt.Text = prp.GetValue(gobjCommDB.Xml初期設定, Nothing)
            ' Mid from character 4 drops the three-letter prefix of the property name, so Xml担当者
            ' shows as 担当者.
            pnl.Controls.Add(New Label With {.Text = Mid(prp.Name, 4), .AutoSize = True, .Anchor = AnchorStyles.Left})
            pnl.Controls.Add(txt)
            mtxt設定.Add(prp, txt)
        Next
        btnOK.Text = "OK"
        btnOK.SetBounds(440, 520, 90, 28)
        btnCancel.Text = "キャンセル"
        btnCancel.SetBounds(540, 520, 90, 28)
        Me.Controls.AddRange(New Control() {pnl, btnOK, btnCancel})
    End Sub
#End Region
#Region " ボタン処理 "
    ''' <summary>
    ''' 設定を保存。終了時に書戻す担当者・担当Level・CSV書出先(前回)は変数にも反映し、担当者はヘッダーにも表示
    ''' </summary>
    Private Sub btnOK_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnOK.Click
        For Each prp As PropertyInfo In mtxt設定.Keys
            ' Every box is written back as the text typed, with no checking.
            prp.SetValue(gobjCommDB.Xml初期設定, mtxt設定(prp).Text, Nothing)
        Next
        ' Val reads the leading digits and gives 0 for text that is not a number: "12a" becomes 12
        ' and "abc" becomes 0.
        glngIni担当者 = Val(gobjCommDB.Xml初期設定.Xml担当者)
        gintIni担当Level = Val(gobjCommDB.Xml初期設定.Xml担当Level)
        gstrIniCSV_WRITE_PATHLast = gobjCommDB.Xml初期設定.XmlCSV_WRITE_PATHLast
        ' This runs after the copy-back, so the file gets the edited values. An error while
        ' writing is not caught here, so the header is not updated and the form stays open.
        gobjCommDB.psb共通終了()
        With gFrmプリント範囲
            .glngIni担当者 = glngIni担当者
            ' Format pads the code to five digits, so 123 shows as 00123.
            .CntHP.mcntHP_NAME(8) = Format(glngIni担当者, "00000")
            .CntHP.mcntHP_Disp()
        End With
        Me.Close()
    End Sub
    Private Sub btnCancel_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub
#End Region
End Class
