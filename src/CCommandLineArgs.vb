''' <summary>
''' Looks up slash-prefixed switches in the process command-line arguments, matching without regard
''' to case. Each lookup adds a leading "/" to the switch if it lacks one, and because the switch is
''' passed ByRef, the caller's variable is changed too. ContainsSwitch needs the whole argument to
''' match, while ContainsParameterisedSwitch and GetValue match a "/name=" prefix. GetValue takes
''' the text after the argument's first "=", removes one pair of enclosing quotes, and returns ""
''' when no argument matches; for example, for the argument /Log="a b", GetValue("log") returns a b.
''' ToString joins all arguments with single spaces.
''' </summary>
Public Class CCommandLineArgs
    Public Shared Function ContainsSwitch(ByRef Switch As String) As Boolean
        If Not (Switch.StartsWith("/")) Then Switch = "/" & Switch
        For Each strTemp As String In My.Application.CommandLineArgs
            If strTemp.ToUpper = Switch.ToUpper Then Return True
        Next
        Return False
    End Function

    Public Shared Function ContainsParameterisedSwitch(ByRef Switch As String) As Boolean
        If Not (Switch.StartsWith("/")) Then Switch = "/" & Switch
        For Each strTemp As String In My.Application.CommandLineArgs
            If strTemp.ToUpper.StartsWith(Switch.ToUpper & "=") Then Return True
        Next
        Return False
    End Function

    Public Shared Function ToString() As String
        Dim sbTemp As New System.Text.StringBuilder("")

        For Each strTemp As String In My.Application.CommandLineArgs
            sbTemp.Append(" ").Append(strTemp)
        Next
        If sbTemp.Length >= 1 Then
            Return sbTemp.ToString.Substring(1, sbTemp.Length - 1)
        Else
            Return ""
        End If
    End Function

    Public Shared Function GetValue(ByRef [Switch] As String, Optional ByRef RemoveDoubleQuotes As Boolean = True) As String
        If Not ([Switch].StartsWith("/")) Then [Switch] = "/" & [Switch]
        For Each strTemp As String In My.Application.CommandLineArgs
            If strTemp.ToUpper.StartsWith([Switch].ToUpper & "=") Then
                Dim strReturnVal As String = strTemp.Substring(strTemp.IndexOf("=") + 1)
                If RemoveDoubleQuotes AndAlso strReturnVal.StartsWith("""") AndAlso strReturnVal.EndsWith("""") Then
                    strReturnVal = strReturnVal.Substring(1, strReturnVal.Length - 2)
                End If
                Return strReturnVal
            End If
        Next
        Return ""
    End Function
End Class
