Namespace Map
''' <summary>
''' Features is created on first access, cached, and disposed together with the layer.
''' </summary>
Public NotInheritable Class VectorLayer : Implements IDisposable
  Private myLayer As DraberioMap3.CVectorLayer
  Private myFeatures As Features
  Friend Sub New(ByVal l As DraberioMap3.CVectorLayer)
    myLayer = l
  End Sub
  Public Sub Dispose() Implements IDisposable.Dispose
    If Not myFeatures Is Nothing Then
      myFeatures.Dispose()
    End If
    myLayer = Nothing
  End Sub
  Public ReadOnly Property Extent() As Extent
    '<summary>The spatial extent of the vector layer. It defines the inclusive extent of all features in the layer.</summary>
    Get
      If Not myLayer Is Nothing Then
        With myLayer.FullExtent
          Return New Extent(.xMin, .yMin, .xMax, .yMax)
        End With
      End If
    End Get
  End Property

  Public ReadOnly Property VectorFeatures() As Features
    '<summary>The Features lists the vectors or tiles of the VectorLayer</summary>
    Get
      If myFeatures Is Nothing Then
        myFeatures = New Features(Me)
      End If
      Return myFeatures
    End Get
  End Property

  Partial Public NotInheritable Class Features : Implements IDisposable, System.Collections.IEnumerable, System.Collections.IEnumerator
    '<summary>Provides access to the individual features of a vector layer, for working with multiple features sequentially by the foreach statement. The numeric indexer must be used to obtain one particular feature</summary>
    Private myEnum As Integer = -1
    Private myParent As VectorLayer
    Private myIDs As System.Array ' As IDs
    Private myNames As System.Array
    Friend Sub New(ByVal parent As VectorLayer)
      myParent = parent
      With myParent.myLayer
        ' IDs are read only for untiled layers. Tiled layers list tile file names instead, through
        ' Index.
        If .TilesCount = 0 Then
          .GetVectorIDs(myIDs)
        End If
      End With
    End Sub
    Public Sub Dispose() Implements System.IDisposable.Dispose
      myIDs = Nothing : myNames = Nothing : myParent = Nothing
    End Sub

    Public ReadOnly Property Index() As String()
      '<summary>Reads list of vector IDs (tile file names)</summary>
      Get
        If myParent.myLayer.TilesCount = 0 Then
          If Not myIDs Is Nothing Then
            Dim result(myIDs.Length - 1) As String
            myIDs.CopyTo(result, 0)
            Return result
          Else : Return Nothing
          End If
        Else
          With myParent.myLayer
            Dim result(.TilesCount - 1) As String
            ' Tile indices are 1-based.
            For i As Integer = 1 To .TilesCount
              result(i - 1) = .TilesFileName(i)
            Next
            Return result
          End With
        End If
      End Get
    End Property

    Public ReadOnly Property Count() As Integer
      '<summary>Return the number of features (tiles) in the collection.</summary>
      Get
        If Not myParent Is Nothing Then
          If myParent.myLayer.TilesCount = 0 Then
            Return myParent.myLayer.Vectors.Count
          Else
            Return myParent.myLayer.TilesCount
          End If
        Else
          Return 0
        End If
      End Get
    End Property
    Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
      Return New Features(myParent)
    End Function
    Public Function MoveNext() As Boolean Implements System.Collections.IEnumerator.MoveNext
      myEnum += 1
      Return myEnum < Count
    End Function
    Public Sub Reset() Implements System.Collections.IEnumerator.Reset
      myEnum = -1
    End Sub
    Public ReadOnly Property Current() As Object Implements System.Collections.IEnumerator.Current
      Get
        Return Me(myEnum)
      End Get
    End Property
    Default Public ReadOnly Property Item(ByVal Index As Integer) As Feature
      '<summary>The feature at a zero-based index, read from the engine layer's vectors.</summary>
      Get
        Dim f As New Feature
        With myParent.myLayer.Vectors.Item(Index + 1)
          f.Type = CType(.VectorType, FeatureTypes)
          f.ID = .ID : f.Name = .Name
          f.Extent = New Extent(.FullExtent.xMin, .FullExtent.yMin, .FullExtent.xMax, .FullExtent.yMax)
          f.Parts = .Parts
          ReDim f.Points(.X.Length - 1)
          For i As Integer = 0 To .X.Length - 1
            f.Points(i) = New PointD(.X(i), .Y(i))
          Next
        End With
        Return f
      End Get
    End Property
  End Class

  Public Structure Feature
    Public Type As FeatureTypes
    Public ID, Name As String
    Public Extent As Extent
    Public Parts() As Integer
    Public Points() As PointD
  End Structure
  Public Enum FeatureTypes
    Tile
    Point
    Line
    Polygon
    Arc
  End Enum
End Class
End Namespace
