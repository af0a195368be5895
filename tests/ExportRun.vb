''' <summary>
''' Writes a profile and a log database for the playout-system stand-in into a new folder, then
''' runs the export as frmExport does and reads the session file back.
''' </summary>
Friend Class ExportRun
    Public ReadOnly Folder As String = Path.Combine(Path.GetTempPath(), "PrinoVikTest" & Guid.NewGuid.ToString("N"))
    Public Profile As String = "psLogPath=""."" SampleRate=""44100"" GeneralVolume=""80"" FadeFirePercent=""25"" SweptAudioVolume=""70"" DuckAudioVolume=""40"""
    Public Settings As String = "SongsColour=""30"" HDItemsColour=""200"" VoiceLinksColour=""60"" AdvertsColour=""240"" AudioNormalFade=""2"""
    Public Log As String = ""
    Public AddEmptyTracks As Boolean
    Public OutputFile As String
    Public Session As XDocument
    Public Completed As EventArgs
    Public ReadOnly Progress As New List(Of ExportProgressEventArgs)

    Public Function Run(Optional ByVal AuditionVersion As UShort = 3, Optional ByVal Hour As String = "2026121514", Optional ByVal DBName As String = "Log") As ExportReturnCode
        Directory.CreateDirectory(Folder)
        If Profile IsNot Nothing Then File.WriteAllText(Path.Combine(Folder, "profile.xml"), "<Profile " & Profile & " />")
        File.WriteAllText(Path.Combine(Folder, "Log.xml"), "<Log><Settings " & Settings & " />" & Log & "</Log>")
        If OutputFile Is Nothing Then OutputFile = Path.Combine(Folder, "session.xml")

        Dim clsExport As New CLogHourAuditionExport
        clsExport.OutputFilePath = OutputFile
        clsExport.AddEmptyTracks = AddEmptyTracks
        AddHandler clsExport.ExportProgress, Sub(sender, e) Progress.Add(e)
        AddHandler clsExport.ExportComplete, Sub(sender, e) Completed = e
        Run = clsExport.ExportAuditionXML(AuditionVersion, Path.Combine(Folder, "profile.xml"), DBName, Hour)
        If File.Exists(OutputFile) Then Session = XDocument.Load(OutputFile)
    End Function

    ''' <summary>
    ''' A cart of the given length in seconds, titled "Cart reference".
    ''' </summary>
    Public Shared Function Cart(ByVal Reference As Integer, ByVal Length As Double, Optional ByVal More As String = "") As String
        Return String.Format("<HDItem Reference=""{0}"" ItemTitle=""Cart {0}"" AudioFileName=""{0}.wav"" AudioFileType=""FormatWav"" AudioLength=""{1}"" TotalLength=""{1}"" {2} />", Reference, Length, More)
    End Function

    ''' <summary>
    ''' A log item of the hour 2026121514, titled "Item reference".
    ''' </summary>
    Public Shared Function Item(ByVal Reference As Integer, ByVal ItemType As String, Optional ByVal HDReference As Integer = 0, Optional ByVal More As String = "") As String
        Return String.Format("<LogItem ScheduledHour=""2026121514"" Reference=""{0}"" ItemType=""{1}"" HDReference=""{2}"" ItemTitle=""Item {0}"" {3} />", Reference, ItemType, HDReference, More)
    End Function

    ''' <summary>
    ''' The text of every element with this name, in file order.
    ''' </summary>
    Public Function Values(ByVal Name As String) As String()
        Return Session.Descendants(Name).Select(Function(e) e.Value).ToArray
    End Function

    ''' <summary>
    ''' The clips' track titles, without the master's.
    ''' </summary>
    Public Function Titles() As String()
        Return Values("szTitle").Skip(1).ToArray
    End Function

    ''' <summary>
    ''' A clip's own volume envelope as "sample:volume" pairs, in sample order.
    ''' </summary>
    Public Function Envelope(ByVal Clip As Integer) As String
        Dim xePoints = Session.Descendants("BlockEnvelopes_" & Clip).Descendants("Envelopes_0").Descendants("EnvelopePoint")
        Return String.Join(" ", xePoints.OrderBy(Function(p) CLng(p.Element("dwAt").Value)).Select(Function(p) p.Element("dwAt").Value & ":" & p.Element("value").Value))
    End Function
End Class
