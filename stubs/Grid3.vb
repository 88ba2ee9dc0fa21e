' Stand-in for the outside map engine: grid layers and their data (DraberioGrid3), and image
' layers (DraberioMap3.CImageLayer).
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
        Friend Grid As CD2Grid

        Public Function GetScaleFactor(ByRef Scale As Double) As Boolean
            Return False
        End Function
    End Class

    Public Class CIsoline
        Public Enabled As Boolean
        Public Line As New CLine
        Public LineUseRangeColor As Boolean
        Public LabelVisible As Boolean
        Public LabelAllLines As Boolean
        Public Font As IFont = New CFont
        Public LabelDistance As Double = 1
    End Class

    Public Class CZData
        Implements IData
        Public ReadOnly Property Properties As New CDataProperties
        Public ReadOnly Property Shade As New CShade
        Public ReadOnly Property Isoline As New CIsoline
        Public Property NoData As Double = -9999
        Public Property Smoothing As Boolean
        Public Property CurParameter As Integer = 1 Implements IData.CurParameter
        Public Property CurTimeStep As Integer Implements IData.CurTimeStep

        Public ReadOnly Property Valid As Boolean Implements IData.Valid
            Get
                Return False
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

        Public Function GetDataCells(ByVal Cols As Array, ByVal Rows As Array, ByRef Values As Array) As Boolean
            Return False
        End Function

        Public Function SetDataCells(ByVal Cols() As Integer, ByVal Rows() As Integer, ByVal Values() As Double) As Boolean
            Return False
        End Function
    End Class

    ''' <summary>A grid's attribute data; the stand-in reads none, so it stays not Valid.</summary>
    Public Class CD2GridData
        Inherits CZData
    End Class

    Public Class CD2Grid
        Inherits CLayerBase
        Public ReadOnly Property ZData As New CZData
        Public ReadOnly Property Data As CD2GridData
        Public Property Cols As Integer
        Public Property Rows As Integer
        Public Property ColWidth As Double
        Public Property RowWidth As Double
        Public Property X0 As Double
        Public Property Y0 As Double

        Friend Sub New(ByVal File As String)
            MyBase.New(File)
        End Sub

        Public Function FindCell(ByVal X As Double, ByVal Y As Double, ByRef Col As Integer, ByRef Row As Integer) As Boolean
            Return False
        End Function

        Public Function FindCells(ByVal Col1 As Integer, ByVal Row1 As Integer, ByVal Col2 As Integer, ByVal Row2 As Integer, ByRef Cols As Array, ByRef Rows As Array, ByVal Options As slOption) As Boolean
            Return False
        End Function

        Friend Overrides Sub Draw(ByVal g As Graphics, ByVal d As CDisplay)
        End Sub
    End Class
End Namespace

Namespace DraberioMap3

    Public Class CImageLayer
        Inherits CLayerBase
        Public Property Cols As Integer
        Public Property Rows As Integer
        Public Property ColWidth As Double
        Public Property RowWidth As Double

        Friend Sub New(ByVal File As String)
            MyBase.New(File)
        End Sub

        Friend Overrides Sub Draw(ByVal g As Graphics, ByVal d As CDisplay)
        End Sub
    End Class
End Namespace
