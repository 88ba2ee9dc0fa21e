' Edits the hillshading settings of a grid layer's thematic. Assigning MapLayer keeps the layer
' only if it is a grid layer, then SetControls copies the shading values into the controls. Commit
' runs GetControls, which writes the control values back. CheckControls and the event handlers
' enable or disable the inputs according to the shading checkbox, the method combo and the
' auto-scale checkbox. Values are copied under On Error Resume Next, so a step that fails is
' skipped and the remaining steps still run.
#Region " Imports "

Imports Draberio.MapControl.Map
Imports Draberio.MapControl.Map.ThematicData

#End Region
Namespace UI
''' <summary>
''' Defines a user control to specify settings of a Shading thematic.
''' </summary>
<System.ComponentModel.Browsable(False), _
    System.ComponentModel.DesignTimeVisible(False), _
    System.ComponentModel.ToolboxItem(False)> _
Public NotInheritable Class ThematicShading
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' Nothing when no layer or a non-grid layer was assigned; every method returns early in that
    ''' case.
    ''' </summary>
    Private myLayer As Layer
    ''' <summary>
    ''' Constructor.
    ''' </summary>
    Public Sub New()
        MyBase.New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()
    End Sub

#Region " MapLayer (property) "

    ''' <summary>
    ''' A null or non-grid value clears the stored layer but leaves the controls showing whatever
    ''' they showed before.
    ''' </summary>
    <System.ComponentModel.Browsable(False)> _
    Public Property MapLayer() As Layer
        Get
            Return myLayer
        End Get
        Set(ByVal Value As Layer)

            ' default
            myLayer = Nothing

            ' basic check (layer assigned?)
            If Value Is Nothing Then Return

            ' type of layer correct ?
            If Value.LayerType <> LayerTypes.Grid Then Return

            ' set data => class	- level data
            myLayer = Value

            ' set controls
            Me.SetControls()

        End Set
    End Property

#End Region

    ''' <summary>
    ''' Commits all user specifications to the user control.
    ''' </summary>
    Public Sub Commit()
        ' no explicit drawing => no move event
        GetControls()
    End Sub

#Region " Helping functions "

    Private Sub SetControls()

        ' An out-of-range SelectedIndex or similar failure skips only that assignment.
        On Error Resume Next

        If myLayer Is Nothing Then Return
        If myLayer.Thematic Is Nothing Then Return
        If myLayer.Thematic.Shading Is Nothing Then Return

        With myLayer.Thematic.Shading

            CheckShading.Checked = .Visible

            ' Index 1 means enhanced and index 0 means shadow only, the same mapping GetControls
            ' reads back.
            If .EnhancedShading Then

                ComboMethod.SelectedIndex = 1

            Else

                ComboMethod.SelectedIndex = 0

            End If

            ' The enum value is used directly as the combo index, so the combo items must follow
            ' the ColorCombination order; GetControls casts the index back.
            ComboCombine.SelectedIndex = .CombinedShading

            ' "##0" rounds to a whole number, so 315.6 shows as "316", and Commit would then store
            ' 316.
            TextAzimuth.Text = .Azimuth.ToString("##0")
            TextAltitude.Text = .Altitude.ToString("##0")

            ' brightness
            TextFullShade.Text = .MinBrightness.ToString("##0")
            TextMidLight.Text = .MidBrightness.ToString("##0")
            TextFullSun.Text = .MaxBrightness.ToString("##0")
            ' Unlike the angles and brightness values, the scale values use plain ToString, so
            ' fractions are kept.
            TextScaleFactor.Text = .ScaleFactor.ToString()
            TextScaleMultiplier.Text = .ScaleMultiplier.ToString()
            TextColorCount.Text = .ColorCount.ToString()
            ' If this changes the check state, CheckAutoScale_CheckedChanged clears and disables
            ' the scale factor box that was just filled.
            CheckAutoScale.Checked = .ScaleAutomatic

            ' Check control setting
            CheckControls(myLayer.Thematic.Shading.Visible)

        End With

    End Sub

    Private Sub GetControls()

        ' A text that fails to parse leaves that property at its old value.
        On Error Resume Next

        If myLayer Is Nothing Then Return
        If myLayer.Thematic Is Nothing Then Return
        If myLayer.Thematic.Shading Is Nothing Then Return

        With myLayer.Thematic.Shading

            .Visible = CheckShading.Checked

            ' Index 0 and index -1 both store False.
            .EnhancedShading = (ComboMethod.SelectedIndex = 1)

            .CombinedShading = CType(ComboCombine.SelectedIndex, ThematicData.Shading.ColorCombination)

            .Azimuth = Double.Parse(Me.TextAzimuth.Text)
            .Altitude = Double.Parse(Me.TextAltitude.Text)

            ' When auto scaling is on, the scale factor box is empty, so the parse below fails and
            ' the stored factor is kept.
            .ScaleAutomatic = CheckAutoScale.Checked
            .ScaleFactor = Double.Parse(Me.TextScaleFactor.Text)
            .ScaleMultiplier = Double.Parse(Me.TextScaleMultiplier.Text)

            .MinBrightness = Double.Parse(Me.TextFullShade.Text)
            .MidBrightness = Double.Parse(Me.TextMidLight.Text)
            .MaxBrightness = Double.Parse(Me.TextFullSun.Text)
            .ColorCount = Integer.Parse(Me.TextColorCount.Text)

        End With

    End Sub

    ''' <summary>
    ''' Disables every child control unless shading exists and enable is True, then re-enables the
    ''' shading checkbox and its group for grid layers so shading can be switched back on.
    ''' </summary>
    Private Sub CheckControls(ByVal enable As Boolean)
        Dim usable As Boolean = False

        If (Not myLayer Is Nothing) Then

            If (Not myLayer.Thematic Is Nothing) Then

                If (Not myLayer.Thematic.Shading Is Nothing) Then

                    usable = enable

                End If

            End If

        End If

        For Each control As Windows.Forms.Control In Me.Controls
            CheckControl(control, usable)
        Next

        usable = myLayer.LayerType = LayerTypes.Grid

        Me.GroupBox0.Enabled = usable
        Me.CheckShading.Enabled = usable

        ' The recursive pass has just enabled the brightness boxes, so the method rule is applied
        ' again here.
        Me.ComboMethod_SelectedIndexChanged(Me.ComboMethod, Nothing)
        If CheckAutoScale.Checked Then TextScaleFactor.Enabled = False

    End Sub

    ''' <summary>
    ''' Recurses depth-first, giving every nested control the same Enabled value.
    ''' </summary>
    Private Sub CheckControl(ByVal control As Windows.Forms.Control, ByVal toggle As Boolean)

        control.Enabled = toggle
        For Each subcontrol As Windows.Forms.Control In control.Controls
            CheckControl(subcontrol, toggle)
        Next

    End Sub

