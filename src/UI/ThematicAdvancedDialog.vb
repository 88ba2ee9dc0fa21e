Option Explicit On 
Option Strict On

Namespace UI
Public NotInheritable Class ThematicAdvancedDialog

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

    Private myLayer As Map.Layer

    <System.ComponentModel.Browsable(False)> _
    Public Property MapLayer() As Map.Layer
        Get
            Return myLayer
        End Get
        Set(ByVal Value As Map.Layer)
            myLayer = Value
            Me.ThematicDataOptions.MapLayer = myLayer
            Me.ThematicRangeFormat.MapLayer = myLayer
            ' Only grid layers give the shading and isolines panels a layer; otherwise they keep
            ' Nothing.
            If myLayer.LayerType = Map.LayerTypes.Grid Then
                Me.ThematicShading.MapLayer = myLayer
                Me.ThematicIsolines.MapLayer = myLayer
            End If
        End Set
    End Property

    Private Sub ButtonOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonOK.Click
        Me.ThematicDataOptions.Commit()
        Me.ThematicRangeFormat.Commit()
        ' Commits only the panels that were given the layer in MapLayer.
        If myLayer.LayerType = Map.LayerTypes.Grid Then
            Me.ThematicShading.Commit()
            Me.ThematicIsolines.Commit()
        End If
    End Sub


    ''' <summary>
    ''' MapLayer must be set before the form loads, since this reads the layer.
    ''' </summary>
    Private Sub ThematicAdvancedDialog_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        'if it is not a grid the hide the tabs for shading and isolines
        If myLayer.LayerType <> Map.LayerTypes.Grid Then
            With TabPages.TabPages
                .Remove(TabShading)
                .Remove(TabIsolines)
            End With
        Else
            'If its a grid activate the tab of the currently selected thematic type
            With myLayer.Thematic
                If .Isolines.Visible Then Me.TabPages.SelectedTab = Me.TabIsolines
                ' Checked after isolines, so the Shading tab wins when both are visible.
                If .Shading.Visible Then Me.TabPages.SelectedTab = Me.TabShading
            End With
        End If
    End Sub

End Class
End Namespace
