Partial Public Class CLogHourAuditionExport

    'use this for inserting another 8 effect slots -- psa expects the slots be numbered as follows
    Private Function GetNode_EffectSlots() As XElement
        Dim ns As XNamespace = ""
        Dim name As XName = ns.GetName("EffectSlots")
        ' Sixteen slots in text sort order of 0 to 15, so 10 to 15 fall between 1 and 2.
        Dim lstorder As Integer() = New Integer() {0, 1, 10, 11, 12, 13, 14, 15, 2, 3, 4, 5, 6, 7, 8, 9}
        Dim outer = New XElement(name, "")

        For i As Integer = 0 To lstorder.GetUpperBound(0)
            ' Each slot is written empty, with isEffectInSlot set to 0.
            Dim current As XElement = XElement.Parse("<EffectSlots_" & lstorder(i) & "><EffectSlot><isEffectInSlot>0</isEffectInSlot></EffectSlot></EffectSlots_" & lstorder(i) & ">")
            outer.Add(current)

        Next
        Return outer

    End Function

    ' One send in the pattern of the effect slots, switched off.
    Private Function GetNode_SendComponents(ByVal index As Integer) As XElement
        Return XElement.Parse("<SendComponents_" & index & "><SendComponent><isSendOn>0</isSendOn></SendComponent></SendComponents_" & index & ">")
    End Function

End Class
