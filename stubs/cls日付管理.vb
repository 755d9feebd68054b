' Stand-in for the suite's date manager: the week, closing month, business quarter and business
' year that hold a reference date, as yyyymmdd bounds.
Namespace cls日付管理

    Public Class cls日付管理
        ''' <summary>Week start, 1 = Sunday … 7 = Saturday.</summary>
        Public mint週開始 As Integer
        ''' <summary>First month of the business year.</summary>
        Public mint期首 As Integer
        ''' <summary>Closing day; 0 or past 28 = month end.</summary>
        Public mint締日 As Integer
        Public mintStartDate As Integer
        Public mintEndDate As Integer

        Public mintStart週日付 As Integer
        Public mintEnd週日付 As Integer
        Public mintStart月日付 As Integer
        Public mintEnd月日付 As Integer
        Public mintStart４半日付 As Integer
        Public mintEnd４半日付 As Integer
        Public mintStart年日付 As Integer
        Public mintEnd年日付 As Integer

        ''' <summary>The week from the week-start day that holds mintStartDate.</summary>
        Public Function Fnc日付範囲取得() As Boolean
            Dim dtmBase As Date = fnc日付(mintStartDate)
            Dim intBack As Integer = (Weekday(dtmBase, FirstDayOfWeek.Sunday) - mint週開始 + 7) Mod 7
            mintStart週日付 = fnc数値(dtmBase.AddDays(-intBack))
            mintEnd週日付 = fnc数値(dtmBase.AddDays(6 - intBack))
            Return True
        End Function

        ''' <summary>The closing month, business quarter and business year that hold mintStartDate.</summary>
        Public Function Fnc年月範囲取得() As Boolean
            Dim dtmBase As Date = fnc日付(mintStartDate)
            ' The closing month is named by the month its closing day falls in.
            Dim dtmMonth As Date = New Date(dtmBase.Year, dtmBase.Month, 1)
            If Not fnc月末締 And dtmBase.Day > mint締日 Then dtmMonth = dtmMonth.AddMonths(1)
            Dim intInYear As Integer = (dtmMonth.Month - If(mint期首 < 1, 1, mint期首) + 12) Mod 12
            Dim dtmYear As Date = dtmMonth.AddMonths(-intInYear)
            Dim dtmQuarter As Date = dtmMonth.AddMonths(-(intInYear Mod 3))
            mintStart月日付 = fnc締月開始(dtmMonth)
            mintEnd月日付 = fnc締月終了(dtmMonth)
            mintStart４半日付 = fnc締月開始(dtmQuarter)
            mintEnd４半日付 = fnc締月終了(dtmQuarter.AddMonths(2))
            mintStart年日付 = fnc締月開始(dtmYear)
            mintEnd年日付 = fnc締月終了(dtmYear.AddMonths(11))
            Return True
        End Function

        Private Function fnc月末締() As Boolean
            Return mint締日 <= 0 Or mint締日 > 28
        End Function

        Private Function fnc締月開始(ByVal dtmMonth As Date) As Integer
            If fnc月末締() Then Return fnc数値(dtmMonth)
            Return fnc数値(dtmMonth.AddMonths(-1).AddDays(mint締日))
        End Function

        Private Function fnc締月終了(ByVal dtmMonth As Date) As Integer
            If fnc月末締() Then Return fnc数値(dtmMonth.AddMonths(1).AddDays(-1))
            Return fnc数値(dtmMonth.AddDays(mint締日 - 1))
        End Function

        Private Function fnc日付(ByVal intDate As Integer) As Date
            Return New Date(intDate \ 10000, (intDate \ 100) Mod 100, intDate Mod 100)
        End Function

        Private Function fnc数値(ByVal dtmDate As Date) As Integer
            Return dtmDate.Year * 10000 + dtmDate.Month * 100 + dtmDate.Day
        End Function
    End Class

End Namespace
