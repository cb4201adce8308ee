Partial Class frmMap
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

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

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmMap))
        Me.gbxMapTools = New System.Windows.Forms.GroupBox
        Me.butCompress = New System.Windows.Forms.Button
        Me.butDecompress = New System.Windows.Forms.Button
        Me.butMakePPF = New System.Windows.Forms.Button
        Me.butApplyPPF = New System.Windows.Forms.Button
        Me.butFixEncryption = New System.Windows.Forms.Button
        Me.butRebuild = New System.Windows.Forms.Button
        Me.butOpen = New System.Windows.Forms.Button
        Me.butClose = New System.Windows.Forms.Button
        Me.butBatchExtract = New System.Windows.Forms.Button
        Me.gpbMapInfo = New System.Windows.Forms.GroupBox
        Me.lblPrimaryMagic = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.butAddMPMapMM = New System.Windows.Forms.Button
        Me.butChangeMapDescription = New System.Windows.Forms.Button
        Me.Label1 = New System.Windows.Forms.Label
        Me.lblSig = New System.Windows.Forms.Label
        Me.lblDecompressedSizeInfo = New System.Windows.Forms.Label
        Me.lblIndexOffset = New System.Windows.Forms.Label
        Me.lblSecondaryMagic = New System.Windows.Forms.Label
        Me.lblMagicInfo = New System.Windows.Forms.Label
        Me.lblIndexOffsetInfo = New System.Windows.Forms.Label
        Me.lblDecompressedSize = New System.Windows.Forms.Label
        Me.lblNumOfTagsInfo = New System.Windows.Forms.Label
        Me.lblNumOfTags = New System.Windows.Forms.Label
        Me.lblBuildStringInfo = New System.Windows.Forms.Label
        Me.lblBuildString = New System.Windows.Forms.Label
        Me.lblInternalName = New System.Windows.Forms.Label
        Me.lblInternalNameInfo = New System.Windows.Forms.Label
        Me.gbxTagSearch = New System.Windows.Forms.GroupBox
        Me.txtTagSearch = New System.Windows.Forms.TextBox
        Me.lbl0x = New System.Windows.Forms.Label
        Me.radMetaOffset = New System.Windows.Forms.RadioButton
        Me.radTagClass = New System.Windows.Forms.RadioButton
        Me.radMetaIdent = New System.Windows.Forms.RadioButton
        Me.radFilePath = New System.Windows.Forms.RadioButton
        Me.butSearch = New System.Windows.Forms.Button
        Me.pbxSpinnerOn = New System.Windows.Forms.PictureBox
        Me.pbxSpinnerOff = New System.Windows.Forms.PictureBox
        Me.gbxMapTools.SuspendLayout()
        Me.gpbMapInfo.SuspendLayout()
        Me.gbxTagSearch.SuspendLayout()
        Me.SuspendLayout()
        '
        'gbxMapTools
        '
        Me.gbxMapTools.Controls.Add(Me.butCompress)
        Me.gbxMapTools.Controls.Add(Me.butDecompress)
        Me.gbxMapTools.Controls.Add(Me.butMakePPF)
        Me.gbxMapTools.Controls.Add(Me.butApplyPPF)
        Me.gbxMapTools.Controls.Add(Me.butFixEncryption)
        Me.gbxMapTools.Controls.Add(Me.butRebuild)
        Me.gbxMapTools.Controls.Add(Me.butOpen)
        Me.gbxMapTools.Controls.Add(Me.butClose)
        Me.gbxMapTools.Controls.Add(Me.butBatchExtract)
        Me.gbxMapTools.Location = New System.Drawing.Point(0, 0)
        Me.gbxMapTools.Name = "gbxMapTools"
        Me.gbxMapTools.Size = New System.Drawing.Size(256, 144)
        Me.gbxMapTools.TabIndex = 20
        Me.gbxMapTools.TabStop = False
        Me.gbxMapTools.Text = "Map Tools"
        '
        'butCompress
        '
        Me.butCompress.Location = New System.Drawing.Point(144, 112)
        Me.butCompress.Name = "butCompress"
        Me.butCompress.Size = New System.Drawing.Size(104, 23)
        Me.butCompress.TabIndex = 16
        Me.butCompress.Text = "Compress Map"
        '
        'butDecompress
        '
        Me.butDecompress.Location = New System.Drawing.Point(8, 112)
        Me.butDecompress.Name = "butDecompress"
        Me.butDecompress.Size = New System.Drawing.Size(104, 23)
        Me.butDecompress.TabIndex = 15
        Me.butDecompress.Text = "Decompress Map"
        '
        'butMakePPF
        '
        Me.butMakePPF.Location = New System.Drawing.Point(144, 48)
        Me.butMakePPF.Name = "butMakePPF"
        Me.butMakePPF.Size = New System.Drawing.Size(104, 23)
        Me.butMakePPF.TabIndex = 14
        Me.butMakePPF.Text = "Make PPF Patch"
        '
        'butApplyPPF
        '
        Me.butApplyPPF.Location = New System.Drawing.Point(8, 48)
        Me.butApplyPPF.Name = "butApplyPPF"
        Me.butApplyPPF.Size = New System.Drawing.Size(104, 23)
        Me.butApplyPPF.TabIndex = 13
        Me.butApplyPPF.Text = "Apply PPF Patch"
        '
        'butFixEncryption
        '
        Me.butFixEncryption.Location = New System.Drawing.Point(144, 16)
        Me.butFixEncryption.Name = "butFixEncryption"
        Me.butFixEncryption.Size = New System.Drawing.Size(104, 23)
        Me.butFixEncryption.TabIndex = 11
        Me.butFixEncryption.Text = "Fix Encryption"
        '
        'butRebuild
        '
        Me.butRebuild.Location = New System.Drawing.Point(144, 80)
        Me.butRebuild.Name = "butRebuild"
        Me.butRebuild.Size = New System.Drawing.Size(104, 23)
        Me.butRebuild.TabIndex = 2
        Me.butRebuild.Text = "Rebuild Map"
        '
        'butOpen
        '
        Me.butOpen.Location = New System.Drawing.Point(8, 16)
        Me.butOpen.Name = "butOpen"
        Me.butOpen.Size = New System.Drawing.Size(104, 23)
        Me.butOpen.TabIndex = 0
        Me.butOpen.Text = "Open Map"
        '
        'butClose
        '
        Me.butClose.Location = New System.Drawing.Point(8, 16)
        Me.butClose.Name = "butClose"
        Me.butClose.Size = New System.Drawing.Size(104, 23)
        Me.butClose.TabIndex = 10
        Me.butClose.Text = "Close Map"
        '
        'butBatchExtract
        '
        Me.butBatchExtract.Location = New System.Drawing.Point(8, 80)
        Me.butBatchExtract.Name = "butBatchExtract"
        Me.butBatchExtract.Size = New System.Drawing.Size(104, 23)
        Me.butBatchExtract.TabIndex = 1
        Me.butBatchExtract.Text = "Batch Extract Map"
        '
        'gpbMapInfo
        '
        Me.gpbMapInfo.Controls.Add(Me.lblPrimaryMagic)
        Me.gpbMapInfo.Controls.Add(Me.Label2)
        Me.gpbMapInfo.Controls.Add(Me.butAddMPMapMM)
        Me.gpbMapInfo.Controls.Add(Me.butChangeMapDescription)
        Me.gpbMapInfo.Controls.Add(Me.Label1)
        Me.gpbMapInfo.Controls.Add(Me.lblSig)
        Me.gpbMapInfo.Controls.Add(Me.lblDecompressedSizeInfo)
        Me.gpbMapInfo.Controls.Add(Me.lblIndexOffset)
        Me.gpbMapInfo.Controls.Add(Me.lblSecondaryMagic)
        Me.gpbMapInfo.Controls.Add(Me.lblMagicInfo)
        Me.gpbMapInfo.Controls.Add(Me.lblIndexOffsetInfo)
        Me.gpbMapInfo.Controls.Add(Me.lblDecompressedSize)
        Me.gpbMapInfo.Controls.Add(Me.lblNumOfTagsInfo)
        Me.gpbMapInfo.Controls.Add(Me.lblNumOfTags)
        Me.gpbMapInfo.Controls.Add(Me.lblBuildStringInfo)
        Me.gpbMapInfo.Controls.Add(Me.lblBuildString)
        Me.gpbMapInfo.Controls.Add(Me.lblInternalName)
        Me.gpbMapInfo.Controls.Add(Me.lblInternalNameInfo)
        Me.gpbMapInfo.Location = New System.Drawing.Point(0, 224)
        Me.gpbMapInfo.Name = "gpbMapInfo"
        Me.gpbMapInfo.Size = New System.Drawing.Size(256, 216)
        Me.gpbMapInfo.TabIndex = 19
        Me.gpbMapInfo.TabStop = False
        Me.gpbMapInfo.Text = "Map Information"
        '
        'lblPrimaryMagic
        '
        Me.lblPrimaryMagic.Location = New System.Drawing.Point(120, 64)
        Me.lblPrimaryMagic.Name = "lblPrimaryMagic"
        Me.lblPrimaryMagic.Size = New System.Drawing.Size(128, 16)
        Me.lblPrimaryMagic.TabIndex = 33
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(8, 64)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(80, 16)
        Me.Label2.TabIndex = 32
        Me.Label2.Text = "Primary Magic:"
        '
        'butAddMPMapMM
        '
        Me.butAddMPMapMM.Enabled = False
        Me.butAddMPMapMM.Location = New System.Drawing.Point(8, 152)
        Me.butAddMPMapMM.Name = "butAddMPMapMM"
        Me.butAddMPMapMM.Size = New System.Drawing.Size(240, 23)
        Me.butAddMPMapMM.TabIndex = 31
        Me.butAddMPMapMM.Text = "Add Multiplayer Map to Main Menu"
        '
        'butChangeMapDescription
        '
        Me.butChangeMapDescription.Enabled = False
        Me.butChangeMapDescription.Location = New System.Drawing.Point(8, 184)
        Me.butChangeMapDescription.Name = "butChangeMapDescription"
        Me.butChangeMapDescription.Size = New System.Drawing.Size(240, 23)
        Me.butChangeMapDescription.TabIndex = 30
        Me.butChangeMapDescription.Text = "Change Map Description"
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(8, 128)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(112, 16)
        Me.Label1.TabIndex = 28
        Me.Label1.Text = "Encryption Signature:"
        '
        'lblSig
        '
        Me.lblSig.Location = New System.Drawing.Point(120, 128)
        Me.lblSig.Name = "lblSig"
        Me.lblSig.Size = New System.Drawing.Size(128, 16)
        Me.lblSig.TabIndex = 29
        '
        'lblDecompressedSizeInfo
        '
        Me.lblDecompressedSizeInfo.Location = New System.Drawing.Point(8, 48)
        Me.lblDecompressedSizeInfo.Name = "lblDecompressedSizeInfo"
        Me.lblDecompressedSizeInfo.Size = New System.Drawing.Size(112, 16)
        Me.lblDecompressedSizeInfo.TabIndex = 22
        Me.lblDecompressedSizeInfo.Text = "Decompressed Size:"
        '
        'lblIndexOffset
        '
        Me.lblIndexOffset.Location = New System.Drawing.Point(120, 96)
        Me.lblIndexOffset.Name = "lblIndexOffset"
        Me.lblIndexOffset.Size = New System.Drawing.Size(128, 16)
        Me.lblIndexOffset.TabIndex = 18
        '
        'lblSecondaryMagic
        '
        Me.lblSecondaryMagic.Location = New System.Drawing.Point(120, 80)
        Me.lblSecondaryMagic.Name = "lblSecondaryMagic"
        Me.lblSecondaryMagic.Size = New System.Drawing.Size(128, 16)
        Me.lblSecondaryMagic.TabIndex = 17
        '
        'lblMagicInfo
        '
        Me.lblMagicInfo.Location = New System.Drawing.Point(8, 80)
        Me.lblMagicInfo.Name = "lblMagicInfo"
        Me.lblMagicInfo.Size = New System.Drawing.Size(96, 16)
        Me.lblMagicInfo.TabIndex = 14
        Me.lblMagicInfo.Text = "Secondary Magic:"
        '
        'lblIndexOffsetInfo
        '
        Me.lblIndexOffsetInfo.Location = New System.Drawing.Point(8, 96)
        Me.lblIndexOffsetInfo.Name = "lblIndexOffsetInfo"
        Me.lblIndexOffsetInfo.Size = New System.Drawing.Size(72, 16)
        Me.lblIndexOffsetInfo.TabIndex = 15
        Me.lblIndexOffsetInfo.Text = "Index Offset:"
        '
        'lblDecompressedSize
        '
        Me.lblDecompressedSize.Location = New System.Drawing.Point(120, 48)
        Me.lblDecompressedSize.Name = "lblDecompressedSize"
        Me.lblDecompressedSize.Size = New System.Drawing.Size(128, 16)
        Me.lblDecompressedSize.TabIndex = 23
        '
        'lblNumOfTagsInfo
        '
        Me.lblNumOfTagsInfo.Location = New System.Drawing.Point(8, 112)
        Me.lblNumOfTagsInfo.Name = "lblNumOfTagsInfo"
        Me.lblNumOfTagsInfo.Size = New System.Drawing.Size(88, 16)
        Me.lblNumOfTagsInfo.TabIndex = 16
        Me.lblNumOfTagsInfo.Text = "Number of Tags:"
        '
        'lblNumOfTags
        '
        Me.lblNumOfTags.Location = New System.Drawing.Point(120, 112)
        Me.lblNumOfTags.Name = "lblNumOfTags"
        Me.lblNumOfTags.Size = New System.Drawing.Size(128, 16)
        Me.lblNumOfTags.TabIndex = 19
        '
        'lblBuildStringInfo
        '
        Me.lblBuildStringInfo.Location = New System.Drawing.Point(8, 32)
        Me.lblBuildStringInfo.Name = "lblBuildStringInfo"
        Me.lblBuildStringInfo.Size = New System.Drawing.Size(72, 16)
        Me.lblBuildStringInfo.TabIndex = 26
        Me.lblBuildStringInfo.Text = "Build String:"
        '
        'lblBuildString
        '
        Me.lblBuildString.Location = New System.Drawing.Point(120, 32)
        Me.lblBuildString.Name = "lblBuildString"
        Me.lblBuildString.Size = New System.Drawing.Size(128, 16)
        Me.lblBuildString.TabIndex = 27
        '
        'lblInternalName
        '
        Me.lblInternalName.Location = New System.Drawing.Point(120, 16)
        Me.lblInternalName.Name = "lblInternalName"
        Me.lblInternalName.Size = New System.Drawing.Size(128, 16)
        Me.lblInternalName.TabIndex = 23
        '
        'lblInternalNameInfo
        '
        Me.lblInternalNameInfo.Location = New System.Drawing.Point(8, 16)
        Me.lblInternalNameInfo.Name = "lblInternalNameInfo"
        Me.lblInternalNameInfo.Size = New System.Drawing.Size(84, 12)
        Me.lblInternalNameInfo.TabIndex = 22
        Me.lblInternalNameInfo.Text = "Internal Name:"
        '
        'gbxTagSearch
        '
        Me.gbxTagSearch.Controls.Add(Me.txtTagSearch)
        Me.gbxTagSearch.Controls.Add(Me.lbl0x)
        Me.gbxTagSearch.Controls.Add(Me.radMetaOffset)
        Me.gbxTagSearch.Controls.Add(Me.radTagClass)
        Me.gbxTagSearch.Controls.Add(Me.radMetaIdent)
        Me.gbxTagSearch.Controls.Add(Me.radFilePath)
        Me.gbxTagSearch.Controls.Add(Me.butSearch)
        Me.gbxTagSearch.Location = New System.Drawing.Point(0, 144)
        Me.gbxTagSearch.Name = "gbxTagSearch"
        Me.gbxTagSearch.Size = New System.Drawing.Size(256, 80)
        Me.gbxTagSearch.TabIndex = 21
        Me.gbxTagSearch.TabStop = False
        Me.gbxTagSearch.Text = "Tag Search"
        '
        'txtTagSearch
        '
        Me.txtTagSearch.Location = New System.Drawing.Point(8, 16)
        Me.txtTagSearch.Name = "txtTagSearch"
        Me.txtTagSearch.Size = New System.Drawing.Size(240, 20)
        Me.txtTagSearch.TabIndex = 0
        Me.txtTagSearch.Text = ""
        '
        'lbl0x
        '
        Me.lbl0x.Location = New System.Drawing.Point(8, 24)
        Me.lbl0x.Name = "lbl0x"
        Me.lbl0x.Size = New System.Drawing.Size(16, 16)
        Me.lbl0x.TabIndex = 10
        Me.lbl0x.Text = "0x"
        '
        'radMetaOffset
        '
        Me.radMetaOffset.Location = New System.Drawing.Point(152, 56)
        Me.radMetaOffset.Name = "radMetaOffset"
        Me.radMetaOffset.Size = New System.Drawing.Size(88, 16)
        Me.radMetaOffset.TabIndex = 6
        Me.radMetaOffset.Text = "Meta Offset"
        '
        'radTagClass
        '
        Me.radTagClass.Location = New System.Drawing.Point(80, 56)
        Me.radTagClass.Name = "radTagClass"
        Me.radTagClass.Size = New System.Drawing.Size(80, 16)
        Me.radTagClass.TabIndex = 9
        Me.radTagClass.Text = "Tag Class"
        '
        'radMetaIdent
        '
        Me.radMetaIdent.Location = New System.Drawing.Point(152, 40)
        Me.radMetaIdent.Name = "radMetaIdent"
        Me.radMetaIdent.Size = New System.Drawing.Size(96, 16)
        Me.radMetaIdent.TabIndex = 8
        Me.radMetaIdent.Text = "Meta Identifier"
        '
        'radFilePath
        '
        Me.radFilePath.Checked = True
        Me.radFilePath.Location = New System.Drawing.Point(80, 40)
        Me.radFilePath.Name = "radFilePath"
        Me.radFilePath.Size = New System.Drawing.Size(72, 16)
        Me.radFilePath.TabIndex = 7
        Me.radFilePath.TabStop = True
        Me.radFilePath.Text = "File Path"
        '
        'butSearch
        '
        Me.butSearch.Location = New System.Drawing.Point(8, 40)
        Me.butSearch.Name = "butSearch"
        Me.butSearch.Size = New System.Drawing.Size(64, 23)
        Me.butSearch.TabIndex = 1
        Me.butSearch.Text = "Search"
        '
        'pbxSpinnerOn
        '
        Me.pbxSpinnerOn.BackColor = System.Drawing.Color.Transparent
        Me.pbxSpinnerOn.Image = CType(resources.GetObject("pbxSpinnerOn.Image"), System.Drawing.Image)
        Me.pbxSpinnerOn.Location = New System.Drawing.Point(80, 440)
        Me.pbxSpinnerOn.Name = "pbxSpinnerOn"
        Me.pbxSpinnerOn.Size = New System.Drawing.Size(100, 100)
        Me.pbxSpinnerOn.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.pbxSpinnerOn.TabIndex = 22
        Me.pbxSpinnerOn.TabStop = False
        Me.pbxSpinnerOn.Visible = False
        '
        'pbxSpinnerOff
        '
        Me.pbxSpinnerOff.BackColor = System.Drawing.Color.Transparent
        Me.pbxSpinnerOff.Image = CType(resources.GetObject("pbxSpinnerOff.Image"), System.Drawing.Image)
        Me.pbxSpinnerOff.Location = New System.Drawing.Point(80, 440)
        Me.pbxSpinnerOff.Name = "pbxSpinnerOff"
        Me.pbxSpinnerOff.Size = New System.Drawing.Size(100, 100)
        Me.pbxSpinnerOff.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.pbxSpinnerOff.TabIndex = 23
        Me.pbxSpinnerOff.TabStop = False
        '
        'frmMap
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(258, 546)
        Me.Controls.Add(Me.pbxSpinnerOff)
        Me.Controls.Add(Me.pbxSpinnerOn)
        Me.Controls.Add(Me.gbxTagSearch)
        Me.Controls.Add(Me.gbxMapTools)
        Me.Controls.Add(Me.gpbMapInfo)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmMap"
        Me.Text = "Map Tools"
        Me.gbxMapTools.ResumeLayout(False)
        Me.gpbMapInfo.ResumeLayout(False)
        Me.gbxTagSearch.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents gbxMapTools As System.Windows.Forms.GroupBox
    Friend WithEvents butRebuild As System.Windows.Forms.Button
    Friend WithEvents butOpen As System.Windows.Forms.Button
    Friend WithEvents butClose As System.Windows.Forms.Button
    Friend WithEvents butBatchExtract As System.Windows.Forms.Button
    Friend WithEvents gpbMapInfo As System.Windows.Forms.GroupBox
    Friend WithEvents lblDecompressedSizeInfo As System.Windows.Forms.Label
    Friend WithEvents lblIndexOffset As System.Windows.Forms.Label
    Friend WithEvents lblMagicInfo As System.Windows.Forms.Label
    Friend WithEvents butCompress As System.Windows.Forms.Button
    Friend WithEvents lblIndexOffsetInfo As System.Windows.Forms.Label
    Friend WithEvents lblDecompressedSize As System.Windows.Forms.Label
    Friend WithEvents lblNumOfTagsInfo As System.Windows.Forms.Label
    Friend WithEvents lblNumOfTags As System.Windows.Forms.Label
    Friend WithEvents butFixEncryption As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents lblSig As System.Windows.Forms.Label
    Friend WithEvents gbxTagSearch As System.Windows.Forms.GroupBox
    Friend WithEvents butDecompress As System.Windows.Forms.Button
    Friend WithEvents txtTagSearch As System.Windows.Forms.TextBox
    Friend WithEvents butSearch As System.Windows.Forms.Button
    Friend WithEvents butApplyPPF As System.Windows.Forms.Button
    Friend WithEvents butMakePPF As System.Windows.Forms.Button
    Friend WithEvents pbxSpinnerOn As System.Windows.Forms.PictureBox
    Friend WithEvents pbxSpinnerOff As System.Windows.Forms.PictureBox
    Friend WithEvents lblInternalName As System.Windows.Forms.Label
    Friend WithEvents lblInternalNameInfo As System.Windows.Forms.Label
    Friend WithEvents lblBuildStringInfo As System.Windows.Forms.Label
    Friend WithEvents lblBuildString As System.Windows.Forms.Label
    Friend WithEvents butChangeMapDescription As System.Windows.Forms.Button
    Friend WithEvents butAddMPMapMM As System.Windows.Forms.Button
    Friend WithEvents radMetaOffset As System.Windows.Forms.RadioButton
    Friend WithEvents radFilePath As System.Windows.Forms.RadioButton
    Friend WithEvents radMetaIdent As System.Windows.Forms.RadioButton
    Friend WithEvents radTagClass As System.Windows.Forms.RadioButton
    Friend WithEvents lbl0x As System.Windows.Forms.Label
    Friend WithEvents lblSecondaryMagic As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents lblPrimaryMagic As System.Windows.Forms.Label

#End Region

End Class
