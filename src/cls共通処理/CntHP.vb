Namespace Global.cls共通処理
    ''' <summary>
    ''' ヘッダー(タイトル・名称・バージョン・店舗/端末/担当者・プリンター)
    ''' </summary>
    Public Class CntHP
        Inherits UserControl
        ''' <summary>
        ''' Texts for the twelve labels, indexed as in the position table below.
        ''' </summary>
        Public mcntHP_NAME(11) As String
        ''' <summary>
        ''' The label at each index takes its X, Y and width from the same row of mintPos.
        ''' </summary>
        Private mlblName(11) As Label
        '表示位置(X, Y)と幅 0タイトル 1名称 2Ver 3/4店舗 5/6端末 7/8担当者 9/10予備 11プリンター
        Private mintPos(,) As Integer = {{10, 8, 520}, {10, 50, 300}, {720, 6, 150}, {560, 30, 80}, {640, 30, 80},
                                         {560, 50, 80}, {640, 50, 80}, {560, 70, 80}, {640, 70, 80},
                                         {720, 30, 150}, {720, 50, 150}, {10, 70, 300}}
        ''' <summary>
        ''' Builds all twelve labels at 20 px high from mintPos, then enlarges label 0 (font,
        ''' height, colour) for the title.
        ''' </summary>
        Public Sub New()
            Me.Dock = DockStyle.Top
            Me.Height = 92
            Me.BackColor = Color.AliceBlue
            For intI As Integer = 0 To 11
                mlblName(intI) = New Label
                With mlblName(intI)
                    .Location = New Point(mintPos(intI, 0), mintPos(intI, 1))
                    .Size = New Size(mintPos(intI, 2), 20)
                End With
                Me.Controls.Add(mlblName(intI))
            Next
            With mlblName(0)
                ' The title keeps the control's font family but uses 18 pt bold.
                .Font = New Font(Me.Font.FontFamily, 18, FontStyle.Bold)
                .Height = 36
                .ForeColor = Color.Navy
            End With
        End Sub
        Public Sub mcntHP_Init()
            ' ReDim sets every name to Nothing, so the redisplay that follows blanks all labels.
            ReDim mcntHP_NAME(11)
            mcntHP_Disp()
        End Sub
        ''' <summary>
        ''' 名称をラベルに表示
        ''' </summary>
        Public Sub mcntHP_Disp()
            ' Changes to mcntHP_NAME only appear after this copy into the labels.
            For intI As Integer = 0 To 11
                mlblName(intI).Text = mcntHP_NAME(intI)
            Next
        End Sub
    End Class
End Namespace
