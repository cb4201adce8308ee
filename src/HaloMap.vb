''' <summary>
''' Parses a game map file into the map header fields and a tag table held in HaloMapStructure, and
''' converts one older map variant between compressed and decompressed form through a native zlib
''' library. LoadMap reads the header, chooses one of two index layouts by the version word, fills
''' the tag array with class, path, meta offset and meta size, and builds a list of distinct tag
''' classes. When a version-5 map is smaller than the size stored in its header, LoadMap hands the
''' path to DecompressMap instead of indexing it. DecompressMap and CompressMap keep the first 2048
''' bytes unchanged, run the rest through ZDecompressByteArray or ZCompressByteArray, and replace
''' the original file with a temporary copy. The shared fields must have mapSelection set before
''' LoadMap is called, and the tag array is 1-based after loading.
''' </summary>
Public Class HaloMap
    ''' <summary>
    ''' Return codes of the native compress2 and uncompress routines, which follow zlib's numbering;
    ''' GetErrorDescription maps each one to a message.
    ''' </summary>
    Public Const Z_OK As Int32 = 0
    Public Const Z_STREAM_END As Int32 = 1
    Public Const Z_NEED_DICT As Int32 = 2
    Public Const Z_ERRNO As Int32 = -1
    Public Const Z_STREAM_ERROR As Int32 = -2
    Public Const Z_DATA_ERROR As Int32 = -3
    Public Const Z_MEM_ERROR As Int32 = -4
    Public Const Z_BUF_ERROR As Int32 = -5
    Public Const Z_VERSION_ERROR As Int32 = -6
    ''' <summary>
    ''' Local code outside zlib's range, raised when the size trailer of a compressed array cannot
    ''' be parsed.
    ''' </summary>
    Public Const Z_PROCESSING_ERROR As Int32 = 99

    'Compression Level constants:
    Public Enum ZCompressLevels
        ''' <summary>
        ''' Levels passed straight through to compress2; ZCompressByteArray replaces any other value
        ''' with best compression.
        ''' </summary>
        Z_NO_COMPRESSION = 0
        Z_BEST_SPEED = 1
        Z_BEST_COMPRESSION = 9
        Z_DEFAULT_COMPRESSION = -1
    End Enum

    ''' <summary>
    ''' One entry of the tag index; tagClass2, tagClass3 and external are only filled by the version
    ''' 5, 7 and 609 path, and filePathOffset and metaOffset hold file positions once LoadMap has
    ''' subtracted the map magic.
    ''' </summary>
    Public Structure tag
        Dim tagClass As String
        Dim tagClass2 As String
        Dim tagClass3 As String
        Dim identifier As Long
        Dim metaOffset As Long
        Dim metaSize As Long
        Dim filePath As String
        Dim filePathOffset As Long
        Dim external As Long 'for CE maps
    End Structure


    Public Structure HaloMapStructure
        ''' <summary>
        ''' Passing the first array element ByRef hands the native routine the start of the buffer;
        ''' DestLen goes in as the buffer capacity and comes back as the number of bytes written.
        ''' </summary>
        Private Declare Function Compress Lib "zH1Compression.dll" Alias "compress2" (ByRef DestinationArray As Byte, ByRef DestLen As Integer, _
        ByRef SourceArray As Byte, ByVal SourceLen As Integer, ByVal CompressionLevel As Integer) As Integer
        ''' <summary>
        ''' Same calling pattern as Compress: DestLen must hold the expected decompressed length on
        ''' entry and holds the actual length on return.
        ''' </summary>
        Private Declare Function Uncompress Lib "zH1Compression.dll" Alias "uncompress" (ByRef DestinationArray As Byte, ByRef DestLen As Integer, _
        ByRef SourceArray As Byte, ByVal SourceLen As Integer) As Integer

        ''' <summary>
        ''' Set only at the very end of LoadMap, so it stays False if any validation step exits
        ''' early.
        ''' </summary>
        Dim mapLoaded As Boolean
        ''' <summary>
        ''' Path of the map file; LoadMap opens it and clears it to an empty string when the file is
        ''' rejected.
        ''' </summary>
        Dim mapSelection As String
        ''' <summary>
        ''' Stored as text and converted back with CDbl for the empty-file check.
        ''' </summary>
        Dim mapLength As String
        Dim realMapType As String
        Dim realMapName As String
        Dim realMapVersion As String

        ''' <summary>
        ''' Difference between the pointers stored in the file and real file positions; every
        ''' metaOffset and filePathOffset read from the index is reduced by it.
        ''' </summary>
        Dim mapMagic As Long
        Dim mapSecondaryMagic As Long
        ''' <summary>
        ''' Sized to tagCount, so index 0 is never filled and the loops run from 1 to tagCount.
        ''' </summary>
        Dim tag() As tag
        ''' <summary>
        ''' Distinct tag classes in order of first appearance, ending with a four-character Chr(255)
        ''' sentinel that IsTag never reports as a match.
        ''' </summary>
        Dim ExistingTags() As String

        Dim head As String
        Dim version As Long
        ''' <summary>
        ''' For the version-5 path this is the expected file length; a shorter file is taken as
        ''' compressed, and it also bounds the size of the last tag's meta.
        ''' </summary>
        Dim decompressSize As Long

        Dim indexOffset As Long
        Dim indexPointer As Long

        Dim metaStart As Long
        Dim buildString As String
        Dim mapType As Long
        Dim mapName As String
        Dim scenarioString As String
        Dim stringOffset As Long
        Dim encryptionSig As Long
        Dim primaryMagic As Long
        Dim tagClassCount As Long
        Dim secondaryMagic As Long
        Dim scenarioIdentifier As Long
        Dim firstIdentifier As Long
        Dim tagCount As Long
        ''' <summary>
        ''' Kept as a string and converted with CLng before it is used as a stream position.
        ''' </summary>
        Dim tagStart As String

        ''' <summary>
        ''' Must be called with mapSelection pointing to an existing file, because FileMode.Open
        ''' throws when the path is missing; every early exit closes both the stream and the reader
        ''' before returning.
        ''' </summary>
        Function LoadMap()
            Dim i, extraBytes As Int32
            Dim mapFS As New System.IO.FileStream(mapSelection, IO.FileMode.Open)
            Dim mapBR As New System.IO.BinaryReader(mapFS)
            Dim mapletter As Char
            Dim j, k, l As Int32

            '___________________________________________
            '    Generic info from all halo maps
            '___________________________________________
            mapLength = CStr(mapBR.BaseStream.Length)
            ' An empty file cannot hold the header, so it is rejected before any read.
            If CDbl(mapLength) = 0 Then
                MsgBox("This is not a valid Halo map", MsgBoxStyle.Information, "Open Map")
                mapSelection = ""
                mapFS.Close()
                mapFS = Nothing
                mapBR.Close()
                mapBR = Nothing
                Exit Function
            End If

            ' The four signature characters are stored reversed in the file, so they are reversed
            ' before comparing.
            head = mapBR.ReadChars(4)
            If StrReverse(head) <> "head" Then
                MsgBox("This is not a valid Halo map", MsgBoxStyle.Information, "Open Map")
                mapSelection = ""
                mapFS.Close()
                mapFS = Nothing
                mapBR.Close()
                mapBR = Nothing
                Exit Function
            End If

            version = mapBR.ReadInt32
            ' Only these four version words are accepted; they also choose the display name below
            ' and the index layout further down.
            If version <> 8 And version <> 5 And version <> 7 And version <> 609 Then
                MsgBox("This is not a valid Halo map", MsgBoxStyle.Information, "Open Map")
                mapSelection = ""
                mapFS.Close()
                mapFS = Nothing
                mapBR.Close()
                mapBR = Nothing
                Exit Function
            End If

            Select Case version
                Case 5
                    realMapVersion = "Halo 1(xbox)"
                Case 7
                    realMapVersion = "Halo 1(PC/Mac)"
                Case 8
                    realMapVersion = "Halo 2(xbox)"
                Case 609
                    realMapVersion = "Halo 1(CE)"
            End Select

            decompressSize = mapBR.ReadInt32
            ' A version-5 file shorter than the size in its header is treated as compressed. The
            ' streams are closed before the prompt because DecompressMap opens the same file again
            ' and later deletes and renames it.
            If version = 5 And mapBR.BaseStream.Length < decompressSize Then
                mapFS.Close()
                mapFS = Nothing
                mapBR.Close()
                mapBR = Nothing
                If (MsgBox("This Halo 1 xbox map is compressed, would you like to decompress it?  Note: This may take several minutes to complete", MsgBoxStyle.YesNo, "Decompress Map")) = MsgBoxResult.Yes Then DecompressMap(mapSelection)
                MainSc.stbStatus.Text = "Status:"
                MainSc.SpinnerOff()
                Exit Function
            End If

            '__________________________
            '    Halo 1 indexing
            '__________________________
            If version = 5 Or version = 7 Or version = 609 Then
                ' The version 5, 7 and 609 layouts share one header: index pointer at 16,
                ' null-terminated name from 32, build text at 64 and map type at 96.
                mapBR.BaseStream.Position = 16
                indexPointer = mapBR.ReadInt32
                mapBR.BaseStream.Position = 32
                mapName = ""
                mapletter = "1"c
                ' Reads characters up to the first Chr(0); the seed value only exists so that the
                ' loop body runs at least once.
                Do While mapletter <> Chr(0)
                    mapletter = mapBR.ReadChar
                    If mapletter <> Chr(0) Then mapName = mapName & mapletter
                Loop
                mapBR.BaseStream.Position = 64
                buildString = mapBR.ReadChars(32)
                mapBR.BaseStream.Position = 96
                mapType = mapBR.ReadInt32

                Select Case mapType
                    Case 0
                        realMapType = "Single Player"
                    Case 1
                        realMapType = "Multiplayer"
                    Case 2
                        realMapType = "UI"
                    Case Else
                        realMapType = "Unknown"
                End Select

                ' The internal name is mapped to a display name; any name not listed gets a
                ' "Custom: " prefix.
                mapName = Trim(mapName)
                Select Case mapName
                    Case "a10"
                        realMapName = "Pillar of Autumn"
                    Case "a30"
                        realMapName = "Halo"
                    Case "a50"
                        realMapName = "Truth and Reconciliation"
                    Case "b30"
                        realMapName = "Silent Cartographer"
                    Case "b40"
                        realMapName = "Assault on the Control Room"
                    Case "c10"
                        realMapName = "Guilty Spark"
                    Case "c20"
                        realMapName = "Library"
                    Case "c40"
                        realMapName = "Two Betrayals"
                    Case "d20"
                        realMapName = "Keyes"
                    Case "d40"
                        realMapName = "The Maw"
                    Case "beavercreek"
                        realMapName = "Battle Creek"
                    Case "bloodgulch"
                        realMapName = "Blood Gulch"
                    Case "boardingaction"
                        realMapName = "Boarding Action"
                    Case "carousel"
                        realMapName = "Derelict"
                    Case "chillout"
                        realMapName = "Chill Out"
                    Case "damnation"
                        realMapName = "Damnation"
                    Case "hangemhigh"
                        realMapName = "Hang 'em High"
                    Case "longest"
                        realMapName = "Longest"
                    Case "prisoner"
                        realMapName = "Prisoner"
                    Case "putput"
                        realMapName = "Chiron TL34"
                    Case "ratrace"
                        realMapName = "Rat Race"
                    Case "sidewinder"
                        realMapName = "Sidewinder"
                    Case "wizard"
                        realMapName = "Wizard"
                    Case Else
                        realMapName = "Custom: " & mapName
                End Select

                mapBR.BaseStream.Position = indexPointer
                primaryMagic = mapBR.ReadInt32

                mapBR.BaseStream.Position = indexPointer + 12
                tagCount = mapBR.ReadInt32

                ' The index header is 36 bytes long for version 5 and 40 bytes for versions 7 and
                ' 609, so entries begin that far after indexPointer.
                Select Case version
                    Case 5
                        extraBytes = 36
                    Case 7
                        extraBytes = 40
                    Case 609
                        extraBytes = 40
                End Select
                ' indexOffset equals indexPointer plus extraBytes; for example, with indexPointer
                ' 1000 and version 7, mapMagic is primaryMagic minus 1040 and indexOffset is 1040.
                mapMagic = primaryMagic - extraBytes - indexPointer
                indexOffset = primaryMagic - mapMagic
                ReDim tag(tagCount)
                For i = 1 To tagCount
                    ' Each index entry is 32 bytes: three class words at 0, identifier at 12, path
                    ' pointer at 16, meta pointer at 20 and the external flag at 24. The flag is
                    ' read first, and the reader then seeks back to the start of the entry.
                    mapBR.BaseStream.Position = indexOffset + ((i - 1) * 32) + 24
                    ' The Boolean is stored in a Long field, so a flag of 1 becomes a nonzero
                    ' value and any other value becomes 0.
                    tag(i).external = IIf(mapBR.ReadInt32 = 1, True, False)
                    mapBR.BaseStream.Position = indexOffset + ((i - 1) * 32)
                    ' Class codes are stored byte-reversed, so each group of four bytes is
                    ' reversed to read in normal order.
                    tag(i).tagClass = StrReverse(Chr(mapBR.ReadByte) & Chr(mapBR.ReadByte) & Chr(mapBR.ReadByte) & Chr(mapBR.ReadByte))
                    tag(i).tagClass2 = StrReverse(Chr(mapBR.ReadByte) & Chr(mapBR.ReadByte) & Chr(mapBR.ReadByte) & Chr(mapBR.ReadByte))
                    tag(i).tagClass3 = StrReverse(Chr(mapBR.ReadByte) & Chr(mapBR.ReadByte) & Chr(mapBR.ReadByte) & Chr(mapBR.ReadByte))
                    tag(i).identifier = mapBR.ReadInt32
                    tag(i).filePathOffset = mapBR.ReadInt32 - mapMagic
                    ' Entries flagged as external keep metaOffset at 0. sbsp entries are also set
                    ' to 0 here, and the bsp pass below fills in their real offset and size.
                    If tag(i).external = 0 Then
                        If tag(i).tagClass = "sbsp" Then
                            tag(i).metaOffset = 0
                        Else
                            tag(i).metaOffset = mapBR.ReadInt32 - mapMagic
                        End If
                    End If

                    ' Paths are null-terminated strings at the converted path offset, appended one
                    ' character at a time to the field.
                    mapBR.BaseStream.Position = tag(i).filePathOffset
                    mapletter = "1"c
                    Do While mapletter <> Chr(0)
                        mapletter = mapBR.ReadChar
                        If mapletter <> Chr(0) Then tag(i).filePath = tag(i).filePath & mapletter
                    Loop
                Next

                ' Each tag's meta size is the gap to the next later entry with a larger offset.
                ' For example, with offsets 100, 300, 250 and three tags, tag 1 gets 200; tag 2
                ' finds no larger offset and, at the last entry, gets decompressSize minus 300.
                For j = 1 To tagCount
                    For k = j + 1 To tagCount
                        If tag(k).metaOffset > tag(j).metaOffset Then
                            tag(j).metaSize = tag(k).metaOffset - tag(j).metaOffset
                            Exit For
                        ElseIf k = tagCount And tag(k).metaOffset < tag(j).metaOffset Then
                            tag(j).metaSize = decompressSize - tag(j).metaOffset
                            Exit For
                        End If
                    Next k
                Next j
                ' The last tag has no following entry, so its meta is taken to run to the expected
                ' file length.
                tag(tagCount).metaSize = decompressSize - tag(tagCount).metaOffset

                ReDim ExistingTags(0)
                For l = 1 To tagCount
                    ' IsTag scans the list built so far, so each class is added only once; the new
                    ' class goes into the last slot and the array then grows by one slot for the
                    ' next class or the sentinel.
                    If Not IsTag(tag(l).tagClass) Then
                        ExistingTags(UBound(ExistingTags)) = tag(l).tagClass
                        ReDim Preserve ExistingTags(UBound(ExistingTags) + 1)
                    End If
                Next
                ' The slot left free after the last class receives the sentinel that ends the
                ' list.
                ExistingTags(UBound(ExistingTags)) = Chr(255) & Chr(255) & Chr(255) & Chr(255)

                'Sort bsp tags in indexes
                Dim BSPnum As Int32 = 0
                ' BSPnum starts as the number of sbsp tags and is counted down as each one is
                ' assigned.
                For i = 1 To tagCount
                    If tag(i).tagClass = "sbsp" Then BSPnum = BSPnum + 1
                Next
                For i = 1 To tagCount
                    If tag(i).tagClass = "sbsp" Then
                        For j = 1 To tagCount
                            If tag(j).tagClass = "scnr" Then
                                ' The bsp offset and size pairs are taken from 32-byte records
                                ' that end the scenario meta. With one scnr tag and two sbsp tags,
                                ' the first sbsp reads at meta end minus 64 and the second at meta
                                ' end minus 32.
                                mapBR.BaseStream.Position = tag(j).metaOffset + tag(j).metaSize - (BSPnum * 32)
                                ' These values are stored as read, without subtracting mapMagic.
                                tag(i).metaOffset = mapBR.ReadInt32
                                tag(i).metaSize = mapBR.ReadInt32
                                BSPnum -= 1
                            End If
                        Next
                    End If
                Next i

            End If

            '________________________
            'indexing halo 2 tags
            '________________________
            If version = 8 Then
                ' Version 8 has a different header: index offset at 16, then a value at 20 that is
                ' added to it to give metaStart.
                mapBR.BaseStream.Position = 16
                indexOffset = mapBR.ReadInt32
                metaStart = mapBR.ReadInt32 + indexOffset
                ' Build text, map type, name, scenario path, string table offset and signature are
                ' read from fixed offsets further into this larger header.
                mapBR.BaseStream.Position = 288
                buildString = mapBR.ReadChars(32)
                mapType = mapBR.ReadInt32
                mapBR.BaseStream.Position = 408
                mapName = ""
                mapletter = "1"c
                Do While mapletter <> Chr(0)
                    mapletter = mapBR.ReadChar
                    If mapletter <> Chr(0) Then mapName = mapName & mapletter
                Loop
                mapBR.BaseStream.Position = 444
                scenarioString = mapBR.ReadChars(260)
                mapBR.BaseStream.Position = 708
                stringOffset = mapBR.ReadInt32
                mapBR.BaseStream.Position = 720
                encryptionSig = mapBR.ReadInt32

                'translate mapType
                Select Case mapType
                    Case 0
                        realMapType = "Single Player"
                    Case 1
                        realMapType = "Multiplayer"
                    Case 2
                        realMapType = "Menu"
                    Case 3
                        realMapType = "Shared SP"
                    Case 4
                        realMapType = "Shared MP"
                    Case Else
                        realMapType = "Unknown"
                End Select

                mapName = Trim(mapName)
                Select Case mapName
                    Case "00a_introduction"
                        realMapName = "The Heretic"
                    Case "01a_tutorial"
                        realMapName = "Armory"
                    Case "01b_spacestation"
                        realMapName = "Cairo Station"
                    Case "03a_oldmombasa"
                        realMapName = "Outskirts"
                    Case "03b_newmombasa"
                        realMapName = "Metropolis"
                    Case "04a_gasgiant"
                        realMapName = "The Arbiter"
                    Case "04b_floodlab"
                        realMapName = "Oracle"
                    Case "05a_deltaapproach"
                        realMapName = "Delta Halo"
                    Case "05b_deltatowers"
                        realMapName = "Regret"
                    Case "06a_sentinelwalls"
                        realMapName = "Sacred Icon"
                    Case "06b_floodzone"
                        realMapName = "Quarantine Zone"
                    Case "07a_highcharity"
                        realMapName = "Gravemind"
                    Case "07b_forerunnership"
                        realMapName = "High Charity"
                    Case "08a_deltacliffs"
                        realMapName = "Uprising"
                    Case "08b_deltacontrol"
                        realMapName = "The Great Journey"
                    Case "ascension"
                        realMapName = "Ascension"
                    Case "beavercreek"
                        realMapName = "Beaver Creek"
                    Case "burial_mounds"
                        realMapName = "Burial Mounds"
                    Case "coagulation"
                        realMapName = "Coagulation"
                    Case "colossus"
                        realMapName = "Colossus"
                    Case "cyclotron"
                        realMapName = "Ivory Tower"
                    Case "foundation"
                        realMapName = "Foundation"
                    Case "headlong"
                        realMapName = "Headlong"
                    Case "lockout"
                        realMapName = "Lockout"
                    Case "mainmenu"
                        realMapName = "Main Menu"
                    Case "midship"
                        realMapName = "Midship"
                    Case "shared"
                        realMapName = "Multiplayer Shared"
                    Case "single_player_shared"
                        realMapName = "Single Player Shared"
                    Case "waterworks"
                        realMapName = "Waterworks"
                    Case "zanzibar"
                        realMapName = "Zanzibar"
                    Case Else
                        realMapName = "Custom: " & mapName
                End Select

                ' The index header is read as consecutive 32-bit values, with one skipped before
                ' the tag count.
                mapBR.BaseStream.Position = indexOffset
                primaryMagic = mapBR.ReadInt32
                tagClassCount = mapBR.ReadInt32
                secondaryMagic = mapBR.ReadInt32
                scenarioIdentifier = mapBR.ReadInt32
                firstIdentifier = mapBR.ReadInt32
                mapBR.BaseStream.Position = mapBR.BaseStream.Position + 4
                tagCount = mapBR.ReadInt32
                ' Tag entries start 32 bytes after the index header, moved on by the difference
                ' between the secondary and primary magic values.
                tagStart = CStr(indexOffset + 32 + (secondaryMagic - primaryMagic))
                ReDim tag(tagCount)

                mapBR.BaseStream.Position = CLng(tagStart)

                ' Entries here are 16 bytes each: reversed class, identifier, raw meta pointer and
                ' meta size.
                For i = 1 To tagCount
                    tag(i).tagClass = StrReverse(Chr(mapBR.ReadByte) & Chr(mapBR.ReadByte) & Chr(mapBR.ReadByte) & Chr(mapBR.ReadByte))
                    tag(i).identifier = mapBR.ReadInt32
                    tag(i).metaOffset = mapBR.ReadInt32
                    tag(i).metaSize = mapBR.ReadInt32
                Next

                ' The first tag's meta pointer is taken to point at metaStart, which gives the
                ' magic used to convert the other pointers.
                mapMagic = tag(1).metaOffset - metaStart
                mapSecondaryMagic = primaryMagic - indexOffset - 32

                ' Paths form one block of null-terminated strings in index order, so each path
                ' begins where the previous one ended and its start is recorded as filePathOffset.
                mapBR.BaseStream.Position = stringOffset

                For i = 1 To tagCount
                    mapletter = "1"c
                    tag(i).filePathOffset = mapBR.BaseStream.Position
                    Do While mapletter <> Chr(0)
                        mapletter = mapBR.ReadChar
                        If mapletter <> Chr(0) Then tag(i).filePath = tag(i).filePath & mapletter
                    Loop
                Next i

                ReDim ExistingTags(0)

                For i = 1 To tagCount
                    ' The conversion happens inside the class-collecting loop, so it must run
                    ' before the scnr lookup below reads tag(j).metaOffset.
                    tag(i).metaOffset = tag(i).metaOffset - mapMagic
                    If Not IsTag(tag(i).tagClass) Then
                        ExistingTags(UBound(ExistingTags)) = tag(i).tagClass
                        ReDim Preserve ExistingTags(UBound(ExistingTags) + 1)
                    End If
                Next
                ' Ends the class list with the same sentinel as the other layout.
                ExistingTags(UBound(ExistingTags)) = Chr(255) & Chr(255) & Chr(255) & Chr(255)

                Dim count As Int32 = 1
                For i = 1 To tagCount
                    If tag(i).tagClass = "sbsp" Then
                        For j = 1 To tagCount
                            If tag(j).tagClass = "scnr" Then
                                ' The scnr meta holds a pointer at offset 532 to 68-byte bsp
                                ' records. The count-th sbsp reads record count, so the first uses
                                ' offset 0 and the second uses 68.
                                mapBR.BaseStream.Position = tag(j).metaOffset + 532
                                mapBR.BaseStream.Position = mapBR.ReadInt32 - mapMagic + ((count - 1) * 68)
                                tag(i).metaOffset = mapBR.ReadInt32
                                tag(i).metaSize = mapBR.ReadInt32
                                count += 1
                            End If
                        Next
                    End If
                Next

            End If
            ' Only reached after the header and index are fully parsed, so the loaded flag is set
            ' only for an indexed map.
            mapLoaded = True
            mapFS.Close()
            mapFS = Nothing
            mapBR.Close()
            mapBR = Nothing
        End Function

        ''' <summary>
        ''' Linear search of ExistingTags; each match sets the result, and the sentinel string is
        ''' forced to False even though it is stored in the list.
        ''' </summary>
        Function IsTag(ByVal StrTag As String) As Boolean
            IsTag = False
            For i As Int32 = 0 To UBound(ExistingTags)
                If ExistingTags(i) = StrTag Then IsTag = True
            Next
            If StrTag = Chr(255) & Chr(255) & Chr(255) & Chr(255) Then IsTag = False
        End Function

        ''' <summary>
        ''' Returns early without a change unless the file has version word 5 and is shorter than
        ''' the size stored at offset 8.
        ''' </summary>
        Public Function DecompressMap(ByVal map As String)
            Dim mapFS As New System.IO.FileStream(map, IO.FileMode.Open)
            Dim mapBR As New System.IO.BinaryReader(mapFS)
            Dim isOriginalSize, newSize As Int32
            ' The output is written next to the input and only replaces it after the write has
            ' finished.
            Dim temporaryMap As String = map & "-temporaryH2EditFile"

            mapBR.BaseStream.Position = 4
            Dim version As Long = mapBR.ReadInt32
            Dim testOriginal As Long = mapBR.ReadInt32

            If version = 5 Then
                If mapBR.BaseStream.Length >= testOriginal Then
                    MsgBox("This map is allready decompressed", MsgBoxStyle.Information + MsgBoxStyle.OKOnly, "Decompress Map")
                    mapFS.Close()
                    mapFS = Nothing
                    mapBR.Close()
                    mapBR = Nothing
                    Exit Function
                End If
            Else
                MsgBox("This is not a Halo 1 xbox map", MsgBoxStyle.Information + MsgBoxStyle.OKOnly, "Decompress Map")
                mapFS.Close()
                mapFS = Nothing
                mapBR.Close()
                mapBR = Nothing
                Exit Function
            End If

            MainSc.stbStatus.Text = "Status: Decompressing Map"
            MainSc.SpinnerOn()
            ' Lets the form repaint its status text and spinner before the long blocking
            ' decompression.
            Application.DoEvents()
            ' The first 2048 bytes are a header that is copied as-is; only the rest of the file is
            ' compressed data.
            mapBR.BaseStream.Position = 2048
            Dim arrayToDecompress(mapFS.Length - 2048) As Byte
            arrayToDecompress = mapBR.ReadBytes((mapFS.Length - 2048))
            mapBR.BaseStream.Position = 8

            ' The size stored in the header is passed as the expected output length, so
            ' ZDecompressByteArray skips its trailer parsing.
            isOriginalSize = mapBR.ReadInt32
            newSize = isOriginalSize
            Dim returnArray() As Byte
            If (ZDecompressByteArray(arrayToDecompress, returnArray, newSize)) Then
                Application.DoEvents()
                mapBR.BaseStream.Position = 0

                Dim mapWS As New System.IO.FileStream(temporaryMap, IO.FileMode.Create)
                Dim mapBW As New System.IO.BinaryWriter(mapWS)

                ' The reader is rewound to 0 so that the unchanged header goes first, followed by
                ' the decompressed body.
                mapBW.Write(mapBR.ReadBytes(2048))
                Application.DoEvents()

                mapBW.Write(returnArray)

                ' Both files are closed before Kill and Rename, since the original cannot be
                ' deleted while it is still open.
                mapFS.Close()
                mapFS = Nothing
                mapWS.Close()
                mapWS = Nothing
                mapBR.Close()
                mapBR = Nothing
                mapBW.Close()
                mapBW = Nothing

                Kill(map)
                Rename(temporaryMap, map)
                ' ClickCompress decides between only reporting completion and reloading the map
                ' through OpenMap; it is reset at the end either way.
                If MainSc.ClickCompress Then
                    MsgBox("Done decompressing map", MsgBoxStyle.Information + MsgBoxStyle.OKOnly, "Decompress Map")
                Else
                    MainSc.reloaded = True
                    MainSc.OpenMap()
                End If
            Else
                mapFS.Close()
                mapFS = Nothing
                mapBR.Close()
                mapBR = Nothing
                MsgBox("Error while decompressing the map", MsgBoxStyle.Information + MsgBoxStyle.OKOnly, "Decompress Map")
            End If
            MainSc.stbStatus.Text = "Status:"
            MainSc.SpinnerOff()
            MainSc.ClickCompress = False
        End Function
        ''' <summary>
        ''' Mirror of DecompressMap: returns early unless the file has version word 5 and is at
        ''' least as long as the size stored at offset 8.
        ''' </summary>
        Public Function CompressMap(ByVal map As String)
            Dim mapFS As New System.IO.FileStream(map, IO.FileMode.Open)
            Dim mapBR As New System.IO.BinaryReader(mapFS)
            Dim temporaryMap As String = map & "-temporaryH2EditFile"

            mapBR.BaseStream.Position = 4
            Dim version As Long = mapBR.ReadInt32
            Dim testOriginal As Long = mapBR.ReadInt32

            If version = 5 Then
                If mapBR.BaseStream.Length < testOriginal Then
                    MsgBox("This map is allready compressed", MsgBoxStyle.Information + MsgBoxStyle.OKOnly, "Compress Map")
                    mapFS.Close()
                    mapFS = Nothing
                    mapBR.Close()
                    mapBR = Nothing
                    Exit Function
                End If
            Else
                MsgBox("This is not a Halo 1 xbox map", MsgBoxStyle.Information + MsgBoxStyle.OKOnly, "Compress Map")
                mapFS.Close()
                mapFS = Nothing
                mapBR.Close()
                mapBR = Nothing
                Exit Function
            End If

            MainSc.stbStatus.Text = "Status: Compressing Map"
            MainSc.SpinnerOn()
            Application.DoEvents()
            mapBR.BaseStream.Position = 2048
            ' Only the bytes up to the stored original size are compressed; anything past that
            ' length is not copied.
            Dim arrayToCompress(testOriginal - 2048) As Byte
            arrayToCompress = mapBR.ReadBytes(testOriginal - 2048)
            Dim mapWS As System.IO.FileStream
            Dim mapBW As System.IO.BinaryWriter

            Dim returnArray() As Byte
            If (ZCompressByteArray(arrayToCompress, returnArray, ZCompressLevels.Z_BEST_COMPRESSION, True)) Then
                Application.DoEvents()
                mapBR.BaseStream.Position = 0

                mapWS = New System.IO.FileStream(temporaryMap, IO.FileMode.Create)
                mapBW = New System.IO.BinaryWriter(mapWS)

                mapBW.Write(mapBR.ReadBytes(2048))
                Application.DoEvents()

                mapBW.Write(returnArray)
                ' Pads the output to a whole number of 2048-byte blocks; for example, a length of
                ' 5000 gives 5000/2048 = 2.44, which rounds up to 3 blocks, or 6144 bytes.
                Dim normalize As Int32 = (CInt((RoundUp(mapWS.Length / 2048)) * 2048))
                mapWS.SetLength(normalize)

                ' Writes the uncompressed size at offset 8, where DecompressMap and LoadMap read
                ' it to recognise the file as compressed.
                mapBW.BaseStream.Position = 8
                mapBW.Write(CInt(testOriginal))

                mapFS.Close()
                mapFS = Nothing
                mapWS.Close()
                mapWS = Nothing
                mapBR.Close()
                mapBR = Nothing
                mapBW.Close()
                mapBW = Nothing

                Kill(map)
                Rename(temporaryMap, map)
                MsgBox("Done compressing map", MsgBoxStyle.Information + MsgBoxStyle.OKOnly, "Compress Map")
            Else
                mapFS.Close()
                mapFS = Nothing
                mapBR.Close()
                mapBR = Nothing
                MsgBox("Error while compressing the map", MsgBoxStyle.Information + MsgBoxStyle.OKOnly, "Compress Map")
            End If
            MainSc.stbStatus.Text = "Status:"
            MainSc.SpinnerOff()
        End Function
        ''' <summary>
        ''' Rounds a positive value up to the next whole number: 2.44 becomes 3, and 2.0 stays 2.
        ''' </summary>
        Public Function RoundUp(ByVal X As Double)
            If X > Fix(X) Then X = Fix(X) + 1
            Return X
        End Function

        ''' <summary>
        ''' Returns True on success, or False with the error number, source and description in the
        ''' ByRef outputs. Any raised error, including one from Uncompress, jumps to ErrorHandler.
        ''' </summary>
        Public Function ZDecompressByteArray(ByRef ArrayToDecompress() As Byte, ByRef Return_Array() As Byte, Optional ByVal OriginalSize As Integer = -1, Optional ByRef Return_ErrorNum As Integer = 0, Optional ByRef Return_ErrorSrc As String = "", Optional ByRef Return_ErrorDesc As String = "") As Boolean
            On Error GoTo ErrorHandler
            Dim lngReturnCode As Integer
            Dim lngOriginalByteArraySize As Integer
            Dim lngByteArraySize As Integer
            Dim strHeader As String

            'Initialize the return byte array
            Erase Return_Array
            Return_ErrorNum = 0
            Return_ErrorSrc = ""
            Return_ErrorDesc = ""

            'Get the byte array size
            lngByteArraySize = UBound(ArrayToDecompress) + 1

            'Make sure the byte array is not empty
            If lngByteArraySize = 0 Then
                Return True
                Exit Function
            End If

            'Get the size of the uncompressed byte array
            If OriginalSize <> -1 Then
                ' A caller that knows the output size passes it in, and the trailer is then
                ' neither read nor removed.
                lngOriginalByteArraySize = OriginalSize
            Else
                ' Otherwise the last 16 bytes must be five zero bytes followed by the decimal size
                ' and a zero byte. For example, a trailer with the digits 12345 gives 12345, and
                ' the input is then shortened by 16 bytes before decompression.
                For l As Integer = (lngByteArraySize - 16) To (lngByteArraySize - 1)
                    strHeader = strHeader & Chr(ArrayToDecompress(l))
                Next l
                If Left(strHeader, 5) <> New String(Chr(0), 5) Then
                    Err.Raise(Z_PROCESSING_ERROR, "ZDecompressByteArray", "Compressed file appears to be invalid or corrupted")
                    Exit Function
                End If
                Dim temp As String
                temp = Right(strHeader, Len(strHeader) - 5)
                temp = Left(temp, InStr(temp, Chr(0)) - 1)
                If IsNumeric(temp) = False Then
                    Err.Raise(Z_PROCESSING_ERROR, "ZDecompressByteArray", "Compressed file appears to be invalid or corrupted")
                    Exit Function
                End If
                lngOriginalByteArraySize = CInt(temp)
                ReDim Preserve ArrayToDecompress(lngByteArraySize - 17)
                lngByteArraySize = lngByteArraySize - 16
            End If

            'Prepare the return array
            ReDim Return_Array(lngOriginalByteArraySize - 1)

            'Decompress the byte array
            Return_ErrorNum = Uncompress(Return_Array(0), lngOriginalByteArraySize, ArrayToDecompress(0), lngByteArraySize)
            If (Return_ErrorNum <> Z_OK) Then
                Err.Raise(Return_ErrorNum, "ZCompressByteArray >> ZLIB.Uncompress()", GetErrorDescription(Return_ErrorNum))
                Exit Function
            End If
            ' Uncompress replaced the length with the number of bytes actually produced, so the
            ' array is trimmed to that length.
            ReDim Preserve Return_Array(lngOriginalByteArraySize - 1)

            'No errors were registered so return success
            Return True
            Exit Function

ErrorHandler:
            Return_ErrorNum = Err.Number
            Return_ErrorSrc = Err.Source
            Return_ErrorDesc = Err.Description
            Err.Clear()
            Return False
        End Function

        ''' <summary>
        ''' Returns True on success, or False with the error details in the ByRef outputs. The
        ''' output holds only the compressed bytes, without a size trailer.
        ''' </summary>
        Public Function ZCompressByteArray(ByRef ArrayToCompress() As Byte, ByRef Return_Array() As Byte, Optional ByVal CompressionLevel As ZCompressLevels = ZCompressLevels.Z_BEST_COMPRESSION, Optional ByVal TagOriginalSize As Boolean = True, Optional ByRef Return_ErrorNum As Integer = 0, Optional ByRef Return_ErrorSrc As String = "", Optional ByRef Return_ErrorDesc As String = "") As Boolean
            On Error GoTo ErrorHandler
            Dim lngCompressedByteArraySize As Integer
            Dim lngOriginalByteArraySize As Integer
            Dim lngReturnCode As Integer

            'Initialize the return byte array
            Erase Return_Array
            Return_ErrorNum = 0
            Return_ErrorSrc = ""
            Return_ErrorDesc = ""

            'Make sure the compression level is acceptable
            ' (need to use a Select..Case because the compression level settings are not consecutive)
            Select Case CompressionLevel
                Case ZCompressLevels.Z_DEFAULT_COMPRESSION, ZCompressLevels.Z_NO_COMPRESSION, ZCompressLevels.Z_BEST_SPEED, ZCompressLevels.Z_BEST_COMPRESSION
                    'These levels are valid, do nothing...
                Case Else
                    'Invalid level; default to best compression
                    CompressionLevel = ZCompressLevels.Z_BEST_COMPRESSION
            End Select

            'Get the byte array size
            lngOriginalByteArraySize = UBound(ArrayToCompress) + 1

            'Make sure the byte array is not empty
            If lngOriginalByteArraySize = 0 Then
                'Nothing to compress...
                Return True
                Exit Function
            End If

            'Set the size of the compressed byte array
            lngCompressedByteArraySize = CInt(lngOriginalByteArraySize + (lngOriginalByteArraySize * 0.001 + 15))
            ReDim Return_Array(lngCompressedByteArraySize)

            'Compress the byte array
            Return_ErrorNum = Compress(Return_Array(0), lngCompressedByteArraySize, ArrayToCompress(0), lngOriginalByteArraySize, CompressionLevel)
            If (Return_ErrorNum <> Z_OK) Then
                Err.Raise(Return_ErrorNum, "ZCompressByteArray >> ZLIB.Compress()", GetErrorDescription(Return_ErrorNum))
                Exit Function
            End If

            'Resize the array to CompressedSize
            ReDim Preserve Return_Array(lngCompressedByteArraySize - 1)
            'No errors were registered so return success
            Return True
            Exit Function

ErrorHandler:
            Return_ErrorNum = Err.Number
            Return_ErrorSrc = Err.Source
            Return_ErrorDesc = Err.Description
            Err.Clear()
            Return False
        End Function

        ''' <summary>
        ''' Maps the zlib return codes and the local processing code to readable text; Z_OK gives an
        ''' empty string and any unlisted code gives a generic message.
        ''' </summary>
        Public Function GetErrorDescription(ByVal lngErrorCode As Long) As String
            Select Case lngErrorCode
                Case Z_OK
                    GetErrorDescription = ""
                Case Z_STREAM_END
                    GetErrorDescription = "Data stream reached the end of the stream"
                Case Z_NEED_DICT
                    GetErrorDescription = "A preset dictionary is needed"
                Case Z_ERRNO
                    GetErrorDescription = "A file system error has occured"
                Case Z_STREAM_ERROR
                    GetErrorDescription = "A function parameter is invalid *OR* The stream state was inconsistent"
                Case Z_DATA_ERROR
                    GetErrorDescription = "Input data was corrupted"
                Case Z_MEM_ERROR
                    GetErrorDescription = "Not enough memory"
                Case Z_BUF_ERROR
                    GetErrorDescription = "Not enough room in the output buffer"
                Case Z_VERSION_ERROR
                    GetErrorDescription = "The zlib library version is incompatible with the version assumed by the caller"
                Case Z_PROCESSING_ERROR
                    GetErrorDescription = "A processing error occured"
                Case Else
                    GetErrorDescription = "An unknown error occured"
            End Select
        End Function
    End Structure
End Class
