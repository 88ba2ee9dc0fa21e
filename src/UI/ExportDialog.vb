' Collects an output size and file path, then exports the map shown by a MapControl as an image.
' Setting the MapControl property seeds width, height and file name from the control. The size
' combo box scales the control's dimensions by a percentage, while typing in width or height
' clears that percentage. The format combo box rewrites the file extension, and OK parses the
' sizes and passes them, with the path, to MapDisplay.Export before closing.
Namespace UI
Public NotInheritable Class ExportDialog

    Private myControl As MapControl
    Private myExt As String

    Public Sub New()
        InitializeComponent()
    End Sub

    <System.ComponentModel.Browsable(False)> _
    Public Property MapControl() As MapControl
        Get
            Return myControl
        End Get
        Set(ByVal Value As MapControl)
            myControl = Value
            If Value Is Nothing Then
                Exit Property
            End If
            TextBoxWidth.Text = myControl.Width.ToString
            TextBoxHeight.Text = myControl.Height.ToString
            ' The control is already stored at this point, so the selection change handler
            ' recomputes width and height from the first size entry.
            ComboBoxSize.SelectedIndex = 0
            ' A map that was never saved has no MapFile, and so no file name to start from.
            TextBoxFile.Text = If(myControl.MapFile, "").ToLower.Replace(".map", ".bmp")
        End Set
    End Property

    Private Sub ExportDialog_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ComboBoxFormat.SelectedIndex = 0
    End Sub


    Private Sub ButtonFile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonFile.Click
        Dim DlgExport As New System.Windows.Forms.SaveFileDialog()
        ' Set the Filter String to be A|B|C|D... where 
        ' A, C, & E are the descriptions(User Friendly Name) of the file type to be shown to the User in the 
        ' dropdown listbox, and
        ' B, D, & F are the Filetypes of those descriptions, i.e. *.*, txt, exe, doc etc.
        DlgExport.Filter = "Image file (*.bmp *.png *.gif *.jpg)|*.bmp;*.png;*.gif;*.jpg"

        ' Set the title of the dialog box.
        DlgExport.Title = "Export map as"

        If DlgExport.ShowDialog() = DialogResult.OK Then
            TextBoxFile.Text = DlgExport.FileName
        End If
        DlgExport.Dispose()
    End Sub

    Private Sub ButtonOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonOK.Click
        Try
            Dim width As Integer
            Dim height As Integer
            ' With no control set, OK only closes the dialog.
            If myControl IsNot Nothing Then
                width = Integer.Parse(TextBoxWidth.Text)
                height = Integer.Parse(TextBoxHeight.Text)
                Cursor = Cursors.WaitCursor
                myControl.MapDisplay.Export(width, height, TextBoxFile.Text)
                Cursor = Cursors.Default
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
        ' The dialog closes whether or not the export succeeded, after any error message has been
        ' shown.
        Me.Close()
    End Sub

    Private Sub ComboBoxSize_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBoxSize.SelectedIndexChanged
        If myControl Is Nothing Then
            Exit Sub
        End If
        Dim factor As Integer
        Dim width As Integer
        Dim height As Integer
        If Not Integer.TryParse(ComboBoxSize.Text, factor) Then
            Exit Sub
        End If
        ' The percentage is clamped to 50–500. For example, for a 640x480 control, "150" gives
        ' 960x720, and "1000" becomes 500, giving 3200x2400.
        factor = System.Math.Min(System.Math.Max(factor, 50), 500)
        ComboBoxSize.Text = factor.ToString
        width = CInt(myControl.Width * (factor / 100))
        ' Disabling the box while writing to it lets its TextChanged handler skip clearing the
        ' percentage just applied.
        TextBoxWidth.Enabled = False
        TextBoxWidth.Text = width.ToString
        TextBoxWidth.Enabled = True
        height = CInt(myControl.Height * (factor / 100))
        TextBoxHeight.Enabled = False
        TextBoxHeight.Text = height.ToString
        TextBoxHeight.Enabled = True
    End Sub

    Private Sub ComboBoxSize_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles ComboBoxSize.Validating
        ' Re-running the scaling when focus leaves applies and clamps a percentage that was typed
        ' rather than picked from the list.
        ComboBoxSize_SelectedIndexChanged(Nothing, Nothing)
    End Sub

    Private Sub ComboBoxFormat_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBoxFormat.SelectedIndexChanged
        ' The first three letters of the chosen format become the extension, so a format reading
        ' "PNG ..." yields ".png".
        myExt = "." + ComboBoxFormat.Text.Substring(0, 3).ToLower()
        TextBoxFile.Text = System.IO.Path.ChangeExtension(TextBoxFile.Text, myExt)
    End Sub

    Private Sub TextBoxWidth_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBoxWidth.TextChanged
        Try
            ' Widths above 8000 are capped. Non-numeric text makes Parse throw, which is swallowed
            ' so the user can keep typing.
            If Integer.Parse(TextBoxWidth.Text) > 8000 Then
                TextBoxWidth.Text = "8000"
            End If
        Catch ex As Exception
        End Try
        If TextBoxWidth.Enabled Then
            ComboBoxSize.Text = ""
        End If
    End Sub

    Private Sub TextBoxHeight_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBoxHeight.TextChanged
        Try
            ' Heights follow the same 8000 cap and tolerance of unparseable text as widths.
            If Integer.Parse(TextBoxHeight.Text) > 8000 Then
                TextBoxHeight.Text = "8000"
            End If
        Catch ex As Exception
        End Try
        If TextBoxHeight.Enabled Then
            ComboBoxSize.Text = ""
        End If
    End Sub

End Class
End Namespace
