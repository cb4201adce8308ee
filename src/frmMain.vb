' Main window of a Halo map editor: it keeps the open map in HaloMap, routes the menu commands to
' the child windows (MapSc, TagsSc, DependencySc, TagEditSc, RawDataSc, HexEditSc and the tool
' windows), and fills them from the map. OpenMap runs LoadMap before it builds the tag tree, and
' the tree nodes carry tag indices that FindNodes and FindTag use to select tags. Dependency
' swaps, signature fixes and PPF patches write straight into the map file. Sound and plugin data
' are read from the selected tag's meta into the Sound and Plugin fields. CloseMap uses
' changesMade to decide whether the Halo 2 signature must be rewritten before HaloMap is replaced
' with a fresh structure.
Partial Public Class frmMain
    Inherits System.Windows.Forms.Form
#Region " Variables "
    ''' <summary>
    ''' The open map's header, tag table and file path; CloseMap replaces it with a new, empty
    ''' structure.
    ''' </summary>
    Public HaloMap As HaloMap.HaloMapStructure
    Public bitm As bitmaps
    Public mode As Models
    ''' <summary>
    ''' Filled by LoadSound and read by UpdateSoundGUI; it holds the last sound loaded, not
    ''' necessarily the selected tag.
    ''' </summary>
    Public Sound As SoundTag
