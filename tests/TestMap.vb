''' <summary>
''' A tag of a test map: its meta bytes lie at Offset in the file, at address Offset + Magic.
''' </summary>
Public Class TestTag
    Public TagClass As String
    Public Path As String
    Public ID As Integer
    Public Offset As Integer
    Public Meta() As Byte
    Public Version As Integer

    Public Sub Put(ByVal at As Integer, ByVal value As Integer)
        BitConverter.GetBytes(value).CopyTo(Meta, at)
    End Sub

    ''' <summary>
    ''' A reflexive: the count, then the address of the block at offset target of this meta.
    ''' </summary>
    Public Sub PutReflexive(ByVal at As Integer, ByVal count As Integer, ByVal target As Integer)
        Put(at, count)
        Put(at + 4, Offset + target + TestMap.Magic)
    End Sub

    ''' <summary>
    ''' A dependency: the class, reversed as LoadMap reads it, then the identifier; Halo 1
    ''' keeps the class three words before the identifier.
    ''' </summary>
    Public Sub PutDependency(ByVal at As Integer, ByVal target As TestTag)
        TestMap.ClassBytes(target.TagClass).CopyTo(Meta, at)
        Put(at + IIf(Version = 8, 4, 12), target.ID)
    End Sub
End Class

''' <summary>
''' Writes small maps in the layouts that HaloMap.LoadMap reads: the header, the index at 2048,
''' the metas from MetaStart, raw data from RawStart and the paths at the end.
''' </summary>
Public Class TestMap
    Public Const Magic As Integer = &H3F000000
    Public Const MetaStart As Integer = &H1000
    Public Const RawStart As Integer = &H6000
    Public Version As Integer
    Public Name As String = "testmap"
    Public Build As String = "02.09.27.09809"
    Public Signature As Integer
    Public Tags As New List(Of TestTag)
    Private raw As New List(Of Byte)

    Public Sub New(ByVal version As Integer)
        Me.Version = version
    End Sub

    Public Shared Function ClassBytes(ByVal tagClass As String) As Byte()
        Return Text.Encoding.GetEncoding(28591).GetBytes(StrReverse(tagClass))
    End Function

    Public Function Add(ByVal tagClass As String, ByVal path As String, ByVal size As Integer) As TestTag
        Dim t As New TestTag
        t.TagClass = tagClass
        t.Path = path
        t.Version = Version
        t.ID = &HE1740000 + Tags.Count * &H10001
        t.Offset = MetaStart
        If Tags.Count > 0 Then t.Offset = Tags(Tags.Count - 1).Offset + Tags(Tags.Count - 1).Meta.Length
        t.Meta = New Byte(size - 1) {}
        Tags.Add(t)
        Return t
    End Function

    ''' <summary>
    ''' Adds raw data (bitmap images, sound chunks) and returns its offset in the file.
    ''' </summary>
    Public Function AddRaw(ByVal data() As Byte) As Integer
        AddRaw = RawStart + raw.Count
        raw.AddRange(data)
    End Function

    Public Function Write(ByVal file As String) As Byte()
        Dim pathStart As Integer = RawStart + raw.Count
        Dim paths As New List(Of Byte)
        Dim pathOffsets As New List(Of Integer)
        For Each t As TestTag In Tags
            pathOffsets.Add(pathStart + paths.Count)
            paths.AddRange(Text.Encoding.ASCII.GetBytes(t.Path & Chr(0)))
        Next
        Dim map(((pathStart + paths.Count) \ 4 + 1) * 4 - 1) As Byte
        Dim w As New BinaryWriter(New MemoryStream(map))
        w.Write(ClassBytes("head"))
        w.Write(Version)
        w.Write(map.Length)
        w.BaseStream.Position = 16
        w.Write(2048)
        If Version = 8 Then
            w.Write(MetaStart - 2048)
            w.BaseStream.Position = 288
            w.Write(Text.Encoding.ASCII.GetBytes(Build))
            w.BaseStream.Position = 320
            w.Write(1)
            w.BaseStream.Position = 408
            w.Write(Text.Encoding.ASCII.GetBytes(Name))
            w.BaseStream.Position = 708
            w.Write(pathStart)
            w.BaseStream.Position = 720
            w.Write(Signature)
            w.BaseStream.Position = 2048
            w.Write(&H7C012345)
            w.Write(0)
            w.Write(&H7C012345)
            w.Write(Tags(0).ID)
            w.Write(Tags(0).ID)
            w.Write(0)
            w.Write(Tags.Count)
            w.BaseStream.Position = 2048 + 32
            For Each t As TestTag In Tags
                w.Write(ClassBytes(t.TagClass))
                w.Write(t.ID)
                w.Write(t.Offset + Magic)
                w.Write(t.Meta.Length)
            Next
        Else
            w.BaseStream.Position = 32
            w.Write(Text.Encoding.ASCII.GetBytes(Name))
            w.BaseStream.Position = 64
            w.Write(Text.Encoding.ASCII.GetBytes(Build))
            w.BaseStream.Position = 96
            w.Write(1)
            Dim extra As Integer = IIf(Version = 5, 36, 40)
            w.BaseStream.Position = 2048
            w.Write(Magic + 2048 + extra)
            w.BaseStream.Position = 2048 + 12
            w.Write(Tags.Count)
            w.BaseStream.Position = 2048 + extra
            For i As Integer = 0 To Tags.Count - 1
                w.Write(ClassBytes(Tags(i).TagClass))
                w.Write(New Byte() {255, 255, 255, 255, 255, 255, 255, 255})
                w.Write(Tags(i).ID)
                w.Write(pathOffsets(i) + Magic)
                w.Write(Tags(i).Offset + Magic)
                w.Write(0)
                w.Write(0)
            Next
        End If
        For Each t As TestTag In Tags
            t.Meta.CopyTo(map, t.Offset)
        Next
        raw.CopyTo(map, RawStart)
        paths.CopyTo(map, pathStart)
        If file <> "" Then IO.File.WriteAllBytes(file, map)
        Return map
    End Function
End Class
