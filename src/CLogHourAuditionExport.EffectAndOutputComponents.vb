' Builds two fixed LINQ to XML fragments that describe audio components. One is a flat effect
' record whose fields are all empty or zero. The other is a nested output record holding four
' parameter entries, followed by scalar settings. Neither function takes arguments or touches
' shared state, so each call returns a fresh, independent XElement tree that a caller can attach
' anywhere. All values are literal strings, so the serialized text is exactly what appears here.
' Within every parent, siblings are added in ordinal, case-sensitive name order (uppercase names
' first), and the output keeps the order of the Add calls.
Option Strict On
Option Explicit On

Imports System.Xml.Linq

Partial Public Class CLogHourAuditionExport

#Region "Audio Effect Component Info"
    ''' <summary>
    ''' Returns a new AudioEffectComponentInfo element with eighteen direct children and no deeper
    ''' nesting: four hold empty text (AudioParamsList, effectParamsString, groupName, name) and the
    ''' other fourteen hold the text 0.
    ''' </summary>
    Private Function GetNode_AudioEffectComponentInfoMaster() As XElement
        Dim xe As XElement
        Dim xeChild As XElement
        Dim xnNS As XNamespace
        Dim xnEle As XName
        Dim xnAudioParamsList As XName
        Dim xnComponentType As XName
        Dim xnEffectParamsString As XName
        Dim xnGroupName As XName
        Dim xnGuid1 As XName
        Dim xnGuid10 As XName
        Dim xnGuid11 As XName
        Dim xnGuid2 As XName
        Dim xnGuid3 As XName
        Dim xnGuid4 As XName
        Dim xnGuid5 As XName
        Dim xnGuid6 As XName
        Dim xnGuid7 As XName
        Dim xnGuid8 As XName
        Dim xnGuid9 As XName
        Dim xnInitialDelay As XName
        Dim xnIsBypass As XName
        Dim xnName As XName

        ' Converting the empty string gives the no-namespace XNamespace, so every name built from
        ' it is unqualified and serializes without a prefix or xmlns declaration.
        xnNS = ""

        'Create Base Node
        xnEle = xnNS.GetName("AudioEffectComponentInfo")

        'Create the children XNames
        xnAudioParamsList = xnNS.GetName("AudioParamsList")
        xnComponentType = xnNS.GetName("componentType")
        xnEffectParamsString = xnNS.GetName("effectParamsString")
        xnGroupName = xnNS.GetName("groupName")
        ' The guid names run 1, 10, 11, 2 through 9 because that is their string-sorted order; the
        ' Add blocks below follow the same sequence, and reordering them would reorder the
        ' serialized children.
        xnGuid1 = xnNS.GetName("guid_1")
        xnGuid10 = xnNS.GetName("guid_10")
        xnGuid11 = xnNS.GetName("guid_11")
        xnGuid2 = xnNS.GetName("guid_2")
        xnGuid3 = xnNS.GetName("guid_3")
        xnGuid4 = xnNS.GetName("guid_4")
        xnGuid5 = xnNS.GetName("guid_5")
        xnGuid6 = xnNS.GetName("guid_6")
        xnGuid7 = xnNS.GetName("guid_7")
        xnGuid8 = xnNS.GetName("guid_8")
        xnGuid9 = xnNS.GetName("guid_9")
        xnInitialDelay = xnNS.GetName("initialDelay")
        xnIsBypass = xnNS.GetName("isBypass")
        xnName = xnNS.GetName("name")

        'Create Base Node
        xe = New XElement(xnEle)

        'AudioParamsList
        xeChild = New XElement(xnAudioParamsList)
        ' Adding an empty string gives the element text content, so it serializes as an open and
        ' close tag pair rather than a self-closing tag; dropping this Add would change the output
        ' form.
        xeChild.Add("")
        xe.Add(xeChild)

        'componentType
        xeChild = New XElement(xnComponentType)
        ' Numeric-looking values are string literals, so no number formatting or culture setting
        ' can alter the text.
        xeChild.Add("0")
        xe.Add(xeChild)

        'effectParamsString
        xeChild = New XElement(xnEffectParamsString)
        xeChild.Add("")
        xe.Add(xeChild)

        'groupName
        xeChild = New XElement(xnGroupName)
        xeChild.Add("")
        xe.Add(xeChild)

        'guid_1
        xeChild = New XElement(xnGuid1)
        xeChild.Add("0")
        xe.Add(xeChild)

        'guid_10
        xeChild = New XElement(xnGuid10)
        xeChild.Add("0")
        xe.Add(xeChild)

        'guid_11
        xeChild = New XElement(xnGuid11)
        xeChild.Add("0")
        xe.Add(xeChild)

        'guid_2
        xeChild = New XElement(xnGuid2)
        xeChild.Add("0")
        xe.Add(xeChild)

        'guid_3
        xeChild = New XElement(xnGuid3)
        xeChild.Add("0")
        xe.Add(xeChild)

        'guid_4
        xeChild = New XElement(xnGuid4)
        xeChild.Add("0")
        xe.Add(xeChild)

        'guid_5
        xeChild = New XElement(xnGuid5)
        xeChild.Add("0")
        xe.Add(xeChild)

        'guid_6
        xeChild = New XElement(xnGuid6)
        xeChild.Add("0")
        xe.Add(xeChild)

        'guid_7
        xeChild = New XElement(xnGuid7)
        xeChild.Add("0")
        xe.Add(xeChild)

        'guid_8
        xeChild = New XElement(xnGuid8)
        xeChild.Add("0")
        xe.Add(xeChild)

        'guid_9
        xeChild = New XElement(xnGuid9)
        xeChild.Add("0")
        xe.Add(xeChild)

        'initialDelay
        xeChild = New XElement(xnInitialDelay)
        xeChild.Add("0")
        xe.Add(xeChild)

        'isBypass
        xeChild = New XElement(xnIsBypass)
        xeChild.Add("0")
        xe.Add(xeChild)

        'name
        xeChild = New XElement(xnName)
        xeChild.Add("")
        xe.Add(xeChild)

        ' Nothing outside this call holds a reference to the tree, so the caller owns it outright.
        Return xe
    End Function
#End Region

#Region "Audio Output Component Info"
    ''' <summary>
    ''' Returns a new AudioOutputComponentInfo element: one AudioParamsList holding four numbered
    ''' parameter entries, then seven scalar settings added directly to the root. Each entry nests
    ''' AudioParamsList_N, AudioParamInfo, EnvelopeInfo, EnvelopePointList, EnvelopePointList_0 and
    ''' EnvelopePoint, so its single envelope point sits six levels below AudioParamsList.
    ''' </summary>
    Private Function GetNode_AudioOutputComponentInfo() As XElement
        Dim xe As XElement
        ' Each xeSub variable stands for one nesting depth. xeSub2 through xeSub7 are reassigned
        ' for every parameter entry, while xeSub1 remains the one shared AudioParamsList.
        Dim xeSub1 As XElement
        Dim xeSub2 As XElement
        Dim xeSub3 As XElement
        Dim xeSub4 As XElement
        Dim xeSub5 As XElement
        Dim xeSub6 As XElement
        Dim xeSub7 As XElement
        Dim xeChild As XElement
        Dim xnNS As XNamespace
        Dim xnEle As XName
        Dim xnAudioParamInfo As XName
        Dim xnEnvelopeInfo As XName
        Dim xnEnvelopePointList As XName
        Dim xnEnvelopePointList_0 As XName
        Dim xnEnvelopePoint As XName
        Dim xnDwAt As XName
        Dim xnValue As XName
        Dim xnLineColor As XName
        Dim xnBSplined As XName
        Dim xnDwFlags As XName
        Dim xnDwSize As XName
        Dim xnSzName As XName
        Dim xnUiType As XName
        Dim xnBIsAutomatable As XName
        Dim xnBSafeDuringWrite As XName
        Dim xnParameterValueForRendering As XName
        Dim xnAudioParamsList As XName
        Dim xnAudioParamsList_0 As XName
        Dim xnAudioParamsList_1 As XName
        Dim xnAudioParamsList_2 As XName
        Dim xnAudioParamsList_3 As XName
        Dim xnBusID As XName
        Dim xnComponentType As XName
        Dim xnInitialDelay As XName
        Dim xnIsBypass As XName
        Dim xnIsSumDown As XName
        Dim xnOutputChannels As XName
        Dim xnPannerMode As XName

        xnNS = ""

        'Create Base Node
        xnEle = xnNS.GetName("AudioOutputComponentInfo")

        'Create the children XNames
        xnAudioParamsList = xnNS.GetName("AudioParamsList")
        ' The numbered list names are distinct XNames, not indexes, so each entry gets its own
        ' element name from AudioParamsList_0 to AudioParamsList_3.
        xnAudioParamsList_0 = xnNS.GetName("AudioParamsList_0")
        xnAudioParamInfo = xnNS.GetName("AudioParamInfo")
        xnEnvelopeInfo = xnNS.GetName("EnvelopeInfo")
        xnEnvelopePointList = xnNS.GetName("EnvelopePointList")
        xnEnvelopePointList_0 = xnNS.GetName("EnvelopePointList_0")
        xnEnvelopePoint = xnNS.GetName("EnvelopePoint")
        ' One dwAt name is used under two parents: both EnvelopePoint and EnvelopeInfo receive a
        ' dwAt child.
        xnDwAt = xnNS.GetName("dwAt")
        xnValue = xnNS.GetName("value")
        xnLineColor = xnNS.GetName("LineColor")
        xnBSplined = xnNS.GetName("bSplined")
        xnDwFlags = xnNS.GetName("dwFlags")
        xnDwSize = xnNS.GetName("dwSize")
        xnSzName = xnNS.GetName("szName")
        xnUiType = xnNS.GetName("uiType")
        xnBIsAutomatable = xnNS.GetName("bIsAutomatable")
        xnBSafeDuringWrite = xnNS.GetName("bSafeDuringWrite")
        xnParameterValueForRendering = xnNS.GetName("parameterValueForRendering")
        xnAudioParamsList_1 = xnNS.GetName("AudioParamsList_1")
        xnAudioParamsList_2 = xnNS.GetName("AudioParamsList_2")
        xnAudioParamsList_3 = xnNS.GetName("AudioParamsList_3")
        xnBusID = xnNS.GetName("busID")
        xnComponentType = xnNS.GetName("componentType")
        xnInitialDelay = xnNS.GetName("initialDelay")
        xnIsBypass = xnNS.GetName("isBypass")
        xnIsSumDown = xnNS.GetName("isSumDown")
        xnOutputChannels = xnNS.GetName("outputChannels")
        xnPannerMode = xnNS.GetName("pannerMode")

        'Create Base Node
        xe = New XElement(xnEle)

        'AudioParamsList
        xeSub1 = New XElement(xnAudioParamsList)
        'AudioParamsList_0
        xeSub2 = New XElement(xnAudioParamsList_0)
        'AudioParamInfo
        xeSub3 = New XElement(xnAudioParamInfo)
        'EnvelopeInfo
        xeSub4 = New XElement(xnEnvelopeInfo)
        'EnvelopePointList
        xeSub5 = New XElement(xnEnvelopePointList)
        'EnvelopePointList_0
        xeSub6 = New XElement(xnEnvelopePointList_0)
        'EnvelopePoint
        xeSub7 = New XElement(xnEnvelopePoint)
        'dwAt
        xeChild = New XElement(xnDwAt)
        ' Each entry is built bottom-up. The envelope point's fields come first, then each wrapper
        ' is added into the next one out. As a result, EnvelopePointList is already EnvelopeInfo's
        ' first child when LineColor and the other scalars follow.
        xeChild.Add("0")
        xeSub7.Add(xeChild)
        'value
        xeChild = New XElement(xnValue)
        ' The trailing-dot form 0. is written verbatim as text; it is never parsed as a double.
        xeChild.Add("0.")
        xeSub7.Add(xeChild)
        'Add lowest children
        xeSub6.Add(xeSub7)
        xeSub5.Add(xeSub6)
        xeSub4.Add(xeSub5)
        'LineColor
        xeChild = New XElement(xnLineColor)
        ' LineColor carries this same literal in all four entries.
        xeChild.Add("5998254")
        xeSub4.Add(xeChild)
        'bSplined
        xeChild = New XElement(xnBSplined)
        xeChild.Add("0")
        xeSub4.Add(xeChild)
        'dwAt
        xeChild = New XElement(xnDwAt)
        ' This dwAt belongs to EnvelopeInfo itself and is separate from the one already placed
        ' inside EnvelopePoint.
        xeChild.Add("0")
        xeSub4.Add(xeChild)
        'dwFlags
        xeChild = New XElement(xnDwFlags)
        xeChild.Add("0")
        xeSub4.Add(xeChild)
        'dwSize
        xeChild = New XElement(xnDwSize)
        xeChild.Add("0")
        xeSub4.Add(xeChild)
        'szName
        xeChild = New XElement(xnSzName)
        ' The four entries differ only in szName, the envelope point value, uiType, bIsAutomatable
        ' and parameterValueForRendering; every other field is identical across them.
        xeChild.Add("Power On/Off")
        xeSub4.Add(xeChild)
        'uiType
        xeChild = New XElement(xnUiType)
        xeChild.Add("0")
        xeSub4.Add(xeChild)
        'Add Lowest children
        xeSub3.Add(xeSub4)
        'bIsAutomatable
        xeChild = New XElement(xnBIsAutomatable)
        xeChild.Add("0")
        xeSub3.Add(xeChild)
        'bSafeDuringWrite
        xeChild = New XElement(xnBSafeDuringWrite)
        xeChild.Add("0")
        xeSub3.Add(xeChild)
        'parameterValueForRendering
        xeChild = New XElement(xnParameterValueForRendering)
        ' In each entry this value equals the envelope point value: 0. for power and pan, and 1.
        ' for both volumes.
        xeChild.Add("0.")
        xeSub3.Add(xeChild)
        'Add Lowest children
        xeSub2.Add(xeSub3)
        'Add Lowest children
        xeSub1.Add(xeSub2)

        'AudioParamsList_1
        xeSub2 = New XElement(xnAudioParamsList_1)
        'AudioParamInfo
        xeSub3 = New XElement(xnAudioParamInfo)
        'EnvelopeInfo
        xeSub4 = New XElement(xnEnvelopeInfo)
        'EnvelopePointList
        xeSub5 = New XElement(xnEnvelopePointList)
        'EnvelopePointList_0
        xeSub6 = New XElement(xnEnvelopePointList_0)
        'EnvelopePoint
        xeSub7 = New XElement(xnEnvelopePoint)
        'dwAt
        xeChild = New XElement(xnDwAt)
        ' Assigning new elements to xeSub2 through xeSub7 leaves the finished entry intact,
        ' because its elements are already held by their parents in the tree.
        xeChild.Add("0")
        xeSub7.Add(xeChild)
        'value
        xeChild = New XElement(xnValue)
        ' The left volume's single point starts at 1., matching its rendering value further down.
        xeChild.Add("1.")
        xeSub7.Add(xeChild)
        'Add lowest children
        xeSub6.Add(xeSub7)
        xeSub5.Add(xeSub6)
        xeSub4.Add(xeSub5)
        'LineColor
        xeChild = New XElement(xnLineColor)
        xeChild.Add("5998254")
        xeSub4.Add(xeChild)
        'bSplined
        xeChild = New XElement(xnBSplined)
        xeChild.Add("0")
        xeSub4.Add(xeChild)
        'dwAt
        xeChild = New XElement(xnDwAt)
        xeChild.Add("0")
        xeSub4.Add(xeChild)
        'dwFlags
        xeChild = New XElement(xnDwFlags)
        xeChild.Add("0")
        xeSub4.Add(xeChild)
        'dwSize
        xeChild = New XElement(xnDwSize)
        xeChild.Add("0")
        xeSub4.Add(xeChild)
        'szName
        xeChild = New XElement(xnSzName)
        ' Apart from the names Output Left Volume and Output Right Volume, the left entry and the
        ' right entry carry identical values.
        xeChild.Add("Output Left Volume")
        xeSub4.Add(xeChild)
        'uiType
        xeChild = New XElement(xnUiType)
        xeChild.Add("0")
        xeSub4.Add(xeChild)
        'Add Lowest children
        xeSub3.Add(xeSub4)
        'bIsAutomatable
        xeChild = New XElement(xnBIsAutomatable)
        xeChild.Add("0")
        xeSub3.Add(xeChild)
        'bSafeDuringWrite
        xeChild = New XElement(xnBSafeDuringWrite)
        xeChild.Add("0")
        xeSub3.Add(xeChild)
        'parameterValueForRendering
        xeChild = New XElement(xnParameterValueForRendering)
        ' Both volume entries render at 1., while the power and pan entries render at 0.
        xeChild.Add("1.")
        xeSub3.Add(xeChild)
        'Add Lowest children
        xeSub2.Add(xeSub3)
        'Add Lowest children
        xeSub1.Add(xeSub2)

        'AudioParamsList_2
        xeSub2 = New XElement(xnAudioParamsList_2)
        'AudioParamInfo
        xeSub3 = New XElement(xnAudioParamInfo)
        'EnvelopeInfo
        xeSub4 = New XElement(xnEnvelopeInfo)
        'EnvelopePointList
        xeSub5 = New XElement(xnEnvelopePointList)
        'EnvelopePointList_0
        xeSub6 = New XElement(xnEnvelopePointList_0)
        'EnvelopePoint
        xeSub7 = New XElement(xnEnvelopePoint)
        'dwAt
        xeChild = New XElement(xnDwAt)
        xeChild.Add("0")
        xeSub7.Add(xeChild)
        'value
        xeChild = New XElement(xnValue)
        xeChild.Add("1.")
        xeSub7.Add(xeChild)
        'Add lowest children
        xeSub6.Add(xeSub7)
        xeSub5.Add(xeSub6)
        xeSub4.Add(xeSub5)
        'LineColor
        xeChild = New XElement(xnLineColor)
        xeChild.Add("5998254")
        xeSub4.Add(xeChild)
        'bSplined
        xeChild = New XElement(xnBSplined)
        xeChild.Add("0")
        xeSub4.Add(xeChild)
        'dwAt
        xeChild = New XElement(xnDwAt)
        xeChild.Add("0")
        xeSub4.Add(xeChild)
        'dwFlags
        xeChild = New XElement(xnDwFlags)
        xeChild.Add("0")
        xeSub4.Add(xeChild)
        'dwSize
        xeChild = New XElement(xnDwSize)
        xeChild.Add("0")
        xeSub4.Add(xeChild)
        'szName
        xeChild = New XElement(xnSzName)
        ' This entry copies the left volume entry value for value, with only szName changed.
        xeChild.Add("Output Right Volume")
        xeSub4.Add(xeChild)
        'uiType
        xeChild = New XElement(xnUiType)
        xeChild.Add("0")
        xeSub4.Add(xeChild)
        'Add Lowest children
        xeSub3.Add(xeSub4)
        'bIsAutomatable
        xeChild = New XElement(xnBIsAutomatable)
        xeChild.Add("0")
        xeSub3.Add(xeChild)
        'bSafeDuringWrite
        xeChild = New XElement(xnBSafeDuringWrite)
        xeChild.Add("0")
        xeSub3.Add(xeChild)
        'parameterValueForRendering
        xeChild = New XElement(xnParameterValueForRendering)
        xeChild.Add("1.")
        xeSub3.Add(xeChild)
        'Add Lowest children
        xeSub2.Add(xeSub3)
        'Add Lowest children
        xeSub1.Add(xeSub2)

        'AudioParamsList_3
        xeSub2 = New XElement(xnAudioParamsList_3)
        'AudioParamInfo
        xeSub3 = New XElement(xnAudioParamInfo)
        'EnvelopeInfo
        xeSub4 = New XElement(xnEnvelopeInfo)
        'EnvelopePointList
        xeSub5 = New XElement(xnEnvelopePointList)
        'EnvelopePointList_0
        xeSub6 = New XElement(xnEnvelopePointList_0)
        'EnvelopePoint
        xeSub7 = New XElement(xnEnvelopePoint)
        'dwAt
        xeChild = New XElement(xnDwAt)
        xeChild.Add("0")
        xeSub7.Add(xeChild)
        'value
        xeChild = New XElement(xnValue)
        ' The pan entry's envelope point starts at 0., the same as its rendering value.
        xeChild.Add("0.")
        xeSub7.Add(xeChild)
        'Add lowest children
        xeSub6.Add(xeSub7)
        xeSub5.Add(xeSub6)
        xeSub4.Add(xeSub5)
        'LineColor
        xeChild = New XElement(xnLineColor)
        xeChild.Add("5998254")
        xeSub4.Add(xeChild)
        'bSplined
        xeChild = New XElement(xnBSplined)
        xeChild.Add("0")
        xeSub4.Add(xeChild)
        'dwAt
        xeChild = New XElement(xnDwAt)
        xeChild.Add("0")
        xeSub4.Add(xeChild)
        'dwFlags
        xeChild = New XElement(xnDwFlags)
        xeChild.Add("0")
        xeSub4.Add(xeChild)
        'dwSize
        xeChild = New XElement(xnDwSize)
        xeChild.Add("0")
        xeSub4.Add(xeChild)
        'szName
        xeChild = New XElement(xnSzName)
        ' This is the last of the four entries, so it becomes AudioParamsList_3, the final child
        ' of AudioParamsList.
        xeChild.Add("Output Pan")
        xeSub4.Add(xeChild)
        'uiType
        xeChild = New XElement(xnUiType)
        ' Pan is the only entry with uiType 2; the other three entries use 0.
        xeChild.Add("2")
        xeSub4.Add(xeChild)
        'Add Lowest children
        xeSub3.Add(xeSub4)
        'bIsAutomatable
        xeChild = New XElement(xnBIsAutomatable)
        ' Only the pan entry sets bIsAutomatable to 1; the other three leave it at 0.
        xeChild.Add("1")
        xeSub3.Add(xeChild)
        'bSafeDuringWrite
        xeChild = New XElement(xnBSafeDuringWrite)
        xeChild.Add("0")
        xeSub3.Add(xeChild)
        'parameterValueForRendering
        xeChild = New XElement(xnParameterValueForRendering)
        xeChild.Add("0.")
        xeSub3.Add(xeChild)
        'Add Lowest children
        xeSub2.Add(xeSub3)
        'Add Lowest children
        xeSub1.Add(xeSub2)

        ' AudioParamsList is attached after all four entries are inside it and before any scalar,
        ' which makes it the root's first child.
        xe.Add(xeSub1)


        'busID
        xeChild = New XElement(xnBusID)
        ' The scalar settings go directly onto the root rather than into AudioParamsList, in
        ' ordinal name order from busID to pannerMode.
        xeChild.Add("0")
        'Add children to main child node for earlier add
        xe.Add(xeChild)
        'componentType
        xeChild = New XElement(xnComponentType)
        ' componentType is 7 here, whereas the effect record built by the function above writes 0.
        xeChild.Add("7")
        'Add children to main child node for earlier add
        xe.Add(xeChild)
        'initialDelay
        xeChild = New XElement(xnInitialDelay)
        xeChild.Add("0")
        'Add children to main child node for earlier add
        xe.Add(xeChild)
        'isBypass
        xeChild = New XElement(xnIsBypass)
        xeChild.Add("0")
        'Add children to main child node for earlier add
        xe.Add(xeChild)
        'isSumDown
        xeChild = New XElement(xnIsSumDown)
        xeChild.Add("0")
        'Add children to main child node for earlier add
        xe.Add(xeChild)
        'outputChannels
        xeChild = New XElement(xnOutputChannels)
        ' outputChannels and pannerMode are fixed literals like every other value; nothing in this
        ' function derives them from the parameter entries.
        xeChild.Add("2")
        'Add children to main child node for earlier add
        xe.Add(xeChild)
        'pannerMode
        xeChild = New XElement(xnPannerMode)
        xeChild.Add("1")
        'Add children to main child node for earlier add
        xe.Add(xeChild)

        ' The returned tree is complete, and the function keeps no reference to it after
        ' returning.
        Return xe
    End Function
#End Region

End Class
