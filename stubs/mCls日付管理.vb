' Stand-in for the suite's date class cls共通.mCls日付管理: the week (from the week's first weekday)
' and the closing month (from the closing day) around the given dates, as yyyyMMdd integers.
Namespace cls共通

    Public Class mCls日付管理
        Public mint週開始 As Integer       '週開始曜日 1=日曜 … 7=土曜
        Public mint期首 As Integer
        Public mint締日 As Integer         '0=月末
        Public mintStartDate As Integer
        Public mintEndDate As Integer
        Public mintStart週日付 As Integer
        Public mintEnd週日付 As Integer
        Public mintStart月日付 As Integer
        Public mintEnd月日付 As Integer

        Public Function Fnc日付範囲取得() As Boolean
            Dim dtS As Date = fnc日付(mintStartDate)
            Dim dtE As Date = fnc日付(mintEndDate)
            dtS = dtS.AddDays(-((Weekday(dtS) - mint週開始 + 7) Mod 7))
            dtE = dtE.AddDays(6 - ((Weekday(dtE) - mint週開始 + 7) Mod 7))
            mintStart週日付 = CInt(Format(dtS, "yyyyMMdd"))
            mintEnd週日付 = CInt(Format(dtE, "yyyyMMdd"))
            Return True
        End Function

        Public Function Fnc年月範囲取得() As Boolean
            Dim dtS As Date = fnc日付(mintStartDate)
            Dim dtE As Date = fnc日付(mintEndDate)
            If dtS.Day > fnc締日(dtS.Year, dtS.Month) Then dtS = dtS.AddMonths(1)
            If dtE.Day > fnc締日(dtE.Year, dtE.Month) Then dtE = dtE.AddMonths(1)
            Dim dtPrev As Date = dtS.AddMonths(-1)
            mintStart月日付 = CInt(Format(New Date(dtPrev.Year, dtPrev.Month, fnc締日(dtPrev.Year, dtPrev.Month)).AddDays(1), "yyyyMMdd"))
            mintEnd月日付 = CInt(Format(New Date(dtE.Year, dtE.Month, fnc締日(dtE.Year, dtE.Month)), "yyyyMMdd"))
            Return True
        End Function

        Private Function fnc日付(intDate As Integer) As Date
            Return New Date(intDate \ 10000, (intDate \ 100) Mod 100, intDate Mod 100)
        End Function

        Private Function fnc締日(intYear As Integer, intMonth As Integer) As Integer
            Dim intLast As Integer = Date.DaysInMonth(intYear, intMonth)
            If mint締日 = 0 Or mint締日 > intLast Then Return intLast
            Return mint締日
        End Function
    End Class
End Namespace
