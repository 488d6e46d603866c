Namespace cls共通
    ''' <summary>日付管理: 期間の確認と締日による月度の範囲</summary>
    Public Class mCls日付管理
        Public mint週開始 As Integer
        Public mint期首 As Integer
        Public mint締日 As Integer                 '0 は月末
        Public mintStartDate As Integer            'yyyymmdd
        Public mintEndDate As Integer
        Public mintStart月日付 As Integer          '開始日付の月度の初日
        Public mintEnd月日付 As Integer            '終了日付の月度の締め日

        Private Shared Function fnc日付Chk(ByVal intDate As Integer) As Boolean
            ' Pads to 8 digits, so a short or impossible value such as day 31 in a 30-day month
            ' returns False instead of throwing.
            Return Date.TryParseExact(Format(intDate, "00000000"), "yyyyMMdd", Globalization.CultureInfo.InvariantCulture, Globalization.DateTimeStyles.None, Nothing)
        End Function

        '***** 両日付が正しく 開始 <= 終了 か
        Public Function Fnc日付範囲取得() As Boolean
            Return fnc日付Chk(mintStartDate) AndAlso fnc日付Chk(mintEndDate) AndAlso mintStartDate <= mintEndDate
        End Function

        '月度の締め日 (締日 0 または月末を超えるときは月末)
        Private Function fnc締め日(ByVal intYear As Integer, ByVal intMonth As Integer) As Date
            ' Day 0 of the next month is the last day of intMonth. Closing day 20 gives day 20,
            ' while 0 or 31 in a 30-day month gives the month end.
            fnc締め日 = DateSerial(intYear, intMonth + 1, 0)
            If mint締日 > 0 And mint締日 < fnc締め日.Day Then fnc締め日 = DateSerial(intYear, intMonth, mint締日)
        End Function

        '***** 月度の範囲: 前月度の締め日の翌日 ～ 当月度の締め日
        Public Sub Fnc年月範囲取得()
            ' Month 1 minus 1 is 0, which DateSerial rolls back to December of the prior year.
            ' With closing day 20, a start in month 5 gives month 4 day 21, and an end in month 6
            ' gives month 6 day 20.
            mintStart月日付 = Format(fnc締め日(mintStartDate \ 10000, (mintStartDate \ 100) Mod 100 - 1).AddDays(1), "yyyyMMdd")
            mintEnd月日付 = Format(fnc締め日(mintEndDate \ 10000, (mintEndDate \ 100) Mod 100), "yyyyMMdd")
        End Sub
    End Class
End Namespace
