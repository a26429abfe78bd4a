Imports System.Security.Cryptography

''' <summary>The host's calls CreateBuffer, ClearBuffer(Close) and CalcCheckSum.</summary>
Public Class BufferTests

    ''' <summary>
    ''' Formats bytes as uppercase hex with no separators, the form the checksum strings are
    ''' compared against; for example {ABh, 01h} gives "AB01".
    ''' </summary>
    Private Shared Function Hex(data As Byte()) As String
        Return BitConverter.ToString(data).Replace("-", "")
    End Function

    <Fact>
    Public Sub CreateBufferMakesZeroBuffersAndTheirChecksum()
        Using h As New TestHost
            ' A 3-byte leftover buffer0.buf is written first, so the test shows that CreateBuffer
            ' replaces the old contents rather than keeping them.
            File.WriteAllBytes(Path.Combine(h.BufPath, "buffer0.buf"), {1, 2, 3})
            Dim f As FormFile = h.NewForm("OpenFile")
            f.CreateBuffer()
            ' The asserts below read the buffer files, so the test waits until the host reports
            ' one finished operation before checking.
            h.WaitFor(Function() h.Done() = 1)

            Assert.Equal(&H100000, h.Buf(0).Length)
            Assert.True(h.Buf(0).All(Function(b) b = 0))
            For i = 1 To 3
                Assert.Equal(New Byte(511) {}, h.Buf(i))
            Next
            ' Ordinal ordering keeps the expected list independent of culture. Each of the four
            ' buffers must have exactly one .buf and one .par file, and nothing else may be in the
            ' folder.
            Dim names = Directory.GetFiles(h.BufPath).Select(Function(n) Path.GetFileName(n)).OrderBy(Function(n) n, StringComparer.Ordinal)
            Assert.Equal({"buffer0.buf", "buffer0.par", "buffer1.buf", "buffer1.par", "buffer2.buf", "buffer2.par", "buffer3.buf", "buffer3.par"}, names)
            ' CHECKSUM-style labels are padded to eight characters before the colon, and all-zero
            ' buffers give 00000000.
            Assert.Equal({"USER    : 00000000", "EXT_CSD : 00000000", "BOOT1   : 00000000", "BOOT2   : 00000000"}, f.Opt.ChecksumValue.Take(4))
        End Using
    End Sub

    <Fact>
    Public Sub ClearBufferZeroesTheBuffers()
        Using h As New TestHost
            For i = 0 To 3
                ' Each 700-byte file of 5Ah is longer than 512 bytes, so the test can see BOOT2
                ' come back as exactly 512 zero bytes.
                File.WriteAllBytes(Path.Combine(h.BufPath, "buffer" & i & ".buf"), Enumerable.Repeat(CByte(&H5A), 700).ToArray())
            Next
            Dim f As FormFile = h.NewForm("OpenFile")
            f.ClearBuffer()
            h.WaitFor(Function() h.Done() = 1)

            Assert.True(h.Buf(0).All(Function(b) b = 0))
            Assert.Equal(New Byte(511) {}, h.Buf(3))
            Assert.Contains("Cleared buffer to blank data(00h)", h.Infos())
        End Using
    End Sub

    <Fact>
    Public Sub ClearBufferCloseFillsTheUserBufferWithFFhForEmmcSd()
        Using h As New TestHost
            Dim f As FormFile = h.NewForm("OpenFile", "CHECKSUM32", "EMMC_SD")
            ' There is no WaitFor here: the asserts follow the call directly, so the buffers must
            ' already be written when ClearBufferClose returns. With EMMC_SD the USER buffer
            ' becomes 8 MiB of FFh, while BOOT1 becomes 1 MiB of zeros.
            f.ClearBufferClose()

            Assert.Equal(&H800000, h.Buf(0).Length)
            Assert.True(h.Buf(0).All(Function(b) b = &HFF))
            Assert.Equal(New Byte(511) {}, h.Buf(1))
            Assert.Equal(&H100000, h.Buf(2).Length)
            Assert.True(h.Buf(2).All(Function(b) b = 0))
            Assert.Contains("Already cleared buffer to FFh for all area.", h.Infos())
        End Using
    End Sub

    Private Shared Sub WriteBuffers(h As TestHost)
        ' Four different sizes and patterns give every buffer a different hash, so a label paired
        ' with the wrong buffer would fail.
        File.WriteAllBytes(Path.Combine(h.BufPath, "buffer0.buf"), Enumerable.Range(0, 1000).Select(Function(i) CByte(i Mod 256)).ToArray())
        File.WriteAllBytes(Path.Combine(h.BufPath, "buffer1.buf"), Enumerable.Repeat(CByte(7), 512).ToArray())
        File.WriteAllBytes(Path.Combine(h.BufPath, "buffer2.buf"), Enumerable.Repeat(CByte(&H11), 300).ToArray())
        File.WriteAllBytes(Path.Combine(h.BufPath, "buffer3.buf"), Enumerable.Repeat(CByte(&H22), 10).ToArray())
    End Sub

    <Fact>
    Public Sub CalcCheckSumGivesEachBuffersMd5()
        Using h As New TestHost
            WriteBuffers(h)
            Dim f As FormFile = h.NewForm("OpenFile", "MD5")
            f.CalcCheckSum(True)
            h.WaitFor(Function() h.Done() = 1)

            Using md5 As MD5 = MD5.Create()
                For i = 0 To 3
                    ' Hash labels are not padded ("USER: ..."), unlike the eight-wide CHECKSUM
                    ' labels.
                    Assert.Equal({"USER", "EXT_CSD", "BOOT1", "BOOT2"}(i) & ": " & Hex(md5.ComputeHash(h.Buf(i))), f.Opt.ChecksumValue(i))
                Next
            End Using
        End Using
    End Sub

    <Fact>
    Public Sub CalcCheckSumGivesEachBuffersSha1()
        Using h As New TestHost
            WriteBuffers(h)
            ' ClassFile is driven directly, so CalcCheckSum runs on this thread and its result can
            ' be checked without waiting.
            Dim c As GALVALIA.ClassFile = h.NewFile(h.Opt("OpenFile", "SHA-1"))
            Assert.True(c.CalcCheckSum())

            Using sha As SHA1 = SHA1.Create()
                Assert.Equal("BOOT1: " & Hex(sha.ComputeHash(h.Buf(2))), c.Opt.ChecksumValue(2))
            End Using
        End Using
    End Sub

    <Fact>
    Public Sub Checksum32KeepsEightDigitsAndChecksum64SixteenAndTheParListsNonZeroBlocks()
        Using h As New TestHost
            Dim data(&H7FFFFF) As Byte
            ' The 100000h bytes of FFh make the sum 100000h × FFh = FF00000h, which prints as
            ' 0FF00000 in eight digits.
            For i = &H400000 To &H4FFFFF
                data(i) = &HFF
            Next
            File.WriteAllBytes(Path.Combine(h.BufPath, "buffer0.buf"), data)

            Dim c32 As GALVALIA.ClassFile = h.NewFile(h.Opt("OpenFile", "CHECKSUM32"))
            Assert.True(c32.CalcCheckSum())
            Assert.Equal("USER    : 0FF00000", c32.Opt.ChecksumValue(0))
            Assert.Equal("EXT_CSD : 00000000", c32.Opt.ChecksumValue(1))
            Assert.Equal("CHECKSUM: 0FF00000", c32.Opt.ChecksumTotal)
            Dim par() As String = File.ReadAllLines(Path.Combine(h.BufPath, "buffer0.par"))
            Assert.Equal({"EMMC,EM008M BGA153,CalcChecksum,0,FF00000", "400000,400000,400000,400000,FF00000"}, par)
            ' The value 3FC0000000h has bits above 32. The 32-bit form keeps only the low word,
            ' C0000000, while the CHECKSUM64 call below shows both words.
            Assert.Equal("USER    : C0000000", TestHost.CallPrivate(c32, "HexCheckSum", 0, &H3FC0000000L))

            Dim c64 As GALVALIA.ClassFile = h.NewFile(h.Opt("OpenFile", "CHECKSUM64"))
            Assert.True(c64.CalcCheckSum())
            ' The 64-bit form prints two eight-digit words separated by a space, with the high
            ' word first.
            Assert.Equal("USER    : 00000000 0FF00000", c64.Opt.ChecksumValue(0))
            Assert.Equal("USER    : 0000003F C0000000", TestHost.CallPrivate(c64, "HexCheckSum", 0, &H3FC0000000L))
        End Using
    End Sub

    <Fact>
    Public Sub ChksumProsWritesItsSumsToMainIniAndNoneForAMissingUserBuffer()
        Using h As New TestHost
            WriteBuffers(h)
            Dim c As GALVALIA.ClassFile = h.NewFile(h.Opt("OpenFile", "CHKSUM-PROS"))
            ' h.Infos() is passed as the failure message, so a failed run shows what the operation
            ' reported.
            Assert.True(c.CalcCheckSum(), h.Infos())

            ' USER: 1000 bytes of 0..255 repeated sum to 1E72Ch; BOOT1 300 x 11h = 13EC; BOOT2 10 x 22h = 154.
            Assert.Equal({"CHKSUM-USER: 0001E72C", "CHKSUM-BOOT1: 000013EC", "CHKSUM-BOOT2: 00000154", "CHKSUM: 0001FC6C", "EXTCSD: 00000E00", "EXTCKSM: 00020A6C"}, c.Opt.ChecksumValue)
            ' CHKSUM is the sum of the three areas: 1E72C + 13EC + 154 = 1FC6C. EXTCSD is 512 × 7
            ' = E00, and EXTCKSM adds the two: 1FC6C + E00 = 20A6C. The values are written under
            ' the section spelled [Cheksum].
            Dim ini As String = File.ReadAllText(Path.Combine(h.BasePath, "INI", "main.ini"))
            Assert.Contains("[Cheksum]", ini)
            Assert.Contains("Type=CHKSUM-PROS", ini)
            Assert.Contains("CHKSUM-USER=0001E72C", ini)
            Assert.Contains("EXTCKSM=00020A6C", ini)

            ' With buffer0.buf removed, the USER and total entries become NONE. The INI still
            ' keeps the CHKSUM-USER key with an empty value, while the BOOT1 sum is still written.
            File.Delete(Path.Combine(h.BufPath, "buffer0.buf"))
            Assert.True(c.CalcCheckSum())
            Assert.Equal("CHKSUM-USER : NONE", c.Opt.ChecksumValue(0))
            Assert.Equal("CHKSUM : NONE", c.Opt.ChecksumValue(3))
            ini = File.ReadAllText(Path.Combine(h.BasePath, "INI", "main.ini"))
            Assert.Contains("CHKSUM-USER=" & vbCrLf, ini)
            Assert.Contains("CHKSUM-BOOT1=000013EC", ini)
        End Using
    End Sub

End Class
