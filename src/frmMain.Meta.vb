' Extracts a tag's meta from the open map into a raw .meta file plus an .xml description, and
' injects such a pair back over a tag's meta. ExtractMeta reads the tag's words and writes them
' out unchanged. It then records each word that is an in-range pointer (Reflexive) or a tag
' identifier (Dependency or LoneID), keyed by its byte offset. With recursive set, it reloads that
' XML and extracts each referenced tag once, tracking them in prevExtractedTag. StartBatchExtract
' runs ExtractMeta over every tag through one shared map stream, and InjectMeta reverses the
' process, re-pointing the recorded words for the target tag and overwriting its meta in place.
Option Strict Off
Option Explicit On
Imports System.IO
Imports System.Xml
Partial Public Class frmMain
    Inherits System.Windows.Forms.Form
#Region "Windows Form Designer generated code "
	''' <summary>
	''' Set to True after StartInjectMeta gets a successful result from InjectMeta.
	''' </summary>
	Public changesMade As Boolean
	Friend WithEvents ofdOpen As System.Windows.Forms.OpenFileDialog
#End Region

    ''' <summary>
    ''' Writes the meta of tag curPos to a .meta file and a matching .xml, reading from FS at the
    ''' tag's metaOffset. In recursive or batch mode savedFile is a root folder, and the output goes
    ''' into a subfolder mirroring the tag path under the name tagFileName; otherwise savedFile is
    ''' the output file itself. Returns Nothing in every case, including the early exits when the
    ''' computed path leaves savedFile.
    ''' </summary>
    Public Function ExtractMeta(ByVal curPos As Integer, ByVal savedFile As String, ByVal tagFileName As String, ByVal recursive As Boolean, ByVal FS As FileStream, ByVal batchExtract As Boolean) As Object
        Dim metaData() As String
        ' The reader is never closed, because closing a BinaryReader also closes FS, which the
        ' caller and the recursive calls keep using.
        Dim br As New BinaryReader(FS)
        br.BaseStream.Position = HaloMap.tag(curPos).metaOffset
        Dim bw As BinaryWriter
        ' One entry per 32-bit word, so a metaSize of 0x40 gives 16 words. The progress bar gets
        ' two steps per word: one while reading and one while writing the XML.
        Dim metaCount As Long = CLng(HaloMap.tag(curPos).metaSize / 4)
        If Not batchExtract Then
            pbrStatus.Minimum = 0
            pbrStatus.Maximum = 2 * metaCount
            pbrStatus.Value = 0
        End If
        ReDim metaData(metaCount - 1)
        Dim translation As Integer
        Dim outFile, tagName As String
        Dim pointer As Long
        Dim xw As XmlTextWriter
        Dim i As Integer
        Dim pathParts() As String
        Dim folderPath, subFolder, outFolder As String
        Dim tagIndex As Integer
        Dim nodes As XmlNodeList
        Dim depFile, depClass As String
        Dim xmlDoc As XmlDocument
        Dim node As XmlNode

        ' Takes the words from curOpenMeta instead of the map only when curPos is the selected tag
        ' and that cache holds exactly metaCount - 1 entries; both branches keep the words as
        ' decimal strings.
        If curPos = curPosition And curOpenMeta.Length = metaCount - 1 Then
            For i = 0 To metaCount - 1
                metaData(i) = curOpenMeta(i)
                If Not batchExtract Then pbrStatus.Value = pbrStatus.Value + 1
            Next
        Else
            For i = 0 To metaCount - 1
                metaData(i) = CStr(br.ReadInt32())
                If Not batchExtract Then pbrStatus.Value = pbrStatus.Value + 1
            Next
        End If

        ' Mirrors the tag's folder path under savedFile. For filePath a\b\c, folderPath becomes
        ' \a\b and then a\b, giving savedFile\a\b\ as the folder. A filePath without a backslash
        ' splits into one part equal to itself, so that file goes straight into savedFile.
        If recursive Or batchExtract Then
            pathParts = Split(HaloMap.tag(curPos).filePath, "\")
            For i = LBound(pathParts) To UBound(pathParts) - 1
                folderPath = folderPath & "\" & pathParts(i)
            Next
            If pathParts(0) = HaloMap.tag(curPos).filePath Then
                outFolder = savedFile
            Else
                folderPath = folderPath.Remove(0, 1)
                subFolder = Replace(folderPath & "\", "\\", "\")
                outFolder = savedFile & "\" & subFolder
                ' Checked before MkDir so that no folder is created outside savedFile when the tag
                ' path contains parent-directory segments.
                If Not IsPathInsideFolder(savedFile, outFolder & "\" & tagFileName) Then Exit Function
                If Not Directory.Exists(outFolder) Then MkDir(outFolder)
            End If
            outFile = outFolder & "\" & tagFileName
            If Not IsPathInsideFolder(savedFile, outFile) Then Exit Function
        Else
            outFile = savedFile
        End If
        ' Joining outFolder, which already ends with a backslash, to tagFileName leaves a doubled
        ' separator; this collapses it.
        outFile = Replace(outFile, "\\", "\")

        bw = New BinaryWriter(New FileStream(outFile, FileMode.Create))
        ' Each word is written back as an Int32 in the order it was read.
        For i = 0 To metaData.Length - 1
            bw.Write(CInt(metaData(i)))
        Next
        bw.Close()
        bw = Nothing

        ' The XML children are written in a fixed order that the recursive pass below and
        ' InjectMeta read by index: Location then Translation for Reflexive, and Location,
        ' Tagclass, Filename for Dependency and LoneID.
        xw = New XmlTextWriter(outFile & ".xml", Nothing)
        xw.Formatting = Formatting.Indented
        xw.WriteStartDocument()
        xw.WriteComment("H2Edit: Meta Structure")
        xw.WriteStartElement("Data")
        xw.WriteElementString("MapName", HaloMap.mapName)
        xw.WriteElementString("MapVersion", CStr(HaloMap.version))
        ' Records one class for version 8 and three class elements for any other version.
        If HaloMap.version = 8 Then
            xw.WriteElementString("TagClass", HaloMap.tag(curPos).tagClass)
        Else
            xw.WriteElementString("TagClass1", HaloMap.tag(curPos).tagClass)
            xw.WriteElementString("TagClass2", HaloMap.tag(curPos).tagClass2)
            xw.WriteElementString("TagClass3", HaloMap.tag(curPos).tagClass3)
        End If
        xw.WriteElementString("Filename", HaloMap.tag(curPos).filePath)

        ' Each word is classified by its value, and words of 0, -1 and -892679478 are skipped. A
        ' word that FindIfOffset accepts becomes a file offset by subtracting mapMagic, and it is
        ' recorded as a Reflexive only if it lands inside this tag's meta, with an inclusive upper
        ' bound. Otherwise a word that IsIDPresent accepts is recorded as a tag identifier.
        For i = 0 To metaData.Length - 1
            If HaloMap.version = 8 Then
                If CDbl(metaData(i)) <> 0 And CDbl(metaData(i)) <> -1 And CDbl(metaData(i)) <> -892679478 Then
                    pointer = CLng(CDbl(metaData(i)) - HaloMap.mapMagic)
                    If FindIfOffset(CInt(metaData(i))) Then
                        If pointer >= HaloMap.tag(curPos).metaOffset And pointer <= HaloMap.tag(curPos).metaOffset + HaloMap.tag(curPos).metaSize Then
                            xw.WriteStartElement("Reflexive")
                            xw.WriteElementString("Location", "0x" & Hex(i * 4))
                            ' Translation is the pointer's distance from the start of this tag's
                            ' meta. With metaOffset 0x1000 and a pointer of 0x1040 at word index
                            ' 3, this writes Location 0xC and Translation 0x40.
                            translation = CInt(pointer - HaloMap.tag(curPos).metaOffset)
                            xw.WriteElementString("Translation", "0x" & Hex(translation))
                            ' The chunk count is taken from the word just before the pointer.
                            xw.WriteElementString("ChunkCount", metaData(i - 1))
                            xw.WriteEndElement()
                        End If
                    Else
                        ' For version 8, the word before the identifier, read as a class name,
                        ' decides the element. A known tag class makes it a Dependency; anything
                        ' else, including the first word, which has no predecessor, makes it a
                        ' LoneID. Both record the class and path of the tag that LocateID finds.
                        If IsIDPresent(CInt(metaData(i))) Then
                            If i > 0 Then
                                tagName = ConvertToString(CInt(metaData(i - 1)))
                            Else
                                tagName = "0"
                            End If
                            If HaloMap.IsTag(tagName) Then
                                xw.WriteStartElement("Dependency")
                                xw.WriteElementString("Location", "0x" & Hex(i * 4))
                                xw.WriteElementString("Tagclass", HaloMap.tag(CInt(LocateID(CInt(metaData(i))))).tagClass)
                                xw.WriteElementString("Filename", HaloMap.tag(CInt(LocateID(CInt(metaData(i))))).filePath)
                                xw.WriteEndElement()
                            Else
                                xw.WriteStartElement("LoneID")
                                xw.WriteElementString("Location", "0x" & Hex(i * 4))
                                xw.WriteElementString("Tagclass", HaloMap.tag(CInt(LocateID(CInt(metaData(i))))).tagClass)
                                xw.WriteElementString("Filename", HaloMap.tag(CInt(LocateID(CInt(metaData(i))))).filePath)
                                xw.WriteEndElement()
                            End If
                        End If
                    End If
                End If
            Else
                If CDbl(metaData(i)) <> 0 And CDbl(metaData(i)) <> -1 And CDbl(metaData(i)) <> -892679478 Then
                    pointer = CLng(CDbl(metaData(i)) - HaloMap.mapMagic)
                    If FindIfOffset(CInt(metaData(i))) Then
                        If pointer >= HaloMap.tag(curPos).metaOffset And pointer <= HaloMap.tag(curPos).metaOffset + HaloMap.tag(curPos).metaSize Then
                            xw.WriteStartElement("Reflexive")
                            xw.WriteElementString("Location", "0x" & Hex(i * 4))
                            translation = CInt(pointer - HaloMap.tag(curPos).metaOffset)
                            xw.WriteElementString("Translation", "0x" & Hex(translation))
                            xw.WriteElementString("ChunkCount", metaData(i - 1))
                            xw.WriteEndElement()
                        End If
                    Else
                        If IsIDPresent(CInt(metaData(i))) Then
                            ' Other versions look three words back for the class instead of one,
                            ' and the first three words fall back to 0.
                            tagName = If(i >= 3, metaData(i - 3), "0")
                            If HaloMap.IsTag(ConvertToString(CInt(tagName))) Then
                                xw.WriteStartElement("Dependency")
                                xw.WriteElementString("Location", "0x" & Hex(i * 4))
                                xw.WriteElementString("Tagclass", HaloMap.tag(CInt(LocateID(CInt(metaData(i))))).tagClass)
                                xw.WriteElementString("Filename", HaloMap.tag(CInt(LocateID(CInt(metaData(i))))).filePath)
                                xw.WriteEndElement()
                            Else
                                xw.WriteStartElement("LoneID")
                                xw.WriteElementString("Location", "0x" & Hex(i * 4))
                                xw.WriteElementString("Tagclass", HaloMap.tag(CInt(LocateID(CInt(metaData(i))))).tagClass)
                                xw.WriteElementString("Filename", HaloMap.tag(CInt(LocateID(CInt(metaData(i))))).filePath)
                                xw.WriteEndElement()
                            End If
                        End If
                    End If
                End If
            End If
            ' Second progress step for this word.
            If Not batchExtract Then pbrStatus.Value = pbrStatus.Value + 1
        Next
        xw.WriteEndElement()
        xw.WriteEndDocument()
        xw.Close()
        xw = Nothing

        ' Re-reads the XML just written instead of keeping the found tags in memory, so
        ' ChildNodes(1) and ChildNodes(2) depend on the element order written above.
        If recursive Then
            xmlDoc = New XmlDocument()
            xmlDoc.Load(outFile & ".xml")
            nodes = xmlDoc.SelectNodes("/Data/*")
            For Each node In nodes
                Application.DoEvents()
                If node.Name = "Dependency" Or node.Name = "LoneID" Then
                    depClass = node.ChildNodes(1).InnerText
                    depFile = node.ChildNodes(2).InnerText
                    If depFile = "objects\bitmaps\reflection_maps\masterchief_armor" Then MsgBox(depFile & "." & depClass)
                    tagIndex = LocateTagClassName(depClass, depFile)
                    ' Only positive indexes are followed, and only for name.class pairs not yet in
                    ' prevExtractedTag. The name is stored in the array's spare last slot, and the
                    ' array then grows by one so an empty slot always remains at the end.
                    If tagIndex > 0 And Not RecursiveDuplicate(depFile & "." & depClass) Then
                        prevExtractedTag(prevExtractedTag.Length - 1) = depFile & "." & depClass
                        ReDim Preserve prevExtractedTag(prevExtractedTag.Length)
                        ' Applies the same class renaming as StartBatchExtract so file names
                        ' match. The recursive call writes into the same savedFile tree with
                        ' batchExtract off, so each dependency resets and drives the progress bar.
                        If depClass = "<fx>" Then depClass = "-fx-"
                        If depClass = "sfx+" Then depClass = "sfx-"
                        tagFileName = HaloMap.tag(tagIndex).filePath.Substring(HaloMap.tag(tagIndex).filePath.LastIndexOf("\") + 1) & "." & depClass & ".meta"
                        ExtractMeta(tagIndex, savedFile, tagFileName, True, FS, False)
                    End If
                End If
            Next
            xmlDoc = Nothing
        End If
    End Function

    ''' <summary>
    ''' Both paths are made absolute, and the base gets exactly one trailing separator so that
    ''' C:\out accepts C:\out\a but not C:\output\a. The prefix test ignores case.
    ''' </summary>
    Private Function IsPathInsideFolder(ByVal baseFolder As String, ByVal candidate As String) As Boolean
        Dim basePath As String = Path.GetFullPath(baseFolder & "\").TrimEnd(Path.DirectorySeparatorChar, Path.AltDirectorySeparatorChar) & Path.DirectorySeparatorChar
        Dim fullPath As String = Path.GetFullPath(Replace(candidate, "\\", "\"))
        Return fullPath.StartsWith(basePath, StringComparison.OrdinalIgnoreCase)
    End Function

    ''' <summary>
    ''' Linear scan over every entry with no early exit; returns True if any entry equals
    ''' strFilename.
    ''' </summary>
    Public Function RecursiveDuplicate(ByVal strFilename As String) As Boolean
        Dim isDuplicate As Boolean = False
        Dim i As Integer
        For i = 0 To prevExtractedTag.Length - 1
            If prevExtractedTag(i) = strFilename Then isDuplicate = True
        Next
        Return isDuplicate
    End Function

    ''' <summary>
    ''' Extracts every tag, indexes 1 through tagCount, into the chosen folder, each one in its own
    ''' path subfolder. One map stream is opened and passed to every ExtractMeta call. Returns
    ''' Nothing.
    ''' </summary>
    Public Function StartBatchExtract() As Object
        pbrStatus.Minimum = 1
        pbrStatus.Maximum = HaloMap.tagCount
        ofdFolder.Description = "Batch Extract"
        If ofdFolder.ShowDialog() = DialogResult.Cancel Then Exit Function
        If ofdFolder.SelectedPath = "" Then Exit Function

        Dim br As BinaryReader
        Dim fs As FileStream
        Dim outFolder As String = ofdFolder.SelectedPath
        fs = New FileStream(HaloMap.mapSelection, FileMode.Open)
        br = New BinaryReader(fs)
        DisableButtons()
        DisableMapTools()
        stbStatus.Text = "Status: Extracting Meta"
        SpinnerOn()
        Application.DoEvents()
        Dim tagClass, tagFileName As String
        Dim i As Integer
        For i = 1 To HaloMap.tagCount
            Application.DoEvents()
            tagClass = HaloMap.tag(i).tagClass
            ' The class becomes part of the file name, so <fx> and sfx+ are swapped for -fx- and
            ' sfx-; < and > are not allowed in Windows file names. For example, a tag objects\x\y
            ' of class <fx> gives y.-fx-.meta.
            If tagClass = "<fx>" Then tagClass = "-fx-"
            If tagClass = "sfx+" Then tagClass = "sfx-"
            tagFileName = HaloMap.tag(i).filePath.Substring(HaloMap.tag(i).filePath.LastIndexOf("\") + 1) & "." & tagClass & ".meta"
            ' Called non-recursively with batch set: the subfolder layout is used, but the
            ' per-word progress updates are off, so the bar tracks tags instead.
            ExtractMeta(i, outFolder, tagFileName, False, fs, True)
            pbrStatus.Value = i
        Next
        stbStatus.Text = "Status:"
        SpinnerOff()
        MsgBox("Done Writing Meta", MsgBoxStyle.Information, "Batch Extract")
        pbrStatus.Minimum = 0
        pbrStatus.Maximum = 100
        pbrStatus.Value = 0
        fs.Close()
        fs = Nothing
        br.Close()
        br = Nothing
        EnableButtons()
        EnableMapTools()
    End Function

    ''' <summary>
    ''' Needs a selected tag (curPosition of 1 or more) and a chosen .meta file. The controls stay
    ''' disabled during the injection, and changesMade is set only if InjectMeta returns True.
    ''' </summary>
    Public Function StartInjectMeta() As Object
        If curPosition < 1 Then
            MsgBox("You must select a tag to inject over", MsgBoxStyle.Information, "Inject Meta")
        Else
            ofdOpen.Title = "Inject Meta"
            ofdOpen.Filter = "Binary Metadata|*.meta|All Files|*.*"
            ofdOpen.FileName = "*.meta"
            If ofdOpen.ShowDialog() = DialogResult.Cancel Then Exit Function
            DisableButtons()
            DisableMapTools()
            stbStatus.Text = "Status: Injecting Meta"
            SpinnerOn()
            Application.DoEvents()
            If InjectMeta(curPosition, ofdOpen.FileName) Then
                MsgBox("Done injecting meta", MsgBoxStyle.Information, "Inject Meta")
                changesMade = True
            End If
            EnableButtons()
            EnableMapTools()
            stbStatus.Text = "Status:"
            SpinnerOff()
        End If
    End Function

    ''' <summary>
    ''' Overwrites the tag's meta in the map with the bytes of fileName, first patching them from
    ''' fileName.xml if that file exists. Returns False without writing when the data is larger than
    ''' the tag's metaSize.
    ''' </summary>
    Public Function InjectMeta(ByVal tag As Integer, ByVal fileName As String) As Boolean
        Dim metaData() As Byte
        Dim br As New BinaryReader(New FileStream(fileName, FileMode.Open))
        Dim bw As BinaryWriter
        Dim fs As New FileStream(HaloMap.mapSelection, FileMode.Open)
        bw = New BinaryWriter(fs)
        ' The ReDim is replaced by the array that ReadBytes returns, which holds the whole file.
        ReDim metaData(CInt(br.BaseStream.Length - 1))
        metaData = br.ReadBytes(CInt(br.BaseStream.Length))
        Dim injected As Boolean
        Dim location, translation As Integer
        Dim depFile, idHex, depClass, pointerHex As String
        Dim xmlDoc As XmlDocument
        Dim node As XmlNode
        Dim padding As Byte
        Dim i As Integer
        Dim nodeName As String

        ' Without an .xml file, the bytes go in unchanged.
        If File.Exists(fileName & ".xml") Then
            xmlDoc = New XmlDocument()
            xmlDoc.Load(fileName & ".xml")
            For Each node In xmlDoc.SelectNodes("/Data/*")
                nodeName = node.Name
                If nodeName = "Reflexive" Then
                    location = CInt(HexToDec(node.ChildNodes(0).InnerText))
                    translation = CInt(HexToDec(node.ChildNodes(1).InnerText))
                    ' Rebuilds the pointer for this tag's current position as metaOffset plus the
                    ' stored translation plus mapMagic. The hex is padded to eight digits so the
                    ' Mid calls always find four bytes.
                    pointerHex = Hex(Unsigned(CInt(HaloMap.tag(tag).metaOffset + translation + HaloMap.mapMagic))).PadLeft(8, "0"c)
                    ' Bytes are stored low first: a pointerHex of 12345678 writes 78, 56, 34, 12
                    ' at location through location + 3.
                    metaData(location) = CByte(Val("&H" & Mid(pointerHex, 7, 2)))
                    metaData(location + 1) = CByte(Val("&H" & Mid(pointerHex, 5, 2)))
                    metaData(location + 2) = CByte(Val("&H" & Mid(pointerHex, 3, 2)))
                    metaData(location + 3) = CByte(Val("&H" & Mid(pointerHex, 1, 2)))
                ElseIf nodeName = "Dependency" OrElse nodeName = "LoneID" Then
                    location = CInt(HexToDec(node.ChildNodes(0).InnerText))
                    depClass = node.ChildNodes(1).InnerText
                    depFile = node.ChildNodes(2).InnerText
                    ' The identifier is looked up by class and path in the open map, so the word
                    ' gets the identifier of whichever tag has that name in this map. An
                    ' identifier of 0x1234 pads to 00001234 and is written as 34, 12, 00, 00.
                    idHex = Hex(LocateIdentifier(depClass, depFile)).PadLeft(8, "0"c)
                    metaData(location) = CByte(Val("&H" & Mid(idHex, 7, 2)))
                    metaData(location + 1) = CByte(Val("&H" & Mid(idHex, 5, 2)))
                    metaData(location + 2) = CByte(Val("&H" & Mid(idHex, 3, 2)))
                    metaData(location + 3) = CByte(Val("&H" & Mid(idHex, 1, 2)))
                End If
            Next
        End If

        ' The size check comes after patching but before any write, so an oversized file leaves
        ' the map untouched.
        If metaData.Length > HaloMap.tag(tag).metaSize Then
            MsgBox("The meta being injected is bigger than the orriginal meta", MsgBoxStyle.Information, "Inject Meta")
            injected = False
        Else
            padding = 0
            bw.Seek(CInt(HaloMap.tag(tag).metaOffset), SeekOrigin.Begin)
            bw.Write(metaData, 0, metaData.Length)
            ' A shorter file is zero-padded up to metaSize, so the whole old meta region is
            ' overwritten. For example, 0x30 bytes injected into a 0x40 tag adds 16 zero bytes.
            If metaData.Length < HaloMap.tag(tag).metaSize Then
                For i = 1 To CInt(HaloMap.tag(tag).metaSize - metaData.Length)
                    bw.Write(padding)
                Next
            End If
            injected = True
        End If
        fs.Close()
        fs = Nothing
        br.Close()
        br = Nothing
        bw.Close()
        bw = Nothing
        Return injected
    End Function
End Class
