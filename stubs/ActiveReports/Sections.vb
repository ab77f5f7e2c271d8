' DataDynamics.ActiveReports 帳票エンジンの代替(スタンドイン)。セクション・コントロール・フィールド
' 呼出側(帳票・帳票出力画面)が使う分だけを持つ。位置・大きさはインチ
Imports System.Drawing
Imports System.Globalization

Namespace Global.DataDynamics.ActiveReports
    Public Enum SummaryRunning
        None
        Group
        All
    End Enum

#Region " コントロール "
    ''' <summary>
    ''' コントロールの基底。書式時に複写して頁に残す
    ''' </summary>
    Public MustInherit Class ARControl
        Public Name As String
        Public Left, Top, Width, Height As Single
        Public Visible As Boolean = True
        '描画の解像度(1インチの画素数)
        Friend Const DPI As Single = 100
        Friend Function fncClone() As ARControl
            Return CType(MemberwiseClone(), ARControl)
        End Function
        Friend Overridable Sub subBind(ByVal objFields As FieldCollection)
        End Sub
        Friend MustOverride Sub subDraw(ByVal g As Graphics, ByVal sngX As Single, ByVal sngY As Single, ByVal intPage As Integer, ByVal intPages As Integer)
    End Class

    ''' <summary>
    ''' 文字を表示するコントロール(DataField の値を書式時に Text へ)
    ''' </summary>
    Public MustInherit Class TextControl
        Inherits ARControl
        Public Text As String = ""
        Public DataField As String = ""
        Friend msngSize As Single = 8
        Friend mblnBold As Boolean
        Friend mintAlign As StringAlignment
        Private Shared mdicFont As New Dictionary(Of String, Font)
        Friend Overrides Sub subBind(ByVal objFields As FieldCollection)
            If DataField <> "" Then Text = CStr(objFields(DataField).Value)
        End Sub
        Friend Overridable Function fncText(ByVal intPage As Integer, ByVal intPages As Integer) As String
            Return Text
        End Function
        Friend Overrides Sub subDraw(ByVal g As Graphics, ByVal sngX As Single, ByVal sngY As Single, ByVal intPage As Integer, ByVal intPages As Integer)
            Dim strKey As String = msngSize & mblnBold
            If Not mdicFont.ContainsKey(strKey) Then
                'IPAゴシックが無い時は標準のゴシック
                Dim objFamily As FontFamily
                Try
                    objFamily = New FontFamily("IPAGothic")
                Catch ex As ArgumentException
                    objFamily = FontFamily.GenericSansSerif
                End Try
                mdicFont(strKey) = New Font(objFamily, msngSize, If(mblnBold, FontStyle.Bold, FontStyle.Regular))
            End If
            Dim rct As New RectangleF((sngX + Left) * DPI, (sngY + Top) * DPI, Width * DPI, Height * DPI)
            Using sf As New StringFormat(StringFormatFlags.NoWrap Or StringFormatFlags.NoClip)
                sf.Alignment = mintAlign
                sf.LineAlignment = StringAlignment.Center
                '枠で切る(右寄せの最後の字が欠けない様に少し広げる)
                g.SetClip(RectangleF.Inflate(rct, 2, 0))
                g.DrawString(fncText(intPage, intPages), mdicFont(strKey), Brushes.Black, rct, sf)
                g.ResetClip()
            End Using
        End Sub
    End Class

    Public Class Label
        Inherits TextControl
    End Class

    ''' <summary>
    ''' 集計(k="s" グループ内の合計)・頁(k="p" 頁番号/総頁数)もできるテキスト
    ''' </summary>
    Public Class TextBox
        Inherits TextControl
        Public OutputFormat As String = ""
        Public SummaryRunning As SummaryRunning
        Friend mstrKind As String = ""
        Friend mdecSum As Decimal
        Friend Overrides Sub subBind(ByVal objFields As FieldCollection)
            Select Case mstrKind
                Case "s"
                    Text = Format(mdecSum, OutputFormat)
                Case "p"
                Case Else
                    If DataField <> "" Then
                        Text = If(OutputFormat = "", CStr(objFields(DataField).Value), Format(objFields(DataField).Value, OutputFormat))
                    End If
            End Select
        End Sub
        '集計対象に1件加える(フィールドは "1,234" の様な書式済文字列)
        Friend Sub subAdd(ByVal objFields As FieldCollection)
            Dim decVal As Decimal
            If mstrKind = "s" AndAlso Decimal.TryParse(CStr(objFields(DataField).Value), NumberStyles.Any, CultureInfo.CurrentCulture, decVal) Then
                mdecSum += decVal
            End If
        End Sub
        Friend Overrides Function fncText(ByVal intPage As Integer, ByVal intPages As Integer) As String
            If mstrKind <> "p" Then Return Text
            '頁数：累計(All)なら現在の頁番号、以外は総頁数
            Return CStr(If(SummaryRunning = SummaryRunning.All, intPage, intPages))
        End Function
    End Class

    Public Class Line
        Inherits ARControl
        Public X1, Y1, X2, Y2 As Single
        Friend Overrides Sub subDraw(ByVal g As Graphics, ByVal sngX As Single, ByVal sngY As Single, ByVal intPage As Integer, ByVal intPages As Integer)
            g.DrawLine(Pens.Black, (sngX + X1) * DPI, (sngY + Y1) * DPI, (sngX + X2) * DPI, (sngY + Y2) * DPI)
        End Sub
    End Class

    Public Class ControlCollection
        Inherits System.Collections.ObjectModel.KeyedCollection(Of String, ARControl)
        Protected Overrides Function GetKeyForItem(ByVal ctl As ARControl) As String
            Return ctl.Name
        End Function
    End Class
#End Region

#Region " セクション "
    Public Class Section
        Public Name As String
        Public Height As Single
        Public BackColor As Color
        Public ReadOnly Controls As New ControlCollection
        Public Event Format(ByVal sender As Object, ByVal e As System.EventArgs)
        Friend mstrBookmark As String = ""
        Friend Sub subFormat(ByVal objFields As FieldCollection)
            For Each ctl As ARControl In Controls
                ctl.subBind(objFields)
            Next
            RaiseEvent Format(Me, System.EventArgs.Empty)
        End Sub
    End Class
    Public Class PageHeader
        Inherits Section
    End Class
    ''' <summary>
    ''' DataField の値が変わるとグループが切り替わる
    ''' </summary>
    Public Class GroupHeader
        Inherits Section
        Public DataField As String
    End Class
    Public Class Detail
        Inherits Section
        Public Sub AddBookmark(ByVal strText As String)
            ' Each call overwrites the stored text, so a Detail keeps only its last bookmark. In
            ' ActiveReports, AddBookmark adds each call as a new entry in the document's bookmark
            ' list.
            mstrBookmark = strText
        End Sub
    End Class
    Public Class GroupFooter
        Inherits Section
    End Class
    Public Class PageFooter
        Inherits Section
    End Class

    Public Class SectionCollection
        Inherits System.Collections.ObjectModel.KeyedCollection(Of String, Section)
        Protected Overrides Function GetKeyForItem(ByVal sec As Section) As String
            Return sec.Name
        End Function
    End Class
#End Region

#Region " フィールド "
    Public Class Field
        Public Value As Object
    End Class
    Public Class FieldCollection
        Private mdic As New Dictionary(Of String, Field)
        Public Sub Add(ByVal strName As String)
            mdic(strName) = New Field
        End Sub
        Default Public ReadOnly Property Item(ByVal strName As String) As Field
            Get
                Return mdic(strName)
            End Get
        End Property
        '値の退避・復元(前グループのフッター書式用)
        Friend Function fncSave() As Dictionary(Of String, Object)
            Dim dic As New Dictionary(Of String, Object)
            For Each kvp As KeyValuePair(Of String, Field) In mdic
                dic(kvp.Key) = kvp.Value.Value
            Next
            Return dic
        End Function
        Friend Sub subLoad(ByVal dic As Dictionary(Of String, Object))
            For Each kvp As KeyValuePair(Of String, Object) In dic
                mdic(kvp.Key).Value = kvp.Value
            Next
        End Sub
    End Class
#End Region
End Namespace
