' Draws a scale bar for a MapControl into a bitmap shown by this PictureBox, and lets the user
' drag the bar around in the same way as the legend. Redraw, through the Friend DrawScalebar,
' turns the map's scale into a scale number and calls the public DrawScalebar. That overload picks
' a round segment length in metres and sizes three segments to fit the width. It paints them as a
' two-row black and white checkerboard with labels above. Because the public overload draws on any
' Graphics and rectangle, it can also render the bar elsewhere. Dragging uses the control's Name
' as payload and the Tag "drag" as marker.
Option Strict Off
Option Explicit On
Imports System.Windows.Forms
Imports System.Drawing
Imports System.Drawing.Imaging
Imports System.Drawing.Drawing2D
Imports System.Drawing.Text
Imports System.ComponentModel
#Region " Neue Imports..."
Imports System
#End Region

Namespace Map
<ToolboxItem(False), DesignTimeVisible(False), Browsable(False)> _
Public NotInheritable Class ScaleBar
    Inherits PictureBox

    ''' <summary>
    ''' Owning map; while it is Nothing, dragging and drawing do nothing and caught errors are not
    ''' reported.
    ''' </summary>
    Private myControl As MapControl
    ''' <summary>
    ''' Drag offset: the grab point in client coordinates after OnMouseDown, then the screen mouse
    ''' point minus Location after OnDragEnter.
    ''' </summary>
    Private myDragPoint As Point

#Region "RedefinitionHack..."
    ''' <summary>
    ''' Re-exposes the inherited Font with Browsable(True) so property browsers list it; get and set
    ''' go straight to the base, and the labels are drawn with it.
    ''' </summary>
    <BrowsableAttribute(True)> _
    Public Shadows Property Font() As System.Drawing.Font
        Get
            Return MyBase.Font
        End Get
        Set(ByVal Value As System.Drawing.Font)
            MyBase.Font = Value
        End Set
    End Property
#End Region

#Region " Windows Form Designer generated code "


    Private components As System.ComponentModel.IContainer

