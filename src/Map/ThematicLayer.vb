' Wraps the thematic classification settings of one map layer: class ranges, colors, labels,
' symbol sizing, special-value ranges and legend files, all read from a properties object picked
' once in the constructor. The constructor stores the owning control and layer and finds Com from
' the layer's vector data or grid data; most members return a default or do nothing while Com is
' Nothing. Range edits follow one pattern: switch the library to a limit list with fixed colors,
' write the 1-based class slots, then call Reclassify so the limits take effect. OpenData and the
' SetData overloads load values into the layer and turn on the control's thematic display. The
' legend methods save or restore these settings per data parameter.
Option Strict On
Option Explicit On

Imports System
Imports System.IO

Namespace Map
    Public NotInheritable Class ThematicLayer
        Implements IDisposable

        ''' <summary>
        ''' Owning control, used only for its control-wide flags DataThematic and IgnoreDataThematic
        ''' when data is opened or set.
        ''' </summary>
        Private myControl As MapControl
        ''' <summary>
        ''' Wrapped layer; its LayerType and Com decide which branch the grid, vector and visibility
        ''' members take.
        ''' </summary>
        Private myLayer As Layer
        ''' <summary>
        ''' Classification properties found in the constructor; Nothing means the layer had no
        ''' usable thematic data at that time, and most members check this before touching it.
        ''' </summary>
        Private Com As DraberioMapLibrary3.CDataProperties

        ''' <summary>
        ''' Picks Com once: a vector layer gives its data's Properties, and a grid layer gives its
        ''' grid data's Properties. Any other layer, or missing data, leaves Com as Nothing.
        ''' </summary>
        Friend Sub New(ByVal m As MapControl, ByVal l As Layer)

            myControl = m
            myLayer = l

            ' Set the Com object
            Com = Nothing
            ' Non-vector layers jump to the grid branch; the vector branch ends with Exit Sub so
            ' it never falls into that label.
            If Not TypeOf l.Com Is DraberioMap3.CVectorLayer Then GoTo LayerIsGrid

            With CType(l.Com, DraberioMap3.CVectorLayer)
                ' A vector layer with no data object keeps Com Nothing.
                If .Data Is Nothing Then Exit Sub
                Com = CType(.Data, DraberioMap3.CVectorData).Properties
            End With

            Exit Sub

