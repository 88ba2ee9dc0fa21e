' Stand-in for the outside map engine: namespace DraberioMapLibrary3 (extents, fonts, lines and
' fills, symbols, labels, layer and data interfaces, and the classification of data values).
' It keeps the state the wrappers set and does the arithmetic they rely on; it is not the engine.
Namespace DraberioMapLibrary3

    Public Class CExtent
        Public xMin, yMin, xMax, yMax As Double

        Public Sub New()
        End Sub

        Public Sub New(ByVal xMin As Double, ByVal yMin As Double, ByVal xMax As Double, ByVal yMax As Double)
            Me.xMin = xMin : Me.yMin = yMin : Me.xMax = xMax : Me.yMax = yMax
        End Sub

        Friend Function Copy() As CExtent
            Return New CExtent(xMin, yMin, xMax, yMax)
        End Function
    End Class

    Public Interface IFont
        Property Name As String
        Property Size As Double
        Property Bold As Boolean
        Property Italic As Boolean
        Property Underline As Boolean
        Property StrikeThru As Boolean
        Property Color As Integer
        Property AngleBaseLine As Double
        Property AngleCharacters As Double
    End Interface

    Public Class CFont
        Implements IFont
        Public Property Name As String = "Arial" Implements IFont.Name
        Public Property Size As Double = 8 Implements IFont.Size
        Public Property Bold As Boolean Implements IFont.Bold
        Public Property Italic As Boolean Implements IFont.Italic
        Public Property Underline As Boolean Implements IFont.Underline
        Public Property StrikeThru As Boolean Implements IFont.StrikeThru
        Public Property Color As Integer Implements IFont.Color
        Public Property AngleBaseLine As Double Implements IFont.AngleBaseLine
        Public Property AngleCharacters As Double Implements IFont.AngleCharacters

        ''' <summary>Copies every setting of a font into another (a new one when none is given) and returns it.</summary>
        Friend Shared Function Copy(ByVal From As IFont, Optional ByVal Into As IFont = Nothing) As IFont
            If Into Is Nothing Then Into = New CFont
            Into.Name = From.Name : Into.Size = From.Size : Into.Bold = From.Bold : Into.Italic = From.Italic
            Into.Underline = From.Underline : Into.StrikeThru = From.StrikeThru : Into.Color = From.Color
            Into.AngleBaseLine = From.AngleBaseLine : Into.AngleCharacters = From.AngleCharacters
            Return Into
        End Function

        ''' <summary>The GDI+ font this describes, its size in points.</summary>
        Friend Function ToFont() As Font
            Dim style As FontStyle = FontStyle.Regular
            If Bold Then style = style Or FontStyle.Bold
            If Italic Then style = style Or FontStyle.Italic
            If Underline Then style = style Or FontStyle.Underline
            If StrikeThru Then style = style Or FontStyle.Strikeout
            Return New Font(Name, CSng(Math.Max(Math.Abs(Size), 1)), style, GraphicsUnit.Point)
        End Function
    End Class

    ''' <summary>A line: OLE colour, width (negative in pixels) and style (Map.LineStyles order).</summary>
    Public Class CLine
        Public Color As Integer
        Public Width As Double = -1
        Public Style As Integer
    End Class

    ''' <summary>A fill: OLE colour and style (Map.FillStyles order).</summary>
    Public Class CFill
        Public Color As Integer
        Public Style As Integer
    End Class

    Public Interface _IBorder
        Property Style As Integer
        ReadOnly Property Fill As CFill
        ReadOnly Property Line As CLine
    End Interface

    Public Class CBorder
        Implements _IBorder
        Public Property Style As Integer Implements _IBorder.Style
        Public ReadOnly Property Fill As CFill = New CFill With {.Color = &HFFFFFF} Implements _IBorder.Fill
        Public ReadOnly Property Line As CLine = New CLine Implements _IBorder.Line
    End Class

    Public Enum mplSymbolStyle
        mplPointInvisible = 0
        mplPointSquare = 1
        mplPointCircle = 2
        mplPointTriangle = 3
        mplPointStar = 4
        mplPointCharacter = 5
        mplPointPicture = 6
    End Enum

    Public Interface _ISymbol
        Property Style As mplSymbolStyle
        Property Character As Short
        ReadOnly Property Font As IFont
        Property Tag As String
        Property Size As Double
    End Interface

    ''' <summary>A point symbol; Size in map units, or in pixels when negative; Tag holds a picture file.</summary>
    Public Class CSymbol
        Implements _ISymbol
        Public Property Style As mplSymbolStyle = mplSymbolStyle.mplPointCircle Implements _ISymbol.Style
        Public Property Character As Short = 65 Implements _ISymbol.Character
        ''' <summary>7.5 pt: a whole 10 px at 96 dpi.</summary>
        Public ReadOnly Property Font As IFont = New CFont With {.Size = 7.5} Implements _ISymbol.Font
        Public Property Tag As String Implements _ISymbol.Tag
        Public Property Size As Double = -6 Implements _ISymbol.Size
    End Class

    Public Class CZoomRange
        Public Min As Double
        Public Max As Double
    End Class

    Public Interface ILayer
        ReadOnly Property Key As String
        Property Name As String
        ReadOnly Property File As String
        ReadOnly Property FullExtent As CExtent
        Property Visible As Boolean
        Property Selectable As Boolean
        Property InLegend As Boolean
        ReadOnly Property ZoomRange As CZoomRange
        ReadOnly Property Symbol As _ISymbol
        ReadOnly Property Line As CLine
        ReadOnly Property Fill As CFill
        Sub Store()
        Sub Restore()
        Sub RemoveStore()
    End Interface

    Public Interface ILayerLegend
        Sub GetLegendExtent(ByVal hDC As Long, ByRef Width As Integer, ByRef Height As Integer)
        Sub DrawLegend(ByVal hDC As Long, ByVal Left As Integer, ByVal Top As Integer, Optional ByVal Width As Integer = 0, Optional ByVal Height As Integer = 0, Optional ByVal Index As Integer = 0, Optional ByVal Options As Integer = 0)
    End Interface

    Public Enum mplLabelStyle
        mplLabelStyleNone = 0
    End Enum

    Public Interface ILabel
        ReadOnly Property Font As IFont
        Property Tag As String
        Property ScaleLabel As Boolean
        Property Style As mplLabelStyle
        ReadOnly Property Border As _IBorder
    End Interface

    Public Interface IData
        ReadOnly Property Valid As Boolean
        ReadOnly Property NrOfParameters As Integer
        ReadOnly Property Parameter(ByVal Index As Integer) As String
        Property CurParameter As Integer
        ReadOnly Property NrOfTimeSteps As Integer
        ReadOnly Property TimeStr(ByVal Index As Integer) As String
        Property CurTimeStep As Integer
    End Interface

    Public Interface IDataSet
        Property Visible As Boolean
    End Interface

    Public Interface IDataSets
        ReadOnly Property Item(ByVal Index As Integer) As IDataSet
        ReadOnly Property SelectedIndex As Integer
    End Interface

    Public Enum CLASS_TYPE
        STEPFROMMIN = 0
        LIMIT_LIST = 1
    End Enum

    Public Enum COLOR_SCHEME
        STANDARDCOLORS = 0
        COLORS_FIXED = 1
    End Enum

    Public Enum DATARANGE_FORMAT
        NONE = 0
        COLOR_ONLY = 1
        SIZE_ONLY = 2
        COLOR_AND_SIZE = 3
    End Enum

    Public Enum DATALEGEND_OPTIONS
        OPTION_USE_LEGENDFILE = 1
    End Enum

    ''' <summary>A special range of values (no data, missing, zero) drawn in its own colour.</summary>
    Public Class CValueRange
        Public Enabled As Boolean
        Public Min As Double
        Public Max As Double
        Public Color As Integer
        Public Transparent As Boolean

        Friend Function Contains(ByVal v As Double) As Boolean
            Return Enabled AndAlso v >= Min AndAlso v <= Max
        End Function
    End Class
End Namespace
