' Builds the XML body of a multitrack session from the class's mSessionItems list, writing one
' block per item. PopulateAuditionSession walks the items in order and fills five parallel
' sections for each one: BlockEnvelopes, EntityInfo_Wave, WaveBlockInfo, CommonBlockInfo and
' AudioTracks. The children of these sections share a numeric suffix and are linked by two random
' IDs generated per item. GetEnvelopePointList turns an item's own envelope points into the first
' envelope of its block. After the loop, the built sections and the nodes returned by the GetNode_
' helpers are appended to the supplied session element in a fixed order, and m_NumberOfBlocks
' records how many blocks were written.
Imports System.IO
Imports System.Enum
Imports System.Math
Imports System.Xml
Imports System.Xml.Linq
Imports psAudEng40

Partial Public Class CLogHourAuditionExport


#Region "Session File"

    ''' <summary>
    ''' Only appends children to sessionNode and never replaces it. Calling it twice on the same
    ''' element would add a second copy of every section.
    ''' </summary>
    Private Sub PopulateAuditionSession(ByRef sessionNode As XElement, _
                                        ByRef LogItems As cLogItems)
        'Parse each unique track (most Audition sessions will likely have 2 tracks)
        Dim track As LogItemInfo
        Dim lngX As Integer
        Dim WaveFormInfoElem As XElement, BlockEnvelopesElem As XElement
        Dim WaveBlockInfoElem As XElement, CommonBlockInfoElem As XElement
        Dim TrackInfoElem As XElement, AudioTracksElement As XElement
        Dim EntityInfElem As XElement
        ' currentBlock supplies the _N suffix and the track numbers, while lngX counts written
        ' blocks and enforces the item cap. Both start at 0 and advance together once per item.
        Dim currentBlock As Integer
        Dim blockElement As XElement, blockEnvGroupInfoElem As XElement
        Dim X As Integer
        Dim randNumGen As System.Random
        Dim blnDone As Boolean
        ' lngRandomID (waveform/entity ID) and lngNewValue (block ID) hold the current item's IDs
        ' after the two search loops. Every section built later in the same iteration reads them
        ' from here.
        Dim lngRandomID As Long
        Dim blnRandIDIsInArray As Boolean
        Dim lngNewValue As Long
        ' Each kind of ID has its own list of values handed out during this call. Uniqueness is
        ' therefore enforced only within a kind, so a block ID may equal some waveform ID.
        Dim tmpCollectedIds As List(Of Long)
        Dim tmpCollectedBlockIDs As List(Of Long)
        Dim EnvelopesElem As XElement
        Dim Envelopes_0_Element As XElement, Envelopes_1_Element As XElement, Envelopes_2_Element As XElement
        Dim BlockEnvelopeInfo_0_Element As XElement, BlockEnvelopeInfo_1_Element As XElement, BlockEnvelopeInfo_2_Element As XElement
        Dim PointListElement As XElement
        Dim EnvelopePointList_0_Element As XElement, EnvelopePointList_1_Element As XElement
        Dim EnvelopePoint_0_Element As XElement

        ' All element names are in the empty namespace, so the elements serialize with no prefix
        ' and no xmlns attribute.
        Dim ns As XNamespace = XNamespace.Get("")
        Dim EntityInfoWaveElementName As XName = ns.GetName("EntityInfo_Wave")
        Dim BlockEnvelopesElementName As XName = ns.GetName("BlockEnvelopes")
        Dim WaveBlockInfoElementName As XName = ns.GetName("WaveBlockInfo")
        Dim CommonBlockInfoElementName As XName = ns.GetName("CommonBlockInfo")
        Dim TracksInfoElementName As XName = ns.GetName("TracksInfo")
        Dim AudioTracksElementName As XName = ns.GetName("AudioTracks")
        Dim BlockEnvelopeGroupInfoElementName As XName = ns.GetName("BlockEnvelopeGroupInfo")
        Dim EnvelopesElementName As XName = ns.GetName("Envelopes")
        Dim Envelopes_0 As XName = ns.GetName("Envelopes_0")
        Dim BlockEnvelopeInfo As XName = ns.GetName("BlockEnvelopeInfo")
        Dim bSplined As XName = ns.GetName("bSplined")
        Dim uiType As XName = ns.GetName("uiType")
        Dim Envelopes_1 As XName = ns.GetName("Envelopes_1")
        Dim EnvelopePointList As XName = ns.GetName("EnvelopePointList")
        Dim EnvelopePointList_0 As XName = ns.GetName("EnvelopePointList_0")
        Dim EnvelopePoint As XName = ns.GetName("EnvelopePoint")
        Dim dwAt As XName = ns.GetName("dwAt")
        Dim value As XName = ns.GetName("value")
        Dim EnvelopePointList_1 As XName = ns.GetName("EnvelopePointList_1")
        Dim Envelopes_2 As XName = ns.GetName("Envelopes_2")
        Dim dwID As XName = ns.GetName("dwID")
        Dim rightMostSampleInEnvelope As XName = ns.GetName("rightMostSampleInEnvelope")

        Dim EntityInfoElementName As XName = ns.GetName("EntityInfo")
        Dim dwFileFormat As XName = ns.GetName("dwFileFormat")
        Dim dwTrueLength As XName = ns.GetName("dwTrueLength")
        Dim dwWaveformID As XName = ns.GetName("dwWaveformID")
        Dim iCodecDelay As XName = ns.GetName("iCodecDelay")
        Dim iEntityType As XName = ns.GetName("iEntityType")
        Dim wszFilename As XName = ns.GetName("wszFilename")

        Dim dwBlockID As XName = ns.GetName("dwBlockID")
        Dim hasCrossfadeLeft As XName = ns.GetName("hasCrossfadeLeft")
        Dim hasCrossfadeRight As XName = ns.GetName("hasCrossfadeRight")
        Dim iCrossfadeLeftLinkType As XName = ns.GetName("iCrossfadeLeftLinkType")
        Dim iCrossfadeRightLinkType As XName = ns.GetName("iCrossfadeRightLinkType")
        Dim iFadeInOffset As XName = ns.GetName("iFadeInOffset")
        Dim iFadeInShapeVal As XName = ns.GetName("iFadeInShapeVal")
        Dim iFadeInType As XName = ns.GetName("iFadeInType")
        Dim iFadeOutOffset As XName = ns.GetName("iFadeOutOffset")
        Dim iFadeOutShapeVal As XName = ns.GetName("iFadeOutShapeVal")
        Dim iFadeOutType As XName = ns.GetName("iFadeOutType")

        Dim dwEntityID As XName = ns.GetName("dwEntityID")
        Dim dwFileIndent As XName = ns.GetName("dwFileIndent")
        Dim dwFlags As XName = ns.GetName("dwFlags")
        Dim dwOffset As XName = ns.GetName("dwOffset")
        Dim dwSize As XName = ns.GetName("dwSize")
        Dim fLeftVol As XName = ns.GetName("fLeftVol")
        Dim fRightVol As XName = ns.GetName("fRightVol")
        Dim iHue As XName = ns.GetName("iHue")
        Dim iNextPunch As XName = ns.GetName("iNextPunch")
        Dim iParentBlock As XName = ns.GetName("iParentBlock")
        Dim iParentGroup As XName = ns.GetName("iParentGroup")
        Dim iPreviousPunch As XName = ns.GetName("iPreviousPunch")
        Dim iPunchGeneration As XName = ns.GetName("iPunchGeneration")
        Dim iTrack As XName = ns.GetName("iTrack")
        Dim NonAudioTracksElementName As XName = ns.GetName("NonAudioTracks")
        Dim nextTrackID As XName = ns.GetName("nextTrackID")

        currentBlock = 0

        '*** Section root elements ***
        WaveFormInfoElem = New XElement(EntityInfoWaveElementName) : WaveFormInfoElem.Add("")
        ' Adding an empty string gives each section root empty text content. A session with no
        ' items still writes these roots as start/end tag pairs instead of self-closing tags.
        BlockEnvelopesElem = New XElement(BlockEnvelopesElementName) : BlockEnvelopesElem.Add("")
        WaveBlockInfoElem = New XElement(WaveBlockInfoElementName) : WaveBlockInfoElem.Add("")
        CommonBlockInfoElem = New XElement(CommonBlockInfoElementName) : CommonBlockInfoElem.Add("")
        TrackInfoElem = New XElement(TracksInfoElementName) : TrackInfoElem.Add("")
        ' One generator serves both ID loops for every item in this call.
        randNumGen = New System.Random
        lngX = 0
        tmpCollectedIds = New List(Of Long)
        tmpCollectedBlockIDs = New List(Of Long)

        '*** Audio Tracks ***
        AudioTracksElement = New XElement(AudioTracksElementName) : AudioTracksElement.Add("")
        ' With an empty list the loop never runs, so there is no division by zero. All sections
        ' stay empty and nextTrackID becomes 1. Progress is reported as stage 4 of 5 before each
        ' item is laid out, so with 4 items the percentages are 0, 25, 50 and 75, and 100 is never
        ' sent from here.
        For X = 0 To mSessionItems.Count() - 1

            'issue update to display % of items laid out
            RaiseEvent ExportProgress(Me,
                                      New ExportProgressEventArgs(4,
                                                                  5,
                                                                  "Creating XML layout",
                                                                  CUInt((X / mSessionItems.Count()) * 100))
                                      )
            track = mSessionItems(X)

            blnDone = False
            ' NextDouble is in [0,1), and multiplying by UInt32.MaxValue then assigning to a Long
            ' rounds the result. For example, 0.25 gives 1073741823.75, which rounds to
            ' 1073741824. Candidates therefore fall in 0..4294967295. Zero is rejected, as is any
            ' value already in tmpCollectedIds, and the loop draws again until a candidate passes.
            Do While Not blnDone
                'Create a random number we can use for the waveform/entity ID
                lngRandomID = randNumGen.NextDouble * UInt32.MaxValue
                ' Make sure we're not using the same random ID twice
                If lngRandomID > 0 Then
                    blnRandIDIsInArray = False
                    For Each itm As Long In tmpCollectedIds
                        If lngRandomID = itm Then
                            blnRandIDIsInArray = True
                            Exit For
                        End If
                    Next
                    ' If id # hasn't been used before, add it and stop looping
                    If blnRandIDIsInArray = False Then
                        blnDone = True
                        tmpCollectedIds.Add(lngRandomID)
                    End If

                End If
            Loop

            'Same premise to create and use a random BlockID
            blnDone = False
            ' Works the same way against tmpCollectedBlockIDs. The value it settles on becomes
            ' dwID in the envelope group and dwBlockID in both WaveBlockInfo and CommonBlockInfo,
            ' which is what ties those three entries to one block.
            Do While Not blnDone
                'Create a random number we can use for the block ID
                lngNewValue = randNumGen.NextDouble * UInt32.MaxValue
                ' Make sure we're not using the same random ID twice
                If lngNewValue > 0 Then
                    blnRandIDIsInArray = False
                    For Each bid As Long In tmpCollectedBlockIDs
                        If lngNewValue = bid Then
                            blnRandIDIsInArray = True
                            Exit For
                        End If
                    Next
                    ' If id # hasn't been used before, add it and stop looping
                    If blnRandIDIsInArray = False Then
                        blnDone = True
                        tmpCollectedBlockIDs.Add(lngNewValue)
                    End If
                End If
            Loop

            '*** BlockEnvelopes_X block ***
            blockElement = XElement.Parse("<BlockEnvelopes_" & currentBlock & "></BlockEnvelopes_" & currentBlock & ">")
            ' The wrapper built just above takes its name from currentBlock, so the third item
            ' yields BlockEnvelopes_2. Every section written in this iteration uses the same
            ' index, which keeps the sections aligned item by item.
            blockEnvGroupInfoElem = New XElement(BlockEnvelopeGroupInfoElementName)
            EnvelopesElem = New XElement(EnvelopesElementName)

            'Envelopes_0 holds the track's own envelope points
            Envelopes_0_Element = New XElement(Envelopes_0)
            BlockEnvelopeInfo_0_Element = New XElement(BlockEnvelopeInfo)
            ' The first envelope comes from the item's own points and is tagged uiType 1. The
            ' other two envelopes are fixed two-point lines that do not depend on the item's
            ' envelope.
            BlockEnvelopeInfo_0_Element.Add(GetEnvelopePointList(track))
            BlockEnvelopeInfo_0_Element.Add(New XElement(bSplined, "0"))
            BlockEnvelopeInfo_0_Element.Add(New XElement(uiType, "1"))
            Envelopes_0_Element.Add(BlockEnvelopeInfo_0_Element)
            EnvelopesElem.Add(Envelopes_0_Element)

            'Envelopes_1 is a flat envelope at 0.5
            Envelopes_1_Element = New XElement(Envelopes_1)
            BlockEnvelopeInfo_1_Element = New XElement(BlockEnvelopeInfo)
            ' Builds a two-point line from sample 0 to EndFrame - 1 at a constant value. With
            ' EndFrame 48000 the second point sits at 47999, and with EndFrame 0 it would sit at
            ' -1.
            PointListElement = New XElement(EnvelopePointList)
            EnvelopePointList_0_Element = New XElement(EnvelopePointList_0)
            EnvelopePoint_0_Element = New XElement(EnvelopePoint)
            EnvelopePoint_0_Element.Add(New XElement(dwAt, "0"))
            EnvelopePoint_0_Element.Add(New XElement(value, "0.5"))
            EnvelopePointList_0_Element.Add(EnvelopePoint_0_Element)
            PointListElement.Add(EnvelopePointList_0_Element)

            EnvelopePointList_1_Element = New XElement(EnvelopePointList_1)
            EnvelopePoint_0_Element = New XElement(EnvelopePoint)
            EnvelopePoint_0_Element.Add(New XElement(dwAt, track.EndFrame - 1))
            EnvelopePoint_0_Element.Add(New XElement(value, "0.5"))
            EnvelopePointList_1_Element.Add(EnvelopePoint_0_Element)
            PointListElement.Add(EnvelopePointList_1_Element)

            BlockEnvelopeInfo_1_Element.Add(PointListElement)
            BlockEnvelopeInfo_1_Element.Add(New XElement(bSplined, "0"))
            BlockEnvelopeInfo_1_Element.Add(New XElement(uiType, "2"))
            Envelopes_1_Element.Add(BlockEnvelopeInfo_1_Element)
            EnvelopesElem.Add(Envelopes_1_Element)

            'Envelopes_2 is a flat envelope at 1.
            Envelopes_2_Element = New XElement(Envelopes_2)
            BlockEnvelopeInfo_2_Element = New XElement(BlockEnvelopeInfo)
            PointListElement = New XElement(EnvelopePointList)
            EnvelopePointList_0_Element = New XElement(EnvelopePointList_0)
            EnvelopePoint_0_Element = New XElement(EnvelopePoint)
            EnvelopePoint_0_Element.Add(New XElement(dwAt, "0"))
            ' The value is written as the literal text "1.", exactly as given.
            EnvelopePoint_0_Element.Add(New XElement(value, "1."))
            EnvelopePointList_0_Element.Add(EnvelopePoint_0_Element)
            PointListElement.Add(EnvelopePointList_0_Element)

            EnvelopePointList_1_Element = New XElement(EnvelopePointList_1)
            EnvelopePoint_0_Element = New XElement(EnvelopePoint)
            EnvelopePoint_0_Element.Add(New XElement(dwAt, track.EndFrame - 1))
            EnvelopePoint_0_Element.Add(New XElement(value, "1."))
            EnvelopePointList_1_Element.Add(EnvelopePoint_0_Element)
            PointListElement.Add(EnvelopePointList_1_Element)

            BlockEnvelopeInfo_2_Element.Add(PointListElement)
            BlockEnvelopeInfo_2_Element.Add(New XElement(bSplined, "0"))
            BlockEnvelopeInfo_2_Element.Add(New XElement(uiType, "4"))
            Envelopes_2_Element.Add(BlockEnvelopeInfo_2_Element)
            EnvelopesElem.Add(Envelopes_2_Element)

            blockEnvGroupInfoElem.Add(EnvelopesElem)
            ' dwID reuses the block ID chosen above. rightMostSampleInEnvelope repeats the last
            ' point position used by both flat envelopes.
            blockEnvGroupInfoElem.Add(New XElement(dwID, lngNewValue))
            blockEnvGroupInfoElem.Add(New XElement(rightMostSampleInEnvelope, track.EndFrame - 1))
            blockElement.Add(blockEnvGroupInfoElem)

            BlockEnvelopesElem.Add(blockElement)

            '*** EntityInfo_Wave_X block ***
            blockElement = XElement.Parse("<EntityInfo_Wave_" & currentBlock & "></EntityInfo_Wave_" & currentBlock & ">")
            EntityInfElem = New XElement(EntityInfoElementName)
            ' FileFormat, FullAudioLength and AudioPath come straight from the item. dwWaveformID
            ' carries lngRandomID, the same number later written as dwEntityID in CommonBlockInfo.
            EntityInfElem.Add(New XElement(dwFileFormat, track.FileFormat))
            EntityInfElem.Add(New XElement(dwTrueLength, track.FullAudioLength))
            EntityInfElem.Add(New XElement(dwWaveformID, lngRandomID))
            EntityInfElem.Add(New XElement(iCodecDelay, "-1"))
            EntityInfElem.Add(New XElement(iEntityType, "1"))
            EntityInfElem.Add(New XElement(wszFilename, track.AudioPath))
            blockElement.Add(EntityInfElem)

            WaveFormInfoElem.Add(blockElement)

            '*** WaveBlockInfo_X block ***
            blockElement = XElement.Parse("<WaveBlockInfo_" & currentBlock & "></WaveBlockInfo_" & currentBlock & ">")
            EntityInfElem = New XElement(WaveBlockInfoElementName)
            ' Only dwBlockID varies per item. Every crossfade and fade field gets the same literal
            ' values for each block.
            EntityInfElem.Add(New XElement(dwBlockID, lngNewValue))
            EntityInfElem.Add(New XElement(hasCrossfadeLeft, "0"))
            EntityInfElem.Add(New XElement(hasCrossfadeRight, "0"))
            EntityInfElem.Add(New XElement(iCrossfadeLeftLinkType, "1"))
            EntityInfElem.Add(New XElement(iCrossfadeRightLinkType, "1"))
            EntityInfElem.Add(New XElement(iFadeInOffset, "0"))
            EntityInfElem.Add(New XElement(iFadeInShapeVal, "19"))
            EntityInfElem.Add(New XElement(iFadeInType, "0"))
            EntityInfElem.Add(New XElement(iFadeOutOffset, "0"))
            EntityInfElem.Add(New XElement(iFadeOutShapeVal, "19"))
            EntityInfElem.Add(New XElement(iFadeOutType, "0"))
            blockElement.Add(EntityInfElem)

            WaveBlockInfoElem.Add(blockElement)

            '*** CommonBlockInfo_X block ***
            blockElement = XElement.Parse("<CommonBlockInfo_" & currentBlock & "></CommonBlockInfo_" & currentBlock & ">")
            EntityInfElem = New XElement(CommonBlockInfoElementName)

            EntityInfElem.Add(New XElement(dwBlockID, lngNewValue))
            EntityInfElem.Add(New XElement(dwEntityID, lngRandomID))
            ' dwFileIndent takes the item's StartFrame, while dwOffset takes StartTimeFrames, a
            ' separate property of the item.
            EntityInfElem.Add(New XElement(dwFileIndent, track.StartFrame))
            EntityInfElem.Add(New XElement(dwFlags, "524289"))
            EntityInfElem.Add(New XElement(dwOffset, track.StartTimeFrames))
            ' IIf evaluates both branches before choosing one. An AutoHook with StartFrame 1000
            ' and EndFrame 5000 gets dwSize 4000, and any other item type gets its
            ' FullAudioLength.
            EntityInfElem.Add(New XElement(dwSize, IIf(track.LogItemType = LogItemTypes.litAutoHook, track.EndFrame - track.StartFrame, track.FullAudioLength))) 'measure AutoHooks from the track item; use the total length of the wave file for a full track
            EntityInfElem.Add(New XElement(fLeftVol, "1."))
            EntityInfElem.Add(New XElement(fRightVol, "1."))
            ' The hue comes from the class's default property indexed by the item's type and is
            ' written as its ToString text.
            EntityInfElem.Add(New XElement(iHue, Me(track.LogItemType).ToString())) 'This is the hue of its display color
            EntityInfElem.Add(New XElement(iNextPunch, "0"))
            EntityInfElem.Add(New XElement(iParentBlock, "0"))
            EntityInfElem.Add(New XElement(iParentGroup, "0"))
            EntityInfElem.Add(New XElement(iPreviousPunch, "0"))
            EntityInfElem.Add(New XElement(iPunchGeneration, "0"))
            ' iTrack is 10000 + currentBlock + 1, the same ID passed to GetNode_AudioTrack below.
            ' The third item therefore lands on track 10003, and the master track uses 10000.
            EntityInfElem.Add(New XElement(iTrack, 10000 + currentBlock + 1))

            blockElement.Add(EntityInfElem)

            CommonBlockInfoElem.Add(blockElement)

            '*** AudioTracks_X block ***
            blockElement = XElement.Parse("<AudioTracks_" & currentBlock & "></AudioTracks_" & currentBlock & ">")
            ' The first argument is the 1-based track number and the fifth is the matching
            ' 10000-based ID. The name comes from the item's Titling, and the remaining numeric
            ' arguments are fixed for every track.
            blockElement.Add(GetNode_AudioTrack(currentBlock + 1, 0, 0, 118, 10000 + currentBlock + 1, track.Titling.ToString()))

            AudioTracksElement.Add(blockElement)

            currentBlock = currentBlock + 1

            lngX = lngX + 1
            ' lngX is checked after it is incremented, so the loop ends once the count exceeds
            ' MAX_LOG_ITEMS, that is, after MAX_LOG_ITEMS + 1 items. Later items in mSessionItems
            ' are not written.
            If lngX > MAX_LOG_ITEMS Then
                Exit For
            End If

        Next
        ' m_NumberOfBlocks equals the number of items actually laid out, which may be fewer than
        ' mSessionItems.Count when the cap is hit.
        m_NumberOfBlocks = lngX
        'Master track first, then the audio tracks, the (empty) non audio tracks and the next track ID
        TrackInfoElem.Add(GetNode_AudioTrackMaster(0, 2, 0, 48, 10000, "Master"))
        ' Each AddAfterSelf inserts after whatever is currently the last child. The order of these
        ' statements therefore fixes the order of the children, and the master node must be added
        ' first.
        TrackInfoElem.LastNode.AddAfterSelf(AudioTracksElement)
        TrackInfoElem.LastNode.AddAfterSelf(New XElement(NonAudioTracksElementName, ""))
        ' nextTrackID is one past the count of blocks written, so two items give 3.
        TrackInfoElem.LastNode.AddAfterSelf(New XElement(nextTrackID, lngX + 1))
        ' Sections are appended in exactly this sequence. Moving a line changes the child order of
        ' the session element.
        With sessionNode
            .Add(BlockEnvelopesElem) 'Put BlockEnvelopes
            .Add(CommonBlockInfoElem)
            .Add(WaveFormInfoElem)
            .Add(GetNode_MetronomeInfo())
            .Add(GetNode_MultiChannelEncoderInfo())
            .Add(GetNode_NotesInfo())
            .Add(GetNode_SessionHeaderInfo())
            .Add(GetNode_StateInfo())
            .Add(GetNode_TempoInfo())
            .Add(TrackInfoElem)
            .Add(GetNode_VersionInfo())
            .Add(GetNode_VideoBlockInfo())
            .Add(WaveBlockInfoElem)
        End With

    End Sub

    ''' <summary>
    ''' Each non-Nothing point becomes an EnvelopePointList_N element, where N is the point's index
    ''' in Track.Env. Nothing entries are skipped without renumbering, so if Env(1) is Nothing the
    ''' output holds _0 and _2. An empty Env returns an EnvelopePointList with empty text content,
    ''' and Track itself is not modified.
    ''' </summary>
    Private Function GetEnvelopePointList(ByRef Track As LogItemInfo) As XElement
        '<EnvelopePointList>
        '	<EnvelopePointList_X>
        '		<EnvelopePoint>
        '			<dwAt>0</dwAt>
        '			<value>0.5</value>
        '		</EnvelopePoint>
        '	</EnvelopePointList_X>
        '</EnvelopePointList>
        Dim xeParent As XElement
        Dim envpt As EnvPoint
        Dim envl As XElement
        Dim x As Integer
        Dim xeParent_2 As XElement
        Dim xePoint As XElement

        Dim ns As XNamespace = XNamespace.Get("")
        Dim EnvelopePointList As XName = ns.GetName("EnvelopePointList")
        Dim EnvelopePoint As XName = ns.GetName("EnvelopePoint")
        Dim dwAt As XName = ns.GetName("dwAt")
        Dim value As XName = ns.GetName("value")

        xeParent_2 = New XElement(EnvelopePointList) : xeParent_2.Add("")
        ' envl keeps a reference to the root because xeParent_2 is reused for each EnvelopePoint
        ' inside the loop.
        envl = xeParent_2

        For x = 0 To Track.Env.Count() - 1
            envpt = Track.Env(x)
            If Not envpt Is Nothing Then
                '<EnvelopePointList_X>
                xeParent = XElement.Parse("<EnvelopePointList_" & x & "></EnvelopePointList_" & x & ">")

                '	<EnvelopePoint>
                xeParent_2 = New XElement(EnvelopePoint)
                '		<dwAt>0</dwAt>
                xePoint = New XElement(dwAt) : xePoint.Add(envpt.StartSample.ToString())
                ' dwAt is the point's StartSample and value is its NormalVolume, each stored as
                ' the text produced by its ToString.
                xeParent_2.Add(xePoint)
                '		<value>0.5</value>
                xePoint = New XElement(value) : xePoint.Add(envpt.NormalVolume.ToString())
                xeParent_2.Add(xePoint)
                xeParent.Add(xeParent_2)

                envl.Add(xeParent)
            End If
        Next
        Return envl

    End Function

    'Builds a default AudioEffectComponentInfo node
    Private Function GetNode_AudioEffectComponentInfo() As XElement
        ' Returns a new element on every call, so each caller gets its own tree to attach. All
        ' children carry fixed literal text, and the empty-string children serialize as start/end
        ' pairs.
        Dim xeParent As XElement, xeChild As XElement

        Dim ns As XNamespace = XNamespace.Get("")
        Dim AudioEffectComponentInfo As XName = ns.GetName("AudioEffectComponentInfo")
        Dim AudioParamsList As XName = ns.GetName("AudioParamsList")
        Dim componentType As XName = ns.GetName("componentType")
        Dim effectParamsString As XName = ns.GetName("effectParamsString")
        Dim groupName As XName = ns.GetName("groupName")
        Dim guid_1 As XName = ns.GetName("guid_1")
        Dim guid_10 As XName = ns.GetName("guid_10")
        Dim guid_11 As XName = ns.GetName("guid_11")
        Dim guid_2 As XName = ns.GetName("guid_2")
        Dim guid_3 As XName = ns.GetName("guid_3")
        Dim guid_4 As XName = ns.GetName("guid_4")
        Dim guid_5 As XName = ns.GetName("guid_5")
        Dim guid_6 As XName = ns.GetName("guid_6")
        Dim guid_7 As XName = ns.GetName("guid_7")
        Dim guid_8 As XName = ns.GetName("guid_8")
        Dim guid_9 As XName = ns.GetName("guid_9")
        Dim initialDelay As XName = ns.GetName("initialDelay")
        Dim isBypass As XName = ns.GetName("isBypass")
        Dim name As XName = ns.GetName("name")

        ' Children are appended in the order of the Add calls that follow, and the inline comments
        ' show each resulting element.
        xeParent = New XElement(AudioEffectComponentInfo)
        '<AudioEffectComponentInfo>
        xeChild = New XElement(AudioParamsList) : xeChild.Add("")
        '	<AudioParamsList></AudioParamsList>
        xeParent.Add(xeChild)
        '	<componentType>1213258632</componentType>
        xeChild = New XElement(componentType) : xeChild.Add("1213258632")
        xeParent.Add(xeChild)
        '	<effectParamsString />
        xeChild = New XElement(effectParamsString) : xeChild.Add("")
        xeParent.Add(xeChild)
        '	<groupName />
        xeChild = New XElement(groupName) : xeChild.Add("")
        xeParent.Add(xeChild)
        '	<guid_1>0</guid_1>
        xeChild = New XElement(guid_1) : xeChild.Add("0")
        xeParent.Add(xeChild)
        '	<guid_10>0</guid_10>
        xeChild = New XElement(guid_10) : xeChild.Add("0")
        xeParent.Add(xeChild)
        '	<guid_11>0</guid_11>
        xeChild = New XElement(guid_11) : xeChild.Add("0")
        xeParent.Add(xeChild)
        '	<guid_2>0</guid_2>
        xeChild = New XElement(guid_2) : xeChild.Add("0")
        xeParent.Add(xeChild)
        '	<guid_3>0</guid_3>
        xeChild = New XElement(guid_3) : xeChild.Add("0")
        xeParent.Add(xeChild)
        '	<guid_4>0</guid_4>
        xeChild = New XElement(guid_4) : xeChild.Add("0")
        xeParent.Add(xeChild)
        '	<guid_5>0</guid_5>
        xeChild = New XElement(guid_5) : xeChild.Add("0")
        xeParent.Add(xeChild)
        '	<guid_6>0</guid_6>
        xeChild = New XElement(guid_6) : xeChild.Add("0")
        xeParent.Add(xeChild)
        '	<guid_7>0</guid_7>
        xeChild = New XElement(guid_7) : xeChild.Add("0")
        xeParent.Add(xeChild)
        '	<guid_8>20</guid_8>
        xeChild = New XElement(guid_8) : xeChild.Add("20")
        xeParent.Add(xeChild)
        '	<guid_9>0</guid_9>
        xeChild = New XElement(guid_9) : xeChild.Add("0")
        xeParent.Add(xeChild)
        '	<initialDelay>-4294967296</initialDelay>
        xeChild = New XElement(initialDelay) : xeChild.Add("-4294967296")
        xeParent.Add(xeChild)
        '	<isBypass>0</isBypass>
        xeChild = New XElement(isBypass) : xeChild.Add("0")
        xeParent.Add(xeChild)
        '	<name></name>
        xeChild = New XElement(name) : xeChild.Add("")
        xeParent.Add(xeChild)
        ' Nothing in this function depends on session state, so repeated calls produce identical
        ' trees.
        Return xeParent
    End Function

#End Region


End Class
