''' <summary>
''' Opens weapon maps from MetaTests.Weapon and drives the Dependency and Hex Edit windows. The
''' tests list a tag's references, swap one for another tag and check that only the expected file
''' bytes changed, jump to a referenced tag, and move through the meta by offset. The map field
''' keeps the last built map so each test can read its tag offsets and IDs.
''' </summary>
Public Class DependencyTests
    Private map As TestMap

    ''' <summary>
    ''' The tests use version 8 as a Halo 2 map and version 7 as a Halo 1 map.
    ''' </summary>
    Private Function Weapon(ByVal version As Integer) As TestMap
        map = MetaTests.Weapon(0, 64, version)
        Return map
    End Function

    Private Function Items() As String()
        Return DependencySc.lstDependancyInfo.Items.Cast(Of ListViewItem).Select(Function(i) i.Text).ToArray()
    End Function

    ''' <summary>
    ''' Picks the list item, then the new tag in the swap boxes, and saves; returns the map bytes
    ''' from before and after.
    ''' </summary>
    Private Function Swap(ByVal item As Integer, ByVal newPath As String, Optional ByVal newClass As String = "") As Byte()()
        ' The file is read before any click, so the pair returned shows exactly what the swap
        ' wrote.
        Dim before() As Byte = File.ReadAllBytes(MainSc.HaloMap.mapSelection)
        DependencySc.lstDependancyInfo.FocusedItem = DependencySc.lstDependancyInfo.Items(item)
        InvokeClick(DependencySc.lstDependancyInfo)
        If newClass <> "" Then
            ' The class box is clicked open before its item is set, as a user would do it.
            InvokeClick(DependencySc.cmbSwapTagClass)
            DependencySc.cmbSwapTagClass.SelectedItem = newClass
        End If
        DependencySc.cmbSwapDependency.Text = newPath
        DependencySc.butSwapDependency.PerformClick()
        Return New Byte()() {before, File.ReadAllBytes(MainSc.HaloMap.mapSelection)}
    End Function

    ''' <summary>
    ''' Patches the expected bytes into the before copy and compares whole files, so any other
    ''' changed byte fails too.
    ''' </summary>
    Private Sub AssertChanged(ByVal maps As Byte()(), ByVal at As Integer, ByVal bytes() As Byte)
        Array.Copy(bytes, 0, maps(0), at, bytes.Length)
        Assert.Equal(maps(0), maps(1))
    End Sub

    <Fact>
    Public Sub SwappingAHalo2DependencyAndLoneIDWritesTheNewTag()
        Open(Weapon(8))
        MainSc.mnuWindowsDependency.PerformClick()
        SelectTag(1)
        Assert.Equal(New String() {"bitm - objects\weapons\rifle\bitmaps\rifle"}, Items())
        Dim maps As Byte()() = Swap(0, "objects\weapons\pistol\bitmaps\pistol")
        ' The Halo 2 reference's ID sits at +12 in the weapon meta and becomes tag 4's ID.
        AssertChanged(maps, map.Tags(0).Offset + 12, BitConverter.GetBytes(map.Tags(3).ID))
        Assert.Equal(New String() {"bitm - objects\weapons\pistol\bitmaps\pistol"}, Items())
        Assert.True(MainSc.changesMade)

        ' Lone IDs use DependType 2; this one's ID sits at +28.
        DependencySc.radLoneIDs.PerformClick()
        Assert.Equal(2, MainSc.DependType)
        Assert.Equal(New String() {"proj - objects\weapons\rifle\bullet"}, Items())
        maps = Swap(0, "objects\weapons\rocket\rocket")
        AssertChanged(maps, map.Tags(0).Offset + 28, BitConverter.GetBytes(map.Tags(4).ID))
        Assert.Equal(New String() {"proj - objects\weapons\rocket\rocket"}, Items())

        DependencySc.radReflexives.PerformClick()
        Assert.Equal(3, MainSc.DependType)
        ' Reflexives are listed by their file offset, here the meta offset plus 48.
        Assert.Equal(New String() {"Reflexive1 - " & (map.Tags(0).Offset + 48)}, Items())
    End Sub

    <Fact>
    Public Sub SwappingAHalo1DependencyWritesTheClassThreeWordsBeforeTheID()
        Open(Weapon(7))
        MainSc.mnuWindowsDependency.PerformClick()
        SelectTag(1)
        Dim maps As Byte()() = Swap(0, "objects\weapons\rocket\rocket", "proj")
        Dim expected As New List(Of Byte)(TestMap.ClassBytes("proj"))
        expected.AddRange(New Byte(7) {})
        expected.AddRange(BitConverter.GetBytes(map.Tags(4).ID))
        ' Halo 1 keeps the class at +8 and the ID at +20, three 4-byte words later. The eight
        ' bytes between them must be zero after the swap.
        AssertChanged(maps, map.Tags(0).Offset + 8, expected.ToArray())
        Assert.Equal(New String() {"proj - objects\weapons\rocket\rocket"}, Items())
    End Sub

    <Fact>
    Public Sub NullWritesMinusOneForClassAndID()
        Open(Weapon(8))
        MainSc.mnuWindowsDependency.PerformClick()
        SelectTag(1)
        Dim maps As Byte()() = Swap(0, "Null")
        ' Null writes -1 over the class at +8 and the ID at +12, and the reference drops out of
        ' the list.
        AssertChanged(maps, map.Tags(0).Offset + 8, New Byte() {255, 255, 255, 255, 255, 255, 255, 255})
        Assert.Empty(Items())
    End Sub

    <Fact>
    Public Sub GotoTagSelectsTheReferencedTag()
        Open(Weapon(8))
        MainSc.mnuWindowsDependency.PerformClick()
        SelectTag(1)
        DependencySc.lstDependancyInfo.FocusedItem = DependencySc.lstDependancyInfo.Items(0)
        DependencySc.butGotoTag.PerformClick()
        ' The bitm is tag 2 in file order.
        Assert.Equal(2, MainSc.curPosition)
        Assert.Equal("objects\weapons\rifle\bitmaps\rifle", TagsSc.txtFilePath.Text)
    End Sub

    <Fact>
    Public Sub TheHexViewShowsTheMetaAndGotoOffsetSelectsItsBytes()
        Open(Weapon(8))
        MainSc.mnuWindowsHexEdit.PerformClick()
        SelectTag(1)
        Dim meta() As Byte = map.Tags(0).Meta
        ' Each line shows sixteen bytes as two hex digits each, separated by spaces and ended by a
        ' line feed. The 64-byte meta's last line starts at byte 48.
        Assert.StartsWith(String.Join(" ", meta.Take(16).Select(Function(b) b.ToString("X2"))) & vbLf, HexEditSc.rtbHex.Text)
        Assert.EndsWith(String.Join(" ", meta.Skip(48).Select(Function(b) b.ToString("X2"))) & vbLf, HexEditSc.rtbHex.Text)

        ' Offset reads hex, so C is byte 12, and each byte takes three characters, so the
        ' selection starts at 36.
        MainSc.GotoOffset("Offset", "C")
        Assert.Equal(36, HexEditSc.rtbHex.SelectionStart)
        Assert.Equal(meta(12).ToString("X2"), HexEditSc.rtbHex.SelectedText)
        Assert.Equal("0xC", HexEditSc.lblOffsetInMeta.Text)
        Assert.Equal("0x" & Hex(map.Tags(0).Offset + 12), HexEditSc.lblOffsetInMap.Text)
        ' Byte reads decimal, so 20 is 0x14, at character 60.
        MainSc.GotoOffset("Byte", "20")
        Assert.Equal(60, HexEditSc.rtbHex.SelectionStart)
        Assert.Equal("0x14", HexEditSc.lblOffsetInMeta.Text)
        ' The meta holds bytes 0 to 63, so 64 is refused and the position stays where it was.
        Assert.Equal(New String() {"The offset is past the end of the meta"}, Boxes(Sub() MainSc.GotoOffset("Byte", "64")).ToArray())
        Assert.Equal("0x14", HexEditSc.lblOffsetInMeta.Text)
    End Sub
End Class
