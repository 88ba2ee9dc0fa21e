' Wraps the map's selection collection for a MapControl: selecting by layer and ID or by point,
' clearing, counting, and reading each hit as a Selection. Indexes here are zero-based and get one
' added before they are passed to the Com objects. The class is its own enumerator: GetEnumerator
' returns a fresh Selections over the same map, MoveNext advances its myEnum cursor, and Current
' reads through Item. Selection is a read-only view of one hit that maps its vector fields to
' object-named properties and its full extent to an Extent.
Option Strict Off
Option Explicit On

Namespace Map
Partial Public NotInheritable Class Selections
    Implements IEnumerable
    Implements IEnumerator
    Implements IDisposable

    ' Memberdeklaration
    Friend Com As DraberioMap3.CSelections
    ''' <summary>
    ''' Map whose Com object supplies the collection and whose MapDisplay is restored when Highlight
    ''' is on.
    ''' </summary>
    Private myControl As MapControl
    ''' <summary>
    ''' When set, each SelectByID or SelectByPoint first calls Restore on the map display.
    ''' </summary>
    Private myHighLight As Boolean
    Private myGroupByID As Boolean
    ''' <summary>
    ''' Enumerator cursor, zero-based, where -1 means before the first item.
    ''' </summary>
    Private myEnum As Integer


    ' Konstruktor
    Friend Sub New(ByVal ctrl As MapControl)
        myEnum = -1
        ' Memberzuweisung
        myControl = ctrl
        ' Caches the map's collection; Clear and SelectByID fetch it again after the map's
        ' selection changes.
        Me.Com = ctrl.Com.Selections
    End Sub

    ''' <summary>
    ''' Only drops references; nothing on the map is cleared.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        Me.Com = Nothing
        myControl = Nothing
        System.GC.SuppressFinalize(Me)
    End Sub

    Public Function Clear() As Boolean
        ' Clears the map's selection and its stored collection, then fetches the collection again
        ' so Com points at what the map now holds; the result is True when that collection is
        ' empty.
        Dim myCom As DraberioMap3.CMap = myControl.Com
        myCom.ClearSelection()
        myCom.Selections.Clear()
        Com = myCom.Selections
        myCom = Nothing
        Return (Com.Count = 0)
    End Function

    Public ReadOnly Property Count() As Integer
        Get
            ' Zero after Dispose, when Com is Nothing.
            If Not (Com Is Nothing) Then
                Return Com.Count
            Else
                Return 0
            End If
        End Get
    End Property

    '-----------------------------------------------------------------------------
    ' Eigenschaft: Highlight
    '-----------------------------------------------------------------------------
    Public Property Highlight() As Boolean
        Get
            Return myHighLight
        End Get
        Set(ByVal Value As Boolean)
            myHighLight = Value
        End Set
    End Property

    '-----------------------------------------------------------------------------
    ' Eigenschaft: GroupByID
    '-----------------------------------------------------------------------------
    Public Property GroupByID() As Boolean
        Get
            Return myGroupByID
        End Get
        Set(ByVal Value As Boolean)
            myGroupByID = Value
        End Set
    End Property


    '-----------------------------------------------------------------------------
    ' Methode    : SelectByID
    '-----------------------------------------------------------------------------
    Public Function SelectByID(ByVal Layer As Layer, ByVal ID As String) As Boolean
        ' False for a missing layer or ID, for a layer whose Key is not among the map's layers,
        ' and for any exception.
        If Layer Is Nothing Or ID Is Nothing Then Return False
        Try
            Dim Layers As Layers = myControl.MapLayers
            Dim i As Integer

            For i = 0 To Layers.Count - 1
                ' Layers match by Key rather than by reference, and the first match's position
                ' becomes the index.
                If Layers(i).Key = Layer.Key Then
                    Return SelectByID(i, ID)
                End If
            Next
            Layers = Nothing
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Selects the features with this ID on the layer at a zero-based index; True when any was
    ''' found.
    ''' </summary>
    Public Function SelectByID(ByVal LayerIndex As Integer, ByVal ID As String) As Boolean
        ' With Highlight on, the display is restored before the new selection is made.
        If myHighLight Then myControl.MapDisplay.Restore()
        ' Com is fetched again so that Count and Item read the map's current collection.
        Com = myControl.Com.Selections
        ' Index 0 is passed as layer 1, and any result above zero counts as a hit.
        Return myControl.Com.SelectByID(LayerIndex + 1, ID) > 0
    End Function

    ''' <summary>The selection at a zero-based index.</summary>
    Default Public ReadOnly Property Item(ByVal Index As Integer) As Selection
        Get
            ' Each call wraps the entry in a new Selection; index 0 reads item 1.
            Return New Selection(Com.Item(Index + 1))
        End Get
    End Property

    '-----------------------------------------------------------------------------
    ' Methode    : SelectByPoint
    '-----------------------------------------------------------------------------
    Public Function SelectByPoint(ByVal Point As PointD) As Selections
        Return SelectByPoint(Point.X, Point.Y)
    End Function

    '-----------------------------------------------------------------------------
    ' Methode    : SelectByPoint
    '-----------------------------------------------------------------------------
    Public Function SelectByPoint(ByVal Point As System.Drawing.Point) As Selections
        ' The pixel point is converted to map coordinates by PointToMap, then goes through the
        ' PointD overload.
        Return SelectByPoint(myControl.PointToMap(Point))
    End Function

    '-----------------------------------------------------------------------------
    ' Methode    : SelectByPoint
    '-----------------------------------------------------------------------------
    Public Function SelectByPoint(ByVal X As Double, ByVal Y As Double) As Selections
        If myHighLight Then myControl.MapDisplay.Restore()
        With myControl.Com
            ' On a hit, the control's MapSelections is returned, which need not be this instance;
            ' with no hit the result is Nothing, not an empty collection.
            If .SelectByPointExt(X, Y, 0) > 0 Then
                Return myControl.MapSelections
            Else
                Return Nothing
            End If
        End With
    End Function

    '-----------------------------------------------------------------------------
    ' Implementieren der IEnumerable-Schnittstelle
    '-----------------------------------------------------------------------------
    Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
        ' Each For Each gets its own cursor over the same map, and disposes only that.
        Return New Selections(myControl)
    End Function

    '-----------------------------------------------------------------------------
    ' Implementieren der IEnumerator-Schnittstelle
    '-----------------------------------------------------------------------------
    Public Function MoveNext() As Boolean Implements System.Collections.IEnumerator.MoveNext
        ' The first call moves from -1 to 0, and iteration stops once the cursor reaches Count; a
        ' Count of 2 yields 0 and 1.
        myEnum += 1
        Return myEnum < Com.Count
    End Function

    Public Sub Reset() Implements System.Collections.IEnumerator.Reset
        myEnum = -1
    End Sub

    Public ReadOnly Property Current() As Object Implements System.Collections.IEnumerator.Current
        Get
            ' MyClass pins this class's Item, which reads Com item myEnum + 1.
            Return MyClass.Item(myEnum)
        End Get
    End Property

End Class


''' <summary>
''' Read-only view of one selection entry; each property reads straight from the wrapped object when
''' called.
''' </summary>
Public NotInheritable Class Selection
    Implements IDisposable

    ' Memberdeklaration
    Private Com As DraberioMap3.CSelection

    Friend Sub New(ByVal s As DraberioMap3.CSelection)
        ' Memberzuweisung
        Me.Com = s
    End Sub

    ''' <summary>
    ''' After Dispose the wrapped reference is Nothing, so reading any property then raises a
    ''' NullReferenceException.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        Me.Com = Nothing
    End Sub

    '-----------------------------------------------------------------------------
    ' Immer verfügbare Eigenschaften
    '-----------------------------------------------------------------------------

    Public ReadOnly Property LayerIndex() As Integer
        Get
            Return Com.LayerIndex
        End Get
    End Property

    Public ReadOnly Property TileIndex() As Integer
        Get
            Return Com.TileIndex
        End Get
    End Property

    Public ReadOnly Property ObjectIndex() As Integer
        Get
            ' ObjectIndex, ObjectType, ObjectID and ObjectName expose the entry's vector fields
            ' under object names.
            Return Com.VectorIndex
        End Get
    End Property

    Public ReadOnly Property ObjectType() As Integer
        Get
            Return Com.VectorType
        End Get
    End Property

    Public ReadOnly Property ObjectID() As String
        Get
            Return Com.VectorID
        End Get
    End Property

    Public ReadOnly Property ObjectName() As String
        Get
            Return Com.VectorName
        End Get
    End Property

    Public ReadOnly Property Extent() As Extent
        Get
            Dim c As DraberioMapLibrary3.CExtent = Com.FullExtent
            ' Builds a new Extent from the minimum and maximum x and y of the entry's full extent.
            Return New Extent(c.xMin, c.yMin, c.xMax, c.yMax)
        End Get
    End Property

End Class


#Region "Erläuterung zum Aufbau der Klasse CSelections"

'*****************************************************************************************
'*                       Selektionen          (CSelections)                              *
'-----------------------------------------------------------------------------------------
' Eigenschaften 
'  Count            As Integer               - Anzahl der gespeicherten Selektionen
'-----------------------------------------------------------------------------------------
'    Selection      As CSelection            - Gibt die Selektion an der Indexposition zurück
' Methoden 
'  Function Add(ByVal Selection As CSelection) As Integer
'-----------------------------------------------------------------------------------------
' Freie Methoden (Nicht aus Draberio Control)
'-----------------------------------------------------------------------------------------
' Eigenschaften 
' Highlight                    Boolean.    Bitmap toggeln
' GroupByID                    Boolean.    Luschen nach ID Gruppieren
' Methoden 
' Clear
' SelectByID Layer, ID
' SelectByPoint Point
'*****************************************************************************************
#End Region

End Namespace
