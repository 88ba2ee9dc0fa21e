Namespace UI
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ImportDialog
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents ButtonCancel As System.Windows.Forms.Button
    Friend WithEvents ButtonOK As System.Windows.Forms.Button
    Friend WithEvents TabOptions As System.Windows.Forms.TabPage
    Friend WithEvents TabProjection As System.Windows.Forms.TabPage
    Friend WithEvents TabCoordinates As System.Windows.Forms.TabPage
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents CheckPolys As System.Windows.Forms.CheckBox
    Friend WithEvents CheckLines As System.Windows.Forms.CheckBox
    Friend WithEvents CheckPoints As System.Windows.Forms.CheckBox
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Radio16 As System.Windows.Forms.RadioButton
    Friend WithEvents Radio32 As System.Windows.Forms.RadioButton
    Friend WithEvents CheckSkipNull As System.Windows.Forms.CheckBox
    Friend WithEvents ButtonOutProj As System.Windows.Forms.Button
    Friend WithEvents LabelOutProj As System.Windows.Forms.Label
    Friend WithEvents ButtonInProj As System.Windows.Forms.Button
    Friend WithEvents LabelInProj As System.Windows.Forms.Label
    Friend WithEvents CheckProjection As System.Windows.Forms.CheckBox
    Friend WithEvents TextYmax As System.Windows.Forms.TextBox
    Friend WithEvents TextXmax As System.Windows.Forms.TextBox
    Friend WithEvents TextYmin As System.Windows.Forms.TextBox
    Friend WithEvents TextXmin As System.Windows.Forms.TextBox
    Friend WithEvents RadioSetRange As System.Windows.Forms.RadioButton
    Friend WithEvents RadioAutoRange As System.Windows.Forms.RadioButton
    Friend WithEvents ComboName As System.Windows.Forms.ComboBox
    Friend WithEvents ComboUnits As System.Windows.Forms.ComboBox
    Friend WithEvents ComboID As System.Windows.Forms.ComboBox
    Friend WithEvents GroupBoxOutProj As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBoxInProj As System.Windows.Forms.GroupBox
    Friend WithEvents TabStatus As System.Windows.Forms.TabPage
    Friend WithEvents ProgressBar As System.Windows.Forms.ProgressBar
    Friend WithEvents TabControl As System.Windows.Forms.TabControl
    Friend WithEvents LabelStatus As System.Windows.Forms.Label

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.ButtonCancel = New System.Windows.Forms.Button
        Me.ButtonOK = New System.Windows.Forms.Button
        Me.TabControl = New System.Windows.Forms.TabControl
        Me.TabOptions = New System.Windows.Forms.TabPage
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.Radio16 = New System.Windows.Forms.RadioButton
        Me.Radio32 = New System.Windows.Forms.RadioButton
        Me.Label1 = New System.Windows.Forms.Label
        Me.CheckPolys = New System.Windows.Forms.CheckBox
        Me.CheckLines = New System.Windows.Forms.CheckBox
        Me.CheckPoints = New System.Windows.Forms.CheckBox
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.CheckSkipNull = New System.Windows.Forms.CheckBox
        Me.ComboName = New System.Windows.Forms.ComboBox
        Me.ComboID = New System.Windows.Forms.ComboBox
        Me.TabProjection = New System.Windows.Forms.TabPage
        Me.GroupBoxOutProj = New System.Windows.Forms.GroupBox
        Me.ButtonOutProj = New System.Windows.Forms.Button
        Me.LabelOutProj = New System.Windows.Forms.Label
        Me.GroupBoxInProj = New System.Windows.Forms.GroupBox
        Me.ButtonInProj = New System.Windows.Forms.Button
        Me.LabelInProj = New System.Windows.Forms.Label
        Me.CheckProjection = New System.Windows.Forms.CheckBox
        Me.TabCoordinates = New System.Windows.Forms.TabPage
        Me.GroupBox4 = New System.Windows.Forms.GroupBox
        Me.ComboUnits = New System.Windows.Forms.ComboBox
        Me.Label8 = New System.Windows.Forms.Label
        Me.GroupBox3 = New System.Windows.Forms.GroupBox
        Me.TextYmax = New System.Windows.Forms.TextBox
        Me.Label7 = New System.Windows.Forms.Label
        Me.TextXmax = New System.Windows.Forms.TextBox
        Me.TextYmin = New System.Windows.Forms.TextBox
        Me.Label4 = New System.Windows.Forms.Label
        Me.TextXmin = New System.Windows.Forms.TextBox
        Me.RadioSetRange = New System.Windows.Forms.RadioButton
        Me.RadioAutoRange = New System.Windows.Forms.RadioButton
        Me.Label6 = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.TabStatus = New System.Windows.Forms.TabPage
        Me.LabelStatus = New System.Windows.Forms.Label
        Me.ProgressBar = New System.Windows.Forms.ProgressBar
        Me.TabControl.SuspendLayout()
        Me.TabOptions.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.TabProjection.SuspendLayout()
        Me.GroupBoxOutProj.SuspendLayout()
        Me.GroupBoxInProj.SuspendLayout()
        Me.TabCoordinates.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.TabStatus.SuspendLayout()
        Me.SuspendLayout()
        '
        'ButtonCancel
        '
        Me.ButtonCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.ButtonCancel.Location = New System.Drawing.Point(320, 296)
        Me.ButtonCancel.Name = "ButtonCancel"
        Me.ButtonCancel.TabIndex = 4
        Me.ButtonCancel.Text = "Cancel"
        '
        'ButtonOK
        '
        Me.ButtonOK.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.ButtonOK.Location = New System.Drawing.Point(232, 296)
        Me.ButtonOK.Name = "ButtonOK"
        Me.ButtonOK.TabIndex = 3
        Me.ButtonOK.Text = "OK"
        '
        'TabControl
        '
        Me.TabControl.Controls.Add(Me.TabOptions)
        Me.TabControl.Controls.Add(Me.TabProjection)
        Me.TabControl.Controls.Add(Me.TabCoordinates)
        Me.TabControl.Controls.Add(Me.TabStatus)
        Me.TabControl.Location = New System.Drawing.Point(8, 8)
        Me.TabControl.Name = "TabControl"
        Me.TabControl.SelectedIndex = 0
        Me.TabControl.Size = New System.Drawing.Size(392, 280)
        Me.TabControl.TabIndex = 5
        '
        'TabOptions
        '
        Me.TabOptions.Controls.Add(Me.GroupBox2)
        Me.TabOptions.Controls.Add(Me.GroupBox1)
        Me.TabOptions.Location = New System.Drawing.Point(4, 22)
        Me.TabOptions.Name = "TabOptions"
        Me.TabOptions.Size = New System.Drawing.Size(384, 254)
        Me.TabOptions.TabIndex = 0
        Me.TabOptions.Text = " Import Options "
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.Radio16)
        Me.GroupBox2.Controls.Add(Me.Radio32)
        Me.GroupBox2.Controls.Add(Me.Label1)
        Me.GroupBox2.Controls.Add(Me.CheckPolys)
        Me.GroupBox2.Controls.Add(Me.CheckLines)
        Me.GroupBox2.Controls.Add(Me.CheckPoints)
        Me.GroupBox2.Location = New System.Drawing.Point(8, 136)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(368, 112)
        Me.GroupBox2.TabIndex = 1
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Objects"
        '
        'Radio16
        '
        Me.Radio16.Location = New System.Drawing.Point(240, 56)
        Me.Radio16.Name = "Radio16"
        Me.Radio16.TabIndex = 5
        Me.Radio16.Text = "16 - Bit"
        '
        'Radio32
        '
        Me.Radio32.Checked = True
        Me.Radio32.Location = New System.Drawing.Point(240, 32)
        Me.Radio32.Name = "Radio32"
        Me.Radio32.TabIndex = 4
        Me.Radio32.TabStop = True
        Me.Radio32.Text = "32 - Bit"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(240, 16)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(61, 16)
        Me.Label1.TabIndex = 3
        Me.Label1.Text = "Resolution:"
        '
        'CheckPolys
        '
        Me.CheckPolys.Checked = True
        Me.CheckPolys.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckPolys.Location = New System.Drawing.Point(24, 72)
        Me.CheckPolys.Name = "CheckPolys"
        Me.CheckPolys.Size = New System.Drawing.Size(160, 24)
        Me.CheckPolys.TabIndex = 2
        Me.CheckPolys.Text = "Convert &Polygons"
        '
        'CheckLines
        '
        Me.CheckLines.Checked = True
        Me.CheckLines.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckLines.Location = New System.Drawing.Point(24, 48)
        Me.CheckLines.Name = "CheckLines"
        Me.CheckLines.Size = New System.Drawing.Size(160, 24)
        Me.CheckLines.TabIndex = 1
        Me.CheckLines.Text = "Convert &Lines"
        '
        'CheckPoints
        '
        Me.CheckPoints.Checked = True
        Me.CheckPoints.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckPoints.Location = New System.Drawing.Point(24, 24)
        Me.CheckPoints.Name = "CheckPoints"
        Me.CheckPoints.Size = New System.Drawing.Size(160, 24)
        Me.CheckPoints.TabIndex = 0
        Me.CheckPoints.Text = "Convert &Points"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.Label3)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Controls.Add(Me.CheckSkipNull)
        Me.GroupBox1.Controls.Add(Me.ComboName)
        Me.GroupBox1.Controls.Add(Me.ComboID)
        Me.GroupBox1.Location = New System.Drawing.Point(8, 8)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(368, 120)
        Me.GroupBox1.TabIndex = 0
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Attributes"
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(8, 56)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(184, 23)
        Me.Label3.TabIndex = 4
        Me.Label3.Text = "Field containing Object Names:"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(8, 24)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(184, 23)
        Me.Label2.TabIndex = 3
        Me.Label2.Text = "Field containing Object ID's:"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'CheckSkipNull
        '
        Me.CheckSkipNull.Location = New System.Drawing.Point(200, 88)
        Me.CheckSkipNull.Name = "CheckSkipNull"
        Me.CheckSkipNull.Size = New System.Drawing.Size(152, 24)
        Me.CheckSkipNull.TabIndex = 2
        Me.CheckSkipNull.Text = "&Skip objects with ID=0"
        '
        'ComboName
        '
        Me.ComboName.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboName.Items.AddRange(New Object() {"None (Empty)"})
        Me.ComboName.Location = New System.Drawing.Point(200, 56)
        Me.ComboName.Name = "ComboName"
        Me.ComboName.Size = New System.Drawing.Size(152, 21)
        Me.ComboName.TabIndex = 1
        '
        'ComboID
        '
        Me.ComboID.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboID.Items.AddRange(New Object() {"None (Unique)"})
        Me.ComboID.Location = New System.Drawing.Point(200, 24)
        Me.ComboID.Name = "ComboID"
        Me.ComboID.Size = New System.Drawing.Size(152, 21)
        Me.ComboID.TabIndex = 0
        '
        'TabProjection
        '
        Me.TabProjection.Controls.Add(Me.GroupBoxOutProj)
        Me.TabProjection.Controls.Add(Me.GroupBoxInProj)
        Me.TabProjection.Controls.Add(Me.CheckProjection)
        Me.TabProjection.Location = New System.Drawing.Point(4, 22)
        Me.TabProjection.Name = "TabProjection"
        Me.TabProjection.Size = New System.Drawing.Size(384, 254)
        Me.TabProjection.TabIndex = 1
        Me.TabProjection.Text = " Projection "
        '
        'GroupBoxOutProj
        '
        Me.GroupBoxOutProj.Controls.Add(Me.ButtonOutProj)
        Me.GroupBoxOutProj.Controls.Add(Me.LabelOutProj)
        Me.GroupBoxOutProj.Enabled = False
        Me.GroupBoxOutProj.Location = New System.Drawing.Point(8, 152)
        Me.GroupBoxOutProj.Name = "GroupBoxOutProj"
        Me.GroupBoxOutProj.Size = New System.Drawing.Size(368, 88)
        Me.GroupBoxOutProj.TabIndex = 2
        Me.GroupBoxOutProj.TabStop = False
        Me.GroupBoxOutProj.Text = "Output Projection"
        '
        'ButtonOutProj
        '
        Me.ButtonOutProj.Enabled = False
        Me.ButtonOutProj.Location = New System.Drawing.Point(136, 56)
        Me.ButtonOutProj.Name = "ButtonOutProj"
        Me.ButtonOutProj.TabIndex = 1
        Me.ButtonOutProj.Text = "Settings..."
        '
        'LabelOutProj
        '
        Me.LabelOutProj.Location = New System.Drawing.Point(16, 24)
        Me.LabelOutProj.Name = "LabelOutProj"
        Me.LabelOutProj.Size = New System.Drawing.Size(344, 23)
        Me.LabelOutProj.TabIndex = 0
        Me.LabelOutProj.Text = "Projection: Unknown"
        Me.LabelOutProj.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'GroupBoxInProj
        '
        Me.GroupBoxInProj.Controls.Add(Me.ButtonInProj)
        Me.GroupBoxInProj.Controls.Add(Me.LabelInProj)
        Me.GroupBoxInProj.Enabled = False
        Me.GroupBoxInProj.Location = New System.Drawing.Point(8, 48)
        Me.GroupBoxInProj.Name = "GroupBoxInProj"
        Me.GroupBoxInProj.Size = New System.Drawing.Size(368, 88)
        Me.GroupBoxInProj.TabIndex = 1
        Me.GroupBoxInProj.TabStop = False
        Me.GroupBoxInProj.Text = "Input Projection"
        '
        'ButtonInProj
        '
        Me.ButtonInProj.Location = New System.Drawing.Point(136, 56)
        Me.ButtonInProj.Name = "ButtonInProj"
        Me.ButtonInProj.TabIndex = 1
        Me.ButtonInProj.Text = "Settings..."
        '
        'LabelInProj
        '
        Me.LabelInProj.Location = New System.Drawing.Point(16, 24)
        Me.LabelInProj.Name = "LabelInProj"
        Me.LabelInProj.Size = New System.Drawing.Size(344, 23)
        Me.LabelInProj.TabIndex = 0
        Me.LabelInProj.Text = "Projection: Unknown"
        Me.LabelInProj.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'CheckProjection
        '
        Me.CheckProjection.Location = New System.Drawing.Point(24, 16)
        Me.CheckProjection.Name = "CheckProjection"
        Me.CheckProjection.Size = New System.Drawing.Size(280, 24)
        Me.CheckProjection.TabIndex = 0
        Me.CheckProjection.Text = "Change the projection during import"
        '
        'TabCoordinates
        '
        Me.TabCoordinates.Controls.Add(Me.GroupBox4)
        Me.TabCoordinates.Controls.Add(Me.GroupBox3)
        Me.TabCoordinates.Location = New System.Drawing.Point(4, 22)
        Me.TabCoordinates.Name = "TabCoordinates"
        Me.TabCoordinates.Size = New System.Drawing.Size(384, 254)
        Me.TabCoordinates.TabIndex = 2
        Me.TabCoordinates.Text = " Coordinates "
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.ComboUnits)
        Me.GroupBox4.Controls.Add(Me.Label8)
        Me.GroupBox4.Location = New System.Drawing.Point(8, 152)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(368, 96)
        Me.GroupBox4.TabIndex = 1
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "Coordinate Units"
        '
        'ComboUnits
        '
        Me.ComboUnits.Items.AddRange(New Object() {"0   (degrees lat/lon)", "1   (meters)", "0.9144  (yard)", "0.3048  (foot)", "1000   (kilometer)", "1609.344  (int. mile)", "1852  (nautical mile)"})
        Me.ComboUnits.Location = New System.Drawing.Point(104, 48)
        Me.ComboUnits.Name = "ComboUnits"
        Me.ComboUnits.Size = New System.Drawing.Size(152, 21)
        Me.ComboUnits.TabIndex = 1
        Me.ComboUnits.Text = "1 (meters)"
        '
        'Label8
        '
        Me.Label8.Location = New System.Drawing.Point(104, 24)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(109, 23)
        Me.Label8.TabIndex = 0
        Me.Label8.Text = "Meters per Map Unit"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.TextYmax)
        Me.GroupBox3.Controls.Add(Me.Label7)
        Me.GroupBox3.Controls.Add(Me.TextXmax)
        Me.GroupBox3.Controls.Add(Me.TextYmin)
        Me.GroupBox3.Controls.Add(Me.Label4)
        Me.GroupBox3.Controls.Add(Me.TextXmin)
        Me.GroupBox3.Controls.Add(Me.RadioSetRange)
        Me.GroupBox3.Controls.Add(Me.RadioAutoRange)
        Me.GroupBox3.Controls.Add(Me.Label6)
        Me.GroupBox3.Controls.Add(Me.Label5)
        Me.GroupBox3.Location = New System.Drawing.Point(8, 8)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(368, 136)
        Me.GroupBox3.TabIndex = 0
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Coordinate Range"
        '
        'TextYmax
        '
        Me.TextYmax.BackColor = System.Drawing.SystemColors.Control
        Me.TextYmax.Enabled = False
        Me.TextYmax.Location = New System.Drawing.Point(192, 96)
        Me.TextYmax.Name = "TextYmax"
        Me.TextYmax.Size = New System.Drawing.Size(88, 20)
        Me.TextYmax.TabIndex = 10
        Me.TextYmax.Text = ""
        '
        'Label7
        '
        Me.Label7.Location = New System.Drawing.Point(32, 96)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(56, 23)
        Me.Label7.TabIndex = 9
        Me.Label7.Text = "Maximum:"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TextXmax
        '
        Me.TextXmax.BackColor = System.Drawing.SystemColors.Control
        Me.TextXmax.Enabled = False
        Me.TextXmax.Location = New System.Drawing.Point(96, 96)
        Me.TextXmax.Name = "TextXmax"
        Me.TextXmax.Size = New System.Drawing.Size(88, 20)
        Me.TextXmax.TabIndex = 8
        Me.TextXmax.Text = ""
        '
        'TextYmin
        '
        Me.TextYmin.BackColor = System.Drawing.SystemColors.Control
        Me.TextYmin.Enabled = False
        Me.TextYmin.Location = New System.Drawing.Point(192, 72)
        Me.TextYmin.Name = "TextYmin"
        Me.TextYmin.Size = New System.Drawing.Size(88, 20)
        Me.TextYmin.TabIndex = 5
        Me.TextYmin.Text = ""
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(32, 72)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(56, 23)
        Me.Label4.TabIndex = 4
        Me.Label4.Text = "Minimum:"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TextXmin
        '
        Me.TextXmin.BackColor = System.Drawing.SystemColors.Control
        Me.TextXmin.Enabled = False
        Me.TextXmin.Location = New System.Drawing.Point(96, 72)
        Me.TextXmin.Name = "TextXmin"
        Me.TextXmin.Size = New System.Drawing.Size(88, 20)
        Me.TextXmin.TabIndex = 2
        Me.TextXmin.Text = ""
        '
        'RadioSetRange
        '
        Me.RadioSetRange.Location = New System.Drawing.Point(184, 24)
        Me.RadioSetRange.Name = "RadioSetRange"
        Me.RadioSetRange.TabIndex = 1
        Me.RadioSetRange.Text = "Define Range"
        '
        'RadioAutoRange
        '
        Me.RadioAutoRange.Checked = True
        Me.RadioAutoRange.Location = New System.Drawing.Point(40, 24)
        Me.RadioAutoRange.Name = "RadioAutoRange"
        Me.RadioAutoRange.TabIndex = 0
        Me.RadioAutoRange.TabStop = True
        Me.RadioAutoRange.Text = "Automatic"
        '
        'Label6
        '
        Me.Label6.Location = New System.Drawing.Point(192, 48)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(88, 23)
        Me.Label6.TabIndex = 7
        Me.Label6.Text = "Y (lat)"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(96, 48)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(88, 23)
        Me.Label5.TabIndex = 6
        Me.Label5.Text = "X (lon)"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        '
        'TabStatus
        '
        Me.TabStatus.Controls.Add(Me.LabelStatus)
        Me.TabStatus.Controls.Add(Me.ProgressBar)
        Me.TabStatus.Location = New System.Drawing.Point(4, 22)
        Me.TabStatus.Name = "TabStatus"
        Me.TabStatus.Size = New System.Drawing.Size(384, 254)
        Me.TabStatus.TabIndex = 3
        Me.TabStatus.Text = " Status "
        '
        'LabelStatus
        '
        Me.LabelStatus.Location = New System.Drawing.Point(56, 99)
        Me.LabelStatus.Name = "LabelStatus"
        Me.LabelStatus.Size = New System.Drawing.Size(272, 16)
        Me.LabelStatus.TabIndex = 4
        '
        'ProgressBar
        '
        Me.ProgressBar.Location = New System.Drawing.Point(56, 115)
        Me.ProgressBar.Name = "ProgressBar"
        Me.ProgressBar.Size = New System.Drawing.Size(272, 16)
        Me.ProgressBar.TabIndex = 3
        '
        'ImportDialog
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.CancelButton = Me.ButtonCancel
        Me.ClientSize = New System.Drawing.Size(410, 328)
        Me.Controls.Add(Me.TabControl)
        Me.Controls.Add(Me.ButtonCancel)
        Me.Controls.Add(Me.ButtonOK)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "ImportDialog"
        Me.ShowInTaskbar = False
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.Text = "Import Layers"
        Me.TabControl.ResumeLayout(False)
        Me.TabOptions.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.TabProjection.ResumeLayout(False)
        Me.GroupBoxOutProj.ResumeLayout(False)
        Me.GroupBoxInProj.ResumeLayout(False)
        Me.TabCoordinates.ResumeLayout(False)
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox3.ResumeLayout(False)
        Me.TabStatus.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
End Namespace
