Imports Draberio.MapControl.UI

''' <summary>Issue jobs: grid and image layers, grid data, shading and isolines with their panels.</summary>
Public Class GridTests

    ''' <summary>A 4 x 3 grid of 10-unit cells from (100, 200); the cell in column 2, row 2 has no data.</summary>
    Private Function GridFile() As String
        ' The header gives 4 columns and 3 rows of 10-unit cells from (100, 200), and the rows
        ' follow it from the top down. So the row "1 2 3 4" covers y 220..230, and the NODATA
        ' value -9999 covers x 110..120, y 210..220.
        Dim file As String = Path.Combine(TempDir, "dem.asc")
        IO.File.WriteAllLines(file, {"ncols 4", "nrows 3", "xllcorner 100", "yllcorner 200", "cellsize 10", "NODATA_value -9999",
                                     "1 2 3 4", "5 -9999 7 8", "9 10 11 12"})
        Return file
    End Function

    <Fact>
    Public Sub GridLayerReadsDrawsAndChangesItsCells()
        Dim map As MapControl = NewMap(400, 300)
        Dim l As Layer = map.MapLayers.Add(GridFile())
        Assert.Equal(LayerTypes.Grid, l.LayerType)
        Dim g As GridLayer = CType(l.Geography, GridLayer)
        ' XMax is 100 + 4 × 10 = 140 and YMax is 200 + 3 × 10 = 230.
        Assert.Equal(New Extent(100, 200, 140, 230), g.Extent)
        Assert.Equal({4, 3}, {g.XDimension, g.YDimension})
        Assert.Equal(10, g.XResolution)
        Assert.Equal(-9999, g.NullValue)
        l.Thematic.Interpolation = True
        Assert.True(g.ZInterpolation)

        ' Along the top row, from the first cell to the last.
        Dim profile() As Point3D = g.ZProfile(New PointD(101, 229), New PointD(139, 229))
        ' At y 229 the line from x 101 to x 139 crosses the four cells of the top row, so the Z
        ' values come out in file order.
        Assert.Equal({1.0, 2, 3, 4}, profile.Select(Function(p) p.Z))
        Assert.Equal(110, profile(0).X)

        With l.Thematic
            Assert.Equal({"Z-data"}, .Data.Parameters)
            Assert.Equal(12, .Data.Maximum)
            .Classify(0, 12, 2)
            .ColorRamp(Color.Red, Color.Blue)
        End With
        ' (105, 225) lies in the top-left cell, value 1, which is expected red. (135, 205) lies in
        ' the bottom-right cell, value 12, expected blue. (115, 215) lies in the NODATA cell,
        ' which is left white.
        map.Redraw()
        Assert.Equal(Color.Red.ToArgb, PixelAt(map, 105, 225).ToArgb)
        Assert.Equal(Color.Blue.ToArgb, PixelAt(map, 135, 205).ToArgb)
        Assert.Equal(Color.White.ToArgb, PixelAt(map, 115, 215).ToArgb)

        ' The top-left pixel turns from red to blue afterwards, so SetData with column 1, row 1
        ' addresses the top-left cell.
        Assert.True(l.Thematic.SetData({1}, {1}, {12.0}))
        map.Redraw()
        Assert.Equal(Color.Blue.ToArgb, PixelAt(map, 105, 225).ToArgb)
    End Sub

    <Fact>
    Public Sub ImageLayerTakesItsPlaceFromTheWorldFile()
        Dim png As String = Path.Combine(TempDir, "photo.png")
        Using b As New Bitmap(4, 2)
            For x As Integer = 0 To 3
                b.SetPixel(x, 0, Color.Red) : b.SetPixel(x, 1, Color.Blue)
            Next
            b.Save(png, Imaging.ImageFormat.Png)
        End Using
        ' A world file gives the pixel width, two rotation terms, the pixel height (negative,
        ' since rows go down) and the centre of the top-left pixel. With 5-unit pixels, the corner
        ' is (1000, 2010), and 4 × 2 pixels span 1000..1020 by 2000..2010.
        File.WriteAllLines(Path.ChangeExtension(png, ".pgw"), {"5", "0", "0", "-5", "1002.5", "2007.5"})
        Dim map As MapControl = NewMap(400, 300)
        Dim l As Layer = map.MapLayers.Add(png)
        Assert.Equal(LayerTypes.Image, l.LayerType)
        Dim img As ImageLayer = CType(l.Geography, ImageLayer)
        Assert.Equal(New Extent(1000, 2000, 1020, 2010), img.Extent)
        Assert.Equal({4, 2, 5, 5}, {img.XDimension, img.YDimension, CInt(img.XResolution), CInt(img.YResolution)})
        map.Redraw()
        ' Image row 0, drawn red, covers y 2005..2010. Row 1, drawn blue, covers 2000..2005.
        Assert.Equal(Color.Red.ToArgb, PixelAt(map, 1010, 2008).ToArgb)
        Assert.Equal(Color.Blue.ToArgb, PixelAt(map, 1010, 2002).ToArgb)

        File.Delete(Path.ChangeExtension(png, ".pgw"))
        ' Without a world file, one pixel counts as one map unit from the origin, so 4 × 2 pixels
        ' give 0..4 by 0..2.
        Assert.Equal(New Extent(0, 0, 4, 2), map.MapLayers.Add(png).LayerExtent)
    End Sub

    <Fact>
    Public Sub AdvancedDialogCommitsShadingAndIsolines()
        Dim map As MapControl = NewMap(400, 300)
        Dim l As Layer = map.MapLayers.Add(GridFile())
        Dim shade As ThematicData.Shading = l.Thematic.Shading
        shade.Azimuth = 90
        shade.MinBrightness = 30
        shade.ScaleAutomatic = False
        shade.ScaleFactor = 2
        Dim iso As ThematicData.Isolines = l.Thematic.Isolines
        iso.LabelsVisible = True
        ' These values are kept so that a dialog left without changes can be shown to leave them
        ' as they were.
        Dim fontBefore As Font = iso.LabelFont, sizeBefore As Double = iso.LineSize

        ' Left with OK and no change, the dialog's panels change nothing.
        Dim d As New ThematicAdvancedDialog With {.MapLayer = l}
        ' Dismissing calls the lambda with the modal dialog from the dialog's own message queue,
        ' so clicking OK closes it and ShowDialog returns.
        Dismissing(Sub() d.ShowDialog(), Sub(f) ClickButton(f, "OK"))
        Assert.Equal({90.0, 30.0, 2.0}, {shade.Azimuth, shade.MinBrightness, shade.ScaleFactor})
        Assert.False(shade.ScaleAutomatic)
        Assert.Equal(16, shade.ColorCount)
        Assert.True(iso.LabelsVisible)
        Assert.Equal(sizeBefore, iso.LineSize)
        Assert.Equal(CDbl(fontBefore.Size), CDbl(iso.LabelFont.Size), 3)

        ' A size picked from the list, "3 px", is committed.
        d = New ThematicAdvancedDialog With {.MapLayer = l}
        Dismissing(Sub() d.ShowDialog(), Sub(f)
                                              ' Index 2 is the list's third entry, which the check
                                              ' below expects to be 3 px.
                                              Find(Of ComboBox)(f, "ComboLineSize").SelectedIndex = 2
                                              Find(Of TextBox)(f, "TextAzimuth").Text = "180"
                                              ClickButton(f, "OK")
                                          End Sub)
        Assert.Equal(3, iso.LineSize)
        Assert.Equal(180, shade.Azimuth)

        ' With no layer, Suggest has nothing to suggest and leaves the cursor as it was.
        Dim lone As New ThematicShading
        ' OnClick is invoked on a panel that was never given a layer or shown, so only the Click
        ' handler runs.
        CallProtected(Find(Of Button)(lone, "ButtonSuggest"), "OnClick", EventArgs.Empty)
        Assert.Equal(Cursors.Default, lone.Cursor)
    End Sub
End Class