#End Region

    ''' <summary>
    ''' Only changes which controls are enabled; Visible is not stored until Commit.
    ''' </summary>
    Private Sub CheckShading_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CheckShading.CheckedChanged

        On Error Resume Next

        If myLayer Is Nothing Then Return
        If myLayer.Thematic Is Nothing Then Return
        If myLayer.Thematic.Shading Is Nothing Then Return

        With myLayer.Thematic.Shading

            CheckControls(CheckShading.Checked)

        End With

    End Sub

    Private Sub CheckAutoScale_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CheckAutoScale.CheckedChanged
        On Error Resume Next

        If myLayer Is Nothing Then Return
        If myLayer.Thematic Is Nothing Then Return
        If myLayer.Thematic.Shading Is Nothing Then Return

        If Me.CheckAutoScale.Checked Then

            TextScaleFactor.Text = ""
            TextScaleFactor.Enabled = False

        Else

            ' Unchecking restores the stored factor, not any text typed before auto scaling was
            ' turned on.
            TextScaleFactor.Text = myLayer.Thematic.Shading.ScaleFactor.ToString()
            TextScaleFactor.Enabled = True

        End If
    End Sub

    Private Sub ComboMethod_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboMethod.SelectedIndexChanged
        ' Both index 0 ("Shadow only") and -1 (nothing selected) disable these boxes, as does a
        ' disabled combo.
        Dim enable As Boolean = (ComboMethod.SelectedIndex > 0) And ComboMethod.Enabled

        TextMidLight.Enabled = enable
        TextFullSun.Enabled = enable

    End Sub

    Private Sub ButtonSuggest_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonSuggest.Click

        If myLayer Is Nothing Then Return
        If myLayer.Thematic Is Nothing Then Return
        If myLayer.Thematic.Shading Is Nothing Then Return

        Me.Cursor = Windows.Forms.Cursors.WaitCursor

        ' The wait cursor is shown while this call computes the factor.
        Dim factor As Double = myLayer.Thematic.Shading.GetScaleFactor()

        If factor <> 0 Then

            TextScaleFactor.Text = factor.ToString()

        Else

            ' A zero factor counts as no suggestion, so the control falls back to automatic
            ' scaling, which also clears and disables the scale factor box.
            CheckAutoScale.Checked = True

        End If

        Me.Cursor = Windows.Forms.Cursors.Default

    End Sub

End Class
End Namespace
