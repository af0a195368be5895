' Turns one log item's hooks into timed entries on the session queue, and builds the fixed XML
' sections of the exported session. InsertAutoHook turns each sub-hook, separator or spliced audio
' item into a LogItemInfo whose frame values are seconds multiplied by mSessionHertz. It stamps
' each entry with the shared mRunningPos and then advances that position by the entry's played
' length, so calls must come in playback order. Each GetNode_ function returns one standalone
' XElement built from constants plus the session's sample rate, block count, total sample count or
' version fields; none attaches itself to a parent. GetTrackTitle and GetAudioFileFormat are small
' string formatters.
Imports psAudEng40
Imports System.Xml.Linq
Imports System.Text

Partial Public Class CLogHourAuditionExport

    '*** *********** *** 
    '*** * RUNNING * ***
    '*** *POSITIONS* ***
    '*** *********** *** 

#Region "Insert Auto Hook Functions"
    ''' <summary>
    ''' Appends the audio for one log item to mSessionItems. With no hooks found it queues the
    ''' parent item's own audio; otherwise it expands the hooks into a list and queues the sub-hook,
    ''' separator and spliced entries in list order. Every queued entry starts at the current
    ''' mRunningPos and moves it forward by EndFrame minus StartFrame, so the next entry begins
    ''' exactly where this one stops. List items of any other kind are skipped without moving the
    ''' position.
    ''' </summary>
    Private Sub InsertAutoHook(ByRef logItem As cLogItem)

        ' Reset for each list item and set when the item matched one of the three handled kinds,
        ' sub-hooks and spliced items included; only then is the entry queued and the position
        ' advanced.
        Dim fHasSeparator As Boolean

        Dim hookCollection As cHDItems
        ' HookStopAtNextHook and Information(3) are passed straight through, so how far the hook
        ' search runs is decided by the log object, not here.
        hookCollection = mclsLog.GetLogItemsWithHooks(logItem.Reference, False, mclsLog.Settings.HookStopAtNextHook, _
                                                      logItem.Information(3))

        Dim hookItem As tyHDListItem

        ' A Nothing result and an empty collection are handled the same way.
        If hookCollection Is Nothing OrElse hookCollection.Count = 0 Then
            'If there are no hook items
            ' just insert the parent
            Dim tmpAudioFile As cHDItem
            ' If this lookup by InformationString(4) returns Nothing, the log item adds nothing to
            ' the session and mRunningPos is left unchanged.
            tmpAudioFile = mclsLogAudio.GetHDItem(logItem.InformationString(4), enInfoAvailable.LogItemInfoString, False)

            If Not tmpAudioFile Is Nothing Then
                Dim tmpInfo As New LogItemInfo
                With tmpInfo
                    .AudioPath = tmpAudioFile.AudioFileName
                    .StartFrame = 0
                    ' Lengths come back in seconds and become frames by multiplying by the session
                    ' rate, e.g. 190 s at 44100 gives 8,379,000.
                    .FullAudioLength = tmpAudioFile.AudioLength(enAudioLenSrc.LogSrc) * mSessionHertz
                    .StartTimeFrames = mRunningPos

                    ' A positive extro is where playback stops, so the entry ends there instead of
                    ' at the file's end; an extro of 180 s at 44100 gives EndFrame 7,938,000. Zero
                    ' or a negative extro plays the full length.
                    If tmpAudioFile.Extro(enAudioLenSrc.LogSrc) > 0 Then
                        .EndFrame = tmpAudioFile.Extro(enAudioLenSrc.LogSrc) * mSessionHertz
                    Else
                        .EndFrame = .FullAudioLength
                    End If

                    ' Val reads the leading number of the item type string; a non-numeric type
                    ' gives 0.
                    .LogItemType = Val(logItem.ItemType)
                    .Titling = New StringBuilder("AUTO-HOOK IN/OUT:" & tmpAudioFile.ItemTitle)

                    .Extro.Start = 0

                    .FileFormat = GetAudioFileFormat(tmpAudioFile.AudioFileType)

                    ' The played length, not the file length, moves the running position; with the
                    ' numbers above it advances by 7,938,000.
                    mRunningPos += .EndFrame - .StartFrame

                    ' mSessionItems is first in, first out, so the order of calls here is the
                    ' order of entries in the session.
                    mSessionItems.Enqueue(tmpInfo)
                End With

                tmpInfo = Nothing
            End If

        Else

            Dim listItemsFromHook As cHDItems
            ' Expands the hook collection into an ordered list of sub-hooks, separators and
            ' spliced items, passing the parent's information values and reference along.
            listItemsFromHook = mclsLogAudio.CreateAutoHookList(hookCollection, logItem.Information(1), _
                                                                logItem.InformationString(1), logItem.InformationString(2), _
                                                                logItem.InformationString(3), _
                                                                logItem.Information(2), logItem.Reference)

            '***********************************************************
            '*** Then gather the information and add it into the EDF ***
            '***********************************************************
            Dim i As Integer
            ' The list is indexed from 1; an empty list queues nothing and leaves the position as
            ' it was.
            For i = 1 To listItemsFromHook.Count

                Dim tmpInfo As New LogItemInfo
                fHasSeparator = False

                With tmpInfo

                    hookItem = listItemsFromHook.HDListItem(i)

                    ' The sub-hook test is an exact match and runs before the Temp bit test, so a
                    ' sub-hook is always cut to its hook window.
                    If hookItem.ItemType = enListItemType.ListItemSubHook Then

                        .AudioPath = hookItem.HDItem.AudioFileName
                        ' Hook bounds are in milliseconds: divided by 1000 for seconds, then
                        ' scaled to frames. A start of 5000 ms and an end of 20000 ms at 44100
                        ' give StartFrame 220,500 and EndFrame 882,000, a played length of
                        ' 661,500.
                        .StartFrame = (hookItem.HDItem.HookStartMS(enAudioLenSrc.LogSrc) / 1000) * mSessionHertz
                        .EndFrame = hookItem.HDItem.HookEndMS(enAudioLenSrc.LogSrc) / 1000 * mSessionHertz
                        ' TotalLength is used here, not the LogSrc audio length that the other
                        ' branches use.
                        .FullAudioLength = hookItem.HDItem.TotalLength * mSessionHertz
                        .StartTimeFrames = mRunningPos
                        .LogItemType = Val(logItem.ItemType)
                        .Titling = New StringBuilder("AUTO-HOOK:" & hookItem.HDItem.ItemTitle)
                        .Extro.Start = 0
                        .FileFormat = GetAudioFileFormat(hookItem.HDItem.AudioFileType)

                        fHasSeparator = True

                    ElseIf (hookItem.ItemType And enListItemType.ListItemTemp) = enListItemType.ListItemTemp Then

                        ' Reached for any item whose type has the Temp bit set, even combined with
                        ' other bits, unless it is exactly a sub-hook. The whole file is played up
                        ' to its extro.
                        .AudioPath = hookItem.HDItem.AudioFileName
                        .StartFrame = 0
                        .FullAudioLength = hookItem.HDItem.AudioLength(enAudioLenSrc.LogSrc) * mSessionHertz
                        .StartTimeFrames = mRunningPos
                        If hookItem.HDItem.Extro(enAudioLenSrc.LogSrc) > 0 Then
                            .EndFrame = hookItem.HDItem.Extro(enAudioLenSrc.LogSrc) * mSessionHertz
                        Else
                            .EndFrame = .FullAudioLength
                        End If
                        .LogItemType = Val(logItem.ItemType)
                        .Titling = New StringBuilder("AUTO-HOOK SEPARATOR:" & hookItem.HDItem.ItemTitle)
                        .Extro.Start = 0
                        ' Reads the format through the list again, which gives the same item as
                        ' hookItem.
                        .FileFormat = GetAudioFileFormat(listItemsFromHook.HDListItem(i).HDItem.AudioFileType)

                        fHasSeparator = True

                    ElseIf hookItem.ItemType = enListItemType.ListItemSpliced Then

                        ' Only items that are neither an exact sub-hook nor carry the Temp bit can
                        ' reach this exact-match branch. They play in full up to their extro, the
                        ' same way as the parent in the no-hook case.
                        .AudioPath = hookItem.HDItem.AudioFileName
                        .StartFrame = 0
                        .FullAudioLength = hookItem.HDItem.AudioLength(enAudioLenSrc.LogSrc) * mSessionHertz
                        .StartTimeFrames = mRunningPos
                        If hookItem.HDItem.Extro(enAudioLenSrc.LogSrc) > 0 Then
                            .EndFrame = hookItem.HDItem.Extro(enAudioLenSrc.LogSrc) * mSessionHertz
                        Else
                            .EndFrame = .FullAudioLength
                        End If
                        .LogItemType = Val(logItem.ItemType)
                        .Titling = New StringBuilder("AUTO-HOOK IN/OUT:" & hookItem.HDItem.ItemTitle)
                        .Extro.Start = 0
                        .FileFormat = GetAudioFileFormat(hookItem.HDItem.AudioFileType)

                        fHasSeparator = True

                    End If

                End With

                ' Kinds that matched no branch leave the flag False and are dropped here, before
                ' the running position is touched.
                If fHasSeparator Then
                    mRunningPos += tmpInfo.EndFrame - tmpInfo.StartFrame
                    mSessionItems.Enqueue(tmpInfo)
                End If

                tmpInfo = Nothing

            Next


        End If
    End Sub
