' Edits a map's layer list in a dialog that pairs a layer tree with a layer property panel; the
' two are linked to each other in the constructor, the MapControl setter and on load. Layers come
' either straight from MapLayers or from an assigned MapControl, and with a control present OK and
' Save commit the panel before the tree and redraw the map. Toolbar buttons add, delete and
' reorder layers, dispatched by image index, and every exception goes to the map control's
' exception event when a control is set.
Imports Draberio.MapControl.Map

Namespace UI

    Public NotInheritable Class LayersDialog

        Public Sub New()
            MyBase.New()

            'This call is required by the Windows Form Designer.
            InitializeComponent()

            'Add any initialization after the InitializeComponent() call
            Me.LayerTree.LayerProperties = Me.LayerProperties
        End Sub

#Region " Private declarations "

        ''' <summary>
        ''' Filled either by the MapLayers setter or taken from the control in the MapControl
        ''' setter; the Add button appends files to this collection.
        ''' </summary>
        Private myLayers As Map.Layers
        Private myMapControl As MapControl

#End Region

#Region " Public Events "

        Public Delegate Sub MapLayerChangedEventHandler(ByVal sender As Object, ByVal e As System.EventArgs)
        Public Event MapLayerChanged As MapLayerChangedEventHandler
        Public Delegate Sub MapLayersChangedEventHandler(ByVal sender As Object, ByVal e As System.EventArgs)
        Public Event MapLayersChanged As MapLayersChangedEventHandler

#End Region

#Region " Public Properties "

        <System.ComponentModel.Browsable(False)> _
        Public Property MapLayers() As Map.Layers
            Get
                Return myLayers
            End Get
            Set(ByVal Value As Map.Layers)
                myLayers = Value

                ' disable save tool button if there is no map control
                If myMapControl Is Nothing Then
                    ToolBarButtonSave.Enabled = False
                End If

                With Me.LayerTree
                    Me.LayerTree.MapLayers = Value

                    ' Out-of-range selections fall back to the first layer: with 3 layers, an
                    ' index of -1 or 5 becomes 0, while 2 is kept.
                    If (.SelectedIndex < 0) Or (.SelectedIndex >= MapLayers.Count) Then
                        .SelectedIndex = 0
                    Else
                        ' Assigning the current index back to itself runs the SelectedIndex setter
                        ' again for the newly assigned layers.
                        .SelectedIndex = .SelectedIndex
                    End If

                    If Me.LayerProperties IsNot Nothing Then
                        Me.LayerProperties.MapLayer = .SelectedMapLayer
                    End If
                End With
            End Set
        End Property

        <System.ComponentModel.Browsable(True)> _
        Public Property MapControl() As MapControl
            Get
                Return myMapControl
            End Get
            Set(ByVal Value As MapControl)
                myMapControl = Value
                ' Only the field is updated here; unlike the MapLayers setter, the tree's
                ' MapLayers is not reassigned, so the tree gets its data through its own
                ' MapControl property.
                If Not (myMapControl Is Nothing) Then myLayers = myMapControl.MapLayers
                Me.LayerTree.LayerProperties = Me.LayerProperties

                Me.LayerTree.MapControl = Value

                ' enable save tool button if there is a map control
                ToolBarButtonSave.Enabled = Not (myMapControl Is Nothing)
            End Set
        End Property

#End Region

