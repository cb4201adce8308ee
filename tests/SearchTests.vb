''' <summary>
''' Runs the map window's tag search in each of its modes and checks which tag becomes current, read
''' from MainSc.curPosition as a 1-based position. Search checks a mode, enters the text, clicks and
''' returns any message boxes. A repeated search moves to the next match and wraps back to the
''' first.
''' </summary>
Public Class SearchTests
    Private Function Search(ByVal mode As RadioButton, ByVal text As String) As List(Of String)
        mode.Checked = True
        MapSc.txtTagSearch.Text = text
        Return Boxes(Sub() MapSc.butSearch.PerformClick())
    End Function

    <Fact>
    Public Sub EachSearchModeFindsTheNextMatchingTag()
        Dim map As TestMap = MapTests.Halo2()
        Open(map)
        Assert.Empty(Search(MapSc.radFilePath, "RIFLE"))
        Assert.Equal(1, MainSc.curPosition)
        Search(MapSc.radFilePath, "rifle")
        Assert.Equal(2, MainSc.curPosition)
        Search(MapSc.radFilePath, "rifle")
        Assert.Equal(1, MainSc.curPosition)
        Search(MapSc.radTagClass, "weap")
        Assert.Equal(2, MainSc.curPosition)
        Search(MapSc.radMetaIdent, Hex(map.Tags(2).ID))
        Assert.Equal(3, MainSc.curPosition)
        Assert.True(MapSc.lbl0x.Visible And MapSc.txtTagSearch.Left = 24)
        Search(MapSc.radMetaOffset, Hex(map.Tags(1).Offset))
        Assert.Equal(2, MainSc.curPosition)
    End Sub

    <Fact>
    Public Sub NoMatchAndAnEmptyBoxAreRefused()
        Open(MapTests.Halo2())
        SelectTag(2)
        Assert.Equal(New String() {"No tag matches scenery"}, Search(MapSc.radFilePath, "scenery").ToArray())
        Assert.Equal(New String() {"You must enter something to search for"}, Search(MapSc.radFilePath, "").ToArray())
        ' A refused search leaves the current tag where it was.
        Assert.Equal(2, MainSc.curPosition)
    End Sub
End Class
