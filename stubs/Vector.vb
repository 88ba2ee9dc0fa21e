' Stand-in for the outside map engine: vector layers read from ESRI shapefiles (through the NuGet
' package NetTopologySuite.IO.Esri.Shapefile), their shapes, and the thematic data attached to
' them (DraberioMap3). Shapes are drawn plainly with GDI+.
Imports System.Drawing.Drawing2D
Imports NetTopologySuite.Geometries
Imports DraberioMapLibrary3

Namespace DraberioMap3

    ''' <summary>One shape: VectorType 1 point, 2 line, 3 polygon; Parts are the start indexes of its parts in X and Y.</summary>
    Public Class CVector
        Public VectorType As Integer
        Public ID As String
        Public Name As String
        Public Parts() As Integer
        Public X() As Double
        Public Y() As Double

        Public ReadOnly Property FullExtent() As CExtent
            Get
                Return New CExtent(X.Min, Y.Min, X.Max, Y.Max)
            End Get
        End Property

        Friend Function PartEnd(ByVal p As Integer) As Integer
            Return If(p + 1 < Parts.Length, Parts(p + 1), X.Length) - 1
        End Function

        ''' <summary>Inside the polygon, or within Tolerance map units of the line or point.</summary>
        Friend Function Hit(ByVal px As Double, ByVal py As Double, ByVal Tolerance As Double) As Boolean
            Dim inside As Boolean = False
            For p As Integer = 0 To Parts.Length - 1
                For i As Integer = Parts(p) To PartEnd(p)
                    If VectorType = 1 Then
                        If Math.Sqrt((X(i) - px) ^ 2 + (Y(i) - py) ^ 2) <= Tolerance Then Return True
                        Continue For
                    End If
                    If i = PartEnd(p) Then Continue For
                    Dim x1 As Double = X(i), y1 As Double = Y(i), x2 As Double = X(i + 1), y2 As Double = Y(i + 1)
                    If VectorType = 3 AndAlso ((y1 > py) <> (y2 > py)) AndAlso px < x1 + (py - y1) * (x2 - x1) / (y2 - y1) Then inside = Not inside
                    Dim l2 As Double = (x2 - x1) ^ 2 + (y2 - y1) ^ 2
                    Dim t As Double = If(l2 = 0, 0, Math.Max(0, Math.Min(1, ((px - x1) * (x2 - x1) + (py - y1) * (y2 - y1)) / l2)))
                    If Math.Sqrt((x1 + t * (x2 - x1) - px) ^ 2 + (y1 + t * (y2 - y1) - py) ^ 2) <= Tolerance Then Return True
                Next
            Next
            Return inside
        End Function
    End Class

    Public Class CVectors
        Friend myList As New List(Of CVector)

        Public ReadOnly Property Count() As Integer
            Get
                Return myList.Count
            End Get
        End Property

        ''' <summary>1-based.</summary>
        Default Public ReadOnly Property Item(ByVal Index As Integer) As CVector
            Get
                Return myList(Index - 1)
            End Get
        End Property
    End Class

    Partial Public Class CVectorLayer
        Inherits CLayerBase
        Implements ILabel, IDataSet
        Public ReadOnly Property Vectors As New CVectors
        Public ReadOnly Property Data As CVectorData
        ''' <summary>7.5 pt: a whole 10 px at 96 dpi.</summary>
        Public ReadOnly Property Font As IFont = New CFont With {.Size = 7.5} Implements ILabel.Font
        Public Property Tag As String Implements ILabel.Tag
        Public Property ScaleLabel As Boolean Implements ILabel.ScaleLabel
        Public Property Style As mplLabelStyle Implements ILabel.Style
        Public ReadOnly Property Border As _IBorder = New CBorder Implements ILabel.Border

        Friend Sub New(ByVal File As String)
            MyBase.New(File)
            Data = New CVectorData(Me)
        End Sub

        Public ReadOnly Property TilesFileName(ByVal Index As Integer) As String
            Get
                Return Nothing
            End Get
        End Property

        ''' <summary>The data's visibility, as the layer's IDataSet.</summary>
        Private Property DataVisible As Boolean Implements IDataSet.Visible
            Get
                Return Data.Visible
            End Get
            Set(ByVal value As Boolean)
                Data.Visible = value
            End Set
        End Property

        ''' <summary>The IDs of the vectors, in order (0-based String array).</summary>
        Public Sub GetVectorIDs(ByRef IDs As Array)
            IDs = Vectors.myList.Select(Function(v) v.ID).ToArray
        End Sub

        ''' <summary>Reads a shapefile; the ID and NAME fields of its .dbf give IDs and names (else the record number and "").</summary>
        Friend Shared Function FromShapefile(ByVal File As String) As CVectorLayer
            Dim l As New CVectorLayer(File)
            Dim n As Integer = 0
            For Each f In NetTopologySuite.IO.Esri.Shapefile.ReadAllFeatures(File)
                n += 1
                Dim v As CVector = FromGeometry(f.Geometry)
                If v Is Nothing Then Continue For
                v.ID = n.ToString : v.Name = ""
                For Each a As String In f.Attributes.GetNames
                    If a.ToUpper = "ID" Then v.ID = CStr(f.Attributes(a)).Trim
                    If a.ToUpper = "NAME" Then v.Name = CStr(f.Attributes(a)).Trim
                Next
                l.Vectors.myList.Add(v)
            Next
            l.ComputeExtent()
            Return l
        End Function

        Friend Sub ComputeExtent()
            If Vectors.Count = 0 Then Return
            myExtent = New CExtent(Vectors.myList.Min(Function(v) v.X.Min), Vectors.myList.Min(Function(v) v.Y.Min), Vectors.myList.Max(Function(v) v.X.Max), Vectors.myList.Max(Function(v) v.Y.Max))
        End Sub

        Friend Shared Function FromGeometry(ByVal g As Geometry) As CVector
            If g Is Nothing OrElse g.IsEmpty Then Return Nothing
            Dim v As New CVector
            Dim parts As New List(Of Coordinate())
            For i As Integer = 0 To g.NumGeometries - 1
                Dim part As Geometry = g.GetGeometryN(i)
                If TypeOf part Is Polygon Then
                    Dim p As Polygon = CType(part, Polygon)
                    parts.Add(p.ExteriorRing.Coordinates)
                    parts.AddRange(p.InteriorRings.Select(Function(r) r.Coordinates))
                Else
                    parts.Add(part.Coordinates)
                End If
            Next
            v.VectorType = If(TypeOf g Is IPuntal, 1, If(TypeOf g Is ILineal, 2, 3))
            v.Parts = New Integer(parts.Count - 1) {}
            Dim all As New List(Of Coordinate)
            For i As Integer = 0 To parts.Count - 1
                v.Parts(i) = all.Count
                all.AddRange(parts(i))
            Next
            v.X = all.Select(Function(c) c.X).ToArray
            v.Y = all.Select(Function(c) c.Y).ToArray
            Return v
        End Function

        Friend Overrides Sub Draw(ByVal g As Graphics, ByVal d As CDisplay)
            Dim thematic As Boolean = Data.Valid AndAlso Data.Visible
            Dim pr As CDataProperties = Data.Properties
            For i As Integer = 0 To Vectors.Count - 1
                Dim v As CVector = Vectors.myList(i)
                Dim fillColor As Color = ColorTranslator.FromOle(Fill.Color)
                Dim size As Double = If(Symbol.Size < 0, -Symbol.Size, Symbol.Size / d.Factor)
                If thematic Then
                    Dim value As Double = Data.FeatureValue(i)
                    Dim special As CValueRange = Nothing
                    If Double.IsNaN(value) Then
                        special = pr.MissingValue
                        If Not special.Enabled Then Continue For
                    ElseIf pr.NoDataValue.Contains(value) Then
                        special = pr.NoDataValue
                    ElseIf pr.MissingValue.Contains(value) Then
                        special = pr.MissingValue
                    ElseIf pr.ZeroValue.Contains(value) Then
                        special = pr.ZeroValue
                    End If
                    If special IsNot Nothing Then
                        If special.Transparent Then Continue For
                        fillColor = ColorTranslator.FromOle(special.Color)
                    Else
                        Dim j As Integer = pr.ClassOf(value)
                        If pr.RangeFormat = DATARANGE_FORMAT.COLOR_ONLY OrElse pr.RangeFormat = DATARANGE_FORMAT.COLOR_AND_SIZE Then fillColor = ColorTranslator.FromOle(pr.Color(j))
                        If pr.RangeFormat = DATARANGE_FORMAT.SIZE_ONLY OrElse pr.RangeFormat = DATARANGE_FORMAT.COLOR_AND_SIZE Then
                            size = pr.RangeSizeFirst + If(pr.NrOfClasses > 1, (j - 1) * (pr.RangeSizeLast - pr.RangeSizeFirst) / (pr.NrOfClasses - 1), 0)
                        End If
                    End If
                End If
                DrawVector(g, d, v, fillColor, size)
            Next
            If Style <> mplLabelStyle.mplLabelStyleNone Then DrawLabels(g, d)
        End Sub

        ''' <summary>
        ''' Draws a label per feature: styles 1-3 show its data value, 64-66 its ID and 67-69 its
        ''' name, above, aside or centred on the middle of its extent, in the label font and colour
        ''' (Win32), turned by the baseline angle (tenths of a degree), over the border's fill and line.
        ''' </summary>
        Private Sub DrawLabels(ByVal g As Graphics, ByVal d As CDisplay)
            Dim s As Integer = CInt(Style)
            Dim position As Integer = If(s >= 64, (s - 64) Mod 3, s - 1)
            Using f As Font = CType(Font, CFont).ToFont, b As New SolidBrush(ColorTranslator.FromWin32(Font.Color))
                For i As Integer = 0 To Vectors.Count - 1
                    Dim v As CVector = Vectors.myList(i)
                    Dim text As String = If(s >= 67, v.Name, If(s >= 64, v.ID, If(Data.Valid, Data.FeatureValue(i).ToString(Data.Properties.ValueFormat), "")))
                    If String.IsNullOrEmpty(text) Then Continue For
                    Dim e As CExtent = v.FullExtent
                    Dim at As PointF = d.ToPixel((e.xMin + e.xMax) / 2, (e.yMin + e.yMax) / 2)
                    Dim size As SizeF = g.MeasureString(text, f)
                    Dim box As New RectangleF(New PointF(-size.Width / 2, -size.Height / 2), size)
                    If position = 0 Then box.Y -= size.Height
                    If position = 1 Then box.X += size.Width / 2 + 4
                    Dim state = g.Save()
                    g.TranslateTransform(at.X, at.Y)
                    g.RotateTransform(CSng(-Font.AngleBaseLine / 10))
                    If Border.Style <> 0 Then
                        Using fb As New SolidBrush(ColorTranslator.FromOle(Border.Fill.Color)), lp As New Pen(ColorTranslator.FromOle(Border.Line.Color))
                            If Border.Style = 3 Then g.FillEllipse(fb, box) : g.DrawEllipse(lp, box) Else g.FillRectangle(fb, box) : g.DrawRectangle(lp, box.X, box.Y, box.Width, box.Height)
                        End Using
                    End If
                    g.DrawString(text, f, b, box.Location)
                    g.Restore(state)
                Next
            End Using
        End Sub

        Private Sub DrawVector(ByVal g As Graphics, ByVal d As CDisplay, ByVal v As CVector, ByVal fillColor As Color, ByVal size As Double)
            Using pen As Pen = LinePen(d.Factor), brush As Brush = FillBrush(fillColor)
                For p As Integer = 0 To v.Parts.Length - 1
                    Dim pts As New List(Of PointF)
                    For i As Integer = v.Parts(p) To v.PartEnd(p)
                        pts.Add(d.ToPixel(v.X(i), v.Y(i)))
                    Next
                    Select Case v.VectorType
                        Case 1
                            For Each pt As PointF In pts
                                CSymbolDraw.Draw(g, CType(Symbol, CSymbol), pt, CSng(size), fillColor, pen)
                            Next
                        Case 2
                            If pen IsNot Nothing AndAlso pts.Count > 1 Then g.DrawLines(pen, pts.ToArray)
                        Case 3
                            If brush IsNot Nothing AndAlso pts.Count > 2 Then g.FillPolygon(brush, pts.ToArray)
                            If pen IsNot Nothing AndAlso pts.Count > 1 Then g.DrawPolygon(pen, pts.ToArray)
                    End Select
                Next
            End Using
        End Sub

        Friend Overrides ReadOnly Property Classes() As CDataProperties
            Get
                Return If(Data.Valid AndAlso Data.Visible, Data.Properties, Nothing)
            End Get
        End Property
    End Class

    ''' <summary>Draws point symbols: square, circle, triangle, star, a font character or a picture.</summary>
    Friend Module CSymbolDraw
        Friend Sub Draw(ByVal g As Graphics, ByVal s As CSymbol, ByVal pt As PointF, ByVal size As Single, ByVal fillColor As Color, ByVal pen As Pen)
            Dim r As New RectangleF(pt.X - size / 2, pt.Y - size / 2, size, size)
            Dim poly() As PointF = Nothing
            Select Case s.Style
                Case mplSymbolStyle.mplPointInvisible : Return
                Case mplSymbolStyle.mplPointSquare : poly = {r.Location, New PointF(r.Right, r.Top), New PointF(r.Right, r.Bottom), New PointF(r.Left, r.Bottom)}
                Case mplSymbolStyle.mplPointTriangle : poly = {New PointF(pt.X, r.Top), New PointF(r.Right, r.Bottom), New PointF(r.Left, r.Bottom)}
                Case mplSymbolStyle.mplPointStar
                    poly = Enumerable.Range(0, 10).Select(Function(k) New PointF(CSng(pt.X + Math.Sin(k * Math.PI / 5) * size / If(k Mod 2 = 0, 2, 5)), CSng(pt.Y - Math.Cos(k * Math.PI / 5) * size / If(k Mod 2 = 0, 2, 5)))).ToArray
                Case mplSymbolStyle.mplPointCharacter
                    Using f As New Font(s.Font.Name, Math.Max(size, 1), GraphicsUnit.Pixel), b As New SolidBrush(fillColor), sf As New StringFormat With {.Alignment = StringAlignment.Center, .LineAlignment = StringAlignment.Center}
                        g.DrawString(ChrW(s.Character), f, b, pt, sf)
                    End Using
                    Return
                Case mplSymbolStyle.mplPointPicture
                    If s.Tag IsNot Nothing AndAlso IO.File.Exists(s.Tag) Then
                        Using img As Image = Image.FromFile(s.Tag)
                            g.DrawImage(img, r)
                        End Using
                    End If
                    Return
            End Select
            Using b As New SolidBrush(fillColor)
                If poly Is Nothing Then
                    g.FillEllipse(b, r)
                    If pen IsNot Nothing Then g.DrawEllipse(pen, r)
                Else
                    g.FillPolygon(b, poly)
                    If pen IsNot Nothing Then g.DrawPolygon(pen, poly)
                End If
            End Using
        End Sub
    End Module
End Namespace
