Namespace UI
Partial Class ThematicProperties
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    ' Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ' NOTE: The following procedure is required by the Windows Form Designer
    ' It can be modified using the Windows Form Designer.  
    ' Do not modify it using the code editor.
    Private WithEvents ButtonClassify As System.Windows.Forms.Button
    Private WithEvents ButtonAdvanced As System.Windows.Forms.Button
    Private WithEvents ButtonSave As System.Windows.Forms.Button
    Private WithEvents ButtonRevert As System.Windows.Forms.Button
    Private WithEvents ButtonRevertColors As System.Windows.Forms.Button
    Private WithEvents ButtonRamp As System.Windows.Forms.Button
    Private WithEvents ImageListOrder As System.Windows.Forms.ImageList
    Private WithEvents ToolTips As System.Windows.Forms.ToolTip
    Private WithEvents LabelRanges As System.Windows.Forms.Label
    Private WithEvents LabelParameter As System.Windows.Forms.Label
    Friend WithEvents GridRanges As System.Windows.Forms.DataGrid
    Friend WithEvents CheckVisible As System.Windows.Forms.CheckBox
    Friend WithEvents ComboRanges As System.Windows.Forms.ComboBox
    Friend WithEvents ComboParameter As System.Windows.Forms.ComboBox
    Friend WithEvents CheckInterpolate As System.Windows.Forms.CheckBox
    Friend WithEvents CheckApplyToAll As System.Windows.Forms.CheckBox
    Friend WithEvents ButtonLoad As System.Windows.Forms.Button
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(ThematicProperties))
        Me.GridRanges = New System.Windows.Forms.DataGrid
        Me.CheckVisible = New System.Windows.Forms.CheckBox
        Me.LabelRanges = New System.Windows.Forms.Label
        Me.ComboRanges = New System.Windows.Forms.ComboBox
        Me.LabelParameter = New System.Windows.Forms.Label
        Me.ComboParameter = New System.Windows.Forms.ComboBox
        Me.ButtonClassify = New System.Windows.Forms.Button
        Me.ButtonAdvanced = New System.Windows.Forms.Button
        Me.ButtonSave = New System.Windows.Forms.Button
        Me.ButtonRevert = New System.Windows.Forms.Button
        Me.ButtonRevertColors = New System.Windows.Forms.Button
        Me.ButtonRamp = New System.Windows.Forms.Button
        Me.ImageListOrder = New System.Windows.Forms.ImageList(Me.components)
        Me.ToolTips = New System.Windows.Forms.ToolTip(Me.components)
        Me.CheckInterpolate = New System.Windows.Forms.CheckBox
        Me.CheckApplyToAll = New System.Windows.Forms.CheckBox
        Me.ButtonLoad = New System.Windows.Forms.Button
        CType(Me.GridRanges, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'GridRanges
        '
        Me.GridRanges.CaptionVisible = False
        Me.GridRanges.DataMember = ""
        Me.GridRanges.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.GridRanges.Location = New System.Drawing.Point(16, 80)
        Me.GridRanges.Name = "GridRanges"
        Me.GridRanges.RowHeadersVisible = False
        Me.GridRanges.Size = New System.Drawing.Size(400, 176)
        Me.GridRanges.TabIndex = 0
        Me.ToolTips.SetToolTip(Me.GridRanges, "Edit the data ranges using this grid")
        '
        'CheckVisible
        '
        Me.CheckVisible.Location = New System.Drawing.Point(16, 8)
        Me.CheckVisible.Name = "CheckVisible"
        Me.CheckVisible.Size = New System.Drawing.Size(152, 24)
        Me.CheckVisible.TabIndex = 1
        Me.CheckVisible.Text = "Thematic data visible"
        Me.ToolTips.SetToolTip(Me.CheckVisible, "Uncheck to hide the thematic data")
        '
        'LabelRanges
        '
        Me.LabelRanges.AutoSize = True
        Me.LabelRanges.Location = New System.Drawing.Point(16, 40)
        Me.LabelRanges.Name = "LabelRanges"
        Me.LabelRanges.Size = New System.Drawing.Size(49, 16)
        Me.LabelRanges.TabIndex = 2
        Me.LabelRanges.Text = "Ranges :"
        '
        'ComboRanges
        '
        Me.ComboRanges.Location = New System.Drawing.Point(16, 56)
        Me.ComboRanges.Name = "ComboRanges"
        Me.ComboRanges.Size = New System.Drawing.Size(72, 21)
        Me.ComboRanges.TabIndex = 3
        Me.ToolTips.SetToolTip(Me.ComboRanges, "Set the number of data ranges")
        '
        'LabelParameter
        '
        Me.LabelParameter.AutoSize = True
        Me.LabelParameter.Location = New System.Drawing.Point(168, 40)
        Me.LabelParameter.Name = "LabelParameter"
        Me.LabelParameter.Size = New System.Drawing.Size(63, 16)
        Me.LabelParameter.TabIndex = 4
        Me.LabelParameter.Text = "Parameter :"
        '
        'ComboParameter
        '
        Me.ComboParameter.CausesValidation = False
        Me.ComboParameter.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboParameter.Location = New System.Drawing.Point(168, 56)
        Me.ComboParameter.Name = "ComboParameter"
        Me.ComboParameter.Size = New System.Drawing.Size(248, 21)
        Me.ComboParameter.TabIndex = 5
        Me.ToolTips.SetToolTip(Me.ComboParameter, "Choose a parameter for thematic display")
        '
        'ButtonClassify
        '
        Me.ButtonClassify.Location = New System.Drawing.Point(16, 264)
        Me.ButtonClassify.Name = "ButtonClassify"
        Me.ButtonClassify.TabIndex = 6
        Me.ButtonClassify.Text = "Classify..."
        Me.ToolTips.SetToolTip(Me.ButtonClassify, "Create a new classification")
        '
        'ButtonAdvanced
        '
        Me.ButtonAdvanced.Location = New System.Drawing.Point(104, 264)
        Me.ButtonAdvanced.Name = "ButtonAdvanced"
        Me.ButtonAdvanced.Size = New System.Drawing.Size(80, 23)
        Me.ButtonAdvanced.TabIndex = 7
        Me.ButtonAdvanced.Text = "Advanced..."
        Me.ToolTips.SetToolTip(Me.ButtonAdvanced, "Advanced options for grid layers and Null values")
        '
        'ButtonSave
        '
        Me.ButtonSave.Image = CType(resources.GetObject("ButtonSave.Image"), System.Drawing.Image)
        Me.ButtonSave.ImageAlign = System.Drawing.ContentAlignment.BottomRight
        Me.ButtonSave.Location = New System.Drawing.Point(288, 264)
        Me.ButtonSave.Name = "ButtonSave"
        Me.ButtonSave.Size = New System.Drawing.Size(23, 23)
        Me.ButtonSave.TabIndex = 8
        Me.ToolTips.SetToolTip(Me.ButtonSave, "Save these settings to a legend file (*.leg)")
        '
        'ButtonRevert
        '
        Me.ButtonRevert.Image = CType(resources.GetObject("ButtonRevert.Image"), System.Drawing.Image)
        Me.ButtonRevert.ImageAlign = System.Drawing.ContentAlignment.BottomRight
        Me.ButtonRevert.Location = New System.Drawing.Point(336, 264)
        Me.ButtonRevert.Name = "ButtonRevert"
        Me.ButtonRevert.Size = New System.Drawing.Size(23, 23)
        Me.ButtonRevert.TabIndex = 9
        Me.ToolTips.SetToolTip(Me.ButtonRevert, "Reverse the order of the data ranges")
        '
        'ButtonRevertColors
        '
        Me.ButtonRevertColors.Image = CType(resources.GetObject("ButtonRevertColors.Image"), System.Drawing.Image)
        Me.ButtonRevertColors.ImageAlign = System.Drawing.ContentAlignment.BottomRight
        Me.ButtonRevertColors.Location = New System.Drawing.Point(360, 264)
        Me.ButtonRevertColors.Name = "ButtonRevertColors"
        Me.ButtonRevertColors.Size = New System.Drawing.Size(23, 23)
        Me.ButtonRevertColors.TabIndex = 10
        Me.ToolTips.SetToolTip(Me.ButtonRevertColors, "Revert the order of the colors for all data ranges")
        '
        'ButtonRamp
        '
        Me.ButtonRamp.Image = CType(resources.GetObject("ButtonRamp.Image"), System.Drawing.Image)
        Me.ButtonRamp.ImageAlign = System.Drawing.ContentAlignment.BottomRight
        Me.ButtonRamp.Location = New System.Drawing.Point(384, 264)
        Me.ButtonRamp.Name = "ButtonRamp"
        Me.ButtonRamp.Size = New System.Drawing.Size(23, 23)
        Me.ButtonRamp.TabIndex = 11
        Me.ToolTips.SetToolTip(Me.ButtonRamp, "Interpolate colors for all unchecked data ranges")
        '
        'ImageListOrder
        '
        Me.ImageListOrder.ImageSize = New System.Drawing.Size(16, 16)
        Me.ImageListOrder.ImageStream = CType(resources.GetObject("ImageListOrder.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageListOrder.TransparentColor = System.Drawing.Color.Transparent
        '
        'CheckInterpolate
        '
        Me.CheckInterpolate.Enabled = False
        Me.CheckInterpolate.Location = New System.Drawing.Point(264, 8)
        Me.CheckInterpolate.Name = "CheckInterpolate"
        Me.CheckInterpolate.Size = New System.Drawing.Size(152, 24)
        Me.CheckInterpolate.TabIndex = 12
        Me.CheckInterpolate.Text = "Interpolate grid data"
        Me.ToolTips.SetToolTip(Me.CheckInterpolate, "Interpolate grid data to smooth the display")
        '
        'CheckApplyToAll
        '
        Me.CheckApplyToAll.Location = New System.Drawing.Point(264, 32)
        Me.CheckApplyToAll.Name = "CheckApplyToAll"
        Me.CheckApplyToAll.Size = New System.Drawing.Size(152, 24)
        Me.CheckApplyToAll.TabIndex = 13
        Me.CheckApplyToAll.Text = "Apply to all parameters"
        Me.ToolTips.SetToolTip(Me.CheckApplyToAll, "If unchecked a legend file (*.leg) can be used to store/retrieve thematic setting" & _
                " for each parameter separately")
        '
        'ButtonLoad
        '
        Me.ButtonLoad.Image = CType(resources.GetObject("ButtonLoad.Image"), System.Drawing.Image)
        Me.ButtonLoad.ImageAlign = System.Drawing.ContentAlignment.BottomRight
        Me.ButtonLoad.Location = New System.Drawing.Point(312, 264)
        Me.ButtonLoad.Name = "ButtonLoad"
        Me.ButtonLoad.Size = New System.Drawing.Size(23, 23)
        Me.ButtonLoad.TabIndex = 14
        Me.ToolTips.SetToolTip(Me.ButtonLoad, "Load thematic setting from a legend file (*.leg)")
        '
        'ThematicProperties
        '
        Me.Controls.Add(Me.ButtonLoad)
        Me.Controls.Add(Me.ComboParameter)
        Me.Controls.Add(Me.CheckInterpolate)
        Me.Controls.Add(Me.ButtonRamp)
        Me.Controls.Add(Me.ButtonRevertColors)
        Me.Controls.Add(Me.ButtonRevert)
        Me.Controls.Add(Me.ButtonSave)
        Me.Controls.Add(Me.ButtonAdvanced)
        Me.Controls.Add(Me.ButtonClassify)
        Me.Controls.Add(Me.LabelParameter)
        Me.Controls.Add(Me.ComboRanges)
        Me.Controls.Add(Me.LabelRanges)
        Me.Controls.Add(Me.CheckVisible)
        Me.Controls.Add(Me.GridRanges)
        Me.Controls.Add(Me.CheckApplyToAll)
        Me.Name = "ThematicProperties"
        Me.Size = New System.Drawing.Size(432, 296)
        CType(Me.GridRanges, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
End Namespace
