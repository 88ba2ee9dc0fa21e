''' <summary>Issue jobs: selecting features with the mouse and through MapSelections, and reading a layer's features.</summary>
Public Class SelectionTests

    ''' <summary>
    ''' Polygons are layer 0 and points layer 1. The map is drawn once so that PointToClient can
    ''' turn map coordinates into canvas pixels.
    ''' </summary>
    Private Function TwoLayerMap() As MapControl
        Dim map As MapControl = NewMap(400, 300)
        map.MapLayers.Add(Polygons())
        map.MapLayers.Add(Points())
        map.Redraw()
        Return map
    End Function

    <Fact>
    Public Sub QueryClickSelectsTheFeatureUnderThePointer()
        Dim map As MapControl = TwoLayerMap()
        Dim selected As New List(Of Selection)
        AddHandler map.MapSelectObject, Sub(s, e) selected.Add(e.Selection)
        ' With Highlight on, selected features are drawn inverted, which is checked below through
        ' the red channel of one pixel.
        map.MapSelections.Highlight = True
        map.MouseAction = MapControl.MouseActions.Query
        ' (25, 25) is the middle of polygon 1, which covers 0 to 50 on both axes.
        Dim inside As System.Drawing.Point = map.PointToClient(New PointD(25, 25))
        Dim plain As Color = CanvasImage(map).GetPixel(inside.X, inside.Y)

        Click(map, inside)
        Assert.Single(selected)
        With selected(0)
            Assert.Equal(0, .LayerIndex)
            Assert.Equal(0, .ObjectIndex)
            Assert.Equal("1", .ObjectID)
            Assert.Equal("polygons1", .ObjectName)
            Assert.Equal(VectorLayer.FeatureTypes.Polygon, CType(.ObjectType, VectorLayer.FeatureTypes))
            Assert.Equal(New Extent(0, 0, 50, 50), .Extent)
        End With
        Assert.Equal(1, map.MapSelections.Count)
        Dim lit As Color = CanvasImage(map).GetPixel(inside.X, inside.Y)
        ' Highlighting inverts the colour; for example, a plain red component of 200 reads 55 once
        ' the feature is selected.
        Assert.Equal(255 - plain.R, CInt(lit.R))

        ' The point layer lies above the polygons; a click on empty map selects nothing.
        Click(map, map.PointToClient(New PointD(90, 40)))
        Assert.Equal(1, selected(1).LayerIndex)
        ' (50, 60) lies above both squares, which end at y = 50. The click raises no
        ' MapSelectObject event but clears the earlier selection.
        Click(map, map.PointToClient(New PointD(50, 60)))
        Assert.Equal(2, selected.Count)
        Assert.Equal(0, map.MapSelections.Count)

        ' Switching MouseAction away from Query clears the selection and its highlight, so the
        ' pixel returns to its plain colour.
        Click(map, inside)
        map.MouseAction = MapControl.MouseActions.ZoomIn
        Assert.Equal(0, map.MapSelections.Count)
        Assert.Equal(plain.ToArgb, CanvasImage(map).GetPixel(inside.X, inside.Y).ToArgb)
    End Sub

    <Fact>
    Public Sub MapSelectionsSelectByPointAndByID()
        Dim map As MapControl = TwoLayerMap()
        ' SelectByPoint accepts a client pixel or map coordinates. (75, 5) lies in polygon 2. When
        ' nothing lies at the point, it returns Nothing rather than an empty collection.
        Assert.Equal("2", map.MapSelections.SelectByPoint(map.PointToClient(New PointD(75, 5))).Item(0).ObjectID)
        Assert.Null(map.MapSelections.SelectByPoint(50, 60))

        ' SelectByID takes a Layer or a layer index and returns False for an ID the layer does not
        ' have. After each successful call, the feature reads back as item 0.
        Assert.True(map.MapSelections.SelectByID(map.MapLayers(1), "3"))
        Assert.Equal("points3", map.MapSelections.Item(0).ObjectName)
        Assert.True(map.MapSelections.SelectByID(0, "1"))
        Assert.Equal("polygons1", map.MapSelections(0).ObjectName)
        Assert.False(map.MapSelections.SelectByID(0, "9"))
        map.MapSelections.SelectByID(0, "1")
        Assert.True(map.MapSelections.Clear())
        Assert.Equal(0, map.MapSelections.Count)

        ' Map point (75, 25) hits only polygon 2. The Selections it returns is enumerated with For
        ' Each to collect the IDs.
        Dim found As Selections = map.MapSelections.SelectByPoint(New PointD(75, 25))
        Assert.Equal(1, found.Count)
        Dim ids As New List(Of String)
        For Each s As Selection In found
            ids.Add(s.ObjectID)
        Next
        Assert.Equal({"2"}, ids)
        ' The control's selections work on after a For Each.
        Assert.True(map.MapSelections.SelectByID(0, "1"))
        Assert.True(map.MapSelections.Clear())
    End Sub

    <Fact>
    Public Sub VectorFeaturesListTheShapes()
        Dim map As MapControl = TwoLayerMap()
        ' A shapefile layer's Geography is a VectorLayer. Its VectorFeatures hold the polygons in
        ' file order, with their IDs in Index.
        Dim features As VectorLayer.Features = CType(map.MapLayers(0).Geography, VectorLayer).VectorFeatures
        Assert.Equal(2, features.Count)
        Assert.Equal({"1", "2"}, features.Index)
        Dim names As New List(Of String)
        For Each f As VectorLayer.Feature In features
            names.Add(f.Name)
        Next
        Assert.Equal({"polygons1", "polygons2"}, names)
        ' Count is checked again after the For Each to show that enumerating does not change the
        ' collection.
        Assert.Equal(2, features.Count)
        Dim second As VectorLayer.Feature = features(1)
        Assert.Equal(VectorLayer.FeatureTypes.Polygon, second.Type)
        Assert.Equal(New Extent(50, 0, 100, 50), second.Extent)
        ' The square has a single part, so Parts holds only the start index 0. Its 5 points close
        ' the ring by repeating the first point.
        Assert.Equal({0}, second.Parts)
        Assert.Equal(5, second.Points.Length)
        Assert.Contains(New PointD(100, 50), second.Points)
    End Sub
End Class
