' A control that copies a map layer's text-label settings into form controls and writes them back.
' Assigning MapLayer fills the controls through SetControls, and Commit reads them back through
' GetControls, so edits reach the layer only when Commit is called. The parameter combo holds
' either fixed ID and Name choices or "<No Labels>" followed by the thematic data's parameters;
' its index, together with the position combo's index, encodes the label style. Event handlers
' keep dependent controls enabled or locked: the visibility check switches the whole control,
' point sizing blanks the font size, and overlap avoidance or some border styles pin both angles
' at zero.
Namespace UI
Public NotInheritable Class LabelProperties

	Public Sub New()
		InitializeComponent()
	End Sub
	
	''' <summary>
	''' The layer being edited; both transfer routines and the point-size handler read it.
	''' </summary>
	Private myLayer As Map.Layer
	
	''' <summary>
	''' Hidden from the property grid; assigning a layer refreshes every control from it at once.
	''' </summary>
	<System.ComponentModel.Browsable(False)> Public Property MapLayer() As Map.Layer
		Get
			Return myLayer
		End Get
		Set(ByVal Value As Map.Layer)
			myLayer = Value
			SetControls()
		End Set
	End Property
	
	Public Sub Commit()
		GetControls()
	End Sub
	
	Private Sub SetControls()

        ' A failing step, such as an index out of range, is skipped and the following steps still
        ' run.
        On Error Resume Next
		Dim FontName As String
		
		If Not (myLayer Is Nothing) Then
			' With no label object, the parameter list is not rebuilt and keeps its earlier items.
			If myLayer.TextLabel Is Nothing Then
				ComboParameter.SelectedIndex = 0
				ComboPosition.SelectedIndex = -1
				CheckVisible.Checked = False
				Exit Sub
			End If
			With myLayer.TextLabel
				
				ComboParameter.Items.Clear()
				' Without thematic data the list is fixed; with data, index 0 is "<No Labels>" and
				' parameter n sits at index n.
				If (myLayer.Thematic.Data Is Nothing) Then
                    ComboParameter.Items.AddRange(New String() {"<No Labels>", "By ID", "By Name"})
				Else
					ComboParameter.Items.Add("<No Labels>")
					ComboParameter.Items.AddRange(myLayer.Thematic.Data.Parameters)
				End If
				CheckVisible.Checked = True
				
				Select Case .Style
					Case Map.TextLabel.LabelStyles.IDAbove
						ComboParameter.SelectedIndex = 1
						ComboPosition.SelectedIndex = 0
					Case Map.TextLabel.LabelStyles.IDAside
						ComboParameter.SelectedIndex = 1
						ComboPosition.SelectedIndex = 1
					Case Map.TextLabel.LabelStyles.IDCenter
						ComboParameter.SelectedIndex = 1
						ComboPosition.SelectedIndex = 2
					Case Map.TextLabel.LabelStyles.NameAbove
						ComboParameter.SelectedIndex = 2
						ComboPosition.SelectedIndex = 0
					Case Map.TextLabel.LabelStyles.NameAside
						ComboParameter.SelectedIndex = 2
						ComboPosition.SelectedIndex = 1
					Case Map.TextLabel.LabelStyles.NameCenter
						ComboParameter.SelectedIndex = 2
						ComboPosition.SelectedIndex = 2
					Case Map.TextLabel.LabelStyles.LabelAbove, Map.TextLabel.LabelStyles.LabelAside, Map.TextLabel.LabelStyles.LabelCenter
						' The index equals the label's Parameter because the parameter list starts
						' after "<No Labels>" at index 0.
						ComboParameter.SelectedIndex = .Parameter
						' The position index is the style value minus one, so LabelAside gives
						' position 1 only if the three Label styles have values 1 to 3, matching
						' the Above, Aside, Center order of the other cases.
						ComboPosition.SelectedIndex = .Style - 1
					Case Map.TextLabel.LabelStyles.None
						ComboParameter.SelectedIndex = 0
						ComboPosition.SelectedIndex = -1
                        ' CheckVisible is still checked here, so this loop enables every control;
                        ' unchecking it below then disables them again through its handler,
                        ' leaving only CheckVisible usable.
                        For Each C As Control In Me.Controls
                            C.Enabled = CheckVisible.Checked
                        Next
                        CheckVisible.Enabled = True
						CheckVisible.Checked = False
						
				End Select
				
				' With point-symbol sizing the size box is blank and disabled; GetControls refills
				' a blank box with the current size.
				If .SizeAsPointSymbol = True Then
					CheckPointSize.Checked = True
					ComboFontSize.Enabled = False
					ComboFontSize.Text = ""
				Else
					CheckPointSize.Checked = False
					ComboFontSize.Enabled = True
					ComboFontSize.Text = .Font.Size.ToString
				End If
				
				' Uppercasing makes the font match case-insensitive; the list is rebuilt from the
				' installed families, and if none matches nothing stays selected.
				FontName = .Font.FontFamily.Name.ToUpper
				With ComboFont.Items
					.Clear()
                    For Each F As FontFamily In FontFamily.Families
                        .Add(F.Name)
                        If F.Name.ToUpper = FontName Then
                            ComboFont.SelectedIndex = ComboFont.Items.Count - 1
                        End If
                    Next
                End With
				
				ColorFont.BackColor = .Color
				CheckBold.Checked = .Font.Bold
				CheckItalic.Checked = .Font.Italic
                CheckUnderline.Checked = .Font.Underline
                CheckStrike.Checked = .Font.Strikeout
				
				TextAngleBase.Text = .AngleBaseline.ToString
				TextAngleChar.Text = .AngleCharacter.ToString
				
				CheckOverlaps.Checked = .AvoidOverlaps
				
				' The border style value is used directly as the combo index, so the combo items
				' must follow the style values in order.
				ComboBorder.SelectedIndex = .LabelBorder.Style
				ColorBackground.BackColor = .LabelBorder.FillColor
                ColorBorder.BackColor = .LabelBorder.LineColor
            End With
		End If
	End Sub
	
	Private Sub GetControls()
		
		On Error Resume Next
		Dim NewStyle As FontStyle
		Dim FontSize As Integer
		If Not (myLayer Is Nothing) Then
			With myLayer.TextLabel
				' Index 0 means no labels in both branches; the ID and Name choices leave
				' Parameter unchanged.
				If (myLayer.Thematic.Data Is Nothing) Then
					Select Case ComboParameter.SelectedIndex
						Case 0
							.Style = Map.TextLabel.LabelStyles.None
							.Parameter = 0
						Case 1
							' Adds the position index to IDAbove, so the ID styles must be
							' consecutive in the same order as the ComboPosition items; with no
							' position chosen, the first one is taken.
							.Style = Map.TextLabel.LabelStyles.IDAbove + Math.Max(0, ComboPosition.SelectedIndex)
						Case 2
							.Style = Map.TextLabel.LabelStyles.NameAbove + Math.Max(0, ComboPosition.SelectedIndex)
					End Select
				Else
					' The combo index is stored as Parameter directly; for example, the second
					' data parameter at index 2 with position Aside (1) gives Parameter 2 and
					' style LabelAbove + 1.
					.Parameter = ComboParameter.SelectedIndex
					If .Parameter = 0 Then
						.Style = Map.TextLabel.LabelStyles.None
					Else
						.Style = Map.TextLabel.LabelStyles.LabelAbove + Math.Max(0, ComboPosition.SelectedIndex)
					End If
				End If
				
                NewStyle = FontStyle.Regular
                If CheckBold.Checked = True Then NewStyle = NewStyle Or FontStyle.Bold
                If CheckItalic.Checked = True Then NewStyle = NewStyle Or FontStyle.Italic
                If CheckUnderline.Checked = True Then NewStyle = NewStyle Or FontStyle.Underline
                If CheckStrike.Checked = True Then NewStyle = NewStyle Or FontStyle.Strikeout

                ' A blank box falls back to the current font size, so the conversion below gets a
                ' number and the size is kept.
                If ComboFontSize.Text.Trim = "" Then ComboFontSize.Text = .Font.Size.ToString
                ' The size is capped at 64 and used in pixels; for example, "80" becomes 64.
                FontSize = Math.Min(64, CType(ComboFontSize.Text, Integer))
                .Font = New Font(ComboFont.Text, FontSize, NewStyle, GraphicsUnit.Pixel)
				
				.SizeAsPointSymbol = CheckPointSize.Checked
				
				.Color = ColorFont.BackColor
				
				' The angle text passed validation as a Double, and CInt rounds it, so "12.6" is
				' stored as 13.
				.AngleBaseline = CInt(TextAngleBase.Text)
				.AngleCharacter = CInt(TextAngleChar.Text)
				
				.AvoidOverlaps = CheckOverlaps.Checked
				
				.LabelBorder.Style = ComboBorder.SelectedIndex
				.LabelBorder.FillColor = ColorBackground.BackColor
				.LabelBorder.LineColor = ColorBorder.BackColor
				
			End With
		End If
	End Sub
    ''' <summary>
    ''' Every child control follows the check, then the check itself is re-enabled so labels can be
    ''' turned back on.
    ''' </summary>
    Private Sub CheckVisible_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles CheckVisible.CheckedChanged
        For Each C As Control In Me.Controls
            C.Enabled = CheckVisible.Checked
        Next
        CheckVisible.Enabled = True
    End Sub

    Private Sub CheckPointSize_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles CheckPointSize.CheckedChanged
        ComboFontSize.Enabled = Not CheckPointSize.Checked
        If ComboFontSize.Enabled Then
            ' Re-enabling shows the layer's current font size instead of leaving the box blank.
            ComboFontSize.Text = myLayer.TextLabel.Font.Size.ToString
        Else
            ComboFontSize.Text = ""
        End If

    End Sub

    Private Sub ColorBackground_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ColorBackground.Click
        Dim colDlg As New ColorDialog
        colDlg.Color = ColorBackground.BackColor
        ' Puts the current colour in the custom colour slots, converted to the Win32 format the
        ' dialog uses.
        colDlg.CustomColors = New Integer() {ColorTranslator.ToWin32(colDlg.Color)}
        If colDlg.ShowDialog(Me.ParentForm) = Windows.Forms.DialogResult.OK Then
            ColorBackground.BackColor = colDlg.Color
        End If
        colDlg.Dispose()
    End Sub

    Private Sub ColorBorder_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ColorBorder.Click
        Dim colDlg As New ColorDialog
        colDlg.Color = ColorBorder.BackColor
        colDlg.CustomColors = New Integer() {ColorTranslator.ToWin32(colDlg.Color)}
        If colDlg.ShowDialog(Me.ParentForm) = Windows.Forms.DialogResult.OK Then
            ColorBorder.BackColor = colDlg.Color
        End If
        colDlg.Dispose()
    End Sub

    Private Sub ColorFont_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ColorFont.Click
        Dim colDlg As New ColorDialog
        colDlg.Color = ColorFont.BackColor
        colDlg.CustomColors = New Integer() {ColorTranslator.ToWin32(colDlg.Color)}
        If colDlg.ShowDialog(Me.ParentForm) = Windows.Forms.DialogResult.OK Then
            ColorFont.BackColor = colDlg.Color
        End If
        colDlg.Dispose()
    End Sub

    ''' <summary>
    ''' Overlap avoidance forces both angles to zero and locks them; when it is cleared, the angles
    ''' unlock only for border indices 0 or 4, the same rule ComboBorder applies.
    ''' </summary>
    Private Sub CheckOverlaps_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles CheckOverlaps.CheckedChanged
        If CheckOverlaps.Checked Then
            TextAngleBase.Text = "0"
            TextAngleBase.Enabled = False
            TextAngleChar.Text = "0"
            TextAngleChar.Enabled = False
        Else
            TextAngleBase.Enabled = (ComboBorder.SelectedIndex = 0 Or ComboBorder.SelectedIndex = 4)
            TextAngleChar.Enabled = TextAngleBase.Enabled
        End If
    End Sub

    Private Sub ComboBorder_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles ComboBorder.SelectedIndexChanged
        ' Border indices 1 to 3 pin the angles at zero; other borders unlock them unless overlap
        ' avoidance is on, so together the two handlers keep angles editable only when neither
        ' setting locks them.
        If ComboBorder.SelectedIndex > 0 And ComboBorder.SelectedIndex < 4 Then
            TextAngleBase.Text = "0"
            TextAngleBase.Enabled = False
            TextAngleChar.Text = "0"
            TextAngleChar.Enabled = False
        Else
            TextAngleBase.Enabled = Not CheckOverlaps.Checked
            TextAngleChar.Enabled = TextAngleBase.Enabled
        End If
    End Sub

    Private Sub ComboFontSize_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles ComboFontSize.Validating
        With ComboFontSize
            Dim x As Int32
            Try
                ' A blank size is accepted because point sizing leaves the box empty.
                If .Text.Trim = "" Then Exit Try
                ' Text that is not a whole number, such as "12.5", is cleared and focus is held by
                ' cancelling validation.
                x = Int32.Parse(.Text)
            Catch ex As Exception
                .Text = ""
                e.Cancel = True
            End Try
        End With
    End Sub

    Private Sub TextAngleBase_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles TextAngleBase.Validating
        With TextAngleBase
            Dim x As Double
            Try
                ' A blank angle becomes "0"; text that is not a number is cleared and validation
                ' is cancelled.
                If .Text.Trim = "" Then .Text = "0"
                x = Double.Parse(.Text)
            Catch ex As Exception
                .Text = ""
                e.Cancel = True
            End Try
        End With
    End Sub

    Private Sub TextAngleChar_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles TextAngleChar.Validating
        With TextAngleChar
            Dim x As Double
            Try
                ' Same rule as the baseline angle: blank becomes "0", and text that is not a
                ' number is cleared and focus is held.
                If .Text.Trim = "" Then .Text = "0"
                x = Double.Parse(.Text)
            Catch ex As Exception
                .Text = ""
                e.Cancel = True
            End Try
        End With
    End Sub

End Class
End Namespace
