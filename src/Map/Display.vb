Namespace Map
''' <summary>
''' Wraps the COM display of one MapControl. Errors in most members are passed to RaiseMapException
''' instead of being thrown, so failing calls return the type's default value.
''' </summary>
Public NotInheritable Class Display : Implements IDisposable
  Private Com As DraberioMap3.CDisplay
  Friend myControl As MapControl
  Friend myBitmap As Bitmap
  Friend myStore As Bitmap
  Friend myRectangle As Rectangle
  Friend mySetExtent As Extent
  Private myWrapDateLine As Boolean
  Private myEquidistant As Boolean
  Private myScaleMin As Double
  Private myScaleMax As Double
  Private myDpiX, myDpiY As Single
  Friend Sub New(ByVal ctrl As MapControl)
    Try
      myControl = ctrl
      myRectangle = ctrl.DisplayRectangle
      Com = ctrl.Com.Display
      ' Both DPI values stay 96 until CreateGraphics reads them from a real Graphics object.
      myDpiX = 96 : myDpiY = 96
    Catch ex As Exception
      If Not ctrl Is Nothing Then
        ctrl.RaiseMapException(Me, ex)
      End If
    End Try
  End Sub
  Public Sub Dispose() Implements System.IDisposable.Dispose
    ' Every step runs even if an earlier one fails. Because Com is cleared at the end, a second
    ' Dispose call does nothing.
    On Error Resume Next
    If Not Com Is Nothing Then
      If Not myBitmap Is Nothing Then
        myBitmap.Dispose()
      End If
      If Not myStore Is Nothing Then myStore.Dispose() : myStore = Nothing
      If Not Com Is Nothing Then
        Com.ReleaseDisplay()
      End If
      myControl = Nothing
      myBitmap = Nothing
      Com = Nothing
    End If
  End Sub
  ''' <summary>
  ''' Clamps Scale into [ScaleMinimum, ScaleMaximum]. A bound of zero or less disables that side.
  ''' The maximum is applied first, so if the minimum exceeds the maximum, the minimum wins. Each
  ''' correction re-runs SetDisplayExtent through the Scale setter.
  ''' </summary>
  Friend Sub ScaleCheck()
    If myScaleMax > 0 And Scale > myScaleMax Then
      Scale = myScaleMax
    End If
    If myScaleMin > 0 And Scale < myScaleMin Then
      Scale = myScaleMin
    End If
  End Sub

  Public ReadOnly Property Size() As Size
    Get
      ' A zero width means the rectangle was captured before the control had a size, so it is read
      ' again from the control.
      If myRectangle.Width = 0 Then
        myRectangle = myControl.DisplayRectangle
      End If
      Return myRectangle.Size
    End Get
  End Property

  Public ReadOnly Property Height() As Integer
    Get
      If myRectangle.Height = 0 Then
        myRectangle = myControl.DisplayRectangle
      End If
      Return myRectangle.Height
    End Get
  End Property

  Public ReadOnly Property Width() As Integer
    Get
      If myRectangle.Width = 0 Then
        myRectangle = myControl.DisplayRectangle
      End If
      Return myRectangle.Width
    End Get
  End Property
  '///<summary>Returns display´s rectangle. It´s X and Y coordinates should ever be 0.</summary>
  Public ReadOnly Property DisplayRectangle() As Rectangle
    Get
      If myRectangle.Width = 0 Then
        myRectangle = myControl.DisplayRectangle
      End If
      Return myRectangle
    End Get
  End Property

  Public ReadOnly Property DpiX() As Single
    Get
      Return myDpiX
    End Get
  End Property
  Public ReadOnly Property DpiY() As Single
    Get
      Return myDpiY
    End Get
  End Property
  Public ReadOnly Property Transform() As Drawing2D.Matrix
    Get
      Try
        Dim xScale, yScale, dx, dy As Double
        With Com
          ' Frame bounds are inclusive pixel indices, hence the 1 +. With Frame x 0..799 and zoom
          ' x 0..400, xScale = 800 / 400 = 2 and dx = 0.
          xScale = (1 + .Frame.xMax - .Frame.xMin) / (.ZoomExtent.xMax - .ZoomExtent.xMin)
          ' Negative because screen y grows downward. With dy below, ZoomExtent.yMin maps to
          ' Frame.yMax, the bottom row.
          yScale = -(1 + .Frame.yMax - .Frame.yMin) / (.ZoomExtent.yMax - .ZoomExtent.yMin)
          dx = -xScale * .ZoomExtent.xMin
          dy = .Frame.yMax - yScale * .ZoomExtent.yMin
          Return New Drawing2D.Matrix(xScale, 0, 0, yScale, dx, dy)
        End With
      Catch ex As Exception
        If Not myControl Is Nothing Then
          myControl.RaiseMapException(Me, ex)
        End If
        Return Nothing
      End Try
    End Get
  End Property

  Public ReadOnly Property Bitmap() As Bitmap
    Get
      Return myBitmap
    End Get
  End Property

  Public ReadOnly Property Image() As Image
    Get
      Return myBitmap
    End Get
  End Property

  Public ReadOnly Property DisplayExtent() As Extent
    Get
      If Not Com Is Nothing Then
        With Com.ZoomExtent
          Return New Extent(.xMin, .yMin, .xMax, .yMax)
        End With
      End If
    End Get
  End Property

  Public Property Scale() As Double
    '<summary>Display scale factor. Scale 1 means, that one screen pixel is equal to one unit of the map (1 meters, 1 degree, ...)</summary>
    Get
      If Not myControl Is Nothing Then
        Return myControl.Com.ZoomFactor
      End If
    End Get
    Set(ByVal Value As Double)
      Try
        ' Ratio of new to current factor. The half-extents are multiplied by it around the
        ' unchanged centre: going from factor 2 to 4 doubles a 100-unit width to 200. The
        ' resulting factor can differ when SetDisplayExtent adjusts the aspect.
        Dim scl As Double = Value / myControl.Com.ZoomFactor
        With myControl.Com.Display.ZoomExtent
          Dim xCenter As Double = (.xMin + .xMax) / 2
          Dim yCenter As Double = (.yMin + .yMax) / 2
          Dim halfWidth As Double = scl * (.xMax - .xMin) / 2
          Dim halfHeight As Double = scl * (.yMax - .yMin) / 2
          SetDisplayExtent(xCenter - halfWidth, yCenter - halfHeight, xCenter + halfWidth, yCenter + halfHeight)
        End With
      Catch ex As Exception : myControl.RaiseMapException(Me, ex)
      End Try
    End Set
  End Property

  Public Property ScaleMinimum() As Double
    Get
      Return myScaleMin
    End Get
    Set(ByVal Value As Double)
      myScaleMin = Value
    End Set
  End Property

  Public Property ScaleMaximum() As Double
    Get
      Return myScaleMax
    End Get
    Set(ByVal Value As Double)
      myScaleMax = Value
    End Set
  End Property
  '<summary>Enables or disables useage of a flat grid with equal sized cells in screen coordinates. The default value is True.</summary>
  Public Property Equidistant() As Boolean
    Get
      Return myEquidistant
    End Get
    Set(ByVal Value As Boolean)
      myEquidistant = Value
    End Set
  End Property

  Public Property WrapDateLine() As Boolean
    Get
      Return myWrapDateLine
    End Get
    Set(ByVal Value As Boolean)
      myWrapDateLine = Value
      ' The setter also pushes the value to the COM map. The getter returns only the cached field.
      myControl.Com.WrapDateline = Value
    End Set
  End Property
  '<summary>Each call will create a new GDI+ graphics object. See the section about transformation for further information. If the control is connected to a printer object the graphics object will write to the printer buffer (EMF File).</summary>
  Public Function CreateGraphics() As Graphics
    ' Draws into the bitmap if there is one, otherwise into the COM device context. The caller
    ' owns the result and must dispose it. DpiX and DpiY take the values of the last Graphics
    ' created here.
    Try
      Dim gr As Graphics
      If Not myBitmap Is Nothing Then
        gr = Graphics.FromImage(myBitmap)
      ElseIf Not Com Is Nothing Then
        gr = Graphics.FromHdc(New IntPtr(Com.hDC))
      Else
        Return Nothing
      End If
      ' Resetting these settings means drawing is done in raw pixels, with no leftover transform.
      gr.ResetTransform()
      gr.PageUnit = GraphicsUnit.Pixel
      gr.PixelOffsetMode = System.Drawing.Drawing2D.PixelOffsetMode.Default
      gr.InterpolationMode = System.Drawing.Drawing2D.InterpolationMode.Default
      gr.SmoothingMode = System.Drawing.Drawing2D.SmoothingMode.Default
      myDpiX = gr.DpiX : myDpiY = gr.DpiY
      Return gr
    Catch ex As Exception
      If Not myControl Is Nothing Then
        myControl.RaiseMapException(Me, ex)
      End If
      Return Nothing
    End Try
  End Function

  Public Function PointToClient(ByVal p As PointF) As Point
    Try
      If Not Com Is Nothing Then
        With Com
          Return New Point(.XToPixel(p.X), .YToPixel(p.Y))
        End With
      End If
    Catch ex As Exception
      If Not myControl Is Nothing Then
        myControl.RaiseMapException(Me, ex)
      End If
    End Try
  End Function
  '///<summary>Convert from MapCoordinates to Screencoordinates</summary>
  Public Function PointToClient(ByVal p As PointD) As Point
    Try
      If Not Com Is Nothing Then
        With Com
          Return New Point(.XToPixel(p.X), .YToPixel(p.Y))
        End With
      End If
    Catch ex As Exception
      If Not myControl Is Nothing Then
        myControl.RaiseMapException(Me, ex)
      End If
    End Try
  End Function
  '///<summary>Convert from Screencoordinate to MapCoordinate</summary>
  Public Function PointToMap(ByVal p As Point) As PointD
    Try
      If Not Com Is Nothing Then
        With Com
          Return New PointD(.PixeltoX(p.X), .PixeltoY(p.Y))
        End With
      End If
    Catch ex As Exception
      If Not myControl Is Nothing Then
        myControl.RaiseMapException(Me, ex)
      End If
    End Try
  End Function

  Public Sub SetDisplayExtent(ByVal XMin As Double, ByVal YMin As Double, ByVal XMax As Double, ByVal YMax As Double)
    '<summary>Sets display extent. Changes the display scale factor</summary>
    Try
      ' With degree units and Equidistant on, the extent is widened in x or y about its centre so
      ' that (degree width / degree height) = (client width / height) * scf. IgnoreAspect then
      ' stops the COM display from adjusting it again.
      If myControl.MapUnits = Units.Degrees And myEquidistant Then  'uses a flat grid in degrees with equal sized cells in screen coordinates
        Dim dx, xm, dy, ym, xx, yx, scf, mx As Double
        dx = XMax - XMin
        dy = YMax - YMin
        xm = (XMax + XMin) / 2
        ym = (YMax + YMin) / 2
        scf = 1
        ' scf is the north-south to east-west ground-distance ratio over the same degree span at
        ' the centre latitude. It is blended toward 1 by cos²(dy), so the correction fades for
        ' tall extents. It is only applied when dy < 45 and the extent stays inside ±90; otherwise
        ' scf stays 1.
        If dy < 45 And ym + dy / 2 < 90 And ym - dy / 2 > -90 Then
          xx = Math.Min(dy / 2, 45)
          mx = GeoDistance(xm - xx, ym, xm + xx, ym)
          yx = GeoDistance(xm, ym - xx, xm, ym + xx)
          ' 0.0174532925199433 is pi/180, which converts degrees to radians.
          scf = Math.Cos(dy * 0.0174532925199433)
          If scf > 0 Then
            scf *= scf
            scf = 1 + (yx / mx - 1) * scf
          Else : scf = 1
          End If
        End If
        xx = Size.Width / Size.Height
        ' Example: at latitude 60 with a small dy, yx/mx is about 2 and scf is about 2. An 800x400
        ' client (xx = 2) then shows a degree width of 4 * dy.
        If dx / dy < xx * scf Then
          dx = dy * xx * scf
        Else : dy = dx / xx / scf
        End If
        XMin = xm - dx / 2
        YMin = ym - dy / 2
        XMax = xm + dx / 2
        YMax = ym + dy / 2
        Com.IgnoreAspect = True
      Else : Com.IgnoreAspect = myControl.SizeMode = MapControl.SizeModes.StretchImage
      End If
      Com.SetDisplay(XMin, YMin, XMax, YMax, 0, 0, myRectangle.Width, myRectangle.Height)
    Catch ex As Exception
      If Not myControl Is Nothing Then
        myControl.RaiseMapException(Me, ex)
      End If
    End Try
  End Sub
  Public Sub SetDisplayExtent(ByVal e As Extent)
    '<summary>Sets display extent. Changes the display scale factor</summary>
    SetDisplayExtent(e.XMin, e.YMin, e.XMax, e.YMax)
  End Sub

  Public Function PixelToX(ByVal x As Integer) As Double
    'Convert from screen coordinate to map coordinate (degree of longitude)
    Try
      Return Com.PixeltoX(x)
    Catch ex As Exception
      If Not myControl Is Nothing Then
        myControl.RaiseMapException(Me, ex)
      End If
    End Try
  End Function

  Public Function PixelToY(ByVal y As Integer) As Double
    'Convert from screen coordinate to map coordinate (degree of latitude)
    Try
      Return Com.PixeltoY(y)
    Catch ex As Exception
      If Not myControl Is Nothing Then
        myControl.RaiseMapException(Me, ex)
      End If
    End Try
  End Function

  Public Function XToPixel(ByVal x As Double) As Integer
    'Convert from map coordinate (degree of longitude) to screen coordinate
    Try
      Return Com.XToPixel(x)
    Catch ex As Exception
      If Not myControl Is Nothing Then
        myControl.RaiseMapException(Me, ex)
      End If
    End Try
  End Function

  Public Function YToPixel(ByVal y As Double) As Integer
    'Convert from map coordinate (degree of latitude) to screen coordinate
    Try
      Return Com.YToPixel(y)
    Catch ex As Exception
      If Not myControl Is Nothing Then
        myControl.RaiseMapException(Me, ex)
      End If
    End Try
  End Function

  Public Function GeoDistance(ByVal lon1 As Double, ByVal lat1 As Double, ByVal lon2 As Double, ByVal lat2 As Double) As Double
    '<summary>Great circle distance between 2 points (in meters) on the sphere.</summary>
    Try
      ' Haversine formula: the result is 2R * asin(sqrt(h)). Min(1, ...) keeps rounding from
      ' passing a value above 1 to Asin, which would give NaN. Example: 1 degree along the
      ' equator gives 6377000 * 0.01745, about 111300 m.
      Const diameter As Double = 6377 * 2000 'sphere radius * 2 in meters
      Const radPerDegree As Double = 0.0174532925199433
      Dim x, y As Double
      y = lat2 - lat1
      x = lon2 - lon1
      Return diameter * Math.Asin(Math.Min(1, Math.Sqrt(Math.Pow(Math.Sin(radPerDegree * y / 2), 2) + _
      Math.Cos(radPerDegree * lat1) * Math.Cos(radPerDegree * lat2) * Math.Pow(Math.Sin(radPerDegree * x / 2), 2))))
    Catch ex As Exception
      If myControl IsNot Nothing Then
        myControl.RaiseMapException(Me, ex)
      End If
    End Try
  End Function
  Public Function GeoDistance(ByVal lon1 As Double, ByVal lat1 As Double, ByVal lon2 As Double, ByVal lat2 As Double, ByVal units As Units) As Double
    '<summary>Returns distance between two points on the great circle.</summary>
    Try
      Dim fx As Double = Utility.UnitToMeter(units)
      ' When the unit factor is zero or negative, the result is the plain Euclidean distance in
      ' the input coordinates, not a ground distance.
      If fx > 0 Then
        Return GeoDistance(lon1, lat1, lon2, lat2) / fx
      Else
        Return Math.Sqrt(Math.Pow(lon2 - lon1, 2) + Math.Pow(lat2 - lat1, 2))
      End If
    Catch ex As Exception
      If myControl IsNot Nothing Then
        myControl.RaiseMapException(Me, ex)
      End If
    End Try
  End Function

  Public Sub Copy()
    Try
      Dim d As New DataObject
      ' Stored as a bitmap, which the clipboard offers other programs as a DIB too. Clipboard
      ' access requires an STA thread; otherwise the exception is reported through
      ' RaiseMapException.
      d.SetData(DataFormats.Bitmap, myBitmap)
      Clipboard.SetDataObject(d)
    Catch ex As Exception
      If myControl IsNot Nothing Then
        myControl.RaiseMapException(Me, ex)
      End If
    End Try
  End Sub

  Public Sub Print(ByVal Document As Printing.PrintDocument)
    Try
      ' PrintDocument.Print runs synchronously, so the control's print fields are set only while
      ' it runs. The empty rectangle is passed as the print area.
      myControl.myPrintDoc = Document
      myControl.myPrintArea = New Rectangle
      myControl.myPrintDoc.Print()
      myControl.myPrintDoc = Nothing
    Catch ex As Exception
      If myControl IsNot Nothing Then
        myControl.RaiseMapException(Me, ex)
      End If
    End Try
  End Sub

  Public Sub Export(ByVal Width As Integer, ByVal Height As Integer, ByVal FileName As String)
    '<summary>Draws the map at Width x Height pixels into a picture file in the format of its extension (bmp, gif, png, jpg, tif).</summary>
    Try
      Dim format As Imaging.ImageFormat
      Select Case IO.Path.GetExtension(FileName).ToLower
        Case ".bmp" : format = Imaging.ImageFormat.Bmp
        Case ".gif" : format = Imaging.ImageFormat.Gif
        Case ".jpg", ".jpeg" : format = Imaging.ImageFormat.Jpeg
        Case ".tif", ".tiff" : format = Imaging.ImageFormat.Tiff
        Case Else : format = Imaging.ImageFormat.Png
      End Select
      Dim e As Extent = DisplayExtent
      With myControl.Com
        .Display.CreateDisplay(Width, Height)
        .Display.SetDisplay(e.XMin, e.YMin, e.XMax, e.YMax, 0, 0, Width, Height)
        .Redraw(True)
        Using b As Bitmap = Bitmap.FromHbitmap(New IntPtr(.Display.hBitmap))
          b.Save(FileName, format)
        End Using
        ' The control's own display is put back, drawn again at the control's size.
        .Display.CreateDisplay(myRectangle.Width, myRectangle.Height)
        .Display.SetDisplay(e.XMin, e.YMin, e.XMax, e.YMax, 0, 0, myRectangle.Width, myRectangle.Height)
        .Redraw(True)
      End With
    Catch ex As Exception
      If myControl IsNot Nothing Then
        myControl.RaiseMapException(Me, ex)
      End If
    End Try
  End Sub

  Public Sub Refresh()
    myControl.Refresh()
  End Sub

  Public Sub Restore()
    'reloads the image stored in the store buffer (see Store method) or redraws the display
    Try
      ' A zero handle means there is no image: nothing is reloaded, but the rectangle is still
      ' refreshed. A stored copy takes priority over the COM bitmap and is cloned so the store
      ' survives.
      If Com.hBitmap Then
        If myStore Is Nothing Then
          myBitmap = Image.FromHbitmap(New IntPtr(Com.hBitmap))
        Else : myBitmap = CType(myStore.Clone, Bitmap)
        End If
        With myControl.myCanvas
          ' With a background image or WMS layer, the back colour is made transparent so the
          ' background shows through.
          If Not (myControl.myCanvas.BackgroundImage Is Nothing And myControl.BackgroundWMS Is Nothing) Then
            myBitmap.MakeTransparent(myControl.BackColor)
            .Image.Dispose()
            .Image = myBitmap
          ElseIf (.Image.Width = myBitmap.Width And .Image.Height = myBitmap.Height) Then
            Dim gr As Graphics = Graphics.FromImage(.Image)
            gr.DrawImageUnscaled(myBitmap, New Point(0, 0))
            gr.Dispose()
            myBitmap.Dispose()
            myBitmap = CType(.Image, Bitmap)
          Else
            .Image.Dispose()
            .Image = myBitmap
          End If
        End With
      End If
      myRectangle = myControl.DisplayRectangle
    Catch ex As Exception
      If myControl IsNot Nothing Then
        myControl.RaiseMapException(Me, ex)
      End If
    End Try
  End Sub
  '///<summary>Stores display image. Restore method can reload the stored image.</summary>
  Public Sub Store()
    ' Cloned so that later drawing into myBitmap does not change the stored copy.
    If myStore IsNot Nothing Then myStore.Dispose()
    myStore = CType(myBitmap.Clone, Bitmap)
  End Sub

End Class
End Namespace
