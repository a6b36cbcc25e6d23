''' <summary>The week and month ranges the report's periods rest on (cls共通.mCls日付管理).</summary>
Public Class DateRangeTests

    ''' <summary>
    ''' Range gives the manager the same start and end date, runs the week range and then the month
    ''' range, and joins them as "weekstart-weekend monthstart-monthend". Each assertion can then
    ''' check one half with StartsWith or EndsWith.
    ''' </summary>
    Private Shared Function Range(ByVal intDate As Integer, ByVal int週開始 As Integer, ByVal int締日 As Integer) As String
        Dim obj As New cls共通.mCls日付管理 With {.mint週開始 = int週開始, .mint締日 = int締日, .mintStartDate = intDate, .mintEndDate = intDate}
        obj.Fnc日付範囲取得()
        obj.Fnc年月範囲取得()
        Return obj.mintStart週日付 & "-" & obj.mintEnd週日付 & " " & obj.mintStart月日付 & "-" & obj.mintEnd月日付
    End Function

    <Fact>
    Public Sub Week_StartsOnTheConfiguredDay_AcrossTheYearEnd()
        Assert.StartsWith("20261206-20261212 ", Range(20261210, 0, 0))
        Assert.StartsWith("20261207-20261213 ", Range(20261210, 1, 0))
        Assert.StartsWith("20261206-20261212 ", Range(20261206, 0, 0))
        ' 20270101 is a Friday, so a week that starts on Monday (1) begins in the old year and
        ' runs from 20261228 to 20270103.
        Assert.StartsWith("20261228-20270103 ", Range(20270101, 1, 0))
    End Sub

    <Fact>
    Public Sub Month_IsTheCalendarMonth_OrRunsToTheClosingDay()
        Assert.EndsWith(" 20261201-20261231", Range(20261210, 0, 0))
        Assert.EndsWith(" 20270201-20270228", Range(20270215, 0, 31))
        Assert.EndsWith(" 20261121-20261220", Range(20261220, 0, 20))
        ' With closing day 20, 20261220 still falls in the period ending that day. 20261225 is
        ' past it, so its period runs from 20261221 to 20270120.
        Assert.EndsWith(" 20261221-20270120", Range(20261225, 0, 20))
        ' Closing day 30 has no February date, so February's period ends on the 28th. It starts
        ' the day after January 30, and 20270301 then opens the period that ends on March 30.
        Assert.EndsWith(" 20270131-20270228", Range(20270215, 0, 30))
        Assert.EndsWith(" 20270301-20270330", Range(20270301, 0, 30))
    End Sub

End Class
