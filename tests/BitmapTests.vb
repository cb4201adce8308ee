''' <summary>
''' Builds a Halo 2 map with three bitm tags whose images are hand-made DXT1, DXT3, DXT5, swizzled
''' A8R8G8B8, R5G6B5 and A4R4G4B4 data, then checks the Raw Data window's image list, decoded
''' previews, DDS extraction and injection. BitmapMap refills the shared Images list, and Dds reads
''' it back, so Dds matches only the map BitmapMap made last. Every expected pixel is worked out by
''' hand from the block layouts, so each assertion traces one decoding rule.
''' </summary>
Public Class BitmapTests
    Private Shared Function Bytes(ParamArray values() As Integer) As Byte()
        Return values.Select(Function(v) CByte(v)).ToArray()
    End Function

    ' A DXT1 block of red, blue and their mixes (indices 0 1 2 3 on each row), then one with
    ' c0 <= c1: blue, red, their average and transparent black.
    Private Shared ReadOnly Dxt1Block() As Byte = Bytes(&H0, &HF8, &H1F, &H0, &HE4, &HE4, &HE4, &HE4)
    ''' <summary>
    ''' The colour words are read little-endian: c0 is 0x001F and c1 is 0xF800.
    ''' </summary>
    Private Shared ReadOnly Dxt1Transparent() As Byte = Bytes(&H1F, &H0, &H0, &HF8, &HE4, &HE4, &HE4, &HE4)
    ''' <summary>
    ''' Expected colours for indices 0 to 3 of Dxt1Block. With c0 = 0xF800 (red) above c1 = 0x001F
    ''' (blue), index 2 is two thirds red plus one third blue, giving 170, 0, 85, and index 3 is the
    ''' reverse.
    ''' </summary>
    Private Shared ReadOnly Colours() As Color = {Color.FromArgb(255, 255, 0, 0), Color.FromArgb(255, 0, 0, 255), Color.FromArgb(255, 170, 0, 85), Color.FromArgb(255, 85, 0, 170)}

    ''' <summary>
    ''' Lays the blocks one after another, as compressed textures store their 4x4 blocks.
    ''' </summary>
    Private Shared Function Repeat(ByVal block() As Byte, ByVal count As Integer) As Byte()
        Return Enumerable.Repeat(block, count).SelectMany(Function(b) b).ToArray()
    End Function

    ''' <summary>
    ''' The texel's index in a swizzled texture of up to 16x16: bits taken in turn from x and y.
    ''' </summary>
    Private Shared Function Swizzled(ByVal x As Integer, ByVal y As Integer) As Integer
        ' Bit b of x goes to bit 2b and bit b of y goes to bit 2b+1. For example, x = 3 and y = 1
        ' give 0b111 = 7. Only four bits of each coordinate are used.
        For b As Integer = 0 To 3
            Swizzled = Swizzled Or (((x >> b) And 1) << (2 * b)) Or (((y >> b) And 1) << (2 * b + 1))
        Next
    End Function

    ''' <summary>
    ''' A swizzled image of size x size texels of bytes each, texel (x, y) holding the given bytes.
    ''' </summary>
    Private Shared Function SwizzledTexels(ByVal size As Integer, ByVal bytes As Integer, ByVal texel As Func(Of Integer, Integer, Byte())) As Byte()
        ' Each texel's bytes land at its swizzled index times the texel width, so texel(x, y) must
        ' return exactly bytes bytes.
        Dim data(size * size * bytes - 1) As Byte
        For y As Integer = 0 To size - 1
            For x As Integer = 0 To size - 1
                texel(x, y).CopyTo(data, Swizzled(x, y) * bytes)
            Next
        Next
        Return data
    End Function

    ''' <summary>
    ''' A swizzled A8R8G8B8 image of size x size texels of the given colours.
    ''' </summary>
    Private Shared Function SwizzledArgb(ByVal size As Integer, ByVal colour As Func(Of Integer, Integer, Color)) As Byte()
        ' ToArgb packs the colour as 0xAARRGGBB, and on a little-endian machine GetBytes stores it
        ' as B, G, R, A.
        Return SwizzledTexels(size, 4, Function(x, y) BitConverter.GetBytes(colour(x, y).ToArgb()))
    End Function

    ''' <summary>
    ''' A swizzled 8x8 image of 16-bit texels whose quadrants hold the four values.
    ''' </summary>
    Private Shared Function Swizzled16(ParamArray quadrants() As Integer) As Byte()
        ' The quadrant index is x \ 4 + 2 * (y \ 4): 0 is top-left, 1 top-right, 2 bottom-left and
        ' 3 bottom-right.
        Return SwizzledTexels(8, 2, Function(x, y) BitConverter.GetBytes(CUShort(quadrants(x \ 4 + 2 * (y \ 4)))))
    End Function

    ''' <summary>
    ''' Red is fixed at 0x80, green rises 16 per row and blue rises 16 per column, so every texel of
    ''' the 8x8 image differs.
    ''' </summary>
    Private Shared ReadOnly Ramp As Func(Of Integer, Integer, Color) = Function(x, y) Color.FromArgb(255, &H80, y * 16, x * 16)
    ' White, magenta, cyan and gray quadrants.
    Private Shared ReadOnly Quadrants As Func(Of Integer, Integer, Color) = Function(x, y) {Color.White, Color.Magenta, Color.Cyan, Color.Gray}(x \ 8 + 2 * (y \ 8))

    ''' <summary>
    ''' Holds the first bitm tag's four images in order; each BitmapMap call refills it, and Dds
    ''' reads from it.
    ''' </summary>
    Public Shared Images As New List(Of Byte())

    ''' <summary>
    ''' A bitm tag whose image table lists 8x8 images of DXT1, DXT3, DXT5 and swizzled A8R8G8B8
    ''' data, one with a 16x16 A8R8G8B8 image and one with 8x8 R5G6B5 and A4R4G4B4 images, all in
    ''' the map after rawBefore bytes.
    ''' </summary>
    Public Shared Function BitmapMap(Optional ByVal rawBefore As Integer = 0) As TestMap
        Dim map As New TestMap(8)
        ' This is padding before the images. With the default of 0 it is New Byte(-1), which is
        ' empty.
        map.AddRaw(New Byte(rawBefore - 1) {})
        map.Add("weap", "objects\weapons\rifle\rifle", 16)
        ' The meta is a 76-byte header plus one 116-byte entry per image. Coming after weap, this
        ' tag is tag 2, scope is tag 3 and sixteen is tag 4.
        Dim bitm As TestTag = map.Add("bitm", "objects\weapons\rifle\bitmaps\rifle", 76 + 4 * 116)
        Dim scope As TestTag = map.Add("bitm", "objects\weapons\rifle\bitmaps\scope", 76 + 116)
        Dim sixteen As TestTag = map.Add("bitm", "objects\weapons\rifle\bitmaps\sixteen", 76 + 2 * 116)
        Dim dxt3 As New List(Of Byte)
        ' DXT3 alpha stores 4-bit values with the low nibble first. Byte k therefore holds alphas
        ' 2k and 2k+1, so texel i gets alpha i.
        For k As Integer = 0 To 7
            dxt3.Add(CByte((2 * k) Or ((2 * k + 1) << 4)))
        Next
        dxt3.AddRange(Dxt1Block)
        ' alpha0 = 255 is above alpha1 = 0, which selects eight interpolated alpha levels.
        Dim dxt5 As New List(Of Byte)(Bytes(255, 0))
        Dim bits As Long
        ' Texel i takes the 3-bit index i Mod 8. Sixteen such indices fill 48 bits, so only the
        ' first six little-endian bytes are kept.
        For i As Integer = 0 To 15
            bits = bits Or (CLng(i Mod 8) << (3 * i))
        Next
        dxt5.AddRange(BitConverter.GetBytes(bits).Take(6))
        dxt5.AddRange(Dxt1Block)
        Images.Clear()
        ' The 8x8 image is four blocks; only the bottom-right block is Dxt1Transparent.
        Images.Add(Repeat(Dxt1Block, 3).Concat(Dxt1Transparent).ToArray())
        Images.Add(Repeat(dxt3.ToArray(), 4))
        Images.Add(Repeat(dxt5.ToArray(), 4))
        Images.Add(SwizzledArgb(8, Ramp))
        ' The format codes follow image order: DXT1, DXT3, DXT5 and A8R8G8B8.
        PutImages(map, bitm, 8, {14, 15, 16, 11}, Images)
        PutImages(map, scope, 16, {11}, {SwizzledArgb(16, Quadrants)})
        ' The R5G6B5 values are red, green, blue and white. The A4R4G4B4 values keep alpha in the
        ' top nibble, so 0x80F0 is alpha 8 with green 15.
        PutImages(map, sixteen, 8, {6, 9}, {Swizzled16(&HF800, &H7E0, &H1F, &HFFFF), Swizzled16(&HFF00, &H80F0, &HF00F, &HFFF)})
        Return map
    End Function

    ''' <summary>
    ''' Writes the bitm tag's image table at 76, one entry per image, and adds the images as raw data.
    ''' </summary>
    Private Shared Sub PutImages(ByVal map As TestMap, ByVal bitm As TestTag, ByVal size As Short, ByVal formats() As Integer, ByVal data As IList(Of Byte()))
        ' Offset 68 holds the image count. Offset 72 holds the table's address, which is the tag
        ' offset plus 76 plus TestMap.Magic.
        bitm.Put(68, data.Count)
        bitm.Put(72, bitm.Offset + 76 + TestMap.Magic)
        For i As Integer = 0 To data.Count - 1
            Dim entry As Integer = 76 + 116 * i
            ' Each entry holds the class at +0, the width at +4, the height at +6 and the format
            ' at +12.
            TestMap.ClassBytes("mtib").CopyTo(bitm.Meta, entry)
            BitConverter.GetBytes(size).CopyTo(bitm.Meta, entry + 4)
            BitConverter.GetBytes(size).CopyTo(bitm.Meta, entry + 6)
            BitConverter.GetBytes(CShort(formats(i))).CopyTo(bitm.Meta, entry + 12)
            ' The raw offset goes at +28, the next five slots hold -1, and the byte length goes at
            ' +52.
            bitm.Put(entry + 28, map.AddRaw(data(i)))
            For v As Integer = 1 To 5
                bitm.Put(entry + 28 + 4 * v, -1)
            Next
            bitm.Put(entry + 52, data(i).Length)
        Next
    End Sub

    Private Function Preview(ByVal image As Integer) As Bitmap
        ' Image numbers are 1-based and tree nodes are 0-based; selecting the node alone is what
        ' the test relies on to refresh the preview.
        RawDataSc.treBitmaps.SelectedNode = RawDataSc.treBitmaps.Nodes(image - 1)
        Return RawDataSc.pbxBitmPreview.Image
    End Function

    Private Sub OpenBitmap()
        ' Shows the Raw Data window before selecting, so the window fills when tag 2, the first
        ' bitm, is selected.
        Open(BitmapMap())
        MainSc.mnuWindowsRawData.PerformClick()
        SelectTag(2)
    End Sub

    <Fact>
    Public Sub TheImagesAreListedWithTheirSizeAndFormat()
        OpenBitmap()
        Assert.Equal(New String() {"Image1 (8x8)", "Image2 (8x8)", "Image3 (8x8)", "Image4 (8x8)"}, RawDataSc.treBitmaps.Nodes.Cast(Of TreeNode).Select(Function(n) n.Text).ToArray())
        Assert.Equal("4", RawDataSc.lblImageCount.Text)
        Assert.Equal("DXT1", RawDataSc.lblBitmFormat.Text)
        Assert.Equal("Internal", RawDataSc.lblBitmLocation.Text)
        ' DXT1 uses 8 bytes per 4x4 block, so four blocks make 32 bytes. With no padding, the
        ' first image starts at RawStart.
        Assert.Equal("32", RawDataSc.lblbitmSize.Text)
        Assert.Equal("0x" & Hex(TestMap.RawStart), RawDataSc.lblBitmOffset.Text)
    End Sub

    <Fact>
    Public Sub TheImagesPreviewAsThePixelsWritten()
        OpenBitmap()
        Dim b As Bitmap = Preview(1)
        ' Row 2 of block 0 and row 1 of block 1 both hold indices 0 to 3 from left to right.
        For x As Integer = 0 To 3
            Assert.Equal(Colours(x).ToArgb(), b.GetPixel(x, 2).ToArgb())
            Assert.Equal(Colours(x).ToArgb(), b.GetPixel(x + 4, 1).ToArgb())
        Next
        ' In the bottom-right block, index 0 is blue, index 2 is the average 127, 0, 127, and
        ' index 3 is all zero.
        Assert.Equal(Color.FromArgb(255, 0, 0, 255).ToArgb(), b.GetPixel(4, 5).ToArgb())
        Assert.Equal(Color.FromArgb(255, 127, 0, 127).ToArgb(), b.GetPixel(6, 5).ToArgb())
        Assert.Equal(0, b.GetPixel(7, 5).ToArgb())

        b = Preview(2)
        ' Texel (2, 1) is block texel 6, so alpha is 6 * 17 with colour index 2. Texel (7, 7) is
        ' the last texel of block 3, so alpha is 15 * 17 with index 3.
        Assert.Equal(Color.FromArgb(6 * 17, 170, 0, 85).ToArgb(), b.GetPixel(2, 1).ToArgb())
        Assert.Equal(Color.FromArgb(15 * 17, 85, 0, 170).ToArgb(), b.GetPixel(7, 7).ToArgb())

        b = Preview(3)
        ' Indices 0 and 1 give 255 and 0. Index j from 2 to 7 gives (8 - j) * 255 / 7, truncated;
        ' for example, 6 * 255 / 7 = 218.
        Dim levels() As Integer = {255, 0, 218, 182, 145, 109, 72, 36}
        For i As Integer = 0 To 15
            Assert.Equal(levels(i Mod 8), CInt(b.GetPixel(i Mod 4, i \ 4).A))
        Next

        ' The swizzled image must come back in row order, texel for texel as Ramp.
        b = Preview(4)
        For y As Integer = 0 To 7
            For x As Integer = 0 To 7
                Assert.Equal(Ramp(x, y).ToArgb(), b.GetPixel(x, y).ToArgb())
            Next
        Next

        SelectTag(4)
        ' Sampled at (2 or 6, 2 or 6), one point per quadrant. 0x80F0 gives alpha 8 * 17 = 136,
        ' and 0x0FFF gives alpha 0.
        Dim sixteen()() As Color = {New Color() {Color.Red, Color.Lime, Color.Blue, Color.White}, New Color() {Color.Red, Color.FromArgb(136, 0, 255, 0), Color.Blue, Color.FromArgb(0, 255, 255, 255)}}
        For image As Integer = 1 To 2
            b = Preview(image)
            For q As Integer = 0 To 3
                Assert.Equal(sixteen(image - 1)(q).ToArgb(), b.GetPixel(2 + 4 * (q Mod 2), 2 + 4 * (q \ 2)).ToArgb())
            Next
        Next
    End Sub

    ''' <summary>
    ''' Builds an in-memory DDS file: a header made from the loaded image's info with the format
    ''' replaced, followed by that image's bytes from Images. The reader starts at offset 0.
    ''' </summary>
    Private Function Dds(ByVal image As Integer, ByVal format As Short) As BinaryReader
        Dim header As New frmMain.DDS_HEADER_STRUCTURE
        Dim info As frmMain.BITM_HEADER_STRUCT = MainSc.bitm.bitmInfo(image)
        info.Format = format
        header.generate(info)
        Dim file As New MemoryStream
        Dim w As New BinaryWriter(file)
        header.writeStruct(w)
        w.Write(Images(image - 1))
        file.Position = 0
        Return New BinaryReader(file)
    End Function

    <Fact>
    Public Sub AnExtractedDdsInjectsAgainAndLeavesTheMapAsItWas()
        OpenBitmap()
        ' Injecting the very data already in the map must leave the file byte-for-byte identical.
        Dim before() As Byte = File.ReadAllBytes(MainSc.HaloMap.mapSelection)
        For image As Integer = 1 To 3
            Preview(image)
            Assert.Equal("Done injecting bitmap", MainSc.InjectDDS(Dds(image, MainSc.bitm.bitmInfo(image).Format), image))
            Assert.Equal(before, File.ReadAllBytes(MainSc.HaloMap.mapSelection))
        Next
        ' Image 2 is DXT3 but is offered with a format-14 header, so the inject is refused and the
        ' file stays unchanged.
        Assert.Equal("Bitmap being injected must be DXT1." & vbCrLf, MainSc.InjectDDS(Dds(2, 14), 2))
        Assert.Equal(before, File.ReadAllBytes(MainSc.HaloMap.mapSelection))
    End Sub

    <Fact>
    Public Sub ImagesAt0x8000To0xFFFFAreReadFromTheMap()
        ' 0x9000 bytes of padding move the first image to 0xF000, which falls between 0x8000 and
        ' 0xFFFF.
        Open(BitmapMap(&H9000))
        MainSc.mnuWindowsRawData.PerformClick()
        ' No message box may appear while the tag loads.
        Assert.Empty(Boxes(Sub() SelectTag(2)))
        Assert.Equal("Internal", RawDataSc.lblBitmLocation.Text)
        Assert.Equal("0xF000", RawDataSc.lblBitmOffset.Text)
        Assert.Equal(Colours(0).ToArgb(), Preview(1).GetPixel(0, 0).ToArgb())
        ' Unsigned returns a 32-bit value as unsigned, so -1 becomes 4294967295 and &HC0000100
        ' becomes 3221225728.
        Assert.Equal(New Long() {32768, 61440, 4294967295L, 3221225728L}, New Integer() {&H8000, &HF000, -1, &HC0000100}.Select(Function(i) MainSc.Unsigned(i)).ToArray())
    End Sub

    <Fact>
    Public Sub ChoosingAnotherBitmapTagShowsItsImages()
        OpenBitmap()
        ' An image of tag 2 is showing, so switching tags must rebuild both the list and the
        ' preview.
        Preview(2)
        SelectTag(3)
        Assert.Equal(New String() {"Image1 (16x16)"}, RawDataSc.treBitmaps.Nodes.Cast(Of TreeNode).Select(Function(n) n.Text).ToArray())
        ' Point (12, 3) lies in the top-right quadrant, which is magenta.
        Assert.Equal(Color.Magenta.ToArgb(), CType(RawDataSc.pbxBitmPreview.Image, Bitmap).GetPixel(12, 3).ToArgb())
    End Sub

    <Fact>
    Public Sub AnExtractedBitmapHoldsTheRowsThePreviewShows()
        OpenBitmap()
        SelectTag(3)
        Dim file As String = TempFile("scope.dds")
        ' Removes any file left by an earlier run.
        IO.File.Delete(file)
        ' Boxes types the path into the save dialog and records its title, followed by the done
        ' message.
        Assert.Equal(New String() {"Save Bitmap", "Done extracting bitmap"}, Boxes(Sub() InvokeClick(RawDataSc.butExtractBitmap), file:=file).ToArray())
        Dim dds() As Byte = IO.File.ReadAllBytes(file)
        For y As Integer = 0 To 15
            For x As Integer = 0 To 15
                ' The DDS is 128 header bytes followed by 4-byte texels in row order, although the
                ' map stores them swizzled.
                Assert.Equal(Quadrants(x, y).ToArgb(), BitConverter.ToInt32(dds, 128 + (16 * y + x) * 4))
            Next
        Next
        ' Format 16 writes DXT5 at offset 84. Format 9 writes a 16-bit count and the four masks at
        ' offsets 88 to 104.
        Dim header() As Byte = Me.Dds(1, 16).ReadBytes(128)
        Assert.Equal("DXT5", Text.Encoding.ASCII.GetString(header, 84, 4))
        header = Me.Dds(1, 9).ReadBytes(128)
        Assert.Equal(New Integer() {16, &HF00, &HF0, &HF, &HF000}, New Integer() {88, 92, 96, 100, 104}.Select(Function(o) BitConverter.ToInt32(header, o)).ToArray())
    End Sub
End Class
