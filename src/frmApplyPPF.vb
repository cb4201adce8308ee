Partial Public Class frmApplyPPF

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    Private Sub frmApplyPPF_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing

        modMain.MainSc.CloseingMDIForms(e)
        'this causes the form to just hide from view
        Me.Hide()
        'set each text box on the form
        txtOriginalMap.Text = ""
        txtPPFPatch.Text = ""
        lblPatchVersion.Text = ""
        lblPatchDescription.Text = ""

    End Sub

    Private Sub butApplyPatch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butApplyPatch.Click

        'this calls the Subroutine ApplyPPF which applies a patch to a single map

        'Verify that properties have been set


        If txtOriginalMap.Text = "" Or txtPPFPatch.Text = "" Then
            MsgBox("You must fill all the fields before making a patch", MsgBoxStyle.Information, "Apply PPF Patch")
            Exit Sub
        End If

        'patch the map

        modMain.MainSc.ApplyPPF()



    End Sub

    Private Sub butPPFPatch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butPPFPatch.Click

        'this sub opens the PPF patch file and checks which version it is

        ofdOpen.Title = "Select the patch to make"
        ' The dialog is shared with the map picker, so clear the last chosen file.
        ofdOpen.FileName = ""
        ofdOpen.Filter = "PPF Patch (*.ppf)|*.ppf"
        Dim brdPatch As IO.BinaryReader
        Dim fstPatch As IO.FileStream
        Dim ByteOk As String
        Dim PPFVer As String
        ' Cancelling keeps the previous patch path and labels as they were.
        If ofdOpen.ShowDialog = DialogResult.Cancel Then Exit Sub
        txtPPFPatch.Text = ofdOpen.FileName
        'open the specified file
        fstPatch = New IO.FileStream(txtPPFPatch.Text, IO.FileMode.Open)
        brdPatch = New IO.BinaryReader(fstPatch)
        ' The first four bytes must spell PPF1, PPF2 or PPF3; a file shorter than the 56 bytes
        ' read here throws.
        ByteOk = Chr(brdPatch.ReadByte) + CStr(Chr(brdPatch.ReadByte)) + CStr(Chr(brdPatch.ReadByte)) + CStr(Chr(brdPatch.ReadByte))
        If ByteOk = "PPF1" Then
            PPFVer = "PPF v1"
        ElseIf ByteOk = "PPF2" Then
            PPFVer = "PPF v2"
        ElseIf ByteOk = "PPF3" Then
            PPFVer = "PPF v3"
        End If
        ' An unknown header leaves PPFVer as Nothing, so the version label shows blank.
        lblPatchVersion.Text = PPFVer 'set cersion in form
        ' Skip two bytes so the description read starts at byte 6.
        brdPatch.ReadChars(2)  'bypass version parts in ppf code
        ' The description is a fixed 50-character field, so any padding stays in the label.
        lblPatchDescription.Text = New String(brdPatch.ReadChars(50)) 'read in patch description
        brdPatch.Close()
        brdPatch = Nothing

    End Sub

    Private Sub butOriginalMap_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butOriginalMap.Click

        'set dialog box properties
        ofdOpen.Title = "Select the Halo map to patch"
        ofdOpen.FileName = ""
        ofdOpen.Filter = "Halo Map File (*.map)|*.map"
        If ofdOpen.ShowDialog = DialogResult.Cancel Then Exit Sub
        txtOriginalMap.Text = ofdOpen.FileName

    End Sub

End Class
