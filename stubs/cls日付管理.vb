' Stand-in for the company's date manager (cls日付管理): checks a date range and works out the
' closing month that holds a date, from the fiscal start and the closing day.
Namespace cls日付管理

    Public Class cls日付管理
        Public mint週開始 As Integer
        Public mint期首 As Integer
        Public mint締日 As Integer
        Public mintStartDate As Integer
        Public mintEndDate As Integer
        Public mintStart月日付 As Integer
        Public mintEnd月日付 As Integer

        Private Shared Function FncDate(ByVal intDate As Integer, ByRef dtm As Date) As Boolean
            Return Date.TryParseExact(CStr(intDate), "yyyyMMdd", Nothing, Globalization.DateTimeStyles.None, dtm)
        End Function

        ''' <summary>mintStartDate・mintEndDate が実在する日付で、開始 &lt;= 終了 なら True。</summary>
        Public Function Fnc日付範囲取得() As Boolean
            Dim dtmS, dtmE As Date
            Return FncDate(mintStartDate, dtmS) AndAlso FncDate(mintEndDate, dtmE) AndAlso dtmS <= dtmE
        End Function

        ''' <summary>mintStartDate を含む締め月の初日・末日を mintStart月日付・mintEnd月日付 へ。</summary>
        Public Function Fnc年月範囲取得() As Boolean
            Dim dtm As Date
            If Not FncDate(mintStartDate, dtm) Then Return False
            Dim dtmS, dtmE As Date
            If mint締日 <= 0 OrElse mint締日 >= 31 Then
                dtmS = New Date(dtm.Year, dtm.Month, 1)
                dtmE = dtmS.AddMonths(1).AddDays(-1)
            Else
                Dim dtmMonth As Date = New Date(dtm.Year, dtm.Month, 1)
                If dtm.Day > FncSime(dtmMonth) Then dtmMonth = dtmMonth.AddMonths(1)
                Dim dtmPrev As Date = dtmMonth.AddMonths(-1)
                dtmS = New Date(dtmPrev.Year, dtmPrev.Month, FncSime(dtmPrev)).AddDays(1)
                dtmE = New Date(dtmMonth.Year, dtmMonth.Month, FncSime(dtmMonth))
            End If
            mintStart月日付 = CInt(Format(dtmS, "yyyyMMdd"))
            mintEnd月日付 = CInt(Format(dtmE, "yyyyMMdd"))
            Return True
        End Function

        Private Function FncSime(ByVal dtmMonth As Date) As Integer
            Return Math.Min(mint締日, Date.DaysInMonth(dtmMonth.Year, dtmMonth.Month))
        End Function
    End Class

End Namespace
