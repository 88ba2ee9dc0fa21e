Option Strict On
Imports System.Runtime.InteropServices.Marshal
Imports DraberioMapLibrary3
Imports DraberioGrid3
Imports DraberioMap3
Imports System.IO

Namespace Map
''' <summary>
''' LayerKlasse
''' </summary>
''' <remarks></remarks>
Partial Public NotInheritable Class Layers
    Implements IEnumerator
    Implements IEnumerable
    Implements IDisposable

    ''' <summary>
    ''' Public indexes are zero-based and the engine collection is one-based, so every index passed
    ''' to Com gets 1 added.
    ''' </summary>
    Private Com As CLayers
    Private myControl As MapControl
    'Alternative zu .Item(...)
    Default Public ReadOnly Property Item(ByVal Index As Integer) As Layer
        Get
            ' Each access builds a new Layer wrapper, which also fills in an empty layer name from
            ' its file name.
            Item = New Layer(myControl, Com.Item(Index + 1))
        End Get
    End Property

    Default Public ReadOnly Property Item(ByVal Key As String) As Layer
        Get
            Item = New Layer(myControl, Com.Item(Key))
        End Get
    End Property


    Friend Sub New(ByVal m As MapControl, ByVal lc As CLayers)
        myControl = m
        Com = lc
    End Sub

    Friend Sub Dispose() Implements IDisposable.Dispose
        Com = Nothing
    End Sub

    Public ReadOnly Property Count() As Integer
        Get
            If Com IsNot Nothing Then
                Count = Com.Count
            Else
                Count = 0
            End If
        End Get
    End Property

    ''' <summary>
    ''' Returns the zero-based index of the first layer whose key matches, or -1 when none matches
    ''' or there is no collection.
    ''' </summary>
    Public Function IndexOfKey(ByVal Key As String) As Integer
        If Com IsNot Nothing Then
            IndexOfKey = -1
            For i As Integer = 1 To Com.Count
                If CType(Com.Item(i), ILayer).Key = Key Then
                    IndexOfKey = i - 1
                    Exit For
                End If
            Next i
        Else
            IndexOfKey = -1
        End If

    End Function


