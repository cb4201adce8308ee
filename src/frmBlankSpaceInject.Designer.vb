<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmBlankSpaceInject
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
    Friend WithEvents butSelectMeta As System.Windows.Forms.Button
    Friend WithEvents txtMetaPath As System.Windows.Forms.TextBox
    Friend WithEvents butInjectSpace As System.Windows.Forms.Button
    Friend WithEvents txtStartOffset As System.Windows.Forms.TextBox
    Friend WithEvents lblStartOffset As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txtNumOfBytes As System.Windows.Forms.TextBox
    Friend WithEvents ofdOpen As System.Windows.Forms.OpenFileDialog
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmBlankSpaceInject))
        Me.butSelectMeta = New System.Windows.Forms.Button
        Me.txtMetaPath = New System.Windows.Forms.TextBox
        Me.butInjectSpace = New System.Windows.Forms.Button
        Me.txtStartOffset = New System.Windows.Forms.TextBox
        Me.lblStartOffset = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.txtNumOfBytes = New System.Windows.Forms.TextBox
        Me.ofdOpen = New System.Windows.Forms.OpenFileDialog
        Me.SuspendLayout()
        '
        'butSelectMeta
        '
        Me.butSelectMeta.Location = New System.Drawing.Point(8, 8)
        Me.butSelectMeta.Name = "butSelectMeta"
        Me.butSelectMeta.TabIndex = 0
        Me.butSelectMeta.Text = "Select Meta"
        '
        'txtMetaPath
        '
        Me.txtMetaPath.Location = New System.Drawing.Point(96, 8)
        Me.txtMetaPath.Name = "txtMetaPath"
        Me.txtMetaPath.Size = New System.Drawing.Size(296, 20)
        Me.txtMetaPath.TabIndex = 1
        Me.txtMetaPath.Text = ""
        '
        'butInjectSpace
        '
        Me.butInjectSpace.Location = New System.Drawing.Point(312, 88)
        Me.butInjectSpace.Name = "butInjectSpace"
        Me.butInjectSpace.Size = New System.Drawing.Size(80, 23)
        Me.butInjectSpace.TabIndex = 2
        Me.butInjectSpace.Text = "Insert Space"
        '
        'txtStartOffset
        '
        Me.txtStartOffset.Location = New System.Drawing.Point(72, 48)
        Me.txtStartOffset.Name = "txtStartOffset"
        Me.txtStartOffset.Size = New System.Drawing.Size(75, 20)
        Me.txtStartOffset.TabIndex = 3
        Me.txtStartOffset.Text = ""
        '
        'lblStartOffset
        '
        Me.lblStartOffset.Location = New System.Drawing.Point(8, 56)
        Me.lblStartOffset.Name = "lblStartOffset"
        Me.lblStartOffset.Size = New System.Drawing.Size(64, 16)
        Me.lblStartOffset.TabIndex = 4
        Me.lblStartOffset.Text = "Start Offset:"
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(184, 56)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(136, 16)
        Me.Label1.TabIndex = 5
        Me.Label1.Text = "Number of Bytes to Insert:"
        '
        'txtNumOfBytes
        '
        Me.txtNumOfBytes.Location = New System.Drawing.Point(312, 48)
        Me.txtNumOfBytes.Name = "txtNumOfBytes"
        Me.txtNumOfBytes.Size = New System.Drawing.Size(75, 20)
        Me.txtNumOfBytes.TabIndex = 6
        Me.txtNumOfBytes.Text = ""
        '
        'frmBlankSpaceInject
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(402, 122)
        Me.Controls.Add(Me.txtNumOfBytes)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.lblStartOffset)
        Me.Controls.Add(Me.txtStartOffset)
        Me.Controls.Add(Me.butInjectSpace)
        Me.Controls.Add(Me.txtMetaPath)
        Me.Controls.Add(Me.butSelectMeta)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmBlankSpaceInject"
        Me.Text = "Insert Blank Space in Meta"
        Me.ResumeLayout(False)

    End Sub

End Class
