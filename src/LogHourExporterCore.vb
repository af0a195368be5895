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
