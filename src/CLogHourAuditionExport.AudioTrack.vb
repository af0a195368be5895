Option Strict Off
Option Explicit On

Imports System.Runtime
Imports System.Runtime.InteropServices
Imports System.Xml.XPath

Partial Public Class CLogHourAuditionExport

    ''' <summary>
    ''' Builds one AudioTrack element for the session file. The returned element holds
    ''' AudioTrackInfo, trackOrderIndex and trackType, in that order. TrackOrderIndex and TrackType
    ''' are written directly on AudioTrack. dwFlags, dwTrackHeight, id and szTitle are passed only
    ''' to GetNode_CommonTrackInfo. Everything else inside AudioTrackInfo is a fixed default or
    ''' comes from the helper calls. This function never assigns any of the ByRef arguments.
    ''' </summary>
    Private Function GetNode_AudioTrack(ByRef TrackOrderIndex As Integer, ByRef TrackType As Integer, _
                                        ByRef dwFlags As Integer, ByRef dwTrackHeight As Integer, _
                                        ByRef id As Integer, ByRef szTitle As String) As XElement

        ' An empty namespace puts every element in no namespace, so names are written bare and
        ' without an xmlns declaration. Every XName below is built from it, so changing it would
        ' rename every element in the track.
        Dim myNameSpace As XNamespace = ""

        ' Each XName here is made with the XNamespace plus String operator, which pairs the empty
        ' namespace with the given local name. XML names are case-sensitive, so AudioTrack and
        ' audioTrack would be two different elements to any reader of the file. Every string below
        ' must keep its exact spelling and case, because the ordinal child order used throughout
        ' the function depends on it.
        Dim myName_AudioTrack As XName = myNameSpace + "AudioTrack"
        ' The variable is spelled TrackOrderIndex, but the element name is trackOrderIndex with a
        ' lower-case first letter. That lower-case t is what places the element after
        ' AudioTrackInfo in the ordinal order, because upper-case letters sort before lower-case
        ' ones.
        Dim myName_TrackOrderIndex As XName = myNameSpace + "trackOrderIndex"
        ' This one XName serves two different elements: the trackType child of AudioTrack and the
        ' trackType child of AudioTrackInfo near the end. Changing the string renames both at
        ' once.
        Dim myName_TrackType As XName = myNameSpace + "trackType"
        Dim myName_AudioTrackInfo As XName = myNameSpace + "AudioTrackInfo"
        Dim myName_AudioComponentInfo_EQ As XName = myNameSpace + "AudioComponentInfo_EQ"
        ' Each of the four components gets its own AudioParamsList element built from this one
        ' XName. The element name is the same in every component; only the parent differs.
        Dim myName_AudioParamsList As XName = myNameSpace + "AudioParamsList"
        ' AudioParamsList_0 wraps the first parameter of every component and is the only wrapper
        ' that all four have. AudioParamsList_1 appears in the EQ, Input and Mute. Wrappers _2 to
        ' _11 occur only in the EQ.
        Dim myName_AudioParamsList_0 As XName = myNameSpace + "AudioParamsList_0"
        Dim myName_AudioParamInfo As XName = myNameSpace + "AudioParamInfo"
        ' These names fix the nesting of every parameter: AudioParamInfo holds EnvelopeInfo, which
        ' holds EnvelopePointList, then EnvelopePointList_0, then one EnvelopePoint. No parameter
        ' in this function has a second point or a second list entry.
        Dim myName_EnvelopeInfo As XName = myNameSpace + "EnvelopeInfo"
        Dim myName_EnvelopePointList As XName = myNameSpace + "EnvelopePointList"
        Dim myName_EnvelopePointList_0 As XName = myNameSpace + "EnvelopePointList_0"
        Dim myName_EnvelopePoint As XName = myNameSpace + "EnvelopePoint"
        ' dwAt is used at two depths: inside each EnvelopePoint and directly inside each
        ' EnvelopeInfo. This function writes 0 at both depths in every parameter.
        Dim myName_dwAt As XName = myNameSpace + "dwAt"
        Dim myName_value As XName = myNameSpace + "value"
        Dim myName_LineColor As XName = myNameSpace + "LineColor"
        Dim myName_bSplined As XName = myNameSpace + "bSplined"
        ' This dwFlags names the EnvelopeInfo child, which is written as 0 here. It has nothing to
        ' do with the dwFlags argument, which goes only to GetNode_CommonTrackInfo.
        Dim myName_dwFlags As XName = myNameSpace + "dwFlags"
        Dim myName_dwSize As XName = myNameSpace + "dwSize"
        Dim myName_szName As XName = myNameSpace + "szName"
        Dim myName_uiType As XName = myNameSpace + "uiType"
        Dim myName_bIsAutomatable As XName = myNameSpace + "bIsAutomatable"
        Dim myName_bSafeDuringWrite As XName = myNameSpace + "bSafeDuringWrite"
        Dim myName_parameterValueForRendering As XName = myNameSpace + "parameterValueForRendering"
        ' The AudioParamsList_n names are declared in string order: _1, then _10 and _11, then _2
        ' to _9. Declaration order has no effect on the output. Only the order of the Add calls
        ' below decides where each wrapper lands.
        Dim myName_AudioParamsList_1 As XName = myNameSpace + "AudioParamsList_1"
        Dim myName_AudioParamsList_10 As XName = myNameSpace + "AudioParamsList_10"
        Dim myName_AudioParamsList_11 As XName = myNameSpace + "AudioParamsList_11"
        Dim myName_AudioParamsList_2 As XName = myNameSpace + "AudioParamsList_2"
        Dim myName_AudioParamsList_3 As XName = myNameSpace + "AudioParamsList_3"
        Dim myName_AudioParamsList_4 As XName = myNameSpace + "AudioParamsList_4"
        Dim myName_AudioParamsList_5 As XName = myNameSpace + "AudioParamsList_5"
        Dim myName_AudioParamsList_6 As XName = myNameSpace + "AudioParamsList_6"
        Dim myName_AudioParamsList_7 As XName = myNameSpace + "AudioParamsList_7"
        Dim myName_AudioParamsList_8 As XName = myNameSpace + "AudioParamsList_8"
        Dim myName_AudioParamsList_9 As XName = myNameSpace + "AudioParamsList_9"
        ' Every component writes componentType, initialDelay, isBypass and isSerial after its
        ' parameter list, using these shared names.
        Dim myName_componentType As XName = myNameSpace + "componentType"
        Dim myName_initialDelay As XName = myNameSpace + "initialDelay"
        Dim myName_isBypass As XName = myNameSpace + "isBypass"
        Dim myName_isSerial As XName = myNameSpace + "isSerial"
        Dim myName_AudioComponentInfo_Fader As XName = myNameSpace + "AudioComponentInfo_Fader"
        Dim myName_AudioComponentInfo_Input As XName = myNameSpace + "AudioComponentInfo_Input"
        Dim myName_AudioComponentInfo_Mute As XName = myNameSpace + "AudioComponentInfo_Mute"
        ' AutomationLaneInfo, AutomationLaneInfo_0 and TrackAutomationLaneInfo form the
        ' three-level wrapper around the single automation lane built near the end.
        Dim myName_AutomationLaneInfo As XName = myNameSpace + "AutomationLaneInfo"
        Dim myName_AutomationLaneInfo_0 As XName = myNameSpace + "AutomationLaneInfo_0"
        Dim myName_TrackAutomationLaneInfo As XName = myNameSpace + "TrackAutomationLaneInfo"
        Dim myName_audioComponentType As XName = myNameSpace + "audioComponentType"
        Dim myName_componentName As XName = myNameSpace + "componentName"
        Dim myName_guidString As XName = myNameSpace + "guidString"
        Dim myName_laneUIHeight As XName = myNameSpace + "laneUIHeight"
        Dim myName_parameterIndex As XName = myNameSpace + "parameterIndex"
        ' EffectComponents and SendComponents are both added with empty content. Only
        ' SendComponents is filled later, by the loop over myIndex.
        Dim myName_EffectComponents As XName = myNameSpace + "EffectComponents"
        Dim myName_EffectSlots As XName = myNameSpace + "EffectSlots"
        Dim myName_EffectSlots_0 As XName = myNameSpace + "EffectSlots_0"
        Dim myName_EffectSlot As XName = myNameSpace + "EffectSlot"
        Dim myName_isEffectInSlot As XName = myNameSpace + "isEffectInSlot"
        ' Like the parameter wrappers, the EffectSlots_n names are declared in string order, and
        ' their order in the output comes only from the sequence of Add calls.
        Dim myName_EffectSlots_1 As XName = myNameSpace + "EffectSlots_1"
        Dim myName_EffectSlots_10 As XName = myNameSpace + "EffectSlots_10"
        Dim myName_EffectSlots_11 As XName = myNameSpace + "EffectSlots_11"
        Dim myName_EffectSlots_12 As XName = myNameSpace + "EffectSlots_12"
        Dim myName_EffectSlots_13 As XName = myNameSpace + "EffectSlots_13"
        Dim myName_EffectSlots_14 As XName = myNameSpace + "EffectSlots_14"
        Dim myName_EffectSlots_15 As XName = myNameSpace + "EffectSlots_15"
        Dim myName_EffectSlots_2 As XName = myNameSpace + "EffectSlots_2"
        Dim myName_EffectSlots_3 As XName = myNameSpace + "EffectSlots_3"
        Dim myName_EffectSlots_4 As XName = myNameSpace + "EffectSlots_4"
        Dim myName_EffectSlots_5 As XName = myNameSpace + "EffectSlots_5"
        Dim myName_EffectSlots_6 As XName = myNameSpace + "EffectSlots_6"
        Dim myName_EffectSlots_7 As XName = myNameSpace + "EffectSlots_7"
        Dim myName_EffectSlots_8 As XName = myNameSpace + "EffectSlots_8"
        Dim myName_EffectSlots_9 As XName = myNameSpace + "EffectSlots_9"
        ' The same XName is used both to create SendComponents and to find it again with Elements
        ' just before the sends are appended. If the two used different strings, the lookup would
        ' return nothing and the send loop would fail on its first Add.
        Dim myName_SendComponents As XName = myNameSpace + "SendComponents"
        ' The names from automationMode down are the lower-case scalar fields of AudioTrackInfo.
        ' Each of them gets one element holding a fixed string.
        Dim myName_automationMode As XName = myNameSpace + "automationMode"
        Dim myName_busID As XName = myNameSpace + "busID"
        Dim myName_inputDriver As XName = myNameSpace + "inputDriver"
        Dim myName_inputPort As XName = myNameSpace + "inputPort"
        Dim myName_inputPortName As XName = myNameSpace + "inputPortName"
        Dim myName_isEffectsRackUI As XName = myNameSpace + "isEffectsRackUI"
        Dim myName_isFreeze As XName = myNameSpace + "isFreeze"
        Dim myName_isPreEffect As XName = myNameSpace + "isPreEffect"
        Dim myName_isPreMeter As XName = myNameSpace + "isPreMeter"
        Dim myName_isShowingAutomationLanes As XName = myNameSpace + "isShowingAutomationLanes"
        Dim myName_isTrackEQUI As XName = myNameSpace + "isTrackEQUI"
        Dim myName_outputDriver As XName = myNameSpace + "outputDriver"
        Dim myName_outputPort As XName = myNameSpace + "outputPort"
        Dim myName_outputPortName As XName = myNameSpace + "outputPortName"
        Dim myName_trackHeight As XName = myNameSpace + "trackHeight"

        ' Each element variable is declared without a value and is given a new XElement before its
        ' first use. Many are reassigned over and over. Reassigning a variable only moves the
        ' local reference; an element that is already attached to a parent stays where it is.
        Dim centry_AudioTrack As XElement
        ' Despite its name, this variable holds two elements in turn, first trackOrderIndex and
        ' then the outer trackType.
        Dim centry_AudioTrack_trackOrderIndex As XElement
        Dim centry_AudioTrackInfo As XElement
        Dim centry_AudioComponentInfo_EQ As XElement
        Dim centry_AudioParamsList As XElement
        ' centry_AudioParamsList_0 is reassigned once per component, so the EQ, Fader, Input and
        ' Mute each get their own _0 wrapper through this one variable.
        Dim centry_AudioParamsList_0 As XElement
        Dim centry_AudioParamInfo As XElement
        Dim centry_EnvelopeInfo As XElement
        Dim centry_EnvelopePointList As XElement
        Dim centry_EnvelopePointList_0 As XElement
        ' The variables from AudioParamInfo down to parameterValueForRendering are the working set
        ' for one parameter. They are recreated at the start of every parameter block, and each
        ' becomes part of that parameter's tree once it is added.
        Dim centry_EnvelopePoint As XElement
        Dim centry_dwAt As XElement
        Dim centry_value As XElement
        Dim centry_LineColor As XElement
        Dim centry_bSplined As XElement
        Dim centry_dwFlags As XElement
        Dim centry_dwSize As XElement
        Dim centry_szName As XElement
        Dim centry_uiType As XElement
        Dim centry_bIsAutomatable As XElement
        Dim centry_bSafeDuringWrite As XElement
        Dim centry_parameterValueForRendering As XElement
        ' centry_AudioParamsList_1 is assigned three times, for the EQ, Input and Mute. Each of
        ' the other numbered wrappers is assigned once, inside the EQ.
        Dim centry_AudioParamsList_1 As XElement
        Dim centry_AudioParamsList_10 As XElement
        Dim centry_AudioParamsList_11 As XElement
        Dim centry_AudioParamsList_2 As XElement
        Dim centry_AudioParamsList_3 As XElement
        Dim centry_AudioParamsList_4 As XElement
        Dim centry_AudioParamsList_5 As XElement
        Dim centry_AudioParamsList_6 As XElement
        Dim centry_AudioParamsList_7 As XElement
        Dim centry_AudioParamsList_8 As XElement
        Dim centry_AudioParamsList_9 As XElement
        Dim centry_componentType As XElement
        Dim centry_initialDelay As XElement
        Dim centry_isBypass As XElement
        Dim centry_isSerial As XElement
        Dim centry_AudioComponentInfo_Fader As XElement
        Dim centry_AudioComponentInfo_Input As XElement
        Dim centry_AudioComponentInfo_Mute As XElement
        Dim centry_AutomationLaneInfo As XElement
        Dim centry_AutomationLaneInfo_0 As XElement
        Dim centry_TrackAutomationLaneInfo As XElement
        Dim centry_audioComponentType As XElement
        Dim centry_componentName As XElement
        Dim centry_guidString As XElement
        Dim centry_laneUIHeight As XElement
        Dim centry_parameterIndex As XElement
        Dim centry_EffectComponents As XElement
        Dim centry_EffectSlots As XElement
        Dim centry_EffectSlots_0 As XElement
        Dim centry_EffectSlot As XElement
        Dim centry_isEffectInSlot As XElement
        Dim centry_EffectSlots_1 As XElement
        Dim centry_EffectSlots_10 As XElement
        Dim centry_EffectSlots_11 As XElement
        Dim centry_EffectSlots_12 As XElement
        Dim centry_EffectSlots_13 As XElement
        Dim centry_EffectSlots_14 As XElement
        Dim centry_EffectSlots_15 As XElement
        Dim centry_EffectSlots_2 As XElement
        Dim centry_EffectSlots_3 As XElement
        Dim centry_EffectSlots_4 As XElement
        Dim centry_EffectSlots_5 As XElement
        Dim centry_EffectSlots_6 As XElement
        Dim centry_EffectSlots_7 As XElement
        Dim centry_EffectSlots_8 As XElement
        Dim centry_EffectSlots_9 As XElement
        Dim centry_SendComponents As XElement
        Dim centry_automationMode As XElement
        Dim centry_busID As XElement
        Dim centry_inputDriver As XElement
        Dim centry_inputPort As XElement
        Dim centry_inputPortName As XElement
        Dim centry_isEffectsRackUI As XElement
        Dim centry_isFreeze As XElement
        Dim centry_isPreEffect As XElement
        Dim centry_isPreMeter As XElement
        Dim centry_isShowingAutomationLanes As XElement
        Dim centry_isTrackEQUI As XElement
        Dim centry_outputDriver As XElement
        Dim centry_outputPort As XElement
        Dim centry_outputPortName As XElement
        Dim centry_trackHeight As XElement
        ' centry_trackType is used only for the trackType inside AudioTrackInfo. The outer
        ' trackType is built through centry_AudioTrack_trackOrderIndex.
        Dim centry_trackType As XElement

        ' At every level in this function, children are added in ordinal string order of their
        ' element names. Upper-case names sort before lower-case ones, and numeric suffixes sort
        ' as text, so _10 follows _1 and comes before _2. An element added anywhere else breaks
        ' the order the rest of the track follows.
        centry_AudioTrack = New XElement(myName_AudioTrack)
        ' trackOrderIndex is the first child attached to AudioTrack. It must stay first, because
        ' the final AddBeforeSelf uses FirstNode as its anchor.
        centry_AudioTrack_trackOrderIndex = New XElement(myName_TrackOrderIndex)
        ' The integer is converted to text by the XML conversion, which is culture-invariant, so
        ' an index of 3 gives <trackOrderIndex>3</trackOrderIndex>.
        centry_AudioTrack_trackOrderIndex.Add(TrackOrderIndex)
        ' After this Add, trackOrderIndex is AudioTrack's only child and therefore its FirstNode.
        ' Adding anything to AudioTrack before this line would move the anchor and change where
        ' AudioTrackInfo is inserted.
        centry_AudioTrack.Add(centry_AudioTrack_trackOrderIndex)

        ' The same variable is reused for the trackType element. The trackOrderIndex element
        ' already added keeps its place in AudioTrack; only the local reference moves to the new
        ' element.
        centry_AudioTrack_trackOrderIndex = New XElement(myName_TrackType)
        ' TrackType is only read here, never assigned. It is turned into text by the same XML
        ' conversion as TrackOrderIndex, so a TrackType of 1 gives <trackType>1</trackType>
        ' directly under AudioTrack.
        centry_AudioTrack_trackOrderIndex.Add(TrackType)
        ' AudioTrack now holds trackOrderIndex and then trackType. Nothing else is added to it
        ' until AudioTrackInfo is inserted in front of both at the very end.
        centry_AudioTrack.Add(centry_AudioTrack_trackOrderIndex)

        ' The result is set to the AudioTrack element now, before AudioTrackInfo is built. It is
        ' the same object, so the insertion at the end of the function still reaches the element
        ' the caller gets back.
        GetNode_AudioTrack = centry_AudioTrack

        ' AudioTrackInfo is built in full and is attached to AudioTrack only as the last step of
        ' the function.
        centry_AudioTrackInfo = New XElement(myName_AudioTrackInfo)

        ' The EQ component holds twelve parameters, AudioParamsList_0 to AudioParamsList_11, and
        ' the suffix is the parameter's index. The blocks follow string order of the suffix. For
        ' example, index 10 (Band 3 Q) and index 11 (Band 3 Band/High Shelf) sit between index 1
        ' (Band 1 Frequency) and index 2 (Band 1 Gain).
        centry_AudioComponentInfo_EQ = New XElement(myName_AudioComponentInfo_EQ)
        ' Each parameter block has the same shape: an EnvelopeInfo holding one EnvelopePoint at
        ' dwAt 0, then bIsAutomatable, bSafeDuringWrite and parameterValueForRendering. In every
        ' block here, the point's value and parameterValueForRendering carry identical text, so
        ' changing a default means changing both.
        centry_AudioParamsList = New XElement(myName_AudioParamsList)
        ' The EQ's first wrapper, index 0, carries the Power On/Off parameter.
        centry_AudioParamsList_0 = New XElement(myName_AudioParamsList_0)
        ' Each parameter tree is built from the inside out. The point is filled first, then its
        ' list, then EnvelopeInfo, then AudioParamInfo, and the finished tree goes into its
        ' numbered wrapper last.
        centry_AudioParamInfo = New XElement(myName_AudioParamInfo)
        centry_EnvelopeInfo = New XElement(myName_EnvelopeInfo)
        centry_EnvelopePointList = New XElement(myName_EnvelopePointList)
        centry_EnvelopePointList_0 = New XElement(myName_EnvelopePointList_0)
        ' Each EnvelopePoint has two children, dwAt and then value, which is their ordinal order
        ' because d sorts before v.
        centry_EnvelopePoint = New XElement(myName_EnvelopePoint)
        centry_dwAt = New XElement(myName_dwAt)
        ' The point's dwAt is 0. It is the only point in its list, so each parameter carries a
        ' single value at that position.
        centry_dwAt.Add("0")
        centry_EnvelopePoint.Add(centry_dwAt)
        centry_value = New XElement(myName_value)
        ' Values are literal strings written as-is, trailing dot included. They never pass through
        ' number formatting, so the output does not depend on the culture of the machine running
        ' the export.
        centry_value.Add("0.")
        centry_EnvelopePoint.Add(centry_value)
        ' EnvelopePointList_0 holds just this one point, and EnvelopePointList holds just that one
        ' wrapper.
        centry_EnvelopePointList_0.Add(centry_EnvelopePoint)
        centry_EnvelopePointList.Add(centry_EnvelopePointList_0)
        ' EnvelopePointList is the first child of EnvelopeInfo. The rest follow in ordinal order:
        ' LineColor, then the lower-case bSplined, dwAt, dwFlags, dwSize, szName and uiType.
        ' Adding a new field means inserting its Add call at its sorted place in this sequence.
        centry_EnvelopeInfo.Add(centry_EnvelopePointList)

        centry_LineColor = New XElement(myName_LineColor)
        ' LineColor is written as a decimal string. All twelve EQ parameters share this value,
        ' Fader and Input share another, and Mute uses a third.
        centry_LineColor.Add("7149933")
        centry_EnvelopeInfo.Add(centry_LineColor)
        ' bSplined is written as 0 in every parameter of this track.
        centry_bSplined = New XElement(myName_bSplined)
        centry_bSplined.Add("0")
        centry_EnvelopeInfo.Add(centry_bSplined)
        ' This dwAt belongs to EnvelopeInfo itself. It is a separate element from the dwAt inside
        ' EnvelopePoint, and it is created new because the earlier one is already attached to the
        ' point.
        centry_dwAt = New XElement(myName_dwAt)
        centry_dwAt.Add("0")
        centry_EnvelopeInfo.Add(centry_dwAt)
        ' dwFlags and dwSize inside EnvelopeInfo are written as 0 for every parameter in this
        ' function.
        centry_dwFlags = New XElement(myName_dwFlags)
        centry_dwFlags.Add("0")
        centry_EnvelopeInfo.Add(centry_dwFlags)
        centry_dwSize = New XElement(myName_dwSize)
        centry_dwSize.Add("0")
        centry_EnvelopeInfo.Add(centry_dwSize)
        centry_szName = New XElement(myName_szName)
        ' szName is the parameter's display text. The wrapper's numeric suffix, not this text,
        ' decides where the parameter sits in the list.
        centry_szName.Add("Power On/Off")
        centry_EnvelopeInfo.Add(centry_szName)
        centry_uiType = New XElement(myName_uiType)
        centry_uiType.Add("0")
        centry_EnvelopeInfo.Add(centry_uiType)

        ' AudioParamInfo's children are EnvelopeInfo and then bIsAutomatable, bSafeDuringWrite and
        ' parameterValueForRendering. That is again ordinal order: upper-case E first, then bI
        ' before bS, then p.
        centry_AudioParamInfo.Add(centry_EnvelopeInfo)
        centry_bIsAutomatable = New XElement(myName_bIsAutomatable)
        ' bIsAutomatable is 1 for all twelve EQ parameters. In this track only Input's Phase
        ' Invert and Mute's [NOUI]Muting are written with 0.
        centry_bIsAutomatable.Add("1")
        centry_AudioParamInfo.Add(centry_bIsAutomatable)
        centry_bSafeDuringWrite = New XElement(myName_bSafeDuringWrite)
        ' bSafeDuringWrite is 0 in every parameter block of this function.
        centry_bSafeDuringWrite.Add("0")
        centry_AudioParamInfo.Add(centry_bSafeDuringWrite)
        centry_parameterValueForRendering = New XElement(myName_parameterValueForRendering)
        centry_parameterValueForRendering.Add("0.")
        centry_AudioParamInfo.Add(centry_parameterValueForRendering)

        ' The finished Power On/Off tree goes into wrapper _0, and that wrapper becomes the first
        ' child of the EQ's AudioParamsList.
        centry_AudioParamsList_0.Add(centry_AudioParamInfo)
        centry_AudioParamsList.Add(centry_AudioParamsList_0)

        ' A new AudioParamsList_n wrapper is created for each parameter. The single
        ' AudioParamsList created above collects all twelve wrappers for the EQ.
        centry_AudioParamsList_1 = New XElement(myName_AudioParamsList_1)

        ' Every element variable is recreated with New before content is added. XElement.Add
        ' appends rather than replaces, so adding "160." to the element that already holds "0."
        ' would leave "0.160." in the earlier parameter and would not start a new one.
        centry_AudioParamInfo = New XElement(myName_AudioParamInfo)
        ' From here each block repeats the same shape. Only the wrapper name, szName, the value
        ' pair and, in other components, LineColor, uiType and bIsAutomatable change.
        centry_EnvelopeInfo = New XElement(myName_EnvelopeInfo)
        centry_EnvelopePointList = New XElement(myName_EnvelopePointList)
        centry_EnvelopePointList_0 = New XElement(myName_EnvelopePointList_0)
        centry_EnvelopePoint = New XElement(myName_EnvelopePoint)
        centry_dwAt = New XElement(myName_dwAt)
        centry_dwAt.Add("0")
        centry_EnvelopePoint.Add(centry_dwAt)
        centry_value = New XElement(myName_value)
        ' Band 1 Frequency starts at 160., written with the same trailing dot as the other
        ' whole-number values in this function.
        centry_value.Add("160.")
        centry_EnvelopePoint.Add(centry_value)
        centry_EnvelopePointList_0.Add(centry_EnvelopePoint)
        centry_EnvelopePointList.Add(centry_EnvelopePointList_0)
        centry_EnvelopeInfo.Add(centry_EnvelopePointList)
        centry_LineColor = New XElement(myName_LineColor)
        centry_LineColor.Add("7149933")
        centry_EnvelopeInfo.Add(centry_LineColor)
        centry_bSplined = New XElement(myName_bSplined)
        centry_bSplined.Add("0")
        centry_EnvelopeInfo.Add(centry_bSplined)
        centry_dwAt = New XElement(myName_dwAt)
        centry_dwAt.Add("0")
        centry_EnvelopeInfo.Add(centry_dwAt)
        centry_dwFlags = New XElement(myName_dwFlags)
        centry_dwFlags.Add("0")
        centry_EnvelopeInfo.Add(centry_dwFlags)
        centry_dwSize = New XElement(myName_dwSize)
        centry_dwSize.Add("0")
        centry_EnvelopeInfo.Add(centry_dwSize)
        centry_szName = New XElement(myName_szName)
        centry_szName.Add("Band 1 Frequency")
        centry_EnvelopeInfo.Add(centry_szName)
        centry_uiType = New XElement(myName_uiType)
        centry_uiType.Add("0")
        centry_EnvelopeInfo.Add(centry_uiType)

        centry_AudioParamInfo.Add(centry_EnvelopeInfo)
        centry_bIsAutomatable = New XElement(myName_bIsAutomatable)
        centry_bIsAutomatable.Add("1")
        centry_AudioParamInfo.Add(centry_bIsAutomatable)
        centry_bSafeDuringWrite = New XElement(myName_bSafeDuringWrite)
        centry_bSafeDuringWrite.Add("0")
        centry_AudioParamInfo.Add(centry_bSafeDuringWrite)
        centry_parameterValueForRendering = New XElement(myName_parameterValueForRendering)
        centry_parameterValueForRendering.Add("160.")
        centry_AudioParamInfo.Add(centry_parameterValueForRendering)

        centry_AudioParamsList_1.Add(centry_AudioParamInfo)
        ' Index 1 becomes the second child of the EQ's AudioParamsList, right after index 0.
        centry_AudioParamsList.Add(centry_AudioParamsList_1)

        ' Index 10 is added third, ahead of index 2, because the wrapper names compare as text and
        ' _10 sorts just after _1.
        centry_AudioParamsList_10 = New XElement(myName_AudioParamsList_10)

        centry_AudioParamInfo = New XElement(myName_AudioParamInfo)
        centry_EnvelopeInfo = New XElement(myName_EnvelopeInfo)
        centry_EnvelopePointList = New XElement(myName_EnvelopePointList)
        centry_EnvelopePointList_0 = New XElement(myName_EnvelopePointList_0)
        centry_EnvelopePoint = New XElement(myName_EnvelopePoint)
        centry_dwAt = New XElement(myName_dwAt)
        centry_dwAt.Add("0")
        centry_EnvelopePoint.Add(centry_dwAt)
        centry_value = New XElement(myName_value)
        ' Band 3 Q starts at 1., as does Band 1 Q at index 3. Band 2 Q at index 7 uses a
        ' different, longer value.
        centry_value.Add("1.")
        centry_EnvelopePoint.Add(centry_value)
        centry_EnvelopePointList_0.Add(centry_EnvelopePoint)
        centry_EnvelopePointList.Add(centry_EnvelopePointList_0)
        centry_EnvelopeInfo.Add(centry_EnvelopePointList)
        centry_LineColor = New XElement(myName_LineColor)
        centry_LineColor.Add("7149933")
        centry_EnvelopeInfo.Add(centry_LineColor)
        centry_bSplined = New XElement(myName_bSplined)
        centry_bSplined.Add("0")
        centry_EnvelopeInfo.Add(centry_bSplined)
        centry_dwAt = New XElement(myName_dwAt)
        centry_dwAt.Add("0")
        centry_EnvelopeInfo.Add(centry_dwAt)
        centry_dwFlags = New XElement(myName_dwFlags)
        centry_dwFlags.Add("0")
        centry_EnvelopeInfo.Add(centry_dwFlags)
        centry_dwSize = New XElement(myName_dwSize)
        centry_dwSize.Add("0")
        centry_EnvelopeInfo.Add(centry_dwSize)
        centry_szName = New XElement(myName_szName)
        centry_szName.Add("Band 3 Q")
        centry_EnvelopeInfo.Add(centry_szName)
        centry_uiType = New XElement(myName_uiType)
        centry_uiType.Add("0")
        centry_EnvelopeInfo.Add(centry_uiType)

        centry_AudioParamInfo.Add(centry_EnvelopeInfo)
        centry_bIsAutomatable = New XElement(myName_bIsAutomatable)
        centry_bIsAutomatable.Add("1")
        centry_AudioParamInfo.Add(centry_bIsAutomatable)
        centry_bSafeDuringWrite = New XElement(myName_bSafeDuringWrite)
        centry_bSafeDuringWrite.Add("0")
        centry_AudioParamInfo.Add(centry_bSafeDuringWrite)
        centry_parameterValueForRendering = New XElement(myName_parameterValueForRendering)
        centry_parameterValueForRendering.Add("1.")
        centry_AudioParamInfo.Add(centry_parameterValueForRendering)

        centry_AudioParamsList_10.Add(centry_AudioParamInfo)
        ' At this point the EQ's AudioParamsList holds indices 0, 1 and 10, in that order.
        centry_AudioParamsList.Add(centry_AudioParamsList_10)

        ' Index 11, Band 3 Band/High Shelf, is the last of the two-digit suffixes and comes before
        ' index 2.
        centry_AudioParamsList_11 = New XElement(myName_AudioParamsList_11)

        centry_AudioParamInfo = New XElement(myName_AudioParamInfo)
        centry_EnvelopeInfo = New XElement(myName_EnvelopeInfo)
        centry_EnvelopePointList = New XElement(myName_EnvelopePointList)
        centry_EnvelopePointList_0 = New XElement(myName_EnvelopePointList_0)
        centry_EnvelopePoint = New XElement(myName_EnvelopePoint)
        centry_dwAt = New XElement(myName_dwAt)
        centry_dwAt.Add("0")
        centry_EnvelopePoint.Add(centry_dwAt)
        centry_value = New XElement(myName_value)
        centry_value.Add("0.")
        centry_EnvelopePoint.Add(centry_value)
        centry_EnvelopePointList_0.Add(centry_EnvelopePoint)
        centry_EnvelopePointList.Add(centry_EnvelopePointList_0)
        centry_EnvelopeInfo.Add(centry_EnvelopePointList)
        centry_LineColor = New XElement(myName_LineColor)
        centry_LineColor.Add("7149933")
        centry_EnvelopeInfo.Add(centry_LineColor)
        centry_bSplined = New XElement(myName_bSplined)
        centry_bSplined.Add("0")
        centry_EnvelopeInfo.Add(centry_bSplined)
        centry_dwAt = New XElement(myName_dwAt)
        centry_dwAt.Add("0")
        centry_EnvelopeInfo.Add(centry_dwAt)
        centry_dwFlags = New XElement(myName_dwFlags)
        centry_dwFlags.Add("0")
        centry_EnvelopeInfo.Add(centry_dwFlags)
        centry_dwSize = New XElement(myName_dwSize)
        centry_dwSize.Add("0")
        centry_EnvelopeInfo.Add(centry_dwSize)
        centry_szName = New XElement(myName_szName)
        ' The slash in the name is ordinary text content. XML needs no escaping for it, so it is
        ' written unchanged.
        centry_szName.Add("Band 3 Band/High Shelf")
        centry_EnvelopeInfo.Add(centry_szName)
        centry_uiType = New XElement(myName_uiType)
        centry_uiType.Add("0")
        centry_EnvelopeInfo.Add(centry_uiType)

        centry_AudioParamInfo.Add(centry_EnvelopeInfo)
        centry_bIsAutomatable = New XElement(myName_bIsAutomatable)
        centry_bIsAutomatable.Add("1")
        centry_AudioParamInfo.Add(centry_bIsAutomatable)
        centry_bSafeDuringWrite = New XElement(myName_bSafeDuringWrite)
        centry_bSafeDuringWrite.Add("0")
        centry_AudioParamInfo.Add(centry_bSafeDuringWrite)
        centry_parameterValueForRendering = New XElement(myName_parameterValueForRendering)
        centry_parameterValueForRendering.Add("0.")
        centry_AudioParamInfo.Add(centry_parameterValueForRendering)

        centry_AudioParamsList_11.Add(centry_AudioParamInfo)
        centry_AudioParamsList.Add(centry_AudioParamsList_11)

        ' Index 2, Band 1 Gain, is the fifth wrapper added. From here the single-digit indices run
        ' from 2 to 9, an order that is both numeric and string order.
        centry_AudioParamsList_2 = New XElement(myName_AudioParamsList_2)

        centry_AudioParamInfo = New XElement(myName_AudioParamInfo)
        centry_EnvelopeInfo = New XElement(myName_EnvelopeInfo)
        centry_EnvelopePointList = New XElement(myName_EnvelopePointList)
        centry_EnvelopePointList_0 = New XElement(myName_EnvelopePointList_0)
        centry_EnvelopePoint = New XElement(myName_EnvelopePoint)
        centry_dwAt = New XElement(myName_dwAt)
        centry_dwAt.Add("0")
        centry_EnvelopePoint.Add(centry_dwAt)
        centry_value = New XElement(myName_value)
        ' All three band gains, at indices 2, 6 and 9, start at 0.
        centry_value.Add("0.")
        centry_EnvelopePoint.Add(centry_value)
        centry_EnvelopePointList_0.Add(centry_EnvelopePoint)
        centry_EnvelopePointList.Add(centry_EnvelopePointList_0)
        centry_EnvelopeInfo.Add(centry_EnvelopePointList)
        centry_LineColor = New XElement(myName_LineColor)
        centry_LineColor.Add("7149933")
        centry_EnvelopeInfo.Add(centry_LineColor)
        centry_bSplined = New XElement(myName_bSplined)
        centry_bSplined.Add("0")
        centry_EnvelopeInfo.Add(centry_bSplined)
        centry_dwAt = New XElement(myName_dwAt)
        centry_dwAt.Add("0")
        centry_EnvelopeInfo.Add(centry_dwAt)
        centry_dwFlags = New XElement(myName_dwFlags)
        centry_dwFlags.Add("0")
        centry_EnvelopeInfo.Add(centry_dwFlags)
        centry_dwSize = New XElement(myName_dwSize)
        centry_dwSize.Add("0")
        centry_EnvelopeInfo.Add(centry_dwSize)
        centry_szName = New XElement(myName_szName)
        centry_szName.Add("Band 1 Gain")
        centry_EnvelopeInfo.Add(centry_szName)
        centry_uiType = New XElement(myName_uiType)
        centry_uiType.Add("0")
        centry_EnvelopeInfo.Add(centry_uiType)

        centry_AudioParamInfo.Add(centry_EnvelopeInfo)
        centry_bIsAutomatable = New XElement(myName_bIsAutomatable)
        centry_bIsAutomatable.Add("1")
        centry_AudioParamInfo.Add(centry_bIsAutomatable)
        centry_bSafeDuringWrite = New XElement(myName_bSafeDuringWrite)
        centry_bSafeDuringWrite.Add("0")
        centry_AudioParamInfo.Add(centry_bSafeDuringWrite)
        centry_parameterValueForRendering = New XElement(myName_parameterValueForRendering)
        centry_parameterValueForRendering.Add("0.")
        centry_AudioParamInfo.Add(centry_parameterValueForRendering)

        centry_AudioParamsList_2.Add(centry_AudioParamInfo)
        centry_AudioParamsList.Add(centry_AudioParamsList_2)

        ' Index 3 is Band 1 Q, which starts at 1. with matching text in its rendering value.
        centry_AudioParamsList_3 = New XElement(myName_AudioParamsList_3)

        centry_AudioParamInfo = New XElement(myName_AudioParamInfo)
        centry_EnvelopeInfo = New XElement(myName_EnvelopeInfo)
        centry_EnvelopePointList = New XElement(myName_EnvelopePointList)
        centry_EnvelopePointList_0 = New XElement(myName_EnvelopePointList_0)
        centry_EnvelopePoint = New XElement(myName_EnvelopePoint)
        centry_dwAt = New XElement(myName_dwAt)
        centry_dwAt.Add("0")
        centry_EnvelopePoint.Add(centry_dwAt)
        centry_value = New XElement(myName_value)
        centry_value.Add("1.")
        centry_EnvelopePoint.Add(centry_value)
        centry_EnvelopePointList_0.Add(centry_EnvelopePoint)
        centry_EnvelopePointList.Add(centry_EnvelopePointList_0)
        centry_EnvelopeInfo.Add(centry_EnvelopePointList)
        centry_LineColor = New XElement(myName_LineColor)
        centry_LineColor.Add("7149933")
        centry_EnvelopeInfo.Add(centry_LineColor)
        centry_bSplined = New XElement(myName_bSplined)
        centry_bSplined.Add("0")
        centry_EnvelopeInfo.Add(centry_bSplined)
        centry_dwAt = New XElement(myName_dwAt)
        centry_dwAt.Add("0")
        centry_EnvelopeInfo.Add(centry_dwAt)
        centry_dwFlags = New XElement(myName_dwFlags)
        centry_dwFlags.Add("0")
        centry_EnvelopeInfo.Add(centry_dwFlags)
        centry_dwSize = New XElement(myName_dwSize)
        centry_dwSize.Add("0")
        centry_EnvelopeInfo.Add(centry_dwSize)
        centry_szName = New XElement(myName_szName)
        centry_szName.Add("Band 1 Q")
        centry_EnvelopeInfo.Add(centry_szName)
        centry_uiType = New XElement(myName_uiType)
        centry_uiType.Add("0")
        centry_EnvelopeInfo.Add(centry_uiType)

        centry_AudioParamInfo.Add(centry_EnvelopeInfo)
        centry_bIsAutomatable = New XElement(myName_bIsAutomatable)
        centry_bIsAutomatable.Add("1")
        centry_AudioParamInfo.Add(centry_bIsAutomatable)
        centry_bSafeDuringWrite = New XElement(myName_bSafeDuringWrite)
        centry_bSafeDuringWrite.Add("0")
        centry_AudioParamInfo.Add(centry_bSafeDuringWrite)
        centry_parameterValueForRendering = New XElement(myName_parameterValueForRendering)
        centry_parameterValueForRendering.Add("1.")
        centry_AudioParamInfo.Add(centry_parameterValueForRendering)

        centry_AudioParamsList_3.Add(centry_AudioParamInfo)
        centry_AudioParamsList.Add(centry_AudioParamsList_3)

        ' Index 4, Band 1 Band/Low Shelf, starts at 0, like the Band 3 shelf parameter at index
        ' 11.
        centry_AudioParamsList_4 = New XElement(myName_AudioParamsList_4)

        centry_AudioParamInfo = New XElement(myName_AudioParamInfo)
        centry_EnvelopeInfo = New XElement(myName_EnvelopeInfo)
        centry_EnvelopePointList = New XElement(myName_EnvelopePointList)
        centry_EnvelopePointList_0 = New XElement(myName_EnvelopePointList_0)
        centry_EnvelopePoint = New XElement(myName_EnvelopePoint)
        centry_dwAt = New XElement(myName_dwAt)
        centry_dwAt.Add("0")
        centry_EnvelopePoint.Add(centry_dwAt)
        centry_value = New XElement(myName_value)
        centry_value.Add("0.")
        centry_EnvelopePoint.Add(centry_value)
        centry_EnvelopePointList_0.Add(centry_EnvelopePoint)
        centry_EnvelopePointList.Add(centry_EnvelopePointList_0)
        centry_EnvelopeInfo.Add(centry_EnvelopePointList)
        centry_LineColor = New XElement(myName_LineColor)
        centry_LineColor.Add("7149933")
        centry_EnvelopeInfo.Add(centry_LineColor)
        centry_bSplined = New XElement(myName_bSplined)
        centry_bSplined.Add("0")
        centry_EnvelopeInfo.Add(centry_bSplined)
        centry_dwAt = New XElement(myName_dwAt)
        centry_dwAt.Add("0")
        centry_EnvelopeInfo.Add(centry_dwAt)
        centry_dwFlags = New XElement(myName_dwFlags)
        centry_dwFlags.Add("0")
        centry_EnvelopeInfo.Add(centry_dwFlags)
        centry_dwSize = New XElement(myName_dwSize)
        centry_dwSize.Add("0")
        centry_EnvelopeInfo.Add(centry_dwSize)
        centry_szName = New XElement(myName_szName)
        ' This name pairs with Band 3 Band/High Shelf at index 11. Band 2 has only Frequency, Gain
        ' and Q in this list, with no shelf parameter.
        centry_szName.Add("Band 1 Band/Low Shelf")
        centry_EnvelopeInfo.Add(centry_szName)
        centry_uiType = New XElement(myName_uiType)
        centry_uiType.Add("0")
        centry_EnvelopeInfo.Add(centry_uiType)

        centry_AudioParamInfo.Add(centry_EnvelopeInfo)
        centry_bIsAutomatable = New XElement(myName_bIsAutomatable)
        centry_bIsAutomatable.Add("1")
        centry_AudioParamInfo.Add(centry_bIsAutomatable)
        centry_bSafeDuringWrite = New XElement(myName_bSafeDuringWrite)
        centry_bSafeDuringWrite.Add("0")
        centry_AudioParamInfo.Add(centry_bSafeDuringWrite)
        centry_parameterValueForRendering = New XElement(myName_parameterValueForRendering)
        centry_parameterValueForRendering.Add("0.")
        centry_AudioParamInfo.Add(centry_parameterValueForRendering)

        centry_AudioParamsList_4.Add(centry_AudioParamInfo)
        centry_AudioParamsList.Add(centry_AudioParamsList_4)

        ' Index 5 is Band 2 Frequency.
        centry_AudioParamsList_5 = New XElement(myName_AudioParamsList_5)

        centry_AudioParamInfo = New XElement(myName_AudioParamInfo)
        centry_EnvelopeInfo = New XElement(myName_EnvelopeInfo)
        centry_EnvelopePointList = New XElement(myName_EnvelopePointList)
        centry_EnvelopePointList_0 = New XElement(myName_EnvelopePointList_0)
        centry_EnvelopePoint = New XElement(myName_EnvelopePoint)
        centry_dwAt = New XElement(myName_dwAt)
        centry_dwAt.Add("0")
        centry_EnvelopePoint.Add(centry_dwAt)
        centry_value = New XElement(myName_value)
        ' Band 2 Frequency starts at 2500. Together with 160. at index 1 and 7000. at index 8,
        ' these are the three band frequency values written by this function.
        centry_value.Add("2500.")
        centry_EnvelopePoint.Add(centry_value)
        centry_EnvelopePointList_0.Add(centry_EnvelopePoint)
        centry_EnvelopePointList.Add(centry_EnvelopePointList_0)
        centry_EnvelopeInfo.Add(centry_EnvelopePointList)
        centry_LineColor = New XElement(myName_LineColor)
        centry_LineColor.Add("7149933")
        centry_EnvelopeInfo.Add(centry_LineColor)
        centry_bSplined = New XElement(myName_bSplined)
        centry_bSplined.Add("0")
        centry_EnvelopeInfo.Add(centry_bSplined)
        centry_dwAt = New XElement(myName_dwAt)
        centry_dwAt.Add("0")
        centry_EnvelopeInfo.Add(centry_dwAt)
        centry_dwFlags = New XElement(myName_dwFlags)
        centry_dwFlags.Add("0")
        centry_EnvelopeInfo.Add(centry_dwFlags)
        centry_dwSize = New XElement(myName_dwSize)
        centry_dwSize.Add("0")
        centry_EnvelopeInfo.Add(centry_dwSize)
        centry_szName = New XElement(myName_szName)
        centry_szName.Add("Band 2 Frequency")
        centry_EnvelopeInfo.Add(centry_szName)
        centry_uiType = New XElement(myName_uiType)
        centry_uiType.Add("0")
        centry_EnvelopeInfo.Add(centry_uiType)

        centry_AudioParamInfo.Add(centry_EnvelopeInfo)
        centry_bIsAutomatable = New XElement(myName_bIsAutomatable)
        centry_bIsAutomatable.Add("1")
        centry_AudioParamInfo.Add(centry_bIsAutomatable)
        centry_bSafeDuringWrite = New XElement(myName_bSafeDuringWrite)
        centry_bSafeDuringWrite.Add("0")
        centry_AudioParamInfo.Add(centry_bSafeDuringWrite)
        centry_parameterValueForRendering = New XElement(myName_parameterValueForRendering)
        centry_parameterValueForRendering.Add("2500.")
        centry_AudioParamInfo.Add(centry_parameterValueForRendering)

        centry_AudioParamsList_5.Add(centry_AudioParamInfo)
        centry_AudioParamsList.Add(centry_AudioParamsList_5)

        ' Index 6, Band 2 Gain, starts at 0 like the other gains.
        centry_AudioParamsList_6 = New XElement(myName_AudioParamsList_6)

        centry_AudioParamInfo = New XElement(myName_AudioParamInfo)
        centry_EnvelopeInfo = New XElement(myName_EnvelopeInfo)
        centry_EnvelopePointList = New XElement(myName_EnvelopePointList)
        centry_EnvelopePointList_0 = New XElement(myName_EnvelopePointList_0)
        centry_EnvelopePoint = New XElement(myName_EnvelopePoint)
        centry_dwAt = New XElement(myName_dwAt)
        centry_dwAt.Add("0")
        centry_EnvelopePoint.Add(centry_dwAt)
        centry_value = New XElement(myName_value)
        centry_value.Add("0.")
        centry_EnvelopePoint.Add(centry_value)
        centry_EnvelopePointList_0.Add(centry_EnvelopePoint)
        centry_EnvelopePointList.Add(centry_EnvelopePointList_0)
        centry_EnvelopeInfo.Add(centry_EnvelopePointList)
        centry_LineColor = New XElement(myName_LineColor)
        centry_LineColor.Add("7149933")
        centry_EnvelopeInfo.Add(centry_LineColor)
        centry_bSplined = New XElement(myName_bSplined)
        centry_bSplined.Add("0")
        centry_EnvelopeInfo.Add(centry_bSplined)
        centry_dwAt = New XElement(myName_dwAt)
        centry_dwAt.Add("0")
        centry_EnvelopeInfo.Add(centry_dwAt)
        centry_dwFlags = New XElement(myName_dwFlags)
        centry_dwFlags.Add("0")
        centry_EnvelopeInfo.Add(centry_dwFlags)
        centry_dwSize = New XElement(myName_dwSize)
        centry_dwSize.Add("0")
        centry_EnvelopeInfo.Add(centry_dwSize)
        centry_szName = New XElement(myName_szName)
        centry_szName.Add("Band 2 Gain")
        centry_EnvelopeInfo.Add(centry_szName)
        centry_uiType = New XElement(myName_uiType)
        centry_uiType.Add("0")
        centry_EnvelopeInfo.Add(centry_uiType)

        centry_AudioParamInfo.Add(centry_EnvelopeInfo)
        centry_bIsAutomatable = New XElement(myName_bIsAutomatable)
        centry_bIsAutomatable.Add("1")
        centry_AudioParamInfo.Add(centry_bIsAutomatable)
        centry_bSafeDuringWrite = New XElement(myName_bSafeDuringWrite)
        centry_bSafeDuringWrite.Add("0")
        centry_AudioParamInfo.Add(centry_bSafeDuringWrite)
        centry_parameterValueForRendering = New XElement(myName_parameterValueForRendering)
        centry_parameterValueForRendering.Add("0.")
        centry_AudioParamInfo.Add(centry_parameterValueForRendering)

        centry_AudioParamsList_6.Add(centry_AudioParamInfo)
        centry_AudioParamsList.Add(centry_AudioParamsList_6)

        ' Index 7 is Band 2 Q. Its value is the only one in the track written with more than a
        ' whole number and a dot.
        centry_AudioParamsList_7 = New XElement(myName_AudioParamsList_7)

        centry_AudioParamInfo = New XElement(myName_AudioParamInfo)
        centry_EnvelopeInfo = New XElement(myName_EnvelopeInfo)
        centry_EnvelopePointList = New XElement(myName_EnvelopePointList)
        centry_EnvelopePointList_0 = New XElement(myName_EnvelopePointList_0)
        centry_EnvelopePoint = New XElement(myName_EnvelopePoint)
        centry_dwAt = New XElement(myName_dwAt)
        centry_dwAt.Add("0")
        centry_EnvelopePoint.Add(centry_dwAt)
        centry_value = New XElement(myName_value)
        ' This value is written with all its digits, and the same digits appear in
        ' parameterValueForRendering below. Keep the two texts identical.
        centry_value.Add("0.33000001311302185")
        centry_EnvelopePoint.Add(centry_value)
        centry_EnvelopePointList_0.Add(centry_EnvelopePoint)
        centry_EnvelopePointList.Add(centry_EnvelopePointList_0)
        centry_EnvelopeInfo.Add(centry_EnvelopePointList)
        centry_LineColor = New XElement(myName_LineColor)
        centry_LineColor.Add("7149933")
        centry_EnvelopeInfo.Add(centry_LineColor)
        centry_bSplined = New XElement(myName_bSplined)
        centry_bSplined.Add("0")
        centry_EnvelopeInfo.Add(centry_bSplined)
        centry_dwAt = New XElement(myName_dwAt)
        centry_dwAt.Add("0")
        centry_EnvelopeInfo.Add(centry_dwAt)
        centry_dwFlags = New XElement(myName_dwFlags)
        centry_dwFlags.Add("0")
        centry_EnvelopeInfo.Add(centry_dwFlags)
        centry_dwSize = New XElement(myName_dwSize)
        centry_dwSize.Add("0")
        centry_EnvelopeInfo.Add(centry_dwSize)
        centry_szName = New XElement(myName_szName)
        centry_szName.Add("Band 2 Q")
        centry_EnvelopeInfo.Add(centry_szName)
        centry_uiType = New XElement(myName_uiType)
        centry_uiType.Add("0")
        centry_EnvelopeInfo.Add(centry_uiType)

        centry_AudioParamInfo.Add(centry_EnvelopeInfo)
        centry_bIsAutomatable = New XElement(myName_bIsAutomatable)
        centry_bIsAutomatable.Add("1")
        centry_AudioParamInfo.Add(centry_bIsAutomatable)
        centry_bSafeDuringWrite = New XElement(myName_bSafeDuringWrite)
        centry_bSafeDuringWrite.Add("0")
        centry_AudioParamInfo.Add(centry_bSafeDuringWrite)
        centry_parameterValueForRendering = New XElement(myName_parameterValueForRendering)
        centry_parameterValueForRendering.Add("0.33000001311302185")
        centry_AudioParamInfo.Add(centry_parameterValueForRendering)

        centry_AudioParamsList_7.Add(centry_AudioParamInfo)
        centry_AudioParamsList.Add(centry_AudioParamsList_7)

        ' Index 8 is Band 3 Frequency, starting at 7000.
        centry_AudioParamsList_8 = New XElement(myName_AudioParamsList_8)

        centry_AudioParamInfo = New XElement(myName_AudioParamInfo)
        centry_EnvelopeInfo = New XElement(myName_EnvelopeInfo)
        centry_EnvelopePointList = New XElement(myName_EnvelopePointList)
        centry_EnvelopePointList_0 = New XElement(myName_EnvelopePointList_0)
        centry_EnvelopePoint = New XElement(myName_EnvelopePoint)
        centry_dwAt = New XElement(myName_dwAt)
        centry_dwAt.Add("0")
        centry_EnvelopePoint.Add(centry_dwAt)
        centry_value = New XElement(myName_value)
        centry_value.Add("7000.")
        centry_EnvelopePoint.Add(centry_value)
        centry_EnvelopePointList_0.Add(centry_EnvelopePoint)
        centry_EnvelopePointList.Add(centry_EnvelopePointList_0)
        centry_EnvelopeInfo.Add(centry_EnvelopePointList)
        centry_LineColor = New XElement(myName_LineColor)
        centry_LineColor.Add("7149933")
        centry_EnvelopeInfo.Add(centry_LineColor)
        centry_bSplined = New XElement(myName_bSplined)
        centry_bSplined.Add("0")
        centry_EnvelopeInfo.Add(centry_bSplined)
        centry_dwAt = New XElement(myName_dwAt)
        centry_dwAt.Add("0")
        centry_EnvelopeInfo.Add(centry_dwAt)
        centry_dwFlags = New XElement(myName_dwFlags)
        centry_dwFlags.Add("0")
        centry_EnvelopeInfo.Add(centry_dwFlags)
        centry_dwSize = New XElement(myName_dwSize)
        centry_dwSize.Add("0")
        centry_EnvelopeInfo.Add(centry_dwSize)
        centry_szName = New XElement(myName_szName)
        centry_szName.Add("Band 3 Frequency")
        centry_EnvelopeInfo.Add(centry_szName)
        centry_uiType = New XElement(myName_uiType)
        centry_uiType.Add("0")
        centry_EnvelopeInfo.Add(centry_uiType)

        centry_AudioParamInfo.Add(centry_EnvelopeInfo)
        centry_bIsAutomatable = New XElement(myName_bIsAutomatable)
        centry_bIsAutomatable.Add("1")
        centry_AudioParamInfo.Add(centry_bIsAutomatable)
        centry_bSafeDuringWrite = New XElement(myName_bSafeDuringWrite)
        centry_bSafeDuringWrite.Add("0")
        centry_AudioParamInfo.Add(centry_bSafeDuringWrite)
        centry_parameterValueForRendering = New XElement(myName_parameterValueForRendering)
        centry_parameterValueForRendering.Add("7000.")
        centry_AudioParamInfo.Add(centry_parameterValueForRendering)

        centry_AudioParamsList_8.Add(centry_AudioParamInfo)
        centry_AudioParamsList.Add(centry_AudioParamsList_8)

        ' Index 9, Band 3 Gain, is the last EQ parameter added, so the list ends with it.
        centry_AudioParamsList_9 = New XElement(myName_AudioParamsList_9)

        centry_AudioParamInfo = New XElement(myName_AudioParamInfo)
        centry_EnvelopeInfo = New XElement(myName_EnvelopeInfo)
        centry_EnvelopePointList = New XElement(myName_EnvelopePointList)
        centry_EnvelopePointList_0 = New XElement(myName_EnvelopePointList_0)
        centry_EnvelopePoint = New XElement(myName_EnvelopePoint)
        centry_dwAt = New XElement(myName_dwAt)
        centry_dwAt.Add("0")
        centry_EnvelopePoint.Add(centry_dwAt)
        centry_value = New XElement(myName_value)
        centry_value.Add("0.")
        centry_EnvelopePoint.Add(centry_value)
        centry_EnvelopePointList_0.Add(centry_EnvelopePoint)
        centry_EnvelopePointList.Add(centry_EnvelopePointList_0)
        centry_EnvelopeInfo.Add(centry_EnvelopePointList)
        centry_LineColor = New XElement(myName_LineColor)
        centry_LineColor.Add("7149933")
        centry_EnvelopeInfo.Add(centry_LineColor)
        centry_bSplined = New XElement(myName_bSplined)
        centry_bSplined.Add("0")
        centry_EnvelopeInfo.Add(centry_bSplined)
        centry_dwAt = New XElement(myName_dwAt)
        centry_dwAt.Add("0")
        centry_EnvelopeInfo.Add(centry_dwAt)
        centry_dwFlags = New XElement(myName_dwFlags)
        centry_dwFlags.Add("0")
        centry_EnvelopeInfo.Add(centry_dwFlags)
        centry_dwSize = New XElement(myName_dwSize)
        centry_dwSize.Add("0")
        centry_EnvelopeInfo.Add(centry_dwSize)
        centry_szName = New XElement(myName_szName)
        centry_szName.Add("Band 3 Gain")
        centry_EnvelopeInfo.Add(centry_szName)
        centry_uiType = New XElement(myName_uiType)
        centry_uiType.Add("0")
        centry_EnvelopeInfo.Add(centry_uiType)

        centry_AudioParamInfo.Add(centry_EnvelopeInfo)
        centry_bIsAutomatable = New XElement(myName_bIsAutomatable)
        centry_bIsAutomatable.Add("1")
        centry_AudioParamInfo.Add(centry_bIsAutomatable)
        centry_bSafeDuringWrite = New XElement(myName_bSafeDuringWrite)
        centry_bSafeDuringWrite.Add("0")
        centry_AudioParamInfo.Add(centry_bSafeDuringWrite)
        centry_parameterValueForRendering = New XElement(myName_parameterValueForRendering)
        centry_parameterValueForRendering.Add("0.")
        centry_AudioParamInfo.Add(centry_parameterValueForRendering)

        centry_AudioParamsList_9.Add(centry_AudioParamInfo)
        ' The EQ's AudioParamsList now holds twelve wrappers in the order 0, 1, 10, 11, 2, 3, 4,
        ' 5, 6, 7, 8, 9. A new wrapper would have to be added at its string position; for example,
        ' _12 would go right after _11 and before _2.
        centry_AudioParamsList.Add(centry_AudioParamsList_9)

        ' The component settings follow the parameter list in sorted order: componentType,
        ' initialDelay, isBypass, isSerial. componentType differs per component: EQ 5, Fader 1,
        ' Input 0, Mute 6.
        centry_AudioComponentInfo_EQ.Add(centry_AudioParamsList)
        centry_componentType = New XElement(myName_componentType)
        centry_componentType.Add("5")
        centry_AudioComponentInfo_EQ.Add(centry_componentType)
        centry_initialDelay = New XElement(myName_initialDelay)
        centry_initialDelay.Add("0")
        centry_AudioComponentInfo_EQ.Add(centry_initialDelay)
        centry_isBypass = New XElement(myName_isBypass)
        ' The EQ is the only component here written with isBypass 1. Fader, Input and Mute all use
        ' 0. Its Power On/Off parameter above also starts at 0.
        centry_isBypass.Add("1")
        centry_AudioComponentInfo_EQ.Add(centry_isBypass)
        centry_isSerial = New XElement(myName_isSerial)
        centry_isSerial.Add("1")
        ' isSerial is written as 1 in all four components.
        centry_AudioComponentInfo_EQ.Add(centry_isSerial)

        ' The EQ becomes AudioTrackInfo's first child. Fader, Input and Mute follow in that order,
        ' which is the ordinal order of their suffixes.
        centry_AudioTrackInfo.Add(centry_AudioComponentInfo_EQ)

        ' The Fader has one parameter, Fader Volume, starting at 1. It is the only parameter in
        ' this track written with uiType 1; all others use 0.
        centry_AudioComponentInfo_Fader = New XElement(myName_AudioComponentInfo_Fader)

        ' This creates a new AudioParamsList for the Fader. The EQ's list keeps all twelve
        ' wrappers because it is already attached to the EQ element; only the local variable
        ' moves.
        centry_AudioParamsList = New XElement(myName_AudioParamsList)

        ' The Fader's only parameter sits in wrapper _0.
        centry_AudioParamsList_0 = New XElement(myName_AudioParamsList_0)
        centry_AudioParamInfo = New XElement(myName_AudioParamInfo)
        centry_EnvelopeInfo = New XElement(myName_EnvelopeInfo)
        centry_EnvelopePointList = New XElement(myName_EnvelopePointList)
        centry_EnvelopePointList_0 = New XElement(myName_EnvelopePointList_0)
        centry_EnvelopePoint = New XElement(myName_EnvelopePoint)
        centry_dwAt = New XElement(myName_dwAt)
        centry_dwAt.Add("0")
        centry_EnvelopePoint.Add(centry_dwAt)
        centry_value = New XElement(myName_value)
        ' Fader Volume starts at 1., the same starting value as Input's Gain Amount.
        centry_value.Add("1.")
        centry_EnvelopePoint.Add(centry_value)
        centry_EnvelopePointList_0.Add(centry_EnvelopePoint)
        centry_EnvelopePointList.Add(centry_EnvelopePointList_0)
        centry_EnvelopeInfo.Add(centry_EnvelopePointList)
        centry_LineColor = New XElement(myName_LineColor)
        centry_LineColor.Add("13421568")
        centry_EnvelopeInfo.Add(centry_LineColor)
        centry_bSplined = New XElement(myName_bSplined)
        centry_bSplined.Add("0")
        centry_EnvelopeInfo.Add(centry_bSplined)
        centry_dwAt = New XElement(myName_dwAt)
        centry_dwAt.Add("0")
        centry_EnvelopeInfo.Add(centry_dwAt)
        centry_dwFlags = New XElement(myName_dwFlags)
        centry_dwFlags.Add("0")
        centry_EnvelopeInfo.Add(centry_dwFlags)
        centry_dwSize = New XElement(myName_dwSize)
        centry_dwSize.Add("0")
        centry_EnvelopeInfo.Add(centry_dwSize)
        centry_szName = New XElement(myName_szName)
        ' szName is Fader Volume here. The automation lane further down names its component just
        ' Volume, so the two strings differ.
        centry_szName.Add("Fader Volume")
        centry_EnvelopeInfo.Add(centry_szName)
        centry_uiType = New XElement(myName_uiType)
        centry_uiType.Add("1")
        centry_EnvelopeInfo.Add(centry_uiType)

        centry_AudioParamInfo.Add(centry_EnvelopeInfo)
        centry_bIsAutomatable = New XElement(myName_bIsAutomatable)
        centry_bIsAutomatable.Add("1")
        centry_AudioParamInfo.Add(centry_bIsAutomatable)
        centry_bSafeDuringWrite = New XElement(myName_bSafeDuringWrite)
        centry_bSafeDuringWrite.Add("0")
        centry_AudioParamInfo.Add(centry_bSafeDuringWrite)
        centry_parameterValueForRendering = New XElement(myName_parameterValueForRendering)
        centry_parameterValueForRendering.Add("1.")
        centry_AudioParamInfo.Add(centry_parameterValueForRendering)

        centry_AudioParamsList_0.Add(centry_AudioParamInfo)
        ' The Fader's AudioParamsList ends with this one wrapper.
        centry_AudioParamsList.Add(centry_AudioParamsList_0)

        centry_AudioComponentInfo_Fader.Add(centry_AudioParamsList)
        centry_componentType = New XElement(myName_componentType)
        ' Fader's componentType 1 is the number that the automation lane repeats in
        ' audioComponentType.
        centry_componentType.Add("1")
        centry_AudioComponentInfo_Fader.Add(centry_componentType)
        centry_initialDelay = New XElement(myName_initialDelay)
        centry_initialDelay.Add("0")
        centry_AudioComponentInfo_Fader.Add(centry_initialDelay)
        centry_isBypass = New XElement(myName_isBypass)
        centry_isBypass.Add("0")
        centry_AudioComponentInfo_Fader.Add(centry_isBypass)
        centry_isSerial = New XElement(myName_isSerial)
        centry_isSerial.Add("1")
        centry_AudioComponentInfo_Fader.Add(centry_isSerial)

        ' The Fader becomes the second child of AudioTrackInfo.
        centry_AudioTrackInfo.Add(centry_AudioComponentInfo_Fader)

        ' Input has two parameters: Gain Amount, starting at 1 and automatable, and Phase Invert,
        ' starting at 0 and written with bIsAutomatable 0.
        centry_AudioComponentInfo_Input = New XElement(myName_AudioComponentInfo_Input)

        ' Input gets its own new AudioParamsList with two wrappers, _0 for Gain Amount and _1 for
        ' Phase Invert.
        centry_AudioParamsList = New XElement(myName_AudioParamsList)
        centry_AudioParamsList_0 = New XElement(myName_AudioParamsList_0)
        centry_AudioParamInfo = New XElement(myName_AudioParamInfo)
        centry_EnvelopeInfo = New XElement(myName_EnvelopeInfo)
        centry_EnvelopePointList = New XElement(myName_EnvelopePointList)
        centry_EnvelopePointList_0 = New XElement(myName_EnvelopePointList_0)
        centry_EnvelopePoint = New XElement(myName_EnvelopePoint)
        centry_dwAt = New XElement(myName_dwAt)
        centry_dwAt.Add("0")
        centry_EnvelopePoint.Add(centry_dwAt)
        centry_value = New XElement(myName_value)
        centry_value.Add("1.")
        centry_EnvelopePoint.Add(centry_value)
        centry_EnvelopePointList_0.Add(centry_EnvelopePoint)
        centry_EnvelopePointList.Add(centry_EnvelopePointList_0)
        centry_EnvelopeInfo.Add(centry_EnvelopePointList)
        centry_LineColor = New XElement(myName_LineColor)
        ' Input's parameters use the same LineColor as the Fader's.
        centry_LineColor.Add("13421568")
        centry_EnvelopeInfo.Add(centry_LineColor)
        centry_bSplined = New XElement(myName_bSplined)
        centry_bSplined.Add("0")
        centry_EnvelopeInfo.Add(centry_bSplined)
        centry_dwAt = New XElement(myName_dwAt)
        centry_dwAt.Add("0")
        centry_EnvelopeInfo.Add(centry_dwAt)
        centry_dwFlags = New XElement(myName_dwFlags)
        centry_dwFlags.Add("0")
        centry_EnvelopeInfo.Add(centry_dwFlags)
        centry_dwSize = New XElement(myName_dwSize)
        centry_dwSize.Add("0")
        centry_EnvelopeInfo.Add(centry_dwSize)
        centry_szName = New XElement(myName_szName)
        ' Gain Amount starts at 1. and is written as automatable.
        centry_szName.Add("Gain Amount")
        centry_EnvelopeInfo.Add(centry_szName)
        centry_uiType = New XElement(myName_uiType)
        centry_uiType.Add("0")
        centry_EnvelopeInfo.Add(centry_uiType)

        centry_AudioParamInfo.Add(centry_EnvelopeInfo)
        centry_bIsAutomatable = New XElement(myName_bIsAutomatable)
        centry_bIsAutomatable.Add("1")
        centry_AudioParamInfo.Add(centry_bIsAutomatable)
        centry_bSafeDuringWrite = New XElement(myName_bSafeDuringWrite)
        centry_bSafeDuringWrite.Add("0")
        centry_AudioParamInfo.Add(centry_bSafeDuringWrite)
        centry_parameterValueForRendering = New XElement(myName_parameterValueForRendering)
        centry_parameterValueForRendering.Add("1.")
        centry_AudioParamInfo.Add(centry_parameterValueForRendering)

        centry_AudioParamsList_0.Add(centry_AudioParamInfo)
        centry_AudioParamsList.Add(centry_AudioParamsList_0)

        ' This assignment creates Input's own _1 wrapper. The EQ's _1 wrapper stays attached where
        ' it was added.
        centry_AudioParamsList_1 = New XElement(myName_AudioParamsList_1)

        centry_AudioParamInfo = New XElement(myName_AudioParamInfo)
        centry_EnvelopeInfo = New XElement(myName_EnvelopeInfo)
        centry_EnvelopePointList = New XElement(myName_EnvelopePointList)
        centry_EnvelopePointList_0 = New XElement(myName_EnvelopePointList_0)
        centry_EnvelopePoint = New XElement(myName_EnvelopePoint)
        centry_dwAt = New XElement(myName_dwAt)
        centry_dwAt.Add("0")
        centry_EnvelopePoint.Add(centry_dwAt)
        centry_value = New XElement(myName_value)
        centry_value.Add("0.")
        centry_EnvelopePoint.Add(centry_value)
        centry_EnvelopePointList_0.Add(centry_EnvelopePoint)
        centry_EnvelopePointList.Add(centry_EnvelopePointList_0)
        centry_EnvelopeInfo.Add(centry_EnvelopePointList)
        centry_LineColor = New XElement(myName_LineColor)
        centry_LineColor.Add("13421568")
        centry_EnvelopeInfo.Add(centry_LineColor)
        centry_bSplined = New XElement(myName_bSplined)
        centry_bSplined.Add("0")
        centry_EnvelopeInfo.Add(centry_bSplined)
        centry_dwAt = New XElement(myName_dwAt)
        centry_dwAt.Add("0")
        centry_EnvelopeInfo.Add(centry_dwAt)
        centry_dwFlags = New XElement(myName_dwFlags)
        centry_dwFlags.Add("0")
        centry_EnvelopeInfo.Add(centry_dwFlags)
        centry_dwSize = New XElement(myName_dwSize)
        centry_dwSize.Add("0")
        centry_EnvelopeInfo.Add(centry_dwSize)
        centry_szName = New XElement(myName_szName)
        centry_szName.Add("Phase Invert")
        centry_EnvelopeInfo.Add(centry_szName)
        centry_uiType = New XElement(myName_uiType)
        centry_uiType.Add("0")
        centry_EnvelopeInfo.Add(centry_uiType)

        centry_AudioParamInfo.Add(centry_EnvelopeInfo)
        centry_bIsAutomatable = New XElement(myName_bIsAutomatable)
        ' Phase Invert is written with bIsAutomatable 0, unlike Gain Amount above it.
        centry_bIsAutomatable.Add("0")
        centry_AudioParamInfo.Add(centry_bIsAutomatable)
        centry_bSafeDuringWrite = New XElement(myName_bSafeDuringWrite)
        centry_bSafeDuringWrite.Add("0")
        centry_AudioParamInfo.Add(centry_bSafeDuringWrite)
        centry_parameterValueForRendering = New XElement(myName_parameterValueForRendering)
        centry_parameterValueForRendering.Add("0.")
        centry_AudioParamInfo.Add(centry_parameterValueForRendering)

        centry_AudioParamsList_1.Add(centry_AudioParamInfo)
        centry_AudioParamsList.Add(centry_AudioParamsList_1)

        centry_AudioComponentInfo_Input.Add(centry_AudioParamsList)
        centry_componentType = New XElement(myName_componentType)
        ' Input's componentType is 0.
        centry_componentType.Add("0")
        centry_AudioComponentInfo_Input.Add(centry_componentType)
        centry_initialDelay = New XElement(myName_initialDelay)
        centry_initialDelay.Add("0")
        centry_AudioComponentInfo_Input.Add(centry_initialDelay)
        centry_isBypass = New XElement(myName_isBypass)
        centry_isBypass.Add("0")
        centry_AudioComponentInfo_Input.Add(centry_isBypass)
        centry_isSerial = New XElement(myName_isSerial)
        centry_isSerial.Add("1")
        centry_AudioComponentInfo_Input.Add(centry_isSerial)

        ' Input becomes the third child of AudioTrackInfo.
        centry_AudioTrackInfo.Add(centry_AudioComponentInfo_Input)

        ' Mute has two parameters: [NOUI]Muting, which is not automatable, and On/Off, which is.
        ' Both start at 0. The [NOUI] prefix is part of the name string and is written as given.
        centry_AudioComponentInfo_Mute = New XElement(myName_AudioComponentInfo_Mute)

        ' Mute's AudioParamsList is another new element. It gets wrappers _0 and _1.
        centry_AudioParamsList = New XElement(myName_AudioParamsList)
        centry_AudioParamsList_0 = New XElement(myName_AudioParamsList_0)
        centry_AudioParamInfo = New XElement(myName_AudioParamInfo)
        centry_EnvelopeInfo = New XElement(myName_EnvelopeInfo)
        centry_EnvelopePointList = New XElement(myName_EnvelopePointList)
        centry_EnvelopePointList_0 = New XElement(myName_EnvelopePointList_0)
        centry_EnvelopePoint = New XElement(myName_EnvelopePoint)
        centry_dwAt = New XElement(myName_dwAt)
        centry_dwAt.Add("0")
        centry_EnvelopePoint.Add(centry_dwAt)
        centry_value = New XElement(myName_value)
        centry_value.Add("0.")
        centry_EnvelopePoint.Add(centry_value)
        centry_EnvelopePointList_0.Add(centry_EnvelopePoint)
        centry_EnvelopePointList.Add(centry_EnvelopePointList_0)
        centry_EnvelopeInfo.Add(centry_EnvelopePointList)
        centry_LineColor = New XElement(myName_LineColor)
        ' Both Mute parameters use this LineColor, which differs from the EQ value and from the
        ' value shared by Fader and Input.
        centry_LineColor.Add("1645029")
        centry_EnvelopeInfo.Add(centry_LineColor)
        centry_bSplined = New XElement(myName_bSplined)
        centry_bSplined.Add("0")
        centry_EnvelopeInfo.Add(centry_bSplined)
        centry_dwAt = New XElement(myName_dwAt)
        centry_dwAt.Add("0")
        centry_EnvelopeInfo.Add(centry_dwAt)
        centry_dwFlags = New XElement(myName_dwFlags)
        centry_dwFlags.Add("0")
        centry_EnvelopeInfo.Add(centry_dwFlags)
        centry_dwSize = New XElement(myName_dwSize)
        centry_dwSize.Add("0")
        centry_EnvelopeInfo.Add(centry_dwSize)
        centry_szName = New XElement(myName_szName)
        centry_szName.Add("[NOUI]Muting")
        centry_EnvelopeInfo.Add(centry_szName)
        centry_uiType = New XElement(myName_uiType)
        centry_uiType.Add("0")
        centry_EnvelopeInfo.Add(centry_uiType)

        centry_AudioParamInfo.Add(centry_EnvelopeInfo)
        centry_bIsAutomatable = New XElement(myName_bIsAutomatable)
        ' [NOUI]Muting is written with bIsAutomatable 0.
        centry_bIsAutomatable.Add("0")
        centry_AudioParamInfo.Add(centry_bIsAutomatable)
        centry_bSafeDuringWrite = New XElement(myName_bSafeDuringWrite)
        centry_bSafeDuringWrite.Add("0")
        centry_AudioParamInfo.Add(centry_bSafeDuringWrite)
        centry_parameterValueForRendering = New XElement(myName_parameterValueForRendering)
        centry_parameterValueForRendering.Add("0.")
        centry_AudioParamInfo.Add(centry_parameterValueForRendering)

        centry_AudioParamsList_0.Add(centry_AudioParamInfo)
        centry_AudioParamsList.Add(centry_AudioParamsList_0)

        ' This AudioParamsList_1 is a new element for Mute. The one with the same name under Input
        ' is already attached there and is left untouched.
        centry_AudioParamsList_1 = New XElement(myName_AudioParamsList_1)

        centry_AudioParamInfo = New XElement(myName_AudioParamInfo)
        centry_EnvelopeInfo = New XElement(myName_EnvelopeInfo)
        centry_EnvelopePointList = New XElement(myName_EnvelopePointList)
        centry_EnvelopePointList_0 = New XElement(myName_EnvelopePointList_0)
        centry_EnvelopePoint = New XElement(myName_EnvelopePoint)
        centry_dwAt = New XElement(myName_dwAt)
        centry_dwAt.Add("0")
        centry_EnvelopePoint.Add(centry_dwAt)
        centry_value = New XElement(myName_value)
        centry_value.Add("0.")
        centry_EnvelopePoint.Add(centry_value)
        centry_EnvelopePointList_0.Add(centry_EnvelopePoint)
        centry_EnvelopePointList.Add(centry_EnvelopePointList_0)
        centry_EnvelopeInfo.Add(centry_EnvelopePointList)
        centry_LineColor = New XElement(myName_LineColor)
        centry_LineColor.Add("1645029")
        centry_EnvelopeInfo.Add(centry_LineColor)
        centry_bSplined = New XElement(myName_bSplined)
        centry_bSplined.Add("0")
        centry_EnvelopeInfo.Add(centry_bSplined)
        centry_dwAt = New XElement(myName_dwAt)
        centry_dwAt.Add("0")
        centry_EnvelopeInfo.Add(centry_dwAt)
        centry_dwFlags = New XElement(myName_dwFlags)
        centry_dwFlags.Add("0")
        centry_EnvelopeInfo.Add(centry_dwFlags)
        centry_dwSize = New XElement(myName_dwSize)
        centry_dwSize.Add("0")
        centry_EnvelopeInfo.Add(centry_dwSize)
        centry_szName = New XElement(myName_szName)
        centry_szName.Add("On/Off")
        centry_EnvelopeInfo.Add(centry_szName)
        centry_uiType = New XElement(myName_uiType)
        centry_uiType.Add("0")
        centry_EnvelopeInfo.Add(centry_uiType)

        centry_AudioParamInfo.Add(centry_EnvelopeInfo)
        centry_bIsAutomatable = New XElement(myName_bIsAutomatable)
        ' On/Off is written as automatable, unlike [NOUI]Muting at index 0.
        centry_bIsAutomatable.Add("1")
        centry_AudioParamInfo.Add(centry_bIsAutomatable)
        centry_bSafeDuringWrite = New XElement(myName_bSafeDuringWrite)
        centry_bSafeDuringWrite.Add("0")
        centry_AudioParamInfo.Add(centry_bSafeDuringWrite)
        centry_parameterValueForRendering = New XElement(myName_parameterValueForRendering)
        centry_parameterValueForRendering.Add("0.")
        centry_AudioParamInfo.Add(centry_parameterValueForRendering)

        centry_AudioParamsList_1.Add(centry_AudioParamInfo)
        centry_AudioParamsList.Add(centry_AudioParamsList_1)

        centry_AudioComponentInfo_Mute.Add(centry_AudioParamsList)
        centry_componentType = New XElement(myName_componentType)
        ' Mute's componentType is 6.
        centry_componentType.Add("6")
        centry_AudioComponentInfo_Mute.Add(centry_componentType)
        centry_initialDelay = New XElement(myName_initialDelay)
        centry_initialDelay.Add("0")
        centry_AudioComponentInfo_Mute.Add(centry_initialDelay)
        centry_isBypass = New XElement(myName_isBypass)
        centry_isBypass.Add("0")
        centry_AudioComponentInfo_Mute.Add(centry_isBypass)
        centry_isSerial = New XElement(myName_isSerial)
        centry_isSerial.Add("1")
        centry_AudioComponentInfo_Mute.Add(centry_isSerial)

        ' Mute is the fourth and last component element. The three helper nodes added next come
        ' after it.
        centry_AudioTrackInfo.Add(centry_AudioComponentInfo_Mute)

        ' These three helper nodes go between the Mute component and AutomationLaneInfo. Moving
        ' any of these calls changes the order of AudioTrackInfo's children.
        centry_AudioTrackInfo.Add(GetNode_AudioEffectComponentGroupInfo())

        ' This is the second of the three helper nodes. Its place among AudioTrackInfo's children
        ' comes only from the order of these calls.
        centry_AudioTrackInfo.Add(GetNode_AudioEffectComponentInfo())

        ' This is the last of the three helper nodes. AutomationLaneInfo is added right after it.
        centry_AudioTrackInfo.Add(GetNode_AudioOutputComponentInfo())

        ' One automation lane is written. Its audioComponentType 1 and parameterIndex 0 match the
        ' Fader's componentType and the list index of its only parameter, Fader Volume.
        centry_AutomationLaneInfo = New XElement(myName_AutomationLaneInfo)

        ' Only wrapper _0 is created here, so AutomationLaneInfo holds a single lane.
        centry_AutomationLaneInfo_0 = New XElement(myName_AutomationLaneInfo_0)
        centry_TrackAutomationLaneInfo = New XElement(myName_TrackAutomationLaneInfo)
        ' The lane's fields are added in ordinal order: audioComponentType, componentName,
        ' guidString, laneUIHeight, parameterIndex.
        centry_audioComponentType = New XElement(myName_audioComponentType)
        centry_audioComponentType.Add("1")
        centry_TrackAutomationLaneInfo.Add(centry_audioComponentType)
        centry_componentName = New XElement(myName_componentName)
        ' componentName is Volume, not the parameter's szName, Fader Volume.
        centry_componentName.Add("Volume")
        centry_TrackAutomationLaneInfo.Add(centry_componentName)
        centry_guidString = New XElement(myName_guidString)
        ' guidString holds the literal text "no guid", not an empty value.
        centry_guidString.Add("no guid")
        centry_TrackAutomationLaneInfo.Add(centry_guidString)
        centry_laneUIHeight = New XElement(myName_laneUIHeight)
        ' laneUIHeight is fixed at 68 and does not follow dwTrackHeight.
        centry_laneUIHeight.Add("68")
        centry_TrackAutomationLaneInfo.Add(centry_laneUIHeight)
        centry_parameterIndex = New XElement(myName_parameterIndex)
        ' parameterIndex 0 refers to the wrapper index of the parameter inside the component named
        ' by audioComponentType. If Fader Volume moved away from index 0, this value would no
        ' longer point at it.
        centry_parameterIndex.Add("0")
        centry_TrackAutomationLaneInfo.Add(centry_parameterIndex)

        centry_AutomationLaneInfo_0.Add(centry_TrackAutomationLaneInfo)
        centry_AutomationLaneInfo.Add(centry_AutomationLaneInfo_0)

        ' AutomationLaneInfo comes after the three helper nodes and before the node returned by
        ' GetNode_CommonTrackInfo.
        centry_AudioTrackInfo.Add(centry_AutomationLaneInfo)

        ' This is the only place dwFlags, dwTrackHeight, id and szTitle are used. They are passed
        ' on exactly as received, and the returned node sits after AutomationLaneInfo and before
        ' EffectComponents.
        centry_AudioTrackInfo.Add(GetNode_CommonTrackInfo(dwFlags, dwTrackHeight, id, szTitle))

        ' EffectComponents comes after the CommonTrackInfo node and before EffectSlots and
        ' SendComponents. In ordinal order, EffectComponents sorts before EffectSlots because C
        ' sorts before S, and both sort before SendComponents.
        centry_EffectComponents = New XElement(myName_EffectComponents)
        ' Adding an empty string gives the element empty content rather than none. It therefore
        ' serializes as an open and close tag pair instead of a self-closing tag.
        centry_EffectComponents.Add("")
        centry_AudioTrackInfo.Add(centry_EffectComponents)
        ' There are sixteen effect slots, EffectSlots_0 to EffectSlots_15. Each holds one
        ' EffectSlot with isEffectInSlot 0, so every slot is written empty. Like the EQ
        ' parameters, they are added in string order: 0, 1, 10 to 15, then 2 to 9.
        centry_EffectSlots = New XElement(myName_EffectSlots)

        ' Slot 0 is the first of sixteen identical blocks. Each block creates its own wrapper,
        ' EffectSlot and isEffectInSlot elements.
        centry_EffectSlots_0 = New XElement(myName_EffectSlots_0)
        centry_EffectSlot = New XElement(myName_EffectSlot)
        centry_isEffectInSlot = New XElement(myName_isEffectInSlot)
        ' isEffectInSlot 0 is the only content of every EffectSlot written here.
        centry_isEffectInSlot.Add("0")
        centry_EffectSlot.Add(centry_isEffectInSlot)
        centry_EffectSlots_0.Add(centry_EffectSlot)
        centry_EffectSlots.Add(centry_EffectSlots_0)

        ' Slot 1 is second. Slots 10 to 15 come next, before slot 2.
        centry_EffectSlots_1 = New XElement(myName_EffectSlots_1)
        centry_EffectSlot = New XElement(myName_EffectSlot)
        centry_isEffectInSlot = New XElement(myName_isEffectInSlot)
        centry_isEffectInSlot.Add("0")
        centry_EffectSlot.Add(centry_isEffectInSlot)
        centry_EffectSlots_1.Add(centry_EffectSlot)
        centry_EffectSlots.Add(centry_EffectSlots_1)

        ' Slot 10 follows slot 1 because the names are compared as text.
        centry_EffectSlots_10 = New XElement(myName_EffectSlots_10)
        centry_EffectSlot = New XElement(myName_EffectSlot)
        centry_isEffectInSlot = New XElement(myName_isEffectInSlot)
        centry_isEffectInSlot.Add("0")
        centry_EffectSlot.Add(centry_isEffectInSlot)
        centry_EffectSlots_10.Add(centry_EffectSlot)
        centry_EffectSlots.Add(centry_EffectSlots_10)

        centry_EffectSlots_11 = New XElement(myName_EffectSlots_11)
        centry_EffectSlot = New XElement(myName_EffectSlot)
        centry_isEffectInSlot = New XElement(myName_isEffectInSlot)
        centry_isEffectInSlot.Add("0")
        centry_EffectSlot.Add(centry_isEffectInSlot)
        centry_EffectSlots_11.Add(centry_EffectSlot)
        centry_EffectSlots.Add(centry_EffectSlots_11)

        centry_EffectSlots_12 = New XElement(myName_EffectSlots_12)
        centry_EffectSlot = New XElement(myName_EffectSlot)
        centry_isEffectInSlot = New XElement(myName_isEffectInSlot)
        centry_isEffectInSlot.Add("0")
        centry_EffectSlot.Add(centry_isEffectInSlot)
        centry_EffectSlots_12.Add(centry_EffectSlot)
        centry_EffectSlots.Add(centry_EffectSlots_12)

        centry_EffectSlots_13 = New XElement(myName_EffectSlots_13)
        centry_EffectSlot = New XElement(myName_EffectSlot)
        centry_isEffectInSlot = New XElement(myName_isEffectInSlot)
        centry_isEffectInSlot.Add("0")
        centry_EffectSlot.Add(centry_isEffectInSlot)
        centry_EffectSlots_13.Add(centry_EffectSlot)
        centry_EffectSlots.Add(centry_EffectSlots_13)

        centry_EffectSlots_14 = New XElement(myName_EffectSlots_14)
        centry_EffectSlot = New XElement(myName_EffectSlot)
        centry_isEffectInSlot = New XElement(myName_isEffectInSlot)
        centry_isEffectInSlot.Add("0")
        centry_EffectSlot.Add(centry_isEffectInSlot)
        centry_EffectSlots_14.Add(centry_EffectSlot)
        centry_EffectSlots.Add(centry_EffectSlots_14)

        ' Slot 15 is the last two-digit slot, and slot 2 follows it.
        centry_EffectSlots_15 = New XElement(myName_EffectSlots_15)
        centry_EffectSlot = New XElement(myName_EffectSlot)
        centry_isEffectInSlot = New XElement(myName_isEffectInSlot)
        centry_isEffectInSlot.Add("0")
        centry_EffectSlot.Add(centry_isEffectInSlot)
        centry_EffectSlots_15.Add(centry_EffectSlot)
        centry_EffectSlots.Add(centry_EffectSlots_15)

        ' Slot 2 starts the single-digit run, 2 to 9, which closes the list.
        centry_EffectSlots_2 = New XElement(myName_EffectSlots_2)
        centry_EffectSlot = New XElement(myName_EffectSlot)
        centry_isEffectInSlot = New XElement(myName_isEffectInSlot)
        centry_isEffectInSlot.Add("0")
        centry_EffectSlot.Add(centry_isEffectInSlot)
        centry_EffectSlots_2.Add(centry_EffectSlot)
        centry_EffectSlots.Add(centry_EffectSlots_2)

        centry_EffectSlots_3 = New XElement(myName_EffectSlots_3)
        centry_EffectSlot = New XElement(myName_EffectSlot)
        centry_isEffectInSlot = New XElement(myName_isEffectInSlot)
        centry_isEffectInSlot.Add("0")
        centry_EffectSlot.Add(centry_isEffectInSlot)
        centry_EffectSlots_3.Add(centry_EffectSlot)
        centry_EffectSlots.Add(centry_EffectSlots_3)

        centry_EffectSlots_4 = New XElement(myName_EffectSlots_4)
        centry_EffectSlot = New XElement(myName_EffectSlot)
        centry_isEffectInSlot = New XElement(myName_isEffectInSlot)
        centry_isEffectInSlot.Add("0")
        centry_EffectSlot.Add(centry_isEffectInSlot)
        centry_EffectSlots_4.Add(centry_EffectSlot)
        centry_EffectSlots.Add(centry_EffectSlots_4)

        centry_EffectSlots_5 = New XElement(myName_EffectSlots_5)
        centry_EffectSlot = New XElement(myName_EffectSlot)
        centry_isEffectInSlot = New XElement(myName_isEffectInSlot)
        centry_isEffectInSlot.Add("0")
        centry_EffectSlot.Add(centry_isEffectInSlot)
        centry_EffectSlots_5.Add(centry_EffectSlot)
        centry_EffectSlots.Add(centry_EffectSlots_5)

        centry_EffectSlots_6 = New XElement(myName_EffectSlots_6)
        centry_EffectSlot = New XElement(myName_EffectSlot)
        centry_isEffectInSlot = New XElement(myName_isEffectInSlot)
        centry_isEffectInSlot.Add("0")
        centry_EffectSlot.Add(centry_isEffectInSlot)
        centry_EffectSlots_6.Add(centry_EffectSlot)
        centry_EffectSlots.Add(centry_EffectSlots_6)

        centry_EffectSlots_7 = New XElement(myName_EffectSlots_7)
        centry_EffectSlot = New XElement(myName_EffectSlot)
        centry_isEffectInSlot = New XElement(myName_isEffectInSlot)
        centry_isEffectInSlot.Add("0")
        centry_EffectSlot.Add(centry_isEffectInSlot)
        centry_EffectSlots_7.Add(centry_EffectSlot)
        centry_EffectSlots.Add(centry_EffectSlots_7)

        centry_EffectSlots_8 = New XElement(myName_EffectSlots_8)
        centry_EffectSlot = New XElement(myName_EffectSlot)
        centry_isEffectInSlot = New XElement(myName_isEffectInSlot)
        centry_isEffectInSlot.Add("0")
        centry_EffectSlot.Add(centry_isEffectInSlot)
        centry_EffectSlots_8.Add(centry_EffectSlot)
        centry_EffectSlots.Add(centry_EffectSlots_8)

        ' Slot 9 is the sixteenth and last slot added.
        centry_EffectSlots_9 = New XElement(myName_EffectSlots_9)
        centry_EffectSlot = New XElement(myName_EffectSlot)
        centry_isEffectInSlot = New XElement(myName_isEffectInSlot)
        centry_isEffectInSlot.Add("0")
        centry_EffectSlot.Add(centry_isEffectInSlot)
        centry_EffectSlots_9.Add(centry_EffectSlot)
        centry_EffectSlots.Add(centry_EffectSlots_9)

        ' EffectSlots sits between EffectComponents and SendComponents among AudioTrackInfo's
        ' children.
        centry_AudioTrackInfo.Add(centry_EffectSlots)

        centry_SendComponents = New XElement(myName_SendComponents)
        ' SendComponents is placed here, in its sorted position among AudioTrackInfo's children,
        ' while it is still empty. The sixteen sends are appended to it at the end of the
        ' function, after the lower-case fields below have been added.
        centry_SendComponents.Add("")
        centry_AudioTrackInfo.Add(centry_SendComponents)

        ' These scalar fields, automationMode through trackType, have lower-case names, so they
        ' follow every upper-case element in the sorted order.
        centry_automationMode = New XElement(myName_automationMode)
        ' automationMode is written as 1. It is the first of the lower-case fields.
        centry_automationMode.Add("1")
        centry_AudioTrackInfo.Add(centry_automationMode)
        centry_busID = New XElement(myName_busID)
        ' busID is written as 0.
        centry_busID.Add("0")
        centry_AudioTrackInfo.Add(centry_busID)
        centry_inputDriver = New XElement(myName_inputDriver)
        ' Driver names, port numbers and port names are fixed strings. None of them is read from
        ' the machine running the export, so every track is written with this same input and
        ' output routing.
        centry_inputDriver.Add("Audition 3.0 Windows Sound")
        centry_AudioTrackInfo.Add(centry_inputDriver)
        centry_inputPort = New XElement(myName_inputPort)
        ' inputPort is the fixed text 5, unrelated to outputPort below.
        centry_inputPort.Add("5")
        centry_AudioTrackInfo.Add(centry_inputPort)
        centry_inputPortName = New XElement(myName_inputPortName)
        ' The port name is written exactly as given, including the ellipsis and the trailing " -
        ' 1".
        centry_inputPortName.Add("[01S] Line In (High Definition... - 1")
        centry_AudioTrackInfo.Add(centry_inputPortName)
        centry_isEffectsRackUI = New XElement(myName_isEffectsRackUI)
        centry_isEffectsRackUI.Add("0")
        centry_AudioTrackInfo.Add(centry_isEffectsRackUI)
        centry_isFreeze = New XElement(myName_isFreeze)
        centry_isFreeze.Add("0")
        centry_AudioTrackInfo.Add(centry_isFreeze)
        centry_isPreEffect = New XElement(myName_isPreEffect)
        ' isPreEffect is the only is-field written as 1. isEffectsRackUI, isFreeze, isPreMeter,
        ' isShowingAutomationLanes and isTrackEQUI are all 0.
        centry_isPreEffect.Add("1")
        centry_AudioTrackInfo.Add(centry_isPreEffect)
        centry_isPreMeter = New XElement(myName_isPreMeter)
        centry_isPreMeter.Add("0")
        centry_AudioTrackInfo.Add(centry_isPreMeter)
        centry_isShowingAutomationLanes = New XElement(myName_isShowingAutomationLanes)
        centry_isShowingAutomationLanes.Add("0")
        centry_AudioTrackInfo.Add(centry_isShowingAutomationLanes)
        centry_isTrackEQUI = New XElement(myName_isTrackEQUI)
        centry_isTrackEQUI.Add("0")
        centry_AudioTrackInfo.Add(centry_isTrackEQUI)
        centry_outputDriver = New XElement(myName_outputDriver)
        ' outputDriver uses the same fixed driver text as inputDriver.
        centry_outputDriver.Add("Audition 3.0 Windows Sound")
        centry_AudioTrackInfo.Add(centry_outputDriver)
        centry_outputPort = New XElement(myName_outputPort)
        ' outputPort is the fixed text 20000.
        centry_outputPort.Add("20000")
        centry_AudioTrackInfo.Add(centry_outputPort)
        centry_outputPortName = New XElement(myName_outputPortName)
        ' The output port name is shortened text with the ellipsis in a different place from the
        ' input port name. It is written exactly as given.
        centry_outputPortName.Add("[01S] Speakers (High Definitio... - 1")
        centry_AudioTrackInfo.Add(centry_outputPortName)
        centry_trackHeight = New XElement(myName_trackHeight)
        ' trackHeight is fixed at 118 here. The dwTrackHeight argument reaches the output only
        ' through GetNode_CommonTrackInfo.
        centry_trackHeight.Add("118")
        ' trackHeight is the second-to-last field. trackType comes after it because H sorts before
        ' T.
        centry_AudioTrackInfo.Add(centry_trackHeight)
        ' This uses the same trackType name as the element on AudioTrack, but it is a separate
        ' child of AudioTrackInfo with its own value.
        centry_trackType = New XElement(myName_TrackType)
        ' This inner trackType is always 0. It does not depend on the TrackType argument, which is
        ' written only on AudioTrack itself.
        centry_trackType.Add("0")
        ' trackType is the last child added to AudioTrackInfo. The send loop that follows changes
        ' only the contents of SendComponents, not the order of AudioTrackInfo's children.
        centry_AudioTrackInfo.Add(centry_trackType)

        ' These are the sixteen send indices 0 to 15, in the same string order as the effect
        ' slots: 0, 1, 10 to 15, then 2 to 9. Each index appears exactly once. Dropping or
        ' repeating one changes which sends are written.
        Dim myIndex() As Integer = {0, 1, 10, 11, 12, 13, 14, 15, 2, 3, 4, 5, 6, 7, 8, 9}
        ' temp and i are used only by the send loop. The lookup that fills temp returns the same
        ' element held in centry_SendComponents, so the sends end up inside the element already
        ' placed in its sorted position.
        Dim temp As XElement, i As Integer
        ' This finds the SendComponents element added above, the only one in AudioTrackInfo, so
        ' temp refers to centry_SendComponents. If that element were not added before this point,
        ' ElementAtOrDefault would return Nothing and the first temp.Add would throw a
        ' NullReferenceException.
        temp = centry_AudioTrackInfo.Elements(myName_SendComponents).ElementAtOrDefault(0)

        ' GetLowerBound and GetUpperBound give 0 and 15, so every entry of myIndex is used once,
        ' in array order.
        For i = myIndex.GetLowerBound(0) To myIndex.GetUpperBound(0)
            ' Sends are appended in the order of myIndex, so the array order is the order the
            ' sends appear in the file.
            temp.Add(GetNode_SendComponents(myIndex(i)))

        Next

        ' FirstNode is trackOrderIndex, the first child added at the top. Inserting before it
        ' makes AudioTrackInfo the first child of AudioTrack, ahead of trackOrderIndex and
        ' trackType, which matches the ordinal name order used everywhere else. Calling Add here
        ' instead would put AudioTrackInfo last.
        GetNode_AudioTrack.FirstNode.AddBeforeSelf(centry_AudioTrackInfo)
    End Function

End Class