#End Region

#Region "Helpers"
    ''' <summary>
    ''' Maps an audio format to the code string written into a session entry. Video and any format
    ''' not listed give an empty string rather than an error.
    ''' </summary>
    Private Function GetAudioFileFormat(ByRef fmt As psMultimedia.enFormatType) As String
        Select Case fmt
            Case psMultimedia.enFormatType.FormatWav
                Return "19"
            Case psMultimedia.enFormatType.FormatMP3
                Return "16"
            Case psMultimedia.enFormatType.FormatWMA
                Return "18"
            Case psMultimedia.enFormatType.FormatVideo
                Return ""
            Case psMultimedia.enFormatType.FormatMP2
                Return "14"
            Case Else
                Return ""
        End Select

    End Function
#End Region

End Class

#Region "Node"
Partial Public Class CLogHourAuditionExport

    ''' <summary>
    ''' Builds the metronome section from fixed defaults; only the sample rate and tick spacing
    ''' follow the session. iTickSpacing is half the rate, e.g. 22050 at 44100; because / is
    ''' floating-point division, an odd rate such as 11025 gives 5512.5.
    ''' </summary>
    Private Function GetNode_MetronomeInfo() As XElement
        Dim nodeName As XName
        Dim aNode As XElement

        With XNamespace.Get("")


            nodeName = .GetName("MetronomeInfo")

            Dim aClose_bEnable As XName = .GetName("bEnable")
            Dim aClose_dwOutputPort As XName = .GetName("dwOutputPort")
            Dim aClose_fBPM As XName = .GetName("fBPM")
            Dim aClose_fOffsetMs As XName = .GetName("fOffsetMs")
            Dim aClose_fVolume As XName = .GetName("fVolume")
            Dim aClose_iNoteLen As XName = .GetName("iNoteLen")
            Dim aClose_iOffset As XName = .GetName("iOffset")
            Dim aClose_iSampleRate As XName = .GetName("iSampleRate")
            Dim aClose_iSet As XName = .GetName("iSet")
            Dim aClose_iTickSpacing As XName = .GetName("iTickSpacing")
            Dim aClose_szDefaultTime As XName = .GetName("szDefaultTime")
            Dim aClose_szPattern As XName = .GetName("szPattern")

            aNode = New XElement(nodeName)
            With aNode

                .Add(New XElement(aClose_bEnable, "0"))
                .Add(New XElement(aClose_dwOutputPort, "2"))
                .Add(New XElement(aClose_fBPM, "120."))
                .Add(New XElement(aClose_fOffsetMs, "0."))
                .Add(New XElement(aClose_fVolume, "-6."))
                .Add(New XElement(aClose_iNoteLen, "4"))
                .Add(New XElement(aClose_iOffset, "0"))
                .Add(New XElement(aClose_iSampleRate, mSessionHertz))
                .Add(New XElement(aClose_iSet, "8"))
                .Add(New XElement(aClose_iTickSpacing, mSessionHertz / 2))
                .Add(New XElement(aClose_szDefaultTime, "4/4 time"))
                .Add(New XElement(aClose_szPattern, "1 3 3 3"))
            End With

        End With

        Return aNode
    End Function

    ''' <summary>
    ''' Returns the encoder section with a fixed master volume. Tracks and sessionName get
    ''' empty-string content, which LINQ to XML writes as a start and end tag pair instead of a
    ''' self-closing tag.
    ''' </summary>
    Private Function GetNode_MultiChannelEncoderInfo() As XElement
        Dim nodeName As XName
        Dim aNode As XElement
        With XNamespace.Get("")

            nodeName = .GetName("MultiChannelEncoderInfo")

            Dim aClose_Tracks As XName = .GetName("Tracks")
            Dim aClose_fMasterVolume As XName = .GetName("fMasterVolume")
            Dim aClose_sessionName As XName = .GetName("sessionName")

            aNode = New XElement(nodeName)
            With aNode
                .Add(New XElement(aClose_Tracks, ""))
                .Add(New XElement(aClose_fMasterVolume, "100."))
                .Add(New XElement(aClose_sessionName, ""))
            End With
        End With

        Return aNode
    End Function

    ''' <summary>
    ''' The Notes text is fixed; nothing from the session goes into it.
    ''' </summary>
    Private Function GetNode_NotesInfo() As XElement
        Dim nodeName As XName
        Dim aNode As XElement

        With XNamespace.Get("")

            nodeName = .GetName("NotesInfo")

            Dim aClose_Notes As XName = .GetName("Notes")

            aNode = New XElement(nodeName)
            With aNode
                .Add(New XElement(aClose_Notes, "Generated by P Squared Myriad Playout 4.x"))
            End With

        End With

        Return aNode
    End Function

    ''' <summary>
    ''' Builds the session header from the shared block count, sample rate and total sample count;
    ''' the remaining values are constants.
    ''' </summary>
    Private Function GetNode_SessionHeaderInfo() As XElement
        Dim nodeName As XName
        Dim aNode As XElement

        With XNamespace.Get("")


            nodeName = .GetName("SessionHeaderInfo")

            Dim aClose_bPanningMode As XName = .GetName("bPanningMode")
            Dim aClose_bRecovery As XName = .GetName("bRecovery")
            Dim aClose_fMasterVolume As XName = .GetName("fMasterVolume")
            Dim aClose_fVolEnvRange As XName = .GetName("fVolEnvRange")
            Dim aClose_iNumberOfBlocks As XName = .GetName("iNumberOfBlocks")
            Dim aClose_iRulerFormat As XName = .GetName("iRulerFormat")
            Dim aClose_iSampleRate As XName = .GetName("iSampleRate")
            Dim aClose_iTakeNumber As XName = .GetName("iTakeNumber")
            Dim aClose_qiMainOffset As XName = .GetName("qiMainOffset")
            Dim aClose_qiNumSamples As XName = .GetName("qiNumSamples")
            Dim aClose_wszASIODriver As XName = .GetName("wszASIODriver")
            Dim aClose_wszFilename As XName = .GetName("wszFilename")
            Dim aClose_wszMaster As XName = .GetName("wszMaster")
            ' A zero total is replaced by 30 seconds of samples, e.g. 1,323,000 at 44100. The
            ' field itself is changed, so later readers of m_QITotalSamples see that value too.
            If m_QITotalSamples = 0 Then
                m_QITotalSamples = mSessionHertz * 30
            End If

            aNode = New XElement(nodeName)
            With aNode
                .Add(New XElement(aClose_bPanningMode, "1"))
                .Add(New XElement(aClose_bRecovery, "0"))
                .Add(New XElement(aClose_fMasterVolume, "1."))
                .Add(New XElement(aClose_fVolEnvRange, "1."))
                ' m_NumberOfBlocks is written as it stands; this method does no counting of its
                ' own.
                .Add(New XElement(aClose_iNumberOfBlocks, m_NumberOfBlocks))
                .Add(New XElement(aClose_iRulerFormat, "0"))
                .Add(New XElement(aClose_iSampleRate, mSessionHertz))
                .Add(New XElement(aClose_iTakeNumber, "0"))
                .Add(New XElement(aClose_qiMainOffset, "0"))
                .Add(New XElement(aClose_qiNumSamples, m_QITotalSamples))
                .Add(New XElement(aClose_wszASIODriver, "Audition 3.0 Windows Sound"))
                .Add(New XElement(aClose_wszFilename, ""))
                .Add(New XElement(aClose_wszMaster, "Master"))
            End With
        End With

        Return aNode
    End Function

    ''' <summary>
    ''' Builds the view-state section; most values are fixed strings written exactly as given,
    ''' trailing spaces included. fRightSample is one hour of samples at the session rate, e.g. 3600
    ''' × 44100 = 158,760,000.
    ''' </summary>
    Private Function GetNode_StateInfo() As XElement
        Dim nodeName As XName
        Dim aNode As XElement
        With XNamespace.Get("")
            nodeName = .GetName("StateInfo")

            Dim aClose_fHiTrack As XName = .GetName("fHiTrack")
            Dim aClose_fLeftSample As XName = .GetName("fLeftSample")
            Dim aClose_fLoTrack As XName = .GetName("fLoTrack")
            Dim aClose_fNewLoTrack As XName = .GetName("fNewLoTrack")
            Dim aClose_fRightSample As XName = .GetName("fRightSample")
            Dim aClose_qiHiSample As XName = .GetName("qiHiSample")
            Dim aClose_qiLoSample As XName = .GetName("qiLoSample")

            aNode = New XElement(nodeName)
            With aNode
                .Add(New XElement(aClose_fHiTrack, "684. "))
                .Add(New XElement(aClose_fLeftSample, "-0.5 "))
                .Add(New XElement(aClose_fLoTrack, "0. "))
                .Add(New XElement(aClose_fNewLoTrack, "0. "))
                .Add(New XElement(aClose_fRightSample, 3600 * mSessionHertz))
                .Add(New XElement(aClose_qiHiSample, "4294967295 "))
                .Add(New XElement(aClose_qiLoSample, "0 "))
            End With

        End With

        Return aNode
    End Function

    Private Function GetNode_TempoInfo() As XElement
        Dim nodeName As XName
        Dim aNode As XElement

        With XNamespace.Get("")


            nodeName = .GetName("TempoInfo")

            Dim aClose_fBeatOffsetMs As XName = .GetName("fBeatOffsetMs")
            Dim aClose_fBeatsPerMinute As XName = .GetName("fBeatsPerMinute")
            Dim aClose_iBeatsPerBar As XName = .GetName("iBeatsPerBar")
            Dim aClose_iNoteLen As XName = .GetName("iNoteLen")
            Dim aClose_iSessionBaseNote As XName = .GetName("iSessionBaseNote")
            Dim aClose_iTicksPerQuarterNote As XName = .GetName("iTicksPerQuarterNote")

            aNode = New XElement(nodeName)

            With aNode
                .Add(New XElement(aClose_fBeatOffsetMs, "0."))
                .Add(New XElement(aClose_fBeatsPerMinute, "120."))
                .Add(New XElement(aClose_iBeatsPerBar, "4"))
                .Add(New XElement(aClose_iNoteLen, "4"))
                .Add(New XElement(aClose_iSessionBaseNote, "0"))
                .Add(New XElement(aClose_iTicksPerQuarterNote, "16"))
            End With
        End With

        Return aNode
    End Function

    ''' <summary>
    ''' Reads its three values from m_VersionInfo at the time of the call, so that field has to be
    ''' filled before this runs.
    ''' </summary>
    Private Function GetNode_VersionInfo() As XElement
        Dim nodeName As XName
        Dim aNode As XElement

        With XNamespace.Get("")

            nodeName = .GetName("VersionInfo")

            Dim aClose_buildNumber As XName = .GetName("buildNumber")
            Dim aClose_szVersionStringInfo As XName = .GetName("szVersionStringInfo")
            Dim aClose_version As XName = .GetName("version")

            aNode = New XElement(nodeName)
            With aNode
                .Add(New XElement(aClose_buildNumber, m_VersionInfo.Build))
                .Add(New XElement(aClose_szVersionStringInfo, m_VersionInfo.VersionStringInfo))
                .Add(New XElement(aClose_version, m_VersionInfo.Version))
            End With
        End With

        Return aNode
    End Function

    ''' <summary>
    ''' Adding an empty string gives the element empty content, so it is written as a start and end
    ''' tag pair rather than as a self-closing tag.
    ''' </summary>
    Private Function GetNode_VideoBlockInfo() As XElement
        Dim nodeName As XName
        Dim aNode As XElement

        With XNamespace.Get("")
            nodeName = .GetName("VideoBlockInfo")
            aNode = New XElement(nodeName)
            aNode.Add("")
        End With
        Return aNode


    End Function

    ''' <summary>
    ''' Wraps the given flags, height, id and title in a CommonTrackInfo element; the ByRef
    ''' parameters are only read, never changed.
    ''' </summary>
    Private Function GetNode_CommonTrackInfo(ByRef dwFlags As Integer, ByRef dwTrackHeight As Integer, ByRef id As Integer, ByRef szTitle As String) As XElement

        Dim nodeName As XName
        Dim aNode As XElement

        With XNamespace.Get("")

            nodeName = .GetName("CommonTrackInfo")

            Dim aClose_dwFlags As XName = .GetName("dwFlags")
            Dim aClose_dwTrackHeight As XName = .GetName("dwTrackHeight")
            Dim aClose_id As XName = .GetName("id")
            Dim aClose_szTitle As XName = .GetName("szTitle")

            aNode = New XElement(nodeName)

            With aNode

                .Add(New XElement(aClose_dwFlags, dwFlags))
                .Add(New XElement(aClose_dwTrackHeight, dwTrackHeight))
                .Add(New XElement(aClose_id, id))
                .Add(New XElement(aClose_szTitle, szTitle))
            End With
        End With

        Return aNode

    End Function

