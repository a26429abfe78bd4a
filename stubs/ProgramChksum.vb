' Stand-in for the checksum library (FileChksumPros.ProgramChksum): 32-bit byte sums of files and
' of the 512-byte EXT_CSD.
Imports System.IO
Imports UP2013Module

Namespace FileChksumPros

    Public Class ProgramChksum

        ''' <summary>Adds every byte of the named files (empty names skipped) into sum, modulo 2^32.</summary>
        Public Function CalcFilesChksum(ByVal files() As String, ByVal checksum() As Byte, ByRef sum As UInteger) As ModuleDLL.EnumRetcode
            Dim total As Long = 0
            Dim buf(1048575) As Byte
            For Each fn As String In files
                If fn = "" Then Continue For
                If Not File.Exists(fn) Then Return ModuleDLL.EnumRetcode.RC_FAIL
                Using fs As New FileStream(fn, FileMode.Open, FileAccess.Read)
                    Dim n As Integer = fs.Read(buf, 0, buf.Length)
                    Do While n > 0
                        For i As Integer = 0 To n - 1
                            total += buf(i)
                        Next
                        total = total And &HFFFFFFFFL
                        n = fs.Read(buf, 0, buf.Length)
                    Loop
                End Using
            Next
            sum = CUInt(total)
            Return ModuleDLL.EnumRetcode.RC_SUCCESS
        End Function

        ''' <summary>Adds the 512 EXT_CSD bytes into sum.</summary>
        Public Function CalcEcsdSum(ByVal reserved As Boolean, ByVal ecsd() As Byte, ByRef sum As UInteger) As ModuleDLL.EnumRetcode
            If ecsd Is Nothing OrElse ecsd.Length < 512 Then Return ModuleDLL.EnumRetcode.RC_FAIL
            Dim total As UInteger = 0
            For i As Integer = 0 To 511
                total += ecsd(i)
            Next
            sum = total
            Return ModuleDLL.EnumRetcode.RC_SUCCESS
        End Function

    End Class

End Namespace
