Imports Draberio.MapControl.UI

''' <summary>Issue jobs: importing shape data, projections and their dialogs.</summary>
Public Class ImportTests
    ''' <summary>
    ''' Proj-style parameter strings. The tests compare dialog labels and Projection properties
    ''' against these exact texts, so the spacing and the order of parameters must match what the
    ''' dialogs produce.
    ''' </summary>
    Private Const LongLat As String = "proj=longlat datum=WGS84 ellps=WGS84"
    Private Const Utm32 As String = "proj=utm datum=WGS84 ellps=WGS84 zone=32"

    <Fact>
    Public Sub ImportDialogConvertsWithTheChosenOptions()
        ' Two 10-unit squares whose corners span 0 to 30 on both axes, which is the extent checked
        ' at the end.
        Dim source As String = MakeShapefile("squares", Square(0, 0, 10), Square(20, 20, 10))
        Dim d As New ImportDialog With {.FileName = source}
        Dim progress As Integer = 0
        Dim refused, aloneRefused As Boolean
        ' The dialog is modal, so every field choice happens inside this callback; it returns
        ' early for any form other than the import dialog.
        Dismissing(Sub() d.ShowDialog(), Sub(f)
                                              If TypeOf f IsNot ImportDialog Then Return
                                              Find(Of ComboBox)(f, "ComboID").SelectedIndex = 3
                                              Find(Of ComboBox)(f, "ComboName").SelectedIndex = 2
                                              Find(Of RadioButton)(f, "RadioSetRange").Checked = True
                                              Dim xmin As TextBox = Find(Of TextBox)(f, "TextXmin")
                                              Assert.True(xmin.Enabled)
                                              ' A minimum typed while the maximum is still empty passes.
                                              xmin.Text = "5"
                                              ' OnValidating is protected, so it is called
                                              ' directly. The dialog's own handler then decides
                                              ' Cancel without any change of focus.
                                              Dim alone As New ComponentModel.CancelEventArgs
                                              CallProtected(xmin, "OnValidating", alone)
                                              aloneRefused = alone.Cancel
                                              ' With a minimum of 100 above a maximum of 50, the
                                              ' handler is expected to set Cancel.
                                              xmin.Text = "100" : Find(Of TextBox)(f, "TextXmax").Text = "50"
                                              Dim check As New ComponentModel.CancelEventArgs
                                              CallProtected(xmin, "OnValidating", check)
                                              refused = check.Cancel
                                              ' The final range, -10 to 40 on both axes, encloses
                                              ' both squares, so neither is dropped before OK.
                                              xmin.Text = "-10" : Find(Of TextBox)(f, "TextYmin").Text = "-10"
                                              Find(Of TextBox)(f, "TextXmax").Text = "40" : Find(Of TextBox)(f, "TextYmax").Text = "40"
                                              ClickButton(f, "OK")
                                              ' Read inside the callback, while the dialog's
                                              ' controls still exist; a full conversion leaves the
                                              ' bar at 100.
                                              progress = Find(Of ProgressBar)(f, "ProgressBar").Value
                                          End Sub)
        Assert.True(refused)
        Assert.False(aloneRefused)
        Assert.Equal(DialogResult.OK, d.DialogResult)
        Assert.Equal(100, progress)
        ' The output path is the source path with its extension changed to .mpl.
        Assert.Equal(Path.ChangeExtension(source, ".mpl"), d.OutputFile)

        Dim map As MapControl = NewMap()
        ' Loading the converted file checks that the chosen ID and name fields reached the
        ' features.
        Dim l As Layer = map.MapLayers.Add(d.OutputFile)
        Dim features As VectorLayer.Features = CType(l.Geography, VectorLayer).VectorFeatures
        ' IDs come from VALUE and names from NAME.
        Assert.Equal({"10", "20"}, features.Index)
        Assert.Equal("squares2", features(1).Name)
        Assert.Equal(New Extent(0, 0, 30, 30), l.LayerExtent)
    End Sub

    ''' <summary>Imports a file with the projections chosen through the dialog's buttons, answering import errors.</summary>
    Private Function ImportProjected(ByVal source As String, ByVal ParamArray answers() As String) As ImportDialog
        ' Counts the projection dialog's openings so the first and the second can be told apart.
        Dim opened As Integer = 0
        ' Answers for any other form, such as error prompts, used in order. Dequeue on an empty
        ' queue throws, so an unexpected extra prompt fails the test.
        Dim left As New Queue(Of String)(answers)
        Dim d As New ImportDialog With {.FileName = source}
        Dismissing(Sub() d.ShowDialog(), Sub(f)
                                              If TypeOf f Is ImportDialog Then
                                                  Find(Of CheckBox)(f, "CheckProjection").Checked = True
                                                  Find(Of TabControl)(f, "TabControl").SelectedIndex = 1
                                                  ' Each button opens a projection dialog, handled by
                                                  ' the ElseIf branch below. The label is checked
                                                  ' right after, so the chosen string must be written
                                                  ' back before PerformClick returns.
                                                  Find(Of Button)(f, "ButtonInProj").PerformClick()
                                                  Assert.Equal("Projection: " & LongLat, Find(Of Label)(f, "LabelInProj").Text)
                                                  Find(Of Button)(f, "ButtonOutProj").PerformClick()
                                                  Assert.Equal("Projection: " & Utm32, Find(Of Label)(f, "LabelOutProj").Text)
                                                  ClickButton(f, "OK")
                                              ElseIf TypeOf f Is ProjectionDialog Then
                                                  ' The first opening starts at longitude/latitude; the second picks UTM zone 32N.
                                                  opened += 1
                                                  If opened = 2 Then Find(Of ListBox)(f, "ListCoordSys").SelectedIndex = 1
                                                  ClickButton(f, "OK")
                                              Else
                                                  ClickButton(f, left.Dequeue)
                                              End If
                                          End Sub)
        ' Every scripted answer must have been used, so too few prompts also fail the test.
        Assert.Empty(left)
        Return d
    End Function

    <Fact>
    Public Sub ImportProjectsAndRetriesIgnoresOrAbortsBadRecords()
        ' The second point lies off the globe: it cannot be projected.
        Dim source As String = MakeShapefile("lonlat", Pt(9, 0), Pt(9, 100), Pt(9, 10))
        ' The bad record raises a prompt. Retry fails again on the same point, and the second
        ' prompt is answered Ignore, so the record is skipped.
        Dim d As ImportDialog = ImportProjected(source, "Retry", "Ignore")
        Assert.Equal(DialogResult.OK, d.DialogResult)
        Dim l As Layer = NewMap().MapLayers.Add(d.OutputFile)
        ' Three points minus the skipped one leave two features.
        Assert.Equal(2, CType(l.Geography, VectorLayer).VectorFeatures.Count)
        ' In UTM zone 32 the central meridian is 9° east, so (9, 0) maps to northing 0 and (9, 10)
        ' to about 1105412 m, giving this Y range.
        Assert.Equal(0, l.LayerExtent.YMin, 0)
        Assert.Equal(1105412, l.LayerExtent.YMax, 0)

        ' Answering Abort to the first prompt ends the import with Cancel as the dialog result.
        Assert.Equal(DialogResult.Cancel, ImportProjected(source, "Abort").DialogResult)
    End Sub

    <Fact>
    Public Sub LayersImportAddsTheConvertedLayer()
        Dim map As MapControl = NewMap()
        ' With only a file name, Import converts with its default options and adds the layer, so
        ' the map holds exactly one layer.
        Dim l As Layer = map.MapLayers.Import(MakeShapefile("plain", Square(0, 0, 10), Square(20, 0, 10)))
        Assert.Equal(2, CType(l.Geography, VectorLayer).VectorFeatures.Count)
        Assert.Equal(1, map.MapLayers.Count)

        Dim output As String = Path.Combine(TempDir, "projected.mpl")
        ' The ID and name fields, the output path, three flags and the input and output
        ' projections are passed directly, without the dialog.
        l = map.MapLayers.Import(MakeShapefile("geo", Square(9, 0, 1), Square(9, 5, 1)), "VALUE", "NAME", output, False, True, True, LongLat, Utm32)
        ' The layer is loaded from the given output path, not from one derived from the source.
        Assert.Equal(output, l.LayerFile)
        Dim features As VectorLayer.Features = CType(l.Geography, VectorLayer).VectorFeatures
        Assert.Equal({"10", "20"}, features.Index)
        Assert.Equal("geo1", features(0).Name)
        ' Points are not asked for: nothing of a point file is converted.
        Dim none As Layer = map.MapLayers.Import(MakeShapefile("dots", Pt(1, 1)), Nothing, Nothing, Path.Combine(TempDir, "dots.mpl"), False, True, True, Nothing, Nothing)
        Assert.Equal(0, CType(none.Geography, VectorLayer).VectorFeatures.Count)
    End Sub

    <Fact>
    Public Sub ProjectionProjectsPointsBetweenTheDialogsSystems()
        ' Converts from the first string's system to the second's.
        Dim p As New Projection(LongLat, Utm32)
        Dim points() As PointD = {New PointD(9, 0), New PointD(9, 10)}
        ' Project rewrites the array elements in place and returns True on success.
        Assert.True(p.Project(points))
        ' On the zone's central meridian the easting equals the 500000 m false easting.
        Assert.Equal(500000, points(0).X, 3)
        Assert.Equal(1105412.491, points(1).Y, 2)
        Assert.Equal(LongLat, p.InputProjection)
        ' The overload with separate X and Y arrays also works in place. Projecting (500000, 0)
        ' back returns longitude 9.
        Dim x() As Double = {500000}, y() As Double = {0}
        Assert.True(New Projection(Utm32, LongLat).Project(x, y))
        Assert.Equal(9, x(0), 6)
    End Sub

    <Fact>
    Public Sub ProjectionDialogBuildsSavesAndListsCoordinateSystems()
        ' Saving writes this file next to the executable. The Finally block deletes it so later
        ' tests start without saved systems.
        Dim saved As String = Path.Combine(Application.StartupPath, "Projections.xml")
        Dim d As New ProjectionDialog With {.Projection = "proj=utm datum=WGS84 ellps=WGS84 zone=33"}
        Try
            Dismissing(Sub() d.ShowDialog(), Sub(f)
                                                  If TypeOf f Is ProjectionDialog Then
                                                      ' Custom parameters: UTM south, zone 35.
                                                      Find(Of TabControl)(f, "TabControl1").SelectedIndex = 1
                                                      ' Combo index 2 with parameter 35 is expected to
                                                      ' build a southern UTM zone 35 string.
                                                      Find(Of ComboBox)(f, "ComboProjection").SelectedIndex = 2
                                                      Find(Of TextBox)(f, "TextParameter1").Text = "35"
                                                      ' Saving opens a second form, handled by the Else
                                                      ' branch, which asks for an ID and a name for the
                                                      ' new system.
                                                      Find(Of Button)(f, "ButtonSave").PerformClick()
                                                      ClickButton(f, "OK")
                                                  Else
                                                      Find(Of TextBox)(f, "TextID").Text = "32735"
                                                      Find(Of TextBox)(f, "TextName").Text = "UTM 35 south"
                                                      ClickButton(f, "OK")
                                                  End If
                                              End Sub)
            ' The custom tab's result replaces the zone 33 projection the dialog started with.
            Assert.Equal("proj=utm south datum=WGS84 ellps=WGS84 zone=35", d.Projection)
            Dim again As New ProjectionDialog With {.Projection = d.Projection}
            Dim listed As New List(Of String)
            ' A fresh dialog reloads the saved file, so the named system must appear in its list.
            Dismissing(Sub() again.ShowDialog(), Sub(f) listed.AddRange(Find(Of ListBox)(f, "ListCoordSys").Items.Cast(Of String)))
            Assert.Contains("UTM 35 south", listed)
        Finally
            File.Delete(saved)
        End Try
    End Sub

    <Fact>
    Public Sub ProjectionDialogTakesTheDatumAndSpheroidASavedSystemGivesByTheirValues()
        Dim saved As String = Path.Combine(Application.StartupPath, "Projections.xml")
        ' In this settings file the second coordinate system names no datum or spheroid; it gives
        ' only towgs84, a and rf values.
        File.WriteAllText(saved, "<ProjectionSettings><Datums><Datum datum=""WGS84"">WGS 84</Datum><Datum datum=""potsdam"" towgs84=""606,23,413"">Potsdam</Datum></Datums>" &
                                 "<Spheroids><Spheroid ellps=""WGS84"">WGS 84</Spheroid><Spheroid ellps=""bessel"" a=""6377397.155"" rf=""299.1528128"">Bessel</Spheroid></Spheroids>" &
                                 "<Projections><Projection proj=""longlat"">Geographic</Projection></Projections><CoordinateSystems>" &
                                 "<CoordinateSystem id=""4326"" proj=""longlat"" datum=""WGS84"" ellps=""WGS84"">WGS 84</CoordinateSystem>" &
                                 "<CoordinateSystem id=""4314"" proj=""longlat"" towgs84=""606,23,413"" a=""6377397.155"" rf=""299.1528128"">DHDN</CoordinateSystem>" &
                                 "</CoordinateSystems></ProjectionSettings>")
        Try
            Dim d As New ProjectionDialog
            Dismissing(Sub() d.ShowDialog(), Sub(f)
                                                  ' Index 1 is the second coordinate system in the
                                                  ' file.
                                                  Find(Of ListBox)(f, "ListCoordSys").SelectedIndex = 1
                                                  ClickButton(f, "OK")
                                              End Sub)
            ' The values are copied into the string as given, not mapped to a named datum or
            ' spheroid.
            Assert.Equal("proj=longlat towgs84=606,23,413 a=6377397.155 rf=299.1528128", d.Projection)
        Finally
            File.Delete(saved)
        End Try
    End Sub
End Class
