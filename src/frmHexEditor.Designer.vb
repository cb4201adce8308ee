Option Strict On
Partial Class frmHexEditor
    Inherits System.Windows.Forms.Form

    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmHexEditor))
        Me.stbStatus = New System.Windows.Forms.StatusBar
        Me.butSaveHexChanges = New System.Windows.Forms.Button
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.lblOffsetInMeta = New System.Windows.Forms.Label
        Me.lblOffsetInMap = New System.Windows.Forms.Label
        Me.butGotoOffset = New System.Windows.Forms.Button
        Me.rtbHex = New System.Windows.Forms.RichTextBox
        Me.rtbUnicode = New System.Windows.Forms.RichTextBox
        Me.pnlHex = New System.Windows.Forms.Panel
        Me.HexScrollBar = New System.Windows.Forms.VScrollBar
        Me.lblTmp = New System.Windows.Forms.Label
        Me.pnlHex.SuspendLayout()
        Me.SuspendLayout()
        '
        'stbStatus
        '
        Me.stbStatus.Location = New System.Drawing.Point(0, 328)
        Me.stbStatus.Name = "stbStatus"
        Me.stbStatus.Size = New System.Drawing.Size(576, 16)
        Me.stbStatus.TabIndex = 0
        '
        'butSaveHexChanges
        '
        Me.butSaveHexChanges.Location = New System.Drawing.Point(216, 0)
        Me.butSaveHexChanges.Name = "butSaveHexChanges"
        Me.butSaveHexChanges.Size = New System.Drawing.Size(88, 23)
        Me.butSaveHexChanges.TabIndex = 3
        Me.butSaveHexChanges.Text = "Save Changes"
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(0, 8)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(80, 16)
        Me.Label1.TabIndex = 5
        Me.Label1.Text = "Offset In Meta:"
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(0, 24)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(80, 16)
        Me.Label2.TabIndex = 6
        Me.Label2.Text = "Offset In Map:"
        '
        'lblOffsetInMeta
        '
        Me.lblOffsetInMeta.Location = New System.Drawing.Point(80, 8)
        Me.lblOffsetInMeta.Name = "lblOffsetInMeta"
        Me.lblOffsetInMeta.Size = New System.Drawing.Size(80, 16)
        Me.lblOffsetInMeta.TabIndex = 7
        '
        'lblOffsetInMap
        '
        Me.lblOffsetInMap.Location = New System.Drawing.Point(80, 24)
        Me.lblOffsetInMap.Name = "lblOffsetInMap"
        Me.lblOffsetInMap.Size = New System.Drawing.Size(80, 16)
        Me.lblOffsetInMap.TabIndex = 8
        '
        'butGotoOffset
        '
        Me.butGotoOffset.Location = New System.Drawing.Point(400, 0)
        Me.butGotoOffset.Name = "butGotoOffset"
        Me.butGotoOffset.Size = New System.Drawing.Size(88, 23)
        Me.butGotoOffset.TabIndex = 9
        Me.butGotoOffset.Text = "Goto Offset"
        '
        'rtbHex
        '
        Me.rtbHex.Font = New System.Drawing.Font("Courier New", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.rtbHex.HideSelection = False
        Me.rtbHex.Location = New System.Drawing.Point(0, 0)
        Me.rtbHex.Name = "rtbHex"
        Me.rtbHex.ScrollBars = System.Windows.Forms.RichTextBoxScrollBars.None
        Me.rtbHex.Size = New System.Drawing.Size(336, 264)
        Me.rtbHex.TabIndex = 10
        Me.rtbHex.Text = ""
        Me.rtbHex.WordWrap = False
        '
        'rtbUnicode
        '
        Me.rtbUnicode.Font = New System.Drawing.Font("Courier New", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.rtbUnicode.HideSelection = False
        Me.rtbUnicode.Location = New System.Drawing.Point(336, 0)
        Me.rtbUnicode.Name = "rtbUnicode"
        Me.rtbUnicode.ScrollBars = System.Windows.Forms.RichTextBoxScrollBars.None
        Me.rtbUnicode.Size = New System.Drawing.Size(224, 264)
        Me.rtbUnicode.TabIndex = 11
        Me.rtbUnicode.Text = ""
        Me.rtbUnicode.WordWrap = False
        '
        'pnlHex
        '
        Me.pnlHex.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.pnlHex.Controls.Add(Me.rtbUnicode)
        Me.pnlHex.Controls.Add(Me.rtbHex)
        Me.pnlHex.Controls.Add(Me.HexScrollBar)
        Me.pnlHex.Location = New System.Drawing.Point(0, 56)
        Me.pnlHex.Name = "pnlHex"
        Me.pnlHex.Size = New System.Drawing.Size(584, 264)
        Me.pnlHex.TabIndex = 12
        '
        'HexScrollBar
        '
        Me.HexScrollBar.Location = New System.Drawing.Point(560, 0)
        Me.HexScrollBar.Name = "HexScrollBar"
        Me.HexScrollBar.Size = New System.Drawing.Size(16, 264)
        Me.HexScrollBar.TabIndex = 12
        '
        'lblTmp
        '
        Me.lblTmp.Location = New System.Drawing.Point(288, 32)
        Me.lblTmp.Name = "lblTmp"
        Me.lblTmp.Size = New System.Drawing.Size(100, 16)
        Me.lblTmp.TabIndex = 13
        '
        'frmHexEditor
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(576, 344)
        Me.Controls.Add(Me.lblTmp)
        Me.Controls.Add(Me.pnlHex)
        Me.Controls.Add(Me.butGotoOffset)
        Me.Controls.Add(Me.lblOffsetInMap)
        Me.Controls.Add(Me.lblOffsetInMeta)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.butSaveHexChanges)
        Me.Controls.Add(Me.stbStatus)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmHexEditor"
        Me.Text = "Hex Editor"
        Me.pnlHex.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents stbStatus As System.Windows.Forms.StatusBar
    Friend WithEvents butSaveHexChanges As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents lblOffsetInMeta As System.Windows.Forms.Label
    Friend WithEvents lblOffsetInMap As System.Windows.Forms.Label
    Friend WithEvents butGotoOffset As System.Windows.Forms.Button
    Friend WithEvents rtbUnicode As System.Windows.Forms.RichTextBox
    Friend WithEvents pnlHex As System.Windows.Forms.Panel
    Friend WithEvents rtbHex As System.Windows.Forms.RichTextBox
    Friend WithEvents HexScrollBar As System.Windows.Forms.VScrollBar
    Friend WithEvents lblTmp As System.Windows.Forms.Label

End Class
