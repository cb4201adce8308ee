' Binary layouts and helpers the main form uses for bitmap, DDS, sound and tag-data records. A
' bitmap header's raw data is split into parts whose location is chosen by thresholds on its first
' offset. ReadBin gathers those parts into one buffer, and WriteBin scatters a buffer back to the
' same places. A DDS header is built from a bitmap header by calling generate on
' DDS_HEADER_STRUCT, which passes down to the surface description, pixel format and caps
' structures. readStruct and writeStruct then move the same fields through a BinaryReader or
' BinaryWriter in one fixed 128-byte order.
Imports System.IO

Partial Public Class frmMain
    Inherits Form


#Region "Structures and Classes"

    ''' <summary>
    ''' Single raw-data pointer whose range decides where its data lives; the three properties apply
    ''' the same 2^31 and 2^30 thresholds as BITM_HEADER_STRUCT, but to this one offset.
    ''' </summary>
    Public Structure ModelData
        Public rawDataOffset As Long
        Public rawDataSize As Long

        ReadOnly Property NeedsSpShared As Boolean
            Get
                ' True when the Unsigned value, less 2^31 (2147483648), exceeds 2^30 (1073741824);
                ' the readers below test this before NeedsShared and NeedsMainmenu, so it wins
                ' when several hold.
                Return (MainSc.Unsigned(rawDataOffset) - 2147483648 > 1073741824)
            End Get
        End Property
        ReadOnly Property NeedsShared As Boolean
            Get
                Return (rawDataOffset < 0)
            End Get
        End Property
        ReadOnly Property NeedsMainmenu As Boolean
            Get
                ' A positive offset above 2^30; with the two tests above, offsets from 0 to 2^30
                ' count as plain positions in the current file.
                Return (rawDataOffset > 1073741824)
            End Get
        End Property
    End Structure

    Public Structure Models
        Dim modelCount As Long
        Dim modelFirstOffset As Long
        Dim modelInfo() As ModelData
    End Structure

    'DDS File Structures
    Public Structure DDS_HEADER_STRUCTURE
        ''' <summary>
        ''' Four-character tag, read and written one byte per character; generate sets it to "DDS "
        ''' with a trailing space.
        ''' </summary>
        Dim magic As String
        Dim ddsd As DDSURFACEDESC2

        Sub readStruct(ByRef br As BinaryReader)
            ' ReadChars decodes through the reader's encoding; for four ASCII tag bytes this gives
            ' four chars.
            magic = New String(br.ReadChars(4))
            ddsd.readStruct(br)

        End Sub
        Sub writeStruct(ByRef bw As BinaryWriter)

            ' Writes straight to the base stream, one byte per character via Asc. magic needs at
            ' least four characters, because Mid past the end returns an empty string and Asc of
            ' an empty string raises an error.
            bw.BaseStream.WriteByte(Asc(Mid(magic, 1, 1)))
            bw.BaseStream.WriteByte(Asc(Mid(magic, 2, 1)))
            bw.BaseStream.WriteByte(Asc(Mid(magic, 3, 1)))
            bw.BaseStream.WriteByte(Asc(Mid(magic, 4, 1)))
            ddsd.writeStruct(bw)
        End Sub
        ''' <summary>
        ''' Fills the whole header from a bitmap header: the tag here, then the surface description,
        ''' which in turn fills its pixel format and caps.
        ''' </summary>
        Sub generate(ByRef b2 As BITM_HEADER_STRUCT)

            magic = "DDS "

            'Need To make a DDSd Structure
            ddsd.generate(b2)

        End Sub

    End Structure
    ''' <summary>
    ''' 124-byte surface description: seven Integers (28 bytes), eleven reserved Integers (44),
    ''' pixel format (32), caps (16) and a trailing Integer (4). That total is why generate stores
    ''' 124 in size_of_structure.
    ''' </summary>
    Public Structure DDSURFACEDESC2
        Dim size_of_structure As Integer
        Dim flags As Integer
        Dim height As Integer
        Dim width As Integer
        Dim PitchOrLinearSize As Integer
        Dim depth As Integer
        Dim MipMapCount As Integer
        ''' <summary>
        ''' Every read, write and generate uses indices 1 to 11; ReDim also allocates element 0,
        ''' which is never read or written.
        ''' </summary>
        Dim Reserved1() As Integer
        Dim ddfPixelFormat As DDPIXELFORMAT
        Dim ddsCaps As DDSCAPS2
        Dim Reserved2 As Integer

        ''' <summary>
        ''' Reads the fields in the same order that writeStruct writes them.
        ''' </summary>
        Sub readStruct(ByRef br As BinaryReader)
            size_of_structure = br.ReadInt32()          '4 bytes
            flags = br.ReadInt32()                      '8 bytes
            height = br.ReadInt32()                     '12 bytes
            width = br.ReadInt32()                      '16 bytes
            PitchOrLinearSize = br.ReadInt32()          '20 bytes
            depth = br.ReadInt32()                      '24 bytes
            MipMapCount = br.ReadInt32()                '28 bytes

            ReDim Reserved1(11)
            For i As Integer = 1 To 11
                Reserved1(i) = br.ReadInt32()
            Next

            ' The nested structures are read in place: pixel format next, then caps, then the
            ' final reserved Integer.
            ddfPixelFormat.readStruct(br)
            ddsCaps.readStruct(br)
            Reserved2 = br.ReadInt32()
        End Sub
        Sub writeStruct(ByRef bw As BinaryWriter)

            bw.Write(size_of_structure)
            bw.Write(flags)
            bw.Write(height)
            bw.Write(width)
            bw.Write(PitchOrLinearSize)
            bw.Write(depth)
            bw.Write(MipMapCount)

            ' Reserved1 must already hold indices 1 to 11, set by readStruct or generate; if it is
            ' Nothing, this loop fails.
            For i As Integer = 1 To 11

                bw.Write(Reserved1(i))
            Next

            ddfPixelFormat.writeStruct(bw)
            ddsCaps.writeStruct(bw)
            bw.Write(Reserved2)
        End Sub
        'This will fill in the DDS header from the bitmap header
        Sub generate(ByVal b2 As BITM_HEADER_STRUCT)

            'Static
            size_of_structure = 124

            'flags
            flags += DDSEnum.DDSD_CAPS
            flags += DDSEnum.DDSD_PIXELFORMAT
            flags += DDSEnum.DDSD_WIDTH
            flags += DDSEnum.DDSD_HEIGHT
            ' Each DDSEnum value added is a distinct bit, so addition acts as Or. From zero, the
            ' four flags above give &H1007; this Select adds &H80000 for the three DXT formats
            ' (total &H81007) or &H8 for any other format (&H100F).
            Select Case b2.Format
                Case Is = bitmEnum.BITM_FORMAT_DXT1, bitmEnum.BITM_FORMAT_DXT2AND3, bitmEnum.BITM_FORMAT_DXT4AND5
                    flags += DDSEnum.DDSD_LINEARSIZE
                Case Else
                    flags += DDSEnum.DDSD_PITCH
            End Select

            height = b2.Height
            width = b2.Width

            'PitchOrLinearSize - Need bpp ((b2.Width * (bpp / 8))

            Dim bpp As Integer = 0
            ' bpp is set only for the six uncompressed formats listed; any other format, DXT ones
            ' included, leaves bpp at 0.
            Select Case b2.Format
                Case Is = bitmEnum.BITM_FORMAT_R5G6B5
                    bpp = 16
                Case Is = bitmEnum.BITM_FORMAT_A1R5G5B5
                    bpp = 16
                Case Is = bitmEnum.BITM_FORMAT_A4R4G4B4
                    bpp = 16
                Case Is = bitmEnum.BITM_FORMAT_X8R8G8B8
                    bpp = 32
                Case Is = bitmEnum.BITM_FORMAT_A8R8G8B8
                    bpp = 32
                Case Is = bitmEnum.BITM_FORMAT_A8
                    bpp = 8
            End Select
            ' Row pitch in bytes: for a 256-wide A8R8G8B8 image, 256 * (32 / 8) = 1024, and with
            ' bpp 0 the field is 0. The / operator yields a Double, which is converted back to
            ' Integer on assignment.
            PitchOrLinearSize = b2.Width * (bpp / 8)

            'depth - only 3d
            depth = 0

            'mipmapcount
            MipMapCount = 0
            If MipMapCount > 0 Then
                flags += DDSEnum.DDSD_MIPMAPCOUNT
            End If

            'Reserved1(11)
            ReDim Reserved1(11)
            Reserved1(1) = 0
            Reserved1(2) = 0
            Reserved1(3) = 0
            Reserved1(4) = 0
            Reserved1(5) = 0
            Reserved1(6) = 0
            Reserved1(7) = 0
            Reserved1(8) = 0
            Reserved1(9) = 0
            Reserved1(10) = 0
            Reserved1(11) = 0

            'Pixel Format
            ddfPixelFormat.generate(b2)

            'Caps 1 and Caps 2
            ddsCaps.generate(b2)

        End Sub
    End Structure
    ''' <summary>
    ''' 32-byte pixel format: two Integers, four FourCC bytes, then the bit count and four masks.
    ''' </summary>
    Public Structure DDPIXELFORMAT
        Dim size As Integer
        Dim Flags As Integer
        Dim FourCC As String
        Dim RGBBitCount As Integer
        Dim RBitMask As Integer
        Dim GBitMask As Integer
        Dim BBitMask As Integer
        Dim RGBAlphaBitMask As Integer

        Sub readStruct(ByRef br As BinaryReader)
            size = br.ReadInt32()                       '4 bytes
            Flags = br.ReadInt32()                      '8 bytes
            FourCC = New String(br.ReadChars(4))        '12 bytes
            RGBBitCount = br.ReadInt32()                '16 bytes
            RBitMask = br.ReadInt32()                   '20 bytes
            GBitMask = br.ReadInt32()                   '24 bytes
            BBitMask = br.ReadInt32()                   '28 bytes
            RGBAlphaBitMask = br.ReadInt32()            '32 bytes
        End Sub
        Sub writeStruct(ByRef bw As BinaryWriter)
            bw.Write(size)
            bw.Write(Flags)

            ' Same byte-per-character output as the DDS tag. FourCC must have four characters;
            ' generate assigns either a four-letter code or four Chr(0), which become four zero
            ' bytes.
            bw.BaseStream.WriteByte(Asc(Mid(FourCC, 1, 1)))
            bw.BaseStream.WriteByte(Asc(Mid(FourCC, 2, 1)))
            bw.BaseStream.WriteByte(Asc(Mid(FourCC, 3, 1)))
            bw.BaseStream.WriteByte(Asc(Mid(FourCC, 4, 1)))

            bw.Write(RGBBitCount)
            bw.Write(RBitMask)
            bw.Write(GBitMask)
            bw.Write(BBitMask)
            bw.Write(RGBAlphaBitMask)
        End Sub
        Sub generate(ByVal b2 As BITM_HEADER_STRUCT)
            'need to generate a pixel format structure.

            'Size
            size = 32

            'Set Flags and fourCC!!!
            Flags = 0
            ' VB names are case-insensitive, so fourCC below assigns the FourCC field. DXT1,
            ' DXT2AND3 and DXT4AND5 map to DXT1, DXT3 and DXT5 with only DDPF_FOURCC set; every
            ' other format gets DDPF_RGB (&H40) and four zero bytes.
            Select Case b2.Format
                Case Is = bitmEnum.BITM_FORMAT_DXT1
                    fourCC = "DXT1"
                    Flags += DDSEnum.DDPF_FOURCC
                Case Is = bitmEnum.BITM_FORMAT_DXT2AND3
                    fourCC = "DXT3"
                    Flags += DDSEnum.DDPF_FOURCC
                Case Is = bitmEnum.BITM_FORMAT_DXT4AND5
                    fourCC = "DXT5"
                    Flags += DDSEnum.DDPF_FOURCC
                Case Else
                    fourCC = New String(Chr(0), 4)
                    Flags += DDSEnum.DDPF_RGB
            End Select

            'RGB Bit Count
            Select Case b2.Format
                ' The alpha flag is added for each listed format except R5G6B5, X8R8G8B8 included;
                ' for example, A1R5G5B5 ends with Flags &H41 and a 16-bit count. Unlisted formats,
                ' DXT ones included, keep a count of 0.
                Case Is = bitmEnum.BITM_FORMAT_R5G6B5
                    RGBBitCount = 16
                Case Is = bitmEnum.BITM_FORMAT_A1R5G5B5
                    RGBBitCount = 16
                    Flags += DDSEnum.DDPF_ALPHAPIXELS
                Case Is = bitmEnum.BITM_FORMAT_A4R4G4B4
                    RGBBitCount = 16
                    Flags += DDSEnum.DDPF_ALPHAPIXELS
                Case Is = bitmEnum.BITM_FORMAT_X8R8G8B8
                    Flags += DDSEnum.DDPF_ALPHAPIXELS
                    RGBBitCount = 32
                Case Is = bitmEnum.BITM_FORMAT_A8R8G8B8
                    Flags += DDSEnum.DDPF_ALPHAPIXELS
                    RGBBitCount = 32
                Case Is = bitmEnum.BITM_FORMAT_A8
                    Flags += DDSEnum.DDPF_ALPHAPIXELS
                    RGBBitCount = 8
                Case Else
                    RGBBitCount = 0
            End Select

            'Masks
            Select Case b2.Format
                ' Masks pick out each channel's bits in a pixel: R5G6B5 puts red in bits 11-15,
                ' green in 5-10 and blue in 0-4. A8 has only an alpha mask, and unlisted formats
                ' zero all four masks.
                Case Is = bitmEnum.BITM_FORMAT_R5G6B5
                    RBitMask = &HF800 '63488
                    GBitMask = &H7E0 '2016
                    BBitMask = &H1F '31
                    RGBAlphaBitMask = &H0 ' 0
                Case Is = bitmEnum.BITM_FORMAT_A1R5G5B5
                    RBitMask = &H7C00 ' 31744
                    GBitMask = &H3E0 ' 992
                    BBitMask = &H1F ' 31
                    RGBAlphaBitMask = &H8000 ' 32768
                Case Is = bitmEnum.BITM_FORMAT_A4R4G4B4
                    RBitMask = &HF00 ' 3840
                    GBitMask = &HF0 ' 240
                    BBitMask = &HF ' 15
                    RGBAlphaBitMask = &HF000 ' 61440
                Case Is = bitmEnum.BITM_FORMAT_X8R8G8B8
                    RBitMask = &HFF0000 ' 16711680
                    GBitMask = &HFF00 ' 65280
                    BBitMask = &HFF ' 255
                    RGBAlphaBitMask = &HFF000000 ' -16777216
                Case Is = bitmEnum.BITM_FORMAT_A8R8G8B8
                    RBitMask = &HFF0000 ' 16711680
                    GBitMask = &HFF00 ' 65280
                    BBitMask = &HFF ' 255
                    RGBAlphaBitMask = &HFF000000 ' -16777216
                Case Is = bitmEnum.BITM_FORMAT_A8
                    RBitMask = 0 ' 0
                    GBitMask = 0 ' 0
                    BBitMask = 0 ' 0
                    RGBAlphaBitMask = &HFF ' 255
                Case Else
                    RBitMask = 0 ' 0
                    GBitMask = 0 ' 0
                    BBitMask = 0 ' 0
                    RGBAlphaBitMask = 0 ' 0
            End Select


        End Sub
    End Structure
    ''' <summary>
    ''' 16-byte caps block: two caps Integers, then two reserved Integers kept at indices 1 and 2,
    ''' with index 0 unused.
    ''' </summary>
    Public Structure DDSCAPS2
        Dim caps1 As Integer
        Dim caps2 As Integer
        Dim Reserved() As Integer

        Sub readStruct(ByRef br As BinaryReader)
            caps1 = br.ReadInt32()  '4 bytes
            caps2 = br.ReadInt32()  '4 bytes

            ReDim Reserved(2)
            Reserved(1) = br.ReadInt32()    '4 bytes
            Reserved(2) = br.ReadInt32()    '4 bytes

        End Sub
        Sub writeStruct(ByRef bw As BinaryWriter)
            bw.Write(caps1)
            bw.Write(caps2)
            bw.Write(Reserved(1))
            bw.Write(Reserved(2))
        End Sub
        Sub generate(ByRef b2 As BITM_HEADER_STRUCT)

            ' Starting from zero, TEXTURE plus COMPLEX gives caps1 = &H1008.
            caps1 += DDSEnum.DDSCAPS_TEXTURE
            caps1 += DDSEnum.DDSCAPS_COMPLEX

            caps2 = 0 'no cube_map information


            'Reserved(2)
            ReDim Reserved(2)
            Reserved(1) = 0
            Reserved(2) = 0

        End Sub
    End Structure

    'DDS Enumeration
    Public Enum DDSEnum As Integer
        'Output Surface Descriptions - DDSD
        'Reference: http://msdn.microsoft.com/en-us/directx/hh309933
        DDSD_CAPS = &H1
        DDSD_HEIGHT = &H2
        DDSD_WIDTH = &H4
        DDSD_PITCH = &H8
        DDSD_PIXELFORMAT = &H1000
        DDSD_MIPMAPCOUNT = &H20000
        DDSD_LINEARSIZE = &H80000
        DDSD_DEPTH = &H800000

        'Pixel Format flags - DDPF
        'Referece: http://msdn.microsoft.com/en-us/directx/hh309941
        DDPF_ALPHAPIXELS = &H1
        DDPF_FOURCC = &H4
        DDPF_RGB = &H40

        'Surface Capabilities Flags - DDSCAPS
        'Reference: http://msdn.microsoft.com/en-us/library/bb172459
        DDSCAPS_COMPLEX = &H8
        DDSCAPS_TEXTURE = &H1000
        DDSCAPS_MIPMAP = &H400000

        'Cube Map Faces Surface Flags - DDSCAPS2
        'Reference: http://msdn.microsoft.com/en-us/library/bb172461
        DDSCAPS2_CUBEMAP = &H200
        DDSCAPS2_CUBEMAP_POSITIVEX = &H400
        DDSCAPS2_CUBEMAP_NEGATIVEX = &H800
        DDSCAPS2_CUBEMAP_POSITIVEY = &H1000
        DDSCAPS2_CUBEMAP_NEGATIVEY = &H2000
        DDSCAPS2_CUBEMAP_POSITIVEZ = &H4000
        DDSCAPS2_CUBEMAP_NEGATIVEZ = &H8000
        DDSCAPS2_VOLUME = &H200000
    End Enum


    Public Structure bitmaps
        Dim imageCount As Integer
        Dim firstOffset As Integer
        Dim bitmInfo() As BITM_HEADER_STRUCT
    End Structure
    ''' <summary>
    ''' One bitmap's tag header plus raw data split into rawDataParts parts. rawDataOffset and
    ''' rawDataSize are parallel arrays indexed 0 to rawDataParts - 1, and itemoffset is where Write
    ''' puts the header.
    ''' </summary>
    Public Structure BITM_HEADER_STRUCT
        Dim rawDataOffset() As Long
        Dim rawDataSize() As Long

        Dim Format As Short
        Dim Width As Short
        Dim Height As Short

        Dim rawDataParts As Long
        Dim rawDataTotalSize As Integer

        'OFFSET VALUE
        Dim itemoffset As Long


