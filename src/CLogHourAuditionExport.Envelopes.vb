' Builds the volume envelope for one log item as a set of named level points, covering fade-in,
' fade-out, ducking under a preceding sweep and dipping around adjacent voice links.
' AddEnvelopePoints collects the points in a string-keyed dictionary so that later steps can
' remove or replace a specific point by name. When player ducking is on and no voice-link points
' were added, it calls CheckDuckIntersect. That method tests the fade lines against the duck shape
' using GetLineSegmentIntersectionPoint and swaps crossed corners for the crossing points. The
' surviving points are then appended to Track.Env and logged.
Imports System.Text

Partial Public Class CLogHourAuditionExport

    ''' <summary>
    ''' Fills Track.Env and, in the ducking case, also writes Track.Duck and may set
    ''' Track.HasFadeIn, so the caller's item is changed. Dictionary.Add throws on a duplicate key,
    ''' so every re-add of a key such as END is preceded by a Remove.
    ''' </summary>
    Private Sub AddEnvelopePoints(ByRef Track As LogItemInfo, ByRef NextTrack As LogItemInfo, ByRef PrevTrack As LogItemInfo)

        Dim VoiceLinkFlag As Boolean
        Dim Points As New Dictionary(Of String, EnvPoint)
        Dim FadeOutEndLevel As Single
        ' Levels are fractions of full scale, so an mfNormalVolume of 80 gives 0.8, which becomes
        ' the top of every ramp below.
        Dim mfNormalVolumeMul As Single = (mfNormalVolume / 100)

        ___PSDebug.Append("Start AddEnvelopePoints", DebugMode.Normal, DebugIndent.Indent)
        ' Both overrides set the same swept level, and the second check can replace the first.
        If Track.LogItemType = LogItemTypes.litAdvert AndAlso mclsLog.Settings.PlayAdvertsLoud = True Then
            mfNormalVolumeMul = CSng((mclsAudioSettings.SweptAudioVolume / 100))
        End If

        If Track.Sweep AndAlso Not mclsAudioSettings.UsePlayerDucking Then
            mfNormalVolumeMul = CSng((mclsAudioSettings.SweptAudioVolume / 100))
        End If

        ' A fade-in starting after sample 0 gets an extra silent START point, so the clip stays at
        ' zero until the fade begins instead of ramping up from the first sample.
        If Track.FadeIn.Start > 0 AndAlso Track.FadeIn.Length <> 0 Then
            Points.Add("START", New EnvPoint(0, 0))
            Points.Add("FADEINSTART", New EnvPoint(Track.FadeIn.Start, 0))
            Points.Add("FADEINEND", New EnvPoint(Track.FadeIn.End, mfNormalVolumeMul))
        ElseIf Track.FadeIn.Length <> 0 Then
            Points.Add("FADEINSTART", New EnvPoint(Track.FadeIn.Start, 0))
            Points.Add("FADEINEND", New EnvPoint(Track.FadeIn.End, mfNormalVolumeMul))
        ElseIf (Track.Intro.Length = 0 Or Track.Intro.Start > 0) AndAlso Track.Extro.Start > 0 Then
            Points.Add("START", New EnvPoint(0, mfNormalVolumeMul))
        End If

        ' Initial point for DUCKING the track into the track being intro'd
        If mclsAudioSettings.UsePlayerDucking AndAlso Not PrevTrack Is Nothing AndAlso PrevTrack.Sweep Then
            ' Ducking is skipped when the intro lies wholly before the fade-in or wholly after the
            ' fade-out, since it would fall on silence.
            If Not ((Track.FadeIn.Length > 0 AndAlso Track.Intro.End < Track.FadeIn.Start) Or (Track.FadeOut.Length > 0 AndAlso Track.Intro.Start > Track.FadeOut.End)) Then

                ' For example, with Intro.Start 1000 and PrevTrack.Extro.Start 5000, the level
                ' drops to the duck volume at 1001, holds to 5999 and returns at 6000. Each ramp
                ' is one sample wide.
                If mclsLog.Settings.SweeperMode = psAudEng40.enQSWEEPMODE.QSWEEPMODE_PLAYNEXT Then
                    ' Voice plays with current item so can set the new volume from start of Audio
                    Points.Add("DUCKSTARTTOP", New EnvPoint(Track.Intro.Start, mfNormalVolumeMul))
                    Points.Add("DUCKSTARTBOTTOM", New EnvPoint(CLng(Track.Intro.Start + 1), CSng(mclsAudioSettings.DuckAudioVolume / 100)))
                    Points.Add("DUCKENDBOTTOM", New EnvPoint(CLng(Track.Intro.Start + PrevTrack.Extro.Start - 1), CSng(mclsAudioSettings.DuckAudioVolume / 100)))
                    Points.Add("DUCKENDTOP", New EnvPoint(CLng(Track.Intro.Start + PrevTrack.Extro.Start), mfNormalVolumeMul))

                    Track.Duck.Start = Track.Intro.Start + 1
                    Track.Duck.End = Track.Intro.Start + PrevTrack.Extro.Start - 1
                Else
                    ' Here the duck ends at Intro.End and is backdated by the sweep's extro
                    ' offset, so the sweep finishes as the intro finishes.
                    Points.Add("DUCKSTARTTOP", New EnvPoint(CLng(Track.Intro.End - PrevTrack.Extro.Start), mfNormalVolumeMul))
                    Points.Add("DUCKSTARTBOTTOM", New EnvPoint(CLng(Track.Intro.End - PrevTrack.Extro.Start + 1), CSng(mclsAudioSettings.DuckAudioVolume / 100)))
                    Points.Add("DUCKENDBOTTOM", New EnvPoint(CLng(Track.Intro.End - 1), CSng(mclsAudioSettings.DuckAudioVolume / 100)))
                    Points.Add("DUCKENDTOP", New EnvPoint(Track.Intro.End, mfNormalVolumeMul))

                    Track.Duck.Start = Track.Intro.End - PrevTrack.Extro.Start + 1
                    Track.Duck.End = Track.Intro.End
                End If
            End If
        End If

        ' Every branch below adds an END point, so END exists once this block finishes.
        If Track.HasFadeOut Then
            Points.Add("FADEOUTSTART", New EnvPoint(Track.FadeOut.Start, mfNormalVolumeMul))
            ' A fade ending before the clip end leaves a silent tail held at 0 from FADEOUTEND to
            ' END.
            If Track.FadeOut.End < Track.FullAudioLength Then
                Points.Add("FADEOUTEND", New EnvPoint(Track.FadeOut.End, 0))
                Points.Add("END", New EnvPoint(Track.FullAudioLength, 0))
            ElseIf Track.FadeOut.End = Track.FullAudioLength Then
                Points.Add("END", New EnvPoint(Track.FadeOut.End, 0))
            Else
                ' The fade runs past the clip, so the end level is cut short along the fade slope.
                ' For example, with a 0.8 multiplier, a fade of 4 * 44100 samples and 44100 of
                ' them inside the clip, the level is 0.8 * (1 - 44100/176400) = 0.6.
                FadeOutEndLevel = mfNormalVolumeMul * (1 - CSng(Track.FullAudioLength - Track.FadeOut.Start) / CSng(Track.FadeOut.End - Track.FadeOut.Start))
                Points.Add("END", New EnvPoint(Track.FullAudioLength, FadeOutEndLevel))
            End If
        Else
            Points.Add("END", New EnvPoint(Track.FullAudioLength, mfNormalVolumeMul))
        End If

        ' Fixes problem where an item is triggered via a button hit and Allow Fade items pre voicelinks is
        ' selected
        If Not PrevTrack Is Nothing AndAlso PrevTrack.LogItemType = LogItemTypes.litVoiceLink AndAlso Not Track.HasFadeIn AndAlso PrevTrack.Extro.Start < PrevTrack.FullAudioLength Then
            Points.Remove("START")
            ' The track opens at the duck level and holds it until the voice link's tail,
            ' FullAudioLength minus Extro.Start, has played. The level is also divided by the
            ' multiplier, so a duck volume of 30 with a multiplier of 0.8 gives 0.375.
            Points.Add("VOICELINKDUCKSTART", New EnvPoint(0, CSng(mclsAudioSettings.DuckAudioVolume / mfNormalVolumeMul / 100)))
            Points.Add("VOICELINKDUCKENDBOTTOM", New EnvPoint(CLng(PrevTrack.FullAudioLength - PrevTrack.Extro.Start - 1), CSng(mclsAudioSettings.DuckAudioVolume / mfNormalVolumeMul / 100)))
            If mclsLog.Settings.AllowFadeItemsPreVoiceLinks = True Then
                ' mSessionHertz samples make one second, so this adds a half-second ramp back up
                ' to the normal level.
                Points.Add("VOICELINKDUCKENDTOP", New EnvPoint(CLng(PrevTrack.FullAudioLength - PrevTrack.Extro.Start + (0.5 * mSessionHertz)), mfNormalVolumeMul))
            Else
                Points.Add("VOICELINKDUCKENDTOP", New EnvPoint(CLng(PrevTrack.FullAudioLength - PrevTrack.Extro.Start), mfNormalVolumeMul))
            End If
            VoiceLinkFlag = True
            Track.HasFadeIn = True
        End If

        If Not NextTrack Is Nothing Then
            ' This applies only to items with no fade-out of their own, and it replaces the END
            ' already added with one held at the duck level.
            If NextTrack.LogItemType = LogItemTypes.litVoiceLink AndAlso Not Track.HasFadeOut Then
                If Track.Extro.Start < Track.FullAudioLength Then
                    If mclsLog.Settings.AllowFadeItemsPreVoiceLinks = True Then
                        ' With the setting on, the dip starts half a second before Extro.Start;
                        ' otherwise it is a one-sample step.
                        Points.Add("VOICELINKFADESTART", New EnvPoint(CLng(Track.Extro.Start - (0.5 * mSessionHertz)), mfNormalVolumeMul))
                    Else
                        Points.Add("VOICELINKFADESTART", New EnvPoint(CLng(Track.Extro.Start - 1), mfNormalVolumeMul))
                    End If
                    Points.Add("VOICELINKFADEEND", New EnvPoint(Track.Extro.Start, CSng(mclsAudioSettings.DuckAudioVolume / mfNormalVolumeMul / 100)))
                    Points.Remove("END")
                    Points.Add("END", New EnvPoint(Track.FullAudioLength, CSng(mclsAudioSettings.DuckAudioVolume / mfNormalVolumeMul / 100)))
                Else
                    ' With no extro before the clip end, the dip takes the final half second of
                    ' the clip.
                    Points.Add("VOICELINKFADESTART", New EnvPoint(CLng(Track.FullAudioLength - (0.5 * mSessionHertz)), mfNormalVolumeMul))
                    Points.Remove("END")
                    Points.Add("END", New EnvPoint(Track.FullAudioLength, CSng(mclsAudioSettings.DuckAudioVolume / mfNormalVolumeMul / 100)))
                End If
                VoiceLinkFlag = True
            End If
        End If

        ' Intersection fixes only apply to the plain ducking case, not to envelopes reshaped for a
        ' voice link.
        If Not VoiceLinkFlag AndAlso mclsAudioSettings.UsePlayerDucking Then CheckDuckIntersect(Track, Points)

        Dim tmpEnd As EnvPoint = Nothing

        'make sure no points past end
        If Points.ContainsKey("END") Then tmpEnd = Points("END")
        If Not tmpEnd Is Nothing Then
            ' This walks backwards so that removing a key does not shift the positions still to be
            ' visited.
            For i As Integer = Points.Count - 1 To 0 Step -1
                If Points(Points.Keys(i)).StartSample > tmpEnd.StartSample Then
                    Points.Remove(Points.Keys(i))
                End If
            Next
        End If

        ' Points are appended in the dictionary's key order. No sorting by sample is done here.
        For iPointIndex As Integer = 0 To Points.Count - 1
            Track.Env.Add(Points(Points.Keys(iPointIndex)))
        Next
        Dim tmp As New StringBuilder("")
        For Each pt As EnvPoint In Track.Env
            tmp.Append("Volume: " & pt.NormalVolume & " at " & pt.StartSample & " frames" & Environment.NewLine)
        Next

        ___PSDebug.Append(tmp.ToString, DebugMode.Normal, DebugIndent.None)

        ___PSDebug.Append("Finish AddEnvelopePoints", DebugMode.Normal, DebugIndent.Outdent)

    End Sub

    ''' <summary>
    ''' Models the duck as a top line at the normal level plus three more segments: a drop at
    ''' Duck.Start, a floor at the duck level and a rise at Duck.End. Each fade line is intersected
    ''' with these, and corners the fade cuts through are replaced by the crossing point.
    ''' </summary>
    Private Sub CheckDuckIntersect(ByRef Track As LogItemInfo, ByRef Points As Dictionary(Of String, EnvPoint))

        Dim ip As EnvPoint
        Dim DuckLineTop As New Line2D, DuckLineBot As New Line2D
        Dim DuckVol As Single = mclsAudioSettings.DuckAudioVolume / 100
        ' This uses mfNormalVolume directly, not the swept or advert multiplier used for the
        ' envelope levels.
        Dim NormVol As Single = mfNormalVolume / 100.0

        ' First intersect Points with the start fade in line
        DuckLineTop.p1.X = CSng(Track.FadeIn.Start)
        DuckLineTop.p1.Y = 0
        DuckLineTop.p2.X = CSng(Track.FadeIn.End)
        DuckLineTop.p2.Y = NormVol
        DuckLineBot.p1.X = CSng(Track.Duck.Start)
        DuckLineBot.p1.Y = NormVol
        DuckLineBot.p2.X = CSng(Track.Duck.End)
        DuckLineBot.p2.Y = NormVol

        ' If the fade-in crosses the normal-level line within the duck span, FADEINEND is dropped
        ' and the fade continues into the duck shape.
        ip = GetLineSegmentIntersectionPoint(DuckLineTop, DuckLineBot)
        If Not ip Is Nothing Then
            Points.Remove("FADEINEND")
        End If
        ' This is the vertical drop into the duck at Duck.Start.
        DuckLineBot.p1.X = CSng(Track.Duck.Start)
        DuckLineBot.p1.Y = NormVol
        DuckLineBot.p2.X = CSng(Track.Duck.Start)
        DuckLineBot.p2.Y = DuckVol
        ip = GetLineSegmentIntersectionPoint(DuckLineTop, DuckLineBot)
        If Not ip Is Nothing Then
            Points.Remove("DUCKSTARTTOP")
            ' A fresh GUID key cannot clash with a named key or an earlier crossing, so Add never
            ' throws here.
            Points.Add(Guid.NewGuid.ToString, ip)
        End If
        ' This is the duck floor. A crossing here removes both upper and lower start corners.
        DuckLineBot.p1.X = CSng(Track.Duck.Start)
        DuckLineBot.p1.Y = DuckVol
        DuckLineBot.p2.X = CSng(Track.Duck.End)
        DuckLineBot.p2.Y = DuckVol
        ip = GetLineSegmentIntersectionPoint(DuckLineTop, DuckLineBot)
        If Not ip Is Nothing Then
            Points.Remove("DUCKSTARTTOP")
            Points.Remove("DUCKSTARTBOTTOM")
            Points.Add(Guid.NewGuid.ToString, ip)
        End If
        ' This is the vertical rise back to the normal level at Duck.End.
        DuckLineBot.p1.X = CSng(Track.Duck.End)
        DuckLineBot.p1.Y = DuckVol
        DuckLineBot.p2.X = CSng(Track.Duck.End)
        DuckLineBot.p2.Y = NormVol
        ip = GetLineSegmentIntersectionPoint(DuckLineTop, DuckLineBot)
        If Not ip Is Nothing Then
            Points.Remove("DUCKENDTOP")
            Points.Add(Guid.NewGuid.ToString, ip)
        End If

        ' Next do FadeOut
        DuckLineTop.p1.X = CSng(Track.FadeOut.Start)
        ' The fade-out line runs from the normal level at FadeOut.Start down to 0 at FadeOut.End,
        ' and it is tested against the same four segments.
        DuckLineTop.p1.Y = NormVol
        DuckLineTop.p2.X = CSng(Track.FadeOut.End)
        DuckLineTop.p2.Y = 0
        DuckLineBot.p1.X = CSng(Track.Duck.Start)
        DuckLineBot.p1.Y = NormVol
        DuckLineBot.p2.X = CSng(Track.Duck.End)
        DuckLineBot.p2.Y = NormVol
        ip = GetLineSegmentIntersectionPoint(DuckLineTop, DuckLineBot)
        If Not ip Is Nothing Then
            Points.Remove("FADEOUTSTART")
        End If
        DuckLineBot.p1.X = CSng(Track.Duck.Start)
        DuckLineBot.p1.Y = NormVol
        DuckLineBot.p2.X = CSng(Track.Duck.Start)
        DuckLineBot.p2.Y = DuckVol
        ip = GetLineSegmentIntersectionPoint(DuckLineTop, DuckLineBot)
        If Not ip Is Nothing Then
            Points.Remove("DUCKSTARTTOP")
            Points.Add(Guid.NewGuid.ToString, ip)
        End If
        DuckLineBot.p1.X = CSng(Track.Duck.Start)
        DuckLineBot.p1.Y = DuckVol
        DuckLineBot.p2.X = CSng(Track.Duck.End)
        DuckLineBot.p2.Y = DuckVol
        ip = GetLineSegmentIntersectionPoint(DuckLineTop, DuckLineBot)
        ' A fade-out meeting the duck floor makes the duck's end corners unnecessary. END is
        ' rebuilt at the clip end with level 0.
        If Not ip Is Nothing Then
            Points.Remove("DUCKENDTOP")
            Points.Remove("DUCKENDBOTTOM")
            ' Dictionary.Remove returns False for an absent key without throwing, so these calls
            ' are no-ops when the key is missing.
            Points.Remove("EXTROEND")
            Points.Remove("END")
            Points.Remove("EXTROCLIP")
            Points.Add(Guid.NewGuid.ToString, ip)
            Points.Add("END", New EnvPoint(Track.FullAudioLength, 0))
        End If
        DuckLineBot.p1.X = CSng(Track.Duck.End)
        DuckLineBot.p1.Y = DuckVol
        DuckLineBot.p2.X = CSng(Track.Duck.End)
        DuckLineBot.p2.Y = NormVol
        ip = GetLineSegmentIntersectionPoint(DuckLineTop, DuckLineBot)
        If Not ip Is Nothing Then
            Points.Remove("DUCKENDTOP")
            Points.Remove("EXTROEND")
            Points.Remove("END")
            Points.Remove("EXTROCLIP")
            Points.Add(Guid.NewGuid.ToString, ip)
            Points.Add("END", New EnvPoint(Track.FullAudioLength, 0))
        End If

    End Sub

    ''' <summary>
    ''' Finds where two segments cross by solving l1.p1 + t*d1 = l2.p1 + s*d2. It returns the point
    ''' on l1 at parameter t, or Nothing when they do not meet within both segments.
    ''' </summary>
    Private Function GetLineSegmentIntersectionPoint(ByRef l1 As Line2D, ByRef l2 As Line2D) As EnvPoint
        Dim ipX, ipY As Double
        Dim x1, y1, x2, y2, x3, y3, x4, y4 As Double
        With l1
            x1 = .p1.X
            y1 = .p1.Y
            x2 = .p2.X
            y2 = .p2.Y
        End With

        With l2
            x3 = .p1.X
            y3 = .p1.Y
            x4 = .p2.X
            y4 = .p2.Y
        End With

        Dim deltaX1 = x2 - x1
        Dim deltaY1 = y2 - y1
        Dim deltaX2 = x4 - x3
        Dim deltaY2 = y4 - y3

        ' c is the 2D cross product of the two directions. It is zero for parallel or zero-length
        ' segments, and dividing by it yields Infinity or NaN, which the range test below rejects.
        Dim c = (-deltaX2 * deltaY1) + (deltaX1 * deltaY2)
        Dim tY = y1 - y3
        Dim tX = x1 - x3
        Dim s = ((-deltaY1 * tX) + (deltaX1 * tY)) / c
        Dim t = ((deltaX2 * tY) - (deltaY2 * tX)) / c

        ' Both parameters must be in [0, 1], endpoints included. For example, (0,0)-(10,1) against
        ' (5,1)-(5,0) gives s = t = 0.5 and the point (5, 0.5).
        If s >= 0 And s <= 1 And t >= 0 And t <= 1 Then
            ipX = x1 + (t * deltaX1)
            ipY = y1 + (t * deltaY1)
            Return New EnvPoint(ipX, ipY)
        End If
        Return Nothing

    End Function

End Class
