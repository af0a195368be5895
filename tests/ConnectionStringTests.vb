''' <summary>
''' Checks that converting an ADO connection string always keeps Data Source, adds the provider,
''' integrated-security and compatibility parts only when their own flags are set, and ends each
''' kept part with a semicolon, even though the input does not.
''' </summary>
Public Class ConnectionStringTests

    <Theory>
    <InlineData(False, False, False, "Data Source=server;")>
    <InlineData(True, False, False, "Provider=SQLOLEDB;Data Source=server;")>
    <InlineData(False, True, False, "IntegratedSecurity=SSPI;Data Source=server;")>
    <InlineData(False, False, True, "DatabaseCompatibility=1;Data Source=server;")>
    Public Sub EachFlagDecidesItsOwnPart(ByVal IncludeProvider As Boolean, ByVal IncludeIntegratedSecurity As Boolean, ByVal IncludeDatabaseCompatibility As Boolean, ByVal Expected As String)
        Assert.Equal(Expected, ADONETConnStrFromADOConnStr("Provider=SQLOLEDB;IntegratedSecurity=SSPI;DatabaseCompatibility=1;Data Source=server", IncludeProvider, IncludeIntegratedSecurity, IncludeDatabaseCompatibility))
    End Sub

End Class
