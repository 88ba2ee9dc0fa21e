''' <summary>Issue jobs: the control starts behind its licence check and draws shapefile layers.</summary>
Public Class MapControlTests

    <Fact>
    Public Sub CreatingTheControlWithoutKeyShowsTheTrialWarningAndStaysUsable()
        Dim map As MapControl = Nothing
        ' Without a licence key the constructor opens a form, and the titles returned must include
        ' the warning.
        Dim titles = Dismissing(Sub() map = New MapControl)
        Assert.Contains("WARNING", titles)
        ' The unlicensed control keeps a 200 by 200 default size and starts with no layers.
        Assert.Equal(New Size(200, 200), map.Size)
        Assert.Equal(0, map.MapLayers.Count)
    End Sub

    <Fact>
    Public Sub AddedShapefilesAreListedAndDrawn()
        Dim map As MapControl = NewMap()
        Dim drawn As New List(Of Integer)
        Dim redraws As Integer = 0
        AddHandler map.MapLayerDraw, Sub(s, e) drawn.Add(e.Index)
        AddHandler map.MapRedraw, Sub(s, e) redraws += 1
        Dim polys As Layer = map.MapLayers.Add(Polygons())
        Dim pts As Layer = map.MapLayers.Add(Points())
        Assert.Equal(2, map.MapLayers.Count)
        Assert.Equal("polygons.shp", map.MapLayers(0).Name)
        Assert.Equal("points.shp", map.MapLayers(1).Name)
        ' Each layer gets its own key, even when two are added one after the other.
        Assert.NotEqual(polys.Key, pts.Key)
        Assert.Equal(LayerTypes.Vector, pts.LayerType)
        Assert.Equal(New Extent(0, 0, 100, 50), polys.LayerExtent)
        Assert.Equal(New Extent(10, 10, 90, 40), pts.LayerExtent)
        ' The first layer set the view: its extent, widened to the control's aspect.
        Dim view As Extent = map.MapDisplay.DisplayExtent
        Assert.True(view.XMin <= 0 AndAlso view.XMax >= 100 AndAlso view.YMin <= 0 AndAlso view.YMax >= 50)

        Assert.True(map.Redraw())
        Dim img As Bitmap = CanvasImage(map)
        Assert.Equal(map.ClientSize, img.Size)
        Dim background As Color = img.GetPixel(2, 2)
        Assert.Equal(Color.White.ToArgb, background.ToArgb)
        Dim inside As Point = map.PointToClient(New PointD(25, 25))
        ' The polygon interior at (25, 25) is painted over the white background, and the point
        ' symbol at (90, 40) has a color different from that fill.
        Assert.NotEqual(background.ToArgb, img.GetPixel(inside.X, inside.Y).ToArgb)
        Dim pointPixel As Point = map.PointToClient(New PointD(90, 40))
        Assert.NotEqual(img.GetPixel(inside.X, inside.Y).ToArgb, img.GetPixel(pointPixel.X, pointPixel.Y).ToArgb)
        ' MapLayerDraw reports the layers bottom first by index, and a single Redraw raises
        ' MapRedraw once.
        Assert.Equal({0, 1}, drawn)
        Assert.Equal(1, redraws)

        ' Every For Each over one collection starts anew, a nested one too.
        Dim layers As Layers = map.MapLayers
        Dim pairs As Integer = 0
        For Each a As Layer In layers
            For Each b As Layer In layers
                pairs += 1
            Next
        Next
        ' Two nested loops over two layers give 2 × 2 = 4 pairs only if the inner loop gets a
        ' fresh enumerator rather than sharing the outer loop's position.
        Assert.Equal(4, pairs)

        ' A missing file raises an exception rather than returning Nothing.
        Assert.Throws(Of FileNotFoundException)(Function() map.MapLayers.Add(Path.Combine(TempDir, "missing.shp")))
    End Sub

    <Fact>
    Public Sub PointsRoundTripAndDegreesTurnIntoMetersForWideLayers()
        Dim map As MapControl = NewMap()
        map.MapUnits = Units.Degrees
        map.MapLayers.Add(Points())
        Assert.Equal(Units.Degrees, map.MapUnits)
        ' The whole globe, 180 degrees tall, is still in degrees.
        Dim world As MapControl = NewMap()
        world.MapUnits = Units.Degrees
        world.MapLayers.Add(MakeShapefile("world", Square(-180, -90, 180)))
        Assert.Equal(Units.Degrees, world.MapUnits)
        ' A 3000-unit square cannot be in degrees, so adding it switches the map to meters, and
        ' the map extent joins both layers.
        map.MapLayers.Add(MakeShapefile("wide", Square(-2000, 0, 3000)))
        Assert.Equal(Units.Meters, map.MapUnits)
        Assert.Equal(New Extent(-2000, 0, 1000, 3000), map.MapExtent)

        ' With this display extent the assertions expect one map unit per pixel, with y flipped
        ' about 299. Pixel (123, 45) maps to (123, 254) and back to the same pixel.
        map.SetDisplayExtent(0, 0, 400, 300)
        Dim p As New Point(123, 45)
        Dim m As PointD = map.PointToMap(p)
        Assert.Equal(123, m.X, 3)
        Assert.Equal(299 - 45, m.Y, 3)
        Assert.Equal(p, map.PointToClient(m))
    End Sub
End Class
