''' <summary>
''' The tag tree and the selected tag's details. Selections and the back/forward labels are handed
''' on to MainSc.
''' </summary>
Public Class frmTags

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

    Private Sub treTagInfo_AfterSelect(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles treTagInfo.AfterSelect
        ' Class nodes carry no Tag; only a tag node selects a tag.
        If e.Node.Tag Is Nothing Then Exit Sub
        MainSc.curPosition = e.Node.Tag
        MainSc.DisplayTagInfo()
    End Sub

    ''' <summary>
    ''' Back and Next move through the history without recording the step, so pointersClick is
    ''' set before the tag is selected again.
    ''' </summary>
    Private Sub lblPrevTag_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblPrevTag.Click
        MainSc.pointersClick = True
        MainSc.allTagsSelectedPOS -= 1
        MainSc.FindNodes(MainSc.allTagsSelected(MainSc.allTagsSelectedPOS))
    End Sub

    Private Sub lblNextTag_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblNextTag.Click
        MainSc.pointersClick = True
        MainSc.allTagsSelectedPOS += 1
        MainSc.FindNodes(MainSc.allTagsSelected(MainSc.allTagsSelectedPOS))
    End Sub

    Private Sub butExtractMeta_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butExtractMeta.Click
        MainSc.StartExtractMeta()
    End Sub

    Private Sub butInjectMeta_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butInjectMeta.Click
        MainSc.StartInjectMeta()
    End Sub

    Private Sub frmTags_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        MainSc.CloseingMDIForms(e)
        MainSc.mnuWindowsTags.Checked = False
        Me.Hide()
    End Sub

End Class
