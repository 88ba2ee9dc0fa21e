' The dialog opens an input file through the import object, lists its attribute fields as choices
' for ID and name, and collects projection, extent and unit options before running the conversion.
' The caller sets FileName (and optionally OutputPath) before showing the form. On OK,
' ButtonOK_Click calls Convert, which raises ImportStatus and ImportError on this form while it
' runs. ImportStatus draws the progress and returns the cancel flag, and ImportError asks the user
' to abort, retry or ignore. After the form closes, OutputFile holds the written path only if the
' last conversion succeeded.
Imports DraberioMap3
Imports DraberioMapLibrary3

Namespace UI
Public Class ImportDialog
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' WithEvents lets Convert raise ImportStatus and ImportError into the handlers below; this
    ''' object also holds the open file that FileName reads and replaces.
    ''' </summary>
    Private WithEvents Com As CImport = New CImportClass()
    ''' <summary>
    ''' Copied into the Cancel argument on each ImportStatus event.
    ''' </summary>
    Private myCancel As Boolean = False
    ''' <summary>The input and output projections chosen with the "Settings..." buttons.</summary>
    Private myInProj As String
    Private myOutProj As String
    ''' <summary>
    ''' When Nothing, ButtonOK writes beside the input file.
    ''' </summary>
    Public OutputPath As String
    ''' <summary>
    ''' Set only after a successful Convert, and reset to Nothing whenever a new file is opened.
    ''' </summary>
    Public OutputFile As String

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
    End Sub

    ''' <summary>
    ''' The getter asks the importer; the setter closes any open file, opens the new one and
    ''' rebuilds both field lists from it.
    ''' </summary>
    Public Property FileName() As String
        Get
            Return Com.Filename
        End Get
        Set(ByVal Value As String)
            Me.Text = "Import " & System.IO.Path.GetFileName(Value)
            Com.FileClose()
            Com.FileOpen(Value)

            ComboID.Items.Clear()
            ComboID.Items.Add("None (unique)")
            ComboID.SelectedIndex = 0
            ComboName.Items.Clear()
            ComboName.Items.Add("None (blank)")
            ComboName.SelectedIndex = 0
            If Com.NrOfAttributes > 0 Then
                ComboID.Enabled = True : ComboName.Enabled = True
                Dim I As Short
                ' Attribute fields are numbered from 1 to NrOfAttributes inclusive.
                For I = 1 To Com.NrOfAttributes
                    ComboID.Items.Add(Com.AttributeField(I))
                    ComboName.Items.Add(Com.AttributeField(I))
                Next I
            Else
                ComboID.Enabled = False
                ComboName.Enabled = False
            End If
            ' A new file invalidates any earlier result.
            OutputFile = Nothing
        End Set
    End Property


    Private Sub ImportDialog_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' The status tab stays hidden until a conversion starts.
        Me.TabControl.TabPages.Remove(TabStatus)
        Me.TabControl.SelectedIndex = 0
        ' With None, clicking OK does not close the form by itself; ButtonOK_Click sets
        ' Me.DialogResult once Convert returns, and that closes the form.
        Me.ButtonOK.DialogResult = DialogResult.None
    End Sub

    Private Sub CheckProjection_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CheckProjection.CheckedChanged
        GroupBoxInProj.Enabled = CheckProjection.Checked
        GroupBoxOutProj.Enabled = CheckProjection.Checked
        ButtonInProj.Enabled = CheckProjection.Checked
        ButtonOutProj.Enabled = CheckProjection.Checked
        ' Both ways the range falls back to automatic, and while a projection is on, a manual
        ' range cannot be picked, so ButtonOK never sends a manual extent together with
        ' projections.
        RadioAutoRange.Checked = True
        RadioSetRange.Enabled = Not CheckProjection.Checked
    End Sub

    Private Sub RadioAutoRange_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles RadioAutoRange.CheckedChanged
        ' Only the checking transition matters; unchecking comes from RadioSetRange, whose handler
        ' enables the boxes again.
        If RadioAutoRange.Checked Then
            TextXmin.Enabled = False
            ' Mono validates disabled boxes too, and an empty one would keep the dialog open.
            TextXmin.CausesValidation = False
            TextXmin.Text = ""
            ' The form's colour makes the cleared boxes look inactive.
            TextXmin.BackColor = Me.BackColor
            TextYmin.Enabled = False
            TextYmin.CausesValidation = False
            TextYmin.Text = ""
            TextYmin.BackColor = Me.BackColor
            TextXmax.Enabled = False
            TextXmax.CausesValidation = False
            TextXmax.Text = ""
            TextXmax.BackColor = Me.BackColor
            TextYmax.Enabled = False
            TextYmax.CausesValidation = False
            TextYmax.Text = ""
            TextYmax.BackColor = Me.BackColor
        End If
    End Sub

    ''' <summary>
    ''' Runs on check and uncheck alike, and clears the boxes both times, so old bounds never reach
    ''' the Validating handlers or ButtonOK.
    ''' </summary>
    Private Sub RadioSetRange_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioSetRange.CheckedChanged
        TextXmin.Enabled = RadioSetRange.Checked
        TextXmin.CausesValidation = RadioSetRange.Checked
        TextXmin.Text = ""
        TextXmin.BackColor = ComboUnits.BackColor
        TextYmin.Enabled = RadioSetRange.Checked
        TextYmin.CausesValidation = RadioSetRange.Checked
        TextYmin.Text = ""
        TextYmin.BackColor = ComboUnits.BackColor
        TextXmax.Enabled = RadioSetRange.Checked
        TextXmax.CausesValidation = RadioSetRange.Checked
        TextXmax.Text = ""
        TextXmax.BackColor = ComboUnits.BackColor
        TextYmax.Enabled = RadioSetRange.Checked
        TextYmax.CausesValidation = RadioSetRange.Checked
        TextYmax.Text = ""
        TextYmax.BackColor = ComboUnits.BackColor
    End Sub

    ''' <summary>
    ''' Converts the file with the chosen options into OutputPath (else the file's own folder),
    ''' named as the file with ".mpl", and closes with OK; an abort or cancel closes with Cancel.
    ''' </summary>
    Private Sub ButtonOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonOK.Click
        Dim range As CExtent = Nothing
        ' The range boxes' Validating handlers check the numbers.
        If RadioSetRange.Checked Then
            ' Parsing uses the current culture, like the Validating handlers.
            range = New CExtent(Double.Parse(TextXmin.Text), Double.Parse(TextYmin.Text), Double.Parse(TextXmax.Text), Double.Parse(TextYmax.Text))
        End If
        ' Load removed the status tab; ImportStatus shows the progress on it.
        If Not Me.TabControl.TabPages.Contains(TabStatus) Then Me.TabControl.TabPages.Add(TabStatus)
        Me.TabControl.SelectedTab = TabStatus
        ' If OutputPath is Nothing, the input's folder is used: "maps\roads.shp" becomes
        ' "maps\roads.mpl".
        Dim folder As String = If(OutputPath, System.IO.Path.GetDirectoryName(Com.Filename))
        Dim file As String = System.IO.Path.Combine(folder, System.IO.Path.GetFileNameWithoutExtension(Com.Filename) & ".mpl")
        ' Index 0 is the placeholder, so Nothing tells Convert to use no field.
        Dim idField As String = If(ComboID.SelectedIndex > 0, ComboID.Text, Nothing)
        Dim nameField As String = If(ComboName.SelectedIndex > 0, ComboName.Text, Nothing)
        ' Val reads the leading number and ignores the culture, taking only "." as the decimal
        ' point: "0.5 x" gives 0.5, and text with no leading number gives 0.
        Dim unitMeter As Double = Val(ComboUnits.Text)
        ' Projections chosen earlier are passed only while CheckProjection is ticked; otherwise
        ' both are sent as Nothing.
        If Com.Convert(file, idField, nameField, CheckSkipNull.Checked, CheckPoints.Checked, CheckLines.Checked, CheckPolys.Checked, Radio32.Checked, _
                       If(CheckProjection.Checked, myInProj, Nothing), If(CheckProjection.Checked, myOutProj, Nothing), range, unitMeter) Then
            OutputFile = file
            Me.DialogResult = DialogResult.OK
        Else
            ' OutputFile keeps the Nothing that FileName gave it.
            Me.DialogResult = DialogResult.Cancel
        End If
    End Sub

    Private Sub ButtonInProj_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonInProj.Click
        ' The dialog opens on the current choice. Cancelling keeps the old value and label.
        ' Dispose is needed because a form shown with ShowDialog is not disposed when it closes.
        Dim d As New ProjectionDialog With {.Projection = myInProj}
        If d.ShowDialog(Me) = DialogResult.OK Then
            myInProj = d.Projection
            LabelInProj.Text = "Projection: " & myInProj
        End If
        d.Dispose()
    End Sub

    ''' <summary>
    ''' The same as ButtonInProj_Click, for the output projection.
    ''' </summary>
    Private Sub ButtonOutProj_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonOutProj.Click
        Dim d As New ProjectionDialog With {.Projection = myOutProj}
        If d.ShowDialog(Me) = DialogResult.OK Then
            myOutProj = d.Projection
            LabelOutProj.Text = "Projection: " & myOutProj
        End If
        d.Dispose()
    End Sub

    ''' <summary>
    ''' This is called while Convert runs inside the click handler, so normal painting waits; the
    ''' Refresh calls repaint the status controls at once.
    ''' </summary>
    Private Sub Com_ImportStatus(ByRef msgOperation As String, ByRef percComplete As Short, ByRef Cancel As Boolean) Handles Com.ImportStatus
        Me.TabControl.SelectedTab = Me.TabStatus
        LabelStatus.Text = "Importing... (" & percComplete.ToString & "%)"
        ' At 100% only the MPL file remains to be written.
        If percComplete = 100 Then LabelStatus.Text &= " Writing MPL file..."
        ProgressBar.Value = percComplete
        Me.TabStatus.Refresh()
        LabelStatus.Refresh()
        ProgressBar.Refresh()

        ' Cancel is only ever raised here, never cleared, so the importer's own value stands
        ' otherwise.
        If myCancel Then Cancel = True
    End Sub

    Private Sub Com_ImportError(ByRef msgOperation As String, ByRef msgError As String, ByRef usraction As VBA.VbMsgBoxResult) Handles Com.ImportError
        ' The chosen button is mapped to the matching VBA result through the ByRef usraction,
        ' which tells the importer how to go on.
        Select Case MessageBox.Show("Error " & msgOperation & " : " & msgError, "Import Error", MessageBoxButtons.AbortRetryIgnore)
            Case DialogResult.Abort
                usraction = VBA.VbMsgBoxResult.vbAbort
            Case DialogResult.Retry
                usraction = VBA.VbMsgBoxResult.vbRetry
            Case DialogResult.Ignore
                usraction = VBA.VbMsgBoxResult.vbIgnore
        End Select
    End Sub

    ''' <summary>
    ''' Empty or unparsable text in the box itself makes Double.Parse throw, and the Catch cancels;
    ''' an empty partner box is not compared. Double.Parse follows the current culture. For
    ''' example, Xmin 10 with Xmax 5 cancels, and Xmin 10 with Xmax 20 passes.
    ''' </summary>
    Private Sub TextXmin_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles TextXmin.Validating
        Try
            Dim D As Double = Double.Parse(TextXmin.Text)
            If TextXmax.Text <> "" Then
                If D >= Double.Parse(TextXmax.Text) Then
                    e.Cancel = True
                End If
            End If
        Catch ex As Exception
            e.Cancel = True
        End Try
    End Sub
    ''' <summary>
    ''' The same rule for Y: Ymin must be strictly below Ymax, so equal values cancel.
    ''' </summary>
    Private Sub TextYmin_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles TextYmin.Validating
        Try
            Dim D As Double = Double.Parse(TextYmin.Text)
            If TextYmax.Text <> "" Then
                If D >= Double.Parse(TextYmax.Text) Then
                    e.Cancel = True
                End If
            End If
        Catch ex As Exception
            e.Cancel = True
        End Try
    End Sub
    ''' <summary>
    ''' Xmax must be strictly above Xmin: Xmax 5 with Xmin 5 cancels. When Xmin is empty, any number
    ''' passes.
    ''' </summary>
    Private Sub TextXmax_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles TextXmax.Validating
        Try
            Dim D As Double = Double.Parse(TextXmax.Text)
            If TextXmin.Text <> "" Then
                If D <= Double.Parse(TextXmin.Text) Then
                    e.Cancel = True
                End If
            End If
        Catch ex As Exception
            e.Cancel = True
        End Try
    End Sub
    ''' <summary>
    ''' The same rule for Y: Ymax 3 with Ymin 4 cancels.
    ''' </summary>
    Private Sub TextYmax_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles TextYmax.Validating
        Try
            Dim D As Double = Double.Parse(TextYmax.Text)
            If TextYmin.Text <> "" Then
                If D <= Double.Parse(TextYmin.Text) Then
                    e.Cancel = True
                End If
            End If
        Catch ex As Exception
            e.Cancel = True
        End Try
    End Sub

End Class
End Namespace
