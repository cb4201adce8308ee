Partial Class frmMakePPF
    Inherits System.Windows.Forms.Form

    Friend WithEvents txtOriginalMap As System.Windows.Forms.TextBox
    Friend WithEvents butOriginalMap As System.Windows.Forms.Button
    Friend WithEvents butModdedMap As System.Windows.Forms.Button
    Friend WithEvents txtModdedMap As System.Windows.Forms.TextBox
    Friend WithEvents butPPFPatch As System.Windows.Forms.Button
    Friend WithEvents txtPPFPatch As System.Windows.Forms.TextBox
    Friend WithEvents lblPatchDescription As System.Windows.Forms.Label
    Friend WithEvents txtPatchDescription As System.Windows.Forms.TextBox
    Friend WithEvents butMakePatch As System.Windows.Forms.Button
    Friend WithEvents ofdOpen As System.Windows.Forms.OpenFileDialog
    Friend WithEvents ofdSave As System.Windows.Forms.SaveFileDialog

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
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmMakePPF))
        Me.txtOriginalMap = New System.Windows.Forms.TextBox
        Me.butOriginalMap = New System.Windows.Forms.Button
        Me.butModdedMap = New System.Windows.Forms.Button
        Me.txtModdedMap = New System.Windows.Forms.TextBox
        Me.butPPFPatch = New System.Windows.Forms.Button
        Me.txtPPFPatch = New System.Windows.Forms.TextBox
        Me.lblPatchDescription = New System.Windows.Forms.Label
        Me.txtPatchDescription = New System.Windows.Forms.TextBox
        Me.butMakePatch = New System.Windows.Forms.Button
        Me.ofdOpen = New System.Windows.Forms.OpenFileDialog
        Me.ofdSave = New System.Windows.Forms.SaveFileDialog
        Me.SuspendLayout()
        '
        'txtOriginalMap
        '
        Me.txtOriginalMap.Location = New System.Drawing.Point(104, 8)
        Me.txtOriginalMap.Name = "txtOriginalMap"
        Me.txtOriginalMap.Size = New System.Drawing.Size(336, 20)
        Me.txtOriginalMap.TabIndex = 0
        Me.txtOriginalMap.Text = ""
        '
        'butOriginalMap
        '
        Me.butOriginalMap.Location = New System.Drawing.Point(8, 8)
        Me.butOriginalMap.Name = "butOriginalMap"
        Me.butOriginalMap.Size = New System.Drawing.Size(88, 23)
        Me.butOriginalMap.TabIndex = 1
        Me.butOriginalMap.Text = "Original Map"
        '
        'butModdedMap
        '
        Me.butModdedMap.Location = New System.Drawing.Point(8, 40)
        Me.butModdedMap.Name = "butModdedMap"
        Me.butModdedMap.Size = New System.Drawing.Size(88, 23)
        Me.butModdedMap.TabIndex = 2
        Me.butModdedMap.Text = "Modded Map"
        '
        'txtModdedMap
        '
        Me.txtModdedMap.Location = New System.Drawing.Point(104, 40)
        Me.txtModdedMap.Name = "txtModdedMap"
        Me.txtModdedMap.Size = New System.Drawing.Size(336, 20)
        Me.txtModdedMap.TabIndex = 3
        Me.txtModdedMap.Text = ""
        '
        'butPPFPatch
        '
        Me.butPPFPatch.Location = New System.Drawing.Point(8, 72)
        Me.butPPFPatch.Name = "butPPFPatch"
        Me.butPPFPatch.Size = New System.Drawing.Size(88, 23)
        Me.butPPFPatch.TabIndex = 4
        Me.butPPFPatch.Text = "PPF Patch"
        '
        'txtPPFPatch
        '
        Me.txtPPFPatch.Location = New System.Drawing.Point(104, 72)
        Me.txtPPFPatch.Name = "txtPPFPatch"
        Me.txtPPFPatch.Size = New System.Drawing.Size(336, 20)
        Me.txtPPFPatch.TabIndex = 5
        Me.txtPPFPatch.Text = ""
        '
        'lblPatchDescription
        '
        Me.lblPatchDescription.Location = New System.Drawing.Point(8, 112)
        Me.lblPatchDescription.Name = "lblPatchDescription"
        Me.lblPatchDescription.Size = New System.Drawing.Size(96, 16)
        Me.lblPatchDescription.TabIndex = 6
        Me.lblPatchDescription.Text = "Patch Description:"
        '
        'txtPatchDescription
        '
        Me.txtPatchDescription.Location = New System.Drawing.Point(104, 104)
        Me.txtPatchDescription.MaxLength = 50
        Me.txtPatchDescription.Multiline = True
        Me.txtPatchDescription.Name = "txtPatchDescription"
        Me.txtPatchDescription.Size = New System.Drawing.Size(336, 24)
        Me.txtPatchDescription.TabIndex = 7
        Me.txtPatchDescription.Text = ""
        '
        'butMakePatch
        '
        Me.butMakePatch.Location = New System.Drawing.Point(8, 136)
        Me.butMakePatch.Name = "butMakePatch"
        Me.butMakePatch.Size = New System.Drawing.Size(424, 23)
        Me.butMakePatch.TabIndex = 8
        Me.butMakePatch.Text = "Make Patch"
        '
        'frmMakePPF
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(442, 170)
        Me.Controls.Add(Me.butMakePatch)
        Me.Controls.Add(Me.txtPatchDescription)
        Me.Controls.Add(Me.lblPatchDescription)
        Me.Controls.Add(Me.txtPPFPatch)
        Me.Controls.Add(Me.butPPFPatch)
        Me.Controls.Add(Me.txtModdedMap)
        Me.Controls.Add(Me.butModdedMap)
        Me.Controls.Add(Me.butOriginalMap)
        Me.Controls.Add(Me.txtOriginalMap)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmMakePPF"
        Me.Text = "Make PPF Patch"
        Me.ResumeLayout(False)

    End Sub

End Class
