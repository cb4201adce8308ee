' Shows the current tag's meta bytes (curBytes) as a hex dump and a matching character dump, 16
' bytes per line, and keeps the selections in the two rich text boxes aligned byte for byte. A
' mouse-up in either box first snaps the selection to whole byte cells, then maps it to the other
' box by byte index and shows that index as offsets within the meta and within the map. GotoOffset
' reaches the same path by setting a hex selection and calling HexMouseUp. StartExtractMeta picks
' a destination, opens the map file and hands the selected tag to ExtractMeta, singly or
' recursively into a folder.
Imports System.IO
Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

#Region "Halo2 Functions"
    ''' <summary>
    ''' Emptied to a single slot by the recursive branch of StartExtractMeta just before ExtractMeta
    ''' is called; nothing here reads it.
    ''' </summary>
    Public prevExtractedTag() As String
#End Region

#Region "Halo 2 Map Editor"
    ''' <summary>
    ''' Hex-box selection start and length as last set by UnicodeMouseUp.
    ''' </summary>
    Public prevHexPos As Integer
    Public prevHexPosLen As Integer
    ''' <summary>
    ''' Character-box selection start and length as last set by HexMouseUp.
    ''' </summary>
    Public prevUnicodePos As Integer
    Public prevUnicodePosLen As Integer

    ''' <summary>
    ''' Rebuilds both boxes from curBytes. Each byte takes three characters in the hex text (two
    ''' digits plus a space or line feed) and two in the character text (one character plus a
    ''' separator), and the last byte gets no separator. The mouse-up and adjust functions rely on
    ''' these widths.
    ''' </summary>
    Function DisplayHex()
        pbrStatus.Minimum = 0
        pbrStatus.Maximum = curBytes.Length - 1
        pbrStatus.Value = 0
        ' count starts at 1 and is reset to 0 and then incremented back to 1 after each line feed,
        ' so every 16th byte (x = 15, 31, ...) ends a line. lineCount starts at 1 and gains one
        ' per line feed.
        Dim count As Integer = 1
        Dim lineCount As Integer = 1
        Dim hexText As New Text.StringBuilder
        Dim unicodeText As New Text.StringBuilder
        Dim x As Integer
        For x = 0 To curBytes.Length - 1
            ' Yields to the message loop on every byte so the form repaints and the progress bar
            ' moves during long dumps.
            Application.DoEvents()
            If count = 16 Then 'display
                lineCount += 1
                count = 0
                hexText.Append(DisplayByte(curBytes(x)) & vbLf)
                unicodeText.Append(DisplayUnicode(curBytes(x)) & vbLf)
            Else
                If x <> curBytes.Length - 1 Then
                    hexText.Append(DisplayByte(curBytes(x)) & " ")
                    unicodeText.Append(DisplayUnicode(curBytes(x)) & " ")
                Else
                    hexText.Append(DisplayByte(curBytes(x)))
                    unicodeText.Append(DisplayUnicode(curBytes(x)))
                End If
            End If
            count += 1
            pbrStatus.Value = x
        Next x

        HexEditSc.rtbHex.MaxLength = (curBytes.Length - 1) * 3
        HexEditSc.rtbUnicode.MaxLength = (curBytes.Length - 1) * 2

        ' Both boxes are sized to their whole content at 15 pixels per line, and the scroll bar
        ' maximum below is taken from that height.
        HexEditSc.rtbHex.Height = lineCount * 15
        HexEditSc.rtbUnicode.Height = lineCount * 15

        HexEditSc.rtbHex.Text = hexText.ToString
        HexEditSc.rtbUnicode.Text = unicodeText.ToString

        HexEditSc.HexScrollBar.Maximum = HexEditSc.rtbHex.Height
        pbrStatus.Minimum = 0
        pbrStatus.Maximum = 100
        pbrStatus.Value = 0
    End Function

    Function HexMouseUp()
        AdjustHexSelection()

        Dim hexbytes As Integer
        ' A snapped hex selection of n bytes has length 3n - 1, so Int(len / 3) + 1 gives n:
        ' length 2 gives 1 byte, length 5 gives 2.
        hexbytes = Int(HexEditSc.rtbHex.SelectionLength / 3) + 1
        Dim unibytes As Integer

        ' The snapped start is a multiple of 3, so this division is exact and gives the byte
        ' index. In the character box that byte starts at twice the index, and n bytes span 2n - 1
        ' characters.
        unibytes = HexEditSc.rtbHex.SelectionStart / 3

        HexEditSc.rtbUnicode.SelectionStart = unibytes * 2
        HexEditSc.rtbUnicode.SelectionLength = (hexbytes * 2) - 1
        prevUnicodePos = HexEditSc.rtbUnicode.SelectionStart
        prevUnicodePosLen = HexEditSc.rtbUnicode.SelectionLength

        ' Both labels show the byte index in hex: added to the tag's metaOffset for the position
        ' in the map, and alone for the position within the meta.
        HexEditSc.lblOffsetInMap.Text = "0x" & Hex(Me.HaloMap.tag(curPosition).metaOffset + unibytes)
        HexEditSc.lblOffsetInMeta.Text = "0x" & Hex(unibytes)
    End Function

    Function UnicodeMouseUp()
        AdjustUnicodeSelection()

        Dim uniBytes As Integer

        ' A snapped character selection starts on an even position and has length 2n - 1. Start /
        ' 2 is therefore the byte index, and Int(len / 2) + 1 is n: length 3 gives 2 bytes. The
        ' hex selection then starts at index * 3 and spans 3n - 1 characters.
        uniBytes = HexEditSc.rtbUnicode.SelectionStart / 2
        Dim hexbytes As Integer
        hexbytes = Int(HexEditSc.rtbUnicode.SelectionLength / 2) + 1

        HexEditSc.rtbHex.SelectionStart = uniBytes * 3
        HexEditSc.rtbHex.SelectionLength = (hexbytes * 3) - 1
        prevHexPos = HexEditSc.rtbHex.SelectionStart
        prevHexPosLen = HexEditSc.rtbHex.SelectionLength

        HexEditSc.lblOffsetInMap.Text = "0x" & Hex(Me.HaloMap.tag(curPosition).metaOffset + uniBytes)
        HexEditSc.lblOffsetInMeta.Text = "0x" & Hex(uniBytes)
    End Function

    ''' <summary>
    ''' Snaps the hex selection to whole byte cells, where byte k has its digits at 3k and 3k+1 and
    ''' its separator at 3k+2. Assigning start / 3 to an Integer rounds, so comparing it with the
    ''' unrounded quotient tests for divisibility by 3.
    ''' </summary>
    Function AdjustHexSelection()
        Dim uniBytes As Integer
        uniBytes = HexEditSc.rtbHex.SelectionStart / 3
        ' Start is mid-cell. At 3k+2 (a separator), a short selection moves back to byte k's first
        ' digit, and a longer one moves forward to byte k+1 and shrinks by one. At 3k+1 (a second
        ' digit), start steps back one and length grows by one so the end stays put: start 4,
        ' length 1 becomes start 3, length 2.
        If uniBytes <> HexEditSc.rtbHex.SelectionStart / 3 Then
            uniBytes = (HexEditSc.rtbHex.SelectionStart - 2) / 3
            If uniBytes = (HexEditSc.rtbHex.SelectionStart - 2) / 3 Then
                If HexEditSc.rtbHex.SelectionLength < 3 Then
                    HexEditSc.rtbHex.SelectionStart = HexEditSc.rtbHex.SelectionStart - 2
                Else
                    HexEditSc.rtbHex.SelectionStart = HexEditSc.rtbHex.SelectionStart + 1
                    HexEditSc.rtbHex.SelectionLength = HexEditSc.rtbHex.SelectionLength - 1
                End If
            Else
                HexEditSc.rtbHex.SelectionStart = HexEditSc.rtbHex.SelectionStart - 1
                HexEditSc.rtbHex.SelectionLength = HexEditSc.rtbHex.SelectionLength + 1
            End If
        End If
        HexEditSc.rtbHex.SelectionLength = HexEditSc.rtbHex.SelectionLength
        ' Anything shorter than three characters becomes exactly one byte, its two digits.
        If HexEditSc.rtbHex.SelectionLength < 3 Then
            HexEditSc.rtbHex.SelectionLength = 2
        Else
            ' Otherwise the end index is corrected. An end at 3m (just past a separator) drops the
            ' separator, an end at 3m+1 (after a first digit) takes in the second digit, and an
            ' end at 3m+2 is already at a byte's end. Example: start 3, length 4 ends at 7 =
            ' 3*2+1, so length becomes 5, covering bytes 1 and 2.
            uniBytes = (HexEditSc.rtbHex.SelectionStart + HexEditSc.rtbHex.SelectionLength) / 3
            If uniBytes <> (HexEditSc.rtbHex.SelectionStart + HexEditSc.rtbHex.SelectionLength) / 3 Then
                uniBytes = (HexEditSc.rtbHex.SelectionStart + HexEditSc.rtbHex.SelectionLength - 2) / 3
                If uniBytes <> (HexEditSc.rtbHex.SelectionStart + HexEditSc.rtbHex.SelectionLength - 2) / 3 Then
                    HexEditSc.rtbHex.SelectionLength = HexEditSc.rtbHex.SelectionLength + 1
                End If
            Else
                HexEditSc.rtbHex.SelectionLength = HexEditSc.rtbHex.SelectionLength - 1
            End If
        End If
    End Function

    ''' <summary>
    ''' Snaps the character-box selection, where byte k's character sits at 2k and its separator at
    ''' 2k+1. An odd start lies on a separator: a short selection moves back onto the character
    ''' before it, and a longer one moves forward to the next character and shrinks by one.
    ''' </summary>
    Function AdjustUnicodeSelection()
        Dim uniBytes As Integer
        uniBytes = HexEditSc.rtbUnicode.SelectionStart / 2
        If uniBytes <> HexEditSc.rtbUnicode.SelectionStart / 2 Then
            If HexEditSc.rtbUnicode.SelectionLength < 2 Then
                HexEditSc.rtbUnicode.SelectionStart = HexEditSc.rtbUnicode.SelectionStart - 1
            Else
                HexEditSc.rtbUnicode.SelectionStart = HexEditSc.rtbUnicode.SelectionStart + 1
                HexEditSc.rtbUnicode.SelectionLength = HexEditSc.rtbUnicode.SelectionLength - 1
            End If
        End If
        HexEditSc.rtbUnicode.SelectionLength = HexEditSc.rtbUnicode.SelectionLength
        ' One character is one byte. For longer selections an even end index means the last
        ' selected character is a separator, which is dropped: start 0, length 4 becomes length 3,
        ' covering bytes 0 and 1.
        If HexEditSc.rtbUnicode.SelectionLength < 2 Then
            HexEditSc.rtbUnicode.SelectionLength = 1
        Else
            uniBytes = (HexEditSc.rtbUnicode.SelectionStart + HexEditSc.rtbUnicode.SelectionLength) / 2
            If uniBytes = (HexEditSc.rtbUnicode.SelectionStart + HexEditSc.rtbUnicode.SelectionLength) / 2 Then
                HexEditSc.rtbUnicode.SelectionLength = HexEditSc.rtbUnicode.SelectionLength - 1
            End If
        End If
    End Function

    ''' <summary>
    ''' MoveType "Offset" takes a hex string counted from the start of the meta. "Byte" takes a
    ''' decimal count, which is turned into hex and handled as "Offset". Any other MoveType does
    ''' nothing, and text CInt cannot parse makes it throw.
    ''' </summary>
    Function GotoOffset(ByVal MoveType As String, ByVal Offset As String)
        If MoveType = "Offset" Then
            ' The "&h" prefix makes CInt read the text as hexadecimal, so "1A" gives 26.
            Dim offsets As Integer = CInt("&h" & Offset)
            If offsets >= curBytes.Length Then
                MsgBox("The offset is past the end of the meta", MsgBoxStyle.Information, "Goto Offset")
                Exit Function
            End If
            ' Selecting that byte's two digits and calling HexMouseUp reuses the mouse path, so
            ' the character box and both offset labels follow the jump.
            HexEditSc.rtbHex.Focus()
            HexEditSc.rtbHex.SelectionStart = offsets * 3
            HexEditSc.rtbHex.SelectionLength = 2
            HexMouseUp()
        End If

        If MoveType = "Byte" Then
            ' The number is a decimal byte count, selected as its hex offset is.
            GotoOffset("Offset", Hex(CInt(Offset)))
        End If
        Exit Function
    End Function

    ''' <summary>
    ''' The argument arrives as text, and Hex turns it back into a number before formatting.
    ''' One-digit results are zero-padded so every byte is two characters wide, as the cell layout
    ''' needs: 10 gives "0A".
    ''' </summary>
    Function DisplayByte(ByVal curB As String) As String
        curB = Hex(curB)
        If Len(curB) = 1 Then DisplayByte = "0" & curB : Exit Function
        DisplayByte = curB
    End Function

    ''' <summary>
    ''' Non-printing bytes show as "." so each byte still fills exactly one character in the
    ''' character box. Chr maps values above 127 through the current code page.
    ''' </summary>
    Function DisplayUnicode(ByVal curB As Byte) As String
        If Not IsNormalChar(curB) Then DisplayUnicode = "." : Exit Function
        Return Chr(curB)
    End Function

    ''' <summary>
    ''' Returns False for 0 through 26, 28, 30, 31, 32 (space), 127, 129, 143, 144, 157 and 160, and
    ''' True for every other value, including 27 and 29.
    ''' </summary>
    Function IsNormalChar(ByVal curB As Byte) As Boolean
        Dim retBool As Boolean = True
        Select Case Chr(curB)
            Case Chr(0)
                retBool = False
            Case Chr(1)
                retBool = False
            Case Chr(2)
                retBool = False
            Case Chr(3)
                retBool = False
            Case Chr(4)
                retBool = False
            Case Chr(5)
                retBool = False
            Case Chr(6)
                retBool = False
            Case Chr(7)
                retBool = False
            Case Chr(8)
                retBool = False
            Case Chr(9)
                retBool = False
            Case Chr(10)
                retBool = False
            Case Chr(11)
                retBool = False
            Case Chr(12)
                retBool = False
            Case Chr(13)
                retBool = False
            Case Chr(14)
                retBool = False
            Case Chr(15)
                retBool = False
            Case Chr(16)
                retBool = False
            Case Chr(17)
                retBool = False
            Case Chr(18)
                retBool = False
            Case Chr(19)
                retBool = False
            Case Chr(20)
                retBool = False
            Case Chr(21)
                retBool = False
            Case Chr(22)
                retBool = False
            Case Chr(23)
                retBool = False
            Case Chr(24)
                retBool = False
            Case Chr(25)
                retBool = False
            Case Chr(26)
                retBool = False
            Case Chr(28)
                retBool = False
            Case Chr(30)
                retBool = False
            Case Chr(31)
                retBool = False
            Case Chr(32)
                retBool = False
            Case Chr(127)
                retBool = False
            Case Chr(129)
                retBool = False
            Case Chr(143)
                retBool = False
            Case Chr(144)
                retBool = False
            Case Chr(157)
                retBool = False
            Case Chr(160)
                retBool = False
        End Select
        Return retBool
    End Function

