Imports Draberio.MapControl.UI

''' <summary>Issue jobs: layer styles, symbols and labels; layer properties, the layer tree and the layers dialog.</summary>
Public Class LayerTests

    ''' <summary>
    ''' Hosts the control in a 500 by 500 form, filling it, and shows the form non-modally so the
    ''' control gets real handles and layout. The caller must close the returned form.
    ''' </summary>
    Private Shared Function Show(ByVal c As Control) As Form
        Dim host As New Form With {.ClientSize = New Size(500, 500)}
        c.Dock = DockStyle.Fill
        host.Controls.Add(c)
        host.Show()
        Return host
    End Function

    <Fact>
    Public Sub LayerStyleShowsAndCommitsTheStyleThatARedrawUses()
        Dim map As MapControl = NewMap(400, 300)
        ' A 100-unit square. The pixel checks below sample its interior and its left edge.
        Dim l As Layer = map.MapLayers.Add(MakeShapefile("big", Square(0, 0, 100)))
        Dim png As String = Path.Combine(TempDir, "blank.png")
        ' A 2 by 2 PNG whose only use is to give an image layer.
        Call New Bitmap(2, 2).Save(png, Imaging.ImageFormat.Png)
        ' An image layer shown first leaves the style controls of the next layer enabled.
        Dim style As New LayerStyle With {.MapLayer = map.MapLayers.Add(png)}
        Dim host As Form = Show(style)
        ' For an image layer the fill combo is disabled; switching to a vector layer must enable
        ' it again.
        Assert.False(Find(Of ComboBox)(style, "ComboFill").Enabled)
        style.MapLayer = l
        Assert.True(Find(Of ComboBox)(style, "ComboFill").Enabled)
        ' The name box starts with the layer's file name.
        Assert.Equal("big.shp", Find(Of TextBox)(style, "TextName").Text)
        Find(Of TextBox)(style, "TextName").Text = "Field"
        Find(Of ComboBox)(style, "ComboFill").SelectedIndex = FillStyles.Cross
        Find(Of Control)(style, "ColorFill").BackColor = Color.Blue
        Find(Of Control)(style, "ColorLine").BackColor = Color.Red
        ' The line size combo takes text; after Commit, "3 px" ends up as -3 in LineSize.
        Find(Of ComboBox)(style, "ComboLineSize").Text = "3 px"
        Find(Of CheckBox)(style, "CheckSelectable").Checked = False
        ' Nothing reaches the layer until Commit copies the controls' values.
        style.Commit()
        Assert.Equal("Field", l.Name)
        Assert.Equal(FillStyles.Cross, l.FillStyle)
        Assert.Equal(-3, l.LineSize)
        Assert.False(l.Selectable)
        map.Redraw()
        ' A cross hatch: blue lines over the background inside, a red outline.
        Dim inside As New List(Of Integer)
        ' Takes 21 samples, 0.25 map units apart, from x = 40 to 45 at y = 50, well inside the
        ' square. At least one should hit a hatch line and at least one the white background.
        For x As Integer = 0 To 20
            inside.Add(PixelAt(map, 40 + x * 0.25, 50).ToArgb)
        Next
        Assert.Contains(Color.Blue.ToArgb, inside)
        Assert.Contains(Color.White.ToArgb, inside)
        ' x = 0.1 lies just inside the left edge, where the red outline is drawn.
        Assert.Equal(Color.Red.ToArgb, PixelAt(map, 0.1, 50).ToArgb)

        ' Outside its scale range the layer is not drawn.
        Find(Of TextBox)(style, "TextScaleMax").Text = "0.01"
        style.Commit()
        map.Redraw()
        Assert.Equal(Color.White.ToArgb, PixelAt(map, 0.1, 50).ToArgb)
        host.Close()
    End Sub

    <Fact>
    Public Sub FontAndPictureSymbolsChosenInTheirDialogsReachThePointSymbol()
        Dim map As MapControl = NewMap(400, 300)
        Dim l As Layer = map.MapLayers.Add(Points())
        Dim style As New LayerStyle With {.MapLayer = l}
        Dim host As Form = Show(style)
        ' Index 4 selects the font style, so the symbol button opens the character grid.
        Find(Of ComboBox)(style, "ComboSymbol").SelectedIndex = 4
        Dim chosen As Char
        Dismissing(Sub() Find(Of Button)(style, "ButtonSymbol").PerformClick(), Sub(f)
                                                                                   ' Selecting a cell sets the dialog's public
                                                                                   ' Character field, which is read by reflection
                                                                                   ' before OK closes the dialog.
                                                                                   Find(Of DataGrid)(f, "GridCharacters").CurrentCell = New DataGridCell(1, 3)
                                                                                   chosen = CChar(f.GetType.GetField("Character").GetValue(f))
                                                                                   ClickButton(f, "OK")
                                                                               End Sub)
        ' The choice reaches the layer on Commit.
        Assert.NotEqual(chosen, l.PointSymbol.Character)
        style.Commit()
        Assert.NotEqual(" "c, chosen)
        Assert.Equal(PointSymbol.SymbolStyles.Font, l.PointSymbol.Style)
        Assert.Equal(chosen, l.PointSymbol.Character)
        ' A negative size is set directly on the symbol, and a redraw with it must still succeed.
        l.PointSymbol.Size = -20
        Assert.True(map.Redraw())

        ' A picture symbol chosen in the file dialog is drawn at the points.
        Dim picture As String = Path.Combine(TempDir, "symbol.bmp")
        ' A 4 by 4 bitmap filled with magenta, so any pixel drawn from the symbol has exactly that
        ' color.
        Using b As New Bitmap(4, 4)
            Using g As Graphics = Graphics.FromImage(b)
                g.Clear(Color.Magenta)
            End Using
            b.Save(picture, Imaging.ImageFormat.Bmp)
        End Using
        Find(Of ComboBox)(style, "ComboSymbol").SelectedIndex = 5
        ' Clicks the symbol button and handles the file dialog it opens: types the file into the
        ' combo that shows no filter pattern, then presses Open.
        Dim choose = Sub(file As String) Dismissing(Sub() Find(Of Button)(style, "ButtonSymbol").PerformClick(), Sub(f)
                                                                                                          f.Controls.OfType(Of ComboBox).First(Function(c) Not c.Text.Contains("(*.")).Text = file
                                                                                                          ClickButton(f, "Open")
                                                                                                      End Sub)
        choose(picture)
        style.Commit()
        ' The first choice was committed, so the layer holds the picture's path.
        Assert.Equal(picture, l.PointSymbol.Picture)
        File.Copy(picture, Path.Combine(TempDir, "other.bmp"), True)
        ' A second choice without Commit must leave the layer's picture unchanged.
        choose(Path.Combine(TempDir, "other.bmp"))
        Assert.Equal(picture, l.PointSymbol.Picture)
        ' Fixes the display extent so that map position (60, 25) sits at a known spot, where the
        ' picture is expected in magenta.
        map.SetDisplayExtent(0, 0, 100, 50)
        map.Redraw()
        Assert.Equal(Color.Magenta.ToArgb, PixelAt(map, 60, 25).ToArgb)
        host.Close()
    End Sub

    <Fact>
    Public Sub LabelPropertiesCommitTheLabelsARedrawDraws()
        Dim map As MapControl = NewMap(400, 300)
        Dim l As Layer = map.MapLayers.Add(MakeShapefile("big", Square(0, 0, 100)))
        ' A transparent fill keeps the square's interior from covering the red label pixels
        ' checked later.
        l.FillStyle = FillStyles.Transparant
        Dim labels As New LabelProperties With {.MapLayer = l}
        Dim host As Form = Show(labels)
        ' Committed untouched, the label font keeps its size.
        Dim size As Single = l.TextLabel.Font.Size
        labels.Commit()
        Assert.Equal(size, l.TextLabel.Font.Size)
        ' Parameter index 2 with position index 2 gives NameCenter.
        Find(Of ComboBox)(labels, "ComboParameter").SelectedIndex = 2
        Find(Of ComboBox)(labels, "ComboPosition").SelectedIndex = 2
        Find(Of ComboBox)(labels, "ComboFontSize").Text = "24"
        Find(Of CheckBox)(labels, "CheckBold").Checked = True
        Find(Of Control)(labels, "ColorFont").BackColor = Color.Red
        labels.Commit()
        Assert.Equal(TextLabel.LabelStyles.NameCenter, l.TextLabel.Style)
        ' No position chosen: the first one is taken.
        Find(Of ComboBox)(labels, "ComboPosition").SelectedIndex = -1
        labels.Commit()
        Assert.Equal(TextLabel.LabelStyles.NameAbove, l.TextLabel.Style)
        Assert.Equal(Color.Red.ToArgb, l.TextLabel.Color.ToArgb)
        Assert.True(l.TextLabel.Font.Bold)
        map.Redraw()
        ' Only the red label can put red pixels on the canvas.
        Assert.True(HasColor(CanvasImage(map), Color.Red))
        host.Close()

        ' With data, the panel shows the label's own parameter, not the data's current one.
        Dim table As String = Path.Combine(TempDir, "labels.txt")
        ' A semicolon-separated table with the header ID;A;B and one row, opened as the layer's
        ' data.
        File.WriteAllLines(table, {"ID;A;B", "1;1;3"})
        l.Thematic.OpenData(table)
        ' Set directly, not through the panel. A new panel committed untouched must keep parameter
        ' 2.
        l.TextLabel.Parameter = 2
        l.TextLabel.Style = TextLabel.LabelStyles.LabelCenter
        Dim withData As New LabelProperties With {.MapLayer = l}
        host = Show(withData)
        withData.Commit()
        Assert.Equal(2, l.TextLabel.Parameter)
        host.Close()
    End Sub

    <Fact>
    Public Sub LayerPropertiesShowTheTabsThatFitAndTheDialogCommitsOnOK()
        Dim map As MapControl = NewMap(400, 300)
        Dim shp As String = Polygons()
        Dim plain As Layer = map.MapLayers.Add(Points())
        ' Adds the polygons file with its .dbf attached as data, under the name "data".
        Dim withData As Layer = map.MapLayers.Add(shp, Path.ChangeExtension(shp, ".dbf"), "data")
        Dim props As New LayerProperties
        Dim host As Form = Show(props)
        ' Returns the names of the tab pages now present, in order.
        Dim tabs = Function() Find(Of TabControl)(props, "TabPages").TabPages.Cast(Of TabPage).Select(Function(t) t.Name).ToArray
        props.MapLayer = plain
        ' Setting MapLayer rebuilds the pages, and a layer without data gets no TabData page.
        Assert.Equal({"TabStyle", "TabLabels", "TabCoordinates"}, tabs())
        ' The file box begins with a space and the file name in upper case.
        Assert.StartsWith(" Vector file: POINTS.SHP", Find(Of TextBox)(props, "TextFile").Text)
        props.MapLayer = withData
        Assert.Equal({"TabStyle", "TabLabels", "TabData", "TabCoordinates"}, tabs())
        host.Close()

        ' Cancel runs first, so the OK round starts from the original name. Cancel must discard
        ' the rename and OK must keep it.
        For Each answer In {"Cancel", "OK"}
            Dim d As New LayerDialog With {.MapLayer = plain}
            Dismissing(Sub() d.ShowDialog(), Sub(f)
                                                  Find(Of TextBox)(f, "TextName").Text = "Renamed"
                                                  ClickButton(f, answer)
                                              End Sub)
            Assert.Equal(If(answer = "OK", "Renamed", "points.shp"), plain.Name)
        Next
    End Sub

    <Fact>
    Public Sub LayerTreeShowsHidesSelectsRemovesAndRollsBack()
        Dim map As MapControl = NewMap(400, 300)
        map.MapLayers.Add(Polygons())
        map.MapLayers.Add(Points())
        Dim tree As New LayerTree With {.MapControl = map}
        Dim host As Form = Show(tree)
        Dim changed As New List(Of Object), selected As New List(Of Object)
        AddHandler tree.MapLayerChanged, Sub(s, e) changed.Add(e.Obj)
        AddHandler tree.MapLayerSelected, Sub(s, e) selected.Add(e.Obj)
        Dim nodes As TreeNodeCollection = Find(Of TreeView)(tree, "TreeView").Nodes
        ' The tree lists the top layer first, the reverse of the index order in MapLayers.
        Assert.Equal({"points.shp", "polygons.shp"}, nodes.Cast(Of TreeNode).Select(Function(n) n.Text))
        ' Dragging the top node onto the one below puts its layer below.
        Dim reordered As Integer = 0
        AddHandler tree.MapLayersChanged, Sub(s, e) reordered += 1
        Dim top As Rectangle = nodes(0).Bounds
        ' Drags the top node from its middle down by one node height, onto the node below.
        DragWithMouse(Find(Of TreeView)(tree, "TreeView"), New System.Drawing.Point(top.X + 5, top.Y + top.Height \ 2), 0, top.Height)
        Assert.Equal(1, reordered)
        ' Index 0 is the bottom layer, so points now lie under polygons, and exactly one
        ' MapLayersChanged was raised.
        Assert.Equal("points.shp", map.MapLayers(0).Name)
        Assert.Equal({"polygons.shp", "points.shp"}, nodes.Cast(Of TreeNode).Select(Function(n) n.Text))
        ' Moves the layers back and reassigns the map, so the tree is rebuilt in the original
        ' order for the steps below.
        map.MapLayers.Move(0, 1)
        tree.MapControl = map

        ' nodes(1) is the bottom node, which holds the polygons layer at index 0.
        nodes(1).Checked = False
        Assert.False(map.MapLayers(0).Visible)
        ' Unchecking raised exactly one MapLayerChanged, and it carried that layer.
        Assert.Equal("polygons.shp", CType(changed.Single, Layer).Name)
        Find(Of TreeView)(tree, "TreeView").SelectedNode = nodes(1)
        Assert.Equal("polygons.shp", CType(selected.Last, Layer).Name)

        ' Rollback restores what Commit stored, labels and symbol font included.
        tree.Commit()
        Dim label As TextLabel = map.MapLayers(0).TextLabel
        Dim font As Font = label.Font
        map.MapLayers(0).Name = "changed"
        label.Style = TextLabel.LabelStyles.NameCenter
        label.Font = New Font("Arial", 30, GraphicsUnit.Pixel)
        ' The symbol font is set to the same 30-pixel font as the label, and Rollback must restore
        ' both.
        map.MapLayers(0).PointSymbol.Font = label.Font
        tree.Rollback()
        Assert.Equal("polygons.shp", map.MapLayers(0).Name)
        Assert.NotEqual(TextLabel.LabelStyles.NameCenter, label.Style)
        Assert.Equal(font.Size, label.Font.Size)
        Assert.NotEqual(30, map.MapLayers(0).PointSymbol.Font.Size)

        ' A double click opens the layer's dialog; OK renames its node.
        Dim view As TreeView = Find(Of TreeView)(tree, "TreeView")
        view.SelectedNode = nodes(1)
        ' OnDoubleClick is protected, so it is called directly. The dialog it opens for the
        ' selected node is used to rename the layer and is accepted.
        Dismissing(Sub() CallProtected(view, "OnDoubleClick", EventArgs.Empty), Sub(f)
                                                                                  Find(Of TextBox)(f, "TextName").Text = "Squares"
                                                                                  ClickButton(f, "OK")
                                                                              End Sub)
        Assert.Equal("Squares", nodes(1).Text)
        Assert.Equal("Squares", CType(changed.Last, Layer).Name)
        ' The tree must be enabled again once the dialog closes.
        Assert.True(view.Enabled)

        Find(Of TreeView)(tree, "TreeView").SelectedNode = nodes(0)
        ' The Delete key is sent through OnKeyUp. The titles returned show the one confirmation
        ' form met, and Yes confirms the removal.
        Dim asked = Dismissing(Sub() CallProtected(Find(Of TreeView)(tree, "TreeView"), "OnKeyUp", New KeyEventArgs(Keys.Delete)), Sub(f) ClickButton(f, "Yes"))
        Assert.Equal({"Confirm Remove Layer"}, asked)
        Assert.Equal(1, map.MapLayers.Count)
        ' nodes(0) was the top node, points, so only the renamed polygons layer remains.
        Assert.Equal({"Squares"}, nodes.Cast(Of TreeNode).Select(Function(n) n.Text))
        host.Close()
    End Sub

    <Fact>
    Public Sub LayerTreeGroupsLayersOfOneNameAndReordersInsideTheGroup()
        Dim map As MapControl = NewMap(400, 300)
        For i As Integer = 1 To 3
            ' All three layers share the name "group", so the tree shows them under a single group
            ' node.
            map.MapLayers.Add(Polygons(), "group")
        Next
        Dim keys() As String = Enumerable.Range(0, 3).Select(Function(i) map.MapLayers(i).Key).ToArray
        ' The group is checked while any of its layers shows, the first one listed too.
        map.MapLayers(0).Visible = False
        map.MapLayers(1).Visible = False
        Dim tree As New LayerTree With {.MapControl = map}
        Dim host As Form = Show(tree)
        Dim view As TreeView = Find(Of TreeView)(tree, "TreeView")
        Dim group As TreeNode = view.Nodes.Cast(Of TreeNode).Single
        Assert.True(group.Checked)

        ' The top layer of the group dragged onto its bottom one goes to the bottom.
        Dim errors As Integer = 0
        ' Counts MapException events; the reorder inside the group must raise none.
        AddHandler map.MapException, Sub(s, e) errors += 1
        group.Expand()
        Dim first As Rectangle = group.Nodes(0).Bounds
        ' Drags the group's first child down by two node heights, onto its last child.
        DragWithMouse(view, New System.Drawing.Point(first.X + 5, first.Y + first.Height \ 2), 0, 2 * first.Height)
        Assert.Equal(0, errors)
        ' The top layer (key 2) moves to index 0, the bottom, and the others keep their relative
        ' order, so (0, 1, 2) becomes (2, 0, 1).
        Assert.Equal({keys(2), keys(0), keys(1)}, Enumerable.Range(0, 3).Select(Function(i) map.MapLayers(i).Key))
        host.Close()
    End Sub

    <Fact>
    Public Sub LayersDialogMovesAndDeletesOnOKAndRollsBackOnCancel()
        Dim map As MapControl = NewMap(400, 300)
        map.MapLayers.Add(Polygons())
        map.MapLayers.Add(Points())
        ' Finds the toolbar button by its image index and raises OnButtonClick with it, as a real
        ' click on that button would.
        Dim press = Sub(f As Form, image As Integer)
                        Dim bar As ToolBar = Find(Of ToolBar)(f, "ToolBarLayers")
                        CallProtected(bar, "OnButtonClick", New ToolBarButtonClickEventArgs(bar.Buttons.Cast(Of ToolBarButton).First(Function(b) b.ImageIndex = image)))
                    End Sub
        For Each answer In {"Cancel", "OK"}
            Dim d As New LayersDialog With {.MapControl = map}
            Dismissing(Sub() d.ShowDialog(), Sub(f)
                                                  Dim tree As TreeView = Find(Of TreeView)(f, "TreeView")
                                                  tree.SelectedNode = tree.Nodes(0)
                                                  ' Image 4 moves the selected top layer, points,
                                                  ' down, so polygons is now first in the dialog's
                                                  ' tree.
                                                  press(f, 4)
                                                  Assert.Equal("polygons.shp", tree.Nodes(0).Text)
                                                  ClickButton(f, answer)
                                              End Sub)
            ' Cancel discards the move. OK applies it and leaves points at index 0, the bottom.
            Assert.Equal(If(answer = "OK", "points.shp", "polygons.shp"), map.MapLayers(0).Name)
        Next
        ' Add a shapefile (with its .dbf as data) through the file dialog, then delete the bottom layer.
        Dim added As String = MakeShapefile("added", Square(0, 0, 5))
        Dim last As New LayersDialog With {.MapControl = map}
        Dismissing(Sub() last.ShowDialog(), Sub(f)
                                                 If TypeOf f Is LayersDialog Then
                                                     ' Image 1 opens a file dialog, which the Else branch
                                                     ' answers with the new shapefile.
                                                     press(f, 1)
                                                     Dim tree As TreeView = Find(Of TreeView)(f, "TreeView")
                                                     ' With three layers, node 2 is the bottom one,
                                                     ' points, and image 2 deletes it.
                                                     tree.SelectedNode = tree.Nodes(2)
                                                     press(f, 2)
                                                     ClickButton(f, "OK")
                                                 Else
                                                     f.Controls.OfType(Of ComboBox).First(Function(c) Not c.Text.Contains("(*.")).Text = added
                                                     ClickButton(f, "Open")
                                                 End If
                                             End Sub)
        Assert.Equal({"polygons.shp", "added.shp"}, {map.MapLayers(0).Name, map.MapLayers(1).Name})
        ' The layer was added with its .dbf as data, so its thematic data is valid.
        Assert.True(map.MapLayers(1).Thematic.Valid)
    End Sub
End Class
