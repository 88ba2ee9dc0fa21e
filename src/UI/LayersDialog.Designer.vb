Namespace UI

    Partial Public NotInheritable Class LayersDialog
        Inherits System.Windows.Forms.Form

        'Form overrides dispose to clean up the component list.
        Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
            If disposing Then
                If Not (components Is Nothing) Then
                    components.Dispose()
                End If
            End If
            MyBase.Dispose(disposing)
        End Sub

        'Required by the Windows Form Designer
        Private components As System.ComponentModel.IContainer

        'NOTE: The following procedure is required by the Windows Form Designer
        'It can be modified using the Windows Form Designer.   
        'Do not modify it using the code editor.
        Private WithEvents ButtonOK As System.Windows.Forms.Button
        Private WithEvents ButtonCancel As System.Windows.Forms.Button
        Private WithEvents LayerProperties As LayerProperties
        Private WithEvents LayerTree As LayerTree
        Private WithEvents ImageListToolbar As System.Windows.Forms.ImageList
        Private WithEvents ToolBarButtonOpen As System.Windows.Forms.ToolBarButton
        Private WithEvents ToolBarButtonDelete As System.Windows.Forms.ToolBarButton
        Private WithEvents ToolBarLayers As System.Windows.Forms.ToolBar
        Private WithEvents ToolBarButtonUp As System.Windows.Forms.ToolBarButton
        Private WithEvents ToolBarButtonDown As System.Windows.Forms.ToolBarButton
        Private WithEvents ToolBarButtonSave As System.Windows.Forms.ToolBarButton
        <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
            Me.components = New System.ComponentModel.Container
            Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(LayersDialog))
            Me.ButtonOK = New System.Windows.Forms.Button
            Me.ButtonCancel = New System.Windows.Forms.Button
            Me.LayerProperties = New LayerProperties
            Me.LayerTree = New LayerTree
            Me.ToolBarLayers = New System.Windows.Forms.ToolBar
            Me.ToolBarButtonSave = New System.Windows.Forms.ToolBarButton
            Me.ToolBarButtonOpen = New System.Windows.Forms.ToolBarButton
            Me.ToolBarButtonDelete = New System.Windows.Forms.ToolBarButton
            Me.ToolBarButtonUp = New System.Windows.Forms.ToolBarButton
            Me.ToolBarButtonDown = New System.Windows.Forms.ToolBarButton
            Me.ImageListToolbar = New System.Windows.Forms.ImageList(Me.components)
            Me.SuspendLayout()
            '
            'ButtonOK
            '
            Me.ButtonOK.DialogResult = System.Windows.Forms.DialogResult.OK
            Me.ButtonOK.Location = New System.Drawing.Point(456, 344)
            Me.ButtonOK.Name = "ButtonOK"
            Me.ButtonOK.Size = New System.Drawing.Size(75, 23)
            Me.ButtonOK.TabIndex = 1
            Me.ButtonOK.Text = "OK"
            '
            'ButtonCancel
            '
            Me.ButtonCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
            Me.ButtonCancel.Location = New System.Drawing.Point(536, 344)
            Me.ButtonCancel.Name = "ButtonCancel"
            Me.ButtonCancel.Size = New System.Drawing.Size(75, 23)
            Me.ButtonCancel.TabIndex = 2
            Me.ButtonCancel.Text = "Cancel"
            '
            'LayerProperties
            '
            Me.LayerProperties.Location = New System.Drawing.Point(176, 8)
            Me.LayerProperties.MapLayer = Nothing
            Me.LayerProperties.Name = "LayerProperties"
            Me.LayerProperties.Size = New System.Drawing.Size(440, 328)
            Me.LayerProperties.TabIndex = 3
            '
            'LayerTree
            '
            Me.LayerTree.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
            Me.LayerTree.BackColor = System.Drawing.SystemColors.Window
            Me.LayerTree.Location = New System.Drawing.Point(8, 32)
            Me.LayerTree.MapControl = Nothing
            Me.LayerTree.MapLayers = Nothing
            Me.LayerTree.Name = "LayerTree"
            Me.LayerTree.SelectedIndex = 0
            Me.LayerTree.SelectedMapLayer = Nothing
            Me.LayerTree.Size = New System.Drawing.Size(168, 304)
            Me.LayerTree.TabIndex = 4
            '
            'ToolBarLayers
            '
            Me.ToolBarLayers.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
            Me.ToolBarLayers.Buttons.AddRange(New System.Windows.Forms.ToolBarButton() {Me.ToolBarButtonSave, Me.ToolBarButtonOpen, Me.ToolBarButtonDelete, Me.ToolBarButtonUp, Me.ToolBarButtonDown})
            Me.ToolBarLayers.Divider = False
            Me.ToolBarLayers.Dock = System.Windows.Forms.DockStyle.None
            Me.ToolBarLayers.DropDownArrows = True
            Me.ToolBarLayers.ImageList = Me.ImageListToolbar
            Me.ToolBarLayers.Location = New System.Drawing.Point(8, 8)
            Me.ToolBarLayers.Name = "ToolBarLayers"
            Me.ToolBarLayers.ShowToolTips = True
            Me.ToolBarLayers.Size = New System.Drawing.Size(168, 28)
            Me.ToolBarLayers.TabIndex = 6
            Me.ToolBarLayers.Wrappable = False
            '
            'ToolBarButtonSave
            '
            Me.ToolBarButtonSave.ImageIndex = 0
            Me.ToolBarButtonSave.ToolTipText = "Save Map File"
            '
            'ToolBarButtonOpen
            '
            Me.ToolBarButtonOpen.ImageIndex = 1
            Me.ToolBarButtonOpen.ToolTipText = "Open a new Layer"
            '
            'ToolBarButtonDelete
            '
            Me.ToolBarButtonDelete.ImageIndex = 2
            Me.ToolBarButtonDelete.ToolTipText = "Delete Selected Layer"
            '
            'ToolBarButtonUp
            '
            Me.ToolBarButtonUp.ImageIndex = 3
            Me.ToolBarButtonUp.ToolTipText = "Move Selected Layer Up"
            '
            'ToolBarButtonDown
            '
            Me.ToolBarButtonDown.ImageIndex = 4
            Me.ToolBarButtonDown.ToolTipText = "Move Selected Layer Down"
            '
            'ImageListToolbar
            '
            Me.ImageListToolbar.ImageStream = CType(resources.GetObject("ImageListToolbar.ImageStream"), System.Windows.Forms.ImageListStreamer)
            Me.ImageListToolbar.TransparentColor = System.Drawing.Color.Transparent
            '
            'LayersDialog
            '
            Me.AcceptButton = Me.ButtonOK
            Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
            Me.CancelButton = Me.ButtonCancel
            Me.ClientSize = New System.Drawing.Size(626, 376)
            Me.Controls.Add(Me.LayerTree)
            Me.Controls.Add(Me.LayerProperties)
            Me.Controls.Add(Me.ButtonCancel)
            Me.Controls.Add(Me.ButtonOK)
            Me.Controls.Add(Me.ToolBarLayers)
            Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
            Me.MaximizeBox = False
            Me.MinimizeBox = False
            Me.Name = "LayersDialog"
            Me.ShowInTaskbar = False
            Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
            Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
            Me.Text = "Layer Properties"
            Me.ResumeLayout(False)
            Me.PerformLayout()

        End Sub

    End Class

End Namespace
