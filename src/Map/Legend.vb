' Makes the map legend a box that the user drags around over its parent, and ties it to a
' MapControl that draws it and receives its errors. A mouse press records the grab point and
' starts a drag whose data is the control's own Name. OnDragEnter, OnDragOver and OnDragLeave on
' the same control accept only that name and move Location with the cursor. While that drag runs,
' the Tag reads "drag". Redraw and Text pass through to the MapControl, and exceptions caught here
' go to its RaiseMapException when a map is set.
Option Strict Off
Option Explicit On
Imports System.Windows.Forms
Imports System.Drawing
Imports System.Drawing.Imaging
Imports System.Drawing.Drawing2D
Imports System.ComponentModel

Namespace Map
''' <summary>
''' Kept out of the toolbox, designer surfaces and property browsers; the only constructor takes the
''' MapControl it belongs to.
''' </summary>
<ToolboxItem(False), DesignTimeVisible(False), Browsable(False)> _
Public NotInheritable Class Legend
    Inherits PictureBox

    ''' <summary>
    ''' Owning map; while it is Nothing, dragging and Redraw do nothing and caught errors are not
    ''' reported.
    ''' </summary>
    Private myControl As MapControl
    ''' <summary>
    ''' Offset used to place the control during a drag: the grab point in client coordinates after
    ''' OnMouseDown, then the screen mouse point minus Location after OnDragEnter.
    ''' </summary>
    Private myDragPoint As Point
    ''' <summary>Starts empty: a window is made with the control's Text, which may not be Nothing under Mono.</summary>
    Private myText As String = ""

    '-----------------------------------------------------------------------------
    ' Constructor  -
    '-----------------------------------------------------------------------------
    Public Sub New(ByVal control As MapControl)
        Try
            myControl = control
            ' UserPaint with AllPaintingInWmPaint and Opaque makes the control paint only in
            ' WM_PAINT and skip erasing its background; double buffering is off.
            Me.SetStyle(ControlStyles.ContainerControl, False)
            Me.SetStyle(ControlStyles.AllPaintingInWmPaint, True)
            Me.SetStyle(ControlStyles.UserPaint, True)
            Me.SetStyle(ControlStyles.Opaque, True)
            Me.SetStyle(ControlStyles.DoubleBuffer, False)
            Me.Cursor = Cursors.Hand
            ' AllowDrop makes the legend its own drop target, which is what lets the drag handlers
            ' below receive events and move it.
            Me.AllowDrop = True
            ' The Name is the drag payload that the drop handlers compare against, so changing it
            ' changes which drags they accept.
            Me.Name = "MapLegend"
            ' Starts as a string so OnDragLeave can read it before any drag.
            Me.Tag = ""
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
        ' Keeps the system drag cursors from replacing the current one, which is the Hand set in
        ' the constructor.
        e.UseDefaultCursors = False
    End Sub

    '-----------------------------------------------------------------------------
    ' Methode    : OnMouseDown
    '-----------------------------------------------------------------------------
    Protected Overrides Sub OnMouseDown(ByVal e As System.Windows.Forms.MouseEventArgs)
        ' No drag inside a designer, and none while disabled or not attached to a map.
        If Me.DesignMode Then Exit Sub
        If Not (Me.Enabled And Not (myControl Is Nothing)) Then
            Exit Sub
        End If
        Try
            ' Marks a drag in progress; OnDragLeave acts only while this is set, and OnDragDrop
            ' or the end of the drag clears it.
            Me.Tag = "drag"
            myDragPoint.X = e.X
            myDragPoint.Y = e.Y
            ' DoDragDrop blocks until the drag ends, so the Tag is reset only once the whole drag
            ' is over.
            Me.DoDragDrop(Me.Name, DragDropEffects.Move)
            Me.Tag = ""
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
            ' CStr turns a missing text payload (Nothing) into an empty string, so drags of other
            ' data fall through without being accepted.
            If CStr(e.Data.GetData(DataFormats.Text)) = Me.Name Then
                e.Effect = DragDropEffects.Move
                ' e.X and e.Y are screen coordinates, while Location is relative to the parent.
                ' OnDragOver subtracts this same offset, so Location moves by exactly the mouse
                ' travel since entry. Example: Location (100, 50) and entry at screen (400, 300)
                ' give (300, 250); the mouse at (410, 305) then puts the legend at (110, 55).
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
            If CStr(e.Data.GetData(DataFormats.Text)) = Me.Name Then
                Me.Location = New Point(e.X - myDragPoint.X, e.Y - myDragPoint.Y)
            End If
        Catch ex As Exception
            If myControl IsNot Nothing Then
                myControl.RaiseMapException(Me, ex)
            End If
        End Try
    End Sub

    '-----------------------------------------------------------------------------
    ' Methode    : OnDragLeave
    '-----------------------------------------------------------------------------
    Protected Overrides Sub OnDragLeave(ByVal e As System.EventArgs)
        ' Acts only for a drag this control started and has not yet dropped.
        If Me.Tag Is Nothing Then Exit Sub
        If Me.Tag.ToString <> "drag" Then Exit Sub
        Try
            ' If the cursor got off the legend faster than the legend followed, this moves it to
            ' the screen mouse position minus the saved offset and starts a new drag, so the move
            ' goes on.
            Me.Location = New Point(System.Windows.Forms.Control.MousePosition.X - myDragPoint.X, System.Windows.Forms.Control.MousePosition.Y - myDragPoint.Y)
            Me.DoDragDrop(Me.Name, DragDropEffects.Move)
        Catch ex As Exception
            If Not (myControl Is Nothing) Then
                myControl.RaiseMapException(Me, ex)
            End If
        End Try
    End Sub

    '-----------------------------------------------------------------------------
    ' Methode    : OnDragDrop
    '-----------------------------------------------------------------------------
    Protected Overrides Sub OnDragDrop(ByVal drgevent As System.Windows.Forms.DragEventArgs)
        ' Clearing the marker stops a later DragLeave from restarting the drag.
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
            ' Registers this legend as the map's legend only when the map has none yet, so an
            ' existing one is not replaced.
            If Not (myControl Is Nothing) Then
                If myControl.MapLegend Is Nothing Then
                    myControl.MapLegend = Me
                End If
            End If
        End Set
    End Property

    ' Methode    : Legende neu zeichnen
    Public Function Redraw() As Boolean
        Try
            ' The map does the drawing. The result is False without a map, and also False after an
            ' exception has been reported.
            If myControl Is Nothing Then Return False
            Return myControl.RedrawLegend(Me)
        Catch e As Exception
            If Not (myControl Is Nothing) Then
                myControl.RaiseMapException(Me, e)
            End If
        End Try
    End Function

    ' Eigenschaft: Legende Text
    Public Overrides Property Text() As String
        Get
            Return myText
        End Get
        Set(ByVal Value As String)
            myText = Value
            If myControl IsNot Nothing Then
                ' An error while copying the caption to the map's Legends(1) is ignored; myText is
                ' already updated by then.
                On Error Resume Next
                myControl.Com.Legends(1).Caption = Value ' Legende text
            End If
        End Set
    End Property

End Class
End Namespace