#Region "Helper Type- Shared and Mainmenu"
        ''' <summary>
        ''' All three location tests read only rawDataOffset(0), so every part is handled as living
        ''' in the same place as the first part.
        ''' </summary>
        ReadOnly Property NeedsSpShared As Boolean
            Get
                Return (MainSc.Unsigned(rawDataOffset(0)) - 2147483648 > 1073741824)
            End Get
        End Property
        ReadOnly Property NeedsShared As Boolean
            Get
                Return (rawDataOffset(0) < 0)
            End Get
        End Property
        ReadOnly Property NeedsMainmenu As Boolean
            Get
                Return (rawDataOffset(0) > 1073741824)
            End Get
        End Property
#End Region

        ''' <summary>
        ''' Gathers every part into one buffer, each part copied right after the previous one; for
        ''' example, sizes 100 and 50 land at 0-99 and 100-149. The buffer holds rawDataTotalSize +
        ''' 1 bytes, so the part sizes must sum to no more than that or CopyTo throws.
        ''' </summary>
        Function ReadBin(ByVal fs As FileStream) As Byte()
            Dim tempbin(rawDataTotalSize) As Byte
            Dim binbase As Integer = 0
            ' The reader wraps the caller's stream and moves its Position; the stream is not
            ' closed here.
            Dim br As New BinaryReader(fs)

            For i As Integer = 0 To rawDataParts - 1 'for every bitmap, bitmap block
                ' The tests run in this order so the SP Shared range wins. If Unsigned yields
                ' 3221229568, then less 2^31 is 1073745920, which is above 2^30, so reading starts
                ' at 1073745920 - 1073741824 = 4096. The label gets the same text on every pass,
                ' because the tests use part 0.
                If (NeedsSpShared = True) Then
                    RawDataSc.lblBitmLocation.Text = "External(SP Shared)"
                    br.BaseStream.Position = MainSc.Unsigned(rawDataOffset(i)) - 2147483648 - 1073741824
                ElseIf (NeedsShared = True) Then
                    RawDataSc.lblBitmLocation.Text = "External(MP Shared)"
                    br.BaseStream.Position = MainSc.Unsigned(rawDataOffset(i)) - 2147483648
                ElseIf (NeedsMainmenu = True) Then
                    RawDataSc.lblBitmLocation.Text = "External(Main Menu)"
                    br.BaseStream.Position = MainSc.Unsigned(rawDataOffset(i)) - 1073741824
                Else
                    RawDataSc.lblBitmLocation.Text = "Internal"
                    br.BaseStream.Position = rawDataOffset(i)
                End If

                ' ReadBytes returns fewer bytes at the end of the stream, but binbase still
                ' advances by the full size, leaving zeros in the gap.
                Dim bitmaparray() As Byte = br.ReadBytes(rawDataSize(i))
                bitmaparray.CopyTo(tempbin, binbase)

                binbase += rawDataSize(i)
            Next

            Return tempbin
        End Function

        ''' <summary>
        ''' Rewrites the header at itemoffset, assuming the writer encodes the four tag letters as
        ''' four bytes. The tag goes at +0, Width at +4, Height at +6 and Format at +12. Bytes +8 to
        ''' +11 keep their old values, and the position ends at +28.
        ''' </summary>
        Sub Write(ByRef bw As BinaryWriter)
            bw.BaseStream.Position = itemoffset
            bw.Write("bitm".ToCharArray)
            bw.Write(Width)
            bw.Write(Height)
            bw.BaseStream.Position += 4
            bw.Write(Format)
            bw.BaseStream.Position += 14
        End Sub
        ''' <summary>
        ''' Reverse of ReadBin with the same location tests: data is cut into consecutive slices of
        ''' rawDataSize(i) bytes, and each slice is written at its part's mapped position. data must
        ''' hold at least the sum of the sizes, or Array.Copy throws.
        ''' </summary>
        Sub WriteBin(ByRef bw As BinaryWriter, ByVal data() As Byte)

            Dim binbase As Long = 0
            For i As Integer = 0 To rawDataParts - 1  'writing for each bitmap block, for every bitmap

                If (NeedsSpShared = True) Then
                    bw.BaseStream.Position = MainSc.Unsigned(rawDataOffset(i)) - 2147483648 - 1073741824
                ElseIf (NeedsShared = True) Then
                    bw.BaseStream.Position = MainSc.Unsigned(rawDataOffset(i)) - 2147483648
                ElseIf (NeedsMainmenu = True) Then
                    bw.BaseStream.Position = MainSc.Unsigned(rawDataOffset(i)) - 1073741824
                Else
                    bw.BaseStream.Position = rawDataOffset(i)
                End If

                ' An upper bound of size - 1 gives exactly rawDataSize(i) bytes.
                Dim tmp(rawDataSize(i) - 1) As Byte
                Array.Copy(data, binbase, tmp, 0, rawDataSize(i))
                bw.Write(tmp)

                binbase += rawDataSize(i)
            Next
        End Sub

    End Structure

    Public Structure BITM_BUFFER_STRUCT
        Dim bin() As Byte
    End Structure

    Public Structure BITM_ENCAPSULATOR_STRUCT
        Dim header As BITM_HEADER_STRUCT
    End Structure

#Region "Objects and Lists - Main Document"
    ''' <summary>
    ''' Value-name pair; VALUE_STRUCT keeps an array of these in offset_options.
    ''' </summary>
    Public Structure OFFSET_OPTIONS
        Dim op_value As Integer
        Dim op_name As String
    End Structure

    ''' <summary>
    ''' One named field at an offset; type names its kind as text, and data is typed Object so it
    ''' can hold any of those kinds.
    ''' </summary>
    Public Structure VALUE_STRUCT
        Dim name As String
        Dim offset As Integer
        Dim type As String ' Byte, Int16, Int32, String, etc
        Dim data As Object

        Dim count As Integer

        Dim offset_options() As OFFSET_OPTIONS

    End Structure

    Public Structure Reflexive 'Struct with data obtained from 4 bytes in a block
        Dim Count As Integer 'First 4 bytes - Count
        Dim Offset As Long 'Pointer - Add 1073741824 for actual offset - default types is Int64
        Dim Location As Integer 'Position of the obtained reflexive if you need to edit / re-arrange them
        Dim Size As Integer 'Size of the target offset block
    End Structure

    Public Enum SwizzleType As Byte
        Swizzle = &H0
        DeSwizzle = &H1
    End Enum

