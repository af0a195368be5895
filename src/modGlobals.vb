' Shared helpers: a tolerance comparison, a connection-string filter, and a parser that turns a
' numeric scheduled-hour string into an sDate.
Option Explicit On
Option Strict On

Module modGlobals

    ''' <summary>
    ''' True when the two values differ by at most Range, inclusive, so Within(10, 13, 3) is True.
    ''' </summary>
    Public Function Within(ByRef Test1 As Integer, ByRef Test2 As Integer, ByRef Range As Integer) As Boolean
        Return Math.Abs(Test2 - Test1) <= Range
    End Function

    ''' <summary>
    ''' Keys are matched by prefix, ignoring case; each kept part gets a trailing semicolon, so
    ''' "A=1;" becomes "A=1;;".
    ''' </summary>
    Public Function ADONETConnStrFromADOConnStr(ByRef ADOConnStr As String, Optional ByRef IncludeProvider As Boolean = False, Optional ByRef IncludeIntegratedSecurity As Boolean = False, Optional ByRef IncludeDatabaseCompatibility As Boolean = False) As String
        Dim arConnStrParts() As String = ADOConnStr.Split(";"c)
        Dim resConnStr As String = ""
        Dim ConnStrPart As String

        For Each ConnStrPart In arConnStrParts
            If ConnStrPart.ToUpper.StartsWith("PROVIDER=") Then
                If IncludeProvider Then resConnStr &= ConnStrPart & ";"
            ElseIf ConnStrPart.ToUpper.StartsWith("INTEGRATEDSECURITY=") Then
                If IncludeIntegratedSecurity Then resConnStr &= ConnStrPart & ";"
            ElseIf ConnStrPart.ToUpper.StartsWith("DATABASECOMPATIBILITY=") Then
                If IncludeDatabaseCompatibility Then resConnStr &= ConnStrPart & ";"
            Else
                resConnStr &= ConnStrPart & ";"
            End If
        Next

        Return resConnStr
    End Function

    Function GetSDFromScheduledHour(ByRef ScheduledHour As String) As PSCommonControlsv3.sDate
        Dim dt As New PSCommonControlsv3.CDateTime
        Dim dr As PSCommonControlsv3.sDate
        Dim hr As Long

        ' Drops the last two digits; of what remains, the last two, the two before and the leading
        ' digits go to GetDate in that order.
        hr = (CLng(ScheduledHour) \ 100)
        dr.Date = dt.GetDate(CShort(hr Mod 100), CShort((hr Mod 10000) \ 100), CInt(hr \ 10000))
        ' The last two digits become seconds past midnight, so 14 gives 50400.
        dr.Time = CSng(((CDbl(ScheduledHour) Mod 100) * 3600))
        Return dr
    End Function

End Module
