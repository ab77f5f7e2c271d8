Namespace Global.cls共通処理
    ''' <summary>
    ''' フッター(ファンクションキー F1〜F12・Shift+F1〜F12、メッセージ、進捗バー)
    ''' </summary>
    Public Class CntFP
        Inherits UserControl
        ''' <summary>
        ''' Enable flag for each key, used at indexes 1 to 24. A key is enabled only when its flag
        ''' is True and its bottom name is non-empty.
        ''' </summary>
        Public mcntFPintF_FUNC(24) As Boolean
        ''' <summary>
        ''' The L name is the upper text and the B name the lower text. An empty B name disables any
        ''' key and also hides a Shift key.
        ''' </summary>
        Public mcntFPstrL_NAME(24), mcntFPstrB_NAME(24) As String
        ''' <summary>
        ''' A colour left as Color.Empty falls back to the system control colours when the keys are
        ''' displayed.
        ''' </summary>
        Public mcntFPcolBColor(24), mcntFPcolFColor(24) As Color
        Public mcntFPstrMsg As String
        ''' <summary>
        ''' Element 0 is the progress maximum and element 1 the current value. They reach the bar
        ''' only through cntsubFP_Disp(6).
        ''' </summary>
        Public mcntFPintPbar(1) As Integer
        ''' <summary>
        ''' キーのボタンが押された(1〜24)
        ''' </summary>
        Public Event CntFP_Click(ByVal intKey As Integer)
        ''' <summary>
        ''' Buttons sit at indexes 1 to 24, matching the key numbers that CntFP_Click reports. Slot
        ''' 0 stays Nothing.
        ''' </summary>
        Private mbtnKey(24) As Button
        Private mlblMsg As New Label
        Private mpbrBar As New ProgressBar

        Public Sub New()
            Me.Dock = DockStyle.Bottom
            Me.Height = 98
            For intI As Integer = 1 To 24
                mbtnKey(intI) = New Button
                ' Columns repeat every 12 keys, 70 px apart, with an extra 14 px after each group
                ' of four. Key 5 gives 6 + 4*70 + 1*14 = 300, and key 17 lands in the same column
                ' on the lower row.
                With mbtnKey(intI)
                    '1段目 F1〜F12、2段目 Shift+F1〜F12(4キー毎に間隔)
                    .Left = 6 + ((intI - 1) Mod 12) * 70 + (((intI - 1) Mod 12) \ 4) * 14
                    ' The upper row (F1 to F12) is 40 px high so it can hold two lines of text.
                    ' The Shift row starts at 46 and is 24 px high.
                    If intI <= 12 Then
                        .Top = 4
                        .Size = New Size(68, 40)
                    Else
                        .Top = 46
                        .Size = New Size(68, 24)
                    End If
                    ' Keeping the keys out of the tab order leaves keyboard focus on the form's
                    ' input fields.
                    .TabStop = False
                    ' The key number is kept in Tag and read back by subBtn_Click.
                    .Tag = intI
                    AddHandler .Click, AddressOf subBtn_Click
                End With
                Me.Controls.Add(mbtnKey(intI))
            Next
            ' The message label and the progress bar share the strip below both key rows.
            mlblMsg.SetBounds(6, 76, 660, 18)
            mlblMsg.ForeColor = Color.Blue
            mpbrBar.SetBounds(680, 76, 192, 16)
            Me.Controls.Add(mlblMsg)
            Me.Controls.Add(mpbrBar)
        End Sub
        ''' <summary>
        ''' One shared handler serves all 24 buttons. The key number comes from the sender's Tag.
        ''' </summary>
        Private Sub subBtn_Click(ByVal sender As Object, ByVal e As EventArgs)
            RaiseEvent CntFP_Click(CInt(CType(sender, Button).Tag))
        End Sub
        Public Sub mcntFP_Init()
            ' ReDim without Preserve resets every element: flags to False, names to Nothing,
            ' colours to Empty. VB compares a Nothing string as equal to "", so after the next key
            ' display every key is disabled and every Shift key hidden.
            ReDim mcntFPintF_FUNC(24), mcntFPstrL_NAME(24), mcntFPstrB_NAME(24), mcntFPcolBColor(24), mcntFPcolFColor(24)
            mcntFPstrMsg = ""
            ' Nothing here refreshes the screen; the caller must call cntsubFP_Disp for each part
            ' to redraw.
            mcntFPintPbar(0) = 0
            mcntFPintPbar(1) = 0
        End Sub
        ''' <summary>
        ''' 表示 1:キー 5:メッセージ 6:進捗バー
        ''' </summary>
        Public Sub cntsubFP_Disp(ByVal intMode As Integer)
            ' Any mode other than 1, 5 or 6 changes nothing.
            Select Case intMode
                Case 1
                    For intI As Integer = 1 To 24
                        With mbtnKey(intI)
                            If intI <= 12 Then
                                ' The upper row shows the two names on separate lines.
                                .Text = mcntFPstrL_NAME(intI) & vbCrLf & mcntFPstrB_NAME(intI)
                            Else
                                ' A Shift key shows "S", its trimmed upper name and its lower name
                                ' on one line.
                                .Text = "S" & Trim(mcntFPstrL_NAME(intI)) & " " & mcntFPstrB_NAME(intI)
                                .Visible = mcntFPstrB_NAME(intI) <> ""
                            End If
                            .Enabled = mcntFPintF_FUNC(intI) And mcntFPstrB_NAME(intI) <> ""
                            .BackColor = If(mcntFPcolBColor(intI).IsEmpty, SystemColors.Control, mcntFPcolBColor(intI))
                            .ForeColor = If(mcntFPcolFColor(intI).IsEmpty, SystemColors.ControlText, mcntFPcolFColor(intI))
                        End With
                    Next
                Case 5
                    mlblMsg.Text = mcntFPstrMsg
                Case 6
                    ' The maximum is at least 1 and the value is clamped to 0..Maximum, because
                    ' ProgressBar throws on an out-of-range Value. With a total of 0 and a count
                    ' of 5, Maximum becomes 1 and Value 1.
                    mpbrBar.Maximum = Math.Max(mcntFPintPbar(0), 1)
                    mpbrBar.Value = Math.Max(0, Math.Min(mcntFPintPbar(1), mpbrBar.Maximum))
            End Select
        End Sub
    End Class
End Namespace