#End Region

#Region "Sound"

    Partial Public Structure AdpcmHeader

        ''' <summary>
        ''' Reads a 48-byte RIFF WAVE header strictly in sequence: chunk tags as four chars, sizes
        ''' and rates as Int32, and format fields, including the two extra-parameter fields, as
        ''' Int16. The tags are stored without checking their text.
        ''' </summary>
        Sub ReadHeader(ByRef BR As BinaryReader)
            RiffHeader = New String(BR.ReadChars(4))
            FileSize = BR.ReadInt32()
            WaveHeader = New String(BR.ReadChars(4))
            FmtHeader = New String(BR.ReadChars(4))
            WaveSectionChunkSize = BR.ReadInt32()
            WaveTypeFormat = BR.ReadInt16()
            ChannelCount = BR.ReadInt16()
            SampleRate = BR.ReadInt32()
            ByteRate = BR.ReadInt32()
            BlockAlignment = BR.ReadInt16()
            BitsPerSample = BR.ReadInt16()
            ExtraParamSize = BR.ReadInt16()
            ExtraParamBlockSize = BR.ReadInt16()
            DataHeader = New String(BR.ReadChars(4))
            DataChunkSize = BR.ReadInt32()
        End Sub
    End Structure

    Public Structure SoundGestalt
        Dim FifthIndex As Short
        Dim FifthChunks As Short
        Dim SixthIndex As Short
        Dim SixthChunks As Short
    End Structure

    Public Structure SoundInfo
        Dim Format As String
        Dim Channels As Short
        Dim Size() As Integer
        Dim Offset() As Long
        Dim Map As String
        Dim CombinedSize As Long
    End Structure

    ''' <summary>
    ''' The fields before Information and Gestalt take 20 bytes: 4+1+1+1+1+2+1+1+4+4.
    ''' </summary>
    Public Structure SoundTag
        Dim Unknown1 As Integer
        Dim Channels As Byte
        Dim Format1 As Byte
        Dim Format2 As Byte
        Dim Zero As Byte
        Dim Index As Short
        Dim Chunks As Byte
        Dim Unknown2 As Byte
        Dim Unknown3 As Integer
        Dim Unknown4 As Integer
        Dim Information As SoundInfo
        Dim Gestalt As SoundGestalt
    End Structure

