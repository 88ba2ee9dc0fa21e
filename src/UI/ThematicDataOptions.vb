' A user control that edits three value ranges on a map layer's thematic settings: missing values,
' no data and a zero range. Each range has an enable flag, bounds, a colour and a transparency
' flag. Assigning MapLayer copies the layer's ranges into the controls. Nothing is written back
' until Commit is called, which parses the controls and stores each range on the layer again. The
' checkbox handlers enable or disable each range's inputs, and the Validating handlers put back
' the layer's stored value when the text does not parse.
Option Strict Off
Option Explicit On 
Imports VB = Microsoft.VisualBasic
Imports System.Drawing.Color

Namespace UI
Partial Public NotInheritable Class ThematicDataOptions

    Public Sub New()
        MyBase.New()

        'Dieser Aufruf ist für den Windows Form-Designer erforderlich.
        InitializeComponent()

    End Sub

    ''' <summary>
    ''' The layer being edited; while it is Nothing, loading and committing both return at once.
    ''' </summary>
    Dim myLayer As Draberio.MapControl.Map.Layer

    ''' <summary>
    ''' Hidden from the designer's property grid; the setter reloads every control from the new
    ''' layer straight away.
    ''' </summary>
    <System.ComponentModel.Browsable(False)> Public Property MapLayer() As Draberio.MapControl.Map.Layer
        Get
            MapLayer = myLayer
        End Get
        Set(ByVal Value As Draberio.MapControl.Map.Layer)
            myLayer = Value
            SetControls()
        End Set
    End Property

    ''' <summary>
    ''' Writes the edits back to the layer; until this is called, the layer keeps its earlier
    ''' values.
    ''' </summary>
    Public Sub Commit()
        GetControls()
    End Sub

    Private Sub SetControls()
        ' Errors are ignored and execution goes on with the next line, so a failing field is
        ' skipped and the remaining fields still load.
        On Error Resume Next
        If myLayer Is Nothing Then
            Return
        End If

        Dim td As Draberio.MapControl.Map.ThematicLayer = myLayer.Thematic

        ' Missing Value
        CheckMissing.Checked = td.MissingData.Enabled
        TextMissingLower.Text = td.MissingData.Min.ToString()
        TextMissingUpper.Text = td.MissingData.Max.ToString()
        ColorMissing.BackColor = td.MissingData.Color
        CheckTransMissing.Checked = td.MissingData.Transparent
        ' Setting Checked raises CheckedChanged only when the value actually changes. The direct
        ' call keeps the enabled state of the inputs in line even when the flag is unchanged.
        CheckMissing_CheckedChanged(CheckMissing, Nothing)

        ' No Data
        CheckNoData.Checked = td.NoData.Enabled
        TextNoDataLower.Text = td.NoData.Min.ToString()
        TextNoDataUpper.Text = td.NoData.Max.ToString()
        ColorNoData.BackColor = td.NoData.Color
        CheckTransNoData.Checked = td.NoData.Transparent
        CheckNoData_CheckedChanged(CheckNoData, Nothing)

        ' Zero Range
        CheckZero.Checked = td.ZeroRange.Enabled
        ' The zero range is shown as a single magnitude, because GetControls always rebuilds it as
        ' the span from -Max to +Max.
        TextZeroRange.Text = td.ZeroRange.Max.ToString()
        ColorZero.BackColor = td.ZeroRange.Color
        CheckTransZero.Checked = td.ZeroRange.Transparent
        CheckZero_CheckedChanged(CheckZero, Nothing)

        td = Nothing
    End Sub

    Private Sub GetControls()
        ' Under Resume Next, an unparsable text skips only its own assignment, so that bound keeps
        ' the value read from the layer.
        On Error Resume Next
        If myLayer Is Nothing Then
            Return
        End If

        Dim td As Draberio.MapControl.Map.ThematicLayer = myLayer.Thematic
        Dim nr As Draberio.MapControl.Map.ThematicData.NoDataRange

        ' Missing Value
        nr = td.MissingData
        nr.Enabled = CheckMissing.Checked
        nr.Min = Double.Parse(TextMissingLower.Text())
        nr.Max = Double.Parse(TextMissingUpper.Text())
        ' Reversed bounds are accepted and put in order, e.g. lower 10 and upper -5 are stored as
        ' Min -5 and Max 10.
        If nr.Min > nr.Max Then
            ' Passing properties ByRef makes VB copy them in and write them back after the call,
            ' so the swap reaches nr.
            Swap(nr.Min, nr.Max)
        End If
        nr.Color = ColorMissing.BackColor
        nr.Transparent = CheckTransMissing.Checked
        td.MissingData = nr

        ' No Data
        nr = td.NoData
        nr.Enabled = CheckNoData.Checked
        nr.Min = Double.Parse(TextNoDataLower.Text())
        nr.Max = Double.Parse(TextNoDataUpper.Text())
        If nr.Min > nr.Max Then
            Swap(nr.Min, nr.Max)
        End If
        nr.Color = ColorNoData.BackColor
        nr.Transparent = CheckTransNoData.Checked
        td.NoData = nr

        ' Zero Value
        nr = td.ZeroRange
        nr.Enabled = CheckZero.Checked
        ' The sign of the typed value is dropped, e.g. "-0.5" gives Max 0.5 and Min -0.5.
        nr.Max = Math.Abs(Double.Parse(TextZeroRange.Text()))
        nr.Min = -nr.Max
        nr.Color = ColorZero.BackColor
        nr.Transparent = CheckTransZero.Checked
        td.ZeroRange = nr

        td = Nothing
    End Sub

    ''' <summary>
    ''' A cleared checkbox greys out that range's bounds, colour and transparency inputs; their
    ''' values are still committed.
    ''' </summary>
    Private Sub CheckMissing_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckMissing.CheckedChanged
        TextMissingLower.Enabled = CheckMissing.Checked
        TextMissingUpper.Enabled = CheckMissing.Checked
        ColorMissing.Enabled = CheckMissing.Checked
        CheckTransMissing.Enabled = CheckMissing.Checked
    End Sub

    Private Sub CheckNoData_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckNoData.CheckedChanged
        TextNoDataLower.Enabled = CheckNoData.Checked
        TextNoDataUpper.Enabled = CheckNoData.Checked
        ColorNoData.Enabled = CheckNoData.Checked
        CheckTransNoData.Enabled = CheckNoData.Checked
    End Sub

    Private Sub CheckZero_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckZero.CheckedChanged
        TextZeroRange.Enabled = CheckZero.Checked
        ColorZero.Enabled = CheckZero.Checked
        CheckTransZero.Enabled = CheckZero.Checked
    End Sub

    ''' <summary>
    ''' Exchanges the two values in place through ByRef parameters.
    ''' </summary>
    Private Sub Swap(ByRef o1 As Double, ByRef o2 As Double)
        Dim t As Double

        t = o1
        o1 = o2
        o2 = t
    End Sub

    Private Sub ColorMissing_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ColorMissing.Click
        Dim dlg As New ColorDialog

        dlg.Color = ColorMissing.BackColor
        ' Puts the current colour into the dialog's custom palette. ToWin32 converts it to the
        ' integer form that CustomColors expects.
        dlg.CustomColors = New Integer() {System.Drawing.ColorTranslator.ToWin32(dlg.Color)}
        ' The parent form owns the modal dialog; Cancel leaves the swatch unchanged, and the
        ' dialog is disposed either way.
        If dlg.ShowDialog(Me.ParentForm) = DialogResult.OK Then
            ColorMissing.BackColor = dlg.Color
        End If
        dlg.Dispose()
    End Sub

    Private Sub ColorNoData_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ColorNoData.Click
        Dim dlg As New ColorDialog

        dlg.Color = ColorNoData.BackColor
        dlg.CustomColors = New Integer() {System.Drawing.ColorTranslator.ToWin32(dlg.Color)}
        If dlg.ShowDialog(Me.ParentForm) = DialogResult.OK Then
            ColorNoData.BackColor = dlg.Color
        End If
        dlg.Dispose()
    End Sub

    Private Sub ColorZero_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ColorZero.Click
        Dim dlg As New ColorDialog

        dlg.Color = ColorZero.BackColor
        dlg.CustomColors = New Integer() {System.Drawing.ColorTranslator.ToWin32(dlg.Color)}
        If dlg.ShowDialog(Me.ParentForm) = DialogResult.OK Then
            ColorZero.BackColor = dlg.Color
        End If
        dlg.Dispose()
    End Sub

    ''' <summary>
    ''' When the range is disabled, the text is simply reset to the layer's stored value. When it is
    ''' enabled, the text is parsed only to test it. On failure, the stored value comes back (not
    ''' the last valid entry) and Cancel keeps focus in the box.
    ''' </summary>
    Private Sub TextMissingLower_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles TextMissingLower.Validating
        Dim v As Double
        Dim caller As TextBox = TextMissingLower

        Try
            If Not CheckMissing.Checked Then
                caller.Text = myLayer.Thematic.MissingData.Min.ToString()
            Else
                v = Double.Parse(caller.Text)
            End If
        Catch x As Exception
            caller.Text = myLayer.Thematic.MissingData.Min.ToString()
            e.Cancel = True
        End Try
        caller = Nothing
    End Sub

    ''' <summary>
    ''' Same check as the lower bound, but restores the stored maximum.
    ''' </summary>
    Private Sub TextMissingUpper_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles TextMissingUpper.Validating
        Dim v As Double
        Dim caller As TextBox = TextMissingUpper

        Try
            If Not CheckMissing.Checked Then
                caller.Text = myLayer.Thematic.MissingData.Max.ToString()
            Else
                v = Double.Parse(caller.Text)
            End If
        Catch x As Exception
            caller.Text = myLayer.Thematic.MissingData.Max.ToString()
            e.Cancel = True
        End Try
        caller = Nothing
    End Sub

    ''' <summary>
    ''' Same check for the no-data lower bound, restoring NoData.Min.
    ''' </summary>
    Private Sub TextNoDataLower_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles TextNoDataLower.Validating
        Dim v As Double
        Dim caller As TextBox = TextNoDataLower

        Try
            If Not CheckNoData.Checked Then
                caller.Text = myLayer.Thematic.NoData.Min.ToString()
            Else
                v = Double.Parse(caller.Text)
            End If
        Catch x As Exception
            caller.Text = myLayer.Thematic.NoData.Min.ToString()
            e.Cancel = True
        End Try
        caller = Nothing
    End Sub

    ''' <summary>
    ''' Same check for the no-data upper bound, restoring NoData.Max.
    ''' </summary>
    Private Sub TextNoDataUpper_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles TextNoDataUpper.Validating
        Dim v As Double
        Dim caller As TextBox = TextNoDataUpper

        Try
            If Not CheckNoData.Checked Then
                caller.Text = myLayer.Thematic.NoData.Max.ToString()
            Else
                v = Double.Parse(caller.Text)
            End If
        Catch x As Exception
            caller.Text = myLayer.Thematic.NoData.Max.ToString()
            e.Cancel = True
        End Try
        caller = Nothing
    End Sub

    ''' <summary>
    ''' Any number passes here, negatives included, since GetControls takes the absolute value
    ''' later.
    ''' </summary>
    Private Sub TextZeroRange_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles TextZeroRange.Validating
        Dim v As Double
        Dim caller As TextBox = TextZeroRange

        Try
            If Not CheckZero.Checked Then
                caller.Text = myLayer.Thematic.ZeroRange.Max.ToString()
            Else
                v = Double.Parse(caller.Text)
            End If
        Catch x As Exception
            caller.Text = myLayer.Thematic.ZeroRange.Max.ToString()
            e.Cancel = True
        End Try
        caller = Nothing
    End Sub
End Class
End Namespace
