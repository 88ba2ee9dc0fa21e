' Stand-in for the outside map engine: the classification of data values (DraberioMapLibrary3).
' Classes are 1-based; Limit(0..n) holds the class boundaries, class j running from Limit(j-1)
' to Limit(j). Legend files (.leg) are plain text: one [section] per parameter, then key=value
' lines.
Imports System.Globalization

Namespace DraberioMapLibrary3

    Public Class CDataProperties
        Private myLimit() As Double = New Double(5) {}
        Private myLabel() As String = New String(5) {}
        Private myColor() As Integer = New Integer(5) {}
        Private myFixed() As Boolean = New Boolean(5) {}
        Private myStep As Double
        Public ClassificationType As CLASS_TYPE = CLASS_TYPE.STEPFROMMIN
        Public ClassificationFlipped As Boolean
        Public ColorScheme As COLOR_SCHEME = COLOR_SCHEME.STANDARDCOLORS
        Public ColorSchemeFlipped As Boolean
        Public MinValue As Double
        Public MaxValue As Double
        Public ValueFormat As String = "0.##"
        Public SeriesInLegend As Boolean = True
        Public RangeFormat As DATARANGE_FORMAT = DATARANGE_FORMAT.COLOR_ONLY
        Public RangeSizeFirst As Double = 4
        Public RangeSizeLast As Double = 12
        Public NoDataValue As New CValueRange With {.Color = &HC0C0C0}
        Public MissingValue As New CValueRange With {.Color = &HC0C0C0}
        Public ZeroValue As New CValueRange With {.Color = &HFFFFFF}
        Public Options As DATALEGEND_OPTIONS
        Public FileName As String = ""
        ''' <summary>Section that Save writes to: the current parameter's name, set by the data.</summary>
        Friend Section As String = ""

        Public Property NrOfClasses() As Integer
            Get
                Return myLabel.Length - 1
            End Get
            Set(ByVal value As Integer)
                value = Math.Max(value, 1)
                ReDim Preserve myLimit(value)
                ReDim Preserve myLabel(value)
                ReDim Preserve myColor(value)
                ReDim Preserve myFixed(value)
            End Set
        End Property

        Public Property Limit(ByVal Index As Integer) As Double
            Get
                Return myLimit(Math.Min(Math.Max(Index, 0), NrOfClasses))
            End Get
            Set(ByVal value As Double)
                myLimit(Index) = value
            End Set
        End Property

        Public Property Label(ByVal Index As Integer) As String
            Get
                Return myLabel(Index)
            End Get
            Set(ByVal value As String)
                myLabel(Index) = value
            End Set
        End Property

        Public Property Color(ByVal Index As Integer) As Integer
            Get
                Return myColor(Index)
            End Get
            Set(ByVal value As Integer)
                myColor(Index) = value
            End Set
        End Property

        Public Property ColorFixed(ByVal Index As Integer) As Boolean
            Get
                Return myFixed(Index)
            End Get
            Set(ByVal value As Boolean)
                myFixed(Index) = value
            End Set
        End Property

        ''' <summary>The class width under STEPFROMMIN; Reclassify lays the limits out by it.</summary>
        Public Property StepValue() As Double
            Get
                Return myStep
            End Get
            Set(ByVal value As Double)
                myStep = value
            End Set
        End Property

        ''' <summary>
        ''' STEPFROMMIN lays the limits from MinValue by StepValue up to MaxValue (the step defaults
        ''' to an equal split into the current number of classes); LIMIT_LIST keeps them as set.
        ''' Colours of a standard scheme are then interpolated between the fixed ones.
        ''' </summary>
        Public Sub Reclassify()
            If ClassificationType = CLASS_TYPE.STEPFROMMIN Then
                If myStep <= 0 Then myStep = (MaxValue - MinValue) / NrOfClasses
                If myStep > 0 Then
                    NrOfClasses = Math.Max(1, CInt(Math.Ceiling((MaxValue - MinValue) / myStep - 0.000000001)))
                End If
                For j As Integer = 0 To NrOfClasses
                    myLimit(j) = MinValue + j * myStep
                Next
                For j As Integer = 1 To NrOfClasses
                    myLabel(j) = GetDefaultLabel(j)
                Next
            End If
            If ColorScheme = COLOR_SCHEME.STANDARDCOLORS Then InterpolateColors()
        End Sub

        ''' <summary>Classes that are not fixed get colours interpolated between the fixed ones.</summary>
        Public Sub InterpolateColors()
            Dim n As Integer = NrOfClasses
            If Not myFixed.Skip(1).Any(Function(f) f) Then
                myFixed(1) = True : myFixed(n) = True
                myColor(1) = &HFFFF80 : myColor(n) = &H80&
            End If
            Dim prev As Integer = 0
            For j As Integer = 1 To n
                If myFixed(j) OrElse j = n Then
                    If prev = 0 Then
                        For k As Integer = 1 To j - 1 : myColor(k) = myColor(j) : Next
                    Else
                        For k As Integer = prev + 1 To j - 1
                            myColor(k) = Blend(myColor(prev), myColor(j), (k - prev) / (j - prev))
                        Next
                    End If
                    If myFixed(j) Then prev = j
                End If
            Next
        End Sub

        Private Shared Function Blend(ByVal a As Integer, ByVal b As Integer, ByVal t As Double) As Integer
            Dim r As Integer = 0
            For shift As Integer = 0 To 16 Step 8
                Dim ca As Integer = (a >> shift) And 255, cb As Integer = (b >> shift) And 255
                r = r Or (CInt(ca + (cb - ca) * t) << shift)
            Next
            Return r
        End Function

        ''' <summary>
        ''' "Limit(j-1) - Limit(j)". Equal limits mark an open first or last class: its open end is
        ''' then MinValue or MaxValue, as Classify labels it.
        ''' </summary>
        Public Function GetDefaultLabel(ByVal Index As Integer) As String
            Dim a As Double = Limit(Index - 1), b As Double = Limit(Index)
            Dim descending As Boolean = Limit(NrOfClasses - 1) < Limit(1)
            If a = b AndAlso Index = 1 Then a = If(descending, MaxValue, MinValue)
            If a = b AndAlso Index = NrOfClasses Then b = If(descending, MinValue, MaxValue)
            Return a.ToString(ValueFormat) & " - " & b.ToString(ValueFormat)
        End Function

        ''' <summary>The 1-based class of a value, 0 when it falls in none.</summary>
        Friend Function ClassOf(ByVal v As Double) As Integer
            Dim n As Integer = NrOfClasses
            If n = 1 Then Return 1
            Dim ascending As Boolean = myLimit(n) >= myLimit(0)
            For j As Integer = 1 To n - 1
                If (ascending AndAlso v < myLimit(j)) OrElse (Not ascending AndAlso v > myLimit(j)) Then Return j
            Next
            Return n
        End Function

        Public Function Save() As Boolean
            Return SaveTo(FileName, Section)
        End Function

        ''' <summary>Writes this classification as the section of a legend file, keeping the others.</summary>
        Public Function SaveTo(ByVal File As String, ByVal Section As String) As Boolean
            If String.IsNullOrEmpty(File) Then Return False
            Dim lines As New List(Of String)
            If IO.File.Exists(File) Then
                Dim skip As Boolean = False
                For Each s As String In IO.File.ReadAllLines(File)
                    If s.StartsWith("[") Then skip = (s = "[" & Section & "]")
                    If Not skip Then lines.Add(s)
                Next
            End If
            Dim c As CultureInfo = CultureInfo.InvariantCulture
            lines.Add("[" & Section & "]")
            lines.Add("Classes=" & NrOfClasses)
            lines.Add("Format=" & ValueFormat)
            For j As Integer = 0 To NrOfClasses
                lines.Add("Limit" & j & "=" & myLimit(j).ToString("R", c))
            Next
            For j As Integer = 1 To NrOfClasses
                lines.Add("Class" & j & "=" & myColor(j) & "|" & myFixed(j) & "|" & myLabel(j))
            Next
            IO.File.WriteAllLines(File, lines)
            FileName = File
            Return True
        End Function

        ''' <summary>Reads a section written by SaveTo; False when the file or section is missing.</summary>
        Public Function RetrieveFrom(ByVal File As String, ByVal Section As String) As Boolean
            If Not IO.File.Exists(File) Then Return False
            Dim values As New Dictionary(Of String, String)
            Dim inside As Boolean = False
            For Each s As String In IO.File.ReadAllLines(File)
                If s.StartsWith("[") Then
                    inside = (s = "[" & Section & "]")
                ElseIf inside AndAlso s.Contains("=") Then
                    values(s.Substring(0, s.IndexOf("="c))) = s.Substring(s.IndexOf("="c) + 1)
                End If
            Next
            If Not values.ContainsKey("Classes") Then Return False
            Dim c As CultureInfo = CultureInfo.InvariantCulture
            NrOfClasses = Integer.Parse(values("Classes"))
            ValueFormat = values("Format")
            For j As Integer = 0 To NrOfClasses
                myLimit(j) = Double.Parse(values("Limit" & j), c)
            Next
            For j As Integer = 1 To NrOfClasses
                Dim p() As String = values("Class" & j).Split(New Char() {"|"c}, 3)
                myColor(j) = Integer.Parse(p(0))
                myFixed(j) = Boolean.Parse(p(1))
                myLabel(j) = p(2)
            Next
            ClassificationType = CLASS_TYPE.LIMIT_LIST
            ColorScheme = COLOR_SCHEME.COLORS_FIXED
            FileName = File
            Return True
        End Function
    End Class

    ''' <summary>The creatable form of CDataProperties.</summary>
    Public Class CDataPropertiesClass
        Inherits CDataProperties
    End Class
End Namespace
