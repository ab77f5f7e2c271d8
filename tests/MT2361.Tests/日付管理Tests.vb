Imports cls共通処理

''' <summary>
''' 期間指定の日付規則(週開始・月中締日・月末締め・年度の年跨ぎ)
''' </summary>
Public Class 日付管理Tests
    Private Function fnc日付管理(ByVal int週開始 As Integer, ByVal int期首 As Integer, ByVal int締日 As Integer, ByVal intDate As Integer) As cls日付管理
        ' Start and end are set to the same date, and then both range methods run. Each test reads
        ' the week, month, quarter or year bounds from the result.
        Dim obj As New cls日付管理 With {.mint週開始 = int週開始, .mint期首 = int期首, .mint締日 = int締日, .mintStartDate = intDate, .mintEndDate = intDate}
        obj.Fnc日付範囲取得()
        obj.Fnc年月範囲取得()
        Return obj
    End Function

    <Theory>
    <InlineData(1, 20261216, 20261213, 20261219)>
    <InlineData(5, 20261216, 20261210, 20261216)>
    Public Sub 週は週開始曜日から7日間(ByVal int週開始 As Integer, ByVal intDate As Integer, ByVal intStart As Integer, ByVal intEnd As Integer)
        ' Week start 1 puts 20261216 in 20261213–20261219. Week start 5 gives 20261210–20261216,
        ' so the given date can be the last day of its week.
        Dim obj = fnc日付管理(int週開始, 4, 0, intDate)
        Assert.Equal(intStart, obj.mintStart週日付)
        Assert.Equal(intEnd, obj.mintEnd週日付)
    End Sub

    <Theory>
    <InlineData(20, 20261220, 20261121, 20261220)>
    <InlineData(20, 20261221, 20261221, 20270120)>
    <InlineData(0, 20240215, 20240201, 20240229)>
    <InlineData(30, 20260310, 20260301, 20260330)>
    Public Sub 月は締日で区切る(ByVal int締日 As Integer, ByVal intDate As Integer, ByVal intStart As Integer, ByVal intEnd As Integer)
        ' With closing day 20, 20261220 ends the period 20261121–20261220, and 20261221 opens the
        ' next one, ending 20270120. Closing day 0 uses calendar months, giving 20240229 in a leap
        ' year. Closing day 30 ends March on 20260330.
        Dim obj = fnc日付管理(1, 4, int締日, intDate)
        Assert.Equal(intStart, obj.mintStart月日付)
        Assert.Equal(intEnd, obj.mintEnd月日付)
    End Sub

    <Fact>
    Public Sub 四半期と年度は期首月から年を跨ぐ()
        ' With the fiscal year starting in month 4, 20270215 falls in the quarter
        ' 20270101–20270331 and in the year 20260401–20270331.
        Dim obj = fnc日付管理(1, 4, 0, 20270215)
        Assert.Equal(20270101, obj.mintStart４半日付)
        Assert.Equal(20270331, obj.mintEnd４半日付)
        Assert.Equal(20260401, obj.mintStart年日付)
        Assert.Equal(20270331, obj.mintEnd年日付)
        '締日20: 12/21〜の締め月は1月、年度は 3/21〜翌3/20
        obj = fnc日付管理(1, 4, 20, 20261225)
        Assert.Equal(20261221, obj.mintStart４半日付)
        Assert.Equal(20270320, obj.mintEnd４半日付)
        Assert.Equal(20260321, obj.mintStart年日付)
        Assert.Equal(20270320, obj.mintEnd年日付)
    End Sub
End Class
