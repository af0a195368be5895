Imports System.IO
Imports System.Text
Imports Microsoft.Win32
Imports System.Threading

''' <summary>
''' Debug Class
''' </summary>
''' <remarks></remarks>
Public Class ___PSDebug
#Region "Private Declarations"
    Private Const INDENT_SIZE As Integer = 4
    Private Shared mCustomFilePart As String
    Private Shared mFilePath As New StringBuilder("")
    Private Shared mIndentLevel As Long = 0
    Private Shared mHasPath As Boolean = False
    Private Shared mDebugMode As Boolean = False
    Private Shared mReadPath As Boolean = False
    Private Shared mMode As enDebugMode = enDebugMode.Off
#End Region

    'Indent Type
    Public Enum enDebugIndentType
        psNone = 0
        psIndent = 1
        psOutdent = 2
        psResetIndent = 3
    End Enum

    'Debug Mode
    Public Enum enDebugMode
        Off = 0
        Normal = 5
        Maximum = 10
    End Enum

    'Init
    Public Shared Sub InitDebug(ByRef CustomFilePart As String, _
                       Optional ByRef bCommandLineDebug As Boolean = False)

        ' This is reset so calling InitDebug again does not extend the previous path.
        mFilePath = New StringBuilder("")

        'Open the registry
        Dim regPSQ As RegistryKey

        Dim sDefaultFilePath As String
        Dim sDebugFilePath As String = ""

        ' Only the drive of WINDIR is kept, for example "C:" gives "C:\DebugFiles".
        sDefaultFilePath = Microsoft.VisualBasic.Left(Environment.GetEnvironmentVariable("WINDIR"), 2) & "\DebugFiles"

        regPSQ = Registry.LocalMachine.OpenSubKey("SOFTWARE").OpenSubKey("PrinoVik")

        ' The command-line switch forces Normal and ignores the registry level.
        If bCommandLineDebug = True Then
            mMode = enDebugMode.Normal
            mDebugMode = True
        Else
            If regPSQ IsNot Nothing Then
                ' Any positive DebugMode value turns logging on, not only 5 or 10.
                mMode = CType(Val(regPSQ.GetValue("DebugMode", 0)), enDebugMode)
                mDebugMode = (mMode > 0)
            End If
        End If
        'We are in debug mode, we need to read in a path if there is one
        If mDebugMode Then
            If regPSQ IsNot Nothing Then
                sDebugFilePath = CStr(regPSQ.GetValue("DebugPath", ""))
                If String.IsNullOrEmpty(sDebugFilePath) Then sDebugFilePath = sDefaultFilePath
            Else
                sDebugFilePath = sDefaultFilePath
            End If

            mFilePath.Append(sDebugFilePath)
            If Not mFilePath.ToString.EndsWith("\") Then mFilePath.Append("\") 'Make sure we have a trailing backslash

            mReadPath = True
            mHasPath = True
        End If

        If mMode > 0 Then
            ' If the folder cannot be created, logging is switched off for the whole run.
            If Not Directory.Exists(mFilePath.ToString()) Then
                Try
                    System.IO.Directory.CreateDirectory(mFilePath.ToString())
                Catch ex As Exception
                    'We couldn't create the directory
                    mMode = enDebugMode.Off
                    mDebugMode = False
                End Try
            End If
        End If

        'Set the file part
        mCustomFilePart = CustomFilePart

        If mDebugMode Then
            'Set the application name as part of the log file
            Dim sAppName As String = ""
            With mFilePath
                Try
                    Dim appBase As New Microsoft.VisualBasic.ApplicationServices.ApplicationBase
                    sAppName = appBase.Info.AssemblyName
                Catch Ex As Exception
                    Try
                        sAppName = My.Application.Info.AssemblyName
                    Catch Ex1 As Exception
                    End Try
                End Try

                ' The application name follows the trailing backslash, so mFilePath becomes the
                ' file stem and not a folder.
                .Append(sAppName)
            End With
        End If

        'Close the key
        If regPSQ IsNot Nothing Then regPSQ.Close()

    End Sub

    'Append
    Public Shared Sub Append(ByRef Message As String, _
                             Optional ByVal Mode As enDebugMode = enDebugMode.Normal, _
                             Optional ByVal Indent As enDebugIndentType = enDebugIndentType.psNone)

        If Not mDebugMode Or mMode = enDebugMode.Off Then Exit Sub
        ' A message is written only when its level is at or below the configured level, so Maximum
        ' messages need DebugMode 10 while Normal ones appear at 5 or 10.
        If Mode > mMode Then Exit Sub

        Dim ldtNow As Date = Now()
        Dim sbMessage As New StringBuilder(ldtNow.ToString("HH:mm:ss.fff"))
        Dim thisProcess As System.Diagnostics.Process
        thisProcess = System.Diagnostics.Process.GetCurrentProcess()

        'Reduce or reset the indent
        Select Case Indent
            Case enDebugIndentType.psNone
            Case enDebugIndentType.psIndent
            Case enDebugIndentType.psOutdent
                ' Outdent and reset apply before this line is written, but indent applies after
                ' it, so an indenting line stays at the outer level. The level never drops below
                ' zero. CompareExchange tries again when another thread changed it meanwhile.
                Dim lLevel As Long = Interlocked.Read(mIndentLevel)
                Do While lLevel > 0 AndAlso Interlocked.CompareExchange(mIndentLevel, lLevel - 1, lLevel) <> lLevel
                    lLevel = Interlocked.Read(mIndentLevel)
                Loop
            Case enDebugIndentType.psResetIndent
                Interlocked.Exchange(mIndentLevel, 0)
        End Select

        With sbMessage
            .Append(" ")
            .Append(thisProcess.WorkingSet64.ToString().PadLeft(10))
            .Append(" ")
            .Append(thisProcess.PagedMemorySize64.ToString().PadLeft(10))
            .Append(thisProcess.Threads.Count.ToString().PadLeft(4))
            .Append(" ")

            ' Each level adds four spaces, so level 3 gives 12.
            .Append(Space(mIndentLevel * INDENT_SIZE))
            .Append(Message)
            .Append(vbCrLf)
        End With
        thisProcess.Dispose()

        'Build the file path
        Dim sbFullPathTemp As New StringBuilder(mFilePath.ToString())
        With sbFullPathTemp
            If mCustomFilePart.Trim.Length > 0 Then
                .Append(".")
                .Append(mCustomFilePart)
            End If

            ' The file name is the folder, application name, optional custom part, day and
            ' extension, for example C:\DebugFiles\MyApp.Export.yyyyMMdd.log, giving one file per
            ' application per day.
            .Append(".").Append(Now.ToString("yyyyMMdd")).Append(".log")
        End With

        'Save the file
        Try
            ' Write failures are ignored so logging never stops the caller.
            File.AppendAllText(sbFullPathTemp.ToString, sbMessage.ToString)
        Catch ex As Exception

        End Try

        'Increase the indent
        If Indent = enDebugIndentType.psIndent Then Interlocked.Increment(mIndentLevel)

        'Reset the indent
        If mIndentLevel > 100 Then mIndentLevel = 0
    End Sub

End Class
