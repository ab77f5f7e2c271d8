Namespace Global.NnsTextBox
    ''' <summary>
    ''' 入力をShift_JISのバイト数で制限するテキストボックス
    ''' </summary>
    Public Class NnsTextBox
        Inherits TextBox
        ''' <summary>
        ''' All instances share one encoding. In Shift_JIS a full-width character counts as 2 bytes
        ''' and an ASCII character as 1.
        ''' </summary>
        Private Shared mencSJIS As System.Text.Encoding = System.Text.Encoding.GetEncoding("Shift_JIS")
        ''' <summary>
        ''' 最大バイト数(0は制限なし)
        ''' </summary>
        Public Property NnsMaxByte As Integer
        ''' <summary>
        ''' バイト数を超えた時はカーソル直前(入力した文字)から削る
        ''' </summary>
        Protected Overrides Sub OnTextChanged(ByVal e As EventArgs)
            Dim strText As String = Me.Text
            ' Example: NnsMaxByte is 4 and the text is あい (4 bytes). Typing う at the end gives 6
            ' bytes with the caret at 3, so う is removed and the caret goes back to 2. Characters
            ' are removed from before the caret, then from the end once the caret reaches 0.
            If NnsMaxByte > 0 And mencSJIS.GetByteCount(strText) > NnsMaxByte Then
                Dim intPos As Integer = Me.SelectionStart
                Do While mencSJIS.GetByteCount(strText) > NnsMaxByte
                    If intPos > 0 Then
                        strText = strText.Remove(intPos - 1, 1)
                        intPos -= 1
                    Else
                        strText = strText.Remove(strText.Length - 1)
                    End If
                Loop
                ' Setting Text runs this method again with text inside the limit, and that run
                ' raises TextChanged once. Exit Sub keeps the event from being raised for the text
                ' that was over the limit.
                Me.Text = strText
                Me.SelectionStart = Math.Min(intPos, strText.Length)
                Exit Sub
            End If
            MyBase.OnTextChanged(e)
        End Sub
    End Class
End Namespace
