''' <summary>
''' Shows the fields of the selected tag through its XML plugin; MainSc fills pnlTagEditor.
''' </summary>
Public Class frmTagEditor

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

    Private Sub frmTagEditor_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        MainSc.CloseingMDIForms(e)
        MainSc.mnuWindowsTagEditor.Checked = False
        Me.Hide()
    End Sub

End Class
