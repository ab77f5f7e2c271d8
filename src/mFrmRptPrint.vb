''' <summary>
''' 帳票出力画面。表示された時に帳票(RptMT2361_Out)を作り、gintPrintType により
''' 1:プレビュー表示 2:即印字 3:ＰＤＦ出力 する。作るだけなら何もしない(ＣＳＶの時も作られる)
''' </summary>
Public Class mFrmRptPrint
    Inherits Form

#Region " 変数定義 "
    Private mobjViewer As DataDynamics.ActiveReports.Viewer
    Private mobjRpt As RptMT2361_Out
#End Region

#Region " 画面処理 "
    Private Sub mFrmRptPrint_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        With Me
            .Text = gstrPGMID & " " & gHeaderTitle
            ' KeyPreview lets Esc reach the form's KeyDown even while the viewer has focus.
            .KeyPreview = True
            If gintPrintType = 1 Then
                'ウィンドウ管理の無い画面でも大きく出す
                .Bounds = Screen.PrimaryScreen.WorkingArea
                .WindowState = FormWindowState.Maximized
            End If
        End With
    End Sub

    ''' <summary>
    ''' 即印字・ＰＤＦは出力後に DialogResult で閉じる(他の画面が前面でも閉じるように)
    ''' </summary>
    Private Sub mFrmRptPrint_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        Dim strPrinter As String

        Me.Cursor = Cursors.WaitCursor
        ' The report is built in Shown, not Load, so the form is already visible with the wait
        ' cursor while Run works. The viewer and the output below both need the finished pages.
        mobjRpt = New RptMT2361_Out
        mobjRpt.Run()
        Me.Cursor = Cursors.Default

        ' If gintPrintType is not 1, 2 or 3, nothing is output and the form stays open until
        ' closed with Esc.
        Select Case gintPrintType
            Case 1  '表示
                mobjViewer = New DataDynamics.ActiveReports.Viewer
                With mobjViewer
                    .Dock = DockStyle.Fill
                    .Document = mobjRpt.Document
                End With
                Me.Controls.Add(mobjViewer)
                mobjViewer.Focus()
            Case 2  '即印字(帳票のプリンター、無ければ初期設定のプリンター)
                strPrinter = gstrPrinterNm
                If strPrinter = "" Then
                    strPrinter = gstrIniプリンター
                End If
                mobjRpt.Document.Print(strPrinter)
                Me.DialogResult = DialogResult.OK
            Case 3  'ＰＤＦ
                ' The PDF goes to the file name held in gobjCommDB.mstrCSV_Write_File_Name. That
                ' field must be set before this form is shown.
                mobjRpt.Document.ExportPdf(gobjCommDB.mstrCSV_Write_File_Name)
                Me.DialogResult = DialogResult.OK
        End Select
    End Sub

    '頁の画像を解放
    Private Sub mFrmRptPrint_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        ' mobjRpt is still Nothing if the form closes before Shown has run. After disposal, the
        ' pages can no longer be drawn or printed.
        If mobjRpt IsNot Nothing Then
            For Each bmp As Bitmap In mobjRpt.Document.Pages
                bmp.Dispose()
            Next
        End If
    End Sub

    'Esc で閉じる
    Private Sub mFrmRptPrint_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Escape Then
            Me.Close()
        End If
    End Sub
#End Region
End Class