#End Region
    ''' <summary>
    ''' Turns a four-character tag class into a readable name, using one table for version 8 maps
    ''' and another for the rest. The same class can read differently in each table: "jpt!" gives
    ''' "Damage Effect" for version 8 and "Damage" otherwise, and "mod2" is only known outside
    ''' version 8. Classes such as "fog " and "sky " keep their trailing space, so a trimmed class
    ''' falls through to "Unknown Tag Type".
    ''' </summary>
    Public Function GetTagDescription(ByVal tag) As String
        If HaloMap.version = 8 Then
            Select Case (tag)
                Case "<fx>"
                    Return "DSP Effect"
                Case "adlg"
                    Return "AI Dialogue"
                Case "ant!"
                    Return "Antennae"
                Case "bipd"
                    Return "Biped"
                Case "bitm"
                    Return "Bitmap"
                Case "bloc"
                    Return "Obstacle"
                Case "bsdt"
                    Return "Breakable Surface"
                Case "char"
                    Return "Character"
                Case "clwd"
                    Return "Cloth Wind"
                Case "coll"
                    Return "Collision Model"
                Case "colo"
                    Return "Color Table"
                Case "cont"
                    Return "Contrail"
                Case "crea"
                    Return "Creature"
                Case "ctrl"
                    Return "Control"
                Case "deca"
                    Return "Decal"
                Case "DECR"
                    Return "Decoration"
                Case "effe"
                    Return "Effect"
                Case "egor"
                    Return "Screen Effect"
                Case "eqip"
                    Return "Equipment"
                Case "fog "
                    Return "Cluster Fog"
                Case "foot"
                    Return "Material Effect"
                Case "fpch"
                    Return "Fog Patch"
                Case "garb"
                    Return "Garbage"
                Case "gldf"
                    Return "Global Lighting"
                Case "hlmt"
                    Return "Object Property"
                Case "hudg"
                    Return "HUD Global"
                Case "itmc"
                    Return "Item Collection"
                Case "jmad"
                    Return "JMS Animation Graph"
                Case "jpt!"
                    Return "Damage Effect"
                Case "lens"
                    Return "Lensflare"
                Case "ligh"
                    Return "Light"
                Case "lsnd"
                    Return "Looping Sound"
                Case "ltmp"
                    Return "Lightmap"
                Case "mach"
                    Return "Machine"
                Case "matg"
                    Return "Global"
                Case "mdlg"
                    Return "Level Specific Dialogue"
                Case "MGS2"
                    Return "Light Volume"
                Case "mode"
                    Return "Model"
                Case "mulg"
                    Return "Multiplayer Global"
                Case "nhdt"
                    Return "Unknown HUD"
                Case "phmo"
                    Return "Physics Model"
                Case "pmov"
                    Return "Particle Physics"
                Case "pphy"
                    Return "Point Physics"
                Case "phys"
                    Return "Physics"
                Case "proj"
                    Return "Projectile"
                Case "prt3"
                    Return "Particle"
                Case "PRTM"
                    Return "Particle Model"
                Case "sbsp"
                    Return "Structure BSP"
                Case "scen"
                    Return "Scenery"
                Case "scnr"
                    Return "Scenario"
                Case "sfx+"
                    Return "Global Sound Effect"
                Case "shad"
                    Return "Shader"
                Case "skin"
                    Return "UI Skin"
                Case "sky "
                    Return "Sky"
                Case "sncl"
                    Return "Sound Class Definition"
                Case "snd!"
                    Return "Sound"
                Case "snde"
                    Return "Sound Environment"
                Case "snmx"
                    Return "Sound Mixture"
                Case "spas"
                    Return "Shader Pass"
                Case "spk!"
                    Return "Dialogue Constant"
                Case "ssce"
                    Return "Scenery Sound"
                Case "stem"
                    Return "Shader Template"
                Case "styl"
                    Return "Situation Specific AI Style"
                Case "tdtl"
                    Return "Beam Trail"
                Case "trak"
                    Return "Camera Track"
                Case "udlg"
                    Return "Unit Dialogue"
                Case "ugh!"
                    Return "Easter Egg"
                Case "unic"
                    Return "Unicode String"
                Case "vehc"
                    Return "Vehicle Collection"
                Case "vehi"
                    Return "Vehicle"
                Case "vrtx"
                    Return "Vertex Shader"
                Case "weap"
                    Return "Weapon"
                Case "weat"
                    Return "Weather"
                Case "wgit"
                    Return "Widget"
                Case "wgtz"
                    Return "Widget Collection"
                Case "wigl"
                    Return "Widget Global"
                ' The all-ÿ class, which ends ExistingTags, gets "None" instead of "Unknown Tag
                ' Type".
                Case "ÿÿÿÿ"
                    Return "None"
                Case Else
                    Return "Unknown Tag Type"
            End Select
        Else
            ' Table for maps of any version other than 8.
            Select Case (tag)
                Case "bitm"
                    Return "Bitmap"
                Case "snd!"
                    Return "Sound"
                Case "lsnd"
                    Return "Looping Sound"
                Case "weap"
                    Return "Weapon"
                Case "vehi"
                    Return "Vehicle"
                Case "mode"
                    Return "Model"
                Case "mod2"
                    Return "Model"
                Case "proj"
                    Return "Projectile"
                Case "lens"
                    Return "Lens Flare"
                Case "scnr"
                    Return "Scenario"
                Case "ssce"
                    Return "Sound Scenery"
                Case "snde"
                    Return "Sound Environment"
                Case "obje"
                    Return "Object"
                Case "unit"
                    Return "Unit"
                Case "bipd"
                    Return "Biped"
                Case "item"
                    Return "Item"
                Case "eqip"
                    Return "Equipment"
                Case "garb"
                    Return "Garbage"
                Case "scen"
                    Return "Scenery"
                Case "devi"
                    Return "Device"
                Case "mach"
                    Return "Machine"
                Case "ctrl"
                    Return "Control"
                Case "lifi"
                    Return "Light Fixture"
                Case "plac"
                    Return "Placeholder"
                Case "shdr"
                    Return "Shader"
                Case "ustr"
                    Return "Unicode String List"
                Case "sbsp"
                    Return "Structure BSP"
                Case "mply"
                    Return "Multiplayer Scenario"
                Case "itmc"
                    Return "Item Collection"
                Case "hmt "
                    Return "HUD Message Text"
                Case "trak"
                    Return "Track"
                Case "actr"
                    Return "Actor"
                Case "actv"
                    Return "Actor Variant"
                Case "antr"
                    Return "Animation Trigger"
                Case "sky "
                    Return "Sky"
                Case "grhi"
                    Return "Grenade HUD Interface"
                Case "unhi"
                    Return "Unit HUD Interface"
                Case "wphi"
                    Return "Weapon HUD Interface"
                Case "coll"
                    Return "Collision Model"
                Case "cont"
                    Return "Contrail"
                Case "deca"
                    Return "Decal"
                Case "effe"
                    Return "Effect"
                Case "part"
                    Return "Particle"
                Case "pctl"
                    Return "Particle System"
                Case "rain"
                    Return "Weather Particle"
                Case "matg"
                    Return "Game Globals"
                Case "hud#"
                    Return "HUD Number"
                Case "hudg"
                    Return "HUD Globals"
                Case "jpt!"
                    Return "Damage"
                Case "ligh"
                    Return "Light"
                Case "glw!"
                    Return "Glow"
                Case "mgs2"
                    Return "Light Volume"
                Case "phys"
                    Return "Physics"
                Case "pphy"
                    Return "Point Physics"
                Case "fog "
                    Return "Fog"
                Case "wind"
                    Return "Wind"
                Case "senv"
                    Return "Shader Environment"
                Case "dobc"
                    Return "Detail Object Collection"
                Case "font"
                    Return "Font"
                Case "udlg"
                    Return "Dialog"
                Case "soso"
                    Return "Shader Model"
                Case "sotr"
                    Return "Shader Transparent Generic"
                Case "swat"
                    Return "Shader Transparent Water"
                Case "spla"
                    Return "Shader Transparent Plasma"
                Case "smet"
                    Return "Shader Meter"
                Case "sgla"
                    Return "Shader Transparent Glass"
                Case "schi"
                    Return "Shader Transparent Chicago"
                Case "scex"
                    Return "Shader Transparent Chicago Extended"
                Case "tagc"
                    Return "Tag Collection"
                Case "foot"
                    Return "Material Effect"
                Case "ant!"
                    Return "Antenna"
                Case "str#"
                    Return "String List"
                Case "colo"
                    Return "Color Table"
                Case "flag"
                    Return "Flag"
                Case "metr"
                    Return "Meter"
                Case "devc"
                    Return "PC Device Default"
                Case "DeLa"
                    Return "UI Widget Definition"
                Case "Soul"
                    Return "UI Widget Collection"
                Case "elec"
                    Return "Lightning"
                Case "vcky"
                    Return "Virtual Keyboard"
                Case "ÿÿÿÿ"
                    Return "None"
                Case Else
                    Return "Unknown Tag Type"
            End Select
        End If
    End Function

#Region " Windows and Maps "
    ''' <summary>
    ''' A copy of mapMagic taken by OpenMap and cleared to 0 by CloseMap.
    ''' </summary>
    Public t3hMagic As Long
    ''' <summary>
    ''' When set, the next OpenMap skips the file dialog, reuses mapSelection and clears the flag.
    ''' </summary>
    Public reloaded As Boolean

    Private Sub mnuFileOpenMap_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuFileOpenMap.Click
        OpenMap()
    End Sub

    Private Sub mnuFileCloseMap_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuFileCloseMap.Click
        CloseMap()
    End Sub

    Private Sub mnuFileExit_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuFileExit.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' A checked Windows item shows its window and an unchecked one hides it. The four editors
    ''' also switch their Enabled flags, which DisplayTagInfo reads, and show the selected tag.
    ''' </summary>
    Private Sub mnuWindows_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuWindowsMapTools.Click, mnuWindowsTags.Click, mnuWindowsDependency.Click, mnuWindowsTagEditor.Click, mnuWindowsRawData.Click, mnuWindowsHexEdit.Click
        ' items and windows are parallel arrays: the menu item at index i controls the window at
        ' index i, so both lists must keep the same order.
        Dim items() As MenuItem = {mnuWindowsMapTools, mnuWindowsTags, mnuWindowsDependency, mnuWindowsTagEditor, mnuWindowsRawData, mnuWindowsHexEdit}
        Dim windows() As Form = {MapSc, TagsSc, DependencySc, TagEditSc, RawDataSc, HexEditSc}
        ' sender is always one of the six handled items, so i is 0 to 5.
        Dim i As Integer = Array.IndexOf(items, sender)
        items(i).Checked = Not items(i).Checked
        windows(i).Visible = items(i).Checked
        ' All four flags are set again from their menu items on every click, whichever item was
        ' clicked.
        DependencyScEnabled = mnuWindowsDependency.Checked
        TagEditScEnabled = mnuWindowsTagEditor.Checked
        RawDataScEnabled = mnuWindowsRawData.Checked
        HexEditScEnabled = mnuWindowsHexEdit.Checked
        ' i > 1 picks out the four editor windows (Dependency, Tag Editor, Raw Data, Hex Edit).
        ' They are refreshed only when just switched on and a tag is selected (curPosition > 0).
        If i > 1 And items(i).Checked And curPosition > 0 Then DisplayTagInfo()
    End Sub

    Private Sub mnuToolsHexUtilities_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuToolsHexUtilities.Click
        HexUtilitiesSc.Show()
        HexUtilitiesSc.BringToFront()
    End Sub

    Private Sub mnuToolsBlankSpace_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuToolsBlankSpace.Click
        BlankSpaceInjectSc.Show()
        BlankSpaceInjectSc.BringToFront()
    End Sub

    Private closingMain As Boolean

    ''' <summary>
    ''' WM_CLOSE reaches the main window before its children's Closing handlers run.
    ''' </summary>
    Protected Overrides Sub WndProc(ByRef m As Message)
        ' Nothing in this class sets closingMain back to False, so once the main window starts
        ' closing, every later child Closing is let through.
        If m.Msg = &H10 Then closingMain = True
        MyBase.WndProc(m)
    End Sub

    ''' <summary>
    ''' Closing a child window is cancelled, so its Closing handler only hides it; when the main
    ''' window closes, nothing is cancelled and the program ends.
    ''' </summary>
    Public Function CloseingMDIForms(ByVal e As System.ComponentModel.CancelEventArgs)
        ' Called from the children's Closing handlers; it returns nothing and only sets e.Cancel.
        e.Cancel = Not closingMain
    End Function

    ''' <summary>
    ''' The spinner is two picture boxes, and only one of them is shown at a time.
    ''' </summary>
    Public Function SpinnerOn()
        MapSc.pbxSpinnerOff.Hide()
        MapSc.pbxSpinnerOn.Show()
    End Function

    Public Function SpinnerOff()
        MapSc.pbxSpinnerOn.Hide()
        MapSc.pbxSpinnerOff.Show()
    End Function

    ''' <summary>
    ''' The main menu and the Tags window are turned off while a long job runs.
    ''' </summary>
    Public Function DisableButtons()
        mnuFile.Enabled = False
        mnuWindows.Enabled = False
        mnuTools.Enabled = False
        TagsSc.gbxTagInfo.Enabled = False
        TagsSc.treTagInfo.Enabled = False
    End Function

    Public Function EnableButtons()
        mnuFile.Enabled = True
        mnuWindows.Enabled = True
        mnuTools.Enabled = True
        TagsSc.gbxTagInfo.Enabled = True
        TagsSc.treTagInfo.Enabled = True
    End Function

    Public Function DisableMapTools()
        MapSc.gbxMapTools.Enabled = False
        MapSc.gbxTagSearch.Enabled = False
    End Function

    Public Function EnableMapTools()
        MapSc.gbxMapTools.Enabled = True
        MapSc.gbxTagSearch.Enabled = True
    End Function

    ''' <summary>
    ''' Picks a map with ofdOpen, or opens mapSelection again after DecompressMap has set
    ''' reloaded, and shows it once LoadMap has loaded it.
    ''' </summary>
    Public Function OpenMap()
        ' The reloaded path keeps the current mapSelection and does not call CloseMap.
        If reloaded Then
            reloaded = False
        Else
            Dim map As String = PickMap("Open Map")
            ' A cancelled dialog returns before CloseMap, so the open map stays open.
            If map = "" Then Exit Function
            ' Closing first may also rewrite a changed Halo 2 map's signature.
            If HaloMap.mapLoaded Then CloseMap()
            HaloMap.mapSelection = map
        End If
        stbStatus.Text = "Status: Loading Map"
        SpinnerOn()
        ' LoadMap runs on the UI thread, so the spinner and status text only mark its start and
        ' end.
        HaloMap.LoadMap()
        SpinnerOff()
        stbStatus.Text = "Status:"
        ' If loading fails, the tree and labels are left as they were.
        If Not HaloMap.mapLoaded Then Exit Function

        Dim i, j As Integer
        Dim classNode, tagNode As TreeNode
        ' BeginUpdate holds off redrawing while possibly thousands of nodes are added; EndUpdate
        ' repaints once.
        TagsSc.treTagInfo.BeginUpdate()
        TagsSc.treTagInfo.Nodes.Clear()
        DependencySc.cmbSwapTagClass.Items.Clear()
        ' ExistingTags ends in the all-ÿ mark, which is no class of the map.
        For i = 0 To UBound(HaloMap.ExistingTags) - 1
            classNode = New TreeNode(HaloMap.ExistingTags(i) & " - " & GetTagDescription(HaloMap.ExistingTags(i)))
            ' Tag indices run from 1 to tagCount. Every tag is checked once per class, so 20
            ' classes and 3000 tags make 60000 comparisons.
            For j = 1 To HaloMap.tagCount
                If HaloMap.tag(j).tagClass = HaloMap.ExistingTags(i) Then
                    tagNode = New TreeNode(HaloMap.tag(j).filePath)
                    ' The node's Tag holds the tag index; FindNodes matches on it.
                    tagNode.Tag = j
                    classNode.Nodes.Add(tagNode)
                End If
            Next
            TagsSc.treTagInfo.Nodes.Add(classNode)
            ' The swap-class box gets the same classes in the same order as the tree.
            DependencySc.cmbSwapTagClass.Items.Add(HaloMap.ExistingTags(i))
        Next
        TagsSc.treTagInfo.EndUpdate()

        MapSc.lblInternalName.Text = HaloMap.mapName
        ' The build string is stored padded with NUL characters, which are trimmed off for
        ' display.
        MapSc.lblBuildString.Text = HaloMap.buildString.TrimEnd(Chr(0))
        MapSc.lblDecompressedSize.Text = HaloMap.decompressSize
        MapSc.lblPrimaryMagic.Text = "0x" & Hex(HaloMap.primaryMagic)
        MapSc.lblSecondaryMagic.Text = "0x" & Hex(HaloMap.mapMagic)
        MapSc.lblIndexOffset.Text = "0x" & Hex(HaloMap.indexOffset)
        MapSc.lblNumOfTags.Text = HaloMap.tagCount
        ' Only Halo 2 maps carry a signature.
        If HaloMap.version = 8 Then MapSc.lblSig.Text = "0x" & Hex(Unsigned(HaloMap.encryptionSig))
        t3hMagic = HaloMap.mapMagic
        MapSc.butOpen.Hide()
        MapSc.butClose.Show()
        ' The tag selection history and the open meta are reset, so nothing from the previous map
        ' is carried over.
        ReDim allTagsSelected(0)
        allTagsSelectedPOS = 0
        prevTagsSelectedPOS = 0
        ReDim curOpenMeta(0)
    End Function

    ''' <summary>
    ''' Selects and shows the tag node whose Tag is POS, so that DisplayTagInfo runs for it.
    ''' </summary>
    Public Function FindNodes(ByVal POS As Integer)
        ' Searches only the second level of the tree, the tag nodes under each class node. If no
        ' node has this index, the selection stays unchanged.
        Dim classNode, tagNode As TreeNode
        For Each classNode In TagsSc.treTagInfo.Nodes
            For Each tagNode In classNode.Nodes
                If tagNode.Tag = POS Then
                    TagsSc.treTagInfo.SelectedNode = tagNode
                    tagNode.EnsureVisible()
                    Exit Function
                End If
            Next
        Next
    End Function

    Public Function CloseMap()
        ' A changed Halo 2 map gets its signature fixed, quietly, before it closes.
        If changesMade And HaloMap.version = 8 Then FixT3hStupidSig()
        changesMade = False
        TagsSc.treTagInfo.Nodes.Clear()
        ' Every listed text box, label and combo box in the child windows is blanked.
        For Each box As Control In New Control() {TagsSc.txtIdentifier, TagsSc.txtTagOffset, TagsSc.lblTagNumber, TagsSc.lblMetaSize, TagsSc.cmbTagClass, TagsSc.cmbTagClass2, TagsSc.cmbTagClass3, TagsSc.txtFilePath, _
                MapSc.lblInternalName, MapSc.lblBuildString, MapSc.lblDecompressedSize, MapSc.lblPrimaryMagic, MapSc.lblSecondaryMagic, MapSc.lblIndexOffset, MapSc.lblNumOfTags, MapSc.lblSig, _
                DependencySc.cmbSwapTagClass, DependencySc.cmbSwapDependency, HexEditSc.rtbHex, HexEditSc.rtbUnicode, HexEditSc.lblOffsetInMap, HexEditSc.lblOffsetInMeta, TagEditSc.lblCurrentTag}
            box.Text = ""
        Next
        TagsSc.lblPrevTag.Enabled = False
        TagsSc.lblNextTag.Enabled = False
        DependencySc.lstDependancyInfo.Items.Clear()
        DependencySc.cmbSwapTagClass.Items.Clear()
        DependencySc.cmbSwapDependency.Items.Clear()
        TagEditSc.pnlTagEditor.Controls.Clear()
        TagEditSc.lblNoPlugin.Text = "There is no plugin availabe for this tag"
        RawDataSc.grpSoundEdit.Hide()
        RawDataSc.gbxBitm.Hide()
        RawDataSc.gbxModelEditor.Hide()
        RawDataSc.treSoundChunks.Nodes.Clear()
        RawDataSc.treBitmaps.Nodes.Clear()
        RawDataSc.treModels.Nodes.Clear()
        RawDataSc.pbxBitmPreview.Image = Nothing
        RawDataSc.lblNoRawDataEditor.Show()
        ' From here on HaloMap describes no file; the reset fields below clear the selection state
        ' that belonged to the old map.
        HaloMap = New HaloMap.HaloMapStructure
        curPosition = 0
        prevTagsSelectedPOS = 0
        ' Setting the Long to Nothing makes it 0.
        t3hMagic = Nothing
        MapSc.butClose.Hide()
        MapSc.butOpen.Show()
    End Function
#End Region

#Region " Search and Dependencies "
    ' 1 dependencies, 2 lone IDs, 3 reflexives, as frmDependency's radio buttons set it.
    Public DependType As Integer = 1

    ''' <summary>
    ''' Selects the first tag after the selected one, wrapping round, that matches the search box:
    ''' File Path and Tag Class as text, Meta Identifier and Meta Offset as hex.
    ''' </summary>
    Public Function FindTag()
        ' The search matches File Path and Tag Class as substrings, ignoring case, and matches
        ' Meta Identifier and Meta Offset as exact hex values.
        Dim search As String = MapSc.txtTagSearch.Text
        If search = "" Then
            MsgBox("You must enter something to search for", MsgBoxStyle.Information, "Tag Search")
            Exit Function
        End If
        Dim i, tagIndex As Integer
        Dim found As Boolean
        For i = 1 To HaloMap.tagCount
            ' Visits every tag once, starting after curPosition and wrapping round. With tagCount
            ' 10 and curPosition 7, tagIndex runs 8, 9, 10, 1, 2, …, 7, so the current tag is
            ' tried last; with curPosition 0 it runs 1 to 10.
            tagIndex = (curPosition + i - 1) Mod HaloMap.tagCount + 1
            If MapSc.radFilePath.Checked Then
                found = InStr(HaloMap.tag(tagIndex).filePath, search, CompareMethod.Text) > 0
            ElseIf MapSc.radTagClass.Checked Then
                found = InStr(HaloMap.tag(tagIndex).tagClass, search, CompareMethod.Text) > 0
            ElseIf MapSc.radMetaIdent.Checked Then
                ' Val reads the text as hex, so "1A" is compared as 26. The value must equal the
                ' identifier exactly; a part of it does not match.
                found = HaloMap.tag(tagIndex).identifier = Val("&H" & search)
            Else
                ' This branch is the Meta Offset radio button, the only one left.
                found = HaloMap.tag(tagIndex).metaOffset = Val("&H" & search)
            End If
            If found Then
                ' Selecting the node lets the tree's selection handling display the tag.
                FindNodes(tagIndex)
                Exit Function
            End If
        Next
        ' Reached after a full loop with no match, or at once when the map has no tags.
        MsgBox("No tag matches " & search, MsgBoxStyle.Information, "Tag Search")
    End Function

    ''' <summary>
    ''' Writes the tag chosen in the swap boxes over the selected dependency or lone ID. The
    ''' item's Tag is the offset of the word before the identifier; a dependency's class is that
    ''' word in Halo 2 maps and two words further back in the others. "Null" writes -1 for both.
    ''' </summary>
    Public Function SaveDependencyChanges()
        ' The focused dependency item's Tag holds its file offset.
        Dim location As Long = DependencySc.lstDependancyInfo.FocusedItem.Tag
        Dim fs As New IO.FileStream(HaloMap.mapSelection, IO.FileMode.Open)
        Dim bw As New IO.BinaryWriter(fs)
        Dim identifier As Integer = -1
        ' "Null" skips the lookup and keeps -1; any other choice is looked up from the chosen
        ' class and name.
        If DependencySc.cmbSwapDependency.Text <> "Null" Then identifier = LocateIdentifier(DependencySc.cmbSwapTagClass.Text, DependencySc.cmbSwapDependency.Text)
        Select Case DependType
            Case 1
                ' With location 0x1000, the class is written at 0x1000 in a version 8 map and at
                ' 0xFF8 otherwise; the identifier goes to 0x1004 in both cases.
                bw.BaseStream.Position = IIf(HaloMap.version = 8, location, location - 8)
                ' The class is stored reversed, as LoadMap and ConvertToString read it.
                If identifier = -1 Then
                    ' Writing the Integer -1 fills the four class bytes with all bits set.
                    bw.Write(-1)
                Else
                    ' The four ASCII characters become four bytes, so "weap" is written as "paew".
                    bw.Write(StrReverse(DependencySc.cmbSwapTagClass.Text).ToCharArray)
                End If
                bw.BaseStream.Position = location + 4
                bw.Write(identifier)
            ' A lone ID has no class word, so only the identifier is written. DependType 3 has no
            ' case here, so nothing is written for reflexives, although the views below are still
            ' refreshed.
            Case 2
                bw.BaseStream.Position = location + 4
                bw.Write(identifier)
        End Select
        bw.Close()
        fs.Close()
        ' The meta is read again from the file and the list rebuilt, so the views show what was
        ' written. changesMade makes CloseMap fix the signature.
        ReadMeta()
        PopulateDependencyList()
        changesMade = True
    End Function
