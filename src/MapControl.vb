' Hosts a map engine object (Com) inside a WinForms user control and shows its rendered bitmap on
' a child canvas, which also carries the legend, title, subtitle and scale bar overlays. Mouse,
' wheel and keyboard navigation first preview a new extent by moving and resizing the canvas, then
' schedule myRedrawTimer, whose Tick calls Redraw to rebuild the engine display and hand a fresh
' bitmap to the canvas. Open and Save move overlay positions and styles between the overlay
' controls and engine legends 1 to 3. An optional WMS image is fetched asynchronously and set as
' the canvas background. Errors are caught locally and passed to RaiseMapException, which either
' rethrows or raises MapException depending on AllowExceptions.
Option Explicit On 

Imports System.Diagnostics
Imports System.Drawing.Printing
Imports System.IO
Imports System.Reflection
Imports System.Runtime.InteropServices
Imports System.Windows.Forms
Imports System.Drawing.Drawing2D
Imports System.ComponentModel
Imports Draberio.MapControl.Map
Imports DraberioMap3
Imports DraberioMapLibrary3
Imports System.Net

<LicenseProvider(GetType(Draberio.MapControl.DraberioLicenseProvider)), _
ToolboxItem(True), ToolboxBitmap(GetType(MapControl), "MapControl.bmp")> Partial Public NotInheritable Class MapControl
    Inherits System.Windows.Forms.UserControl

