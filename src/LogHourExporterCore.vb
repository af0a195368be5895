Option Explicit On
Option Strict On

Friend Enum DebugIndent As Integer
    [None]
    Indent
    Outdent
    ResetIndent
End Enum

''' <summary>
''' Explicit values keep Off at zero, with Normal and Maximum above it.
''' </summary>
Friend Enum DebugMode As Integer
    [Off] = 0
    Normal = 5
    Maximum = 10
End Enum

''' <summary>
''' Each value is the number of the playout system's log item type, since the layout sets
''' LogItemType from Val(ItemType).
''' </summary>
Public Enum LogItemTypes As Integer
    litSong = psAudEng40.enLogItemTypes.LOGTYPE_MUSIC
    litHDItem = psAudEng40.enLogItemTypes.LOGTYPE_CART
    litLink = psAudEng40.enLogItemTypes.LOGTYPE_HOOK
    litVoiceLink = psAudEng40.enLogItemTypes.LOGTYPE_VOICELINK
    litAdvert = psAudEng40.enLogItemTypes.LOGTYPE_SPOT
    litAutoHook = psAudEng40.enLogItemTypes.LOGTYPE_AUTOGEN
End Enum

Public Enum ExportReturnCode As Integer
    OK
    UnsupportedAuditionVersion
    PlayoutSystemError
    DatabaseError
    NoLogItems
    InvalidAudioFormat
    NoSessionItems
    IOError
End Enum

Public Delegate Sub ExportProgressEventHandler(ByVal sender As Object, ByVal e As ExportProgressEventArgs)

''' <summary>
''' e is an ExportCompleteEventArgs, except on the unsupported-version path, where it is a plain
''' EventArgs.
''' </summary>
Public Delegate Sub ExportCompleteEventHandler(ByVal sender As Object, ByVal e As EventArgs)

Public Class ExportProgressEventArgs
    Inherits EventArgs

    Public ReadOnly Property Stage As Integer
    Public ReadOnly Property Stages As Integer
    Public ReadOnly Property Description As String
    ''' <summary>
    ''' The percentage done within the stage.
    ''' </summary>
    Public ReadOnly Property Percent As Double

    Public Sub New(ByVal Stage As Integer, ByVal Stages As Integer, ByVal Description As String, ByVal Percent As Double)
        Me.Stage = Stage
        Me.Stages = Stages
        Me.Description = Description
        Me.Percent = Percent
    End Sub
End Class

Public Class ExportCompleteEventArgs
    Inherits EventArgs

    Public ReadOnly Property ReturnCode As ExportReturnCode

    Public Sub New(ByVal ReturnCode As ExportReturnCode)
        Me.ReturnCode = ReturnCode
    End Sub
End Class

Friend Structure VersionDescriptor
    Public Version As String
    Public Build As String
    Public VersionStringInfo As String
End Structure
