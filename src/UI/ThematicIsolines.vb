' A hidden user control that edits the isoline theme of a grid map layer. Assigning MapLayer
' copies the layer's isoline settings into the controls, and Commit writes the controls back into
' that same isoline object. The two check boxes drive enabling: the isolines box toggles the whole
' control tree, and the labels box toggles its own group. Both transfer routines run under On
' Error Resume Next, so a failing statement, such as an unparsable number, is skipped and leaves
' that one setting as it was.
Option Explicit On

Namespace UI
<System.ComponentModel.DesignTimeVisible(False), System.ComponentModel.Browsable(False), System.ComponentModel.ToolboxItem(False)> _
Partial Public NotInheritable Class ThematicIsolines

    Public Sub New()
        InitializeComponent()
    End Sub

#Region "Properties"
#Region "MapLayer"
    ''' <summary>Sets all controls to theme of the referenced layer.</summary>
    <ComponentModel.Browsable(False)> _
    Public Property MapLayer() As Map.Layer
        Get
            Return myLayer
        End Get
        Set(ByVal Value As Map.Layer)
            ' Nothing or a non-grid layer leaves myLayer cleared and the controls untouched,
            ' because SetControls runs only for grid layers.
            myLayer = Nothing
            If Value Is Nothing Then
            ElseIf Value.LayerType = Map.LayerTypes.Grid Then
                myLayer = Value
                SetControls()
            End If
        End Set
    End Property
    Private myLayer As Map.Layer
#End Region
#End Region
#Region "Methods"
    Public Sub Commit()
        GetControls()
    End Sub
    Private Sub SetControls()
        On Error Resume Next
        If myLayer Is Nothing Then Exit Sub
        If myLayer.Thematic Is Nothing Then Exit Sub
        If myLayer.Thematic.Isolines Is Nothing Then Exit Sub
        Dim ref As Map.ThematicData.Isolines
        Dim tmp As String
        Dim fo As Drawing.Font

        ref = Me.MapLayer.Thematic.Isolines

        'isolines
        CheckIsolines.Checked = ref.Visible
        ' This relies on the combo's item order matching the numeric values of the line style
        ' enumeration.
        ComboLineStyle.SelectedIndex = CType(ref.LineStyle, Integer)
        ColorLine.BackColor = ref.LineColor
        ComboLineSize.Text = ref.LineSize.ToString
        CheckRangeColor.Checked = ref.LineColorThematic
        CheckIsoLabels.Checked = ref.LabelsVisible

        'label
        fo = ref.LabelFont
        tmp = fo.FontFamily.Name.ToUpper

        ' The font list is rebuilt from the installed families on every load. The family whose
        ' name matches the label font, ignoring case, becomes selected; if none matches, nothing
        ' is selected after Clear.
        With ComboFont.Items
            .Clear()
            For Each f As System.Drawing.FontFamily In Drawing.FontFamily.Families()
                .Add(f.Name)
                If f.Name.ToUpper = tmp Then ComboFont.SelectedIndex = ComboFont.Items.Count - 1
            Next f
        End With

        ColorFont.BackColor = ref.LabelColor
        ComboFontSize.Text = fo.Size.ToString
        CheckBold.Checked = fo.Bold
        CheckItalic.Checked = fo.Italic
        ComboDistance.Text = ref.LabelDistance.ToString
        CheckLabelAll.Checked = ref.LabelAllLines
        ' These handlers are called directly because CheckedChanged fires only on a change, so
        ' enabling must be applied even when the loaded values equal the old ones.
        CheckIsoLabels_CheckedChanged(Me.CheckIsoLabels, Nothing)
        CheckIsolines_CheckedChanged(Me.CheckIsolines, Nothing)
        fo.Dispose()
        ref = Nothing
    End Sub
    Private Sub GetControls()
        On Error Resume Next
        If myLayer Is Nothing Then Exit Sub
        If myLayer.Thematic Is Nothing Then Exit Sub
        If myLayer.Thematic.Isolines Is Nothing Then Exit Sub
        Dim ref As Map.ThematicData.Isolines
        Dim fs As Drawing.FontStyle
        Dim fo As Drawing.Font

        ref = Me.MapLayer.Thematic.Isolines

        'isolines
        ref.Visible = CheckIsolines.Checked
        ref.LineStyle = CType(ComboLineStyle.SelectedIndex, Map.LineStyles)
        ref.LineColor = ColorLine.BackColor
        ' A trailing "px" is stripped before parsing, so "12px" becomes 12 and "-3" becomes 3. A
        ' non-numeric entry fails here and keeps the previous size.
        ref.LineSize = Math.Abs(Integer.Parse(ComboLineSize.Text.Replace("px", "").Trim))

        'labels
        ref.LabelsVisible = CheckIsoLabels.Checked
        ref.LineColorThematic = CheckRangeColor.Checked
        ref.LabelColor = ColorFont.BackColor

        ' fs starts at zero (Regular), and bold and italic are ORed in independently.
        If CheckBold.Checked Then
            fs = fs Or Drawing.FontStyle.Bold
        End If
        If CheckItalic.Checked Then
            fs = fs Or Drawing.FontStyle.Italic
        End If
        ' The size box is read as pixels, not points.
        fo = New Drawing.Font(ComboFont.Text, CSng(ComboFontSize.Text), fs, Drawing.GraphicsUnit.Pixel)
        ref.LabelFont = fo
        fo.Dispose()
        ref.LabelDistance = Integer.Parse(ComboDistance.Text)
        ref.LabelAllLines = CheckLabelAll.Checked

        ref = Nothing
    End Sub

    Private Sub CheckControls(ByVal enable As Boolean)
        Dim ctrl As Windows.Forms.Control
        Dim b As Boolean = False

        ' b stays False unless the layer and its theme data exist, which disables every child
        ' control.
        If Not myLayer Is Nothing AndAlso _
          Not myLayer.Thematic Is Nothing AndAlso _
          Not myLayer.Thematic.Shading Is Nothing Then
            b = enable
        End If

        For Each ctrl In Controls
            CheckControl(ctrl, b)
        Next
        ' The first group box and the isolines check box are re-enabled for any grid layer, so the
        ' user can always switch isolines back on.
        b = Not myLayer Is Nothing AndAlso myLayer.LayerType = Map.LayerTypes.Grid
        Me.GroupBox1.Enabled = b
        Me.CheckIsolines.Enabled = b
    End Sub
    ''' <summary>
    ''' This sets Enabled recursively through the whole subtree, so nested group contents follow
    ''' their parent.
    ''' </summary>
    Private Sub CheckControl(ByVal parentControl As Control, ByVal toggle As Boolean)
        Dim ctrl As Control

        parentControl.Enabled = toggle
        For Each ctrl In parentControl.Controls
            CheckControl(ctrl, toggle)
        Next
    End Sub
#End Region
#Region "Handles"
    ''' <summary>Either colour swatch opens a colour dialog on its own colour.</summary>
    Private Sub Color_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ColorLine.Click, ColorFont.Click
        Dim swatch As Control = CType(sender, Control)
        Dim cdialog As New ColorDialog
        cdialog.Color = swatch.BackColor
        ' Seeds the dialog's custom colours with the swatch's current colour.
        cdialog.CustomColors = New Integer() {ColorTranslator.ToWin32(cdialog.Color)}
        If cdialog.ShowDialog(Me.ParentForm) = DialogResult.OK Then
            swatch.BackColor = cdialog.Color
        End If
        cdialog.Dispose()
    End Sub
    Private Sub CheckIsolines_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CheckIsolines.CheckedChanged
        CheckControls(CheckIsolines.Checked)
    End Sub
    Private Sub CheckIsoLabels_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CheckIsoLabels.CheckedChanged
        ' Disabling the group also disables its check box, so both are re-enabled afterwards to
        ' let labels be switched on again.
        CheckControl(GroupBox2, CheckIsoLabels.Checked)
        GroupBox2.Enabled = True
        CheckIsoLabels.Enabled = True
    End Sub
#End Region

End Class
End Namespace
