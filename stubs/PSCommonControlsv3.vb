' Stand-in for the playout system's PSCommonControlsv3 library, which can't be had here: only the
' members that src/ calls, written from their callers.

Namespace PSCommonControlsv3

    ''' <summary>
    ''' A scheduled day and a time of day in seconds since midnight.
    ''' </summary>
    Public Structure sDate
        Public [Date] As Date
        Public Time As Single
    End Structure

    Public Class CDateTime

        Public Function GetDate(ByVal Day As Short, ByVal Month As Short, ByVal Year As Integer) As Date
            Return New Date(Year, Month, Day)
        End Function

    End Class

End Namespace
