Imports System.Xml

Public Class MetaTests
    ''' <summary>
    ''' A weapon (tag first + 1) with a reflexive at 40, a dependency on a bitmap at 8 and a lone ID
    ''' of a projectile at 28; with first > 0, other tags come before it, so its offset and the
    ''' identifiers differ. A second bitmap and projectile are there to swap to.
    ''' </summary>
    Public Shared Function Weapon(ByVal first As Integer, Optional ByVal size As Integer = 64, Optional ByVal version As Integer = 8) As TestMap
        ' Each Add places its meta right after the previous one, starting at MetaStart. With first
        ' = 0 the weapon sits at 0x1000; with first = 2 it sits at 0x1020, after two 16-byte
        ' sceneries, and its identifier is larger by 2 * &H10001.
        Dim map As New TestMap(version)
        For i As Integer = 1 To first
            map.Add("scen", "scenery\rock" & i, 16)
        Next
        Dim weap As TestTag = map.Add("weap", "objects\weapons\rifle\rifle", size)
        Dim rifle As TestTag = map.Add("bitm", "objects\weapons\rifle\bitmaps\rifle", 32)
        Dim bullet As TestTag = map.Add("proj", "objects\weapons\rifle\bullet", 32)
        map.Add("bitm", "objects\weapons\pistol\bitmaps\pistol", 32)
        map.Add("proj", "objects\weapons\rocket\rocket", 32)
        ' The bullet also depends on the rifle bitmap, so a recursive extract reaches that bitmap
        ' by two paths and must still write it once.
        bullet.PutDependency(0, rifle)
        weap.PutDependency(8, rifle)
        weap.Put(28, bullet.ID)
        ' Count 1 at 40 and the block address at 44 (0x2C), pointing at offset 48 (0x30) of this
        ' meta, where the next Put places a value inside the block.
        weap.PutReflexive(40, 1, 48)
        weap.Put(48, &H12345678)
        Return map
    End Function

    ''' <summary>
    ''' Runs ExtractMeta on tag, a 1-based position as in SelectTag, writing to target: the .meta
    ''' file for a single tag, or the root folder for a recursive one.
    ''' </summary>
    Private Function Extract(ByVal tag As Integer, ByVal target As String, ByVal recursive As Boolean) As String
        Dim fs As New FileStream(MainSc.HaloMap.mapSelection, FileMode.Open)
        ' ExtractMeta records the paths it writes in prevExtractedTag; starting from one empty
        ' slot keeps an earlier extraction's names out of this one.
        ReDim MainSc.prevExtractedTag(0)
        MainSc.ExtractMeta(tag, target, "rifle.weap.meta", recursive, fs, False)
        fs.Close()
        Return target
    End Function

    ''' <summary>
    ''' Deletes and recreates the temp folder so files left by an earlier run are not counted by
    ''' GetFiles.
    ''' </summary>
    Private Function Fresh(ByVal name As String) As String
        Dim folder As String = TempFile(name)
        If Directory.Exists(folder) Then Directory.Delete(folder, True)
        Directory.CreateDirectory(folder)
        Return folder
    End Function

    <Fact>
    Public Sub ExtractingATagWritesItsBytesAndItsStructure()
        Dim map As TestMap = Weapon(0)
        Open(map)
        SelectTag(1)
        Dim file As String = Extract(1, Path.Combine(Fresh("extract"), "rifle.weap.meta"), False)
        ' The .meta file holds the tag's bytes unchanged; the located fields go into the companion
        ' .xml.
        Assert.Equal(map.Tags(0).Meta, IO.File.ReadAllBytes(file))
        Dim xml As New XmlDocument
        xml.Load(file & ".xml")
        Assert.Equal("weap", xml.SelectSingleNode("/Data/TagClass").InnerText)
        Assert.Equal("0x2C", xml.SelectSingleNode("/Data/Reflexive/Location").InnerText)
        Assert.Equal("0x30", xml.SelectSingleNode("/Data/Reflexive/Translation").InnerText)
        Assert.Equal("1", xml.SelectSingleNode("/Data/Reflexive/ChunkCount").InnerText)
        ' The text is the identifier's location (0xC = 8 + 4), the class and the target's path run
        ' together; the lone ID is likewise reported at 0x1C = 28.
        Assert.Equal("0xCbitmobjects\weapons\rifle\bitmaps\rifle", xml.SelectSingleNode("/Data/Dependency").InnerText)
        Assert.Equal("0x1Cprojobjects\weapons\rifle\bullet", xml.SelectSingleNode("/Data/LoneID").InnerText)
    End Sub

    <Fact>
    Public Sub ARecursiveExtractWritesEachReferencedTagOnceInFoldersOfItsPath()
        Dim map As TestMap = Weapon(0)
        ' A class with < and >, which a file name cannot hold, depending from the bullet at 16, so
        ' it is reached only at a second level.
        map.Tags(2).PutDependency(16, map.Add("<fx>", "sound\effects\rifle", 16))
        Open(map)
        Dim folder As String = Extract(1, Fresh("recursive"), True)
        Dim files() As String = Directory.GetFiles(folder, "*.meta", SearchOption.AllDirectories).Select(Function(f) f.Substring(folder.Length + 1).Replace("\", "/")).OrderBy(Function(f) f).ToArray()
        ' The unreferenced pistol and rocket are not written, and the <fx> name gets - in place of
        ' < and >.
        Assert.Equal(New String() {"objects/weapons/rifle/bitmaps/rifle.bitm.meta", "objects/weapons/rifle/bullet.proj.meta", "objects/weapons/rifle/rifle.weap.meta", "sound/effects/rifle.-fx-.meta"}, files)
        ' Each referenced tag except the root is recorded once, the bitmap included, followed by
        ' one empty slot.
        Assert.Equal(New String() {"objects\weapons\rifle\bitmaps\rifle.bitm", "objects\weapons\rifle\bullet.proj", "sound\effects\rifle.<fx>", Nothing}, MainSc.prevExtractedTag)
    End Sub

    <Fact>
    Public Sub BatchExtractWritesEveryTag()
        Dim map As TestMap = Weapon(1)
        Open(map)
        Dim folder As String = Fresh("batch")
        MainSc.ofdFolder.SelectedPath = folder
        Assert.Equal(New String() {"Browse For Folder", "Done Writing Meta"}, Boxes(Sub() MapSc.butBatchExtract.PerformClick()).ToArray())
        ' Weapon(1) holds six tags, rock1 first, and every one gets a file; Tags(4) is the pistol
        ' bitmap, which nothing references.
        Assert.Equal(6, Directory.GetFiles(folder, "*.meta", SearchOption.AllDirectories).Length)
        Assert.Equal(map.Tags(4).Meta, File.ReadAllBytes(Path.Combine(folder, "objects/weapons/pistol/bitmaps/pistol.bitm.meta")))
        Assert.Equal(map.Tags(0).Meta, File.ReadAllBytes(Path.Combine(folder, "scenery/rock1.scen.meta")))
    End Sub

    <Fact>
    Public Sub InjectingRebuildsPointersAndIdentifiersForTheTag()
        Open(Weapon(0))
        Dim file As String = Extract(1, Path.Combine(Fresh("inject"), "rifle.weap.meta"), False)
        ' This map puts the weapon third, at 0x1020 with an 80-byte slot, so its pointers and
        ' identifiers differ from those in the extracted file.
        Dim target As TestMap = Weapon(2, 80)
        Dim weap As TestTag = target.Tags(2)
        ' The expected image is taken before the weapon's meta is zeroed, so injection must
        ' rebuild the reflexive address, dependency and lone ID for this position; the 16 bytes
        ' past the 64 injected stay zero on both sides.
        Dim expected() As Byte = target.Write("")
        weap.Meta.CopyTo(expected, weap.Offset)
        Array.Clear(weap.Meta, 0, 80)
        Open(target)
        Assert.True(MainSc.InjectMeta(3, file))
        Assert.Equal(expected, IO.File.ReadAllBytes(MainSc.HaloMap.mapSelection))

        ' A 60-byte slot is smaller than the 64-byte meta, so injection is refused and the file
        ' must stay byte for byte as written.
        Dim small As TestMap = Weapon(2, 60)
        Dim before() As Byte = small.Write("")
        Open(small)
        Assert.Equal(New String() {"The meta being injected is bigger than the orriginal meta"}, Boxes(Sub() Assert.False(MainSc.InjectMeta(3, file))).ToArray())
        Assert.Equal(before, IO.File.ReadAllBytes(MainSc.HaloMap.mapSelection))
    End Sub

    <Fact>
    Public Sub InsertingBlankSpaceGrowsTheMetaAndMovesItsLocations()
        Open(Weapon(0))
        Dim file As String = Extract(1, Path.Combine(Fresh("blank"), "rifle.weap.meta"), False)
        Dim meta As New List(Of Byte)(IO.File.ReadAllBytes(file))
        MainSc.mnuToolsBlankSpace.PerformClick()
        BlankSpaceInjectSc.txtMetaPath.Text = file
        ' The start offset is read as hex: "10" is 16, where the expected bytes get their eight
        ' zeros.
        BlankSpaceInjectSc.txtStartOffset.Text = "10"
        BlankSpaceInjectSc.txtNumOfBytes.Text = ""
        Assert.Equal(New String() {"You must enter an amout of bytes to inject"}, Boxes(Sub() BlankSpaceInjectSc.butInjectSpace.PerformClick()).ToArray())
        BlankSpaceInjectSc.txtNumOfBytes.Text = "8"
        Assert.Equal(New String() {"Done inserting blank space into meta"}, Boxes(Sub() BlankSpaceInjectSc.butInjectSpace.PerformClick()).ToArray())
        meta.InsertRange(16, New Byte(7) {})
        Assert.Equal(meta.ToArray(), IO.File.ReadAllBytes(file))
        Dim xml As New XmlDocument
        xml.Load(file & ".xml")
        ' Locations past 16 move by 8: 0x2C becomes 0x34, 0x30 becomes 0x38 and the lone ID 0x1C
        ' becomes 0x24; the dependency at 0xC lies before the insert and stays.
        Assert.Equal("0x34", xml.SelectSingleNode("/Data/Reflexive/Location").InnerText)
        Assert.Equal("0x38", xml.SelectSingleNode("/Data/Reflexive/Translation").InnerText)
        Assert.Equal("0xC", xml.SelectSingleNode("/Data/Dependency/Location").InnerText)
        Assert.Equal("0x24", xml.SelectSingleNode("/Data/LoneID/Location").InnerText)
    End Sub

    ''' <summary>
    ''' Types text and a meta offset into the Hex Utilities window, presses button and returns what
    ''' the text box then holds.
    ''' </summary>
    Private Function Press(ByVal button As Button, ByVal text As String, Optional ByVal metaOffset As String = "") As String
        HexUtilitiesSc.txtHex.Text = text
        HexUtilitiesSc.meta_offset.Text = metaOffset
        button.PerformClick()
        Return HexUtilitiesSc.txtHex.Text
    End Function

    <Fact>
    Public Sub TheHexUtilitiesConvertWithTheMapMagic()
        Main()
        Dim u As frmHexUtilities = HexUtilitiesSc
        MainSc.mnuToolsHexUtilities.PerformClick()
        Assert.Equal("78563412", Press(u.butSwapEndian, "12345678"))
        Assert.Equal("255", Press(u.butHexDec, "FF"))
        Assert.Equal("FF", Press(u.butHexDec, "000000255"))
        For Each b As Button In New Button() {u.butAddMagic, u.butSubtractMagic, u.minusreflexive, u.makereflexive}
            Assert.Equal(New String() {"No map loaded"}, Boxes(Sub() Press(b, "10")).ToArray())
        Next
        Open(Weapon(0))
        Assert.Equal("3F001000", Press(u.butAddMagic, "1000"))
        Assert.Equal("1000", Press(u.butSubtractMagic, "3F001000"))
        ' 3010003F byte-swapped is 0x3F001030; less Magic that is 0x1030, and less the meta offset
        ' 0x1000 it gives 0x30. makereflexive reverses this.
        Assert.Equal("30", Press(u.minusreflexive, "3010003F", "1000"))
        Assert.Equal("3010003F", Press(u.makereflexive, "30", "1000"))
    End Sub
End Class
