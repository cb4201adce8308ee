<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmTagEditor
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
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmTagEditor))
        Me.lblNoPlugin = New System.Windows.Forms.Label
        Me.lblCurrentTag = New System.Windows.Forms.Label
        Me.pnlTagEditor = New System.Windows.Forms.Panel
        Me.SuspendLayout()
        '
        'lblNoPlugin
        '
        Me.lblNoPlugin.Location = New System.Drawing.Point(0, 0)
        Me.lblNoPlugin.Name = "lblNoPlugin"
        Me.lblNoPlugin.Size = New System.Drawing.Size(224, 16)
        Me.lblNoPlugin.TabIndex = 0
        Me.lblNoPlugin.Text = "There is no plugin availabe for this tag"
        '
        'lblCurrentTag
        '
        Me.lblCurrentTag.Location = New System.Drawing.Point(0, 16)
        Me.lblCurrentTag.Name = "lblCurrentTag"
        Me.lblCurrentTag.Size = New System.Drawing.Size(224, 16)
        Me.lblCurrentTag.TabIndex = 1
        '
        'pnlTagEditor
        '
        Me.pnlTagEditor.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnlTagEditor.AutoScroll = True
        Me.pnlTagEditor.Location = New System.Drawing.Point(0, 32)
        Me.pnlTagEditor.Name = "pnlTagEditor"
        Me.pnlTagEditor.Size = New System.Drawing.Size(224, 0)
        Me.pnlTagEditor.TabIndex = 2
        '
        'frmTagEditor
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(224, 32)
        Me.Controls.Add(Me.pnlTagEditor)
        Me.Controls.Add(Me.lblCurrentTag)
        Me.Controls.Add(Me.lblNoPlugin)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmTagEditor"
        Me.Text = "Tag Editor"
        Me.ResumeLayout(False)

    End Sub

#End Region

    Friend WithEvents lblNoPlugin As System.Windows.Forms.Label
    Friend WithEvents lblCurrentTag As System.Windows.Forms.Label
    Friend WithEvents pnlTagEditor As System.Windows.Forms.Panel

End Class
