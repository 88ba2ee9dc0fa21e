' Stand-in for the outside map engine: the projection (through the NuGet package ProjNET) and the
' shape importer, which writes MPL layer files (DraberioMap3). MPL is the stand-in's own plain
' text: "MPL|1", "Bits|b", "Range|xmin ymin xmax ymax", "UnitMeter|m", then per shape a line
' "S|type|ID|name" (type 1 point, 2 line, 3 polygon) followed by a line "P|x y,x y,..." per part.
Imports System.Globalization
Imports ProjNet.CoordinateSystems
Imports ProjNet.CoordinateSystems.Transformations
Imports DraberioMapLibrary3

Namespace DraberioMap3

    ''' <summary>
    ''' Converts points between two projection strings as ProjectionDialog gives them
    ''' ("proj=longlat datum=WGS84 ellps=WGS84", "proj=utm datum=WGS84 ellps=WGS84 zone=32",
    ''' "proj=utm south ... zone=32"): geographic WGS 84 and its UTM zones.
    ''' </summary>
    Public Class CProjection
        Public ReadOnly Property InputProjection As String
        Public ReadOnly Property OutputProjection As String
        Private myTransform As MathTransform

        Public Sub New(ByVal InputProjection As String, ByVal OutputProjection As String)
            Me.InputProjection = InputProjection
            Me.OutputProjection = OutputProjection
            myTransform = New CoordinateTransformationFactory().CreateFromCoordinateSystems(System(InputProjection), System(OutputProjection)).MathTransform
        End Sub

        Private Shared Function System(ByVal Projection As String) As CoordinateSystem
            Dim words() As String = Projection.Replace("+", " ").Split(New Char() {" "c}, StringSplitOptions.RemoveEmptyEntries)
            Dim value = Function(key As String) words.Where(Function(w) w.StartsWith(key & "=")).Select(Function(w) w.Substring(key.Length + 1)).FirstOrDefault
            Select Case value("proj")
                Case "longlat" : Return GeographicCoordinateSystem.WGS84
                Case "utm" : Return ProjectedCoordinateSystem.WGS84_UTM(Integer.Parse(value("zone")), Not words.Contains("south"))
            End Select
            Throw New NotSupportedException("Projection not supported: " & Projection)
        End Function

        ''' <summary>
        ''' Converts the first Count points in place; False when a point has no converted
        ''' coordinates, or lies off the globe in geographic input.
        ''' </summary>
        Public Function ReprojectXY(ByVal Count As Integer, ByRef X As Array, ByRef Y As Array) As Boolean
            Dim ok As Boolean = True
            Dim geographic As Boolean = TypeOf System(InputProjection) Is GeographicCoordinateSystem
            For i As Integer = 0 To Count - 1
                If geographic AndAlso (Math.Abs(CDbl(Y.GetValue(i))) > 90 OrElse Math.Abs(CDbl(X.GetValue(i))) > 180) Then ok = False
                Dim xy() As Double = myTransform.Transform(New Double() {CDbl(X.GetValue(i)), CDbl(Y.GetValue(i))})
                Dim x1 As Double = xy(0), y1 As Double = xy(1)
                If Double.IsNaN(x1) OrElse Double.IsInfinity(x1) OrElse Double.IsNaN(y1) OrElse Double.IsInfinity(y1) Then ok = False
                X.SetValue(x1, i) : Y.SetValue(y1, i)
            Next
            Return ok
        End Function
    End Class

    Public Class CImport
        Public Event ImportStatus(ByRef msgOperation As String, ByRef percComplete As Short, ByRef Cancel As Boolean)
        Public Event ImportError(ByRef msgOperation As String, ByRef msgError As String, ByRef usraction As VBA.VbMsgBoxResult)
        Public Property Filename As String
        Private myFields As New List(Of String)

        Public ReadOnly Property NrOfAttributes As Integer
            Get
                Return myFields.Count
            End Get
        End Property

        ''' <summary>The name of a .dbf field, 1-based.</summary>
        Public ReadOnly Property AttributeField(ByVal Index As Integer) As String
            Get
                Return myFields(Index - 1)
            End Get
        End Property

        Public Sub FileOpen(ByVal File As String)
            Filename = File
            myFields.Clear()
            Dim dbf As String = IO.Path.ChangeExtension(File, ".dbf")
            If IO.File.Exists(dbf) Then
                Using r As New NetTopologySuite.IO.Esri.Dbf.DbfReader(dbf, Nothing)
                    myFields.AddRange(r.Fields.Select(Function(f) f.Name))
                End Using
            End If
        End Sub

        Public Sub FileClose()
            Filename = Nothing
            myFields.Clear()
        End Sub

        ''' <summary>
        ''' Writes the open shapefile into an MPL layer file. IDs come from IDField (else unique
        ''' numbers), names from NameField (else blank); objects with ID 0 are skipped when asked;
        ''' only the chosen shape kinds are kept; coordinates are projected when both projections
        ''' are given, then stored on a grid of 2^16 or 2^32 steps over Range (else the data's
        ''' extent). ImportStatus reports progress and may cancel; a record that cannot be
        ''' converted raises ImportError, whose answer aborts, retries or skips it.
        ''' </summary>
        Public Function Convert(ByVal OutputFile As String, ByVal IDField As String, ByVal NameField As String, ByVal SkipNullIDs As Boolean, ByVal Points As Boolean, ByVal Lines As Boolean, ByVal Polygons As Boolean, ByVal Use32Bit As Boolean, ByVal InputProjection As String, ByVal OutputProjection As String, Optional ByVal Range As CExtent = Nothing, Optional ByVal UnitMeter As Double = 1) As Boolean
            Dim features = NetTopologySuite.IO.Esri.Shapefile.ReadAllFeatures(Filename)
            Dim proj As CProjection = Nothing
            If Not String.IsNullOrEmpty(InputProjection) AndAlso Not String.IsNullOrEmpty(OutputProjection) Then proj = New CProjection(InputProjection, OutputProjection)
            Dim shapes As New List(Of CVector)
            Dim op As String = "Importing " & IO.Path.GetFileName(Filename)
            For i As Integer = 0 To features.Length - 1
                Dim cancel As Boolean = False
                RaiseEvent ImportStatus(op, CShort((i + 1) * 100 \ features.Length), cancel)
                If cancel Then Return False
                Do
                    Dim v As CVector = Nothing, problem As String = Nothing
                    Try
                        v = CVectorLayer.FromGeometry(features(i).Geometry)
                        If v Is Nothing Then
                            problem = "the record has no shape"
                        ElseIf proj IsNot Nothing Then
                            Dim xs As Array = v.X, ys As Array = v.Y
                            If Not proj.ReprojectXY(v.X.Length, xs, ys) Then problem = "the record lies outside the output projection"
                        End If
                    Catch ex As Exception
                        problem = ex.Message
                    End Try
                    If problem Is Nothing Then
                        Dim attributes = features(i).Attributes
                        v.ID = If(String.IsNullOrEmpty(IDField), CStr(i + 1), CStr(attributes(IDField)).Trim)
                        v.Name = If(String.IsNullOrEmpty(NameField), "", CStr(attributes(NameField)).Trim)
                        Dim kept As Boolean = {Points, Lines, Polygons}(v.VectorType - 1)
                        If SkipNullIDs AndAlso Val(v.ID) = 0 Then kept = False
                        If kept Then shapes.Add(v)
                        Exit Do
                    End If
                    Dim action As VBA.VbMsgBoxResult = VBA.VbMsgBoxResult.vbAbort
                    RaiseEvent ImportError(op, "record " & (i + 1) & ": " & problem, action)
                    If action = VBA.VbMsgBoxResult.vbAbort Then Return False
                    If action = VBA.VbMsgBoxResult.vbIgnore Then Exit Do
                Loop
            Next
            If features.Length = 0 Then RaiseEvent ImportStatus(op, 100, False)
            If Range Is Nothing AndAlso shapes.Count > 0 Then Range = New CExtent(shapes.Min(Function(v) v.X.Min), shapes.Min(Function(v) v.Y.Min), shapes.Max(Function(v) v.X.Max), shapes.Max(Function(v) v.Y.Max))
            If Range Is Nothing Then Range = New CExtent
            WriteMpl(OutputFile, shapes, Range, If(Use32Bit, 32, 16), UnitMeter)
            Return True
        End Function

        Private Shared Sub WriteMpl(ByVal File As String, ByVal shapes As List(Of CVector), ByVal r As CExtent, ByVal bits As Integer, ByVal UnitMeter As Double)
            Dim c As CultureInfo = CultureInfo.InvariantCulture
            Dim steps As Double = 2 ^ bits - 1
            Dim grid = Function(v As Double, min As Double, max As Double) If(max > min, min + Math.Round(Math.Min(Math.Max((v - min) / (max - min), 0), 1) * steps) / steps * (max - min), min)
            Using w As New IO.StreamWriter(File)
                w.WriteLine("MPL|1")
                w.WriteLine("Bits|" & bits)
                w.WriteLine("Range|" & String.Join(" ", {r.xMin, r.yMin, r.xMax, r.yMax}.Select(Function(d) d.ToString("R", c))))
                w.WriteLine("UnitMeter|" & UnitMeter.ToString("R", c))
                For Each v As CVector In shapes
                    w.WriteLine("S|" & v.VectorType & "|" & v.ID.Replace("|", " ") & "|" & v.Name)
                    For p As Integer = 0 To v.Parts.Length - 1
                        w.WriteLine("P|" & String.Join(",", Enumerable.Range(v.Parts(p), v.PartEnd(p) - v.Parts(p) + 1).Select(Function(i) grid(v.X(i), r.xMin, r.xMax).ToString("R", c) & " " & grid(v.Y(i), r.yMin, r.yMax).ToString("R", c))))
                    Next
                Next
            End Using
        End Sub
    End Class

    Public Class CImportClass
        Inherits CImport
    End Class

    Partial Public Class CVectorLayer
        ''' <summary>Reads an MPL layer file written by the importer.</summary>
        Friend Shared Function FromMpl(ByVal File As String) As CVectorLayer
            Dim l As New CVectorLayer(File)
            Dim v As CVector = Nothing, xs As New List(Of Double), ys As New List(Of Double), parts As New List(Of Integer)
            Dim finish = Sub()
                             If v Is Nothing Then Return
                             v.X = xs.ToArray : v.Y = ys.ToArray : v.Parts = parts.ToArray
                             l.Vectors.myList.Add(v)
                         End Sub
            Dim lines() As String = IO.File.ReadAllLines(File)
            If lines.Length = 0 OrElse lines(0) <> "MPL|1" Then Return Nothing
            For Each line As String In lines
                Dim f() As String = line.Split(New Char() {"|"c}, 4)
                If f(0) = "S" Then
                    finish()
                    v = New CVector With {.VectorType = CInt(f(1)), .ID = f(2), .Name = f(3)}
                    xs.Clear() : ys.Clear() : parts.Clear()
                ElseIf f(0) = "P" Then
                    parts.Add(xs.Count)
                    For Each pt As String In f(1).Split(","c)
                        Dim xy() As String = pt.Split(" "c)
                        xs.Add(Double.Parse(xy(0), CultureInfo.InvariantCulture)) : ys.Add(Double.Parse(xy(1), CultureInfo.InvariantCulture))
                    Next
                End If
            Next
            finish()
            l.ComputeExtent()
            Return l
        End Function
    End Class
End Namespace
