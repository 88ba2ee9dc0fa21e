Option Explicit On 
Option Strict On

Namespace UI
Friend Class ProjectionSave

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    Private Sub ButtonOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonOK.Click
        If Me.TextName.Text = "" Or Me.TextID.Text = "" Then
            MessageBox.Show("You must enter both a Name and ID to save a custom projection")
            ' Replaces the OK result set by the button, so the dialog stays open for the entry.
            Me.DialogResult = DialogResult.None
        Else
            Me.DialogResult = DialogResult.OK
        End If
    End Sub
End Class
End Namespace
