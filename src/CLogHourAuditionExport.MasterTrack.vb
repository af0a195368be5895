' Builds, as a LINQ to XML tree, a fixed description of a master audio track. It contains an EQ,
' fader, input and mute component, three helper-built nodes, one automation lane, a common-info
' node, sixteen empty effect slots, sixteen send components and a block of fixed routing and
' display settings. Nearly every value is a literal: only the track order index and track type are
' taken straight from the arguments, and the other four arguments pass through to
' GetNode_CommonTrackInfo. The inner AudioTrackInfo element is assembled first, and its
' SendComponents child is looked up again and filled afterwards. AudioTrackInfo is then inserted
' in front of the two children the root already holds. Every element is created inside the call,
' so each call returns a new, unparented tree that shares no nodes with earlier results.
Partial Public Class CLogHourAuditionExport

    ''' <summary>
    ''' Returns an AudioTrack element whose children end up in the order AudioTrackInfo,
    ''' trackOrderIndex, trackType. All six parameters are declared ByRef, but this method only
    ''' reads them. TrackOrderIndex and TrackType become the text of the two top-level children, and
    ''' dwFlags, dwTrackHeight, id and szTitle are handed to GetNode_CommonTrackInfo. The trackType
    ''' and trackHeight written inside AudioTrackInfo are literals, so neither the TrackType nor the
    ''' dwTrackHeight argument reaches them.
    ''' </summary>
    Private Function GetNode_AudioTrackMaster(ByRef TrackOrderIndex As Int32, ByRef TrackType As Int32, _
ByRef dwFlags As Int32, ByRef dwTrackHeight As Int32, _
ByRef id As Int32, ByRef szTitle As String) As XElement

        ' The root gets its two scalar children before AudioTrackInfo exists. AudioTrackInfo is
        ' inserted in front of them at the very end, so these two Add calls must stay ahead of
        ' that final insert for the anchor to exist.
        Dim XEle_AudTrackMstr As New XElement("AudioTrack")
        With XEle_AudTrackMstr

            ' XElement turns the integer into element text. For example, TrackOrderIndex 3 gives
            ' <trackOrderIndex>3</trackOrderIndex>. This element becomes the root's FirstNode,
            ' which the AddBeforeSelf call at the end uses as its anchor. If nothing were added to
            ' the root before that call, FirstNode would be Nothing and the call would throw.
            .Add(New XElement("trackOrderIndex", TrackOrderIndex))
            ' Carries the caller's TrackType and stays the root's last child. It is separate from
            ' the literal trackType "2" written inside AudioTrackInfo.
            .Add(New XElement("trackType", TrackType))

            ' AudioTrackInfo collects every component, lane, slot and setting. It stays detached
            ' from the root until the last step, so the SendComponents lookup further down
            ' searches only this element's own children.
            Dim XEle_AudTrackInfo As New XElement("AudioTrackInfo")
            With XEle_AudTrackInfo

                ' The EQ component holds twelve parameter entries, each a single-point envelope
                ' plus a render value, and ends with the component-level fields. By name, the
                ' suffixes group the bands: _0 is "Power On/Off"; _1 to _4 are band 1 frequency,
                ' gain, Q and low shelf; _5 to _7 are band 2 frequency, gain and Q; _8 to _11 are
                ' band 3 frequency, gain, Q and high shelf.
                Dim XEle_AudCompInfo_EQ As New XElement("AudioComponentInfo_EQ")
                With XEle_AudCompInfo_EQ

                    ' The AudioParamsList_N children are appended in the order 0, 1, 10, 11, 2 …
                    ' 9, which is their suffixes sorted as text rather than as numbers. The effect
                    ' slots and the send index table use the same ordering, so a new entry such as
                    ' _12 would belong between _11 and _2 to keep the pattern.
                    Dim XEle_AudParamList As New XElement("AudioParamsList")
                    With XEle_AudParamList

                        ' Every parameter block in this method has the same layout. AudioParamInfo
                        ' holds an EnvelopeInfo, then bIsAutomatable, bSafeDuringWrite and
                        ' parameterValueForRendering. The EnvelopeInfo holds a point list with one
                        ' EnvelopePoint, then LineColor, bSplined, dwAt, dwFlags, dwSize, szName
                        ' and uiType.
                        Dim XEle_AudParamList_0 As New XElement("AudioParamsList_0")
                        With XEle_AudParamList_0

                            ' Each Dim sits inside a With block and is scoped to that block. That
                            ' is why sibling blocks can declare XEle_AudParamInfo, XEle_EnvInfo
                            ' and the other names again without a conflict.
                            Dim XEle_AudParamInfo As New XElement("AudioParamInfo")
                            With XEle_AudParamInfo


                                ' Inside nested With blocks a leading dot binds to the innermost
                                ' open object. Each child is therefore filled in its own With and
                                ' only attached to its parent by the .Add that follows its End
                                ' With.
                                Dim XEle_EnvInfo As New XElement("EnvelopeInfo")
                                With XEle_EnvInfo

                                    Dim XEle_EnvPointList As New XElement("EnvelopePointList")
                                    With XEle_EnvPointList

                                        Dim XEle_EnvPointList_0 As New XElement("EnvelopePointList_0")
                                        With XEle_EnvPointList_0

                                            ' The single point sits at dwAt 0. Its value text
                                            ' equals the parameterValueForRendering written for
                                            ' the same parameter further down, and every parameter
                                            ' in this method keeps that pairing. Changing one
                                            ' default therefore means editing both strings.
                                            Dim XEle_EnvPoint As New XElement("EnvelopePoint")
                                            With XEle_EnvPoint

                                                .Add(New XElement("dwAt", "0"))
                                                ' Values are literal strings such as "0." with a
                                                ' trailing dot. No number formatting or culture
                                                ' conversion happens, so the text is written exactly
                                                ' as it appears here.
                                                .Add(New XElement("value", "0."))


                                            End With

                                            ' This Add attaches the finished point to
                                            ' EnvelopePointList_0, the innermost With object still
                                            ' open at this line.
                                            .Add(XEle_EnvPoint)
                                        End With 'End of Local Variable " XEle_EnvPointList_0 "

                                        ' The doubled parentheses only wrap the argument in a
                                        ' parenthesized expression. The call behaves the same as
                                        ' with a single pair.
                                        .Add((XEle_EnvPointList_0))
                                    End With 'End of Local Variable " XEle_EnvPointList "

                                    ' The point list is added before LineColor and the other
                                    ' scalar fields, so it is always the first child of
                                    ' EnvelopeInfo.
                                    .Add((XEle_EnvPointList))




                                    ' All twelve EQ envelopes share this LineColor literal. The
                                    ' fader and input envelopes share a second value, and the two
                                    ' mute envelopes share a third. Colors are written as plain
                                    ' integer text.
                                    .Add(New XElement("LineColor", "7149933"))
                                    .Add(New XElement("bSplined", "0"))
                                    ' This dwAt belongs to EnvelopeInfo itself and is separate
                                    ' from the EnvelopePoint's dwAt above; both are "0" in every
                                    ' envelope here. The dwFlags on the next line is also a
                                    ' literal and is unrelated to the dwFlags argument, which goes
                                    ' only to GetNode_CommonTrackInfo.
                                    .Add(New XElement("dwAt", "0"))
                                    .Add(New XElement("dwFlags", "0"))
                                    .Add(New XElement("dwSize", "0"))
                                    ' The first EQ entry is named "Power On/Off" and defaults to
                                    ' 0.
                                    .Add(New XElement("szName", "Power On/Off"))
                                    ' uiType is "0" for every envelope in this method except the
                                    ' fader's "Fader Volume", which uses "1".
                                    .Add(New XElement("uiType", "0"))


                                End With 'End of Local Variable " XEle_EnvInfo "

                                .Add((XEle_EnvInfo))

                                ' bIsAutomatable is "1" for all twelve EQ parameters. Across the
                                ' whole method, only "Phase Invert" and "[NOUI]Muting" are written
                                ' with "0". bSafeDuringWrite is "0" everywhere.
                                .Add(New XElement("bIsAutomatable", "1"))
                                .Add(New XElement("bSafeDuringWrite", "0"))
                                ' Equals the "0." value of the envelope point above.
                                .Add(New XElement("parameterValueForRendering", "0."))


                            End With 'End of Local Variable " XEle_AudParamInfo "

                            ' Adding the AudioParamInfo completes AudioParamsList_0, which the
                            ' statement after End With attaches to AudioParamsList.
                            .Add((XEle_AudParamInfo))
                        End With 'End of Local Variable " XEle_AudParamList_0 "

                        .Add((XEle_AudParamList_0))

                        ' Entry _1 is "Band 1 Frequency" with default 160. Because of the text
                        ' ordering, _10 and _11 follow it before _2 appears.
                        Dim XEle_AudParamList_1 As New XElement("AudioParamsList_1")
                        With XEle_AudParamList_1

                            Dim XEle_AudParamInfo As New XElement("AudioParamInfo")
                            With XEle_AudParamInfo


                                Dim XEle_EnvInfo As New XElement("EnvelopeInfo")
                                With XEle_EnvInfo

                                    Dim XEle_EnvPointList As New XElement("EnvelopePointList")
                                    With XEle_EnvPointList

                                        Dim XEle_EnvPointList_0 As New XElement("EnvelopePointList_0")
                                        With XEle_EnvPointList_0

                                            Dim XEle_EnvPoint As New XElement("EnvelopePoint")
                                            With XEle_EnvPoint

                                                .Add(New XElement("dwAt", "0"))
                                                ' This 160. reappears as the render value near the
                                                ' end of the block.
                                                .Add(New XElement("value", "160."))


                                            End With

                                            .Add(XEle_EnvPoint)
                                        End With 'End of Local Variable " XEle_EnvPointList_0 "

                                        .Add((XEle_EnvPointList_0))
                                    End With 'End of Local Variable " XEle_EnvPointList "

                                    .Add((XEle_EnvPointList))




                                    .Add(New XElement("LineColor", "7149933"))
                                    .Add(New XElement("bSplined", "0"))
                                    .Add(New XElement("dwAt", "0"))
                                    .Add(New XElement("dwFlags", "0"))
                                    .Add(New XElement("dwSize", "0"))
                                    .Add(New XElement("szName", "Band 1 Frequency"))
                                    .Add(New XElement("uiType", "0"))


                                End With 'End of Local Variable " XEle_EnvInfo "

                                .Add((XEle_EnvInfo))

                                .Add(New XElement("bIsAutomatable", "1"))
                                .Add(New XElement("bSafeDuringWrite", "0"))
                                .Add(New XElement("parameterValueForRendering", "160."))


                            End With 'End of Local Variable " XEle_AudParamInfo "

                            .Add((XEle_AudParamInfo))
                        End With 'End of Local Variable " XEle_AudParamList_1 "

                        .Add((XEle_AudParamList_1))

                        ' Entry _10 is "Band 3 Q" with default 1. It comes third in the output
                        ' because "10" sorts before "2" as text.
                        Dim XEle_AudParamList_10 As New XElement("AudioParamsList_10")
                        With XEle_AudParamList_10

                            Dim XEle_AudParamInfo As New XElement("AudioParamInfo")
                            With XEle_AudParamInfo


                                Dim XEle_EnvInfo As New XElement("EnvelopeInfo")
                                With XEle_EnvInfo

                                    Dim XEle_EnvPointList As New XElement("EnvelopePointList")
                                    With XEle_EnvPointList

                                        Dim XEle_EnvPointList_0 As New XElement("EnvelopePointList_0")
                                        With XEle_EnvPointList_0

                                            Dim XEle_EnvPoint As New XElement("EnvelopePoint")
                                            With XEle_EnvPoint

                                                .Add(New XElement("dwAt", "0"))
                                                ' Matches the render value "1." written below.
                                                .Add(New XElement("value", "1."))


                                            End With

                                            .Add(XEle_EnvPoint)
                                        End With 'End of Local Variable " XEle_EnvPointList_0 "

                                        .Add((XEle_EnvPointList_0))
                                    End With 'End of Local Variable " XEle_EnvPointList "

                                    .Add((XEle_EnvPointList))




                                    .Add(New XElement("LineColor", "7149933"))
                                    .Add(New XElement("bSplined", "0"))
                                    .Add(New XElement("dwAt", "0"))
                                    .Add(New XElement("dwFlags", "0"))
                                    .Add(New XElement("dwSize", "0"))
                                    .Add(New XElement("szName", "Band 3 Q"))
                                    .Add(New XElement("uiType", "0"))


                                End With 'End of Local Variable " XEle_EnvInfo "

                                .Add((XEle_EnvInfo))

                                .Add(New XElement("bIsAutomatable", "1"))
                                .Add(New XElement("bSafeDuringWrite", "0"))
                                .Add(New XElement("parameterValueForRendering", "1."))


                            End With 'End of Local Variable " XEle_AudParamInfo "

                            .Add((XEle_AudParamInfo))
                        End With 'End of Local Variable " XEle_AudParamList_10 "

                        .Add((XEle_AudParamList_10))

                        ' Entry _11 is "Band 3 Band/High Shelf" with default 0. It is the last
                        ' two-digit suffix before the list continues with _2.
                        Dim XEle_AudParamList_11 As New XElement("AudioParamsList_11")
                        With XEle_AudParamList_11

                            Dim XEle_AudParamInfo As New XElement("AudioParamInfo")
                            With XEle_AudParamInfo


                                Dim XEle_EnvInfo As New XElement("EnvelopeInfo")
                                With XEle_EnvInfo

                                    Dim XEle_EnvPointList As New XElement("EnvelopePointList")
                                    With XEle_EnvPointList

                                        Dim XEle_EnvPointList_0 As New XElement("EnvelopePointList_0")
                                        With XEle_EnvPointList_0

                                            Dim XEle_EnvPoint As New XElement("EnvelopePoint")
                                            With XEle_EnvPoint

                                                .Add(New XElement("dwAt", "0"))
                                                .Add(New XElement("value", "0."))


                                            End With

                                            .Add(XEle_EnvPoint)
                                        End With 'End of Local Variable " XEle_EnvPointList_0 "

                                        .Add((XEle_EnvPointList_0))
                                    End With 'End of Local Variable " XEle_EnvPointList "

                                    .Add((XEle_EnvPointList))




                                    .Add(New XElement("LineColor", "7149933"))
                                    .Add(New XElement("bSplined", "0"))
                                    .Add(New XElement("dwAt", "0"))
                                    .Add(New XElement("dwFlags", "0"))
                                    .Add(New XElement("dwSize", "0"))
                                    .Add(New XElement("szName", "Band 3 Band/High Shelf"))
                                    .Add(New XElement("uiType", "0"))


                                End With 'End of Local Variable " XEle_EnvInfo "

                                .Add((XEle_EnvInfo))

                                .Add(New XElement("bIsAutomatable", "1"))
                                .Add(New XElement("bSafeDuringWrite", "0"))
                                .Add(New XElement("parameterValueForRendering", "0."))


                            End With 'End of Local Variable " XEle_AudParamInfo "

                            .Add((XEle_AudParamInfo))
                        End With 'End of Local Variable " XEle_AudParamList_11 "

                        .Add((XEle_AudParamList_11))

                        ' Entry _2 is "Band 1 Gain" with default 0. From here, _2 through _9 run
                        ' in numeric order.
                        Dim XEle_AudParamList_2 As New XElement("AudioParamsList_2")
                        With XEle_AudParamList_2

                            Dim XEle_AudParamInfo As New XElement("AudioParamInfo")
                            With XEle_AudParamInfo


                                Dim XEle_EnvInfo As New XElement("EnvelopeInfo")
                                With XEle_EnvInfo

                                    Dim XEle_EnvPointList As New XElement("EnvelopePointList")
                                    With XEle_EnvPointList

                                        Dim XEle_EnvPointList_0 As New XElement("EnvelopePointList_0")
                                        With XEle_EnvPointList_0

                                            Dim XEle_EnvPoint As New XElement("EnvelopePoint")
                                            With XEle_EnvPoint

                                                .Add(New XElement("dwAt", "0"))
                                                .Add(New XElement("value", "0."))


                                            End With

                                            .Add(XEle_EnvPoint)
                                        End With 'End of Local Variable " XEle_EnvPointList_0 "

                                        .Add((XEle_EnvPointList_0))
                                    End With 'End of Local Variable " XEle_EnvPointList "

                                    .Add((XEle_EnvPointList))




                                    .Add(New XElement("LineColor", "7149933"))
                                    .Add(New XElement("bSplined", "0"))
                                    .Add(New XElement("dwAt", "0"))
                                    .Add(New XElement("dwFlags", "0"))
                                    .Add(New XElement("dwSize", "0"))
                                    .Add(New XElement("szName", "Band 1 Gain"))
                                    .Add(New XElement("uiType", "0"))


                                End With 'End of Local Variable " XEle_EnvInfo "

                                .Add((XEle_EnvInfo))

                                .Add(New XElement("bIsAutomatable", "1"))
                                .Add(New XElement("bSafeDuringWrite", "0"))
                                .Add(New XElement("parameterValueForRendering", "0."))


                            End With 'End of Local Variable " XEle_AudParamInfo "

                            .Add((XEle_AudParamInfo))
                        End With 'End of Local Variable " XEle_AudParamList_2 "

                        .Add((XEle_AudParamList_2))

                        ' Entry _3 is "Band 1 Q" with default 1.; its point value and render value
                        ' are both "1.".
                        Dim XEle_AudParamList_3 As New XElement("AudioParamsList_3")
                        With XEle_AudParamList_3

                            Dim XEle_AudParamInfo As New XElement("AudioParamInfo")
                            With XEle_AudParamInfo


                                Dim XEle_EnvInfo As New XElement("EnvelopeInfo")
                                With XEle_EnvInfo

                                    Dim XEle_EnvPointList As New XElement("EnvelopePointList")
                                    With XEle_EnvPointList

                                        Dim XEle_EnvPointList_0 As New XElement("EnvelopePointList_0")
                                        With XEle_EnvPointList_0

                                            Dim XEle_EnvPoint As New XElement("EnvelopePoint")
                                            With XEle_EnvPoint

                                                .Add(New XElement("dwAt", "0"))
                                                .Add(New XElement("value", "1."))


                                            End With

                                            .Add(XEle_EnvPoint)
                                        End With 'End of Local Variable " XEle_EnvPointList_0 "

                                        .Add((XEle_EnvPointList_0))
                                    End With 'End of Local Variable " XEle_EnvPointList "

                                    .Add((XEle_EnvPointList))




                                    .Add(New XElement("LineColor", "7149933"))
                                    .Add(New XElement("bSplined", "0"))
                                    .Add(New XElement("dwAt", "0"))
                                    .Add(New XElement("dwFlags", "0"))
                                    .Add(New XElement("dwSize", "0"))
                                    .Add(New XElement("szName", "Band 1 Q"))
                                    .Add(New XElement("uiType", "0"))


                                End With 'End of Local Variable " XEle_EnvInfo "

                                .Add((XEle_EnvInfo))

                                .Add(New XElement("bIsAutomatable", "1"))
                                .Add(New XElement("bSafeDuringWrite", "0"))
                                .Add(New XElement("parameterValueForRendering", "1."))


                            End With 'End of Local Variable " XEle_AudParamInfo "

                            .Add((XEle_AudParamInfo))
                        End With 'End of Local Variable " XEle_AudParamList_3 "

                        .Add((XEle_AudParamList_3))

                        ' Entry _4 is "Band 1 Band/Low Shelf" with default 0. Band 3 has the
                        ' high-shelf counterpart at _11; band 2 has no shelf entry.
                        Dim XEle_AudParamList_4 As New XElement("AudioParamsList_4")
                        With XEle_AudParamList_4

                            Dim XEle_AudParamInfo As New XElement("AudioParamInfo")
                            With XEle_AudParamInfo


                                Dim XEle_EnvInfo As New XElement("EnvelopeInfo")
                                With XEle_EnvInfo

                                    Dim XEle_EnvPointList As New XElement("EnvelopePointList")
                                    With XEle_EnvPointList

                                        Dim XEle_EnvPointList_0 As New XElement("EnvelopePointList_0")
                                        With XEle_EnvPointList_0

                                            Dim XEle_EnvPoint As New XElement("EnvelopePoint")
                                            With XEle_EnvPoint

                                                .Add(New XElement("dwAt", "0"))
                                                .Add(New XElement("value", "0."))


                                            End With

                                            .Add(XEle_EnvPoint)
                                        End With 'End of Local Variable " XEle_EnvPointList_0 "

                                        .Add((XEle_EnvPointList_0))
                                    End With 'End of Local Variable " XEle_EnvPointList "

                                    .Add((XEle_EnvPointList))




                                    .Add(New XElement("LineColor", "7149933"))
                                    .Add(New XElement("bSplined", "0"))
                                    .Add(New XElement("dwAt", "0"))
                                    .Add(New XElement("dwFlags", "0"))
                                    .Add(New XElement("dwSize", "0"))
                                    .Add(New XElement("szName", "Band 1 Band/Low Shelf"))
                                    .Add(New XElement("uiType", "0"))


                                End With 'End of Local Variable " XEle_EnvInfo "

                                .Add((XEle_EnvInfo))

                                .Add(New XElement("bIsAutomatable", "1"))
                                .Add(New XElement("bSafeDuringWrite", "0"))
                                .Add(New XElement("parameterValueForRendering", "0."))


                            End With 'End of Local Variable " XEle_AudParamInfo "

                            .Add((XEle_AudParamInfo))
                        End With 'End of Local Variable " XEle_AudParamList_4 "

                        .Add((XEle_AudParamList_4))

                        ' Entry _5 is "Band 2 Frequency" with default 2500. It is the first of the
                        ' three band-2 entries, _5 to _7.
                        Dim XEle_AudParamList_5 As New XElement("AudioParamsList_5")
                        With XEle_AudParamList_5

                            Dim XEle_AudParamInfo As New XElement("AudioParamInfo")
                            With XEle_AudParamInfo


                                Dim XEle_EnvInfo As New XElement("EnvelopeInfo")
                                With XEle_EnvInfo

                                    Dim XEle_EnvPointList As New XElement("EnvelopePointList")
                                    With XEle_EnvPointList

                                        Dim XEle_EnvPointList_0 As New XElement("EnvelopePointList_0")
                                        With XEle_EnvPointList_0

                                            Dim XEle_EnvPoint As New XElement("EnvelopePoint")
                                            With XEle_EnvPoint

                                                .Add(New XElement("dwAt", "0"))
                                                ' The same "2500." text is repeated as
                                                ' parameterValueForRendering below.
                                                .Add(New XElement("value", "2500."))


                                            End With

                                            .Add(XEle_EnvPoint)
                                        End With 'End of Local Variable " XEle_EnvPointList_0 "

                                        .Add((XEle_EnvPointList_0))
                                    End With 'End of Local Variable " XEle_EnvPointList "

                                    .Add((XEle_EnvPointList))




                                    .Add(New XElement("LineColor", "7149933"))
                                    .Add(New XElement("bSplined", "0"))
                                    .Add(New XElement("dwAt", "0"))
                                    .Add(New XElement("dwFlags", "0"))
                                    .Add(New XElement("dwSize", "0"))
                                    .Add(New XElement("szName", "Band 2 Frequency"))
                                    .Add(New XElement("uiType", "0"))


                                End With 'End of Local Variable " XEle_EnvInfo "

                                .Add((XEle_EnvInfo))

                                .Add(New XElement("bIsAutomatable", "1"))
                                .Add(New XElement("bSafeDuringWrite", "0"))
                                .Add(New XElement("parameterValueForRendering", "2500."))


                            End With 'End of Local Variable " XEle_AudParamInfo "

                            .Add((XEle_AudParamInfo))
                        End With 'End of Local Variable " XEle_AudParamList_5 "

                        .Add((XEle_AudParamList_5))

                        ' Entry _6 is "Band 2 Gain" with default 0.
                        Dim XEle_AudParamList_6 As New XElement("AudioParamsList_6")
                        With XEle_AudParamList_6

                            Dim XEle_AudParamInfo As New XElement("AudioParamInfo")
                            With XEle_AudParamInfo


                                Dim XEle_EnvInfo As New XElement("EnvelopeInfo")
                                With XEle_EnvInfo

                                    Dim XEle_EnvPointList As New XElement("EnvelopePointList")
                                    With XEle_EnvPointList

                                        Dim XEle_EnvPointList_0 As New XElement("EnvelopePointList_0")
                                        With XEle_EnvPointList_0

                                            Dim XEle_EnvPoint As New XElement("EnvelopePoint")
                                            With XEle_EnvPoint

                                                .Add(New XElement("dwAt", "0"))
                                                .Add(New XElement("value", "0."))


                                            End With

                                            .Add(XEle_EnvPoint)
                                        End With 'End of Local Variable " XEle_EnvPointList_0 "

                                        .Add((XEle_EnvPointList_0))
                                    End With 'End of Local Variable " XEle_EnvPointList "

                                    .Add((XEle_EnvPointList))




                                    .Add(New XElement("LineColor", "7149933"))
                                    .Add(New XElement("bSplined", "0"))
                                    .Add(New XElement("dwAt", "0"))
                                    .Add(New XElement("dwFlags", "0"))
                                    .Add(New XElement("dwSize", "0"))
                                    .Add(New XElement("szName", "Band 2 Gain"))
                                    .Add(New XElement("uiType", "0"))


                                End With 'End of Local Variable " XEle_EnvInfo "

                                .Add((XEle_EnvInfo))

                                .Add(New XElement("bIsAutomatable", "1"))
                                .Add(New XElement("bSafeDuringWrite", "0"))
                                .Add(New XElement("parameterValueForRendering", "0."))


                            End With 'End of Local Variable " XEle_AudParamInfo "

                            .Add((XEle_AudParamInfo))
                        End With 'End of Local Variable " XEle_AudParamList_6 "

                        .Add((XEle_AudParamList_6))

                        ' Entry _7 is "Band 2 Q". Its default is the only one written with many
                        ' decimal places, and that full string appears both as the point value and
                        ' as the render value.
                        Dim XEle_AudParamList_7 As New XElement("AudioParamsList_7")
                        With XEle_AudParamList_7

                            Dim XEle_AudParamInfo As New XElement("AudioParamInfo")
                            With XEle_AudParamInfo


                                Dim XEle_EnvInfo As New XElement("EnvelopeInfo")
                                With XEle_EnvInfo

                                    Dim XEle_EnvPointList As New XElement("EnvelopePointList")
                                    With XEle_EnvPointList

                                        Dim XEle_EnvPointList_0 As New XElement("EnvelopePointList_0")
                                        With XEle_EnvPointList_0

                                            Dim XEle_EnvPoint As New XElement("EnvelopePoint")
                                            With XEle_EnvPoint

                                                .Add(New XElement("dwAt", "0"))
                                                ' If this string is changed, copy it exactly into
                                                ' parameterValueForRendering below. Both are plain
                                                ' text, and this code does no rounding.
                                                .Add(New XElement("value", "0.33000001311302185"))


                                            End With

                                            .Add(XEle_EnvPoint)
                                        End With 'End of Local Variable " XEle_EnvPointList_0 "

                                        .Add((XEle_EnvPointList_0))
                                    End With 'End of Local Variable " XEle_EnvPointList "

                                    .Add((XEle_EnvPointList))




                                    .Add(New XElement("LineColor", "7149933"))
                                    .Add(New XElement("bSplined", "0"))
                                    .Add(New XElement("dwAt", "0"))
                                    .Add(New XElement("dwFlags", "0"))
                                    .Add(New XElement("dwSize", "0"))
                                    .Add(New XElement("szName", "Band 2 Q"))
                                    .Add(New XElement("uiType", "0"))


                                End With 'End of Local Variable " XEle_EnvInfo "

                                .Add((XEle_EnvInfo))

                                .Add(New XElement("bIsAutomatable", "1"))
                                .Add(New XElement("bSafeDuringWrite", "0"))
                                .Add(New XElement("parameterValueForRendering", "0.33000001311302185"))


                            End With 'End of Local Variable " XEle_AudParamInfo "

                            .Add((XEle_AudParamInfo))
                        End With 'End of Local Variable " XEle_AudParamList_7 "

                        .Add((XEle_AudParamList_7))

                        ' Entry _8 is "Band 3 Frequency" with default 7000., the largest default
                        ' in the EQ.
                        Dim XEle_AudParamList_8 As New XElement("AudioParamsList_8")
                        With XEle_AudParamList_8

                            Dim XEle_AudParamInfo As New XElement("AudioParamInfo")
                            With XEle_AudParamInfo


                                Dim XEle_EnvInfo As New XElement("EnvelopeInfo")
                                With XEle_EnvInfo

                                    Dim XEle_EnvPointList As New XElement("EnvelopePointList")
                                    With XEle_EnvPointList

                                        Dim XEle_EnvPointList_0 As New XElement("EnvelopePointList_0")
                                        With XEle_EnvPointList_0

                                            Dim XEle_EnvPoint As New XElement("EnvelopePoint")
                                            With XEle_EnvPoint

                                                .Add(New XElement("dwAt", "0"))
                                                .Add(New XElement("value", "7000."))


                                            End With

                                            .Add(XEle_EnvPoint)
                                        End With 'End of Local Variable " XEle_EnvPointList_0 "

                                        .Add((XEle_EnvPointList_0))
                                    End With 'End of Local Variable " XEle_EnvPointList "

                                    .Add((XEle_EnvPointList))




                                    .Add(New XElement("LineColor", "7149933"))
                                    .Add(New XElement("bSplined", "0"))
                                    .Add(New XElement("dwAt", "0"))
                                    .Add(New XElement("dwFlags", "0"))
                                    .Add(New XElement("dwSize", "0"))
                                    .Add(New XElement("szName", "Band 3 Frequency"))
                                    .Add(New XElement("uiType", "0"))


                                End With 'End of Local Variable " XEle_EnvInfo "

                                .Add((XEle_EnvInfo))

                                .Add(New XElement("bIsAutomatable", "1"))
                                .Add(New XElement("bSafeDuringWrite", "0"))
                                .Add(New XElement("parameterValueForRendering", "7000."))


                            End With 'End of Local Variable " XEle_AudParamInfo "

                            .Add((XEle_AudParamInfo))
                        End With 'End of Local Variable " XEle_AudParamList_8 "

                        .Add((XEle_AudParamList_8))

                        ' Entry _9 is "Band 3 Gain" with default 0., and it is the last EQ entry
                        ' appended.
                        Dim XEle_AudParamList_9 As New XElement("AudioParamsList_9")
                        With XEle_AudParamList_9

                            Dim XEle_AudParamInfo As New XElement("AudioParamInfo")
                            With XEle_AudParamInfo


                                Dim XEle_EnvInfo As New XElement("EnvelopeInfo")
                                With XEle_EnvInfo

                                    Dim XEle_EnvPointList As New XElement("EnvelopePointList")
                                    With XEle_EnvPointList

                                        Dim XEle_EnvPointList_0 As New XElement("EnvelopePointList_0")
                                        With XEle_EnvPointList_0

                                            Dim XEle_EnvPoint As New XElement("EnvelopePoint")
                                            With XEle_EnvPoint

                                                .Add(New XElement("dwAt", "0"))
                                                .Add(New XElement("value", "0."))


                                            End With

                                            .Add(XEle_EnvPoint)
                                        End With 'End of Local Variable " XEle_EnvPointList_0 "

                                        .Add((XEle_EnvPointList_0))
                                    End With 'End of Local Variable " XEle_EnvPointList "

                                    .Add((XEle_EnvPointList))




                                    .Add(New XElement("LineColor", "7149933"))
                                    .Add(New XElement("bSplined", "0"))
                                    .Add(New XElement("dwAt", "0"))
                                    .Add(New XElement("dwFlags", "0"))
                                    .Add(New XElement("dwSize", "0"))
                                    .Add(New XElement("szName", "Band 3 Gain"))
                                    .Add(New XElement("uiType", "0"))


                                End With 'End of Local Variable " XEle_EnvInfo "

                                .Add((XEle_EnvInfo))

                                .Add(New XElement("bIsAutomatable", "1"))
                                .Add(New XElement("bSafeDuringWrite", "0"))
                                .Add(New XElement("parameterValueForRendering", "0."))


                            End With 'End of Local Variable " XEle_AudParamInfo "

                            .Add((XEle_AudParamInfo))
                        End With 'End of Local Variable " XEle_AudParamList_9 "

                        .Add((XEle_AudParamList_9))
                    End With 'End of Local Variable " XEle_AudParamList "

                    ' With the parameter list complete, it is added ahead of componentType,
                    ' initialDelay, isBypass and isSerial. All four components in this method end
                    ' with that same group of fields.
                    .Add((XEle_AudParamList))


                    ' componentType is 5 for the EQ, 1 for the fader, 0 for the input and 6 for
                    ' the mute component. initialDelay is "0" on all four.
                    .Add(New XElement("componentType", "5"))
                    .Add(New XElement("initialDelay", "0"))
                    ' The EQ is the only component written with isBypass "1"; the fader, input and
                    ' mute components use "0". isSerial is "1" on all four.
                    .Add(New XElement("isBypass", "1"))
                    .Add(New XElement("isSerial", "1"))
                End With 'End of Local Variable " XEle_AudCompInfo_EQ "

                ' Children are never reordered after being added, so the order of these Add calls
                ' is the output order. It runs EQ, Fader, Input, Mute, the three helper nodes, the
                ' automation lane, common info, EffectComponents, EffectSlots and then the
                ' settings.
                .Add((XEle_AudCompInfo_EQ))


                ' The fader component has a single parameter, "Fader Volume", with default 1.
                Dim XEle_AudCompInfo_Fader As New XElement("AudioComponentInfo_Fader")
                With XEle_AudCompInfo_Fader

                    Dim XEle_AudParamList As New XElement("AudioParamsList")
                    With XEle_AudParamList

                        Dim XEle_AudParamList_0 As New XElement("AudioParamsList_0")
                        With XEle_AudParamList_0

                            Dim XEle_AudParamInfo As New XElement("AudioParamInfo")
                            With XEle_AudParamInfo


                                Dim XEle_EnvInfo As New XElement("EnvelopeInfo")
                                With XEle_EnvInfo

                                    Dim XEle_EnvPointList As New XElement("EnvelopePointList")
                                    With XEle_EnvPointList

                                        Dim XEle_EnvPointList_0 As New XElement("EnvelopePointList_0")
                                        With XEle_EnvPointList_0

                                            Dim XEle_EnvPoint As New XElement("EnvelopePoint")
                                            With XEle_EnvPoint

                                                .Add(New XElement("dwAt", "0"))
                                                ' The point value "1." matches the fader's
                                                ' parameterValueForRendering.
                                                .Add(New XElement("value", "1."))


                                            End With

                                            .Add(XEle_EnvPoint)
                                        End With 'End of Local Variable " XEle_EnvPointList_0 "

                                        .Add((XEle_EnvPointList_0))
                                    End With 'End of Local Variable " XEle_EnvPointList "

                                    .Add((XEle_EnvPointList))




                                    ' This LineColor is shared with both input-component envelopes
                                    ' but differs from the EQ and mute colors.
                                    .Add(New XElement("LineColor", "13421568"))
                                    .Add(New XElement("bSplined", "0"))
                                    .Add(New XElement("dwAt", "0"))
                                    .Add(New XElement("dwFlags", "0"))
                                    .Add(New XElement("dwSize", "0"))
                                    .Add(New XElement("szName", "Fader Volume"))
                                    ' This is the only envelope written with uiType "1".
                                    .Add(New XElement("uiType", "1"))


                                End With 'End of Local Variable " XEle_EnvInfo "

                                .Add((XEle_EnvInfo))

                                .Add(New XElement("bIsAutomatable", "1"))
                                .Add(New XElement("bSafeDuringWrite", "0"))
                                .Add(New XElement("parameterValueForRendering", "1."))


                            End With 'End of Local Variable " XEle_AudParamInfo "

                            .Add((XEle_AudParamInfo))
                        End With 'End of Local Variable " XEle_AudParamList_0 "

                        .Add((XEle_AudParamList_0))
                    End With 'End of Local Variable " XEle_AudParamList "

                    .Add((XEle_AudParamList))


                    ' componentType 1 is the value the automation lane further down refers to
                    ' through audioComponentType.
                    .Add(New XElement("componentType", "1"))
                    .Add(New XElement("initialDelay", "0"))
                    .Add(New XElement("isBypass", "0"))
                    .Add(New XElement("isSerial", "1"))
                End With 'End of Local Variable " XEle_AudCompInfo_Fader "

                .Add((XEle_AudCompInfo_Fader))


                ' The input component has two parameters: "Gain Amount" with default 1. at _0, and
                ' "Phase Invert" with default 0. at _1.
                Dim XEle_AudCompInfo_Input As New XElement("AudioComponentInfo_Input")
                With XEle_AudCompInfo_Input

                    Dim XEle_AudParamList As New XElement("AudioParamsList")
                    With XEle_AudParamList

                        Dim XEle_AudParamList_0 As New XElement("AudioParamsList_0")
                        With XEle_AudParamList_0

                            Dim XEle_AudParamInfo As New XElement("AudioParamInfo")
                            With XEle_AudParamInfo


                                Dim XEle_EnvInfo As New XElement("EnvelopeInfo")
                                With XEle_EnvInfo

                                    Dim XEle_EnvPointList As New XElement("EnvelopePointList")
                                    With XEle_EnvPointList

                                        Dim XEle_EnvPointList_0 As New XElement("EnvelopePointList_0")
                                        With XEle_EnvPointList_0

                                            Dim XEle_EnvPoint As New XElement("EnvelopePoint")
                                            With XEle_EnvPoint

                                                .Add(New XElement("dwAt", "0"))
                                                ' The "Gain Amount" point value is 1., matching its
                                                ' render value.
                                                .Add(New XElement("value", "1."))


                                            End With

                                            .Add(XEle_EnvPoint)
                                        End With 'End of Local Variable " XEle_EnvPointList_0 "

                                        .Add((XEle_EnvPointList_0))
                                    End With 'End of Local Variable " XEle_EnvPointList "

                                    .Add((XEle_EnvPointList))




                                    .Add(New XElement("LineColor", "13421568"))
                                    .Add(New XElement("bSplined", "0"))
                                    .Add(New XElement("dwAt", "0"))
                                    .Add(New XElement("dwFlags", "0"))
                                    .Add(New XElement("dwSize", "0"))
                                    .Add(New XElement("szName", "Gain Amount"))
                                    .Add(New XElement("uiType", "0"))


                                End With 'End of Local Variable " XEle_EnvInfo "

                                .Add((XEle_EnvInfo))

                                .Add(New XElement("bIsAutomatable", "1"))
                                .Add(New XElement("bSafeDuringWrite", "0"))
                                .Add(New XElement("parameterValueForRendering", "1."))


                            End With 'End of Local Variable " XEle_AudParamInfo "

                            .Add((XEle_AudParamInfo))
                        End With 'End of Local Variable " XEle_AudParamList_0 "

                        .Add((XEle_AudParamList_0))

                        ' The second input entry holds "Phase Invert".
                        Dim XEle_AudParamList_1 As New XElement("AudioParamsList_1")
                        With XEle_AudParamList_1

                            Dim XEle_AudParamInfo As New XElement("AudioParamInfo")
                            With XEle_AudParamInfo


                                Dim XEle_EnvInfo As New XElement("EnvelopeInfo")
                                With XEle_EnvInfo

                                    Dim XEle_EnvPointList As New XElement("EnvelopePointList")
                                    With XEle_EnvPointList

                                        Dim XEle_EnvPointList_0 As New XElement("EnvelopePointList_0")
                                        With XEle_EnvPointList_0

                                            Dim XEle_EnvPoint As New XElement("EnvelopePoint")
                                            With XEle_EnvPoint

                                                .Add(New XElement("dwAt", "0"))
                                                .Add(New XElement("value", "0."))


                                            End With

                                            .Add(XEle_EnvPoint)
                                        End With 'End of Local Variable " XEle_EnvPointList_0 "

                                        .Add((XEle_EnvPointList_0))
                                    End With 'End of Local Variable " XEle_EnvPointList "

                                    .Add((XEle_EnvPointList))




                                    .Add(New XElement("LineColor", "13421568"))
                                    .Add(New XElement("bSplined", "0"))
                                    .Add(New XElement("dwAt", "0"))
                                    .Add(New XElement("dwFlags", "0"))
                                    .Add(New XElement("dwSize", "0"))
                                    .Add(New XElement("szName", "Phase Invert"))
                                    .Add(New XElement("uiType", "0"))


                                End With 'End of Local Variable " XEle_EnvInfo "

                                .Add((XEle_EnvInfo))

                                ' Unlike "Gain Amount", this parameter is written as not
                                ' automatable.
                                .Add(New XElement("bIsAutomatable", "0"))
                                .Add(New XElement("bSafeDuringWrite", "0"))
                                .Add(New XElement("parameterValueForRendering", "0."))


                            End With 'End of Local Variable " XEle_AudParamInfo "

                            .Add((XEle_AudParamInfo))
                        End With 'End of Local Variable " XEle_AudParamList_1 "

                        .Add((XEle_AudParamList_1))
                    End With 'End of Local Variable " XEle_AudParamList "

                    .Add((XEle_AudParamList))


                    ' The input component uses componentType 0, the lowest of the four literal
                    ' component types here.
                    .Add(New XElement("componentType", "0"))
                    .Add(New XElement("initialDelay", "0"))
                    .Add(New XElement("isBypass", "0"))
                    .Add(New XElement("isSerial", "1"))
                End With 'End of Local Variable " XEle_AudCompInfo_Input "

                .Add((XEle_AudCompInfo_Input))


                ' The mute component has two parameters, both defaulting to 0.: "[NOUI]Muting",
                ' which is not automatable, and "On/Off", which is.
                Dim XEle_AudCompInfo_Mute As New XElement("AudioComponentInfo_Mute")
                With XEle_AudCompInfo_Mute

                    Dim XEle_AudParamList As New XElement("AudioParamsList")
                    With XEle_AudParamList

                        Dim XEle_AudParamList_0 As New XElement("AudioParamsList_0")
                        With XEle_AudParamList_0

                            Dim XEle_AudParamInfo As New XElement("AudioParamInfo")
                            With XEle_AudParamInfo


                                Dim XEle_EnvInfo As New XElement("EnvelopeInfo")
                                With XEle_EnvInfo

                                    Dim XEle_EnvPointList As New XElement("EnvelopePointList")
                                    With XEle_EnvPointList

                                        Dim XEle_EnvPointList_0 As New XElement("EnvelopePointList_0")
                                        With XEle_EnvPointList_0

                                            Dim XEle_EnvPoint As New XElement("EnvelopePoint")
                                            With XEle_EnvPoint

                                                .Add(New XElement("dwAt", "0"))
                                                .Add(New XElement("value", "0."))


                                            End With

                                            .Add(XEle_EnvPoint)
                                        End With 'End of Local Variable " XEle_EnvPointList_0 "

                                        .Add((XEle_EnvPointList_0))
                                    End With 'End of Local Variable " XEle_EnvPointList "

                                    .Add((XEle_EnvPointList))




                                    ' The mute envelopes use their own LineColor, different from
                                    ' the EQ value and from the fader/input value.
                                    .Add(New XElement("LineColor", "1645029"))
                                    .Add(New XElement("bSplined", "0"))
                                    .Add(New XElement("dwAt", "0"))
                                    .Add(New XElement("dwFlags", "0"))
                                    .Add(New XElement("dwSize", "0"))
                                    ' The name text, including its bracketed prefix, is written
                                    ' exactly as it stands.
                                    .Add(New XElement("szName", "[NOUI]Muting"))
                                    .Add(New XElement("uiType", "0"))


                                End With 'End of Local Variable " XEle_EnvInfo "

                                .Add((XEle_EnvInfo))

                                .Add(New XElement("bIsAutomatable", "0"))
                                .Add(New XElement("bSafeDuringWrite", "0"))
                                .Add(New XElement("parameterValueForRendering", "0."))


                            End With 'End of Local Variable " XEle_AudParamInfo "

                            .Add((XEle_AudParamInfo))
                        End With 'End of Local Variable " XEle_AudParamList_0 "

                        .Add((XEle_AudParamList_0))

                        Dim XEle_AudParamList_1 As New XElement("AudioParamsList_1")
                        With XEle_AudParamList_1

                            Dim XEle_AudParamInfo As New XElement("AudioParamInfo")
                            With XEle_AudParamInfo


                                Dim XEle_EnvInfo As New XElement("EnvelopeInfo")
                                With XEle_EnvInfo

                                    Dim XEle_EnvPointList As New XElement("EnvelopePointList")
                                    With XEle_EnvPointList

                                        Dim XEle_EnvPointList_0 As New XElement("EnvelopePointList_0")
                                        With XEle_EnvPointList_0

                                            Dim XEle_EnvPoint As New XElement("EnvelopePoint")
                                            With XEle_EnvPoint

                                                .Add(New XElement("dwAt", "0"))
                                                .Add(New XElement("value", "0."))


                                            End With

                                            .Add(XEle_EnvPoint)
                                        End With 'End of Local Variable " XEle_EnvPointList_0 "

                                        .Add((XEle_EnvPointList_0))
                                    End With 'End of Local Variable " XEle_EnvPointList "

                                    .Add((XEle_EnvPointList))




                                    .Add(New XElement("LineColor", "1645029"))
                                    .Add(New XElement("bSplined", "0"))
                                    .Add(New XElement("dwAt", "0"))
                                    .Add(New XElement("dwFlags", "0"))
                                    .Add(New XElement("dwSize", "0"))
                                    ' "On/Off" is the only mute parameter written with
                                    ' bIsAutomatable "1".
                                    .Add(New XElement("szName", "On/Off"))
                                    .Add(New XElement("uiType", "0"))


                                End With 'End of Local Variable " XEle_EnvInfo "

                                .Add((XEle_EnvInfo))

                                .Add(New XElement("bIsAutomatable", "1"))
                                .Add(New XElement("bSafeDuringWrite", "0"))
                                .Add(New XElement("parameterValueForRendering", "0."))


                            End With 'End of Local Variable " XEle_AudParamInfo "

                            .Add((XEle_AudParamInfo))
                        End With 'End of Local Variable " XEle_AudParamList_1 "

                        .Add((XEle_AudParamList_1))
                    End With 'End of Local Variable " XEle_AudParamList "

                    .Add((XEle_AudParamList))


                    ' The mute component uses componentType 6, the highest of the four types
                    ' written in this method.
                    .Add(New XElement("componentType", "6"))
                    .Add(New XElement("initialDelay", "0"))
                    .Add(New XElement("isBypass", "0"))
                    .Add(New XElement("isSerial", "1"))
                End With 'End of Local Variable " XEle_AudCompInfo_Mute "

                .Add((XEle_AudCompInfo_Mute))


                ' The three helper results are added as children of AudioTrackInfo in this fixed
                ' order, right after the mute component and before the automation lane. Their
                ' content comes entirely from those methods.
                .Add(GetNode_AudioEffectComponentGroupInfo())
                .Add(GetNode_AudioEffectComponentInfoMaster())
                .Add(GetNode_AudioOutputComponentInfo())

                ' Builds a single automation lane. Its audioComponentType 1 and parameterIndex 0
                ' match the fader's componentType and its AudioParamsList_0 entry, "Fader Volume".
                ' If the fader's type or parameter order changes, these two values no longer point
                ' at that parameter.
                Dim XEle_AutomationLaneInfo As New XElement("AutomationLaneInfo")
                With XEle_AutomationLaneInfo

                    Dim XEle_AutomationLaneInfo_0 As New XElement("AutomationLaneInfo_0")
                    With XEle_AutomationLaneInfo_0

                        Dim XEle_TrackAutomationLaneInfo As New XElement("TrackAutomationLaneInfo")
                        With XEle_TrackAutomationLaneInfo

                            .Add(New XElement("audioComponentType", "1"))
                            .Add(New XElement("componentName", "Volume"))
                            ' The guid field is the fixed text "no guid".
                            .Add(New XElement("guidString", "no guid"))
                            ' laneUIHeight is the literal 68. It does not depend on the
                            ' trackHeight "48" written below or on the dwTrackHeight argument.
                            .Add(New XElement("laneUIHeight", "68"))
                            .Add(New XElement("parameterIndex", "0"))


                        End With 'End of Local Variable " XEle_TrackAutomationLaneInfo "

                        .Add((XEle_TrackAutomationLaneInfo))
                    End With 'End of Local Variable " XEle_AutomationLaneInfo_0 "

                    .Add((XEle_AutomationLaneInfo_0))
                End With 'End of Local Variable " XEle_AutomationLaneInfo "

                .Add((XEle_AutomationLaneInfo))

                ' The four remaining arguments are used only here. The resulting node sits between
                ' the automation lane and EffectComponents.
                .Add(GetNode_CommonTrackInfo(dwFlags, dwTrackHeight, id, szTitle))

                ' Constructed with an empty string, so the element has empty text content rather
                ' than no content. LINQ to XML writes such an element as a start and end tag pair,
                ' not a self-closing tag.
                .Add(New XElement("EffectComponents", ""))

                ' Creates sixteen slots, EffectSlots_0 to _15, each with isEffectInSlot 0. They
                ' are appended in the same text order as the EQ parameters: 0, 1, 10 to 15, then 2
                ' to 9.
                Dim XEle_EffectSlots As New XElement("EffectSlots")
                With XEle_EffectSlots

                    ' Each numbered container wraps one EffectSlot element; only the container
                    ' name changes from block to block.
                    Dim XEle_EffectSlots_0 As New XElement("EffectSlots_0")
                    With XEle_EffectSlots_0

                        Dim XEle_EffectSlot As New XElement("EffectSlot")
                        With XEle_EffectSlot

                            ' isEffectInSlot is "0" in all sixteen slots, and no slot receives any
                            ' other child in this method.
                            .Add(New XElement("isEffectInSlot", "0"))


                        End With 'End of Local Variable " XEle_EffectSlot "

                        .Add((XEle_EffectSlot))
                    End With 'End of Local Variable " XEle_EffectSlots_0 "

                    .Add((XEle_EffectSlots_0))

                    Dim XEle_EffectSlots_1 As New XElement("EffectSlots_1")
                    With XEle_EffectSlots_1

                        Dim XEle_EffectSlot As New XElement("EffectSlot")
                        With XEle_EffectSlot

                            .Add(New XElement("isEffectInSlot", "0"))


                        End With 'End of Local Variable " XEle_EffectSlot "

                        .Add((XEle_EffectSlot))
                    End With 'End of Local Variable " XEle_EffectSlots_1 "

                    .Add((XEle_EffectSlots_1))

                    ' After _1 the sequence jumps to _10 because of the text ordering, and _10 to
                    ' _15 follow in turn.
                    Dim XEle_EffectSlots_10 As New XElement("EffectSlots_10")
                    With XEle_EffectSlots_10

                        Dim XEle_EffectSlot As New XElement("EffectSlot")
                        With XEle_EffectSlot

                            .Add(New XElement("isEffectInSlot", "0"))


                        End With 'End of Local Variable " XEle_EffectSlot "

                        .Add((XEle_EffectSlot))
                    End With 'End of Local Variable " XEle_EffectSlots_10 "

                    .Add((XEle_EffectSlots_10))

                    Dim XEle_EffectSlots_11 As New XElement("EffectSlots_11")
                    With XEle_EffectSlots_11

                        Dim XEle_EffectSlot As New XElement("EffectSlot")
                        With XEle_EffectSlot

                            .Add(New XElement("isEffectInSlot", "0"))


                        End With 'End of Local Variable " XEle_EffectSlot "

                        .Add((XEle_EffectSlot))
                    End With 'End of Local Variable " XEle_EffectSlots_11 "

                    .Add((XEle_EffectSlots_11))

                    Dim XEle_EffectSlots_12 As New XElement("EffectSlots_12")
                    With XEle_EffectSlots_12

                        Dim XEle_EffectSlot As New XElement("EffectSlot")
                        With XEle_EffectSlot

                            .Add(New XElement("isEffectInSlot", "0"))


                        End With 'End of Local Variable " XEle_EffectSlot "

                        .Add((XEle_EffectSlot))
                    End With 'End of Local Variable " XEle_EffectSlots_12 "

                    .Add((XEle_EffectSlots_12))

                    Dim XEle_EffectSlots_13 As New XElement("EffectSlots_13")
                    With XEle_EffectSlots_13

                        Dim XEle_EffectSlot As New XElement("EffectSlot")
                        With XEle_EffectSlot

                            .Add(New XElement("isEffectInSlot", "0"))


                        End With 'End of Local Variable " XEle_EffectSlot "

                        .Add((XEle_EffectSlot))
                    End With 'End of Local Variable " XEle_EffectSlots_13 "

                    .Add((XEle_EffectSlots_13))

                    Dim XEle_EffectSlots_14 As New XElement("EffectSlots_14")
                    With XEle_EffectSlots_14

                        Dim XEle_EffectSlot As New XElement("EffectSlot")
                        With XEle_EffectSlot

                            .Add(New XElement("isEffectInSlot", "0"))


                        End With 'End of Local Variable " XEle_EffectSlot "

                        .Add((XEle_EffectSlot))
                    End With 'End of Local Variable " XEle_EffectSlots_14 "

                    .Add((XEle_EffectSlots_14))

                    Dim XEle_EffectSlots_15 As New XElement("EffectSlots_15")
                    With XEle_EffectSlots_15

                        Dim XEle_EffectSlot As New XElement("EffectSlot")
                        With XEle_EffectSlot

                            .Add(New XElement("isEffectInSlot", "0"))


                        End With 'End of Local Variable " XEle_EffectSlot "

                        .Add((XEle_EffectSlot))
                    End With 'End of Local Variable " XEle_EffectSlots_15 "

                    .Add((XEle_EffectSlots_15))

                    ' Slot _2 follows _15; the remaining slots _2 to _9 then run in numeric order.
                    Dim XEle_EffectSlots_2 As New XElement("EffectSlots_2")
                    With XEle_EffectSlots_2

                        Dim XEle_EffectSlot As New XElement("EffectSlot")
                        With XEle_EffectSlot

                            .Add(New XElement("isEffectInSlot", "0"))


                        End With 'End of Local Variable " XEle_EffectSlot "

                        .Add((XEle_EffectSlot))
                    End With 'End of Local Variable " XEle_EffectSlots_2 "

                    .Add((XEle_EffectSlots_2))

                    Dim XEle_EffectSlots_3 As New XElement("EffectSlots_3")
                    With XEle_EffectSlots_3

                        Dim XEle_EffectSlot As New XElement("EffectSlot")
                        With XEle_EffectSlot

                            .Add(New XElement("isEffectInSlot", "0"))


                        End With 'End of Local Variable " XEle_EffectSlot "

                        .Add((XEle_EffectSlot))
                    End With 'End of Local Variable " XEle_EffectSlots_3 "

                    .Add((XEle_EffectSlots_3))

                    Dim XEle_EffectSlots_4 As New XElement("EffectSlots_4")
                    With XEle_EffectSlots_4

                        Dim XEle_EffectSlot As New XElement("EffectSlot")
                        With XEle_EffectSlot

                            .Add(New XElement("isEffectInSlot", "0"))


                        End With 'End of Local Variable " XEle_EffectSlot "

                        .Add((XEle_EffectSlot))
                    End With 'End of Local Variable " XEle_EffectSlots_4 "

                    .Add((XEle_EffectSlots_4))

                    Dim XEle_EffectSlots_5 As New XElement("EffectSlots_5")
                    With XEle_EffectSlots_5

                        Dim XEle_EffectSlot As New XElement("EffectSlot")
                        With XEle_EffectSlot

                            .Add(New XElement("isEffectInSlot", "0"))


                        End With 'End of Local Variable " XEle_EffectSlot "

                        .Add((XEle_EffectSlot))
                    End With 'End of Local Variable " XEle_EffectSlots_5 "

                    .Add((XEle_EffectSlots_5))

                    Dim XEle_EffectSlots_6 As New XElement("EffectSlots_6")
                    With XEle_EffectSlots_6

                        Dim XEle_EffectSlot As New XElement("EffectSlot")
                        With XEle_EffectSlot

                            .Add(New XElement("isEffectInSlot", "0"))


                        End With 'End of Local Variable " XEle_EffectSlot "

                        .Add((XEle_EffectSlot))
                    End With 'End of Local Variable " XEle_EffectSlots_6 "

                    .Add((XEle_EffectSlots_6))

                    Dim XEle_EffectSlots_7 As New XElement("EffectSlots_7")
                    With XEle_EffectSlots_7

                        Dim XEle_EffectSlot As New XElement("EffectSlot")
                        With XEle_EffectSlot

                            .Add(New XElement("isEffectInSlot", "0"))


                        End With 'End of Local Variable " XEle_EffectSlot "

                        .Add((XEle_EffectSlot))
                    End With 'End of Local Variable " XEle_EffectSlots_7 "

                    .Add((XEle_EffectSlots_7))

                    Dim XEle_EffectSlots_8 As New XElement("EffectSlots_8")
                    With XEle_EffectSlots_8

                        Dim XEle_EffectSlot As New XElement("EffectSlot")
                        With XEle_EffectSlot

                            .Add(New XElement("isEffectInSlot", "0"))


                        End With 'End of Local Variable " XEle_EffectSlot "

                        .Add((XEle_EffectSlot))
                    End With 'End of Local Variable " XEle_EffectSlots_8 "

                    .Add((XEle_EffectSlots_8))

                    ' _9 is the last slot appended, bringing the total to sixteen.
                    Dim XEle_EffectSlots_9 As New XElement("EffectSlots_9")
                    With XEle_EffectSlots_9

                        Dim XEle_EffectSlot As New XElement("EffectSlot")
                        With XEle_EffectSlot

                            .Add(New XElement("isEffectInSlot", "0"))


                        End With 'End of Local Variable " XEle_EffectSlot "

                        .Add((XEle_EffectSlot))
                    End With 'End of Local Variable " XEle_EffectSlots_9 "

                    .Add((XEle_EffectSlots_9))
                End With 'End of Local Variable " XEle_EffectSlots "

                .Add((XEle_EffectSlots))


                ' Added empty here and filled only after AudioTrackInfo is complete. The lookup
                ' below finds it by this exact name, so renaming or removing it on its own would
                ' break that step.
                .Add(New XElement("SendComponents", ""))
                ' The routing and display settings that follow are all literals. automationMode,
                ' busID and the port numbers are integer text. The driver and port names are fixed
                ' strings kept as they stand, including the truncated device names ending in "-
                ' 1".
                .Add(New XElement("automationMode", "1"))
                .Add(New XElement("busID", "20000"))
                .Add(New XElement("inputDriver", "Audition 3.0 Windows Sound"))
                .Add(New XElement("inputPort", "5"))
                .Add(New XElement("inputPortName", "[01S] Line In (High Definition... - 1"))
                .Add(New XElement("isEffectsRackUI", "0"))
                .Add(New XElement("isFreeze", "0"))
                ' Of the boolean-like flags in this group, only isPreEffect is "1";
                ' isEffectsRackUI, isFreeze, isPreMeter, isShowingAutomationLanes and isTrackEQUI
                ' are all "0".
                .Add(New XElement("isPreEffect", "1"))
                .Add(New XElement("isPreMeter", "0"))
                .Add(New XElement("isShowingAutomationLanes", "0"))
                .Add(New XElement("isTrackEQUI", "0"))
                .Add(New XElement("outputDriver", "Audition 3.0 Windows Sound"))
                .Add(New XElement("outputPort", "2"))
                .Add(New XElement("outputPortName", "[01S] Speakers (High Definitio... - 1"))
                ' trackHeight "48" and trackType "2" are constants, so the TrackType and
                ' dwTrackHeight arguments have no effect on them.
                .Add(New XElement("trackHeight", "48"))
                .Add(New XElement("trackType", "2"))
            End With ' End of Local Variable "XEle_AudTrackInfo"


            ' SendComponents is filled here, after AudioTrackInfo is complete, by one loop over an
            ' index table instead of sixteen repeated blocks.
            Dim XEle_SendComponents As XElement
            ' Holds sixteen send indices in the same text order as the effect slots. Each entry is
            ' passed to GetNode_SendComponents, and the returned nodes appear in SendComponents in
            ' exactly this order.
            Dim SendCompInfOrder() As Integer = New Integer() {0, 1, 10, 11, 12, 13, 14, 15, 2, 3, 4, 5, 6, 7, 8, 9}

            ' Finds the SendComponents element added earlier by name. ElementAtOrDefault(0)
            ' returns Nothing if no such element exists, and the first Add in the loop would then
            ' throw a NullReferenceException. If there were two, only the first would receive the
            ' send nodes.
            XEle_SendComponents = XEle_AudTrackInfo.Elements("SendComponents").ElementAtOrDefault(0)

            ' The bounds come from the array itself, 0 to 15 here, so editing the table needs no
            ' change to the loop. For example, n = 2 passes SendCompInfOrder(2) = 10, which
            ' becomes the third send node in the output.
            For n As Integer = SendCompInfOrder.GetLowerBound(0) To SendCompInfOrder.GetUpperBound(0)
                XEle_SendComponents.Add(GetNode_SendComponents(SendCompInfOrder(n)))
            Next


            ' FirstNode is the trackOrderIndex element added at the start, so AudioTrackInfo is
            ' placed in front of it. The final child order is AudioTrackInfo, trackOrderIndex,
            ' trackType. AudioTrackInfo has no parent before this call, so it is attached as it
            ' is.
            XEle_AudTrackMstr.FirstNode.AddBeforeSelf(XEle_AudTrackInfo)
        End With ' end of Local variable " XEle_AudTrackMstr "

        ' The returned element has no parent; the caller decides where the track goes in the
        ' larger document.
        Return XEle_AudTrackMstr

    End Function


End Class