#End Region

#Region "extract tag"
    ''' <summary>
    ''' Saves the selected tag's meta to disk. The default name is the last segment of the tag's
    ''' filePath, then its class, then ".meta". With cbxRecursive checked the user picks a folder
    ''' instead of a file, and ExtractMeta is told to recurse. Either way the map file is opened
    ''' here, its stream is passed to ExtractMeta, and buttons and map tools stay disabled until
    ''' ExtractMeta returns.
    ''' </summary>
    Function StartExtractMeta()
        ' A curPosition below 1 counts as no tag selected.
        If curPosition < 1 Then MsgBox("You must select a tag to start from", MsgBoxStyle.Information, "Extract Meta") : Exit Function
        Dim SaveFolder As String
        Dim tempTagName As String = Me.HaloMap.tag(curPosition).filePath.Substring(Me.HaloMap.tag(curPosition).filePath.LastIndexOf("\") + 1)
        Dim tempTagClass As String = Me.HaloMap.tag(curPosition).tagClass
        ' "<fx>" is rewritten because < and > are not allowed in Windows file names; "sfx+" is
        ' rewritten to "sfx-" alongside it.
        If tempTagClass = "<fx>" Then tempTagClass = "-fx-"
        If tempTagClass = "sfx+" Then tempTagClass = "sfx-"
        If TagsSc.cbxRecursive.Checked = False Then

            'we aint being recursive!! 
            ofdSave.Title = "Save Meta"
            ofdSave.FileName = tempTagName & "." & tempTagClass & ".meta"
            ofdSave.Filter = "Binary Metadata|*.meta|All Files|*.*"
            If ofdSave.ShowDialog = Windows.Forms.DialogResult.Cancel Then Exit Function
            ' An empty file name is treated like Cancel.
            If ofdSave.FileName = "" Then Exit Function
            SaveFolder = ofdSave.FileName

            'open filestream
            Dim inFile As New FileStream(HaloMap.mapSelection, FileMode.Open)
            ' The map stream above is opened with FileStream's default read and write access, so
            ' the map file must be writable. It stays open until ExtractMeta returns.
            Dim brIn As New BinaryReader(inFile)
            ' DoEvents lets the status text and spinner paint before extraction ties up the UI
            ' thread.
            DisableButtons() : DisableMapTools() : stbStatus.Text = "Status: Extracting Meta" : SpinnerOn() : Application.DoEvents()
            ExtractMeta(curPosition, SaveFolder, tempTagName, False, inFile, False)
            EnableButtons() : EnableMapTools() : stbStatus.Text = "Status:" : SpinnerOff()
            inFile.Close()
            inFile = Nothing
            brIn.Close()
            brIn = Nothing
            MsgBox("Done Writing Meta", MsgBoxStyle.Information, "Extract Meta")
            ' Restores the 0 to 100 progress range after ExtractMeta.
            pbrStatus.Minimum = 0
            pbrStatus.Maximum = 100
            pbrStatus.Value = 0
        End If
        If TagsSc.cbxRecursive.Checked Then
            ofdFolder.Description = "Save Meta Recursively"
            If ofdFolder.ShowDialog = Windows.Forms.DialogResult.Cancel Then Exit Function
            If ofdFolder.SelectedPath = "" Then Exit Function
            SaveFolder = ofdFolder.SelectedPath
            ' In recursive mode the tag name passed to ExtractMeta carries the class and the .meta
            ' extension, since no save dialog supplied a file name.
            tempTagName = tempTagName & "." & tempTagClass & ".meta"

            'open filestream
            Dim inFile As New FileStream(HaloMap.mapSelection, FileMode.Open)
            Dim brIn As New BinaryReader(inFile)
            DisableButtons() : DisableMapTools() : stbStatus.Text = "Status: Extracting Meta" : SpinnerOn() : Application.DoEvents()
            ' ReDim without Preserve empties prevExtractedTag to one slot, so nothing from an
            ' earlier recursive run is left when ExtractMeta starts.
            ReDim prevExtractedTag(0) : ExtractMeta(curPosition, SaveFolder, tempTagName, True, inFile, False)
            EnableButtons() : EnableMapTools() : stbStatus.Text = "Status:" : SpinnerOff()
            inFile.Close()
            inFile = Nothing
            brIn.Close()
            brIn = Nothing
            MsgBox("Done Writing Meta", MsgBoxStyle.Information, "Extract Meta Recursively")
            pbrStatus.Minimum = 0
            pbrStatus.Maximum = 100
            pbrStatus.Value = 0
        End If

    End Function
#End Region

#Region "Controls"
    ''' <summary>
    ''' Save dialog for extracting a single tag; the folder browser below is used when extraction is
    ''' recursive.
    ''' </summary>
    Friend WithEvents ofdSave As System.Windows.Forms.SaveFileDialog
    Friend WithEvents ofdFolder As System.Windows.Forms.FolderBrowserDialog
#End Region

End Class