LayerIsGrid:
            ' A layer that is neither vector nor grid keeps Com Nothing.
            If Not TypeOf l.Com Is DraberioGrid3.CD2Grid Then Exit Sub
            With CType(l.Com, DraberioGrid3.CD2Grid)
                If .ZData Is Nothing Then Exit Sub
                ' Z data must exist and be valid before either grid source is used.
                If Not CType(.ZData, DraberioGrid3.CZData).Valid Then Exit Sub
                ' Valid grid data takes priority over the Z data; only when it is missing or
                ' invalid does the Z data's Properties become Com.
                If Not .Data Is Nothing Then
                    If CType(.Data, DraberioGrid3.CD2GridData).Valid Then
                        Com = CType(.Data, DraberioGrid3.CD2GridData).Properties
                        Exit Sub
                    End If
                End If
                Com = CType(.ZData, DraberioGrid3.CZData).Properties
            End With
        End Sub

        ''' <summary>
        ''' Only drops the reference to the properties object; the layer and control are left
        ''' untouched.
        ''' </summary>
        Friend Sub Dispose() Implements System.IDisposable.Dispose
            Com = Nothing
        End Sub

        ''# Data
        Public ReadOnly Property Data() As ThematicData
            Get
                ' Builds a fresh ThematicData from the layer on each call, so callers get a new
                ' wrapper every time and Nothing when either this or the new wrapper has no
                ' properties object.
                If Com Is Nothing Then Return Nothing
                Dim t As New ThematicData(myLayer)
                If t.Com Is Nothing Then Return Nothing
                Return t
            End Get
        End Property

        ''# Data ranges
        Public Property DataRanges() As ThematicData.DataRange()
            Get
                ' Builds the ranges from the 1-based Limit array. For N classes, only limits
                ' 1..N-1 become boundaries. Each limit closes one class and opens the next, and
                ' the two outer ends become infinite. Example ascending with N=3, Limit(1)=10,
                ' Limit(2)=20: (-Inf..10), (10..20), (20..+Inf).
                If Com Is Nothing Then Return Nothing
                With Com
                    Dim List(.NrOfClasses - 1) As ThematicData.DataRange
                    ' Try to see which order
                    Dim Order As SortOrder = Windows.Forms.SortOrder.Ascending
                    ' Direction is judged from the first two limits only. Example Limit(1)=20,
                    ' Limit(2)=10 gives Descending, so the first class becomes (20..+Inf) and the
                    ' last becomes (-Inf..10).
                    If .Limit(2) < .Limit(1) Then Order = Windows.Forms.SortOrder.Descending
                    ' Initialize array
                    Dim j As Integer
                    ' Every element is created first, because the next loop writes both List(j-1)
                    ' and List(j) in the same pass.
                    For j = 1 To .NrOfClasses
                        List(j - 1) = New ThematicData.DataRange()
                    Next
                    ' Proceed
                    For j = 1 To .NrOfClasses
                        ' The last class has no following boundary, so its outer end is filled in
                        ' after the loop.
                        If j < .NrOfClasses Then
                            If Order = SortOrder.Ascending Then
                                List(j - 1).Maximum = .Limit(j)
                                List(j).Minimum = .Limit(j)
                            Else
                                List(j - 1).Minimum = .Limit(j)
                                List(j).Maximum = .Limit(j)
                            End If
                        End If
                        List(j - 1).Label = .Label(j)
                        ' Library colors are OLE color integers and are converted to .NET colors
                        ' here; the setter converts them back with ToOle.
                        List(j - 1).Color = Drawing.ColorTranslator.FromOle(.Color(j))
                        List(j - 1).ColorFixed = .ColorFixed(j)
                    Next
                    If Order = SortOrder.Ascending Then
                        List(0).Minimum = Double.NegativeInfinity
                        List(.NrOfClasses - 1).Maximum = Double.PositiveInfinity
                    Else
                        List(0).Maximum = Double.PositiveInfinity
                        List(.NrOfClasses - 1).Minimum = Double.NegativeInfinity
                    End If
                    Return List
                End With
            End Get
            Set(ByVal Value As ThematicData.DataRange())
                ' Writing an array replaces the whole classification. It forces a limit list with
                ' fixed colors and no flipping, so the given colors and boundaries are used as
                ' they are rather than regenerated.
                If Com Is Nothing Then Exit Property
                With Com
                    If Not Value Is Nothing Then
                        ' From array
                        .ClassificationType = DraberioMapLibrary3.CLASS_TYPE.LIMIT_LIST
                        .ClassificationFlipped = False
                        .ColorScheme = DraberioMapLibrary3.COLOR_SCHEME.COLORS_FIXED
                        .ColorSchemeFlipped = False
                        ' Set minimum and maximum
                        Dim Order As SortOrder = Windows.Forms.SortOrder.Ascending
                        ' The order is taken from the first two entries' maxima, so the array
                        ' needs at least two ranges for this step.
                        If Value(1).Maximum < Value(0).Maximum Then Order = Windows.Forms.SortOrder.Descending
                        ' Set the classes
                        If .NrOfClasses <> Value.Length Then
                            .NrOfClasses = Value.Length
                            .Reclassify()  ' Necessary for rebuilding the limit array
                        End If
                        Dim j As Integer
                        For j = 1 To .NrOfClasses
                            ' In ascending order each class's Maximum is its upper limit, and in
                            ' descending order its Minimum is. Example from the getter's ascending
                            ' ranges: Limit(1)=10, Limit(2)=20, Limit(3)=+Inf.
                            If Order = SortOrder.Ascending Then
                                .Limit(j) = Value(j - 1).Maximum
                            Else
                                .Limit(j) = Value(j - 1).Minimum
                            End If
                            .Label(j) = Value(j - 1).Label
                            .Color(j) = Drawing.ColorTranslator.ToOle(Value(j - 1).Color)
                            .ColorFixed(j) = Value(j - 1).ColorFixed
                        Next
                        ' Overwrites the last slot, which holds the infinite outer end, with the
                        ' previous limit, and mirrors limit 1 into slot 0. The example above ends
                        ' with Limit(0)=10 and Limit(3)=20.
                        .Limit(.NrOfClasses) = .Limit(.NrOfClasses - 1)
                        .Limit(0) = .Limit(1)
                        ' Update the ranges
                        .Reclassify()
                    Else
                        ' Set 1 class
                        .NrOfClasses = 1
                        ' Passing Nothing resets to a single class. Reclassify runs before the
                        ' writes so that slot 1 exists when the limit and label are set.
                        .Reclassify()
                        .Limit(1) = 0
                        .Label(1) = ""
                    End If
                End With
            End Set
        End Property

        ''# DataRange
        Default Public Property DataRange(ByVal index As Integer) As ThematicData.DataRangeClass
            Get
                ' Each access makes a new DataRangeClass over the same Com and index, so reads and
                ' writes go straight to the library slot. The setter copies Minimum, Maximum,
                ' Label and Color through such a wrapper.
                Return New ThematicData.DataRangeClass(Com, index)
            End Get
            Set(ByVal Value As ThematicData.DataRangeClass)
                With New ThematicData.DataRangeClass(Com, index)
                    .Minimum = Value.Minimum
                    .Maximum = Value.Maximum
                    .Label = Value.Label
                    .Color = Value.Color
                End With
            End Set
        End Property

        ''# # Data ranges
        Public Property DataRangeCount() As Integer
            Get
                If Com Is Nothing Then Return 0
                ' Returns 0 when there is no data, which keeps loops over 1..Count empty.
                Return Com.NrOfClasses
            End Get
            Set(ByVal Value As Integer)
                If Com Is Nothing Then Exit Property
                ' Changes only the class count; unlike the DataRanges setter, it does not call
                ' Reclassify.
                Com.NrOfClasses = Value
            End Set
        End Property

        ''# Data ranges order
        Public Property DataRangeOrder() As SortOrder
            Get
                ' The getter compares the last limit with the first, while the DataRanges getter
                ' compares the first two limits; None is returned only when there is no data.
                If Com Is Nothing Then Return Windows.Forms.SortOrder.None
                With Com
                    If .Limit(.NrOfClasses) < .Limit(1) Then
                        Return Windows.Forms.SortOrder.Descending
                    Else
                        Return Windows.Forms.SortOrder.Ascending
                    End If
                End With
            End Get
            Set(ByVal Value As SortOrder)
                If Com Is Nothing Then Exit Property
                ' Sort them
                Com.ClassificationFlipped = False
                Com.ColorSchemeFlipped = False
                Dim Ranges As ThematicData.DataRange() = Me.DataRanges
                If Value <> SortOrder.None Then
                    ' Array.Sort uses the DataRange elements' own comparison; with None the stored
                    ' order is kept, but the ranges are still written back and relabelled.
                    Array.Sort(Ranges)
                End If
                If Value = SortOrder.Descending Then
                    Array.Reverse(Ranges)
                End If
                ' Writing back goes through the DataRanges setter, which rebuilds the limits in
                ' the new order and reclassifies; FormatLabels then replaces every label,
                ' including custom ones, with the library's default text.
                Me.DataRanges = Ranges
                ' Format labels
                FormatLabels()

            End Set
        End Property

        ''# Format string
        Public Property FormatString() As String
            Get
                ' Value format string kept by the library; returns Nothing when there is no data.
                If Com Is Nothing Then Return Nothing
                Return Com.ValueFormat
            End Get
            Set(ByVal Value As String)
                If Com Is Nothing Then Exit Property
                Com.ValueFormat = Value
            End Set
        End Property

        ''' <summary>
        ''' Regenerates each label from the library's default for that class, overwriting labels set
        ''' through DataRanges or DataRange.
        ''' </summary>
        Public Sub FormatLabels()
            If Com Is Nothing Then Exit Sub
            With Com
                Dim j As Integer
                For j = 1 To .NrOfClasses
                    .Label(j) = .GetDefaultLabel(j)
                Next
            End With
        End Sub

        ''# Series in legend
        Public Property SeriesInlegend() As Boolean
            Get
                ' Reads and writes Com directly with no Nothing check, so it needs a layer whose
                ' Com was found.
                Return Com.SeriesInLegend
            End Get
            Set(ByVal Value As Boolean)
                Com.SeriesInLegend = Value
            End Set
        End Property

        ''# Symbol range format
        Public Property SymbolColorThematic() As Boolean
            Get
                ' RangeFormat holds two switches, color and size, as four states; this reports the
                ' color switch.
                Select Case Com.RangeFormat
                    Case DraberioMapLibrary3.DATARANGE_FORMAT.COLOR_ONLY, DraberioMapLibrary3.DATARANGE_FORMAT.COLOR_AND_SIZE
                        Return True
                    Case Else
                        Return False
                End Select
            End Get
            Set(ByVal Value As Boolean)
                ' Turns color on without losing size: SIZE_ONLY becomes COLOR_AND_SIZE, and any
                ' other state becomes COLOR_ONLY.
                If Value Then
                    ' Turn color on
                    Select Case Com.RangeFormat
                        Case DraberioMapLibrary3.DATARANGE_FORMAT.COLOR_AND_SIZE, DraberioMapLibrary3.DATARANGE_FORMAT.SIZE_ONLY
                            ' Keep the size
                            Com.RangeFormat = DraberioMapLibrary3.DATARANGE_FORMAT.COLOR_AND_SIZE
                        Case Else
                            ' Turn color on
                            Com.RangeFormat = DraberioMapLibrary3.DATARANGE_FORMAT.COLOR_ONLY
                    End Select
                Else
                    ' Turn color off
                    Select Case Com.RangeFormat
                        ' Turns color off: COLOR_AND_SIZE keeps size, COLOR_ONLY becomes NONE, and
                        ' any other state is left as it is.
                        Case DraberioMapLibrary3.DATARANGE_FORMAT.COLOR_AND_SIZE
                            ' Only turn size on
                            Com.RangeFormat = DraberioMapLibrary3.DATARANGE_FORMAT.SIZE_ONLY
                        Case DraberioMapLibrary3.DATARANGE_FORMAT.COLOR_ONLY
                            Com.RangeFormat = DraberioMapLibrary3.DATARANGE_FORMAT.NONE
                        Case Else
                            ' No ranges are set (or no data is set)
                    End Select
                End If
            End Set
        End Property

        Public Property SymbolSizeThematic() As Boolean
            Get
                ' Reports the size switch of RangeFormat, the counterpart of SymbolColorThematic.
                Select Case Com.RangeFormat
                    Case DraberioMapLibrary3.DATARANGE_FORMAT.SIZE_ONLY, DraberioMapLibrary3.DATARANGE_FORMAT.COLOR_AND_SIZE
                        Return True
                    Case Else
                        Return False
                End Select
            End Get
            Set(ByVal Value As Boolean)
                ' Turns size on while keeping color: COLOR_ONLY or COLOR_AND_SIZE becomes
                ' COLOR_AND_SIZE, and any other state becomes SIZE_ONLY.
                If Value Then
                    ' Turn size on
                    Select Case Com.RangeFormat
                        Case DraberioMapLibrary3.DATARANGE_FORMAT.COLOR_ONLY, DraberioMapLibrary3.DATARANGE_FORMAT.COLOR_AND_SIZE
                            Com.RangeFormat = DraberioMapLibrary3.DATARANGE_FORMAT.COLOR_AND_SIZE
                        Case Else
                            Com.RangeFormat = DraberioMapLibrary3.DATARANGE_FORMAT.SIZE_ONLY
                    End Select
                Else
                    ' Turn size off
                    Select Case Com.RangeFormat
                        ' Turns size off: a state with color becomes COLOR_ONLY, and every other
                        ' state, SIZE_ONLY included, becomes NONE.
                        Case DraberioMapLibrary3.DATARANGE_FORMAT.COLOR_ONLY, DraberioMapLibrary3.DATARANGE_FORMAT.COLOR_AND_SIZE
                            Com.RangeFormat = DraberioMapLibrary3.DATARANGE_FORMAT.COLOR_ONLY
                        Case Else
                            Com.RangeFormat = DraberioMapLibrary3.DATARANGE_FORMAT.NONE
                    End Select
                End If
            End Set
        End Property


        ''# Symbol first and second
        Public Property SymbolSizeFirst() As Integer
            Get
                ' The library stores the size as a Double; CInt rounds to the nearest integer with
                ' ties to even, so 2.5 reads back as 2.
                Return CInt(Com.RangeSizeFirst)
            End Get
            Set(ByVal Value As Integer)
                Com.RangeSizeFirst = CDbl(Value)

            End Set
        End Property

        Public Property SymbolSizeLast() As Integer
            Get
                ' Same rounding as SymbolSizeFirst, for the last class's symbol size.
                Return CInt(Com.RangeSizeLast)
            End Get
            Set(ByVal Value As Integer)
                Com.RangeSizeLast = CDbl(Value)
            End Set
        End Property

        ''# No data, missing data and zero data
        Public Property NoData() As ThematicData.NoDataRange
            Get
                ' Returns a new NoDataRange copied from the library's no-data setting; changes to
                ' it reach the layer only when assigned back through the setter.
                If Com Is Nothing Then Return Nothing
                Dim r As New ThematicData.NoDataRange()
                With Com.NoDataValue
                    r.Enabled = .Enabled
                    r.Min = .Min
                    r.Max = .Max
                    r.Color = Drawing.ColorTranslator.FromOle(.Color)
                    r.Transparent = .Transparent
                End With
                Return r
            End Get
            Set(ByVal Value As ThematicData.NoDataRange)
                If Com Is Nothing Then Exit Property
                With Com.NoDataValue
                    ' Each of the five fields is written back, with the color converted to the
                    ' library's OLE form.
                    .Enabled = Value.Enabled
                    .Min = Value.Min
                    .Max = Value.Max
                    .Color = Drawing.ColorTranslator.ToOle(Value.Color)
                    .Transparent = Value.Transparent
                End With
            End Set
        End Property

        Public Property MissingData() As ThematicData.NoDataRange
            Get
                ' Same copy-out pattern as NoData, for the library's missing-value setting.
                If Com Is Nothing Then Return Nothing
                Dim r As New ThematicData.NoDataRange()
                With Com.MissingValue
                    r.Enabled = .Enabled
                    r.Min = .Min
                    r.Max = .Max
                    r.Color = Drawing.ColorTranslator.FromOle(.Color)
                    r.Transparent = .Transparent
                End With
                Return r
            End Get
            Set(ByVal Value As ThematicData.NoDataRange)
                If Com Is Nothing Then Exit Property
                With Com.MissingValue
                    .Enabled = Value.Enabled
                    .Min = Value.Min
                    .Max = Value.Max
                    .Color = Drawing.ColorTranslator.ToOle(Value.Color)
                    .Transparent = Value.Transparent
                End With
            End Set
        End Property

        Public Property ZeroRange() As ThematicData.NoDataRange
            Get
                ' Same copy-out pattern as NoData, for the library's zero-value setting.
                If Com Is Nothing Then Return Nothing
                Dim r As New ThematicData.NoDataRange()
                With Com.ZeroValue
                    r.Enabled = .Enabled
                    r.Min = .Min
                    r.Max = .Max
                    r.Color = Drawing.ColorTranslator.FromOle(.Color)
                    r.Transparent = .Transparent
                End With
                Return r
            End Get
            Set(ByVal Value As ThematicData.NoDataRange)
                If Com Is Nothing Then Exit Property
                With Com.ZeroValue
                    .Enabled = Value.Enabled
                    .Min = Value.Min
                    .Max = Value.Max
                    .Color = Drawing.ColorTranslator.ToOle(Value.Color)
                    .Transparent = Value.Transparent
                End With
            End Set
        End Property

        ''# Shading and isolines (some as VectorLayer)
        Public ReadOnly Property Shading() As ThematicData.Shading
            Get
                ' Shading is offered only for grid layers; every other layer type gives Nothing,
                ' and each call makes a new wrapper.
                If myLayer Is Nothing Then Return Nothing
                If myLayer.LayerType <> LayerTypes.Grid Then Return Nothing
                Return New ThematicData.Shading(myLayer)
            End Get
        End Property

        Public ReadOnly Property Isolines() As ThematicData.Isolines
            Get
                ' Isolines, like Shading, exist only for grid layers and are a new wrapper on each
                ' call.
                If myLayer Is Nothing Then Return Nothing
                If myLayer.LayerType <> LayerTypes.Grid Then Return Nothing
                Return New ThematicData.Isolines(myLayer)
            End Get
        End Property

        Public Property Interpolation() As Boolean
            Get
                If myLayer Is Nothing Then Return False
                If myLayer.LayerType <> LayerTypes.Grid Then Return False
                ' Smoothing is read from the grid's Z data, not from Com. Non-grid layers give
                ' False.
                Return CType(myLayer.Com, DraberioGrid3.CD2Grid).ZData.Smoothing
            End Get
            Set(ByVal Value As Boolean)
                If myLayer Is Nothing Then Exit Property
                If myLayer.LayerType <> LayerTypes.Grid Then Exit Property
                ' Writes smoothing straight onto the grid's Z data; non-grid layers are ignored.
                CType(myLayer.Com, DraberioGrid3.CD2Grid).ZData.Smoothing = Value
            End Set
        End Property

        ''# Open data and legend
        ' Without display option
        Public Function OpenData(ByVal FileName As String) As Boolean
            ' Opens and shows the data at once.
            Return OpenData(FileName, True)
        End Function

        ' With display option
        Public Function OpenData(ByVal FileName As String, ByVal Display As Boolean) As Boolean
            ' Check if the file is there
            Dim f As New FileStream(FileName, FileMode.Open, FileAccess.Read)
            ' Opening and closing a FileStream checks that the file exists and is readable; if
            ' not, the FileStream exception propagates before anything on the map changes.
            f.Close()

            ' Show it
            Me.Visible = True
            ' Clears the control's ignore flag before loading, so thematic data is not suppressed
            ' once it is loaded.
            myControl.Com.IgnoreDataThematic = False
            Select Case myLayer.LayerType
                Case LayerTypes.Vector
                    ' Open it
                    With CType(myLayer.Com, DraberioMap3.CVectorLayer).Data
                        ' Loads into the vector layer's data object. If the file has the .dbf
                        ' extension, constant parameters are skipped next.
                        .OpenDataByFile(FileName, Nothing)
                        ' Is DBF?
                        If Path.GetExtension(FileName).ToLower = ".dbf" Then
                            ' Check empty parameters
                            Do While .CurParameter < .ParameterCount And .MaxValue = .MinValue
                                ' Moves to the next parameter while the current one has equal
                                ' maximum and minimum, so a column with a single value is not
                                ' chosen. Example: if parameters 1 and 2 are constant and 3
                                ' varies, CurParameter stops at 3. The loop also stops at the last
                                ' parameter.
                                .CurParameter = .CurParameter + 1
                            Loop
                        End If
                        ' Is it valid?
                        If .Valid Then
                            ' Display drives both the data's own visibility and the control-wide
                            ' thematic flag, so opening with False loads the data without showing
                            ' it.
                            .Visible = Display
                            myControl.Com.DataThematic = Display
                            Return True
                        Else
                            .Visible = False
                            Return False
                        End If
                    End With
                ' Image and grid layers load nothing here, so the function ends with the Boolean
                ' default, False.
                Case LayerTypes.Image
                    ' Nothing
                Case LayerTypes.Grid
                    ' Nothing
            End Select

        End Function

        ''# Class ranges
        ' Calculate minimal, maximal and interval values
        Public Sub Classify(ByVal Min As Double, ByVal Max As Double, ByVal Interval As Double)
            ' Generates limits by stepping from Min to Max by Interval, then switches to a limit
            ' list with fixed colors. The generated limits are then kept as fixed boundaries and
            ' can be edited through DataRanges. Example: Min 0, Max 100, Interval 25 steps by 25.
            If Com Is Nothing Then Exit Sub
            With Com
                .ClassificationType = DraberioMapLibrary3.CLASS_TYPE.STEPFROMMIN
                .MaxValue = Max
                .MinValue = Min
                .StepValue = Interval
                .Reclassify()
                .ClassificationType = DraberioMapLibrary3.CLASS_TYPE.LIMIT_LIST
                .ClassificationFlipped = False
                .ColorScheme = DraberioMapLibrary3.COLOR_SCHEME.COLORS_FIXED
                .ColorSchemeFlipped = False
            End With
        End Sub

        ' Divide min to max into a count of equal classes
        Public Sub Classify(ByVal Min As Double, ByVal Max As Double, ByVal Count As Integer)
            ' A count below 1 is ignored, which also avoids dividing by zero.
            If Count < 1 Then Exit Sub
            ' The quotient is a Double, so this calls the step overload. Example: Classify(0, 100,
            ' 4) with an Integer 4 gives an interval of (100-0)/4 = 25.
            Classify(Min, Max, (Max - Min) / Count)
        End Sub

        ''# Color ramp
        ' Creates a color ramp between 2 ant 3 colors
        Public Sub ColorRamp()
            ' Interpolates using whatever ColorFixed flags are already set, so the anchor colors
            ' come from earlier settings.
            If Com Is Nothing Then Exit Sub
            With Com
                .ColorScheme = DraberioMapLibrary3.COLOR_SCHEME.STANDARDCOLORS
                .InterpolateColors()
            End With
        End Sub

        ' Two colors
        Public Sub ColorRamp(ByVal FirstColor As Drawing.Color, ByVal LastColor As Drawing.Color)
            If Com Is Nothing Then Exit Sub
            With Com
                .ColorScheme = DraberioMapLibrary3.COLOR_SCHEME.STANDARDCOLORS
                Dim j As Integer
                ' All pins are cleared first so only the two end classes act as anchors; with one
                ' class, the last color overwrites the first.
                For j = 1 To .NrOfClasses
                    .ColorFixed(j) = False
                Next
                .ColorFixed(1) = True
                .Color(1) = Drawing.ColorTranslator.ToOle(FirstColor)
                .ColorFixed(.NrOfClasses) = True
                .Color(.NrOfClasses) = Drawing.ColorTranslator.ToOle(LastColor)
                .InterpolateColors()
            End With
        End Sub

        ' Three colors
        Public Sub ColorRamp(ByVal FirstColor As Drawing.Color, ByVal MiddleColor As Drawing.Color, ByVal LastColor As Drawing.Color)
            If Com Is Nothing Then Exit Sub
            With Com
                .ColorScheme = DraberioMapLibrary3.COLOR_SCHEME.STANDARDCOLORS
                Dim j As Integer
                For j = 1 To .NrOfClasses
                    .ColorFixed(j) = False
                Next
                .ColorFixed(1) = True
                .Color(1) = Drawing.ColorTranslator.ToOle(FirstColor)
                ' The middle index comes from N/2 rounded to the nearest integer with ties to
                ' even. Examples: 5 classes give class 2, 6 give 3, and 7 give 4.
                Dim MiddleClass = CType(.NrOfClasses / 2, Integer)
                .ColorFixed(MiddleClass) = True
                .Color(MiddleClass) = Drawing.ColorTranslator.ToOle(MiddleColor)
                .ColorFixed(.NrOfClasses) = True
                .Color(.NrOfClasses) = Drawing.ColorTranslator.ToOle(LastColor)
                .InterpolateColors()
            End With
        End Sub

        ''# Legends
        ' Open legend
        Public Function LoadLegend(LegendFile As String) As Boolean
            ' Returns False without data; otherwise it returns the library's result for restoring
            ' the legend from the file.
            If Not Com Is Nothing Then
                With Me.myLayer.Thematic.Data
                    ' Loads the legend stored for the active parameter. Parameter is 1-based and
                    ' Parameters 0-based.
                    LoadLegend = Com.RetrieveFrom(LegendFile, .Parameters(.Parameter - 1))
                End With
            Else
                LoadLegend = False
            End If
        End Function

        ''' <summary>
        ''' Restores the legend stored under the named parameter instead of the active one.
        ''' </summary>
        Public Function LoadLegend(LegendFile As String, Parameter As String) As Boolean
            If Not Com Is Nothing Then
                With Me.myLayer.Thematic.Data
                    LoadLegend = Com.RetrieveFrom(LegendFile, Parameter)
                End With
            Else
                LoadLegend = False
            End If
        End Function

        ' Save legend
        Public Function SaveLegend() As Boolean
            ' Passing Nothing makes the next overload save to the legend's own file.
            Return SaveLegend(Nothing)
        End Function


        Public Function SaveLegend(LegendFile As String) As Boolean
            If Not Com Is Nothing Then
                With Me.myLayer.Thematic.Data
                    ' In Visual Basic, a string compared with Nothing equals an empty string, so
                    ' Nothing and "" both take the Save path.
                    If LegendFile = Nothing Then LegendFile = ""
                    If LegendFile.Length = 0 Then
                        ' With no file name, the legend is saved through the library's own Save.
                        ' With a name, it is saved under the active parameter's name in that file.
                        SaveLegend = Com.Save()
                    Else
                        ' Parameter is 1-based and Parameters 0-based.
                        SaveLegend = Com.SaveTo(LegendFile, .Parameters(.Parameter - 1))
                    End If
                End With
            Else
                SaveLegend = False
            End If
        End Function

        ''' <summary>
        ''' Fills in defaults: an empty file name means the legend's current file, and an empty
        ''' parameter means every parameter.
        ''' </summary>
        Friend Function SaveLegend(LegendFile As String, Parameter As String) As Boolean
            If Not Com Is Nothing Then
                With Me.myLayer.Thematic.Data
                    If LegendFile Is Nothing Then LegendFile = ""
                    If LegendFile.Length = 0 Then LegendFile = Com.FileName
                    If Parameter Is Nothing Then Parameter = ""
                    If Parameter.Length = 0 Then
                        ' Save them all
                        Dim j As Integer
                        ' Saves the legend under each parameter name in turn. The individual
                        ' SaveTo results are not checked, so this path returns True.
                        For j = 1 To .ParameterCount
                            Com.SaveTo(LegendFile, .Parameters(j - 1))
                        Next
                        Return True
                    Else
                        ' Save the active one
                        SaveLegend = Com.SaveTo(LegendFile, Parameter)
                    End If
                End With
            Else
                SaveLegend = False
            End If
        End Function

        ''# Use legend files
        <System.ComponentModel.DefaultValue(False)> _
        Public Property UseLegendFiles() As Boolean
            Get
                ' Tests one bit of the Options flags; the setter sets or clears only that bit with
                ' Or and And Not, keeping the other options.
                Return (Com.Options And DraberioMapLibrary3.DATALEGEND_OPTIONS.OPTION_USE_LEGENDFILE) <> 0
            End Get
            Set(ByVal Value As Boolean)
                If Value Then
                    Com.Options = Com.Options Or DraberioMapLibrary3.DATALEGEND_OPTIONS.OPTION_USE_LEGENDFILE
                Else
                    Com.Options = Com.Options And Not DraberioMapLibrary3.DATALEGEND_OPTIONS.OPTION_USE_LEGENDFILE
                End If
            End Set
        End Property
        Public ReadOnly Property LegendFile() As String
            Get
                ' The same file name the Friend SaveLegend overload uses when given no file.
                Return Com.FileName
            End Get
        End Property
        ''# Valid data
        Public ReadOnly Property Valid() As Boolean
            Get
                ' True only when this instance has a properties object and a freshly built
                ' ThematicData for the layer also has one.
                If Com Is Nothing Then Return False
                Dim d As New ThematicData(Me.myLayer)
                Return Not d.Com Is Nothing
            End Get
        End Property
        ''# Visible
        Public Property Visible() As Boolean
            Get
                If Com Is Nothing Then Return False
                ' The layer's object is either a single data set or a set of them; for a set, only
                ' the selected item's visibility is read or written. Any other object gives the
                ' default False.
                If TypeOf myLayer.Com Is DraberioMapLibrary3.IDataSet Then
                    Return CType(myLayer.Com, DraberioMapLibrary3.IDataSet).Visible
                ElseIf TypeOf myLayer.Com Is DraberioMapLibrary3.IDataSets Then
                    With CType(myLayer.Com, DraberioMapLibrary3.IDataSets)
                        Return .Item(.SelectedIndex).Visible
                    End With
                End If
            End Get
            Set(ByVal Value As Boolean)
                ' OpenData sets this to True before loading; without a properties object the call
                ' does nothing.
                If Com Is Nothing Then Exit Property
                If TypeOf myLayer.Com Is DraberioMapLibrary3.IDataSet Then
                    CType(myLayer.Com, DraberioMapLibrary3.IDataSet).Visible = Value
                ElseIf TypeOf myLayer.Com Is DraberioMapLibrary3.IDataSets Then
                    With CType(myLayer.Com, DraberioMapLibrary3.IDataSets)
                        .Item(.SelectedIndex).Visible = Value
                    End With
                End If
            End Set
        End Property

        ''# Set data directly
        Public Function SetData(ByVal Index() As String, ByVal Data() As Double) As Boolean
            ' Clears previously classified data before loading and forces a limit list. Nothing
            ' for Data loads only the index, and Nothing for Index loads only the values. When
            ' both are given, values are matched to the index entries.
            If TypeOf myLayer.Com Is DraberioMap3.CVectorLayer Then
                With CType(myLayer.Com, DraberioMap3.CVectorLayer).Data
                    If .Valid Then .ClearDataClassified()
                    Com.ClassificationType = DraberioMapLibrary3.CLASS_TYPE.LIMIT_LIST
                    Dim Succeed As Boolean
                    If Data Is Nothing Then
                        Succeed = .SetIndex(Index)
                    ElseIf Index Is Nothing Then
                        Succeed = .SetData(Data)
                    Else
                        Succeed = .SetDataIndexed(Index, Data)
                    End If

                    ' Only valid data gets the thematic data type, a reclassification and the
                    ' control's thematic flag. The returned value is the load call's result, so
                    ' loading can succeed while the data stays invalid.
                    If .Valid Then
                        .DataType = DraberioMap3.mplDataType.MVDT_DATATHEMATIC
                        .Reclassify()
                        myControl.Com.DataThematic = True
                    End If
                    Return Succeed
                End With
            ElseIf TypeOf myLayer.Com Is DraberioGrid3.CZData Then
                With CType(myLayer.Com, DraberioGrid3.CZData)

                End With
                ' Z data layers and any other layer type give False.
                Return False
            End If
        End Function
        ''' <summary>
        ''' Values-only load for vector layers. Unlike the indexed overload, it keeps the current
        ''' classification type.
        ''' </summary>
        Public Function SetData(ByVal Data() As Double) As Boolean
            If TypeOf myLayer.Com Is DraberioMap3.CVectorLayer Then
                With CType(myLayer.Com, DraberioMap3.CVectorLayer).Data
                    If .Valid Then .ClearDataClassified()
                    Dim Succeed As Boolean = .SetData(Data)
                    If .Valid Then
                        .DataType = DraberioMap3.mplDataType.MVDT_DATATHEMATIC
                        .Reclassify()
                        myControl.Com.DataThematic = True
                    End If
                    Return Succeed
                End With
            Else
                Return False
            End If
        End Function
        ''' <summary>
        ''' Writes individual grid cells through the Z data, with columns, rows and values matched
        ''' by position; layers that are not grids give False.
        ''' </summary>
        Public Function SetData(ByVal Col As Integer(), ByVal Row As Integer(), ByVal Data() As Double) As Boolean
            SetData = False
            If TypeOf myLayer.Com Is DraberioGrid3.CD2Grid Then
                With CType(myLayer.Com, DraberioGrid3.CD2Grid).ZData
                    SetData = .SetDataCells(Col, Row, Data)
                End With
            End If
        End Function
    End Class
End Namespace
