''' <summary>Date checks, conversions and formats for the programs' date fields.</summary>
Public Class NSDDate
    Implements IDisposable

    Public Enum NSD_DayStyle
        ''' <summary>A day past the month's end becomes its last day.</summary>
        Style_LastDay
    End Enum

    ''' <summary>True when the text is a date.</summary>
    Public Function IsDateData(ByVal StrVal_Data As String) As Boolean
        Dim DateVal As Date
        Return Not String.IsNullOrEmpty(StrVal_Data) AndAlso Date.TryParse(StrVal_Data, DateVal)
    End Function

    ''' <summary>The date in the text (Nothing's date when it is none).</summary>
    Public Function GetDateTime(ByVal StrVal_Data As String) As Date
        Dim DateVal As Date
        Date.TryParse(StrVal_Data, DateVal)
        Return DateVal
    End Function

    ''' <summary>The date of a year, month and day; with Style_LastDay a day past the month's end gives its last day.</summary>
    Public Function GetDateTime(ByVal IntVal_Year As Integer, ByVal IntVal_Month As Integer, ByVal IntVal_Day As Integer, ByVal IntVal_Style As NSD_DayStyle) As Date
        Return New Date(IntVal_Year, IntVal_Month, Math.Min(IntVal_Day, Date.DaysInMonth(IntVal_Year, IntVal_Month)))
    End Function

    Public Function GetYear(ByVal DateVal As Date) As Integer
        Return DateVal.Year
    End Function

    ''' <summary>True for a date that was never set (Nothing).</summary>
    Public Function IsDateNothing(ByVal DateVal As Date) As Boolean
        Return DateVal = Nothing
    End Function

    ''' <summary>The date in a .NET format ("yyyy/MM/dd").</summary>
    Public Function DateFormat(ByVal DateVal As Date, ByVal StrVal_Format As String) As String
        Return DateVal.ToString(StrVal_Format, Globalization.CultureInfo.InvariantCulture)
    End Function

    ''' <summary>
    ''' The date in a format that may use NN for minutes and SS for seconds ("HH:NN:SS"). With
    ''' BlnVal_NothingEmpty a date never set gives "" (an open end of a search range).
    ''' </summary>
    Public Function GetDay_DateFormat(ByVal StrVal_Format As String, ByVal DateVal As Date, Optional ByVal BlnVal_NothingEmpty As Boolean = False) As String
        If BlnVal_NothingEmpty AndAlso IsDateNothing(DateVal) Then Return ""
        Return DateFormat(DateVal, StrVal_Format.Replace("NN", "mm").Replace("SS", "ss"))
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
    End Sub

    ''' <summary>Date comparisons.</summary>
    Public Class NSDDateCheck
        Inherits NSDDate

        ''' <summary>True when both dates fall on the same day (the time is ignored).</summary>
        Public Function DateEqual_YMD(ByVal DateVal_1 As Date, ByVal DateVal_2 As Date) As Boolean
            Return DateVal_1.Date = DateVal_2.Date
        End Function
    End Class

    Public Class NSDDateDiff
        ''' <summary>Microsoft.VisualBasic.DateDiff: the number of intervals from DateVal_1 to DateVal_2.</summary>
        Public Function DateDiff(ByVal IntVal_Interval As DateInterval, ByVal DateVal_1 As Date, ByVal DateVal_2 As Date, _
                                 ByVal IntVal_DayOfWeek As FirstDayOfWeek, ByVal IntVal_WeekOfYear As FirstWeekOfYear) As Long
            Return Microsoft.VisualBasic.DateDiff(IntVal_Interval, DateVal_1, DateVal_2, IntVal_DayOfWeek, IntVal_WeekOfYear)
        End Function
    End Class

End Class
