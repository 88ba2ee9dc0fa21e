' Lets the user edit a MapControl's four annotations (title, subtitle, legend, scale bar), its
' background colour and a WMS background URL, and shows its extent and units. Assigning the
' MapControl property runs Init, which fills the font list and copies the control's state into the
' form. One set of text, font and colour fields serves all four annotations: myItem records which
' annotation they show. Each change of selection in ListAnno saves the fields to the previous
' annotation with GetControls, then loads the next one with SetControls. Clicking OK runs Submit,
' which saves the shown annotation and applies the rest to the control; the extent and units are
' never written back.
Namespace UI
    Partial Public Class MapOptionsDialog

        Public Sub New()
            MyBase.New()

            'This call is required by the Windows Form Designer.
            InitializeComponent()

            'Add any initialization after the InitializeComponent() call
        End Sub

        Private myControl As MapControl
        ''' <summary>
        ''' ListAnno index of the annotation the shared fields show: 0 title, 1 subtitle, 2 legend,
        ''' 3 scale bar. At -1 nothing is shown yet, so the first selection change has nothing to
        ''' save.
        ''' </summary>
        Private myItem As Integer = -1

        ''' <summary>
        ''' Each assignment runs Init again, which appends every installed font family to ComboFont
        ''' once more.
        ''' </summary>
        Public Property MapControl() As MapControl
            Get
                Return myControl
            End Get
            Set(ByVal Value As MapControl)
                myControl = Value
                Init()
            End Set
        End Property

        ''' <summary>
        ''' ListAnno must already hold at least four items, because indexes 0 to 3 are used
        ''' directly.
        ''' </summary>
        Private Sub Init()
            If myControl Is Nothing Then Exit Sub

            Dim f As FontFamily
            For Each f In FontFamily.Families
                ComboFont.Items.Add(f.Name)
            Next

            ' A checkbox is set only when its annotation exists; otherwise it keeps its designer
            ' state.
            If Not myControl.MapTitle Is Nothing Then ListAnno.Items(0).Checked = myControl.MapTitle.Enabled
            If Not myControl.MapSubTitle Is Nothing Then ListAnno.Items(1).Checked = myControl.MapSubTitle.Enabled
            If Not myControl.MapLegend Is Nothing Then ListAnno.Items(2).Checked = myControl.MapLegend.Enabled
            If Not myControl.MapScaleBar Is Nothing Then ListAnno.Items(3).Checked = myControl.MapScaleBar.Enabled
            ListAnno.Items(0).Selected = True
            ColorMap.BackColor = myControl.BackColor
            CheckWMS.Enabled = True
            CheckWMS.Checked = False
            ' In VB, comparing a String to Nothing with = is true for both Nothing and "", so a
            ' URL is loaded only when it has text.
            If Not myControl.BackgroundWMS = Nothing AndAlso myControl.BackgroundWMS.Length > 0 Then
                UrlWMS.Text = myControl.BackgroundWMS
                ' This raises CheckWMS_CheckedChanged, which enables UrlWMS; disabled, the box
                ' shows no warning for the URL already set.
                CheckWMS.Enabled = False
                CheckWMS.Checked = True
                ' Re-enabled so that a tick made later by the user does show the warning.
                CheckWMS.Enabled = True
            End If
            Me.TextXmin.Text = myControl.MapExtent.XMin.ToString
            Me.TextXMax.Text = myControl.MapExtent.XMax.ToString
            Me.TextYMin.Text = myControl.MapExtent.YMin.ToString
            Me.TextYMax.Text = myControl.MapExtent.YMax.ToString
            ' MapUnits is used as the ComboUnits index, so its values must follow the order of the
            ' combo's items.
            Me.ComboUnits.SelectedIndex = myControl.MapUnits
            Me.SetControls(myControl.MapTitle)
        End Sub

        ''' <summary>
        ''' The shown annotation's fields are saved first, so edits made since the last selection
        ''' change are kept. Each existing annotation then becomes visible exactly when its box is
        ''' ticked, and only the visible legend and scale bar are redrawn.
        ''' </summary>
        Private Sub Submit()
            If myControl Is Nothing Then Exit Sub

            If myItem = 0 Then GetControls(myControl.MapTitle)
            If myItem = 1 Then GetControls(myControl.MapSubTitle)
            If myItem = 2 Then GetControls(myControl.MapLegend)
            If myItem = 3 Then GetControls(myControl.MapScaleBar)

            ' A missing annotation is skipped, as in Init.
            If Not myControl.MapTitle Is Nothing Then
                myControl.MapTitle.Enabled = ListAnno.Items(0).Checked
                myControl.MapTitle.Visible = myControl.MapTitle.Enabled
            End If

            If Not myControl.MapSubTitle Is Nothing Then
                myControl.MapSubTitle.Enabled = ListAnno.Items(1).Checked
                myControl.MapSubTitle.Visible = myControl.MapSubTitle.Enabled
            End If

            If Not myControl.MapLegend Is Nothing Then
                myControl.MapLegend.Enabled = ListAnno.Items(2).Checked
                myControl.MapLegend.Visible = myControl.MapLegend.Enabled
                If myControl.MapLegend.Visible Then myControl.MapLegend.Redraw()
            End If

            If Not myControl.MapScaleBar Is Nothing Then
                myControl.MapScaleBar.Enabled = ListAnno.Items(3).Checked
                myControl.MapScaleBar.Visible = myControl.MapScaleBar.Enabled
                If myControl.MapScaleBar.Visible Then myControl.MapScaleBar.Redraw()
            End If

            myControl.BackColor = ColorMap.BackColor
            ' When the box is unticked, the URL is cleared to Nothing whatever UrlWMS still holds.
            If CheckWMS.Checked Then
                myControl.BackgroundWMS = UrlWMS.Text
            Else
                myControl.BackgroundWMS = Nothing
            End If

        End Sub

        ''' <summary>
        ''' Loads an annotation into the shared fields; a Nothing annotation leaves them unchanged.
        ''' ColorBack and ColorFont act as colour swatches through their BackColor. Any error is
        ''' shown in a message box and not passed on.
        ''' </summary>
        Private Sub SetControls(ByVal c As Control)
            If c Is Nothing Then Exit Sub

            Try
                Me.TextTitle.Text = c.Text
                Dim name As String = c.Font.FontFamily.Name
                Dim o As Object
                ' Font names are matched without regard to case. With no match, ComboFont keeps
                ' its previous selection.
                For Each o In ComboFont.Items
                    If DirectCast(o, String).ToUpper = name.ToUpper Then
                        ComboFont.SelectedItem = o
                    End If
                Next
                ' The size is written as text so that GetControls can read it back with
                ' Single.Parse.
                Me.ComboFontSize.Text = c.Font.Size.ToString
                Me.CheckItalic.Checked = c.Font.Italic
                Me.CheckBold.Checked = c.Font.Bold
                Me.CheckStrike.Checked = c.Font.Strikeout
                Me.CheckUnderline.Checked = c.Font.Underline
                Me.ColorBack.BackColor = c.BackColor
                Me.ColorFont.BackColor = c.ForeColor
            Catch ex As Exception
                MessageBox.Show(ex.Message)
            End Try
        End Sub

        ''' <summary>
        ''' Writes the shared fields into an annotation. An unparsable size throws before any
        ''' property is set, so the annotation stays as it was.
        ''' </summary>
        Private Sub GetControls(ByVal c As Control)
            If c Is Nothing Then Exit Sub
            Try
                Dim name As String = CStr(ComboFont.SelectedItem)
                Dim size As Single = System.Single.Parse(ComboFontSize.Text)
                ' A new FontStyle is Regular (0), and each ticked box ORs in a flag. For example,
                ' Bold and Underline give 1 Or 4 = 5.
                Dim f As New FontStyle
                If CheckBold.Checked Then f = f Or FontStyle.Bold
                If CheckItalic.Checked Then f = f Or FontStyle.Italic
                If CheckUnderline.Checked Then f = f Or FontStyle.Underline
                If CheckStrike.Checked Then f = f Or FontStyle.Strikeout
                c.Font = New Font(name, size, f)
                c.BackColor = ColorBack.BackColor
                c.ForeColor = ColorFont.BackColor
                c.Text = Me.TextTitle.Text
            Catch ex As Exception
                MessageBox.Show(ex.Message)
            End Try
        End Sub

        Private Sub ColorMap_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ColorMap.Click
            Dim colDlg As New Windows.Forms.ColorDialog
            colDlg.Color = Me.ColorMap.BackColor
            ' Puts the current colour in the dialog's custom colour slot. ToWin32 gives the
            ' integer form that CustomColors expects.
            colDlg.CustomColors = New Integer() {ColorTranslator.ToWin32(colDlg.Color)}
            ' Only OK changes the swatch; Cancel leaves it as it was.
            If (colDlg.ShowDialog(Me.ParentForm) = DialogResult.OK) Then
                Me.ColorMap.BackColor = colDlg.Color
            End If
            colDlg.Dispose()

        End Sub

        ''' <summary>
        ''' The warning appears only while the box is enabled, which Init turns off when it loads an
        ''' existing URL.
        ''' </summary>
        Private Sub CheckWMS_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckWMS.CheckedChanged
            If Me.CheckWMS.Checked Then
                If Me.CheckWMS.Enabled Then
                    MessageBox.Show("To use a background WMS server, make sure the URL you provide here has been tested using your web browser and returns a valid map image. " & Environment.NewLine & "Entering a invalid URL here will seriously degrade the performance of Draberio MapControl.Net, use this feature with care...")
                End If
                Me.UrlWMS.Enabled = True
            Else
                Me.UrlWMS.Enabled = False
            End If
        End Sub

        Private Sub ButtonOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonOK.Click
            Submit()
        End Sub

        ''' <summary>
        ''' For example, with myItem 0 and item 2 selected, the fields are saved to MapTitle, myItem
        ''' becomes 2, and MapLegend is loaded. When none or several items are selected, myItem
        ''' keeps its value, so the next change saves the fields to that same annotation again.
        ''' </summary>
        Private Sub ListAnno_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ListAnno.SelectedIndexChanged
            Console.WriteLine("indexchanged")
            If Me.myItem >= 0 Then
                If Me.myItem = 0 Then GetControls(myControl.MapTitle)
                If Me.myItem = 1 Then GetControls(myControl.MapSubTitle)
                If Me.myItem = 2 Then GetControls(myControl.MapLegend)
                If Me.myItem = 3 Then GetControls(myControl.MapScaleBar)
            End If
            If Me.ListAnno.SelectedIndices.Count = 1 Then
                myItem = ListAnno.SelectedIndices(0)
                If Me.myItem = 0 Then SetControls(myControl.MapTitle)
                If Me.myItem = 1 Then SetControls(myControl.MapSubTitle)
                If Me.myItem = 2 Then SetControls(myControl.MapLegend)
                If Me.myItem = 3 Then SetControls(myControl.MapScaleBar)
            End If
        End Sub

        ''' <summary>
        ''' Picks the annotation text colour; the swatch is read back as ForeColor in GetControls.
        ''' </summary>
        Private Sub ColorFont_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ColorFont.Click
            Dim colDlg As New Windows.Forms.ColorDialog
            colDlg.Color = Me.ColorFont.BackColor
            colDlg.CustomColors = New Integer() {ColorTranslator.ToWin32(colDlg.Color)}
            If (colDlg.ShowDialog(Me.ParentForm) = DialogResult.OK) Then
                Me.ColorFont.BackColor = colDlg.Color
            End If
            colDlg.Dispose()
        End Sub

        ''' <summary>
        ''' Picks the annotation background colour, read back as BackColor in GetControls.
        ''' </summary>
        Private Sub ColorBack_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ColorBack.Click
            Dim colDlg As New Windows.Forms.ColorDialog
            colDlg.Color = Me.ColorBack.BackColor
            colDlg.CustomColors = New Integer() {ColorTranslator.ToWin32(colDlg.Color)}
            If (colDlg.ShowDialog(Me.ParentForm) = DialogResult.OK) Then
                Me.ColorBack.BackColor = colDlg.Color
            End If
            colDlg.Dispose()
        End Sub

    End Class
End Namespace