#Region "Enumerator"
    ''' <summary>
    ''' Each For Each gets its own position over the same layers, and disposes only that.
    ''' </summary>
    Private myEnum As Integer = -1
    Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
        Return New Layers(myControl, Com)
    End Function

    Public Function MoveNext() As Boolean Implements System.Collections.IEnumerator.MoveNext
        myEnum += 1
        ' Position 0 is the first layer; the engine index is added in Item.
        Return myEnum < Com.Count
    End Function

    Public Sub Reset() Implements System.Collections.IEnumerator.Reset
        myEnum = -1
    End Sub

    Public ReadOnly Property Current() As Object Implements System.Collections.IEnumerator.Current
        Get
            Return Item(myEnum)
        End Get
    End Property
#End Region

    ''' <summary>
    ''' Fügt einen Layer hinzu
    ''' </summary>
    ''' <param name="LayerFile"></param>
    ''' <param name="LayerName"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function Add(ByVal LayerFile As String, ByVal LayerName As String) As Layer
        'prüfen, ob die Datei überhaupt existiert
        Dim fs As New FileStream(LayerFile, FileMode.Open, FileAccess.Read)
        ' The stream only exists so that a missing or unreadable file throws here, before the
        ' engine is called; it is closed at once.
        fs.Close()

        Dim l As ILayer = Com.Add(LayerFile)
        ' An extent wider than 1000 or taller than 180 can't be in degrees, e.g. 0 to 5000 wide
        ' switches the map to meters. This check runs even when loading failed.
        If myControl.MapUnits = Units.Degrees Then
            Dim ext As Extent = myControl.MapExtent
            If ext.XMax - ext.XMin > 1000 Or ext.YMax - ext.YMin > 180 Then
                myControl.MapUnits = Units.Meters
            End If
        End If

        Add = Nothing

        ' Nothing means the engine couldn't load the file.
        If l Is Nothing Then Exit Function

        l.Name = LayerName
        ' Only the first layer sets the view to its full extent; later layers keep the current
        ' view.
        If myControl.Com.Layers.Count = 1 Then
            With l.FullExtent
                myControl.SetDisplayExtent(.xMin, .yMin, .xMax, .yMax)
            End With
        End If

        Add = New Layer(myControl, l)
    End Function


    ''' <summary>
    ''' Fügt einen Layer hinzu und zeigt die Daten thematisch ab
    ''' </summary>
    ''' <param name="LayerFile"></param>
    ''' <param name="DataFile"></param>
    ''' <param name="LayerName"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function Add(ByVal LayerFile As String, ByVal DataFile As String, ByVal LayerName As String) As Layer
        'prüfen, ob die Datei überhaupt existiert
        Dim fs As New FileStream(LayerFile, FileMode.Open, FileAccess.Read)
        fs.Close()
        fs = New FileStream(DataFile, FileMode.Open, FileAccess.Read)
        fs.Close()

        ' DataThematic is saved before LoadData and written back after a successful load.
        Dim tmp As Boolean = Me.myControl.Com.DataThematic
        Dim lIndex As Integer = myControl.Com.LoadData(DataFile, LayerFile)
        ' LoadData returns the one-based engine index of the new layer; zero or less means
        ' failure.
        If lIndex <= 0 Then
            Return Nothing
        End If
        myControl.Com.DataThematic = tmp
        Dim l As ILayer = myControl.Com.Layers(lIndex)
        l.Name = LayerName
        If myControl.Com.Layers.Count = 1 Then
            With l.FullExtent
                myControl.SetDisplayExtent(.xMin, .yMin, .xMax, .yMax)
            End With
        End If
        Return New Layer(myControl, l)
    End Function

    ''' <summary>
    ''' Fügt einen Layer hinzu
    ''' </summary>
    ''' <param name="LayerFile"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function Add(ByVal LayerFile As String) As Layer
        ' A Nothing name lets the Layer constructor fall back to the lowercased file name.
        Add = Add(LayerFile, Nothing)
    End Function


    ''' <summary>
    ''' fügt einen Layer ein
    ''' </summary>
    ''' <param name="LayerFile"></param>
    ''' <param name="Index"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function Insert(ByVal LayerFile As String, ByVal Index As Integer) As Layer
        ' Index is zero-based; Index equal to Count appends.
        If Index > Com.Count Then Return Nothing
        'prüfen, ob die Datei überhaupt existiert
        Dim fs As New FileStream(LayerFile, FileMode.Open, FileAccess.Read)
        fs.Close()
        ' The engine appends the new layer at the end.
        Dim l As ILayer = Com.Add(LayerFile)
        If l Is Nothing Then Return Nothing

        ' The wrapper holds the layer object itself, so it still refers to the same layer after
        ' the move.
        Dim lc As New Layer(myControl, l)

        ' Com.Count already includes the new layer. With 3 layers and Index 1, Count is 4 and the
        ' layer moves from 4 to 2; with Index 3 it stays last. Unlike Add, this changes neither
        ' units nor view extent.
        If Index < Com.Count - 1 Then
            Com.MoveTo(Com.Count, Index + 1)
        End If

        l = Nothing

        Return lc
    End Function

    ''' <summary>
    ''' These take zero-based indexes and return the engine's result.
    ''' </summary>
    Public Function MoveDown(ByVal Index As Integer) As Boolean
        Return Com.MoveDown(Index + 1)
    End Function
    Public Function Move(ByVal FromIndex As Integer, ByVal ToIndex As Integer) As Boolean
        Return Com.MoveTo(FromIndex + 1, ToIndex + 1)
    End Function


    Public Function MoveUp(ByVal Index As Integer) As Boolean
        Return Com.MoveUp(Index + 1)
    End Function
    Public Function Remove(ByVal Index As Integer) As Boolean
        Return Com.Remove(Index + 1)
    End Function
    Public Function Remove(ByVal Layer As Layer) As Boolean
        Return Com.Remove(Layer.Key)
    End Function

    ''' <summary>
    ''' Importiert Shape-Daten
    ''' </summary>
    ''' <param name="FileName"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function Import(ByVal FileName As String) As Layer
        Return Import(FileName, Nothing, Nothing, Nothing, True, True, True, Nothing, Nothing)
    End Function

    ''' <summary>
    ''' Converts shape data into an MPL layer file through the engine's importer and adds it. Empty
    ''' fields give unique IDs and blank names; the output file defaults to the source's name with
    ''' ".mpl"; projections are converted only when both are given.
    ''' </summary>
    Public Function Import(ByVal FileName As String, ByVal IDField As String, ByVal NameField As String, ByVal OutputFile As String, ByVal Points As Boolean, ByVal Lines As Boolean, ByVal Polygons As Boolean, ByVal InputProjection As String, ByVal OutputProjection As String) As Layer
        If OutputFile Is Nothing OrElse OutputFile.Length = 0 Then OutputFile = Path.ChangeExtension(FileName, ".mpl")
        Dim imp As New CImportClass
        imp.FileOpen(FileName)
        Dim ok As Boolean = imp.Convert(OutputFile, IDField, NameField, False, Points, Lines, Polygons, True, InputProjection, OutputProjection)
        imp.FileClose()
        If Not ok Then Return Nothing
        Return Add(OutputFile)
    End Function
End Class


''' <summary>
''' Kapselt JobLayer (nur wenige Eigenschaften)
''' </summary>
''' <remarks></remarks>
Public NotInheritable Class Layer
    Implements IDisposable

    Friend Com As ILayer
    Private myControl As MapControl
    Private myType As LayerTypes = LayerTypes.None

    Friend Sub New(ByVal m As MapControl, ByVal l As ILayer)
        Com = l
        myControl = m
        ' Both checks are needed because Trim can't run on Nothing. A layer from
        ' "C:\data\Roads.shp" gets the name "roads.shp", written back to the engine layer.
        If l.Name Is Nothing Then
            l.Name = System.IO.Path.GetFileName(l.File).ToLower
        End If
        If l.Name.Trim.Length = 0 Then
            l.Name = System.IO.Path.GetFileName(l.File).ToLower
        End If

        ' Any other layer kind stays None, so Geography and TextLabel return Nothing for it.
        If TypeOf (l) Is CVectorLayer Then
            myType = LayerTypes.Vector
        ElseIf TypeOf (l) Is CImageLayer Then
            myType = LayerTypes.Image
        ElseIf TypeOf (l) Is CD2Grid Then
            myType = LayerTypes.Grid
        End If


    End Sub

    Friend Sub Dispose() Implements IDisposable.Dispose
        Com = Nothing
    End Sub

    'Key
    Public ReadOnly Property Key() As String
        Get
            Return Com.Key
        End Get
    End Property

    'Name
    Public Property Name() As String
        Get
            Return Com.Name
        End Get
        Set(ByVal Value As String)
            Com.Name = Value
        End Set
    End Property

    Public ReadOnly Property LayerFile() As String
        Get
            Return Com.File
        End Get
    End Property

    ''' <summary>
    ''' Liefert Geotypen zurück (VectorLayer, gridLayer oder ImageLayer)
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property LayerType() As LayerTypes
        Get
            Return myType
        End Get
    End Property

    ''' <summary>
    ''' Returns a new wrapper each call; callers cast by LayerType.
    ''' </summary>
    Public ReadOnly Property Geography() As Object
        Get
            Select Case myType
                Case LayerTypes.Vector
                    Return New VectorLayer(CType(Com, CVectorLayer))
                Case LayerTypes.Grid
                    Return New GridLayer(CType(Com, CD2Grid))
                Case LayerTypes.Image
                    Return New ImageLayer(CType(Com, CImageLayer))
                Case Else
                    Return Nothing
            End Select
        End Get
    End Property

    ''' <summary>
    ''' Layer ist anwählbar
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property Selectable() As Boolean
        Get
            Return Com.Selectable
        End Get
        Set(ByVal Value As Boolean)
            Com.Selectable = Value
        End Set
    End Property

    ''' <summary>
    ''' Layer ist sichtbar
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property Visible() As Boolean
        Get
            Return Com.Visible
        End Get
        Set(ByVal Value As Boolean)
            Com.Visible = Value
        End Set
    End Property

    ''' <summary>
    ''' Maximaler Maßstabsbereich in dem Layer angezeigt wird
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property ScaleMaximum() As Double
        Get
            ' Without a layer the getter returns the default value 0.
            If Not Com Is Nothing Then
                Return Com.ZoomRange.Max
            End If
        End Get
        Set(ByVal Value As Double)
            If Not Com Is Nothing Then
                Com.ZoomRange.Max = Value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Minimaler Maßstabsbereich in dem Layer angezeigt wird
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property ScaleMinimum() As Double
        Get
            If Not Com Is Nothing Then
                Return Com.ZoomRange.Min
            End If
        End Get
        Set(ByVal Value As Double)
            If Not Com Is Nothing Then
                Com.ZoomRange.Min = Value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Ausdehnung des Layers
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property LayerExtent() As Extent
        Get
            ' Without a layer this returns Nothing.
            If Com Is Nothing = False Then
                With Com.FullExtent
                    Return New Extent(.xMin, .yMin, .xMax, .yMax)
                End With
            End If
        End Get
    End Property

    ''' <summary>
    ''' Legende anzeigen/Umwandeln
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks>
    ''' </remarks>
    Public Property LegendVisible() As Boolean
        Get
            Return Com.InLegend
        End Get
        Set(ByVal Value As Boolean)
            Com.InLegend = Value
        End Set
    End Property

    Public Function LegendImage(ByVal ImageSize As Size, ByVal Position As Point, ByVal GraphicSize As Size, ByVal Color As Color) As Image
        ' Layers without legend support yield Nothing; the caller owns and disposes the returned
        ' bitmap.
        If TypeOf Com Is ILayerLegend Then
            Dim l As ILayerLegend = CType(Com, ILayerLegend)
            Dim b As New Bitmap(ImageSize.Width, ImageSize.Height)
            Dim g As Graphics = System.Drawing.Graphics.FromImage(b)
            ' Background is filled before the device context is taken, because the Graphics can't
            ' draw while its HDC is held.
            g.Clear(Color)
            Dim hdc As IntPtr = g.GetHdc()
            l.DrawLegend(hdc.ToInt64, Position.X, Position.Y, GraphicSize.Width, GraphicSize.Height, 0, 3)
            ' The HDC must be released before disposing the Graphics and handing out the bitmap,
            ' so the engine's drawing ends up in it.
            g.ReleaseHdc(hdc)
            g.Dispose()
            Return b
        End If
        Return Nothing
    End Function

    ''' <summary>
    ''' Line style, colour and size (negative: pixels), kept by the engine layer's Line; colours
    ''' are stored as OLE colours.
    ''' </summary>
    Public Property LineStyle() As LineStyles
        Get
            Return CType(Com.Line.Style, LineStyles)
        End Get
        Set(ByVal Value As LineStyles)
            Com.Line.Style = Value
        End Set
    End Property

    Public Property LineColor() As Color
        Get
            Return ColorTranslator.FromOle(Com.Line.Color)
        End Get
        Set(ByVal Value As Color)
            Com.Line.Color = ColorTranslator.ToOle(Value)
        End Set
    End Property

    Public Property LineSize() As Double
        Get
            Return Com.Line.Width
        End Get
        Set(ByVal Value As Double)
            Com.Line.Width = Value
        End Set
    End Property

    ''' <summary>
    ''' Fill style and colour, kept by the engine layer's Fill.
    ''' </summary>
    Public Property FillStyle() As FillStyles
        Get
            Return CType(Com.Fill.Style, FillStyles)
        End Get
        Set(ByVal Value As FillStyles)
            Com.Fill.Style = Value
        End Set
    End Property

    Public Property FillColor() As Color
        Get
            Return ColorTranslator.FromOle(Com.Fill.Color)
        End Get
        Set(ByVal Value As Color)
            Com.Fill.Color = ColorTranslator.ToOle(Value)
        End Set
    End Property

    ''' <summary>
    ''' gibt das Punktsymbol des Layers zurück
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks>
    ''' </remarks>
    Public ReadOnly Property PointSymbol() As PointSymbol
        Get
            Return New PointSymbol(Com.Symbol)
        End Get
    End Property

    ''' <summary>
    ''' gibt das Textlabel eines VectorLayers zurück, und nichts sonst
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks>
    ''' </remarks>
    Public ReadOnly Property TextLabel() As TextLabel
        Get
            If myType = LayerTypes.Vector Then
                ' Only vector layers are cast to ILabel; all others give Nothing.
                Return New TextLabel(CType(Com, ILabel))
            End If
            Return Nothing
        End Get
    End Property

    ''' <summary>
    ''' Themaisiert einen VectorLayer
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property Thematic() As ThematicLayer
        Get
            Return New ThematicLayer(myControl, Me)
        End Get
    End Property
End Class
End Namespace
