Imports System.Windows.Forms
Imports Draberio.MapControl

''' <summary>A host of the map control: a form with the control docked, showing the layer files named on the command line.</summary>
Module Program
    Sub Main(ByVal args() As String)
        Application.EnableVisualStyles()
        Dim map As New MapControl With {.Dock = DockStyle.Fill}
        Dim form As New Form With {.Text = "Map", .ClientSize = New Drawing.Size(640, 480)}
        form.Controls.Add(map)
        For Each file As String In args
            map.MapLayers.Add(file)
        Next
        AddHandler form.Shown, Sub() map.Redraw()
        Application.Run(form)
    End Sub
End Module
