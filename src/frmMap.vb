' A form whose buttons each forward straight to a method on MainSc; the form holds no map state of
' its own. Radio buttons that pick the search mode resize the search box: narrower and indented
' for the two hex-based modes, wider for the string modes. Closing the form passes the close event
' to MainSc, clears the matching Windows menu check and hides the form.
#Region " Imports "
Imports System.ComponentModel
#End Region


Public Class frmMap
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

#End Region

    Private Sub butOpen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butOpen.Click
        MainSc.OpenMap()
    End Sub

    Private Sub butBatchExtract_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butBatchExtract.Click
        MainSc.StartBatchExtract()
    End Sub

    Private Sub butClose_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butClose.Click
        MainSc.CloseMap()
    End Sub

    Private Sub butFixEncryption_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butFixEncryption.Click
        ' The flag is set before the call, so it is already True while FixT3hStupidSig runs.
        MainSc.ClickSigFix = True
        MainSc.FixT3hStupidSig()
    End Sub

    Private Sub butRebuild_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butRebuild.Click
        MsgBox("This is not complete yet, it will be in a future release")
    End Sub

    Private Sub butSearch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butSearch.Click
        MainSc.FindTag()
    End Sub


    Private Sub butApplyPPF_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butApplyPPF.Click
        MainSc.LoadPPFPatcher()
    End Sub

    Private Sub butMakePPF_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butMakePPF.Click
        MainSc.LoadPPFMaker()
    End Sub

    Private Sub butDecompress_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butDecompress.Click
        MainSc.Decompress()
    End Sub

    Private Sub butCompress_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butCompress.Click
        MainSc.Compress()
    End Sub

    ''' <summary>
    ''' These four handlers run on both checking and unchecking, and none reads the Checked state,
    ''' so each one simply applies its layout.
    ''' </summary>
    Private Sub radFilePath_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles radFilePath.CheckedChanged
        ResizeSearchString()
    End Sub

    Private Sub radMetaIdent_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles radMetaIdent.CheckedChanged
        ResizeSearchHex()
    End Sub

    Private Sub radTagClass_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles radTagClass.CheckedChanged
        ResizeSearchString()
    End Sub

    Private Sub radMetaOffset_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles radMetaOffset.CheckedChanged
        ResizeSearchHex()
    End Sub

    Public Function ResizeSearchHex()

        ' With 224 wide at x 24 the right edge lands at 248, the same edge as the string layout (8
        ' + 240), so only the left side moves by 16 pixels.
        Me.txtTagSearch.Size = New Size(224, Me.txtTagSearch.Height)
        Me.txtTagSearch.Location = New Point(24, Me.txtTagSearch.Location.Y)

    End Function

    Public Function ResizeSearchString()

        ' Only width and X change; height and Y are kept from the current box.
        Me.txtTagSearch.Size = New Size(240, Me.txtTagSearch.Height)
        Me.txtTagSearch.Location = New Point(8, Me.txtTagSearch.Location.Y)


    End Function

    Private Sub frmMap_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        ' The CancelEventArgs is handed on, so MainSc's shared MDI closing logic gets this close
        ' event's arguments.
        MainSc.CloseingMDIForms(e)
        MainSc.mnuWindowsMapTools.Checked = False
        Me.Hide()
    End Sub

End Class
