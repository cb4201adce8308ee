' Inserts a run of zero bytes into a chosen binary file at a hex offset, then shifts the offsets
' stored in the file's companion ".xml" so they still point at the same data. The select button
' fills the path box, and the inject button checks the three text boxes, rewrites the binary, then
' rewrites the XML. Both edits use the same start offset and byte count.
Imports System.IO

Public Class frmBlankSpaceInject
    Private Sub butInjectSpace_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles butInjectSpace.Click
        If txtMetaPath.Text = "" Then
            MsgBox("You must select a meta file to insert blank space to", MsgBoxStyle.Information, "Insert Blank Space in Meta")
            Exit Sub
        End If
        If txtStartOffset.Text = "" Then
            MsgBox("You must enter a starting offset", MsgBoxStyle.Information, "Insert Blank Space in Meta")
            Exit Sub
        End If
        If txtNumOfBytes.Text = "" Then
            MsgBox("You must enter an amout of bytes to inject", MsgBoxStyle.Information, "Insert Blank Space in Meta")
            Exit Sub
        End If
        ' The companion XML is checked before the binary is touched, so a missing one stops the
        ' run with neither file changed.
        If File.Exists(txtMetaPath.Text & ".xml") = False Then
            MsgBox("Cannot find the dependency file", MsgBoxStyle.Information, "Insert Blank Space in Meta")
            Exit Sub
        End If

        ' The start offset is read as hex, so "1A" gives 26, while the byte count is read as
        ' decimal.
        Dim intStart As Integer = CInt("&H" & txtStartOffset.Text)
        Dim intNumBytes As Integer = CInt(Val(txtNumOfBytes.Text))
        Dim fsData As New FileStream(txtMetaPath.Text, FileMode.Open)
        Dim br As New BinaryReader(fsData)
        Dim bw As New BinaryWriter(fsData)
        ' The upper bound is length minus start minus one, which sizes the buffer to the bytes
        ' from the start offset to the end: a 100-byte file with start 26 gives 74 bytes.
        Dim Buffer(CInt(br.BaseStream.Length - intStart - 1)) As Byte
        br.BaseStream.Position = intStart
        Buffer = br.ReadBytes(Buffer.Length)
        ' Rewinding lets the zeros land where the tail began, and writing the saved tail after
        ' them grows the file: 4 bytes at 26 put zeros at 26 to 29 and the tail at 30 to 103.
        br.BaseStream.Position = intStart
        For i As Integer = 1 To intNumBytes
            bw.Write(Convert.ToByte(0))
        Next
        bw.Write(Buffer)
        fsData.Close()
        fsData = Nothing
        br.Close()
        br = Nothing
        bw.Close()
        bw = Nothing


        Dim intOldValue As Integer
        Dim intNewValue As Integer
        Dim xDoc As New Xml.XmlDocument

        xDoc.Load(txtMetaPath.Text & ".xml")
        For Each xNode As Xml.XmlNode In xDoc.SelectNodes("/Data/*")
            Select Case xNode.Name
                Case "Reflexive"
                    intOldValue = CInt(MainSc.HexToDec(xNode.ChildNodes.Item(0).InnerText))
                    intNewValue = CInt(MainSc.HexToDec(xNode.ChildNodes.Item(1).InnerText))
                    ' Only offsets at or past the start move: with start 0x1A and 4 bytes, 0x20
                    ' becomes 0x24 while 0x10 stays.
                    If intOldValue >= Val("&H" & txtStartOffset.Text) Then
                        intOldValue = intOldValue + intNumBytes
                    End If
                    If intNewValue >= Val("&H" & txtStartOffset.Text) Then
                        intNewValue = intNewValue + intNumBytes
                    End If
                    ' Values are written back as "0x" plus the uppercase hex from Hex.
                    xNode.ChildNodes.Item(0).InnerText = "0x" & Hex(intOldValue)
                    xNode.ChildNodes.Item(1).InnerText = "0x" & Hex(intNewValue)
                Case "Dependency", "LoneID"
                    intOldValue = CInt(MainSc.HexToDec(xNode.ChildNodes.Item(0).InnerText))
                    If intOldValue >= Val("&H" & txtStartOffset.Text) Then
                        intOldValue = intOldValue + intNumBytes
                    End If
                    xNode.ChildNodes.Item(0).InnerText = "0x" & Hex(intOldValue)
            End Select
        Next
        xDoc.Save(txtMetaPath.Text & ".xml")
        xDoc = Nothing

        MsgBox("Done inserting blank space into meta", MsgBoxStyle.Information, "Insert Blank Space in Meta")

    End Sub

    Private Sub butSelectMeta_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles butSelectMeta.Click
        ofdOpen.Title = "Inject Blank Space in Meta"
        ofdOpen.Filter = "Binary Metadata|*.meta|All Files|*.*"
        ofdOpen.FileName = "*.meta"
        If ofdOpen.ShowDialog() = DialogResult.Cancel Then Exit Sub
        txtMetaPath.Text = ofdOpen.FileName

    End Sub

    Private Sub frmBlankSpaceInject_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        ' The closing event's cancel arguments are passed to MainSc.CloseingMDIForms before the
        ' form hides.
        MainSc.CloseingMDIForms(e)
        Me.Hide()
    End Sub
End Class
