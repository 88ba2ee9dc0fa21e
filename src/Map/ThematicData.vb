' Wraps the data object behind a map layer and exposes its parameters, time steps, value extremes
' and index values in .NET form. The constructor picks that object once: a vector layer's Data, or
' for a grid layer its Data when valid and its Z data otherwise, and leaves Com as Nothing when
' none qualifies. Most members then read through Com, while Index goes back to the layer itself.
' The nested DataRangeClass edits one class of a data properties object by position, and DataRange
' holds a detached copy of such a class that sorts by its minimum.
Namespace Map

    ''' <summary>
    ''' ThematicData class allows access to ThematicLayer properties. It is meant to be used only in this
    ''' context.
    ''' </summary>
    ''' <remarks>Treat this as a set of pointers - do not store any reference to it.</remarks>
    Public NotInheritable Class ThematicData
        Implements IDisposable

        ''' <summary>
        ''' Friend, so the rest of the assembly can reach the chosen data object; Nothing means the
        ''' layer had no valid data and most members fall back to empty results.
        ''' </summary>
        Friend Com As DraberioMapLibrary3.IData
        ''' <summary>
        ''' Kept to check the layer type in Parameters and to reach the layer object directly in
        ''' Index.
        ''' </summary>
        Private myLayer As Layer

        ''' <summary>
        ''' The constructor is internal. Do not touch.
        ''' </summary>
        ''' <param name="l">The layer</param>
        Friend Sub New(ByVal l As Layer)
            myLayer = l
            Com = Nothing
            ' A vector layer only qualifies when its Data exists and reports Valid; otherwise the
            ' constructor returns with Com still Nothing.
            If TypeOf l.Com Is DraberioMap3.CVectorLayer Then
                Dim site As DraberioMap3.CVectorLayer = DirectCast(l.Com, DraberioMap3.CVectorLayer)
                If site.Data Is Nothing Then Return
                If Not site.Data.Valid Then Return
                Com = site.Data
                site = Nothing
            ElseIf TypeOf l.Com Is DraberioGrid3.CD2Grid Then
                With DirectCast(l.Com, DraberioGrid3.CD2Grid)
                    ' For grids the Z data must be valid even when separate Data is used, so a
                    ' grid with valid Data but invalid Z data gets no data object.
                    If .ZData Is Nothing Then Return
                    If Not .ZData.Valid Then Return
                    ' Valid Data takes precedence; the Z data is the fallback.
                    If .Data IsNot Nothing AndAlso .Data.Valid Then
                        Com = .Data
                    Else
                        Com = .ZData
                    End If
                End With
            End If
        End Sub

        Friend Sub Dispose()
            Com = Nothing
        End Sub

        Private Sub System_IDisposable_Dispose() Implements IDisposable.Dispose
            Me.Dispose()
        End Sub

        ''' <summary>Number of parameters in the layer</summary>
        Public ReadOnly Property ParameterCount() As Integer
            Get
                Return If(Com IsNot Nothing, Com.NrOfParameters, 0)
            End Get
        End Property

        ''' <summary>Array of parameter strings</summary>
        Public ReadOnly Property Parameters() As String()
            Get
                If Com Is Nothing Then Return Nothing
                ' With at most one parameter a one-element array is returned: grids always show
                ' Z-data, a vector layer with one parameter shows its name, and a vector layer
                ' with none gets an empty string.
                If Com.NrOfParameters <= 1 Then
                    Dim params() As String = {""}
                    If myLayer.LayerType = LayerTypes.Grid Then
                        params(0) = "Z-data"
                    ElseIf Com.NrOfParameters = 1 Then
                        params(0) = Com.Parameter(1)
                    End If
                    Return params
                Else
                    ' Parameters are 1-based on the data object and 0-based here, so three
                    ' parameters fill params(0) to params(2) from Parameter(1) to Parameter(3);
                    ' missing names become empty strings.
                    Dim params(Com.NrOfParameters - 1) As String
                    For t As Integer = 1 To Com.NrOfParameters
                        params(t - 1) = Com.Parameter(t)
                        If params(t - 1) Is Nothing Then params(t - 1) = ""
                    Next
                    Return params
                End If
            End Get
        End Property

        ''' <summary>Parameter index for the layer</summary>
        Public Property Parameter() As Integer
            Get
                ' Nothing converts to 0 for an Integer, so a missing data object reads as
                ' parameter 0.
                Return If(Com Is Nothing, Nothing, Com.CurParameter)
            End Get
            Set(ByVal value As Integer)
                If Com Is Nothing Then Return
                ' The value is written only when it differs; for vector data the resulting current
                ' parameter is then written again through the CVectorData type, while Z data takes
                ' no further step.
                If Com.CurParameter <> value Then Com.CurParameter = value
                If TypeOf Com Is DraberioMap3.CVectorData Then
                    With DirectCast(Com, DraberioMap3.CVectorData)
                        .CurParameter = Com.CurParameter
                    End With
                ElseIf TypeOf Com Is DraberioGrid3.CZData Then
                    ' do nothing
                End If
            End Set
        End Property

        ''' <summary>Number of time steps in the layer</summary>
        ''' <returns></returns>
        ''' <remarks>0 means there are no time steps</remarks>
        Public ReadOnly Property TimeStepCount() As Integer
            Get
                Return If(Com IsNot Nothing, Com.NrOfTimeSteps, 0)
            End Get
        End Property

        ''' <summary>Array of time step strings</summary>
        Public ReadOnly Property TimeSteps() As String()
            Get
                If Com Is Nothing Then Return Nothing
                ' With zero time steps the upper bound is -1, which yields an empty array and
                ' skips the loop; each 1-based TimeStr(t) lands in s(t - 1).
                Dim s(Com.NrOfTimeSteps - 1) As String
                For t As Integer = 1 To Com.NrOfTimeSteps
                    s(t - 1) = Com.TimeStr(t)
                Next
                Return s
            End Get
        End Property

        ''' <summary>Time index for the layer</summary>
        Public Property TimeStep() As Integer
            Get
                ' Returns 0 when there is no data object.
                Return If(Com Is Nothing, Nothing, Com.CurTimeStep)
            End Get
            Set(ByVal value As Integer)
                If Com Is Nothing Then Return
                Com.CurTimeStep = value
            End Set
        End Property

        ''' <summary>Gets the data maximum</summary>
        Public ReadOnly Property Maximum() As Double
            Get
                ' The extremes come from the concrete type: vector data holds them directly, grid
                ' data and Z data in their Properties; a Nothing or other Com falls through to 0.
                If TypeOf Com Is DraberioMap3.CVectorData Then
                    Return DirectCast(Com, DraberioMap3.CVectorData).MaxValue
                ElseIf TypeOf Com Is DraberioGrid3.CD2GridData Then
                    Return DirectCast(Com, DraberioGrid3.CD2GridData).Properties.MaxValue
                ElseIf TypeOf Com Is DraberioGrid3.CZData Then
                    Return DirectCast(Com, DraberioGrid3.CZData).Properties.MaxValue
                End If
                Return 0.0#
            End Get
        End Property

        ''' <summary>Gets the data minimum</summary>
        Public ReadOnly Property Minimum() As Double
            Get
                ' Mirrors Maximum, with the same 0 fallback.
                If TypeOf Com Is DraberioMap3.CVectorData Then
                    Return DirectCast(Com, DraberioMap3.CVectorData).MinValue
                ElseIf TypeOf Com Is DraberioGrid3.CD2GridData Then
                    Return DirectCast(Com, DraberioGrid3.CD2GridData).Properties.MinValue
                ElseIf TypeOf Com Is DraberioGrid3.CZData Then
                    Return DirectCast(Com, DraberioGrid3.CZData).Properties.MinValue
                End If
                Return 0.0#
            End Get
        End Property

        ''' <summary>Gets the list of values of data index</summary>
        ''' <remarks>If the array has length of 1 (value NOINDEX) no index data specified</remarks>
        Public ReadOnly Property Index() As String()
            Get
                ' Only vector layers have index values; they are read from the layer's own Data
                ' rather than from Com, so they stay reachable after Dispose.
                Select Case myLayer.LayerType
                    Case LayerTypes.Vector
                        With DirectCast(myLayer.Com, DraberioMap3.CVectorLayer)
                            If .Data Is Nothing OrElse Not .Data.Valid Then Return Nothing
                            ' The untyped array from GetIndex is copied element by element into a
                            ' String array, and the copy fails if an element cannot be stored as a
                            ' String.
                            Dim idx As System.Array = .Data.GetIndex
                            Dim strarr(idx.Length - 1) As String
                            idx.CopyTo(strarr, 0)
                            Return strarr
                        End With
                    Case Else
                        Return Nothing
                End Select
            End Get
        End Property

#Region "Data Range"
        ''' <summary>
        ''' This class allows read/write access to current data range properties
        ''' </summary>
        ''' <remarks></remarks>
        Public NotInheritable Class DataRangeClass
            Implements IDisposable
            ''' <summary>
            ''' Properties object whose Limit, Label, Color and ColorFixed lists hold every range;
            ''' myIndex selects one range within them.
            ''' </summary>
            Private Com As DraberioMapLibrary3.CDataProperties
            Private myIndex As Integer
            Friend Sub New(ByVal com As DraberioMapLibrary3.CDataProperties, ByVal index As Integer)
                Me.Com = com
                myIndex = index
            End Sub
            ''' <summary>
            ''' Releases the reference to the internal object. Do not touch.
            ''' </summary>
            ''' <remarks></remarks>
            Public Sub Dispose() Implements IDisposable.Dispose
                ' Only releases the reference; afterwards getters return 0, Nothing or False and
                ' setters do nothing.
                Com = Nothing
            End Sub

            ''' <summary>
            ''' Gets or sets the minimum value of the current data range
            ''' </summary>
            ''' <value>left limit</value>
            ''' <remarks></remarks>
            Public Property Minimum() As Double
                Get
                    If Com Is Nothing Then Return Nothing
                    With Com
                        ' Limit(2) >= Limit(1) means ascending limits, where range i spans
                        ' Limit(i) to Limit(i + 1) and index 0 is open below; e.g. limits 0, 10,
                        ' 20 give range 1 as 0 to 10.
                        If .Limit(2) >= .Limit(1) Then
                            If myIndex < 1 Then
                                Return Double.NegativeInfinity
                            Else
                                Return .Limit(myIndex)
                            End If
                        Else
                            ' Descending: the lower bound is read one position further on. Indexes
                            ' from NrOfClasses upward return negative infinity.
                            If myIndex < .NrOfClasses Then
                                Return .Limit(myIndex + 1)
                            Else
                                Return Double.NegativeInfinity
                            End If
                        End If
                    End With
                End Get
                Set(ByVal value As Double)
                    If Com Is Nothing Then Exit Property
                    With Com
                        If .Limit(2) >= .Limit(1) Then
                            ' Setters follow the same orientation but have no open-ended case, so
                            ' in ascending order index 0 writes Limit(0).
                            .Limit(myIndex) = value
                        Else
                            .Limit(myIndex + 1) = value
                        End If
                    End With
                End Set
            End Property

            ''' <summary>
            ''' Gets or sets the maximum value of the current data range
            ''' </summary>
            ''' <value>right limit</value>
            ''' <remarks></remarks>
            Public Property Maximum() As Double
                Get
                    If Com Is Nothing Then Return Nothing
                    With Com
                        ' Ascending, the last range, index NrOfClasses, is open above. Descending,
                        ' e.g. limits 30, 20, 10, range 1 runs from Limit(2) = 20 up to Limit(1) =
                        ' 30.
                        If .Limit(2) >= .Limit(1) Then
                            If myIndex = .NrOfClasses Then
                                Return Double.PositiveInfinity
                            Else
                                Return .Limit(myIndex + 1)
                            End If
                        Else
                            ' Descending: the first range has no upper bound.
                            If myIndex < 1 Then
                                Return Double.PositiveInfinity
                            Else
                                Return .Limit(myIndex)
                            End If
                        End If
                    End With
                End Get
                Set(ByVal value As Double)
                    If Com Is Nothing Then Exit Property
                    With Com
                        If .Limit(2) >= .Limit(1) Then
                            ' Writes the opposite end of the pair that the Minimum setter writes
                            ' for the same orientation.
                            .Limit(myIndex + 1) = value
                        Else
                            .Limit(myIndex) = value
                        End If
                    End With
                End Set
            End Property

            ''' <summary>
            ''' Gets or sets the current data range label
            ''' </summary>
            ''' <remarks></remarks>
            Public Property Label() As String
                Get
                    If Com Is Nothing Then Return Nothing
                    ' Label, Color and ColorFixed use myIndex directly, with no orientation shift.
                    Return Com.Label(myIndex)
                End Get
                Set(ByVal value As String)
                    If Com Is Nothing Then Exit Property
                    Com.Label(myIndex) = value
                End Set
            End Property

            ''' <summary>
            ''' Gets or sets the current data range color
            ''' </summary>
            ''' <remarks></remarks>
            Public Property Color() As Color
                Get
                    ' Colours are stored as OLE values; with no properties object the getter
                    ' returns an empty Color.
                    Return If(Com Is Nothing, Nothing, ColorTranslator.FromOle(Com.Color(myIndex)))
                End Get
                Set(ByVal value As Color)
                    If Com Is Nothing Then Exit Property
                    Com.Color(myIndex) = ColorTranslator.ToOle(value)
                End Set
            End Property

            ''' <summary>
            ''' Gets or sets the current data range color fixation
            ''' </summary>
            ''' <remarks></remarks>
            Public Property ColorFixed() As Boolean
                Get
                    Return If(Com Is Nothing, Nothing, Com.ColorFixed(myIndex))
                End Get
                Set(ByVal value As Boolean)
                    If Com Is Nothing Then Exit Property
                    Com.ColorFixed(myIndex) = value
                End Set
            End Property
        End Class

        ''' <summary>
        ''' Detached copy of one data range; sorting an array of these orders it by Minimum only.
        ''' </summary>
        Public Structure DataRange
            Implements IComparable

            Public Minimum As Double
            Public Maximum As Double
            Public Label As String
            Public Color As Color
            Public ColorFixed As Boolean

            Friend Overloads Function CompareTo(ByVal obj As Object) As Integer
                Dim d As ThematicData.DataRange = DirectCast(obj, ThematicData.DataRange)
                ' Only Minimum is compared, so ranges with equal minimums compare equal whatever
                ' their label or colour; otherwise the sign of the difference decides, e.g. 5
                ' against 10 gives -1. A NaN minimum makes Math.Sign throw.
                If d.Minimum = Minimum Then Return 0
                Dim sign As Double = Minimum - d.Minimum
                If sign = 0 Then Return 0
                Return Math.Sign(sign)
            End Function

            ''' <summary>
            ''' CompareTo is Friend, so sorting through IComparable and callers outside the assembly
            ''' reach it via this forwarder.
            ''' </summary>
            Private Function System_IComparable_CompareTo(ByVal obj As Object) As Integer Implements System.IComparable.CompareTo
                Return CompareTo(obj)
            End Function

        End Structure

#End Region

    End Class 'Thematic Data

End Namespace
