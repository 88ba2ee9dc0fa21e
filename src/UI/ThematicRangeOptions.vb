' A user control that edits a map layer's thematic settings: the number format string, whether
' series appear in the legend and, for vector layers only, which symbol attributes vary and the
' first and last symbol sizes. Assigning MapLayer copies the layer's thematic values into the
' controls. Commit writes the edited values back to the layer. Validating handlers reject input
' that cannot be used, restore the value stored on the layer and keep focus in the field. Commit
' does nothing until a layer has been assigned.
Imports System.ComponentModel

Namespace UI

    <Global.System.Diagnostics.CodeAnalysis.SuppressMessage("Microsoft.Design", "CA1001")> _
  <DesignTimeVisible(False), ToolboxItem(False), Browsable(False)> Public NotInheritable Class ThematicRangeOptions
    Inherits System.Windows.Forms.UserControl

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub
    ''' <summary>
    ''' Backing field for MapLayer, read by SetControls, GetControls and the validation handlers.
    ''' </summary>
    Private myLayer As Map.Layer
    <Browsable(False)> Public Property MapLayer() As Map.Layer
        Get
            Return myLayer
        End Get
        Set(ByVal Value As Map.Layer)
            myLayer = Value
            ' Assigning a layer loads its values into the controls at once, so setting this
            ' property is what fills the editor.
            SetControls()
        End Set
    End Property

    ''' <summary>
    ''' Set the modified value into the LayerProperties object 
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub Commit()
        GetControls()
    End Sub

    'SetControls initializes the Windows controls to reflect the current
    'values stored in LayerProperties 
    Private Sub SetControls()
        ' With On Error Resume Next, a statement that fails is skipped and the remaining controls
        ' are still filled.
        On Error Resume Next
        Dim myLayerThematic As Map.ThematicLayer

        If myLayer Is Nothing Then Exit Sub


        myLayerThematic = myLayer.Thematic

        'Name format
        ComboFormat.Text = myLayerThematic.FormatString

        'Combo view "Series In Legend"
        CheckSeriesInLegend.Checked = myLayerThematic.SeriesInlegend


        ' The combo index is derived from the two flags: color only gives 0, color and size give
        ' 1, size only gives 2, and neither gives -1 (no selection); GetControls reverses this
        ' mapping.
        If myLayer.LayerType = Map.LayerTypes.Vector Then
            'Value
            If myLayerThematic.SymbolColorThematic Then
                If myLayerThematic.SymbolSizeThematic Then
                    ComboThematic.SelectedIndex = 1
                Else
                    ComboThematic.SelectedIndex = 0
                End If
            Else
                If myLayerThematic.SymbolSizeThematic Then
                    ComboThematic.SelectedIndex = 2
                Else
                    ComboThematic.SelectedIndex = -1
                End If
            End If

            'First symbol size
            TextFirstSize.Text = myLayerThematic.SymbolSizeFirst.ToString
            'Last symbol size
            TextLastSize.Text = myLayerThematic.SymbolSizeLast.ToString

            ' The symbol group is enabled for vector layers and disabled, together with all its
            ' children, for other layer types.
            CheckControl(GroupBox2, True)
        Else
            CheckControl(GroupBox2, False)

        End If
        myLayerThematic = Nothing

    End Sub

    'GetControls stores the current, changed values from Windows controls
    'in LayerProperties
    Private Sub GetControls()
        On Error Resume Next

        Dim myLayerThematic As Map.ThematicLayer

        If myLayer Is Nothing Then Exit Sub

        myLayerThematic = myLayer.Thematic

        'Name format
        myLayerThematic.FormatString = ComboFormat.Text

        'Combo view "Series In Legend"
        myLayerThematic.SeriesInlegend = CheckSeriesInLegend.Checked

        ' For layers that are not vector layers, the stored symbol settings are left unchanged.
        If myLayer.LayerType = Map.LayerTypes.Vector Then
            'Symbol Thematic
            Select Case ComboThematic.SelectedIndex
                Case 0
                    myLayerThematic.SymbolColorThematic = True
                    myLayerThematic.SymbolSizeThematic = False
                Case 1
                    myLayerThematic.SymbolColorThematic = True
                    myLayerThematic.SymbolSizeThematic = True
                Case 2
                    myLayerThematic.SymbolColorThematic = False
                    myLayerThematic.SymbolSizeThematic = True
            End Select

            'First symbol size
            myLayerThematic.SymbolSizeFirst = Math.Abs(Integer.Parse(TextFirstSize.Text))

            'Last symbol size
            myLayerThematic.SymbolSizeLast = Math.Abs(Integer.Parse(TextLastSize.Text))
        End If
        myLayerThematic = Nothing
    End Sub

    'Toggles all the constituent controls at once
    Private Sub CheckControl(ByVal control As Windows.Forms.Control, ByVal toggle As Boolean)
        ' The recursion reaches every nested child control, not only direct children.
        control.Enabled = toggle
        For Each ctl As Windows.Forms.Control In control.Controls
            CheckControl(ctl, toggle)
        Next
    End Sub

    Private Sub TextFirstSize_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles TextFirstSize.Validating
        With TextFirstSize
            Dim value As Integer
            Try
                ' The parsed value is discarded; the only purpose is to check that the text is a
                ' valid Integer.
                value = Integer.Parse(.Text)
            Catch ex As Exception
                .Text = myLayer.Thematic.SymbolSizeFirst.ToString
                ' Cancelling keeps focus in the box after its text has been reset to the layer's
                ' stored size.
                e.Cancel = True
            End Try
        End With
    End Sub

    Private Sub TextLastSize_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles TextLastSize.Validating
        With TextLastSize
            Dim value As Integer
            Try
                value = Integer.Parse(.Text)
            Catch ex As Exception
                .Text = myLayer.Thematic.SymbolSizeLast.ToString
                e.Cancel = True
            End Try
        End With
    End Sub

    Private Sub ComboFormat_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles ComboFormat.Validating
        With ComboFormat
            Try
                'Check if string format is valid
                Dim dec As String = 1.23D.ToString(.Text)
            Catch ex As Exception
                .Text = myLayer.Thematic.FormatString
                e.Cancel = True
            End Try
        End With
    End Sub
End Class
End Namespace
