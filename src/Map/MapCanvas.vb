' A PictureBox surface owned by a MapControl that can be dragged around inside its owner. A drag
' whose text data equals the canvas name moves the canvas while keeping the grab offset constant.
' Handler errors go to the owner through RaiseMapException instead of propagating. Resizing
' discards the background image, and assigning one turns off the Opaque style so the image is
' painted.
Imports System.ComponentModel

Namespace Map
<DesignTimeVisible(False), ToolboxItem(False), Browsable(False)> _
Friend NotInheritable Class MapCanvas
    Inherits System.Windows.Forms.PictureBox

    Dim myControl As MapControl
    Dim myDragPoint As Point

    Friend Sub New(ByVal parent As MapControl)
        myControl = parent
        Me.SetStyle(ControlStyles.ContainerControl, True)
        Me.SetStyle(ControlStyles.AllPaintingInWmPaint, True)
        Me.SetStyle(ControlStyles.UserPaint, True)
        Me.SetStyle(ControlStyles.SupportsTransparentBackColor, True)
        ' With Opaque set, the background is not erased before painting until a background image
        ' is assigned.
        Me.SetStyle(ControlStyles.Opaque, True)
        Me.SetStyle(ControlStyles.DoubleBuffer, False)
        Me.SizeMode = PictureBoxSizeMode.StretchImage
        Me.Name = "Canvas"
        Me.Tag = ""
    End Sub

    Public Overrides Property BackgroundImage() As System.Drawing.Image
        Get
            Return MyBase.BackgroundImage
        End Get
        Set(ByVal Value As System.Drawing.Image)
            Me.SetStyle(ControlStyles.Opaque, False)
            MyBase.BackgroundImage = Value
        End Set
    End Property
    Protected Overrides Sub OnGiveFeedback(ByVal e As System.Windows.Forms.GiveFeedbackEventArgs)
        MyBase.OnGiveFeedback(e)
        ' Stops the default drag cursors from showing; no replacement cursor is set here.
        e.UseDefaultCursors = False
    End Sub
    Protected Overrides Sub OnDragEnter(ByVal e As System.Windows.Forms.DragEventArgs)
        If MyBase.DesignMode Then Exit Sub
        If (Me.Enabled And Not myControl Is Nothing) Then
            Try
                ' Data with no text format makes ToString throw, and the catch passes that
                ' exception to the owner.
                If e.Data.GetData(DataFormats.Text).ToString = Me.Name Then
                    e.Effect = DragDropEffects.Move
                    ' The offset is kept for OnDragOver: cursor at (500,300) with Location (20,10)
                    ' gives (480,290), and a later cursor at (510,305) places the canvas at
                    ' (30,15), the same shift as the cursor.
                    myDragPoint.X = e.X - Me.Location.X
                    myDragPoint.Y = e.Y - Me.Location.Y
                End If
            Catch ex As Exception
                If Not myControl Is Nothing Then myControl.RaiseMapException(Me, ex)
            End Try
        End If
        MyBase.OnDragEnter(e)
    End Sub
    Protected Overrides Sub OnDragOver(ByVal e As System.Windows.Forms.DragEventArgs)
        If MyBase.DesignMode Then Exit Sub
        If Not (Me.Enabled And Not myControl Is Nothing) Then Exit Sub
        Try
            If e.Data.GetData(DataFormats.Text).ToString = Me.Name Then
                Me.Location = New Point(e.X - myDragPoint.X, e.Y - myDragPoint.Y)
            End If
            MyBase.OnDragOver(e)
        Catch ex As Exception
            If Not myControl Is Nothing Then myControl.RaiseMapException(Me, ex)
        End Try
    End Sub

    Protected Overrides Sub OnResize(ByVal e As System.EventArgs)
        Try
            MyBase.OnResize(e)
            ' Disposed before clearing, so the old bitmap's resources are released and the setter
            ' turns Opaque off.
            If Not Me.BackgroundImage Is Nothing Then Me.BackgroundImage.Dispose()
            Me.BackgroundImage = Nothing
        Catch ex As Exception
            If Not myControl Is Nothing Then myControl.RaiseMapException(Me, ex)
        End Try
    End Sub
    Protected Overrides Sub OnQueryContinueDrag(ByVal qcdevent As System.Windows.Forms.QueryContinueDragEventArgs)
        Try
            ' Once the cursor leaves the owner's client area, the drag ends as a drop.
            If Not myControl.ClientRectangle.Contains(myControl.PointToClient(Control.MousePosition)) Then
                qcdevent.Action = DragAction.Drop
                MyBase.OnDragDrop(Nothing)
            End If
        Catch ex As Exception
            If Not myControl Is Nothing Then myControl.RaiseMapException(Me, ex)
        End Try
    End Sub
End Class
End Namespace
