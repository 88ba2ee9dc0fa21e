Imports NetTopologySuite.Features
Imports NetTopologySuite.Geometries

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>What the tests share: a form hosting a MapControl, test data they make, and closing modal boxes.</summary>
Public Module Helpers
    ''' <summary>Runs action while a timer closes each modal form that opens (first calling onOpen with it), and returns those forms' titles.</summary>
    Public Function Dismissing(ByVal action As Action, Optional ByVal onOpen As Action(Of Form) = Nothing) As List(Of String)
        Dim titles As New List(Of String)
        Dim failure As Exception = Nothing
        Using t As New Timer With {.Interval = 100}
            AddHandler t.Tick, Sub()
                                   For Each f As Form In Application.OpenForms.Cast(Of Form).ToArray
                                       If f.Modal AndAlso Not titles.Contains(f.Text & "#" & f.GetHashCode) Then
                                           titles.Add(f.Text & "#" & f.GetHashCode)
                                           ' Run from the form's queue, so that the timer ticks again in the dialogs it opens.
                                           Dim form As Form = f
                                           form.BeginInvoke(New Action(Sub()
                                                                           Try
                                                                               If onOpen IsNot Nothing Then onOpen(form)
                                                                           Catch ex As Exception
                                                                               If failure Is Nothing Then failure = ex
                                                                           End Try
                                                                           If form.DialogResult = DialogResult.None Then form.Close()
                                                                       End Sub))
                                       End If
                                   Next
                               End Sub
            t.Start()
            action()
        End Using
        If failure IsNot Nothing Then Throw New Exception("In a dialog: " & failure.Message, failure)
        Return titles.Select(Function(s) s.Substring(0, s.LastIndexOf("#"c))).ToList
    End Function

    ''' <summary>A shown form with a MapControl docked in it (the trial warning dismissed).</summary>
    Public Function NewMap(Optional ByVal width As Integer = 400, Optional ByVal height As Integer = 300) As MapControl
        Dim map As MapControl = Nothing
        Dismissing(Sub() map = New MapControl)
        Dim f As New Form With {.ClientSize = New Size(width, height)}
        map.Dock = DockStyle.Fill
        f.Controls.Add(map)
        f.Show()
        Application.DoEvents()
        Return map
    End Function

    Public ReadOnly TempDir As String = Directory.CreateDirectory(Path.Combine(Path.GetTempPath, "mapcontrol-tests-" & Guid.NewGuid.ToString("N"))).FullName

    ''' <summary>Writes a shapefile (.shp, .shx, .dbf) of geometries with ID and NAME fields.</summary>
    Public Function MakeShapefile(ByVal name As String, ByVal ParamArray geometries() As Geometry) As String
        Dim file As String = Path.Combine(TempDir, name & ".shp")
        Dim features = geometries.Select(Function(g, i) CType(New Feature(g, New AttributesTable(New Dictionary(Of String, Object) From {{"ID", CStr(i + 1)}, {"NAME", name & (i + 1)}, {"VALUE", CDbl((i + 1) * 10)}})), IFeature))
        NetTopologySuite.IO.Esri.Shapefile.WriteAllFeatures(features, file)
        Return file
    End Function

    Public Function Square(ByVal x As Double, ByVal y As Double, ByVal size As Double) As Geometry
        Dim f As New GeometryFactory
        Return f.CreatePolygon({New Coordinate(x, y), New Coordinate(x + size, y), New Coordinate(x + size, y + size), New Coordinate(x, y + size), New Coordinate(x, y)})
    End Function

    Public Function Pt(ByVal x As Double, ByVal y As Double) As Geometry
        Return New GeometryFactory().CreatePoint(New Coordinate(x, y))
    End Function

    ''' <summary>Two squares side by side, 0..100 x 0..50.</summary>
    Public Function Polygons() As String
        Return MakeShapefile("polygons", Square(0, 0, 50), Square(50, 0, 50))
    End Function

    Public Function Points() As String
        Return MakeShapefile("points", Pt(10, 10), Pt(90, 40), Pt(60, 25))
    End Function

    ''' <summary>Clicks the button of a form (or its children) whose text is this, as a user would.</summary>
    Public Sub ClickButton(ByVal parent As Control, ByVal text As String)
        For Each c As Control In parent.Controls
            If TypeOf c Is Button AndAlso c.Text.Replace("&", "") = text Then
                CType(c, Button).PerformClick()
                Return
            End If
            ClickButton(c, text)
        Next
    End Sub

    ''' <summary>Lets the message loop run (timers included) for a while.</summary>
    Public Sub Pump(ByVal milliseconds As Integer)
        Dim until As Date = Date.Now.AddMilliseconds(milliseconds)
        Do
            Application.DoEvents()
            Threading.Thread.Sleep(5)
        Loop While Date.Now < until
    End Sub

    ''' <summary>Raises a mouse event (Down, Move, Up) on the map's canvas, as a user's left button would.</summary>
    Public Sub Mouse(ByVal map As MapControl, ByVal kind As String, ByVal x As Integer, ByVal y As Integer)
        GetType(Control).GetMethod("OnMouse" & kind, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(map.MapCanvas, {New MouseEventArgs(MouseButtons.Left, 1, x, y, 0)})
    End Sub

    ''' <summary>
    ''' Drags with the X server's real pointer (xdotool) from a client point of a control by dx and
    ''' dy pixels in small steps, so that the drag and drop runs as a user's would.
    ''' </summary>
    Public Sub DragWithMouse(ByVal target As Control, ByVal from As System.Drawing.Point, ByVal dx As Integer, Optional ByVal dy As Integer = 0)
        target.FindForm.Location = New System.Drawing.Point(0, 0)
        Pump(200)
        Dim s As System.Drawing.Point = target.PointToScreen(from)
        Dim steps As String = String.Join("; ", Enumerable.Range(1, 10).Select(Function(i) String.Format("xdotool mousemove {0} {1}; sleep 0.1", s.X + dx * i \ 10, s.Y + dy * i \ 10)))
        Dim p As Process = Process.Start("bash", String.Format("-c ""xdotool mousemove {0} {1}; sleep 0.2; xdotool mousedown 1; sleep 0.2; {2}; sleep 0.2; xdotool mouseup 1; sleep 1""", s.X, s.Y, steps))
        Do Until p.HasExited
            Pump(20)
        Loop
        Pump(200)
    End Sub

    ''' <summary>A click: the button goes down and up at one place.</summary>
    Public Sub Click(ByVal map As MapControl, ByVal p As System.Drawing.Point)
        Mouse(map, "Down", p.X, p.Y)
        Mouse(map, "Up", p.X, p.Y)
    End Sub

    ''' <summary>Calls a protected member of the control, as the framework does for input.</summary>
    Public Function CallProtected(ByVal target As Object, ByVal name As String, ByVal ParamArray args() As Object) As Object
        Return target.GetType.GetMethod(name, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(target, args)
    End Function

    Public Function Center(ByVal e As Extent) As PointD
        Return New PointD((e.XMin + e.XMax) / 2, (e.YMin + e.YMax) / 2)
    End Function

    ''' <summary>A control of a form or panel by its name.</summary>
    Public Function Find(Of T As Control)(ByVal parent As Control, ByVal name As String) As T
        Return CType(parent.Controls.Find(name, True)(0), T)
    End Function

    ''' <summary>Whether a bitmap holds a pixel of this colour.</summary>
    Public Function HasColor(ByVal img As Bitmap, ByVal c As Color) As Boolean
        For y As Integer = 0 To img.Height - 1
            For x As Integer = 0 To img.Width - 1
                If img.GetPixel(x, y).ToArgb = c.ToArgb Then Return True
            Next
        Next
        Return False
    End Function

    ''' <summary>The colour the canvas shows at a map point.</summary>
    Public Function PixelAt(ByVal map As MapControl, ByVal x As Double, ByVal y As Double) As Color
        Dim p As System.Drawing.Point = map.PointToClient(New PointD(x, y))
        Return CanvasImage(map).GetPixel(p.X, p.Y)
    End Function

    ''' <summary>The canvas bitmap of the control.</summary>
    Public Function CanvasImage(ByVal map As MapControl) As Bitmap
        Return CType(CType(map.MapCanvas, PictureBox).Image, Bitmap)
    End Function
End Module
