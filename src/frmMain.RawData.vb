Imports System.Runtime.InteropServices
Imports System.IO

Partial Public Class frmMain
    Inherits Form

    ''' <summary>
    ''' Buffer of decoded 32-bit pixels (4 bytes per pixel) that DisplayBitm fills and then copies
    ''' into unmanaged memory for the preview bitmap; it is resized with ReDim to width*height*4
    ''' plus one element.
    ''' </summary>
    <MarshalAs(UnmanagedType.ByValArray, SizeConst:=1)> Public decodedChunk() As Byte
    ''' <summary>
    ''' One-based index into bitm.bitmInfo of the image on show; ReadBITMMeta sets it to 1, and
    ''' ExtractBitm and InjectBitm act on this index.
    ''' </summary>
    Public bitmPosition As Integer
    ''' <summary>
    ''' The Bitmap in b is built over this memory rather than copying it, so the block must stay
    ''' allocated while b is shown; DisplayBitm frees the old block only when it builds the next
    ''' one.
    ''' </summary>
    Public ptr As IntPtr 'Holds the decompressed bitmap in a pointer while being viewed
    Public b As Bitmap 'Holds bitmap for viewing while in memory

#Region "File Extraction and Injection"
    ''' <summary>
    ''' The chunk's offset and size come from Sound.Information at index Chunk, and the bytes are
    ''' copied unchanged from the open map file named by HaloMap.mapSelection.
    ''' </summary>
    Public Sub SaveChunk(ByVal Filename As String, ByVal Chunk As Integer, Optional ByVal AddHeader As Boolean = False)
        'Saves a 44.1KHZ sound chunk into an ADPCM wav file such as XBOX sounds, includes option to save with or without ADPCM header
        'Note: Halo PC sounds are raw data and should not have that header
        'Intype: [string] [integer]
        'Returns: Creates a file on the file system and writes a sound chunk to this file
        Dim FS As New FileStream(Filename, FileMode.Create)
        Dim BW As New BinaryWriter(FS)
        ' The output file is created before this choice, so for any map type other than "Internal"
        ' the file is still left on disk, holding no data.
        Select Case Sound.Information.Map
            Case Is = "Internal"
                Dim FSTAG As New FileStream(HaloMap.mapSelection, FileMode.Open)
                Dim BRTAG As New BinaryReader(FSTAG)
                BRTAG.BaseStream.Seek(Sound.Information.Offset(Chunk), SeekOrigin.Begin)
                ' The header is written before the sample bytes and sized from this one chunk, so
                ' its length fields match only the data written below.
                If AddHeader = True Then
                    Dim H As New AdpcmHeader
                    H.GenerateHeader(Sound.Information.Size(Chunk), Sound.Information.Channels)
                    H.WriteHeader(BW)
                End If
                ' ReadBytes returns fewer bytes than asked if the map ends first, so a short file
                ' gives a short chunk instead of an error.
                BW.Write(BRTAG.ReadBytes(Sound.Information.Size(Chunk)))
                BRTAG.Close()
                BRTAG = Nothing
                FSTAG.Close()
                FSTAG = Nothing
            ' Only a message is shown here; the output stream opened above is still closed below.
            Case Else
                MsgBox("Saving sounds from external maps is not implemented yet", MsgBoxStyle.Information, "Sound Editor")
        End Select
        BW.Close()
        FS.Close()
        BW = Nothing
        FS = Nothing
    End Sub
    ''' <summary>
    ''' Concatenates every chunk into one file in index order, from 0 up to
    ''' Sound.Gestalt.SixthChunks - 1, seeking to each chunk's own offset, so chunks need not be
    ''' adjacent in the map.
    ''' </summary>
    Public Sub SaveSound(ByVal Filename As String, Optional ByVal AddHeader As Boolean = False)
        'Saves entire sound suction of a map to an ADPCM wav file such as XBOX sounds, includes option to save with or without ADPCM header
        'Note: Halo PC sounds are raw data and should not have that header
        'Intype: [string]
        'Returns: Creates a file on the file system and writes the sound to this file
        Dim FS As New FileStream(Filename, FileMode.Create)
        Dim BW As New BinaryWriter(FS)
        Select Case Sound.Information.Map
            Case Is = "Internal" 'Extract entire sound file
                Dim FSTAG As New FileStream(HaloMap.mapSelection, FileMode.Open)
                Dim BRTAG As New BinaryReader(FSTAG)
                If AddHeader = True Then
                    Dim H As New AdpcmHeader
                    ' The header is sized from CombinedSize, not from the sum of the chunk sizes
                    ' written below, so the two must agree for the header's length fields to be
                    ' right.
                    H.GenerateHeader(Sound.Information.CombinedSize, Sound.Information.Channels)
                    H.WriteHeader(BW)
                End If
                Dim i As Short
                ' The loop counter is a Short, so the chunk count must fit in that type.
                For i = 0 To Sound.Gestalt.SixthChunks - 1
                    BRTAG.BaseStream.Seek(Sound.Information.Offset(i), SeekOrigin.Begin)
                    BW.Write(BRTAG.ReadBytes(Sound.Information.Size(i)))
                Next i
                BRTAG.Close()
                FSTAG.Close()
                BRTAG = Nothing
                FSTAG = Nothing
            Case Else
                MsgBox("Saving sounds from external maps is not supported at this time." & vbCrLf & "Look for this feature in an upcoming version.", MsgBoxStyle.Exclamation, "Sound Editor")
        End Select
        BW.Close()
        FS.Close()
        BW = Nothing
        FS = Nothing
    End Sub
    ''' <summary>
    ''' The caller's stream is closed on return, because closing the BinaryReader also closes the
    ''' stream under it. Images go into a folder named after fileName, one numbered .raw file per
    ''' image.
    ''' </summary>
    Public Function ExtractRawBitmap(ByVal FS As FileStream, ByVal fileName As String)
        'Reads the bitm metadata from a map into memory and writes each image to a raw data file
        'Intype: [filestream(opened), string]
        'Returns: [Nothing]
        Dim br As New BinaryReader(FS)
        ' Image count and table pointer sit at offsets 68 and 72 of the tag's meta for the tag at
        ' index curPosition.
        br.BaseStream.Position = HaloMap.tag(curPosition).MetaOffset + 68
        bitm.imageCount = br.ReadInt32
        ' Subtracting HaloMap.mapMagic turns the stored pointer into the file position used for
        ' seeking below.
        bitm.firstOffset = br.ReadInt32 - HaloMap.mapMagic
        ' Each entry is 116 bytes apart, but only its first 76 bytes are read, so only that much
        ' of the last entry must lie inside the file. A negative count or start throws here before
        ' any array is sized.
        If Not TableFitsInStream(FS, bitm.firstOffset, bitm.imageCount, 116, 76) Then
            Throw New EndOfStreamException("The bitmap table lies outside the map file.")
        End If

        ' The array gets imageCount + 1 slots, and the loops use slots 1 to imageCount; slot 0 is
        ' left unused.
        ReDim bitm.bitmInfo(bitm.imageCount)
        Dim i As Integer
        For i = 1 To bitm.imageCount
            ' Entry i (one-based) starts at firstOffset + 116*(i-1); for example, the third entry
            ' is 232 bytes past the first.
            br.BaseStream.Position = bitm.firstOffset + (116 * (i - 1))
            bitm.bitmInfo(i).itemoffset = br.BaseStream.Position

            ' Entry layout as read: 4 skipped bytes, Int16 width, Int16 height, 4 skipped bytes,
            ' Int16 format, 14 skipped bytes, six Int32 offsets, then six Int32 sizes, which is 76
            ' bytes in all.
            Dim trash As Integer = br.ReadInt32
            bitm.bitmInfo(i).Width = br.ReadInt16
            bitm.bitmInfo(i).Height = br.ReadInt16
            trash = br.ReadInt32
            bitm.bitmInfo(i).Format = br.ReadInt16

            ' The 14 skipped bytes bring the reader to the offset list, 28 bytes into the entry.
            br.BaseStream.Position += 14
            bitm.bitmInfo(i).rawDataParts = 0

            ' ReDim with 6 gives seven slots, but only slots 0 to 5 are filled below.
            ReDim bitm.bitmInfo(i).rawDataSize(6)
            ReDim bitm.bitmInfo(i).rawDataOffset(6)


            Dim v As Integer
            For v = 0 To 5
                bitm.bitmInfo(i).rawDataOffset(v) = br.ReadInt32
                ' rawDataParts becomes the index of the first offset equal to -1. For offsets (a,
                ' b, -1, ...) it is 2. If no offset is -1, or if offset 0 is -1, it stays 0 and no
                ' parts are counted.
                If bitm.bitmInfo(i).rawDataOffset(v) = -1 And bitm.bitmInfo(i).rawDataParts = 0 Then bitm.bitmInfo(i).rawDataParts = v

            Next v
            For v = 0 To 5
                bitm.bitmInfo(i).rawDataSize(v) = br.ReadInt32
            Next
            ' Adds the sizes of the counted parts only; with rawDataParts = 2 and sizes (4096,
            ' 1024, ...) this adds 5120.
            For v = 0 To bitm.bitmInfo(i).rawDataParts - 1
                bitm.bitmInfo(i).rawDataTotalSize += bitm.bitmInfo(i).rawDataSize(v)

            Next
        Next

        ' InStrRev gives a one-based position, so Substring(0, lastDot - 1) is the name before the
        ' dot and Substring(lastDot) is the extension after it. For "x\tex.bitm", lastDot is 6 and
        ' path is "x\tex(bitm)". The name must contain a dot.
        Dim lastDot As Integer = InStrRev(fileName, ".")
        Dim path As String = fileName.Substring(0, lastDot - 1) & "(" & fileName.Substring(lastDot) & ")"
        If Not Directory.Exists(path) Then MkDir(path)

        Dim ii As Integer
        For ii = 1 To bitm.imageCount
            ' The read reaches into FS through the entry's stored offsets, so FS must still be
            ' open here; it is closed only after this loop.
            Dim bChunk() As Byte = bitm.bitmInfo(ii).ReadBin(FS)
            WriteRawBitmap(bChunk, path & "\" & ii & ".raw")
        Next
        ' Closing the reader also closes FS, which the caller passed in.
        br.Close()
        br = Nothing
    End Function
    ''' <summary>
    ''' FileMode.Create replaces any file of the same name, and the whole array is written with no
    ''' header.
    ''' </summary>
    Public Function WriteRawBitmap(ByVal bChunk As Byte(), ByVal fileName As String)
        'Writes a raw bitmap to a raw data file
        Dim fs As New FileStream(fileName, FileMode.Create)
        Dim bw As New BinaryWriter(fs)
        bw.Write(bChunk)
        fs.Close()
        fs = Nothing
        bw.Close()
        bw = Nothing
    End Function
#End Region
#Region "Load Bitmap Meta"
    ''' <summary>
    ''' Loads the image table for the tag at index POS, fills the tree with one node per image,
    ''' shows the count and the first image's format, then previews image 1. The tree is cleared
    ''' first, so a failed load leaves it empty.
    ''' </summary>
    Public Function ReadBITMMeta()
        'Reads the bitm metadata from a map into memory
        'Intype: [nothing]
        'Returns: [Nothing]
        RawDataSc.treBitmaps.Nodes.Clear()
        Dim FS As New FileStream(HaloMap.mapSelection, FileMode.Open)
        Dim BR As New BinaryReader(FS)
        BR.BaseStream.Position = HaloMap.tag(POS).MetaOffset + 68
        bitm.imageCount = BR.ReadInt32
        bitm.firstOffset = BR.ReadInt32 - HaloMap.mapMagic
        ' The streams are closed before the throw, because nothing closes them once the exception
        ' leaves this method.
        If Not TableFitsInStream(FS, bitm.firstOffset, bitm.imageCount, 116, 76) Then
            BR.Close()
            FS.Close()
            Throw New EndOfStreamException("The bitmap table lies outside the map file.")
        End If

        ReDim bitm.bitmInfo(bitm.imageCount)
        Dim i As Integer
        For i = 1 To bitm.imageCount
            BR.BaseStream.Position = bitm.firstOffset + (116 * (i - 1))
            bitm.bitmInfo(i).itemoffset = BR.BaseStream.Position

            Dim trash As Integer = BR.ReadInt32
            bitm.bitmInfo(i).Width = BR.ReadInt16
            ' The width is rounded up to a multiple of 8, and the rounded width is what the
            ' preview, extract and inject code use. For example, 30 Mod 8 is 6, so 2 is added to
            ' give 32. ExtractRawBitmap does not round.
            If bitm.bitmInfo(i).Width Mod 8 > 0 Then
                bitm.bitmInfo(i).Width += 8 - (bitm.bitmInfo(i).Width Mod 8)
            End If
            bitm.bitmInfo(i).Height = BR.ReadInt16
            trash = BR.ReadInt32
            bitm.bitmInfo(i).Format = BR.ReadInt16

            BR.BaseStream.Position += 14
            bitm.bitmInfo(i).rawDataParts = 0

            ReDim bitm.bitmInfo(i).rawDataSize(6)
            ReDim bitm.bitmInfo(i).rawDataOffset(6)


            Dim v As Integer
            For v = 0 To 5
                bitm.bitmInfo(i).rawDataOffset(v) = BR.ReadInt32
                If bitm.bitmInfo(i).rawDataOffset(v) = -1 And bitm.bitmInfo(i).rawDataParts = 0 Then bitm.bitmInfo(i).rawDataParts = v

            Next v
            For v = 0 To 5
                bitm.bitmInfo(i).rawDataSize(v) = BR.ReadInt32
            Next
            For v = 0 To bitm.bitmInfo(i).rawDataParts - 1
                bitm.bitmInfo(i).rawDataTotalSize += bitm.bitmInfo(i).rawDataSize(v)

            Next
            ' The node's Tag holds the one-based image index, matching the slot in bitm.bitmInfo.
            Dim treNode As New TreeNode
            With treNode
                .Text = "Image" & i & " (" & bitm.bitmInfo(i).Width & "x" & bitm.bitmInfo(i).Height & ")"
                .Tag = i
            End With
            RawDataSc.treBitmaps.Nodes.Add(treNode)
        Next

        RawDataSc.lblImageCount.Text = bitm.imageCount
        ' The format label shows only image 1's format, even when the images differ.
        RawDataSc.lblBitmFormat.Text = ImageType(bitm.bitmInfo(1).Format)
        FS.Close()
        FS = Nothing
        BR.Close()
        BR = Nothing

        ' DisplayBitm runs after the streams are closed, since it opens its own file, which may be
        ' a shared map rather than this one.
        DisplayBitm(1)
        bitmPosition = 1
    End Function
    ''' <summary>
    ''' Returns True when every entry of the table fits in the stream, with only lastSize bytes
    ''' needed from the final entry. An empty table always fits. Long arithmetic keeps a large count
    ''' from overflowing Integer.
    ''' </summary>
    Private Function TableFitsInStream(ByVal s As Stream, ByVal start As Long, ByVal count As Integer, ByVal stride As Integer, ByVal lastSize As Integer) As Boolean
        'Checks that a table of count entries, stride bytes apart, lies within the stream
        If count < 0 Then Return False
        If count = 0 Then Return True
        If start < 0 Then Return False
        ' Example: start 1000, count 3, stride 116 and lastSize 76 give 1000 + 232 + 76 = 1308, so
        ' the stream must hold at least 1308 bytes.
        Return start + CLng(stride) * CLng(count - 1) + lastSize <= s.Length
    End Function
    ''' <summary>
    ''' Returns "Error" as a marker when the file is missing; every caller checks for it before
    ''' opening a stream.
    ''' </summary>
    Public Function BitmLocal() As String
        'Check if file is in current dirrectory, referance shared or single_player_shared if not
        'Intype: [nothing]
        'Returns: [string]
        Dim fileSplit() As String = Split(HaloMap.mapSelection, "\")
        Dim current As String
        Dim fileName As String
        Dim n As Integer
        ' Joins every path part but the last, each followed by "\"; "C:\Halo\maps\a.map" gives
        ' "C:\Halo\maps\".
        For n = 0 To UBound(fileSplit) - 1
            current += fileSplit(n) & "\"
        Next

        ' Only image 1's flags are checked, in this order: single_player_shared, then shared, then
        ' mainmenu. If none is set, the map itself is used.
        If bitm.bitmInfo(1).NeedsSpShared Then
            fileName = current & "single_player_shared.map"
        ElseIf bitm.bitmInfo(1).NeedsShared Then
            fileName = current & "shared.map"
        ElseIf bitm.bitmInfo(1).NeedsMainmenu Then
            fileName = current & "mainmenu.map"
        Else
            fileName = HaloMap.mapSelection
        End If

        ' On a missing file every preview label, the tree and the picture are cleared, so the
        ' panel shows no data left over from an earlier bitmap.
        If File.Exists(fileName) = False Then
            RawDataSc.treBitmaps.Nodes.Clear()
            RawDataSc.lblImageCount.Text = ""
            RawDataSc.lblBitmFormat.Text = ""
            RawDataSc.lblbitmSize.Text = ""
            RawDataSc.lblBitmOffset.Text = ""
            RawDataSc.pbxBitmPreview.Image = Nothing
            MsgBox("The file '" & fileName & "' Cannot be found, check to make sure it is in the same dirrectory as the map")
            fileName = "Error"
        End If

        Return fileName
    End Function
    ''' <summary>
    ''' BitmLocal is called twice, once to check and once to open, so the file is looked up anew
    ''' each time.
    ''' </summary>
    Public Function DisplayBitm(ByVal index As Integer)
        'Displays bitmap in preview
        'Intype: [integer]
        'Returns: [bitmap object(out of sub) ]
        If BitmLocal() = "Error" Then Exit Function

        Dim swiz As Boolean
        Dim FS As New FileStream(BitmLocal(), FileMode.Open)
        If bitm.bitmInfo(index).Format = bitmEnum.BITM_FORMAT_DXT1 Or bitm.bitmInfo(index).Format = bitmEnum.BITM_FORMAT_DXT2AND3 Or bitm.bitmInfo(index).Format = bitmEnum.BITM_FORMAT_DXT4AND5 Or bitm.bitmInfo(index).Format = bitmEnum.BITM_FORMAT_A1R5G5B5 Or bitm.bitmInfo(index).Format = bitmEnum.BITM_FORMAT_A4R4G4B4 Or bitm.bitmInfo(index).Format = bitmEnum.BITM_FORMAT_A8R8G8B8 Or bitm.bitmInfo(index).Format = bitmEnum.BITM_FORMAT_R5G6B5 Or bitm.bitmInfo(index).Format = bitmEnum.BITM_FORMAT_X8R8G8B8 Then
            swiz = True
        Else
            swiz = False
        End If
        Dim img As New ImageLib
        Dim w, h, s As Integer
        w = bitm.bitmInfo(index).Width
        h = bitm.bitmInfo(index).Height
        ' s is the byte size of a 32-bit-per-pixel image, for example 64*64*4 = 16384. The same
        ' count is copied to unmanaged memory below.
        s = (w * h) * 4
        ReDim decodedChunk(s)
        Dim hasPreview As Boolean = True
        ' The data is read from the file BitmLocal picked, which may be a shared map, using the
        ' offsets read into the table.
        Dim current() As Byte = bitm.bitmInfo(index).ReadBin(FS) 'Read in compressed bitmap
        ' DXT data goes to the ImageLib decoders. 32-bit formats are only deswizzled, so their
        ' bytes are used as-is. The 16-bit formats handled here are deswizzled and then widened to
        ' 32 bits.
        Select Case bitm.bitmInfo(index).Format

            Case bitmEnum.BITM_FORMAT_DXT1
                decodedChunk = img.DecodeDXT1(h, w, current) 'Decompress bitmaps to decodedChunk
            Case bitmEnum.BITM_FORMAT_DXT2AND3
                decodedChunk = img.DecodeDXT23(h, w, current)
            Case bitmEnum.BITM_FORMAT_DXT4AND5
                decodedChunk = img.DecodeDXT45(h, w, current)
            Case bitmEnum.BITM_FORMAT_X8R8G8B8, bitmEnum.BITM_FORMAT_A8R8G8B8
                decodedChunk = SwizzlePicture(current, w, h, -1, 32, SwizzleType.DeSwizzle)

            Case bitmEnum.BITM_FORMAT_R5G6B5, bitmEnum.BITM_FORMAT_A4R4G4B4
                decodedChunk = img.Decode16(SwizzlePicture(current, w, h, -1, 16, SwizzleType.DeSwizzle), bitm.bitmInfo(index).Format)

            ' Any other format, A1R5G5B5 included, gets a 64x64 buffer of zero bytes, which is
            ' transparent under Format32bppArgb, with "No Preview Available" drawn on top below.
            Case Else
                s = (64 * 64) * 4
                ReDim decodedChunk(s)
                h = 64
                w = 64
                hasPreview = False
        End Select
        ' The old block is freed before the new one is allocated; the previous b must no longer be
        ' drawn after this.
        Marshal.FreeHGlobal(ptr)
        ptr = Marshal.AllocHGlobal(s)
        Dim copy As New WINAPI
        Call copy.CopyMemory(ptr, decodedChunk, s)
        ' The stride of 4*w bytes matches the 4 bytes per pixel in decodedChunk, and the Bitmap
        ' reads straight from ptr.
        b = New Bitmap(w, h, 4 * w, Imaging.PixelFormat.Format32bppArgb, ptr)
        If hasPreview = False Then b = img.Overlay(w, h, b, "No Preview Available", New Font("Verdana", 6), Color.White, False, False)
        RawDataSc.pbxBitmPreview.Image = b
        RawDataSc.lblbitmSize.Text = bitm.bitmInfo(index).rawDataTotalSize
        ' Offsets past 0x7FFFFFFF are stored as negative Int32 values, so adding 2^32 gives the
        ' unsigned value; -2147483648 shows as 0x80000000.
        If bitm.bitmInfo(index).rawDataOffset(0) < 0 Then
            RawDataSc.lblBitmOffset.Text = "0x" & Hex(bitm.bitmInfo(index).rawDataOffset(0) + 4294967296L)
        Else
            RawDataSc.lblBitmOffset.Text = "0x" & Hex(bitm.bitmInfo(index).rawDataOffset(0))
        End If
        FS.Close()
        FS = Nothing

    End Function
    ''' <summary>
    ''' Writes the image at bitmPosition to a .dds file: a DDS header built from the table entry,
    ''' then the pixel data. DXT data is written unchanged, while 32-bit and 16-bit formats are
    ''' deswizzled first.
    ''' </summary>
    Public Function ExtractBitm()
        'Extracts the selected bitmap to a dds file
        'Intype: [nothing]
        'Returns: [Nothing]
        If BitmLocal() = "Error" Then Exit Function


        Dim FS As New FileStream(BitmLocal(), FileMode.Open)
        ' The default save name is the last part of the tag path, taken after its final backslash.
        Dim FName = HaloMap.tag(POS).filePath.Substring(HaloMap.tag(POS).filePath.LastIndexOf("\") + 1)

        With ofdSave
            .Title = "Save Bitmap"
            .FileName = FName & ".dds"
            .Filter = "DDS Texture File (*.dds)|*.dds"
            If .ShowDialog() = DialogResult.Cancel Then
                FS.Close()
                Exit Function
            End If
        End With
        ' The map stream is closed on each early exit, because it was opened before the dialog.
        If ofdSave.FileName = "" Then
            FS.Close()
            Exit Function
        End If
        Dim FS2 As New FileStream(ofdSave.FileName, FileMode.Create)
        Dim BW As New BinaryWriter(FS2)
        Dim HEAD As New DDS_HEADER_STRUCTURE
        Dim ii As Integer = bitmPosition

        Dim curbitm() As Byte
        With bitm.bitmInfo(ii)
            Dim w As Integer = .Width
            Dim h As Integer = .Height

            curbitm = .ReadBin(FS)
            ' The swizzle bit count must match the bytes per pixel: 32 gives 4 bytes per pixel and
            ' 16 gives 2, or pixels would be cut apart.
            If bitm.bitmInfo(ii).Format = bitmEnum.BITM_FORMAT_A8R8G8B8 Or bitm.bitmInfo(ii).Format = bitmEnum.BITM_FORMAT_X8R8G8B8 Then curbitm = SwizzlePicture(curbitm, w, h, -1, 32, SwizzleType.DeSwizzle)
            If bitm.bitmInfo(ii).Format = bitmEnum.BITM_FORMAT_A1R5G5B5 Or bitm.bitmInfo(ii).Format = bitmEnum.BITM_FORMAT_R5G6B5 Or bitm.bitmInfo(ii).Format = bitmEnum.BITM_FORMAT_A4R4G4B4 Then curbitm = SwizzlePicture(curbitm, w, h, -1, 16, SwizzleType.DeSwizzle)

            ' The header takes its sizes and format from the table entry, which holds the width
            ' rounded to a multiple of 8.
            HEAD.generate(bitm.bitmInfo(ii))
            HEAD.writeStruct(BW)
            BW.Write(curbitm)

        End With
        MsgBox("Done extracting bitmap", MsgBoxStyle.Information, "Extract Bitmap")

        FS.Close()
        FS = Nothing
        BW.Close()
        BW = Nothing
    End Function
    ''' <summary>
    ''' After injecting, the preview is redrawn from the file and changesMade is set, so the new
    ''' data shows at once.
    ''' </summary>
    Public Function InjectBitm()
        'Injects the specified bitmap into it's meta data
        'Intype: []
        'Returns: [Nothing]
        With ofdOpen
            .Title = "Select a Bitmap to inject"
            .FileName = ""
            .Filter = "DDS Texture File (*.dds)|*.dds"
            If .ShowDialog() = DialogResult.Cancel Then Exit Function
        End With
        If ofdOpen.FileName = "" Then Exit Function
        Dim FS2 As New FileStream(ofdOpen.FileName, FileMode.Open)
        Dim BR As New BinaryReader(FS2)
        MsgBox(InjectDDS(BR, bitmPosition), MsgBoxStyle.Information, "Inject Bitmap")
        FS2.Close()
        FS2 = Nothing
        BR.Close()
        BR = Nothing
        DisplayBitm(bitmPosition)
        changesMade = True

    End Function
    ''' <summary>
    ''' Checks the DDS header against the target image's format, writes the new width and height
    ''' into the entry, then writes rawDataTotalSize bytes of pixel data over the old data. Returns
    ''' the message to show, and it always closes br.
    ''' </summary>
    Public Function InjectDDS(ByVal br As BinaryReader, Optional ByVal index As Integer = 0) As String
        'Injects the specified bitmap into it's meta data
        'Intype: [binaryreader]
        'Returns: [string]
        If BitmLocal() = "Error" Then
            br.Close()
            br = Nothing
            Exit Function
        End If
        Dim FS As New FileStream(BitmLocal(), FileMode.Open)
        Dim BW As New BinaryWriter(FS)
        Dim hd As New DDS_HEADER_STRUCTURE
        hd.readStruct(br)
        Dim outmsg As String
        ' Only the first four header bytes are checked; anything else is refused before the map is
        ' written.
        If hd.magic <> "DDS " Then
            FS.Close()
            Return "Invalid Header: " & vbCrLf & "You must choose a valid DDS format texture."
        End If
        Dim go As Boolean = True
        With hd.ddsd.ddfPixelFormat
            ' Only the DXT FourCC values are checked against the target format. Any other FourCC
            ' falls through with go still True, and the data is written as it is.
            Select Case .FourCC
                Case "DXT1"
                    If bitm.bitmInfo(index).Format <> bitmEnum.BITM_FORMAT_DXT1 Then
                        go = False
                        outmsg += "Bitmap being injected must be DXT1." & vbCrLf
                    End If
                Case "DXT2", "DXT3"
                    If bitm.bitmInfo(index).Format <> bitmEnum.BITM_FORMAT_DXT2AND3 Then
                        go = False
                        outmsg += "Bitmap being injected must be DXT2 or DXT3." & vbCrLf
                    End If
                Case "DXT4", "DXT5"
                    If bitm.bitmInfo(index).Format <> bitmEnum.BITM_FORMAT_DXT4AND5 Then
                        go = False
                        outmsg += "Bitmap being injected must be DXT4 or DXT5." & vbCrLf
                    End If
                Case Else

            End Select
        End With
        Dim w As Integer = bitm.bitmInfo(index).Width
        Dim h As Integer = bitm.bitmInfo(index).Height
        If go Then
            ' The new dimensions are stored in the entry and written to the map before the pixel
            ' data, but the raw data size stays the same.
            bitm.bitmInfo(index).Height = hd.ddsd.height
            bitm.bitmInfo(index).Width = hd.ddsd.width
            bitm.bitmInfo(index).Write(BW)
            BW.Flush()
            Try
                ' VB sizes arrays by upper bound, so blank holds rawDataTotalSize + 1 bytes, all
                ' zero.
                Dim blank() As Byte = New Byte(bitm.bitmInfo(index).rawDataTotalSize) {}

                Dim injectbyte() As Byte
                injectbyte = br.ReadBytes(bitm.bitmInfo(index).rawDataTotalSize)
                ' ReadBytes returns at most rawDataTotalSize bytes, one fewer than blank holds, so
                ' the data is always copied into blank. With a total of 8192 and 8000 bytes in the
                ' file, the last 193 bytes stay zero.
                If injectbyte.Length < blank.Length Then
                    injectbyte.CopyTo(blank, 0)
                    injectbyte = blank

                End If

                ' The byte count written is the padded buffer's length; a read error goes to the
                ' Catch and becomes the returned message.
                bitm.bitmInfo(index).WriteBin(BW, injectbyte)
                outmsg = "Done injecting bitmap"
            Catch Exc As Exception
                outmsg = "An error occured while importing data: " & vbCrLf & Exc.Message

            End Try

            FS.Flush()
            BW.Flush()
        End If
        br.Close()
        br = Nothing
        FS.Close()
        FS = Nothing

        Return outmsg
    End Function
    ''' <summary>
    ''' Reorders pixels between linear row order and the order given by Swizzle.Index. DeSwizzle
    ''' takes each linear pixel from its swizzled slot, and Swizzle does the reverse. The output has
    ''' the input's length, and bytes past width*height pixels stay zero.
    ''' </summary>
    Public Function SwizzlePicture(ByVal bin() As Byte, ByVal width As Integer, ByVal height As Integer, ByVal depth As Integer, ByVal BitCount As Integer, ByVal Action As SwizzleType) As Byte()
        'swizzles given bin based on given action
        Dim sw As New Swizzle(width, height, depth)
        Dim outBin(bin.Length - 1) As Byte
        Dim i, j, k, l, s, d As Integer

        For i = 0 To height - 1
            For j = 0 To width - 1
                Select Case Action
                    Case SwizzleType.DeSwizzle
                        ' Byte offset of a linear pixel: for row 1, column 2, width 4 and 32 bits,
                        ' it is (4+2)*4 = 24.
                        s = ((i * width) + j) * (BitCount / 8)
                        d = sw.Index(j, i, -1) * (BitCount / 8)

                    Case SwizzleType.Swizzle
                        d = ((i * width) + j) * (BitCount / 8)
                        s = sw.Index(j, i, -1) * (BitCount / 8)

                End Select

                ' Copies one whole pixel: 4 bytes for 32-bit data or 2 for 16-bit, since
                ' BitCount/8 sets the count.
                For k = 0 To (BitCount / 8) - 1
                    outBin(s + k) = bin(d + k)
                Next
            Next
        Next
        Return outBin
    End Function
#End Region
#Region "Bitmap Formats"
    ''' <summary>
    ''' Maps a format code to its display name; codes not listed give "Unknown".
    ''' </summary>
    Public Function ImageType(ByVal i As Integer) As String
        'Returns a string value of the bitmap type if given it's number
        Select Case i
            Case bitmEnum.BITM_FORMAT_A8
                Return "A8"
            Case bitmEnum.BITM_FORMAT_Y8
                Return "Y8"
            Case bitmEnum.BITM_FORMAT_AY8
                Return "AY8"
            Case bitmEnum.BITM_FORMAT_A8Y8
                Return "A8Y8"
            Case bitmEnum.BITM_FORMAT_R5G6B5
                Return "R5G6B5"
            Case bitmEnum.BITM_FORMAT_A1R5G5B5
                Return "A1R5G5B5"
            Case bitmEnum.BITM_FORMAT_A4R4G4B4
                Return "A4R4G4B4"
            Case bitmEnum.BITM_FORMAT_X8R8G8B8
                Return "X8R8G8B8"
            Case bitmEnum.BITM_FORMAT_A8R8G8B8
                Return "A8R8G8B8"
            Case bitmEnum.BITM_FORMAT_DXT1
                Return "DXT1"
            Case bitmEnum.BITM_FORMAT_DXT2AND3
                Return "DXT2/DXT3"
            Case bitmEnum.BITM_FORMAT_DXT4AND5
                Return "DXT4/DXT5"
            Case bitmEnum.BITM_FORMAT_P8
                Return "P8"
            Case Else
                Return "Unknown"
        End Select
    End Function
#End Region
#Region "Load Model Meta"
    ''' <summary>
    ''' The model count sits at meta offset 36 and the table pointer at 40. The table itself starts
    ''' 52 bytes past that pointer, once HaloMap.mapMagic is subtracted to give a file position.
    ''' </summary>
    Public Function ReadMODEMeta()
        'Reads the mode metadata from a map into memory
        'Intype: [nothing]
        'Returns: [nothing]
        Dim FS As New FileStream(HaloMap.mapSelection, FileMode.Open)
        Dim BR As New BinaryReader(FS)
        BR.BaseStream.Position = HaloMap.tag(POS).MetaOffset + 36
        mode.modelCount = BR.ReadInt32()
        BR.BaseStream.Position = HaloMap.tag(POS).MetaOffset + 40
        mode.modelFirstOffset = BR.ReadInt32() - HaloMap.mapMagic
        MsgBox(Hex(mode.modelFirstOffset))
        ' Entries are 100 bytes apart, but only their first 8 bytes are read, so only 8 bytes of
        ' the last entry must lie in the file.
        If Not TableFitsInStream(FS, mode.modelFirstOffset + 52, mode.modelCount, 100, 8) Then
            BR.Close()
            FS.Close()
            Throw New EndOfStreamException("The model table lies outside the map file.")
        End If
        BR.BaseStream.Position = mode.modelFirstOffset + 52
        RawDataSc.treModels.Nodes.Clear()
        ReDim mode.modelInfo(mode.modelCount)
        Dim i As Integer
        For i = 1 To mode.modelCount
            mode.modelInfo(i).rawDataOffset = BR.ReadInt32()
            mode.modelInfo(i).rawDataSize = BR.ReadInt32()
            ' Each entry gives an Int32 offset and an Int32 size, then 92 bytes are skipped, so
            ' the next read starts 100 bytes on.
            BR.BaseStream.Position += 92
            Dim treNode As New TreeNode
            treNode.Text = "Model" & i
            treNode.Tag = i
            RawDataSc.treModels.Nodes.Add(treNode)
        Next

        RawDataSc.lblModelCount.Text = mode.modelCount
        FS.Close()
        FS = Nothing
        BR.Close()
        BR = Nothing

        DisplayModeInfo(1)

    End Function
    ''' <summary>
    ''' Shows the stored offset, passed through Unsigned, in hex, and the size as read; position is
    ''' one-based, as in ReadMODEMeta.
    ''' </summary>
    Public Function DisplayModeInfo(ByVal position As Integer)
        'Displays model information
        'Intype: [integer]
        'Returns: [nothing]

        RawDataSc.lblMODEOffset.Text = Hex(Unsigned(mode.modelInfo(position).rawDataOffset))
        RawDataSc.lblMODESize.Text = mode.modelInfo(position).rawDataSize

    End Function
#End Region

#Region "tagStructures"
    'Tags require two structures one to hold each value and one to hold the value and all it's sub structures
    Public Structure TAG_STRUCT
        Dim name As String
        Dim size As Integer
        Dim values() As VALUE_STRUCT
        ''' <summary>
        ''' Direct index into values; an index outside the array throws IndexOutOfRangeException.
        ''' </summary>
        Public Function Value(ByVal index As Integer) As VALUE_STRUCT
            Return values(index)
        End Function
        ''' <summary>
        ''' Linear search that returns the first value whose name matches, so later duplicates are
        ''' never found.
        ''' </summary>
        Public Function Value(ByVal name As String) As VALUE_STRUCT
            Dim i As Integer
            Do While i < values.Length AndAlso values(i).name <> name
                i = i + 1
            Loop
            ' Not found gives a default VALUE_STRUCT instead of an error, so callers must check
            ' its fields.
            If i = values.Length Then
                Dim empty As New VALUE_STRUCT
                Return empty
            End If
            Return values(i)
        End Function
    End Structure
#End Region

    Partial Public Structure AdpcmHeader
        'Holds the header data for ADPCM wave files such as from the XBOX
        Public RiffHeader As String
        Public WaveHeader As String
        Public FmtHeader As String '4
        ''' <summary>
        ''' Byte length of the fmt section's body: the fields from WaveTypeFormat through
        ''' ExtraParamBlockSize come to 20 bytes.
        ''' </summary>
        Public WaveSectionChunkSize As Integer
        Public WaveTypeFormat As Short
        Public BitsPerSample As Short '4
        Public ExtraParamSize As Short
        Public ExtraParamBlockSize As Short
        Public DataHeader As String '5
        Public DataChunkSize As Integer
        Public FileSize As Integer '2
        Public ChannelCount As Short
        Public SampleRate As Integer
        Public ByteRate As Integer '3
        Public BlockAlignment As Short

        ''' <summary>
        ''' The caller must call this before WriteHeader, because WriteHeader reads every string
        ''' field.
        ''' </summary>
        Public Sub GenerateHeader(ByVal DataLength As Integer, ByVal NumChannels As Integer, Optional ByVal NewSampleRate As Integer = 44100)
            'Generates a header for xbox 44.1KHZ ADPCM wave Files
            'Intype: [integer, integer, integer (optional)]
            'Returns: [Nothing]
            RiffHeader = "RIFF" 'File Header '1
            WaveHeader = "WAVE"
            FmtHeader = "fmt " '4
            WaveSectionChunkSize = &H14 'Default?
            WaveTypeFormat = &H69 'ADPCM
            BitsPerSample = &H4 '4
            ExtraParamSize = 2 'Default?
            ExtraParamBlockSize = &H40 'Default?
            DataHeader = "data"
            ' For 1000 data bytes, DataChunkSize is 996 and FileSize is 996 + 44 = 1040.
            DataChunkSize = DataLength - 4
            FileSize = DataChunkSize + &H2C '2
            ChannelCount = NumChannels
            SampleRate = NewSampleRate
            ' For 2 channels at 44100 Hz this gives 2*44100*4/8 = 44100 bytes per second.
            ByteRate = NumChannels * SampleRate * 4 / 8 '3, bit rate per channel * freq * magic number (4) / (8)
            ' The block alignment grows with the channel count: 36 for mono and 72 for stereo.
            BlockAlignment = &H24 * NumChannels
        End Sub

        ''' <summary>
        ''' Writes a 48-byte header in RIFF order, which is not the order the fields are declared
        ''' in; BinaryWriter stores the numbers little-endian.
        ''' </summary>
        Public Sub WriteHeader(ByRef BW As BinaryWriter)
            'Writes the header information to a binary writer
            Dim i As Integer
            ' The tags are written one byte per character, because BinaryWriter.Write(String)
            ' would add a length prefix.
            For i = 1 To RiffHeader.Length
                BW.BaseStream.WriteByte(Asc(Mid(RiffHeader, i, 1)))
            Next

            ' The size field comes straight after "RIFF", before "WAVE", as the RIFF layout
            ' requires.
            BW.Write(FileSize)
            For i = 1 To WaveHeader.Length
                BW.BaseStream.WriteByte(Asc(Mid(WaveHeader, i, 1)))
            Next

            For i = 1 To FmtHeader.Length
                BW.BaseStream.WriteByte(Asc(Mid(FmtHeader, i, 1)))
            Next

            BW.Write(WaveSectionChunkSize)
            BW.Write(WaveTypeFormat)
            BW.Write(ChannelCount)
            BW.Write(SampleRate)
            BW.Write(ByteRate)
            BW.Write(BlockAlignment)
            BW.Write(BitsPerSample)
            BW.Write(ExtraParamSize)
            BW.Write(ExtraParamBlockSize)

            For i = 1 To DataHeader.Length
                BW.BaseStream.WriteByte(Asc(Mid(DataHeader, i, 1)))
            Next

            BW.Write(DataChunkSize)
        End Sub
    End Structure

End Class
