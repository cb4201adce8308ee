' Passes the typed offset to MainSc.GotoOffset, tagged "Offset" or "Byte" by the checked radio
' button.
Option Strict On
Imports System.Windows.Forms

Public Class frmHexGotoOffset

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    Private Sub butGo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butGo.Click
        If radOffset.Checked = True Then
            MainSc.GotoOffset("Offset", txtOffset.Text)
        End If
        If radBytes.Checked = True Then
            MainSc.GotoOffset("Byte", txtOffset.Text)
        End If
        ' Closes whether or not either radio button is checked.
        Me.Close()
    End Sub
End Class
