' Builds a fixed XML subtree describing an audio effect component group, for use by the rest of
' the export class. The root element holds an input-gain component and an output-gain component in
' that order, then a group-level parameter list, then four scalar settings. Each gain component
' carries two parameters, "Gain Amount" and "Phase Invert", and the group list carries "Power
' On/Off" and "Wet/Dry Mix". Each of these parameters has a one-point envelope at position 0. The
' function reads no fields and takes no arguments, so every call yields the same content. Each
' call builds a fresh tree, and no state is shared between calls.
Imports System.Windows.Forms
Imports System.Text.RegularExpressions
Imports System.Runtime.InteropServices
Imports System.Xml.Linq
Imports System.Math

Partial Public Class CLogHourAuditionExport

    'Get effect group info node.
    Private Function GetNode_AudioEffectComponentGroupInfo() As XElement

        ' XNamespace.Get with an empty string gives the "no namespace" object, so every name made
        ' through ns.GetName is unqualified, like the literal root tag. Child names then match
        ' plain tag names when the tree is written or searched.
        Dim ns As XNamespace = XNamespace.Get("")
        ' Each embedded expression adds its XElement as the next child of the literal root, so the
        ' children appear in the order written: InputGain, OutputGain, the group AudioParamsList,
        ' then componentType, initialDelay, isBypass and isSerial. The two gain blocks are
        ' identical apart from their element name. In each block, the first parameter starts at
        ' "1." and the second at "0.". Both the envelope point's value and
        ' parameterValueForRendering are set to the same string. All values are literal strings,
        ' so text such as "1." with its trailing dot is written exactly as given and no number
        ' formatting or culture setting affects it. The group-level parameters use a different
        ' LineColor string from the gain parameters. Changing a setting means editing the matching
        ' literal here, and a new parameter needs the next AudioParamsList_n index inside its
        ' list.
        Dim nodeAudioEffectComponentGroupInfo As XElement = <AudioEffectComponentGroupInfo><%= _
                                                                New XElement(ns.GetName("AudioComponentInfo_InputGain"), _
                                                                    New XElement(ns.GetName("AudioParamsList"), _
                                                                        New XElement(ns.GetName("AudioParamsList_0"), _
                                                                            New XElement(ns.GetName("AudioParamInfo"), _
                                                                                New XElement(ns.GetName("EnvelopeInfo"), _
                                                                                    New XElement(ns.GetName("EnvelopePointList"), _
                                                                                        New XElement(ns.GetName("EnvelopePointList_0"), _
                                                                                            New XElement(ns.GetName("EnvelopePoint"), _
                                                                                                New XElement(ns.GetName("dwAt"), "0"), _
                                                                                                New XElement(ns.GetName("value"), "1.") _
                                                                                            ) _
                                                                                        ) _
                                                                                    ), _
                                                                                    New XElement(ns.GetName("LineColor"), "13421568"), _
                                                                                    New XElement(ns.GetName("bSplined"), "0"), _
                                                                                    New XElement(ns.GetName("dwAt"), "0"), _
                                                                                    New XElement(ns.GetName("dwFlags"), "0"), _
                                                                                    New XElement(ns.GetName("dwSize"), "0"), _
                                                                                    New XElement(ns.GetName("szName"), "Gain Amount"), _
                                                                                    New XElement(ns.GetName("uiType"), "0") _
                                                                                ), _
                                                                                New XElement(ns.GetName("bIsAutomatable"), "1"), _
                                                                                New XElement(ns.GetName("bSafeDuringWrite"), "0"), _
                                                                                New XElement(ns.GetName("parameterValueForRendering"), "1.") _
                                                                            ) _
                                                                        ), _
                                                                        New XElement(ns.GetName("AudioParamsList_1"), _
                                                                            New XElement(ns.GetName("AudioParamInfo"), _
                                                                                New XElement(ns.GetName("EnvelopeInfo"), _
                                                                                    New XElement(ns.GetName("EnvelopePointList"), _
                                                                                        New XElement(ns.GetName("EnvelopePointList_0"), _
                                                                                            New XElement(ns.GetName("EnvelopePoint"), _
                                                                                                New XElement(ns.GetName("dwAt"), "0"), _
                                                                                                New XElement(ns.GetName("value"), "0.") _
                                                                                            ) _
                                                                                        ) _
                                                                                    ), _
                                                                                    New XElement(ns.GetName("LineColor"), "13421568"), _
                                                                                    New XElement(ns.GetName("bSplined"), "0"), _
                                                                                    New XElement(ns.GetName("dwAt"), "0"), _
                                                                                    New XElement(ns.GetName("dwFlags"), "0"), _
                                                                                    New XElement(ns.GetName("dwSize"), "0"), _
                                                                                    New XElement(ns.GetName("szName"), "Phase Invert"), _
                                                                                    New XElement(ns.GetName("uiType"), "0") _
                                                                                ), _
                                                                                New XElement(ns.GetName("bIsAutomatable"), "1"), _
                                                                                New XElement(ns.GetName("bSafeDuringWrite"), "0"), _
                                                                                New XElement(ns.GetName("parameterValueForRendering"), "0.") _
                                                                            ) _
                                                                        ) _
                                                                    ), _
                                                                    New XElement(ns.GetName("componentType"), "0"), _
                                                                    New XElement(ns.GetName("initialDelay"), "0"), _
                                                                    New XElement(ns.GetName("isBypass"), "0"), _
                                                                    New XElement(ns.GetName("isSerial"), "1") _
                                                                ) %><%= _
                                                                New XElement(ns.GetName("AudioComponentInfo_OutputGain"), _
                                                                    New XElement(ns.GetName("AudioParamsList"), _
                                                                        New XElement(ns.GetName("AudioParamsList_0"), _
                                                                            New XElement(ns.GetName("AudioParamInfo"), _
                                                                                New XElement(ns.GetName("EnvelopeInfo"), _
                                                                                    New XElement(ns.GetName("EnvelopePointList"), _
                                                                                        New XElement(ns.GetName("EnvelopePointList_0"), _
                                                                                            New XElement(ns.GetName("EnvelopePoint"), _
                                                                                                New XElement(ns.GetName("dwAt"), "0"), _
                                                                                                New XElement(ns.GetName("value"), "1.") _
                                                                                            ) _
                                                                                        ) _
                                                                                    ), _
                                                                                    New XElement(ns.GetName("LineColor"), "13421568"), _
                                                                                    New XElement(ns.GetName("bSplined"), "0"), _
                                                                                    New XElement(ns.GetName("dwAt"), "0"), _
                                                                                    New XElement(ns.GetName("dwFlags"), "0"), _
                                                                                    New XElement(ns.GetName("dwSize"), "0"), _
                                                                                    New XElement(ns.GetName("szName"), "Gain Amount"), _
                                                                                    New XElement(ns.GetName("uiType"), "0") _
                                                                                ), _
                                                                                New XElement(ns.GetName("bIsAutomatable"), "1"), _
                                                                                New XElement(ns.GetName("bSafeDuringWrite"), "0"), _
                                                                                New XElement(ns.GetName("parameterValueForRendering"), "1.") _
                                                                            ) _
                                                                        ), _
                                                                        New XElement(ns.GetName("AudioParamsList_1"), _
                                                                            New XElement(ns.GetName("AudioParamInfo"), _
                                                                                New XElement(ns.GetName("EnvelopeInfo"), _
                                                                                    New XElement(ns.GetName("EnvelopePointList"), _
                                                                                        New XElement(ns.GetName("EnvelopePointList_0"), _
                                                                                            New XElement(ns.GetName("EnvelopePoint"), _
                                                                                                New XElement(ns.GetName("dwAt"), "0"), _
                                                                                                New XElement(ns.GetName("value"), "0.") _
                                                                                            ) _
                                                                                        ) _
                                                                                    ), _
                                                                                    New XElement(ns.GetName("LineColor"), "13421568"), _
                                                                                    New XElement(ns.GetName("bSplined"), "0"), _
                                                                                    New XElement(ns.GetName("dwAt"), "0"), _
                                                                                    New XElement(ns.GetName("dwFlags"), "0"), _
                                                                                    New XElement(ns.GetName("dwSize"), "0"), _
                                                                                    New XElement(ns.GetName("szName"), "Phase Invert"), _
                                                                                    New XElement(ns.GetName("uiType"), "0") _
                                                                                ), _
                                                                                New XElement(ns.GetName("bIsAutomatable"), "1"), _
                                                                                New XElement(ns.GetName("bSafeDuringWrite"), "0"), _
                                                                                New XElement(ns.GetName("parameterValueForRendering"), "0.") _
                                                                            ) _
                                                                        ) _
                                                                    ), _
                                                                    New XElement(ns.GetName("componentType"), "0"), _
                                                                    New XElement(ns.GetName("initialDelay"), "0"), _
                                                                    New XElement(ns.GetName("isBypass"), "0"), _
                                                                    New XElement(ns.GetName("isSerial"), "1") _
                                                                ) %><%= _
                                                                New XElement(ns.GetName("AudioParamsList"), _
                                                                    New XElement(ns.GetName("AudioParamsList_0"), _
                                                                        New XElement(ns.GetName("AudioParamInfo"), _
                                                                            New XElement(ns.GetName("EnvelopeInfo"), _
                                                                                New XElement(ns.GetName("EnvelopePointList"), _
                                                                                    New XElement(ns.GetName("EnvelopePointList_0"), _
                                                                                        New XElement(ns.GetName("EnvelopePoint"), _
                                                                                            New XElement(ns.GetName("dwAt"), "0"), _
                                                                                            New XElement(ns.GetName("value"), "0.") _
                                                                                        ) _
                                                                                    ) _
                                                                                ), _
                                                                                New XElement(ns.GetName("LineColor"), "1697252"), _
                                                                                New XElement(ns.GetName("bSplined"), "0"), _
                                                                                New XElement(ns.GetName("dwAt"), "0"), _
                                                                                New XElement(ns.GetName("dwFlags"), "0"), _
                                                                                New XElement(ns.GetName("dwSize"), "0"), _
                                                                                New XElement(ns.GetName("szName"), "Power On/Off"), _
                                                                                New XElement(ns.GetName("uiType"), "0") _
                                                                            ), _
                                                                            New XElement(ns.GetName("bIsAutomatable"), "1"), _
                                                                            New XElement(ns.GetName("bSafeDuringWrite"), "0"), _
                                                                            New XElement(ns.GetName("parameterValueForRendering"), "0.") _
                                                                        ) _
                                                                    ), _
                                                                    New XElement(ns.GetName("AudioParamsList_1"), _
                                                                        New XElement(ns.GetName("AudioParamInfo"), _
                                                                            New XElement(ns.GetName("EnvelopeInfo"), _
                                                                                New XElement(ns.GetName("EnvelopePointList"), _
                                                                                    New XElement(ns.GetName("EnvelopePointList_0"), _
                                                                                        New XElement(ns.GetName("EnvelopePoint"), _
                                                                                            New XElement(ns.GetName("dwAt"), "0"), _
                                                                                            New XElement(ns.GetName("value"), "0.") _
                                                                                        ) _
                                                                                    ) _
                                                                                ), _
                                                                                New XElement(ns.GetName("LineColor"), "1697252"), _
                                                                                New XElement(ns.GetName("bSplined"), "0"), _
                                                                                New XElement(ns.GetName("dwAt"), "0"), _
                                                                                New XElement(ns.GetName("dwFlags"), "0"), _
                                                                                New XElement(ns.GetName("dwSize"), "0"), _
                                                                                New XElement(ns.GetName("szName"), "Wet/Dry Mix"), _
                                                                                New XElement(ns.GetName("uiType"), "0") _
                                                                            ), _
                                                                            New XElement(ns.GetName("bIsAutomatable"), "1"), _
                                                                            New XElement(ns.GetName("bSafeDuringWrite"), "0"), _
                                                                            New XElement(ns.GetName("parameterValueForRendering"), "0.") _
                                                                        ) _
                                                                    ) _
                                                                ) %><%= _
                                                                New XElement(ns.GetName("componentType"), "8") %><%= _
                                                                New XElement(ns.GetName("initialDelay"), "0") %><%= _
                                                                New XElement(ns.GetName("isBypass"), "0") %><%= _
                                                                New XElement(ns.GetName("isSerial"), "1") _
                                                            %></AudioEffectComponentGroupInfo>

        ' The returned element is newly built and has no parent, so the caller can attach or
        ' modify it without affecting the result of any other call.
        Return nodeAudioEffectComponentGroupInfo
    End Function
End Class
