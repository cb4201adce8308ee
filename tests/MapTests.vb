''' <summary>
''' Writes small maps with TestMap, opens them as a user would, and checks the Tags tree, the Map
''' window's labels, tag history, closing, and the refusal of a file that is not a map. Halo2 builds
''' the three-tag map that MapToolsTests also uses.
''' </summary>
Public Class MapTests
    ''' <summary>
    ''' Two bitm tags surround one weap, so the tree must group tags by class and keep file order
    ''' within each class.
    ''' </summary>
    Public Shared Function Halo2() As TestMap
        Dim map As New TestMap(8)
        map.Add("bitm", "objects\weapons\rifle\bitmaps\rifle", 64)
        map.Add("weap", "objects\weapons\rifle\rifle", 64)
        map.Add("bitm", "objects\weapons\pistol\bitmaps\pistol", 32)
        Return map
    End Function

    <Fact>
    Public Sub OpeningAHalo2MapFillsTheTreeAndLabels()
        Dim main As frmMain = Open(Halo2())
        Assert.True(main.HaloMap.mapLoaded)
        Dim tree As TreeView = TagsSc.treTagInfo
        ' The tree has one node per class, in order of first appearance. Children keep file order,
        ' and each child's Tag holds its 1-based tag number.
        Assert.Equal(2, tree.Nodes.Count)
        Assert.Equal("bitm - Bitmap", tree.Nodes(0).Text)
        Assert.Equal(2, tree.Nodes(0).Nodes.Count)
        Assert.Equal("objects\weapons\pistol\bitmaps\pistol", tree.Nodes(0).Nodes(1).Text)
        Assert.Equal(3, tree.Nodes(0).Nodes(1).Tag)
        Assert.Equal("weap - Weapon", tree.Nodes(1).Text)
        Assert.Equal("testmap", MapSc.lblInternalName.Text)
        Assert.Equal("02.09.27.09809", MapSc.lblBuildString.Text)
        Assert.Equal(CStr(File.ReadAllBytes(main.HaloMap.mapSelection).Length), MapSc.lblDecompressedSize.Text)
        Assert.Equal("0x7C012345", MapSc.lblPrimaryMagic.Text)
        Assert.Equal("0x3F000000", MapSc.lblSecondaryMagic.Text)
        Assert.Equal("0x800", MapSc.lblIndexOffset.Text)
        Assert.Equal("3", MapSc.lblNumOfTags.Text)
        Assert.Equal("0x0", MapSc.lblSig.Text)
        ' t3hMagic equals the value shown as the secondary magic.
        Assert.Equal(&H3F000000, main.t3hMagic)
        ' The swap class box lists each class once.
        Assert.Equal(New Object() {"bitm", "weap"}, DependencySc.cmbSwapTagClass.Items.Cast(Of Object).ToArray())
        Assert.False(MapSc.butOpen.Visible)
        Assert.True(MapSc.butClose.Visible)
    End Sub

    <Fact>
    Public Sub OpeningAHalo1PCMapFillsTheTreeAndLabels()
        Dim map As New TestMap(7)
        map.Name = "bloodgulch"
        map.Add("weap", "weapons\pistol\pistol", 48)
        map.Add("proj", "weapons\pistol\bullet", 16)
        map.Add("weap", "weapons\rifle\rifle", 16)
        map.Add("sky ", "sky\sky", 16)
        ' The bytes Write returns are used here only for the file's length.
        Dim length As Integer = map.Write("").Length
        Open(map)
        Dim tree As TreeView = TagsSc.treTagInfo
        Assert.Equal("weap - Weapon", tree.Nodes(0).Text)
        Assert.Equal("weapons\rifle\rifle", tree.Nodes(0).Nodes(1).Text)
        Assert.Equal("proj - Projectile", tree.Nodes(1).Text)
        ' The class "sky " keeps its trailing space, so two spaces come before the dash.
        Assert.Equal("sky  - Sky", tree.Nodes(2).Text)
        Assert.Equal("bloodgulch", MapSc.lblInternalName.Text)
        ' Here the primary magic equals the secondary magic plus the index offset 0x828.
        Assert.Equal("0x3F000828", MapSc.lblPrimaryMagic.Text)
        Assert.Equal("0x3F000000", MapSc.lblSecondaryMagic.Text)
        Assert.Equal("0x828", MapSc.lblIndexOffset.Text)
        Assert.Equal("4", MapSc.lblNumOfTags.Text)
        Assert.Equal(48, MainSc.HaloMap.tag(1).metaSize)
        ' The last tag's meta size runs from its offset to the end of the file.
        Assert.Equal(length - map.Tags(3).Offset, MainSc.HaloMap.tag(4).metaSize)
    End Sub

    <Fact>
    Public Sub SelectingTagsShowsTheirInfoAndBackAndNextWalkTheHistory()
        Dim map As TestMap = Halo2()
        Open(map)
        ' Tags 2, 3 and 1 are selected in turn. At the first selection there is nothing to go back
        ' to.
        SelectTag(2)
        Assert.Equal(Hex(map.Tags(1).ID), TagsSc.txtIdentifier.Text)
        Assert.Equal(Hex(map.Tags(1).Offset), TagsSc.txtTagOffset.Text)
        Assert.Equal("2", TagsSc.lblTagNumber.Text)
        Assert.Equal("64 Bytes", TagsSc.lblMetaSize.Text)
        Assert.Equal("weap", TagsSc.cmbTagClass.Text)
        Assert.Equal("objects\weapons\rifle\rifle", TagsSc.txtFilePath.Text)
        Assert.False(TagsSc.lblPrevTag.Enabled)
        SelectTag(3)
        SelectTag(1)
        Assert.True(TagsSc.lblPrevTag.Enabled)
        Assert.False(TagsSc.lblNextTag.Enabled)

        ' Back moves from tag 1 to 3 and then to 2, and Next returns to 3; curPosition holds the
        ' tag number shown.
        InvokeClick(TagsSc.lblPrevTag)
        Assert.Equal(3, MainSc.curPosition)
        InvokeClick(TagsSc.lblPrevTag)
        Assert.Equal(2, MainSc.curPosition)
        Assert.False(TagsSc.lblPrevTag.Enabled)
        Assert.True(TagsSc.lblNextTag.Enabled)
        InvokeClick(TagsSc.lblNextTag)
        Assert.Equal(3, MainSc.curPosition)
        Assert.Equal("objects\weapons\pistol\bitmaps\pistol", TagsSc.txtFilePath.Text)
        ' Walking the history moves the position but leaves the recorded selections as they were.
        Assert.Equal(New Integer() {2, 3, 1, 0}, MainSc.allTagsSelected)
    End Sub

    <Fact>
    Public Sub ClosingTheMapEmptiesItAll()
        Open(Halo2())
        SelectTag(2)
        ' The labels, trees, class list, position and magic all return to their empty state.
        MainSc.CloseMap()
        Assert.False(MainSc.HaloMap.mapLoaded)
        Assert.Equal(0, TagsSc.treTagInfo.Nodes.Count)
        Assert.Equal("", TagsSc.txtFilePath.Text)
        Assert.Equal("", MapSc.lblInternalName.Text)
        Assert.Equal("", MapSc.lblNumOfTags.Text)
        Assert.Equal(0, DependencySc.cmbSwapTagClass.Items.Count)
        Assert.Equal(0, MainSc.curPosition)
        Assert.Equal(0, MainSc.t3hMagic)
        Assert.True(MapSc.butOpen.Visible)
        Assert.False(MapSc.butClose.Visible)
    End Sub

    <Fact>
    Public Sub AFileThatIsNotAMapIsRefused()
        Main()
        Dim file As String = TempFile("notamap.map")
        ' Text in place of a header must give one message box and load nothing.
        IO.File.WriteAllText(file, "This is a text file and no map at all")
        MainSc.HaloMap.mapSelection = file
        MainSc.reloaded = True
        Dim texts As List(Of String) = Boxes(Sub() MainSc.OpenMap())
        Assert.Equal(New String() {"This is not a valid Halo map"}, texts.ToArray())
        Assert.False(MainSc.HaloMap.mapLoaded)
        Assert.Equal(0, TagsSc.treTagInfo.Nodes.Count)
        Assert.True(MapSc.butOpen.Visible)
    End Sub

    <Fact>
    Public Sub ClosingAWindowHidesItAndTheMenuBringsItBack()
        Main()
        MainSc.mnuWindowsDependency.PerformClick()
        Dim window As frmDependency = DependencySc
        Assert.True(window.Visible And MainSc.DependencyScEnabled)
        ' Closing hides the window and unchecks its menu item without disposing it, so the menu
        ' shows the same instance again.
        window.Close()
        Assert.False(window.Visible Or MainSc.mnuWindowsDependency.Checked)
        MainSc.mnuWindowsDependency.PerformClick()
        Assert.True(window.Visible And Not window.IsDisposed)
        Assert.Same(window, DependencySc)
    End Sub
End Class
