Partial Class frmRawData
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    Friend WithEvents grpSoundEdit As System.Windows.Forms.GroupBox
    Friend WithEvents lblChannelsInfo As System.Windows.Forms.Label
    Friend WithEvents lblSoundChannels As System.Windows.Forms.Label
    Friend WithEvents lblSizeInfo As System.Windows.Forms.Label
    Friend WithEvents lblCombinedSize As System.Windows.Forms.Label
    Friend WithEvents lblFormatInfo As System.Windows.Forms.Label
    Friend WithEvents lblSoundFormat As System.Windows.Forms.Label
    Friend WithEvents lblLocationInfo As System.Windows.Forms.Label
    Friend WithEvents lblSoundMap As System.Windows.Forms.Label
    Friend WithEvents treSoundChunks As System.Windows.Forms.TreeView
    Friend WithEvents lblChunkSizeInfo As System.Windows.Forms.Label
    Friend WithEvents lblSoundSize As System.Windows.Forms.Label
    Friend WithEvents lblChunkOffsetInfo As System.Windows.Forms.Label
    Friend WithEvents lblSoundOffset As System.Windows.Forms.Label
    Friend WithEvents butExtractChunk As System.Windows.Forms.Button
    Friend WithEvents butSaveSound As System.Windows.Forms.Button
    Friend WithEvents chkAttachHeader As System.Windows.Forms.CheckBox
    Friend WithEvents lblNoRawDataEditor As System.Windows.Forms.Label
    Friend WithEvents gbxBitm As System.Windows.Forms.GroupBox
    Friend WithEvents lblImageCount As System.Windows.Forms.Label
    Friend WithEvents lblSizeInfos As System.Windows.Forms.Label
    Friend WithEvents lblbitmSize As System.Windows.Forms.Label
    Friend WithEvents lblBitmLocation As System.Windows.Forms.Label
    Friend WithEvents pbxBitmPreview As System.Windows.Forms.PictureBox
    Friend WithEvents butExtractBitmap As System.Windows.Forms.Button
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents treBitmaps As System.Windows.Forms.TreeView
    Friend WithEvents lblbitmOffsetInfo As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents lblBitmFormat As System.Windows.Forms.Label
    Friend WithEvents lblBitmOffset As System.Windows.Forms.Label
    Friend WithEvents butBitmInject As System.Windows.Forms.Button
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents lblRawTagName As System.Windows.Forms.Label
    Friend WithEvents gbxModelEditor As System.Windows.Forms.GroupBox
    Friend WithEvents treModels As System.Windows.Forms.TreeView
    Friend WithEvents lblModeOff As System.Windows.Forms.Label
    Friend WithEvents lblModeSiz As System.Windows.Forms.Label
    Friend WithEvents lblMODESize As System.Windows.Forms.Label
    Friend WithEvents lblCurrentRawTag As System.Windows.Forms.Label
    Friend WithEvents lblModelCount As System.Windows.Forms.Label
    Friend WithEvents lblMODEOffset As System.Windows.Forms.Label
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmRawData))
        Me.grpSoundEdit = New System.Windows.Forms.GroupBox
        Me.chkAttachHeader = New System.Windows.Forms.CheckBox
        Me.butSaveSound = New System.Windows.Forms.Button
        Me.butExtractChunk = New System.Windows.Forms.Button
        Me.lblSoundOffset = New System.Windows.Forms.Label
        Me.lblChunkOffsetInfo = New System.Windows.Forms.Label
        Me.lblSoundSize = New System.Windows.Forms.Label
        Me.lblChunkSizeInfo = New System.Windows.Forms.Label
        Me.treSoundChunks = New System.Windows.Forms.TreeView
        Me.lblSoundMap = New System.Windows.Forms.Label
        Me.lblLocationInfo = New System.Windows.Forms.Label
        Me.lblSoundFormat = New System.Windows.Forms.Label
        Me.lblFormatInfo = New System.Windows.Forms.Label
        Me.lblCombinedSize = New System.Windows.Forms.Label
        Me.lblSizeInfo = New System.Windows.Forms.Label
        Me.lblSoundChannels = New System.Windows.Forms.Label
        Me.lblChannelsInfo = New System.Windows.Forms.Label
        Me.lblNoRawDataEditor = New System.Windows.Forms.Label
        Me.gbxBitm = New System.Windows.Forms.GroupBox
        Me.butBitmInject = New System.Windows.Forms.Button
        Me.lblBitmLocation = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.pbxBitmPreview = New System.Windows.Forms.PictureBox
        Me.Label4 = New System.Windows.Forms.Label
        Me.lblBitmFormat = New System.Windows.Forms.Label
        Me.lblBitmOffset = New System.Windows.Forms.Label
        Me.lblbitmOffsetInfo = New System.Windows.Forms.Label
        Me.treBitmaps = New System.Windows.Forms.TreeView
        Me.lblbitmSize = New System.Windows.Forms.Label
        Me.lblSizeInfos = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.lblImageCount = New System.Windows.Forms.Label
        Me.butExtractBitmap = New System.Windows.Forms.Button
        Me.gbxModelEditor = New System.Windows.Forms.GroupBox
        Me.lblModelCount = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.treModels = New System.Windows.Forms.TreeView
        Me.lblCurrentRawTag = New System.Windows.Forms.Label
        Me.lblRawTagName = New System.Windows.Forms.Label
        Me.lblModeOff = New System.Windows.Forms.Label
        Me.lblModeSiz = New System.Windows.Forms.Label
        Me.lblMODESize = New System.Windows.Forms.Label
        Me.lblMODEOffset = New System.Windows.Forms.Label
        Me.grpSoundEdit.SuspendLayout()
        Me.gbxBitm.SuspendLayout()
        Me.gbxModelEditor.SuspendLayout()
        Me.SuspendLayout()
        '
        'grpSoundEdit
        '
        Me.grpSoundEdit.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.grpSoundEdit.Controls.Add(Me.chkAttachHeader)
        Me.grpSoundEdit.Controls.Add(Me.butSaveSound)
        Me.grpSoundEdit.Controls.Add(Me.butExtractChunk)
        Me.grpSoundEdit.Controls.Add(Me.lblSoundOffset)
        Me.grpSoundEdit.Controls.Add(Me.lblChunkOffsetInfo)
        Me.grpSoundEdit.Controls.Add(Me.lblSoundSize)
        Me.grpSoundEdit.Controls.Add(Me.lblChunkSizeInfo)
        Me.grpSoundEdit.Controls.Add(Me.treSoundChunks)
        Me.grpSoundEdit.Controls.Add(Me.lblSoundMap)
        Me.grpSoundEdit.Controls.Add(Me.lblLocationInfo)
        Me.grpSoundEdit.Controls.Add(Me.lblSoundFormat)
        Me.grpSoundEdit.Controls.Add(Me.lblFormatInfo)
        Me.grpSoundEdit.Controls.Add(Me.lblCombinedSize)
        Me.grpSoundEdit.Controls.Add(Me.lblSizeInfo)
        Me.grpSoundEdit.Controls.Add(Me.lblSoundChannels)
        Me.grpSoundEdit.Controls.Add(Me.lblChannelsInfo)
        Me.grpSoundEdit.Location = New System.Drawing.Point(0, 32)
        Me.grpSoundEdit.Name = "grpSoundEdit"
        Me.grpSoundEdit.Size = New System.Drawing.Size(320, 584)
        Me.grpSoundEdit.TabIndex = 0
        Me.grpSoundEdit.TabStop = False
        Me.grpSoundEdit.Text = "Sound Editor"
        '
        'chkAttachHeader
        '
        Me.chkAttachHeader.Location = New System.Drawing.Point(112, 256)
        Me.chkAttachHeader.Name = "chkAttachHeader"
        Me.chkAttachHeader.Size = New System.Drawing.Size(112, 40)
        Me.chkAttachHeader.TabIndex = 17
        Me.chkAttachHeader.Text = "Attach ADPCM header to files if necessary"
        '
        'butSaveSound
        '
        Me.butSaveSound.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.butSaveSound.Location = New System.Drawing.Point(224, 264)
        Me.butSaveSound.Name = "butSaveSound"
        Me.butSaveSound.Size = New System.Drawing.Size(88, 23)
        Me.butSaveSound.TabIndex = 16
        Me.butSaveSound.Text = "Save Sound"
        '
        'butExtractChunk
        '
        Me.butExtractChunk.Location = New System.Drawing.Point(8, 264)
        Me.butExtractChunk.Name = "butExtractChunk"
        Me.butExtractChunk.Size = New System.Drawing.Size(88, 23)
        Me.butExtractChunk.TabIndex = 15
        Me.butExtractChunk.Text = "Save Chunk"
        '
        'lblSoundOffset
        '
        Me.lblSoundOffset.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblSoundOffset.Location = New System.Drawing.Point(232, 232)
        Me.lblSoundOffset.Name = "lblSoundOffset"
        Me.lblSoundOffset.Size = New System.Drawing.Size(80, 16)
        Me.lblSoundOffset.TabIndex = 14
        '
        'lblChunkOffsetInfo
        '
        Me.lblChunkOffsetInfo.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblChunkOffsetInfo.Location = New System.Drawing.Point(152, 232)
        Me.lblChunkOffsetInfo.Name = "lblChunkOffsetInfo"
        Me.lblChunkOffsetInfo.Size = New System.Drawing.Size(80, 16)
        Me.lblChunkOffsetInfo.TabIndex = 13
        Me.lblChunkOffsetInfo.Text = "Chunk Offset:"
        '
        'lblSoundSize
        '
        Me.lblSoundSize.Location = New System.Drawing.Point(72, 232)
        Me.lblSoundSize.Name = "lblSoundSize"
        Me.lblSoundSize.Size = New System.Drawing.Size(80, 16)
        Me.lblSoundSize.TabIndex = 12
        '
        'lblChunkSizeInfo
        '
        Me.lblChunkSizeInfo.Location = New System.Drawing.Point(8, 232)
        Me.lblChunkSizeInfo.Name = "lblChunkSizeInfo"
        Me.lblChunkSizeInfo.Size = New System.Drawing.Size(72, 16)
        Me.lblChunkSizeInfo.TabIndex = 11
        Me.lblChunkSizeInfo.Text = "Chunk Size:"
        '
        'treSoundChunks
        '
        Me.treSoundChunks.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.treSoundChunks.ImageIndex = -1
        Me.treSoundChunks.Location = New System.Drawing.Point(8, 88)
        Me.treSoundChunks.Name = "treSoundChunks"
        Me.treSoundChunks.SelectedImageIndex = -1
        Me.treSoundChunks.Size = New System.Drawing.Size(304, 136)
        Me.treSoundChunks.TabIndex = 10
        '
        'lblSoundMap
        '
        Me.lblSoundMap.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblSoundMap.Location = New System.Drawing.Point(56, 64)
        Me.lblSoundMap.Name = "lblSoundMap"
        Me.lblSoundMap.Size = New System.Drawing.Size(256, 16)
        Me.lblSoundMap.TabIndex = 9
        '
        'lblLocationInfo
        '
        Me.lblLocationInfo.Location = New System.Drawing.Point(8, 64)
        Me.lblLocationInfo.Name = "lblLocationInfo"
        Me.lblLocationInfo.Size = New System.Drawing.Size(56, 16)
        Me.lblLocationInfo.TabIndex = 8
        Me.lblLocationInfo.Text = "Location:"
        '
        'lblSoundFormat
        '
        Me.lblSoundFormat.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblSoundFormat.Location = New System.Drawing.Point(56, 48)
        Me.lblSoundFormat.Name = "lblSoundFormat"
        Me.lblSoundFormat.Size = New System.Drawing.Size(256, 16)
        Me.lblSoundFormat.TabIndex = 7
        '
        'lblFormatInfo
        '
        Me.lblFormatInfo.Location = New System.Drawing.Point(8, 48)
        Me.lblFormatInfo.Name = "lblFormatInfo"
        Me.lblFormatInfo.Size = New System.Drawing.Size(48, 16)
        Me.lblFormatInfo.TabIndex = 6
        Me.lblFormatInfo.Text = "Format:"
        '
        'lblCombinedSize
        '
        Me.lblCombinedSize.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblCombinedSize.Location = New System.Drawing.Point(56, 32)
        Me.lblCombinedSize.Name = "lblCombinedSize"
        Me.lblCombinedSize.Size = New System.Drawing.Size(256, 16)
        Me.lblCombinedSize.TabIndex = 5
        '
        'lblSizeInfo
        '
        Me.lblSizeInfo.Location = New System.Drawing.Point(8, 32)
        Me.lblSizeInfo.Name = "lblSizeInfo"
        Me.lblSizeInfo.Size = New System.Drawing.Size(32, 16)
        Me.lblSizeInfo.TabIndex = 4
        Me.lblSizeInfo.Text = "Size:"
        '
        'lblSoundChannels
        '
        Me.lblSoundChannels.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblSoundChannels.Location = New System.Drawing.Point(56, 16)
        Me.lblSoundChannels.Name = "lblSoundChannels"
        Me.lblSoundChannels.Size = New System.Drawing.Size(256, 16)
        Me.lblSoundChannels.TabIndex = 3
        '
        'lblChannelsInfo
        '
        Me.lblChannelsInfo.Location = New System.Drawing.Point(8, 16)
        Me.lblChannelsInfo.Name = "lblChannelsInfo"
        Me.lblChannelsInfo.Size = New System.Drawing.Size(56, 16)
        Me.lblChannelsInfo.TabIndex = 2
        Me.lblChannelsInfo.Text = "Channels:"
        '
        'lblNoRawDataEditor
        '
        Me.lblNoRawDataEditor.Location = New System.Drawing.Point(0, 0)
        Me.lblNoRawDataEditor.Name = "lblNoRawDataEditor"
        Me.lblNoRawDataEditor.Size = New System.Drawing.Size(200, 16)
        Me.lblNoRawDataEditor.TabIndex = 1
        Me.lblNoRawDataEditor.Text = "There is no raw data editor for this tag"
        '
        'gbxBitm
        '
        Me.gbxBitm.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.gbxBitm.Controls.Add(Me.butBitmInject)
        Me.gbxBitm.Controls.Add(Me.lblBitmLocation)
        Me.gbxBitm.Controls.Add(Me.Label2)
        Me.gbxBitm.Controls.Add(Me.pbxBitmPreview)
        Me.gbxBitm.Controls.Add(Me.Label4)
        Me.gbxBitm.Controls.Add(Me.lblBitmFormat)
        Me.gbxBitm.Controls.Add(Me.lblBitmOffset)
        Me.gbxBitm.Controls.Add(Me.lblbitmOffsetInfo)
        Me.gbxBitm.Controls.Add(Me.treBitmaps)
        Me.gbxBitm.Controls.Add(Me.lblbitmSize)
        Me.gbxBitm.Controls.Add(Me.lblSizeInfos)
        Me.gbxBitm.Controls.Add(Me.Label1)
        Me.gbxBitm.Controls.Add(Me.lblImageCount)
        Me.gbxBitm.Controls.Add(Me.butExtractBitmap)
        Me.gbxBitm.Location = New System.Drawing.Point(0, 32)
        Me.gbxBitm.Name = "gbxBitm"
        Me.gbxBitm.Size = New System.Drawing.Size(318, 584)
        Me.gbxBitm.TabIndex = 18
        Me.gbxBitm.TabStop = False
        Me.gbxBitm.Text = "Bitmap Editor"
        '
        'butBitmInject
        '
        Me.butBitmInject.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.butBitmInject.Location = New System.Drawing.Point(192, 552)
        Me.butBitmInject.Name = "butBitmInject"
        Me.butBitmInject.Size = New System.Drawing.Size(120, 23)
        Me.butBitmInject.TabIndex = 41
        Me.butBitmInject.Text = "Inject Bitmap"
        '
        'lblBitmLocation
        '
        Me.lblBitmLocation.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblBitmLocation.Location = New System.Drawing.Point(86, 56)
        Me.lblBitmLocation.Name = "lblBitmLocation"
        Me.lblBitmLocation.Size = New System.Drawing.Size(224, 16)
        Me.lblBitmLocation.TabIndex = 40
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(8, 56)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(56, 16)
        Me.Label2.TabIndex = 39
        Me.Label2.Text = "Location:"
        '
        'pbxBitmPreview
        '
        Me.pbxBitmPreview.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pbxBitmPreview.BackColor = System.Drawing.Color.Black
        Me.pbxBitmPreview.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pbxBitmPreview.Location = New System.Drawing.Point(8, 240)
        Me.pbxBitmPreview.Name = "pbxBitmPreview"
        Me.pbxBitmPreview.Size = New System.Drawing.Size(304, 304)
        Me.pbxBitmPreview.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.pbxBitmPreview.TabIndex = 38
        Me.pbxBitmPreview.TabStop = False
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(8, 40)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(40, 16)
        Me.Label4.TabIndex = 11
        Me.Label4.Text = "Format:"
        '
        'lblBitmFormat
        '
        Me.lblBitmFormat.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblBitmFormat.Location = New System.Drawing.Point(86, 40)
        Me.lblBitmFormat.Name = "lblBitmFormat"
        Me.lblBitmFormat.Size = New System.Drawing.Size(224, 16)
        Me.lblBitmFormat.TabIndex = 10
        '
        'lblBitmOffset
        '
        Me.lblBitmOffset.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblBitmOffset.Location = New System.Drawing.Point(94, 216)
        Me.lblBitmOffset.Name = "lblBitmOffset"
        Me.lblBitmOffset.Size = New System.Drawing.Size(216, 16)
        Me.lblBitmOffset.TabIndex = 7
        '
        'lblbitmOffsetInfo
        '
        Me.lblbitmOffsetInfo.Location = New System.Drawing.Point(16, 216)
        Me.lblbitmOffsetInfo.Name = "lblbitmOffsetInfo"
        Me.lblbitmOffsetInfo.Size = New System.Drawing.Size(40, 16)
        Me.lblbitmOffsetInfo.TabIndex = 6
        Me.lblbitmOffsetInfo.Text = "Offset:"
        '
        'treBitmaps
        '
        Me.treBitmaps.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.treBitmaps.ImageIndex = -1
        Me.treBitmaps.Location = New System.Drawing.Point(8, 80)
        Me.treBitmaps.Name = "treBitmaps"
        Me.treBitmaps.SelectedImageIndex = -1
        Me.treBitmaps.Size = New System.Drawing.Size(304, 112)
        Me.treBitmaps.TabIndex = 5
        '
        'lblbitmSize
        '
        Me.lblbitmSize.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblbitmSize.Location = New System.Drawing.Point(94, 200)
        Me.lblbitmSize.Name = "lblbitmSize"
        Me.lblbitmSize.Size = New System.Drawing.Size(216, 16)
        Me.lblbitmSize.TabIndex = 4
        '
        'lblSizeInfos
        '
        Me.lblSizeInfos.Location = New System.Drawing.Point(16, 200)
        Me.lblSizeInfos.Name = "lblSizeInfos"
        Me.lblSizeInfos.Size = New System.Drawing.Size(32, 16)
        Me.lblSizeInfos.TabIndex = 3
        Me.lblSizeInfos.Text = "Size:"
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(8, 24)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(72, 16)
        Me.Label1.TabIndex = 2
        Me.Label1.Text = "Image Count:"
        '
        'lblImageCount
        '
        Me.lblImageCount.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblImageCount.Location = New System.Drawing.Point(86, 24)
        Me.lblImageCount.Name = "lblImageCount"
        Me.lblImageCount.Size = New System.Drawing.Size(224, 16)
        Me.lblImageCount.TabIndex = 1
        '
        'butExtractBitmap
        '
        Me.butExtractBitmap.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.butExtractBitmap.Location = New System.Drawing.Point(8, 552)
        Me.butExtractBitmap.Name = "butExtractBitmap"
        Me.butExtractBitmap.Size = New System.Drawing.Size(120, 23)
        Me.butExtractBitmap.TabIndex = 0
        Me.butExtractBitmap.Text = "Extract Bitmap"
        '
        'gbxModelEditor
        '
        Me.gbxModelEditor.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.gbxModelEditor.Controls.Add(Me.lblMODEOffset)
        Me.gbxModelEditor.Controls.Add(Me.lblMODESize)
        Me.gbxModelEditor.Controls.Add(Me.lblModeSiz)
        Me.gbxModelEditor.Controls.Add(Me.lblModeOff)
        Me.gbxModelEditor.Controls.Add(Me.lblModelCount)
        Me.gbxModelEditor.Controls.Add(Me.Label3)
        Me.gbxModelEditor.Controls.Add(Me.treModels)
        Me.gbxModelEditor.Location = New System.Drawing.Point(0, 32)
        Me.gbxModelEditor.Name = "gbxModelEditor"
        Me.gbxModelEditor.Size = New System.Drawing.Size(318, 587)
        Me.gbxModelEditor.TabIndex = 42
        Me.gbxModelEditor.TabStop = False
        Me.gbxModelEditor.Text = "Model Editor"
        '
        'lblModelCount
        '
        Me.lblModelCount.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblModelCount.Location = New System.Drawing.Point(86, 16)
        Me.lblModelCount.Name = "lblModelCount"
        Me.lblModelCount.Size = New System.Drawing.Size(224, 16)
        Me.lblModelCount.TabIndex = 2
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(8, 16)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(72, 16)
        Me.Label3.TabIndex = 1
        Me.Label3.Text = "Model Count:"
        '
        'treModels
        '
        Me.treModels.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.treModels.ImageIndex = -1
        Me.treModels.Location = New System.Drawing.Point(8, 40)
        Me.treModels.Name = "treModels"
        Me.treModels.SelectedImageIndex = -1
        Me.treModels.Size = New System.Drawing.Size(302, 104)
        Me.treModels.TabIndex = 0
        '
        'lblCurrentRawTag
        '
        Me.lblCurrentRawTag.Location = New System.Drawing.Point(8, 16)
        Me.lblCurrentRawTag.Name = "lblCurrentRawTag"
        Me.lblCurrentRawTag.Size = New System.Drawing.Size(32, 16)
        Me.lblCurrentRawTag.TabIndex = 19
        Me.lblCurrentRawTag.Text = "Tag:"
        '
        'lblRawTagName
        '
        Me.lblRawTagName.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblRawTagName.Location = New System.Drawing.Point(38, 16)
        Me.lblRawTagName.Name = "lblRawTagName"
        Me.lblRawTagName.Size = New System.Drawing.Size(280, 16)
        Me.lblRawTagName.TabIndex = 20
        '
        'lblModeOff
        '
        Me.lblModeOff.Location = New System.Drawing.Point(8, 152)
        Me.lblModeOff.Name = "lblModeOff"
        Me.lblModeOff.Size = New System.Drawing.Size(72, 16)
        Me.lblModeOff.TabIndex = 3
        Me.lblModeOff.Text = "Model Offset:"
        '
        'lblModeSiz
        '
        Me.lblModeSiz.Location = New System.Drawing.Point(8, 168)
        Me.lblModeSiz.Name = "lblModeSiz"
        Me.lblModeSiz.Size = New System.Drawing.Size(64, 16)
        Me.lblModeSiz.TabIndex = 4
        Me.lblModeSiz.Text = "Model Size:"
        '
        'lblMODESize
        '
        Me.lblMODESize.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblMODESize.Location = New System.Drawing.Point(80, 168)
        Me.lblMODESize.Name = "lblMODESize"
        Me.lblMODESize.Size = New System.Drawing.Size(232, 16)
        Me.lblMODESize.TabIndex = 5
        '
        'lblMODEOffset
        '
        Me.lblMODEOffset.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblMODEOffset.Location = New System.Drawing.Point(80, 152)
        Me.lblMODEOffset.Name = "lblMODEOffset"
        Me.lblMODEOffset.Size = New System.Drawing.Size(232, 16)
        Me.lblMODEOffset.TabIndex = 6
        '
        'frmRawData
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(320, 621)
        Me.Controls.Add(Me.lblRawTagName)
        Me.Controls.Add(Me.lblCurrentRawTag)
        Me.Controls.Add(Me.lblNoRawDataEditor)
        Me.Controls.Add(Me.gbxModelEditor)
        Me.Controls.Add(Me.gbxBitm)
        Me.Controls.Add(Me.grpSoundEdit)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmRawData"
        Me.Text = "Raw Data Editor"
        Me.grpSoundEdit.ResumeLayout(False)
        Me.gbxBitm.ResumeLayout(False)
        Me.gbxModelEditor.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
