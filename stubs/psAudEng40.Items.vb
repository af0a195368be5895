' Stand-in for the playout system's psAudEng40 library, which can't be had here: the log items and
' carts of a log database, each read from the attributes of its element, named as its members are.
' A member with an index, such as ArtistName(2), reads the attribute ArtistName2.

Imports System.Globalization
Imports System.Xml
Imports System.Xml.Linq

Namespace psAudEng40

    Public Class cLogItems

        Friend ReadOnly Items As New List(Of cLogItem)

        Public ReadOnly Property Count As Integer
            Get
                Return Items.Count
            End Get
        End Property

        ''' <summary>
        ''' 1-based, in log order.
        ''' </summary>
        Public ReadOnly Property LogItem(ByVal Index As Short) As cLogItem
            Get
                Return Items(Index - 1)
            End Get
        End Property

        Public Sub ClearItems()
            Items.Clear()
        End Sub

    End Class

    Public Class cLogItem

        Private ReadOnly mData As XElement

        Friend ReadOnly Property ScheduledHour As String
        Public ReadOnly Property Reference As Integer
        Public ReadOnly Property ItemType As enLogItemTypes
        Public ReadOnly Property Itemstatus As enLogItemStatus
        Public ReadOnly Property HDReference As String
        Public ReadOnly Property HDItem As cHDItem
        Public ReadOnly Property ItemTitle As String
        Public ReadOnly Property ExtroOverride As Double
        Public ReadOnly Property HasAutoFade As Boolean
        Public ReadOnly Property AutoFadeStart As Double
        Public ReadOnly Property AutoFadeLength As Double
        Public ReadOnly Property HasEarlyFade As Boolean
        Public ReadOnly Property EarlyFadeStart As Double
        Public ReadOnly Property EarlyFadeLength As Double
        Public ReadOnly Property HasFadeIn As Boolean
        Public ReadOnly Property FadeInStart As Double
        Public ReadOnly Property FadeInLength As Double
        Public ReadOnly Property HasVolumeDuck As Boolean
        Public ReadOnly Property VolumeDuckStart As Double
        Public ReadOnly Property VolumeDuckEnd As Double
        Public ReadOnly Property ItemFlags As enLogItemFlags

        ''' <summary>
        ''' HDItem is the log's cart with the item's HDReference, Nothing when there is none.
        ''' </summary>
        Friend Sub New(ByVal Data As XElement, ByVal Cart As cHDItem)
            mData = Data
            HDItem = Cart
            ScheduledHour = Text(Data, "ScheduledHour")
            Reference = CInt(Number(Data, "Reference"))
            ItemType = EnumValue(Of enLogItemTypes)(Data, "ItemType")
            Itemstatus = EnumValue(Of enLogItemStatus)(Data, "Itemstatus")
            HDReference = Text(Data, "HDReference")
            ItemTitle = Text(Data, "ItemTitle")
            ExtroOverride = Number(Data, "ExtroOverride")
            HasAutoFade = Flag(Data, "HasAutoFade")
            AutoFadeStart = Number(Data, "AutoFadeStart")
            AutoFadeLength = Number(Data, "AutoFadeLength")
            HasEarlyFade = Flag(Data, "HasEarlyFade")
            EarlyFadeStart = Number(Data, "EarlyFadeStart")
            EarlyFadeLength = Number(Data, "EarlyFadeLength")
            HasFadeIn = Flag(Data, "HasFadeIn")
            FadeInStart = Number(Data, "FadeInStart")
            FadeInLength = Number(Data, "FadeInLength")
            HasVolumeDuck = Flag(Data, "HasVolumeDuck")
            VolumeDuckStart = Number(Data, "VolumeDuckStart")
            VolumeDuckEnd = Number(Data, "VolumeDuckEnd")
            ItemFlags = EnumValue(Of enLogItemFlags)(Data, "ItemFlags")
        End Sub

        Public ReadOnly Property ArtistName(ByVal Index As Integer) As String
            Get
                Return Text(mData, "ArtistName" & Index)
            End Get
        End Property

        Public ReadOnly Property Information(ByVal Index As Integer) As Integer
            Get
                Return CInt(Number(mData, "Information" & Index))
            End Get
        End Property

        Public ReadOnly Property InformationString(ByVal Index As Integer) As String
            Get
                Return Text(mData, "InformationString" & Index)
            End Get
        End Property

    End Class

    ''' <summary>
    ''' A cart. Lengths and positions are in seconds, the hook's in milliseconds.
    ''' </summary>
    Public Class cHDItem

        Private ReadOnly mData As XElement

        Public ReadOnly Property Reference As String
        Public ReadOnly Property ItemTitle As String
        Public ReadOnly Property AudioFileName As String
        Public ReadOnly Property AudioFileType As psMultimedia.enFormatType
        Public ReadOnly Property AudioFormat As cAudioFormat
        Public ReadOnly Property IntroStart As Double
        Public ReadOnly Property IntroLength As Double
        Public ReadOnly Property IntroEnd As Double
        Public ReadOnly Property EndType As enItemEndType
        Public ReadOnly Property TotalLength As Double

        Friend Sub New(ByVal Data As XElement)
            mData = Data
            Reference = Text(Data, "Reference")
            ItemTitle = Text(Data, "ItemTitle")
            AudioFileName = Text(Data, "AudioFileName")
            AudioFileType = EnumValue(Of psMultimedia.enFormatType)(Data, "AudioFileType")
            AudioFormat = New cAudioFormat(Data)
            IntroStart = Number(Data, "IntroStart")
            IntroLength = Number(Data, "IntroLength")
            IntroEnd = Number(Data, "IntroEnd")
            EndType = EnumValue(Of enItemEndType)(Data, "EndType")
            TotalLength = Number(Data, "TotalLength")
        End Sub

        Public ReadOnly Property ArtistName(ByVal Index As Integer) As String
            Get
                Return Text(mData, "ArtistName" & Index)
            End Get
        End Property

        Public ReadOnly Property AudioLength(Optional ByVal Source As enAudioLenSrc = enAudioLenSrc.LogSrc) As Double
            Get
                Return Number(mData, "AudioLength")
            End Get
        End Property

        Public ReadOnly Property Extro(Optional ByVal Source As enAudioLenSrc = enAudioLenSrc.LogSrc) As Double
            Get
                Return Number(mData, "Extro")
            End Get
        End Property

        Public ReadOnly Property HookStartMS(Optional ByVal Source As enAudioLenSrc = enAudioLenSrc.LogSrc) As Double
            Get
                Return Number(mData, "HookStartMS")
            End Get
        End Property

        Public ReadOnly Property HookEndMS(Optional ByVal Source As enAudioLenSrc = enAudioLenSrc.LogSrc) As Double
            Get
                Return Number(mData, "HookEndMS")
            End Get
        End Property

    End Class

    ''' <summary>
    ''' A list of carts, each with its place in an auto-hook.
    ''' </summary>
    Public Class cHDItems

        Private ReadOnly mItems As New List(Of tyHDListItem)

        Public ReadOnly Property Count As Integer
            Get
                Return mItems.Count
            End Get
        End Property

        ''' <summary>
        ''' 1-based.
        ''' </summary>
        Public ReadOnly Property HDListItem(ByVal Index As Integer) As tyHDListItem
            Get
                Return mItems(Index - 1)
            End Get
        End Property

        ''' <summary>
        ''' A cart that is Nothing is not added.
        ''' </summary>
        Friend Sub Add(ByVal ItemType As enListItemType, ByVal Cart As cHDItem)
            If Cart Is Nothing Then Exit Sub
            mItems.Add(New tyHDListItem With {.ItemType = ItemType, .HDItem = Cart})
        End Sub

    End Class

    Public Structure tyHDListItem
        Public ItemType As enListItemType
        Public HDItem As cHDItem
    End Structure

    ''' <summary>
    ''' Reads the attributes of the stand-in's XML files. An absent attribute reads as empty, zero,
    ''' False or the enum's zero value.
    ''' </summary>
    Friend Module StandInData

        Friend Function Text(ByVal Data As XElement, ByVal Name As String) As String
            If Data Is Nothing OrElse Data.Attribute(Name) Is Nothing Then Return ""
            Return Data.Attribute(Name).Value
        End Function

        Friend Function Number(ByVal Data As XElement, ByVal Name As String) As Double
            Dim strValue As String = Text(Data, Name)
            If strValue = "" Then Return 0
            Return Double.Parse(strValue, CultureInfo.InvariantCulture)
        End Function

        Friend Function Flag(ByVal Data As XElement, ByVal Name As String) As Boolean
            Dim strValue As String = Text(Data, Name)
            Return strValue <> "" AndAlso XmlConvert.ToBoolean(strValue)
        End Function

        ''' <summary>
        ''' A member's name or its number.
        ''' </summary>
        Friend Function EnumValue(Of T)(ByVal Data As XElement, ByVal Name As String) As T
            Dim strValue As String = Text(Data, Name)
            If strValue = "" Then Return Nothing
            Return CType([Enum].Parse(GetType(T), strValue), T)
        End Function

    End Module

End Namespace
