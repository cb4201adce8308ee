' A single hex text box is rewritten in place by each button. Buttons reverse byte order, switch
' between hex and decimal, and add or subtract modMain.MainSc.t3hMagic. The two reflexive buttons
' chain byte reversal with that magic arithmetic and the meta_offset box, in opposite orders, so
' each one undoes the other's steps. Every magic-based action first checks t3hMagic and shows "No
' map loaded" instead of computing.
Partial Public Class frmHexUtilities

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    Private Sub butSwapEndian_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butSwapEndian.Click
        Dim swapcode, ind As Integer
        Dim swapendian_temp As String
        Dim elements As String = txtHex.Text
        ' An odd length gets a trailing "0" so whole byte pairs can be read. The loop then takes
        ' two-character pairs from the right end, so "A1B2C3" becomes "C3B2A1" and "ABC" becomes
        ' "ABC0" and then "C0AB". Empty input leaves swapendian_temp unset, which clears the box.
        If Len(elements) Mod 2 <> 0 Then elements = elements & "0"
        If Len(elements) >= 2 Then
            ind = Len(elements)
            While ind >= 1
                swapcode = swapcode + 2
                swapendian_temp = swapendian_temp + elements.Substring(Len(elements) - swapcode, 2)
                ind -= 2
            End While
        End If
        txtHex.Text = swapendian_temp
    End Sub



    Private Sub butHexDec_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butHexDec.Click
        Dim readAsHex As Boolean = False
        ' The direction is picked only from the trimmed text length, not from the button caption.
        ' Up to 8 characters is read as hex, so "FF" gives 255. Nine or more characters is treated
        ' as decimal and converted to hex.
        If Len(txtHex.Text.Trim(" "c)) < 9 Then readAsHex = True
        If readAsHex = True Then
            txtHex.Text = Val("&H" & txtHex.Text)
            butHexDec.Text = "Hex"
        Else
            txtHex.Text = Hex(txtHex.Text)
            butHexDec.Text = "Dec"
        End If
    End Sub

    Private Sub butAddMagic_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butAddMagic.Click
        ' When t3hMagic equals Nothing, this counts as no map loaded and the text is left
        ' unchanged.
        If modMain.MainSc.t3hMagic = Nothing Then
            MsgBox("No map loaded", MsgBoxStyle.Information, "Hex Utilities")
        Else
            txtHex.Text = Hex(Val("&H" & txtHex.Text) + modMain.MainSc.t3hMagic)
        End If
    End Sub

    Private Sub butSubtractMagic_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butSubtractMagic.Click
        If modMain.MainSc.t3hMagic = Nothing Then
            MsgBox("No map loaded", MsgBoxStyle.Information, "Hex Utilities")
        Else
            txtHex.Text = Hex(Val("&H" & txtHex.Text) - modMain.MainSc.t3hMagic)
        End If
    End Sub

    Private Sub butClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butClose.Click
        Me.Close()
    End Sub

    Private Sub butClear_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butClear.Click
        txtHex.Text = ""
    End Sub

    Private Sub minusreflexive_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles minusreflexive.Click
        Dim swapcode, ind As Integer
        Dim swapendian_temp As String
        Dim elements As String = txtHex.Text
        If Len(elements) Mod 2 <> 0 Then elements = elements & "0"
        If Len(elements) >= 2 Then
            ind = Len(elements)
            While ind >= 1
                swapcode = swapcode + 2
                swapendian_temp = swapendian_temp + elements.Substring(Len(elements) - swapcode, 2)
                ind -= 2
            End While
        End If
        txtHex.Text = swapendian_temp

        ' The byte-reversed value is used from here on. The magic and the meta offset are then
        ' subtracted from it.
        If modMain.MainSc.t3hMagic = Nothing Then
            MsgBox("No map loaded", MsgBoxStyle.Information, "Hex Utilities")
        Else
            txtHex.Text = Hex(Val("&H" & txtHex.Text) - modMain.MainSc.t3hMagic - Val("&H" & meta_offset.Text))
        End If
    End Sub

    Private Sub makereflexive_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles makereflexive.Click
        Dim swapcode, ind As Integer
        Dim swapendian_temp As String
        If modMain.MainSc.t3hMagic = Nothing Then
            MsgBox("No map loaded", MsgBoxStyle.Information, "Hex Utilities")
        Else
            ' This is the reverse of minusreflexive. The meta offset, the input and the magic are
            ' summed first, and only then are the bytes reversed.
            txtHex.Text = Hex(Val("&H" & meta_offset.Text) + Val("&H" & txtHex.Text) + modMain.MainSc.t3hMagic)
            Dim elements As String = txtHex.Text
            ' Padding goes at the front here, unlike the other swaps, so the numeric value is
            ' kept. For example, "1234567" becomes "01234567" and then "67452301".
            If Len(elements) Mod 2 <> 0 Then elements = "0" & elements
            If Len(elements) >= 2 Then
                ind = Len(elements)
                While ind >= 1
                    swapcode = swapcode + 2
                    swapendian_temp = swapendian_temp + elements.Substring(Len(elements) - swapcode, 2)
                    ind -= 2
                End While
            End If
            txtHex.Text = swapendian_temp
        End If
    End Sub

    Private Sub frmHexUtilities_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

    End Sub

    Private Sub frmHexUtilities_Closed(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Closed

    End Sub

    Private Sub frmHexUtilities_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        ' The CancelEventArgs is passed on before the form hides.
        modMain.MainSc.CloseingMDIForms(e)
        Me.Hide()
    End Sub
End Class
