' Edits a map layer's thematic classification: a list of colored value ranges, plus visibility,
' grid interpolation and the data parameter. Assigning MapLayer copies the layer's ranges into a
' private DataTable through SetControls. The grid edits that table through a sorted DataView.
' Commit, and the buttons that call GetControls, write the table and control states back to the
' layer's Thematic object. The sort order is held locally in myOrder until it is written back, and
' it decides the view's sort, the wording of each label and which neighbouring bound is kept
' contiguous. myGridCell remembers the last current cell, so the cell-change handler knows which
' bound was just edited.
Namespace UI
<System.ComponentModel.DesignTimeVisible(False), System.ComponentModel.Browsable(False), System.ComponentModel.ToolboxItem(False)> _
Public NotInheritable Class ThematicProperties

#Region "Other code"

    '-- don't call classes with other controls (deadlock)
    <System.ComponentModel.Browsable(False)> _
    Property MapLayer() As Map.Layer
        Get
            ' Returns the stored layer itself; no copy is made.
            MapLayer = myLayer
        End Get
        Set(ByVal Value As Map.Layer)
            'release previous layer
            If myLayer IsNot Nothing Then myLayer.Dispose()
            ' The control owns the layer it is given: the previous one is disposed before the new
            ' one is stored, so a caller must not keep using a replaced layer.
            myLayer = Value
            ' Assigning Nothing only clears the reference; the grid keeps showing the last table.
            If myLayer IsNot Nothing Then Call SetControls()
        End Set
    End Property

    ''' <summary>
    ''' Edits live only in myRangeTable until this runs, so a host must call it before reading the
    ''' layer's thematic settings.
    ''' </summary>
    Public Sub Commit()
        Call GetControls()
    End Sub

    Private Sub SetControls()
        ' Any failing statement is skipped and the following ones still run, so one bad setting
        ' does not stop the rest of the controls from being filled.
        On Error Resume Next

        'must reaquire descending order locally because exposed interface is forced ascending
        myOrder = myLayer.Thematic.DataRangeOrder

        'build table and view for data binding
        myRangeTable = New DataTable("Ranges")
        ' Other methods address these columns by index (0 Color, 1 Fixed, 2 Minimum, 3 Maximum, 4
        ' Label), so this order must not change.
        With myRangeTable.Columns
            .Add("Color", System.Type.GetType("System.String"))
            .Add("Fixed", System.Type.GetType("System.Boolean"))
            .Add("Minimum", System.Type.GetType("System.Double"))
            .Add("Maximum", System.Type.GetType("System.Double"))
            .Add("Label", System.Type.GetType("System.String"))
        End With
        ' The grid binds to the sorted view, so grid row numbers are view positions, while
        ' myRangeTable.Rows keeps the order of the layer's DataRanges.
        myRangeView = New DataView(myRangeTable)
        If myOrder = SortOrder.Ascending Then
            myRangeView.Sort = "Minimum ASC"
            ' Image 0 marks ascending order and image 1 marks descending; the same mapping is used
            ' again below and in ButtonRevert_Click.
            ButtonRevert.Image = ImageListOrder.Images(0)
        Else
            myRangeView.Sort = "Maximum DESC" 'work around for grid bug
            ButtonRevert.Image = ImageListOrder.Images(1)
        End If

        'set grid data source from data ranges
        With myLayer.Thematic
            Dim ranges() As Map.ThematicData.DataRange = .DataRanges
            Dim i As Integer
            For i = 0 To ranges.Length - 1
                Dim row As DataRow = myRangeTable.NewRow
                ' Colors are kept as six hex digits with the alpha dropped, e.g. opaque red gives
                ' ToArgb "FFFF0000", and Substring(2) leaves "FF0000".
                row(0) = ranges(i).Color.ToArgb().ToString("X8").Substring(2)
                row(1) = ranges(i).ColorFixed
                row(2) = ranges(i).Minimum
                row(3) = ranges(i).Maximum
                row(4) = ranges(i).Label
                myRangeTable.Rows.Add(row)
            Next
        End With

        With GridRanges
            ' The table style is built only on the first call, so the column handlers are attached
            ' only once even though SetControls runs again after loads and dialogs.
            If .TableStyles.Count = 0 Then
                'if grid layout not yet set, set it up
                Dim ts As New DataGridTableStyle(False)

                ' The style applies only because this name matches the DataTable name "Ranges".
                ts.MappingName = "Ranges"

                ts.RowHeadersVisible = False       'disable row highlighting
                ts.AllowSorting = False            'remove sorted icon

                ' This nested column paints each cell with the color it holds instead of showing
                ' the hex text.
                Dim col As New DataGridColoredTextBoxColumn
                col.MappingName = "Color"
                col.Width = 50
                col.HeaderText = col.MappingName
                ts.GridColumnStyles.Add(col)

                Dim fix As New DataGridBoolColumn
                fix.MappingName = "Fixed"
                fix.AllowNull = False
                fix.Width = 20
                fix.HeaderText = Nothing
                fix.TrueValue = True
                fix.FalseValue = False
                ts.GridColumnStyles.Add(fix)

                Dim min As New DataGridTextBoxColumn
                min.MappingName = "Minimum"
                min.Width = 80
                min.HeaderText = "Minimum"
                ' Both bound columns share the Enter handler, which locks a cell whose text is an
                ' infinite bound.
                AddHandler min.TextBox.Enter, AddressOf GridRanges_EnterCell
                ts.GridColumnStyles.Add(min)

                Dim max As New DataGridTextBoxColumn
                max.MappingName = "Maximum"
                max.Width = 80
                max.HeaderText = "Maximum"
                AddHandler max.TextBox.Enter, AddressOf GridRanges_EnterCell
                ts.GridColumnStyles.Add(max)

                Dim lab As New DataGridTextBoxColumn
                lab.MappingName = "Label"
                lab.Width = 148
                lab.HeaderText = lab.MappingName
                ts.GridColumnStyles.Add(lab)

                .TableStyles.Add(ts)
            End If

            ' Rebinding to the new view replaces whatever table the grid showed before.
            .DataSource = myRangeView
            .Select(0)

        End With

        With myLayer.Thematic
            CheckVisible.Checked = .Visible
            'thematic interpolation only valid for gridded data
            If myLayer.LayerType = Map.LayerTypes.Grid Then
                CheckInterpolate.Enabled = True
                CheckInterpolate.Visible = True
                ' The cast is reached only for grid layers, so Geography is expected to be a
                ' GridLayer here.
                CheckInterpolate.Checked = CType(myLayer.Geography, Map.GridLayer).ZInterpolation
            Else
                CheckInterpolate.Enabled = False
                CheckInterpolate.Visible = False
            End If
            ' The checkbox is the inverse of UseLegendFiles, and GetControls writes it back
            ' inverted the same way.
            CheckApplyToAll.Checked = Not myLayer.Thematic.UseLegendFiles
        End With

        With ComboRanges
            ' The list 2 to 50 is filled once; typed values up to 256 are still accepted by
            ' ComboRanges_Validating.
            If .Items.Count = 0 Then
                Dim i As Integer
                For i = 2 To 50
                    .Items.Add(i)
                Next
            End If
            ' If this fires SelectedIndexChanged, the parsed count equals the table's row count,
            ' so no rows are added or removed.
            .Text = myRangeTable.Rows.Count.ToString
        End With

        With myLayer.Thematic
            ' The combo starts disabled so that setting SelectedIndex below is ignored by
            ' ComboParameter_SelectedIndexChanged, which exits while the combo is disabled.
            ComboParameter.Enabled = False
            ComboParameter.Items.Clear()
            If .Valid Then
                If .Data.Parameters.Length > 0 Then

                    'fill combo box with array items
                    ComboParameter.Items.AddRange(.Data.Parameters)
                    ' Data.Parameter is 1-based and the combo index is 0-based, e.g. parameter 3
                    ' selects index 2; GetControls adds the 1 back.
                    ComboParameter.SelectedIndex = .Data.Parameter - 1
                    ComboParameter.Enabled = True
                Else
                    ComboParameter.Enabled = False
                End If
            End If
        End With

        'set up data sort order button
        If myOrder = SortOrder.Ascending Then
            ButtonRevert.Image = ImageListOrder.Images(0)
        Else
            ButtonRevert.Image = ImageListOrder.Images(1)
        End If

        ' The tooltip names the legend file the layer currently points to, which ButtonSave_Click
        ' writes.
        ToolTips.SetToolTip(ButtonSave, "Save these settings to " & myLayer.Thematic.LegendFile)

    End Sub

    Private Sub GetControls()
        ' Failing statements are skipped, so a cell that cannot be converted leaves that field of
        ' its range at its default value.
        On Error Resume Next
        'get temp data out to layer

        If myRangeTable Is Nothing Then
            Exit Sub
        End If

        '-- make sure changes in grid are committed
        Call GridRanges_CurrentCellChanged(Nothing, Nothing)

        'set thematic settings
        If myLayer Is Nothing Then Exit Sub

        ' By this point the cell-change handler has already run once, so the last edited bound has
        ' been copied into its neighbour before the rows are read.
        With myLayer.Thematic
            Dim i As Integer
            With myRangeTable
                Dim j As Integer
                j = .Rows.Count
                ' With no rows, nothing is written: ranges, order, visibility, interpolation and
                ' parameter all stay as the layer had them.
                If j = 0 Then Exit Sub
                ' Ranges are built in table order, not in the grid's sorted order.
                Dim ranges(j - 1) As Map.ThematicData.DataRange
                For i = 0 To j - 1
                    ranges(i) = Nothing
                    '-- this conversion back to Alpha!!!
                    ranges(i).Color = Drawing.Color.FromArgb(Integer.Parse("FF" & .Rows(i).Item(0).ToString, System.Globalization.NumberStyles.HexNumber))
                    ranges(i).ColorFixed = CBool(.Rows(i).Item(1))
                    ranges(i).Minimum = CDbl(.Rows(i).Item(2))
                    ranges(i).Maximum = CDbl(.Rows(i).Item(3))
                    ranges(i).Label = CStr(.Rows(i).Item(4))
                Next
                ' The whole array replaces the layer's ranges in one assignment.
                myLayer.Thematic.DataRanges() = ranges
            End With
            ' The local order reaches the layer only here, and only when it differs.
            If myOrder <> .DataRangeOrder Then
                .DataRangeOrder = myOrder
            End If
            .Visible = CheckVisible.Checked
            'object may be grid layer
            If myLayer.LayerType = Map.LayerTypes.Grid Then
                CType(myLayer.Geography, Map.GridLayer).ZInterpolation = CheckInterpolate.Checked
            End If
            myLayer.Thematic.UseLegendFiles = Not CheckApplyToAll.Checked
            If ComboParameter.Enabled Then
                ' The combo index is converted back to the 1-based parameter number.
                .Data.Parameter = ComboParameter.SelectedIndex + 1
            End If
        End With
    End Sub

    Private Sub ThematicProperties_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        If Me.DesignMode Then Exit Sub
        ' The control stays hidden unless the layer has valid thematic data.
        Visible = False

        If myLayer Is Nothing Then Exit Sub
        If myLayer.Thematic Is Nothing Then Exit Sub
        If Not myLayer.Thematic.Valid Then Exit Sub

        Visible = True
        If myLayer IsNot Nothing Then Call SetControls()

        'allow for label caption above grid (space depends on systems locale)
        GridRanges.Top = (ComboRanges.Top + ComboRanges.Height + 2)

    End Sub