#Region " Enumerations, Declarations and Variables "
    ''' <summary>
    ''' Engine map holding layers, extents, legends and selections. Open and Close replace it with a
    ''' new instance, so a reference kept elsewhere goes stale after either call. WithEvents keeps
    ''' the LayerFileNotFound and LayerDrawFinished handlers attached to each replacement.
    ''' </summary>
    Friend WithEvents Com As DraberioMap3.CMap = New DraberioMap3.CMap
    ''' <summary>
    ''' Child picture box that shows the rendered map and receives all mouse input, which its
    ''' handlers forward to this control. Navigation previews move and resize it before the real
    ''' redraw, and Redraw puts it back at (0,0) at the size of the display rectangle.
    ''' </summary>
    Friend WithEvents myCanvas As Draberio.MapControl.Map.MapCanvas = New Draberio.MapControl.Map.MapCanvas(Me)
    ''' <summary>
    ''' Pixel-to-map transform and owner of the current bitmap (myBitmap), a stored copy (myStore)
    ''' and the target rectangle. Open and Close replace it together with Com.
    ''' </summary>
    Friend myDisplay As Draberio.MapControl.Map.Display = New Draberio.MapControl.Map.Display(Me)
    Friend myLegend As Draberio.MapControl.Map.Legend = New Draberio.MapControl.Map.Legend(Me)
    Friend myScalebar As Draberio.MapControl.Map.ScaleBar = New Draberio.MapControl.Map.ScaleBar(Me)
    ''' <summary>
    ''' Two elements: index 0 is the map title and index 1 the subtitle. Open and Save pair them
    ''' with engine legends 2 and 3.
    ''' </summary>
    Friend myTitle(1) As Draberio.MapControl.Map.Title
    Friend mySelections As Draberio.MapControl.Map.Selections = New Draberio.MapControl.Map.Selections(Me)
    Private myLicense As String
    Private myMapFile As String
    ''' <summary>
    ''' Extent used by the Home key. While its XMin equals its XMax it is treated as unset, and the
    ''' first Home press fills it from MapExtent.
    ''' </summary>
    Private myDefaultExtent As Draberio.MapControl.Map.Extent = New Draberio.MapControl.Map.Extent
    Private myWMS As String
    ''' <summary>
    ''' Tracks the WMS request in flight. Nothing means no WMS background. Its url field lets Redraw
    ''' skip a new request when the computed URL has not changed.
    ''' </summary>
    Private myWMSRequest As WMSRequest
    Private myUnits As Units = Units.UserDefined
    ''' <summary>
    ''' Meters per map unit, with 0 standing for degrees. Each setter copies it to Com.UnitMeter,
    ''' and the MapUnitsMeter getter reads it back from Com.
    ''' </summary>
    Private myUnitsMeter As Double = 1
    Dim mySizeMode As SizeModes
    ''' <summary>
    ''' myMouseAction is the configured click behaviour. myMousePending is what the current press is
    ''' doing: MouseDown sets it, MouseMove may turn Center into Pan, and MouseUp or DragDrop sets
    ''' it back to None once the extent has been changed.
    ''' </summary>
    Dim myMouseAction As MouseActions
    Dim myMousePending As MouseActions
    Dim myCursors As Hashtable
    Dim myMouseWheelZoom As Integer
    Dim myMouseWheelDelay As Integer
    Dim myKeyboardNavigation As Boolean
    Dim myKeyboardDelay As Integer
    Dim myExceptions As Boolean
    Dim myAutoRedraw As Boolean
    Dim myAutoRedrawDelay As Integer
    ''' <summary>
    ''' Canvas pixel where the left button went down. Zoom and center arithmetic on release measures
    ''' from this point.
    ''' </summary>
    Dim myDragPoint As Point
    ''' <summary>
    ''' Last rubber-band rectangle drawn during a zoom drag. The next MouseMove invalidates it to
    ''' erase it before drawing the new one.
    ''' </summary>
    Dim myDragRect As Rectangle
    ''' <summary>
    ''' Cached answer to the missing-layer prompt. None means ask. Yes or No is reused for every
    ''' further missing file during the same Open. Open presets it to No when prompting is off.
    ''' </summary>
    Dim myPromptFiles As DialogResult = DialogResult.None
    Friend CrLf As String = Environment.NewLine
    ' Print
    Friend myPrintArea As Rectangle
    ''' <summary>
    ''' Document whose PrintPage handler scales the current map bitmap into myPrintArea, or into the
    ''' page margins when that area is empty.
    ''' </summary>
    Friend WithEvents myPrintDoc As System.Drawing.Printing.PrintDocument
    ' Timers
    Private WithEvents myRedrawTimer As System.Windows.Forms.Timer = New Timer()
    ' Event Declarations
    Public Event MapChanged(ByVal Sender As Object, ByVal e As System.EventArgs)
    ''' <summary>
    ''' Raised at the end of every successful Redraw and DrawLayers.
    ''' </summary>
    Public Event MapRedraw(ByVal Sender As Object, ByVal e As System.EventArgs)
    ''' <summary>
    ''' Raised once per layer the engine finishes drawing, with a zero-based layer index.
    ''' </summary>
    Public Event MapLayerDraw(ByVal Sender As Object, ByVal e As LayerDrawEventArgs)
    Public Event MapSelectObject(ByVal Sender As Object, ByVal e As SelectionEventArgs)
    ''' <summary>
    ''' Raised in place of throwing when AllowExceptions is False.
    ''' </summary>
    Public Event MapException(ByVal Sender As Object, ByVal ex As System.Exception)
    ''' <summary>
    ''' Raised when a WMS response has been handled, whether the image loaded or the request failed.
    ''' </summary>
    Public Event WMSLoaded(ByVal Sender As Object, ByVal e As System.EventArgs)

#End Region

    ''' <summary>
    ''' Behaviour defaults are set before the DesignMode check, so they apply in the designer too.
    ''' Only at run time does the constructor check the license, build the canvas and its overlays,
    ''' and load cursors. Any failure there goes to RaiseMapException, which rethrows by default
    ''' because myExceptions starts as True.
    ''' </summary>
    Public Sub New()
        MyBase.New()

        InitializeComponent()

        ' The control paints itself and erases only inside WM_PAINT. The visible map is drawn by
        ' the canvas child, and the design-time surface is cleared in OnPaint.
        Me.SetStyle(ControlStyles.ContainerControl, True)
        Me.SetStyle(ControlStyles.AllPaintingInWmPaint, True)
        Me.SetStyle(ControlStyles.UserPaint, True)
        Me.SetStyle(ControlStyles.Opaque, False)
        Me.SetStyle(ControlStyles.DoubleBuffer, False)
        myMouseAction = MouseActions.Center
        mySizeMode = SizeModes.ScaleImage
        myExceptions = True
        myAutoRedraw = True
        myAutoRedrawDelay = 100
        myMouseWheelDelay = 250
        myKeyboardDelay = 1000
        myKeyboardNavigation = True
        myMouseWheelZoom = 25
        myRedrawTimer.Enabled = False
        If Not Me.DesignMode Then
            Dim asm As System.Reflection.Assembly
            Dim keyChars() As Char
            Dim checksum As Integer
            Dim i As Integer
            Dim resourceName As String
            Dim resourceStream As System.IO.Stream
            Try
                ' A saved key is read only when the license manager reports the type as both valid
                ' and licensed. Otherwise myLicense stays Nothing and the trial warning follows.
                If LicenseManager.IsValid(Me.GetType) AndAlso LicenseManager.IsLicensed(Me.GetType) Then
                    myLicense = LicenseManager.CurrentContext.GetSavedLicenseKey(Me.GetType, Nothing)
                End If
                ' At design time the constructor stops here, before the key check and before any
                ' child controls or cursors are created.
                If LicenseManager.CurrentContext.UsageMode = LicenseUsageMode.Designtime Then Exit Sub
                If myLicense IsNot Nothing Then
                    ' A key is kept only if it starts with the prefix tested here and its last
                    ' four characters match the checksum computed below. A key that fails either
                    ' test is discarded and treated as missing.
                    If Not myLicense.StartsWith("02") Then
                        myLicense = Nothing
                    Else
                        keyChars = myLicense.ToCharArray
                        checksum = 0
                        ' The checksum adds, for each of the first 12 characters, its character
                        ' code minus its 1-based position, then keeps the last four decimal
                        ' digits, zero-padded when compared. A key shorter than 12 characters
                        ' makes the array index throw, and the Catch below passes that to
                        ' RaiseMapException.
                        For i = 1 To 12
                            checksum = checksum + Convert.ToByte(keyChars(i - 1)) - i
                        Next
                        checksum = checksum Mod 10000
                        If Not myLicense.EndsWith(checksum.ToString("0000")) Then
                            myLicense = Nothing
                        End If
                    End If
                End If
                ' A missing or rejected key only shows a warning. The rest of the setup still
                ' runs.
                If myLicense Is Nothing Then
                    MessageBox.Show("WARNING: Draberio.MapControl License not found, this application has been compiled in Trial version mode...", _
                       "WARNING", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                End If
                Me.Size = New Size(200, 200)
                Me.AllowDrop = True
                Me.CausesValidation = False
                Me.Controls.Add(myCanvas)
                myCanvas.Name = "MapCanvas"
                myCanvas.Enabled = True
                myCanvas.AllowDrop = True
                ' The canvas stays hidden until the first Redraw makes it visible.
                myCanvas.Visible = False
                myCanvas.CausesValidation = False
                myCanvas.Location = New Point(0, 0)
                myCanvas.SizeMode = PictureBoxSizeMode.StretchImage
                ' Overlays start disabled and hidden. Redraw sets each canvas child's Visible to
                ' its Enabled value, so Enabled is the switch that decides whether an overlay
                ' appears after a redraw.
                myTitle(0) = New Draberio.MapControl.Map.Title(Me)
                myCanvas.Controls.Add(myTitle(0))
                myTitle(0).Enabled = False
                myTitle(0).Visible = False
                myTitle(1) = New Draberio.MapControl.Map.Title(Me)
                myCanvas.Controls.Add(myTitle(1))
                myTitle(1).Enabled = False
                myTitle(1).Visible = False
                myCanvas.Controls.Add(myLegend)
                myLegend.Location = New Point(8, 8)
                myLegend.Enabled = False
                myLegend.Visible = False
                myCanvas.Controls.Add(myScalebar)
                myScalebar.Enabled = False
                myScalebar.Visible = False
                ' Each embedded resource ending in .cur is loaded as a cursor and keyed by the
                ' third dot-separated part of its name; for example, a resource named
                ' "A.B.Pan.cur" is stored under "Pan". MouseAction looks up the keys Pan, ZoomIn
                ' and ZoomOut. A name with fewer than three parts, or a repeated key, throws here.
                myCursors = New Hashtable
                asm = Me.GetType.Assembly
                For Each resourceName In asm.GetManifestResourceNames()
                    If resourceName.ToLower.EndsWith(".cur") Then
                        resourceStream = asm.GetManifestResourceStream(resourceName)
                        If resourceStream IsNot Nothing Then
                            myCursors.Add(resourceName.Split("."c)(2), New Cursor(resourceStream))
                            resourceStream.Close()
                        End If
                    End If
                Next
                ' These engine defaults match the control's own: 1 meter per unit like
                ' myUnitsMeter, a white background like BackColor, and an empty caption on legend
                ' 1 so the legend title is not drawn.
                Com.UnitMeter = 1
                Com.BackColor = ColorTranslator.ToOle(Color.White)
                Com.Legends.Item(1).Caption = ""
                Com.IgnoreDataThematic = False
                Me.BackColor = Color.White
                ' Sizes the display rectangle right away. DoResize runs only when Com.Valid is
                ' true, so an empty map changes nothing here.
                OnResize(Nothing)
            Catch ex As Exception
                RaiseMapException(Me, ex)
            End Try
        End If
    End Sub

#Region " Proprietes "
    <Browsable(False)> _
    Public ReadOnly Property MapDisplay() As Display
        Get
            Return Me.myDisplay
        End Get
    End Property
    <Browsable(False)> _
    Public ReadOnly Property MapCanvas() As Control
        Get
            Return Me.myCanvas
        End Get
    End Property
    <Browsable(False)> _
    Public ReadOnly Property MapFile() As String
        Get
            Return Me.myMapFile
        End Get
    End Property

    <Browsable(False)> _
    Public Property Description() As String
        Get
            Return Me.Com.Caption
        End Get
        Set(ByVal Value As String)
            Me.Com.Caption = Value
        End Set
    End Property

    ''' <summary>
    ''' Read by RaiseMapException and WMSCallBack. Because almost every member catches its own
    ''' errors and calls RaiseMapException, setting this to True makes those members throw to their
    ''' caller.
    ''' </summary>
    <Category("Behaviour"), _
    Description("Determines if the control will throw exceptions for you to handle. When false the MapException " & _
       "event will be raised instead any time an exception occurs in the control. ")> _
    Public Property AllowExceptions() As Boolean
        Get
            Return Me.myExceptions
        End Get
        Set(ByVal Value As Boolean)
            Me.myExceptions = Value
        End Set
    End Property

    ''' <summary>
    ''' Stores a WMS request without its BBOX, WIDTH and HEIGHT parameters. The getter adds them
    ''' back from the current view, and Redraw compares that full URL with the one in flight to
    ''' decide whether to fetch a new background.
    ''' </summary>
    <Category("Map"), _
    Description("OpenGIS Web Map Server (WMS) request to use as a background for the Map Control.")> _
    Public Property [BackgroundWMS]() As String
        Get
            ' In design mode the stored base string comes back unchanged, because no extent exists
            ' yet to append.
            Try
                If DesignMode Then
                    Return Me.myWMS
                End If
                If myWMS Is Nothing Or myWMS = "" Or Com Is Nothing Then
                    Return Nothing
                End If
                ' Example: a base string "u?LAYERS=x" with a display extent of 0,0 to 10,5 at 400
                ' by 200 pixels gives "u?LAYERS=x&BBOX=0,0,10,5&WIDTH=400&HEIGHT=200".
                With Me.myDisplay.DisplayExtent
                    Return Me.myWMS & "&BBOX=" & .XMin.ToString & "," & .YMin.ToString & _
                       "," & .XMax.ToString & "," & .YMax.ToString & _
                       "&WIDTH=" & Me.myDisplay.Width & "&HEIGHT=" & Me.myDisplay.Height
                End With
            Catch ex As Exception
                RaiseMapException(Me, ex)
                Return Nothing
            End Try
        End Get
        Set(ByVal Value As String)
            Dim s As String
            Dim l As ArrayList
            Try
                If Value Is Nothing Then
                    Me.myWMS = Nothing
                    Me.myWMSRequest = Nothing
                Else
                    ' The list is walked from the end down to index 1 so that removals do not
                    ' shift items still to be checked. Item 0, the part before the first '&', is
                    ' never removed. Example: "u?A=1&BBOX=1,2,3,4&WIDTH=10" is stored as "u?A=1".
                    l = New ArrayList(Value.Split("&"c))
                    For i As Integer = l.Count - 1 To 1 Step -1
                        s = l.Item(i).ToString.ToUpper.Trim
                        If s.StartsWith("BBOX") Then l.Remove(l.Item(i))
                        If s.StartsWith("WIDTH") Then l.Remove(l.Item(i))
                        If s.StartsWith("HEIGHT") Then l.Remove(l.Item(i))
                    Next i
                    Me.myWMS = String.Join("&", CType(l.ToArray(GetType(System.String)), String()))
                    ' A new request object with no url makes the next Redraw's URL comparison
                    ' fail, so it starts a fetch.
                    myWMSRequest = New WMSRequest
                End If
                ' The previous WMS image is disposed here so a stale background does not stay
                ' under the map until the new one arrives.
                If myCanvas.BackgroundImage IsNot Nothing Then
                    Me.myCanvas.BackgroundImage.Dispose()
                    Me.myCanvas.BackgroundImage = Nothing
                End If
            Catch ex As Exception
                RaiseMapException(Me, ex)
            End Try
        End Set
    End Property

    <Description("When True, causes the MapControl to redraw itself on property changes / events (i.e. resize)"), _
    Category("Map")> _
    Public Property [AutoRedraw]() As Boolean
        Get
            Return myAutoRedraw
        End Get
        Set(ByVal Value As Boolean)
            ' Also drops any redraw already scheduled. The interval is floored at 1 because a
            ' WinForms timer rejects intervals below 1.
            Try
                myAutoRedraw = Value
                Me.ResizeRedraw = Value
                myRedrawTimer.Stop()
                myRedrawTimer.Enabled = False
                myRedrawTimer.Interval = Math.Max(myAutoRedrawDelay, 1)
            Catch ex As Exception
                RaiseMapException(Me, ex)
            End Try
        End Set
    End Property

    <Category("Map"), _
    Description("Set a delay (milliseconds) for automatic redrawing when AutoRedraw is enabled.")> _
    Public Property [AutoRedrawDelay]() As Integer
        Get
            Return myAutoRedrawDelay
        End Get
        Set(ByVal Value As Integer)
            ' Stops any scheduled redraw and floors the interval at 1, as the AutoRedraw setter
            ' does. OnMapChanged and the Tick handler read the same delay.
            Try
                myAutoRedrawDelay = Value
                myRedrawTimer.Stop()
                myRedrawTimer.Enabled = False
                myRedrawTimer.Interval = Math.Max(myAutoRedrawDelay, 1)
            Catch ex As Exception
                RaiseMapException(Me, ex)
            End Try
        End Set
    End Property

    <Category("Map"), _
    Description("Controls how the content of the MapControl is rendered when resized")> _
    Public Property [SizeMode]() As SizeModes
        Get
            Return mySizeMode
        End Get
        Set(ByVal Value As SizeModes)
            ' Only Stretch makes the engine ignore aspect ratio. The change shows on the next
            ' resize or redraw.
            mySizeMode = Value
            If Com IsNot Nothing Then
                Com.Display.IgnoreAspect = (mySizeMode = SizeModes.StretchImage)
            End If
        End Set
    End Property

    <Description("Percentage to zoom in on the map when the Mousewheel is scrolled a notch forward."), _
    Category("Map")> _
    Public Property [MouseWheelZoom]() As Integer
        Get
            Return myMouseWheelZoom
        End Get
        Set(ByVal Value As Integer)
            ' Clamped to between -100 and 100, so 150 becomes 100. A negative value reverses the
            ' wheel direction in OnMouseWheel's factor formula.
            myMouseWheelZoom = Math.Max(Math.Min(100, Value), -100)
        End Set
    End Property

    <Description("Delay (milliseconds) for redrawing the map during mousewheel zooming"), _
     Category("Map")> _
    Public Property [MouseWheelDelay]() As Integer
        Get
            Return myMouseWheelDelay
        End Get
        Set(ByVal Value As Integer)
            ' Used as the timer interval after wheel zooming. Unlike AutoRedrawDelay, it is not
            ' floored at 1 before it reaches the timer.
            myMouseWheelDelay = Value
        End Set
    End Property

    <Description("Action to perform when a user clicks/drags the mouse on the map control (Pan, Zoom etc.)"), _
    Category("Map")> _
    Public Property [MouseAction]() As MouseActions
        Get
            Return myMouseAction
        End Get
        Set(ByVal Value As MouseActions)
            ' Leaving Query clears this control's selections and restores the display. Setting any
            ' action resets myMousePending and picks a cursor; if a cursor resource is missing,
            ' the lookup returns Nothing and the default cursor stays. WMSCallBack reassigns the
            ' current value to itself just to restore the cursor after a background load.
            Try
                If Me.myMouseAction = MouseActions.Query And Value <> MouseActions.Query Then
                    If mySelections IsNot Nothing Then
                        mySelections.Clear()
                        myDisplay.Restore()
                        myCanvas.Refresh()
                    End If
                End If
                myMouseAction = Value
                myMousePending = MouseActions.None
                Me.Cursor = Cursors.Default
                Dim c As Cursor = Nothing
                ' myCursors exists only at run time, so the designer keeps the default cursor.
                If Not DesignMode Then
                    Select Case MouseAction
                        Case MouseActions.Center : c = Cursors.Hand
                        Case MouseActions.Pan : c = CType(myCursors.Item("Pan"), Cursor)
                        Case MouseActions.Query : c = Cursors.Arrow
                        Case MouseActions.ZoomIn : c = CType(myCursors.Item("ZoomIn"), Cursor)
                        Case MouseActions.ZoomOut : c = CType(myCursors.Item("ZoomOut"), Cursor)
                    End Select
                End If
                If Not c Is Nothing Then
                    Me.Cursor = c
                End If
                ' Engine-side selection highlights are cleared whenever the new action is not
                ' Query, even when the previous action was not Query either.
                If Not Com Is Nothing And myMouseAction <> MouseActions.Query Then
                    If Not Com.Selections Is Nothing Then
                        If Com.Selections.Count > 0 Then
                            Com.ClearSelection()
                            myCanvas.Refresh()
                        End If
                    End If
                End If
            Catch ex As Exception
                RaiseMapException(Me, ex)
            End Try
        End Set
    End Property

    ''' <summary>
    ''' None when no press is in progress, otherwise the action being carried out by the current
    ''' drag or click.
    ''' </summary>
    Public ReadOnly Property [MousePending]() As MouseActions
        Get
            Return myMousePending
        End Get
    End Property

    <Description("Enables keyboard navigation of the map (Arrow keys, PageUp, PageDown, Home, End)"), _
    Category("Map")> _
    Public Property [KeyboardNavigation]() As Boolean
        Get
            Return myKeyboardNavigation
        End Get
        Set(ByVal Value As Boolean)
            myKeyboardNavigation = Value
        End Set
    End Property

    <Description("Delay (milliseconds) for redrawing the map during keyboard navigation"), _
     Category("Map")> _
    Public Property [KeyboardDelay]() As Integer
        Get
            Return myKeyboardDelay
        End Get
        Set(ByVal Value As Integer)
            myKeyboardDelay = Value
        End Set
    End Property

    <Description("Reference to a MapLegend control to associate with the map"), _
    Category("Map")> _
    Public Property [MapLegend]() As Draberio.MapControl.Map.Legend
        Get
            Return myLegend
        End Get
        Set(ByVal Value As Draberio.MapControl.Map.Legend)
            ' A legend without a parent is placed on the canvas and shown. A legend that already
            ' sits in another container stays there and is only linked back to this control.
            Try
                myLegend = Value
                If myLegend IsNot Nothing Then
                    If myLegend.Parent Is Nothing Then
                        myCanvas.Controls.Add(myLegend)
                        myLegend.BringToFront()
                        myLegend.Enabled = True
                        myLegend.Visible = True
                        myLegend.AllowDrop = True
                    End If
                    If myLegend.MapControl Is Nothing Then myLegend.MapControl = Me
                End If
            Catch ex As Exception
                RaiseMapException(Me, ex)
            End Try
        End Set
    End Property
    <Browsable(False)> _
    Public ReadOnly Property MapTitle() As Title
        Get
            Return myTitle(0)
        End Get
    End Property
    <Browsable(False)> _
   Public ReadOnly Property MapSubTitle() As Title
        Get
            Return myTitle(1)
        End Get
    End Property

    <Description("Reference to a MapScaleBar control to associate with the map"), _
    Category("Map")> _
    Public Property [MapScaleBar]() As Draberio.MapControl.Map.ScaleBar
        Get
            Return myScalebar
        End Get
        Set(ByVal Value As Draberio.MapControl.Map.ScaleBar)
            ' Same handling as MapLegend: an unparented scale bar joins the canvas, and any scale
            ' bar gets linked back if it has no map control set.
            Try
                myScalebar = Value
                If myScalebar IsNot Nothing Then
                    If myScalebar.Parent Is Nothing Then
                        myCanvas.Controls.Add(myScalebar)
                        myScalebar.Enabled = True
                        myScalebar.Visible = True
                        myScalebar.AllowDrop = True
                    End If
                    If myScalebar.MapControl Is Nothing Then myScalebar.MapControl = Me
                End If
            Catch ex As Exception
                RaiseMapException(Me, ex)
            End Try
        End Set
    End Property

    <Browsable(False)> _
    Public ReadOnly Property [MapExtent]() As Draberio.MapControl.Map.Extent
        Get
            ' Returns a new Extent copied from the engine's full extent, or Nothing in design mode
            ' or when Com is Nothing.
            If DesignMode Then Exit Property
            If Com IsNot Nothing Then
                With Com.FullExtent
                    Return New Extent(.xMin, .yMin, .xMax, .yMax)
                End With
            End If
        End Get
    End Property
    <Browsable(False)> _
    Public ReadOnly Property MapLayers() As Draberio.MapControl.Map.Layers
        Get
            ' Each read builds a new wrapper over the current Com.Layers. Repeated reads, such as
            ' Count inside DrawLayers, each allocate one.
            If DesignMode Then Return Nothing
            If Com IsNot Nothing Then
                Return New Draberio.MapControl.Map.Layers(Me, Com.Layers)
            End If
        End Get
    End Property
    <Browsable(False)> _
    Public ReadOnly Property MapSelections() As Draberio.MapControl.Map.Selections
        Get
            ' The shared mySelections is pointed at the current Com.Selections on every read,
            ' because Open and Close replace Com.
            mySelections.Com = Com.Selections
            Return mySelections
        End Get
    End Property

    <Browsable(False)> _
    Public ReadOnly Property MapScale() As Double
        Get
            If Com IsNot Nothing Then
                ' Returns 0 when Com is Nothing, the default value of Double.
                Return Com.ZoomFactor
            End If
        End Get
    End Property

    <Browsable(False)> _
    Public Property MapUnits() As Draberio.MapControl.Map.Units
        Get
            Return myUnits
        End Get
        Set(ByVal Value As Draberio.MapControl.Map.Units)
            ' Example: Feet stores 0.3048 and sends it to the engine. UserDefined matches no case,
            ' so the previous factor stays in place.
            myUnits = Value
            Select Case myUnits
                Case [Units].Degrees : myUnitsMeter = 0
                Case [Units].Meters : myUnitsMeter = 1
                Case [Units].Kilometers : myUnitsMeter = 1000
                Case [Units].Feet : myUnitsMeter = 0.3048
                Case [Units].Yard : myUnitsMeter = 0.9144
                Case [Units].MileNautical : myUnitsMeter = 1852
                Case [Units].MileUS : myUnitsMeter = 1609.344
            End Select

            If Com IsNot Nothing Then Com.UnitMeter = myUnitsMeter
        End Set
    End Property

    <Browsable(False)> _
    Public Property [MapUnitsMeter]() As Double
        Get
            ' The cache is refreshed from the engine first, so a factor loaded with a map file is
            ' what the getter returns.
            If Com IsNot Nothing Then Me.myUnitsMeter = Com.UnitMeter
            Return Me.myUnitsMeter
        End Get
        Set(ByVal Value As Double)
            ' Only 0, 1 and 1000 map back to named units. Any other value, including 0.3048,
            ' becomes UserDefined.
            If Value = 0 Then
                Me.myUnits = Units.Degrees
            ElseIf Value = 1 Then
                Me.myUnits = Units.Meters
            ElseIf Value = 1000 Then
                Me.myUnits = Units.Kilometers
            Else
                Me.myUnits = Units.UserDefined
            End If
            Me.myUnitsMeter = Value
            If Com IsNot Nothing Then Com.UnitMeter = Value
        End Set
    End Property

    <Browsable(False)> _
    Public ReadOnly Property [MapLegendImage]() As System.Drawing.Bitmap
        Get
            If Me.DesignMode Then Return Nothing
            If Com Is Nothing Then Return Nothing
            Dim bmp As System.Drawing.Bitmap
            Dim gr As Graphics
            Dim LegendHeight As Integer
            Dim LegendWidth As Integer
            Dim LegendDC As IntPtr
            Dim lgd As ILayerLegend
            Dim Caption As String
            ' Works in two passes. The legend is first measured on the device context of a
            ' throwaway 100 by 100 bitmap, then drawn into a bitmap of exactly the measured size.
            ' The legend 1 caption is blanked during drawing and restored afterwards. The caller
            ' owns the returned bitmap.
            Try
                Caption = Com.Legends.Item(1).Caption
                Com.Legends.Item(1).Caption = ""
                lgd = Com.Layers
                bmp = New Bitmap(100, 100, System.Drawing.Imaging.PixelFormat.Format32bppArgb)
                gr = Graphics.FromImage(bmp)
                LegendDC = gr.GetHdc
                ' The engine takes device context handles as 64-bit integers, so the handle is
                ' passed through ToInt64.
                lgd.GetLegendExtent(LegendDC.ToInt64, LegendWidth, LegendHeight)
                gr.ReleaseHdc(LegendDC)
                gr.Dispose()
                bmp.Dispose()

                bmp = New Bitmap(LegendWidth, LegendHeight, System.Drawing.Imaging.PixelFormat.Format32bppArgb)
                gr = Graphics.FromImage(bmp)
                LegendDC = gr.GetHdc
                lgd.DrawLegend(LegendDC.ToInt64, 0, 0)
                gr.ReleaseHdc(LegendDC)
                gr.Dispose()
                Com.Legends.Item(1).Caption = Caption
                Return bmp
            Catch ex As Exception
                RaiseMapException(Me, ex)
                Return Nothing
            End Try
        End Get
    End Property
    Public ReadOnly Property [Canvas]() As System.Windows.Forms.Control
        Get
            Return Me.myCanvas
        End Get
    End Property
#End Region

#Region " Methodes "
    ''' <summary>
    ''' Resets to an empty map and raises MapChanged. If an error is handled through the
    ''' MapException event, the function ends without a Return and yields False.
    ''' </summary>
    Public Function Open() As Boolean
        Try
            Me.Close()
            Com = New DraberioMap3.CMap
            myDisplay = New Draberio.MapControl.Map.Display(Me)
            RaiseEvent MapChanged(Me, Nothing)
            Return True
        Catch ex As Exception
            RaiseMapException(Me, ex)
        End Try
    End Function

    Public Function Open(ByVal MapFile As String) As Boolean
        ' An empty or Nothing path still resets the control to an empty map but returns False.
        If MapFile Is Nothing Or MapFile = "" Then
            Open()
            Return False
        Else
            Return Open(MapFile, True)
        End If
    End Function

    ''' <summary>
    ''' Loads a map file into a new map. With PromptFiles, a missing layer file asks the user
    ''' (see Com_LayerFileNotFound); without it, missing layers are skipped.
    ''' </summary>
    Public Function Open(ByVal MapFile As String, ByVal PromptFiles As Boolean) As Boolean
        Try
            Me.Close()
            ' With prompting on, None makes the first missing layer ask the user. With prompting
            ' off, No makes Com_LayerFileNotFound hand back an empty name without asking.
            myPromptFiles = If(PromptFiles, DialogResult.None, DialogResult.No)
            ' If LoadMap fails, the control keeps the empty map that Close just created.
            If Not Com.LoadMap(MapFile) Then Return False
            Me.myMapFile = MapFile
            With Com.ZoomExtent
                ' The display extent must be set before the overlays are placed, because
                ' OpenOverlay converts their stored map coordinates to pixels with this transform.
                Me.myDisplay.SetDisplayExtent(.xMin, .yMin, .xMax, .yMax)
            End With
            ' The reverse of Save: legend 1 is the legend, 2 and 3 the title and subtitle.
            OpenOverlay(Me.myLegend, Com.Legends.Item(1))
            OpenOverlay(Me.myTitle(0), Com.Legends.Item(2))
            OpenOverlay(Me.myTitle(1), Com.Legends.Item(3))
            RaiseEvent MapChanged(Me, Nothing)
            Return True
        Catch ex As Exception
            RaiseMapException(Me, ex)
        End Try
    End Function

    ''' <summary>
    ''' Overlay positions are stored in map units and converted to pixels with the current display.
    ''' The stored visibility sets both Enabled and Visible, so the overlay also survives the next
    ''' Redraw.
    ''' </summary>
    Private Sub OpenOverlay(ByVal ctrl As Control, ByVal l As CLegend)
        If ctrl Is Nothing Then Exit Sub
        ctrl.Location = New Point(Me.myDisplay.XToPixel(l.Left), Me.myDisplay.YToPixel(l.Top))
        ctrl.Text = l.Caption
        ctrl.Enabled = l.Visible
        ctrl.Visible = l.Visible
        ctrl.BackColor = ColorTranslator.FromOle(l.BackColor)
        ctrl.Font = Draberio.MapControl.Map.Utility.GetFont(l.Font, GraphicsUnit.Point)
    End Sub

    ''' <summary>
    ''' Returns False when there is no map with layers. An empty or Nothing path falls back to the
    ''' last opened or saved file. A missing parent folder is created, and the chosen path becomes
    ''' the new MapFile.
    ''' </summary>
    Public Function Save(ByVal MapFile As String) As Boolean
        Dim Path As String

        If Me.DesignMode Then
            Return False
        ElseIf Com Is Nothing Then
            Return False
        ElseIf Com.Layers Is Nothing Then
            Return False
        ElseIf Com.Layers.Count = 0 Then
            Return False
        End If
        If MapFile Is Nothing Then MapFile = Me.myMapFile
        If MapFile.Length = 0 Then MapFile = Me.myMapFile
        Path = IO.Path.GetDirectoryName(MapFile)
        If Path <> "" AndAlso Not IO.Directory.Exists(Path) Then IO.Directory.CreateDirectory(Path)
        Me.myMapFile = MapFile

        ' Mirrors OpenOverlay: pixel positions are converted back to map units, so overlays reopen
        ' at the same place on the map.
        If Me.myLegend IsNot Nothing Then
            If Com.Legends.Item(1) IsNot Nothing Then
                With Com.Legends.Item(1)
                    .Left = Me.myDisplay.PixelToX(Me.myLegend.Left)
                    .Top = Me.myDisplay.PixelToY(Me.myLegend.Top)
                    .Caption = Me.myLegend.Text
                    .Visible = Me.myLegend.Visible
                    .BackColor = ColorTranslator.ToOle(Me.myLegend.BackColor)
                    Draberio.MapControl.Map.Utility.SetFont(Me.myLegend.Font, .Font)
                End With
            End If
        End If
        For i As Integer = 0 To 1
            If Me.myTitle(i) IsNot Nothing Then
                If Com.Legends.Item(i + 2) IsNot Nothing Then
                    With Com.Legends.Item(i + 2)
                        .Left = Me.myDisplay.PixelToX(Me.myTitle(i).Left)
                        .Top = Me.myDisplay.PixelToY(Me.myTitle(i).Top)
                        .Caption = Me.myTitle(i).Text
                        .Visible = Me.myTitle(i).Visible
                        .BackColor = ColorTranslator.ToOle(Me.myTitle(i).BackColor)
                        Draberio.MapControl.Map.Utility.SetFont(Me.myTitle(i).Font, .Font)
                    End With
                End If
            End If
        Next
        Com.IgnoreDataThematic = False
        Return Com.SaveMap(MapFile)
    End Function

    ''' <summary>
    ''' The canvas image is cleared before myDisplay is disposed, so the canvas never paints a
    ''' bitmap whose owner is gone. Com is replaced with an empty map rather than left Nothing, so
    ''' later Com checks still find an object.
    ''' </summary>
    Public Sub Close()
        Try
            If Me.myDisplay IsNot Nothing Then
                myCanvas.Image = Nothing
                Me.myDisplay.Dispose()
            End If
            Me.Com = Nothing
            Com = New DraberioMap3.CMap
            myDisplay = New Draberio.MapControl.Map.Display(Me)
        Catch ex As Exception
            RaiseMapException(Me, ex)
        End Try
    End Sub

    Public Function Redraw() As Boolean
        Return Redraw(True)
    End Function

    ''' <summary>
    ''' Cls = True recreates the engine display surface. It is also forced when the canvas size no
    ''' longer matches the display rectangle. Controls smaller than 2 pixels on either side are
    ''' skipped. The cursor is saved, shown as a wait cursor during the draw, and restored
    ''' afterwards.
    ''' </summary>
    Public Function Redraw(ByVal Cls As Boolean) As Boolean
        If DesignMode Then Return False
        If Com Is Nothing Then Return False
        If Me.Width < 2 Or Me.Height < 2 Then Return False
        Dim Cur As Cursor = Me.Cursor
        Me.Cursor = System.Windows.Forms.Cursors.WaitCursor
        Dim img As Image
        Try
            ' Any scheduled redraw is cancelled because this call does the same work.
            If myRedrawTimer.Enabled Then
                myRedrawTimer.Stop()
                myRedrawTimer.Enabled = False
            End If
            ' Shifts the zoom extent by 360 degrees until it overlaps -180 to 180. For example,
            ' 190 to 250 becomes -170 to -110. An extent of -200 to 100 is moved to 160 to 460, so
            ' its left edge falls within range.
            If myDisplay.WrapDateLine Then
                With CType(Me.Com.Display.ZoomExtent, CExtent)
                    Do While .xMax < -180
                        .xMin += 360
                        .xMax += 360
                    Loop
                    Do While .xMin > 180
                        .xMin -= 360
                        .xMax -= 360
                    Loop
                    If .xMin < -180 And .xMax < 180 Then
                        .xMin += 360
                        .xMax += 360
                    End If
                End With
            End If
            myCanvas.Location = New Point(0, 0)
            If myCanvas.Width <> Me.DisplayRectangle.Width Or myCanvas.Height <> Me.DisplayRectangle.Height Then
                myCanvas.Size = Me.DisplayRectangle.Size
                Cls = True
            End If

            ' Get the current Display and draw the image
            With Com
                With .Display
                    If Cls Or .hBitmap = 0 Then .CreateDisplay(Me.DisplayRectangle.Width, Me.DisplayRectangle.Height)
                    ' Aspect ratio is ignored for Stretch mode, for date-line wrapping and for
                    ' equidistant display.
                    .IgnoreAspect = (mySizeMode = SizeModes.StretchImage Or Me.myDisplay.WrapDateLine Or myDisplay.Equidistant)
                    .SetDisplay(.ZoomExtent.xMin, .ZoomExtent.yMin, .ZoomExtent.xMax, .ZoomExtent.yMax, 0, 0, Me.DisplayRectangle.Width, Me.DisplayRectangle.Height)
                    ' The old bitmap is disposed here only if the canvas is not still showing it.
                    ' If it is, it is disposed after the swap below, once the canvas holds the new
                    ' image.
                    If Me.myDisplay.myBitmap IsNot Nothing Then
                        If Not Me.myDisplay.myBitmap Is myCanvas.Image Then
                            Me.myDisplay.myBitmap.Dispose()
                        End If
                        Me.myDisplay.myBitmap = Nothing
                    End If
                    If Me.myDisplay.myStore IsNot Nothing Then Me.myDisplay.myStore.Dispose() : Me.myDisplay.myStore = Nothing
                    Me.myDisplay.myRectangle = Me.ClientRectangle
                End With

                ' With a WMS background set, the old background image is dropped. A new request
                ' starts only if the computed URL differs from the one in flight, and any previous
                ' request gets its result cleared before it is aborted. Setting Cur to Nothing
                ' keeps the wait cursor after this method returns; WMSCallBack restores it by
                ' reassigning MouseAction.
                If Not (myWMS Is Nothing Or myWMS = "" Or myWMSRequest Is Nothing) Then
                    If Me.myCanvas.BackgroundImage IsNot Nothing Then Me.myCanvas.BackgroundImage.Dispose()
                    Me.myCanvas.BackgroundImage = Nothing
                    With Me.myWMSRequest
                        If .url = BackgroundWMS Then
                        Else
                            If Not .request Is Nothing Then .result = Nothing : .request.Abort()
                            .url = BackgroundWMS
                            .request = CType(WebRequest.Create(BackgroundWMS), HttpWebRequest)
                            .result = .request.BeginGetResponse(New AsyncCallback(AddressOf WMSCallBack), myWMSRequest)
                            Cur = Nothing
                        End If
                    End With
                End If

                ' After drawing, the engine's display extent, which may have been adjusted for
                ' aspect ratio, is copied back into the map's ZoomExtent. Wheel and keyboard
                ' previews use this as the extent of the last drawn picture.
                .Redraw(Cls)
                ' Get new zoom extent, update Display class
                .ZoomExtent.xMin = .Display.ZoomExtent.xMin
                .ZoomExtent.yMin = .Display.ZoomExtent.yMin
                .ZoomExtent.xMax = .Display.ZoomExtent.xMax
                .ZoomExtent.yMax = .Display.ZoomExtent.yMax
                If .Selections.Count > 0 Then .SelectionInvert()
                ' FromHbitmap creates a separate GDI+ bitmap from the engine's bitmap handle.
                ' myDisplay then holds that bitmap and the canvas shows it.
                Me.myDisplay.myBitmap = Bitmap.FromHbitmap(New IntPtr(.Display.hBitmap))
                ' The background color becomes transparent so that a WMS image set as the canvas
                ' background shows through the map.
                If myWMS IsNot Nothing Or myCanvas.BackgroundImage IsNot Nothing Then Me.myDisplay.myBitmap.MakeTransparent(Me.BackColor)
                img = myCanvas.Image
                myCanvas.Image = Me.myDisplay.myBitmap
                If img IsNot Nothing Then img.Dispose()
                Dim c As Control
                ' Overlays hidden during a navigation preview reappear here if they are enabled.
                For Each c In myCanvas.Controls
                    c.Visible = c.Enabled
                Next
                Me.myCanvas.Visible = True
            End With
            ' The legend and scale bar are redrawn only for a valid map, and only when they are
            ' enabled.
            If Com.Valid Then
                If Not Me.myLegend Is Nothing Then If Me.myLegend.Enabled Then Me.myLegend.Redraw()
                If Not Me.myScalebar Is Nothing Then If Me.myScalebar.Enabled Then Me.myScalebar.Redraw()
            End If
            RaiseEvent MapRedraw(Me, Nothing)
        Catch ex As Exception
            ' The cursor is restored before the error is reported. The function returns False when
            ' the error is handled through the MapException event.
            If Cur IsNot Nothing Then Me.Cursor = Cur
            RaiseMapException(Me, ex)
            Return False
        End Try
        If Cur IsNot Nothing Then Me.Cursor = Cur
        Return True
    End Function

    Public Function DrawLayers(ByVal StartLayer As Draberio.MapControl.Map.Layer) As Boolean
        If Me.DesignMode Then Return False
        If Com Is Nothing Then Return False
        If Not Com.Valid Then Return False
        ' Draws from StartLayer through the last layer.
        Return DrawLayers(StartLayer, Me.MapLayers.Item(Me.MapLayers.Count - 1))
    End Function

    Public Function DrawLayers(ByVal StartLayer As Draberio.MapControl.Map.Layer, ByVal EndLayer As Draberio.MapControl.Map.Layer) As Boolean
        If Me.DesignMode Then Return False
        If Com Is Nothing Then Return False
        If Not Com.Valid Then Return False
        Try
            If Me.MapLayers.Count < 1 Then
                myCanvas.Image = Nothing
                myCanvas.Refresh()
                Return False
            End If
            Dim iStart As Integer = 0
            Dim iEnd As Integer = Me.MapLayers.Count - 1
            ' Layer keys are matched against the engine's 1-based list and converted to 0-based
            ' indexes. A key that matches nothing keeps its default, the first or last layer.
            ' Example: with 5 layers, a start key matching item 3 gives iStart 2, and an unmatched
            ' end key gives 4.
            For i As Integer = 1 To Com.Layers.Count
                If Com.Layers.Item(i).Key = StartLayer.Key Then iStart = i - 1
                If Com.Layers.Item(i).Key = EndLayer.Key Then iEnd = i - 1
            Next i
            ' A start layer above the end layer draws nothing and returns False.
            If iStart > iEnd Then Return False
            Return DrawLayers(iStart, iEnd)
        Catch ex As Exception
            RaiseMapException(Me, ex)
            Return False
        End Try
    End Function

    Public Function DrawLayers(ByVal StartLayer As Integer) As Boolean
        If Me.DesignMode Then Return False
        If Com Is Nothing Then Return False
        If Not Com.Valid Then Return False
        Return DrawLayers(StartLayer, Me.MapLayers.Count - 1)
    End Function

    Public Function DrawLayers(ByVal StartLayer As Integer, ByVal EndLayer As Integer) As Boolean
        If Me.DesignMode Then Return False
        If Com Is Nothing Then Return False
        If Not Com.Valid Then Return False
        If Me.Width < 2 Or Me.Height < 2 Then Return False
        Dim Cur As Cursor = Me.Cursor
        Me.Cursor = System.Windows.Forms.Cursors.WaitCursor
        Dim img As Image
        Dim c As Control
        Try
            If Me.MapLayers.Count < 1 Then
                myCanvas.Image = Nothing
                myCanvas.Refresh()
                Me.Cursor = Cur
                Return False
            End If
            ' The range is clamped to existing layers. With 4 layers, (-3, 10) becomes 0 to 3,
            ' which takes the full-redraw branch below.
            StartLayer = Math.Max(0, StartLayer)
            EndLayer = Math.Min(Me.MapLayers.Count - 1, EndLayer)

            myCanvas.Location = New Point(0, 0)
            ' When the control has been resized, a partial draw would not match the surface, so a
            ' full Redraw is done instead.
            If myCanvas.Width <> Me.DisplayRectangle.Width Or myCanvas.Height <> Me.DisplayRectangle.Height Then
                Me.Cursor = Cur
                Return Me.Redraw()
            End If
            ' Get the current Display and draw the image
            With Com
                With .Display
                    ' The existing engine surface is reused; a new one is created only when none
                    ' exists yet.
                    If .hBitmap = 0 Then
                        .CreateDisplay(Me.DisplayRectangle.Width, Me.DisplayRectangle.Height)
                        .IgnoreAspect = (mySizeMode = SizeModes.StretchImage Or Me.myDisplay.WrapDateLine Or myDisplay.Equidistant)
                        .SetDisplay(.ZoomExtent.xMin, .ZoomExtent.yMin, .ZoomExtent.xMax, .ZoomExtent.yMax, 0, 0, Me.DisplayRectangle.Width, Me.DisplayRectangle.Height)
                    End If
                    If Me.myDisplay.myBitmap IsNot Nothing Then
                        If Not Me.myDisplay.myBitmap Is myCanvas.Image Then
                            Me.myDisplay.myBitmap.Dispose()
                        End If
                        Me.myDisplay.myBitmap = Nothing
                    End If
                    If Me.myDisplay.myStore IsNot Nothing Then Me.myDisplay.myStore.Dispose() : Me.myDisplay.myStore = Nothing
                    Me.myDisplay.myRectangle = Me.ClientRectangle
                End With
                If .Selections.Count > 0 Then .SelectionInvert()
                ' The full range goes through the engine's complete Redraw. A partial range goes
                ' through DrawMap with 1-based layer numbers. SelectionInvert is called once
                ' before and once after the drawing.
                If StartLayer = 0 And EndLayer = (Me.MapLayers.Count - 1) Then
                    .Redraw(True)
                Else
                    .DrawMap(StartLayer + 1, EndLayer + 1)
                End If
                If .Selections.Count > 0 Then .SelectionInvert()
                Me.myDisplay.myBitmap = Bitmap.FromHbitmap(New IntPtr(Com.Display.hBitmap))
                img = myCanvas.Image
                myCanvas.Image = Me.myDisplay.myBitmap
                If img IsNot Nothing Then img.Dispose()
                For Each c In myCanvas.Controls
                    c.Visible = c.Enabled
                Next
                Me.myCanvas.Visible = True
            End With
            RaiseEvent MapRedraw(Me, Nothing)
        Catch ex As Exception
            If Cur IsNot Nothing Then Me.Cursor = Cur
            RaiseMapException(Me, ex)
            Return False
        End Try
        If Cur IsNot Nothing Then Me.Cursor = Cur
        Return True
    End Function

    ''' <summary>
    ''' Both overloads only delegate to myDisplay, which holds the pixel-to-map transform.
    ''' </summary>
    Public Sub SetDisplayExtent(ByVal XMin As Double, ByVal YMin As Double, ByVal XMax As Double, ByVal YMax As Double)
        Me.myDisplay.SetDisplayExtent(XMin, YMin, XMax, YMax)
    End Sub

    Public Sub SetDisplayExtent(ByVal e As Draberio.MapControl.Map.Extent)
        Me.myDisplay.SetDisplayExtent(e)
    End Sub

    ''' <summary>
    ''' Converts a client pixel to map coordinates through myDisplay, narrowing both values to
    ''' Single. For degree maps with date-line wrapping, X is folded into -180 to 180; for example,
    ''' 370 becomes 10 and -200 becomes 160. Returns Nothing when Com is Nothing.
    ''' </summary>
    Public Function PointToMap(ByVal p As System.Drawing.Point) As Draberio.MapControl.Map.PointD
        Try
            If Com IsNot Nothing Then
                With Me.myDisplay
                    Dim _p As New Draberio.MapControl.Map.PointD(CType(.PixelToX(p.X), Single), _
                    CType(.PixelToY(p.Y), Single))
                    If Me.myUnits = Units.Degrees And Com.WrapDateline Then
                        Do While _p.X > 180
                            _p.X -= 360
                        Loop
                        Do While _p.X < -180
                            _p.X += 360
                        Loop
                    End If
                    Return _p
                End With
            End If
        Catch ex As Exception
            RaiseMapException(Me, ex)
        End Try
    End Function
    ''' <summary>
    ''' Overloads taking map coordinates. These convert map to client pixels and then use the base
    ''' PointToScreen. The base Point overload remains available.
    ''' </summary>
    Public Overloads Function PointToScreen(ByVal p As System.Drawing.PointF) As Point
        Try
            If Com IsNot Nothing Then
                With Me.myDisplay
                    Return Me.PointToScreen(New System.Drawing.Point(.XToPixel(p.X), .YToPixel(p.Y)))
                End With
            End If
        Catch ex As Exception
            RaiseMapException(Me, ex)
        End Try
    End Function
    Public Overloads Function PointToScreen(ByVal p As Draberio.MapControl.Map.PointD) As Point
        Try
            If Com IsNot Nothing Then
                With Me.myDisplay
                    Return Me.PointToScreen(New System.Drawing.Point(.XToPixel(p.X), .YToPixel(p.Y)))
                End With
            End If
        Catch ex As Exception
            RaiseMapException(Me, ex)
        End Try
    End Function
    ''' <summary>
    ''' Map coordinates to client pixels, with no screen conversion.
    ''' </summary>
    Public Overloads Function PointToClient(ByVal p As System.Drawing.PointF) As Point
        Try
            If Com IsNot Nothing Then
                With Me.myDisplay
                    Return New System.Drawing.Point(.XToPixel(p.X), .YToPixel(p.Y))
                End With
            End If
        Catch ex As Exception
            RaiseMapException(Me, ex)
        End Try
    End Function
    Public Overloads Function PointToClient(ByVal p As Draberio.MapControl.Map.PointD) As Point
        Try
            If Com IsNot Nothing Then
                With Me.myDisplay
                    Return New System.Drawing.Point(.XToPixel(p.X), .YToPixel(p.Y))
                End With
            End If
        Catch ex As Exception
            RaiseMapException(Me, ex)
        End Try
    End Function

#End Region

    ''' <summary>
    ''' Before any render, when there is no bitmap, the Graphics draws straight onto the engine's
    ''' device context. After that it draws on the canvas, where the drawing lasts until the canvas
    ''' repaints. Transform and quality settings are reset to defaults. The caller must dispose the
    ''' result.
    ''' </summary>
    Public Overloads Function CreateGraphics() As Graphics
        Try
            If Com Is Nothing Then
                Return MyBase.CreateGraphics
            Else
                Dim g As Graphics
                If myDisplay.myBitmap Is Nothing Then
                    g = Graphics.FromHdc(New IntPtr(Com.Display.hDC))
                Else
                    g = myCanvas.CreateGraphics()
                End If
                g.ResetTransform()
                g.PageUnit = GraphicsUnit.Pixel
                g.PixelOffsetMode = Drawing2D.PixelOffsetMode.Default
                g.InterpolationMode = Drawing2D.InterpolationMode.Default
                g.SmoothingMode = Drawing2D.SmoothingMode.Default
                Return g
            End If
        Catch ex As Exception
            RaiseMapException(Me, ex)
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' At design time there is no canvas, so the surface is just cleared to BackColor. Any failure
    ''' is ignored.
    ''' </summary>
    Protected Overrides Sub OnPaint(ByVal e As System.Windows.Forms.PaintEventArgs)
        If DesignMode Then
            On Error Resume Next
            With MyBase.CreateGraphics
                .Clear(Me.BackColor) : .Dispose()
            End With
        End If
        MyBase.OnPaint(e)
    End Sub

    Protected Overrides Sub OnInvalidated(ByVal e As System.Windows.Forms.InvalidateEventArgs)
        ' The canvas covers the client area and does the actual painting, so invalidations are
        ' passed on to it.
        myCanvas.Invalidate(e.InvalidRect)
        MyBase.OnInvalidated(e)
    End Sub
    ''' <summary>
    ''' ColorTranslator.ToOle turns a system color into a system color index rather than its RGB
    ''' value. A system color is therefore flattened to its ARGB value first, so the engine gets a
    ''' real RGB.
    ''' </summary>
    Protected Overrides Sub OnBackColorChanged(ByVal e As System.EventArgs)
        If DesignMode Then Exit Sub
        Try
            If Com IsNot Nothing Then
                If BackColor.IsSystemColor Then
                    Com.BackColor = ColorTranslator.ToOle(Color.FromArgb(BackColor.ToArgb))
                Else
                    Com.BackColor = ColorTranslator.ToOle(BackColor)
                End If
            End If
        Catch ex As Exception
            RaiseMapException(Me, ex)
        End Try
    End Sub
    ''' <summary>
    ''' Resizes of a valid map adjust the extent in DoResize and then schedule a delayed redraw.
    ''' Each resize restarts the timer, so a drag-resize ends in a single redraw AutoRedrawDelay
    ''' milliseconds after the last change.
    ''' </summary>
    Protected Overrides Sub OnResize(ByVal e As System.EventArgs)
        If Com Is Nothing Then Exit Sub
        If DesignMode Then Exit Sub
        If Me.Width < 2 Or Me.Height < 2 Then Exit Sub
        If Me.Enabled Then
            myDisplay.myRectangle = Me.DisplayRectangle
            If Com.Valid Then
                Try
                    DoResize()
                    Me.OnMapChanged(False)
                Catch ex As Exception
                    RaiseMapException(Me, ex)
                End Try
            End If
        End If
        MyBase.OnResize(e)
    End Sub

    ''' <summary>
    ''' Adjusts the zoom extent to the new pixel size according to SizeMode. Normal keeps the
    ''' top-left corner fixed, and CenterImage keeps the center fixed. In both, the extent grows in
    ''' proportion to the pixels: with a Frame x span of 400 and a new width of 801, the scale is
    ''' 800/400 = 2, so an extent 1000 wide becomes 2000 wide. Stretch and Scale only fit the canvas
    ''' and set the aspect flag.
    ''' </summary>
    Private Sub DoResize()
        If Com Is Nothing Then Exit Sub
        Dim dblNewExtent As Double
        Dim dblNewScale As Double
        With Com.Display
            Select Case mySizeMode
                Case SizeModes.Normal
                    dblNewScale = (Me.DisplayRectangle.Width - 1) / (.Frame.xMax - .Frame.xMin)
                    dblNewExtent = dblNewScale * (.ZoomExtent.xMax - .ZoomExtent.xMin)
                    .ZoomExtent.xMin = .ZoomExtent.xMin
                    .ZoomExtent.xMax = .ZoomExtent.xMin + dblNewExtent
                    dblNewScale = (Me.DisplayRectangle.Height - 1) / (.Frame.yMax - .Frame.yMin)
                    dblNewExtent = dblNewScale * (.ZoomExtent.yMax - .ZoomExtent.yMin)
                    .ZoomExtent.yMax = .ZoomExtent.yMax
                    .ZoomExtent.yMin = .ZoomExtent.yMax - dblNewExtent
                    .IgnoreAspect = False
                Case SizeModes.CenterImage
                    dblNewScale = (Me.DisplayRectangle.Width - 1) / (.Frame.xMax - .Frame.xMin)
                    dblNewExtent = dblNewScale * (.ZoomExtent.xMax - .ZoomExtent.xMin)
                    .ZoomExtent.xMin = (.ZoomExtent.xMin + .ZoomExtent.xMax) / 2 - dblNewExtent / 2
                    .ZoomExtent.xMax = .ZoomExtent.xMin + dblNewExtent
                    dblNewScale = (Me.DisplayRectangle.Height - 1) / (.Frame.yMax - .Frame.yMin)
                    dblNewExtent = dblNewScale * (.ZoomExtent.yMax - .ZoomExtent.yMin)
                    .ZoomExtent.yMax = (.ZoomExtent.yMin + .ZoomExtent.yMax) / 2 + dblNewExtent / 2
                    .ZoomExtent.yMin = .ZoomExtent.yMax - dblNewExtent
                    .IgnoreAspect = False
                    myCanvas.Location = New Point((Me.DisplayRectangle.Width - myCanvas.Width) \ 2, (Me.DisplayRectangle.Height - myCanvas.Height) \ 2)

                Case SizeModes.StretchImage
                    .IgnoreAspect = True
                    myCanvas.Bounds = Me.DisplayRectangle
                Case SizeModes.ScaleImage
                    .IgnoreAspect = False
                    myCanvas.Bounds = Me.DisplayRectangle

            End Select
            ' Keeps every overlay at least 3 pixels inside the control after the size change.
            ControlPosition(myLegend, 3)
            ControlPosition(myTitle(0), 3)
            ControlPosition(myTitle(1), 3)
            ControlPosition(myScalebar, 3)

            ' myDisplay takes the new rectangle and the adjusted extent before ScaleCheck runs.
            myDisplay.myRectangle = Me.DisplayRectangle
            myDisplay.SetDisplayExtent(.ZoomExtent.xMin, .ZoomExtent.yMin, .ZoomExtent.xMax, .ZoomExtent.yMax)
            myDisplay.ScaleCheck()
        End With
    End Sub
    ''' <summary>
    ''' The left and top checks run before the right and bottom ones, so an overlay larger than the
    ''' control ends up off the left or top edge. Example: a 100 wide overlay in an 80 wide control
    ''' with margin 3 ends at Left = 80 - 100 - 3 = -23.
    ''' </summary>
    Private Sub ControlPosition(ByVal ctrl As Control, ByVal marge As Integer)
        If ctrl Is Nothing Then Exit Sub
        If ctrl.Left < marge Then ctrl.Left = marge
        If ctrl.Left + ctrl.Width > Me.Width - marge Then ctrl.Left = Me.Width - ctrl.Width - marge
        If ctrl.Top < marge Then ctrl.Top = marge
        If ctrl.Top + ctrl.Height > Me.Height - marge Then ctrl.Top = Me.Height - ctrl.Height - marge
    End Sub

    Protected Overrides Sub OnMouseWheel(ByVal e As System.Windows.Forms.MouseEventArgs)
        Dim rBounds As Rectangle
        ' Wheel events outside the control's bounds are ignored, before the base handler runs.
        If e.X < 0 Or e.X > Me.Width Then Exit Sub
        If e.Y < 0 Or e.Y > Me.Height Then Exit Sub
        MyBase.OnMouseWheel(e)
        If Me.DesignMode Then Exit Sub
        If Com Is Nothing Then Exit Sub
        If Me.Enabled And myMouseWheelZoom <> 0 Then
            Dim dblZoomFactor As Double
            Dim dblHeight As Double
            Dim dblWidth As Double
            Dim PosX As Double
            Dim PosY As Double
            Dim FocusMap As PointD
            Dim FocusNew As PointD
            Try
                If myRedrawTimer.Enabled Then
                    myRedrawTimer.Stop()
                    myRedrawTimer.Enabled = False
                End If
                With Me.Com.Display
                    FocusMap = Me.PointToMap(New Point(e.X, e.Y))
                    dblWidth = .ZoomExtent.xMax - .ZoomExtent.xMin
                    dblHeight = .ZoomExtent.yMax - .ZoomExtent.yMin
                    ' One notch (Delta 120) at 25 percent gives 0.25. Zooming in then scales the
                    ' extent by 1 - 0.125 = 0.875, and zooming out (-0.25) by 1.25. A factor of
                    ' exactly 0 leaves without changes.
                    dblZoomFactor = (e.Delta * myMouseWheelZoom) / (120 * 100)
                    Select Case dblZoomFactor
                        Case Is > 0 : dblZoomFactor = 1 - (0.5 * dblZoomFactor)
                        Case Is < 0 : dblZoomFactor = 1 - (1 * dblZoomFactor)
                        Case Else : Exit Sub
                    End Select
                    ' The extent is first scaled around its center. Then it is shifted by the
                    ' difference between the map point under the cursor before and after, so that
                    ' point stays under the cursor.
                    dblWidth = dblWidth * dblZoomFactor / 2
                    dblHeight = dblHeight * dblZoomFactor / 2
                    PosX = (.ZoomExtent.xMin + .ZoomExtent.xMax) / 2
                    PosY = (.ZoomExtent.yMin + .ZoomExtent.yMax) / 2
                    myDisplay.SetDisplayExtent(PosX - dblWidth, PosY - dblHeight, PosX + dblWidth, PosY + dblHeight)
                    myDisplay.ScaleCheck()
                    FocusNew = Me.PointToMap(New Point(e.X, e.Y))
                    PosX = FocusMap.X - FocusNew.X
                    PosY = FocusMap.Y - FocusNew.Y
                    myDisplay.SetDisplayExtent(myDisplay.DisplayExtent.XMin + PosX, myDisplay.DisplayExtent.YMin + PosY, myDisplay.DisplayExtent.XMax + PosX, myDisplay.DisplayExtent.YMax + PosY)
                    Dim c As Control
                    For Each c In myCanvas.Controls
                        c.Hide()
                    Next

                    ' Com.ZoomExtent still holds the extent of the last drawn picture. Mapping it
                    ' through the new transform tells where that picture belongs in the new view,
                    ' and the canvas is stretched there as a preview. Sizes of 32760 pixels or
                    ' more are not applied.
                    rBounds.X = myDisplay.XToPixel(Com.ZoomExtent.xMin)
                    rBounds.Y = myDisplay.YToPixel(Com.ZoomExtent.yMax)
                    rBounds.Width = myDisplay.XToPixel(Com.ZoomExtent.xMax) - rBounds.X
                    rBounds.Height = myDisplay.YToPixel(Com.ZoomExtent.yMin) - rBounds.Y
                    Me.SuspendLayout() : myCanvas.SuspendLayout()
                    If rBounds.Width < 32760 And rBounds.Height < 32760 Then
                        myCanvas.Size = rBounds.Size
                        myCanvas.Location = rBounds.Location
                    End If
                    myCanvas.ResumeLayout() : Me.ResumeLayout()

                    ' Restarting the timer on every notch delays the real redraw until the wheel
                    ' has been idle for MouseWheelDelay milliseconds.
                    myRedrawTimer.Enabled = True
                    myRedrawTimer.Stop()
                    myRedrawTimer.Interval = myMouseWheelDelay
                    myRedrawTimer.Start()
                    RaiseEvent MapChanged(Me, Nothing)
                End With
            Catch ex As Exception
                RaiseMapException(Me, ex)
            End Try
        End If
    End Sub

    Protected Overrides Function ProcessCmdKey(ByRef msg As System.Windows.Forms.Message, ByVal keyData As System.Windows.Forms.Keys) As Boolean
        Dim rBounds As Rectangle
        Dim rExtent As Extent
        Dim dblWidth As Double
        Dim dblHeight As Double
        Dim StepX As Double
        Dim StepY As Double
        Dim PosX As Double
        Dim PosY As Double
        ' The base class handles the key first, and its result is returned for keys this method
        ' does not use.
        Dim b As Boolean = MyBase.ProcessCmdKey(msg, keyData)
        If Me.DesignMode Then Exit Function
        If Com Is Nothing Then Exit Function
        If Me.Enabled And myKeyboardNavigation Then
            With Me.myDisplay
                rExtent = .DisplayExtent
                PosX = (rExtent.XMin + rExtent.XMax) / 2
                PosY = (rExtent.YMin + rExtent.YMax) / 2
                dblWidth = Com.ZoomExtent.xMax - Com.ZoomExtent.xMin
                dblHeight = Com.ZoomExtent.yMax - Com.ZoomExtent.yMin
                ' Arrow keys move the view by a twentieth of the displayed extent; for example, an
                ' extent 1000 wide moves 50 units.
                StepX = (rExtent.XMax - rExtent.XMin) / 20
                StepY = (rExtent.YMax - rExtent.YMin) / 20
            End With
            Select Case keyData
                Case Keys.Right
                    rExtent.XMin += StepX
                    rExtent.XMax += StepX
                Case Keys.Left
                    rExtent.XMin -= StepX
                    rExtent.XMax -= StepX
                Case Keys.Up
                    rExtent.YMin += StepY
                    rExtent.YMax += StepY
                Case Keys.Down
                    rExtent.YMin -= StepY
                    rExtent.YMax -= StepY
                Case Keys.PageUp, Keys.Oemplus
                    ' Half-widths of a quarter of the drawn extent halve the view around the
                    ' center. PageDown and minus use the full width as the half-width, which
                    ' doubles it. Both redraw at once.
                    myDisplay.SetDisplayExtent(PosX - dblWidth / 4, PosY - dblHeight / 4, PosX + dblWidth / 4, PosY + dblHeight / 4)
                    myDisplay.ScaleCheck()
                    Me.Redraw()
                    Return True
                Case Keys.PageDown, Keys.OemMinus
                    myDisplay.SetDisplayExtent(PosX - dblWidth, PosY - dblHeight, PosX + dblWidth, PosY + dblHeight)
                    myDisplay.ScaleCheck()
                    Me.Redraw()
                    Return True
                Case Keys.Home
                    If myDefaultExtent.XMin = myDefaultExtent.XMax Then
                        myDefaultExtent = MapExtent
                    End If
                    myDisplay.SetDisplayExtent(myDefaultExtent)
                    Me.Redraw()
                    Return True
                Case Keys.End
                    myDisplay.SetDisplayExtent(MapExtent)
                    Me.Redraw()
                    Return True
                Case Else
                    Return b
            End Select

            Dim c As Control
            For Each c In myCanvas.Controls
                c.Hide()
            Next

            myDisplay.SetDisplayExtent(rExtent)
            rBounds.X = myDisplay.XToPixel(Com.ZoomExtent.xMin)
            rBounds.Y = myDisplay.YToPixel(Com.ZoomExtent.yMax)
            rBounds.Width = myDisplay.XToPixel(Com.ZoomExtent.xMax) - rBounds.X
            rBounds.Height = myDisplay.YToPixel(Com.ZoomExtent.yMin) - rBounds.Y
            Me.SuspendLayout() : myCanvas.SuspendLayout()
            If rBounds.Width < 32760 And rBounds.Height < 32760 Then
                myCanvas.Size = rBounds.Size
                myCanvas.Location = rBounds.Location
            End If
            myCanvas.ResumeLayout() : Me.ResumeLayout()

            ' If the preview no longer overlaps the control, nothing of the old picture would
            ' show, so it redraws at once. Otherwise it waits KeyboardDelay milliseconds, or until
            ' OnKeyUp.
            If Not rBounds.IntersectsWith(Me.DisplayRectangle) Then
                myRedrawTimer.Stop()
                Me.Redraw()
            Else
                myRedrawTimer.Enabled = True
                myRedrawTimer.Stop()
                myRedrawTimer.Interval = myKeyboardDelay
                myRedrawTimer.Start()
            End If
            RaiseEvent MapChanged(Me, Nothing)
            Return True
        Else
            Return b
        End If
    End Function

    Protected Overrides Sub OnKeyUp(ByVal e As System.Windows.Forms.KeyEventArgs)
        ' Keyboard navigation speedup
        If myRedrawTimer.Enabled Then
            ' The interval tells the keyboard timer apart from other scheduled redraws. When a key
            ' is released during keyboard navigation, the redraw happens now instead of waiting
            ' out the delay. If KeyboardDelay equals another delay, those timers also redraw early
            ' here.
            If myRedrawTimer.Interval = myKeyboardDelay Then
                myRedrawTimer.Stop()
                myRedrawTimer.Interval = Math.Max(myAutoRedrawDelay, 1)
                RaiseEvent MapChanged(Me, Nothing)
                myCanvas.Visible = False
                Me.Redraw()
            End If
        End If
    End Sub

#Region " Events "
    ''' <summary>
    ''' In the designer the error is shown in a message box. At run time it is rethrown when
    ''' AllowExceptions is True, and raised as MapException otherwise.
    ''' </summary>
    Friend Sub RaiseMapException(ByVal Sender As Object, ByVal ex As System.Exception)
        If Me.DesignMode Then
            MessageBox.Show("MapControl Design time exception" & CrLf & ex.Message & _
                CrLf & ex.StackTrace)
        ElseIf myExceptions Then
            Throw ex
        Else
            RaiseEvent MapException(Sender, ex)
        End If
    End Sub

    Friend Sub RaiseMapRedrawEvent()
        ' Errors thrown by MapRedraw handlers are swallowed here.
        On Error Resume Next
        RaiseEvent MapRedraw(Me, Nothing)
    End Sub

    ''' <summary>
    ''' Immediate uses a 1 ms interval, so the redraw runs on the next timer tick after the current
    ''' input message, once the canvas preview has had a chance to paint. Otherwise AutoRedrawDelay
    ''' is used. With AutoRedraw off nothing is scheduled, but MapChanged is still raised.
    ''' </summary>
    Friend Sub OnMapChanged(ByVal Immediate As Boolean)
        If myAutoRedraw Then
            With myRedrawTimer
                .Stop()
                If Immediate Then
                    .Interval = 1
                Else
                    .Interval = Math.Max(myAutoRedrawDelay, 1)
                End If
                .Enabled = True
                .Start()
            End With
        End If
        RaiseEvent MapChanged(Me, Nothing)
    End Sub
    Friend Sub OnTitleChanged(ByVal index As Integer)
    End Sub
    ' WMS CallBack
    Private Sub WMSCallBack(ByVal ar As System.IAsyncResult)
        Dim url As String = ""
        Try
            ' The response arrives on a pool thread; the canvas and events are handled on the UI
            ' thread.
            If Me.InvokeRequired Then Me.BeginInvoke(New AsyncCallback(AddressOf WMSCallBack), ar) : Return
            If ar.IsCompleted Then
                With Me.myWMSRequest
                    url = .url
                    ' A cleared result marks a request that Redraw has replaced or dropped, so its
                    ' response is ignored.
                    If .result Is Nothing Then
                    Else
                        .response = .request.EndGetResponse(ar)
                        Dim s As System.IO.Stream = .response.GetResponseStream
                        If s.CanRead Then
                            Me.myCanvas.BackgroundImage = Image.FromStream(s)
                            Me.myCanvas.Invalidate()
                        End If
                        s.Close()
                        .response.Close()
                        .response = Nothing
                        .request = Nothing
                        .result = Nothing
                        ' Clearing url means the next Redraw compares against Nothing and fetches
                        ' the background again for that view.
                        .url = Nothing
                        RaiseEvent WMSLoaded(Me, Nothing)
                        ' Reassigning the same action puts back the cursor that Redraw left as a
                        ' wait cursor.
                        MouseAction = myMouseAction
                    End If
                End With

            End If
        Catch ex As Exception
            RaiseEvent WMSLoaded(Me, Nothing)
            MouseAction = myMouseAction
            ' On failure, WMSLoaded is still raised and the cursor restored. The error is passed
            ' on only when AllowExceptions is False, where RaiseMapException raises the
            ' MapException event rather than throwing.
            If Not myExceptions Then RaiseMapException(Me, ex)
        End Try
    End Sub
