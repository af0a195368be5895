' Writes timestamped diagnostic lines to a daily log file, gated by a debug level read from the
' registry or forced on by a command-line flag. InitDebug must run first: it sets the level,
' builds the base path from a directory and the assembly name, creates that directory and creates
' the lock that Append writes under. Until then _DebugEnabled is False, so Append and the tracing
' helpers do nothing. EnterMethod and ExitMethod name their caller from the stack and raise or
' lower a shared indent level, so nested calls show as indentation. ReportError builds a "There
' was a problem" message, logs it and returns it.
Imports Microsoft.VisualBasic.ApplicationServices
Imports Microsoft.Win32
Imports System.IO
Imports System.Text

Friend Class ___PSDebug

    ''' <summary>
    ''' Optional name segment placed between the base path and the date in each log file name; set
    ''' by InitDebug.
    ''' </summary>
    Shared _CustomFilePart As String
    Const INDENT_SIZE As Integer = 4
    ''' <summary>
    ''' After a write, a level above this is reset to 0, so at most 25 * 4 = 100 leading spaces are
    ''' printed.
    ''' </summary>
    Const MAX_INDENT_LEVEL As Integer = 25
    ''' <summary>
    ''' Holds the debug directory with its trailing backslash followed by the assembly name, e.g.
    ''' "C:\DebugFiles\MyApp"; Append copies it on each call and adds the suffixes.
    ''' </summary>
    Private Shared _FilePath As StringBuilder = New StringBuilder("")
    ''' <summary>
    ''' Shared by all threads; Append changes it through Interlocked calls.
    ''' </summary>
    Private Shared _IndentLevel As Integer = 0
    Private Shared _DebugEnabled As Boolean = False
    ''' <summary>
    ''' A message is written only when its own mode is not above this level.
    ''' </summary>
    Private Shared _DebugMode As DebugMode = DebugMode.Off
    ''' <summary>
    ''' Created only when InitDebug leaves debugging enabled, which is also the only state in which
    ''' Append reaches the SyncLock.
    ''' </summary>
    Private Shared mLockObject As Object

    Public Shared ReadOnly Property DebugEnabled As Boolean
        Get
            Return _DebugEnabled
        End Get
    End Property

    Public Shared Sub InitDebug(ByRef customFilePart As String, Optional ByRef bCommandLineDebug As Boolean = False)

        ' Resetting the builder lets a second call rebuild the path instead of appending to the
        ' old one.
        _FilePath = New StringBuilder("")
        Dim strDebugPath As String = ""
        Dim strDefaultPath As String
        ' Left(..., 2) keeps the drive letter and colon, so a WINDIR of "C:\Windows" gives the
        ' default "C:\DebugFiles".
        strDefaultPath = Left(Environment.GetEnvironmentVariable("WINDIR"), 2) & "\DebugFiles"

        Using reg As RegistryKey = Registry.LocalMachine.OpenSubKey("SOFTWARE\PrinoVik")

            ' The command-line flag wins and forces Normal level, ignoring the registry DebugMode;
            ' the registry can still supply the path.
            If bCommandLineDebug Then
                _DebugMode = DebugMode.Normal
                _DebugEnabled = True
            ElseIf (Not reg Is Nothing) Then
                ' Val turns the stored value into a number whether it is held as text or as a
                ' number; a missing value yields 0.
                _DebugMode = Val(reg.GetValue("DebugMode", 0))
                _DebugEnabled = _DebugMode > DebugMode.Off
            End If

            If _DebugEnabled = True Then
                If (Not reg Is Nothing) Then
                    strDebugPath = reg.GetValue("DebugPath", "")
                    If String.IsNullOrEmpty(strDebugPath) Then strDebugPath = strDefaultPath
                Else
                    strDebugPath = strDefaultPath
                End If
                _FilePath.Append(strDebugPath)
                ' Adds the separator so that the assembly name appended later becomes a file name
                ' inside the directory rather than part of the directory name.
                If Not _FilePath.ToString.EndsWith("\") Then _FilePath.Append("\")
            End If

            ' If the directory cannot be created, logging is switched off entirely, so later
            ' writes do not fail one by one.
            If _DebugMode > DebugMode.Off Then
                If Directory.Exists(_FilePath.ToString) = False Then
                    Try
                        Directory.CreateDirectory(_FilePath.ToString)
                    Catch ex As Exception
                        _DebugMode = DebugMode.Off
                        _DebugEnabled = False
                    End Try
                End If
            End If
            _CustomFilePart = customFilePart
            If _DebugEnabled Then
                Dim appName As String = ""
                ' appName is still empty at this point, so the lookup runs every time.
                If appName = "" Then
                    Try
                        ' Uses the application's assembly name first and falls back to the
                        ' executing assembly; if both fail, the name stays empty and the file name
                        ' starts with the suffixes.
                        Dim app As ApplicationBase = New ApplicationBase
                        appName = app.Info.AssemblyName
                    Catch ex As Exception
                        Try
                            appName = System.Reflection.Assembly.GetExecutingAssembly.GetName.Name
                        Catch ex2 As Exception

                        End Try
                    End Try
                End If
                _FilePath.Append(appName)
                mLockObject = New Object
            End If
        End Using

    End Sub

    ''' <summary>
    ''' Outdent is applied before writing, so an Exit line lines up with its Enter line. Indent is
    ''' applied after writing, so only the following lines are shifted. For example, Enter at level
    ''' 0 writes at 0 and leaves 1, and the matching Exit drops to 0 before it writes.
    ''' </summary>
    Public Shared Sub Append(ByRef message As String, Optional ByVal mode As DebugMode = DebugMode.Normal, Optional indent As DebugIndent = DebugIndent.None)
        If Not _DebugEnabled Or _DebugMode = DebugMode.Off Then
            Exit Sub
        End If
        ' A Verbose message under a Normal setting is skipped; messages at or below the configured
        ' level pass.
        If mode > _DebugMode Then Exit Sub
        ' Each line holds the time, working set, paged memory and thread count, all right-aligned
        ' in fixed columns, then the indentation and the message.
        Dim logMessage As New StringBuilder(Now.ToString("HH:mm:ss.fff"))
        Dim currentProcess As Process = Process.GetCurrentProcess

        Select Case indent
            Case DebugIndent.Outdent
                Dim tempValue As Integer = _IndentLevel
                ' The level is only decremented while above 0, so extra Exit calls cannot make it
                ' negative. CompareExchange tries again when another thread changed it meanwhile.
                Do While tempValue > 0 AndAlso Threading.Interlocked.CompareExchange(_IndentLevel, tempValue - 1, tempValue) <> tempValue
                    tempValue = _IndentLevel
                Loop
            Case DebugIndent.ResetIndent
                Threading.Interlocked.Exchange(_IndentLevel, 0)
        End Select
        With logMessage
            .Append(" ").Append(currentProcess.WorkingSet64.ToString().PadLeft(10))
            .Append(" ").Append(currentProcess.PagedMemorySize64.ToString().PadLeft(10))
            .Append(currentProcess.Threads.Count.ToString().PadLeft(4))
            .Append(" ")
            .Append(Space(_IndentLevel * INDENT_SIZE))
            .Append(message)
            .Append(vbCrLf)

        End With
        ' Releases the Process object once its figures have been read.
        currentProcess.Dispose()

        Dim FullDebugPath As New StringBuilder(_FilePath.ToString)
        With FullDebugPath
            ' With base "C:\DebugFiles\MyApp" and part "Svc", the file becomes
            ' "C:\DebugFiles\MyApp.Svc.yyyyMMdd.log". Because the date is part of the name, a new
            ' file starts each day.
            If _CustomFilePart.Trim().Length > 0 Then
                .Append(".")
                .Append(_CustomFilePart)
            End If
            .Append(".").Append(Now.ToString("yyyyMMdd")).Append(".log")
        End With

        Try
            ' Serializes writes from this process's threads so that lines do not interleave; a
            ' failed write loses only that line.
            SyncLock mLockObject
                System.IO.File.AppendAllText(FullDebugPath.ToString, logMessage.ToString)
            End SyncLock
        Catch ex As Exception
            ' We expect that feeble attempts to append can fail, so discarding it is perfectly appropriate
        End Try

        If indent = DebugIndent.Indent Then Threading.Interlocked.Increment(_IndentLevel)
        If _IndentLevel > MAX_INDENT_LEVEL Then _IndentLevel = 0
    End Sub

    ''' <summary>
    ''' GetFrame(1) is the caller's frame, so the logged name is the method that called EnterMethod,
    ''' not EnterMethod itself. The line is logged at Normal level and raises the indent.
    ''' </summary>
    Public Overloads Shared Sub EnterMethod()
        If (_DebugEnabled = True) Then
            Dim stackFrame As StackFrame = New StackTrace().GetFrame(1)
            Dim invokingMethodBase As System.Reflection.MethodBase = stackFrame.GetMethod
            Dim enteringMessage As String = "Enter " + invokingMethodBase.ReflectedType.Name + "." + invokingMethodBase.Name
            Append(enteringMessage, DebugMode.Normal, DebugIndent.Indent)
        End If
    End Sub

    ''' <summary>
    ''' Checks the level before building the stack trace, so filtered calls skip that cost; Append
    ''' would filter them anyway.
    ''' </summary>
    Public Overloads Shared Sub EnterMethod(ByRef mode As DebugMode)
        If (_DebugEnabled = True AndAlso _DebugMode >= mode) Then
            Dim stackFrame As StackFrame = New StackTrace().GetFrame(1)
            Dim invokingMethodBase As System.Reflection.MethodBase = stackFrame.GetMethod
            Dim enteringMessage As String = "Enter " + invokingMethodBase.ReflectedType.Name + "." + invokingMethodBase.Name
            Append(enteringMessage, mode, DebugIndent.Indent)
        End If
    End Sub

    ''' <summary>
    ''' The extra text follows the method name after a single space.
    ''' </summary>
    Public Overloads Shared Sub EnterMethod(ByRef appendMessage As String)
        If (_DebugEnabled = True) Then
            Dim stackFrame As StackFrame = New StackTrace().GetFrame(1)
            Dim invokingMethodBase As System.Reflection.MethodBase = stackFrame.GetMethod
            Dim enteringMessage As String = "Enter " + invokingMethodBase.ReflectedType.Name + "." + invokingMethodBase.Name + " " + appendMessage
            Append(enteringMessage, DebugMode.Normal, DebugIndent.Indent)
        End If
    End Sub

    Public Overloads Shared Sub EnterMethod(ByRef mode As DebugMode, ByRef appendMessage As String)
        If (_DebugEnabled = True AndAlso _DebugMode >= mode) Then
            Dim stackFrame As StackFrame = New StackTrace().GetFrame(1)
            Dim invokingMethodBase As System.Reflection.MethodBase = stackFrame.GetMethod
            Dim enteringMessage As String = "Enter " + invokingMethodBase.ReflectedType.Name + "." + invokingMethodBase.Name + " " + appendMessage
            Append(enteringMessage, mode, DebugIndent.Indent)
        End If
    End Sub

    ''' <summary>
    ''' Mirrors EnterMethod but lowers the indent, so each Enter needs a matching Exit to keep later
    ''' lines aligned.
    ''' </summary>
    Public Overloads Shared Sub ExitMethod()
        If (_DebugEnabled = True) Then
            Dim stackFrame As StackFrame = New StackTrace().GetFrame(1)
            Dim invokingMethodBase As System.Reflection.MethodBase = stackFrame.GetMethod
            Dim enteringMessage As String = "Exit " + invokingMethodBase.ReflectedType.Name + "." + invokingMethodBase.Name
            Append(enteringMessage, DebugMode.Normal, DebugIndent.Outdent)
        End If
    End Sub

    Public Overloads Shared Sub ExitMethod(ByRef mode As DebugMode)
        If (_DebugEnabled = True AndAlso _DebugMode >= mode) Then
            Dim stackFrame As StackFrame = New StackTrace().GetFrame(1)
            Dim invokingMethodBase As System.Reflection.MethodBase = stackFrame.GetMethod
            Dim enteringMessage As String = "Exit " + invokingMethodBase.ReflectedType.Name + "." + invokingMethodBase.Name
            Append(enteringMessage, mode, DebugIndent.Outdent)
        End If
    End Sub

    Public Overloads Shared Sub ExitMethod(ByRef appendMessage As String)
        If (_DebugEnabled = True) Then
            Dim stackFrame As StackFrame = New StackTrace().GetFrame(1)
            Dim invokingMethodBase As System.Reflection.MethodBase = stackFrame.GetMethod
            Dim enteringMessage As String = "Exit " + invokingMethodBase.ReflectedType.Name + "." + invokingMethodBase.Name + " " + appendMessage
            Append(enteringMessage, DebugMode.Normal, DebugIndent.Outdent)
        End If
    End Sub

    Public Overloads Shared Sub ExitMethod(ByRef mode As DebugMode, ByRef appendMessage As String)
        If (_DebugEnabled = True AndAlso _DebugMode >= mode) Then
            Dim stackFrame As StackFrame = New StackTrace().GetFrame(1)
            Dim invokingMethodBase As System.Reflection.MethodBase = stackFrame.GetMethod
            Dim enteringMessage As String = "Exit " + invokingMethodBase.ReflectedType.Name + "." + invokingMethodBase.Name + " " + appendMessage
            Append(enteringMessage, mode, DebugIndent.Outdent)
        End If
    End Sub

    ''' <summary>
    ''' Only ex.Message is passed on; the stack trace and inner exceptions are not logged.
    ''' </summary>
    Public Shared Function ReportError(ByVal prompt As String, Optional ByVal ex As Exception = Nothing, Optional ByVal silentMode As Boolean = False) As String
        Dim returnMessage As String
        If ex IsNot Nothing Then
            Dim description As String
            description = ex.Message
            returnMessage = ReportError2(prompt, description, silentMode)
        Else
            returnMessage = ReportError2(prompt, "", silentMode)
        End If
        Return returnMessage
    End Function

    Public Shared Function ReportError2(ByVal prompt As String, ByVal description As String, ByVal silentMode As Boolean) As String
        prompt = prompt.Trim
        description = description.Trim
        Dim message As String
        ' The string comparison is True for any non-empty trimmed text, so a description made only
        ' of spaces takes the short form.
        If description > "" Then
            ' {1} is used twice, putting two line feeds before the quoted description, e.g. "There
            ' was a problem saving and the error's description was reported as : " followed by a
            ' blank line and "Disk full" in quotes.
            message = String.Format("There was a problem {0} and the error's description was reported as : {1}{1}""{2}""", prompt, vbLf, description)

        Else
            message = "There was a problem " + prompt
        End If
        ' Logged at Normal level with no indent change, whatever silentMode is.
        ___PSDebug.Append(message)
        Return message
    End Function

End Class
