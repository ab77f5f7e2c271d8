' DataDynamics.ActiveReports 帳票エンジンの代替(スタンドイン)。帳票本体
' 独自XMLのレイアウト(.rpx)を読み、帳票のイベントを順に起こしてセクションを頁に配置し、
' 最後に System.Drawing で頁を描く(総頁数が決まってから描くため)
Imports System.Drawing
Imports System.Drawing.Imaging
Imports System.Globalization
Imports System.IO
Imports System.Xml

Namespace Global.DataDynamics.ActiveReports
    Public Class ActiveReport
        Public Class FetchEventArgs
            Inherits System.EventArgs
            Public EOF As Boolean
        End Class

        ''' <summary>
        ''' 書式済セクション1つ分(頁内の位置と、その時点の表示コントロールの複写)
        ''' </summary>
        Private Class Band
            Public sngY, sngH As Single
            Public colBack As Color
            Public lstControls As New List(Of ARControl)
        End Class

#Region " 変数定義 "
        Public ReadOnly Sections As New SectionCollection
        Public ReadOnly Fields As New FieldCollection
        Public ReadOnly Document As New Document
        Public Event DataInitialize(ByVal sender As Object, ByVal e As System.EventArgs)
        Public Event FetchData(ByVal sender As Object, ByVal eArgs As FetchEventArgs)
        '用紙の幅・高さと余白(左右・上・下)
        Private msngW, msngH, msngL, msngT, msngB As Single
        Private mlstPages As New List(Of List(Of Band))
        Private msngY As Single
        Private mPH, mPF As Section
#End Region

#Region " レイアウト読込 "
        ''' <summary>
        ''' 型のアセンブリに埋込んだレイアウトを読む
        ''' </summary>
        Public Sub LoadLayout(ByVal typ As System.Type, ByVal strResource As String)
            Dim xdoc As New XmlDocument
            Using stm As Stream = typ.Assembly.GetManifestResourceStream(strResource)
                xdoc.Load(stm)
            End Using
            Dim xelRoot As XmlElement = xdoc.DocumentElement
            msngW = fncNum(xelRoot, "w", 11.69)
            msngH = fncNum(xelRoot, "h", 8.27)
            msngL = fncNum(xelRoot, "l", 0.5)
            msngT = fncNum(xelRoot, "t", 0.5)
            msngB = fncNum(xelRoot, "b", 0.5)
            'セクションは要素名が型名
            For Each xelSec As XmlElement In xelRoot.SelectNodes("*")
                Dim sec As Section = CType(Activator.CreateInstance(GetType(Section).Assembly.GetType(GetType(Section).Namespace & "." & xelSec.Name)), Section)
                sec.Name = xelSec.GetAttribute("n")
                sec.Height = fncNum(xelSec, "h", 0)
                If TypeOf sec Is GroupHeader Then CType(sec, GroupHeader).DataField = xelSec.GetAttribute("f")
                For Each xel As XmlElement In xelSec.SelectNodes("*")
                    sec.Controls.Add(fncControl(xel))
                Next
                Sections.Add(sec)
            Next
        End Sub

        ''' <summary>
        ''' L ラベル / T テキスト / N 線
        ''' </summary>
        Private Function fncControl(ByVal xel As XmlElement) As ARControl
            Dim ctl As ARControl
            Select Case xel.Name
                Case "N"
                    ctl = New Line With {.X1 = fncNum(xel, "x1", 0), .Y1 = fncNum(xel, "y1", 0), .X2 = fncNum(xel, "x2", 0), .Y2 = fncNum(xel, "y2", 0)}
                Case "T"
                    ctl = New TextBox With {.OutputFormat = xel.GetAttribute("o"), .mstrKind = xel.GetAttribute("k")}
                    If xel.HasAttribute("r") Then CType(ctl, TextBox).SummaryRunning = CType([Enum].Parse(GetType(SummaryRunning), xel.GetAttribute("r")), SummaryRunning)
                Case Else
                    ctl = New Label
            End Select
            With ctl
                .Name = xel.GetAttribute("n")
                .Left = fncNum(xel, "x", 0)
                .Top = fncNum(xel, "y", 0)
                .Width = fncNum(xel, "w", 0)
                .Height = fncNum(xel, "h", 0.15)
                .Visible = xel.GetAttribute("v") <> "0"
            End With
            If TypeOf ctl Is TextControl Then
                With CType(ctl, TextControl)
                    .Text = xel.GetAttribute("t")
                    .DataField = xel.GetAttribute("f")
                    .msngSize = fncNum(xel, "s", 8)
                    .mblnBold = xel.GetAttribute("b") = "1"
                    Select Case xel.GetAttribute("a")
                        Case "r"
                            .mintAlign = StringAlignment.Far
                        Case "c"
                            .mintAlign = StringAlignment.Center
                    End Select
                End With
            End If
            Return ctl
        End Function

        Private Function fncNum(ByVal xel As XmlElement, ByVal strName As String, ByVal sngDef As Single) As Single
            If xel.HasAttribute(strName) Then Return Single.Parse(xel.GetAttribute(strName), CultureInfo.InvariantCulture)
            Return sngDef
        End Function
#End Region

#Region " 実行 "
        ''' <summary>
        ''' DataInitialize の後、EOF まで1件毎に FetchData。キーが変われば前グループのフッターと
        ''' 新グループのヘッダー、1件毎に明細。最後にフッター。頁は高さで送る
        ''' </summary>
        Public Sub Run()
            ' Only the first GroupHeader, GroupFooter and Detail are used, so a second group level
            ' is ignored in this stub. ActiveReports, by contrast, formats every group level.
            Dim secGH As GroupHeader = Sections.OfType(Of GroupHeader).FirstOrDefault
            Dim secGF As Section = Sections.OfType(Of GroupFooter).FirstOrDefault
            Dim secDT As Section = Sections.OfType(Of Detail).FirstOrDefault
            Dim blnData As Boolean = False
            Dim objKey As Object = Nothing
            Dim dicPrev As Dictionary(Of String, Object) = Nothing
            Dim dicNow As Dictionary(Of String, Object)
            mPH = Sections.OfType(Of PageHeader).FirstOrDefault
            mPF = Sections.OfType(Of PageFooter).FirstOrDefault

            RaiseEvent DataInitialize(Me, System.EventArgs.Empty)
            Do
                Dim eArgs As New FetchEventArgs With {.EOF = True}
                RaiseEvent FetchData(Me, eArgs)
                If eArgs.EOF Then Exit Do
                If secGH IsNot Nothing AndAlso (blnData = False OrElse Not Equals(Fields(secGH.DataField).Value, objKey)) Then
                    If blnData Then
                        '前グループのフッターは前の行の値で
                        dicNow = Fields.fncSave()
                        Fields.subLoad(dicPrev)
                        Call subFooter(secGF)
                        Fields.subLoad(dicNow)
                    End If
                    objKey = Fields(secGH.DataField).Value
                    Call subPut(secGH)
                End If
                blnData = True
                For Each sec As Section In Sections
                    For Each txt As TextBox In sec.Controls.OfType(Of TextBox)
                        txt.subAdd(Fields)
                    Next
                Next
                Call subPut(secDT)
                dicPrev = Fields.fncSave()
            Loop
            If blnData Then Call subFooter(secGF)
            If mlstPages.Count > 0 Then Call subPageEnd()
            Call subRender()
        End Sub

        'グループフッターを出して集計を戻す(累計 All 以外)
        Private Sub subFooter(ByVal sec As Section)
            Call subPut(sec)
            For Each sec2 As Section In Sections
                For Each txt As TextBox In sec2.Controls.OfType(Of TextBox)
                    If txt.SummaryRunning <> SummaryRunning.All Then txt.mdecSum = 0
                Next
            Next
        End Sub

        '書式して、入らなければ改頁して置く
        Private Sub subPut(ByVal sec As Section)
            If sec Is Nothing Then Exit Sub
            sec.subFormat(Fields)
            If mlstPages.Count = 0 OrElse msngY + sec.Height > msngH - msngB - If(mPF Is Nothing, 0, mPF.Height) Then
                If mlstPages.Count > 0 Then Call subPageEnd()
                mlstPages.Add(New List(Of Band))
                msngY = msngT
                If mPH IsNot Nothing Then
                    mPH.subFormat(Fields)
                    Call subPlace(mPH)
                End If
            End If
            Call subPlace(sec)
        End Sub

        '頁フッターを頁の下端に置く
        Private Sub subPageEnd()
            If mPF Is Nothing Then Exit Sub
            mPF.subFormat(Fields)
            msngY = msngH - msngB - mPF.Height
            Call subPlace(mPF)
        End Sub

        '書式した時点の表示コントロールを複写して残す
        Private Sub subPlace(ByVal sec As Section)
            Dim bnd As New Band With {.sngY = msngY, .sngH = sec.Height, .colBack = sec.BackColor}
            For Each ctl As ARControl In sec.Controls
                If ctl.Visible Then bnd.lstControls.Add(ctl.fncClone())
            Next
            mlstPages(mlstPages.Count - 1).Add(bnd)
            If sec.mstrBookmark <> "" Then
                Document.Bookmarks.Add(New KeyValuePair(Of String, Integer)(sec.mstrBookmark, mlstPages.Count))
                sec.mstrBookmark = ""
            End If
            msngY += sec.Height
        End Sub
#End Region

#Region " 頁描画 "
        '頁を描く(ARControl.DPI の解像度)
        Private Sub subRender()
            Dim intP As Integer
            For intP = 1 To mlstPages.Count
                ' In this stub each page becomes a bitmap at ARControl.DPI. ActiveReports instead
                ' keeps its pages as drawing commands rather than images.
                Dim bmp As New Bitmap(CInt(msngW * ARControl.DPI), CInt(msngH * ARControl.DPI), PixelFormat.Format24bppRgb)
                bmp.SetResolution(ARControl.DPI, ARControl.DPI)
                Using g As Graphics = Graphics.FromImage(bmp)
                    g.Clear(Color.White)
                    For Each bnd As Band In mlstPages(intP - 1)
                        If Not bnd.colBack.IsEmpty Then
                            Using brs As New SolidBrush(bnd.colBack)
                                g.FillRectangle(brs, msngL * ARControl.DPI, bnd.sngY * ARControl.DPI, (msngW - msngL * 2) * ARControl.DPI, bnd.sngH * ARControl.DPI)
                            End Using
                        End If
                        For Each ctl As ARControl In bnd.lstControls
                            ctl.subDraw(g, msngL, bnd.sngY, intP, mlstPages.Count)
                        Next
                    Next
                End Using
                Document.Pages.Add(bmp)
            Next
        End Sub
#End Region
    End Class
End Namespace