#End Region
    ' Redraw the Legend
    Friend Function RedrawLegend(ByVal Legend As Draberio.MapControl.Map.Legend) As Boolean
        Dim gr As Graphics
        Dim LegendHeight As Integer
        Dim LegendWidth As Integer
        Dim lgd As ILayerLegend
        Dim LegendDC As IntPtr
        If Me.DesignMode Then Return False
        If Com Is Nothing Then Return False
        ' The legend is measured on its own control's device context, so the font metrics match
        ' where it is shown. The control is sized 1 pixel smaller than measured on each side. A
        ' zero measurement clears the image and returns False.
        Try
            lgd = Com.Layers
            Legend.Font = Me.Font
            gr = Legend.CreateGraphics
            LegendDC = gr.GetHdc
            lgd.GetLegendExtent(LegendDC.ToInt64, LegendWidth, LegendHeight)
            gr.ReleaseHdc(LegendDC)
            gr.Dispose()
            Legend.Size = New Size(LegendWidth - 1, LegendHeight - 1)
            If Not Legend.Image Is Nothing Then
                Legend.Image.Dispose()
                Legend.Image = Nothing
            End If
            If LegendWidth = 0 Or LegendHeight = 0 Then Return False
            Legend.Image = New Bitmap(LegendWidth - 1, LegendHeight - 1)
            ' Legend 1's border is turned off and its back color set from the control, so the
            ' drawn image blends into the legend control.
            Com.Legends.Item(1).BorderStyle = 0
            Com.Legends.Item(1).BackColor = ColorTranslator.ToOle(Legend.BackColor)
            gr = Graphics.FromImage(Legend.Image)
            LegendDC = gr.GetHdc
            lgd.DrawLegend(LegendDC.ToInt64, 0, 0)
            lgd = Nothing
            gr.ReleaseHdc(LegendDC)
            gr.Dispose()
            Return True
        Catch ex As Exception
            RaiseMapException(Me, ex)
            Return False
        End Try
    End Function
    Private Sub myCanvas_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles myCanvas.Click
        ' Canvas events are forwarded, so handlers attached to the map control fire for clicks and
        ' hovers on the map.
        MyBase.OnClick(e)
    End Sub

    Private Sub myCanvas_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) _
        Handles myCanvas.DoubleClick
        MyBase.OnDoubleClick(e)
    End Sub

    Private Sub myCanvas_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) _
        Handles myCanvas.MouseEnter
        MyBase.OnMouseEnter(e)
    End Sub

    Private Sub myCanvas_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) _
        Handles myCanvas.MouseHover
        MyBase.OnMouseHover(e)
    End Sub

    Private Sub myCanvas_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) _
        Handles myCanvas.MouseLeave
        MyBase.OnMouseLeave(e)
    End Sub

    Private Sub myCanvas_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) _
        Handles myCanvas.MouseDown
        Dim iSelection As Integer
        Dim sel As DraberioMap3.CSelection
        Dim _MouseAction As MouseActions = myMouseAction
        MyBase.OnMouseDown(e)
        If Me.DesignMode Then Exit Sub
        ' Only the left button starts an action.
        If e.Button <> MouseButtons.Left Then Exit Sub
        If Com Is Nothing Then Exit Sub
        ' A Cancel action discards the press and leaves nothing pending.
        If myMouseAction = MouseActions.Cancel Then
            ' Cancel any pending mouse operations
            myMouseAction = _MouseAction
            myMousePending = MouseActions.None
            Exit Sub
        End If
        myMousePending = myMouseAction
        If Not Me.Enabled Then Exit Sub
        If Com Is Nothing Then Exit Sub
        Try
            Me.Focus()
            Select Case myMouseAction
                Case MouseActions.Pan
                    myDragPoint.X = e.X
                    myDragPoint.Y = e.Y
                    myCanvas.AllowDrop = True
                    ' Pan starts a drag-and-drop loop at once. The pan is applied in the canvas
                    ' DragDrop handler.
                    myCanvas.DoDragDrop(myCanvas.Name, DragDropEffects.Move)
                Case MouseActions.Center, MouseActions.ZoomIn, MouseActions.ZoomOut
                    myDragPoint.X = e.X
                    myDragPoint.Y = e.Y
                Case MouseActions.Query
                    With Com
                        Dim j As Integer = 0
                        ' Shift or Ctrl passes 1 instead of 0 as the fourth argument of
                        ' SelectByPoint. MapSelectObject is raised only when something was hit.
                        If (Control.ModifierKeys And Keys.Shift) <> 0 Then j = 1
                        If (Control.ModifierKeys And Keys.Control) <> 0 Then j = 1
                        sel = .SelectByPoint(.Display.PixeltoX(e.X), .Display.PixeltoY(e.Y), _
                           mySelections.GroupByID, j, iSelection, True, mySelections.Highlight)
                        If Me.mySelections.Highlight Then
                            Me.myDisplay.Restore()
                            myCanvas.Refresh()
                        End If
                        If sel IsNot Nothing Then
                            RaiseEvent MapSelectObject(Me, New SelectionEventArgs(New Map.Selection(sel)))
                        End If
                        sel = Nothing
                    End With
            End Select
            Exit Sub

        Catch ex As Exception
            RaiseMapException(Me, ex)
        End Try
    End Sub
    Private Sub myCanvas_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles myCanvas.MouseMove
        MyBase.OnMouseMove(e)
        If Me.DesignMode Then Exit Sub
        If Com Is Nothing Then Exit Sub
        If Not Me.Enabled Then Exit Sub
        Try
            Select Case myMousePending
                Case MouseActions.Center
                    ' A press that moves more than 2 pixels on either axis becomes a pan; for
                    ' example, moving from (100,100) to (103,100) starts the drag.
                    If (Math.Abs(e.X - myDragPoint.X) > 2) Or (Math.Abs(e.Y - myDragPoint.Y) > 2) Then
                        myMousePending = MouseActions.Pan
                        myCanvas.AllowDrop = True
                        myCanvas.DoDragDrop(myCanvas.Name, DragDropEffects.Move)
                    End If
                Case MouseActions.ZoomIn, MouseActions.ZoomOut
                    ' The previous rectangle is erased by invalidating it and forcing a paint.
                    ' Then the new one is drawn from the drag start to the cursor, with its corner
                    ' normalized to the smaller coordinates.
                    myCanvas.Invalidate(myDragRect)
                    myCanvas.Update()
                    Dim gr As Graphics = Me.myCanvas.CreateGraphics
                    Dim p As Point = New Point(Math.Min(myDragPoint.X, e.X), Math.Min(myDragPoint.Y, e.Y))
                    Dim r As Rectangle = New Rectangle(p.X, p.Y, Math.Abs(e.X - myDragPoint.X), _
                       Math.Abs(e.Y - myDragPoint.Y))
                    ControlPaint.DrawFocusRectangle(gr, r)
                    myDragRect = r
                    gr.Dispose()
            End Select
        Catch ex As Exception
            RaiseMapException(Me, ex)
        End Try
    End Sub
    Private Sub myCanvas_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles myCanvas.MouseUp
        Dim p As PointD
        Dim dblNewX As Double
        Dim dblNewY As Double
        Dim FocusX As Double
        Dim FocusY As Double
        Dim Yp1 As Double
        Dim Xp1 As Double
        Dim Yp2 As Double
        Dim Xp2 As Double
        Dim dblNewScale As Double
        MyBase.OnMouseUp(e)
        If Me.DesignMode Then Exit Sub
        If Com Is Nothing Then Exit Sub
        If Not Me.Enabled Then Exit Sub
        Try
            Select Case myMousePending
                Case MouseActions.Center
                    ' As a preview, the canvas is moved so the clicked pixel lands at its center;
                    ' with a width of 400, a click at x = 300 places the canvas at -100. The
                    ' extent is then recentered on the clicked map point at the same size.
                    myCanvas.Location = New Point(-(e.X - myCanvas.Width \ 2), -(e.Y - myCanvas.Height \ 2))
                    p = Me.PointToMap(New Point(e.X, e.Y))
                    With Com.Display.ZoomExtent
                        dblNewX = (.xMax - .xMin) / 2
                        .xMin = p.X - dblNewX
                        .xMax = p.X + dblNewX
                        dblNewY = (.yMax - .yMin) / 2
                        .yMin = p.Y - dblNewY
                        .yMax = p.Y + dblNewY
                    End With
                    myMousePending = MouseActions.None
                    Me.OnMapChanged(True)

                Case MouseActions.ZoomIn
                    With Com.Display
                        ' Movement of less than 2 pixels across and 4 down counts as a click. A
                        ' click halves the view around the clicked point, using half-widths of a
                        ' quarter of the extent. A real drag zooms to the dragged rectangle.
                        If (Math.Abs(e.X - myDragPoint.X) < 2) And (Math.Abs(e.Y - myDragPoint.Y) < 4) Then
                            Xp1 = (.ZoomExtent.xMax - .ZoomExtent.xMin) / 4
                            Yp1 = (.ZoomExtent.yMax - .ZoomExtent.yMin) / 4
                            FocusX = (.PixeltoX(e.X) + .PixeltoX(myDragPoint.X)) / 2
                            FocusY = (.PixeltoY(e.Y) + .PixeltoY(myDragPoint.Y)) / 2
                            myDisplay.SetDisplayExtent(FocusX - Xp1, FocusY - Yp1, FocusX + Xp1, FocusY + Yp1)
                        Else
                            myDisplay.SetDisplayExtent(.PixeltoX(myDragPoint.X), .PixeltoY(myDragPoint.Y), .PixeltoX(e.X), .PixeltoY(e.Y))
                        End If
                        myDisplay.ScaleCheck()
                    End With
                    myDragRect = Rectangle.Empty
                    myMousePending = MouseActions.None
                    Me.OnMapChanged(True)
                Case MouseActions.ZoomOut
                    With Com.Display
                        Xp1 = .ZoomExtent.xMax - .ZoomExtent.xMin
                        Yp1 = .ZoomExtent.yMax - .ZoomExtent.yMin
                        ' The zoom-out factor is how many times the dragged box fits into the
                        ' current extent, taking the larger of the two axes. A box 250 wide in an
                        ' extent 1000 wide gives 4. A click gives 2, and the factor is capped at
                        ' 20. A drag with no height divides by zero, giving infinity in Double, so
                        ' the cap applies.
                        Xp2 = Math.Abs(Xp1 / (.PixeltoX(e.X) - .PixeltoX(myDragPoint.X)))
                        Yp2 = Math.Abs(Yp1 / (.PixeltoY(e.Y) - .PixeltoY(myDragPoint.Y)))
                        dblNewScale = Math.Max(Xp2, Yp2)
                        If (Math.Abs(e.X - myDragPoint.X) < 4) And (Math.Abs(e.Y - myDragPoint.Y) < 4) Then
                            dblNewScale = 2
                        End If
                        If dblNewScale > 20 Then dblNewScale = 20
                        FocusX = (.PixeltoX(e.X) + .PixeltoX(myDragPoint.X)) / 2
                        FocusY = (.PixeltoY(e.Y) + .PixeltoY(myDragPoint.Y)) / 2
                        Xp1 = dblNewScale * Xp1 / 2
                        Yp1 = dblNewScale * Yp1 / 2
                    End With
                    myDisplay.SetDisplayExtent(FocusX - Xp1, FocusY - Yp1, FocusX + Xp1, FocusY + Yp1)
                    myDisplay.ScaleCheck()
                    myDragRect = Rectangle.Empty
                    myMousePending = MouseActions.None
                    Me.OnMapChanged(True)
            End Select
        Catch ex As Exception
            RaiseMapException(Me, ex)
        End Try
    End Sub
    Private Sub myCanvas_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles myCanvas.DragDrop
        Dim p As Draberio.MapControl.Map.PointD
        Dim dblShiftX As Double
        Dim dblShiftY As Double
        If Me.DesignMode Then Exit Sub
        If Com Is Nothing Then Exit Sub
        If Me.Enabled Then
            Try
                Select Case myMousePending
                    Case MouseActions.Pan, MouseActions.Center
                        ' The canvas offset is taken as the pan distance. A canvas moved 50 pixels
                        ' right and 30 down shifts the extent 50 pixels' worth left and 30 up, so
                        ' the map content follows the drag. No offset means no change and no
                        ' redraw.
                        If Not myCanvas.Location.IsEmpty Then
                            p = Me.PointToMap(myCanvas.Location)
                            With Com.Display.ZoomExtent
                                dblShiftX = .xMin - p.X : dblShiftY = .yMax - p.Y
                                .xMin = .xMin + dblShiftX
                                .yMin = .yMin + dblShiftY
                                .xMax = .xMax + dblShiftX
                                .yMax = .yMax + dblShiftY
                            End With
                            Me.OnMapChanged(True)
                        End If
                        myMousePending = MouseActions.None
                End Select
            Catch ex As Exception
                RaiseMapException(Me, ex)
            End Try
        End If
        MyBase.OnDragDrop(e)
    End Sub
    Private Sub myRedrawTimer_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles myRedrawTimer.Tick
        Try
            ' Reset Redraw timer
            myRedrawTimer.Stop()
            myRedrawTimer.Interval = Math.Max(myAutoRedrawDelay, 1)
            myRedrawTimer.Enabled = False
            If myMousePending = MouseActions.None Then
                myCanvas.Visible = False
            End If
            RaiseEvent MapChanged(Me, Nothing)
            Me.Redraw()
        Catch ex As Exception
            RaiseMapException(Me, ex)
        End Try
    End Sub

