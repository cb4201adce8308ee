Option Strict On
Partial Class frmHexGotoOffset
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
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmHexGotoOffset))
        Me.txtOffset = New System.Windows.Forms.TextBox
        Me.radOffset = New System.Windows.Forms.RadioButton
        Me.radBytes = New System.Windows.Forms.RadioButton
        Me.butGo = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'txtOffset
        '
        Me.txtOffset.Location = New System.Drawing.Point(8, 32)
        Me.txtOffset.Name = "txtOffset"
        Me.txtOffset.Size = New System.Drawing.Size(112, 20)
        Me.txtOffset.TabIndex = 0
        Me.txtOffset.Text = ""
        '
        'radOffset
        '
        Me.radOffset.Checked = True
        Me.radOffset.Location = New System.Drawing.Point(8, 8)
        Me.radOffset.Name = "radOffset"
        Me.radOffset.Size = New System.Drawing.Size(56, 16)
        Me.radOffset.TabIndex = 1
        Me.radOffset.TabStop = True
        Me.radOffset.Text = "Offset"
        '
        'radBytes
        '
        Me.radBytes.Location = New System.Drawing.Point(64, 8)
        Me.radBytes.Name = "radBytes"
        Me.radBytes.Size = New System.Drawing.Size(56, 16)
        Me.radBytes.TabIndex = 2
        Me.radBytes.Text = "Bytes"
        '
        'butGo
        '
        Me.butGo.Location = New System.Drawing.Point(24, 56)
        Me.butGo.Name = "butGo"
        Me.butGo.Size = New System.Drawing.Size(80, 23)
        Me.butGo.TabIndex = 3
        Me.butGo.Text = "Go"
        '
        'frmHexGotoOffset
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(130, 82)
        Me.Controls.Add(Me.butGo)
        Me.Controls.Add(Me.radBytes)
        Me.Controls.Add(Me.radOffset)
        Me.Controls.Add(Me.txtOffset)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmHexGotoOffset"
        Me.Text = "Goto Offset"
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents txtOffset As System.Windows.Forms.TextBox
    Friend WithEvents radOffset As System.Windows.Forms.RadioButton
    Friend WithEvents radBytes As System.Windows.Forms.RadioButton
    Friend WithEvents butGo As System.Windows.Forms.Button

End Class
