' Shows the selected map tag and feeds its side panels: tag fields, dependency list, plugin
' editor, raw-data editor and hex view. DisplayTagInfo drives the flow. It records the selection
' in a back/forward history, fills the tag fields, and calls ReadMeta to load the tag's meta words
' into curOpenMeta and curBytes. PopulateDependencyList then sorts those words into reflexives,
' dependencies and lone IDs, after which the plugin, raw-data and hex views are loaded. The
' helpers below search HaloMap.tag linearly from index 1 to tagCount, and curPosition and POS
' carry the selected tag between the methods.
Imports Microsoft.VisualBasic.DateAndTime
Imports System
Imports System.IO
Imports System.Xml
Imports System.Windows.Forms
Partial Public Class frmMain
    Inherits System.Windows.Forms.Form
#Region " Windows Form Designer generated code "

    ''' <summary>
    ''' Progress bar reused by ReadMeta and PopulateDependencyList; each sets it to the word count
    ''' of the meta and afterwards restores it to 0..100.
    ''' </summary>
    Friend WithEvents pbrStatus As System.Windows.Forms.ProgressBar
    ''' <summary>
    ''' Status text changed before each long step of DisplayTagInfo and reset to "Status:" once it
    ''' finishes.
    ''' </summary>
    Friend WithEvents stbStatus As System.Windows.Forms.StatusBar
#End Region

