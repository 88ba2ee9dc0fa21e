' Lets the user reclassify a map layer's thematic data into ranges, either by a count of classes
' or by a fixed interval, and color them with a ramp between two chosen colors. The caller sets
' MapLayer before the form loads. On load, the form keeps the layer's current ranges and fills in
' the minimum and maximum fields. OK reclassifies the layer in place and applies the ramp, and
' Cancel assigns the kept ranges back.
Imports System.ComponentModel
Imports Draberio.MapControl.Map


Namespace UI
	Public NotInheritable Class ThematicClassifyDialog

		' PRIVATE VARIABLES
		Dim myLayer As Layer
		''' <summary>
		''' Ranges captured at load so that Cancel can restore them. This stays Nothing if MapLayer
		''' was not set before loading.
		''' </summary>
		Dim myRanges() As ThematicData.DataRange

		Public Sub New()
			MyBase.New()

			'This call is required by the Windows Form Designer.
			InitializeComponent()

			'Add any initialization after the InitializeComponent() call

		End Sub

		<Browsable(False)> _
		Public Property MapLayer() As Layer
			Get
				Return myLayer
			End Get
			Set(ByVal Value As Layer)
				myLayer = Value
			End Set
		End Property

		Private Sub SetControls()
			If myLayer Is Nothing Then Return
			With myLayer.Thematic
				' When the data has a real spread, the bounds come from the data and method 0 (by
				' count) is chosen. Otherwise the bounds are read from the existing ranges at
				' index 1 and index DataRangeCount - 1, and the sort order decides which end holds
				' the minimum.
				If .Data.Maximum <> .Data.Minimum Then
					TextMinimum.Text = .Data.Minimum.ToString
					TextMaximum.Text = .Data.Maximum.ToString
					' Setting SelectedIndex raises SelectedIndexChanged, which fills in
					' TextInterval.
					ComboMethod.SelectedIndex = 0
				Else
					If (.DataRangeOrder = SortOrder.Ascending) Then
						TextMinimum.Text = .DataRange(1).Minimum.ToString
						TextMaximum.Text = .DataRange(.DataRangeCount - 1).Maximum.ToString
					Else
						TextMaximum.Text = .DataRange(1).Maximum.ToString
						TextMinimum.Text = .DataRange(.DataRangeCount - 1).Minimum.ToString
					End If
					ComboMethod.SelectedIndex = 1
				End If

				Select Case ComboMethod.SelectedIndex
					Case 0
					Case 1
				End Select

			End With
		End Sub

		Private Sub ButtonOK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonOK.Click
			' If a field fails to parse, the Classify statement is skipped, but the color ramp is
			' still applied.
			On Error Resume Next

			With myLayer.Thematic
				Select Case ComboMethod.SelectedIndex
					Case 0
						' Method 0 splits minimum to maximum into ComboCount classes, while method
						' 1 uses TextInterval as the class width.
						.Classify(Double.Parse(TextMinimum.Text), Double.Parse(TextMaximum.Text), Integer.Parse(ComboCount.Text))
					Case 1
						.Classify(Double.Parse(TextMinimum.Text), Double.Parse(TextMaximum.Text), Double.Parse(TextInterval.Text))
				End Select
				.ColorRamp(ColorMin.BackColor, ColorMax.BackColor)
			End With

		End Sub

		Private Sub ButtonCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonCancel.Click
			myLayer.Thematic.DataRanges = myRanges
		End Sub

		Private Sub ThematicClassifyDialog_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
			If Not myLayer Is Nothing Then
				myRanges = myLayer.Thematic.DataRanges
				SetControls()
			End If
		End Sub

		Private Sub ColorMin_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ColorMin.Click
			Dim cdialog As New ColorDialog
			cdialog.Color = ColorMin.BackColor
			' Seeds the custom color list with the current color in its Win32 form.
			cdialog.CustomColors = New Integer() {ColorTranslator.ToWin32(cdialog.Color)}
			If cdialog.ShowDialog(Me.ParentForm) = DialogResult.OK Then
				ColorMin.BackColor = cdialog.Color
			End If
			cdialog.Dispose()
		End Sub

		Private Sub ColorMax_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ColorMax.Click
			Dim cdialog As New ColorDialog
			cdialog.Color = ColorMax.BackColor
			cdialog.CustomColors = New Integer() {ColorTranslator.ToWin32(cdialog.Color)}
			If cdialog.ShowDialog(Me.ParentForm) = DialogResult.OK Then
				ColorMax.BackColor = cdialog.Color
			End If
			cdialog.Dispose()
		End Sub

		Private Sub ComboMethod_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboMethod.SelectedIndexChanged
			On Error Resume Next
			Select Case ComboMethod.SelectedIndex
				Case 0
					TextInterval.Text = "auto"
					TextInterval.Enabled = False
				Case 1
					TextInterval.Enabled = True
					' For example, a minimum of 0, a maximum of 100 and 5 classes give an interval
					' of 20. If parsing fails, the previous text is left in place.
					TextInterval.Text = ((Single.Parse(TextMaximum.Text) - Single.Parse(TextMinimum.Text)) / Integer.Parse(ComboCount.Text)).ToString
			End Select
		End Sub

		Private Sub ComboCount_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboCount.SelectedIndexChanged
			' A change of count reruns the method handler so the interval is recomputed.
			Me.ComboMethod_SelectedIndexChanged(ComboMethod, Nothing)
		End Sub

		Private Sub TextInterval_Validating(ByVal sender As Object, ByVal e As CancelEventArgs) Handles TextInterval.Validating

		End Sub
	End Class
End Namespace