#End Region

#Region "Helpers"
    ''' <summary>
    ''' Joins a title and up to three artists as "Title :: A1,A2,A3", trimming each part and
    ''' skipping separators next to blank parts. Because the parameters are ByRef, a Nothing
    ''' argument is also replaced by an empty string in the caller's variable.
    ''' </summary>
    Private Function GetTrackTitle(ByRef Title As String, _
                                   ByRef Artist1 As String, ByRef Artist2 As String, ByRef Artist3 As String) As String
        Dim trackTitle As String
        Dim Artist As String = ""

        If Title Is Nothing Then Title = ""
        If Artist1 Is Nothing Then Artist1 = ""
        If Artist2 Is Nothing Then Artist2 = ""
        If Artist3 Is Nothing Then Artist3 = ""

        Artist = Artist1.Trim

        ' String lengths are used as Booleans, so any nonzero length counts as True. The comma
        ' before the third artist is added below, so a blank second artist adds none here.
        If Artist.Length AndAlso Artist2.Trim.Length Then Artist &= ","
        Artist &= Artist2.Trim

        ' With Artist1 "A" and a blank Artist2, Artist is "A"; with Artist3 "C" the comma is added
        ' here, giving "A,C". When all three artists are blank, Artist stays empty.
        If Artist.Trim.Length AndAlso Artist3.Trim.Length Then Artist &= ","
        Artist &= Artist3.Trim

        trackTitle = Title.Trim

        ' The " :: " joiner appears only when both sides are non-blank. Title "Song" with "A,C"
        ' gives "Song :: A,C", a blank title gives just "A,C", and no artists give just "Song".
        If trackTitle.Length AndAlso Artist.Trim.Length Then trackTitle &= " :: "
        trackTitle &= Artist

        Return trackTitle
    End Function

#End Region

End Class
