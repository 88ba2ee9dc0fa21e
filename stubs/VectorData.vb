' Stand-in for the outside map engine: the thematic data of a vector layer (DraberioMap3.CVectorData).
' Parameters and time steps are 1-based; a value per feature is matched by ID through the index,
' or taken in feature order when there is none. It reads a .dbf (each numeric field a parameter,
' records in shape order) and a plain text table (see README).
Imports System.Globalization
Imports DraberioMapLibrary3

Namespace DraberioMap3

    Public Enum mplDataType
        MVDT_DATATHEMATIC = 1
    End Enum

    Public Class CVectorData
        Implements IData
        Private myLayer As CVectorLayer
        Private myParams As New List(Of String)
        Private myTimes As New List(Of String)
        Private myIndex() As String
        ''' <summary>Values by parameter, time step and row (all 0-based here).</summary>
        Private myValues()()() As Double
        Private myParam As Integer
        Private myTime As Integer
        Public ReadOnly Property Properties As New CDataProperties
        Public Property Visible As Boolean
        Private myDataType As mplDataType
        ''' <summary>Setting the thematic data type shows the data, as LoadData does.</summary>
        Public Property DataType As mplDataType
            Get
                Return myDataType
            End Get
            Set(ByVal value As mplDataType)
                myDataType = value
                If value = mplDataType.MVDT_DATATHEMATIC Then Visible = True
            End Set
        End Property
        ''' <summary>The file the data was read from, kept in map files.</summary>
        Friend DataFile As String

        Friend Sub New(ByVal l As CVectorLayer)
            myLayer = l
        End Sub

        Public ReadOnly Property Valid As Boolean Implements IData.Valid
            Get
                Return myValues IsNot Nothing
            End Get
        End Property

        Public ReadOnly Property NrOfParameters As Integer Implements IData.NrOfParameters
            Get
                Return myParams.Count
            End Get
        End Property

        Public ReadOnly Property ParameterCount As Integer
            Get
                Return myParams.Count
            End Get
        End Property

        Public ReadOnly Property Parameter(ByVal Index As Integer) As String Implements IData.Parameter
            Get
                Return myParams(Index - 1)
            End Get
        End Property

        Public Property CurParameter As Integer Implements IData.CurParameter
            Get
                Return myParam
            End Get
            Set(ByVal value As Integer)
                If value < 1 OrElse value > myParams.Count Then Return
                myParam = value
                Properties.Section = myParams(value - 1)
                Reclassify()
            End Set
        End Property

        Public ReadOnly Property NrOfTimeSteps As Integer Implements IData.NrOfTimeSteps
            Get
                Return myTimes.Count
            End Get
        End Property

        Public ReadOnly Property TimeStr(ByVal Index As Integer) As String Implements IData.TimeStr
            Get
                Return myTimes(Index - 1)
            End Get
        End Property

        ''' <summary>1-based; 0 when there are no time steps.</summary>
        Public Property CurTimeStep As Integer Implements IData.CurTimeStep
            Get
                Return myTime
            End Get
            Set(ByVal value As Integer)
                If value < 1 OrElse value > myTimes.Count Then Return
                myTime = value
                Reclassify()
            End Set
        End Property

        Private Function Current() As Double()
            If myValues Is Nothing OrElse myParam < 1 Then Return New Double() {}
            Return myValues(myParam - 1)(Math.Max(myTime, 1) - 1)
        End Function

        Public ReadOnly Property MinValue As Double
            Get
                Dim v = Current.Where(Function(x) Not Double.IsNaN(x))
                Return If(v.Any, v.Min, 0)
            End Get
        End Property

        Public ReadOnly Property MaxValue As Double
            Get
                Dim v = Current.Where(Function(x) Not Double.IsNaN(x))
                Return If(v.Any, v.Max, 0)
            End Get
        End Property

        ''' <summary>The IDs the values are matched by; one "NOINDEX" entry when values go by feature order.</summary>
        Public Function GetIndex() As Array
            Return If(myIndex, New String() {"NOINDEX"})
        End Function

        ''' <summary>The value of the i-th feature (0-based) for the current parameter and time step; NaN when missing.</summary>
        Friend Function FeatureValue(ByVal i As Integer) As Double
            Dim row As Integer = i
            If myIndex IsNot Nothing Then row = Array.IndexOf(myIndex, myLayer.Vectors.myList(i).ID)
            Dim values() As Double = Current()
            If row < 0 OrElse row >= values.Length Then Return Double.NaN
            Return values(row)
        End Function

        Private Sub Load(ByVal params As List(Of String), ByVal times As List(Of String), ByVal index() As String, ByVal values()()() As Double)
            myParams = params : myTimes = times : myIndex = index : myValues = values
            myParam = If(params.Count > 0, 1, 0)
            myTime = If(times.Count > 0, 1, 0)
            If myParam > 0 Then Properties.Section = params(0)
            Reclassify()
        End Sub

        Public Function SetIndex(ByVal Index() As String) As Boolean
            If Index Is Nothing Then Return False
            Load(New List(Of String) From {""}, New List(Of String), Index, {New Double()() {New Double(Index.Length - 1) {}}})
            Return True
        End Function

        Public Function SetData(ByVal Data() As Double) As Boolean
            If Data Is Nothing Then Return False
            Load(New List(Of String) From {""}, New List(Of String), myIndex, {New Double()() {CType(Data.Clone, Double())}})
            Return True
        End Function

        Public Function SetDataIndexed(ByVal Index() As String, ByVal Data() As Double) As Boolean
            If Index Is Nothing OrElse Data Is Nothing OrElse Index.Length <> Data.Length Then Return False
            Load(New List(Of String) From {""}, New List(Of String), Index, {New Double()() {CType(Data.Clone, Double())}})
            Return True
        End Function

        Public Sub ClearDataClassified()
            myValues = Nothing : myIndex = Nothing : myParams.Clear() : myTimes.Clear()
            myParam = 0 : myTime = 0
        End Sub

        ''' <summary>Classifies the current values again: the properties take their minimum and maximum.</summary>
        Public Sub Reclassify()
            Properties.MinValue = MinValue
            Properties.MaxValue = MaxValue
            If Properties.ClassificationType = CLASS_TYPE.STEPFROMMIN Then Properties.StepValue = 0
            Properties.Reclassify()
        End Sub

        ''' <summary>Reads a .dbf or a text table; the data stays not Valid when the file cannot be read.</summary>
        Public Sub OpenDataByFile(ByVal File As String, ByVal Options As Object)
            ClearDataClassified()
            DataFile = File
            Try
                If IO.Path.GetExtension(File).ToLower = ".dbf" Then ReadDbf(File) Else ReadTable(File)
            Catch ex As Exception
                ClearDataClassified()
            End Try
        End Sub

        Private Sub ReadDbf(ByVal File As String)
            Dim params As New List(Of String)
            Dim columns As New List(Of List(Of Double))
            Using r As New NetTopologySuite.IO.Esri.Dbf.DbfReader(File, Nothing)
                For Each f In r.Fields
                    If f.FieldType = NetTopologySuite.IO.Esri.Dbf.DbfType.Numeric OrElse f.FieldType = NetTopologySuite.IO.Esri.Dbf.DbfType.Float Then
                        params.Add(f.Name) : columns.Add(New List(Of Double))
                    End If
                Next
                Dim deleted As Boolean
                While r.Read(deleted)
                    For k As Integer = 0 To params.Count - 1
                        Dim v As Object = r.Fields(params(k)).Value
                        columns(k).Add(If(v Is Nothing, Double.NaN, Convert.ToDouble(v)))
                    Next
                End While
            End Using
            If params.Count = 0 Then Return
            Load(params, New List(Of String), Nothing, columns.Select(Function(c) New Double()() {c.ToArray}).ToArray)
        End Sub

        ''' <summary>
        ''' A text table: a header line "ID", then one column per parameter, tab, semicolon or comma
        ''' separated; a column headed "Parameter@TimeStep" gives that parameter at that time step.
        ''' </summary>
        Private Sub ReadTable(ByVal File As String)
            Dim lines() As String = IO.File.ReadAllLines(File).Where(Function(s) s.Trim.Length > 0).ToArray
            Dim sep As Char = If(lines(0).Contains(vbTab), ControlChars.Tab, If(lines(0).Contains(";"), ";"c, ","c))
            Dim head() As String = lines(0).Split(sep).Select(Function(s) s.Trim).ToArray
            Dim params As New List(Of String), times As New List(Of String)
            For c As Integer = 1 To head.Length - 1
                Dim p() As String = head(c).Split("@"c)
                If Not params.Contains(p(0)) Then params.Add(p(0))
                If p.Length > 1 AndAlso Not times.Contains(p(1)) Then times.Add(p(1))
            Next
            If params.Count = 0 Then Return
            Dim rows As Integer = lines.Length - 1
            Dim values(params.Count - 1)()() As Double
            For k As Integer = 0 To params.Count - 1
                values(k) = New Double(Math.Max(times.Count, 1) - 1)() {}
                For t As Integer = 0 To values(k).Length - 1
                    values(k)(t) = Enumerable.Repeat(Double.NaN, rows).ToArray
                Next
            Next
            Dim index(rows - 1) As String
            For r As Integer = 0 To rows - 1
                Dim cells() As String = lines(r + 1).Split(sep)
                index(r) = cells(0).Trim
                For c As Integer = 1 To Math.Min(head.Length, cells.Length) - 1
                    Dim p() As String = head(c).Split("@"c)
                    Dim v As Double
                    If Double.TryParse(cells(c).Trim, NumberStyles.Float, CultureInfo.InvariantCulture, v) Then
                        ' A column without a time step holds the parameter at every step.
                        For Each t As Integer In If(p.Length > 1, {times.IndexOf(p(1))}, Enumerable.Range(0, values(0).Length))
                            values(params.IndexOf(p(0)))(t)(r) = v
                        Next
                    End If
                Next
            Next
            Load(params, times, index, values)
        End Sub
    End Class
End Namespace
