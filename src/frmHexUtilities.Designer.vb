Partial Public Class frmHexUtilities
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

    Friend WithEvents butSwapEndian As System.Windows.Forms.Button
    Friend WithEvents butHexDec As System.Windows.Forms.Button
    Friend WithEvents txtHex As System.Windows.Forms.TextBox
    Friend WithEvents butAddMagic As System.Windows.Forms.Button
    Friend WithEvents butSubtractMagic As System.Windows.Forms.Button
    Friend WithEvents butClose As System.Windows.Forms.Button
    Friend WithEvents butClear As System.Windows.Forms.Button
    Friend WithEvents minusreflexive As System.Windows.Forms.Button
    Friend WithEvents makereflexive As System.Windows.Forms.Button
    Friend WithEvents meta_offset As System.Windows.Forms.TextBox
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmHexUtilities))
        Me.butSwapEndian = New System.Windows.Forms.Button
        Me.txtHex = New System.Windows.Forms.TextBox
        Me.butHexDec = New System.Windows.Forms.Button
        Me.butAddMagic = New System.Windows.Forms.Button
        Me.butSubtractMagic = New System.Windows.Forms.Button
        Me.butClose = New System.Windows.Forms.Button
        Me.butClear = New System.Windows.Forms.Button
        Me.minusreflexive = New System.Windows.Forms.Button
        Me.makereflexive = New System.Windows.Forms.Button
        Me.meta_offset = New System.Windows.Forms.TextBox
        Me.SuspendLayout()
        '
        'butSwapEndian
        '
        Me.butSwapEndian.Location = New System.Drawing.Point(8, 40)
        Me.butSwapEndian.Name = "butSwapEndian"
        Me.butSwapEndian.Size = New System.Drawing.Size(80, 23)
        Me.butSwapEndian.TabIndex = 3
        Me.butSwapEndian.Text = "Swap Endian"
        '
        'txtHex
        '
        Me.txtHex.Location = New System.Drawing.Point(8, 8)
        Me.txtHex.Name = "txtHex"
        Me.txtHex.Size = New System.Drawing.Size(176, 20)
        Me.txtHex.TabIndex = 2
        Me.txtHex.Text = ""
        '
        'butHexDec
        '
        Me.butHexDec.Location = New System.Drawing.Point(192, 8)
        Me.butHexDec.Name = "butHexDec"
        Me.butHexDec.Size = New System.Drawing.Size(64, 23)
        Me.butHexDec.TabIndex = 5
        Me.butHexDec.Text = "Hex/Dec"
        '
        'butAddMagic
        '
        Me.butAddMagic.Location = New System.Drawing.Point(128, 40)
        Me.butAddMagic.Name = "butAddMagic"
        Me.butAddMagic.Size = New System.Drawing.Size(56, 23)
        Me.butAddMagic.TabIndex = 6
        Me.butAddMagic.Text = "+Magic"
        '
        'butSubtractMagic
        '
        Me.butSubtractMagic.Location = New System.Drawing.Point(200, 40)
        Me.butSubtractMagic.Name = "butSubtractMagic"
        Me.butSubtractMagic.Size = New System.Drawing.Size(56, 23)
        Me.butSubtractMagic.TabIndex = 7
        Me.butSubtractMagic.Text = "-Magic"
        '
        'butClose
        '
        Me.butClose.Location = New System.Drawing.Point(184, 80)
        Me.butClose.Name = "butClose"
        Me.butClose.TabIndex = 8
        Me.butClose.Text = "Close"
        '
        'butClear
        '
        Me.butClear.Location = New System.Drawing.Point(8, 80)
        Me.butClear.Name = "butClear"
        Me.butClear.TabIndex = 9
        Me.butClear.Text = "Clear"
        '
        'minusreflexive
        '
        Me.minusreflexive.Location = New System.Drawing.Point(8, 112)
        Me.minusreflexive.Name = "minusreflexive"
        Me.minusreflexive.Size = New System.Drawing.Size(120, 24)
        Me.minusreflexive.TabIndex = 10
        Me.minusreflexive.Text = "Follow Reflexive"
        '
        'makereflexive
        '
        Me.makereflexive.Location = New System.Drawing.Point(144, 112)
        Me.makereflexive.Name = "makereflexive"
        Me.makereflexive.Size = New System.Drawing.Size(112, 24)
        Me.makereflexive.TabIndex = 11
        Me.makereflexive.Text = "Make Reflexive"
        '
        'meta_offset
        '
        Me.meta_offset.Location = New System.Drawing.Point(8, 144)
        Me.meta_offset.Name = "meta_offset"
        Me.meta_offset.Size = New System.Drawing.Size(168, 20)
        Me.meta_offset.TabIndex = 12
        Me.meta_offset.Text = "Meta offset here for .meta editing"
        '
        'frmHexUtilities
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(266, 176)
        Me.Controls.Add(Me.meta_offset)
        Me.Controls.Add(Me.makereflexive)
        Me.Controls.Add(Me.minusreflexive)
        Me.Controls.Add(Me.butClear)
        Me.Controls.Add(Me.butClose)
        Me.Controls.Add(Me.butSubtractMagic)
        Me.Controls.Add(Me.butAddMagic)
        Me.Controls.Add(Me.butHexDec)
        Me.Controls.Add(Me.butSwapEndian)
        Me.Controls.Add(Me.txtHex)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmHexUtilities"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Hex Utilities"
        Me.ResumeLayout(False)

    End Sub
End Class
