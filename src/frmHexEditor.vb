' Presents a hex view and a text view in two rich text boxes and forwards selection changes in
' either one to MainSc. Starting a selection in one box clears the other's, and focus tints the
' active box. One scrollbar moves both boxes together, and closing notifies MainSc, unticks its
' menu item and hides the form.
Option Strict On
Public Class frmHexEditor

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    Private Sub butSaveHexChanges_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butSaveHexChanges.Click
        MsgBox("The hex cannot be saved yet, I'm still working on the h4xyn3ss")
    End Sub

    Private Sub butGotoOffset_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butGotoOffset.Click
        Dim frm As New frmHexGotoOffset
        frm.Show()
    End Sub
    ''' <summary>
    ''' Resets the text view's caret and selection to zero so only the box being clicked keeps a
    ''' highlighted range; rtbUnicode_MouseDown does the reverse.
    ''' </summary>
    Private Sub rtbHex_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles rtbHex.MouseDown
        Me.rtbUnicode.SelectionStart = 0
        Me.rtbUnicode.SelectionLength = 0
    End Sub
    Private Sub rtbHex_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles rtbHex.MouseUp
        MainSc.HexMouseUp()
    End Sub
    ''' <summary>
    ''' Keyboard moves go through the same MainSc call as mouse releases, so selections made with
    ''' arrow keys are handled alike.
    ''' </summary>
    Private Sub rtbHex_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles rtbHex.KeyUp
        MainSc.HexMouseUp()
    End Sub
    Private Sub rtbHex_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles rtbHex.GotFocus
        Me.rtbHex.BackColor = Color.LavenderBlush
        Me.rtbUnicode.BackColor = Color.White
    End Sub
    Private Sub rtbUnicode_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles rtbUnicode.MouseDown
        Me.rtbHex.SelectionStart = 0
        Me.rtbHex.SelectionLength = 0
    End Sub
    Private Sub rtbUnicode_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles rtbUnicode.MouseUp
        MainSc.UnicodeMouseUp()
    End Sub
    Private Sub rtbUnicode_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles rtbUnicode.KeyUp
        MainSc.UnicodeMouseUp()
    End Sub
    Private Sub rtbUnicode_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles rtbUnicode.GotFocus
        Me.rtbUnicode.BackColor = Color.LavenderBlush
        Me.rtbHex.BackColor = Color.White
    End Sub
    ''' <summary>
    ''' Both boxes move up by the scroll value, e.g. a value of 120 sets their Y to -120, which
    ''' keeps the two views aligned; lblTmp shows the raw value.
    ''' </summary>
    Private Sub HexScrollBar_Scroll(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ScrollEventArgs) Handles HexScrollBar.Scroll
        Me.lblTmp.Text = CStr(HexScrollBar.Value)
        Me.rtbHex.Location = New System.Drawing.Point(Me.rtbHex.Location.X, HexScrollBar.Value * -1)
        Me.rtbUnicode.Location = New System.Drawing.Point(Me.rtbUnicode.Location.X, HexScrollBar.Value * -1)
    End Sub

    Private Sub frmHexEditor_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        MainSc.CloseingMDIForms(e)
        MainSc.mnuWindowsHexEdit.Checked = False
        Me.Hide()
    End Sub

End Class
