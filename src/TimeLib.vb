' Holds date helpers: an inclusive range test and two formatters that turn a Date into
' fixed-pattern year-month-day or year-month text, with hyphens as literal separators.
#Region "Time Lib Process"
Public Class TimeLib

    Public Function IsDateBetweenRange(ByVal DateFrom As Date, ByVal DateEnd As Date, ByVal TestDate As Date) As Boolean
        ' Both ends are inclusive, so a TestDate equal to DateFrom or to DateEnd returns True.
        If (DateFrom <= TestDate) AndAlso Not (TestDate > DateEnd) Then Return True
        Return False
    End Function

    ''' <summary>Return 2000-01-01</summary>
    ''' <param name="InputDate"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function Get_TimeFormat_yyyy_mm_dd(InputDate As Date) As String
        Return InputDate.ToString("yyyy-MM-dd")
    End Function

    ''' <summary> return 2000-01 </summary>
    ''' <param name="InputDate"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function Get_TimeFormat_yyyy_mm(InputDate As Date) As String
        Return InputDate.ToString("yyyy-MM")
    End Function

End Class
#End Region
