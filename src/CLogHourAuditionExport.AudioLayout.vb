' Turns the current items of a log into a queue of timed audio entries for an audition export,
' then adds volume envelope points to each entry. CreateAudioLayout walks the log once. For each
' item it keeps, it builds a title, takes a start position from the shared mRunningPos counter,
' and converts intro, extro, fade and duck times from seconds to frames with mSessionHertz.
' mRunningPos then moves on by the item's play-out point, so entries follow one another, except
' links laid over the next item's intro. Envelope points are computed only after the whole log has
' been read, because each entry needs both of its neighbours.
Imports psAudEng40
Imports psMultimedia
Imports System.Drawing
Imports System.Text
Imports System.Collections.Generic

Partial Public Class CLogHourAuditionExport

#Region " Create Audio Project"

    ''' <summary>
    ''' Reads the items of LogItems in order and appends one LogItemInfo per kept item to
    ''' mSessionItems. Each item type either gets a title prefix or is skipped with GoTo NextItem. A
    ''' second pass then calls AddEnvelopePoints with each entry and its neighbours.
    ''' </summary>
    Private Sub CreateAudioLayout(ByRef LogItems As psAudEng40.cLogItems)
        Dim strResult As String = ""
        Dim clsItem As psAudEng40.cLogItem
        Dim bEmptyTrack As Boolean
        Dim bMovePosition As Boolean
        Dim clsLogInfo As LogItemInfo

        ___PSDebug.Append("Start CreateAudioLayout", DebugMode.Normal, DebugIndent.Indent)
        ' mRunningPos is the timeline cursor in frames. Each entry's StartTimeFrames is read from
        ' it, and it grows by each item's play-out length, so it must start at zero for each
        ' layout.
        mRunningPos = 0

        Dim iCurrentFadeFrames As Integer
        Dim iCurrentFade As Single

        Dim iCol As Integer
        For iCol = 1 To LogItems.Count
            ' Only items whose status is the current item are laid out; all others fall straight
            ' through to the next loop step.
            If LogItems.LogItem(iCol).Itemstatus = enLogItemStatus.STATUS_CURRENTITEM Then
                ' The percent is the share of log positions read, for example item 5 of 20 gives
                ' 25.
                RaiseEvent ExportProgress(Me, New ExportProgressEventArgs(2, 5, "Reading items in log", (iCol / LogItems.Count) * 100))

                strResult = ""
                bMovePosition = True
                bEmptyTrack = False

                clsItem = LogItems.LogItem(iCol)

                With clsItem
                    ' Types without a branch that sets strResult jump to NextItem, so they never
                    ' reach mSessionItems and never move mRunningPos.
                    Select Case .ItemType
                        Case psAudEng40.enLogItemTypes.LOGTYPE_CART
                            ' A cart with no HD item or a non-positive audio length still gets a
                            ' marker title here instead of a track title, so it shows up in the
                            ' export.
                            If .HDItem Is Nothing Then
                                strResult = "*** MISSING CART: " & .HDReference
                            Else
                                If clsItem.HDItem.AudioLength() <= 0 Then
                                    strResult = "*** EMPTY CART: " & .HDReference
                                Else
                                    strResult = GetTrackTitle(clsItem.HDItem.ItemTitle, clsItem.HDItem.ArtistName(1), clsItem.HDItem.ArtistName(2), clsItem.HDItem.ArtistName(3))
                                End If
                            End If
                        Case psAudEng40.enLogItemTypes.LOGTYPE_HOOK
                            strResult = "LINK: " & GetTrackTitle(clsItem.ItemTitle, clsItem.ArtistName(1), clsItem.ArtistName(2), clsItem.ArtistName(3))
                        Case psAudEng40.enLogItemTypes.LOGTYPE_SPOT
                            strResult = "AD: " & GetTrackTitle(clsItem.ItemTitle, clsItem.ArtistName(1), clsItem.ArtistName(2), clsItem.ArtistName(3))
                        Case psAudEng40.enLogItemTypes.LOGTYPE_MUSIC
                            strResult = "SONG: " & GetTrackTitle(clsItem.ItemTitle, clsItem.ArtistName(1), clsItem.ArtistName(2), clsItem.ArtistName(3))
                        Case psAudEng40.enLogItemTypes.LOGTYPE_VOICELINK
                            strResult = "VOICE LINK: " & GetTrackTitle(clsItem.ItemTitle, clsItem.ArtistName(1), clsItem.ArtistName(2), clsItem.ArtistName(3))
                        Case psAudEng40.enLogItemTypes.LOGTYPE_AUTOGEN
                            InsertAutoHook(clsItem)
                            GoTo NextItem
                        Case psAudEng40.enLogItemTypes.LOGTYPE_RESETTIME
                            strResult = "RESET TIME: "
                            ' Reset-time rows are flagged as empty tracks; they are only laid out
                            ' when mAddEmptyTracks is set.
                            bEmptyTrack = True
                        Case psAudEng40.enLogItemTypes.LOGTYPE_PLAYER, psAudEng40.enLogItemTypes.PLAYLIST_PLAYER
                            GoTo NextItem
                        Case psAudEng40.enLogItemTypes.LOGTYPE_TEXTBLOCK
                            GoTo NextItem
                        Case psAudEng40.enLogItemTypes.LOGTYPE_INCOMINGFEED, psAudEng40.enLogItemTypes.LOGTYPE_INCOMINGLIVEFEED
                            strResult = "NEWS: " & GetTrackTitle(clsItem.ItemTitle, clsItem.ArtistName(1), clsItem.ArtistName(2), clsItem.ArtistName(3))
                        Case psAudEng40.enLogItemTypes.LOGTYPE_SECCOMMENT, psAudEng40.enLogItemTypes.LOGTYPE_LOGVARIABLE, psAudEng40.enLogItemTypes.LOGTYPE_PHONELINE
                            GoTo NextItem
                        Case psAudEng40.enLogItemTypes.LOGTYPE_NEXTTIME, psAudEng40.enLogItemTypes.LOGTYPE_NEXTVALIDATION, psAudEng40.enLogItemTypes.LOGTYPE_PROGRAM
                            GoTo NextItem
                        Case psAudEng40.enLogItemTypes.LOGTYPE_EVENT, psAudEng40.enLogItemTypes.LOGTYPE_HOTKEY, psAudEng40.enLogItemTypes.LOGTYPE_VTSYNC
                            GoTo NextItem
                        Case psAudEng40.enLogItemTypes.LOGTYPE_DLM
                            GoTo NextItem
                        Case psAudEng40.enLogItemTypes.psLOGTYPE_ALTERNATIVEHDITEM
                            GoTo NextItem
                        Case psAudEng40.enLogItemTypes.LOGTYPE_UNKNOWN
                            GoTo NextItem
                        Case Else
                            GoTo NextItem
                    End Select
                    '
                    If (mAddEmptyTracks = False) Then
                        If (bEmptyTrack <> False) Then
                            GoTo NextItem
                        End If
                    End If

                    clsLogInfo = New LogItemInfo
                    ' The entry starts wherever the previous items left the cursor; the sweep
                    ' logic below may move this start later.
                    clsLogInfo.StartTimeFrames = mRunningPos

                    ' Any kept item without an HD item is enqueued with only a missing-cart title
                    ' and its start position; mRunningPos is not advanced for it.
                    If .HDItem Is Nothing Then
                        strResult = "*** MISSING CART: " & .HDReference
                        clsLogInfo.Titling = New System.Text.StringBuilder(strResult)
                    Else

                        ___PSDebug.Append("Found: (" & strResult & ")", DebugMode.Normal, DebugIndent.None)

                        With clsItem
                            ' Times from the item are in seconds and become frame counts here. For
                            ' example, a 180 second cart at 44100 gives EndFrame 7938000.
                            clsLogInfo.EndFrame = (.HDItem.AudioLength * mSessionHertz)
                            clsLogInfo.FullAudioLength = clsLogInfo.EndFrame
                            clsLogInfo.AudioPath = .HDItem.AudioFileName
                            clsLogInfo.FileFormat = GetAudioFileFormat(.HDItem.AudioFileType)

                            'Read Intro Segment
                            clsLogInfo.Intro.Start = (.HDItem.IntroStart * mSessionHertz)
                            ' The intro end is its start plus its length, for example 2 s + 8 s at
                            ' 44100 gives 441000.
                            clsLogInfo.Intro.End = ((.HDItem.IntroStart + .HDItem.IntroLength) * mSessionHertz)

                            ' Val turns the enum into a number so it can be compared with
                            ' LogItemTypes further down.
                            clsLogInfo.LogItemType = Val(.ItemType)

                            clsLogInfo.Titling = New System.Text.StringBuilder(strResult)

                            'Read Extro Segment
                            If .ExtroOverride > 0 Then
                                ' A positive extro override on the log item wins over the cart's
                                ' own extro and always counts as a real extro.
                                clsLogInfo.Extro.Start = Val(.ExtroOverride) * mSessionHertz
                                clsLogInfo.HasExtro = True
                            Else
                                clsLogInfo.Extro.Start = (.HDItem.Extro * mSessionHertz)
                                ' Without an override, an extro only counts if it falls before the
                                ' end of the audio; an extro at or past the end means the item
                                ' plays out fully.
                                clsLogInfo.HasExtro = (.HDItem.Extro < .HDItem.AudioLength)
                            End If

                            'Read Fades
                            If .HasAutoFade Then
                                clsLogInfo.HasFadeOut = True
                                clsLogInfo.FadeOut.Start = Val(.AutoFadeStart) * mSessionHertz
                                clsLogInfo.FadeOut.End = (Val(.AutoFadeStart) + Val(.AutoFadeLength)) * mSessionHertz
                            End If
                            ' The early fade is read after the auto fade, so when both are set the
                            ' early fade's range is the one kept.
                            If .HasEarlyFade Then
                                clsLogInfo.HasFadeOut = True
                                clsLogInfo.FadeOut.Start = Val(.EarlyFadeStart) * mSessionHertz
                                clsLogInfo.FadeOut.End = (Val(.EarlyFadeStart) + Val(.EarlyFadeLength)) * mSessionHertz
                            End If

                            ' --------------------------------------------------------------------------------------
                            'Sweeps are not defined by a log item, assign sweep to the last outro if outro not defined
                            If clsLogInfo.HasFadeOut = False Then
                                ' Only carts whose end type is one of the two quick-fade values
                                ' get a fade built from the default fade length when the log item
                                ' defines none.
                                Select Case clsItem.HDItem.EndType
                                    Case enItemEndType.ITEM_FADE_QUICKFADE_1, enItemEndType.ITEM_FADE_QUICKFADE_10
                                        iCurrentFadeFrames = (miAudioNormalFade * mSessionHertz)

                                        'Check item fade firing position:
                                        iCurrentFade = iCurrentFadeFrames * ((100 - mclsAudioSettings.FadeFirePercent) / 100)
                                        ' The fade is placed so that the fire point falls on the
                                        ' extro. For example, with 88200 fade frames and
                                        ' FadeFirePercent 25, iCurrentFade is 66150, so the fade
                                        ' starts 66150 frames before Extro.Start and ends 22050
                                        ' frames after it.
                                        clsLogInfo.FadeOut.Start = clsLogInfo.Extro.Start - iCurrentFade
                                        clsLogInfo.FadeOut.End = clsLogInfo.FadeOut.Start + (miAudioNormalFade * mSessionHertz)

                                        clsLogInfo.HasFadeOut = True
                                End Select
                            End If


                            ' Fade-in and duck ranges are converted in the same way but play no
                            ' part in moving mRunningPos.
                            If .HasFadeIn Then
                                clsLogInfo.HasFadeIn = .HasFadeIn
                                clsLogInfo.FadeIn.Start = (Val(.FadeInStart) * mSessionHertz)
                                clsLogInfo.FadeIn.End = ((Val(.FadeInStart) + Val(.FadeInLength)) * mSessionHertz)
                            End If

                            If .HasVolumeDuck Then
                                clsLogInfo.HasVolumeDuck = .HasVolumeDuck
                                clsLogInfo.Duck.Start = (Val(.VolumeDuckStart) * mSessionHertz)
                                clsLogInfo.Duck.End = (Val(.VolumeDuckEnd) * mSessionHertz)
                            End If

                            ' ---------------------------------------------------------------------------------
                            'Check the item flags for DONT_FADE_OUT
                            'remove the fade out if this is the case
                            If (((.ItemFlags And enLogItemFlags.LOGFLAG_DONT_FADE_OUT) <> enLogItemFlags.LOGFLAG_DONT_FADE_OUT) = False) Then
                                ' The condition is true when the DONT_FADE_OUT bit is set.
                                ' Clearing HasFadeOut then also stops the fade from shortening the
                                ' cursor step below.
                                clsLogInfo.HasFadeOut = False
                            End If

                        End With

                        ' A link becomes a sweep over the next item's intro when a sweeper mode is
                        ' active and the next item is a real cart whose intro is at least as long
                        ' as the link's full audio.
                        If clsLogInfo.LogItemType = LogItemTypes.litLink Then
                            If (iCol < LogItems.Count) Then
                                If (mclsLog.Settings.SweeperMode <> enQSWEEPMODE.QSWEEP_NONE) Then
                                    Dim clsNextItem As psAudEng40.cLogItem = LogItems.LogItem(iCol + 1)

                                    If clsNextItem.ItemType <> enLogItemTypes.LOGTYPE_AUTOGEN Then
                                        If (clsNextItem.HDItem IsNot Nothing) Then
                                            If clsLogInfo.FullAudioLength > 0 Then
                                                If (clsNextItem.HDItem.IntroLength * mSessionHertz) >= clsLogInfo.FullAudioLength Then
                                                    If (mclsLog.Settings.SweeperMode = enQSWEEPMODE.QSWEEP_HOOK) Then
                                                        ' In hook mode the link starts where the next item's
                                                        ' intro starts, measured from the current cursor.
                                                        clsLogInfo.StartTimeFrames = (mRunningPos + (clsNextItem.HDItem.IntroStart * mSessionHertz))
                                                    Else
                                                        ' In other modes the link is shifted so that its
                                                        ' extro lands on the next item's intro end. For
                                                        ' example, with cursor 1000000, intro end 441000 and
                                                        ' Extro.Start 300000, the start is 1141000, and the
                                                        ' extro is reached at 1441000.
                                                        clsLogInfo.StartTimeFrames = (mRunningPos + ((clsNextItem.HDItem.IntroEnd * mSessionHertz) - clsLogInfo.Extro.Start))
                                                    End If

                                                    clsLogInfo.Sweep = True
                                                    ' A sweep overlaps the next item, so the cursor
                                                    ' stays put and the next item starts at the same
                                                    ' mRunningPos.
                                                    bMovePosition = False
                                                End If
                                            End If
                                        End If
                                    End If
                                End If
                            End If
                        End If

                        ' Advances the cursor to where the next item should fire: the fade point,
                        ' else the extro, else the full item length.
                        If bMovePosition Then
                            Dim blnCalcFade As Boolean = False
                            Dim iFadeEnd As Double
                            Dim iFadeLength As Double

                            If clsLogInfo.HasFadeOut Then
                                iFadeLength = clsLogInfo.FadeOut.End - clsLogInfo.FadeOut.Start
                                ' iFadeEnd is the fire point inside the fade, measured from the
                                ' item's start. For example, a fade from 400000 to 488200 with
                                ' FadeFirePercent 25 gives 400000 + 0.75 × 88200 = 466150.
                                iFadeEnd = (clsLogInfo.FadeOut.Start + ((100 - mclsAudioSettings.FadeFirePercent) / 100) * iFadeLength)

                                If clsLogInfo.HasExtro Then
                                    If (iFadeEnd < clsLogInfo.Extro.Start) Then
                                        blnCalcFade = True
                                    End If
                                Else
                                    ' The fade point is used only if it comes before the extro, or
                                    ' before the end of the audio when there is no extro;
                                    ' otherwise the extro decides.
                                    If (iFadeEnd < clsLogInfo.FullAudioLength) Then
                                        blnCalcFade = True
                                    End If
                                End If
                            End If

                            ' When Extro.Start is zero, the fade point is ignored and the item
                            ' advances the cursor by its EndFrame minus StartFrame.
                            If (clsLogInfo.Extro.Start > 0) Then
                                If blnCalcFade Then
                                    mRunningPos += iFadeEnd
                                Else
                                    mRunningPos += CLng(clsLogInfo.Extro.Start)
                                End If
                            Else
                                mRunningPos += (clsLogInfo.EndFrame - clsLogInfo.StartFrame)
                            End If
                        End If
                    End If

                    ' Entries are appended in log order, and the envelope pass below relies on
                    ' that order to find each entry's neighbours.
                    mSessionItems.Enqueue(clsLogInfo)
                End With
            End If
NextItem:
        Next

        ___PSDebug.Append("Adding Envelope points to " & mSessionItems.Count & " items", DebugMode.Normal, DebugIndent.None)

        Dim iLogInfoIndex As Integer
        ' This runs only after the loop has finished, because each entry's envelope depends on the
        ' entries before and after it.
        For iLogInfoIndex = 0 To (mSessionItems.Count - 1)
            RaiseEvent ExportProgress(Me, New ExportProgressEventArgs(3, 5, "Calculating envelopes", (iLogInfoIndex / mSessionItems.Count) * 100))
            ' The first entry is passed Nothing as its previous entry, and the last entry is
            ' passed Nothing as its next entry; middle entries get both neighbours.
            If (iLogInfoIndex = 0) Then
                AddEnvelopePoints(mSessionItems(iLogInfoIndex), mSessionItems(iLogInfoIndex + 1), Nothing)
            ElseIf (iLogInfoIndex = (mSessionItems.Count - 1)) Then
                AddEnvelopePoints(mSessionItems(iLogInfoIndex), Nothing, mSessionItems(iLogInfoIndex - 1))
            Else
                AddEnvelopePoints(mSessionItems(iLogInfoIndex), mSessionItems(iLogInfoIndex + 1), mSessionItems(iLogInfoIndex - 1))
            End If
        Next

        ___PSDebug.Append("Finish CreateAudioLayout", DebugMode.Normal, DebugIndent.Outdent)
    End Sub

#End Region


End Class