#End Region

#Region " Sound "
    Public SoundChunk As Integer

    ''' <summary>
    ''' Reads the Halo 2 sound tag at index, then finds its chunks through the map's ugh! tag: the
    ''' tag's pitch range gives the permutation, and the permutation gives its chunks.
    ''' </summary>
    Public Function LoadSound(ByVal index As Integer)
        Dim fs As New IO.FileStream(HaloMap.mapSelection, IO.FileMode.Open)
        Dim br As New IO.BinaryReader(fs)
        Dim i, gestalt As Integer
        ' The sound tag's meta starts with a 20-byte header; Index picks the pitch range, and
        ' Format1 and Channels describe the audio.
        br.BaseStream.Position = HaloMap.tag(index).metaOffset
        With Sound
            .Unknown1 = br.ReadInt32
            .Channels = br.ReadByte
            .Format1 = br.ReadByte
            .Format2 = br.ReadByte
            .Zero = br.ReadByte
            .Index = br.ReadInt16
            .Chunks = br.ReadByte
            .Unknown2 = br.ReadByte
            .Unknown3 = br.ReadInt32
            .Unknown4 = br.ReadInt32
        End With
        ' If several tags are ugh!, the last one is used.
        For i = 1 To HaloMap.tagCount
            If HaloMap.tag(i).tagClass = "ugh!" Then gestalt = i
        Next
        ' The 5th reflexive holds the pitch ranges, the 6th the permutations, the 9th the chunks.
        br.BaseStream.Position = ReflexiveBlock(br, gestalt, &H20, 12, Sound.Index) + 8
        Sound.Gestalt.FifthIndex = br.ReadInt16
        Sound.Gestalt.FifthChunks = br.ReadInt16
        ' Permutation blocks are 16 bytes long, and the chunk start and count start at byte 12.
        br.BaseStream.Position = ReflexiveBlock(br, gestalt, &H28, 16, Sound.Gestalt.FifthIndex) + 12
        Sound.Gestalt.SixthIndex = br.ReadInt16
        Sound.Gestalt.SixthChunks = br.ReadInt16

        With Sound.Information
            ' The channel count is stored one lower than the real count, so 1 shows as 2 channels.
            .Channels = Sound.Channels + 1
            ' Format1 0 to 4 picks the names in order. For any other value Choose returns Nothing.
            .Format = Choose(Sound.Format1 + 1, "PCM (big-endian)", "Xbox ADPCM", "IMA ADPCM", "PCM (little-endian)", "WMA")
            ReDim .Offset(Sound.Gestalt.SixthChunks - 1)
            ReDim .Size(Sound.Gestalt.SixthChunks - 1)
            .CombinedSize = 0
            For i = 0 To Sound.Gestalt.SixthChunks - 1
                ' Chunk blocks are 12 bytes long: an offset word, then a size word of which only
                ' the low 24 bits count. A size word of &H12003400 gives &H3400, which is 13312.
                br.BaseStream.Position = ReflexiveBlock(br, gestalt, &H40, 12, Sound.Gestalt.SixthIndex + i)
                .Offset(i) = br.ReadInt32
                .Size(i) = br.ReadInt32 And &HFFFFFF
                .CombinedSize += .Size(i)
            Next
            ' The top two bits of an offset name the map that holds the chunk.
            .Map = Choose((Unsigned(.Offset(0)) >> 30) + 1, "Internal", "mainmenu.map", "shared.map", "single_player_shared.map")
            For i = 0 To Sound.Gestalt.SixthChunks - 1
                ' Clears the top two bits so only the position remains: &H80001000 becomes &H1000.
                .Offset(i) = .Offset(i) And &H3FFFFFFF
            Next
        End With
        br.Close()
        fs.Close()
        SoundChunk = 0
        UpdateSoundGUI(True)
    End Function

    ''' <summary>
    ''' The file offset of block number block of the reflexive at offset at of a tag's meta.
    ''' </summary>
    Private Function ReflexiveBlock(ByVal br As IO.BinaryReader, ByVal tagIndex As Integer, ByVal at As Integer, ByVal size As Integer, ByVal block As Integer) As Long
        ' A reflexive is a count followed by a pointer. Reading the pointer at at + 4 and
        ' subtracting mapMagic turns it into a file offset, and block * size steps to the wanted
        ' block. For example, pointer &H80012000 with magic &H80000000 and block 2 of size 16
        ' gives &H12020. The reader is left just after the pointer, so callers position it from
        ' the result.
        br.BaseStream.Position = HaloMap.tag(tagIndex).metaOffset + at + 4
        Return br.ReadInt32 - HaloMap.mapMagic + block * size
    End Function

    ''' <summary>
    ''' With all set, lists the chunks and the sound's details; either way shows chunk SoundChunk.
    ''' </summary>
    Public Function UpdateSoundGUI(ByVal all As Boolean)
        If all Then
            RawDataSc.treSoundChunks.Nodes.Clear()
            For i As Integer = 0 To Sound.Gestalt.SixthChunks - 1
                ' The node text counts from 1, while its Tag is the 0-based chunk index: "Chunk1"
                ' has Tag 0.
                Dim chunkNode As New TreeNode("Chunk" & i + 1)
                chunkNode.Tag = i
                RawDataSc.treSoundChunks.Nodes.Add(chunkNode)
            Next
            RawDataSc.lblSoundChannels.Text = Sound.Information.Channels
            RawDataSc.lblSoundFormat.Text = Sound.Information.Format
            RawDataSc.lblCombinedSize.Text = Sound.Information.CombinedSize
            RawDataSc.lblSoundMap.Text = Sound.Information.Map
        End If
        ' SoundChunk must lie within 0 to SixthChunks - 1.
        RawDataSc.lblSoundSize.Text = Sound.Information.Size(SoundChunk)
        RawDataSc.lblSoundOffset.Text = "0x" & Hex(Sound.Information.Offset(SoundChunk))
    End Function

    Public Function SaveSoundChunk()
        Dim file As String = AskForWave("Extract Chunk")
        If file <> "" Then SaveChunk(file, SoundChunk, RawDataSc.chkAttachHeader.Checked)
    End Function

    ''' <summary>
    ''' The call inside passes two arguments, so it reaches the other SaveSound overload, not this
    ''' Sub.
    ''' </summary>
    Public Sub SaveSound()
        Dim file As String = AskForWave("Save Sound")
        If file <> "" Then SaveSound(file, RawDataSc.chkAttachHeader.Checked)
    End Sub

    Private Function AskForWave(ByVal title As String) As String
        ofdSave.Title = title
        ' The suggested name is the last part of the tag's path plus ".wav": "sound\weapons\rifle"
        ' gives "rifle.wav". A path with no backslash is used whole, because LastIndexOf returns
        ' -1.
        ofdSave.FileName = HaloMap.tag(POS).filePath.Substring(HaloMap.tag(POS).filePath.LastIndexOf("\") + 1) & ".wav"
        ofdSave.Filter = "Wave File (*.wav)|*.wav"
        If ofdSave.ShowDialog() = DialogResult.Cancel Then Return ""
        Return ofdSave.FileName
    End Function
#End Region

#Region " Tag Editor "
    Public Plugin As TAG_STRUCT

    ''' <summary>
    ''' Reads a plugin: a root element with the tag's name and size, a value element for each
    ''' field (name, hex offset, type, a String's count of characters) and its option elements.
    ''' </summary>
    Public Function LoadPlugin(ByVal path As String)
        Dim xmlDoc As New Xml.XmlDocument
        xmlDoc.Load(path)
        Plugin.name = xmlDoc.DocumentElement.GetAttribute("name")
        ' The root's size, like each value's offset, is written in hex and converted by HexToDec.
        Plugin.size = HexToDec(xmlDoc.DocumentElement.GetAttribute("size"))
        Dim nodes As Xml.XmlNodeList = xmlDoc.DocumentElement.SelectNodes("value")
        Dim options As Xml.XmlNodeList
        ' A plugin with no value elements gives an empty array, so the readers and the UI loop do
        ' nothing.
        ReDim Plugin.values(nodes.Count - 1)
        For i As Integer = 0 To nodes.Count - 1
            With Plugin.values(i)
                .name = nodes(i).Attributes("name").Value
                .offset = HexToDec(nodes(i).Attributes("offset").Value)
                .type = nodes(i).Attributes("type").Value
                ' Only String values read a count; other types take their width from their type.
                If .type = "String" Then .count = CInt(nodes(i).Attributes("count").Value)
                options = nodes(i).SelectNodes("option")
                ' A value with no option elements gets an empty array, and LoadPluginUI then shows
                ' a text box for it.
                ReDim .offset_options(options.Count - 1)
                For j As Integer = 0 To options.Count - 1
                    .offset_options(j).op_value = CInt(options(j).Attributes("value").Value)
                    .offset_options(j).op_name = options(j).Attributes("name").Value
                Next
            End With
        Next
    End Function

    ''' <summary>
    ''' Reads each value's data from the selected tag's meta, which ReadMeta has just read.
    ''' </summary>
    Public Function ReadTagForPlugin()
        ' Offsets count from the start of curBytes. BitConverter reads in the machine's byte
        ' order, so an Int32 at offset 8 is built from curBytes(8) to curBytes(11). A type not
        ' listed keeps its old data.
        For i As Integer = 0 To Plugin.values.Length - 1
            With Plugin.values(i)
                Select Case .type
                    Case "Byte"
                        .data = curBytes(.offset)
                    Case "Int16"
                        .data = BitConverter.ToInt16(curBytes, .offset)
                    Case "Int32"
                        .data = BitConverter.ToInt32(curBytes, .offset)
                    Case "Single"
                        .data = BitConverter.ToSingle(curBytes, .offset)
                    Case "String"
                        ' Reads exactly count bytes and trims trailing NULs: a 32-byte field
                        ' holding "abc" becomes "abc".
                        .data = System.Text.Encoding.ASCII.GetString(curBytes, .offset, .count).TrimEnd(Chr(0))
                End Select
            End With
        Next
    End Function

    ''' <summary>
    ''' Shows a label and the data of each value, or a drop-down of its option names, and sizes
    ''' the window to fit them.
    ''' </summary>
    Public Function LoadPluginUI()
        Dim y As Integer = 0
        Dim box As Control
        For i As Integer = 0 To Plugin.values.Length - 1
            Dim name As New Label
            name.Text = Plugin.values(i).name
            ' Rows are 24 pixels apart, and the label sits 4 pixels lower so it lines up with the
            ' 20-pixel box beside it.
            name.Location = New Point(8, y + 4)
            name.Size = New Size(136, 16)
            TagEditSc.pnlTagEditor.Controls.Add(name)
            If Plugin.values(i).offset_options.Length > 0 Then
                Dim options As New ComboBox
                options.DropDownStyle = ComboBoxStyle.DropDownList
                For Each o As OFFSET_OPTIONS In Plugin.values(i).offset_options
                    options.Items.Add(o.op_name)
                    ' The option whose value equals the read data is selected; if none matches,
                    ' nothing is selected, and if several match, the last one is.
                    If o.op_value = Plugin.values(i).data Then options.SelectedIndex = options.Items.Count - 1
                Next
                box = options
            Else
                box = New TextBox
                box.Text = Plugin.values(i).data
            End If
            box.Location = New Point(144, y)
            box.Size = New Size(136, 20)
            TagEditSc.pnlTagEditor.Controls.Add(box)
            y += 24
        Next
        ' The client height is the panel's top plus 24 per row plus 8: five values with the panel
        ' at 32 give 32 + 120 + 8 = 160.
        TagEditSc.ClientSize = New Size(288, TagEditSc.pnlTagEditor.Top + y + 8)
        ' Records the window's outer size after it has been fitted.
        LastPluginWidth = TagEditSc.Width
        LastPluginHeight = TagEditSc.Height
    End Function
#End Region

#Region " Signature and Compression "
    ''' <summary>
    ''' Set before a Fix Encryption request so that FixT3hStupidSig reports success; it is cleared
    ''' either way.
    ''' </summary>
    Public ClickSigFix As Boolean
    Public ClickCompress As Boolean

    ''' <summary>
    ''' Writes the XOR of every Int32 from byte 2048 to the end of the loaded Halo 2 map as its
    ''' signature at 720. It says so only when Fix Encryption has set ClickSigFix.
    ''' </summary>
    Public Function FixT3hStupidSig()
        ' Without a loaded version 8 map the file is left untouched.
        If Not HaloMap.mapLoaded Or HaloMap.version <> 8 Then
            MsgBox("You must open a Halo 2 map to fix its signature", MsgBoxStyle.Information, "Fix Encryption")
            ClickSigFix = False
            Exit Function
        End If
        Dim fs As New IO.FileStream(HaloMap.mapSelection, IO.FileMode.Open)
        ' The file is read in 1 MiB pieces, so maps of any size fit.
        Dim buffer(1048575) As Byte
        Dim count, i, sig As Integer
        fs.Position = 2048
        Do
            count = fs.Read(buffer, 0, buffer.Length)
            For i = 0 To count - 4 Step 4
                ' sig starts at 0 and each word is XORed in: 3 and then 5 give 6.
                sig = sig Xor BitConverter.ToInt32(buffer, i)
            Next
        Loop While count > 0
        ' Offset 720 lies before 2048, so writing the signature does not change the sum; running
        ' this again gives the same value.
        fs.Position = 720
        fs.Write(BitConverter.GetBytes(sig), 0, 4)
        fs.Close()
        ' The stored value and the label are updated to match the file.
        HaloMap.encryptionSig = sig
        MapSc.lblSig.Text = "0x" & Hex(sig)
        If ClickSigFix Then
            MsgBox("The signature is fixed", MsgBoxStyle.Information, "Fix Encryption")
            ClickSigFix = False
        End If
    End Function

    ''' <summary>
    ''' ClickCompress makes DecompressMap say when it is done instead of opening the map.
    ''' </summary>
    Public Function Decompress()
        Dim map As String = PickMap("Decompress Map")
        If map = "" Then Exit Function
        ' The flag is set only for the duration of the call, so other DecompressMap calls open the
        ' map as usual.
        ClickCompress = True
        HaloMap.DecompressMap(map)
        ClickCompress = False
    End Function

    Public Function Compress()
        Dim map As String = PickMap("Compress Map")
        If map <> "" Then HaloMap.CompressMap(map)
    End Function

    ''' <summary>
    ''' Asks for a *.map with ofdOpen; an empty string when cancelled.
    ''' </summary>
    Private Function PickMap(ByVal title As String) As String
        ofdOpen.Title = title
        ' The previous file name is cleared, so the dialog never suggests the last map.
        ofdOpen.FileName = ""
        ofdOpen.Filter = "Halo Map File (*.map)|*.map"
        If ofdOpen.ShowDialog() = DialogResult.Cancel Then Return ""
        Return ofdOpen.FileName
    End Function
#End Region

#Region " PPF Patches "
    Public Function LoadPPFMaker()
        MakePPFSc.Show()
        MakePPFSc.BringToFront()
    End Function

    Public Function LoadPPFPatcher()
        ApplyPPFSc.Show()
        ApplyPPFSc.BringToFront()
    End Function

    ''' <summary>
    ''' Writes the bytes that differ between the original and the modded map as a PPF3 patch, with
    ''' no check block and no undo data: "PPF30", method 2, the 50-byte description, four zero
    ''' bytes, then records of an Int64 offset, a length of up to 255 and the new bytes.
    ''' </summary>
    Public Function MakePPF()
        Dim original As New IO.FileStream(MakePPFSc.txtOriginalMap.Text, IO.FileMode.Open, IO.FileAccess.Read)
        Dim modded As New IO.FileStream(MakePPFSc.txtModdedMap.Text, IO.FileMode.Open, IO.FileAccess.Read)
        ' The patch is built by comparing byte for byte at equal positions, so both files must be
        ' the same length.
        If original.Length <> modded.Length Then
            original.Close()
            modded.Close()
            MsgBox("The original and the modded map must be the same size", MsgBoxStyle.Information, "Make PPF Patch")
            Exit Function
        End If
        ' FileMode.Create replaces an existing patch file.
        Dim bw As New IO.BinaryWriter(New IO.FileStream(MakePPFSc.txtPPFPatch.Text, IO.FileMode.Create))
        bw.Write(System.Text.Encoding.ASCII.GetBytes("PPF30"))
        bw.Write(CByte(2))
        ' The description is padded with spaces and cut to exactly 50 characters. The header
        ' therefore comes to 5 + 1 + 50 + 4 = 60 bytes, and the zero bytes at 57 and 58 make
        ' ApplyPPF start the records at 60 without undo data.
        bw.Write(System.Text.Encoding.ASCII.GetBytes(MakePPFSc.txtPatchDescription.Text.PadRight(50).Substring(0, 50)))
        bw.Write(0)
        Dim a(65535), b(65535) As Byte
        Dim run As New List(Of Byte)
        Dim position, runStart As Long
        Dim count, i As Integer
        ' run and runStart are kept across reads, so a run can cross a 64 KiB boundary.
        Do
            count = original.Read(a, 0, a.Length)
            modded.Read(b, 0, b.Length)
            For i = 0 To count - 1
                ' A run of changed bytes ends at an equal byte or at 255 bytes.
                If a(i) <> b(i) Then
                    If run.Count = 0 Then runStart = position + i
                    run.Add(b(i))
                End If
                ' For example, original 10 20 30 40 and modded 10 21 31 40 at position 0 give one
                ' record: offset 1, length 2, bytes 21 31. A run of 300 changed bytes from 0 gives
                ' records (0, 255) and (255, 45).
                If run.Count > 0 And (a(i) = b(i) Or run.Count = 255) Then
                    WritePPFRecord(bw, runStart, run)
                End If
            Next
            position += count
        Loop While count > 0
        ' A run that reaches the end of the file has no equal byte after it, so it is written
        ' here.
        If run.Count > 0 Then WritePPFRecord(bw, runStart, run)
        bw.Close()
        original.Close()
        modded.Close()
        MsgBox("Done making patch", MsgBoxStyle.Information, "Make PPF Patch")
    End Function

    ''' <summary>
    ''' Each record is 9 + n bytes: an 8-byte offset, a length byte, then the bytes. Clearing data
    ''' lets the caller start the next run.
    ''' </summary>
    Private Sub WritePPFRecord(ByVal bw As IO.BinaryWriter, ByVal offset As Long, ByVal data As List(Of Byte))
        bw.Write(offset)
        bw.Write(CByte(data.Count))
        bw.Write(data.ToArray())
        data.Clear()
    End Sub

    ''' <summary>
    ''' Applies a PPF1, PPF2 or PPF3 patch to the map. PPF1 records (Int32 offset, length, data)
    ''' start at 56, PPF2 records at 1084 after the original size and the check block; PPF3
    ''' records (Int64 offset) start at 60, or 1084 with a check block, and carry undo bytes when
    ''' the undo flag is set. A file_id.diz block ends the records.
    ''' </summary>
    Public Function ApplyPPF()
        Dim patch() As Byte = IO.File.ReadAllBytes(ApplyPPFSc.txtPPFPatch.Text)
        Dim version As String = ""
        ' Only the first four characters are checked, so "PPF30" counts as "PPF3". Files shorter
        ' than 60 bytes are rejected as well.
        If patch.Length >= 60 Then version = System.Text.Encoding.ASCII.GetString(patch, 0, 4)
        If version <> "PPF1" And version <> "PPF2" And version <> "PPF3" Then
            MsgBox("This is not a PPF patch", MsgBoxStyle.Information, "Apply PPF Patch")
            Exit Function
        End If
        Dim pos As Integer = 56
        Dim undo As Boolean
        Dim offset As Long
        Dim length As Integer
        If version = "PPF2" Then pos = 1084
        If version = "PPF3" Then
            ' Byte 57 says whether a 1024-byte check block follows the header, and byte 58 whether
            ' undo data follows each record.
            pos = IIf(patch(57) = 1, 1084, 60)
            undo = patch(58) = 1
        End If
        Dim map As New IO.FileStream(ApplyPPFSc.txtOriginalMap.Text, IO.FileMode.Open)
        Do While pos < patch.Length
            ' Math.Min stops the 18-byte comparison from reading past the end of the patch.
            If System.Text.Encoding.ASCII.GetString(patch, pos, Math.Min(18, patch.Length - pos)) = "@BEGIN_FILE_ID.DIZ" Then Exit Do
            If version = "PPF3" Then
                offset = BitConverter.ToInt64(patch, pos)
                pos += 8
            Else
                ' PPF1 and PPF2 offsets are unsigned 32-bit values, widened to Long.
                offset = BitConverter.ToUInt32(patch, pos)
                pos += 4
            End If
            ' The length is a single byte, so a record carries at most 255 bytes.
            length = patch(pos)
            map.Position = offset
            map.Write(patch, pos + 1, length)
            pos += 1 + length
            ' The undo bytes are as long as the new bytes and are skipped. For example, a PPF3
            ' record at 60 with length 2 writes bytes 69 to 70 and moves to 71, or to 73 with undo
            ' data.
            If undo Then pos += length
        Loop
        map.Close()
        MsgBox("Done applying patch", MsgBoxStyle.Information, "Apply PPF Patch")
    End Function
#End Region

End Class
