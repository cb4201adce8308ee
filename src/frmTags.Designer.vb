<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmTags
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
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmTags))
        Me.gbxTagInfo = New System.Windows.Forms.GroupBox
        Me.lblPrevTag = New System.Windows.Forms.Label
        Me.lblNextTag = New System.Windows.Forms.Label
        Me.lblIdentifierInfo = New System.Windows.Forms.Label
        Me.txtIdentifier = New System.Windows.Forms.TextBox
        Me.lblTagOffsetInfo = New System.Windows.Forms.Label
        Me.txtTagOffset = New System.Windows.Forms.TextBox
        Me.lblTagNumberInfo = New System.Windows.Forms.Label
        Me.lblTagNumber = New System.Windows.Forms.Label
        Me.lblMetaSizeInfo = New System.Windows.Forms.Label
        Me.lblMetaSize = New System.Windows.Forms.Label
        Me.lblTagClassInfo = New System.Windows.Forms.Label
        Me.cmbTagClass = New System.Windows.Forms.ComboBox
        Me.cmbTagClass2 = New System.Windows.Forms.ComboBox
        Me.cmbTagClass3 = New System.Windows.Forms.ComboBox
        Me.lblFilePathInfo = New System.Windows.Forms.Label
        Me.txtFilePath = New System.Windows.Forms.TextBox
        Me.cbxRecursive = New System.Windows.Forms.CheckBox
        Me.butExtractMeta = New System.Windows.Forms.Button
        Me.butInjectMeta = New System.Windows.Forms.Button
        Me.treTagInfo = New System.Windows.Forms.TreeView
        Me.gbxTagInfo.SuspendLayout()
        Me.SuspendLayout()
        '
        'gbxTagInfo
        '
        Me.gbxTagInfo.Controls.Add(Me.lblPrevTag)
        Me.gbxTagInfo.Controls.Add(Me.lblNextTag)
        Me.gbxTagInfo.Controls.Add(Me.lblIdentifierInfo)
        Me.gbxTagInfo.Controls.Add(Me.txtIdentifier)
        Me.gbxTagInfo.Controls.Add(Me.lblTagOffsetInfo)
        Me.gbxTagInfo.Controls.Add(Me.txtTagOffset)
        Me.gbxTagInfo.Controls.Add(Me.lblTagNumberInfo)
        Me.gbxTagInfo.Controls.Add(Me.lblTagNumber)
        Me.gbxTagInfo.Controls.Add(Me.lblMetaSizeInfo)
        Me.gbxTagInfo.Controls.Add(Me.lblMetaSize)
        Me.gbxTagInfo.Controls.Add(Me.lblTagClassInfo)
        Me.gbxTagInfo.Controls.Add(Me.cmbTagClass)
        Me.gbxTagInfo.Controls.Add(Me.cmbTagClass2)
        Me.gbxTagInfo.Controls.Add(Me.cmbTagClass3)
        Me.gbxTagInfo.Controls.Add(Me.lblFilePathInfo)
        Me.gbxTagInfo.Controls.Add(Me.txtFilePath)
        Me.gbxTagInfo.Controls.Add(Me.cbxRecursive)
        Me.gbxTagInfo.Controls.Add(Me.butExtractMeta)
        Me.gbxTagInfo.Controls.Add(Me.butInjectMeta)
        Me.gbxTagInfo.Location = New System.Drawing.Point(0, 0)
        Me.gbxTagInfo.Name = "gbxTagInfo"
        Me.gbxTagInfo.Size = New System.Drawing.Size(256, 192)
        Me.gbxTagInfo.TabIndex = 0
        Me.gbxTagInfo.TabStop = False
        Me.gbxTagInfo.Text = "Tag Information"
        '
        'lblPrevTag
        '
        Me.lblPrevTag.Enabled = False
        Me.lblPrevTag.Location = New System.Drawing.Point(8, 16)
        Me.lblPrevTag.Name = "lblPrevTag"
        Me.lblPrevTag.Size = New System.Drawing.Size(48, 16)
        Me.lblPrevTag.TabIndex = 1
        Me.lblPrevTag.Text = "<< Back"
        '
        'lblNextTag
        '
        Me.lblNextTag.Enabled = False
        Me.lblNextTag.Location = New System.Drawing.Point(200, 16)
        Me.lblNextTag.Name = "lblNextTag"
        Me.lblNextTag.Size = New System.Drawing.Size(48, 16)
        Me.lblNextTag.TabIndex = 2
        Me.lblNextTag.Text = "Next >>"
        '
        'lblIdentifierInfo
        '
        Me.lblIdentifierInfo.Location = New System.Drawing.Point(8, 40)
        Me.lblIdentifierInfo.Name = "lblIdentifierInfo"
        Me.lblIdentifierInfo.Size = New System.Drawing.Size(64, 16)
        Me.lblIdentifierInfo.TabIndex = 3
        Me.lblIdentifierInfo.Text = "Identifier:"
        '
        'txtIdentifier
        '
        Me.txtIdentifier.Location = New System.Drawing.Point(72, 38)
        Me.txtIdentifier.Name = "txtIdentifier"
        Me.txtIdentifier.ReadOnly = True
        Me.txtIdentifier.Size = New System.Drawing.Size(64, 20)
        Me.txtIdentifier.TabIndex = 4
        Me.txtIdentifier.Text = ""
        '
        'lblTagOffsetInfo
        '
        Me.lblTagOffsetInfo.Location = New System.Drawing.Point(8, 64)
        Me.lblTagOffsetInfo.Name = "lblTagOffsetInfo"
        Me.lblTagOffsetInfo.Size = New System.Drawing.Size(64, 16)
        Me.lblTagOffsetInfo.TabIndex = 5
        Me.lblTagOffsetInfo.Text = "Meta Offset:"
        '
        'txtTagOffset
        '
        Me.txtTagOffset.Location = New System.Drawing.Point(72, 62)
        Me.txtTagOffset.Name = "txtTagOffset"
        Me.txtTagOffset.ReadOnly = True
        Me.txtTagOffset.Size = New System.Drawing.Size(64, 20)
        Me.txtTagOffset.TabIndex = 6
        Me.txtTagOffset.Text = ""
        '
        'lblTagNumberInfo
        '
        Me.lblTagNumberInfo.Location = New System.Drawing.Point(144, 40)
        Me.lblTagNumberInfo.Name = "lblTagNumberInfo"
        Me.lblTagNumberInfo.Size = New System.Drawing.Size(48, 16)
        Me.lblTagNumberInfo.TabIndex = 7
        Me.lblTagNumberInfo.Text = "Tag #:"
        '
        'lblTagNumber
        '
        Me.lblTagNumber.Location = New System.Drawing.Point(192, 40)
        Me.lblTagNumber.Name = "lblTagNumber"
        Me.lblTagNumber.Size = New System.Drawing.Size(56, 16)
        Me.lblTagNumber.TabIndex = 8
        '
        'lblMetaSizeInfo
        '
        Me.lblMetaSizeInfo.Location = New System.Drawing.Point(144, 64)
        Me.lblMetaSizeInfo.Name = "lblMetaSizeInfo"
        Me.lblMetaSizeInfo.Size = New System.Drawing.Size(48, 16)
        Me.lblMetaSizeInfo.TabIndex = 9
        Me.lblMetaSizeInfo.Text = "Size:"
        '
        'lblMetaSize
        '
        Me.lblMetaSize.Location = New System.Drawing.Point(192, 64)
        Me.lblMetaSize.Name = "lblMetaSize"
        Me.lblMetaSize.Size = New System.Drawing.Size(56, 16)
        Me.lblMetaSize.TabIndex = 10
        '
        'lblTagClassInfo
        '
        Me.lblTagClassInfo.Location = New System.Drawing.Point(8, 88)
        Me.lblTagClassInfo.Name = "lblTagClassInfo"
        Me.lblTagClassInfo.Size = New System.Drawing.Size(64, 16)
        Me.lblTagClassInfo.TabIndex = 11
        Me.lblTagClassInfo.Text = "Tag Class:"
        '
        'cmbTagClass
        '
        Me.cmbTagClass.Location = New System.Drawing.Point(72, 86)
        Me.cmbTagClass.Name = "cmbTagClass"
        Me.cmbTagClass.Size = New System.Drawing.Size(56, 21)
        Me.cmbTagClass.TabIndex = 12
        '
        'cmbTagClass2
        '
        Me.cmbTagClass2.Location = New System.Drawing.Point(132, 86)
        Me.cmbTagClass2.Name = "cmbTagClass2"
        Me.cmbTagClass2.Size = New System.Drawing.Size(56, 21)
        Me.cmbTagClass2.TabIndex = 13
        '
        'cmbTagClass3
        '
        Me.cmbTagClass3.Location = New System.Drawing.Point(192, 86)
        Me.cmbTagClass3.Name = "cmbTagClass3"
        Me.cmbTagClass3.Size = New System.Drawing.Size(56, 21)
        Me.cmbTagClass3.TabIndex = 14
        '
        'lblFilePathInfo
        '
        Me.lblFilePathInfo.Location = New System.Drawing.Point(8, 112)
        Me.lblFilePathInfo.Name = "lblFilePathInfo"
        Me.lblFilePathInfo.Size = New System.Drawing.Size(64, 16)
        Me.lblFilePathInfo.TabIndex = 15
        Me.lblFilePathInfo.Text = "File Path:"
        '
        'txtFilePath
        '
        Me.txtFilePath.Location = New System.Drawing.Point(8, 130)
        Me.txtFilePath.Name = "txtFilePath"
        Me.txtFilePath.ReadOnly = True
        Me.txtFilePath.Size = New System.Drawing.Size(240, 20)
        Me.txtFilePath.TabIndex = 16
        Me.txtFilePath.Text = ""
        '
        'cbxRecursive
        '
        Me.cbxRecursive.Location = New System.Drawing.Point(8, 160)
        Me.cbxRecursive.Name = "cbxRecursive"
        Me.cbxRecursive.Size = New System.Drawing.Size(72, 24)
        Me.cbxRecursive.TabIndex = 17
        Me.cbxRecursive.Text = "Recursive"
        '
        'butExtractMeta
        '
        Me.butExtractMeta.Location = New System.Drawing.Point(80, 160)
        Me.butExtractMeta.Name = "butExtractMeta"
        Me.butExtractMeta.Size = New System.Drawing.Size(80, 23)
        Me.butExtractMeta.TabIndex = 18
        Me.butExtractMeta.Text = "Extract Meta"
        '
        'butInjectMeta
        '
        Me.butInjectMeta.Location = New System.Drawing.Point(168, 160)
        Me.butInjectMeta.Name = "butInjectMeta"
        Me.butInjectMeta.Size = New System.Drawing.Size(80, 23)
        Me.butInjectMeta.TabIndex = 19
        Me.butInjectMeta.Text = "Inject Meta"
        '
        'treTagInfo
        '
        Me.treTagInfo.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.treTagInfo.HideSelection = False
        Me.treTagInfo.Location = New System.Drawing.Point(0, 192)
        Me.treTagInfo.Name = "treTagInfo"
        Me.treTagInfo.Size = New System.Drawing.Size(256, 352)
        Me.treTagInfo.TabIndex = 20
        '
        'frmTags
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(256, 544)
        Me.Controls.Add(Me.treTagInfo)
        Me.Controls.Add(Me.gbxTagInfo)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmTags"
        Me.Text = "Tags"
        Me.gbxTagInfo.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

