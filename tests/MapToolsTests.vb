''' <summary>
''' Checks the map tools on maps written by TestMap. The tests cover fixing a Halo 2 signature on
''' demand and when closing a changed map, refusing the fix without a Halo 2 map, and compressing
''' and decompressing a Halo 1 Xbox map both directly and on opening it. Results are compared as
''' whole files, so any stray byte fails.
''' </summary>
Public Class MapToolsTests
    ''' <summary>
    ''' XORs every 4-byte word from offset 2048 to the end. The signature at 720 lies below 2048, so
    ''' writing it there leaves the XOR unchanged.
    ''' </summary>
    Private Shared Function Signature(ByVal map() As Byte) As Integer
        For i As Integer = 2048 To map.Length - 4 Step 4
            Signature = Signature Xor BitConverter.ToInt32(map, i)
        Next
    End Function

    <Fact>
    Public Sub FixingTheSignatureWritesTheXorAndShowsIt()
        Dim halo2 As TestMap = MapTests.Halo2()
        ' A wrong signature gives the fix something to change.
        halo2.Signature = &HDEADBEEF
        Dim map() As Byte = halo2.Write("")
        Open(halo2)
        Assert.Equal("0xDEADBEEF", MapSc.lblSig.Text)
        ' The flag is set before the call and must be cleared after it.
        MainSc.ClickSigFix = True
        Assert.Equal(New String() {"The signature is fixed"}, Boxes(Sub() MainSc.FixT3hStupidSig()).ToArray())
        Dim written() As Byte = File.ReadAllBytes(MainSc.HaloMap.mapSelection)
        BitConverter.GetBytes(Signature(map)).CopyTo(map, 720)
        ' A non-zero result keeps an unwritten field from passing the comparison.
        Assert.NotEqual(0, Signature(map))
        Assert.Equal(map, written)
        Assert.Equal("0x" & Hex(Signature(map)), MapSc.lblSig.Text)
        Assert.False(MainSc.ClickSigFix)
    End Sub

    <Fact>
    Public Sub AChangedHalo2MapGetsItsSignatureFixedQuietlyOnClosing()
        Dim map As TestMap = MapTests.Halo2()
        Dim file As String = Open(map).HaloMap.mapSelection
        ' The file changes behind the editor and changesMade is set, so closing must recompute the
        ' signature over the new bytes without asking.
        map.Tags(0).Meta(4) = 9
        MainSc.changesMade = True
        IO.File.WriteAllBytes(file, map.Write(""))
        Assert.Empty(Boxes(Sub() MainSc.CloseMap()))
        Dim written() As Byte = IO.File.ReadAllBytes(file)
        Assert.Equal(Signature(written), BitConverter.ToInt32(written, 720))
        Assert.False(MainSc.changesMade)
    End Sub

    <Fact>
    Public Sub WithoutAHalo2MapTheSignatureIsNotFixed()
        Main()
        MainSc.ClickSigFix = True
        ' Refused both with no map open and with a version 7 Halo 1 map.
        Assert.Equal(New String() {"You must open a Halo 2 map to fix its signature"}, Boxes(Sub() MapSc.butFixEncryption.PerformClick()).ToArray())
        Open(New TestMap(7))
        Assert.Equal(New String() {"You must open a Halo 2 map to fix its signature"}, Boxes(Sub() MapSc.butFixEncryption.PerformClick()).ToArray())
    End Sub

    Private Function XboxMap() As TestMap
        ' A Halo 1 Xbox map of version 5. Varied meta bytes and 4096 zero raw bytes give
        ' compression something to shrink.
        Dim map As New TestMap(5)
        map.Name = "beavercreek"
        Dim weap As TestTag = map.Add("weap", "weapons\pistol\pistol", 64)
        map.Add("proj", "weapons\pistol\bullet", 16)
        map.Add("weap", "weapons\rifle\rifle", 16)
        For i As Integer = 0 To 63
            weap.Meta(i) = CByte(i * 3)
        Next
        map.AddRaw(New Byte(4095) {})
        Return map
    End Function

    <Fact>
    Public Sub ACompressedMapDecompressesToTheSameTagsAndMeta()
        Main()
        Dim file As String = TempFile("xbox.map")
        Dim original() As Byte = XboxMap().Write(file)
        ' Compressing shrinks the file, and a second compress is refused.
        Assert.Equal(New String() {"Done compressing map"}, Boxes(Sub() MainSc.HaloMap.CompressMap(file)).ToArray())
        Assert.True(New FileInfo(file).Length < original.Length)
        Assert.Equal(New String() {"This map is allready compressed"}, Boxes(Sub() MainSc.HaloMap.CompressMap(file)).ToArray())
        MainSc.ClickCompress = True
        ' Decompressing restores the exact original bytes, and a second decompress is refused.
        Assert.Equal(New String() {"Done decompressing map"}, Boxes(Sub() MainSc.HaloMap.DecompressMap(file)).ToArray())
        Assert.False(MainSc.ClickCompress)
        Assert.Equal(original, IO.File.ReadAllBytes(file))
        Assert.Equal(New String() {"This map is allready decompressed"}, Boxes(Sub() MainSc.HaloMap.DecompressMap(file)).ToArray())
        ' A Halo 2 map is refused by both operations.
        MapTests.Halo2().Write(file)
        Assert.Equal(New String() {"This is not a Halo 1 xbox map"}, Boxes(Sub() MainSc.HaloMap.CompressMap(file)).ToArray())
        Assert.Equal(New String() {"This is not a Halo 1 xbox map"}, Boxes(Sub() MainSc.HaloMap.DecompressMap(file)).ToArray())
    End Sub

    <Fact>
    Public Sub OpeningACompressedMapAndAnsweringYesDecompressesAndLoadsIt()
        Main()
        Dim file As String = TempFile("test.map")
        Dim original() As Byte = XboxMap().Write(file)
        ' The map is compressed before OpenMap sees it. Answering Yes decompresses it in place and
        ' then loads it, leaving the original bytes on disk.
        Boxes(Sub() MainSc.HaloMap.CompressMap(file))
        MainSc.HaloMap.mapSelection = file
        MainSc.reloaded = True
        Dim texts As List(Of String) = Boxes(Sub() MainSc.OpenMap(), DialogResult.Yes)
        Assert.Equal(New String() {"This Halo 1 xbox map is compressed, would you like to decompress it?  Note: This may take several minutes to complete"}, texts.ToArray())
        Assert.True(MainSc.HaloMap.mapLoaded)
        Assert.Equal("beavercreek", MapSc.lblInternalName.Text)
        Assert.Equal("weap - Weapon", TagsSc.treTagInfo.Nodes(0).Text)
        Assert.Equal(original, IO.File.ReadAllBytes(file))
    End Sub
End Class
