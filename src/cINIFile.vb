Imports System.Security.Permissions
Imports System.Runtime.InteropServices
Imports System.Text

''' <summary>
''' Wraps the Win32 private profile functions for the one INI file named at construction. Every
''' write calls Flush before returning, so the change reaches disk straight away.
''' </summary>
Public Class cINIFile
    Private mstrFilename As String

    Public Function WriteSection(ByRef SectionName As String, ByRef Data As String) As Boolean
        'writes the data for a section (in the form of key=value
        'strings separated by null chars)
        'returns true if it worked, false if not
        Dim lngReturn As Integer = 0

        ___PSDebug.EnterMethod(SectionName.Replace(Chr(0), "....."))
        lngReturn = NativeMethods.WritePrivateProfileSection( _
            SectionName, Data, mstrFilename)
        ___PSDebug.Append("Return value : " & lngReturn.ToString & _
            ",error code : " & _
            NativeMethods.GetLastError.ToString, DebugMode.Normal, DebugIndent.None)
        Flush()
        ___PSDebug.ExitMethod()
        ' The API returns zero on failure, so any nonzero result counts as success.
        Return (Not (lngReturn = 0))
    End Function

    Public Function WriteString(ByRef Section As String, ByRef Key As String, ByRef Value As String) As Boolean
        Dim lngReturn As Integer = 0

        ___PSDebug.EnterMethod(Section & "," & Key & "," & Value)
        lngReturn = NativeMethods.WritePrivateProfileString( _
            Section, Key, Value, mstrFilename)
        ___PSDebug.Append("Return value : " & lngReturn.ToString & _
            ",error code : " & _
            NativeMethods.GetLastError.ToString, DebugMode.Normal, DebugIndent.None)
        Flush()
        ___PSDebug.ExitMethod()
        Return (Not (lngReturn = 0))
    End Function

    Public Function ReadString(ByRef Section As String, ByRef Key As String, ByRef [Default] As String) As String
        Dim strReturn As String = ""
        Dim lngResult As Integer
        Dim sbValue As StringBuilder

        ___PSDebug.EnterMethod(Section & "," & Key & "," & [Default])
        lngResult = 0
        'allocate space for output value
        sbValue = New StringBuilder(256)
        ' The buffer capacity of 256 is passed as nSize, so the API cuts longer values to fit.
        lngResult = NativeMethods.GetPrivateProfileString( _
            Section, Key, [Default], sbValue, sbValue.Capacity, mstrFilename)
        ___PSDebug.Append("Read " & lngResult.ToString & " chars, error code : " & _
            NativeMethods.GetLastError.ToString, DebugMode.Normal, DebugIndent.None)
        ' The count excludes the terminator. A zero count, from an empty value with an empty
        ' default, leaves the empty string.
        If lngResult > 0 Then
            strReturn = Left$(sbValue.ToString, lngResult)
        End If
        ___PSDebug.ExitMethod(strReturn)
        Return strReturn
    End Function

    Public Function WriteInteger(ByRef Section As String, ByRef Key As String, ByRef Value As Integer) As Boolean
        'writes an integer value to a given section/key
        Dim lngReturn As Integer = 0

        ___PSDebug.EnterMethod(Section & "," & Key & "," & Value)
        lngReturn = NativeMethods.WritePrivateProfileString( _
            Section, Key, Value.ToString, mstrFilename)
        ___PSDebug.Append("Return value : " & lngReturn.ToString & _
            ",error code : " & _
            NativeMethods.GetLastError.ToString, DebugMode.Normal, DebugIndent.None)
        Flush()
        ___PSDebug.ExitMethod()
        Return (Not (lngReturn = 0))
    End Function

    ''' <summary>
    ''' The API returns Default when the section or key is not found.
    ''' </summary>
    Public Function ReadInteger(ByRef Section As String, ByRef Key As String, ByRef [Default] As Integer) As Integer
        'reads an integer value from a given section/key
        'returns the value, or the default if it failed
        Return NativeMethods.GetPrivateProfileInt(Section, Key, [Default], mstrFilename)
    End Function

    Public Function WriteBoolean(ByRef Section As String, ByRef Key As String, ByRef Value As Boolean) As Boolean
        'writes a boolean value to a given section/key
        'returns true if the value was written, false otherwise (e.g. file not
        'writable)
        Dim lngReturn As Integer = 0

        ___PSDebug.EnterMethod(Section & "," & Key & "," & Value)
        'setting a flag with any value other than 0 implies
        'that that flag is on. Therefore the value -1
        'represents all bits set to 1 - as turning on each individual
        'property on = -1 using a bitwise OR operator
        lngReturn = NativeMethods.WritePrivateProfileString( _
            Section, Key, (-CInt(Value)).ToString, mstrFilename)
        ___PSDebug.Append("Return value : " & lngReturn.ToString & _
            ",error code : " & _
            NativeMethods.GetLastError.ToString, DebugMode.Normal, DebugIndent.None)
        Flush()
        ___PSDebug.ExitMethod()
        Return (Not (lngReturn = 0))
    End Function

    Public Function ReadBoolean(ByRef Section As String, ByRef Key As String, ByRef [Default] As Boolean) As Boolean
        'reads a boolean value from a given section/key
        Dim lngReturn As Integer
        Dim blnReturn As Boolean

        ___PSDebug.EnterMethod(Section & "," & Key & "," & [Default])
        'setting a flag with any value other than 0 implies
        'that that flag is on. Therefore the value -1
        'represents all bits set to 1 - as turning on each individual
        'property on = -1 using a bitwise OR operator
        lngReturn = NativeMethods.GetPrivateProfileInt( _
            Section, Key, (-CInt([Default])), mstrFilename)
        ' Only an exact 1 reads as True. Any other number, including 2, reads as False.
        blnReturn = (lngReturn = 1)
        ___PSDebug.ExitMethod()
        Return blnReturn
    End Function

    <EnvironmentPermission(SecurityAction.LinkDemand, Unrestricted:=True)> _
    Public Function ReadSectionAsStringArray(ByRef Section As String) As String()
        'returns the contents of the specified section as an array of
        'key=value strings
        Return Split(ReadSectionAsString(Section).Replace(Chr(0) & Chr(0), ""), Chr(0))
    End Function

    <EnvironmentPermission(SecurityAction.LinkDemand, Unrestricted:=True)> _
    Public Function ReadSectionAsString(ByRef Section As String) As String
        'returns the contents of the specified section as a string
        'of key=value strings, each separated by chr$(0)
        Dim strReturn As String = ""
        Dim lngReturn As Integer
        Dim chrByte As Char
        Dim lngBuffer As IntPtr

        ' Room for 10000 characters, matching the nSize passed below. The API truncates larger
        ' sections.
        lngBuffer = Marshal.AllocHGlobal(10000 * Marshal.SizeOf(chrByte))
        ' The Ansi declaration gives one byte per character, which is why the loop reads single
        ' bytes.
        lngReturn = NativeMethods.GetPrivateProfileSection(Section, lngBuffer, 10000, mstrFilename)
        'returned value is an area of non-moveable memory terminated
        'by 2 x null (0) chars
        For i As Integer = 0 To lngReturn
            chrByte = Convert.ToChar(Marshal.ReadByte(lngBuffer, i))
            strReturn &= chrByte
        Next
        ' Memory from AllocHGlobal is not garbage collected and must be freed here.
        Marshal.FreeHGlobal(lngBuffer)
        Return strReturn
    End Function

    Private Sub Flush()
        'ensures that any changes are written to disk
        NativeMethods.WritePrivateProfileString(Nothing, Nothing, Nothing, mstrFilename)
    End Sub

    Public Sub New(ByVal Filename As String)
        mstrFilename = Filename
    End Sub

    Private Class NativeMethods
        Declare Auto Function GetPrivateProfileString Lib "kernel32.dll" (ByVal lpApplicationName As String, _
            ByVal lpKeyName As String, ByVal lpDefault As String, ByVal lpReturnedString As System.Text.StringBuilder, _
            ByVal nSize As Integer, ByVal lpFileName As String) As Integer

        Declare Auto Function WritePrivateProfileString Lib "kernel32.dll" (ByVal lpApplicationName As String, _
            ByVal lpKeyName As String, ByVal lpString As String, ByVal lpFileName As String) As Integer
        Declare Auto Function GetPrivateProfileInt Lib "kernel32.dll" (ByVal lpApplicationName As String, _
            ByVal lpKeyName As String, ByVal nDefault As Integer, _
            ByVal lpFileName As String) As Integer
        Declare Ansi Function GetPrivateProfileSection Lib "kernel32.dll" (ByVal lpAppName As String, ByVal lpReturnedString As IntPtr, _
            ByVal nSize As Integer, ByVal lpFilename As String) As Integer
        Declare Auto Function WritePrivateProfileSection Lib "kernel32.dll" (ByVal lpAppName As String, _
            ByVal lpString As String, ByVal lpFileName As String) As Integer
        Declare Function GetLastError Lib "kernel32" () As Integer
    End Class

    Public ReadOnly Property FileName() As String
        Get
            Return mstrFilename
        End Get
    End Property
End Class
