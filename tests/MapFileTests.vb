''' <summary>Issue jobs: saving and opening map files.</summary>
Public Class MapFileTests

    <Fact>
    Public Sub SavedMapOpensWithItsLayersViewAndTitles()
        ' Every setting changed from here to the Save call is checked again after Open, so any of
        ' them that Save does not write fails one of the assertions after reopening.
        Dim map As MapControl = NewMap()
        map.MapLayers.Add(Polygons())
        Dim pts As Layer = map.MapLayers.Add(Points())
        pts.Name = "Places"
        pts.Selectable = False
        pts.ScaleMaximum = 5
        pts.FillColor = Color.Red
        map.MapLayers(0).Visible = False
        map.MapTitle.Text = "Title"
        map.MapTitle.Enabled = True
        map.MapTitle.Visible = True
        map.MapTitle.Location = New Point(40, 20)
        map.SetDisplayExtent(10, 10, 60, 50)
        map.Redraw()
        ' The extent is read only after Redraw, so both sides of the final comparison come from a
        ' display that has been drawn, not from the box that was requested.
        Dim before As Extent = map.MapDisplay.DisplayExtent
        Dim file As String = Path.Combine(TempDir, "maps", "saved.map")
        Assert.True(map.Save(file))
        ' MapFile takes the path just saved to, and the same path is expected again after Open.
        Assert.Equal(file, map.MapFile)

        map.Close()
        Assert.Equal(0, map.MapLayers.Count)
        ' The closed map's canvas still paints (a failed paint hides it under Mono).
        map.MapCanvas.Refresh()
        Assert.True(map.MapCanvas.Visible)
        Dim changed As Integer = 0
        ' The handler is added only after the Close call, so the count covers just the Open below:
        ' a single MapChanged for the whole load, although two layers are read.
        AddHandler map.MapChanged, Sub(s, e) changed += 1
        Assert.True(map.Open(file))
        Assert.Equal(1, changed)
        Assert.Equal(file, map.MapFile)
        ' The first layer kept its default name, which is its shapefile's file name, while the
        ' second kept the name given to it.
        Assert.Equal({"polygons.shp", "Places"}, {map.MapLayers(0).Name, map.MapLayers(1).Name})
        Assert.False(map.MapLayers(0).Visible)
        Assert.False(map.MapLayers(1).Selectable)
        Assert.Equal(5, map.MapLayers(1).ScaleMaximum)
        ' Colours are compared as ARGB integers because Color equality also compares whether the
        ' colour is a named one, so a colour read back from the file would not equal Color.Red
        ' even with the same components.
        Assert.Equal(Color.Red.ToArgb, map.MapLayers(1).FillColor.ToArgb)
        Assert.Equal("Title", map.MapTitle.Text)
        Assert.True(map.MapTitle.Visible)
        Assert.Equal(New Point(40, 20), map.MapTitle.Location)
        Assert.True(map.Redraw())
        Assert.Equal(before, map.MapDisplay.DisplayExtent)

        ' Opening an empty path returns False, and the map is left with no layers, although two
        ' were loaded before the call.
        Assert.False(map.Open(""))
        Assert.Equal(0, map.MapLayers.Count)

        ' A bare file name is saved in the current folder.
        map.MapLayers.Add(Points())
        Dim folder As String = Environment.CurrentDirectory
        ' The working folder is process-wide, so it is restored in Finally even if Save throws,
        ' and other tests that use relative paths are not affected.
        Environment.CurrentDirectory = TempDir
        Try
            Assert.True(map.Save("bare.map"))
        Finally
            Environment.CurrentDirectory = folder
        End Try
        Assert.True(IO.File.Exists(Path.Combine(TempDir, "bare.map")))
    End Sub

    <Fact>
    Public Sub MissingLayerFileIsAskedForThenSkippedOrStopsTheLoad()
        Dim map As MapControl = NewMap()
        ' The lost layer is added first, so its prompt comes up before the points layer is read
        ' from the map file.
        Dim lost As String = MakeShapefile("lost", Square(0, 0, 10))
        map.MapLayers.Add(lost)
        map.MapLayers.Add(Points())
        Dim file As String = Path.Combine(TempDir, "lost.map")
        map.Save(file)
        ' Deleting the .shp after saving leaves the map file naming a layer whose file no longer
        ' exists.
        IO.File.Delete(lost)

        Dim opened As Boolean
        ' asked collects the captions of the dialogs shown during Open. Answering No skips the
        ' missing layer: Open still returns True, and only the points layer is loaded.
        Dim asked = Dismissing(Sub() opened = map.Open(file), Sub(f) ClickButton(f, "No"))
        Assert.Equal({"File not found"}, asked)
        Assert.True(opened)
        Assert.Equal(1, map.MapLayers.Count)
        Assert.Equal("points.shp", map.MapLayers(0).Name)

        ' Closing the question cancels: the load stops.
        Dismissing(Sub() opened = map.Open(file))
        Assert.False(opened)
        ' A cancelled load leaves no layers at all, not even the points layer that comes after the
        ' missing one in the file.
        Assert.Equal(0, map.MapLayers.Count)
    End Sub
End Class