#Region " Functions, Subs "
    ' Public Declarations
    Public PluginLoaded As Boolean
    ''' <summary>
    ''' Index of the selected tag in HaloMap.tag; tag loops start at 1, so any value below 1 means
    ''' no tag is selected and the display methods exit at once.
    ''' </summary>
    Public curPosition As Integer
    ''' <summary>
    ''' Set by DependencyClick so that the next SwapTagClassClicked call keeps the swap list just
    ''' built; SwapTagClassClicked clears it again.
    ''' </summary>
    Public clickedDepend As Boolean
    ''' <summary>
    ''' Plugin panel size restored when a plugin is shown after a tag that had none; assigned
    ''' outside this file.
    ''' </summary>
    Public LastPluginWidth As Integer
    Public LastPluginHeight As Integer
    ''' <summary>
    ''' The selected tag's meta as 32-bit words, one per element, stored as strings; readers convert
    ''' back with CDbl or CInt before comparing.
    ''' </summary>
    Public curOpenMeta() As String
    ' Subs n stuff

    Public DependencyScEnabled As Boolean
    ''' <summary>
    ''' Each flag gates one panel in DisplayTagInfo; meta is read from disk only if at least one of
    ''' the four is set.
    ''' </summary>
    Public TagEditScEnabled As Boolean
    Public RawDataScEnabled As Boolean
    Public HexEditScEnabled As Boolean
    ''' <summary>
    ''' Walks curOpenMeta once and adds each word to the list of the checked radio button, so the
    ''' list shows only one category at a time. Every item's Tag holds a file offset built from
    ''' metaOffset + (tempInt - 1) * 4. Dependency and lone-ID items use the text "class - path",
    ''' which DependencyClick and GotoTag split on " - ".
    ''' </summary>
    Public Function PopulateDependencyList()
        DependencySc.lstDependancyInfo.Items.Clear()
        ' The list is cleared before this check, so with nothing selected it is left empty.
        If curPosition < 1 Then Exit Function
        pbrStatus.Minimum = 0
        ' One progress step per meta word, matching the loop below.
        pbrStatus.Maximum = curOpenMeta.Length - 1
        pbrStatus.Value = 0
        Dim li As ListViewItem
        Dim strDependencyTagClass As String
        Dim longFileLocation As Long
        Dim tempInt As Integer
        ' Numbers the reflexive items 1, 2, 3 in the order they are found.
        Dim refCount As Integer
        For tempInt = 0 To curOpenMeta.Length - 1
            pbrStatus.Value = tempInt
            ' Lets the form repaint during long scans; the loop runs on the UI thread.
            Application.DoEvents()
            If HaloMap.version = 8 Then
                ' Zero, -1 and this fixed value are skipped outright and are never treated as
                ' pointers or IDs.
                If Not CDbl(curOpenMeta(tempInt)) = 0 And Not CDbl(curOpenMeta(tempInt)) = -1 And Not CDbl(curOpenMeta(tempInt)) = -892679478 Then
                    ' Subtracting mapMagic turns a pointer into a file offset, e.g. a word equal
                    ' to mapMagic + &H2000 gives &H2000.
                    longFileLocation = CDbl(curOpenMeta(tempInt)) - HaloMap.mapMagic
                    ' A word inside the range mapMagic to mapMagic + mapLength is taken as a
                    ' pointer; any other word is tested as a tag identifier.
                    If FindIfOffset(CInt(curOpenMeta(tempInt))) = True Then
                        ' Only pointers landing inside the current tag's own meta (metaOffset to
                        ' metaOffset + metaSize, both ends included) count as reflexives.
                        If longFileLocation >= HaloMap.tag(curPosition).metaOffset And longFileLocation <= HaloMap.tag(curPosition).metaOffset + HaloMap.tag(curPosition).metaSize Then
                            If DependencySc.radReflexives.Checked = True Then
                                refCount = refCount + 1
                                li = New ListViewItem
                                li.Text = "Reflexive" & refCount & " - " & longFileLocation
                                ' Offset of the word before the matched one, e.g. tempInt 5 with
                                ' metaOffset &H1000 gives &H1000 + 16 = &H1010, the file offset of
                                ' word 4.
                                li.Tag = HaloMap.tag(curPosition).metaOffset + (tempInt - 1) * 4
                                DependencySc.lstDependancyInfo.Items.Add(li)
                            End If
                        End If
                    Else
                        If IsIDPresent(CInt(curOpenMeta(tempInt))) = True Then
                            If tempInt > 0 Then
                                ' For version 8 maps the tag class is expected in the word just
                                ' before the ID; at index 0 there is none, so "0" is used.
                                strDependencyTagClass = ConvertToString(CInt(curOpenMeta(tempInt - 1)))
                            Else
                                strDependencyTagClass = "0"
                            End If
                            ' An ID preceded by a known class word is listed as a dependency,
                            ' otherwise as a lone ID; both look up the class and path through
                            ' LocateID.
                            If HaloMap.IsTag(strDependencyTagClass) = True Then
                                If DependencySc.radDependencies.Checked = True Then
                                    li = New ListViewItem
                                    li.Text = HaloMap.tag(LocateID(CInt(curOpenMeta(tempInt)))).tagClass & " - " & HaloMap.tag(LocateID(CInt(curOpenMeta(tempInt)))).filePath
                                    li.Tag = HaloMap.tag(curPosition).metaOffset + (tempInt - 1) * 4
                                    DependencySc.lstDependancyInfo.Items.Add(li)
                                End If
                            Else
                                If DependencySc.radLoneIDs.Checked = True Then
                                    li = New ListViewItem
                                    li.Text = HaloMap.tag(LocateID(CInt(curOpenMeta(tempInt)))).tagClass & " - " & HaloMap.tag(LocateID(CInt(curOpenMeta(tempInt)))).filePath
                                    li.Tag = HaloMap.tag(curPosition).metaOffset + (tempInt - 1) * 4
                                    DependencySc.lstDependancyInfo.Items.Add(li)
                                End If
                            End If
                        End If
                    End If
                End If
            Else
                ' Same pointer and reflexive handling as the version 8 branch; only the position
                ' of the class word differs below.
                If Not CDbl(curOpenMeta(tempInt)) = 0 And Not CDbl(curOpenMeta(tempInt)) = -1 And Not CDbl(curOpenMeta(tempInt)) = -892679478 Then
                    longFileLocation = CDbl(curOpenMeta(tempInt)) - HaloMap.mapMagic
                    If FindIfOffset(CInt(curOpenMeta(tempInt))) = True Then
                        If longFileLocation >= HaloMap.tag(curPosition).metaOffset And longFileLocation <= HaloMap.tag(curPosition).metaOffset + HaloMap.tag(curPosition).metaSize Then
                            If DependencySc.radReflexives.Checked = True Then
                                refCount = refCount + 1
                                li = New ListViewItem
                                li.Text = "Reflexive" & refCount & " - " & longFileLocation
                                li.Tag = HaloMap.tag(curPosition).metaOffset + (tempInt - 1) * 4
                                DependencySc.lstDependancyInfo.Items.Add(li)
                            End If
                        End If
                    Else
                        If IsIDPresent(CInt(curOpenMeta(tempInt))) = True Then
                            ' For other versions the class word is read three words before the ID,
                            ' with "0" when fewer than three precede it.
                            strDependencyTagClass = If(tempInt >= 3, curOpenMeta(tempInt - 3), "0")
                            If HaloMap.IsTag(ConvertToString(CInt(strDependencyTagClass))) = True Then
                                If DependencySc.radDependencies.Checked = True Then
                                    li = New ListViewItem
                                    li.Text = HaloMap.tag(LocateID(CInt(curOpenMeta(tempInt)))).tagClass & " - " & HaloMap.tag(LocateID(CInt(curOpenMeta(tempInt)))).filePath
                                    li.Tag = HaloMap.tag(curPosition).metaOffset + (tempInt - 1) * 4
                                    DependencySc.lstDependancyInfo.Items.Add(li)
                                End If
                            Else
                                If DependencySc.radLoneIDs.Checked = True Then
                                    li = New ListViewItem
                                    li.Text = HaloMap.tag(LocateID(CInt(curOpenMeta(tempInt)))).tagClass & " - " & HaloMap.tag(LocateID(CInt(curOpenMeta(tempInt)))).filePath
                                    li.Tag = HaloMap.tag(curPosition).metaOffset + (tempInt - 1) * 4
                                    DependencySc.lstDependancyInfo.Items.Add(li)
                                End If
                            End If
                        End If
                    End If
                End If
            End If
        Next
        ' Puts the shared progress bar back to its idle range.
        pbrStatus.Minimum = 0
        pbrStatus.Maximum = 100
        pbrStatus.Value = 0
    End Function
    ''' <summary>
    ''' Selection history, always ending in one empty slot that the next new selection fills before
    ''' the array grows by one; it must hold at least one element before the first call.
    ''' </summary>
    Public allTagsSelected() As Integer
    Public allTagsSelectedPOS As Integer
    ''' <summary>
    ''' When True, the next DisplayTagInfo leaves the history unchanged; it is reset to False on
    ''' every call.
    ''' </summary>
    Public pointersClick As Boolean
    Public prevTagsSelectedPOS As Integer
    ' Thats all thats needed to load this stuff, but theres more needed stuff
    Public Function DisplayTagInfo()
        If curPosition < 1 Then Exit Function
        ' A selection is recorded only when history navigation did not cause it and it differs
        ' from the last one shown, so clicking the same tag twice adds one entry.
        If pointersClick = False And Not prevTagsSelectedPOS = curPosition Then
            allTagsSelected(allTagsSelected.Length - 1) = curPosition
            allTagsSelectedPOS = allTagsSelected.Length - 1
            ReDim Preserve allTagsSelected(allTagsSelected.Length)
        End If
        pointersClick = False
        prevTagsSelectedPOS = curPosition

        ' Previous is enabled whenever an entry exists before the current position.
        If allTagsSelectedPOS > 0 Then
            TagsSc.lblPrevTag.Enabled = True
        Else
            TagsSc.lblPrevTag.Enabled = False
        End If
        ' Length - 1 is the empty trailing slot, so Next is enabled only if a recorded entry lies
        ' after the current one; after three new selections the length is 4 and the position 2,
        ' and 3 < 3 disables it.
        If allTagsSelectedPOS + 1 < allTagsSelected.Length - 1 Then
            TagsSc.lblNextTag.Enabled = True
        Else
            TagsSc.lblNextTag.Enabled = False
        End If

        DependencySc.cmbSwapTagClass.Text = ""
        DependencySc.cmbSwapDependency.Text = ""
        ' Buttons and map tools stay disabled until all panels have loaded, and the end of this
        ' method re-enables them.
        DisableButtons()
        DisableMapTools()
        ' Adding 2^32 shows a negative identifier as its unsigned hex value, e.g. -1 becomes
        ' 4294967295, shown as FFFFFFFF.
        If HaloMap.tag(curPosition).identifier < 0 Then
            TagsSc.txtIdentifier.Text = Hex(HaloMap.tag(curPosition).identifier + 4294967296)
        Else
            TagsSc.txtIdentifier.Text = Hex(HaloMap.tag(curPosition).identifier)
        End If
        TagsSc.txtTagOffset.Text = Hex(HaloMap.tag(curPosition).metaOffset)
        TagsSc.lblTagNumber.Text = curPosition
        If HaloMap.tag(curPosition).metaSize = 1 Then
            TagsSc.lblMetaSize.Text = HaloMap.tag(curPosition).metaSize & " Byte"
        Else
            TagsSc.lblMetaSize.Text = HaloMap.tag(curPosition).metaSize & " Bytes"
        End If
        ' Version 8 maps show one class; other versions also fill the second and third class
        ' boxes.
        If HaloMap.version = 8 Then
            TagsSc.cmbTagClass.Text = HaloMap.tag(curPosition).tagClass
        Else
            TagsSc.cmbTagClass.Text = HaloMap.tag(curPosition).tagClass
            TagsSc.cmbTagClass2.Text = HaloMap.tag(curPosition).tagClass2
            TagsSc.cmbTagClass3.Text = HaloMap.tag(curPosition).tagClass3
        End If
        TagsSc.txtFilePath.Text = HaloMap.tag(curPosition).filePath
        ' ReadMeta must run before PopulateDependencyList and the plugin and hex loads, since they
        ' read what it fills.
        If DependencyScEnabled Or TagEditScEnabled Or RawDataScEnabled Or HexEditScEnabled Then
            If HaloMap.tag(curPosition).metaSize > 0 Then
                stbStatus.Text = "Status: Reading Meta"
                SpinnerOn()
                ReadMeta()
            End If
        End If
        SpinnerOff()
        ' The radio buttons are enabled only when a dependency list can actually be built.
        If DependencyScEnabled = True And HaloMap.tag(curPosition).metaSize > 0 Then
            stbStatus.Text = "Status: Reading Dependencies"
            SpinnerOn()
            DependencySc.radDependencies.Enabled = True
            DependencySc.radLoneIDs.Enabled = True
            DependencySc.radReflexives.Enabled = True
            PopulateDependencyList()
        Else
            DependencySc.radDependencies.Enabled = False
            DependencySc.radLoneIDs.Enabled = False
            DependencySc.radReflexives.Enabled = False
            DependencySc.lstDependancyInfo.Clear()
        End If
        SpinnerOff()
        Dim strTagFileName As String
        Dim strTagClass As String
        Dim strPluginSection As String

        ' File name after the last backslash of the tag path; with no backslash, LastIndexOf
        ' returns -1 and the whole path is kept.
        strTagFileName = HaloMap.tag(curPosition).filePath.Substring(HaloMap.tag(curPosition).filePath.LastIndexOf("\") + 1)
        strTagClass = HaloMap.tag(curPosition).tagClass
        ' The tag class picks the plugin file name, so classes whose text differs from the plugin
        ' file name are renamed here before the lookup.
        If HaloMap.version = 8 Then 'Halo 2.. this way is bad.
            If strTagClass = "<fx>" Then
                strTagClass = "-fx-"
            End If
            If strTagClass = "sfx+" Then
                strTagClass = "sfx-"
            End If
            strPluginSection = "Plugins\Halo2\"
        Else 'Halo 1
            strPluginSection = "Plugins\Halo1\"
        End If
        If TagEditScEnabled = True Then
            stbStatus.Text = "Status: Loading Plugin"
            SpinnerOn()
            ' Map type 2 uses a separate plugin file for this class.
            If HaloMap.mapType = 2 And strTagClass = "matg" Then
                strTagClass = "matg-mm"
            End If
            ' A plugin is loaded only if its XML file exists under the startup folder and the tag
            ' has meta to edit.
            If File.Exists(Application.StartupPath & "\" & strPluginSection & strTagClass & ".xml") = True And HaloMap.tag(curPosition).metaSize > 0 Then
                TagEditSc.BringToFront()
                ' Restores the remembered panel size only when coming from the collapsed "no
                ' plugin" state.
                If PluginLoaded = False Then
                    TagEditSc.Size = New System.Drawing.Size(LastPluginWidth, LastPluginHeight)
                End If
                TagEditSc.pnlTagEditor.Controls.Clear()
                ' Load, read and build the UI in this order: the tag values are read against the
                ' plugin just loaded before the controls are created.
                LoadPlugin(Application.StartupPath & "\" & strPluginSection & strTagClass & ".xml")
                ReadTagForPlugin()
                LoadPluginUI()
                TagEditSc.lblNoPlugin.Text = strPluginSection & strTagClass & ".xml"
                TagEditSc.lblCurrentTag.Text = strTagFileName
                PluginLoaded = True
            Else
                ' Reset form when no plugin is found
                TagEditSc.Size = New System.Drawing.Size(232, 40)
                TagEditSc.pnlTagEditor.Controls.Clear()
                TagEditSc.lblNoPlugin.Text = "There is no plugin availabe for this tag"
                TagEditSc.lblCurrentTag.Text = ""
                PluginLoaded = False
            End If
        Else
            TagEditSc.Size = New System.Drawing.Size(232, 40)
            TagEditSc.pnlTagEditor.Controls.Clear()
            TagEditSc.lblNoPlugin.Text = "There is no plugin availabe for this tag"
            TagEditSc.lblCurrentTag.Text = ""
            PluginLoaded = False
        End If
        SpinnerOff()
        ' LoadRawDataEditors reads POS rather than curPosition, so POS must be synced first.
        POS = curPosition

        LoadRawDataEditors()

        If HexEditScEnabled = True And HaloMap.tag(curPosition).metaSize > 0 Then
            stbStatus.Text = "Status: Loading Hex"
            SpinnerOn()
            DisplayHex()
        End If
        SpinnerOff()
        EnableButtons()
        EnableMapTools()
        stbStatus.Text = "Status:"
        TagsSc.treTagInfo.Focus()
    End Function
    ''' <summary>
    ''' Picks the raw-data editor for the tag at POS by its class: the sound editor only for version
    ''' 8 maps, the bitmap and model editors for any version. Any other class shows the "no editor"
    ''' label in a collapsed panel. All three groups are hidden first, so only one is ever shown.
    ''' </summary>
    Public Function LoadRawDataEditors()
        If RawDataScEnabled = True And HaloMap.tag(POS).metaSize > 0 Then
            Dim strRawDataFilename As String
            strRawDataFilename = HaloMap.tag(POS).filePath.Substring(HaloMap.tag(POS).filePath.LastIndexOf("\") + 1)
            stbStatus.Text = "Status: Loading RawData"
            SpinnerOn()
            RawDataSc.grpSoundEdit.Hide()
            RawDataSc.gbxBitm.Hide()
            RawDataSc.gbxModelEditor.Hide()
            If HaloMap.tag(POS).tagClass = "snd!" And HaloMap.version = 8 Then
                RawDataSc.BringToFront()
                RawDataSc.Size = New Size(328, 368)
                RawDataSc.lblNoRawDataEditor.Hide()
                RawDataSc.grpSoundEdit.Show()
                RawDataSc.lblRawTagName.Text = strRawDataFilename
                LoadSound(POS)
            ElseIf HaloMap.tag(POS).tagClass = "bitm" Then
                RawDataSc.BringToFront()
                RawDataSc.Size = New Size(328, 648)
                RawDataSc.lblNoRawDataEditor.Hide()
                RawDataSc.gbxBitm.Show()
                RawDataSc.lblRawTagName.Text = strRawDataFilename
                ReadBITMMeta()
            ElseIf HaloMap.tag(POS).tagClass = "mode" Then
                RawDataSc.BringToFront()
                RawDataSc.Size = New Size(328, 368)
                RawDataSc.lblNoRawDataEditor.Hide()
                RawDataSc.gbxModelEditor.Show()
                RawDataSc.lblRawTagName.Text = strRawDataFilename
                ReadMODEMeta()
            Else
                RawDataSc.lblNoRawDataEditor.Show()
                RawDataSc.Size = New Size(192, 40)
            End If
        Else
            RawDataSc.lblNoRawDataEditor.Show()
            RawDataSc.Size = New Size(192, 40)
        End If
        stbStatus.Text = "Status:"
        SpinnerOff()
    End Function
    ''' <summary>
    ''' Called when a dependency list item is clicked. It fills the swap box with the paths of every
    ''' tag sharing the clicked item's class and selects the clicked path. For dependencies and lone
    ''' IDs it also points POS at that tag and reloads the raw-data editor for it.
    ''' </summary>
    Public Function DependencyClick()
        Dim strSelectedTagClass As String
        Dim strSelectedFileName As String
        Dim tempInt As Integer
        DependencySc.cmbSwapDependency.Items.Clear()
        strSelectedTagClass = Split(DependencySc.lstDependancyInfo.FocusedItem.Text, " - ")(0)
        DependencySc.cmbSwapTagClass.Text = strSelectedTagClass

        For tempInt = 1 To HaloMap.tagCount
            If strSelectedTagClass = HaloMap.tag(tempInt).tagClass Then
                DependencySc.cmbSwapDependency.Items.Add(HaloMap.tag(tempInt).filePath)
            End If
        Next tempInt
        ' Turning sorting on then off sorts the paths once, so "Null", added next, stays at the
        ' end.
        DependencySc.cmbSwapDependency.Sorted = True
        DependencySc.cmbSwapDependency.Sorted = False
        If DependencySc.radDependencies.Checked = True Then
            ' "Null" is offered only in dependency mode.
            DependencySc.cmbSwapDependency.Items.Add("Null")
        End If
        strSelectedFileName = Split(DependencySc.lstDependancyInfo.FocusedItem.Text, " - ")(1)
        DependencySc.cmbSwapDependency.Text = strSelectedFileName
        clickedDepend = True
        ' A "Null" entry refers to no tag, so POS and the raw-data editor are left as they were.
        If strSelectedFileName = "Null" Then Exit Function
        If DependencySc.radDependencies.Checked = True Or DependencySc.radLoneIDs.Checked = True Then
            ' The loop does not stop at a match, so if several tags share class and path, the last
            ' one wins.
            For tempInt = 1 To HaloMap.tagCount
                If HaloMap.tag(tempInt).filePath = strSelectedFileName And HaloMap.tag(tempInt).tagClass = strSelectedTagClass Then
                    POS = tempInt
                End If
            Next
            LoadRawDataEditors()
        End If

    End Function
    ''' <summary>
    ''' Rebuilds the swap list for the class typed or chosen in the class box, defaulting to "Null"
    ''' in dependency mode. It is skipped once straight after DependencyClick has built the list
    ''' itself.
    ''' </summary>
    Public Function SwapTagClassClicked()
        Dim tempInt As Integer
        If clickedDepend = False Then
            DependencySc.cmbSwapDependency.Items.Clear()
            For tempInt = 1 To HaloMap.tagCount
                If DependencySc.cmbSwapTagClass.Text = HaloMap.tag(tempInt).tagClass Then
                    DependencySc.cmbSwapDependency.Items.Add(HaloMap.tag(tempInt).filePath)
                End If
            Next tempInt
            DependencySc.cmbSwapDependency.Sorted = True
            DependencySc.cmbSwapDependency.Sorted = False
            If DependencySc.radDependencies.Checked = True Then
                DependencySc.cmbSwapDependency.Items.Add("Null")
                DependencySc.cmbSwapDependency.Text = "Null"
            End If
        End If
        clickedDepend = False
    End Function
    ''' <summary>
    ''' Jumps the tag tree to the focused dependency: it looks up the tag by the class and path
    ''' split from the item text, stores its index in POS and hands it to FindNodes after collapsing
    ''' the tree.
    ''' </summary>
    Public Function GotoTag()
        Dim strSelectedTagClass As String
        Dim strSelectedFileName As String
        Dim tempInt As Integer
        strSelectedTagClass = Split(DependencySc.lstDependancyInfo.FocusedItem.Text, " - ")(0)
        strSelectedFileName = Split(DependencySc.lstDependancyInfo.FocusedItem.Text, " - ")(1)
        If strSelectedFileName = "Null" Then Exit Function
        If DependencySc.radDependencies.Checked = True Or DependencySc.radLoneIDs.Checked = True Then
            For tempInt = 1 To HaloMap.tagCount
                If HaloMap.tag(tempInt).filePath = strSelectedFileName And HaloMap.tag(tempInt).tagClass = strSelectedTagClass Then
                    POS = tempInt
                End If
            Next
            TagsSc.treTagInfo.CollapseAll()
            FindNodes(POS)
        End If
    End Function
    ''' <summary>
    ''' Widens to Long and adds 2^32 to negatives, e.g. -2 becomes 4294967294; values of zero or
    ''' more are returned unchanged.
    ''' </summary>
    Public Function Unsigned(ByVal i As Integer) As Long ' Purpose: Cause vb.net displays signed ints, and that is evil.
        Dim Temp As Long
        Temp = i
        If Temp < 0 Then
            Temp = Temp + 4294967296
        End If
        Return Temp
    End Function
    ''' <summary>
    ''' Drops the first two characters (such as a "0x" prefix) and parses the rest as base 16, e.g.
    ''' "0x1F" gives 31.
    ''' </summary>
    Public Function HexToDec(ByVal strHex As String) As Int64
        strHex = strHex.Remove(0, 2)
        Return Convert.ToInt64(strHex, 16)
    End Function
    ''' <summary>
    ''' Returns the index of the first tag matching both class and path, or -1 when none does.
    ''' </summary>
    Public Function LocateTagClassName(ByVal tagClass As String, ByVal fileName As String) As Integer
        Dim tempInt As Integer
        For tempInt = 1 To HaloMap.tagCount
            If HaloMap.tag(tempInt).tagClass = tagClass And HaloMap.tag(tempInt).filePath = fileName Then
                Return tempInt
            End If
        Next tempInt
        Return -1
    End Function
    ''' <summary>
    ''' Tests whether a word is the identifier of a tag in the map. Positive values, -65535 and
    ''' values whose low 31 bits fall below the threshold are rejected before the linear search over
    ''' the tags.
    ''' </summary>
    Public Function IsIDPresent(ByVal ID As Integer) As Boolean
        Dim tempInt As Integer
        If ID > 0 Or ID = -65535 Then Return False
        If ((ID And Int32.MaxValue) < 1634992128) Then Return False 'They're not even tags.
        ' Non Used ids (ex: -58768312) get me mad
        For tempInt = 1 To HaloMap.tagCount
            If HaloMap.tag(tempInt).identifier = ID Then
                Return True
            End If
        Next tempInt
        Return False
    End Function
    ''' <summary>
    ''' Returns the index of the first tag with this identifier, or -1 when there is none.
    ''' </summary>
    Public Function LocateID(ByVal ID As Integer)
        Dim tempInt As Integer
        For tempInt = 1 To HaloMap.tagCount
            If HaloMap.tag(tempInt).identifier = ID Then
                Return tempInt
            End If
        Next tempInt
        Return -1
    End Function
    ''' <summary>
    ''' Turns a 32-bit value into four characters in the order of its hex digits. The first loop
    ''' reverses the byte pairs, the second maps each pair to a character, and StrReverse undoes the
    ''' reversal, so &amp;H61626364 gives "abcd".
    ''' </summary>
    Public Function ConvertToString(ByVal s As Integer) As String
        Dim tempInt As Integer
        Dim HaloString As String
        Dim tempString As String
        HaloString = Hex(s)
        For tempInt = 1 To 8 Step 2
            tempString = Mid$(HaloString, tempInt, 2) & tempString
        Next
        For tempInt = 1 To 8 Step 2
            ConvertToString = ConvertToString & Chr(Val("&H" & Mid$(tempString, tempInt, 2)))
        Next
        ConvertToString = StrReverse(ConvertToString)
    End Function
    ''' <summary>
    ''' Lower bound excluded and upper bound included: mapMagic itself is not an offset, mapMagic +
    ''' mapLength is.
    ''' </summary>
    Public Function FindIfOffset(ByVal tmpInt As Integer) As Boolean
        If tmpInt > HaloMap.mapMagic And tmpInt <= HaloMap.mapMagic + HaloMap.mapLength Then Return True
        Return False
    End Function
    ''' <summary>
    ''' Same search as LocateTagClassName: the first index matching class and path, or -1.
    ''' </summary>
    Public Function LocateTagIndex(ByVal strDependencyTagClass As String, ByVal strDependencyFilename As String) As Integer
        Dim tempInt As Integer
        For tempInt = 1 To HaloMap.tagCount
            If HaloMap.tag(tempInt).tagClass = strDependencyTagClass And HaloMap.tag(tempInt).filePath = strDependencyFilename Then
                Return tempInt
            End If
        Next tempInt
        Return -1
    End Function
    ''' <summary>
    ''' Returns the identifier of the first tag matching class and path, or -1 when none does.
    ''' </summary>
    Public Function LocateIdentifier(ByVal strDependencyTagClass As String, ByVal strDependencyFilename As String) As Integer
        Dim tempInt As Integer
        For tempInt = 1 To HaloMap.tagCount
            If HaloMap.tag(tempInt).tagClass = strDependencyTagClass And HaloMap.tag(tempInt).filePath = strDependencyFilename Then
                Return HaloMap.tag(tempInt).identifier
            End If
        Next tempInt
        Return -1
    End Function
    ' OFFSET FINDER BEGINS HERE
    Public curBytes() As Byte
    ''' <summary>
    ''' Tag index the raw-data editors and GotoTag work from; it can differ from curPosition after
    ''' DependencyClick or GotoTag points it at another tag.
    ''' </summary>
    Public POS As Integer
    ''' <summary>
    ''' Reads the selected tag's meta from the map file in 4-byte steps. Each step fills one element
    ''' of curOpenMeta and the same four bytes of curBytes. The file is opened for every call and
    ''' closed at the end, and the progress bar is reset afterwards.
    ''' </summary>
    Public Function ReadMeta()
        Dim fileMap As New FileStream(HaloMap.mapSelection, FileMode.Open)
        Dim binReader As New BinaryReader(fileMap)
        ' Get the meta pointer
        binReader.BaseStream.Position = HaloMap.tag(curPosition).metaOffset
        ' Convert the meta size to filler tags, hopefully return an integer
        Dim metaFiller As Long = CLng(HaloMap.tag(curPosition).metaSize / 4)
        pbrStatus.Minimum = 0
        ' One progress step per word; e.g. a 16-byte meta gives words 0 to 3.
        pbrStatus.Maximum = metaFiller - 1
        pbrStatus.Value = 0
        ' Sized to the word count, e.g. metaSize 16 gives 4 elements, indices 0 to 3.
        ReDim curOpenMeta(metaFiller - 1)
        ' Byte copy of the same range, one element per meta byte.
        ReDim curBytes(HaloMap.tag(curPosition).metaSize - 1)
        Dim tempInt As Integer
        Dim numInByte As Integer
        ' Start the read tag class loop, starting at 0 and ending a set amount of times 
        ' Multiplied by 4 because the loop starts at 0 and thus one time is from 0 - 3
        ' So in essence it increaments from 0 to wanted value by 1 instead of by 4.
        For tempInt = 0 To metaFiller - 1
            ' Keeps the UI responsive during the read loop.
            Application.DoEvents()
            numInByte = tempInt * 4
            ' Stores the word as a little-endian Int32, converted to its decimal string form.
            curOpenMeta(tempInt) = binReader.ReadInt32
            ' Rewinds so the same four bytes are read again one at a time; after the four ReadByte
            ' calls the stream has advanced exactly one word.
            binReader.BaseStream.Position -= 4
            ' Read data as bytes. . .
            curBytes(numInByte) = binReader.ReadByte
            curBytes(numInByte + 1) = binReader.ReadByte
            curBytes(numInByte + 2) = binReader.ReadByte
            curBytes(numInByte + 3) = binReader.ReadByte
            pbrStatus.Value = tempInt
        Next
        ' End of other read tag class loop, used for reading filler tags
        ' Close those shitters
        fileMap.Close()
        ' Both stream objects are closed and released; the next call opens the map file afresh.
        fileMap = Nothing
        binReader.Close()
        binReader = Nothing
        ' Returns the progress bar to its idle 0..100 range.
        pbrStatus.Minimum = 0
        pbrStatus.Maximum = 100
        pbrStatus.Value = 0
        ' End of offset finder code :D
    End Function
#End Region

End Class
