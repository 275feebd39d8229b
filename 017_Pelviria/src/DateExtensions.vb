Imports System.Runtime.CompilerServices

''' <summary>
''' The first and last moment of a day, for reports and exports that take a date range: a range
''' picked as two days runs from the start of the first to the end of the last.
''' </summary>
Public Module DateExtensions

    <Extension()>
    Public Function DayStart(ByVal value As Date) As Date
        Return value.Date
    End Function

    <Extension()>
    Public Function DayEnd(ByVal value As Date) As Date
        Return value.Date.AddDays(1).AddTicks(-1)
    End Function

End Module
