' Stand-in for the outside map engine: grid layers read from ESRI ASCII grids (.asc) and their Z
' data (DraberioGrid3), and image layers read from pictures with an optional world file
' (DraberioMap3.CImageLayer). Cells and columns are 1-based; rows count downward from Y0, the
' grid's top edge. Hill shading and isolines keep their settings; the stand-in does not draw them.
Imports System.Globalization
Imports DraberioMapLibrary3
Imports DraberioMap3

Namespace DraberioGrid3

    Public Enum slOption
        slCellsAlongLine = 1
    End Enum

    Public Class CShade
        Public Enabled As Boolean
        Public Altitude As Integer = 45
        Public Azimuth As Integer = 315
        Public MinIntensity As Double = 0.2
        Public MidIntensity As Double = 0.6
        Public MaxIntensity As Double = 1
        Public ScaleFactor As Double = 1
        Public ScaleMultiplier As Double = 1
        Public ScaleAutomatic As Boolean = True
        Public NrOfClasses As Integer = 16
        Public FirstShadeIndex As Integer = 1
        Public MidShadeIndex As Integer = 8
        Public MidShadeIndexAutomatic As Boolean = True
        Public VersionLoaded As Integer = 10
        Public CombineOption As Integer
        Friend Data As CZData

        ''' <summary>
        ''' Suggests a Z scale: the cell size against the mean rise of Z per cell across the grid;
        ''' False when the grid has no Z range.
        ''' </summary>
        Public Function GetScaleFactor(ByRef Scale As Double) As Boolean
            If Data Is Nothing OrElse Not Data.Valid Then Return False
            Dim range As Double = Data.Properties.MaxValue - Data.Properties.MinValue
            If range <= 0 Then Return False
            Scale = Data.Grid.ColWidth * Math.Max(Data.Grid.Cols, Data.Grid.Rows) / range
            Return True
        End Function
    End Class

    Public Class CIsoline
        Public Enabled As Boolean
        ''' <summary>Isoline sizes are positive pixels.</summary>
        Public Line As New CLine With {.Width = 1}
        Public LineUseRangeColor As Boolean
        Public LabelVisible As Boolean
        Public LabelAllLines As Boolean
        Public Font As IFont = New CFont
        Public LabelDistance As Double = 1
    End Class

    ''' <summary>The Z values of a grid, Values(col - 1, row - 1), classified like vector data.</summary>
    Public Class CZData
        Implements IData
        Public ReadOnly Property Properties As New CDataProperties
        Public ReadOnly Property Shade As New CShade
        Public ReadOnly Property Isoline As New CIsoline
        Public Property NoData As Double = -9999
        Public Property Smoothing As Boolean
        Public Property Visible As Boolean = True
        Public Property CurParameter As Integer = 1 Implements IData.CurParameter
        Public Property CurTimeStep As Integer Implements IData.CurTimeStep
        Friend Values(,) As Double
        Friend Grid As CD2Grid

        Public ReadOnly Property Valid As Boolean Implements IData.Valid
            Get
                Return Values IsNot Nothing
            End Get
        End Property

        Public ReadOnly Property NrOfParameters As Integer Implements IData.NrOfParameters
            Get
                Return 1
            End Get
        End Property

        Public ReadOnly Property Parameter(ByVal Index As Integer) As String Implements IData.Parameter
            Get
                Return "Z-data"
            End Get
        End Property

        Public ReadOnly Property NrOfTimeSteps As Integer Implements IData.NrOfTimeSteps
            Get
                Return 0
            End Get
        End Property

        Public ReadOnly Property TimeStr(ByVal Index As Integer) As String Implements IData.TimeStr
            Get
                Return Nothing
            End Get
        End Property

        Friend Function IsNoData(ByVal v As Double) As Boolean
            Return v = NoData OrElse Properties.NoDataValue.Contains(v)
        End Function

        ''' <summary>Classifies again: the properties take the minimum and maximum of the cells with data.</summary>
        Friend Sub Reclassify()
            Dim v = Values.Cast(Of Double).Where(Function(x) Not IsNoData(x))
            If Not v.Any Then Return
            Properties.MinValue = v.Min : Properties.MaxValue = v.Max
            If Properties.ClassificationType = CLASS_TYPE.STEPFROMMIN Then Properties.StepValue = 0
            Properties.Reclassify()
        End Sub

        ''' <summary>The values of the cells at (Cols(i), Rows(i)), as an array with their bounds.</summary>
        Public Function GetDataCells(ByVal Cols As Array, ByVal Rows As Array, ByRef Values As Array) As Boolean
            If Not Valid Then Return False
            Values = Array.CreateInstance(GetType(Double), New Integer() {Cols.Length}, New Integer() {Cols.GetLowerBound(0)})
            For i As Integer = Cols.GetLowerBound(0) To Cols.GetUpperBound(0)
                Values.SetValue(Me.Values(CInt(Cols.GetValue(i)) - 1, CInt(Rows.GetValue(i)) - 1), i)
            Next
            Return True
        End Function

        Public Function SetDataCells(ByVal Cols() As Integer, ByVal Rows() As Integer, ByVal Values() As Double) As Boolean
            If Not Valid OrElse Cols.Length <> Rows.Length OrElse Cols.Length <> Values.Length Then Return False
            For i As Integer = 0 To Cols.Length - 1
                Me.Values(Cols(i) - 1, Rows(i) - 1) = Values(i)
            Next
            Reclassify()
            Return True
        End Function
    End Class

    ''' <summary>A grid's attribute data; the stand-in reads none, so it stays not Valid.</summary>
    Public Class CD2GridData
        Inherits CZData
    End Class

    Public Class CD2Grid
        Inherits CLayerBase
        Implements IDataSet
        Public ReadOnly Property ZData As New CZData
        Public ReadOnly Property Data As New CD2GridData
        Public Property Cols As Integer
        Public Property Rows As Integer
        Public Property ColWidth As Double
        Public Property RowWidth As Double
        Public Property X0 As Double
        Public Property Y0 As Double

        Friend Sub New(ByVal File As String)
            MyBase.New(File)
            ZData.Grid = Me
            ZData.Shade.Data = ZData
        End Sub

        ''' <summary>The Z data's visibility, as the layer's IDataSet.</summary>
        Private Property DataVisible As Boolean Implements IDataSet.Visible
            Get
                Return ZData.Visible
            End Get
            Set(ByVal value As Boolean)
                ZData.Visible = value
            End Set
        End Property

        ''' <summary>Reads an ESRI ASCII grid: ncols, nrows, xllcorner (or xllcenter), yllcorner, cellsize, NODATA_value, then the rows from the top.</summary>
        Friend Shared Function FromAscii(ByVal File As String) As CD2Grid
            Dim g As New CD2Grid(File)
            Dim header As New Dictionary(Of String, Double)(StringComparer.OrdinalIgnoreCase)
            Dim cells As New List(Of Double)
            For Each line As String In IO.File.ReadAllLines(File)
                Dim w() As String = line.Split(New Char() {" "c, ControlChars.Tab}, StringSplitOptions.RemoveEmptyEntries)
                If w.Length = 0 Then Continue For
                If Char.IsLetter(w(0)(0)) Then
                    header(w(0)) = Double.Parse(w(1), CultureInfo.InvariantCulture)
                Else
                    cells.AddRange(w.Select(Function(x) Double.Parse(x, CultureInfo.InvariantCulture)))
                End If
            Next
            g.Cols = CInt(header("ncols")) : g.Rows = CInt(header("nrows"))
            g.ColWidth = header("cellsize") : g.RowWidth = g.ColWidth
            g.X0 = If(header.ContainsKey("xllcorner"), header("xllcorner"), header("xllcenter") - g.ColWidth / 2)
            Dim yll As Double = If(header.ContainsKey("yllcorner"), header("yllcorner"), header("yllcenter") - g.RowWidth / 2)
            g.Y0 = yll + g.Rows * g.RowWidth
            g.myExtent = New CExtent(g.X0, yll, g.X0 + g.Cols * g.ColWidth, g.Y0)
            If cells.Count <> g.Cols * g.Rows Then Return Nothing
            If header.ContainsKey("NODATA_value") Then g.ZData.NoData = header("NODATA_value")
            With g.ZData.Properties.NoDataValue
                .Enabled = True : .Min = g.ZData.NoData : .Max = g.ZData.NoData : .Transparent = True
            End With
            ReDim g.ZData.Values(g.Cols - 1, g.Rows - 1)
            For r As Integer = 0 To g.Rows - 1
                For c As Integer = 0 To g.Cols - 1
                    g.ZData.Values(c, r) = cells(r * g.Cols + c)
                Next
            Next
            g.ZData.Reclassify()
            Return g
        End Function

        ''' <summary>The 1-based cell holding a map point; False when it lies outside the grid.</summary>
        Public Function FindCell(ByVal X As Double, ByVal Y As Double, ByRef Col As Integer, ByRef Row As Integer) As Boolean
            Col = CInt(Math.Floor((X - X0) / ColWidth)) + 1
            Row = CInt(Math.Floor((Y0 - Y) / RowWidth)) + 1
            Return Col >= 1 AndAlso Col <= Cols AndAlso Row >= 1 AndAlso Row <= Rows
        End Function

        ''' <summary>The cells along the line from one cell to another, as 1-based arrays of columns and rows.</summary>
        Public Function FindCells(ByVal Col1 As Integer, ByVal Row1 As Integer, ByVal Col2 As Integer, ByVal Row2 As Integer, ByRef Cols As Array, ByRef Rows As Array, ByVal Options As slOption) As Boolean
            Dim n As Integer = Math.Max(Math.Abs(Col2 - Col1), Math.Abs(Row2 - Row1)) + 1
            Cols = Array.CreateInstance(GetType(Integer), New Integer() {n}, New Integer() {1})
            Rows = Array.CreateInstance(GetType(Integer), New Integer() {n}, New Integer() {1})
            For i As Integer = 0 To n - 1
                Dim t As Double = If(n = 1, 0, i / (n - 1))
                Cols.SetValue(CInt(Math.Round(Col1 + t * (Col2 - Col1))), i + 1)
                Rows.SetValue(CInt(Math.Round(Row1 + t * (Row2 - Row1))), i + 1)
            Next
            Return True
        End Function

        Friend Overrides Sub Draw(ByVal g As Graphics, ByVal d As CDisplay)
            If Not ZData.Valid OrElse Not ZData.Visible Then Return
            Dim pr As CDataProperties = ZData.Properties
            For r As Integer = 0 To Rows - 1
                For c As Integer = 0 To Cols - 1
                    Dim v As Double = ZData.Values(c, r)
                    If ZData.IsNoData(v) Then Continue For
                    Dim a As PointF = d.ToPixel(X0 + c * ColWidth, Y0 - r * RowWidth), b As PointF = d.ToPixel(X0 + (c + 1) * ColWidth, Y0 - (r + 1) * RowWidth)
                    Using br As New SolidBrush(ColorTranslator.FromOle(pr.Color(pr.ClassOf(v))))
                        g.FillRectangle(br, a.X, a.Y, b.X - a.X, b.Y - a.Y)
                    End Using
                Next
            Next
        End Sub

        Friend Overrides ReadOnly Property Classes() As CDataProperties
            Get
                Return If(ZData.Valid AndAlso ZData.Visible, ZData.Properties, Nothing)
            End Get
        End Property
    End Class
End Namespace

Namespace DraberioMap3

    ''' <summary>A picture drawn stretched over its extent: from its world file, else one unit a pixel.</summary>
    Public Class CImageLayer
        Inherits CLayerBase
        Public Property Cols As Integer
        Public Property Rows As Integer
        Public Property ColWidth As Double = 1
        Public Property RowWidth As Double = 1
        Private myImage As Image

        Friend Sub New(ByVal File As String)
            MyBase.New(File)
        End Sub

        ''' <summary>
        ''' Reads a picture and its world file (".bpw", ".pgw", ".jgw", ".gfw", ".tfw" or ".wld":
        ''' pixel width, two rotations, pixel height (negative), then the upper-left pixel's centre).
        ''' </summary>
        Friend Shared Function FromPicture(ByVal File As String) As CImageLayer
            Dim l As New CImageLayer(File)
            Using img As Image = Image.FromFile(File)
                l.myImage = New Bitmap(img)
            End Using
            l.Cols = l.myImage.Width : l.Rows = l.myImage.Height
            Dim ext As String = IO.Path.GetExtension(File).ToLower
            Dim world As String = {IO.Path.ChangeExtension(File, ext.Substring(0, 2) & ext.Last & "w"), IO.Path.ChangeExtension(File, ".wld")}.FirstOrDefault(Function(f) IO.File.Exists(f))
            Dim left As Double = 0, top As Double = l.Rows
            If world IsNot Nothing Then
                Dim w() As Double = IO.File.ReadAllLines(world).Where(Function(s) s.Trim.Length > 0).Select(Function(s) Double.Parse(s.Trim, CultureInfo.InvariantCulture)).ToArray
                l.ColWidth = w(0) : l.RowWidth = Math.Abs(w(3))
                left = w(4) - l.ColWidth / 2 : top = w(5) + l.RowWidth / 2
            End If
            l.myExtent = New CExtent(left, top - l.Rows * l.RowWidth, left + l.Cols * l.ColWidth, top)
            Return l
        End Function

        Friend Overrides Sub Draw(ByVal g As Graphics, ByVal d As CDisplay)
            Dim a As PointF = d.ToPixel(myExtent.xMin, myExtent.yMax), b As PointF = d.ToPixel(myExtent.xMax, myExtent.yMin)
            g.InterpolationMode = Drawing2D.InterpolationMode.NearestNeighbor
            g.PixelOffsetMode = Drawing2D.PixelOffsetMode.Half
            g.DrawImage(myImage, New RectangleF(a.X, a.Y, b.X - a.X, b.Y - a.Y))
            g.PixelOffsetMode = Drawing2D.PixelOffsetMode.Default
        End Sub
    End Class
End Namespace
