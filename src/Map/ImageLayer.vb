' Wraps an engine image layer, exposing its full extent, column and row counts and cell sizes as
' read-only values taken from that layer. Only code in the same assembly can build one. Dispose
' just drops the reference.
Namespace Map
Public NotInheritable Class ImageLayer : Implements IDisposable
  '<summary>Cannot be created by application</summary>
  Private myLayer As DraberioMap3.CImageLayer
  Friend Sub New(ByVal l As DraberioMap3.CImageLayer)
    myLayer = l
  End Sub

  Friend Sub Dispose() Implements IDisposable.Dispose
    myLayer = Nothing
  End Sub

  Public ReadOnly Property Extent() As Extent
    Get
      ' After Dispose the getter falls through and returns Nothing, which for a structure is an
      ' Extent with all bounds zero.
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

End Class
End Namespace
