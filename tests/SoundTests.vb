''' <summary>
''' Builds maps whose sound tags reach their chunks through an ugh! tag, then checks what the raw
''' data window shows and what the save calls write. SoundMap lays out the tags and raw chunks, and
''' OpenSound opens such a map, shows the raw data window and selects a tag. The tests then read the
''' window's labels or save through MainSc. Further tests cover a Halo 1 map and model tags.
''' </summary>
Public Class SoundTests
    ''' <summary>
    ''' The values 0 to 63, while ChunkB holds 100 to 131, so the two can be told apart in saved
    ''' files.
    ''' </summary>
    Private Shared ReadOnly ChunkA() As Byte = Enumerable.Range(0, 64).Select(Function(i) CByte(i)).ToArray()
    Private Shared ReadOnly ChunkB() As Byte = Enumerable.Range(100, 32).Select(Function(i) CByte(i)).ToArray()

    ''' <summary>
    ''' Two sounds and the ugh! tag that finds their chunks: the first (stereo, Xbox ADPCM, pitch
    ''' range 1) has two chunks in this map after rawBefore bytes, the second (pitch range 0)
    ''' one in shared.map.
    ''' </summary>
    Private Function SoundMap(ByVal rawBefore As Integer) As TestMap
        Dim map As New TestMap(8)
        ' Padding before the chunks moves their file offsets; rawBefore = 0 adds nothing.
        map.AddRaw(New Byte(rawBefore - 1) {})
        Dim sound As TestTag = map.Add("snd!", "sound\weapons\rifle\fire", 20)
        Dim reload As TestTag = map.Add("snd!", "sound\weapons\rifle\reload", 20)
        ' A 72-byte header, then two 12-byte, two 16-byte and three 12-byte entries: 164 bytes,
        ' with blocks at 72, 96 and 128.
        Dim gestalt As TestTag = map.Add("ugh!", "i've got a lovely bunch of coconuts", 72 + 2 * 12 + 2 * 16 + 3 * 12)
        sound.Meta(4) = 1
        sound.Meta(5) = 1
        sound.Put(8, 1)
        gestalt.PutReflexive(&H20, 2, 72)
        gestalt.PutReflexive(&H28, 2, 96)
        gestalt.PutReflexive(&H40, 3, 128)
        ' These words link each pitch range through the 96 block to its run of chunk entries at
        ' 128: the first sound reaches entries 1 and 2, the second entry 0.
        gestalt.Put(72 + 12 + 8, &H10001)
        gestalt.Put(96 + 12, &H10000)
        gestalt.Put(96 + 16 + 12, &H20001)
        ' Entry 0 has its high bit set and is shown as shared.map at 0x100.
        gestalt.Put(128, &H80000100)
        gestalt.Put(128 + 4, 16)
        gestalt.Put(140, map.AddRaw(ChunkA))
        ' Bits above the length are set here, yet the window reports 64, the chunk's own length.
        gestalt.Put(140 + 4, &H3000000 Or ChunkA.Length)
        gestalt.Put(152, map.AddRaw(ChunkB))
        gestalt.Put(152 + 4, ChunkB.Length)
        Return map
    End Function

    Private Sub OpenSound(ByVal tag As Integer, Optional ByVal rawBefore As Integer = 0)
        Open(SoundMap(rawBefore))
        MainSc.mnuWindowsRawData.PerformClick()
        SelectTag(tag)
    End Sub

    <Fact>
    Public Sub SelectingASoundListsItsChunks()
        OpenSound(1)
        Assert.True(RawDataSc.grpSoundEdit.Visible)
        Assert.Equal(New String() {"Chunk1", "Chunk2"}, RawDataSc.treSoundChunks.Nodes.Cast(Of TreeNode).Select(Function(n) n.Text).ToArray())
        Assert.Equal("2", RawDataSc.lblSoundChannels.Text)
        Assert.Equal("Xbox ADPCM", RawDataSc.lblSoundFormat.Text)
        ' 96 = 64 + 32, both chunks of the first sound.
        Assert.Equal("96", RawDataSc.lblCombinedSize.Text)
        Assert.Equal("Internal", RawDataSc.lblSoundMap.Text)
        Assert.Equal("64", RawDataSc.lblSoundSize.Text)
        Assert.Equal("0x" & Hex(TestMap.RawStart), RawDataSc.lblSoundOffset.Text)
        RawDataSc.treSoundChunks.SelectedNode = RawDataSc.treSoundChunks.Nodes(1)
        Assert.Equal("32", RawDataSc.lblSoundSize.Text)
        Assert.Equal("0x" & Hex(TestMap.RawStart + 64), RawDataSc.lblSoundOffset.Text)
    End Sub

    <Fact>
    Public Sub SavingWritesTheChunksWithAndWithoutTheHeader()
        OpenSound(1)
        Dim file As String = TempFile("chunk.wav")
        ' Chunk index 1 is the second chunk, saved raw without a header.
        MainSc.SaveChunk(file, 1, False)
        Assert.Equal(ChunkB, IO.File.ReadAllBytes(file))
        MainSc.SaveSound(file, True)
        Dim r As New BinaryReader(IO.File.OpenRead(file))
        Dim header As New frmMain.AdpcmHeader
        header.ReadHeader(r)
        ' Asking for more bytes than remain returns everything after the header, so nothing but
        ' the two chunks may follow it.
        Dim rest() As Byte = r.ReadBytes(200)
        r.Close()
        Assert.Equal("RIFF WAVE fmt  data", String.Join(" ", header.RiffHeader, header.WaveHeader, header.FmtHeader, header.DataHeader))
        Assert.Equal(2, header.ChannelCount)
        Assert.Equal(&H69, header.WaveTypeFormat)
        Assert.Equal(92, header.DataChunkSize)
        Assert.Equal(ChunkA.Concat(ChunkB).ToArray(), rest)
    End Sub

    <Fact>
    Public Sub ASoundInSharedMapShowsItAndIsNotSaved()
        OpenSound(2)
        Assert.Equal("shared.map", RawDataSc.lblSoundMap.Text)
        Assert.Equal("0x100", RawDataSc.lblSoundOffset.Text)
        Assert.Equal(New String() {"Saving sounds from external maps is not supported at this time." & vbCrLf & "Look for this feature in an upcoming version."}, Boxes(Sub() MainSc.SaveSound(TempFile("shared.wav"), False)).ToArray())
    End Sub

    <Fact>
    Public Sub AChunkAt0x8000To0xFFFFIsSavedFromTheMap()
        ' 0x9000 bytes of padding put ChunkA at 0x6000 + 0x9000 = 0xF000, inside 0x8000 to 0xFFFF,
        ' yet it must still read as internal and save from this map.
        OpenSound(1, &H9000)
        Assert.Equal("Internal", RawDataSc.lblSoundMap.Text)
        Assert.Equal("0xF000", RawDataSc.lblSoundOffset.Text)
        Dim file As String = TempFile("chunk.wav")
        MainSc.SaveChunk(file, 0, False)
        Assert.Equal(ChunkA, IO.File.ReadAllBytes(file))
    End Sub

    <Fact>
    Public Sub AHalo1SoundHasNoEditor()
        Dim map As New TestMap(7)
        map.Add("snd!", "sound\rifle", 20)
        map.Add("weap", "weapons\rifle", 20)
        Open(map)
        MainSc.mnuWindowsRawData.PerformClick()
        SelectTag(1)
        Assert.True(RawDataSc.lblNoRawDataEditor.Visible)
        Assert.False(RawDataSc.grpSoundEdit.Visible)
    End Sub

    <Fact>
    Public Sub AModelShowsItsModelsRawData()
        Dim map As New TestMap(8)
        For Each name As String In New String() {"objects\rifle", "objects\pistol"}
            Dim mode As TestTag = map.Add("mode", name, 44 + 52 + 200)
            mode.PutReflexive(36, 2, 44)
            ' The name lengths 13 and 14 give the first models' offsets 0x800D and 0x800E, so the
            ' labels show which tag was selected last.
            mode.Put(44 + 52, &H8000 + name.Length)
            mode.Put(44 + 56, &H400)
            mode.Put(44 + 152, &H80001000)
            mode.Put(44 + 156, &H200)
        Next
        Open(map)
        MainSc.mnuWindowsRawData.PerformClick()
        ' Selecting the first model tag shows one box holding the file offset of its reflexive
        ' block, 44 bytes into its meta; the box from the second selection is discarded.
        Assert.Equal(New String() {Hex(map.Tags(0).Offset + 44)}, Boxes(Sub() SelectTag(1)).ToArray())
        Boxes(Sub() SelectTag(2))
        Assert.Equal(New String() {"Model1", "Model2"}, RawDataSc.treModels.Nodes.Cast(Of TreeNode).Select(Function(n) n.Text).ToArray())
        Assert.Equal("2", RawDataSc.lblModelCount.Text)
        Assert.Equal("800E", RawDataSc.lblMODEOffset.Text)
        Assert.Equal("1024", RawDataSc.lblMODESize.Text)
        RawDataSc.treModels.SelectedNode = RawDataSc.treModels.Nodes(1)
        Assert.Equal("80001000", RawDataSc.lblMODEOffset.Text)
        Assert.Equal("512", RawDataSc.lblMODESize.Text)
        ' Each value stands beside its own caption.
        Assert.Equal("Model Size:", RawDataSc.lblModeSiz.Text)
        Assert.Equal(RawDataSc.lblModeOff.Top, RawDataSc.lblMODEOffset.Top)
        Assert.Equal(RawDataSc.lblModeSiz.Top, RawDataSc.lblMODESize.Top)
    End Sub
End Class
