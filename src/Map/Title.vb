Imports System.Drawing.Drawing2D
Imports System.ComponentModel

Namespace Map
    ''' <summary>Annotation layer for Map. The title of the layer is
    ''' put onto the Map control automatically</summary>
    ''' <remarks>The title is owner drawn (no real metafile). It can
    ''' be dragged by the user at runtime on any location, and is anchored to the top-left 
    ''' corner of the map.
    ''' </remarks>
    <DesignTimeVisible(False), Browsable(False), ToolboxItem(False)> _
    Public NotInheritable Class Title
        Inherits Label

        ''' <summary>
        ''' The title is moved by dragging its own Name as text. Only drags whose text equals Name
        ''' move it.
        ''' </summary>
        Private myControl As MapControl
        Private myDragPoint As Point

        Public Sub New(ByVal control As MapControl)
            Try
                myControl = control
                Me.Cursor = Cursors.Hand
                Me.AllowDrop = True
                Me.Name = "MapTitle"
                ' Tag holds "drag" while a drag started here is in progress. OnDragDrop clears it.
                Me.Tag = ""
                Me.Text = ""
                Me.AutoSize = True
            Catch ex As Exception
                If myControl IsNot Nothing Then myControl.RaiseMapException(Me, ex)
            End Try

        End Sub

        Protected Overrides Sub OnGiveFeedback(ByVal e As System.Windows.Forms.GiveFeedbackEventArgs)
            MyBase.OnGiveFeedback(e)
            ' Keeps the Hand cursor instead of the drag effect cursors.
            e.UseDefaultCursors = False
        End Sub

        Protected Overrides Sub OnMouseDown(ByVal e As System.Windows.Forms.MouseEventArgs)
            If Me.DesignMode Then
                Return
            ElseIf Me.Enabled And (myControl IsNot Nothing) Then
                Try
                    Me.Tag = "drag"
                    myDragPoint.X = e.X
                    myDragPoint.Y = e.Y
                    ' DoDragDrop blocks until the drop ends, so the base OnMouseDown runs only
                    ' afterwards.
                    Me.DoDragDrop(Me.Name, DragDropEffects.Move)
                    Me.Tag = ""
                Catch ex As Exception
                    If myControl IsNot Nothing Then myControl.RaiseMapException(Me, ex)
                End Try
            End If
            MyBase.OnMouseDown(e)
        End Sub

        Protected Overrides Sub OnDragEnter(ByVal e As System.Windows.Forms.DragEventArgs)
            If Me.DesignMode Then
                Return
            ElseIf Me.Enabled And (myControl IsNot Nothing) Then
                Try
                    ' GetData returns Nothing for non-text data, which CStr turns into an empty
                    ' string that matches no name.
                    If CStr(e.Data.GetData(DataFormats.Text)) = Me.Name Then
                        e.Effect = DragDropEffects.Move
                        ' Drag X and Y are screen coordinates. Storing their distance from
                        ' Location lets OnDragOver keep that distance while moving.
                        myDragPoint.X = e.X - Me.Location.X
                        myDragPoint.Y = e.Y - Me.Location.Y
                    End If
                Catch ex As Exception
                    If myControl IsNot Nothing Then myControl.RaiseMapException(Me, ex)
                End Try
            End If
        End Sub

        Protected Overrides Sub OnDragOver(ByVal e As System.Windows.Forms.DragEventArgs)
            If Me.DesignMode Then
                Return
            ElseIf Me.Enabled And (myControl IsNot Nothing) Then
                Try
                    If CStr(e.Data.GetData(DataFormats.Text)) = Me.Name Then
                        Me.Location = New Point(e.X - myDragPoint.X, e.Y - myDragPoint.Y)
                    End If
                Catch ex As Exception
                    If myControl IsNot Nothing Then myControl.RaiseMapException(Me, ex)
                End Try
            End If
        End Sub

        'Drag omitted grayed areas of the Scrollbars fix
        Protected Overrides Sub OnDragLeave(ByVal e As System.EventArgs)
            ' If the pointer leaves the title during a drag, the title jumps under the mouse and a
            ' new drag starts, so the move goes on.
            If Me.Tag Is Nothing Then Return
            If Me.Tag.ToString = "drag" Then
                Me.Location = New Point(MousePosition.X - myDragPoint.X, MousePosition.Y - myDragPoint.Y)
                Me.DoDragDrop(Me.Name, DragDropEffects.Move)
            End If
        End Sub

        Protected Overrides Sub OnDragDrop(ByVal drgevent As System.Windows.Forms.DragEventArgs)
            ' Clearing the flag stops a later DragLeave from restarting the drag.
            Me.Tag = ""
        End Sub

    End Class 'Title

End Namespace
