''' <summary>
''' Runs the export that the command-line switches describe, showing each stage and the result.
''' </summary>
Public Class frmExport

    Private WithEvents mExport As CLogHourAuditionExport

    Private Sub frmExport_Shown(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Shown
        Dim strVersion As String = CCommandLineArgs.GetValue("AuditionVersion")
        Dim iAuditionVersion As UShort = 3

        ___PSDebug.InitDebug("Export", CCommandLineArgs.ContainsSwitch("Debug"))

        ' A version that isn't a number counts as version 0, which the export doesn't support.
        If strVersion <> "" AndAlso Not UShort.TryParse(strVersion, iAuditionVersion) Then iAuditionVersion = 0

        mExport = New CLogHourAuditionExport
        mExport.OutputFilePath = CCommandLineArgs.GetValue("OutputFile")
        mExport.AddEmptyTracks = CCommandLineArgs.ContainsSwitch("AddEmptyTracks")

        ' The unsupported-version path raises ExportComplete without a return code, so the
        ' returned code is shown as well.
        ShowResult(mExport.ExportAuditionXML(iAuditionVersion, CCommandLineArgs.GetValue("Profile"), CCommandLineArgs.GetValue("Database"), CCommandLineArgs.GetValue("Hour")))
    End Sub

    Private Sub mExport_ExportProgress(ByVal sender As Object, ByVal e As ExportProgressEventArgs) Handles mExport.ExportProgress
        lblStatus.Text = String.Format("Stage {0} of {1}: {2} ({3}%)", e.Stage, e.Stages, e.Description, CInt(e.Percent))
        pbProgress.Value = CInt(e.Percent)
        Me.Refresh()
    End Sub

    Private Sub mExport_ExportComplete(ByVal sender As Object, ByVal e As EventArgs) Handles mExport.ExportComplete
        If TypeOf e Is ExportCompleteEventArgs Then ShowResult(CType(e, ExportCompleteEventArgs).ReturnCode)
    End Sub

    Private Sub ShowResult(ByVal ReturnCode As ExportReturnCode)
        lblStatus.Text = "Export finished: " & ReturnCode.ToString
    End Sub

End Class
