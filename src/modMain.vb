Module modMain
    Public MainSc As frmMain
    Public MapSc As frmMap
    Public TagsSc As frmTags
    Public DependencySc As frmDependency
    Public RawDataSc As frmRawData
    Public HexEditSc As frmHexEditor
    Public TagEditSc As frmTagEditor
    Public HexUtilitiesSc As frmHexUtilities
    Public BlankSpaceInjectSc As frmBlankSpaceInject
    Public ApplyPPFSc As frmApplyPPF
    Public MakePPFSc As frmMakePPF

    Public Sub Main()
        LoadForms()
        Application.Run(MainSc)
    End Sub

    ''' <summary>
    ''' Creates every window once and makes each an MDI child of the main window, so closing one
    ''' only hides it and the menu brings the same instance back.
    ''' </summary>
    Public Sub LoadForms()
        MainSc = New frmMain
        MapSc = New frmMap
        TagsSc = New frmTags
        DependencySc = New frmDependency
        RawDataSc = New frmRawData
        HexEditSc = New frmHexEditor
        TagEditSc = New frmTagEditor
        HexUtilitiesSc = New frmHexUtilities
        BlankSpaceInjectSc = New frmBlankSpaceInject
        ApplyPPFSc = New frmApplyPPF
        MakePPFSc = New frmMakePPF
        For Each child As Form In New Form() {MapSc, TagsSc, DependencySc, RawDataSc, HexEditSc, TagEditSc, HexUtilitiesSc, BlankSpaceInjectSc, ApplyPPFSc, MakePPFSc}
            child.MdiParent = MainSc
        Next
        ' Map Tools and Tags open side by side at the top left.
        MapSc.StartPosition = FormStartPosition.Manual
        MapSc.Location = New Point(0, 0)
        TagsSc.StartPosition = FormStartPosition.Manual
        TagsSc.Location = New Point(MapSc.Width, 0)
        MapSc.butClose.Hide()
        MapSc.Show()
        TagsSc.Show()
    End Sub
End Module

