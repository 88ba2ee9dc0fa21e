' Shows a map's layers as a checkable tree, top layer first, and keeps the tree and the layer
' collection in step. SetControls rebuilds the nodes and legend icons from the layers and puts
' runs of adjacent same-named layers under an untagged group node; each layer node's Tag holds the
' layer key, which the handlers use to find the layer again. Edits made in the tree are written
' straight to the layers, except order changes, which go through Commit, which reads the node
' order back with GetControls. While the TreeView is disabled most handlers return at once, so
' rebuilds and check changes made in code are not taken for user input.
Option Explicit On 

Imports System.Drawing.Drawing2D
Imports System.Windows.Forms
Imports System.ComponentModel

Namespace UI
<ToolboxBitmapAttribute(GetType(Draberio.MapControl.MapControl), "LayerTree.bmp" ), ToolboxItem(True)> _
Partial Public NotInheritable Class LayerTree

    ''' <summary>
    ''' Raised when one layer's visibility or properties are changed from the tree or the layer
    ''' dialog; the argument wraps that layer.
    ''' </summary>
    Public Event MapLayerChanged(ByVal sender As Object, ByVal e As ObjEventArgs)
    ''' <summary>
    ''' Raised after layers are reordered by a drop or removed by a key press; the argument wraps
    ''' the whole Layers collection.
    ''' </summary>
    Public Event MapLayersChanged(ByVal sender As Object, ByVal e As ObjEventArgs)
    ''' <summary>
    ''' Raised on each selection change while the tree is enabled; the argument wraps the selected
    ''' layer, or Nothing when a group node is selected.
    ''' </summary>
    Public Event MapLayerSelected(ByVal sender As Object, ByVal e As ObjEventArgs)

    ''' <summary>
    ''' Set in ItemDrag. DragEnter and DragOver give a drag an effect only while this is set, so
    ''' drags that start outside this tree are refused.
    ''' </summary>
    Private myDragNode As TreeNode

    Public Sub New()
        MyBase.New()

        InitializeComponent()
        ' Goes through the overridden BackColor setter, so the control itself takes the TreeView's
        ' colour.
        BackColor = TreeView.BackColor
    End Sub

    ''' <summary>
    ''' Optional properties panel. When set, a selection pushes the chosen layer into it and check
    ''' changes update its visibility box; when it is Nothing, a double-click opens a LayerDialog
    ''' instead.
    ''' </summary>
    Public LayerProperties As LayerProperties
    ''' <summary>
    ''' AutoExpand makes selecting or expanding a group select its first child; AutoCollapse keeps
    ''' at most one group open and collapses a dragged node.
    ''' </summary>
    Public AllowDragDrop, AutoExpand, AutoCollapse As Boolean
    ''' <summary>
    ''' When False, SetControls detaches and disposes the image list, so nodes show no legend icons.
    ''' </summary>
    Public ShowIcons As Boolean = True

    Private WithEvents myMapControl As MapControl
    Private myLayers As Draberio.MapControl.Map.Layers
    ''' <summary>
    ''' True only inside OnEnabledChanged, so a Refresh caused by the enabled change skips the
    ''' rebuild.
    ''' </summary>
    Private myEnabledChanging As Boolean

    <Browsable(False)> _
    Public Property MapLayers() As Draberio.MapControl.Map.Layers
        Get
            Return myLayers
        End Get
        Set(ByVal Value As Draberio.MapControl.Map.Layers)
            ' myCount caches the layer count seen at assignment; MapChanged compares it with the
            ' map's current count to decide whether to rebuild.
            myCount = 0
            myLayers = Value
            If Not myLayers Is Nothing Then myCount = myLayers.Count
            SetControls()
            ' SetControls lists the highest index first, so node 0 is the top layer, which is why
            ' the panel receives myLayers(Count - 1).
            If (TreeView.Nodes.Count > 0) Then
                TreeView.SelectedNode = TreeView.Nodes(0)
                If Not LayerProperties Is Nothing Then _
                 LayerProperties.MapLayer = myLayers(myLayers.Count - 1)
            End If
        End Set
    End Property

    Private myCount As Integer
    <Browsable(True)> _
    Public Property MapControl() As MapControl
        Get
            Return myMapControl
        End Get
        Set(ByVal Value As MapControl)
            ' Handles clauses follow this WithEvents field, so assigning a new control also moves
            ' the MapChanged subscription. Assigning Nothing clears the nodes but leaves myLayers
            ' as it was.
            myMapControl = Value
            If Not Value Is Nothing Then
                MapLayers = myMapControl.MapLayers
            Else
                TreeView.Nodes.Clear()
            End If
        End Set
    End Property

    ''' <summary>
    ''' Applies the tree's order to the collection: GetControls reorders and prunes the layers, each
    ''' layer's Com then gets RemoveStore and Store, and the tree is rebuilt so group nodes and icon
    ''' indices match the new order.
    ''' </summary>
    Public Sub Commit()
        GetControls()
        Dim i As Integer
        For i = 0 To myLayers.Count - 1
            myLayers.Item(i).Com.RemoveStore()
            myLayers.Item(i).Com.Store()
        Next
        SetControls()
    End Sub

    ''' <summary>
    ''' Calls Restore and then Store on each layer's Com and rebuilds the tree; the order of the
    ''' collection is not touched here.
    ''' </summary>
    Public Sub Rollback()
        Dim i As Integer
        For i = 0 To myLayers.Count - 1
            myLayers.Item(i).Com.Restore()
            myLayers.Item(i).Com.Store()
        Next
        SetControls()
    End Sub

    ''' <summary>
    ''' Each public Refresh rebuilds the whole tree from the layers, which discards expansion state,
    ''' except while the enabled state is changing.
    ''' </summary>
    Public Overrides Sub Refresh()
        If Not myEnabledChanging Then SetControls()
        MyBase.Refresh()
    End Sub

    ''' <summary>
    ''' Mono refreshes a control whose enabled state changes, as when a modal dialog disables the
    ''' form; that refresh does not rebuild the tree.
    ''' </summary>
    Protected Overrides Sub OnEnabledChanged(ByVal e As System.EventArgs)
        myEnabledChanging = True
        MyBase.OnEnabledChanged(e)
        myEnabledChanging = False
    End Sub

    ''' <summary>
    ''' Returns the node's index within its own parent, so a child of a group reports its place in
    ''' that group; 0 when nothing is selected. The setter reaches top-level nodes only and ignores
    ''' values at or past their count.
    ''' </summary>
    <Browsable(False)> Property SelectedIndex() As Integer
        Get
            If Me.DesignMode Then Return 0
            If TreeView.SelectedNode Is Nothing Then
                Return 0
            Else
                Return TreeView.SelectedNode.Index
            End If
        End Get
        Set(ByVal Value As Integer)
            If Me.DesignMode Then Exit Property

            If Value < TreeView.Nodes.Count Then
                TreeView.SelectedNode = TreeView.Nodes(Value)
            End If
        End Set
    End Property

    ''' <summary>
    ''' Resolves the layer through the key in the node's Tag. Group nodes carry no Tag, so a
    ''' selected group yields Nothing, as does a key no longer in the collection.
    ''' </summary>
    <Browsable(False)> Property SelectedMapLayer() As Draberio.MapControl.Map.Layer
        Get
            If Me.DesignMode Then Return Nothing
            If TreeView.SelectedNode Is Nothing Then
                Return Nothing
            ElseIf TreeView.SelectedNode.Tag Is Nothing Then
                Return Nothing
            Else
                Dim layerStr As String = TreeView.SelectedNode.Tag.ToString()
                If layerStr Is Nothing Then
                    Return Nothing
                Else
                    Dim layerIdx As Integer = myLayers.IndexOfKey(layerStr)

                    If layerIdx < 0 Then
                        Return Nothing
                    Else
                        Return myLayers(layerIdx)
                    End If
                End If
            End If
        End Get
        Set(ByVal Value As Draberio.MapControl.Map.Layer)
            If Me.DesignMode Then Exit Property

            If Value Is Nothing Then
                TreeView.SelectedNode = Nothing
                Exit Property
            End If

            ' Returning when the matching node is already selected avoids a second AfterSelect and
            ' a needless panel commit.
            Dim layerTag As String = Value.Key
            If Not TreeView.SelectedNode Is Nothing AndAlso Not TreeView.SelectedNode.Tag Is Nothing Then
                If (TreeView.SelectedNode.Tag.ToString() = layerTag) Then Exit Property
            End If

            ' Only top-level nodes are searched, so a layer shown inside a group leaves nothing
            ' selected.
            TreeView.SelectedNode = Nothing
            For Each node As TreeNode In TreeView.Nodes
                If Not node.Tag Is Nothing AndAlso (node.Tag.ToString() = layerTag) Then
                    TreeView.SelectedNode = node
                    Exit For
                End If
            Next
        End Set
    End Property

    ''' <summary>
    ''' Rebuilds the tree from myLayers, from the highest index down. A layer named like the one
    ''' before it joins it in a group: the earlier leaf becomes an untagged parent whose first child
    ''' copies its tag, check and icon. Example: layers A, B, B, C at indices 0 to 3 give C, then B
    ''' holding B(2) and B(1), then A.
    ''' </summary>
    Private Sub SetControls()
        If myLayers Is Nothing Then Exit Sub

        Dim i As Integer
        ' Every rebuild first calls RemoveStore then Store on each layer's Com, before any node is
        ' created.
        For i = 0 To myLayers.Count - 1
            myLayers.Item(i).Com.RemoveStore()
            myLayers.Item(i).Com.Store()
        Next

        Dim s As String = ""
        Dim n As TreeNode = Nothing

        With TreeView
            ' With the TreeView disabled the handlers return at once, so the Checked assignments
            ' below do not fire AfterCheck as user toggles.
            .Enabled = False
            .Nodes.Clear()

            .CheckBoxes = True

            If Not myLayers Is Nothing Then
                For i = myLayers.Count - 1 To 0 Step -1
                    ' s is the previous layer's name and n the node that layer went into; n is
                    ' Nothing only before the first layer.
                    If myLayers(i).Name = s And Not n Is Nothing Then
                        If n.Nodes.Count = 0 Then
                            With n.Nodes.Add(myLayers(i).Name)
                                .Tag = n.Tag
                                .Checked = n.Checked
                                .ImageIndex = n.ImageIndex
                                .SelectedImageIndex = n.ImageIndex
                            End With
                            n.Tag = Nothing
                            ' The new group starts with its first child's check, and each further
                            ' child ORs its own in, so a group shows checked when any member is
                            ' visible.
                            n.Checked = n.Nodes(0).Checked
                        End If
                        n = n.Nodes.Add(myLayers(i).Name)
                        n.Tag = myLayers(i).Key
                        n.Checked = myLayers(i).Visible
                        n.Parent.Checked = n.Parent.Checked Or n.Checked
                        ' Image 0 is a blank bitmap, so layer i's legend sits at index i + 1.
                        n.ImageIndex = i + 1
                        n.SelectedImageIndex = i + 1
                    Else
                        n = .Nodes.Add(myLayers(i).Name)
                        n.Tag = myLayers(i).Key
                        n.Checked = myLayers(i).Visible
                        n.ImageIndex = i + 1
                        n.SelectedImageIndex = i + 1
                    End If
                    ' After adding a child, n steps back up to the group so the next same-named
                    ' layer lands in it too.
                    If myLayers(i).Name = s Then n = n.Parent
                    s = myLayers(i).Name
                Next
            End If
            .Enabled = True
        End With


        If ShowIcons Then
            ' Icons are H + 6 wide and H tall, with H two pixels under the item height; each
            ' legend is drawn at (0, 3) in an (H - 2) by (H - 4) box. An item height of 18 gives
            ' 22 by 16 images and a 14 by 12 legend.
            Dim H As Integer = TreeView.ItemHeight - 2
            ImageList.Images.Clear()
            ImageList.ImageSize = New Drawing.Size(H + 6, H)
            ImageList.Images.Add(New Drawing.Bitmap(H + 6, H))
            Dim j As Integer
            For j = 0 To myLayers.Count - 1
                With ImageList.Images
                    .Add(myLayers(j).LegendImage(ImageList.ImageSize, New Point(0, 3), New Drawing.Size(H - 2, H - 4), TreeView.BackColor))
                End With
            Next
            TreeView.ImageList = ImageList
        Else
            TreeView.ImageList = Nothing
            ImageList.Dispose()
        End If
    End Sub

    ''' <summary>
    ''' Writes the node order back into myLayers. Example: layers A, B1, B2, C shown as C, B(B2,
    ''' B1), A; after A is dragged above C, reading gives B1, B2, C, A, so A moves to index 3 and
    ''' becomes the top layer.
    ''' </summary>
    Private Sub GetControls()
        If myLayers Is Nothing Then Exit Sub

        ' New String(Count) holds Count + 1 entries. nodeKeys(j) becomes the key of the layer that
        ' should sit at index j.
        Dim nodeKeys() As String = New String(myLayers.Count) {}
        Dim i As Integer = 0
        Dim k As Integer

        ' Nodes are read bottom to top, and group children last to first, mirroring the reversed
        ' order SetControls uses. nodeKeys(0) is therefore the bottom node.
        For k = TreeView.Nodes.Count - 1 To 0 Step -1
            With TreeView.Nodes.Item(k)
                If .Nodes.Count > 0 Then
                    Dim n As TreeNodeCollection = .Nodes
                    For m As Integer = n.Count - 1 To 0 Step -1
                        With n.Item(m)
                            If Not (.Tag Is Nothing) Then
                                nodeKeys(i) = .Tag.ToString()
                                i = i + 1
                            End If
                        End With
                    Next
                ElseIf Not (.Tag Is Nothing) Then
                    nodeKeys(i) = .Tag.ToString()
                    i = i + 1
                End If
            End With
        Next
        With myLayers
            Dim j As Integer
            ' After this pass layer j has key nodeKeys(j), for every key that still has a node.
            For j = 0 To .Count - 1
                Dim jj As Integer
                For jj = 0 To .Count - 1
                    ' jj <> j skips a layer that already sits where it belongs.
                    If myLayers(jj).Key = nodeKeys(j) AndAlso jj <> j Then myLayers.Move(jj, j)
                Next jj
            Next j
            ' A layer with no node in the tree gets Nothing in nodeKeys and is removed. Going
            ' downward keeps the indices not yet visited valid.
            For j = .Count - 1 To 0 Step -1
                ' RemoveStore runs on every layer, kept or removed; Commit calls Store on the
                ' survivors afterwards.
                myLayers(j).Com.RemoveStore()
                If nodeKeys(j) Is Nothing Then .Remove(j)
            Next j
        End With
    End Sub

    Private Sub LayerTreeControl_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        ' The TreeView is sized by hand to fill the control on each resize.
        Me.TreeView.Size = Me.Size
        Me.TreeView.Refresh()
    End Sub

    Public Overrides Property BackColor() As Color
        Get
            ' Reading the TreeView's colour keeps the getter in line with what is drawn; the
            ' setter sets both.
            Return Me.TreeView.BackColor
        End Get
        Set(ByVal Value As Color)
            MyBase.BackColor = Value
            Me.TreeView.BackColor = Value
        End Set
    End Property

    Private Sub TreeView_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles TreeView.DoubleClick

        If Not (TreeView.Enabled) Then Exit Sub
        Try
            ' With a properties panel attached, editing happens there, so no dialog is offered.
            If Not (LayerProperties Is Nothing) Then Exit Sub

            Dim dia As New LayerDialog

            With dia
                Dim I As Integer
                If Not (TreeView.SelectedNode Is Nothing) Then
                    If Not (TreeView.SelectedNode.Tag Is Nothing) Then
                        I = myLayers.IndexOfKey(TreeView.SelectedNode.Tag.ToString)
                        .MapLayer = myLayers.Item(I)
                        If (.ShowDialog = System.Windows.Forms.DialogResult.OK) Then
                            ' The dialog has already set the layer's visibility; disabling the
                            ' TreeView keeps AfterCheck from acting on the node's Checked change.
                            TreeView.Enabled = False
                            Dim iconHeight As Integer = Me.ImageList.ImageSize.Height
                            With TreeView.SelectedNode
                                .Checked = myLayers(I).Visible
                                .Text = myLayers(I).Name
                                ' Replacing only the image at this node's ImageIndex updates this
                                ' layer's legend. iconHeight is the H used by SetControls, so the
                                ' legend box matches the others.
                                If ShowIcons Then ImageList.Images(.ImageIndex) = myLayers(I).LegendImage(ImageList.ImageSize, New Point(0, 3), New Drawing.Size(iconHeight - 2, iconHeight - 4), TreeView.BackColor)
                            End With
                            TreeView.Enabled = True
                            RaiseEvent MapLayerChanged(Me, New ObjEventArgs(myLayers(I)))
                            If Not (myMapControl Is Nothing) Then myMapControl.Redraw()
                        End If
                    End If
                End If
                .Dispose()
            End With
        Catch ex As Exception
            ' Failures go to the map control to be reported; without a map control they are
            ' dropped.
            If Not (myMapControl Is Nothing) Then myMapControl.RaiseMapException(Me, ex)
        End Try
    End Sub

    Private Sub TreeView_AfterCheck(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles TreeView.AfterCheck

        If Not (TreeView.Enabled) Then Exit Sub

        Dim I As Integer

        Dim vNode As TreeNode
        Try
            With e.Node
                If Not (.Tag Is Nothing) Then
                    I = myLayers.IndexOfKey(e.Node.Tag.ToString)
                    ' Only a real change sets visibility, raises MapLayerChanged and redraws; a
                    ' check that already matches the layer only updates the panel.
                    If .Checked <> myLayers(I).Visible Then
                        myLayers(I).Visible = .Checked
                        RaiseEvent MapLayerChanged(Me, New ObjEventArgs(myLayers(I)))
                        If Not (myMapControl Is Nothing) Then myMapControl.Redraw()
                    End If
                    If Not LayerProperties Is Nothing Then
                        If Not LayerProperties.MapLayer Is Nothing Then
                            If LayerProperties.MapLayer.Key = e.Node.Tag.ToString() Then
                                LayerProperties.LayerStyle.CheckVisible.Checked = e.Node.Checked
                            End If
                        End If
                    End If
                Else
                    ' Go through all subnodes and set their Checked-state
                    TreeView.Enabled = False
                    ' The TreeView is disabled so the child check assignments do not re-enter this
                    ' handler; each child raises its own MapLayerChanged, but the map redraws once
                    ' after the loop.
                    For Each vNode In e.Node.Nodes
                        vNode.Checked = e.Node.Checked
                        If Not vNode.Tag Is Nothing Then
                            I = myLayers.IndexOfKey(vNode.Tag.ToString)
                            myLayers(I).Visible = .Checked
                            RaiseEvent MapLayerChanged(Me, New ObjEventArgs(MapLayers(I)))

                            If Not LayerProperties Is Nothing Then
                                If Not LayerProperties.MapLayer Is Nothing Then
                                    If LayerProperties.MapLayer.Key = vNode.Tag.ToString() Then
                                        LayerProperties.LayerStyle.CheckVisible.Checked = vNode.Checked
                                    End If
                                End If
                            End If
                        End If
                    Next
                    TreeView.Enabled = True
                    TreeView.Refresh()
                    If Not (myMapControl Is Nothing) Then myMapControl.Redraw()
                End If
            End With
        Catch ex As Exception
            If Not (myMapControl Is Nothing) Then myMapControl.RaiseMapException(Me, ex)
        End Try
    End Sub

    Private Sub TreeView_ItemDrag(ByVal sender As Object, ByVal e As System.Windows.Forms.ItemDragEventArgs) Handles TreeView.ItemDrag
        If Not (TreeView.Enabled) Then Exit Sub

        If TypeOf e.Item Is TreeNode Then
            ' DoDragDrop blocks until the drop ends, so the reselect after it runs once DragDrop
            ' has moved the node. The text payload is not read; drops work from myDragNode.
            myDragNode = e.Item
            If AutoCollapse And myDragNode.IsExpanded Then myDragNode.Collapse()
            DoDragDrop(myDragNode.Text, DragDropEffects.Copy)
            Me.TreeView.SelectedNode = Me.myDragNode
        End If
    End Sub

    Private Sub TreeView_DragEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles TreeView.DragEnter
        If Not (TreeView.Enabled) Then Exit Sub

        If Not myDragNode Is Nothing Then e.Effect = e.AllowedEffect
    End Sub

    Private Sub TreeView_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles TreeView.DragDrop
        If Not (TreeView.Enabled) Then Exit Sub

        Dim i As Integer
        Dim c, d As Integer
        Try
            With Me.TreeView
                ' The event's screen coordinates are converted to find the node under the pointer;
                ' a drop on empty space matches no node and changes nothing.
                Dim targetNode As TreeNode = .GetNodeAt(.PointToClient(New Point(e.X, e.Y)))
                i = 0

                Dim vNode As TreeNode
                ' Top-level target: a node named like an untagged group joins that group as its
                ' first child. Anything else takes the target's position, pushing the target down,
                ' and the new order is committed, redrawn and announced.
                For c = .Nodes.Count - 1 To 0 Step -1
                    vNode = .Nodes(c)
                    If vNode.Equals(targetNode) Then
                        myDragNode.Remove()
                        If myDragNode.Text = vNode.Text And vNode.Tag Is Nothing Then
                            vNode.Nodes.Insert(0, myDragNode)
                        Else
                            TreeView.Nodes.Insert(c, myDragNode)
                            Commit()
                            If Not (myMapControl Is Nothing) Then myMapControl.Redraw()
                            RaiseEvent MapLayersChanged(Me, New ObjEventArgs(myLayers))
                        End If
                        Exit For
                    ElseIf vNode.Nodes.Count > 0 Then
                        With vNode.Nodes
                            For d = .Count - 1 To 0 Step -1
                                ' Group member as target: only a layer node is accepted. It takes
                                ' that member's place when its name matches the group's, and
                                ' otherwise goes to the top level at the group's position.
                                If .Item(d).Equals(targetNode) And Not myDragNode.Tag Is Nothing Then
                                    myDragNode.Remove()
                                    If targetNode.Parent.Text = myDragNode.Text Then
                                        .Insert(d, myDragNode)
                                    Else
                                        TreeView.Nodes.Insert(c, myDragNode)
                                    End If
                                    Commit()
                                    If Not (myMapControl Is Nothing) Then myMapControl.Redraw()
                                    RaiseEvent MapLayersChanged(Me, New ObjEventArgs(myLayers))
                                    Exit For
                                End If
                            Next d
                        End With
                    End If
                Next c
                ' The moved node stays selected after the rebuild that Commit performs.
                .SelectedNode = myDragNode
            End With
        Catch ex As Exception
            If Not (myMapControl Is Nothing) Then myMapControl.RaiseMapException(Me, ex)
        End Try
    End Sub

    Private Sub TreeView_DragOver(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles TreeView.DragOver
        If Not (TreeView.Enabled) Then Exit Sub

        If Not myDragNode Is Nothing Then
            With TreeView
                If AutoCollapse And Me.myDragNode.IsExpanded Then Me.myDragNode.Collapse()
                Dim targetNode As TreeNode = .GetNodeAt(.PointToClient(New Point(e.X, e.Y)))
                ' Revealing the neighbours of the node under the pointer scrolls the tree while
                ' dragging near its edges.
                If Not targetNode Is Nothing AndAlso Not targetNode.PrevNode Is Nothing Then targetNode.PrevNode.EnsureVisible()
                If Not targetNode Is Nothing Then targetNode.EnsureVisible()
                If Not targetNode Is Nothing AndAlso Not targetNode.NextNode Is Nothing Then targetNode.NextNode.EnsureVisible()
                .SelectedNode = myDragNode
                e.Effect = e.AllowedEffect
            End With
        End If
    End Sub

    Private Sub TreeView_AfterSelect(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles TreeView.AfterSelect
        If Not (TreeView.Enabled) Then Exit Sub

        Dim N As TreeNode = e.Node
        If N Is Nothing Then Exit Sub

        Dim vLayer As Draberio.MapControl.Map.Layer = Nothing

        Dim I As Integer
        If Not (N.Tag Is Nothing) Then
            I = myLayers.IndexOfKey(N.Tag.ToString)
            If I >= 0 Then vLayer = myLayers(I)
        End If

        ' Pending edits in the panel are committed before it is switched to the newly selected
        ' layer.
        If Not (LayerProperties Is Nothing) Then
            If Not (LayerProperties.MapLayer Is Nothing) Then _
             LayerProperties.Commit()

            ' vLayer was already resolved from the group, so after AutoExpand moves to the first
            ' child, the panel and the event still get Nothing.
            If Me.AutoExpand And N.Tag Is Nothing Then
                If Not (N.IsExpanded) Then N.Expand()
                N = N.FirstNode
            End If

            If Not (vLayer Is Nothing) Then
                LayerProperties.MapLayer = vLayer
            End If
        End If
        If Not N Is Nothing Then
            ' Choosing a top-level node under AutoCollapse closes every open group. Once
            ' AutoExpand has moved N to a child, N has a parent and the group stays open.
            If Me.AutoCollapse And N.Parent Is Nothing Then
                Dim RN As TreeNode
                For Each RN In TreeView.Nodes
                    If RN.Tag Is Nothing And RN.IsExpanded Then RN.Collapse()
                Next RN
            End If
        End If

        RaiseEvent MapLayerSelected(Me, New ObjEventArgs(vLayer))
    End Sub

    Private Sub TreeView_BeforeExpand(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewCancelEventArgs) Handles TreeView.BeforeExpand
        If Not (TreeView.Enabled) Then Exit Sub

        ' Collapsing all before each expansion leaves only the group being opened expanded.
        If Me.AutoCollapse Then TreeView.CollapseAll()
    End Sub

    Private Sub TreeView_AfterExpand(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles TreeView.AfterExpand
        If Not (TreeView.Enabled) Then Exit Sub

        If Me.AutoExpand And e.Node.Tag Is Nothing Then TreeView.SelectedNode = e.Node.FirstNode
    End Sub

    Private Sub TreeView_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TreeView.KeyUp
        ' Delete or Backspace on a layer node removes the layer and its node after a confirmation;
        ' group nodes carry no Tag and are ignored.
        If (e.KeyCode = Keys.Delete Or e.KeyCode = Keys.Back) AndAlso Not (TreeView.SelectedNode Is Nothing) Then
            If Not (TreeView.SelectedNode.Tag Is Nothing) Then
                Dim I As Integer = _
                  myLayers.IndexOfKey(TreeView.SelectedNode.Tag.ToString)
                If MessageBox.Show("Remove layer '" + myLayers(I).Name + "' ?", _
                  "Confirm Remove Layer", _
                  MessageBoxButtons.YesNo, MessageBoxIcon.Question) = _
                  System.Windows.Forms.DialogResult.Yes Then
                    myLayers.Remove(I)
                    TreeView.Nodes.Remove(TreeView.SelectedNode)
                    If Not (myMapControl Is Nothing) Then myMapControl.Redraw()
                    RaiseEvent MapLayersChanged(Me, New ObjEventArgs(myLayers))
                End If
            End If
        End If
    End Sub

    Private Sub TreeView_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TreeView.MouseDown
        ' Selects the node under the pointer as soon as a mouse button goes down.
        Dim n As TreeNode = Me.TreeView.GetNodeAt(e.X, e.Y)
        If Not (n Is Nothing) Then
            Me.TreeView.SelectedNode = n
        End If
    End Sub

    ''' <summary>
    ''' Rebuilds only when the map's layer set differs from the one shown. A missing map or
    ''' collection clears the tree, and a different count or any key at a different position
    ''' reassigns MapLayers. Changes of name or visibility alone leave the tree as it is. Exceptions
    ''' here are swallowed.
    ''' </summary>
    Private Sub myMapControl_MapChanged(ByVal Sender As Object, ByVal e As System.EventArgs) Handles myMapControl.MapChanged
        Try
            If myMapControl Is Nothing Then
                MapControl = Nothing
                MapLayers = Nothing
                SetControls()
            ElseIf myMapControl.MapLayers Is Nothing Then
                MapLayers = Nothing
                SetControls()
            ElseIf myMapControl.MapLayers.Count <> myCount Then
                MapLayers = myMapControl.MapLayers
            Else
                Dim i As Integer
                For i = 0 To myLayers.Count - 1
                    If myLayers.Item(i).Key <> myMapControl.MapLayers.Item(i).Key Then
                        MapLayers = myMapControl.MapLayers
                        Exit For
                    End If
                Next
            End If
        Catch ex As Exception
        End Try
    End Sub

End Class
End Namespace