#End Region

    Friend WithEvents gbxTagInfo As System.Windows.Forms.GroupBox
    Friend WithEvents lblPrevTag As System.Windows.Forms.Label
    Friend WithEvents lblNextTag As System.Windows.Forms.Label
    Friend WithEvents lblIdentifierInfo As System.Windows.Forms.Label
    Friend WithEvents txtIdentifier As System.Windows.Forms.TextBox
    Friend WithEvents lblTagOffsetInfo As System.Windows.Forms.Label
    Friend WithEvents txtTagOffset As System.Windows.Forms.TextBox
    Friend WithEvents lblTagNumberInfo As System.Windows.Forms.Label
    Friend WithEvents lblTagNumber As System.Windows.Forms.Label
    Friend WithEvents lblMetaSizeInfo As System.Windows.Forms.Label
    Friend WithEvents lblMetaSize As System.Windows.Forms.Label
    Friend WithEvents lblTagClassInfo As System.Windows.Forms.Label
    Friend WithEvents cmbTagClass As System.Windows.Forms.ComboBox
    Friend WithEvents cmbTagClass2 As System.Windows.Forms.ComboBox
    Friend WithEvents cmbTagClass3 As System.Windows.Forms.ComboBox
    Friend WithEvents lblFilePathInfo As System.Windows.Forms.Label
    Friend WithEvents txtFilePath As System.Windows.Forms.TextBox
    Friend WithEvents cbxRecursive As System.Windows.Forms.CheckBox
    Friend WithEvents butExtractMeta As System.Windows.Forms.Button
    Friend WithEvents butInjectMeta As System.Windows.Forms.Button
    Friend WithEvents treTagInfo As System.Windows.Forms.TreeView

End Class
