' Stand-in for the suite's date-management class: business months and years from 期首 (the first
' month of the business year) and 締日 (the closing day; 0, or 31 and above, is the month's end).
' All dates are yyyyMMdd integers.
Namespace cls共通
    Public Class mCls日付管理
        Public mint週開始 As Integer
        Public mint期首 As Integer
        Public mint締日 As Integer
        Public mintStartDate As Integer
        Public mintEndDate As Integer
        Public mint通算月数 As Integer
        Public mintStart年日付 As Integer
        Public mintStart月日付 As Integer
        Public mintEnd月日付 As Integer

        Private Shared Function fncDate(ByVal intDate As Integer) As Date
            Return New Date(intDate \ 10000, (intDate \ 100) Mod 100, intDate Mod 100)
        End Function

        Private Shared Function fncInt(ByVal dtm As Date) As Integer
            Return CInt(dtm.ToString("yyyyMMdd"))
        End Function

        ''' <summary>The closing date of the calendar month that starts at dtmMonth.</summary>
        Private Function fnc締め(ByVal dtmMonth As Date) As Date
            Dim intLast As Integer = Date.DaysInMonth(dtmMonth.Year, dtmMonth.Month)
            If mint締日 <= 0 OrElse mint締日 >= intLast Then Return New Date(dtmMonth.Year, dtmMonth.Month, intLast)
            Return New Date(dtmMonth.Year, dtmMonth.Month, mint締日)
        End Function

        ''' <summary>The first day of the calendar month whose closing date ends the business month holding dtm.</summary>
        Private Function fnc月(ByVal dtm As Date) As Date
            Dim dtmMonth As New Date(dtm.Year, dtm.Month, 1)
            If dtm > fnc締め(dtmMonth) Then dtmMonth = dtmMonth.AddMonths(1)
            Return dtmMonth
        End Function

        ''' <summary>The first day of the business month that closes in dtmMonth's calendar month.</summary>
        Private Function fnc月初(ByVal dtmMonth As Date) As Date
            Return fnc締め(dtmMonth.AddMonths(-1)).AddDays(1)
        End Function

        ''' <summary>Sets mint通算月数, the months from mintStartDate's month to mintEndDate's month.</summary>
        Public Function Fnc日付範囲取得() As Boolean
            Dim dtmS As Date = fnc月(fncDate(mintStartDate))
            Dim dtmE As Date = fnc月(fncDate(mintEndDate))
            mint通算月数 = (dtmE.Year - dtmS.Year) * 12 + dtmE.Month - dtmS.Month
            Return True
        End Function

        ''' <summary>Sets the first and last day of mintStartDate's month and the first day of its business year.</summary>
        Public Function Fnc年月範囲取得() As Boolean
            Dim dtmMonth As Date = fnc月(fncDate(mintStartDate))
            mintStart月日付 = fncInt(fnc月初(dtmMonth))
            mintEnd月日付 = fncInt(fnc締め(dtmMonth))
            Dim int期首 As Integer = If(mint期首 >= 1 AndAlso mint期首 <= 12, mint期首, 1)
            Dim dtmYear As New Date(dtmMonth.Year, int期首, 1)
            If dtmYear > dtmMonth Then dtmYear = dtmYear.AddYears(-1)
            mintStart年日付 = fncInt(fnc月初(dtmYear))
            Return True
        End Function
    End Class
End Namespace
