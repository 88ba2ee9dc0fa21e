''' <summary>Issue jobs: navigating the map with the mouse, the wheel and the keys, and the display's scale rules.</summary>
Public Class NavigationTests

    ''' <summary>
    ''' Each navigation test starts from a 400 by 300 pixel map of the polygon layer. It is drawn
    ''' once so that DisplayExtent and MapScale hold values before the first action.
    ''' </summary>
    Private Function PolygonMap() As MapControl
        Dim map As MapControl = NewMap(400, 300)
        map.MapLayers.Add(Polygons())
        map.Redraw()
        Return map
    End Function

    ''' <summary>
    ''' Width of the current view in map units. The zoom assertions compare this width before and
    ''' after an action.
    ''' </summary>
    Private Shared Function Width(ByVal map As MapControl) As Double
        Return map.MapDisplay.DisplayExtent.XMax - map.MapDisplay.DisplayExtent.XMin
    End Function

    <Fact>
    Public Sub MouseActionsZoomAndCentre()
        Dim map As MapControl = PolygonMap()
        Dim redraws As Integer = 0
        ' Counts MapRedraw events, so the test can check how many redraws a single user action
        ' causes.
        AddHandler map.MapRedraw, Sub(s, args) redraws += 1
        Dim w As Double = Width(map)

        map.MouseAction = MapControl.MouseActions.ZoomIn
        ' The map point under the pixel is read before the click, because the click changes how
        ' pixels map to the map.
        Dim p As PointD = map.PointToMap(New Point(100, 150))
        Click(map, New Point(100, 150))
        ' ZoomIn halves the width and centres the view on the clicked point. MapScale is map units
        ' per pixel, so on a 400-pixel canvas it equals the new width divided by 400; for example,
        ' a width of 50 gives 0.125.
        Assert.Equal(w / 2, Width(map), 6)
        Assert.Equal(p.X, Center(map.MapDisplay.DisplayExtent).X, 1)
        Assert.Equal(p.Y, Center(map.MapDisplay.DisplayExtent).Y, 1)
        Assert.Equal(Width(map) / 400, map.MapScale, 9)
        Pump(100)
        Assert.Equal(1, redraws)

        ' A drag zooms to the dragged box.
        Dim a As PointD = map.PointToMap(New Point(100, 100)), b As PointD = map.PointToMap(New Point(300, 250))
        ' The box corners a and b are read in map coordinates before the drag, because the drag
        ' changes the display.
        Mouse(map, "Down", 100, 100) : Mouse(map, "Move", 300, 250) : Mouse(map, "Up", 300, 250)
        Dim e As Extent = map.MapDisplay.DisplayExtent
        ' The width must match the box, but the height only has to cover it to within 0.01. Pixel
        ' row 100 maps to the larger Y, so a.Y is the top edge and b.Y the bottom.
        Assert.Equal(b.X - a.X, e.XMax - e.XMin, 1)
        Assert.True(e.YMin <= b.Y + 0.01 AndAlso e.YMax >= a.Y - 0.01)

        map.MouseAction = MapControl.MouseActions.ZoomOut
        w = Width(map)
        Click(map, New Point(200, 150))
        ' A ZoomOut click doubles the width of the view.
        Assert.Equal(2 * w, Width(map), 6)
        ' A small box would zoom out by 40: it is capped at 20.
        Mouse(map, "Down", 200, 150) : Mouse(map, "Up", 210, 160)
        ' w still holds the width from before the click, which already doubled it, so 2w times the
        ' cap of 20 gives 40w.
        Assert.Equal(40 * w, Width(map), 6)

        map.MouseAction = MapControl.MouseActions.Center
        w = Width(map)
        p = map.PointToMap(New Point(300, 100))
        Click(map, New Point(300, 100))
        ' Center keeps the width and moves the clicked point to the middle of the view, checked
        ' here to 6 decimal places rather than the 1 used after ZoomIn.
        Assert.Equal(w, Width(map), 6)
        Assert.Equal(p.X, Center(map.MapDisplay.DisplayExtent).X, 6)
        Assert.Equal(p.Y, Center(map.MapDisplay.DisplayExtent).Y, 6)
    End Sub

    <Fact>
    Public Sub DraggingPansTheMap()
        Dim map As MapControl = PolygonMap()
        ' A drag pans in Pan mode, and a Center press that moves turns into a pan.
        For Each action In {MapControl.MouseActions.Pan, MapControl.MouseActions.Center}
            map.MouseAction = action
            Dim before As Extent = map.MapDisplay.DisplayExtent
            ' Dragging the map to the right shows what lies to its left.
            DragWithMouse(map, New System.Drawing.Point(100, 100), 100)
            Dim e As Extent = map.MapDisplay.DisplayExtent
            ' A 100-pixel drag to the right moves XMin left; the check only needs a move of more
            ' than 10 pixels' worth. The width stays the same, and YMin may move by less than one
            ' pixel.
            Assert.True(e.XMin < before.XMin - 10 * map.MapScale)
            Assert.Equal(before.XMax - before.XMin, e.XMax - e.XMin, 6)
            Assert.InRange(e.YMin, before.YMin - map.MapScale, before.YMin + map.MapScale)
            ' Queued messages from this drag are pumped before the mode changes for the next
            ' round.
            Pump(300)
        Next
    End Sub

    <Fact>
    Public Sub WheelAndKeysZoomAndPan()
        Dim map As MapControl = PolygonMap()
        Dim redraws As Integer = 0
        AddHandler map.MapRedraw, Sub(s, args) redraws += 1
        Dim w As Double = Width(map)
        Dim under As PointD = map.PointToMap(New Point(80, 60))
        ' A wheel delta of 120 is one notch forward. It narrows the view to 0.875 of its width and
        ' keeps the map point under the pointer at (80, 60) where it was.
        CallProtected(map, "OnMouseWheel", New MouseEventArgs(MouseButtons.None, 0, 80, 60, 120))
        Assert.Equal(w * 0.875, Width(map), 6)
        Assert.Equal(under.X, map.PointToMap(New Point(80, 60)).X, 3)
        Assert.Equal(under.Y, map.PointToMap(New Point(80, 60)).Y, 3)
        ' The wheel does not redraw at once. Only after MouseWheelDelay milliseconds (plus 200 ms
        ' of margin) has passed is exactly one MapRedraw counted.
        Assert.Equal(0, redraws)
        Pump(map.MouseWheelDelay + 200)
        Assert.Equal(1, redraws)

        Dim before As Extent = map.MapDisplay.DisplayExtent
        w = Width(map)
        ' ProcessCmdKey returns True to mark the arrow key as handled. Right shifts the view by a
        ' twentieth of its width; for example, a width of 80 moves XMin by 4.
        Assert.True(CBool(CallProtected(map, "ProcessCmdKey", New Message, Keys.Right)))
        Assert.Equal(before.XMin + w / 20, map.MapDisplay.DisplayExtent.XMin, 6)
        ' The redraw for the arrow-key pan is counted once the key is released through OnKeyUp.
        CallProtected(map, "OnKeyUp", New KeyEventArgs(Keys.Right))
        Assert.Equal(2, redraws)

        CallProtected(map, "ProcessCmdKey", New Message, Keys.PageUp)
        ' PageUp halves the width and redraws without waiting for a key-up, so the count is
        ' already 3.
        Assert.Equal(w / 2, Width(map), 6)
        Assert.Equal(3, redraws)
        CallProtected(map, "ProcessCmdKey", New Message, Keys.PageDown)
        Assert.Equal(w, Width(map), 6)
        CallProtected(map, "ProcessCmdKey", New Message, Keys.End)
        ' End shows a width of 100, which is the full span of the polygon layer's two 50-unit
        ' squares side by side. Home below, started from a 10-unit view, returns to that same
        ' width.
        Assert.Equal(100, Width(map), 6)
        map.SetDisplayExtent(0, 0, 10, 10)
        CallProtected(map, "ProcessCmdKey", New Message, Keys.Home)
        Assert.Equal(100, Width(map), 6)
    End Sub

    <Fact>
    Public Sub DisplayKeepsScaleLimitsWrapsTheDateLineAndMeasuresDistances()
        Dim map As MapControl = PolygonMap()
        ' A scale set on the display reads back through the control's MapScale.
        map.MapDisplay.Scale = 0.1
        Assert.Equal(0.1, map.MapScale, 9)
        map.MapDisplay.ScaleMaximum = 0.15
        ' PageDown would double the scale from 0.1 to 0.2, but ScaleMaximum 0.15 caps it.
        CallProtected(map, "ProcessCmdKey", New Message, Keys.PageDown)
        Assert.Equal(0.15, map.MapScale, 9)

        map.MapUnits = Units.Degrees
        map.MapDisplay.WrapDateLine = True
        ' With WrapDateLine on, a view centred at x = 220 (the middle of 190 to 250) is moved
        ' across the date line: 220 − 360 = −140.
        map.SetDisplayExtent(190, 0, 250, 45)
        map.Redraw()
        Assert.Equal(-140, Center(map.MapDisplay.DisplayExtent).X, 6)

        map.MapDisplay.WrapDateLine = False
        map.MapDisplay.Equidistant = True
        ' For a 1 by 1 degree box at 60°N, Equidistant makes the longitude span about twice the
        ' latitude span, measured against the canvas ratio of 400/300.
        map.SetDisplayExtent(0, 60, 1, 61)
        Dim e As Extent = map.MapDisplay.DisplayExtent
        ' A degree of longitude at 60 degrees north is half as long as one of latitude.
        Assert.InRange((e.XMax - e.XMin) / (e.YMax - e.YMin), 400 / 300 * 1.9, 400 / 300 * 2.1)

        ' GeoDistance gives metres by default, about 111,300 for one degree along the equator.
        ' Passing Units.Kilometers gives 111.3 for the same call.
        Assert.InRange(map.MapDisplay.GeoDistance(0, 0, 1, 0), 111250, 111350)
        Assert.Equal(111.3, map.MapDisplay.GeoDistance(0, 0, 1, 0, Units.Kilometers), 1)
    End Sub
End Class
