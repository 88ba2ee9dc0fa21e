' A tabbed editor for one map layer that shows only the tabs its layer needs and hands the layer
' to each tab's control. Assigning MapLayer rebuilds the tabs in a fixed order: Style always,
' Labels for vector layers, Data when the thematic is valid, then Coordinates. Commit asks the
' style, label and thematic editors to save their edits; the caller, such as the OK button in
' LayerDialog, decides when.
Namespace UI

    ''' <summary>
    ''' Represents the user interface
    ''' to set the properties of one layer
    ''' </summary>
    <System.ComponentModel.Browsable(False), _
    System.ComponentModel.DesignTimeVisible(False), _
    System.ComponentModel.ToolboxItem(False)> _
    Public NotInheritable Class LayerProperties
        Inherits System.Windows.Forms.UserControl

#Region " MapLayer Property "

        Private myLayer As Map.Layer

        <System.ComponentModel.Browsable(False)> _
        Public Property MapLayer() As Map.Layer
            Get
                Return myLayer
            End Get
            Set(ByVal Value As Map.Layer)
                ' remember layer
                myLayer = Value

                ' exit if nothing
                If myLayer Is Nothing Then
                    ' Assigning Nothing leaves the tabs and child editors bound to the previous
                    ' layer.
                    Exit Property
                End If

                ' set properties for controls
                Me.LayerStyle.MapLayer = myLayer

                ' set flicker off
                Me.LayerStyle.SuspendLayout()
                Dim aTab As System.Windows.Forms.TabPage
                With Me.TabPages
                    ' Remembers the open tab so it can be reselected if the new layer still uses
                    ' that page.
                    aTab = .SelectedTab
                    ' Hidden while pages are removed and added, so the rebuild is not drawn step
                    ' by step.
                    .Visible = False
                    ' Selecting Style first keeps the current selection off the pages about to be
                    ' removed.
                    .SelectedTab = Me.TabStyle
                    ' remove all tabs
                    If .TabPages.Contains(Me.TabCoordinates) Then .TabPages.Remove(Me.TabCoordinates)
                    If .TabPages.Contains(Me.TabData) Then .TabPages.Remove(Me.TabData)
                    If .TabPages.Contains(Me.TabLabels) Then .TabPages.Remove(Me.TabLabels)
                    ' If any page besides Style remains (counted through Controls), the set is
                    ' reset to Style alone, so every rebuild starts from that one page.
                    If .Controls.Count > 1 Then
                        .TabPages.Clear()
                        .TabPages.Add(Me.TabStyle)
                    End If
                    ' set necessary tabs
                    Select Case myLayer.LayerType
                        Case Map.LayerTypes.Vector  'vector:
                            .TabPages.Add(Me.TabLabels)
                            Me.LabelProperties.MapLayer = myLayer
                    End Select
                    ' Example: a vector layer with a valid thematic gets Style, Labels, Data and
                    ' Coordinates, while a grid without one gets only Style and Coordinates.
                    If myLayer.Thematic.Valid Then
                        .TabPages.Add(Me.TabData)
                        Me.ThematicProperties.MapLayer = myLayer
                    End If
                    ' tab coordinates
                    .TabPages.Add(Me.TabCoordinates)
                    Me.LayerCoordinates.MapLayer = myLayer

                    ' If the earlier tab was Labels and the new layer is a grid, that page is
                    ' absent and Style stays selected.
                    If .TabPages.Contains(aTab) Then
                        .SelectedTab = aTab
                    End If
                    .Visible = True
                End With
                Me.LayerStyle.ResumeLayout()
            End Set
        End Property
#End Region

#Region " LayerTree Property "

        Private myLayerTree As LayerTree

        Friend Property LayerTree() As LayerTree
            Get
                Return myLayerTree
            End Get
            Set(ByVal Value As LayerTree)
                myLayerTree = Value
                ' The style editor receives the tree as well, so it stays in step with this
                ' control.
                Me.LayerStyle.LayerTree = Value
            End Set
        End Property
#End Region

#Region " Constructor "

        Public Sub New()
            MyBase.New()
            InitializeComponent()
        End Sub

#End Region

        ''' <summary>
        ''' All three editors are committed even when their tabs are hidden for the current layer;
        ''' the coordinates tab is not committed.
        ''' </summary>
        Public Sub Commit()
            Me.LayerStyle.Commit()
            Me.LabelProperties.Commit()
            Me.ThematicProperties.Commit()
        End Sub

    End Class

End Namespace
