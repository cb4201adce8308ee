<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmDependency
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
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmDependency))
        Me.gbxDependancyInfo = New System.Windows.Forms.GroupBox
        Me.butGotoTag = New System.Windows.Forms.Button
        Me.radReflexives = New System.Windows.Forms.RadioButton
        Me.lblDependencyLoneID = New System.Windows.Forms.Label
        Me.cmbSwapTagClass = New System.Windows.Forms.ComboBox
        Me.radLoneIDs = New System.Windows.Forms.RadioButton
        Me.radDependencies = New System.Windows.Forms.RadioButton
        Me.cmbSwapDependency = New System.Windows.Forms.ComboBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.lblTagClass = New System.Windows.Forms.Label
        Me.butSwapDependency = New System.Windows.Forms.Button
        Me.lstDependancyInfo = New System.Windows.Forms.ListView
        Me.stbStatusBar = New System.Windows.Forms.StatusBar
        Me.gbxDependancyInfo.SuspendLayout()
        Me.SuspendLayout()
        '
        'gbxDependancyInfo
        '
        Me.gbxDependancyInfo.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.gbxDependancyInfo.Controls.Add(Me.butGotoTag)
        Me.gbxDependancyInfo.Controls.Add(Me.radReflexives)
        Me.gbxDependancyInfo.Controls.Add(Me.lblDependencyLoneID)
        Me.gbxDependancyInfo.Controls.Add(Me.cmbSwapTagClass)
        Me.gbxDependancyInfo.Controls.Add(Me.radLoneIDs)
        Me.gbxDependancyInfo.Controls.Add(Me.radDependencies)
        Me.gbxDependancyInfo.Controls.Add(Me.cmbSwapDependency)
        Me.gbxDependancyInfo.Controls.Add(Me.Label1)
        Me.gbxDependancyInfo.Controls.Add(Me.lblTagClass)
        Me.gbxDependancyInfo.Controls.Add(Me.butSwapDependency)
        Me.gbxDependancyInfo.Location = New System.Drawing.Point(0, 0)
        Me.gbxDependancyInfo.Name = "gbxDependancyInfo"
        Me.gbxDependancyInfo.Size = New System.Drawing.Size(320, 136)
        Me.gbxDependancyInfo.TabIndex = 21
        Me.gbxDependancyInfo.TabStop = False
        Me.gbxDependancyInfo.Text = "Dependency Information"
        '
        'butGotoTag
        '
        Me.butGotoTag.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.butGotoTag.Location = New System.Drawing.Point(216, 72)
        Me.butGotoTag.Name = "butGotoTag"
        Me.butGotoTag.Size = New System.Drawing.Size(96, 23)
        Me.butGotoTag.TabIndex = 46
        Me.butGotoTag.Text = "Goto Tag"
        '
        'radReflexives
        '
        Me.radReflexives.Location = New System.Drawing.Point(224, 16)
        Me.radReflexives.Name = "radReflexives"
        Me.radReflexives.Size = New System.Drawing.Size(80, 16)
        Me.radReflexives.TabIndex = 45
        Me.radReflexives.Text = "Reflexives"
        '
        'lblDependencyLoneID
        '
        Me.lblDependencyLoneID.Location = New System.Drawing.Point(8, 88)
        Me.lblDependencyLoneID.Name = "lblDependencyLoneID"
        Me.lblDependencyLoneID.Size = New System.Drawing.Size(112, 15)
        Me.lblDependencyLoneID.TabIndex = 44
        Me.lblDependencyLoneID.Text = "Dependency/LoneID:"
        '
        'cmbSwapTagClass
        '
        Me.cmbSwapTagClass.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmbSwapTagClass.Location = New System.Drawing.Point(72, 40)
        Me.cmbSwapTagClass.Name = "cmbSwapTagClass"
        Me.cmbSwapTagClass.Size = New System.Drawing.Size(128, 21)
        Me.cmbSwapTagClass.TabIndex = 5
        '
        'radLoneIDs
        '
        Me.radLoneIDs.Location = New System.Drawing.Point(160, 16)
        Me.radLoneIDs.Name = "radLoneIDs"
        Me.radLoneIDs.Size = New System.Drawing.Size(64, 16)
        Me.radLoneIDs.TabIndex = 4
        Me.radLoneIDs.Text = "LoneIDs"
        '
        'radDependencies
        '
        Me.radDependencies.Checked = True
        Me.radDependencies.Location = New System.Drawing.Point(64, 16)
        Me.radDependencies.Name = "radDependencies"
        Me.radDependencies.Size = New System.Drawing.Size(96, 16)
        Me.radDependencies.TabIndex = 3
        Me.radDependencies.TabStop = True
        Me.radDependencies.Text = "Dependencies"
        '
        'cmbSwapDependency
        '
        Me.cmbSwapDependency.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmbSwapDependency.Location = New System.Drawing.Point(8, 104)
        Me.cmbSwapDependency.Name = "cmbSwapDependency"
        Me.cmbSwapDependency.Size = New System.Drawing.Size(304, 21)
        Me.cmbSwapDependency.TabIndex = 7
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(8, 16)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(48, 12)
        Me.Label1.TabIndex = 37
        Me.Label1.Text = "View By:"
        '
        'lblTagClass
        '
        Me.lblTagClass.Location = New System.Drawing.Point(8, 40)
        Me.lblTagClass.Name = "lblTagClass"
        Me.lblTagClass.Size = New System.Drawing.Size(60, 15)
        Me.lblTagClass.TabIndex = 37
        Me.lblTagClass.Text = "Tag Class:"
        '
        'butSwapDependency
        '
        Me.butSwapDependency.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.butSwapDependency.Location = New System.Drawing.Point(216, 40)
        Me.butSwapDependency.Name = "butSwapDependency"
        Me.butSwapDependency.Size = New System.Drawing.Size(96, 23)
        Me.butSwapDependency.TabIndex = 6
        Me.butSwapDependency.Text = "Save Changes"
        '
        'lstDependancyInfo
        '
        Me.lstDependancyInfo.Alignment = System.Windows.Forms.ListViewAlignment.Left
        Me.lstDependancyInfo.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lstDependancyInfo.AutoArrange = False
        Me.lstDependancyInfo.Location = New System.Drawing.Point(0, 136)
        Me.lstDependancyInfo.MultiSelect = False
        Me.lstDependancyInfo.Name = "lstDependancyInfo"
        Me.lstDependancyInfo.Size = New System.Drawing.Size(320, 336)
        Me.lstDependancyInfo.TabIndex = 20
        Me.lstDependancyInfo.TabStop = False
        Me.lstDependancyInfo.View = System.Windows.Forms.View.List
        '
        'stbStatusBar
        '
        Me.stbStatusBar.Location = New System.Drawing.Point(0, 472)
        Me.stbStatusBar.Name = "stbStatusBar"
        Me.stbStatusBar.Size = New System.Drawing.Size(320, 16)
        Me.stbStatusBar.TabIndex = 22
        '
        'frmDependency
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(320, 488)
        Me.Controls.Add(Me.stbStatusBar)
        Me.Controls.Add(Me.gbxDependancyInfo)
        Me.Controls.Add(Me.lstDependancyInfo)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmDependency"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Text = "Dependencies/LoneIDs/Reflexives"
        Me.gbxDependancyInfo.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

#End Region

#Region " Me exclusive Components "

    Friend WithEvents gbxDependancyInfo As System.Windows.Forms.GroupBox
    Friend WithEvents cmbSwapTagClass As System.Windows.Forms.ComboBox
    Friend WithEvents radLoneIDs As System.Windows.Forms.RadioButton
    Friend WithEvents radDependencies As System.Windows.Forms.RadioButton
    Friend WithEvents cmbSwapDependency As System.Windows.Forms.ComboBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents butSwapDependency As System.Windows.Forms.Button
    Friend WithEvents lstDependancyInfo As System.Windows.Forms.ListView
    Friend WithEvents radReflexives As System.Windows.Forms.RadioButton
    Friend WithEvents lblDependencyLoneID As System.Windows.Forms.Label
    Friend WithEvents lblTagClass As System.Windows.Forms.Label
#End Region

    Friend WithEvents stbStatusBar As System.Windows.Forms.StatusBar
    Friend WithEvents butGotoTag As System.Windows.Forms.Button
End Class
