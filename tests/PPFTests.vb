''' <summary>
''' Drives the PPF maker and applier windows through their buttons and checks the patch bytes and
''' the patched maps. Make and Apply open a window, fill its text boxes and return the message boxes
''' that a click shows. The tests compare those messages with the expected completion or refusal
''' text. They cover a patch made from two maps, patches built by hand in the PPF1, PPF2 and PPF3
''' layouts, and inputs that must be refused.
''' </summary>
Public Class PPFTests
    Private Function Make(ByVal original As String, ByVal modded As String, ByVal patch As String) As List(Of String)
        MapSc.butMakePPF.PerformClick()
        MakePPFSc.txtOriginalMap.Text = original
        MakePPFSc.txtModdedMap.Text = modded
        MakePPFSc.txtPPFPatch.Text = patch
        MakePPFSc.txtPatchDescription.Text = "Test patch"
        Return Boxes(Sub() MakePPFSc.butMakePatch.PerformClick())
    End Function

    Private Function Apply(ByVal patch As String, ByVal map As String) As List(Of String)
        MapSc.butApplyPPF.PerformClick()
        ApplyPPFSc.txtPPFPatch.Text = patch
        ApplyPPFSc.txtOriginalMap.Text = map
        Return Boxes(Sub() ApplyPPFSc.butApplyPatch.PerformClick())
    End Function

    <Fact>
    Public Sub APatchMadeFromTwoMapsTurnsTheOriginalIntoTheModdedMap()
        Main()
        ' Changes at the first byte, in a 301-byte run in the middle and at the last byte check
        ' that differences at both ends of the file reach the patch.
        Dim original() As Byte = MapTests.Halo2().Write(TempFile("original.map"))
        Dim modded() As Byte = CType(original.Clone(), Byte())
        modded(0) = 1
        For i As Integer = 3000 To 3300
            modded(i) = CByte(i Mod 251)
        Next
        modded(modded.Length - 1) = 7
        File.WriteAllBytes(TempFile("modded.map"), modded)
        File.WriteAllBytes(TempFile("copy.map"), original)
        Assert.Equal(New String() {"Done making patch"}, Make(TempFile("original.map"), TempFile("modded.map"), TempFile("test.ppf")).ToArray())
        Dim patch() As Byte = File.ReadAllBytes(TempFile("test.ppf"))
        ' The header is the PPF30 tag, method byte 2 and the description padded to 50 characters,
        ' 56 bytes in all.
        Assert.Equal("PPF30" & Chr(2) & "Test patch".PadRight(50), Text.Encoding.ASCII.GetString(patch, 0, 56))
        Assert.Equal(New String() {"Done applying patch"}, Apply(TempFile("test.ppf"), TempFile("copy.map")).ToArray())
        Assert.Equal(modded, File.ReadAllBytes(TempFile("copy.map")))
    End Sub

    ''' <summary>
    ''' Builds the magic, the method byte and a 50-character description (56 bytes), then pads with
    ''' zeros up to size: New Byte(size - 57) holds size - 56 zeros, none when size is 56.
    ''' </summary>
    Private Function Header(ByVal magic As String, ByVal method As Integer, ByVal size As Integer) As List(Of Byte)
        Dim bytes As New List(Of Byte)(Text.Encoding.ASCII.GetBytes(magic & Chr(method) & "Hand-built".PadRight(50)))
        bytes.AddRange(New Byte(size - 57) {})
        Return bytes
    End Function

    <Fact>
    Public Sub HandBuiltPPF1PPF2AndPPF3PatchesApply()
        Main()
        Dim map As String = TempFile("patched.map")
        Dim patches As New List(Of List(Of Byte))
        Dim ppf1 As List(Of Byte) = Header("PPF10", 0, 56)
        ' A PPF1 record: a 4-byte offset of 100, length 2, then the bytes 11 and 12.
        ppf1.AddRange(BitConverter.GetBytes(100))
        ppf1.AddRange(New Byte() {2, 11, 12})
        patches.Add(ppf1)
        Dim ppf2 As List(Of Byte) = Header("PPF20", 1, 1084)
        ppf2.AddRange(BitConverter.GetBytes(200))
        ppf2.AddRange(New Byte() {1, 21})
        ' A FILE_ID.DIZ block follows the record; the final comparison shows none of it reaches
        ' the map.
        ppf2.AddRange(Text.Encoding.ASCII.GetBytes("@BEGIN_FILE_ID.DIZ a description@END_FILE_ID.DIZ"))
        patches.Add(ppf2)
        Dim ppf3 As List(Of Byte) = Header("PPF30", 2, 1084)
        ppf3(57) = 1
        ppf3(58) = 1
        ' PPF3 offsets take 8 bytes, and each record's data is followed by zero bytes of the same
        ' length, after which the next record must still be read correctly.
        ppf3.AddRange(BitConverter.GetBytes(300L))
        ppf3.AddRange(New Byte() {2, 31, 32, 0, 0})
        ppf3.AddRange(BitConverter.GetBytes(400L))
        ppf3.AddRange(New Byte() {1, 41, 0})
        patches.Add(ppf3)
        Dim expected(511) As Byte
        expected(100) = 11 : expected(101) = 12 : expected(200) = 21
        expected(300) = 31 : expected(301) = 32 : expected(400) = 41
        File.WriteAllBytes(map, New Byte(511) {})
        ' All three patches go into the same zeroed 512-byte map; their offsets do not overlap, so
        ' the result holds every record.
        For Each patch As List(Of Byte) In patches
            File.WriteAllBytes(TempFile("hand.ppf"), patch.ToArray())
            Assert.Equal(New String() {"Done applying patch"}, Apply(TempFile("hand.ppf"), map).ToArray())
        Next
        Assert.Equal(expected, File.ReadAllBytes(map))
    End Sub

    <Fact>
    Public Sub AFileThatIsNotAPatchAndMapsOfDifferentSizesAreRefused()
        Main()
        Dim original() As Byte = MapTests.Halo2().Write(TempFile("original.map"))
        File.WriteAllBytes(TempFile("notapatch.ppf"), original)
        Assert.Equal(New String() {"This is not a PPF patch"}, Apply(TempFile("notapatch.ppf"), TempFile("original.map")).ToArray())
        Assert.Equal(original, File.ReadAllBytes(TempFile("original.map")))
        File.WriteAllBytes(TempFile("longer.map"), original.Concat(New Byte(3) {}).ToArray())
        ' Deleting first lets File.Exists show that a refused make writes no patch.
        File.Delete(TempFile("none.ppf"))
        Assert.Equal(New String() {"The original and the modded map must be the same size"}, Make(TempFile("original.map"), TempFile("longer.map"), TempFile("none.ppf")).ToArray())
        Assert.False(File.Exists(TempFile("none.ppf")))
    End Sub
End Class
