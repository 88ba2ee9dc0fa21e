Namespace UI
    ''' <summary>
    ''' A small list to pick one entry from: fill ListBox.Items, show it, and read ListBox.Text.
    ''' </summary>
    Public Class ListForm
        Inherits System.Windows.Forms.Form

        ''' <summary>
        ''' IntegralHeight off lets the docked list fill the form exactly instead of snapping its
        ''' height to whole rows.
        ''' </summary>
        Friend WithEvents ListBox As New ListBox With {.Name = "ListBox", .Dock = DockStyle.Fill, .IntegralHeight = False}
        ''' <summary>
        ''' Each button's DialogResult closes a ShowDialog call with that result, so no click
        ''' handler is needed.
        ''' </summary>
        Friend WithEvents ButtonOK As New Button With {.Text = "OK", .DialogResult = DialogResult.OK}
        Friend WithEvents ButtonCancel As New Button With {.Text = "Cancel", .DialogResult = DialogResult.Cancel}

        Public Sub New()
            Dim buttons As New FlowLayoutPanel With {.Dock = DockStyle.Bottom, .FlowDirection = FlowDirection.RightToLeft, .AutoSize = True}
            buttons.Controls.AddRange(New Control() {ButtonCancel, ButtonOK})
            ' The list is added before the button panel so that the panel docks first at the
            ' bottom and the list fills only the space left.
            Me.Controls.Add(ListBox)
            Me.Controls.Add(buttons)
            Me.AcceptButton = ButtonOK
            Me.CancelButton = ButtonCancel
            Me.FormBorderStyle = FormBorderStyle.SizableToolWindow
            Me.StartPosition = FormStartPosition.CenterParent
            Me.ClientSize = New Size(240, 200)
        End Sub
    End Class
End Namespace