#Region " Printing "
    Private Sub myPrintDoc_PrintPage(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs) Handles myPrintDoc.PrintPage
        ' The map is scaled into the print area, keeping its aspect. An empty area means the
        ' page's margin bounds.
        Dim area As Rectangle = If(myPrintArea.IsEmpty, e.MarginBounds, myPrintArea)
        Dim bmp As Bitmap = myDisplay.Bitmap
        If bmp IsNot Nothing Then
            Dim f As Double = Math.Min(area.Width / bmp.Width, area.Height / bmp.Height)
            e.Graphics.DrawImage(bmp, area.X, area.Y, CInt(bmp.Width * f), CInt(bmp.Height * f))
        End If
    End Sub

    Private Sub myPrintDoc_EndPrint(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintEventArgs) Handles myPrintDoc.EndPrint
    End Sub

#End Region

    Private Sub Com_LayerFileNotFound(ByVal Filename As String, ByRef NewFilename As String, ByRef CancelAll As Boolean) Handles Com.LayerFileNotFound
        Try
            ' The user is asked only when there is no cached Yes or No. A Cancel answer is not
            ' cached, so the next missing file asks again. Yes opens a file dialog in the missing
            ' file's folder, and if that dialog is cancelled the engine's name is left unchanged.
            ' No hands back an empty name.
            If myPromptFiles <> DialogResult.Yes And myPromptFiles <> DialogResult.No Then
                myPromptFiles = MessageBox.Show("Cannot open " & Filename & CrLf & CrLf & _
                   " Do you wish to browse for missing layer files ?", "File not found", _
                   MessageBoxButtons.YesNoCancel, MessageBoxIcon.Question, MessageBoxDefaultButton.Button1, _
                   MessageBoxOptions.DefaultDesktopOnly)
            End If
            Select Case myPromptFiles
                Case DialogResult.Yes
                    Dim f As New OpenFileDialog
                    With f
                        .Title = "File not found"
                        .CheckFileExists = True
                        .CheckPathExists = True
                        .InitialDirectory = Path.GetDirectoryName(Path.GetFullPath(Filename))
                        .FileName = Path.GetFileName(Filename)
                        If .ShowDialog = DialogResult.OK Then
                            NewFilename = .FileName
                        End If
                    End With
                    f.Dispose()
                Case DialogResult.Cancel
                    CancelAll = True
                Case DialogResult.No
                    NewFilename = ""
            End Select
            ' A non-empty replacement name that does not exist is opened with a FileStream, so the
            ' resulting file error reaches RaiseMapException.
            If Not File.Exists(NewFilename) And NewFilename <> "" Then
                Dim fs As New FileStream(NewFilename, FileMode.Open)
                fs.Close()
            End If
        Catch ex As Exception
            RaiseMapException(Me, ex)
        End Try
    End Sub

    Private Sub Com_MapDrawBegin(ByVal hDC As Integer, ByRef Cancel As Boolean, ByRef Printing As Boolean) Handles Com.MapDrawBegin
    End Sub

    Private Sub Com_LayerDrawFinished(ByVal hDC As Integer, ByVal LayerIndex As Integer, ByVal Printing As Boolean, ByRef Cancel As Boolean) Handles Com.LayerDrawFinished
        ' The engine numbers layers from 1, while the event reports them from 0.
        RaiseEvent MapLayerDraw(Me, New LayerDrawEventArgs(LayerIndex - 1))
    End Sub
    ''' <summary>
    ''' url is the full request URL in flight, compared by Redraw. result set to Nothing tells
    ''' WMSCallBack to ignore a response.
    ''' </summary>
    Private NotInheritable Class WMSRequest
        Public url As String
        Public request As WebRequest
        Public response As WebResponse
        Public result As IAsyncResult
    End Class
#Region " Public Types"
    Public NotInheritable Class SelectionEventArgs
        Inherits System.EventArgs
        Public Selection As Draberio.MapControl.Map.Selection
        Public Sub New(ByVal s As Draberio.MapControl.Map.Selection)
            Selection = s
        End Sub
    End Class
    Public NotInheritable Class LayerDrawEventArgs
        Inherits System.EventArgs
        ''' <summary>
        ''' Zero-based index of the layer just drawn.
        ''' </summary>
        Public Index As Integer
        Public Sub New(ByVal i As Integer)
            Index = i
        End Sub

    End Class
#End Region

    ''' <summary>
    ''' Normal keeps the top-left corner and CenterImage keeps the center when resized, both scaling
    ''' the extent with the pixels. StretchImage ignores aspect ratio, and ScaleImage keeps it while
    ''' filling the control.
    ''' </summary>
    Public Enum SizeModes
        Normal
        StretchImage
        ScaleImage
        CenterImage
    End Enum
    ''' <summary>
    ''' None is used only as the idle value of MousePending. Cancel makes the next left press do
    ''' nothing.
    ''' </summary>
    Public Enum MouseActions
        None
        Pan
        Center
        ZoomIn
        ZoomOut
        Query
        Cancel
    End Enum
End Class