#End Region

#Region "Globals and Variables"

    ''' <summary>
    ''' Format codes, type codes and a flag share one enum, so values repeat: A8 and TYPE_2D are
    ''' both 0, Y8 and TYPE_3D are both 1, AY8 and TYPE_CUBEMAP are both 2, and FLAG_LINEAR equals
    ''' DXT4AND5 at &amp;H10. A Select on Format therefore matches by number only.
    ''' </summary>
    Enum bitmEnum As Integer
        BITM_FORMAT_A8 = &H0
        BITM_FORMAT_Y8 = &H1
        BITM_FORMAT_AY8 = &H2
        BITM_FORMAT_A8Y8 = &H3
        BITM_FORMAT_R5G6B5 = &H6
        BITM_FORMAT_A1R5G5B5 = &H8
        BITM_FORMAT_A4R4G4B4 = &H9
        BITM_FORMAT_X8R8G8B8 = &HA
        BITM_FORMAT_A8R8G8B8 = &HB
        ''' <summary>
        ''' Only these three DXT codes take the FourCC and linear-size paths in the DDS generators.
        ''' </summary>
        BITM_FORMAT_DXT1 = &HE
        BITM_FORMAT_DXT2AND3 = &HF
        BITM_FORMAT_DXT4AND5 = &H10
        BITM_FORMAT_P8 = &H11

        BITM_TYPE_2D = &H0
        BITM_TYPE_3D = &H1
        BITM_TYPE_CUBEMAP = &H2

        BITM_FLAG_LINEAR = &H10
    End Enum

#End Region

#End Region

End Class
