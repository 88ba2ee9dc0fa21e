' Binds one map layer's display settings to this control's fields in both directions. Assigning
' MapLayer fills the controls through SetControls. Reading MapLayer or calling Commit copies them
' back through GetControls. Me.Enabled doubles as a loading flag: SetControls turns it off while
' filling, so the change handlers skip their work until filling ends. When enabled, most edits
' call UpdateTree, which commits and then refreshes this layer's node in the linked LayerTree.
' Sizes show as plain numbers, or with a "px" suffix when the layer stores them as negative
' values.
Imports System.IO
Imports DraberioMapLibrary3
Imports DraberioMap3
Imports DraberioGrid3

Namespace UI

    ''' <summary>Control used to show/set the layer style properties.</summary>
    <System.ComponentModel.DesignTimeVisible(False), _
     System.ComponentModel.ToolboxItem(False), _
     System.ComponentModel.Browsable(False)> _
    Partial Public NotInheritable Class LayerStyle

        ''' <summary>
        ''' The layer being edited; it is Nothing until MapLayer is set, and nearly every handler
        ''' reads or writes it after that.
        ''' </summary>
        Private myLayer As Map.Layer
        ''' <summary>
        ''' Scratch symbol holding the font and character picked in the symbol dialog. SetControls
        ''' loads it from the layer and GetControls copies it back, so a dialog choice waits here
        ''' until the next commit.
        ''' </summary>
        Private mySymbol As Map.PointSymbol = New Map.PointSymbol(New CSymbol)
        ''' <summary>Holds the LayerTree reference.</summary>
        Friend LayerTree As LayerTree

        ''' <summary>Create a new LayerStyle control.</summary>
        Public Sub New()

            MyBase.New()

            'This call is required by the Windows Form Designer.
            InitializeComponent()

            'Add any initialization after the InitializeComponent() call
        End Sub

        ''' <summary>The Map Layer object.</summary>
        <System.ComponentModel.Browsable(False)> _
        Public Property MapLayer() As Draberio.MapControl.Map.Layer
            Get
                ' Reading the property first flushes the controls into the layer, so the caller
                ' gets the edited values.
                If (Not myLayer Is Nothing) Then Call GetControls()
                Return Me.myLayer
            End Get
            Set(ByVal Value As Draberio.MapControl.Map.Layer)
                myLayer = Value
                ' Setting Nothing leaves the controls showing the previous layer's values.
                If Not (myLayer Is Nothing) Then Call SetControls()
            End Set
        End Property

        ''' <summary>Commits changes after a specific change.</summary>
        Public Sub Commit()

            ' Same write-back as reading MapLayer.
            Call GetControls()

        End Sub

        ''' <summary>Set names to controls.</summary>
        Private Sub SetControls()

            ' Errors from any layer property or control are skipped line by line, so one bad value
            ' does not stop the rest of the fill.
            On Error Resume Next
            If (myLayer Is Nothing) Then Return
            ' Disabling the control makes every change handler return early, so filling the combos
            ' and checkboxes below does not push half-filled values back through UpdateTree. The
            ' control is re-enabled at the end.
            Me.Enabled = False
            With myLayer
                'General
                If (.Name Is Nothing) Then .Name = ""
                Call ToolTips.SetToolTip(Me.TextFile, myLayer.LayerFile)
                ' The tooltip keeps the full path; the box shows the upper-case file name with a
                ' type prefix and, when tiled, a count suffix, e.g. " Vector file: ROADS.SHP (12
                ' tiles)".
                TextFile.Text = Path.GetFileName(myLayer.LayerFile.ToUpper)

                Select Case myLayer.LayerType
                    Case Draberio.MapControl.Map.LayerTypes.Vector
                        TextFile.Text = " Vector file: " & TextFile.Text
                        ' Com is cast to the type matching LayerType only to read its tile count;
                        ' a count of zero adds nothing.
                        Dim o As CVectorLayer = myLayer.Com
                        If o.TilesCount > 0 Then Me.TextFile.Text &= " (" & o.TilesCount.ToString & " tiles)"
                        o = Nothing
                    Case Draberio.MapControl.Map.LayerTypes.Grid
                        TextFile.Text = " Grid file: " & TextFile.Text
                        Dim o As CD2Grid = myLayer.Com
                        If o.TilesCount > 0 Then Me.TextFile.Text &= " (" & o.TilesCount.ToString & " tiles)"
                        o = Nothing
                    Case Draberio.MapControl.Map.LayerTypes.Image
                        TextFile.Text = " Image file: " & TextFile.Text
                        Dim o As CImageLayer = myLayer.Com
                        If o.TilesCount > 0 Then Me.TextFile.Text &= " (" & o.TilesCount.ToString & " tiles)"
                        o = Nothing
                End Select

                TextName.Text = .Name
                ' An empty name falls back to the lower-case file name, the same rule GetControls
                ' and TextName_Validating apply.
                If TextName.Text.Length = 0 Then TextName.Text = Path.GetFileName(myLayer.LayerFile).ToLower

                TextScaleMin.Text = ""
                TextScaleMax.Text = ""
                ' A scale of 0 shows as an empty box, which GetControls turns back into 0. Other
                ' values get the current culture's group separators, e.g. 25000 shows as 25,000 in
                ' English cultures.
                If (.ScaleMinimum <> 0) Then TextScaleMin.Text = .ScaleMinimum.ToString("###,###,###")
                If (.ScaleMaximum <> 0) Then TextScaleMax.Text = .ScaleMaximum.ToString("###,###,###")

                CheckVisible.Checked = .Visible
                CheckSelectable.Checked = .Selectable
                CheckInLegend.Checked = .LegendVisible

                ' Image layers have no line, fill or symbol style, so those controls are disabled
                ' rather than filled.
                If (.LayerType <> Map.LayerTypes.Image) Then
                    ' Enabled again after an image layer disabled them.
                    For Each c As Control In New Control() {CheckSelectable, ComboFill, ComboLine, ComboLineSize, ComboSymbol, ComboSymbolSize, ColorLine, ColorFill, GroupBox2, GroupBox3, GroupBox4}
                        c.Enabled = True
                    Next

                    ' Combo positions are used directly as the style values, so the list order
                    ' must match the enumeration order.
                    ComboLine.SelectedIndex = .LineStyle
                    ColorLine.BackColor = .LineColor
                    ' A negative size means pixels: -3 shows as "3 px", while 2.5 shows as "2.5".
                    ' GetControls turns the suffix back into the sign.
                    If .LineSize >= 0 Then
                        ComboLineSize.Text = (.LineSize).ToString
                    Else
                        ComboLineSize.Text = (-.LineSize).ToString & " px"
                    End If

                    ComboFill.SelectedIndex = .FillStyle
                    ColorFill.BackColor = .FillColor

                    ' Styles 1 to 4 sit at combo positions 0 to 3. Font goes to position 4,
                    ' Picture to 5, and any other style to 6, which GetControls writes back as
                    ' Invisible.
                    Select Case CInt(.PointSymbol.Style)
                        Case 1 To 4 : ComboSymbol.SelectedIndex = CInt(.PointSymbol.Style) - 1
                        Case Else
                            Select Case .PointSymbol.Style
                                Case Map.PointSymbol.SymbolStyles.Font
                                    ComboSymbol.SelectedIndex = 4
                                Case Map.PointSymbol.SymbolStyles.Picture
                                    ComboSymbol.SelectedIndex = 5
                                Case Else
                                    ComboSymbol.SelectedIndex = 6
                            End Select
                    End Select
                    ' Backstop in case the assignments above left no item selected.
                    If ComboSymbol.SelectedIndex = -1 Then ComboSymbol.SelectedIndex = 6
                    mySymbol.Font = .PointSymbol.Font
                    mySymbol.Character = .PointSymbol.Character
                    ' The picture path is carried in the button's Tag until GetControls writes it
                    ' back.
                    ButtonSymbol.Tag = .PointSymbol.Picture

                    If .PointSymbol.Size >= 0 Then
                        ComboSymbolSize.Text = (.PointSymbol.Size).ToString
                    Else
                        ComboSymbolSize.Text = (-.PointSymbol.Size).ToString & " px"
                    End If

                Else

                    CheckSelectable.Enabled = False
                    ComboFill.Enabled = False
                    ComboLine.Enabled = False
                    ComboLineSize.Enabled = False
                    ComboSymbol.Enabled = False
                    ComboSymbolSize.Enabled = False
                    ColorLine.Enabled = False
                    ColorFill.Enabled = False
                    GroupBox2.Enabled = False
                    GroupBox3.Enabled = False
                    GroupBox4.Enabled = False

                End If

            End With
            ' From here on, user edits reach UpdateTree again.
            Me.Enabled = True

        End Sub

        ''' <summary>Update layer properties from the controls.</summary>
        Private Sub GetControls()

            Dim l As Map.Layer = myLayer
            ' Any failing line, such as a number that does not parse, is skipped, so the remaining
            ' settings are still written.
            On Error Resume Next

            'General
            l.Name = TextName.Text.Trim
            If l.Name.Length = 0 Then l.Name = Path.GetFileName(l.LayerFile).ToLower

            l.ScaleMinimum = 0
            ' Double.Parse uses the current culture, so grouped text like "25,000" from
            ' SetControls parses back to 25000.
            If TextScaleMin.Text.Trim.Length > 0 Then l.ScaleMinimum = Double.Parse(TextScaleMin.Text)
            l.ScaleMaximum = 0
            If TextScaleMax.Text.Trim.Length > 0 Then l.ScaleMaximum = Double.Parse(TextScaleMax.Text)

            l.Visible = CheckVisible.Checked
            l.LegendVisible = CheckInLegend.Checked
            ' An image layer has none of the styles below; their controls still hold another layer's.
            If l.LayerType = Map.LayerTypes.Image Then Exit Sub
            l.Selectable = CheckSelectable.Checked

            ' Inverse of the position mapping in SetControls.
            l.LineStyle = ComboLine.SelectedIndex
            l.LineColor = ColorLine.BackColor
            ' Size text "3 px" (in any case) is stored as -3, blank text as 0, and "2.5" as 2.5.
            ' Abs fixes the sign whatever the user typed, so "-4" becomes 4.
            Dim s As String = ComboLineSize.Text.Trim.ToUpper
            If s.IndexOf("PX") > 0 Then
                s = s.Replace("PX", "")
                myLayer.LineSize = -Math.Abs(Integer.Parse(s.Trim))
            ElseIf s.Length = 0 Then
                myLayer.LineSize = 0
            Else
                myLayer.LineSize = Math.Abs(Double.Parse(s.Trim))
            End If

            l.FillStyle = CType(Me.ComboFill.SelectedIndex, Map.FillStyles)
            l.FillColor = Me.ColorFill.BackColor

            ' Positions 0 to 3 become styles 1 to 4, 4 is Font and 5 is Picture. Position 6 is
            ' written as Invisible by the check that follows.
            If Me.ComboSymbol.SelectedIndex < 4 Then
                l.PointSymbol.Style = CType(ComboSymbol.SelectedIndex + 1, Map.PointSymbol.SymbolStyles)
            Else
                Select Case Me.ComboSymbol.SelectedIndex
                    Case 4 : l.PointSymbol.Style = Map.PointSymbol.SymbolStyles.Font
                    Case 5 : l.PointSymbol.Style = Map.PointSymbol.SymbolStyles.Picture
                    Case Else : Me.ComboSymbol.SelectedIndex = 6
                End Select
            End If
            If Me.ComboSymbol.SelectedIndex = 6 Then _
            l.PointSymbol.Style = Map.PointSymbol.SymbolStyles.Invisible
            ' The font, character and picture chosen with ButtonSymbol.
            l.PointSymbol.Font = mySymbol.Font
            l.PointSymbol.Character = mySymbol.Character
            ' Without a Tag, the layer keeps its current picture.
            If ButtonSymbol.Tag IsNot Nothing Then l.PointSymbol.Picture = CStr(ButtonSymbol.Tag)

            ' Same size parsing as the line size above.
            s = Me.ComboSymbolSize.Text.Trim.ToUpper
            If s.IndexOf("PX") > 0 Then
                s = s.Replace("PX", "")
                myLayer.PointSymbol.Size = -Math.Abs(Integer.Parse(s.Trim))
            ElseIf s.Length = 0 Then
                myLayer.PointSymbol.Size = 0
            Else
                myLayer.PointSymbol.Size = Math.Abs(Double.Parse(s.Trim))
            End If

            l = Nothing

        End Sub

        ''' <summary>Show the color dialog box.</summary>
        Private Sub ColorLine_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ColorLine.Click

            ' Seeds the dialog with the swatch colour and offers it as the only custom colour.
            ' Cancelling leaves the swatch unchanged, but the tree is still refreshed.
            Dim d As ColorDialog = New ColorDialog
            d.Color = ColorLine.BackColor
            d.CustomColors = New Integer() {ColorTranslator.ToWin32(d.Color)}
            If d.ShowDialog(Me.ParentForm) = DialogResult.OK Then ColorLine.BackColor = d.Color
            d.Dispose()
            If Me.Enabled Then
                Call UpdateTree()
            End If

        End Sub

        ''' <summary>Show the color dialog box.</summary>
        Private Sub ColorFill_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ColorFill.Click

            ' Same as ColorLine_Click, applied to the fill swatch.
            Dim d As ColorDialog = New ColorDialog
            d.Color = ColorFill.BackColor
            d.CustomColors = New Integer() {ColorTranslator.ToWin32(d.Color)}
            If d.ShowDialog(Me.ParentForm) = DialogResult.OK Then ColorFill.BackColor = d.Color
            d.Dispose()
            If Me.Enabled Then
                Call UpdateTree()
            End If

        End Sub

        ''' <summary>Show the Truetype dialog box.</summary>
        Private Sub ButtonSymbol_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonSymbol.Click

            ' Only position 4 (Font) and position 5 (Picture) open a dialog; the other symbol
            ' styles have nothing to choose.
            Select Case Me.ComboSymbol.SelectedIndex
                Case 4
                    Dim d As New TrueTypeDialog
                    d.FontName = mySymbol.Font.Name
                    d.Character = mySymbol.Character
                    If d.ShowDialog(Me.ParentForm) = DialogResult.OK Then
                        ' Kept in mySymbol until GetControls writes it to the layer.
                        mySymbol.Font = New Font(d.FontName, mySymbol.Font.Size, GraphicsUnit.Pixel)
                        mySymbol.Character = d.Character
                    End If
                    d.Dispose()
                Case 5
                    Dim d As OpenFileDialog = New OpenFileDialog
                    ' The file dialog starts from the layer's stored picture, not from an
                    ' uncommitted choice held in the Tag.
                    d.FileName = myLayer.PointSymbol.Picture
                    d.Filter = "Image Files (*.wmf, *.gif, *.bmp, *.jpg, *.jpeg)|*.wmf;*.gif;*.bmp;*.jpg;*.jpeg"
                    d.Title = "Select an image file"
                    If d.ShowDialog = DialogResult.OK Then ButtonSymbol.Tag = d.FileName
                    d.Dispose()
            End Select
            If Me.Enabled Then Call UpdateTree()

        End Sub

        ''' <summary>
        ''' Mirrors the checkbox into the tree node's check mark without committing; the layer's
        ''' Visible changes only on the next commit. Selecting the layer and comparing the node Tag
        ''' with the layer Key ensures the right node changes. Any error, such as no selected node,
        ''' is ignored.
        ''' </summary>
        Private Sub CheckVisible_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckVisible.CheckedChanged

            If Not Me.Enabled Then Exit Sub
            If Not LayerTree Is Nothing Then
                Try
                    LayerTree.SelectedMapLayer = myLayer
                    If LayerTree.TreeView.SelectedNode.Tag.ToString = myLayer.Key Then
                        LayerTree.TreeView.SelectedNode.Checked = CheckVisible.Checked
                    End If
                Catch ex As Exception
                End Try
            End If

        End Sub

        ''' <summary>
        ''' Renames the matching tree node as the user types, using the same selection and key check
        ''' as CheckVisible_CheckedChanged. The layer's Name itself is set only on commit.
        ''' </summary>
        Private Sub TextName_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextName.TextChanged

            If Not Me.Enabled Then Exit Sub
            If Not LayerTree Is Nothing Then
                Try
                    LayerTree.SelectedMapLayer = myLayer
                    If LayerTree.TreeView.SelectedNode.Tag.ToString = myLayer.Key Then _
                    LayerTree.TreeView.SelectedNode.Text = TextName.Text
                Catch ex As Exception
                End Try
            End If

        End Sub

        ''' <summary>
        ''' A blank name is refilled with the lower-case file name before focus leaves.
        ''' </summary>
        Private Sub TextName_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles TextName.Validating

            With TextName
                If .Text.Trim = "" Then .Text = Path.GetFileName(myLayer.LayerFile).ToLower
            End With

        End Sub

        ''' <summary>
        ''' Blank text is accepted and later stored as 0. Text that does not parse is replaced with
        ''' the layer's stored minimum, and focus stays in the box.
        ''' </summary>
        Private Sub TextScaleMin_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles TextScaleMin.Validating

            With TextScaleMin
                Try
                    If .Text.Trim = "" Then Exit Sub
                    Dim d As Double = Double.Parse(.Text)
                Catch ex As Exception
                    .Text = "" : .Text = myLayer.ScaleMinimum.ToString("###,###,###")
                    e.Cancel = True
                End Try
            End With

        End Sub

        ''' <summary>
        ''' Same check as TextScaleMin_Validating, for the maximum scale.
        ''' </summary>
        Private Sub TextScaleMax_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles TextScaleMax.Validating

            With TextScaleMax
                Try
                    If .Text.Trim = "" Then Exit Sub
                    Dim d As Double = Double.Parse(.Text)
                Catch ex As Exception
                    .Text = "" : .Text = myLayer.ScaleMaximum.ToString("###,###,###")
                    e.Cancel = True
                End Try
            End With

        End Sub

        ''' <summary>
        ''' Strips a "px" suffix only to test that a number remains, e.g. "3 px" passes. On failure
        ''' the box is cleared and focus kept. A valid value refreshes the tree, which also commits
        ''' it.
        ''' </summary>
        Private Sub ComboLineSize_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles ComboLineSize.Validating

            With ComboLineSize
                Try
                    If .Text.Trim = "" Then Exit Sub
                    Dim s As String = .Text.ToUpper.Replace("PX", "")
                    Dim d As Double = Double.Parse(s)
                    If Me.Enabled Then Call UpdateTree()
                Catch ex As Exception
                    .Text = ""
                    e.Cancel = True
                End Try
            End With

        End Sub

        ''' <summary>
        ''' Same check as ComboLineSize_Validating, for the symbol size.
        ''' </summary>
        Private Sub ComboSymbolSize_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles ComboSymbolSize.Validating

            With ComboSymbolSize
                Try
                    If .Text.Trim = "" Then Exit Sub
                    Dim s As String = .Text.ToUpper.Replace("PX", "")
                    Dim d As Double = Double.Parse(s)
                    If Me.Enabled Then Call UpdateTree()
                Catch ex As Exception
                    .Text = ""
                    e.Cancel = True
                End Try
            End With

        End Sub

        ''' <summary>
        ''' A new line style is committed and shown in the tree at once.
        ''' </summary>
        Private Sub ComboLine_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboLine.SelectedIndexChanged

            If Me.Enabled Then Call UpdateTree()

        End Sub

        Private Sub ComboFill_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboFill.SelectedIndexChanged

            If Me.Enabled Then Call UpdateTree()

        End Sub

        Private Sub ComboSymbol_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboSymbol.SelectedIndexChanged

            If Me.Enabled Then Call UpdateTree()

        End Sub

        ''' <summary>
        ''' Commits the controls into the layer, then brings this layer's LayerTree node in line
        ''' with it. It does nothing without a LayerTree, and any failure, such as no selected node,
        ''' is swallowed.
        ''' </summary>
        Private Sub UpdateTree()

            If IsNothing(Me.LayerTree) Then Exit Sub
            Try
                ' Committing only while enabled keeps calls made during SetControls from writing
                ' partial values.
                If Me.Enabled Then Me.Commit()
                LayerTree.SelectedMapLayer = myLayer
                If LayerTree.TreeView.SelectedNode.Tag.ToString = myLayer.Key Then
                    With LayerTree.TreeView.SelectedNode
                        .Checked = (myLayer.Visible)
                        .Text = myLayer.Name
                        If Me.LayerTree.ShowIcons Then
                            ' Redraws the legend icon into the image-list slot the node uses,
                            ' passing offset (0, 3) and a size two pixels narrower and four
                            ' shorter than the list height. For example, a 16-pixel list gets a 14
                            ' by 12 image on the tree's background colour.
                            Dim iconHeight As Integer = LayerTree.ImageList.ImageSize.Height
                            LayerTree.ImageList.Images(.ImageIndex) = _
                            myLayer.LegendImage(LayerTree.ImageList.ImageSize, New Point(0, 3), New Size(iconHeight - 2, iconHeight - 4), LayerTree.TreeView.BackColor)
                        End If
                    End With
                End If
            Catch ex As Exception
            End Try

        End Sub

    End Class

End Namespace
