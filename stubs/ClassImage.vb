' Stand-in for the host program's image decoder (UP2013Module.ClassImage). It decodes no image
' format: an open ImgFs counts as an image, so a file that passes ClassFile's own header check
' is taken as one, and it holds no part records.
Imports System.IO

Namespace UP2013Module

    Public Class ClassImage

        Public Dev As ModuleDLL.gDeviceStructure
        Public Opt As ModuleDLL.gOptionStructure
        Public ImgFs As FileStream
        Public RecordSize As Integer
        Public ImgAddress As Long
        Public StartAddress As Long
        Public EndAddress As Long
        Public IniError As Boolean
        Public Ver As Integer
        Public PartImageProject As Integer
        Public Types As String = ""
        Public Manu As String = ""
        Public Device As String = ""
        Public SizeAll As Long
        Public BlockSize As Integer
        Public Note As String = ""

        Public Function DecodePartInit() As Boolean
            Return ImgFs IsNot Nothing
        End Function

        Public Function DecodePartVer(ByRef ver As Integer, ByRef partVersion As Integer, ByRef info As String) As Boolean
            ver = 0
            partVersion = 0
            Return ImgFs IsNot Nothing
        End Function

        Public Function GetImageInfo() As Boolean
            If ImgFs Is Nothing Then Return False
            SizeAll = ImgFs.Length
            Return True
        End Function

        Public Function DecodePartString(ByVal record As Integer, ByRef value As String) As Boolean
            Return False
        End Function

        Public Function FindDecodePart(ByVal record As Integer, ByRef index As Integer) As Boolean
            Return False
        End Function

    End Class

End Namespace
