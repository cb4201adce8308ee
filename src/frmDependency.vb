' Form for choosing between dependencies, lone IDs and reflexives, with the real work done by
' MainSc. Each radio choice disables the MainSc buttons and the MapSc fix-encryption and rebuild
' buttons, and shows a reading status while MainSc.PopulateDependencyList runs. It then restores
' both, records the choice in MainSc.DependType and shows or hides the swap and goto controls.
' Clicks on list entries, the swap button and the goto button are passed to MainSc.
Partial Public Class frmDependency
    Inherits System.Windows.Forms.Form

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

    Private Sub radDependencies_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles radDependencies.Click
        DependLoneClick()
        ' DependType 1 stands for the dependencies view; it is set after the list has been
        ' populated.
        MainSc.DependType = 1
    End Sub

    Private Sub radLoneIDs_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles radLoneIDs.Click
        DependLoneClick()
        ' DependType 2 stands for the lone IDs view.
        MainSc.DependType = 2
    End Sub

    ''' <summary>
    ''' Shared by the dependency and lone ID handlers, and shows again the swap controls that the
    ''' reflexives view hides.
    ''' </summary>
    Public Function DependLoneClick()
        MainSc.DisableButtons()
        MapSc.butFixEncryption.Enabled = False
        MapSc.butRebuild.Enabled = False
        MainSc.stbStatus.Text = "Status: Reading Dependencies"
        MainSc.PopulateDependencyList()
        MainSc.stbStatus.Text = "Status:"
        MainSc.EnableButtons()
        MapSc.butFixEncryption.Enabled = True
        MapSc.butRebuild.Enabled = True

        lblTagClass.Show()
        cmbSwapTagClass.Show()
        lblDependencyLoneID.Show()
        cmbSwapDependency.Show()
        butGotoTag.Visible = True
    End Function

    Private Sub radReflexives_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles radReflexives.Click
        MainSc.DisableButtons()
        MapSc.butFixEncryption.Enabled = False
        MapSc.butRebuild.Enabled = False
        MainSc.stbStatus.Text = "Status: Reading Dependencies"
        MainSc.PopulateDependencyList()
        MainSc.stbStatus.Text = "Status:"
        MainSc.EnableButtons()
        MapSc.butFixEncryption.Enabled = True
        MapSc.butRebuild.Enabled = True

        ' Reflexives offer no tag class or dependency swap, so those controls and the goto button
        ' are hidden and DependType becomes 3.
        lblTagClass.Hide()
        cmbSwapTagClass.Hide()
        lblDependencyLoneID.Hide()
        cmbSwapDependency.Hide()
        butGotoTag.Visible = False
        MainSc.DependType = 3
    End Sub

    Private Sub cmbSwapTagClass_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbSwapTagClass.Click
        MainSc.clickedDepend = False
    End Sub

    Private Sub lstDependancyInfo_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles lstDependancyInfo.Click
        ' Swap and goto are enabled once a list entry has been clicked.
        butSwapDependency.Enabled = True
        butGotoTag.Enabled = True
        MainSc.DependencyClick()
    End Sub

    Private Sub cmbSwapTagClass_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbSwapTagClass.SelectedIndexChanged
        MainSc.SwapTagClassClicked()
    End Sub

    Private Sub butSwapDependency_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles butSwapDependency.Click
        MainSc.SaveDependencyChanges()
    End Sub

    Private Sub butGotoTag_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles butGotoTag.Click
        MainSc.GotoTag()
    End Sub

    Private Sub frmDependency_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        ' The cancel arguments are handed to MainSc, then the Windows menu check is cleared and
        ' the form hidden.
        MainSc.CloseingMDIForms(e)
        MainSc.mnuWindowsDependency.Checked = False
        Me.Hide()
    End Sub

End Class
