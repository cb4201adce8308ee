''' <summary>
''' Opens the Tag Editor on tags with and without a plugin and reads the fields it builds. Fields
''' pairs the panel's controls two by two, caption then value, into a dictionary keyed by caption.
''' The tests check that dictionary against the meta bytes they wrote.
''' </summary>
Public Class TagEditorTests
    ''' <summary>
    ''' The text shown beside each field's label in the Tag Editor.
    ''' </summary>
    Private Function Fields() As Dictionary(Of String, String)
        Dim shown As New Dictionary(Of String, String)
        Dim controls As Control.ControlCollection = TagEditSc.pnlTagEditor.Controls
        ' The panel is read as alternating caption and value controls; a repeated caption keeps
        ' the later value.
        For i As Integer = 0 To controls.Count - 1 Step 2
            shown(controls(i).Text) = controls(i + 1).Text
        Next
        Return shown
    End Function

    <Fact>
    Public Sub ASoundShowsItsFieldsThroughThePlugin()
        Dim map As New TestMap(8)
        Dim sound As TestTag = map.Add("snd!", "sound\weapons\rifle\fire", 20)
        map.Add("weap", "objects\weapons\rifle\rifle", 20)
        sound.Meta = New Byte() {2, 1, 5, 1, 0, 2, 7, 0, 3, 0, 1, 0, 0, 0, 0, 0, &H39, &H30, 0, 0}
        Open(map)
        MainSc.mnuWindowsTagEditor.PerformClick()
        SelectTag(1)
        Dim shown As Dictionary(Of String, String) = Fields()
        Assert.Equal(13, shown.Count)
        ' Flags reads bytes 2 and 1 as little-endian 0x0102 = 258, and Maximum Playback Time reads
        ' &H39 and &H30 at 16 as 0x3039 = 12345.
        Assert.Equal("258", shown("Flags"))
        Assert.Equal("5", shown("Class"))
        Assert.Equal("44100 Hz", shown("Sample Rate"))
        Assert.Equal("Mono", shown("Encoding"))
        Assert.Equal("IMA ADPCM", shown("Compression"))
        Assert.Equal("3", shown("Pitch Range Index"))
        Assert.Equal("12345", shown("Maximum Playback Time"))
        Assert.Equal("Plugins\Halo2\snd!.xml", TagEditSc.lblNoPlugin.Text)
        Assert.Equal("fire", TagEditSc.lblCurrentTag.Text)
        Dim size As Size = TagEditSc.Size
        ' Controls(25) is the last of the 13 pairs and must fit inside the panel.
        Assert.True(TagEditSc.pnlTagEditor.Controls(25).Bottom <= TagEditSc.pnlTagEditor.Height)

        SelectTag(2)
        Assert.Equal("There is no plugin availabe for this tag", TagEditSc.lblNoPlugin.Text)
        Assert.Equal(0, TagEditSc.pnlTagEditor.Controls.Count)
        ' A tag without a plugin empties the panel and shrinks the window, and reselecting the
        ' sound restores the size saved before.
        Assert.Equal(New Size(232, 40), TagEditSc.Size)
        SelectTag(1)
        Assert.Equal(size, TagEditSc.Size)
    End Sub

    <Fact>
    Public Sub SingleAndStringFieldsAreRead()
        Main()
        Dim plugin As String = Path.Combine(Application.StartupPath, "Plugins", "Halo2", "scen.xml")
        ' This plugin is written into the program's Plugins folder for this test only; Finally
        ' deletes it even when an assert fails, so later tests do not load it.
        File.WriteAllText(plugin, "<tag name=""Scenery"" size=""0x10""><value name=""Scale"" offset=""0x0"" type=""Single"" /><value name=""Name"" offset=""0x4"" type=""String"" count=""8"" /><value name=""Count"" offset=""0xC"" type=""Int32"" /></tag>")
        Try
            Dim map As New TestMap(8)
            Dim scen As TestTag = map.Add("scen", "scenery\rock", 16)
            map.Add("weap", "objects\weapons\rifle\rifle", 20)
            BitConverter.GetBytes(1.5F).CopyTo(scen.Meta, 0)
            Text.Encoding.ASCII.GetBytes("rock").CopyTo(scen.Meta, 4)
            scen.Put(12, -2)
            Open(map)
            MainSc.mnuWindowsTagEditor.PerformClick()
            SelectTag(1)
            Dim shown As Dictionary(Of String, String) = Fields()
            ' Comparing with CStr(1.5F) keeps the check independent of the culture's decimal
            ' separator.
            Assert.Equal(CStr(1.5F), shown("Scale"))
            ' The eight-byte string field shows only "rock", without the zeros after it.
            Assert.Equal("rock", shown("Name"))
            Assert.Equal("-2", shown("Count"))
        Finally
            File.Delete(plugin)
        End Try
    End Sub
End Class