#Region " Control event handling "

        Private Sub LayersDialog_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
            ButtonOK.Focus()
            Me.LayerTree.LayerProperties = Me.LayerProperties
            Me.LayerTree.AutoExpand = True
            Me.LayerTree.AutoCollapse = True
            ' Completes the two-way link, since the constructor and the MapControl setter only
            ' give the tree the panel.
            Me.LayerProperties.LayerTree = Me.LayerTree
        End Sub

        Private Sub ButtonOK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonOK.Click
            Try
                ' The panel is committed before the tree, matching the Save button's order.
                Me.LayerProperties.Commit()
                Me.LayerTree.Commit()
                If Not (myMapControl Is Nothing) Then
                    myMapControl.Redraw()
                End If

                ' Set only after both commits succeed, so a failing commit leaves the dialog open
                ' with its edits.
                Me.DialogResult = System.Windows.Forms.DialogResult.OK
            Catch ex As Exception
                ' Without a map control the exception is swallowed and nothing is reported.
                If Not (myMapControl Is Nothing) Then myMapControl.RaiseMapException(Me, ex)
            End Try

        End Sub

        Private Sub ButtonCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonCancel.Click
            Try
                ' Only the tree is rolled back; uncommitted edits in the property panel are left
                ' as they are.
                Me.LayerTree.Rollback()
                If Not (myMapControl Is Nothing) Then
                    myMapControl.Redraw()
                End If

                Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
            Catch ex As Exception
                If Not (myMapControl Is Nothing) Then myMapControl.RaiseMapException(Me, ex)
            End Try

        End Sub

        Private Sub ToolBarLayers_ButtonClick(ByVal sender As Object, ByVal e As System.Windows.Forms.ToolBarButtonClickEventArgs) Handles ToolBarLayers.ButtonClick
            Try
                ' Actions are chosen by each button's image index, so reordering the toolbar
                ' images changes what the buttons do.
                Select Case e.Button.ImageIndex
                    Case 0 ' Save
                        If Not (myMapControl Is Nothing) Then
                            Me.LayerProperties.Commit()
                            Me.LayerTree.Commit()
                            myMapControl.Save(myMapControl.MapFile)
                        End If
                    Case 1  'Add
                        Dim newOpenFileDialog As New System.Windows.Forms.OpenFileDialog

                        newOpenFileDialog.InitialDirectory = System.Environment.CurrentDirectory
                        newOpenFileDialog.RestoreDirectory = False
                        newOpenFileDialog.Filter = "Layer Files(*.SHP;*.MPL;*.MIF;*.DXF)|*.SHP;*.MPL;*.MIF;*.DXF|All files (*.*)|*.*"
                        newOpenFileDialog.FilterIndex = 0
                        newOpenFileDialog.Title = "Kaartlaag toevoegen"

                        If (newOpenFileDialog.ShowDialog() <> System.Windows.Forms.DialogResult.Cancel) Then
                            ' The name is lowercased first so the extension checks ignore case,
                            ' e.g. "C:\Data\Roads.SHP" becomes "c:\data\roads.shp".
                            Dim fileName As String = newOpenFileDialog.FileName.ToLower()
                            If fileName.EndsWith(".shp") Then
                                ' For that example the attribute file is "c:\data\roads.dbf" and
                                ' the layer is named "roads.shp".
                                myLayers.Add(fileName, fileName.Replace(".shp", ".dbf"), System.IO.Path.GetFileName(fileName))
                            Else
                                myLayers.Add(fileName, System.IO.Path.GetFileName(fileName))
                            End If
                        End If

                        ' Runs even when the file dialog was cancelled, reloading the tree from
                        ' the unchanged collection.
                        Me.LayerTree.MapLayers = myLayers

                    Case 2  'Delete
                        Dim selectedNode As System.Windows.Forms.TreeNode = Me.LayerTree.TreeView.SelectedNode

                        If Not (selectedNode Is Nothing) Then
                            ' The node is unchecked before removal; this handler itself removes
                            ' nothing from myLayers.
                            selectedNode.Checked = False
                            selectedNode.Remove()
                        End If
                    Case 3  'Move Up
                        With Me.LayerTree.TreeView
                            Dim selectedNode As System.Windows.Forms.TreeNode = .SelectedNode
                            ' Exit Select skips the move but still reaches the Redraw below.
                            If selectedNode Is Nothing Then Exit Select
                            Dim parentNode As System.Windows.Forms.TreeNode = .SelectedNode.Parent
                            ' The index is read before Remove, because after removal the node no
                            ' longer belongs to any collection.
                            Dim selectedNodeIndex As Integer = selectedNode.Index

                            If selectedNodeIndex > 0 Then
                                selectedNode.Remove()
                                If parentNode Is Nothing Then
                                    ' Reinserts into the same sibling collection one slot earlier,
                                    ' e.g. index 2 goes to index 1.
                                    .Nodes.Insert(selectedNodeIndex - 1, selectedNode)
                                Else
                                    parentNode.Nodes.Insert(selectedNodeIndex - 1, selectedNode)
                                End If

                                .SelectedNode = selectedNode
                            End If
                        End With
                    Case 4  'Move Down
                        With Me.LayerTree.TreeView
                            Dim selectedNode As System.Windows.Forms.TreeNode = .SelectedNode
                            If selectedNode Is Nothing Then Exit Select
                            Dim parentNode As System.Windows.Forms.TreeNode = .SelectedNode.Parent
                            Dim selectedNodeIndex As Integer = selectedNode.Index

                            ' The last sibling has no NextNode and stays where it is.
                            If Not (selectedNode.NextNode Is Nothing) Then
                                selectedNode.Remove()
                                If parentNode Is Nothing Then
                                    ' After removal the later siblings shift down, so index + 1
                                    ' lands after the former next node: with A, B, C and A
                                    ' selected, removal leaves B, C and insertion at 1 gives B, A,
                                    ' C.
                                    .Nodes.Insert(selectedNodeIndex + 1, selectedNode)
                                Else
                                    parentNode.Nodes.Insert(selectedNodeIndex + 1, selectedNode)
                                End If

                                .SelectedNode = selectedNode
                            End If
                        End With

                End Select

                ' The map is redrawn after every toolbar action, including a cancelled add or a
                ' move that did nothing.
                If Not (myMapControl Is Nothing) Then
                    myMapControl.Redraw()
                End If
            Catch ex As Exception
                If Not (myMapControl Is Nothing) Then myMapControl.RaiseMapException(Me, ex)
            End Try

        End Sub

#End Region

    End Class

End Namespace
