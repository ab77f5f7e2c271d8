Namespace Global.cls共通処理
    ''' <summary>
    ''' 日付範囲(週・月・４半期・年)の算出。日付は yyyyMMdd の数値
    ''' </summary>
    Public Class cls日付管理
#Region " 変数定義 "
        '週開始曜日(1:日曜〜7:土曜)・期首月・締日(0又は31以上:月末)
        Public mint週開始, mint期首, mint締日 As Integer
        ''' <summary>
        ''' All dates are yyyyMMdd integers. Set mintStartDate, plus mint週開始, mint期首 and mint締日,
        ''' before calling either range function; each function fills its own pairs below.
        ''' </summary>
        Public mintStartDate, mintEndDate As Integer
        Public mintStart週日付, mintEnd週日付 As Integer
        Public mintStart月日付, mintEnd月日付 As Integer
        Public mintStart４半日付, mintEnd４半日付 As Integer
        Public mintStart年日付, mintEnd年日付 As Integer
#End Region
#Region " 範囲取得 "
        ''' <summary>
        ''' mintStartDate を含む週(mint週開始の曜日から7日間)
        ''' </summary>
        Public Function Fnc日付範囲取得() As Boolean
            Dim dtmDate, dtmStart As Date
            ' If the value is not a real calendar day, the function returns False and every output
            ' field keeps its previous value.
            If fnc日付変換(mintStartDate, dtmDate) = False Then Return False
            ' Weekday counts Sunday as 1. Example: start weekday 2 (Monday) and a Wednesday (4)
            ' give (4-2+7) Mod 7 = 2 days back. Adding 7 keeps the result non-negative when the
            ' day falls before the start weekday, so a Sunday (1) with start 2 goes back 6 days.
            dtmStart = dtmDate.AddDays(-((Weekday(dtmDate) - mint週開始 + 7) Mod 7))
            mintStart週日付 = Format(dtmStart, "yyyyMMdd")
            mintEnd週日付 = Format(dtmStart.AddDays(6), "yyyyMMdd")
            Return True
        End Function
        ''' <summary>
        ''' mintStartDate を含む締め月と、その月を含む４半期・年度(期首月から12か月)
        ''' </summary>
        Public Function Fnc年月範囲取得() As Boolean
            Dim dtmDate, dtm月, dtm４半, dtm年 As Date
            Dim int月 As Integer
            If fnc日付変換(mintStartDate, dtmDate) = False Then Return False
            '締め月(締日を過ぎていれば翌月)
            dtm月 = New Date(dtmDate.Year, dtmDate.Month, 1)
            ' A day after the closing day belongs to the next month's period. For example, with
            ' closing day 20, the 25th moves to the following month.
            If dtmDate > fnc締日付(dtm月) Then
                dtm月 = dtm月.AddMonths(1)
            End If
            ' This counts months since the fiscal start month, from 0 to 11. For example, start
            ' month 4 and period month 6 give 2, so the year begins two months back and the
            ' quarter (2 Mod 3) = 2 months back.
            int月 = (dtm月.Month - mint期首 + 12) Mod 12
            dtm年 = dtm月.AddMonths(-int月)
            dtm４半 = dtm月.AddMonths(-(int月 Mod 3))

            ' Each period starts on the day after the previous month's closing day and ends on its
            ' own closing day. For example, closing day 20 runs from the 21st to the 20th.
            mintStart月日付 = Format(fnc締日付(dtm月.AddMonths(-1)).AddDays(1), "yyyyMMdd")
            mintEnd月日付 = Format(fnc締日付(dtm月), "yyyyMMdd")
            mintStart４半日付 = Format(fnc締日付(dtm４半.AddMonths(-1)).AddDays(1), "yyyyMMdd")
            ' A quarter ends at the closing day of its third month, and the year ends at the
            ' closing day of its twelfth month.
            mintEnd４半日付 = Format(fnc締日付(dtm４半.AddMonths(2)), "yyyyMMdd")
            mintStart年日付 = Format(fnc締日付(dtm年.AddMonths(-1)).AddDays(1), "yyyyMMdd")
            mintEnd年日付 = Format(fnc締日付(dtm年.AddMonths(11)), "yyyyMMdd")
            Return True
        End Function
#End Region
#Region " 内部処理 "
        ''' <summary>
        ''' 締め月(月初日)の締日。締日0又は31以上、月の日数を超える締日は月末
        ''' </summary>
        Private Function fnc締日付(ByVal dtm月 As Date) As Date
            Dim intDays As Integer = Date.DaysInMonth(dtm月.Year, dtm月.Month)
            If mint締日 <= 0 Or mint締日 >= 31 Then
                Return dtm月.AddDays(intDays - 1)
            End If
            ' Math.Min clamps a closing day the month does not have. For example, closing day 30
            ' in February falls on February's last day.
            Return dtm月.AddDays(Math.Min(mint締日, intDays) - 1)
        End Function
        Private Function fnc日付変換(ByVal intDate As Integer, ByRef dtmDate As Date) As Boolean
            ' The pattern accepts exactly eight digits that form a real day. Values with other
            ' lengths, or with a month of 13, return False.
            Return Date.TryParseExact(CStr(intDate), "yyyyMMdd", Nothing, Globalization.DateTimeStyles.None, dtmDate)
        End Function
#End Region
    End Class
End Namespace
