Option Strict Off
Option Explicit On

''' <summary>
''' 営業日付管理：締日で区切った月と、期首月で始まる年度
''' </summary>
Public Class cls日付管理
    Public mint週開始 As Integer
    ''' <summary>期首月（1～12）</summary>
    Public mint期首 As Integer
    ''' <summary>締日（0・31 は月末締め）</summary>
    Public mint締日 As Integer
    ''' <summary>
    ''' yyyyMMdd integer that is the input to both functions.
    ''' </summary>
    Public mintStartDate As Integer
    Public mintEndDate As Integer
    ''' <summary>
    ''' Output of Fnc年月範囲取得 in yyyyMMdd form, as are the end date and the year start.
    ''' </summary>
    Public mintStart月日付 As Integer
    Public mintEnd月日付 As Integer
    Public mintStart年日付 As Integer

    ''' <summary>mintStartDate・mintEndDate が実在する日付で、開始 ≦ 終了なら True。</summary>
    Public Function Fnc日付範囲取得() As Boolean
        Dim dteS, dteE As Date
        ' Eight digits in yyyyMMdd form are required, and a nonexistent day such as a 30th in
        ' February fails the parse and returns False.
        If Not Date.TryParseExact(CStr(mintStartDate), "yyyyMMdd", Nothing, Globalization.DateTimeStyles.None, dteS) Then Return False
        If Not Date.TryParseExact(CStr(mintEndDate), "yyyyMMdd", Nothing, Globalization.DateTimeStyles.None, dteE) Then Return False
        Return dteS <= dteE
    End Function

    ''' <summary>
    ''' mintStartDate を含む締め月の初日・末日（mintStart月日付・mintEnd月日付）と、
    ''' その日を含む年度の初日（mintStart年日付）を求める。
    ''' </summary>
    Public Function Fnc年月範囲取得() As Boolean
        Dim dteD As Date
        If Not Date.TryParseExact(CStr(mintStartDate), "yyyyMMdd", Nothing, Globalization.DateTimeStyles.None, dteD) Then Return False
        '締め月（末日の年月）
        Dim dteMonth As New Date(dteD.Year, dteD.Month, 1)
        ' A day after the closing day belongs to the next month: with closing day 20, the 25th of
        ' March moves to April, so the range runs from March 21 to April 20.
        If dteD.Day > fnc締日(dteMonth) Then dteMonth = dteMonth.AddMonths(1)
        mintStart月日付 = CInt(Format(fnc月初日(dteMonth), "yyyyMMdd"))
        mintEnd月日付 = CInt(Format(New Date(dteMonth.Year, dteMonth.Month, fnc締日(dteMonth)), "yyyyMMdd"))
        '年度の初月
        Dim int期首 As Integer = If(mint期首 < 1 Or mint期首 > 12, 1, mint期首)
        Dim dteYear As New Date(dteMonth.Year, int期首, 1)
        ' With start month 4 and closing month February, April of the same year lies ahead, so the
        ' previous April is used. Its first day is the day after March's closing day, such as
        ' March 21 with closing day 20.
        If dteYear > dteMonth Then dteYear = dteYear.AddYears(-1)
        mintStart年日付 = CInt(Format(fnc月初日(dteYear), "yyyyMMdd"))
        Return True
    End Function

    '締め月（年月の１日）の締日
    Private Function fnc締日(ByVal dteMonth As Date) As Integer
        Dim intLast = Date.DaysInMonth(dteMonth.Year, dteMonth.Month)
        ' 0, negative values, or values reaching the month's length mean month-end: closing day 30
        ' gives February's last day.
        If mint締日 <= 0 Or mint締日 >= intLast Then Return intLast
        Return mint締日
    End Function

    '締め月（年月の１日）の初日：前月の締日の翌日
    Private Function fnc月初日(ByVal dteMonth As Date) As Date
        Dim dtePrev = dteMonth.AddMonths(-1)
        ' The day after the previous month's closing day; with month-end closing this is the 1st.
        Return New Date(dtePrev.Year, dtePrev.Month, fnc締日(dtePrev)).AddDays(1)
    End Function
End Class
