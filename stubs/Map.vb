' Stand-in for the outside map engine: the map itself (DraberioMap3.CMap), its selections, and the
' plain drawing of its layers into the display bitmap.
Imports DraberioMapLibrary3

Namespace DraberioMap3

    Partial Public Class CMap
        Public ReadOnly Property Display As New CDisplay
        Public ReadOnly Property Layers As CLayers
        Public ReadOnly Property Selections As New CSelections
        Public ReadOnly Property Legends As New CLegends
        Public Property UnitMeter As Double = 1
        Public Property BackColor As Integer = &HFFFFFF
        Public Property IgnoreDataThematic As Boolean
        Public Property DataThematic As Boolean
        Public Property Caption As String = ""
        Public Property WrapDateline As Boolean
        Public Property ZoomExtent As New CExtent
        ''' <summary>Whether the display bitmap shows the selection inverted.</summary>
        Private myHighlighted As Boolean

        Public Event LayerFileNotFound(ByVal Filename As String, ByRef NewFilename As String, ByRef CancelAll As Boolean)
        ''' <summary>hDC is 0: the display's handle does not fit an Integer on 64-bit systems.</summary>
        Public Event MapDrawBegin(ByVal hDC As Integer, ByRef Cancel As Boolean, ByRef Printing As Boolean)
        Public Event LayerDrawFinished(ByVal hDC As Integer, ByVal LayerIndex As Integer, ByVal Printing As Boolean, ByRef Cancel As Boolean)

        Public Sub New()
            Layers = New CLayers(Me)
        End Sub

        ''' <summary>Map units per pixel of the display; 0 before a display is set.</summary>
        Public ReadOnly Property ZoomFactor() As Double
            Get
                Return Display.Factor
            End Get
        End Property

        ''' <summary>The union of the layers' extents.</summary>
        Public ReadOnly Property FullExtent() As CExtent
            Get
                If Layers.Count = 0 Then Return New CExtent
                Dim l = Layers.List
                Return New CExtent(l.Min(Function(x) x.FullExtent.xMin), l.Min(Function(x) x.FullExtent.yMin), l.Max(Function(x) x.FullExtent.xMax), l.Max(Function(x) x.FullExtent.yMax))
            End Get
        End Property

        Public ReadOnly Property Valid() As Boolean
            Get
                Return Layers.Count > 0
            End Get
        End Property

        ''' <summary>Draws the background (when Cls) and every visible layer in its zoom range.</summary>
        Public Sub Redraw(ByVal Cls As Boolean)
            If Display.Bitmap Is Nothing Then Return
            If Cls Then
                Using g As Graphics = Graphics.FromImage(Display.Bitmap)
                    g.Clear(Color.FromArgb(255, ColorTranslator.FromOle(BackColor)))
                End Using
            End If
            DrawMap(1, Layers.Count)
            myHighlighted = False
        End Sub

        ''' <summary>Draws layers First to Last (1-based) over what the display holds.</summary>
        Public Sub DrawMap(ByVal First As Integer, ByVal Last As Integer)
            If Display.Bitmap Is Nothing Then Return
            Dim cancel As Boolean = False
            RaiseEvent MapDrawBegin(0, cancel, False)
            If cancel Then Return
            ZoomExtent = Display.ZoomExtent.Copy
            Using g As Graphics = Graphics.FromImage(Display.Bitmap)
                For i As Integer = Math.Max(First, 1) To Math.Min(Last, Layers.Count)
                    Dim l As CLayerBase = Layers.List(i - 1)
                    If l.Visible AndAlso l.InRange(ZoomFactor) Then l.Draw(g, Display)
                    RaiseEvent LayerDrawFinished(0, i, False, cancel)
                    If cancel Then Exit For
                Next
            End Using
        End Sub

        ''' <summary>Adds a layer file with its data file; returns the new layer's 1-based index, 0 on failure.</summary>
        Public Function LoadData(ByVal DataFile As String, ByVal LayerFile As String) As Integer
            Dim l As CVectorLayer = TryCast(Layers.Add(LayerFile), CVectorLayer)
            If l Is Nothing Then Return 0
            l.Data.OpenDataByFile(DataFile, Nothing)
            l.Data.Visible = l.Data.Valid
            DataThematic = l.Data.Valid
            Return Layers.Count
        End Function

        ''' <summary>Clears the selection and its highlight.</summary>
        Public Sub ClearSelection()
            If myHighlighted Then SelectionInvert()
            Selections.Clear()
        End Sub

        ''' <summary>Inverts the pixels of the selected shapes in the display bitmap, showing or removing the highlight.</summary>
        Public Sub SelectionInvert()
            If Display.Bitmap Is Nothing Then Return
            myHighlighted = Not myHighlighted
            Using mask As New Bitmap(Display.Bitmap.Width, Display.Bitmap.Height), g As Graphics = Graphics.FromImage(mask)
                For Each s As CSelection In Selections.myList
                    Dim l As CVectorLayer = TryCast(Layers.List(s.LayerIndex), CVectorLayer)
                    If l Is Nothing Then Continue For
                    Dim v As CVector = l.Vectors.myList(s.VectorIndex)
                    For p As Integer = 0 To v.Parts.Length - 1
                        Dim pts = Enumerable.Range(v.Parts(p), v.PartEnd(p) - v.Parts(p) + 1).Select(Function(i) Display.ToPixel(v.X(i), v.Y(i))).ToArray
                        If v.VectorType = 3 AndAlso pts.Length > 2 Then g.FillPolygon(Brushes.Black, pts)
                        If v.VectorType = 2 AndAlso pts.Length > 1 Then g.DrawLines(New Pen(Color.Black, 3), pts)
                        If v.VectorType = 1 Then g.FillRectangle(Brushes.Black, pts(0).X - 4, pts(0).Y - 4, 9, 9)
                    Next
                Next
                For y As Integer = 0 To mask.Height - 1
                    For x As Integer = 0 To mask.Width - 1
                        If mask.GetPixel(x, y).A > 0 Then
                            Dim c As Color = Display.Bitmap.GetPixel(x, y)
                            Display.Bitmap.SetPixel(x, y, Color.FromArgb(c.A, 255 - c.R, 255 - c.G, 255 - c.B))
                        End If
                    Next
                Next
            End Using
        End Sub

        ''' <summary>The shapes hit at a map point on visible, selectable vector layers, topmost layer first.</summary>
        Private Function HitTest(ByVal X As Double, ByVal Y As Double) As List(Of CSelection)
            Dim hits As New List(Of CSelection)
            Dim tolerance As Double = 4 * ZoomFactor
            For li As Integer = Layers.Count - 1 To 0 Step -1
                Dim l As CVectorLayer = TryCast(Layers.List(li), CVectorLayer)
                If l Is Nothing OrElse Not l.Visible OrElse Not l.Selectable Then Continue For
                For vi As Integer = 0 To l.Vectors.Count - 1
                    Dim v As CVector = l.Vectors.myList(vi)
                    If v.Hit(X, Y, tolerance) Then hits.Add(New CSelection(li, vi, v))
                Next
            Next
            Return hits
        End Function

        ''' <summary>
        ''' Selects the topmost shape at a map point (Add 1 keeps the earlier selection), with all
        ''' shapes of its layer that share its ID when GroupByID; returns it, or Nothing.
        ''' </summary>
        Public Function SelectByPoint(ByVal X As Double, ByVal Y As Double, ByVal GroupByID As Boolean, ByVal Add As Integer, ByRef SelectionIndex As Integer, ByVal Notify As Boolean, ByVal Highlight As Boolean) As CSelection
            Dim hits As List(Of CSelection) = HitTest(X, Y)
            If myHighlighted Then SelectionInvert()
            If Add = 0 Then Selections.Clear()
            Dim first As CSelection = hits.FirstOrDefault
            If first IsNot Nothing Then
                SelectionIndex = Selections.Add(first)
                If GroupByID Then
                    Dim l As CVectorLayer = CType(Layers.List(first.LayerIndex), CVectorLayer)
                    For vi As Integer = 0 To l.Vectors.Count - 1
                        If vi <> first.VectorIndex AndAlso l.Vectors.myList(vi).ID = first.VectorID Then Selections.Add(New CSelection(first.LayerIndex, vi, l.Vectors.myList(vi)))
                    Next
                End If
            End If
            If Highlight AndAlso Selections.Count > 0 Then SelectionInvert()
            Return first
        End Function

        ''' <summary>Selects every shape at a map point; returns how many are selected.</summary>
        Public Function SelectByPointExt(ByVal X As Double, ByVal Y As Double, ByVal Add As Integer) As Integer
            If myHighlighted Then SelectionInvert()
            If Add = 0 Then Selections.Clear()
            For Each s As CSelection In HitTest(X, Y)
                Selections.Add(s)
            Next
            Return Selections.Count
        End Function

        ''' <summary>Selects the shapes with an ID on a layer (1-based); returns how many are selected.</summary>
        Public Function SelectByID(ByVal LayerIndex As Integer, ByVal ID As String) As Integer
            If myHighlighted Then SelectionInvert()
            Selections.Clear()
            Dim l As CVectorLayer = TryCast(Layers.List(LayerIndex - 1), CVectorLayer)
            If l IsNot Nothing Then
                For vi As Integer = 0 To l.Vectors.Count - 1
                    If l.Vectors.myList(vi).ID = ID Then Selections.Add(New CSelection(LayerIndex - 1, vi, l.Vectors.myList(vi)))
                Next
            End If
            Return Selections.Count
        End Function
    End Class

    Public Class CSelections
        Friend myList As New List(Of CSelection)

        Public ReadOnly Property Count() As Integer
            Get
                Return myList.Count
            End Get
        End Property

        ''' <summary>1-based.</summary>
        Default Public ReadOnly Property Item(ByVal Index As Integer) As CSelection
            Get
                Return myList(Index - 1)
            End Get
        End Property

        Public Function Add(ByVal Selection As CSelection) As Integer
            myList.Add(Selection)
            Return myList.Count
        End Function

        Public Sub Clear()
            myList.Clear()
        End Sub
    End Class

    ''' <summary>A selected shape: LayerIndex and VectorIndex are 0-based positions.</summary>
    Public Class CSelection
        Public ReadOnly LayerIndex As Integer
        Public ReadOnly TileIndex As Integer
        Public ReadOnly VectorIndex As Integer
        Public ReadOnly VectorType As Integer
        Public ReadOnly VectorID As String
        Public ReadOnly VectorName As String
        Public ReadOnly FullExtent As CExtent

        Friend Sub New(ByVal Layer As Integer, ByVal Index As Integer, ByVal v As CVector)
            LayerIndex = Layer : VectorIndex = Index
            VectorType = v.VectorType : VectorID = v.ID : VectorName = v.Name : FullExtent = v.FullExtent
        End Sub
    End Class
End Namespace
