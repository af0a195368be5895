' Stand-in for the playout system's psMultimedia library, which can't be had here: the format
' values that src/ names, those of the comment in PreValidateLogItems among them.

Namespace psMultimedia

    Public Enum enFormatType As Integer
        psUnknown = 0
        psALX = 1
        psPCMWavePsuedo = 2
        psMS_Audio = 4
        psMS_Wave = 8
        psAC3 = &H10
        psMIDI = &H20
        psOpenAudio = &H40
        psDownMix = &H80
        psStereo = &H100
        psMultiChannel = &H200
        psFileStream = &H400
        psFilePartial = &H1000
        psDTS = &H2000
        psInvalidFormat = &H8000
        FormatWav = &H10000
        FormatMP3 = &H20000
        FormatWMA = &H40000
        FormatVideo = &H80000
        FormatMP2 = &H100000
    End Enum

End Namespace