#End Region

    '-----------------------------------------------------------------------------
    ' Constructor  -
    '-----------------------------------------------------------------------------
    Public Sub New(ByVal control As MapControl)
        Try
            myControl = control
            ' Control Optimizations:
            Me.SetStyle(ControlStyles.ContainerControl, False)
            Me.SetStyle(ControlStyles.AllPaintingInWmPaint, True)
            Me.SetStyle(ControlStyles.UserPaint, True)
            Me.SetStyle(ControlStyles.SupportsTransparentBackColor, True)
            Me.SetStyle(ControlStyles.Opaque, True)
            Me.SetStyle(ControlStyles.DoubleBuffer, False)
            Me.Cursor = Cursors.Hand
            ' The default size follows the font: a Font.Height of 13 gives a bar of 130 by 26
            ' pixels.
            Me.Size = New Size(Me.Font.Height * 10, Me.Font.Height * 2)
            Me.AllowDrop = True
            Me.Name = "MapScaleBar"
            Me.Tag = ""
            ' Labels drawn by the parameterless redraw are antialiased unless TextRenderingHint is
            ' changed.
            myTRH = System.Drawing.Text.TextRenderingHint.AntiAlias
        Catch e As Exception
            If myControl IsNot Nothing Then
                myControl.RaiseMapException(Me, e)
            End If
        End Try
    End Sub

    '-----------------------------------------------------------------------------
    ' Methode    : OnGiveFeedback
    '-----------------------------------------------------------------------------
    Protected Overrides Sub OnGiveFeedback(ByVal e As System.Windows.Forms.GiveFeedbackEventArgs)
        MyBase.OnGiveFeedback(e)
        ' Keeps the current Hand cursor instead of the system drag cursors.
        e.UseDefaultCursors = False
    End Sub

    '-----------------------------------------------------------------------------
    ' Methode    : OnMouseDown
    '-----------------------------------------------------------------------------
    Protected Overrides Sub OnMouseDown(ByVal e As System.Windows.Forms.MouseEventArgs)
        If Me.DesignMode Then Exit Sub
        If Not (Me.Enabled And Not (myControl Is Nothing)) Then
            Exit Sub
        End If
        Try
            ' The "drag" Tag lets OnDragLeave restart the drag if the cursor slips off; OnDragDrop
            ' clears it.
            Me.Tag = "drag"
            myDragPoint.X = e.X
            myDragPoint.Y = e.Y
            ' DoDragDrop blocks until the drag ends; its data is the Name that the drop handlers
            ' check.
            Me.DoDragDrop(Me.Name, DragDropEffects.Move)
        Catch ex As Exception
            If Not (myControl Is Nothing) Then
                myControl.RaiseMapException(Me, ex)
            End If
        End Try
    End Sub

    '-----------------------------------------------------------------------------
    ' Methode    : OnDragEnter
    '-----------------------------------------------------------------------------
    Protected Overrides Sub OnDragEnter(ByVal e As System.Windows.Forms.DragEventArgs)
        If Me.DesignMode Then Exit Sub
        If Not (Me.Enabled And Not (myControl Is Nothing)) Then
            Exit Sub
        End If
        Try
            If e.Data.GetData(System.Windows.Forms.DataFormats.Text).ToString = Me.Name Then
                e.Effect = System.Windows.Forms.DragDropEffects.Move
                ' Screen mouse point minus the parent-relative Location. OnDragOver subtracts it
                ' again, so the bar moves exactly as far as the mouse.
                myDragPoint.X = e.X - Me.Location.X
                myDragPoint.Y = e.Y - Me.Location.Y
            End If
        Catch ex As Exception
            If Not (myControl Is Nothing) Then
                myControl.RaiseMapException(Me, ex)
            End If
        End Try
    End Sub

    '-----------------------------------------------------------------------------
    ' Methode    : OnDragOver
    '-----------------------------------------------------------------------------
    Protected Overrides Sub OnDragOver(ByVal e As System.Windows.Forms.DragEventArgs)
        If Me.DesignMode Then Exit Sub
        If Not (Me.Enabled And Not (myControl Is Nothing)) Then
            Exit Sub
        End If
        Try
            If e.Data.GetData(System.Windows.Forms.DataFormats.Text).ToString = Me.Name Then
                Me.Location = New Point(e.X - myDragPoint.X, e.Y - myDragPoint.Y)
            End If
        Catch ex As Exception
            If Not (myControl Is Nothing) Then
                myControl.RaiseMapException(Me, ex)
            End If
        End Try
    End Sub

    '-----------------------------------------------------------------------------
    ' Methode    : OnDragLeave
    '-----------------------------------------------------------------------------
    Protected Overrides Sub OnDragLeave(ByVal e As System.EventArgs)
        ' Only during a drag started here: jumps the bar to the screen mouse position minus the
        ' offset, and starts a new drag so the bar keeps following after the cursor slipped off
        ' it.
        If Me.Tag.ToString = "drag" Then
            Me.Location = New Point(System.Windows.Forms.Control.MousePosition.X - myDragPoint.X, System.Windows.Forms.Control.MousePosition.Y - myDragPoint.Y)
            Me.DoDragDrop(Me.Name, System.Windows.Forms.DragDropEffects.Move)
        End If
    End Sub

    '-----------------------------------------------------------------------------
    ' Methode    : OnDragDrop
    '-----------------------------------------------------------------------------
    Protected Overrides Sub OnDragDrop(ByVal drgevent As System.Windows.Forms.DragEventArgs)
        Me.Tag = ""
    End Sub

    '-----------------------------------------------------------------------------
    ' Eigenschaft: Verweis auf den darstellenden MapControl im Designmodus
    '-----------------------------------------------------------------------------
    Public Property MapControl() As MapControl
        Get
            Return myControl
        End Get

        Set(ByVal Value As MapControl)
            myControl = Value
            If Not (myControl Is Nothing) Then
                ' Becomes the map's scale bar only when the map has none yet.
                If myControl.MapScaleBar Is Nothing Then
                    myControl.MapScaleBar = Me
                End If
            End If
        End Set
    End Property

    ' Private Member für die öffentliche Eigenschaft TextRenderingHint
    Private myTRH As System.Drawing.Text.TextRenderingHint
    ' Methode    : Scalebar neu zeichnen
    Public Function Redraw() As Boolean
        ' Returns whatever the Friend DrawScalebar returns, which is False without a map or with a
        ' non-positive map scale.
        Return Me.DrawScalebar()
    End Function

    ''' <summary>
    ''' Rebuilds Image at the current client size and draws only when the map scale is positive;
    ''' otherwise it leaves a blank bitmap and returns False. Any exception, such as the Bitmap
    ''' constructor rejecting a zero-sized client area, is swallowed and also yields False.
    ''' </summary>
    Friend Function DrawScalebar() As Boolean
        Try
            If myControl Is Nothing Then Return False
            ' The previous bitmap is disposed before it is replaced, so repeated redraws do not
            ' pile up bitmaps.
            If Me.Image IsNot Nothing Then Me.Image.Dispose() : Me.Image = Nothing
            Dim i As New Bitmap(Me.ClientRectangle.Width, Me.ClientRectangle.Height, PixelFormat.Format32bppArgb)
            Me.Image = i ' Bitmap erzeugen, zum Zeichnen vorbereiten und erst nach dem Zeichenvorgang An die PictureBox zuweisen
            Dim g As System.Drawing.Graphics = Nothing

            If myControl.MapScale > 0 Then
                g = Graphics.FromImage(Me.Image)
                ' Fills the new bitmap with BackColor first, because the control paints opaquely
                ' and nothing has been drawn on the bitmap yet.
                g.Clear(Me.BackColor)
                g.TextRenderingHint = myTRH
                ' DrawScalebar takes the scale number: metres per pixel times the dots per metre.
                DrawScalebar = Me.DrawScalebar(myControl.MapScale * myControl.MapUnitsMeter * 39.3700787 * (g.DpiX + g.DpiY) / 2, g, Me.ClientRectangle)
                g.Dispose()
            End If
        Catch
        End Try

    End Function

    ' Methode    : Scalebar mit bestimmten Maßstab, Font und Grafik-Objekt zeichnen
    Public Function DrawScalebar(ByVal MapScale As Double, _
                                 ByVal g As System.Drawing.Graphics, _
                                 ByVal DestRect As Rectangle) As Boolean
        ' A zero or negative scale number cannot size segments, and Log10 below needs a positive
        ' length.
        If MapScale <= 0 Then Return False
        Try
            Dim BlackBrush As Brush
            Dim WhiteBrush As Brush
            Dim DPI As Double
            Dim f As Integer
            Dim h As Integer
            Dim w As Integer
            Dim x As Integer
            Dim y As Integer
            Dim p As Pen
            Dim k As Double
            Dim ri As Rectangle
            Dim s As String
            Dim m As Double
            Dim o As Double
            Dim Width_SB As Double
            Const n As Double = 3
            Dim MU As String
            Dim ix As Integer
            Dim iy As Integer
            Dim hs As Integer
            Dim bw As Integer
            Dim sf As System.Drawing.StringFormat
            Dim b As SizeF

            w = DestRect.Width
            h = DestRect.Height
            x = DestRect.X
            y = DestRect.Y

            p = New Pen(Color.Black)
            WhiteBrush = Brushes.White
            BlackBrush = Brushes.Black
            ' Dots per metre: 39.3700787 inches per metre times the mean of the horizontal and
            ' vertical DPI. At 96 DPI this is about 3779.5.
            DPI = 39.3700787 * (g.DpiX + g.DpiY) / 2
            ' MapScale / DPI is ground metres per pixel, and k is that divided by 1.4. bw = m / k
            ' below turns metres back into pixels with the same factor.
            k = MapScale / DPI / 1.4
            ' Ground length spanned by the width less a 5-pixel margin on each side.
            Width_SB = (w - 10) * k
            o = n
            ' Aims for n = 3 segments, then rounds their length down to its leading digit: f is
            ' the decimal exponent and m becomes that digit times 10^f. Example: at 96 DPI, width
            ' 210 and MapScale near 52,913, k is 10. That gives Width_SB 2000 and m 666.7, then f
            ' 2 and m 600.
            m = (Width_SB) / o
            f = Math.Round(Math.Floor(Math.Log10(m)))
            m = Math.Floor(m / 10 ^ f) * 10 ^ f
            ' o is how many rounded segments fit, at least 3 because m only shrank; 2000 / 600
            ' gives 3.33.
            o = Width_SB / m
            ix = x + 5
            ' The two bar rows start two pixels above two thirds of the height and are each a
            ' sixth high, so the bar ends near the bottom; h = 30 gives iy = y + 18 and hs = 5.
            iy = y + Math.Round(h * 2 / 3 - 2)
            hs = Math.Round(h / 6)
            ' Segment width in pixels, 600 / 10 = 60 in the example.
            bw = Math.Round(m / k)
            ' Centres the three drawn segments in the room that o segments would fill: (3.33 - 3)
            ' × 60 / 2 shifts the bar 10 pixels right.
            If o > n Then ix = Math.Round(ix + (o - n) * bw / 2)
            sf = New StringFormat
            ' After rounding, any m of 1000 or more is a whole multiple of 1000, so km labels are
            ' whole numbers.
            If m >= 1000 Then
                m = m / 1000
                MU = "[km]"
            Else
                MU = "[m]"
            End If

            s = m.ToString("#,###")
            b = g.MeasureString(s, Font)

            ' The left end reads m, because the first segment runs from m down to 0. That label is
            ' dropped when it would not fit in 90% of a segment.
            If (b.Width) < (0.9 * bw) Then
                sf.Alignment = StringAlignment.Near
                g.DrawString(s, Font, BlackBrush, ix - 5, y, sf)
            End If

            s = "0"
            sf.Alignment = StringAlignment.Center
            ' Zero sits at the end of the first segment, one bw right of the bar's left edge.
            g.DrawString(s, Font, BlackBrush, ix + bw, y, sf)

            s = (m * 2).ToString("#,###")
            sf.Alignment = StringAlignment.Far
            ' The right end, after three segments, reads 2m; in the example "1,200" is
            ' right-aligned at ix + 185.
            g.DrawString(s, Font, BlackBrush, ix + 3 * bw + 5, y, sf)
            b = g.MeasureString(s, Font)

            ' The unit is centred at the middle tick only if the 2m label is narrower than three
            ' quarters of a segment.
            If (b.Width < (0.75 * bw)) Then
                s = MU
                sf.Alignment = StringAlignment.Center
                g.DrawString(s, Font, BlackBrush, ix + 2 * bw, y, sf)
            End If

            ' The first segment is split into two half-width cells, each drawn in both rows; the
            ' other two segments are full width.
            ri = New Rectangle(ix, iy, bw \ 2, hs)

            ' Resets transform and rendering modes so that a Graphics passed in by a caller also
            ' draws the cells in plain pixels without smoothing.
            g.ResetTransform()
            g.PageUnit = GraphicsUnit.Pixel
            g.PixelOffsetMode = PixelOffsetMode.Default
            g.InterpolationMode = InterpolationMode.Default
            g.SmoothingMode = SmoothingMode.None

            ' Cells alternate by column and by row: the top row runs black, white, black, white
            ' and the bottom row runs the reverse, giving a checkerboard.
            g.FillRectangle(BlackBrush, ri)
            g.DrawRectangle(p, ri)
            ri.Y = ri.Y + hs
            g.FillRectangle(WhiteBrush, ri)
            g.DrawRectangle(p, ri)
            ' The second half cell starts at bw minus half of bw, so it ends flush with the 0
            ' tick.
            ri.X = ix + bw - bw \ 2
            ri.Y = iy
            g.FillRectangle(WhiteBrush, ri)
            g.DrawRectangle(p, ri)
            ri.Y = ri.Y + hs
            g.FillRectangle(BlackBrush, ri)
            g.DrawRectangle(p, ri)
            ri.X = ix + bw
            ri.Y = iy
            ri.Width = bw
            g.FillRectangle(BlackBrush, ri)
            g.DrawRectangle(p, ri)
            ri.Y = ri.Y + hs
            g.FillRectangle(WhiteBrush, ri)
            g.DrawRectangle(p, ri)
            ri.X = ix + 2 * bw
            ri.Y = iy
            ri.Width = bw
            g.FillRectangle(WhiteBrush, ri)
            g.DrawRectangle(p, ri)
            ri.Y = ri.Y + hs
            g.FillRectangle(BlackBrush, ri)
            g.DrawRectangle(p, ri)
            ' Brushes.White and Brushes.Black are shared system brushes and stay undisposed; only
            ' the pen and the string format created here are disposed.
            p.Dispose() : sf.Dispose()
            Return True

        Catch e As Exception
            If myControl IsNot Nothing Then
                myControl.RaiseMapException(Me, e)
            End If
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Applied only by the parameterless redraw; calls that pass their own Graphics keep that
    ''' Graphics' hint.
    ''' </summary>
    Public Property TextRenderingHint() As System.Drawing.Text.TextRenderingHint
        Get
            Return myTRH
        End Get
        Set(ByVal Value As System.Drawing.Text.TextRenderingHint)
            Me.myTRH = Value
        End Set
    End Property

End Class

End Namespace
