Partial Class MapControl
    Inherits System.Windows.Forms.UserControl

    Private components As System.ComponentModel.IContainer

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        On Error Resume Next
        If disposing Then
            If Not myDisplay Is Nothing Then myDisplay.Dispose()
            If Not myCanvas Is Nothing Then myCanvas.Dispose()
            If Not myLegend Is Nothing Then myLegend.Dispose()
            If Not myScalebar Is Nothing Then myScalebar.Dispose()
            If Not mySelections Is Nothing Then mySelections.Dispose()
            If Not Com Is Nothing Then Com = Nothing
        End If
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        components = New System.ComponentModel.Container()
    End Sub

End Class
