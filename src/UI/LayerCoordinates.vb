' Shows read-only information about one map layer: a caption with its type, upper-case file name
' and tile count, plus the four bounds of its extent. Assigning MapLayer fills the text boxes
' through SetControls. Reading MapLayer or calling Commit goes through GetControls, which is
' empty, so nothing here ever writes back to the layer.
Namespace UI

    <System.ComponentModel.Browsable(False), _
    System.ComponentModel.DesignTimeVisible(False), _
    System.ComponentModel.ToolboxItem(False)> _
    Public NotInheritable Class LayerCoordinates
        Inherits System.Windows.Forms.UserControl

        Public Sub New()
            MyBase.New()
            InitializeComponent()
        End Sub

#Region " MapLayer Property "

        Private myLayer As Map.Layer

        <System.ComponentModel.Browsable(False)> _
        Public Property MapLayer() As Map.Layer
            Get
                ' Reading runs GetControls only when a layer is set; because GetControls does
                ' nothing, the getter simply returns the stored field.
                If myLayer IsNot Nothing Then
                    Me.GetControls()
                End If
                Return myLayer
            End Get
            Set(ByVal Value As Map.Layer)
                myLayer = Value
                ' Assigning Nothing stores it but leaves the text boxes showing the previous
                ' layer's values.
                If (myLayer IsNot Nothing) Then
                    Me.SetControls()
                End If
            End Set
        End Property

#End Region

        ''' <summary>
        ''' Saves nothing: GetControls is empty, and the boxes are only ever filled from the layer.
        ''' </summary>
        Public Sub Commit()
            GetControls()
        End Sub

        Private Sub SetControls()
            Dim aComVector As DraberioMap3.CVectorLayer
            Dim aComGrid As DraberioGrid3.CD2Grid
            Dim aComImage As DraberioMap3.CImageLayer

            If Not myLayer Is Nothing Then
                ' The full path is upper-cased and reduced to its file name. Each case below then
                ' adds a type prefix and may append a tile count. For example, C:\maps\roads.shp
                ' as a vector layer with 4 tiles shows " Vector file: ROADS.SHP (4 tiles)". A
                ' layer type that matches no case keeps only the bare name.
                Me.TextFile.Text = IO.Path.GetFileName(myLayer.LayerFile.ToUpper)
                Select Case myLayer.LayerType
                    Case Map.LayerTypes.Vector  'vector
                        Me.TextFile.Text = " Vector file: " & Me.TextFile.Text
                        ' The cast assumes Com matches LayerType; a mismatched object throws
                        ' InvalidCastException here, before any bounds are filled.
                        aComVector = CType(myLayer.Com, DraberioMap3.CVectorLayer)
                        If aComVector.TilesCount > 0 Then
                            Me.TextFile.Text &= " (" & aComVector.TilesCount.ToString & " tiles)"
                        End If
                        aComVector = Nothing
                    Case Map.LayerTypes.Grid  'grid
                        Me.TextFile.Text = " Grid file: " & Me.TextFile.Text
                        aComGrid = CType(myLayer.Com, DraberioGrid3.CD2Grid)
                        If aComGrid.TilesCount > 0 Then
                            Me.TextFile.Text &= " (" & aComGrid.TilesCount.ToString & " tiles)"
                        End If
                        'no styles for grids
                        aComGrid = Nothing
                    Case Map.LayerTypes.Image  'image
                        Me.TextFile.Text = " Image file: " & Me.TextFile.Text
                        aComImage = CType(myLayer.Com, DraberioMap3.CImageLayer)
                        If aComImage.TilesCount > 0 Then
                            Me.TextFile.Text &= " (" & aComImage.TilesCount.ToString & " tiles)"
                        End If
                        aComImage = Nothing
                End Select

                'coordinates
                With myLayer.LayerExtent
                    ' The extent is copied for every layer type, including one that matched no
                    ' case above.
                    Me.TextXmin.Text = .XMin.ToString
                    Me.TextXMax.Text = .XMax.ToString
                    Me.TextYMin.Text = .YMin.ToString
                    Me.TextYMax.Text = .YMax.ToString
                End With
            End If
        End Sub

        Private Sub GetControls()
            'nothing to do
        End Sub

    End Class
End Namespace
