' Helper routines used across the program: INI file access and disk space queries that forward to
' the kernel32 wrappers in SafeNativeMethods, hex and bit conversions for byte buffers, keystroke
' filters for text input, and string padding and removal. The routines hold no shared state and
' can be called in any order.
Imports System.Text.RegularExpressions

Module ModuleCommon
    Friend Function WriteINI(ByVal Section As String, ByVal AppName As String, ByVal lpDefault As String, ByVal FileName As String) As Long
        '写入ini文件指定值
        WriteINI = SafeNativeMethods.WritePrivateProfileString(Section, AppName, lpDefault, FileName)
    End Function

    Friend Function GetINI(ByVal Section As String, ByVal AppName As String, ByVal lpDefault As String, ByVal FileName As String) As String
        '读取ini文件指定值，未找到返回空
        Dim ret As String
        GetINI = ""
        ret = ""
        ' The buffer is 2048 spaces, and its length is passed as nSize, so at most that many
        ' characters can come back from the profile call.
        ret = LSet(ret, 2048)
        ' The string is marshalled by reference, so the API writes the value into ret and ends it
        ' with a null character.
        SafeNativeMethods.GetPrivateProfileString(Section, AppName, lpDefault, ret, Len(ret), FileName)
        ' The result is cut just before the first Chr(0), which drops both the terminator and the
        ' unused padding spaces.
        GetINI = Left(ret, InStr(ret, Chr(0)) - 1)
    End Function

    Friend Function GetDiskFreeSpace(ByVal RootPathName As String, ByRef BytesFreeToCalller As Long, ByRef TotalBytes As Long, ByRef TotalFreeBytes As Long) As Long
        '获取磁盘总空间和空余空间
        GetDiskFreeSpace = SafeNativeMethods.GetDiskFreeSpaceEx(RootPathName, BytesFreeToCalller, TotalBytes, TotalFreeBytes)
    End Function

    Friend Function IsVbSdk() As Boolean
        '用于IDE模式下调试
        Dim VbSdk As String
        VbSdk = "E:\UP848PRO\VB\BIN"
        ' The directory path is uppercased before the search, so any casing of the fixed folder in
        ' the path still matches.
        If (InStr(UCase(My.Application.Info.DirectoryPath), VbSdk) > 0) Then
            Return True
        Else
            Return False
        End If
    End Function

    Friend Function Hex00(ByVal d As Byte) As String
        '字节转成2位
        Dim str As String
        str = Hex(d)
        ' The value is padded to two digits, for example 10 becomes "A" and then "0A".
        If Len(str) = 1 Then str = "0" + str
        Return str
    End Function

    Friend Function HexALL(ByVal d() As Byte, ByVal s As Int32, ByVal l As Int32) As String
        Dim i As Integer
        Dim str As String
        Dim strAll As String

        l = l - 1
        strAll = ""
        ' This reads l bytes starting at index s, for example {1,255} with s=0 and l=2 gives
        ' "01FF", and l=0 gives "".
        For i = 0 To l
            str = Hex(d(s + i))
            If Len(str) = 1 Then
                str = "0" & str
            End If
            strAll &= str
        Next i

        HexALL = strAll
    End Function

    Friend Function GetKeyCharHex(ByVal keychar As Char) As Char
        Dim ziregx As Regex
        ' Codes of 26 or below, such as backspace (8), pass through unchanged so control keys
        ' still work. Other characters are cleared when they fail the pattern and uppercased when
        ' they match.
        If Asc(keychar) > 26 Then
            ziregx = New Regex("^[A-Fa-f0-9]+$")
            If ziregx.IsMatch(keychar) = False Then
                keychar = ""
            Else
                keychar = UCase(keychar)
            End If
        End If
        Return keychar
    End Function

    Friend Function GetKeyCharNumeral(ByVal keychar As Char) As Char
        Dim ziregx As Regex
        If Asc(keychar) > 26 Then
            ziregx = New Regex("^[0-9]+$")
            If ziregx.IsMatch(keychar) = False Then
                keychar = ""
            Else
                keychar = UCase(keychar)
            End If
        End If
        Return keychar
    End Function

    Friend Function GetKeyCharNumeralCommaDashes(ByVal keychar As Char) As Char
        Dim ziregx As Regex
        If Asc(keychar) > 26 Then
            ziregx = New Regex("^[0-9,-]+$")
            If ziregx.IsMatch(keychar) = False Then
                keychar = ""
            Else
                keychar = UCase(keychar)
            End If
        End If
        Return keychar
    End Function

    Friend Function GetKeyCharPassword(ByVal keychar As Char) As Char
        Dim ziregx As Regex
        If Asc(keychar) > 26 Then
            ziregx = New Regex("^\w+$")
            If ziregx.IsMatch(keychar) = False Then
                keychar = ""
            Else
                keychar = UCase(keychar)
            End If
        End If
        Return keychar
    End Function

    Friend Function StringToBytes(ByVal str As String) As Byte()
        '将一个字符串转换成字节数组，每2个字符，一个字节
        Dim i As Integer
        Dim tstr As String
        Dim tbytes() As Byte
        ' Each pair of characters becomes one byte, for example "0AFF" gives {10,255}. With an odd
        ' length the last character is ignored, so "ABC" gives {&HAB}.
        ReDim tbytes(str.Length \ 2 - 1)
        For i = 0 To str.Length \ 2 - 1
            tstr = Mid(str, i * 2 + 1, 2)
            tbytes(i) = CByte("&H" & tstr)
        Next i
        Return tbytes
    End Function

    Friend Function BytesToBits(ByVal Bytes() As Byte, ByVal start As Integer, ByVal len As Integer, ByVal little2big As Boolean) As Byte()
        '将一个字节数组，转成位数组，little2big=1 小字节序转成大字节序 p[0]第一位，小字节序低位在前 big序高位在前
        Dim i As Integer
        Dim j As Integer
        Dim p() As Byte
        Dim sMax As Integer
        Dim bat As Integer

        ReDim p(len * 8 - 1)
        sMax = len - 1
        For i = 0 To sMax
            bat = Bytes(start + i)
            ' Bits are taken lowest first, so byte 6 yields 0,1,1,0,0,0,0,0 at p(i*8) to p(i*8+7).
            For j = 0 To 7
                If (bat And &H1) > 0 Then
                    p(i * 8 + j) = 1
                Else
                    p(i * 8 + j) = 0
                End If
                bat = bat \ 2
            Next j
        Next i
        ' The whole bit array is reversed, not each byte on its own. With one byte of 6 the result
        ' is 0,0,0,0,0,1,1,0, and with several bytes the last byte's highest bit comes first.
        If little2big Then
            Dim q() As Byte
            ReDim q(p.Length - 1)
            sMax = len * 8 - 1
            For i = 0 To sMax
                q(i) = p(sMax - i)
            Next i
            For i = 0 To sMax
                p(i) = q(i)
            Next i
        End If
        Return p
    End Function

    Friend Function AddPre00(ByVal str As String) As String
        ' A shorter string is left-padded with zeros to two characters, for example "5" becomes
        ' "05" and "" becomes "00".
        AddPre00 = ("00".Substring(0, 2 - str.Length) & str)
    End Function

    Friend Function AddPreString(ByVal str As String, ByVal pre As String, ByVal revlen As Integer) As String
        '补全string，前向，补够revlen长
        Dim tmppre As String
        tmppre = ""
        For i As Integer = 0 To revlen - 1
            tmppre &= pre
        Next
        ' The first revlen - str.Length characters of the repeated pad are used, for example
        ' ("7","0",3) gives "007".
        AddPreString = tmppre.Substring(0, revlen - str.Length) & str
    End Function

    Friend Function AddSufString(ByVal str As String, ByVal suf As String, ByVal revlen As Integer) As String
        '补全string，后向，补够revlen长
        Dim tmpsuf As String
        tmpsuf = ""
        For i As Integer = 0 To revlen - 1
            tmpsuf &= suf
        Next
        ' The padding goes after the text, for example ("7","0",3) gives "700".
        AddSufString = str & tmpsuf.Substring(0, revlen - str.Length)
    End Function

    Friend Function ReplaceString(ByVal input As String, ByVal arraysub As String, Optional ByVal delimiter As String = "") As String
        '删除含有的字符串
        Dim inputch As String
        Dim arrayss() As String
        Dim tmpstr As String

        inputch = input
        ReDim arrayss(0)
        ' With no delimiter the whole arraysub is one token and every occurrence of it is removed.
        If delimiter = "" Then
            arrayss(0) = arraysub
        Else
            arrayss = Split(arraysub, delimiter)
        End If

        For Each tmpstr In arrayss
            ' A token is removed only when the delimiter follows it. The match is case-sensitive,
            ' so input "a,b,c" with tokens "a,c" and "," gives "b,c".
            inputch = Replace(inputch, tmpstr & delimiter, "", 1, -1, CompareMethod.Binary)
        Next

        Return inputch
    End Function
End Module
