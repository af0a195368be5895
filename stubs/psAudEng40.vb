' Stand-in for the playout system's psAudEng40 library, which can't be had here: only the members
' that src/ calls, written from their callers. A profile is an XML file whose root holds the file
' locations and the audio settings as attributes; a log database is the XML file DBName.xml in the
' profile's log folder (see the README).

Imports System.IO
Imports System.Xml.Linq

Namespace psAudEng40

    Public Interface IPlaySysGeneral
        Function LoadProfile(ByVal ProfileName As String, ByVal Flags As enPlaySysSettingFlags, ByVal Reserved1 As Boolean, ByVal Reserved2 As Boolean) As enPlaySysSettings
        ReadOnly Property Audio As IPlaySysAudio
        Function Initialise(ByVal Database As Object, ByVal Flags As enPlaySysSettingFlags) As Boolean
        Function GetNewLog() As IPlaySysLog
        Function FileLocation(ByVal LocationType As enPlaySysLocationType) As String
    End Interface

    Public Interface IPlaySysAudio
        Property AudioSettings As cAudioSettings
        Function GetHDItem(ByVal Reference As String, ByVal InfoAvailable As enInfoAvailable, ByVal Reserved As Boolean) As cHDItem
        Function CreateAutoHookList(ByVal Hooks As cHDItems, ByVal Information1 As Integer, ByVal InCart As String, ByVal SeparatorCart As String, ByVal OutCart As String, ByVal Information2 As Integer, ByVal Reference As Integer) As cHDItems
    End Interface

    Public Interface IPlaySysLog
        Function OpenLog(ByVal Location As String, ByVal Connection As String, ByVal DBName As String, ByVal Mode As enLogApplicationMode) As Integer
        ReadOnly Property Settings As cLogSettings
        Function GetHourFirstReferenceBySD(ByVal Hour As PSCommonControlsv3.sDate) As Integer
        Function GetHourLastReferenceBySD(ByVal Hour As PSCommonControlsv3.sDate) As Integer
        Function GetLogItems(ByVal FirstReference As Integer, ByVal LastReference As Integer, ByVal Reserved As Boolean, ByVal MaxItems As Short) As cLogItems
        Function GetLogItemsWithHooks(ByVal Reference As Integer, ByVal Reserved As Boolean, ByVal StopAtNextHook As Boolean, ByVal Count As Integer) As cHDItems
        Sub CloseLog()
    End Interface

    Public Class cMyriad40
        Implements IPlaySysGeneral, IPlaySysAudio

        Private mProfile As XElement
        Private mProfileFolder As String
        Private mLog As cLog

        Public Property AudioSettings As cAudioSettings Implements IPlaySysAudio.AudioSettings

        ''' <summary>
        ''' ProfileName is the path of the profile file.
        ''' </summary>
        Public Function LoadProfile(ByVal ProfileName As String, ByVal Flags As enPlaySysSettingFlags, ByVal Reserved1 As Boolean, ByVal Reserved2 As Boolean) As enPlaySysSettings Implements IPlaySysGeneral.LoadProfile
            Try
                mProfile = XElement.Load(ProfileName)
                mProfileFolder = Path.GetDirectoryName(Path.GetFullPath(ProfileName))
                Return enPlaySysSettings.psDoneOK
            Catch ex As Exception
                mProfile = Nothing
                Return CType(1, enPlaySysSettings)
            End Try
        End Function

        Public ReadOnly Property Audio As IPlaySysAudio Implements IPlaySysGeneral.Audio
            Get
                Return Me
            End Get
        End Property

        Public Function Initialise(ByVal Database As Object, ByVal Flags As enPlaySysSettingFlags) As Boolean Implements IPlaySysGeneral.Initialise
            Return mProfile IsNot Nothing
        End Function

        Public Function GetNewLog() As IPlaySysLog Implements IPlaySysGeneral.GetNewLog
            mLog = New cLog
            Return mLog
        End Function

        ''' <summary>
        ''' A relative log folder is taken from the profile's own folder.
        ''' </summary>
        Public Function FileLocation(ByVal LocationType As enPlaySysLocationType) As String Implements IPlaySysGeneral.FileLocation
            Dim strValue As String = Text(mProfile, LocationType.ToString)
            If LocationType = enPlaySysLocationType.psLogPath Then Return Path.Combine(mProfileFolder, strValue)
            Return strValue
        End Function

        Public Function GetHDItem(ByVal Reference As String, ByVal InfoAvailable As enInfoAvailable, ByVal Reserved As Boolean) As cHDItem Implements IPlaySysAudio.GetHDItem
            If mLog Is Nothing Then Return Nothing
            Return mLog.FindCart(Reference)
        End Function

        ''' <summary>
        ''' The in cart, the hooks with the separator cart between each two, then the out cart. A
        ''' cart that the log doesn't hold is left out.
        ''' </summary>
        Public Function CreateAutoHookList(ByVal Hooks As cHDItems, ByVal Information1 As Integer, ByVal InCart As String, ByVal SeparatorCart As String, ByVal OutCart As String, ByVal Information2 As Integer, ByVal Reference As Integer) As cHDItems Implements IPlaySysAudio.CreateAutoHookList
            Dim lstResult As New cHDItems
            lstResult.Add(enListItemType.ListItemSpliced, GetHDItem(InCart, enInfoAvailable.LogItemInfoString, False))
            For i As Integer = 1 To Hooks.Count
                If i > 1 Then lstResult.Add(enListItemType.ListItemTemp, GetHDItem(SeparatorCart, enInfoAvailable.LogItemInfoString, False))
                lstResult.Add(enListItemType.ListItemSubHook, Hooks.HDListItem(i).HDItem)
            Next
            lstResult.Add(enListItemType.ListItemSpliced, GetHDItem(OutCart, enInfoAvailable.LogItemInfoString, False))
            Return lstResult
        End Function

    End Class

    ''' <summary>
    ''' One opened log database: its settings, its carts and its items in log order.
    ''' </summary>
    Friend Class cLog
        Implements IPlaySysLog

        Private mItems As New List(Of cLogItem)
        Private mCarts As New Dictionary(Of String, cHDItem)

        Public ReadOnly Property Settings As cLogSettings Implements IPlaySysLog.Settings

        ''' <summary>
        ''' Opens DBName.xml in Location. Connection, when given, is only the profile's database
        ''' connection string. A file that can't be read returns its exception's nonzero HResult.
        ''' </summary>
        Public Function OpenLog(ByVal Location As String, ByVal Connection As String, ByVal DBName As String, ByVal Mode As enLogApplicationMode) As Integer Implements IPlaySysLog.OpenLog
            Try
                Dim xeLog As XElement = XElement.Load(Path.Combine(Location, DBName & ".xml"))
                For Each xeCart As XElement In xeLog.Elements("HDItem")
                    mCarts(Text(xeCart, "Reference")) = New cHDItem(xeCart)
                Next
                For Each xeItem As XElement In xeLog.Elements("LogItem")
                    mItems.Add(New cLogItem(xeItem, FindCart(Text(xeItem, "HDReference"))))
                Next
                _Settings = New cLogSettings(xeLog.Element("Settings"))
                Return 0
            Catch ex As Exception
                Return ex.HResult
            End Try
        End Function

        Friend Function FindCart(ByVal Reference As String) As cHDItem
            Dim clsCart As cHDItem = Nothing
            mCarts.TryGetValue(Reference, clsCart)
            Return clsCart
        End Function

        ''' <summary>
        ''' The items scheduled in the hour that the date and its seconds since midnight name.
        ''' </summary>
        Private Function HourItems(ByVal Hour As PSCommonControlsv3.sDate) As List(Of cLogItem)
            Dim strHour As String = Hour.Date.ToString("yyyyMMdd") & Fix(Hour.Time / 3600).ToString("00")
            Return mItems.FindAll(Function(item) item.ScheduledHour = strHour)
        End Function

        Public Function GetHourFirstReferenceBySD(ByVal Hour As PSCommonControlsv3.sDate) As Integer Implements IPlaySysLog.GetHourFirstReferenceBySD
            Dim lstHour As List(Of cLogItem) = HourItems(Hour)
            If lstHour.Count = 0 Then Return 0
            Return lstHour(0).Reference
        End Function

        Public Function GetHourLastReferenceBySD(ByVal Hour As PSCommonControlsv3.sDate) As Integer Implements IPlaySysLog.GetHourLastReferenceBySD
            Dim lstHour As List(Of cLogItem) = HourItems(Hour)
            If lstHour.Count = 0 Then Return 0
            Return lstHour(lstHour.Count - 1).Reference
        End Function

        ''' <summary>
        ''' The items from the first reference to the last in log order, at most MaxItems of them.
        ''' </summary>
        Public Function GetLogItems(ByVal FirstReference As Integer, ByVal LastReference As Integer, ByVal Reserved As Boolean, ByVal MaxItems As Short) As cLogItems Implements IPlaySysLog.GetLogItems
            Dim clsItems As New cLogItems
            Dim iFirst As Integer = mItems.FindIndex(Function(item) item.Reference = FirstReference)
            Dim iLast As Integer = mItems.FindIndex(Function(item) item.Reference = LastReference)
            If iFirst < 0 Then Return clsItems
            For i As Integer = iFirst To Math.Min(iLast, iFirst + MaxItems - 1)
                clsItems.Items.Add(mItems(i))
            Next
            Return clsItems
        End Function

        ''' <summary>
        ''' The carts with a hook of the songs that follow the item in the log, at most Count of
        ''' them, stopping at the next auto-hook item when StopAtNextHook is set.
        ''' </summary>
        Public Function GetLogItemsWithHooks(ByVal Reference As Integer, ByVal Reserved As Boolean, ByVal StopAtNextHook As Boolean, ByVal Count As Integer) As cHDItems Implements IPlaySysLog.GetLogItemsWithHooks
            Dim clsHooks As New cHDItems
            Dim iStart As Integer = mItems.FindIndex(Function(item) item.Reference = Reference)
            If iStart < 0 Then Return clsHooks
            For i As Integer = iStart + 1 To mItems.Count - 1
                If clsHooks.Count >= Count Then Exit For
                With mItems(i)
                    If StopAtNextHook AndAlso .ItemType = enLogItemTypes.LOGTYPE_AUTOGEN Then Exit For
                    If .ItemType = enLogItemTypes.LOGTYPE_MUSIC AndAlso .HDItem IsNot Nothing Then
                        If .HDItem.HookEndMS > .HDItem.HookStartMS Then clsHooks.Add(enListItemType.ListItemSubHook, .HDItem)
                    End If
                End With
            Next
            Return clsHooks
        End Function

        Public Sub CloseLog() Implements IPlaySysLog.CloseLog
            mItems.Clear()
            mCarts.Clear()
        End Sub

    End Class

    ''' <summary>
    ''' The audio settings of a profile file, read from its root's attributes.
    ''' </summary>
    Public Class cAudioSettings

        Public Property AudioFormat As cAudioFormat
        Public Property GeneralVolume As Single
        Public Property FadeFirePercent As Single
        Public Property SweptAudioVolume As Single
        Public Property DuckAudioVolume As Single
        Public Property UsePlayerDucking As Boolean

        ''' <summary>
        ''' Throws when the profile can't be read. The two numbers don't change what is read.
        ''' </summary>
        Public Sub LoadProfile(ByVal ProfileName As String, ByVal Reserved1 As Integer, ByVal Reserved2 As Integer)
            Dim xeProfile As XElement = XElement.Load(ProfileName)
            AudioFormat = New cAudioFormat(xeProfile)
            GeneralVolume = CSng(Number(xeProfile, "GeneralVolume"))
            FadeFirePercent = CSng(Number(xeProfile, "FadeFirePercent"))
            SweptAudioVolume = CSng(Number(xeProfile, "SweptAudioVolume"))
            DuckAudioVolume = CSng(Number(xeProfile, "DuckAudioVolume"))
            UsePlayerDucking = Flag(xeProfile, "UsePlayerDucking")
        End Sub

    End Class

    Public Class cAudioFormat

        Public ReadOnly Property SampleRate As Integer
        Public ReadOnly Property Serialisation As String

        Friend Sub New(ByVal Data As XElement)
            SampleRate = CInt(Number(Data, "SampleRate"))
            Serialisation = Text(Data, "Serialisation")
        End Sub

    End Class

    ''' <summary>
    ''' The Settings element of a log database.
    ''' </summary>
    Public Class cLogSettings

        Public ReadOnly Property SongsColour As Integer
        Public ReadOnly Property HDItemsColour As Integer
        Public ReadOnly Property VoiceLinksColour As Integer
        Public ReadOnly Property AdvertsColour As Integer
        Public ReadOnly Property AudioNormalFade As Double
        Public ReadOnly Property SweeperMode As enQSWEEPMODE
        Public ReadOnly Property PlayAdvertsLoud As Boolean
        Public ReadOnly Property AllowFadeItemsPreVoiceLinks As Boolean
        Public ReadOnly Property HookStopAtNextHook As Boolean

        Friend Sub New(ByVal Data As XElement)
            SongsColour = CInt(Number(Data, "SongsColour"))
            HDItemsColour = CInt(Number(Data, "HDItemsColour"))
            VoiceLinksColour = CInt(Number(Data, "VoiceLinksColour"))
            AdvertsColour = CInt(Number(Data, "AdvertsColour"))
            AudioNormalFade = Number(Data, "AudioNormalFade")
            SweeperMode = EnumValue(Of enQSWEEPMODE)(Data, "SweeperMode")
            PlayAdvertsLoud = Flag(Data, "PlayAdvertsLoud")
            AllowFadeItemsPreVoiceLinks = Flag(Data, "AllowFadeItemsPreVoiceLinks")
            HookStopAtNextHook = Flag(Data, "HookStopAtNextHook")
        End Sub

    End Class

End Namespace