#End Region

#Region "Grid Events"

    Private Sub GridRanges_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles GridRanges.Click
        'avoid doing any action from here because we could just immediately
        'set up an infinite loop -- use the "Current Cell changed" event
    End Sub

    ''' <summary>
    ''' myGridCell still holds the cell that was just left, so its column tells which bound was
    ''' edited before it is replaced with the new current cell. The handler ignores its arguments,
    ''' which lets GetControls call it with Nothing.
    ''' </summary>
    Private Sub GridRanges_CurrentCellChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles GridRanges.CurrentCellChanged
        'should force changes in grid to underlying table

        If myGridCell.ColumnNumber = 2 Then
            '-- maintain bin contiguity (except at top and bottom)
            If myOrder = SortOrder.Ascending And myGridCell.RowNumber > 0 Then
                ' In ascending order, the row above holds the lower bin, so its Maximum follows
                ' this row's Minimum. For example, with rows 0–10 and 10–20, setting row 1's
                ' Minimum to 12 makes row 0's Maximum 12, and both labels are rebuilt.
                myRangeView.Item(myGridCell.RowNumber - 1)(3) = myRangeView.Item(myGridCell.RowNumber)(2)
                Call UpdateRowLabel(myGridCell.RowNumber)
                Call UpdateRowLabel(myGridCell.RowNumber - 1)
            End If
            If myOrder = SortOrder.Descending And myGridCell.RowNumber < myRangeView.Count - 1 Then
                ' In descending order, the next row holds the lower bin, so its Maximum follows
                ' this row's Minimum.
                myRangeView.Item(myGridCell.RowNumber + 1)(3) = myRangeView.Item(myGridCell.RowNumber)(2)
                Call UpdateRowLabel(myGridCell.RowNumber)
                Call UpdateRowLabel(myGridCell.RowNumber + 1)
            End If
        ElseIf myGridCell.ColumnNumber = 3 Then
            '-- maintain bin contiguity (except at top and bottom)
            If myOrder = SortOrder.Descending And myGridCell.RowNumber > 0 Then
                ' In descending order, the row above holds the higher bin, so its Minimum follows
                ' this row's Maximum.
                myRangeView.Item(myGridCell.RowNumber - 1)(2) = myRangeView.Item(myGridCell.RowNumber)(3)
                Call UpdateRowLabel(myGridCell.RowNumber)
                Call UpdateRowLabel(myGridCell.RowNumber - 1)
            End If
            If myOrder = SortOrder.Ascending And myGridCell.RowNumber < myRangeView.Count - 1 Then
                ' In ascending order, the next row's Minimum follows this row's Maximum, so bins
                ' stay contiguous.
                myRangeView.Item(myGridCell.RowNumber + 1)(2) = myRangeView.Item(myGridCell.RowNumber)(3)
                Call UpdateRowLabel(myGridCell.RowNumber)
                Call UpdateRowLabel(myGridCell.RowNumber + 1)
            End If
        End If

        ' Recording the new cell is what lets the next call know which column was left.
        myGridCell = GridRanges.CurrentCell

        'if the user just went off the bottom of the grid, add a row 
        If myGridCell.RowNumber > myRangeTable.Rows.Count - 1 Then
            ' A row number past the last table row means the user moved onto the grid's new-row
            ' line. The count is raised by one through the validating path, which clamps the count
            ' and appends the row.
            ComboRanges.Text = (myRangeTable.Rows.Count + 1).ToString
            Call ComboRanges_Validating(ComboRanges, Nothing)
        End If

    End Sub

    Private Sub GridRanges_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles GridRanges.MouseDown
        ' Hit-test column indices follow the table style order: 0 is the color swatch and 1 is the
        ' Fixed checkbox.
        Dim hits As DataGrid.HitTestInfo = GridRanges.HitTest(e.X, e.Y)
        Select Case hits.Column
            Case 0
                'edit color -- commit current cell changes into table
                GridRanges.EndEdit(GridRanges.TableStyles(0).GridColumnStyles(0), GridRanges.CurrentCell.RowNumber, True)
                ' Moving the current cell fires CurrentCellChanged, which propagates any pending
                ' bound edit before the dialog opens.
                GridRanges.CurrentCell = New DataGridCell(hits.Row, hits.Column)
                GridRanges.Refresh()
                Dim dlgColor As New ColorDialog
                ' The stored six-digit hex gets full alpha back so the dialog starts on the row's
                ' current color.
                Dim colr As Integer = Integer.Parse("FF" & myRangeView.Item(hits.Row)(0).ToString, System.Globalization.NumberStyles.HexNumber)
                dlgColor.Color = Drawing.Color.FromArgb(colr)
                ' The current color is also offered as a custom color; ToWin32 gives the COLORREF
                ' form the dialog's custom list uses.
                dlgColor.CustomColors = New Integer() {ColorTranslator.ToWin32(dlgColor.Color)} 'make custom available
                If dlgColor.ShowDialog(Me.ParentForm) = DialogResult.OK Then
                    ' The color is changed only on OK, and it is stored in the same six-digit
                    ' form.
                    myRangeView.Item(hits.Row)(0) = dlgColor.Color.ToArgb.ToString("X8").Substring(2)
                End If
                dlgColor.Dispose()
                GridRanges.Refresh()
            Case 1
                'toggle fixed
                If GridRanges.CurrentCell.RowNumber <> hits.Row And hits.Row >= 0 Then
                    myRangeView.Item(hits.Row)(1) = Not CBool(myRangeView.Item(hits.Row)(1))
                End If
        End Select
    End Sub

    Private Sub GridRanges_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles GridRanges.Enter
        If Me.DesignMode Then Exit Sub
        GridRanges.Select(GridRanges.CurrentCell.RowNumber + 1)
    End Sub

    Private Sub GridRanges_EnterCell(ByVal sender As Object, ByVal e As EventArgs)
        If Me.DesignMode Then Exit Sub
        With CType(sender, System.Windows.Forms.DataGridTextBox)
            ' Infinite open bounds format as text containing "Infinity" (and "-Infinity"), so
            ' those cells become read-only while any finite value stays editable.
            .ReadOnly = (.Text.IndexOf("Infinity") >= 0)
        End With
    End Sub


#End Region

#Region " Button Events"

    ''' <summary>
    ''' The classify dialog works on the layer directly. Reloading afterwards rebuilds the table
    ''' from the layer, so grid edits not yet committed are replaced.
    ''' </summary>
    Private Sub ButtonClassify_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonClassify.Click
        Dim frm As New ThematicClassifyDialog
        frm.MapLayer = myLayer
        If frm.ShowDialog = DialogResult.OK Then
            Call SetControls()
        End If
    End Sub

    Private Sub ButtonAdvanced_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonAdvanced.Click
        'save labels to layer
        Call GetControls()
        Dim frm As New ThematicAdvancedDialog
        frm.MapLayer = myLayer
        With myLayer.Thematic
            ' The format is captured before the dialog so that a change can be detected
            ' afterwards.
            Dim format As String = .FormatString
            If frm.ShowDialog() = DialogResult.OK Then
                If .FormatString <> format Then 'labels must be updated
                    Dim i As Integer
                    For i = 0 To myRangeTable.Rows.Count - 1
                        ' Every label is rebuilt because each label embeds a bound formatted with
                        ' FormatString.
                        UpdateRowLabel(i)
                    Next
                End If
            End If
        End With
    End Sub

    Private Sub ButtonSave_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonSave.Click

        ' This saves what the layer holds, not uncommitted grid edits. With "apply to all" checked
        ' and an existing file, each "[name]" section in the file is rewritten with the current
        ' settings, e.g. a line "[Depth]" gives the parameter "Depth". Otherwise the default
        ' SaveLegend is used.
        If CheckApplyToAll.Checked And System.IO.File.Exists(myLayer.Thematic.LegendFile) Then
            Dim sr As New System.IO.StreamReader(myLayer.Thematic.LegendFile)
            Dim s As String
            Dim params As New ArrayList
            Do
                s = sr.ReadLine
                If s IsNot Nothing Then
                    If s.StartsWith("[") Then params.Add(s.Substring(1, s.Length - 2))
                End If
            Loop Until s Is Nothing
            sr.Close()
            Dim i As Integer
            For i = 0 To params.Count - 1
                If myLayer.Thematic.SaveLegend(myLayer.Thematic.LegendFile, params(i).ToString) = False Then
                    ' On the first failed save, the button is disabled, any later sections are not
                    ' written and no message is shown.
                    ButtonSave.Enabled = False
                    Exit Sub
                End If
            Next
        Else
            If myLayer.Thematic.SaveLegend = False Then
                ButtonSave.Enabled = False
                Exit Sub
            End If
        End If

        ' The confirmation is reached only when every save succeeded.
        MessageBox.Show("Settings were saved to " & myLayer.Thematic.LegendFile)

    End Sub

    Private Sub ButtonLoad_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonLoad.Click
        ' The list form offers the section names found in the chosen file, and the selected name
        ' is passed as the parameter to load.
        Dim frm As New ListForm
        Dim dlg As New OpenFileDialog

        Try
            'get legend file name
            dlg.Filter = "Legend Files(*.LEG)|*.LEG"
            dlg.Title = "Load thematic settings"
            dlg.FileName = myLayer.Thematic.LegendFile
            If dlg.ShowDialog = DialogResult.OK And System.IO.File.Exists(dlg.FileName) Then
                'get parameter from user
                Dim sr As New System.IO.StreamReader(dlg.FileName)
                Dim s As String
                Do
                    s = sr.ReadLine
                    If s IsNot Nothing Then
                        If s.StartsWith("[") Then frm.ListBox.Items.Add(s.Substring(1, s.Length - 2))
                    End If
                Loop Until s Is Nothing
                sr.Close()
                frm.Text = "Select Parameter"
                ' Any result other than Cancel loads; ListBox.Text is the selected section name.
                If frm.ShowDialog() <> DialogResult.Cancel Then
                    myLayer.Thematic.LoadLegend(dlg.FileName, frm.ListBox.Text)
                    ' Reloading the controls replaces grid edits that were not committed.
                    Call SetControls()
                End If
            End If
        Catch ex As Exception
            ' Read or load errors are reported and leave the current controls unchanged.
            MessageBox.Show(ex.Message)
        Finally
            dlg.Dispose()
            ' The dialog and list form are released on every path, including errors.
            frm.Close()
        End Try

    End Sub

    Private Sub ButtonRevert_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonRevert.Click
        'switch bin scaling to opposite order
        If myOrder = SortOrder.Descending Then
            ' Only the local order flips here; the layer's DataRangeOrder changes when GetControls
            ' next runs.
            myOrder = SortOrder.Ascending
        Else
            myOrder = SortOrder.Descending
        End If

        If myOrder = SortOrder.Ascending Then
            ' Re-sorting changes which row is first, and the label wording depends on both the
            ' order and the position, so every label is rebuilt below.
            myRangeView.Sort = "Minimum ASC"
            ButtonRevert.Image = ImageListOrder.Images(0)
        Else
            myRangeView.Sort = "Maximum DESC" 'work around for grid bug
            ButtonRevert.Image = ImageListOrder.Images(1)
        End If

        Dim i As Integer
        For i = 0 To myRangeTable.Rows.Count - 1
            UpdateRowLabel(i)
        Next

    End Sub

    Private Sub ButtonRevertColors_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonRevertColors.Click
        'reverse the list of colors
        With myRangeTable
            ' Only the color column is reversed, in table order, e.g. colors A, B, C become C, B,
            ' A while the bounds stay in place.
            Dim s(.Rows.Count - 1) As String
            Dim i As Integer
            For i = 0 To .Rows.Count - 1
                s(i) = .Rows(i).Item(0).ToString
            Next
            Array.Reverse(s)
            For i = 0 To .Rows.Count - 1
                .Rows(i).Item(0) = s(i)
            Next
        End With
    End Sub

    Private Sub ButtonRamp_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonRamp.Click
        ' The classifier object is used only to interpolate colors across the current rows.
        Dim classif As DraberioMapLibrary3.CDataProperties = New DraberioMapLibrary3.CDataPropertiesClass
        With myRangeTable
            ' Classes are numbered from 1, so class i corresponds to table row i - 1.
            classif.NrOfClasses = myRangeTable.Rows.Count
            classif.Reclassify()
            Dim i As Integer
            For i = 1 To classif.NrOfClasses
                Dim colr As Integer = Integer.Parse("FF" & .Rows(i - 1).Item(0).ToString, System.Globalization.NumberStyles.HexNumber)
                ' The classifier takes OLE (COLORREF) colors, so the hex text is turned back into
                ' an opaque Color and then converted.
                classif.Color(i) = Drawing.ColorTranslator.ToOle(Drawing.Color.FromArgb(colr))
                ' The Fixed flags are handed over together with the colors before
                ' InterpolateColors runs.
                classif.ColorFixed(i) = CBool(.Rows(i - 1).ItemArray.GetValue(1))
            Next
            classif.InterpolateColors()
            For i = 1 To classif.NrOfClasses
                Dim clr As Drawing.Color = Drawing.ColorTranslator.FromOle(classif.Color(i))
                ' Each class's resulting color overwrites its row's color in the six-digit hex
                ' form.
                .Rows(i - 1).Item(0) = clr.ToArgb.ToString("X8").Substring(2)
            Next
        End With
        classif = Nothing
    End Sub

#End Region

#Region "Other control events"

    Private Sub ComboRanges_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboRanges.SelectedIndexChanged
        ' Text that is not a number throws here; only calls made through ComboRanges_Validating
        ' catch it.
        Dim n As Integer = Integer.Parse(ComboRanges.Text)
        With myRangeTable.Rows
            If n > .Count Then
                '-- more rows added
                If myOrder = SortOrder.Ascending Then
                    ' Before rows are added, the last row's upper bound is extrapolated from the
                    ' last step. For example, with minimums 0 and 10, its Maximum becomes 2*10-0 =
                    ' 20.
                    .Item(.Count - 1)(3) = 2 * CDbl(.Item(.Count - 1)(2)) - CDbl(.Item(.Count - 2)(2))
                ElseIf myOrder = SortOrder.Descending Then
                    ' In descending order, the last row's Minimum is extrapolated from the step
                    ' between maxima, e.g. maxima 100 and 90 give 80.
                    .Item(.Count - 1)(2) = 2 * CDbl(.Item(.Count - 1)(3)) - CDbl(.Item(.Count - 2)(3))
                End If
                Dim i As Integer
                For i = .Count To n - 1 'start at current number row count and fill up to n
                    Dim row As DataRow = myRangeTable.NewRow
                    row(0) = .Item(i - 1)(0)
                    row(1) = False
                    ' Each new row continues the step of the two rows before it. With minimums 0
                    ' and 10, row 2 gets Minimum 20 and Maximum 30, and row 3 gets 30 and 40; the
                    ' color is copied from the previous row.
                    row(2) = 2 * CDbl(.Item(i - 1)(2)) - CDbl(.Item(i - 2)(2))
                    row(3) = CDbl(row(2)) + CDbl(.Item(i - 1)(2)) - CDbl(.Item(i - 2)(2))
                    With myLayer.Thematic
                        ' If the layer still has a stored range at this index, its values replace
                        ' the extrapolated ones, so shrinking and then growing the list restores
                        ' the layer's ranges.
                        If .DataRanges.Length > i Then
                            row(0) = .DataRanges(i).Color.ToArgb.ToString("X8").Substring(2)
                            row(1) = .DataRanges(i).ColorFixed
                            row(2) = .DataRanges(i).Minimum
                            row(3) = .DataRanges(i).Maximum
                            row(4) = .DataRanges(i).Label
                        End If
                    End With
                    .Add(row)
                    Call UpdateRowLabel(.Count - 1)
                Next
            ElseIf n < .Count Then
                Dim i As Integer
                ' Rows are removed from the end of the table, one for each row above the new
                ' count.
                For i = n To .Count - 1 'start at new row count and remove down to n
                    .RemoveAt(.Count - 1)
                Next
                ' If the remembered cell now lies beyond the table, the current cell is taken
                ' instead, so the contiguity handler does not index removed rows.
                If myGridCell.RowNumber >= n Then
                    myGridCell = GridRanges.CurrentCell
                End If
            End If
        End With
    End Sub

    Private Sub UpdateRowLabel(ByVal row As Integer)
        ' With no format set, labels are left as they are.
        Dim format As String = myLayer.Thematic.FormatString
        If format Is Nothing Then Exit Sub
        If format = "" Then Exit Sub
        With myRangeView
            ' Indices past the view's end are ignored.
            If row < .Count Then
                If myOrder = SortOrder.Ascending Then
                    If row = 0 Then
                        ' In ascending order with format "0.0", the first row shows its Maximum,
                        ' e.g. "<= 10.0", and later rows show their Minimum, e.g. "> 10.0".
                        .Item(row)(4) = "<= " & CDbl(.Item(row)(3)).ToString(format)
                    Else
                        .Item(row)(4) = "> " & CDbl(.Item(row)(2)).ToString(format)
                    End If
                ElseIf myOrder = SortOrder.Descending Then
                    If row = 0 Then
                        ' In descending order, the first row shows ">=" with its Minimum, and
                        ' later rows show "<" with their Maximum.
                        .Item(row)(4) = ">= " & CDbl(.Item(row)(2)).ToString(format)
                    Else
                        .Item(row)(4) = "< " & CDbl(.Item(row)(3)).ToString(format)
                    End If
                End If
            End If
        End With
    End Sub

    Private Sub ComboRanges_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles ComboRanges.Validating
        'limit number of ranges to a reasonable number
        Try
            ' The count is clamped to 2–256, e.g. "300" becomes 256 and "1" becomes 2, before rows
            ' are added or removed.
            Dim n As Integer = Integer.Parse(ComboRanges.Text)
            If n < 2 Then n = 2
            If n > 256 Then n = 256
            ComboRanges.Text = n.ToString
            Call ComboRanges_SelectedIndexChanged(sender, e)
        Catch ex As Exception
            ' On bad text, or on any error while resizing, the box reverts to the real row count.
            ' Focus is held back only when there are event arguments, so calls made with Nothing
            ' just revert.
            ComboRanges.Text = (myRangeTable.Rows.Count).ToString
            If e IsNot Nothing Then e.Cancel = True
        End Try
    End Sub

    Private Sub ComboParameter_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles ComboParameter.SelectedIndexChanged
        ' Programmatic selection while SetControls fills the combo is ignored because the combo is
        ' still disabled at that point.
        If Not ComboParameter.Enabled Then Exit Sub
        ' Pending edits are committed first so they are not lost when the legend reloads.
        Call GetControls()
        If Not CheckApplyToAll.Checked Then
            With myLayer.Thematic
                ' Without "apply to all", the section for the chosen parameter is loaded from the
                ' legend file and the controls are rebuilt; with it checked, only the parameter
                ' number is written by GetControls.
                .LoadLegend(.LegendFile, ComboParameter.Text)
                Call SetControls()
            End With
        End If
    End Sub

#End Region

#Region "Other Variables and classes"

    'private variables
    Private myLayer As Map.Layer

    ''' <summary>
    ''' The local order can differ from the layer's DataRangeOrder until GetControls writes it.
    ''' </summary>
    Private myOrder As SortOrder
    ''' <summary>
    ''' A working copy rebuilt on each SetControls call; the layer sees its contents only through
    ''' GetControls.
    ''' </summary>
    Private myRangeTable As DataTable
    ''' <summary>
    ''' The sorted view bound to the grid; indices into it are grid row positions.
    ''' </summary>
    Private myRangeView As DataView
    ''' <summary>
    ''' The last current grid cell, used by the cell-change handler to know which bound was just
    ''' left.
    ''' </summary>
    Private myGridCell As DataGridCell

    Public Sub New()
        MyBase.New()
        'This call is required by the Windows Form Designer.
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Paints each color cell as a solid swatch of the color it stores.
    ''' </summary>
    Private NotInheritable Class DataGridColoredTextBoxColumn
        Inherits System.Windows.Forms.DataGridTextBoxColumn

        Protected Overrides Sub Paint(ByVal g As System.Drawing.Graphics, ByVal bounds As System.Drawing.Rectangle, ByVal source As System.Windows.Forms.CurrencyManager, ByVal rowNum As Integer, ByVal backBrush As System.Drawing.Brush, ByVal foreBrush As System.Drawing.Brush, ByVal alignToRight As Boolean)
            Try
                Dim valu As Object = GetColumnValueAtRow(source, rowNum)

                If Not valu Is Nothing Then
                    ' The stored hex gets full alpha back, and the same brush is used for
                    ' background and text so the cell shows only the color.
                    Dim colr As Integer = Integer.Parse("FF" & valu.ToString, System.Globalization.NumberStyles.HexNumber)
                    backBrush = New Drawing.SolidBrush(Drawing.Color.FromArgb(colr))
                    foreBrush = backBrush
                End If
            Catch ex As Exception

            Finally
                ' Painting with the base column happens in Finally, so a value that cannot be
                ' parsed still draws the cell with the default brushes.
                MyBase.Paint(g, bounds, source, rowNum, backBrush, foreBrush, alignToRight)
            End Try
        End Sub

    End Class

#End Region

End Class
End Namespace
