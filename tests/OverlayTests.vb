Imports Draberio.MapControl.UI

''' <summary>Issue jobs: legend, scale bar and titles, and the map options dialog that sets them.</summary>
Public Class OverlayTests

    ''' <summary>
    ''' Polygons are added first and points second, so index 0 is the polygon layer and index 1 the
    ''' point layer. This helper does not redraw; each test does that after setting up its overlays.
    ''' </summary>
    Private Function TwoLayerMap() As MapControl
        Dim map As MapControl = NewMap(400, 300)
        map.MapLayers.Add(Polygons())
        map.MapLayers.Add(Points())
        Return map
    End Function

    <Fact>
    Public Sub LegendShowsALayerRowEachAndItsImages()
        Dim map As MapControl = TwoLayerMap()
        Dim fill As Color = map.MapLayers(0).FillColor
        map.MapLegend.Text = "Legend"
        map.MapLegend.Enabled = True
        ' The legend is set up before Redraw, and Redraw is what draws it and makes it visible.
        Assert.True(map.Redraw())
        Dim shown As Bitmap = CType(map.MapLegend.Image, Bitmap)
        Assert.True(map.MapLegend.Visible)
        ' Each layer adds a row whose image uses its fill colour, so both layers' colours appear
        ' in the shown legend.
        Assert.True(HasColor(shown, fill))
        Assert.True(HasColor(shown, map.MapLayers(1).FillColor))

        ' The legend image leaves the caption out: one row less.
        Dim img As Bitmap = map.MapLegendImage
        Assert.True(HasColor(img, fill))
        Assert.True(img.Height < shown.Height)
        Assert.Equal(shown.Width + 1, img.Width)
        ' Hiding the second layer from the legend removes its row, so MapLegendImage gets shorter
        ' again.
        map.MapLayers(1).LegendVisible = False
        Assert.True(map.MapLegendImage.Height < img.Height)

        ' With an image of 30 by 20, an offset of (5, 5) and an inner size of 20 by 10, pixel (15,
        ' 10) falls inside the swatch and (1, 1) in the margin, which takes the colour of the last
        ' argument.
        Dim swatch As Bitmap = CType(map.MapLayers(0).LegendImage(New Size(30, 20), New Point(5, 5), New Size(20, 10), Color.White), Bitmap)
        Assert.Equal(fill.ToArgb, swatch.GetPixel(15, 10).ToArgb)
        Assert.Equal(Color.White.ToArgb, swatch.GetPixel(1, 1).ToArgb)
    End Sub

    <Fact>
    Public Sub ScaleBarAndTitlesShowAndStayInside()
        Dim map As MapControl = TwoLayerMap()
        map.MapScaleBar.Enabled = True
        map.MapTitle.Text = "Title"
        map.MapTitle.Enabled = True
        map.MapUnits = Units.Meters
        map.Redraw()
        ' Both ways of drawing the bar report that it was drawn.
        Assert.True(map.MapScaleBar.Redraw())
        Using b As New Bitmap(200, 40), g As Graphics = Graphics.FromImage(b)
            ' DrawScalebar draws into a Graphics and rectangle given by the caller, here a 200 by
            ' 40 bitmap, apart from the control's own Redraw.
            Assert.True(map.MapScaleBar.DrawScalebar(50000, g, New Rectangle(0, 0, 200, 40)))
        End Using
        Assert.True(map.MapScaleBar.Visible)
        Assert.True(map.MapTitle.Visible)
        ' bar reads Image again on each call, so every comparison after a Redraw sees the current
        ' picture.
        Dim bar = Function() CType(map.MapScaleBar.Image, Bitmap)
        Assert.True(HasColor(bar(), Color.Black))
        ' The bar follows the map units: in kilometres its labels change, in degrees it has no scale to draw.
        Dim meters As New Bitmap(bar())
        ' meters is a separate copy of the metre picture, so the comparison below cannot be
        ' affected by Redraw drawing into the same Bitmap.
        map.MapUnits = Units.Kilometers
        map.MapScaleBar.Redraw()
        ' The check passes as soon as any single pixel differs between the metre and kilometre
        ' pictures.
        Assert.True(Enumerable.Range(0, meters.Width).Any(Function(x) Enumerable.Range(0, meters.Height).Any(Function(y) meters.GetPixel(x, y) <> bar().GetPixel(x, y))))
        map.MapUnits = Units.Degrees
        map.MapScaleBar.Redraw()
        Assert.False(HasColor(bar(), Color.Black))

        ' The title is placed near the bottom-right corner of the 400 by 300 map, then the form
        ' shrinks to 300 by 200. After DoEvents handles the resize, the title must lie wholly
        ' inside the new client area.
        map.MapTitle.Location = New Point(380, 290)
        map.FindForm.ClientSize = New Size(300, 200)
        Application.DoEvents()
        Assert.True(map.MapTitle.Right <= 300 AndAlso map.MapTitle.Bottom <= 200)

        ' A user drags the legend to a new place.
        map.MapLegend.Enabled = True
        map.Redraw()
        Dim left As Integer = map.MapLegend.Left
        ' A 60-pixel drag only needs to move the legend more than 20 pixels to the right.
        DragWithMouse(map.MapLegend, New Point(5, 5), 60)
        Assert.True(map.MapLegend.Left > left + 20)

        ' Files dragged over the legend are no map error.
        Dim errors As Integer = 0
        AddHandler map.MapException, Sub(s, e) errors += 1
        ' A file drop is offered with no allowed effect. Entering and moving over the legend must
        ' not raise MapException.
        Dim files As New DragEventArgs(New DataObject(DataFormats.FileDrop, {"a.shp"}), 0, 10, 10, DragDropEffects.All, DragDropEffects.None)
        CallProtected(map.MapLegend, "OnDragEnter", files)
        CallProtected(map.MapLegend, "OnDragOver", files)
        Assert.Equal(0, errors)

        ' A title dragged off the map and dropped there stays put when a later drag leaves it.
        map.MapTitle.Location = New Point(10, 10)
        DragWithMouse(map.MapTitle, New Point(3, 3), 0, 400)
        ' After the drop the title's Tag is empty, and a later OnDragLeave must leave the dropped
        ' location unchanged.
        Assert.Equal("", CStr(map.MapTitle.Tag))
        Dim placed As Point = map.MapTitle.Location
        CallProtected(map.MapTitle, "OnDragLeave", EventArgs.Empty)
        Assert.Equal(placed, map.MapTitle.Location)
    End Sub

    <Fact>
    Public Sub MapOptionsDialogSetsTitlesLegendAndMapColour()
        Dim map As MapControl = TwoLayerMap()
        Dim d As New MapOptionsDialog With {.MapControl = map}
        ' Items 0 and 2 are checked and item 1 is left unchecked, which, as asserted below, turns
        ' on the title and legend and leaves the scale bar off.
        Dismissing(Sub() d.ShowDialog(), Sub(f)
                                              Dim list As ListView = Find(Of ListView)(f, "ListAnno")
                                              list.Items(0).Checked = True
                                              list.Items(2).Checked = True
                                              Find(Of TextBox)(f, "TextTitle").Text = "My map of the whole world"
                                              Find(Of ComboBox)(f, "ComboFontSize").Text = "16"
                                              ' ColorBack is set while item 2 is selected. The
                                              ' checks below find lime in the legend image, and
                                              ' ColorMap's yellow at canvas pixel (1, 1).
                                              list.Items(2).Selected = True
                                              Find(Of Control)(f, "ColorBack").BackColor = Color.Lime
                                              Find(Of Control)(f, "ColorMap").BackColor = Color.Yellow
                                              ClickButton(f, "OK")
                                          End Sub)
        Assert.Equal("My map of the whole world", map.MapTitle.Text)
        ' The title sizes itself to its text.
        Assert.Equal(16, map.MapTitle.Font.Size)
        Assert.Equal(map.MapTitle.PreferredSize, map.MapTitle.Size)
        Assert.True(map.MapTitle.Enabled)
        Assert.True(map.MapLegend.Enabled)
        Assert.False(map.MapScaleBar.Enabled)
        map.Redraw()
        Assert.Equal(Color.Yellow.ToArgb, CanvasImage(map).GetPixel(1, 1).ToArgb)
        Assert.True(HasColor(CType(map.MapLegend.Image, Bitmap), Color.Lime))

        ' A map without legend and scale bar: OK leaves the title as it is.
        Dim bare As MapControl = TwoLayerMap()
        bare.MapLegend = Nothing
        bare.MapScaleBar = Nothing
        bare.MapTitle.Text = "Kept"
        Dim again As New MapOptionsDialog With {.MapControl = bare}
        Dismissing(Sub() again.ShowDialog(), Sub(f) ClickButton(f, "OK"))
        Assert.Equal("Kept", bare.MapTitle.Text)
    End Sub
End Class
