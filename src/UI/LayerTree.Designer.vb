Namespace UI
Partial Class LayerTree
    Inherits System.Windows.Forms.UserControl

#Region " Windows Form Designer generated code "

    Friend WithEvents TreeView As System.Windows.Forms.TreeView
    Friend WithEvents ImageList As System.Windows.Forms.ImageList

    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        myMapControl = Nothing
        myLayers = Nothing
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Erforderlich für den Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'Hinweis: Die folgende Prozedur ist für den Windows Form Designer erforderlich.
    'Sie können mit dem Windows Form Designer geändert werden. Verwenden Sie keinen Code-
    'Editor zur Bearbeitung.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Me.TreeView = New System.Windows.Forms.TreeView
        Me.ImageList = New System.Windows.Forms.ImageList(Me.components)
        Me.SuspendLayout()
        '
        'TreeView
        '
        Me.TreeView.AllowDrop = True
        Me.TreeView.CheckBoxes = True
        Me.TreeView.ContextMenu = Me.ContextMenu
        Me.TreeView.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TreeView.FullRowSelect = True
        Me.TreeView.HideSelection = False
        Me.TreeView.HotTracking = True
        Me.TreeView.ItemHeight = 18
        Me.TreeView.Location = New System.Drawing.Point(0, 0)
        Me.TreeView.Name = "TreeView"
        Me.TreeView.Size = New System.Drawing.Size(186, 303)
        Me.TreeView.TabIndex = 0
        '
        'ImageList
        '
        Me.ImageList.ColorDepth = System.Windows.Forms.ColorDepth.Depth32Bit
        Me.ImageList.ImageSize = New System.Drawing.Size(24, 18)
        Me.ImageList.TransparentColor = System.Drawing.Color.Transparent
        '
        'LayerTree
        '
        Me.Controls.Add(Me.TreeView)
        Me.Name = "LayerTree"
        Me.Size = New System.Drawing.Size(186, 303)
        Me.ResumeLayout(False)

    End Sub

#End Region

End Class
End Namespace
