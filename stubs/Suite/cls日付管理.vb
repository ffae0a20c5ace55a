' Stand-in for the suite's date manager: the monthly period (by closing day) that holds a date,
' and the check of a date range. Dates are yyyymmdd integers.
Namespace cls日付管理
    Public Class mcls日付管理
        Public mint週開始 As Integer
        Public mint期首 As Integer
        Public mint締日 As Integer
        Public mintStartDate As Integer
        Public mintEndDate As Integer
        Public mintStart月日付 As Integer
        Public mintEnd月日付 As Integer

        Private Shared Function fnc日付(ByVal intDate As Integer) As Date
            Return New Date(intDate \ 10000, (intDate \ 100) Mod 100, intDate Mod 100)
        End Function

        Private Shared Function fnc整数(ByVal dt As Date) As Integer
            Return dt.Year * 10000 + dt.Month * 100 + dt.Day
        End Function

        '締日 (0 は月末) : 月末を越える締日はその月の末日
        Private Function fnc締め(ByVal dt As Date) As Date
            Dim intLast As Integer = Date.DaysInMonth(dt.Year, dt.Month)
            Dim intDay As Integer = If(mint締日 <= 0 OrElse mint締日 > intLast, intLast, mint締日)
            Return New Date(dt.Year, dt.Month, intDay)
        End Function

        ''' <summary>mintStartDate を含む月度 (前月締日の翌日 〜 当月締日) を求める</summary>
        Public Function Fnc年月範囲取得() As Boolean
            If Not Fnc日付範囲取得() Then Return False
            Dim dtStart As Date = fnc日付(mintStartDate)
            Dim dtEnd As Date = fnc締め(dtStart)
            If dtStart > dtEnd Then dtEnd = fnc締め(dtStart.AddMonths(1))
            mintStart月日付 = fnc整数(fnc締め(dtEnd.AddMonths(-1)).AddDays(1))
            mintEnd月日付 = fnc整数(dtEnd)
            Return True
        End Function

        '開始・終了日付の確認
        Public Function Fnc日付範囲取得() As Boolean
            Try
                Return fnc日付(mintStartDate) <= fnc日付(mintEndDate)
            Catch ex As ArgumentOutOfRangeException
                Return False
            End Try
        End Function
    End Class
End Namespace
