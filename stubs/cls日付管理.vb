' Stand-in for the company's shared component cls日付管理 (date ranges); not the original.
Imports System.Globalization

Namespace cls日付管理
    Public Class mcls日付管理
        Public mint週開始 As Integer
        Public mint期首 As Integer
        Public mint締日 As Integer
        Public mintStartDate As Integer
        Public mintEndDate As Integer
        Public mintStart月日付 As Integer
        Public mintEnd月日付 As Integer

        ' True when mintStartDate and mintEndDate are dates (yyyymmdd) and start <= end.
        Public Function Fnc日付範囲取得() As Boolean
            Dim datFrom, datTo As Date
            Return fnc日付(mintStartDate, datFrom) AndAlso fnc日付(mintEndDate, datTo) AndAlso datFrom <= datTo
        End Function

        ' mintStart月日付 = first day of the closing month holding mintStartDate,
        ' mintEnd月日付 = last day of the closing month holding mintEndDate.
        Public Function Fnc年月範囲取得() As Boolean
            Dim datFrom, datTo As Date
            If Not (fnc日付(mintStartDate, datFrom) AndAlso fnc日付(mintEndDate, datTo)) Then Return False
            mintStart月日付 = fnc締月(datFrom, False)
            mintEnd月日付 = fnc締月(datTo, True)
            Return True
        End Function

        Private Function fnc日付(ByVal intYmd As Integer, ByRef datD As Date) As Boolean
            Return Date.TryParseExact(CStr(intYmd), "yyyyMMdd", CultureInfo.InvariantCulture, DateTimeStyles.None, datD)
        End Function

        ' Closing date in the month of datD (closing day 31 or more, or unset: the month's last day).
        Private Function fnc締日(ByVal datD As Date) As Date
            Dim intDay As Integer = Date.DaysInMonth(datD.Year, datD.Month)
            If mint締日 >= 1 AndAlso mint締日 < intDay Then intDay = mint締日
            Return New Date(datD.Year, datD.Month, intDay)
        End Function

        ' Last (blnEnd) or first day, as yyyymmdd, of the closing month that holds datD.
        Private Function fnc締月(ByVal datD As Date, ByVal blnEnd As Boolean) As Integer
            Dim datR As Date = fnc締日(datD)
            If datD > datR Then datR = fnc締日(datD.AddMonths(1))
            If Not blnEnd Then datR = fnc締日(datR.AddMonths(-1)).AddDays(1)
            Return CInt(datR.ToString("yyyyMMdd", CultureInfo.InvariantCulture))
        End Function
    End Class
End Namespace
