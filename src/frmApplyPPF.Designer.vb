Partial Public Class frmApplyPPF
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

    Friend WithEvents txtPPFPatch As System.Windows.Forms.TextBox
    Friend WithEvents butPPFPatch As System.Windows.Forms.Button
    Friend WithEvents butOriginalMap As System.Windows.Forms.Button
    Friend WithEvents txtOriginalMap As System.Windows.Forms.TextBox
    Friend WithEvents butApplyPatch As System.Windows.Forms.Button
    Friend WithEvents lblPatchDescription As System.Windows.Forms.Label
    Friend WithEvents lblPatchDescript As System.Windows.Forms.Label
    Friend WithEvents lblPatchVer As System.Windows.Forms.Label
    Friend WithEvents lblPatchVersion As System.Windows.Forms.Label
    Friend WithEvents ofdOpen As System.Windows.Forms.OpenFileDialog
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmApplyPPF))
        Me.txtPPFPatch = New System.Windows.Forms.TextBox
        Me.butPPFPatch = New System.Windows.Forms.Button
        Me.butOriginalMap = New System.Windows.Forms.Button
        Me.txtOriginalMap = New System.Windows.Forms.TextBox
        Me.butApplyPatch = New System.Windows.Forms.Button
        Me.lblPatchDescription = New System.Windows.Forms.Label
        Me.lblPatchDescript = New System.Windows.Forms.Label
        Me.lblPatchVer = New System.Windows.Forms.Label
        Me.lblPatchVersion = New System.Windows.Forms.Label
        Me.ofdOpen = New System.Windows.Forms.OpenFileDialog
        Me.SuspendLayout()
        '
        'txtPPFPatch
        '
        Me.txtPPFPatch.Location = New System.Drawing.Point(104, 40)
        Me.txtPPFPatch.Name = "txtPPFPatch"
        Me.txtPPFPatch.Size = New System.Drawing.Size(336, 20)
        Me.txtPPFPatch.TabIndex = 7
        Me.txtPPFPatch.Text = ""
        '
        'butPPFPatch
        '
        Me.butPPFPatch.Location = New System.Drawing.Point(8, 40)
        Me.butPPFPatch.Name = "butPPFPatch"
        Me.butPPFPatch.Size = New System.Drawing.Size(88, 23)
        Me.butPPFPatch.TabIndex = 6
        Me.butPPFPatch.Text = "PPF Patch"
        '
        'butOriginalMap
        '
        Me.butOriginalMap.Location = New System.Drawing.Point(8, 8)
        Me.butOriginalMap.Name = "butOriginalMap"
        Me.butOriginalMap.Size = New System.Drawing.Size(88, 23)
        Me.butOriginalMap.TabIndex = 9
        Me.butOriginalMap.Text = "Original Map"
        '
        'txtOriginalMap
        '
        Me.txtOriginalMap.Location = New System.Drawing.Point(104, 8)
        Me.txtOriginalMap.Name = "txtOriginalMap"
        Me.txtOriginalMap.Size = New System.Drawing.Size(336, 20)
        Me.txtOriginalMap.TabIndex = 8
        Me.txtOriginalMap.Text = ""
        '
        'butApplyPatch
        '
        Me.butApplyPatch.Location = New System.Drawing.Point(8, 112)
        Me.butApplyPatch.Name = "butApplyPatch"
        Me.butApplyPatch.Size = New System.Drawing.Size(424, 23)
        Me.butApplyPatch.TabIndex = 10
        Me.butApplyPatch.Text = "Apply Patch"
        '
        'lblPatchDescription
        '
        Me.lblPatchDescription.Location = New System.Drawing.Point(104, 88)
        Me.lblPatchDescription.Name = "lblPatchDescription"
        Me.lblPatchDescription.Size = New System.Drawing.Size(336, 16)
        Me.lblPatchDescription.TabIndex = 11
        '
        'lblPatchDescript
        '
        Me.lblPatchDescript.Location = New System.Drawing.Point(8, 88)
        Me.lblPatchDescript.Name = "lblPatchDescript"
        Me.lblPatchDescript.Size = New System.Drawing.Size(96, 16)
        Me.lblPatchDescript.TabIndex = 12
        Me.lblPatchDescript.Text = "Patch Description:"
        '
        'lblPatchVer
        '
        Me.lblPatchVer.Location = New System.Drawing.Point(8, 72)
        Me.lblPatchVer.Name = "lblPatchVer"
        Me.lblPatchVer.Size = New System.Drawing.Size(80, 16)
        Me.lblPatchVer.TabIndex = 13
        Me.lblPatchVer.Text = "Patch Version:"
        '
        'lblPatchVersion
        '
        Me.lblPatchVersion.Location = New System.Drawing.Point(104, 72)
        Me.lblPatchVersion.Name = "lblPatchVersion"
        Me.lblPatchVersion.Size = New System.Drawing.Size(336, 16)
        Me.lblPatchVersion.TabIndex = 14
        '
        'frmApplyPPF
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(442, 146)
        Me.Controls.Add(Me.lblPatchVersion)
        Me.Controls.Add(Me.lblPatchVer)
        Me.Controls.Add(Me.lblPatchDescript)
        Me.Controls.Add(Me.lblPatchDescription)
        Me.Controls.Add(Me.butApplyPatch)
        Me.Controls.Add(Me.butOriginalMap)
        Me.Controls.Add(Me.txtOriginalMap)
        Me.Controls.Add(Me.txtPPFPatch)
        Me.Controls.Add(Me.butPPFPatch)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmApplyPPF"
        Me.Text = "Apply PPF"
        Me.ResumeLayout(False)

    End Sub

End Class
