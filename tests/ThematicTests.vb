Imports Draberio.MapControl.UI

''' <summary>Issue jobs: thematic data on vector layers, its classification and colours, legend files, and the panels.</summary>
Public Class ThematicTests

    ''' <summary>Two squares whose .dbf gives VALUE 10 and 20, added with their data.</summary>
    Private Function DataMap(ByRef layer As Layer) As MapControl
        Dim map As MapControl = NewMap(400, 300)
        Dim shp As String = Polygons()
        ' The .dbf beside the shapefile is passed as the data file, so Thematic is valid right
        ' after the add. The new layer is handed back through ByRef.
        layer = map.MapLayers.Add(shp, Path.ChangeExtension(shp, ".dbf"), "data")
        Return map
    End Function

    <Fact>
    Public Sub DataFileColoursTheFeaturesByClass()
        Dim l As Layer = Nothing
        Dim map As MapControl = DataMap(l)
        With l.Thematic
            Assert.True(.Valid)
            Assert.Equal({"VALUE"}, .Data.Parameters)
            Assert.Equal(10, .Data.Minimum)
            Assert.Equal(20, .Data.Maximum)
            ' Classify(0, 30, 2) makes two classes split at 15, so VALUE 10 falls in the first and
            ' 20 in the second. The ramp gives them red and blue.
            .Classify(0, 30, 2)
            .ColorRamp(Color.Red, Color.Blue)
        End With
        map.Redraw()
        ' PixelAt samples the canvas at map coordinates: (25, 25) is inside the square with VALUE
        ' 10, and (75, 25) inside the one with 20.
        Assert.Equal(Color.Red.ToArgb, PixelAt(map, 25, 25).ToArgb)
        Assert.Equal(Color.Blue.ToArgb, PixelAt(map, 75, 25).ToArgb)

        ' A transparent no-data range leaves the feature out.
        l.Thematic.NoData = New ThematicData.NoDataRange With {.Enabled = True, .Min = 15, .Max = 25, .Transparent = True}
        map.Redraw()
        ' The no-data range 15 to 25 contains 20, so the second square is not drawn and the white
        ' background shows.
        Assert.Equal(Color.White.ToArgb, PixelAt(map, 75, 25).ToArgb)

        ' Values set directly, by ID, on a layer without data are drawn by class too.
        Dim bare As MapControl = NewMap(400, 300)
        With bare.MapLayers.Add(Polygons()).Thematic
            ' SetData pairs IDs with values by position, in any order: ID 2 gets 5 and ID 1 gets
            ' 50, and Index keeps the order given.
            Assert.True(.SetData({"2", "1"}, {5.0, 50.0}))
            Assert.Equal(50, .Data.Maximum)
            Assert.Equal({"2", "1"}, .Data.Index)
            ' With the classes split at 30, ID 1's 50 is drawn blue and ID 2's 5 red, the reverse
            ' of the .dbf case.
            .Classify(0, 60, 2)
            .ColorRamp(Color.Red, Color.Blue)
        End With
        bare.Redraw()
        Assert.Equal(Color.Blue.ToArgb, PixelAt(bare, 25, 25).ToArgb)
        Assert.Equal(Color.Red.ToArgb, PixelAt(bare, 75, 25).ToArgb)
    End Sub

    <Fact>
    Public Sub TextTablesGiveParametersAndTimeSteps()
        Dim l As Layer = Nothing
        Dim map As MapControl = DataMap(l)
        Dim table As String = Path.Combine(TempDir, "table.txt")
        ' A semicolon-separated table. Headers of the form name@step make Rain a parameter with
        ' steps 2020 and 2021, while Temp has no step suffix.
        File.WriteAllLines(table, {"ID;Rain@2020;Rain@2021;Temp", "1;1;3;7", "2;2;4;8"})
        Assert.True(l.Thematic.OpenData(table))
        With l.Thematic.Data
            Assert.Equal({"Rain", "Temp"}, .Parameters)
            Assert.Equal({"2020", "2021"}, .TimeSteps)
            ' TimeStep and Parameter count from 1. At step 1 Rain's values are 1 and 2, so Maximum
            ' is 2; at step 2 they are 3 and 4.
            Assert.Equal(1, .TimeStep)
            Assert.Equal(2, .Maximum)
            .TimeStep = 2
            Assert.Equal(4, .Maximum)
            ' Parameter 2 is Temp, with values 7 and 8.
            .Parameter = 2
            Assert.Equal(8, .Maximum)
            ' Back to the parameter just below the current one.
            .Parameter = 1
            Assert.Equal(1, .Parameter)
        End With

        ' A table with only an ID column has no parameter. OpenData fails and Thematic becomes
        ' invalid, even though the .dbf data was valid before.
        File.WriteAllText(Path.Combine(TempDir, "empty.txt"), "ID" & vbLf & "1" & vbLf)
        Assert.False(l.Thematic.OpenData(Path.Combine(TempDir, "empty.txt")))
        Assert.False(l.Thematic.Valid)
    End Sub

    <Fact>
    Public Sub ClassesRampsAndLegendFiles()
        Dim l As Layer = Nothing
        Dim map As MapControl = DataMap(l)
        Dim table As String = Path.Combine(TempDir, "two.txt")
        ' This table is comma-separated; A holds 0 and 10, B holds 100 and 200.
        File.WriteAllLines(table, {"ID,A,B", "1,0,100", "2,10,200"})
        l.Thematic.OpenData(table)
        With l.Thematic
            ' Four classes over 0 to 100 are 25 wide. The lowest is open downward, with Minimum at
            ' negative infinity, so values below 0 still fall in a class.
            .Classify(0, 100, 4)
            Assert.Equal(4, .DataRangeCount)
            Assert.Equal(50, .DataRange(1).Maximum)
            Assert.Equal({Double.NegativeInfinity, 25, 50, 75}, .DataRanges.Select(Function(r) r.Minimum))
            ' Here the third argument is a Double, and Classify treats it as a class width rather
            ' than a count: 0 to 100 in steps of 50 gives two classes.
            .Classify(0, 100, 50.0)
            Assert.Equal(2, .DataRangeCount)
            .Classify(0, 90, 3)
            ' A three-colour ramp over three classes puts one colour on each class.
            .ColorRamp(Color.Red, Color.Lime, Color.Blue)
            Assert.Equal({Color.Red.ToArgb, Color.Lime.ToArgb, Color.Blue.ToArgb}, .DataRanges.Select(Function(r) r.Color.ToArgb))
            .FormatString = "0"
            .FormatLabels()
            ' FormatString "0" writes the limits as whole numbers, so the middle of three classes
            ' over 0 to 90 reads 30 - 60.
            Assert.Equal("30 - 60", .DataRanges(1).Label)
            ' Reordered, the open outer classes keep their ends.
            .DataRangeOrder = SortOrder.Descending
            Assert.Equal({"90 - 60", "60 - 30", "30 - 0"}, .DataRanges.Select(Function(r) r.Label))
            ' Descending, the first range is open upward, each next one ends where the one before
            ' starts, and a lower limit written to the last one reads back.
            Assert.Equal(Double.PositiveInfinity, .DataRange(0).Maximum)
            Assert.Equal(.DataRange(0).Minimum, .DataRange(1).Maximum)
            .DataRange(2).Minimum = 10
            Assert.Equal(10, .DataRange(2).Minimum)
            ' Back in ascending order, index 0 is the 0 - 30 class again, which is the red one
            ' checked after loading.
            .DataRangeOrder = SortOrder.Ascending

            ' The legend of the second, current parameter is saved under its name and read back.
            .Data.Parameter = 2
            Dim legend As String = Path.Combine(TempDir, "ranges.leg")
            Assert.True(.SaveLegend(legend))
            Assert.Contains("[B]", File.ReadAllLines(legend))
            .ColorRamp(Color.Black, Color.White)
            Assert.True(.LoadLegend(legend))
            Assert.Equal(Color.Red.ToArgb, .DataRanges(0).Color.ToArgb)
            ' Loading a legend file directly leaves UseLegendFiles off but records the file's path
            ' in LegendFile.
            Assert.True(.UseLegendFiles = False)
            Assert.Equal(legend, .LegendFile)

            ' The properties panel loads a legend file's section picked in a list.
            .ColorRamp(Color.Black, Color.White)
            Dim panel As New ThematicProperties With {.MapLayer = l}
            Dim host As New Form
            host.Controls.Add(panel)
            host.Show()
            Dim listed As New List(Of String)
            ' Clicking Load shows a file dialog and then a ListForm of the file's sections; the
            ' handler tells the two apart by type.
            Dismissing(Sub() Find(Of Button)(panel, "ButtonLoad").PerformClick(), Sub(f)
                                                                                      If TypeOf f Is ListForm Then
                                                                                          listed.AddRange(Find(Of ListBox)(f, "ListBox").Items.Cast(Of String))
                                                                                          Find(Of ListBox)(f, "ListBox").SelectedItem = "B"
                                                                                          ClickButton(f, "OK")
                                                                                      Else
                                                                                          ' The file dialog starts at the legend file the layer has.
                                                                                          ClickButton(f, "Open")
                                                                                      End If
                                                                                  End Sub)
            ' The list holds one section, B, because only the current parameter's legend was saved
            ' to the file.
            Assert.Equal({"B"}, listed)
            Assert.Equal(Color.Red.ToArgb, .DataRanges(0).Color.ToArgb)
            host.Close()
        End With
    End Sub

    <Fact>
    Public Sub ClassifyDialogClassifiesAndPropertiesPanelCommits()
        Dim l As Layer = Nothing
        Dim map As MapControl = DataMap(l)
        Dim d As New ThematicClassifyDialog With {.MapLayer = l}
        Dismissing(Sub() d.ShowDialog(), Sub(f)
                                              ' Method 0 with 0 to 40 in 4 classes gives limits at
                                              ' 10, 20 and 30, so class 1 ends at 20 and the last
                                              ' class, index 3, gets the blue end of the ramp.
                                              Find(Of ComboBox)(f, "ComboMethod").SelectedIndex = 0
                                              Find(Of TextBox)(f, "TextMinimum").Text = "0"
                                              Find(Of TextBox)(f, "TextMaximum").Text = "40"
                                              Find(Of ComboBox)(f, "ComboCount").Text = "4"
                                              Find(Of Control)(f, "ColorMin").BackColor = Color.Red
                                              Find(Of Control)(f, "ColorMax").BackColor = Color.Blue
                                              ClickButton(f, "OK")
                                          End Sub)
        Assert.Equal(4, l.Thematic.DataRangeCount)
        Assert.Equal(20, l.Thematic.DataRange(1).Maximum)
        Assert.Equal(Color.Blue.ToArgb, l.Thematic.DataRanges(3).Color.ToArgb)

        ' Cancel puts the classes back.
        d = New ThematicClassifyDialog With {.MapLayer = l}
        Dismissing(Sub() d.ShowDialog(), Sub(f)
                                              Find(Of ComboBox)(f, "ComboCount").Text = "2"
                                              ClickButton(f, "Cancel")
                                          End Sub)
        Assert.Equal(4, l.Thematic.DataRangeCount)

        Dim panel As New ThematicProperties With {.MapLayer = l}
        Dim host As New Form
        host.Controls.Add(panel)
        host.Show()
        ' Reverting reverses the colours, so class 3 becomes red. Commit is the call that writes
        ' the panel's state to the layer.
        Find(Of Button)(panel, "ButtonRevertColors").PerformClick()
        panel.Commit()
        Assert.Equal(Color.Red.ToArgb, l.Thematic.DataRanges(3).Color.ToArgb)
        map.Redraw()
        ' VALUE 20 equals class 1's Maximum, yet it is drawn in class 2, so a class's upper limit
        ' is not part of it.
        Assert.Equal(l.Thematic.DataRanges(2).Color.ToArgb, PixelAt(map, 75, 25).ToArgb)
        host.Close()
    End Sub

    <Fact>
    Public Sub AdvancedDialogSetsSymbolSizesAndSpecialRanges()
        Dim map As MapControl = NewMap(400, 300)
        Dim shp As String = Points()
        Dim l As Layer = map.MapLayers.Add(shp, Path.ChangeExtension(shp, ".dbf"), "places")
        ' Four classes over 0 to 40, with limits at 10, 20 and 30.
        l.Thematic.Classify(0, 40, 4)
        Dim d As New ThematicAdvancedDialog With {.MapLayer = l}
        Dismissing(Sub() d.ShowDialog(), Sub(f)
                                              ' Thematic choice 2 turns size thematic on and
                                              ' colour thematic off, as asserted below, with
                                              ' symbol sizes running from 4 to 28 pixels.
                                              Find(Of ComboBox)(f, "ComboThematic").SelectedIndex = 2
                                              Find(Of TextBox)(f, "TextFirstSize").Text = "4"
                                              Find(Of TextBox)(f, "TextLastSize").Text = "28"
                                              Find(Of CheckBox)(f, "CheckZero").Checked = True
                                              ' A zero range of 15 gives ZeroRange a Min of -15.
                                              Find(Of TextBox)(f, "TextZeroRange").Text = "15"
                                              Find(Of Control)(f, "ColorZero").BackColor = Color.Lime
                                              ClickButton(f, "OK")
                                          End Sub)
        With l.Thematic
            Assert.True(.SymbolSizeThematic)
            Assert.False(.SymbolColorThematic)
            Assert.Equal({4, 28}, {.SymbolSizeFirst, .SymbolSizeLast})
            Assert.True(.ZeroRange.Enabled)
            Assert.Equal(-15, .ZeroRange.Min)
        End With
        map.SetDisplayExtent(0, 0, 100, 50)
        map.Redraw()
        ' The point of value 10 falls in the zero range; the one of value 30 is drawn 28 pixels wide, the one of 20 only 20.
        Dim at = Function(x As Double, y As Double) map.PointToClient(New PointD(x, y))
        Assert.Equal(Color.Lime.ToArgb, CanvasImage(map).GetPixel(at(10, 10).X, at(10, 10).Y).ToArgb)
        Dim big As System.Drawing.Point = at(60, 25)
        ' 12 pixels right of a symbol's centre is inside a 28-pixel symbol (half-width 14) but
        ' outside a 20-pixel one (half-width 10).
        Assert.NotEqual(Color.White.ToArgb, CanvasImage(map).GetPixel(big.X + 12, big.Y).ToArgb)
        Dim small As System.Drawing.Point = at(90, 40)
        Assert.Equal(Color.White.ToArgb, CanvasImage(map).GetPixel(small.X + 12, small.Y).ToArgb)

        ' A layer with neither a colour nor a size thematic keeps both off when committed after it.
        Dim plain As Layer = map.MapLayers.Add(shp, Path.ChangeExtension(shp, ".dbf"), "plain")
        plain.Thematic.SymbolColorThematic = False
        plain.Thematic.SymbolSizeThematic = False
        ' The options are bound first to l, which has a size thematic, and then to plain. Commit
        ' must write plain's own settings, not the ones left over from l.
        Dim options As New ThematicRangeOptions With {.MapLayer = l}
        options.MapLayer = plain
        options.Commit()
        Assert.False(plain.Thematic.SymbolColorThematic Or plain.Thematic.SymbolSizeThematic)
    End Sub

    <Fact>
    Public Sub DataNavigateStepsThroughTimeAndParameters()
        Dim l As Layer = Nothing
        Dim map As MapControl = DataMap(l)
        Dim table As String = Path.Combine(TempDir, "steps.txt")
        ' A tab-separated table. P has time steps 1 to 3 with the same values for both IDs, while
        ' Q has only step 1.
        File.WriteAllLines(table, {"ID" & vbTab & "P@1" & vbTab & "P@2" & vbTab & "P@3" & vbTab & "Q@1", "1" & vbTab & "1" & vbTab & "2" & vbTab & "3" & vbTab & "9", "2" & vbTab & "1" & vbTab & "2" & vbTab & "3" & vbTab & "9"})
        ' The navigated layer lies above the first one.
        l = map.MapLayers.Add(Points())
        l.Thematic.OpenData(table)
        Dim nav As New DataNavigate
        Dim host As New Form
        host.Controls.Add(nav)
        host.Show()
        nav.MapControl = map
        nav.MapLayer = l
        Dim said As New List(Of String)
        AddHandler nav.Navigate, Sub(s, e) said.Add(CStr(e.Obj))
        Dim data As ThematicData = l.Thematic.Data
        Dim bar As ToolBar = Find(Of ToolBar)(nav, "ToolBar")
        ' press raises the toolbar's button-click handling for the button whose Tag matches, as a
        ' user's click would.
        Dim press = Sub(tag As String) CallProtected(bar, "OnButtonClick", New ToolBarButtonClickEventArgs(bar.Buttons.Cast(Of ToolBarButton).First(Function(b) CStr(b.Tag) = tag)))

        press("next")
        Assert.Equal(2, data.TimeStep)
        ' Navigate reports the parameter name and the time step as text in e.Obj.
        Assert.Equal("P - Time step 2", said.Last)
        press("end")
        Assert.Equal(3, data.TimeStep)
        press("begin")
        Assert.Equal(1, data.TimeStep)
        press("previous")
        ' previous at the first step stays at 1, and setting Timestep to 9 clamps it to the last
        ' step, 3.
        Assert.Equal(1, data.TimeStep)
        nav.Timestep = 9
        Assert.Equal(3, nav.Timestep)

        ' Playing forward in a loop wraps from the last step to the first.
        nav.PlayLoop = True
        nav.Interval = 50
        ' With PlayLoop on, forward steps on a 50 ms interval. The wait ends once the step leaves
        ' 3, and the assertion below requires it to have wrapped to 1.
        press("forward")
        Dim until As Date = Date.Now.AddSeconds(3)
        Do While data.TimeStep = 3 AndAlso Date.Now < until
            Pump(5)
        Loop
        press("stop")
        Assert.Equal(1, data.TimeStep)
        Assert.Equal(l.Key, nav.MapLayer.Key)

        ' Parameter 5 is clamped to 2, the number of parameters (P and Q), and the control's Text
        ' then names Q at time step 1.
        nav.Parameter = 5
        Assert.Equal(2, nav.Parameter)
        Assert.Equal("Q - Time step 1", nav.Text)
        host.Close()
    End Sub
End Class
