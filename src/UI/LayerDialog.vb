' A modal form around a LayerProperties control. The layer passed in is handed straight to that
' control. The OK button commits the control's edits and then closes with DialogResult.OK, while
' Cancel closes without committing anything.
Namespace UI

    ''' <summary>
    ''' The LayerDialog represents a dialog to set the layer properties
    ''' </summary>
    Public NotInheritable Class LayerDialog
        Inherits System.Windows.Forms.Form

#Region " MapLayer Property "

        Private myLayer As Map.Layer

        <System.ComponentModel.Browsable(False)> _
        Public Property MapLayer() As Map.Layer
            Get
                Return myLayer
            End Get
            Set(ByVal Value As Map.Layer)
                myLayer = Value
                ' Forwarding on every assignment rebuilds the tabs of LayerProperties for the new
                ' layer.
                Me.LayerProperties.MapLayer = Value
            End Set
        End Property

#End Region

#Region " Constructor / Load "

        Public Sub New()
            MyBase.New()
            InitializeComponent()
        End Sub

        Private Sub LayerDialog_Load(ByVal sender As Object, _
        ByVal e As System.EventArgs) Handles MyBase.Load
            ' Gives the OK button initial focus when the form loads.
            Me.ButtonOK.Focus()
        End Sub

#End Region

#Region " Buttons "

        Private Sub ButtonOK_Click(ByVal sender As System.Object, _
        ByVal e As System.EventArgs) Handles ButtonOK.Click
            ' Commit runs before DialogResult is set, because setting DialogResult closes a modal
            ' dialog; a caller that sees OK can rely on the edits already being written.
            Me.LayerProperties.Commit()
            DialogResult = DialogResult.OK
        End Sub

        Private Sub ButtonCancel_Click(ByVal sender As System.Object, _
        ByVal e As System.EventArgs) Handles ButtonCancel.Click
            DialogResult = DialogResult.Cancel
        End Sub

#End Region

    End Class
End Namespace
