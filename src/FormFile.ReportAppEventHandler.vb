' Declares a callback type on FormFile that carries one report string.
Imports System.Security.Cryptography
Imports FileChksumPros.FileChecksum


Partial Public Class FormFile
    Inherits System.Windows.Forms.Form

    Public Delegate Sub ReportAppEventHandler(ByVal rep As String)

End Class
