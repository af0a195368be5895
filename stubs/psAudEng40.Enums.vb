' Stand-in for the playout system's psAudEng40 library, which can't be had here: the enums whose
' members src/ names. The log database names their members as text or as numbers.

Namespace psAudEng40

    Public Enum enLogItemTypes As Integer
        LOGTYPE_UNKNOWN
        LOGTYPE_MUSIC
        LOGTYPE_CART
        LOGTYPE_VOICELINK
        LOGTYPE_HOOK
        LOGTYPE_SPOT
        LOGTYPE_AUTOGEN
        LOGTYPE_RESETTIME
        LOGTYPE_PLAYER
        PLAYLIST_PLAYER
        LOGTYPE_TEXTBLOCK
        LOGTYPE_INCOMINGFEED
        LOGTYPE_INCOMINGLIVEFEED
        LOGTYPE_SECCOMMENT
        LOGTYPE_LOGVARIABLE
        LOGTYPE_PHONELINE
        LOGTYPE_NEXTTIME
        LOGTYPE_NEXTVALIDATION
        LOGTYPE_PROGRAM
        LOGTYPE_EVENT
        LOGTYPE_HOTKEY
        LOGTYPE_VTSYNC
        LOGTYPE_DLM
        psLOGTYPE_ALTERNATIVEHDITEM
    End Enum

    ''' <summary>
    ''' An item without an Itemstatus is current; any other number marks it as not current.
    ''' </summary>
    Public Enum enLogItemStatus As Integer
        STATUS_CURRENTITEM = 0
    End Enum

    <Flags()>
    Public Enum enLogItemFlags As Integer
        LOGFLAG_DONT_FADE_OUT = 1
    End Enum

    ''' <summary>
    ''' A cart without an EndType has none of these.
    ''' </summary>
    Public Enum enItemEndType As Integer
        ITEM_FADE_QUICKFADE_1 = 1
        ITEM_FADE_QUICKFADE_10 = 10
    End Enum

    Public Enum enQSWEEPMODE As Integer
        QSWEEP_NONE
        QSWEEP_HOOK
        QSWEEPMODE_PLAYNEXT
    End Enum

    ''' <summary>
    ''' The stand-in reports a profile that can't be read with another, unnamed value.
    ''' </summary>
    Public Enum enPlaySysSettings As Integer
        psDoneOK = 0
    End Enum

    ''' <summary>
    ''' The export asks for every setting at once; the stand-in loads the whole profile whatever
    ''' flags it is given.
    ''' </summary>
    <Flags()>
    Public Enum enPlaySysSettingFlags As Integer
        psAllSettings = &HFFFF
    End Enum

    Public Enum enPlaySysLocationType As Integer
        psLogPath
        psDatabasePath
    End Enum

    Public Enum enLogApplicationMode As Integer
        psAuditionClient
    End Enum

    Public Enum enAudioLenSrc As Integer
        LogSrc
    End Enum

    Public Enum enInfoAvailable As Integer
        LogItemInfoString
    End Enum

    <Flags()>
    Public Enum enListItemType As Integer
        ListItemSpliced = 1
        ListItemSubHook = 2
        ListItemTemp = 4
    End Enum

End Namespace
