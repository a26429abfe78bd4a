' Declares kernel32 platform-invoke entry points for the ANSI versions of the INI profile read and
' write calls and the disk free space query, which the wrappers in ModuleCommon call. Strings are
' marshalled as VB by-reference strings, so the native side can write into a caller's buffer,
' which GetINI relies on. The attribute on the class skips the runtime security stack walk on each
' call.
Imports System.Runtime.InteropServices
Imports System.Security

<SuppressUnmanagedCodeSecurity()> _
Friend NotInheritable Class SafeNativeMethods

    ''' <summary>
    ''' The private constructor prevents instances, so the class only exposes its shared
    ''' declarations.
    ''' </summary>
    Private Sub New()
    End Sub

    <DllImport("kernel32", EntryPoint:="WritePrivateProfileStringA", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=True)> _
    Friend Shared Function WritePrivateProfileString(<MarshalAs(UnmanagedType.VBByRefStr)> ByRef lpApplicationName As String, <MarshalAs(UnmanagedType.VBByRefStr)> ByRef lpKeyName As String, <MarshalAs(UnmanagedType.VBByRefStr)> ByRef lpString As String, <MarshalAs(UnmanagedType.VBByRefStr)> ByRef lpFileName As String) As Integer
    End Function

    ''' <summary>
    ''' lpReturnedString must already be sized by the caller, and nSize gives the number of
    ''' characters the API may write into it.
    ''' </summary>
    <DllImport("kernel32", EntryPoint:="GetPrivateProfileStringA", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=True)> _
    Friend Shared Function GetPrivateProfileString(<MarshalAs(UnmanagedType.VBByRefStr)> ByRef lpApplicationName As String, <MarshalAs(UnmanagedType.VBByRefStr)> ByRef lpKeyName As String, <MarshalAs(UnmanagedType.VBByRefStr)> ByRef lpDefault As String, <MarshalAs(UnmanagedType.VBByRefStr)> ByRef lpReturnedString As String, ByVal nSize As Integer, <MarshalAs(UnmanagedType.VBByRefStr)> ByRef lpFileName As String) As Integer
    End Function

    <DllImport("kernel32", EntryPoint:="GetDiskFreeSpaceExA", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=True)> _
    Friend Shared Function GetDiskFreeSpaceEx(<MarshalAs(UnmanagedType.VBByRefStr)> ByRef lpDirectoryName As String, ByRef lpFreeBytesAvailableToCaller As Long, ByRef lpTotalNumberOfBytes As Long, ByRef lpTotalNumberOfFreeBytes As Long) As Integer
    End Function

End Class
