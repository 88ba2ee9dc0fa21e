' Stand-in for the outside map engine: the layer collection, the common part of every layer, and
' the plain legend (DraberioMap3). Indexes are 1-based, as in the engine.
Imports System.Drawing.Drawing2D
Imports DraberioMapLibrary3

Namespace DraberioMap3

    Public MustInherit Class CLayerBase
        Implements ILayer, ILayerLegend
        Private Shared ReadOnly Palette() As Color = {Color.FromArgb(255, 200, 120), Color.FromArgb(140, 200, 120), Color.FromArgb(120, 170, 230), Color.FromArgb(230, 140, 160), Color.FromArgb(200, 180, 230)}
        Private Shared myCount As Integer
        Private myKey As String
        Private myFile As String
        Private myStore As Object()
        Protected myExtent As New CExtent
        Public Property Name As String Implements ILayer.Name
        Public Property Visible As Boolean = True Implements ILayer.Visible
        Public Property Selectable As Boolean = True Implements ILayer.Selectable
        Public Property InLegend As Boolean = True Implements ILayer.InLegend
        Public ReadOnly Property ZoomRange As New CZoomRange Implements ILayer.ZoomRange
        Public ReadOnly Property Symbol As _ISymbol = New CSymbol Implements ILayer.Symbol
        Public ReadOnly Property Line As New CLine Implements ILayer.Line
        Public ReadOnly Property Fill As New CFill Implements ILayer.Fill

        Protected Sub New(ByVal File As String)
            myCount += 1
            myKey = "L" & myCount
            myFile = File
            Fill.Color = ColorTranslator.ToOle(Palette((myCount - 1) Mod Palette.Length))
        End Sub

        Public ReadOnly Property Key As String Implements ILayer.Key
            Get
                Return myKey
            End Get
        End Property

        Public ReadOnly Property File As String Implements ILayer.File
            Get
                Return myFile
            End Get
        End Property

        Public ReadOnly Property FullExtent As CExtent Implements ILayer.FullExtent
            Get
                Return myExtent
            End Get
        End Property

        ''' <summary>The stand-in reads no tiled layers.</summary>
        Public ReadOnly Property TilesCount() As Integer
            Get
                Return 0
            End Get
        End Property

        ''' <summary>Keeps a copy of the layer's settings for Restore, a vector layer's labels included.</summary>
        Public Sub Store() Implements ILayer.Store
            myStore = {Name, Visible, Selectable, InLegend, ZoomRange.Min, ZoomRange.Max, Line.Color, Line.Width, Line.Style, Fill.Color, Fill.Style, Symbol.Style, Symbol.Size, Symbol.Character, Symbol.Tag, CFont.Copy(Symbol.Font), Nothing}
            Dim l As ILabel = TryCast(Me, ILabel)
            If l IsNot Nothing Then myStore(16) = New Object() {l.Style, l.Tag, l.ScaleLabel, CFont.Copy(l.Font), l.Border.Style, l.Border.Fill.Color, l.Border.Fill.Style, l.Border.Line.Color, l.Border.Line.Width, l.Border.Line.Style}
        End Sub

        Public Sub Restore() Implements ILayer.Restore
            If myStore Is Nothing Then Return
            Name = myStore(0) : Visible = myStore(1) : Selectable = myStore(2) : InLegend = myStore(3)
            ZoomRange.Min = myStore(4) : ZoomRange.Max = myStore(5)
            Line.Color = myStore(6) : Line.Width = myStore(7) : Line.Style = myStore(8)
            Fill.Color = myStore(9) : Fill.Style = myStore(10)
            Symbol.Style = myStore(11) : Symbol.Size = myStore(12) : Symbol.Character = myStore(13) : Symbol.Tag = myStore(14)
            CFont.Copy(myStore(15), Symbol.Font)
            Dim l As ILabel = TryCast(Me, ILabel), s As Object() = myStore(16)
            If l Is Nothing Then Return
            l.Style = s(0) : l.Tag = s(1) : l.ScaleLabel = s(2) : CFont.Copy(s(3), l.Font)
            l.Border.Style = s(4) : l.Border.Fill.Color = s(5) : l.Border.Fill.Style = s(6)
            l.Border.Line.Color = s(7) : l.Border.Line.Width = s(8) : l.Border.Line.Style = s(9)
        End Sub

        Public Sub RemoveStore() Implements ILayer.RemoveStore
            myStore = Nothing
        End Sub

        ''' <summary>Draws the layer into the display's bitmap.</summary>
        Friend MustOverride Sub Draw(ByVal g As Graphics, ByVal d As CDisplay)

        ''' <summary>Shown at this zoom factor: inside ZoomRange, a bound of 0 or less being open.</summary>
        Friend Function InRange(ByVal factor As Double) As Boolean
            If ZoomRange.Min > 0 AndAlso factor < ZoomRange.Min Then Return False
            If ZoomRange.Max > 0 AndAlso factor > ZoomRange.Max Then Return False
            Return True
        End Function

        ''' <summary>The classification of the data the layer shows; Nothing when it shows none.</summary>
        Friend Overridable ReadOnly Property Classes() As CDataProperties
            Get
                Return Nothing
            End Get
        End Property

        ''' <summary>Legend rows: the layer's name (class 0), then its classes with their labels.</summary>
        Friend Function LegendRows() As List(Of KeyValuePair(Of String, Integer))
            Dim rows As New List(Of KeyValuePair(Of String, Integer)) From {New KeyValuePair(Of String, Integer)(Name, 0)}
            If Classes IsNot Nothing Then
                For j As Integer = 1 To Classes.NrOfClasses
                    rows.Add(New KeyValuePair(Of String, Integer)(Classes.Label(j), j))
                Next
            End If
            Return rows
        End Function

        ''' <summary>Draws the swatch of a legend row: class 0 in the layer's own fill and line, a class in its colour.</summary>
        Friend Sub DrawSwatch(ByVal g As Graphics, ByVal r As Rectangle, ByVal ClassIndex As Integer)
            If ClassIndex > 0 Then
                Using b As New SolidBrush(ColorTranslator.FromOle(Classes.Color(ClassIndex)))
                    g.FillRectangle(b, r)
                End Using
                g.DrawRectangle(Pens.Black, r)
                Return
            End If
            Using b As Brush = FillBrush(ColorTranslator.FromOle(Fill.Color))
                If b IsNot Nothing Then g.FillRectangle(b, r)
            End Using
            Using p As Pen = LinePen(1)
                If p IsNot Nothing Then g.DrawRectangle(p, r)
            End Using
        End Sub

        ''' <summary>The fill's brush in the given colour; Nothing when the fill is transparent.</summary>
        Friend Function FillBrush(ByVal c As Color) As Brush
            Select Case Fill.Style
                Case 0 : Return New SolidBrush(c)
                Case 1 : Return Nothing
                Case Else
                    Dim h() As HatchStyle = {HatchStyle.Horizontal, HatchStyle.Vertical, HatchStyle.ForwardDiagonal, HatchStyle.BackwardDiagonal, HatchStyle.Cross, HatchStyle.DiagonalCross}
                    Return New HatchBrush(h(Math.Min(Fill.Style - 2, 5)), c, Color.Transparent)
            End Select
        End Function

        ''' <summary>The line's pen (width in pixels when negative, else in map units); Nothing when invisible.</summary>
        Friend Function LinePen(ByVal Factor As Double) As Pen
            If Line.Style = 5 Then Return Nothing
            Dim w As Double = If(Line.Width < 0, -Line.Width, If(Factor > 0, Line.Width / Factor, 1))
            Dim p As New Pen(ColorTranslator.FromOle(Line.Color), CSng(Math.Max(w, 1)))
            Dim dash() As DashStyle = {DashStyle.Solid, DashStyle.Dash, DashStyle.Dot, DashStyle.DashDot, DashStyle.DashDotDot}
            If Line.Style >= 1 AndAlso Line.Style <= 4 Then p.DashStyle = dash(Line.Style)
            Return p
        End Function

        ''' <summary>Measures this layer's own legend rows.</summary>
        Public Sub GetLegendExtent(ByVal hDC As Long, ByRef Width As Integer, ByRef Height As Integer) Implements ILayerLegend.GetLegendExtent
            Using g As Graphics = Graphics.FromHdc(New IntPtr(hDC))
                CLayers.MeasureLegend(g, Nothing, New CLayerBase() {Me}, Width, Height)
            End Using
        End Sub

        ''' <summary>Draws the layer's swatch into Width x Height at Left, Top (its legend rows when no size is given).</summary>
        Public Sub DrawLegend(ByVal hDC As Long, ByVal Left As Integer, ByVal Top As Integer, Optional ByVal Width As Integer = 0, Optional ByVal Height As Integer = 0, Optional ByVal Index As Integer = 0, Optional ByVal Options As Integer = 0) Implements ILayerLegend.DrawLegend
            Using g As Graphics = Graphics.FromHdc(New IntPtr(hDC))
                If Width > 0 AndAlso Height > 0 Then
                    DrawSwatch(g, New Rectangle(Left, Top, Width - 1, Height - 1), 0)
                Else
                    CLayers.PaintLegend(g, Nothing, New CLayerBase() {Me}, Left, Top)
                End If
            End Using
        End Sub
    End Class

    Public Class CLayers
        Implements ILayerLegend
        Private myList As New List(Of CLayerBase)
        Private myMap As CMap

        Friend Sub New(ByVal map As CMap)
            myMap = map
        End Sub

        Public ReadOnly Property Count() As Integer
            Get
                Return myList.Count
            End Get
        End Property

        Default Public ReadOnly Property Item(ByVal Index As Integer) As ILayer
            Get
                Return myList(Index - 1)
            End Get
        End Property

        Default Public ReadOnly Property Item(ByVal Key As String) As ILayer
            Get
                Return myList.Find(Function(l) l.Key = Key)
            End Get
        End Property

        Friend ReadOnly Property List() As List(Of CLayerBase)
            Get
                Return myList
            End Get
        End Property

        ''' <summary>Loads a layer file by its kind; Nothing when it cannot be read.</summary>
        Public Function Add(ByVal File As String) As ILayer
            Dim l As CLayerBase = Nothing
            Try
                Select Case IO.Path.GetExtension(File).ToLower
                    Case ".shp" : l = CVectorLayer.FromShapefile(File)
                    Case ".mpl" : l = CVectorLayer.FromMpl(File)
                    Case ".asc" : l = DraberioGrid3.CD2Grid.FromAscii(File)
                    Case ".bmp", ".png", ".jpg", ".jpeg", ".gif", ".tif", ".tiff" : l = CImageLayer.FromPicture(File)
                End Select
            Catch ex As Exception
                l = Nothing
            End Try
            If l IsNot Nothing Then myList.Add(l)
            Return l
        End Function

        Public Function MoveTo(ByVal FromIndex As Integer, ByVal ToIndex As Integer) As Boolean
            If FromIndex < 1 OrElse FromIndex > Count OrElse ToIndex < 1 OrElse ToIndex > Count Then Return False
            Dim l As CLayerBase = myList(FromIndex - 1)
            myList.RemoveAt(FromIndex - 1)
            myList.Insert(ToIndex - 1, l)
            Return True
        End Function

        Public Function MoveUp(ByVal Index As Integer) As Boolean
            Return MoveTo(Index, Index - 1)
        End Function

        Public Function MoveDown(ByVal Index As Integer) As Boolean
            Return MoveTo(Index, Index + 1)
        End Function

        Public Function Remove(ByVal Index As Integer) As Boolean
            If Index < 1 OrElse Index > Count Then Return False
            myList.RemoveAt(Index - 1)
            Return True
        End Function

        Public Function Remove(ByVal Key As String) As Boolean
            Return myList.RemoveAll(Function(l) l.Key = Key) > 0
        End Function

        Private Function LegendLayers() As CLayerBase()
            Return myList.Where(Function(l) l.InLegend).ToArray
        End Function

        Public Sub GetLegendExtent(ByVal hDC As Long, ByRef Width As Integer, ByRef Height As Integer) Implements ILayerLegend.GetLegendExtent
            Using g As Graphics = Graphics.FromHdc(New IntPtr(hDC))
                MeasureLegend(g, myMap.Legends(1), LegendLayers, Width, Height)
            End Using
        End Sub

        Public Sub DrawLegend(ByVal hDC As Long, ByVal Left As Integer, ByVal Top As Integer, Optional ByVal Width As Integer = 0, Optional ByVal Height As Integer = 0, Optional ByVal Index As Integer = 0, Optional ByVal Options As Integer = 0) Implements ILayerLegend.DrawLegend
            Using g As Graphics = Graphics.FromHdc(New IntPtr(hDC))
                PaintLegend(g, myMap.Legends(1), LegendLayers, Left, Top)
            End Using
        End Sub

        Private Const Margin As Integer = 4, SwatchWidth As Integer = 20

        Private Shared Function LegendFont(ByVal lgd As CLegend) As Font
            Return If(lgd Is Nothing, New Font("Arial", 8), CType(lgd.Font, CFont).ToFont)
        End Function

        ''' <summary>The size of exactly what PaintLegend draws: the caption, then a row per legend row.</summary>
        Friend Shared Sub MeasureLegend(ByVal g As Graphics, ByVal lgd As CLegend, ByVal layers As CLayerBase(), ByRef Width As Integer, ByRef Height As Integer)
            Using f As Font = LegendFont(lgd)
                Dim rowH As Integer = CInt(Math.Ceiling(f.GetHeight(g))) + 2
                Dim w As Single = 0, h As Integer = Margin
                If lgd IsNot Nothing AndAlso Not String.IsNullOrEmpty(lgd.Caption) Then
                    w = g.MeasureString(lgd.Caption, f).Width
                    h += rowH
                End If
                For Each l As CLayerBase In layers
                    For Each row In l.LegendRows
                        w = Math.Max(w, SwatchWidth + Margin + g.MeasureString(row.Key, f).Width)
                        h += rowH
                    Next
                Next
                Width = If(h = Margin, 0, CInt(Math.Ceiling(w)) + 2 * Margin)
                Height = If(h = Margin, 0, h + Margin)
            End Using
        End Sub

        Friend Shared Sub PaintLegend(ByVal g As Graphics, ByVal lgd As CLegend, ByVal layers As CLayerBase(), ByVal Left As Integer, ByVal Top As Integer)
            Dim w, h As Integer
            MeasureLegend(g, lgd, layers, w, h)
            If w = 0 Then Return
            Using f As Font = LegendFont(lgd), b As New SolidBrush(If(lgd Is Nothing, Color.Black, ColorTranslator.FromOle(lgd.Font.Color)))
                Dim rowH As Integer = CInt(Math.Ceiling(f.GetHeight(g))) + 2
                If lgd IsNot Nothing Then
                    Using bg As New SolidBrush(ColorTranslator.FromOle(lgd.BackColor))
                        g.FillRectangle(bg, Left, Top, w, h)
                    End Using
                    If lgd.BorderStyle <> 0 Then g.DrawRectangle(Pens.Black, Left, Top, w - 1, h - 1)
                End If
                Dim y As Integer = Top + Margin
                If lgd IsNot Nothing AndAlso Not String.IsNullOrEmpty(lgd.Caption) Then
                    g.DrawString(lgd.Caption, f, b, Left + Margin, y)
                    y += rowH
                End If
                For Each l As CLayerBase In layers
                    For Each row In l.LegendRows
                        l.DrawSwatch(g, New Rectangle(Left + Margin, y + 2, SwatchWidth, rowH - 5), row.Value)
                        g.DrawString(row.Key, f, b, Left + Margin + SwatchWidth + Margin, y)
                        y += rowH
                    Next
                Next
            End Using
        End Sub
    End Class

    ''' <summary>Legends(1) is the legend, 2 the title and 3 the subtitle.</summary>
    Public Class CLegends
        Private myItems() As CLegend = {New CLegend, New CLegend, New CLegend}

        Default Public ReadOnly Property Item(ByVal Index As Integer) As CLegend
            Get
                Return myItems(Index - 1)
            End Get
        End Property
    End Class

    Public Class CLegend
        Public Caption As String = ""
        Public Left As Double
        Public Top As Double
        Public Visible As Boolean
        Public BackColor As Integer = &HFFFFFF
        Public Font As IFont = New CFont
        Public BorderStyle As Integer = 1
    End Class
End Namespace
