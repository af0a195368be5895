''' <summary>
''' One clip of the session as the layout places it. Frame values are sample positions at the
''' session's rate.
''' </summary>
Friend Class LogItemInfo
    Public StartTimeFrames As Long
    Public StartFrame As Long
    Public EndFrame As Long
    Public FullAudioLength As Long
    Public AudioPath As String
    Public FileFormat As String
    Public LogItemType As LogItemTypes
    Public Titling As System.Text.StringBuilder
    Public Intro As AudioSegment
    Public Extro As AudioSegment
    Public FadeIn As AudioSegment
    Public FadeOut As AudioSegment
    Public Duck As AudioSegment
    Public HasExtro As Boolean
    Public HasFadeIn As Boolean
    Public HasFadeOut As Boolean
    Public HasVolumeDuck As Boolean
    Public Sweep As Boolean
    Public Env As New List(Of EnvPoint)
End Class

''' <summary>
''' A span of a clip in frames. Fields, so that Track.Duck.Start = ... sets it in place.
''' </summary>
Friend Structure AudioSegment
    Public Start As Double
    Public [End] As Double

    Public ReadOnly Property Length As Double
        Get
            Return [End] - Start
        End Get
    End Property
End Structure

''' <summary>
''' A point of a clip's volume envelope.
''' </summary>
Friend Class EnvPoint
    Public StartSample As Long
    Public NormalVolume As Single

    Public Sub New(ByVal StartSample As Long, ByVal NormalVolume As Single)
        Me.StartSample = StartSample
        Me.NormalVolume = NormalVolume
    End Sub
End Class

Friend Class Line2D
    Public p1 As PointF
    Public p2 As PointF
End Class
