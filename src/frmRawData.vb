' Forwards every user action in this window of three tree views and buttons to MainSc, keeping no
' state of its own. Selecting a node hands that node's Tag to MainSc, and the buttons call
' MainSc's save, extract and inject routines.
Imports System.ComponentModel
Public Class frmRawData

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

    Private Sub butExtractChunk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butExtractChunk.Click
        MainSc.SaveSoundChunk()
    End Sub

    Private Sub butSaveSound_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butSaveSound.Click
        MainSc.SaveSound()
    End Sub

    Private Sub treSoundChunks_AfterSelect(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles treSoundChunks.AfterSelect
        ' The node's Tag becomes the current sound chunk first, so the GUI update that follows
        ' works on the new selection.
        MainSc.SoundChunk = e.Node.Tag
        MainSc.UpdateSoundGUI(False)
    End Sub

    Private Sub treBitmaps_AfterSelect(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles treBitmaps.AfterSelect
        MainSc.bitmPosition = e.Node.Tag
        MainSc.DisplayBitm(e.Node.Tag)
    End Sub

    Private Sub butExtractBitmap_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butExtractBitmap.Click
        MainSc.ExtractBitm()
    End Sub

    Private Sub butBitmInject_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butBitmInject.Click
        MainSc.InjectBitm()
    End Sub

    Private Sub frmRawData_Closing(ByVal sender As System.Object, ByVal e As CancelEventArgs) Handles MyBase.Closing
        ' The event args go to CloseingMDIForms, which can therefore set Cancel; the menu item is
        ' then unchecked and the form hidden.
        MainSc.CloseingMDIForms(e)
        MainSc.mnuWindowsRawData.Checked = False
        Me.Hide()
    End Sub

    Private Sub treModels_AfterSelect(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles treModels.AfterSelect
        MainSc.DisplayModeInfo(e.Node.Tag)
    End Sub

End Class
