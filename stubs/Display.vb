' Stand-in for the outside map engine: the display of a map (DraberioMap3.CDisplay). It keeps the
' view extent and the pixel frame, does the linear transform between them, and owns the bitmap
' the map is drawn into. hBitmap and hDC are real handles of that bitmap under Mono's GDI+.
Imports System.Reflection
Imports DraberioMapLibrary3

Namespace DraberioMap3

    Public Class CDisplay
        Public ZoomExtent As New CExtent
        Public Frame As New CExtent
        Public IgnoreAspect As Boolean
        Private myBitmap As Bitmap
        Private myHdcGraphics As Graphics
        Private myHdc As IntPtr

        ''' <summary>Sets the view: corners in any order, pixels x0..x0+W-1 and y0..y0+H-1.</summary>
        Public Sub SetDisplay(ByVal xMin As Double, ByVal yMin As Double, ByVal xMax As Double, ByVal yMax As Double, ByVal x0 As Integer, ByVal y0 As Integer, ByVal W As Integer, ByVal H As Integer)
            Dim e As New CExtent(Math.Min(xMin, xMax), Math.Min(yMin, yMax), Math.Max(xMin, xMax), Math.Max(yMin, yMax))
            If Not IgnoreAspect AndAlso W > 0 AndAlso H > 0 Then
                ' Equal x and y scales: the extent is widened about its centre on one axis.
                Dim s As Double = Math.Max((e.xMax - e.xMin) / W, (e.yMax - e.yMin) / H)
                Dim cx As Double = (e.xMin + e.xMax) / 2, cy As Double = (e.yMin + e.yMax) / 2
                e = New CExtent(cx - s * W / 2, cy - s * H / 2, cx + s * W / 2, cy + s * H / 2)
            End If
            ZoomExtent = e
            Frame = New CExtent(x0, y0, x0 + W - 1, y0 + H - 1)
        End Sub

        Friend ReadOnly Property XScale() As Double
            Get
                Return (1 + Frame.xMax - Frame.xMin) / (ZoomExtent.xMax - ZoomExtent.xMin)
            End Get
        End Property

        Friend ReadOnly Property YScale() As Double
            Get
                Return (1 + Frame.yMax - Frame.yMin) / (ZoomExtent.yMax - ZoomExtent.yMin)
            End Get
        End Property

        Public Function PixeltoX(ByVal x As Integer) As Double
            Return ZoomExtent.xMin + (x - Frame.xMin) / XScale
        End Function

        Public Function PixeltoY(ByVal y As Integer) As Double
            Return ZoomExtent.yMin + (Frame.yMax - y) / YScale
        End Function

        Public Function XToPixel(ByVal x As Double) As Integer
            Return CInt(Math.Round(ToPixel(x, 0).X))
        End Function

        Public Function YToPixel(ByVal y As Double) As Integer
            Return CInt(Math.Round(ToPixel(0, y).Y))
        End Function

        ''' <summary>The exact pixel position of a map point, for drawing.</summary>
        Friend Function ToPixel(ByVal x As Double, ByVal y As Double) As PointF
            Return New PointF(CSng(Frame.xMin + (x - ZoomExtent.xMin) * XScale), CSng(Frame.yMax - (y - ZoomExtent.yMin) * YScale))
        End Function

        ''' <summary>Map units per pixel on the x axis.</summary>
        Friend ReadOnly Property Factor() As Double
            Get
                If Frame.xMax <= Frame.xMin OrElse ZoomExtent.xMax <= ZoomExtent.xMin Then Return 0
                Return 1 / XScale
            End Get
        End Property

        Public Sub CreateDisplay(ByVal W As Integer, ByVal H As Integer)
            ReleaseDisplay()
            myBitmap = New Bitmap(Math.Max(W, 1), Math.Max(H, 1), Imaging.PixelFormat.Format32bppArgb)
            myHdcGraphics = Graphics.FromImage(myBitmap)
            myHdc = myHdcGraphics.GetHdc()
        End Sub

        Public Sub ReleaseDisplay()
            If myHdcGraphics IsNot Nothing Then
                myHdcGraphics.ReleaseHdc(myHdc)
                myHdcGraphics.Dispose()
                myHdcGraphics = Nothing
            End If
            If myBitmap IsNot Nothing Then myBitmap.Dispose()
            myBitmap = Nothing
            myHdc = IntPtr.Zero
        End Sub

        ''' <summary>The bitmap's own GDI+ handle (Mono's Bitmap.FromHbitmap copies from it); 0 without one.</summary>
        Public ReadOnly Property hBitmap() As Long
            Get
                If myBitmap Is Nothing Then Return 0
                Return CType(GetType(Image).GetField("nativeObject", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(myBitmap), IntPtr).ToInt64
            End Get
        End Property

        Public ReadOnly Property hDC() As Long
            Get
                Return myHdc.ToInt64
            End Get
        End Property

        ''' <summary>The display bitmap, for the engine's own drawing.</summary>
        Friend ReadOnly Property Bitmap() As Bitmap
            Get
                Return myBitmap
            End Get
        End Property
    End Class
End Namespace
