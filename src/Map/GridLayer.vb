Namespace Map
''' <summary>
''' Dispose only drops the reference to the COM grid.
''' </summary>
Public NotInheritable Class GridLayer : Implements IDisposable
    '<summary>This class is meant for obtaining raster grid data only. For access to its properties, you must use its instance created by a method of the MapControl object. In addition, you must always use the method within a layer collection item.</summary>
    Private myLayer As DraberioGrid3.CD2Grid 'as LayerID
    Friend Sub New(ByVal l As DraberioGrid3.CD2Grid)
        myLayer = l
    End Sub
    Public Sub Dispose() Implements System.IDisposable.Dispose
        myLayer = Nothing
    End Sub
    Public ReadOnly Property Extent() As Extent
        '<summary>The spatial extent of the grid layer - corresponding numbers of cells and resolution.</summary>
        Get
            If Not myLayer Is Nothing Then
                With myLayer.FullExtent
                    Return New Extent(.xMin, .yMin, .xMax, .yMax)
                End With
            End If
        End Get
    End Property
    Public ReadOnly Property XDimension() As Integer
        Get
            Return myLayer.Cols
        End Get
    End Property
    Public ReadOnly Property YDimension() As Integer
        Get
            Return myLayer.Rows
        End Get
    End Property
    Public ReadOnly Property XResolution() As Double
        Get
            Return myLayer.ColWidth
        End Get
    End Property
    Public ReadOnly Property YResolution() As Double
        Get
            Return myLayer.RowWidth
        End Get
    End Property
    Public ReadOnly Property NullValue() As Double
        '<summary>Null value (meaning an error or missing data) in the grid layer.</summary>
        Get
            ' Fallback order: the Properties no-data maximum, then ZData.NoData, then -999.
            If Not myLayer.ZData Is Nothing AndAlso Not myLayer.ZData.Properties Is Nothing Then
                Return myLayer.ZData.Properties.NoDataValue.Max
            ElseIf Not myLayer.ZData Is Nothing Then
                Return myLayer.ZData.NoData
            Else : Return -999
            End If
        End Get
    End Property
    Public Property ZInterpolation() As Boolean
        '<summary>Defines whether the grid is treated as a simple piecewise-linear surface. In most cases, it is true for continuous numeric data.</summary>
        Get
            Return myLayer.ZData.Smoothing
        End Get
        Set(ByVal Value As Boolean)
            myLayer.ZData.Smoothing = Value
        End Set
    End Property
    Public Function ZProfile(ByVal p1 As PointD, ByVal p2 As PointD) As Point3D()
        '<summary>Vertical cut of the grid layer - list of points with X, Y, Z coordinates. For computing, the method uses the piecewise-linear interpolation of the grid cells. The meaning of the X and Y values are shown in the layer units (same as in the MapControl window) and Z values have got the scale of the grid. Multi-layer grids don´t support ZProfile. The method can be used repeatedly for all array elements. In older grids, the Z values were stored in metres, so the method recalculates these values according to the vertical scale of the grid.</summary>
        If myLayer.ZData.Valid And myLayer.TilesCount < 2 Then
            Dim c1, c2 As Integer
            Dim r1, r2 As Integer
            Dim col As System.Array = Nothing
            Dim row As System.Array = Nothing
            Dim val As System.Array = Nothing
            With myLayer
                If .FindCell(p1.X, p1.Y, c1, r1) And .FindCell(p2.X, p2.Y, c2, r2) Then
                    ' Cell indices are 1-based, so they are clamped to 1..Rows and 1..Cols.
                    r1 = Math.Max(Math.Min(r1, .Rows), 1) : c1 = Math.Max(Math.Min(c1, .Cols), 1)
                    r2 = Math.Max(Math.Min(r2, .Rows), 1) : c2 = Math.Max(Math.Min(c2, .Cols), 1)
                    Dim rst As Boolean = .FindCells(c1, r1, c2, r2, col, row, CType(1, DraberioGrid3.slOption))
                    If Not rst Then Return Nothing
                    .ZData.GetDataCells(col, row, val)
                    Dim l(col.Length - 1) As Point3D
                    For i As Integer = 0 To col.Length - 1
                        ' The returned arrays are 1-based, hence i + 1. Rows count downward from
                        ' Y0: with X0 = 100, ColWidth = 10 and col = 3, X = 130; with Y0 = 500,
                        ' RowWidth = 10 and row = 2, Y = 480.
                        l(i).Z = CDbl(val.GetValue(i + 1))
                        l(i).X = .X0 + .ColWidth * CDbl(col.GetValue(i + 1))
                        l(i).Y = .Y0 - .RowWidth * CDbl(row.GetValue(i + 1))
                    Next
                    Return l
                End If
            End With
        End If
        Return Nothing
    End Function
End Class
End Namespace
