' Exports one scheduled hour of a playout log as a session XML file. ExportAuditionXML is the
' entry point: it checks the requested version, runs ExportAuditionXML3 for version 3, and raises
' ExportComplete with the result. ExportAuditionXML3 sets things up in a fixed order: playout
' interfaces, audio settings, playout profile, Initialise, sample rate, log, user settings, then
' the hour's items. After that it validates the items, builds the layout into mSessionItems,
' populates the XML and writes the file. The playout objects live in shared fields. Every failure
' jumps to FuncEnd, which clears the items and closes the log.
Option Strict On
Option Explicit On

Imports psAudEng40
Imports psMultimedia
Imports PSCommonControlsv3
Imports System.Xml.Linq
Imports System.IO

Partial Public Class CLogHourAuditionExport

    ''' <summary>
    ''' Stored as Long, so the TrackColour getter narrows it with CInt before returning it.
    ''' </summary>
    Public Const DEFAULT_TRACK_COLOUR As Long = 102
    Public Const MIN_TRACK_HEIGHT As Integer = 26
    Public Const MAX_TRACK_HEIGHT As Integer = 180

    '//constants
    Public Const MAX_LOG_ITEMS As Integer = 999

    '//members
    Private mStartHour As Date
    ''' <summary>
    ''' The export deletes this path and then writes it, so it must be set before ExportAuditionXML
    ''' is called. No check is made that it is valid.
    ''' </summary>
    Private mstrOutputFilePath As String
    ''' <summary>
    ''' Keyed by item type and filled by ReadUserSettings through the default TrackColour property.
    ''' </summary>
    Private mTrackColours As Dictionary(Of LogItemTypes, Integer)
    Private mAddEmptyTracks As Boolean
    Private mTrackHeight As Integer
    ''' <summary>
    ''' Created once in the constructor. After CreateAudioLayout runs, an empty queue makes the
    ''' export return NoSessionItems.
    ''' </summary>
    Private mSessionItems As Queue(Of LogItemInfo)
    ''' <summary>
    ''' The sample rate in hertz, read from the audio interface's format after the playout system
    ''' has been initialised.
    ''' </summary>
    Private mSessionHertz As Integer

    ''' <summary>
    ''' mclsLogGeneral and mclsLogAudio are two interface views of the same cMyriad40 instance
    ''' created in ExportAuditionXML3.
    ''' </summary>
    Private mclsLog As IPlaySysLog
    Private mclsLogGeneral As IPlaySysGeneral
    Private mclsLogAudio As IPlaySysAudio
    Private mclsLogItems As cLogItems
    Private mclsAudioSettings As cAudioSettings

    Private mRunningPos As Long

    ''' <summary>
    ''' Set from the log's AudioNormalFade setting in ReadUserSettings.
    ''' </summary>
    Private miAudioNormalFade As Integer
    Private miForceFadeLastItem As Integer
    ''' <summary>
    ''' Set from GeneralVolume only when the audio interface exists. Otherwise it keeps its earlier
    ''' value, which is 0 on first use.
    ''' </summary>
    Private mfNormalVolume As Single

    Private m_QITotalSamples As Long
    Private m_NumberOfBlocks As Long

    ''' <summary>
    ''' Filled with fixed version strings each time ExportAuditionXML3 runs.
    ''' </summary>
    Private m_VersionInfo As VersionDescriptor

    ''' <summary>
    ''' Progress is reported as stage 1 of 5 while setting up, with percentages 10, 20, 30, 40, 50,
    ''' 75 and 100. It is then reported as stage 5 of 5 while saving, going from 0 to 100.
    ''' </summary>
    Public Event ExportProgress As ExportProgressEventHandler
    Public Event ExportComplete As ExportCompleteEventHandler

    ''' <summary>
    ''' Both collections are created here, so TrackColour can be read or set before any export runs.
    ''' </summary>
    Public Sub New()
        mSessionItems = New Queue(Of LogItemInfo)
        mTrackColours = New Dictionary(Of LogItemTypes, Integer)
    End Sub

    ''' <summary>
    ''' The track colour (iHue) of an item type. A type that has no colour reads
    ''' DEFAULT_TRACK_COLOUR.
    ''' </summary>
    Default Public Property TrackColour(ByVal ItemType As LogItemTypes) As Integer
        Get
            ' For example, once Me(litSong) = 5 has been set, the getter returns 5 for that type,
            ' while an unset type returns 102.
            If mTrackColours.ContainsKey(ItemType) Then Return mTrackColours(ItemType)
            Return CInt(DEFAULT_TRACK_COLOUR)
        End Get
        Set(ByVal value As Integer)
            ' Assignment adds a new key or replaces an existing one, so the last value set for a
            ' type wins.
            mTrackColours(ItemType) = value
        End Set
    End Property

    Public Property OutputFilePath As String
        Get
            Return mstrOutputFilePath
        End Get
        Set(ByVal value As String)
            mstrOutputFilePath = value
        End Set
    End Property

    Public Property AddEmptyTracks As Boolean
        Get
            Return mAddEmptyTracks
        End Get
        Set(ByVal value As Boolean)
            mAddEmptyTracks = value
        End Set
    End Property

    ''' <summary>
    ''' Only version 3 is handled. On the unsupported path, ExportComplete carries plain EventArgs
    ''' instead of ExportCompleteEventArgs, so handlers must not assume the derived type.
    ''' </summary>
    Public Function ExportAuditionXML(ByRef AuditionVersion As UShort,
                                        ByRef sProfile As String,
                                        ByRef DBName As String,
                                        ByRef sHour As String) As ExportReturnCode

        'PURPOSE: Export Audition3Session xml

        Dim m As String

        m = "Start ExportAuditionXML"
        PSDebug.Append(m, DebugMode.Normal, DebugIndent.None)

        Select Case AuditionVersion
            Case 3

                ' The result is assigned to the function name so that the log message and the
                ' ExportComplete event below can read it back.
                ExportAuditionXML = ExportAuditionXML3(sProfile, DBName, sHour)

            Case Else

                m = "Finish ExportAuditionXML - unsupported Audition version"
                PSDebug.Append(m, DebugMode.Normal, DebugIndent.None)
                RaiseEvent ExportComplete(Me, New EventArgs)

                Return ExportReturnCode.UnsupportedAuditionVersion

        End Select

        m = "Finish ExportAuditionXML : " & ExportAuditionXML.ToString
        PSDebug.Append(m, DebugMode.Normal, DebugIndent.None)

        RaiseEvent ExportComplete(Me, New ExportCompleteEventArgs(ExportAuditionXML))

    End Function


    ''' <summary>
    ''' Each set-up step depends on the one before it. Any failure sets a return code and jumps to
    ''' FuncEnd, so the log cleanup always runs. Only a successful file write returns OK.
    ''' </summary>
    Private Function ExportAuditionXML3(ByRef sProfile As String, ByRef DBName As String, ByRef sHour As String) As ExportReturnCode

        Dim objMyriad As cMyriad40
        Dim iError As Integer
        Dim sLocation As String
        Dim sConnection As String
        Dim retCode As ExportReturnCode
        Dim hourSD As sDate
        Dim xmlToExport As XElement
        Dim xmlString As String

        ' An empty namespace gives the root element the unqualified name AuditionSession.
        Dim ns As XNamespace = ""
        Dim auditionSession As XName = ns.GetName("AuditionSession")

        Dim m As String

        m = "Start ExportAuditionXML3"
        PSDebug.Append(m, DebugMode.Normal, DebugIndent.Indent)

        objMyriad = New cMyriad40
        m_VersionInfo.Version = "3."
        m_VersionInfo.Build = "7283."
        m_VersionInfo.VersionStringInfo = "Audition 3.0 [7283.0]"

        Try
            m = "Creating Myriad4"
            PSDebug.Append(m, DebugMode.Normal, DebugIndent.None)

            ' The Try covers only the interface cast. The cMyriad40 object itself is constructed
            ' above it, outside the Try.
            mclsLogGeneral = CType(objMyriad, IPlaySysGeneral)

        Catch ex As Exception

            m = "Create Myriad4 failed:" & ex.Message
            PSDebug.Append(m, DebugMode.Normal, DebugIndent.None)

            ExportAuditionXML3 = ExportReturnCode.PlayoutSystemError

            GoTo FuncEnd

        End Try

        RaiseEvent ExportProgress(Me, New ExportProgressEventArgs(1, 5, "Initialising Myriad", 10))

        m = "Creating Audio Settings"
        PSDebug.Append(m, DebugMode.Normal, DebugIndent.None)

        Try
            mclsAudioSettings = New cAudioSettings

        Catch ex As Exception

            m = "Create Audio Settings failed:" & ex.Message
            PSDebug.Append(m, DebugMode.Normal, DebugIndent.None)

            ExportAuditionXML3 = ExportReturnCode.PlayoutSystemError

            GoTo FuncEnd

        End Try

        m = "Loading Audio Settings Profile"
        PSDebug.Append(m, DebugMode.Normal, DebugIndent.None)

        Try
            mclsAudioSettings.LoadProfile(sProfile, 0, 12)

        Catch ex As Exception

            m = "Load Audio Settings Profile failed:" & ex.Message
            PSDebug.Append(m, DebugMode.Normal, DebugIndent.None)

            ExportAuditionXML3 = ExportReturnCode.PlayoutSystemError

            GoTo FuncEnd

        End Try

        m = "Loading Playout System Profile"
        PSDebug.Append(m, DebugMode.Normal, DebugIndent.None)

        ' The same profile name is used for the playout system. Any result other than psDoneOK is
        ' treated as PlayoutSystemError.
        If mclsLogGeneral.LoadProfile(sProfile, CType(65535, enPlaySysSettingFlags), False, True) <> enPlaySysSettings.psDoneOK Then

            m = "Load Playout System Profile failed"
            PSDebug.Append(m, DebugMode.Normal, DebugIndent.None)

            ExportAuditionXML3 = ExportReturnCode.PlayoutSystemError

            GoTo FuncEnd

        End If

        ' The audio settings are attached before Initialise, so they are in place when the playout
        ' system starts.
        mclsLogGeneral.Audio.AudioSettings = mclsAudioSettings

        RaiseEvent ExportProgress(Me, New ExportProgressEventArgs(1, 5, "Initialising Myriad", 20))

        m = "Initialising Playout System"
        PSDebug.Append(m, DebugMode.Normal, DebugIndent.None)

        ' Pass Nothing for IPlaySysDatabase - this will force the Initialise
        ' function to use a default one.
        If mclsLogGeneral.Initialise(Nothing, CType(65535, enPlaySysSettingFlags)) = False Then

            m = "Initialise Playout System Failed"
            PSDebug.Append(m, DebugMode.Normal, DebugIndent.None)

            ExportAuditionXML3 = ExportReturnCode.PlayoutSystemError

            GoTo FuncEnd

        End If

        RaiseEvent ExportProgress(Me, New ExportProgressEventArgs(1, 5, "Initialising Myriad", 30))

        Try
            ' This is the second interface view of objMyriad. Its AudioSettings supply the sample
            ' rate read below.
            mclsLogAudio = CType(objMyriad, IPlaySysAudio)

        Catch ex As Exception
            ExportAuditionXML3 = ExportReturnCode.PlayoutSystemError
            GoTo FuncEnd
        End Try

        m = "Getting sample rate"
        PSDebug.Append(m, DebugMode.Normal, DebugIndent.None)

        ' For example, a format at 44100 Hz sets mSessionHertz to 44100.
        mSessionHertz = CInt(mclsLogAudio.AudioSettings.AudioFormat.SampleRate)

        m = "Sample rate:" & CStr(mSessionHertz)
        PSDebug.Append(m, DebugMode.Normal, DebugIndent.None)

        ' Get a new log from the playout system
        ' Log objects should never be instantiated directly.
        Try

            m = "Getting New Log"
            PSDebug.Append(m, DebugMode.Normal, DebugIndent.None)

            mclsLog = mclsLogGeneral.GetNewLog

        Catch ex As Exception

            m = "Get New Log failed:" & ex.Message
            PSDebug.Append(m, DebugMode.Normal, DebugIndent.None)

            ExportAuditionXML3 = ExportReturnCode.PlayoutSystemError

            GoTo FuncEnd

        End Try

        RaiseEvent ExportProgress(Me, New ExportProgressEventArgs(1, 5, "Initialising Myriad", 40))

        m = "Opening Log"
        PSDebug.Append(m, DebugMode.Normal, DebugIndent.None)

        ' Build the connection string based on the database location.
        If String.IsNullOrEmpty(mclsLogGeneral.FileLocation(enPlaySysLocationType.psDatabasePath)) = True Then
            iError = mclsLog.OpenLog(mclsLogGeneral.FileLocation(enPlaySysLocationType.psLogPath), "", DBName, enLogApplicationMode.psAuditionClient)
        Else

            sLocation = mclsLogGeneral.FileLocation(enPlaySysLocationType.psLogPath)

            sConnection = ADONETConnStrFromADOConnStr(mclsLogGeneral.FileLocation(enPlaySysLocationType.psDatabasePath), False, False, False)

            m = "DBLocation:" & sLocation & ",DBConnect:" & sConnection & ",DBName:" & DBName
            PSDebug.Append(m, DebugMode.Normal, DebugIndent.None)

            iError = mclsLog.OpenLog(sLocation, sConnection, DBName, enLogApplicationMode.psAuditionClient)

        End If

        ' Any non-zero error from OpenLog is reported as DatabaseError and nothing is read from
        ' the log.
        If iError <> 0 Then

            m = "Open Log failed: error " & iError
            PSDebug.Append(m, DebugMode.Normal, DebugIndent.None)

            ExportAuditionXML3 = ExportReturnCode.DatabaseError

            GoTo FuncEnd

        End If

        m = "Open Log succeeded"
        PSDebug.Append(m, DebugMode.Normal, DebugIndent.None)

        ' ReadUserSettings reads mclsLog.Settings and returns early if the log is Nothing, so it
        ' must follow a successful GetNewLog and OpenLog.
        ReadUserSettings()
        hourSD = GetSDFromScheduledHour(sHour)

        RaiseEvent ExportProgress(Me, New ExportProgressEventArgs(1, 5, "Initialising Myriad", 50))

        m = "Retrieving Log Items from database"
        PSDebug.Append(m, DebugMode.Normal, DebugIndent.None)

        ' This reads every item between the first and last references of the requested hour. The
        ' limit is MAX_LOG_ITEMS + 1, which is 1000, narrowed to Short.
        mclsLogItems = mclsLog.GetLogItems(mclsLog.GetHourFirstReferenceBySD(hourSD), mclsLog.GetHourLastReferenceBySD(hourSD), True, CShort(MAX_LOG_ITEMS + 1))

        ' A Nothing collection and an empty one are treated alike and reported as NoLogItems.
        If mclsLogItems Is Nothing OrElse mclsLogItems.Count = 0 Then

            m = "No Log items found"
            PSDebug.Append(m, DebugMode.Normal, DebugIndent.None)

            ExportAuditionXML3 = ExportReturnCode.NoLogItems

            GoTo FuncEnd

        End If

        RaiseEvent ExportProgress(Me, New ExportProgressEventArgs(1, 5, "Initialising Myriad", 75))

        ' Only InvalidAudioFormat stops the export. Any other return code lets it continue.
        retCode = PreValidateLogItems()

        If retCode = ExportReturnCode.InvalidAudioFormat Then
            ExportAuditionXML3 = retCode
            GoTo FuncEnd
        End If

        RaiseEvent ExportProgress(Me, New ExportProgressEventArgs(1, 5, "Initialising Myriad", 100))

        ' CreateAudioLayout reads mclsLogItems, and its result is judged by whether mSessionItems
        ' has entries afterwards.
        CreateAudioLayout(mclsLogItems)

        If mSessionItems.Count = 0 Then

            m = "No session items"
            PSDebug.Append(m, DebugMode.Normal, DebugIndent.None)

            ' FuncEnd calls ClearItems and CloseLog again after this, each inside a Try.
            mclsLogItems.ClearItems()
            mclsLog.CloseLog()

            ExportAuditionXML3 = ExportReturnCode.NoSessionItems

            GoTo FuncEnd

        End If

        ' Adding an empty string gives the element text content. It then serialises with separate
        ' start and end tags even if PopulateAuditionSession adds nothing.
        xmlToExport = New XElement(name:=auditionSession)
        xmlToExport.Add("")

        PopulateAuditionSession(xmlToExport, mclsLogItems)

        ' XElement.ToString writes no XML declaration, so the declaration is prepended to the text
        ' by hand.
        xmlString = "<?xml version=""1.0"" encoding=""UTF-8"" ?>"

        RaiseEvent ExportProgress(Me, New ExportProgressEventArgs(5, 5, "Saving file", 0))

        Try
            m = "Pre-Deleting output file"
            PSDebug.Append(m, DebugMode.Normal, DebugIndent.None)

            ' A failure here, for example when the file does not exist yet, is only logged.
            ' WriteAllText replaces the file anyway.
            My.Computer.FileSystem.DeleteFile(mstrOutputFilePath)

        Catch ex As Exception
            m = "Pre-Delete output file failed:" & ex.Message
            PSDebug.Append(m, DebugMode.Normal, DebugIndent.None)
        End Try

        Try
            m = "Creating output file"
            PSDebug.Append(m, DebugMode.Normal, DebugIndent.None)

            ' Encoding.UTF8 writes a byte order mark before the text, which matches the UTF-8
            ' encoding named in the declaration.
            File.WriteAllText(path:=mstrOutputFilePath, contents:=xmlString & Environment.NewLine & xmlToExport.ToString, encoding:=System.Text.Encoding.UTF8)
            ExportAuditionXML3 = ExportReturnCode.OK

        Catch ex As Exception
            m = "Failed to write to output file:" & ex.Message
            PSDebug.Append(m, DebugMode.Normal, DebugIndent.None)
            ExportAuditionXML3 = ExportReturnCode.IOError
        End Try

        ' This progress event is raised whether or not the write succeeded. The return code tells
        ' the two apart.
        RaiseEvent ExportProgress(Me, New ExportProgressEventArgs(5, 5, "Saving file", 100))

' Every early failure lands here. At those points mclsLogItems or mclsLog may still be Nothing,
' which is why each cleanup call sits in its own Try. Errors from ClearItems are discarded without
' logging.
FuncEnd:

        ' Close the log object. This will automatically close the database connection
        ' New items cannot be imported to a log once this method has been called.
        ' You should close the log when it is no longer required.

        Try

            m = "Clearing log items from Log obj"
            PSDebug.Append(m, DebugMode.Normal, DebugIndent.None)

            mclsLogItems.ClearItems()

        Catch ex As Exception

        End Try

        Try

            m = "Closing Log"
            PSDebug.Append(m, DebugMode.Normal, DebugIndent.None)

            mclsLog.CloseLog()

        Catch ex As Exception

            m = "Close Log failed:" & ex.Message
            PSDebug.Append(m, DebugMode.Normal, DebugIndent.None)

        End Try

        ' The Outdent pairs with the Indent at the start of the method, keeping the debug log
        ' nesting balanced.
        m = "Finish ExportAuditionXML3: return code " & ExportAuditionXML3.ToString
        PSDebug.Append(m, DebugMode.Normal, DebugIndent.Outdent)

    End Function

    ''' <summary>
    ''' Copies item colours, volume and fade settings from the open log's settings into this
    ''' object's fields before the layout is built.
    ''' </summary>
    Private Sub ReadUserSettings()

        Dim m As String

        m = "Start ReadUserSettings"
        PSDebug.Append(m, DebugMode.Normal, DebugIndent.Indent)

        If mclsLog Is Nothing Then

            m = "Finish ReadUserSettings: Log is nothing"
            PSDebug.Append(m, DebugMode.Normal, DebugIndent.Outdent)

            Exit Sub

        End If

        m = "Getting item colours"
        PSDebug.Append(m, DebugMode.Normal, DebugIndent.None)

        With mclsLog.Settings

            ' Database item type colours:
            '#define LOGITEMTYPE_SONG			1
            '#define LOGITEMTYPE_HDITEM		2
            '#define LOGITEMTYPE_VOICELINK	3
            '#define LOGITEMTYPE_GROUPITEM	5
            '#define LOGITEMTYPE_PLAYLIST		6
            '#define LOGITEMTYPE_BROADCASTMODULE	7
            '#define LOGITEMTYPE_COMMAND		8
            '#define LOGITEMTYPE_TOPANDTAIL	9
            '#define LOGITEMTYPE_JINGLEMATRIX	10
            '#define LOGITEMTYPE_TEMPLATE		11
            ' #define LOGITEMTYPE_SMS			12 

            ' Audition colours:
            'Audio Types (Bg colour):
            'Component Traffic Music Schedule Volume PostCode Remote Sync
            ' #    C0C0C0 FF9933  FF9933  FF9933   FF9933 C0C0C0  FF00FF  C000C0
            '(TrafficLink: #FFBB55 - Carbon Pink)
            'Voice Links (Bg Colour):
            'Live: FFFF00 Pre-Record: 00FF00 / D8D800
            'Show Instructions (Bg colour):
            'Instructions            00FF00
            '(Link: Bright Yellow)
            '(Advert Plug: Bright Blue)

            Me(LogItemTypes.litSong) = .SongsColour
            ' Links use the HD item colour. Item types that are never assigned here read
            ' DEFAULT_TRACK_COLOUR through TrackColour.
            Me(LogItemTypes.litHDItem) = .HDItemsColour
            Me(LogItemTypes.litLink) = .HDItemsColour
            Me(LogItemTypes.litVoiceLink) = .VoiceLinksColour
            Me(LogItemTypes.litAdvert) = .AdvertsColour

        End With

        m = "Getting fades etc."
        PSDebug.Append(m, DebugMode.Normal, DebugIndent.None)

        If mclsLogAudio Is Nothing = False Then mfNormalVolume = mclsLogAudio.AudioSettings.GeneralVolume
        ' The fade value is narrowed with CInt. This line needs mclsLog to be set, which the early
        ' exit above guarantees.
        miAudioNormalFade = CInt(mclsLog.Settings.AudioNormalFade)

        m = "Finish ReadUserSettings"
        PSDebug.Append(m, DebugMode.Normal, DebugIndent.Outdent)

    End Sub

    ''' <summary>
    ''' Checks every item rather than stopping at the first bad one, so each invalid item is logged.
    ''' It returns InvalidAudioFormat if any item failed, and OK otherwise.
    ''' </summary>
    Private Function PreValidateLogItems() As ExportReturnCode

        Dim iPos As Integer
        Dim strError As String

        Dim m As String

        m = "Start PreValidateLogItems"
        PSDebug.Append(m, DebugMode.Normal, DebugIndent.Indent)

        PreValidateLogItems = ExportReturnCode.OK

        ' The log items are indexed from 1 to Count, with each index narrowed to Short.
        For iPos = 1 To mclsLogItems.Count

            ' Items without an HDItem have no audio file type and are skipped.
            If Not mclsLogItems.LogItem(CShort(iPos)).HDItem Is Nothing Then

                ' Searches the format type bitfield in the log items and checks for
                ' invalid metadata.

                'Property AudioFileType As psMultimedia.enFormatType
                'Member of psAudEng40.cHDItem

                'psUnknown           = 0
                '    psALX               = 1
                '    psPCMWavePsuedo     = 2
                '    psMS_Audio          = 4
                '    psMS_Wave           = 8
                '    psAC3               = &H10
                '    psMIDI              = &H20
                '    psOpenAudio         = &H40
                '    psDownMix           = &H80
                '    psStereo            = &H100
                '    psMultiChannel      = &H200
                '    psFileStream        = &H400	
                '    psFilePartial		 = &H1000	' stream that plays from local file and after X seconds switches to online stream
                '    psDTS               = &H2000	
                '     psInvalidFormat   = &H8000 

                Select Case mclsLogItems.LogItem(CShort(iPos)).HDItem.AudioFileType

                    ' Select Case compares whole values, so only exactly -1, psALX or psMIDI are
                    ' rejected. A combined value such as psMIDI with psStereo (&H120) falls
                    ' through to Case Else.
                    Case CType(-1, enFormatType), enFormatType.psALX, enFormatType.psMIDI

                        strError = "Item " & mclsLogItems.LogItem(CShort(iPos)).HDItem.Reference & " has an invalid audio format (" & mclsLogItems.LogItem(CShort(iPos)).HDItem.AudioFormat.Serialisation & ")"
                        PSDebug.Append(strError, DebugMode.Normal, DebugIndent.None)
                        PreValidateLogItems = ExportReturnCode.InvalidAudioFormat

                    ' Every other format value is accepted without change.
                    Case Else

                End Select

            End If

        Next iPos

        m = "Finish PreValidateLogItems"
        PSDebug.Append(m, DebugMode.Normal, DebugIndent.Outdent)

    End Function

End Class
