Imports Microsoft.Win32

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Runs a small export with tracing turned on by the /Debug switch, by the registry's DebugMode, or
''' by neither. It then looks for today's dated trace file under the run's folder. The registry key
''' and debug state are process-wide, so the assembly runs its tests one at a time.
''' </summary>
Public Class DebugTraceTests

    ''' <summary>
    ''' /Debug or the registry's DebugMode turns the trace on; DebugPath names its folder.
    ''' </summary>
    <Theory>
    <InlineData(True, Nothing, True)>
    <InlineData(False, 5, True)>
    <InlineData(False, 0, False)>
    Public Sub TraceIsWrittenToADatedFileWhenAsked(ByVal CommandLineDebug As Boolean, ByVal RegistryMode As Object, ByVal Expected As Boolean)
        Dim run As New ExportRun With {.Log = ExportRun.Cart(10, 10) & ExportRun.Item(1, "LOGTYPE_MUSIC", 10)}
        Dim strTraceFolder As String = Path.Combine(run.Folder, "trace")

        Using reg As RegistryKey = Registry.LocalMachine.CreateSubKey("SOFTWARE\PrinoVik")
            reg.SetValue("DebugPath", strTraceFolder)
            If RegistryMode IsNot Nothing Then reg.SetValue("DebugMode", RegistryMode)
        End Using
        Try
            ' The Finally deletes the registry key and calls InitDebug again with False, even when
            ' the export throws.
            ___PSDebug.InitDebug("Trace", CommandLineDebug)
            run.Run()
        Finally
            Registry.LocalMachine.DeleteSubKeyTree("SOFTWARE\PrinoVik")
            ___PSDebug.InitDebug("Trace", False)
        End Try

        ' Without MONO_IOMAP the folder's backslash stays in the file's name, one level up.
        Dim strFiles As String() = Directory.GetFiles(run.Folder, "*.Trace." & Now.ToString("yyyyMMdd") & ".log", SearchOption.AllDirectories)
        ' A DebugMode of zero without /Debug must leave no file. The other cases must each leave
        ' exactly one, holding the export's closing line.
        Assert.Equal(Expected, strFiles.Length = 1)
        If Expected Then Assert.Contains("Finish ExportAuditionXML3: return code OK", File.ReadAllText(strFiles(0)))
    End Sub

End Class
